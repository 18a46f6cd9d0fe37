Namespace DEEPEX2014
Module MOD_Wizard2D

    ''' <summary>
    ''' Builds the permanent station structure into a strutted design section: a base slab,
    ''' intermediate and top slabs, optional basement wall lifts, and the stages that remove the
    ''' temporary supports each slab replaces.
    ''' </summary>
    Public Class WizardDEEP2D

        Sub New()
        End Sub
        ''' <summary>
        ''' Fills in default station geometry and calls GenerateStationSlabsWalls. Pit sections
        ''' built with embedded diaphragm walls get no basement walls.
        ''' </summary>
        Public Shared Sub GenerateStationSlabsWallsSubwaySettings(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef P3 As Project3D_Deep)
            Dim tBASE As Double = 5 'slab thickness (sloping embedded part)
            Dim tINTER As Double = 3 'thickness of horizontal intermediate slabs (full-width, usually in between ceilings)
            Dim tTOP As Double = 4 'thickness of capping floor slab (reinforced concrete)
            Dim HclearBOT As Double = 25 'free height between ceiling and allowance beneath rails. Beneath the rails it may be an extra ballast layer (1.5m for some subway systems), so we should take total clear height under the rails.
            Dim DepthToTop As Double = 6 'distance from ground surface up to top floor slab elevation (subway floor stairs and waiting station area).
            Dim Hfloors As Double = 20 'distance between horizontal floors
            Dim OptAddBasementWalls As Boolean = True
            Dim tWalls As Double = 3.5
            Dim OptAdjustStrutELs As Boolean = True

            ' Any unit system above 1 uses the second, smaller set of values, and every length in
            ' a set must be in the same unit.
            If P3.GeneralInfo.UnitSystem > 1 Then
                tBASE = 1.5
                tINTER = 0.9
                tTOP = 1.2
                HclearBOT = 7
                DepthToTop = 1.8
                Hfloors = 6

                tWalls = 1.0
            End If

            'if excavation PIT then do not necessarily add basement walls box
            If DS.GetWallSection(0, P3).WallType = TWallType.EMDIAPHRAGM Then OptAddBasementWalls = False

            GenerateStationSlabsWalls(DS, DS_Index, P3, tBASE, tINTER, tTOP, HclearBOT, DepthToTop, Hfloors, OptAddBasementWalls, tWalls, OptAdjustStrutELs)

        End Sub
        ''' <summary>
        ''' Exits without change when there are no stages or when any support is a tieback. Every
        ''' slab and every removal is appended as a new stage after the existing ones.
        ''' </summary>
        Public Shared Sub GenerateStationSlabsWalls(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef P3 As Project3D_Deep, tBase As Double, tINTER As Double, ByRef tTOP As Double, ByRef HclearBOT As Double, ByRef DepthToTop As Double, ByRef Hfloors As Double, OptAddBasementWalls As Boolean, tWalls As Double, ByRef OptAdjustStrutELS As Boolean)
            If DS.GetNumberOfStages = 0 Then Exit Sub

            If DS.Supports.Count > 0 Then
                For n = 0 To DS.Supports.Count - 1
                    If DS.Supports(n).Type = TSupportType.TIEBACK Then Exit Sub
                Next
            End If

            Dim ConvLD As Double = P3.GeneralInfo.ConvLD
            ' Each call may append a new slab section to P3 when no slab of that thickness exists.
            Dim iSLAB1 As Integer = GenerateOrAddSlabForMatchingThickness(tBase, P3)
            Dim iSLAB2 As Integer = GenerateOrAddSlabForMatchingThickness(tINTER, P3)
            Dim iSLAB3 As Integer = GenerateOrAddSlabForMatchingThickness(tTOP, P3)
            Dim TYPE0 As Integer = 0
            Dim wSECT As Integer = -1
            ' Walls are indexed 0 and 1, so a count above zero means wall 1 exists and becomes the
            ' far end of each slab.
            If DS.GetNumberOfWalls > 0 Then wSECT = 1

            ' Supports 0 to nSP1 are the temporary ones present on entry, and nSP1 is -1 if there
            ' are none. Any support with a higher index was added here.
            Dim nSP1 As Integer = DS.Supports.Count - 1

            Dim ELground As Double = DS.Staging(0).S(0).GetSurfaceELleft
            Dim iSTG As Integer = DS.GetNumberOfStages
            Dim ELexc As Double = DS.GetExcavationLevel(0, iSTG)
            Dim ELbot As Double = ELexc
            ' Top of the base slab. For example, excavation level -60 and slab thickness 5 give
            ' -55 when ConvDX is 1.
            Dim ELtop As Double = Math.Round(ELbot + P3.Slabs(iSLAB1).H * P3.GeneralInfo.ConvDX, 3)

            ' There is nothing to fill when the final excavation reaches or passes the ground
            ' surface.
            If ELground <= ELbot Then Exit Sub

            DS.AddStage(P3, "")
            iSTG = DS.GetNumberOfStages
            AddSlabSupport(iSTG, DS, DS_Index, P3, iSLAB1, ELbot)
            Dim nSPT As Integer = DS.Supports.Count - 1
            DS.Supports(nSPT).Index = iSLAB1

            Dim ELwallTop As Double = DS.ReturnActiveWallTop(DS.Staging(0).MyWall, iSTG - 1, 0, False)
            ' The top slab's upper face sits DepthToTop below the surface, and ELbot2 is its
            ' underside. Surface 0, DepthToTop 6 and thickness 4 give ELtop2 -8 and ELbot2 -10.
            Dim ELtop2 As Double = Math.Round(DS.Staging(0).S(0).GetSurfaceELleft - DepthToTop - 0.5 * P3.Slabs(iSLAB3).H * P3.GeneralInfo.ConvDX, 3)
            Dim ELbot2 As Double = Math.Round(ELtop2 - 0.5 * P3.Slabs(iSLAB3).H * P3.GeneralInfo.ConvDX, 3)
            Dim NewMultiplier As Double = 1.25

            Dim DepthE As Double = ELbot2 - ELtop
            ' With less than 1.25 times HclearBOT of clear height, no intermediate slab fits. With
            ' less than HclearBOT, even the top slab is skipped and only the temporary supports
            ' are removed. Basement walls are never added on this path.
            If DepthE < HclearBOT * NewMultiplier Then
                If DepthE < HclearBOT Then
                    If nSP1 < 0 Then

                    Else
                        ' One stage deactivates every original support at once.
                        DS.AddStage(P3, "")
                        iSTG = DS.GetNumberOfStages
                        If nSP1 >= 0 Then
                            Dim LL As New List(Of Integer)
                            For i = 0 To nSP1
                                LL.Add(i)
                            Next
                            DS.DeactivateActivateSupportList(LL, iSTG, False)
                        End If
                    End If
                Else
                    ' The top slab is cast first, and the temporary supports are removed in the
                    ' following stage.
                    DS.AddStage(P3, "")
                    iSTG = DS.GetNumberOfStages
                    AddSlabSupport(iSTG, DS, DS_Index, P3, iSLAB3, ELbot2)

                    DS.AddStage(P3, "")
                    iSTG = DS.GetNumberOfStages
                    If nSP1 >= 0 Then
                        Dim LL As New List(Of Integer)
                        For i = 0 To nSP1
                            LL.Add(i)
                        Next
                        DS.DeactivateActivateSupportList(LL, iSTG, False)
                    End If
                End If
            Else
                Dim ELLst As New List(Of Double)
                Dim iSLBLst As New List(Of Integer)
                ' The first intermediate slab sits HclearBOT above the base slab top. Another
                ' follows every Hfloors while a full Hfloors remains below the top slab, which is
                ' always last. With the defaults and ELtop -55 this gives -30 and -10, then the
                ' top slab at -10.
                ELLst.Add(Math.Round(ELtop + HclearBOT, 3))
                iSLBLst.Add(iSLAB2)
                Dim ELtemp As Double = ELLst(0)
                Do While ELtemp <= ELbot2 - Hfloors
                    ELtemp = ELtemp + Hfloors
                    ELtemp = Math.Round(ELtemp, 3)
                    ELLst.Add(ELtemp)
                    iSLBLst.Add(iSLAB2)
                Loop
                ELLst.Add(ELbot2)
                iSLBLst.Add(iSLAB3)

                ' An intermediate slab closer than Hfloors below the top slab is dropped. In the
                ' example the second -10 is removed, leaving -30 and -10.
                If ELLst.Count > 2 Then
                    nSPT = ELLst.Count - 1
                    If ELLst(nSPT - 1) > ELLst(nSPT) - Hfloors Then
                        ELLst.RemoveAt(nSPT - 1)
                        iSLBLst.RemoveAt(nSPT - 1)
                    End If
                End If

                Dim ELbot_Temp As Double = ELbot 'initial support elevation

                ' Clearance kept between a slab top and a strut above it.
                Dim DZ_SP As Double = 3
                If P3.GeneralInfo.UnitSystem > 1 Then
                    DZ_SP = 1
                End If
                Dim iSPTlowest As Integer = -1
                Dim ELsmallest As Double

                ' Takes the support with the largest Z among the original ones. On ties, the first
                ' index wins.
                If nSP1 >= 0 Then
                    ELsmallest = DS.Supports(0).Z
                    iSPTlowest = 0
                    For n = 0 To nSP1
                        If DS.Supports(n).Z > ELsmallest Then
                            ELsmallest = DS.Supports(n).Z
                            iSPTlowest = n
                        End If
                    Next

                    ' That support is raised to one top-slab thickness plus DZ_SP above the top
                    ' slab underside, but never above the wall top of the previous stage. For
                    ' example, -10 + 4 + 3 gives -3.
                    If OptAdjustStrutELS Then
                        nSPT = ELLst.Count - 1
                        If ELsmallest <= ELLst(nSPT) + P3.Slabs(iSLAB3).H * P3.GeneralInfo.ConvDX + DZ_SP Then
                            ELsmallest = Math.Round(ELLst(nSPT) + P3.Slabs(iSLAB3).H * P3.GeneralInfo.ConvDX + DZ_SP, 3)
                            ELsmallest = Math.Min(ELsmallest, ELwallTop)
                            DS.Supports(iSPTlowest).Z = ELsmallest
                        End If
                    End If
                End If

                Dim ibNEW As Integer = -1
                If OptAddBasementWalls Then ibNEW = AddBasementWallOrMatchingWallSectionIndex(tWalls, P3)


                For n = 0 To ELLst.Count - 1
                    ' Lowest level a strut may keep above this slab: the slab underside plus its
                    ' thickness plus DZ_SP. For example, -30 + 3 + 3 gives -24.
                    ELbot = ELLst(n) + P3.Slabs(iSLBLst(n)).H * P3.GeneralInfo.ConvDX + DZ_SP
                    If OptAdjustStrutELS Then
                        'reduce strut elevation to be closer to the slab
                        If nSP1 > 0 Then
                            For k = 0 To nSP1
                                If DS.Supports(k).Type = TSupportType.STRUT Then
                                    If DS.Supports(k).Z < ELbot And DS.Supports(k).Z > ELLst(n) Then
                                        DS.Supports(k).Z = ELbot
                                        Dim iStg1 As Integer = DS.Supports(k).ReturnInstallationStage
                                        If iStg1 > 1 Then
                                            'use same level for its H support if it exists, that point the wall will be propped
                                            'at the next step. This will only work for case that strut is set at installation stage
                                            'not at first stage (=0)
                                            Dim NewEL As Double = Math.Round(ELbot - DZ_SP, 3)
                                            ' NewEL equals this slab's top face. The excavation
                                            ' level of the stage before the strut's installation
                                            ' is moved to it.
                                            DS.SetLevelSurface(NewEL, 1, TYPE0, iStg1 - 1, iStg1, P3)
                                            If wSECT > 0 Then
                                                'end support for wall section change if included
                                                DS.SetLevelSurface(NewEL, -1, wSECT, iStg1 - 1, iStg1, P3)

                                            End If
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If

                    ' Original supports from the previous lift top (inclusive) up to the clearance
                    ' level (exclusive) are removed one stage before the slab is cast.
                    If nSP1 > 0 Then
                        'create new stage and deactivate existing struts
                        DS.AddStage(P3, "")
                        iSTG = DS.GetNumberOfStages
                        SetSupportActiveBetweenElevations(DS, iSTG, nSP1, ELbot, ELbot_Temp, False)
                    End If
                    'create new stage and add clt slabs at ELLst(n) level

                    DS.AddStage(P3, "")
                    iSTG = DS.GetNumberOfStages
                    If ibNEW >= 0 Then
                        'add walls to fill existing support elevation closing gaps
                        Dim ELtopWall As Double = Math.Round(ELLst(n) + P3.Slabs(iSLBLst(n)).H * P3.GeneralInfo.ConvDX, 3)
                        ' The loop runs to GetNumberOfWalls inclusive, so it lines wall 0 and, if
                        ' present, wall 1. Each lift runs from the previous lift's top up to this
                        ' slab's top face.
                        For ww = 0 To DS.GetNumberOfWalls
                            AddWallElementToDS(DS, ww, iSTG, ibNEW, ELtopWall, ELbot_Temp, P3)
                        Next
                        ' The next lift starts where this one ended. Without walls, the next
                        ' removal band starts at this slab's underside.
                        ELbot_Temp = DS.WallElements(DS.WallElements.Count - 1).Top
                    Else
                        ELbot_Temp = ELLst(n)
                    End If
                    AddSlabSupport(iSTG, DS, DS_Index, P3, iSLBLst(n), ELLst(n))

                Next

                ' Removes that highest original support once it stands above the top slab
                ' underside.
                If iSPTlowest >= 0 Then
                    If ELsmallest > ELLst(ELLst.Count - 1) Then
                        DS.AddStage(P3, "")
                        iSTG = DS.GetNumberOfStages
                        DS.Supports(iSPTlowest).IsActive(iSTG) = False
                    End If
                End If

                DS.OptionNoTension = False 'had to be set as false so that the excavation level is not affected by passive accumulative build-up
                If OptAddBasementWalls Then
                    'remove all other temporary props as well except the lowest one (which usually will not be used for transverse walls as the deepest)
                    nSPT = DS.Supports.Count - 1
                    ' Supports added here are set as slaves, and their coordinates and lengths are
                    ' rechecked.
                    If nSPT > nSP1 Then
                        For n = nSP1 + 1 To nSPT
                            DS.Supports(n).IsSlave = True
                        Next
                        ModMain.Recheck_SupportCoord(DS.Supports, DS.Staging(0).S, DS, P3)
                        MOD_Stages.Recheck_SupportLengths(DS.Supports, DS.Staging(0).S, DS.ProjectInfo, DS, P3)
                    End If
                    ' OptionNoTension is restored only on this branch; without basement walls it
                    ' stays False.
                    DS.OptionNoTension = True

                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns the first slab whose thickness, rounded to RoundDX decimals, equals tSLAB times
        ''' ConvLD. Otherwise it adds a section and returns the upper bound of Slabs.
        ''' </summary>
        Public Shared Function GenerateOrAddSlabForMatchingThickness(ByRef tSLAB As Double, ByRef P3 As Project3D_Deep) As Integer

            Dim iSLB_Match As Integer = -1
            Dim ThicknessDX As Double = tSLAB * P3.GeneralInfo.ConvLD
            'find match in project...
            For n = 0 To P3.Slabs.GetUpperBound(0)
                If Math.Round(P3.Slabs(n).H, P3.GeneralInfo.RoundDX) = Math.Round(ThicknessDX, P3.GeneralInfo.RoundDX) Then
                    'match found
                    'return slab index
                    Return n
                End If
            Next
            If iSLB_Match < 0 Then
                'no match found, so create a section and return slab index
                P3.AddNewSlabSection(ThicknessDX)
                Return P3.Slabs.GetUpperBound(0)
            Else

            End If
            Return -1
        End Function

        ''' <summary>
        ''' ELbot is the slab underside, and the floor slab support goes at mid-depth. For example,
        ''' underside -30 and thickness 3 give -28.5. The last support is taken as the one just
        ''' added.
        ''' </summary>
        Public Shared Sub AddSlabSupport(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef P3 As Project3D_Deep, ByRef iSLAB As Integer, ByRef ELbot As Double)
            Dim ELtop As Double = Math.Round(ELbot + 0.5 * P3.Slabs(iSLAB).H * P3.GeneralInfo.ConvDX, 3)
            Dim ELgap As Double = Math.Round(ELtop + 0.5 * P3.Slabs(iSLAB).H * P3.GeneralInfo.ConvDX, 3)

            DeepCommandCenter.AddFloorSlab(P3, DS, DS_Index, MyN, 0, ELtop, False, False)
            Dim nSPT As Integer = DS.Supports.Count - 1
            DS.Supports(nSPT).Index = iSLAB
            DS.Supports(nSPT).Angle = -180
            If DS.GetNumberOfWalls > 0 Then
                DS.Supports(nSPT).WallIndexEnd = 1
                ' The free length runs from the left surface point to wall 1, or to the model's
                ' right boundary when there is a single wall.
                DS.Supports(nSPT).Lfree = DS.Staging(1).MyWall.X - DS.Staging(0).S(0).SurfaceR(0).X
            Else
                DS.Supports(nSPT).Lfree = DS.ProjectInfo.Right - DS.Staging(0).S(0).SurfaceR(0).X
                DS.Supports(nSPT).WallIndexEnd = -1
            End If

        End Sub
        ''' <summary>
        ''' Changes only supports 0 to nSP1 whose Z lies in [ELbot, ELtop). Does nothing when nSP1
        ''' is negative.
        ''' </summary>
        Public Shared Sub SetSupportActiveBetweenElevations(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef nSP1 As Integer, ByRef ELtop As Double, ByRef ELbot As Double, ByRef val As Boolean)
            'set as non active existing supports of certain type
            If nSP1 < 0 Then Exit Sub
            For k = 0 To nSP1
                'set as inactive all struts removed in one step
                If DS.Supports(k).Z >= ELbot And DS.Supports(k).Z < ELtop Then
                    DS.Supports(k).IsActive(MyN) = val
                End If
            Next
        End Sub

        ''' <summary>
        ''' Only sections with WallType 4 are matched, comparing the rounded Diaphragm(0).H against
        ''' tSLAB times ConvLD. Otherwise a section is added and the upper bound is returned.
        ''' </summary>
        Public Shared Function AddBasementWallOrMatchingWallSectionIndex(ByRef tSLAB As Double, ByRef P3 As Project3D_Deep) As Integer
            Dim iWSEC_Match As Integer = -1
            Dim ThicknessDX As Double = tSLAB * P3.GeneralInfo.ConvLD
            'find match in project...
            For n = 0 To P3.WallSections.GetUpperBound(0)
                If P3.WallSections(n).WallType = 4 Then 'avoid wall sections with single D-wall as type of wall
                    If Math.Round(P3.WallSections(n).Diaphragm(0).H, P3.GeneralInfo.RoundDX) = Math.Round(ThicknessDX, P3.GeneralInfo.RoundDX) Then
                        'match found
                        'return wall section index
                        iWSEC_Match = n
                        Return n
                    End If
                End If
            Next
            If iWSEC_Match < 0 Then
                'no match found, so create a section and return wall section index
                P3.AddNewDiaphragmRectWallSection(tSLAB)
                Return P3.WallSections.GetUpperBound(0)
            Else

            End If
            Return -1
        End Function

        ''' <summary>
        ''' A wall 0 lift starts at the left surface point. A wall 1 lift sits inside wall 1 by the
        ''' section width. Any other iW leaves X at 0.
        ''' </summary>
        Public Shared Sub AddWallElementToDS(ByRef DS As DesignSection, ByRef iW As Integer, ByRef MyN As Integer, ByRef iSEC As Integer, ByRef ELT As Double, ByRef ELB As Double, ByRef P3 As Project3D_Deep)
            Dim X As Double
            If iW = 0 Then X = DS.Staging(0).S(0).SurfaceR(0).X
            If iW = 1 Then X = DS.Staging(iW).MyWall.X - P3.WallSections(iSEC).W
            AddNewWallElement(DS, iW, MyN, X, ELT, ELB)
            Dim nn As Integer = DS.WallElements.Count - 1
            'AUTOMATIC use of same wall section (basement) which was a recent addition
            DS.WallElements(nn).UseDifferentWallSections = False
            If iW = 0 Then DS.WallElements(nn).PositionOption = 1
            If iW = 1 Then DS.WallElements(nn).PositionOption = -1
            ArraySetVal(DS.WallElements(nn).WallProperty, CDbl(iSEC))
            DS.WallElements(nn).IsSlave = True
            DS.WallElements(nn).X = X
        End Sub

        ''' <summary>
        ''' ELL and iSLB1 pair up by index and need at least one entry. ELL(0) is cast first, with
        ''' no strut removal. OFF plays the role of DZ_SP, and an iWallBase below 0 skips the wall
        ''' lifts.
        ''' </summary>
        Public Shared Sub GenerateFloorSlabsAndWallsFromSpecifiedList(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef iWallBase As Integer, ByRef ELL As List(Of Double), ByRef iSLB1 As List(Of Integer), ByRef P3 As Project3D_Deep, OptAdjustStrutELs As Boolean, ByRef OFF As Double, ByRef OptAddBasementWalls As Boolean)
            Dim nSP1 As Integer = DS.Supports.Count - 1

            Dim nSPT As Integer
            Dim TYPE0 As Integer = 0 ' This refers to the slab type to be added
            Dim wSECT As Integer = -1
            If DS.GetNumberOfWalls > 0 Then wSECT = 1
            Dim iSTG As Integer

            Dim ELnew As Double
            Dim ELprop As Double
            Dim iSPT As Integer = -1
            Dim ELtop As Double
            ' Takes the support with the largest Z among the original ones.
            If nSP1 >= 0 Then
                ELtop = DS.Supports(0).Z
                iSPT = 0
                For n = 0 To nSP1
                    If DS.Supports(n).Z > ELtop Then
                        ELtop = DS.Supports(n).Z
                        iSPT = n
                    End If
                Next
            End If
            Dim ELbot As Double = ELL(0)
            DS.AddStage(P3, "")
            iSTG = DS.GetNumberOfStages
            AddSlabSupport(iSTG, DS, DS_Index, P3, iSLB1(0), ELbot)

            'lower all new slabs...
            For n = 1 To ELL.Count - 1
                ELprop = ELL(n) + P3.Slabs(iSLB1(n)).H * P3.GeneralInfo.ConvDX + OFF

                If OptAdjustStrutELs Then
                    'reduce strut elevation to be closer to the slab
                    If nSP1 > 0 Then
                        For k = 0 To nSP1
                            If DS.Supports(k).Type = TSupportType.STRUT Then
                                If DS.Supports(k).Z < ELprop And DS.Supports(k).Z > ELL(n) Then
                                    DS.Supports(k).Z = ELprop
                                    Dim iStg1 As Integer = DS.Supports(k).ReturnInstallationStage
                                    If iStg1 > 1 Then
                                        'use same level for its H support if it exists, that point the wall will be propped
                                        'at the next step. This will only work for case that strut is set at installation stage
                                        'not at first stage (=0)
                                        Dim NewEL As Double = Math.Round(ELprop - OFF, 3)
                                        DS.SetLevelSurface(NewEL, 1, TYPE0, iStg1 - 1, iStg1, P3)
                                        If wSECT > 0 Then
                                            'end support for wall section change if included
                                            DS.SetLevelSurface(NewEL, -1, wSECT, iStg1 - 1, iStg1, P3)

                                        End If
                                    End If
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If

                If nSP1 > 0 Then
                    'create new stage and deactivate existing struts
                    DS.AddStage(P3, "")
                    iSTG = DS.GetNumberOfStages
                    SetSupportActiveBetweenElevations(DS, iSTG, nSP1, ELprop, ELbot, False)
                End If
                'create new stage and add clt slabs at ELL(n) level

                DS.AddStage(P3, "")
                iSTG = DS.GetNumberOfStages
                If iWallBase >= 0 Then
                    'add walls to fill existing support elevation closing gaps
                    ELnew = Math.Round(ELL(n) + P3.Slabs(iSLB1(n)).H * P3.GeneralInfo.ConvDX, 3)
                    For ww = 0 To DS.GetNumberOfWalls
                        AddWallElementToDS(DS, ww, iSTG, iWallBase, ELnew, ELbot, P3)
                    Next
                    ELbot = DS.WallElements(DS.WallElements.Count - 1).Top
                Else
                    ELbot = ELL(n)
                End If
                AddSlabSupport(iSTG, DS, DS_Index, P3, iSLB1(n), ELL(n))

            Next

            'remove last strut if no longer required
            If iSPT >= 0 Then
                If ELtop > ELL(ELL.Count - 1) Then
                    DS.AddStage(P3, "")
                    iSTG = DS.GetNumberOfStages
                    DS.Supports(iSPT).IsActive(iSTG) = False
                End If
            End If

            DS.OptionNoTension = False 'had to be set as false so that the excavation level is not affected by passive accumulative build-up
            If OptAddBasementWalls Then
                DS.OptionNoTension = True
                'remove all other temporary props as well except the lowest one (which usually will not be used for transverse walls as the deepest)
                nSPT = DS.Supports.Count - 1
                If nSPT > nSP1 Then
                    For n = nSP1 + 1 To nSPT
                        DS.Supports(n).IsSlave = True
                    Next
                    ModMain.Recheck_SupportCoord(DS.Supports, DS.Staging(0).S, DS, P3)
                    MOD_Stages.Recheck_SupportLengths(DS.Supports, DS.Staging(0).S, DS.ProjectInfo, DS, P3)
                End If

            End If
        End Sub


    End Class
End Module
End Namespace
