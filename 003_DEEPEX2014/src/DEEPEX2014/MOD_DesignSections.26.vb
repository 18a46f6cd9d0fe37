' Finds which wall or wall element governs a moment, shear or steel check. It also fills grids
' from string tables, sizes soldier-pile widths, offers default wall shear reinforcement and sums
' slab plug stresses. The three critical-element routines share one pattern. Each takes the
' property index of a chosen wall or wall element and collects every wall and element with that
' same index into lists or arrays supplied by the caller. Each then keeps the largest ratio found,
' per side and stage where the routine tracks them. The unbraced-length routine takes critical
' indices from the caller and passes the matching elevations to MOD_Walls helpers. The
' soldier-pile and shear-reinforcement routines change Wall objects in place, so callers see the
' new values through the ByRef wall.
Imports System.Diagnostics.Eventing.Reader
Imports Clipper2Lib
Imports DeepExLinkCsharp
Imports GeometryNet
Imports System.Runtime.ConstrainedExecution

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Scans one design section for the spot with the largest ratio of |M| to its multiplier on
    ''' each side. It considers only the walls and wall elements that share the property index of
    ''' wall iW, or of element iW at stage MyN. Matching indices are appended to Item_Index and
    ''' Item_IsWallElementB, which are never cleared here, so entries from earlier calls stay in
    ''' front. The right outputs come from negative M and the left outputs from zero or positive M.
    ''' </summary>
    Public Sub DetermineCriticalWallOrWallementSingleDS(ByRef iW As Integer, ByRef IsWallElementB As Boolean, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Item_Index As List(Of Integer), _
                                 ByRef Item_IsWallElementB As List(Of Boolean), ByRef STRmax_R As Double, ByRef iWmax_R As Integer, ByRef isWallElementBmax_R As Boolean, ByRef iST_MaxR As Integer, ByRef STRmax_L As Double, ByRef iWmax_L As Integer, ByRef isWallElementBmax_L As Boolean, ByRef iST_MaxL As Integer)
        'used by any membrane/element outputs
        'it temporary re index Item_Index and Item_IsWallElementB and return the critical index for the specified wall index used to have output vectors
        'correctly supplied fro the specified wall index in windex and isWallElementB and MyN ecx*

        STRmax_R = 0
        ' -1 means nothing has been found yet; ender clamps it to 0, so "none found" and "wall 0"
        ' differ only in STRmax staying 0. iST_MaxR and iST_MaxL are never reset, so they keep the
        ' caller's values when no spot qualifies.
        iWmax_R = -1
        isWallElementBmax_R = False
        STRmax_L = 0
        iWmax_L = -1
        isWallElementBmax_L = False
        Dim WallNumber As Integer
        Dim es As Integer
        Dim s As Integer
        ' Any runtime error, such as an index outside a results array, jumps straight to ender,
        ' keeping whatever maxima and list entries were gathered up to that point.
        On Error GoTo ender
        Dim MyIndex As Integer
        Dim SingleIndex As Boolean
        ' A wall's property index comes from the wall table, an element's from its stage-MyN
        ' property; every candidate below is compared against this single value.
        If IsWallElementB = False Then
            MyIndex = DS.MyWallIndex(iW)
        Else
            MyIndex = DS.WallElements(iW).WallProperty(MyN)
        End If
        Dim maxMvalueL As Double = 0
        Dim maxMvalueR As Double = 0
        Dim ratio As Double
        Dim Mvalue As Double
        Dim multL As Double
        Dim multR As Double
        Dim i As Integer = -1
        ' Walls are matched through their MyWallIndex entry, with the loop running up to and
        ' including GetNumberOfWalls().
        For WallNumber = 0 To DS.GetNumberOfWalls()
            If DS.MyWallIndex(WallNumber) = MyIndex Then
                i += 1
                Item_Index.Add(WallNumber)
                Item_IsWallElementB.Add(False)
                For s = 0 To DS.GetNumberOfStages
                    For es = 0 To DS.Staging(WallNumber).Wres.RES.M.GetUpperBound(0)
                        ' The sign of M picks the side: negative values are tracked on the right
                        ' against MultR, zero or positive values on the left against MultL, and
                        ' only the magnitude is compared.
                        If DS.Staging(WallNumber).Wres.RES.M(es, s) < 0 Then
                            multR = DS.Staging(WallNumber).Wres.RES.MultR(es, s)
                            Mvalue = Math.Abs(DS.Staging(WallNumber).Wres.RES.M(es, s))
                            ' Example: M = -150 with MultR = 300 gives ratio 0.5, which replaces
                            ' STRmax_R only if larger. A zero multiplier instead sets the value
                            ' 100 when |M| beats maxMvalueR, which both branches update, so a
                            ' later spot needs a ratio above 100 to displace it.
                            If multR = 0 Then
                                'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                If Mvalue > maxMvalueR Then
                                    maxMvalueR = Mvalue
                                    iWmax_R = WallNumber
                                    isWallElementBmax_R = False
                                    STRmax_R = 100
                                    iST_MaxR = s
                                End If
                            Else
                                ratio = Mvalue / multR
                                If ratio > STRmax_R Then
                                    maxMvalueR = Mvalue
                                    iWmax_R = WallNumber
                                    isWallElementBmax_R = False
                                    STRmax_R = ratio
                                    iST_MaxR = s
                                End If
                            End If
                        Else
                            ' The left side follows the same rules with MultL and its own
                            ' maxMvalueL, so left and right maxima never affect each other.
                            multL = DS.Staging(WallNumber).Wres.RES.MultL(es, s)
                            Mvalue = Math.Abs(DS.Staging(WallNumber).Wres.RES.M(es, s))
                            If multL = 0 Then
                                'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                If Mvalue > maxMvalueL Then
                                    maxMvalueL = Mvalue
                                    iWmax_L = WallNumber
                                    isWallElementBmax_L = False
                                    STRmax_L = 100
                                    iST_MaxL = s
                                End If
                            Else
                                ratio = Mvalue / multL
                                If ratio > STRmax_L Then
                                    maxMvalueL = Mvalue
                                    iWmax_L = WallNumber
                                    isWallElementBmax_L = False
                                    STRmax_L = ratio
                                    iST_MaxL = s
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Next
        ' With no wall elements this jumps to ender, so the indices are still clamped when no
        ' wall matched.
        If DS.WallElements.Count = 0 Then GoTo ender
        ' Elements match on their stage-MyN property, the same stage used to read MyIndex; rows
        ' are bounded by MI while the values come from MJ, MultR and MultL.
        For WallNumber = 0 To DS.WallElements.Count - 1
            If DS.WallElements(WallNumber).WallProperty(MyN) = MyIndex Then
                i += 1
                Item_Index.Add(WallNumber)
                Item_IsWallElementB.Add(True)
                For s = 0 To DS.GetNumberOfStages
                    For es = 0 To DS.WallElements(WallNumber).MI.GetUpperBound(0)
                        ' The running maxima carry over from the wall loop, so an element becomes
                        ' critical only if it beats every wall already seen.
                        If DS.WallElements(WallNumber).MJ(es, s) < 0 Then
                            multR = DS.WallElements(WallNumber).MultR(es, s)
                            Mvalue = Math.Abs(DS.WallElements(WallNumber).MJ(es, s))
                            If multR = 0 Then
                                'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                If Mvalue > maxMvalueR Then
                                    maxMvalueR = Mvalue
                                    iWmax_R = WallNumber
                                    isWallElementBmax_R = True
                                    STRmax_R = 100
                                    iST_MaxR = s
                                End If
                            Else
                                ratio = Mvalue / multR
                                If ratio > STRmax_R Then
                                    maxMvalueR = Mvalue
                                    iWmax_R = WallNumber
                                    isWallElementBmax_R = True
                                    STRmax_R = ratio
                                    iST_MaxR = s
                                End If
                            End If
                        Else
                            multL = DS.WallElements(WallNumber).MultL(es, s)
                            Mvalue = Math.Abs(DS.WallElements(WallNumber).MJ(es, s))
                            If multL = 0 Then
                                'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                If Mvalue > maxMvalueL Then
                                    maxMvalueL = Mvalue
                                    iWmax_L = WallNumber
                                    isWallElementBmax_L = True
                                    STRmax_L = 100
                                    iST_MaxL = s
                                End If
                            Else
                                ratio = Mvalue / multL
                                If ratio > STRmax_L Then
                                    maxMvalueL = Mvalue
                                    iWmax_L = WallNumber
                                    isWallElementBmax_L = True
                                    STRmax_L = ratio
                                    iST_MaxL = s
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Next
ender:
        ' Clamping keeps the indices usable as array subscripts even when nothing was found or an
        ' error ended the scan early.
        iWmax_R = Math.Max(iWmax_R, 0)
        iWmax_L = Math.Max(iWmax_L, 0)
        'end of subroutine
    End Sub
    ''' <summary>
    ''' Steel-code variant: it collects the same matching walls and elements but compares
    ''' precomputed STRmax and STRmaxM values instead of scanning moments. It keeps one overall
    ''' maximum with no sides and no stage index.
    ''' </summary>
    Public Sub DetermineCriticalWallOrWallementSingleDSsteelSEC(ByRef iW As Integer, ByRef IsWallElementB As Boolean, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Item_Index As List(Of Integer), _
                             ByRef Item_IsWallElementB As List(Of Boolean), ByRef STRmax As Double, ByRef iWmax As Integer, ByRef isWallElementBmax As Boolean)
        'used by any steel section maximum from steel code
        STRmax = 0
        ' Unlike the moment and shear routines this one never clamps, so iWmax stays -1 when no
        ' value exceeds 0, after the early Exit Sub, or after an error.
        iWmax = -1
        isWallElementBmax = False
        Dim WallNumber As Integer
        Dim s As Integer
        On Error GoTo ender
        Dim MyIndex As Integer
        Dim SingleIndex As Boolean
        If IsWallElementB = False Then
            MyIndex = DS.MyWallIndex(iW)
        Else
            MyIndex = DS.WallElements(iW).WallProperty(MyN)
        End If
        Dim i As Integer = -1
        For WallNumber = 0 To DS.GetNumberOfWalls()
            If DS.MyWallIndex(WallNumber) = MyIndex Then
                i += 1
                Item_Index.Add(WallNumber)
                Item_IsWallElementB.Add(False)
                ' STRmax and STRmaxM are tried in turn, so the result is the larger of the two
                ' over all matching walls; values 0.8 and 1.1 on wall 2 leave STRmax = 1.1 and
                ' iWmax = 2.
                If DS.Staging(WallNumber).Wres.RES.STRmax > STRmax Then
                    iWmax = WallNumber
                    isWallElementBmax = False
                    STRmax = DS.Staging(WallNumber).Wres.RES.STRmax
                End If
                If DS.Staging(WallNumber).Wres.RES.STRmaxM > STRmax Then
                    iWmax = WallNumber
                    isWallElementBmax = False
                    STRmax = DS.Staging(WallNumber).Wres.RES.STRmaxM
                End If
            End If
        Next
        If DS.WallElements.Count = 0 Then Exit Sub
        ' Elements are matched stage by stage here rather than only at stage MyN. An element is
        ' appended once for every stage whose property equals MyIndex, so the same index can
        ' appear several times in the lists.
        For WallNumber = 0 To DS.WallElements.Count - 1
            For s = 0 To DS.GetNumberOfStages
                If DS.WallElements(WallNumber).WallProperty(s) = MyIndex Then
                    i += 1
                    Item_Index.Add(WallNumber)
                    Item_IsWallElementB.Add(True)
                    ' Only the STRmaxST and STRmaxMST values of matching stages compete, and they
                    ' must beat the wall maxima already found.
                    If DS.WallElements(WallNumber).STRmaxST(s) > STRmax Then
                        iWmax = WallNumber
                        isWallElementBmax = True
                        STRmax = DS.WallElements(WallNumber).STRmaxST(s)
                    End If
                    If DS.WallElements(WallNumber).STRmaxMST(s) > STRmax Then
                        iWmax = WallNumber
                        isWallElementBmax = True
                        STRmax = DS.WallElements(WallNumber).STRmaxMST(s)
                    End If
                End If
            Next
        Next
ender:
        'end of subroutine
    End Sub
    ''' <summary>
    ''' Shear counterpart working across every design section in DS. Matching walls and elements
    ''' from all sections go into arrays that grow one entry at a time. Each hit also records its
    ''' section, returned in iDSmax_R and iDSmax_L.
    ''' </summary>
    Public Sub DetermineCriticalWallOrWallementShear(ByRef iW As Integer, ByRef iD As Integer, ByRef IsWallElementB As Boolean, ByRef MyN As Integer, ByRef DS As DesignSection(),
   ByRef Item_Index As Integer(), ByRef Item_DS As Integer(),
   ByRef Item_IsWallElementB As Boolean(), ByRef STRmax_R As Double, ByRef iDSmax_R As Integer, ByRef iWmax_R As Integer, ByRef isWallElementBmax_R As Boolean, ByRef iST_MaxR As Integer, ByRef STRmax_L As Double, ByRef iDSmax_L As Integer, ByRef iWmax_L As Integer, ByRef isWallElementBmax_L As Boolean, ByRef iST_MaxL As Integer)
        'used by shear final results
        STRmax_R = 0
        iDSmax_R = -1
        iWmax_R = -1
        isWallElementBmax_R = False
        STRmax_L = 0
        iDSmax_L = -1
        iWmax_L = -1
        isWallElementBmax_L = False
        Dim WallNumber As Integer

        On Error GoTo ender
        Dim m As Integer
        Dim es As Integer
        Dim s As Integer
        Dim MyIndex As Integer
        Dim SingleIndex As Boolean
        If IsWallElementB = False Then
            ' MyIndex is read from section iD only, then compared by plain equality against walls
            ' and elements of every section.
            MyIndex = DS(iD).MyWallIndex(iW)
        Else
            MyIndex = DS(iD).WallElements(iW).WallProperty(MyN)
        End If
        Dim i As Integer = -1
        Dim dsN As Integer = DS.GetUpperBound(0)
        Dim maxVvalueL As Double = 0
        Dim maxVvalueR As Double = 0
        Dim ratio As Double
        Dim Vvalue As Double
        Dim multL As Double
        Dim multR As Double
        For m = 0 To dsN
            For WallNumber = 0 To DS(m).GetNumberOfWalls()
                If DS(m).MyWallIndex(WallNumber) = MyIndex Then
                    i += 1
                    ' The three arrays grow together by one slot per match. Because i starts at
                    ' -1, they end with exactly one entry per match, and the caller's earlier
                    ' contents are overwritten from index 0.
                    ReDim Preserve Item_Index(i), Item_DS(i), Item_IsWallElementB(i)
                    Item_Index(i) = WallNumber
                    Item_DS(i) = m
                    Item_IsWallElementB(i) = False
                    For s = 0 To DS(m).GetNumberOfStages
                        For es = 0 To DS(m).Staging(WallNumber).Wres.RES.VI.GetUpperBound(0)
                            ' The sign of VJ chooses right (VultR) or left (VultL). The ratio
                            ' rules and the value 100 for a zero multiplier work as in the moment
                            ' routine, with maxVvalueR and maxVvalueL carried across all sections.
                            If DS(m).Staging(WallNumber).Wres.RES.VJ(es, s) < 0 Then
                                multR = DS(m).Staging(WallNumber).Wres.RES.VultR(es, s)
                                Vvalue = Math.Abs(DS(m).Staging(WallNumber).Wres.RES.VI(es, s))
                                If multR = 0 Then
                                    'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                    If Vvalue > maxVvalueR Then
                                        maxVvalueR = Vvalue
                                        iDSmax_R = m
                                        iWmax_R = WallNumber
                                        isWallElementBmax_R = False
                                        STRmax_R = 100
                                        iST_MaxR = s
                                    End If
                                Else
                                    ratio = Vvalue / multR
                                    If ratio > STRmax_R Then
                                        maxVvalueR = Vvalue
                                        iDSmax_R = m
                                        iWmax_R = WallNumber
                                        isWallElementBmax_R = False
                                        STRmax_R = ratio
                                        iST_MaxR = s
                                    End If
                                End If
                            Else
                                multL = DS(m).Staging(WallNumber).Wres.RES.VultL(es, s)
                                Vvalue = Math.Abs(DS(m).Staging(WallNumber).Wres.RES.VI(es, s))
                                If multL = 0 Then
                                    'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                    If Vvalue > maxVvalueL Then
                                        maxVvalueL = Vvalue
                                        iDSmax_L = m
                                        iWmax_L = WallNumber
                                        isWallElementBmax_L = False
                                        STRmax_L = 100
                                        iST_MaxL = s
                                    End If
                                Else
                                    ratio = Vvalue / multL
                                    If ratio > STRmax_L Then
                                        maxVvalueL = Vvalue
                                        iDSmax_L = m
                                        iWmax_L = WallNumber
                                        isWallElementBmax_L = False
                                        STRmax_L = ratio
                                        iST_MaxL = s
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
            Next
            ' A section without elements moves on to the next section rather than ending the scan.
            If DS(m).WallElements.Count = 0 Then Continue For
            For WallNumber = 0 To DS(m).WallElements.Count - 1
                If DS(m).WallElements(WallNumber).WallProperty(MyN) = MyIndex Then
                    i += 1
                    ReDim Preserve Item_Index(i), Item_DS(i), Item_IsWallElementB(i)
                    Item_Index(i) = WallNumber
                    Item_DS(i) = m
                    Item_IsWallElementB(i) = True
                    For s = 0 To DS(m).GetNumberOfStages
                        For es = 0 To DS(m).WallElements(WallNumber).VI.GetUpperBound(0)
                            If DS(m).WallElements(WallNumber).VJ(es, s) < 0 Then
                                multR = DS(m).WallElements(WallNumber).VultR(es, s)
                                Vvalue = Math.Abs(DS(m).WallElements(WallNumber).VJ(es, s))
                                If multR = 0 Then
                                    'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                    If Vvalue > maxVvalueR Then
                                        maxVvalueR = Vvalue
                                        iDSmax_R = m
                                        iWmax_R = WallNumber
                                        isWallElementBmax_R = True
                                        STRmax_R = 100
                                        iST_MaxR = s
                                    End If
                                Else
                                    ratio = Vvalue / multR
                                    If ratio > STRmax_R Then
                                        maxVvalueR = Vvalue
                                        iDSmax_R = m
                                        iWmax_R = WallNumber
                                        isWallElementBmax_R = True
                                        STRmax_R = ratio
                                        iST_MaxR = s
                                    End If
                                End If
                            Else
                                multL = DS(m).WallElements(WallNumber).VultL(es, s)
                                Vvalue = Math.Abs(DS(m).WallElements(WallNumber).VJ(es, s))
                                If multL = 0 Then
                                    'If we are here then there is a critical spot that is not covered by multipliers different than zero. So we limit the diagnostic to largest value
                                    If Vvalue > maxVvalueL Then
                                        maxVvalueL = Vvalue
                                        iDSmax_L = m
                                        iWmax_L = WallNumber
                                        isWallElementBmax_L = True
                                        STRmax_L = 100
                                        iST_MaxL = s
                                    End If
                                Else
                                    ratio = Vvalue / multL
                                    If ratio > STRmax_L Then
                                        maxVvalueL = Vvalue
                                        iDSmax_L = m
                                        iWmax_L = WallNumber
                                        isWallElementBmax_L = True
                                        STRmax_L = ratio
                                        iST_MaxL = s
                                    End If
                                End If
                            End If
                        Next
                    Next
                End If
            Next

        Next

ender:
        ' Section and wall indices are clamped to 0 so they can index DS directly; iST_MaxR and
        ' iST_MaxL keep the caller's values when nothing matched.
        iDSmax_R = Math.Max(iDSmax_R, 0)
        iWmax_R = Math.Max(iWmax_R, 0)
        iDSmax_L = Math.Max(iDSmax_L, 0)
        iWmax_L = Math.Max(iWmax_L, 0)
        'end of subroutine
    End Sub

    ''' <summary>
    ''' Computes unbraced lengths LuXL and LuXR at the elevations of the left and right critical
    ''' result points iCritL and iCritR of wall Windex. nCritL and nCritR pass through unchanged to
    ''' the MOD_Walls helpers.
    ''' </summary>
    Public Sub DetermineUnbracedLengthsAtWallElevation(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef nCritL As Integer, ByRef nCritR As Integer, ByRef iCritL As Integer, ByRef iCritR As Integer, ByRef LuXL As Double, ByRef LuXR As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        '23-03-2019
        'this subroutine finds the unbraced lengths at the Elevations of critical M left and right
        Dim EL_Left As Double, EL_Right As Double, EL_CritL As Double, EL_CritR As Double
        Dim LuL As Double, LuR As Double
        Dim LxUnbraced As Double
        ' Only types 0, 2, 3 and 5 get a value here, the subgrade unbraced length multiplied by
        ' the wall's W; types 1, 4 and any other type leave LxUnbraced at 0.
        Dim type As Integer = DS.Staging(Windex).MyWall.WallType
        Select Case type
            Case 0, 2, 3, 5  'walls
                LxUnbraced = DS.GetWallSection(Windex, P3).LxUnbraced_Subgrade * DS.Staging(Windex).MyWall.W
            Case 1 'soldier piles
            Case 4 'wale beams
        End Select
        ' With no supports the no-supports helper is used; otherwise the supports list and Windex
        ' are passed too. Both receive the result elevation EL at the critical index and a True
        ' flag.
        If DS.Supports.Count = 0 Then
            LuXL = MOD_Walls.Lu_Wall_At_I_noSupports(nCritL, DS.Staging(Windex).Wres, DS.Staging(Windex).S, DS.Staging(Windex).Wres.RES.EL(iCritL), LxUnbraced, True)
            LuXR = MOD_Walls.Lu_Wall_At_I_noSupports(nCritR, DS.Staging(Windex).Wres, DS.Staging(Windex).S, DS.Staging(Windex).Wres.RES.EL(iCritR), LxUnbraced, True)
        Else
            LuXL = MOD_Walls.Lu_Wall_At_I_wSupports(nCritL, DS.Staging(Windex).Wres, DS.Supports, DS.Staging(Windex).S, DS.Staging(Windex).Wres.RES.EL(iCritL), LxUnbraced, Windex, True)
            LuXR = MOD_Walls.Lu_Wall_At_I_wSupports(nCritR, DS.Staging(Windex).Wres, DS.Supports, DS.Staging(Windex).S, DS.Staging(Windex).Wres.RES.EL(iCritR), LxUnbraced, Windex, True)
        End If
    End Sub

    ''' <summary>
    ''' Sizes a soldier-pile wall from its beam in place. W comes from the beam depth and the
    ''' contact width from the flange or channel width. The spacing S is widened if needed, then the
    ''' active and passive widths are capped by S.
    ''' </summary>
    Public Sub AutoDimSoldierPileWall(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef RatP As Double, ByRef RatA As Double)
        Dim convL As Double = MyI.ConvLD
        ' Beam dimensions are divided by ConvLD to reach wall length units and rounded to 2
        ' decimals throughout.
        MyW.W = Math.Round(MyW.Beam.D / convL, 2) 'thickness
        If MyW.Beam.Type <> WFsectionType.Rectangular Then
            ' Example: bf = 300 with convL = 1000 gives 0.3, so a spacing of 0.25 is raised to
            ' 0.36, 20 percent above the flange width.
            If MyW.S < MyW.Beam.bf / convL Then
                MyW.S = Math.Round(MyW.Beam.bf / convL * 1.2, 2)
            End If
            If MyW.Beam.Type = WFsectionType.DoubleChannel And MyW.UseDoubleChannel Then
                MyW.Sact = Math.Round((2 * MyW.Beam.bf + MyW.ChannelOffset) / convL, 2) 'actual
            Else
                MyW.Sact = Math.Round(MyW.Beam.bf / convL, 2)
            End If
        Else
            ' Rectangular piles use their thickness W as both the minimum spacing and the contact
            ' width.
            MyW.S = Math.Max(MyW.W, MyW.S)
            MyW.Sact = MyW.W
        End If
        ' Swater keeps the unscaled width and must be stored before the next line overwrites Sact.
        MyW.Swater = MyW.Sact
        MyW.Sact = Math.Min(MyW.S, MyW.Sact * RatA)
        ' Spass is scaled from the already-scaled Sact: with Sact 0.3, RatA 3, RatP 2 and S 2,
        ' Sact becomes 0.9 and Spass becomes min(2, 1.8) = 1.8.
        MyW.Spass = Math.Min(MyW.S, MyW.Sact * RatP)
    End Sub

    ''' <summary>
    ''' Returns the unscaled contact width that AutoDimSoldierPileWall would give Sact before the
    ''' RatA scaling, without changing the wall; a rectangular beam uses D.
    ''' </summary>
    Public Function SoldierPileSact(ByRef MyW As Wall, ByRef MyI As ProjectInformation) As Double
        Dim convL As Double = MyI.ConvLD
        If MyW.Beam.Type <> WFsectionType.Rectangular Then
            If MyW.Beam.Type = WFsectionType.DoubleChannel And MyW.UseDoubleChannel Then
                SoldierPileSact = Math.Round((2 * MyW.Beam.bf + MyW.ChannelOffset) / convL, 2) 'actual
            Else
                SoldierPileSact = Math.Round(MyW.Beam.bf / convL, 2)
            End If
        Else
            SoldierPileSact = Math.Round(MyW.Beam.D / convL, 2) 'actual
        End If
    End Function
    ''' <summary>
    ''' Runs the single-wall check on each wall of the array in order; a Nothing array does nothing.
    ''' </summary>
    Public Sub CheckWallShearReinforcementRequired(ByRef MyW() As Wall, ByRef MyI As ProjectInformation, ByRef OptShowMsg As Boolean)
        If MyW Is Nothing Then Exit Sub
        For i As Integer = 0 To MyW.GetUpperBound(0)
            CheckWallShearReinforcementRequired(MyW(i), MyI, OptShowMsg)
        Next
    End Sub

    ''' <summary>
    ''' Offers default shear bars and spacing when a reinforced wall of type 0, 2 or 3 that is not
    ''' plain concrete has zero bar area or zero vertical spacing. All other walls return at once,
    ''' untouched.
    ''' </summary>
    Public Sub CheckWallShearReinforcementRequired(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef OptShowMsg As Boolean)
        '20-08-2019: when stirrup are not present calculated wall shear capacity is zero, so we want to avoid this situation
        If MyW.WallType = 0 Or MyW.WallType = 2 Or MyW.WallType = 3 Then
            If MyW.UseReinforcement And Not MyW.UsePlainConcrete Then
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        Dim rv As Rebar = RebarFrom(Rebars, "#5")
        Dim deltaZ As Double = 6
        Dim text As String
        Dim yesno As Integer
        ' Defaults are bar "#5" at spacing 6. For UnitSystem above 1 the bar is "D12", or the
        ' GREEK_PHI 12 bar when no D12 name is found. The spacing becomes 15 scaled by the
        ' UnitConvert Dx ratio, capped at half the first diaphragm's H: 15 × ratio = 15 with H =
        ' 20 gives 10.
        If MyI.UnitSystem > 1 Then
            rv = RebarFrom(Rebars, "D12")
            If rv.Name = "" Then rv = RebarFrom(Rebars, GREEK_PHI & "12")
            Dim ratio As Double = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            deltaZ = Math.Round(Math.Min(15.0 * ratio, MyW.Diaphragm(0).H / 2.0), 2)
        End If
        ' The title starts in English and switches to Italian when LangNumber is 1.
        yesno = -1
        Dim el As String = MyProgName & ":  Warning"
        If LangNumber = 1 Then el = MyProgName & ":  Avviso"

        If MyW.UseMultipleSlabs = False Then
            'one shear reinforcement for all wall
            'if equal zero
            yesno = 0
            If MyW.Diaphragm(0).Rv.Ast = 0 Then
                text = "Wall " & MyW.Name & ", is required to have shear reinforcement. Otherwise, calculated wall capacity might be zero!" & vbCrLf
                text = text & "Would you like to use shear reinforcement bars: " & rv.Name & " at " & deltaZ & " " & MyI.UnitD & "?"
                ' Without prompting (OptShowMsg False) or in silent mode the answer counts as Yes,
                ' so the defaults are applied automatically.
                If OptShowMsg Then
                    If RunInSilentMode = False Then
                        yesno = MsgBox(text, MsgBoxStyle.YesNo, el)
                    Else
                        yesno = MsgBoxResult.Yes
                    End If
                Else
                    yesno = MsgBoxResult.Yes
                End If
                If yesno = MsgBoxResult.Yes Then
                    MyW.Diaphragm(0).Rv = rv
                    MyW.Diaphragm(0).Sv = deltaZ
                End If
            End If
            'if vertical spacing is equal zero
            yesno = 0
            ' This check runs after the bar check, so accepting bars there already set Sv and this
            ' prompt is skipped unless deltaZ itself is 0.
            If MyW.Diaphragm(0).Sv = 0 Then
                text = "Wall " & MyW.Name & " reinforcement vertical spacing is zero." & vbCrLf
                text = text & "Would you like to use " & deltaZ & " " & MyI.UnitD & "?"
                If OptShowMsg Then
                    If RunInSilentMode = False Then
                        yesno = MsgBox(text, MsgBoxStyle.YesNo, el)
                    Else
                        yesno = MsgBoxResult.Yes
                    End If
                Else
                    yesno = MsgBoxResult.Yes
                End If
                If yesno = MsgBoxResult.Yes Then
                    MyW.Diaphragm(0).Sv = deltaZ
                End If
            End If
        Else
            'multiple shear reinforcement: one for each slab
            For i As Integer = 0 To MyW.Diaphragm.GetUpperBound(0)
                'if equal zero
                yesno = 0
                ' Each diaphragm is checked the same way, with messages numbering sections from 1;
                ' the spacing default still comes from diaphragm 0's H.
                If MyW.Diaphragm(i).Rv.Ast = 0 Then
                    text = "Wall " & MyW.Name & " reinforcement section " & i + 1 & ", is required to have shear reinforcement. Otherwise, calculated wall capacity might be zero!" & vbCrLf
                    text = text & "Would you like to use shear reinforcement bars: " & rv.Name & " at " & deltaZ & " " & MyI.UnitD & "?"
                    If OptShowMsg Then
                        If RunInSilentMode = False Then
                            yesno = MsgBox(text, MsgBoxStyle.YesNo, el)
                        Else
                            yesno = MsgBoxResult.Yes
                        End If
                    Else
                        yesno = MsgBoxResult.Yes
                    End If
                    If yesno = MsgBoxResult.Yes Then
                        MyW.Diaphragm(i).Rv = rv
                        MyW.Diaphragm(i).Sv = deltaZ
                    End If
                End If
                'if vertical spacing is equal zero
                yesno = 0
                If MyW.Diaphragm(i).Sv = 0 Then
                    text = "Wall " & MyW.Name & " reinforcement section " & i + 1 & " shear reinforcement vertical spacing is zero."
                    text = text & "Would you like to use " & deltaZ & " " & MyI.UnitD & "?"
                    If OptShowMsg Then
                        If RunInSilentMode = False Then
                            yesno = MsgBox(text, MsgBoxStyle.YesNo, el)
                        Else
                            yesno = MsgBoxResult.Yes
                        End If
                    Else
                        yesno = MsgBoxResult.Yes
                    End If
                    If yesno = MsgBoxResult.Yes Then
                        MyW.Diaphragm(i).Sv = deltaZ
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills a read-only grid from table S, indexed as (column, row). Row 0 holds the column
    ''' headers and, unless NoRowHeader is set, column 0 holds the row headers.
    ''' </summary>
    Public Sub GenerateGridFromString(ByRef D As System.Windows.Forms.DataGridView, ByRef S As String(,), ByRef UpdateHeader As Boolean, Optional NoRowHeader As Boolean = False)
        ' Rows are always cleared first, so a Nothing table leaves an empty grid that still keeps
        ' its columns.
        D.Rows.Clear()
        If S Is Nothing Then Exit Sub
        Dim CN As Integer = S.GetUpperBound(0)
        Dim EN As Integer = S.GetUpperBound(1)
        Dim c As Integer
        Dim e As Integer
        If NoRowHeader = False Then
            D.RowHeadersVisible = True
            ' When UpdateHeader is False the existing columns are reused and must number at least
            ' CN, or CN+1 without row headers, for the cell writes below.
            If UpdateHeader Then
                D.Columns.Clear()
                For c = 0 To CN - 1
                    ' Example: S with upper bounds (3, 2) gives three grid columns titled S(1,0)
                    ' to S(3,0) and two rows headed S(0,1) and S(0,2).
                    D.Columns.Add("col" & c, S(c + 1, 0))
                    D.Columns(c).Width = 60
                    D.Columns(c).ReadOnly = True
                    D.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End If
            If EN > 0 Then
                ' EN rows are added in one call for table rows 1 to EN; cells that are Nothing in
                ' S stay empty.
                D.Rows.Add(EN)
                D.AllowUserToAddRows = False
                D.AllowUserToDeleteRows = False
                Dim VN As Integer
                For e = 1 To EN
                    VN = e - 1
                    D.Rows(VN).HeaderCell.Value = S(0, e)
                    For c = 1 To CN
                        If S(c, e) IsNot Nothing Then
                            D.Item(c - 1, VN).Value = S(c, e)
                        End If
                    Next
                Next
            End If
        Else
            ' Without row headers every column of S, column 0 included, becomes a grid column, so
            ' upper bound 3 gives four columns.
            D.RowHeadersVisible = False
            If UpdateHeader Then
                D.Columns.Clear()
                For c = 0 To CN
                    D.Columns.Add("col" & c, S(c, 0))
                    D.Columns(c).Width = 60
                    D.Columns(c).ReadOnly = True
                    D.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End If
            If EN > 0 Then
                D.Rows.Add(EN)
                D.AllowUserToAddRows = False
                D.AllowUserToDeleteRows = False
                Dim VN As Integer
                For e = 1 To EN
                    VN = e - 1
                    For c = 0 To CN
                        If S(c, e) IsNot Nothing Then
                            D.Item(c, VN).Value = S(c, e)
                        End If
                    Next
                Next
            End If

        End If
    End Sub
    ''' <summary>
    ''' Sums the vertical stress at point (X, Z) in stage MyN from every flooring support that is
    ''' active and treated as a plug; it returns 0 when none applies.
    ''' </summary>
    Public Function Slab_VerticalStressAtXZ(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef Slabs() As ConcreteSection) As Double
        Dim SupInd As Integer
        If DS.Supports.Count = 0 Then Exit Function
        For SupInd = 0 To DS.Supports.Count - 1
            If DS.Supports(SupInd).IsActive(MyN) = False Then Continue For
            If DS.Supports(SupInd).Type <> MOD_Supports.SupportType.Flooring Then Continue For
            If DS.Supports(SupInd).TreatSlabAsPlug(MyN) = False Then Continue For
            ' zTop lies half the slab thickness H, converted by ConvDX, below the support Z; a
            ' point with Z above it gets nothing from this slab.
            Dim zTop As Double = DS.Supports(SupInd).Z - Slabs(DS.Supports(SupInd).Index).H * DS.ProjectInfo.ConvDX / 2.0
            If Z > zTop Then Continue For
            ' A positive cosine of the support angle marks a slab running from the left wall, so
            ' X1 snaps to that wall's X. Zero or negative uses the first right-surface point of
            ' that wall at stage MyN.
            Dim co As Double = Math.Cos(DS.Supports(SupInd).Angle * Math.PI / 180)
            Dim X1 As Double = DS.Supports(SupInd).X
            Dim X2 As Double = X1 + DS.Supports(SupInd).Lfree * co
            If co > 0 Then
                'left wall, block X1
                X1 = DS.MyWall(DS.Supports(SupInd).WallIndex).X
            Else
                X1 = DS.Staging(DS.Supports(SupInd).WallIndex).S(MyN).SurfaceR(0).X
            End If
            ' For a slab joined to the other wall, X2 snaps to that wall: wall 0's right surface
            ' or wall 1's X.
            If DS.UseRightWall Then
                If DS.Supports(SupInd).WallIndexEnd >= 0 And DS.Supports(SupInd).WallIndex <> DS.Supports(SupInd).WallIndexEnd Then
                    'modified to allow slab generically opposite to the wall index
                    If DS.Supports(SupInd).WallIndexEnd = 0 Then X2 = DS.Staging(0).S(MyN).SurfaceR(0).X
                    If DS.Supports(SupInd).WallIndexEnd = 1 Then X2 = DS.Staging(1).MyWall.X
                End If
            End If
            ' Ordering the ends and adding a 0.02 margin on each side make the range test
            ' independent of direction and include points on the edges.
            If X2 < X1 Then SwapValues(X2, X1)
            X1 -= 0.02
            X2 += 0.02
            If X >= X1 And X <= X2 Then
                ' Stress is the slab weight W per support spacing S times F_gSTAB plus the stage
                ' load wL times F_LVfavor; e.g. 0.9 × 12 / 2 + 0 × 5 = 5.4. Each matching support
                ' adds its own share.
                Slab_VerticalStressAtXZ += tempUserCode.S(0).F_gSTAB * Slabs(DS.Supports(SupInd).Index).W / DS.Supports(SupInd).S _
                        + tempUserCode.S(0).F_LVfavor * DS.Supports(SupInd).wL(MyN)
                'also consider the prestress provided by attached tie rod element
                If DS.SupportElements.Count > 0 Then
                    Dim attachedleIndex As New List(Of Integer)
                    ' Tiedown elements attached through the support's Tag add their prestress
                    ' pressure at depth Z over the length Lfree.
                    attachedleIndex = SupportElement.ListOfAttachedTiedownElements(DS.SupportElements, DS.Supports(SupInd).Tag)
                    Slab_VerticalStressAtXZ += SupportElement.TotalPressureFromTiedownPrestress(MyN, DS.Supports(SupInd).Lfree, DS.SupportElements, attachedleIndex, Z)
                End If
            End If
        Next

    End Function

End Module
End Namespace
