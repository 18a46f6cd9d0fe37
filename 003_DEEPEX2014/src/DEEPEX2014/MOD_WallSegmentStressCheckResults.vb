' Builds per-segment structural result records for each wall perimeter of a 3D project, runs
' stage-by-stage wall capacity checks on them, and formats the extremes as string tables.
' WallPerimeterResultGenerator walks every perimeter and segment and places WallBeamResults sample
' points along each segment, each with a plan position, top, length, tributary width S and wall
' section index. Points are placed either at a fixed spacing for a single-section segment or at
' each wall item. CalculateCapacitieisForAllWallSegs3D then computes moment and shear capacity for
' every active stage, serially or as parallel tasks. Only after that does it refresh envelopes
' through the SetMaxMinResults chain. The Get functions and summary tables read those envelope and
' per-stage values.
Imports DEEPEX2014.MOD_WallTemplate

Namespace DEEPEX2014
Public Module MOD_WallSegmentStressCheckResults

    ''' <summary>
    ''' WallSegmentIndex is the segment's position in the perimeter's SEGS list, and tables use it
    ''' to find the name. A segment that failed during generation is left out, so position in RES
    ''' need not match it.
    ''' </summary>
    Public Class WallSegmentResults
        Public WallSegmentTAG As String
        Public WallSegmentIndex As Integer
        Public RES As New List(Of WallBeamResults)

        ''' <summary>
        ''' Builds the tag from the perimeter, this segment's index and the pile number, e.g.
        ''' perimeter 2, segment 3, pile 5 gives "WP_2_SEG_3_PILE_5".
        ''' </summary>
        Public Function GetFEMtag(ByRef iWALLPERIMETER As Integer, ByRef iPILE As Integer) As String
            Return "WP_" & iWALLPERIMETER & "_SEG_" & WallSegmentIndex & "_PILE_" & iPILE
        End Function

        ''' <summary>
        ''' Envelopes every beam result over stages up to nST. The Get functions below fold the
        ''' per-beam extremes into one value per segment.
        ''' </summary>
        Public Sub SetMaxMinResults(ByRef nST As Integer, ByRef MyI As ProjectInformation)
            For Each x In RES
                x.Calculate_Envelopes(nST, False, False, MyI, Nothing)
            Next
        End Sub

        ''' <summary>
        ''' Starts from 0, so the result is never negative and an empty RES gives 0. For example,
        ''' MmaxP values of 12 and -3 give 12.
        ''' </summary>
        Public Function GetMaxM11() As Double
            GetMaxM11 = 0
            For Each x In RES
                GetMaxM11 = Math.Max(GetMaxM11, x.MmaxP)
            Next
        End Function

        ''' <summary>
        ''' Mirror of GetMaxM11 with a 0 start, so the result is never positive. MmaxN values of -5
        ''' and -9 give -9, and if all are positive the result is 0.
        ''' </summary>
        Public Function GetMinM11() As Double
            GetMinM11 = 0
            For Each x In RES
                GetMinM11 = Math.Min(GetMinM11, x.MmaxN)
            Next
        End Function

        ''' <summary>
        ''' Both shear extremes count by magnitude, e.g. VmaxP 4 and VmaxN -7 give 7.
        ''' </summary>
        Public Function GetVmax11() As Double
            GetVmax11 = 0
            For Each x In RES
                GetVmax11 = Math.Max(GetVmax11, Math.Abs(x.VmaxP))
                GetVmax11 = Math.Max(GetVmax11, Math.Abs(x.VmaxN))
            Next
        End Function

        Public Function GetPmax() As Double
            GetPmax = 0
            For Each x In RES
                GetPmax = Math.Max(GetPmax, Math.Abs(x.Pmax))
            Next
        End Function

        ''' <summary>
        ''' A NaN ratio on any beam counts as 100 in the maximum, so values 0.6, NaN and 0.9 give
        ''' 100 rather than 0.9.
        ''' </summary>
        Public Function GetSTRmax() As Double
            GetSTRmax = 0
            For Each x In RES
                If Not Double.IsNaN(x.STRmax) Then
                    GetSTRmax = Math.Max(GetSTRmax, Math.Abs(x.STRmax))
                Else

                    GetSTRmax = Math.Max(GetSTRmax, 100)

                End If
            Next
        End Function


        ''' <summary>
        ''' Same 0-floored fold as GetMaxM11, applied to the 22-direction moments.
        ''' </summary>
        Public Function GetMaxM22() As Double
            GetMaxM22 = 0
            For Each x In RES
                GetMaxM22 = Math.Max(GetMaxM22, x.MmaxP22)
            Next
        End Function

        Public Function GetMinM22() As Double
            GetMinM22 = 0
            For Each x In RES
                GetMinM22 = Math.Min(GetMinM22, x.MmaxN22)
            Next
        End Function
    End Class

    ''' <summary>
    ''' WallPerimeterIndex indexes P3.WallPerimeters both when naming table rows and when capacities
    ''' are computed.
    ''' </summary>
    Public Class WallPerimeterResults
        Public WallPerimeterTag As String
        Public WallPerimeterIndex As Integer
        Public RES As New List(Of WallSegmentResults)

        Public Sub SetMaxMinResults(ByRef nST As Integer, ByRef MyI As ProjectInformation)
            For Each x In RES
                x.SetMaxMinResults(nST, MyI)
            Next
        End Sub

        ''' <summary>
        ''' Applies the envelope pass to every perimeter in the list.
        ''' CalculateCapacitieisForAllWallSegs3D calls it once all capacities are done.
        ''' </summary>
        Public Shared Sub SetMaxMinResults(ByRef nST As Integer, ByRef MyI As ProjectInformation, ByRef L As List(Of WallPerimeterResults))
            For Each x In L
                x.SetMaxMinResults(nST, MyI)
            Next
        End Sub

        ''' <summary>
        ''' Tbl is indexed (column, row). nC = 7 gives columns 0 to 7, and the rows are a header, a
        ''' units row and one row per segment. With 3 segments NR = 2 and the bounds are (7, 4), so
        ''' rows run 0 to 4.
        ''' </summary>
        Public Function GenerateSummaryTable(ByRef P3 As Project3D_Deep) As String(,)
            Dim MyI = P3.GeneralInfo
            Dim NR = Me.RES.Count - 1
            Dim nC As Integer = 7
            Dim Tbl As String(,) = New String(nC, NR + 2) {} : GenerateSummaryTable = Tbl

            Dim iR = 0
            Tbl(0, iR) = "Segment"
            Tbl(1, iR) = "Mmax.11"
            Tbl(2, iR) = "Mmin.11"
            Tbl(3, iR) = "Mmax.22"
            Tbl(4, iR) = "Mmin.22"
            Tbl(5, iR) = "Vmax"
            Tbl(6, iR) = "Pmax"
            Tbl(7, iR) = "STR.max"

            iR += 1
            Tbl(0, iR) = "Name"
            Tbl(1, iR) = "(" & MyI.UnitM & ")"
            Tbl(2, iR) = "(" & MyI.UnitM & ")"
            Tbl(3, iR) = "(" & MyI.UnitM & ")"
            Tbl(4, iR) = "(" & MyI.UnitM & ")"
            Tbl(5, iR) = "(" & MyI.UnitF & ")"
            Tbl(6, iR) = "(" & MyI.UnitF & ")"
            Tbl(7, iR) = " "

            For Each x In RES
                iR += 1
                ' The segment name is reached through the stored perimeter and segment indexes,
                ' not through the tags.
                Tbl(0, iR) = P3.WallPerimeters(WallPerimeterIndex).SEGS(x.WallSegmentIndex).Name
                ' Math.Round returns a Double, which is converted to text on assignment into the
                ' String array.
                Tbl(1, iR) = Math.Round(x.GetMaxM11, MyI.RoundM)
                Tbl(2, iR) = Math.Round(x.GetMinM11, MyI.RoundM)
                Tbl(3, iR) = Math.Round(x.GetMaxM22, MyI.RoundM)
                Tbl(4, iR) = Math.Round(x.GetMinM22, MyI.RoundM)
                Tbl(5, iR) = Math.Round(x.GetVmax11, MyI.RoundF)
                Tbl(6, iR) = Math.Round(x.GetPmax, MyI.RoundF)
                ' The ratio column is always rounded to 3 decimals, independent of the unit
                ' rounding settings.
                Tbl(7, iR) = Math.Round(x.GetSTRmax, 3)
            Next

        End Function


        ''' <summary>
        ''' Gives one row per beam result across all segments, with values read from the stage-MyN
        ''' entries of the per-stage arrays rather than from the envelopes.
        ''' </summary>
        Public Function GenerateSummaryTableAllPiles(ByRef P3 As Project3D_Deep, ByRef MyN As Integer) As String(,)
            Dim MyI = P3.GeneralInfo
            Dim NR = Me.RES.Count - 1
            NR = -1

            ' NR ends as the total count minus one, so the NR + 2 bound leaves the two header rows
            ' plus one row per beam. Segments with 3 and 2 results give NR = 4 and rows 0 to 6.
            For Each x In RES
                For Each y In x.RES
                    NR += 1
                Next
            Next

            Dim nC As Integer = 7
            Dim Tbl As String(,) = New String(nC, NR + 2) {} : GenerateSummaryTableAllPiles = Tbl


            Dim iR = 0
            Tbl(0, iR) = "Item"
            Tbl(1, iR) = "Mmax.11"
            Tbl(2, iR) = "Mmin.11"
            Tbl(3, iR) = "Mmax.22"
            Tbl(4, iR) = "Mmin.22"
            Tbl(5, iR) = "Vmax"
            Tbl(6, iR) = "Pmax"
            Tbl(7, iR) = "STR.max"

            iR += 1
            Tbl(0, iR) = "Name"
            Tbl(1, iR) = "(" & MyI.UnitM & ")"
            Tbl(2, iR) = "(" & MyI.UnitM & ")"
            Tbl(3, iR) = "(" & MyI.UnitM & ")"
            Tbl(4, iR) = "(" & MyI.UnitM & ")"
            Tbl(5, iR) = "(" & MyI.UnitF & ")"
            Tbl(6, iR) = "(" & MyI.UnitF & ")"
            Tbl(7, iR) = " "

            ' A negative MyN fills only the two header rows and leaves the data rows as Nothing.
            If MyN >= 0 Then

                For Each x In RES
                    For Each y In x.RES
                        iR += 1
                        Dim seg = x.WallSegmentIndex
                        Dim segDx = P3.WallPerimeters(WallPerimeterIndex).SEGS(seg).GetSegmentDx(P3)
                        ' The row name is the segment name, a dash, and the item name picked by
                        ' WallItemIndex. Single-section results all carry item 0, so their names
                        ' repeat.
                        Tbl(0, iR) = P3.WallPerimeters(WallPerimeterIndex).SEGS(seg).Name & "-" & segDx.ItemList(y.WallItemIndex).Name
                        Tbl(1, iR) = Math.Round(y.MmaxST(MyN), MyI.RoundM)
                        Tbl(2, iR) = Math.Round(y.MminST(MyN), MyI.RoundM)
                        Tbl(3, iR) = Math.Round(y.MmaxST_YY(MyN), MyI.RoundM)
                        Tbl(4, iR) = Math.Round(y.MminST_YY(MyN), MyI.RoundM)
                        ' The larger of the stage shear and its absolute value is the magnitude,
                        ' e.g. -6 gives 6.
                        Tbl(5, iR) = Math.Round(Math.Max(y.VmaxST_YY(MyN), Math.Abs(y.VmaxST_YY(MyN))), MyI.RoundF)
                        Tbl(6, iR) = Math.Round(y.PmaxST(MyN), MyI.RoundF)
                        Tbl(7, iR) = Math.Round(y.STRmaxMST(MyN), 3)
                    Next
                Next
            End If

        End Function
    End Class

    Public Class WallPerimeterResultGenerator

        ''' <summary>
        ''' Shared switch for every caller. When True, each segment's capacity check runs as its own
        ''' task.
        ''' </summary>
        Public Shared PerformThreading As Boolean = True
        ''' <summary>
        ''' Each call below returns a new object, so the list index matches the P3.WallPerimeters
        ''' index.
        ''' </summary>
        Public Shared Function GenerateFromProject3D(ByRef P3 As Project3D_Deep, GenerateAllItems As Boolean) As List(Of WallPerimeterResults)
            Dim o As New List(Of WallPerimeterResults)

            For iWP = 0 To P3.WallPerimeters.Count - 1
                Dim WP = GenerateFromWallPerimeter(P3.WallPerimeters(iWP), iWP, P3, GenerateAllItems)
                If WP IsNot Nothing Then
                    o.Add(WP)
                End If
            Next

            Return o
        End Function

        ''' <summary>
        ''' Each segment is handled inside its own Try, so one failing segment only drops that
        ''' segment's entry from RES.
        ''' </summary>
        Public Shared Function GenerateFromWallPerimeter(ByRef wp As WallPerimeter, ByRef iWP As Integer, ByRef P3 As Project3D_Deep, GenerateAllItems As Boolean) As WallPerimeterResults
            Dim o As New WallPerimeterResults

            o.WallPerimeterTag = wp.Tag
            o.WallPerimeterIndex = iWP

            For iSEG = 0 To wp.SEGS.Count - 1
                Try

                    Dim SEG = wp.SEGS(iSEG)
                    Dim segRes As New WallSegmentResults

                    segRes.WallSegmentTAG = wp.SEGS(iSEG).Tag
                    segRes.WallSegmentIndex = iSEG

                    ' The start and end vertices supply the plan positions and the end values used
                    ' for interpolation along the segment.
                    Dim PS = SEG.GetStartVertexDX(P3.NODES, P3.NODES_VAR, True, P3)
                    Dim PE = SEG.GetEndVertexDX(P3.NODES, P3.NODES_VAR, True)

                    Dim iDS = SEG.GetDSindex(P3.WallPerimeters(iWP))
                    Dim Use_singleSection = SEG.Items.useSingleSection
                    Dim sgDX = SEG.GetSegmentDx(Project3D)

                    ' The segment's Dx flag overrides the item flag and is written back to
                    ' SEG.Items, so this generator changes the project data.
                    If sgDX IsNot Nothing Then
                        Use_singleSection = sgDX.useSingleSection
                        SEG.Items.useSingleSection = Use_singleSection
                    End If

                    If Use_singleSection Then
                        Dim iWs = SEG.WallIndex
                        Dim L1 = SEG.ReturnBaseWallLength(P3.WallPerimeters(iWP), Project3D.DesignSections)
                        Dim L2 = SEG.ReturnBaseWallLengthEND(P3.WallPerimeters(iWP), Project3D.DesignSections)
                        Dim iSEC = SEG.ReturnWallSegmentWallSectionIndex(wp, P3.DesignSections)

                        ' A single result at the segment midpoint, with averaged top and length
                        ' and the full section spacing as S. For example, L1 10 and L2 14 give L =
                        ' 12.
                        If GenerateAllItems = False Then

                            Dim wr = New WallBeamResults
                            wr.WallItemIndex = 0
                            wr.X = 0.5 * (PS.X + PE.X)
                            wr.Y = 0.5 * (PS.Y + PE.Y)
                            wr.Top = 0.5 * (PS.Z + PE.Z)
                            wr.L = 0.5 * (L1 + L2)
                            wr.WallSectionIndex = iSEC
                            wr.S = P3.WallSections(iSEC).S
                            wr.Is3D = True

                            segRes.RES.Add(wr)

                        Else
                            ' Samples along the plan length at the section spacing S0. SegDist 10
                            ' and S0 4 give points at 0, 4 and 8 with S of 2, 4 and 4, since the
                            ' first point only carries half a spacing.
                            Dim SegDist = MOD_Math.Node_DistancePlan(PS, PE)
                            Dim S0 = P3.WallSections(iSEC).S
                            Dim STmp = S0 / 2

                            Dim XX1 = SegDist
                            Dim SS = S0
                            ' S0 is the loop step, so it must be greater than zero for the
                            ' sampling to advance.
                            For xx = 0 To XX1 Step SS
                                Dim wr = New WallBeamResults
                                Dim pN = New NODE(False)
                                Find_NodeBetweenNodes(PS, PE, xx, pN, False)
                                wr.X = pN.X
                                wr.Y = pN.Y
                                ' Top and length are linear in plan distance between the start and
                                ' end values.
                                wr.Top = Find_VALinBetweenX(xx, 0, PS.Z, SegDist, PE.Z)
                                wr.L = Find_VALinBetweenX(xx, 0, L1, SegDist, L2)

                                wr.WallSectionIndex = iSEC
                                wr.WallItemIndex = 0
                                wr.S = STmp
                                wr.Is3D = True

                                segRes.RES.Add(wr)

                                ' Only the first sample keeps the half width; every later one gets
                                ' the full spacing.
                                STmp = S0
                            Next

                        End If

                    Else
                        ' One result per wall item. The top and bottom point lists are indexed in
                        ' step with the item list, and the length is top Z minus bottom Z.
                        Dim SEGPTS = New List(Of NODE)
                        SEGPTS = SEG.GetWallItemPositionTop(P3, False, False)
                        Dim SEGPTB = New List(Of NODE)
                        SEGPTB = SEG.GetWallItemPositionBottom(P3, False, False)

                        ' myDist carries the half gap on the near side of the current item,
                        ' starting with the full distance from the segment start to the first
                        ' item.
                        Dim myDist = MOD_Math.Node_DistancePlan(PS, SEGPTS(0))
                        Dim myTMP As Double
                        Dim iS0 = SEG.ReturnWallSegmentWallSectionIndex(wp, P3.DesignSections)
                        Dim wallITTS = SEG.GetItemList(P3)
                        Dim SEGDX = SEG.GetSegmentDx(P3)

                        ' Each width is the near-side part plus half the gap to the next item.
                        ' With the start at 0, items at 1, 3 and 7, and the end at 8, the widths
                        ' are 2, 3 and 3, summing to the length of 8.
                        For i = 0 To SEGPTS.Count - 2
                            myTMP = MOD_Math.Node_DistancePlan(SEGPTS(i), SEGPTS(i + 1))
                            myTMP /= 2

                            Dim wr = New WallBeamResults
                            wr.X = SEGPTS(i).X
                            wr.Y = SEGPTS(i).Y
                            wr.Top = SEGPTS(i).Z
                            wr.L = SEGPTS(i).Z - SEGPTB(i).Z
                            wr.WallSectionIndex = iS0
                            Dim ownSEC = wallITTS(i).GetSectionTag

                            ' An item whose own section tag is found uses that section; otherwise
                            ' it uses the segment's section iS0.
                            Dim iSEC = MOD_Walls.GetWallSectionIndexByTag(P3.WallSections, ownSEC)

                            wr.WallItemIndex = i
                            If iSEC >= 0 Then
                                wr.WallSectionIndex = iSEC
                            Else
                                wr.WallSectionIndex = iS0
                            End If

                            wr.Is3D = True
                            wr.S = myDist + myTMP

                            segRes.RES.Add(wr)

                            myDist = myTMP
                        Next

                        ' The last item closes the segment with its full distance to the end
                        ' vertex. An empty item list throws here, and that segment is dropped by
                        ' the Catch.
                        Dim iLAST = SEGPTS.Count - 1
                        myTMP = MOD_Math.Node_DistancePlan(SEGPTS(iLAST), PE)


                        Dim wr2 = New WallBeamResults
                        wr2.X = SEGPTS(iLAST).X
                        wr2.Y = SEGPTS(iLAST).Y
                        wr2.Top = SEGPTS(iLAST).Z
                        wr2.L = SEGPTS(iLAST).Z - SEGPTB(iLAST).Z
                        wr2.WallSectionIndex = iS0
                        wr2.WallItemIndex = iLAST
                        wr2.Is3D = True

                        Dim ownSEC2 = wallITTS(iLAST).GetSectionTag
                        Dim iSEC2 = MOD_Walls.GetWallSectionIndexByTag(P3.WallSections, ownSEC2)
                        If iSEC2 >= 0 Then
                            wr2.WallSectionIndex = iSEC2
                        Else
                            wr2.WallSectionIndex = iS0

                        End If
                        wr2.S = myDist + myTMP
                        segRes.RES.Add(wr2)

                    End If

                    o.RES.Add(segRes)
                Catch ex As Exception
                    Dim fdf As String = ""
                End Try
            Next


            Return o
        End Function

        ''' <summary>
        ''' Runs in order: stage count, per-segment capacities, then envelopes. The envelopes must
        ''' follow, because they read the capacity results just written.
        ''' </summary>
        Public Shared Sub CalculateCapacitieisForAllWallSegs3D(ByRef P3 As Project3D_Deep, Optional nStages As Integer = -1)
            Dim log As New List(Of String)
            ' Defaults to the project's maximum stage count. A non-negative nStages replaces it,
            ' e.g. nStages 3 limits the work to stages 0 to 3.
            Dim NST = P3.MaxNumberOfStages

            If nStages >= 0 Then
                NST = nStages
            End If

            ' Each task writes only into its own segment's beam results. Task.WaitAll blocks until
            ' all tasks finish and reports task failures as an AggregateException.
            If PerformThreading Then
                Dim RUNLIST = New List(Of Task)
                For Each x In P3.WallResultsFEM3D_STR
                    If x IsNot Nothing Then
                        For Each y In x.RES
                            If y IsNot Nothing Then
                                RUNLIST.Add(Task.Run(
                                         Sub()
                                             CalculateCapacitiesForWallSegmentResults(y, Project3D, x.WallPerimeterIndex, NST)
                                         End Sub))
                            End If
                        Next
                    End If
                Next

                Task.WaitAll(RUNLIST.ToArray)
            Else
                ' The sequential path logs the failure, then rethrows, so the first failing
                ' segment stops the remaining ones.
                For Each x In P3.WallResultsFEM3D_STR
                    If x IsNot Nothing Then
                        For Each y In x.RES
                            If y IsNot Nothing Then
                                Try
                                    CalculateCapacitiesForWallSegmentResults(y, P3, x.WallPerimeterIndex, NST)
                                Catch ex As Exception
                                    log.Add(ex.ToString)
                                    Throw
                                End Try
                            End If
                        Next
                    End If
                Next

            End If


            Dim mnst1 = P3.MaxNumberOfStages
            If nStages >= 0 Then
                mnst1 = nStages
            End If
            WallPerimeterResults.SetMaxMinResults(mnst1, P3.GeneralInfo, P3.WallResultsFEM3D_STR)

        End Sub

        ''' <summary>
        ''' For one segment, resizes the per-stage result arrays, then computes moment and shear
        ''' capacity for each beam result at every stage in which the segment is active.
        ''' </summary>
        Public Shared Sub CalculateCapacitiesForWallSegmentResults(ByRef o As WallSegmentResults, ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef nST As Integer)
            Dim WP = P3.WallPerimeters(iWP)
            Dim SEG = WP.SEGS(o.WallSegmentIndex)
            Dim iDS = SEG.GetDSindex(WP)
            Dim DS As DesignSection

            ' A segment with no design section index falls back to design section 0.
            If iDS >= 0 Then
                DS = P3.DesignSections(iDS)
            Else
                DS = P3.DesignSections(0)
            End If

            Dim nSTGS = 0
            Dim SS1 = Surface3D.returnFromPerimeterIndex(iWP, P3.Surfaces3D, 1)
            Dim mySUR0 = P3.Surfaces3D(0)

            Dim FS As Double
            Dim FSyn As Boolean
            Dim CO As New General_SoilCode(0)
            Dim sc = DS.Return_CurrentUserSoilCode


            ' Only beams with EL get arrays. These are sized to EL's first bound by stages 0 to
            ' nST inclusive, and DoNotUseBaseWall is recreated as all False.
            For Each x In o.RES
                If x.EL IsNot Nothing Then
                    Dim UBZ = x.EL.GetUpperBound(0)
                    x.RedimXMLresults(UBZ, nST)
                    x.DoNotUseBaseWall = New Boolean(UBZ, nST) {}
                End If
            Next


            For i = 0 To nST
                If SEG.IsActive(i) Then
                    Dim ST As New Stage

                    ' Clamps the stage to the design section's staging, e.g. stage 7 with 5 stages
                    ' reads stage 5.
                    Dim iT = Math.Min(i, DS.GetNumberOfStages)

                    ' The stage is copied into ST, so the surcharge edits below change the copy
                    ' and not the design section.
                    DS.Staging(nSTGS).S(iT).Copy(ST, False, True, True, True)

                    ' The factor defaults to 1 and is not used. The stage setting may set it, and
                    ' the soil code, read afterwards, wins when both are set.
                    FS = 1.0
                    FSyn = False

                    If DS.Staging(0).S(iT).UseWallFS Then
                        FSyn = True
                        FS = DS.Staging(0).S(iT).FS_STR_Wall
                    End If

                    DS.Return_TempUserCode(iT, sc, CO)
                    If CO.S(0).UseWallFS Then
                        FSyn = True
                        FS = CO.S(0).F_Wall
                    End If


                    For Each x In o.RES
                        If x.EL IsNot Nothing Then

                            ''SURCHARGE MOD
                            If SS1 IsNot Nothing Then
                                ' ST is shared by all beams in this stage. Each beam overwrites
                                ' the right surface elevation with the 3D surface height at its
                                ' plan position and pins the last left surface point to its own
                                ' top.
                                Dim yE = SS1.GetElevationAtXY(x.X, x.Y, i)
                                ST.SurfaceR(0).Y = yE
                                ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y = x.Top
                            End If


                            ' Each beam gets its own wall instance from the design section wall,
                            ' overridden with the beam's top, length and section.
                            Dim WI = New WallInstance
                            DS.Staging(nSTGS).MyWall.Copy(WI, False, True)
                            WI.Top = x.Top
                            WI.L = x.L
                            WI.UseRT_Wall = False
                            WI.MyWallIndex = x.WallSectionIndex

                            'IMPORT ACTUAL concrete wall used in 3D model
                            Dim ACTWALL = New Wall
                            ' Copies the wall section assigned to this beam in the 3D model, and
                            ' that copy is what the capacity routines receive.
                            MOD_Walls.CopyWallSection(P3.WallSections(x.WallSectionIndex), ACTWALL, True, True, True)

                            Dim tmpUW = New WallUnbracedLengthTemporary
                            tmpUW.SetFromWallSegment3D(x, ST, i, SEG, iWP, o.WallSegmentIndex, P3, ACTWALL)

                            ' Moment capacity is computed before shear, and both write their
                            ' stage-i results into x.
                            MOD_Walls.Update_WallCapacity_M(x, Nothing, i, P3.GeneralInfo, WI, ST, DS, P3.Concrete, P3.RebarSteel, FSyn, FS, ACTWALL, False, P3, tmpUW, 0)
                            MOD_Walls.Update_WallCapacity_V(ACTWALL, Nothing, i, DS, nSTGS, FSyn, FS, DS.ConcCodeIndex, x, False, P3, Nothing)

                        End If
                    Next


                End If
            Next

        End Sub


    End Class

End Module
End Namespace
