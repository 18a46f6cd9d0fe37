' Adds section optimisation, node-index upkeep, descriptions, hydraulic strut assembly,
' length-point handling, list lookups and XML list storage to the 3D strut class.
' OptimizeFromAvailableSectionList runs structural checks on a scratch copy for each candidate
' section, picks one automatically or through a form, then rechecks this strut and can re-optimise
' its steel connections. The hydraulic helpers share one component list: autoCompleteHydWale
' builds it from a net length, fixTransitions places transition pieces in it, and adjustHydraulics
' resizes its hydraulic pieces. The shared lookups scan lists linearly and return the first match
' by Tag or Name.
Namespace DEEPEX2014
Partial Module MOD_Struts3D
    Partial Public Class Strut3DD






        ''' <summary>
        ''' Returns the chosen index into MySTRS, or -1 when nothing qualifies; Me.SP_Index and Me's
        ''' check results change only when an index is chosen. In automatic mode the winner is the
        ''' candidate whose ratio is at most ratMaxToLimit and whose BM.W value (doubled for double
        ''' members) is smallest.
        ''' </summary>
        Public Function OptimizeFromAvailableSectionList(ByRef MySTRS() As Strut, ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef OptAutoSelect As Boolean, ByRef OptimizeConnections As Boolean, ByRef P3 As Project3D_Deep, Optional ByVal ratMaxToLimit As Double = 1.0) As Integer

            Dim InitialSection = ReturnCriticalStage()
            Dim MyMaxRAT As Double = 1
            Dim TempINI As New Strut3DD
            ' Each candidate is checked on this copy, so Me keeps its own section and results
            ' while the candidates are compared.
            Me.CopyTo(TempINI, True)

            Dim upperIndex As Integer = MySTRS.GetUpperBound(0)
            Dim RatArray(upperIndex) As Double
            Dim LenArray(upperIndex) As Double
            Dim minLEN As Double = 1.0E+30, AvailableSectionStatus(upperIndex) As Boolean                           'State active if the check is successful
            Dim inOptIndex As Integer = -1
            ' Captured before SP_Index changes, so that after the choice the connections can be
            ' told whether the section type switched.
            Dim InitialSectionType As Integer = MySTRS(SP_Index).BM.Type

            For i = 0 To upperIndex
                LenArray(i) = MySTRS(i).BM.W
                ' A double member counts twice, e.g. a W of 50 compares as 100.
                If MySTRS(i).IsDoubleMember Then LenArray(i) *= 2
                ' Support results are reset and refilled from Me's support before each candidate,
                ' so every check starts from Me's forces rather than from the previous candidate's
                ' output.
                TempINI.Reset_Support_Results(Me.IsActive.GetUpperBound(0))
                CopySupport(MySupport, TempINI.MySupport, True, True, True)
                Array_Copy(MySupport.Fx, TempINI.MySupport.Fx)                  ' Copied also in copy Support
                Array_Copy(MySupport.FxEND, TempINI.MySupport.FxEND)            ' Copied also in copy Support
                Array_Copy(MySupport.FxBasic, TempINI.MySupport.FxBasic)        ' Copied also in copy Support
                TempINI.SP_Index = i
                ' Zeroing both maxima makes the ratio below reflect this candidate only.
                TempINI.MySupport.StressCheckMax = 0
                TempINI.MySupport.StressCheckMaxSTR = 0
                TempINI.PerformStructuralChecks(DS, MyIndex, P3, Nothing)
                ' The governing ratio is the larger of the two checks, e.g. 0.80 and 1.05 give
                ' 1.05, which fails the default limit of 1.0.
                RatArray(i) = Math.Max(TempINI.MySupport.StressCheckMaxSTR, TempINI.MySupport.StressCheckMax)
                If RatArray(i) <= ratMaxToLimit Then
                    AvailableSectionStatus(i) = True
                    ' The strict comparison keeps the earlier index on equal values; minLEN starts
                    ' at 1e30 so the first passing candidate always wins the first comparison.
                    If LenArray(i) < minLEN Then
                        inOptIndex = i
                        minLEN = LenArray(i)
                    End If
                End If
            Next


            If OptAutoSelect = False Then

                Dim minLEN2 As Double = 1.0E+10, inOptIndex2 As Integer = -1
                Dim OptIND() As Integer, OptLEN() As Double, OptList() As String, OptList2() As String
                For i = 0 To upperIndex
                    ' The manual list uses the fixed bound 1.0 rather than ratMaxToLimit and
                    ' leaves out ratios of exactly 0.
                    If RatArray(i) <= 1.0 And RatArray(i) > 0 Then
                        ' The arrays grow by one for each hit, so inOptIndex2 ends as the last
                        ' valid position, or -1 when there are no candidates.
                        inOptIndex2 += 1
                        ReDim Preserve OptIND(inOptIndex2)
                        ReDim Preserve OptLEN(inOptIndex2)
                        ReDim Preserve OptList(inOptIndex2)
                        OptIND(inOptIndex2) = i
                        OptLEN(inOptIndex2) = LenArray(i)
                        OptList(inOptIndex2) = MySTRS(i).Name & ", Stress check= " & Math.Round(RatArray(i), 3)
                    End If
                Next
                ' With no candidates the form is skipped and inOptIndex keeps the automatic
                ' choice, which may be -1.
                If Not inOptIndex2 < 0 Then
                    SortListRedesignList(OptLEN, OptIND, OptList, 10, DS.ProjectInfo, OptList2, True)
                    Dim MyStr As String = "Select section from existing struts for 3D Strut: " & Me.Name
                    Dim ff As New FRM_OptimizeSlabsSelect(OptIND, OptLEN, OptList2, MyIndex, MyStr)
                    ' The form's MyVAL is a position in OptIND, which maps back to an index into
                    ' MySTRS.
                    inOptIndex = OptIND(ff.MyVAL)
                End If
            End If


            If inOptIndex >= 0 Then
                Me.SP_Index = inOptIndex
                ' Rerunning the checks on Me stores results for the newly chosen section.
                Me.PerformStructuralChecks(DS, MyIndex, P3, Nothing)

                If OptimizeConnections Then

                    'check if new section has different type than old one
                    Dim finalSectionType As Integer
                    Dim finalSectionTypeDifferent As Boolean = False
                    finalSectionType = MySTRS(Me.SP_Index).BM.Type

                    If Not finalSectionType = InitialSectionType Then
                        finalSectionTypeDifferent = True
                    End If

                    ' Connections are found by this strut's Tag; each one is regenerated from the
                    ' waler and strut first and only then optimised.
                    Dim connList As List(Of SteelConnectionInstance) = SteelConnectionInstance.ReturnListForStrutTag(P3.SteelConnections, Tag)

                    For Each c As SteelConnectionInstance In connList
                        SteelConnectionGenerator.SetFromWalerAndStrut(c, Me, finalSectionTypeDifferent, P3)
                        SteelConnectionDeepCalculator.OptimizeConnection(c, P3)
                    Next

                End If

            End If
            Return inOptIndex
        End Function

        ''' <summary>
        ''' Keeps N1 and N2 pointing at the same nodes after node NodeDelIndx1 is removed by
        ''' decrementing any index above it. For an end on a wale, nothing changes unless the wale's
        ''' IsVar1 matches IsVAR. Example: deleting node 4 turns N1 = 7 into 6 and leaves N1 = 3
        ''' alone.
        ''' </summary>
        Public Sub ReadjustForDeletedNode(ByRef NodeDelIndx1 As Integer, ByRef IsVAR As Boolean, ByRef WL3 As List(Of WaleSegment))

            If Me.UseWaleN1 Then
                If WL3(WL1_Index).IsVar1 = IsVAR Then
                    ' When the wale's own N1 lies above the deleted node, the strut's N1 is
                    ' decremented without comparing it to the deleted index.
                    If WL3(WL1_Index).N1 > NodeDelIndx1 Then
                        Me.N1 -= 1
                    Else
                        If Me.N1 > NodeDelIndx1 Then
                            Me.N1 -= 1
                        End If
                    End If
                End If
            Else
                If Me.N1 > NodeDelIndx1 Then
                    Me.N1 -= 1
                End If
            End If

            If Me.UseWaleN2 Then
                If WL3(WL2_Index).IsVar1 = IsVAR Then
                    ' The strut's N2 is tested against the wale's N2, mirroring the N1 branch.
                    If WL3(WL2_Index).N2 > NodeDelIndx1 Then
                        Me.N2 -= 1
                    Else
                        If Me.N2 > NodeDelIndx1 Then
                            Me.N2 -= 1
                        End If
                    End If
                End If
            Else
                If Me.N2 > NodeDelIndx1 Then
                    Me.N2 -= 1
                End If
            End If
        End Sub
        ''' <summary>
        ''' Applies the instance version to every strut; a Nothing list is ignored.
        ''' </summary>
        Public Shared Sub ReadjustForDeletedNode(ByRef NodeDelIndx1 As Integer, ByRef IsVAR As Boolean, ByRef WL3 As List(Of WaleSegment), ByRef A3 As List(Of Strut3DD))
            If A3 Is Nothing Then Exit Sub
            For i = 0 To A3.Count - 1
                A3(i).ReadjustForDeletedNode(NodeDelIndx1, IsVAR, WL3)
            Next
        End Sub

        Public Sub ResetActivationsFromWaler(ByRef WP As WaleSegment)
            Array_Copy(WP.IsActive, IsActive, -1)
        End Sub

        ''' <summary>
        ''' Yields the wale's WP_Index only for struts attached by their N1 end; otherwise, or when
        ''' any error occurs such as a bad WL1_Index, the -1 default is returned.
        ''' </summary>
        Public Function ReturnWallPerimeterIndex(ByRef WL3 As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter)) As Integer
            Dim myVal As Integer = -1
            On Error GoTo 1
            If Me.UseWaleN1 Then
                Dim MyIndex As Integer = WL3(WL1_Index).WP_Index
                myVal = MyIndex
            End If
1:
            Return myVal
        End Function

        ''' <summary>
        ''' Elevation comes from the N1 wale, then the N2 wale, then node N1. GENERALTYPE 3 struts
        ''' instead take the elevation of the strut found by their start tag, else by their end tag,
        ''' recursing along that chain. With no match, or on any error, the function falls through
        ''' and returns 0.
        ''' </summary>
        Public Function ReturnMyElevation(ByRef NN As List(Of NODE), ByRef WL3 As List(Of WaleSegment), ByRef STR3 As List(Of Strut3DD)) As Double
            On Error GoTo 1
            If Not GENERALTYPE = 3 Then
                If Me.UseWaleN1 Then
                    Return WL3(WL1_Index).Z
                ElseIf Me.UseWaleN2 Then
                    Return WL3(WL2_Index).Z
                Else
                    Return NN(N1).Z
                End If
            Else
                Dim inST As Strut3DD = ReturnFromTag(STR3, StartConnectionItemTag)
                If inST IsNot Nothing Then
                    Return inST.ReturnMyElevation(NN, WL3, STR3)
                End If

                Dim inST2 As Strut3DD = ReturnFromTag(STR3, EndConnectionItemTag)
                If inST2 IsNot Nothing Then
                    Return inST2.ReturnMyElevation(NN, WL3, STR3)
                End If
            End If

1:
        End Function

        Public Function ReturnDescription(ByRef P3 As Project3D_Deep) As String

            On Error GoTo 1
            ' Types 2 and 3 take their short description, and other nonzero types read
            ' HydraulicStruts. An error leaves the result Nothing. Example result:
            ' "2x(name)/Fy= 355" followed by the unit.
            If StrutSectionType = 2 Or StrutSectionType = 3 Then
                ReturnDescription = ReturnQuickDescription(P3)
            ElseIf Not StrutSectionType = 0 Then
                ReturnDescription = P3.HydraulicStruts(SP_Index).Name
            Else
                ' Fy is the first Ft entry of the strut's steel material, rounded to 3 decimals.
                ReturnDescription = P3.Struts(SP_Index).Name
                If P3.Struts(SP_Index).IsDoubleMember Then
                    ReturnDescription = "2x(" & ReturnDescription & ")"
                End If
                ReturnDescription &= "/Fy= " & Math.Round(P3.Steel(P3.Struts(SP_Index).SteelMatIndex).Ft(0), 3) & P3.GeneralInfo.UnitFy
            End If
1:
        End Function

        ''' <summary>
        ''' StrutSectionType selects the list: 1 hydraulic, 0 steel (with a 2x wrapper for double
        ''' members), 2 timber, 3 slabs. Any other value or any error returns Nothing.
        ''' </summary>
        Public Function ReturnQuickDescription(ByRef P3 As Project3D_Deep) As String
            On Error GoTo 1
            Select Case StrutSectionType
                Case 1
                    ReturnQuickDescription = P3.HydraulicStruts(SP_Index).Name
                Case 0
                    ReturnQuickDescription = P3.Struts(SP_Index).Name
                    If P3.Struts(SP_Index).IsDoubleMember Then

                        ReturnQuickDescription = "2x(" & ReturnQuickDescription & ")"
                    End If
                Case 2
                    ReturnQuickDescription = P3.TimberStrutSections(SP_Index).Name
                Case 3
                    ReturnQuickDescription = P3.Slabs(SP_Index).Name
            End Select
1:
        End Function

        ''' <summary>
        ''' True as soon as any strut has a nonzero StrutSectionType, so timber and slab types count
        ''' as well; a Nothing list gives False.
        ''' </summary>
        Public Shared Function HYDstrutExist(ByRef WL3 As List(Of Strut3DD)) As Boolean
            HYDstrutExist = False

            If WL3 Is Nothing Then Exit Function
            For i = 0 To WL3.Count - 1
                If (Not WL3(i).StrutSectionType = 0) Then
                    HYDstrutExist = True
                    Exit For
                End If
            Next

        End Function
        Public Shared Sub AutocompleteHydStruts(ByRef S3 As List(Of Strut3DD), ByRef P3 As Project3D_Deep)

            If S3 Is Nothing Then Exit Sub

            For i = 0 To S3.Count - 1
                ' Only type 1 struts are rebuilt, and their previous HYDcomponents list is
                ' replaced.
                If S3(i).StrutSectionType = 1 Then

                    ' Half the connection length is passed as the border allowance when the net
                    ' length is computed.
                    Dim borderL As Double = P3.HydraulicStruts(S3(i).SP_Index).Lconnect * 0.5
                    S3(i).HYDcomponents = S3(i).autoCompleteHydWale(S3(i).Return_NetLengthMinusWalersAndConnectors(P3.NODES, P3.GeneralInfo, 0, 0, True, P3.WaleSegments, borderL, P3), P3.HydraulicStruts(S3(i).SP_Index))
                End If
            Next

        End Sub
        ''' <summary>
        ''' Fills the net length with standard pipes, longest first, and ends with one hydraulic
        ''' piece at the front of the list. Example: length 10, transitions 1, lMin 1, lMax 3, STDL
        ''' {2, 4}: pipes 4 and 2 are added (remaining 3), no pipe fits any more, so a hydraulic of
        ''' 3 is inserted, giving [hyd 3, pipe 4, pipe 2].
        ''' </summary>
        Public Function autoCompleteHydWale(ByVal segmentlength As Double, ByRef refStrut As HydraulicStrut) As List(Of HYDstrutComponent)
            autoCompleteHydWale = New List(Of HYDstrutComponent)

            Dim lMin As Double = refStrut.HYD_Lmin
            Dim lMax As Double = refStrut.HYD_Lmax
            Dim oneHYD As Boolean = False

            Dim diam As New List(Of Double)
            diam.AddRange(refStrut.STDL)
            ' Sorting then reversing puts the longest standard length first.
            diam.Sort()
            diam.Reverse()

            ' Position 2 takes both left and right transitions off the length before any pipe is
            ' placed.
            Dim totalTransitionL As Double = Me.getTransitionLength(refStrut, 2)

            Dim remaining As Double = segmentlength - totalTransitionL
            Dim i As Integer = 0
            ' An empty STDL list makes diam(0) raise an error here.
            Dim current As Double = diam(i)
            Dim lastStrutPlaced As Boolean = False
            autoCompleteHydWale.Clear()
            ' If the length left after transitions is lMin or less from the start, the list comes
            ' back empty with no hydraulic piece.
            While Not remaining <= lMin

                'one HYD + segments
                If remaining = current And oneHYD Then
                    Dim seg As New HYDstrutComponent With {.Type = 0, .Length = current}
                    autoCompleteHydWale.Add(seg)
                    remaining -= current
                    Exit While
                End If


                'last pipe
                If (remaining > lMin And remaining < lMax) Or lastStrutPlaced Then
                    ' The hydraulic is capped at lMax and remaining is set to 0, so any excess
                    ' beyond lMax is not carried into another piece.
                    Dim hyd As New HYDstrutComponent With {.Type = 1, .Length = Math.Min(remaining, lMax), .LengthOut = refStrut.HYD_Lout}
                    autoCompleteHydWale.Insert(0, hyd)
                    remaining = 0.0
                    Exit While
                End If
                'end last pipe

                Dim remainingIfActive As Double
                remainingIfActive = remaining - current

                ' A pipe is added only if what would remain still exceeds lMin; otherwise the next
                ' shorter length is tried, and after the shortest the hydraulic is placed.
                If remainingIfActive > lMin Then
                    Dim seg As New HYDstrutComponent With {.Type = 0, .Length = current}
                    autoCompleteHydWale.Add(seg)
                    remaining -= current

                Else
                    If i < diam.Count - 1 Then
                        i += 1
                        current = diam(i)

                    Else
                        lastStrutPlaced = True
                    End If
                End If
            End While
        End Function

        Public Function getHydraulicsCount(ByRef segList As List(Of HYDstrutComponent)) As Integer
            Dim hydN As Double

            For Each c As HYDstrutComponent In segList
                If c.Type = 1 Then hydN += 1
            Next
            Return hydN
        End Function
        ''' <summary>
        ''' pos 0 sums the left transitions, 1 the right ones and 2 both; any other value gives 0.
        ''' </summary>
        Public Function getTransitionLength(ByRef refStrut As HydraulicStrut, ByVal pos As Integer) As Double

            getTransitionLength = 0

            If pos = 0 Or pos = 2 Then
                For Each t As StrutTransition In refStrut.LeftTransitions
                    getTransitionLength += t.L
                Next
            End If

            If pos = 1 Or pos = 2 Then
                For Each t As StrutTransition In refStrut.RightTransitions
                    getTransitionLength += t.L
                Next
            End If
        End Function
        ''' <summary>
        ''' Removes all type 3 pieces, then inserts the left transitions in order after the first
        ''' element (at the front if the list is empty) and appends the right ones. Example: [hyd,
        ''' pipe 4, pipe 2] with a left 0.5 and a right 0.3 becomes [hyd, 0.5, pipe 4, pipe 2, 0.3].
        ''' Always returns True.
        ''' </summary>
        Public Function fixTransitions(ByRef segList As List(Of HYDstrutComponent), ByRef refStrut As HydraulicStrut) As Boolean
            Dim i As Integer = 1
            For ii = segList.Count - 1 To 0 Step -1
                If segList(ii).Type = 3 Then
                    segList.RemoveAt(ii)
                End If
            Next
            If segList.Count > 0 Then i = 1 Else i = 0

            For Each t As StrutTransition In refStrut.LeftTransitions
                Dim c As New HYDstrutComponent With {.Type = 3, .Length = t.L}
                segList.Insert(i, c)
                i += 1
            Next
            For Each t As StrutTransition In refStrut.RightTransitions
                Dim c As New HYDstrutComponent With {.Type = 3, .Length = t.L}
                segList.Add(c)
            Next
            Return True
        End Function

        ''' <summary>
        ''' With the flag set, hydraulic pieces count at rangeMin instead of Length; the result can
        ''' be negative when the pieces exceed totalLength.
        ''' </summary>
        Public Function getRemainingLength(ByVal totalLength As Double, ByRef segList As List(Of HYDstrutComponent), ByVal flagRemaingWithHydFullyCompressed As Boolean) As Double
            Dim totL As Double
            For Each c As HYDstrutComponent In segList
                If c.Type = 1 And flagRemaingWithHydFullyCompressed Then
                    totL += c.rangeMin
                Else
                    totL += c.Length
                End If
            Next
            Return totalLength - totL
        End Function

        ''' <summary>
        ''' Shares the length left over, with hydraulics taken at rangeMin, equally among the
        ''' hydraulic pieces. Example: total 12, pipes 8, one hydraulic with rangeMin 1.5 leaves
        ''' 2.5, which lies within lMin 1 and lMax 3 and is used as is. Returns False when there is
        ''' no hydraulic or any piece had to be clamped.
        ''' </summary>
        Public Function adjustHydraulics(ByVal totalLength As Double, ByRef segList As List(Of HYDstrutComponent), ByRef refStr As HydraulicStrut) As Boolean
            Dim n As Integer = getHydraulicsCount(segList)
            If n = 0 Then Return False
            Dim flagCorrect As Boolean = True
            Dim lMin As Double = refStr.HYD_Lmin
            Dim lMax As Double = refStr.HYD_Lmax

            Dim availableLength As Double = Me.getRemainingLength(totalLength, segList, True)
            Dim length As Double = availableLength / n

            For Each c As HYDstrutComponent In segList
                If c.Type = 1 Then
                    ' A share above lMax is clamped to lMax and a share below lMin is raised to
                    ' lMin; both clear the flag.
                    If length >= lMin Then
                        c.Length = Math.Min(length, lMax)
                        If length > lMax Then
                            c.Length = lMax
                            flagCorrect = False
                        End If
                    Else
                        flagCorrect = False
                        c.Length = lMin
                    End If
                End If
            Next
            Return flagCorrect
        End Function


        ''' <summary>
        ''' Returns the Type of the first segment whose closed range L1..L2 holds pos, so a shared
        ''' boundary belongs to the earlier segment; -1 if none matches.
        ''' </summary>
        Public Function getSegmentTypeAt(ByVal pos As Double, ByRef refSeg As List(Of HYDwaleSEG)) As Integer
            getSegmentTypeAt = -1

            For Each c As HYDwaleSEG In refSeg
                If pos >= c.L1 And pos <= c.L2 Then
                    getSegmentTypeAt = c.Type
                    Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Returns a two-element list, start node then end node, as filled by SetStartAndEndNodes;
        ''' the connector-found flags are passed through by reference to the caller.
        ''' </summary>
        Public Function GetStartEndNodes(ByRef MyN As Integer, ByRef NN As List(Of NODE), ByRef MyI As ProjectInformation, ByRef WLS As List(Of WaleSegment), ByVal OptConsiderWaleConnectors As Boolean, ByRef P3 As Project3D_Deep, Optional ByRef ConnectorFoundStart As Boolean = False, Optional ByRef ConnectorFoundEnd As Boolean = False) As List(Of NODE)

            GetStartEndNodes = New List(Of NODE)
            Dim ND0 As New NODE, ND1 As New NODE
            Dim Lw2 As Double, Dz As Double

            SetStartAndEndNodes(ND0, ND1, NN, Lw2, Dz, P3.WallPerimeters, WLS, OptConsiderWaleConnectors, P3, ConnectorFoundStart, ConnectorFoundEnd)

            GetStartEndNodes.Add(ND0)
            GetStartEndNodes.Add(ND1)

        End Function


        ''' <summary>
        ''' Lists the indices of the active stages. With extension, when the last stored stage is
        ''' active and Nstages lies beyond it, the stages after it are added too, e.g. an upper
        ''' bound of 3 and Nstages 6 add 4, 5 and 6.
        ''' </summary>
        Public Function ReturnListOfActiveStages(Optional ByVal ExtendToNstages As Boolean = False, Optional ByVal Nstages As Integer = 0) As List(Of Integer)
            ReturnListOfActiveStages = New List(Of Integer)
            For i = 0 To Me.IsActive.GetUpperBound(0)
                If Me.IsActive(i) Then ReturnListOfActiveStages.Add(i)
            Next

            If ExtendToNstages Then
                Dim MyUpper As Integer = Me.IsActive.GetUpperBound(0)
                If Me.IsActive(MyUpper) And Nstages > MyUpper Then
                    For i = MyUpper + 1 To Nstages
                        ReturnListOfActiveStages.Add(i)
                    Next
                End If
            End If

        End Function
        Public Function ReturnIsActive(ByRef MyN As Integer) As Boolean
            If Me.IsActive Is Nothing Then Return False
            Dim index As Integer = MyN
            Dim upper As Integer = Me.IsActive.GetUpperBound(0)
            ' A stage past the end of the array reads the last entry, so the last stored
            ' activation carries on to later stages.
            index = Math.Min(upper, MyN)
            Return Me.IsActive(index)
        End Function
        ''' <summary>
        ''' Places each length point at distance L from the start node along the start-to-end
        ''' direction in plan; wale connectors are not considered here.
        ''' </summary>
        Public Sub RepositiionLengthPoints(ByRef MyN As Integer, ByRef NN As List(Of NODE), ByRef MyI As ProjectInformation, ByRef WLS As List(Of WaleSegment), ByRef P3 As Project3D_Deep)

            If Me.LengthPTS.Count = 0 Then Exit Sub
            Dim NDS As List(Of NODE) = GetStartEndNodes(MyN, NN, MyI, WLS, False, P3)
            If NDS.Count = 2 Then
                Dim Theta1 As Double = FindAnglefromX(NDS(0), NDS(1))
                For i = 0 To LengthPTS.Count - 1
                    SetRepositionLengthPoint(LengthPTS(i), NDS(0), Theta1)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Z is copied from the start node, so points lie on a level line; e.g. L = 2 and angle 0
        ''' give X + 2 at the same Y.
        ''' </summary>
        Public Sub SetRepositionLengthPoint(ByRef LP As StrutLengthPoint, ByVal ND0 As NODE, ByRef THETArad As Double)
            LP.POS.X = ND0.X + LP.L * Math.Cos(THETArad)
            LP.POS.Y = ND0.Y + LP.L * Math.Sin(THETArad)
            LP.POS.Z = ND0.Z
        End Sub
        ''' <summary>
        ''' Points with L below Lfree become brace points: mode 1 for the list giving LuV, mode 2
        ''' for the list giving LuH, mode 3 for both. Each unbraced length is the largest gap
        ''' between consecutive entries, taken in LengthPTS order, so points are expected sorted by
        ''' L. Example: Lfree 10, a mode 3 point at 3 and a mode 1 point at 7 give LuV 4 and LuH 7.
        ''' </summary>
        Public Sub SetSupportUnbracedLengthsForLengthPoints()

            If Me.LengthPTS.Count = 0 Then
                Me.MySupport.UseCustomUnbraced = False
                Exit Sub
            End If
            Dim L1 As New List(Of Double), L2 As New List(Of Double)
            L1.Add(0.0)
            L2.Add(0.0)

            For i = 0 To Me.LengthPTS.Count - 1
                If Me.LengthPTS(i).L < Me.MySupport.Lfree Then
                    Select Case Me.LengthPTS(i).FixityMode
                        Case 3
                            L1.Add(Me.LengthPTS(i).L)
                            L2.Add(Me.LengthPTS(i).L)
                        Case 2
                            L2.Add(Me.LengthPTS(i).L)
                        Case 1
                            L1.Add(Me.LengthPTS(i).L)

                    End Select
                End If
            Next
            L1.Add(Me.MySupport.Lfree)
            L2.Add(Me.MySupport.Lfree)
            ' Two entries in each list means only 0 and Lfree, so no point braces either direction
            ' and the custom lengths are switched off.
            If L1.Count = 2 And L2.Count = 2 Then
                Me.MySupport.UseCustomUnbraced = False
                Exit Sub
            End If

            Me.MySupport.UseCustomUnbraced = True
            Dim t1 As Double = 0.0, t2 As Double = 0.0
            For i = 0 To L1.Count - 2
                t1 = Math.Max(t1, L1(i + 1) - L1(i))
            Next
            For i = 0 To L2.Count - 2
                t2 = Math.Max(t2, L2(i + 1) - L2(i))
            Next
            Me.MySupport.LuH = t2
            Me.MySupport.LuV = t1
        End Sub

        ''' <summary>
        ''' Returns the first strut with a matching Tag, or Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of Strut3DD), ByRef ValTag As String) As Strut3DD
            For Each W In ST3
                If W.Tag = ValTag Then Return W
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the position of the first matching Tag, or -1.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef ST3 As List(Of Strut3DD), ByRef ValTag As String) As Integer
            Dim myIndex As Integer = -1
            For Each W In ST3
                myIndex += 1
                If W.Tag = ValTag Then Return myIndex
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns the first strut with a matching Name, or Nothing.
        ''' </summary>
        Public Shared Function ReturnFromName(ByRef ST3 As List(Of Strut3DD), ByRef ValName As String) As Strut3DD
            For Each W In ST3
                If W.Name = ValName Then Return W
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Keeps the struts whose start node elevation lies within MinEL to MaxEL, with both bounds
        ''' inclusive.
        ''' </summary>
        Public Shared Function ReturnListWithinElevationLimits(ByRef ST3 As List(Of Strut3DD), ByRef MaxEL As Double, ByRef MinEL As Double, ByRef P3 As Project3D_Deep) As List(Of Strut3DD)
            ReturnListWithinElevationLimits = New List(Of Strut3DD)
            For i = 0 To ST3.Count - 1
                Dim ND As List(Of NODE) = ST3(i).GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3)
                If MinEL <= ND(0).Z And ND(0).Z <= MaxEL Then
                    ReturnListWithinElevationLimits.Add(ST3(i))
                End If
            Next
        End Function

        ''' <summary>
        ''' Writes a wrapper element carrying ID, with one child per strut numbered from 1; a
        ''' Nothing list gives an empty wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef sl As List(Of Strut3DD))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            Dim NI As Integer
            If Not sl Is Nothing Then
                For Each SS In sl
                    NI += 1
                    SS.WriteToXML(wn, "Strut3DD", NI)
                Next
            End If
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears the target list first, then reads only the Strut3DD children and skips any other
        ''' node; sl must already exist.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef sl As List(Of Strut3DD))
            sl.Clear()

            For Each x As Xml.XmlNode In wn
                Select Case x.LocalName
                    Case "Strut3DD"
                        Dim NS As New Strut3DD

                        NS.ReadXML(x.ChildNodes)
                        sl.Add(NS)
                End Select
            Next

        End Sub

    End Class
End Module
End Namespace
