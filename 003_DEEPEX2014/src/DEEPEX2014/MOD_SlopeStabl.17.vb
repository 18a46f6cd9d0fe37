' Builds the starting pool of candidate sliding surfaces for an automatic slope-stability search
' of one stage, and leaves the most critical surface's results on this SlidingSurface.
' AutoSearchSetInitial first scores an optional user start surface. It then either sweeps paired
' left and right entry points across the AUTO_XL and AUTO_XR ranges or, when
' ShouldUseSurfaceFollowingMethod picks the steep-ground mode, pairs ground nodes from
' GenerateEntryExitPointsForSteepSurface. Each candidate must pass
' SlopeSurfaceMeetsAngleLimitCriteria before AnalyzeSlopeStabilityCase scores it. The lowest
' factor of safety is tracked in BestRot with its surface in CustomSL2, saved to CustomSLINIT,
' refined in sweep mode and re-run so that Me, SF and the stage's soil nails get its results.
' Every set in MySETS then receives the stage context, and the function returns True when any set
' has a factor of safety.
Imports System.Drawing.Drawing2D
Imports System.Math


Namespace DEEPEX2014

    Partial Module MOD_SlopeStabl
        Partial Public Class SlidingSurface

            Public Function AutoSearchSetInitial(ByRef MySETS As List(Of AutoSlopeSlidingSurfaceSet), ByRef nSTEPS As Integer, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef MyFRM As FormMainNew, OptCloneDS As Boolean) As Boolean

                ' Read only as the value given to minFSrot when surface generation fails; nothing
                ' in this method assigns it.
                Dim s As Double ' total sliding resistance
                Dim t As Double ' total driving forces
                Dim SL1_SLP As SlopePoint
                Dim i As Integer ' SLP xcoordinate index
                Dim j As Integer ' SLP vertical index
                Dim k As Integer ' slope search in the x direction desired number of subdivisions

                Dim DirectionOK As Boolean
                ' This local shadows the class member of the same name, so bare FSrotExists means
                ' the search outcome here, while Me.FSrotExists and
                ' AutoSurfaceAnalysisSet.MySur.FSrotExists are the analysis results.
                Dim FSrotExists As Boolean
                Dim OptWindowIsClosing As Boolean
                Dim h As Boolean = True
                Dim msg As String
                Dim LL As Integer

                Dim X0 As Double ' theinitial x of search
                Dim XL As Double ' theinitial x of search
                Dim Xr As Double ' the final x of search
                Dim Z0 As Double 'the initial z of search
                Dim Zt As Double 'the final z of search
                Dim DZZ As Double ' delta z of search

                Dim DSLN As New SurfaceLine
                Dim X0KL As Double
                Dim Xr0KR As Double
                Dim AutoSetExists As Boolean
                Dim iLeft As Double
                Dim iRight As Double
                Dim FSr As Double
                Dim DXLSTEP As Double
                Dim kounter As Integer = 0
                ' Limit on progress lines during refinement; after more than this many accepted
                ' surfaces the text box is cleared and the count restarts.
                Dim maximumTooDeepPointDetailReportsInMK As Integer = 10
                ' Large starting values; InitialTotalResist and minFSrot are replaced by the real
                ' factor of safety once the final analysis runs.
                Dim InitialTotalResist As Double = 1000000
                Dim minFSrot As Double = 1000000
                Dim IsOKsurface As Boolean

                ' Local copies of the search's active and passive values are passed by reference
                ' into every analysis call below.
                Dim A_act As Double = SL.A_act
                Dim A_pas As Double = SL.A_pas
                ' Stores the driving side on this object; every new set below copies it from here
                ' into its own MySur.
                Me.DR_Side = DR_Side


                ' reset initial general search variables
                j = 0
                k = 0
                Dim MaxX_UR As Integer = SL.nR

                ' calculate the DXX and DZZ from the inputed xL, yL,  nX DXX , ny DZZ and xr, yr
                X0 = SL.Xc
                ' Search box from the SlopeSearch origin and extents, e.g. Xc=5 and DXX=10 give
                ' X0=5 and Xr=15, so with nX=5 DXLSTEP=2.
                Xr = X0 + SL.DXX
                Z0 = SL.Yc
                Zt = Z0 + SL.DZZ
                DXLSTEP = (Xr - X0) / SL.nX
                DZZ = (Zt - Z0) / SL.nY

                ' reinitialize the SLP output points
                j = 0
                k = 0
                Dim SLP1_PtL As New Dpoint
                Dim SLP1_PtR As New Dpoint
                Dim Rot1_PtL As New Dpoint
                SLP1_PtL.X = SL.BL_PT1.X
                SLP1_PtL.Y = SL.BL_PT1.Y
                SLP1_PtR.X = SL.BL_PT2.X
                SLP1_PtR.Y = SL.BL_PT2.Y
                ' Orders the two baseline points so that SLP1_PtL always has the smaller X; soil
                ' nail mobilization later receives them in this order.
                If SL.BL_PT2.X < SL.BL_PT1.X Then
                    SLP1_PtR.X = SL.BL_PT1.X
                    SLP1_PtR.Y = SL.BL_PT1.Y
                    SLP1_PtL.X = SL.BL_PT2.X
                    SLP1_PtL.Y = SL.BL_PT2.Y
                End If

                ' Because j and k are both zero, SLP is replaced by a single-point array; i is
                ' still zero at this point, so SLP(0,0) receives the search origin.
                ReDim SLP(j, k)
                ' The SlopeSearch rotation is entered in degrees; this converts it to radians,
                ' e.g. 30 becomes about 0.524.
                Dim InitialRot1 As Double = SL.Rotation * PI / 180
                ' initialie search step
                DS.Staging(0).S(MyN).SlopeStabIsCalculated = False

                InitialTotalResist = 1000000
                ' BL_Ndiv replaces the SL.nR value set earlier, and a negative count is raised to
                ' zero.
                MaxX_UR = SL.BL_Ndiv
                MaxX_UR = Math.Max(MaxX_UR, 0)
                Dim XL0 As New Dpoint
                Dim XR0 As New Dpoint
                SLP(i, j).X = X0
                SLP(i, j).Y = Z0
                SLP(i, j).FSrotExists = False
                Dim leftINDEX As Integer = -1
                minFSrot = 1000000
                ' Horizontal and vertical spans between the ordered baseline points, so
                ' CURVE_Xintercept is never negative.
                Dim CURVE_Xintercept As Double = SLP1_PtR.X - SLP1_PtL.X
                Dim CURVE_Yintercept As Double = SLP1_PtR.Y - SLP1_PtL.Y
                Dim AutoSurfaceAnalysisSet As New AutoSlopeSlidingSurfaceSet

                ' Seeds the working analysis surface with this object's current state before any
                ' candidate is scored.
                Copy(Me, AutoSurfaceAnalysisSet.MySur)

                ' ForceTolerance is a percentage turned into a fraction with a floor of 0.001,
                ' e.g. 0.05 gives 0.0005, raised to 0.001, while 1 gives 0.01; used by
                ' BaseSliceChecksAreProper during refinement.
                Dim FSRotTol As Double = SL.ForceTolerance / 100
                FSRotTol = Max(FSRotTol, 1 / 1000) ' one part in 1000

                Dim nCincrement As Integer = 5

                ' Starting value for the best factor of safety, so the first scored surface below
                ' 1000 becomes the best.
                Dim BestRot As Double = 1000

                Dim XL_INIT As Double ' xl starting point
                Dim XR_INIT As Double ' xr starting point
                ' Step sizes for the six-point coarse sweep, e.g. XLmin=0, XLmax=10 gives
                ' XL_INIT=2 and XRmin=20, XRmax=30 gives XR_INIT=-2, so XL rises while Xr falls.
                XL_INIT = (SL.AUTO_XLmax - SL.AUTO_XLmin) / nCincrement
                XR_INIT = (SL.AUTO_XRmin - SL.AUTO_XRmax) / nCincrement
                If DR_Side <= 0 Then
                    XL = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
                    Xr = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
                Else
                    XL = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
                    Xr = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
                End If
                ' A zero or negative AUTO_DXi is set to 1 on the caller's SlopeSearch, which is
                ' also the value CopySlopeSearch later passes to each set.
                If SL.AUTO_DXi <= 0.0# Then
                    SL.AUTO_DXi = 1
                End If

                Dim useSurfaceFollowingSearch As Boolean = False
                ' Every later stage branches on this flag, choosing between the fixed left/right
                ' sweep and the steep-ground node pairing.
                useSurfaceFollowingSearch = ShouldUseSurfaceFollowingMethod(Xground, Zground, SL, 75)

                ' An optional user start line is turned into a surface and scored first, so it
                ' sets the BestRot that the search must beat.
                If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface Then
                    AutoSurfaceAnalysisSet.CustomSL1 = GenerateSlidingSurfaceFromInitialLine(DS.Staging(0).S(MyN).SlopeAutoSearchStart, DS, MyN, DR_Side)
                    If AutoSurfaceAnalysisSet.CustomSL1 IsNot Nothing Then
                        ' try the user sliding surface
                        LL = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, AutoSurfaceAnalysisSet.CustomSL1, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                        ' This analysis runs on Me, not on MySur, so its result is read from
                        ' Me.FSrotExists and the member FSrot; a negative return marks the surface
                        ' as bad.
                        If LL < 0 Then
                            Me.FSrotExists = False ' surface is bad
                        End If
                        If Me.FSrotExists Then
                            BestRot = FSrot
                            ' The user surface becomes both the current best (CustomSL2) and the
                            ' saved start (CustomSLINIT).
                            AutoSurfaceAnalysisSet.CustomSL1.Copy(AutoSurfaceAnalysisSet.CustomSL1, AutoSurfaceAnalysisSet.CustomSL2)
                            AutoSurfaceAnalysisSet.CustomSL2.Copy(AutoSurfaceAnalysisSet.CustomSL2, AutoSurfaceAnalysisSet.CustomSLINIT)
                            AutoSetExists = True
                            FSr = FSrot
                            BestRot = FSr
                            msg = "Auto search start user surface, FS= " & Round(FSr, 3) & vbCrLf

                            Calc_Message = msg
                            InitialTotalResist = FSrot
                            Update_TXTbox(TXT_Up, msg)
                            ' When the user start surface gives a factor of safety, the search
                            ' below starts from it and keeps it unless a lower one is found.
                        Else

                        End If
                    End If
                End If

                If Not useSurfaceFollowingSearch Then

                    ' Six trials, i = 0 to 5; with the example above the pairs run from XL=0,
                    ' Xr=30 to XL=10, Xr=20.
                    For i = 0 To nCincrement
                        ' use nincrement to cover all x1 and x2 horizontal domain
                        XL = SL.AUTO_XLmin + XL_INIT * i
                        Xr = SL.AUTO_XRmax + XR_INIT * i
                        ' Builds a surface with AUTO_nP points between the two entry points into
                        ' CustomSL1, which every trial reuses.
                        DirectionOK = GenerateReasonableCustomSurfaceNew(MyN, DS, XL, Xr, AutoSurfaceAnalysisSet.CustomSL1, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                        If Not DirectionOK Then
                            msg = "Stage " & MyN & ": " & "Slope Stability => " & "Automatic failure surface initial surface generation failed. Aborting calculations."

                            Calc_Message = msg
                            minFSrot = s
                            Update_TXTbox(TXT_Up, msg)

                            ' A generation failure skips all remaining search work; the jump
                            ' target still fills in and checks whatever sets MySETS already holds.
                            GoTo 19

                        End If
                        ' check if the direction and angle is OK
                        Dim IsSlopeSurfaceOK As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(AutoSurfaceAnalysisSet.CustomSL1, Xground, Zground, SL)
                        ' Only surfaces within the angle limits are analyzed; others are dropped
                        ' without a message.
                        If IsSlopeSurfaceOK Then
                            LL = AutoSurfaceAnalysisSet.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, AutoSurfaceAnalysisSet.CustomSL1, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                            If LL < 0 Then
                                Me.FSrotExists = False
                            End If
                            If AutoSurfaceAnalysisSet.MySur.FSrotExists Then
                                ' A strictly lower factor keeps the trial surface as the best in
                                ' CustomSL2; ties keep the earlier surface.
                                If AutoSurfaceAnalysisSet.MySur.FSrot < BestRot Then
                                    BestRot = AutoSurfaceAnalysisSet.MySur.FSrot
                                    AutoSurfaceAnalysisSet.CustomSL1.Copy(AutoSurfaceAnalysisSet.CustomSL1, AutoSurfaceAnalysisSet.CustomSL2)
                                    AutoSetExists = True
                                End If

                            Else

                            End If

                        End If
                    Next i
                Else
                    ' create a list of nodes along the left ground and right ground
                    Dim DirectionOKLeft As Boolean
                    Dim ListGround_NodesLeft As New List(Of NODE)
                    Dim ListGround_NodesRight As New List(Of NODE)
                    Dim RightIndex As Integer
                    ' The steep-ground mode asks for twice as many nodes per side, ten instead of
                    ' five.
                    nCincrement *= 2
                    If GenerateEntryExitPointsForSteepSurface(MyN, DS, SL, DR_Side, P3, Xground, Zground, nCincrement, ListGround_NodesLeft, ListGround_NodesRight) Then
                        RightIndex = ListGround_NodesRight.Count - 1
                        ' Left nodes are taken in order and right nodes from the end, e.g. with
                        ' four left and six right nodes, left 0 pairs with right 5 and left 3 with
                        ' right 2; the clamp keeps RightIndex at zero or above.
                        For i = 0 To Min(ListGround_NodesLeft.Count - 1, ListGround_NodesRight.Count - 1)
                            RightIndex = Max(RightIndex, 0)
                            DirectionOKLeft = GenerateReasonableCustomSurfaceFromNodes(MyN, DS, ListGround_NodesLeft(i), ListGround_NodesRight(RightIndex), AutoSurfaceAnalysisSet.CustomSL1, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3, Xground, Zground, True)
                            RightIndex = RightIndex - 1
                            DirectionOK = DirectionOKLeft
                            If Not DirectionOK Then

                            Else

                                ' check if the direction and angle is OK
                                Dim IsSlopeSurfaceOK As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(AutoSurfaceAnalysisSet.CustomSL1, Xground, Zground, SL)
                                If IsSlopeSurfaceOK Then
                                    LL = AutoSurfaceAnalysisSet.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, AutoSurfaceAnalysisSet.CustomSL1, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                                    ' Unlike the coarse sweep, this mode ignores the result
                                    ' entirely when the analysis returns a negative code.
                                    If LL >= 0 Then
                                        If AutoSurfaceAnalysisSet.MySur.FSrotExists Then
                                            If AutoSurfaceAnalysisSet.MySur.FSrot < BestRot Then
                                                BestRot = AutoSurfaceAnalysisSet.MySur.FSrot
                                                AutoSurfaceAnalysisSet.CustomSL1.Copy(AutoSurfaceAnalysisSet.CustomSL1, AutoSurfaceAnalysisSet.CustomSL2)
                                                AutoSetExists = True
                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        Next i
                        ' Up to 3 x nSTEPS pairings are tried, and the loop stops once nSTEPS
                        ' valid sets have been added.
                        Dim PairsCreated As Integer = 0
                        Dim nrows As Integer = nSTEPS * 3

                        For kk As Integer = 0 To nrows - 1
                            If PairsCreated >= nSTEPS Then Exit For
                            ' kk Mod 4 picks the pairing pattern and kk \ 4 the group, e.g. kk=6
                            ' pairs index 2 on both sides, while kk=7 pairs left Count-2 with
                            ' right 1; Mod keeps every index inside its list.
                            Dim rowType As Integer = kk Mod 4

                            Select Case rowType

                                Case 0 ' paired sequential
                                    ' LeftIndex resolves to the local leftINDEX, since Visual
                                    ' Basic names are case-insensitive.
                                    LeftIndex = (kk \ 4) Mod ListGround_NodesLeft.Count
                                    RightIndex = (kk \ 4) Mod ListGround_NodesRight.Count
                                Case 1 ' paired reverse
                                    LeftIndex = (kk \ 4) Mod ListGround_NodesLeft.Count
                                    RightIndex = ListGround_NodesRight.Count - 1 - ((kk \ 4) Mod ListGround_NodesRight.Count)
                                Case 2 ' paired skip
                                    LeftIndex = ((kk \ 4) * 2) Mod ListGround_NodesLeft.Count
                                    RightIndex = ((kk \ 4) * 2) Mod ListGround_NodesRight.Count
                                Case 3 ' reuse left vs sweep right
                                    LeftIndex = ListGround_NodesLeft.Count - 1 - ((kk \ 4) Mod ListGround_NodesLeft.Count)
                                    RightIndex = (kk \ 4) Mod ListGround_NodesRight.Count

                            End Select

                            ' Each pairing gets its own set, so its surface and analysis results
                            ' stay separate from the other candidates.
                            Dim auto As New AutoSlopeSlidingSurfaceSet
                            auto.MySur.DR_Side = Me.DR_Side
                            DirectionOK = GenerateReasonableCustomSurfaceFromNodes(MyN, DS, ListGround_NodesLeft(LeftIndex), ListGround_NodesRight(RightIndex), auto.CustomSL1, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3, Xground, Zground, True)
                            If Not DirectionOK Then
                                Continue For
                            End If

                            Dim IsSlopeSurfaceOKx As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(auto.CustomSL1, Xground, Zground, SL)
                            If Not IsSlopeSurfaceOKx Then
                                Continue For
                            End If

                            LL = auto.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, auto.CustomSL1, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                            If LL < 0 Then

                                ' Failed analyses, angle rejections and generation failures only
                                ' skip this pairing and never end the steep-ground search.
                                Continue For
                            Else
                                If auto.MySur.FSrotExists Then
                                    ' copy the actual critical silideing blev into surface 2
                                    auto.CustomSL1.Copy(auto.CustomSL1, auto.CustomSL2)
                                    MySETS.Add(auto)
                                    PairsCreated = PairsCreated + 1

                                    Try
                                        msg = "Created steep surface set " & PairsCreated & "/" & nSTEPS & ", Left(" & LeftIndex & "), Right(" & RightIndex & "), FS=" & Round(auto.MySur.FSrot, 3) & vbCrLf

                                        Update_TXTbox(TXT_Up, msg)
                                    Catch ex As Exception

                                    End Try
                                Else

                                End If

                            End If

                        Next

                        ' The best surface from the node-pair sweep is added only while fewer than
                        ' nSTEPS sets exist, so the total never exceeds nSTEPS.
                        If AutoSetExists Then
                            ' add initial set
                            If PairsCreated < nSTEPS Then
                                MySETS.Add(AutoSurfaceAnalysisSet)
                                PairsCreated = PairsCreated + 1

                                Try
                                    msg = "Added initial steep surface set, FS=" & Round(AutoSurfaceAnalysisSet.MySur.FSrot, 3) & vbCrLf

                                    Update_TXTbox(TXT_Up, msg)
                                Catch ex As Exception

                                End Try
                            Else

                            End If
                        Else

                        End If

                        ' In this mode the outcome depends only on whether any pairing produced a
                        ' set.
                        FSrotExists = PairsCreated > 0

                        If PairsCreated > 0 Then
                            Try
                                msg = "Created " & PairsCreated & " steep surface sets total" & vbCrLf

                                Update_TXTbox(TXT_Up, msg)
                            Catch ex As Exception

                            End Try
                        End If

                    Else
                        ' When no ground nodes can be generated, the base set is added anyway and
                        ' the outcome follows whether the user start surface scored.
                        MySETS.Add(AutoSurfaceAnalysisSet)
                        FSrotExists = AutoSetExists
                    End If
                End If

                ' Refinement, the final analysis, the extra sweep sets and the soft layer sets all
                ' need a scored initial surface; without one, control goes straight to filling in
                ' MySETS.
                If Not AutoSetExists Then
                Else
                    ' Saves the best initial surface so it can be restored if refinement accepts
                    ' nothing.
                    AutoSurfaceAnalysisSet.CustomSL2.Copy(AutoSurfaceAnalysisSet.CustomSL2, AutoSurfaceAnalysisSet.CustomSLINIT)

                    ' Re-analyzes the best surface so that MySur's state and FSr match it before
                    ' refinement compares against it.
                    LL = AutoSurfaceAnalysisSet.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, AutoSurfaceAnalysisSet.CustomSL2, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                    FSr = AutoSurfaceAnalysisSet.MySur.FSrot
                    BestRot = FSr
                    ' Refinement step sizes split each entry range into four or five steps,
                    ' depending on the driving side, with a minimum of 1, e.g. DR_Side=0, an XL
                    ' range of 10 and an XR range of 8 give iLeft=2 and iRight=2, or 6 x 5 trials.
                    If DR_Side <= 0 Then
                        iLeft = Max(Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 5, 1)
                        iRight = Max(Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 4, 1)
                    Else
                        iLeft = Max(Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 4, 1)
                        iRight = Max(Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 5, 1)
                    End If

                    If Not useSurfaceFollowingSearch Then

                        ' XL walks down from AUTO_XLmax and Xr up from AUTO_XRmin; if a range is
                        ' reversed, that loop runs no iterations.
                        For X0KL = SL.AUTO_XLmax To SL.AUTO_XLmin Step -iLeft

                            XL = X0KL
                            For Xr0KR = SL.AUTO_XRmin To SL.AUTO_XRmax Step iRight
                                Xr = Xr0KR

                                ' Tries the pair against the current best CustomSL2; after the
                                ' call the code reads acceptance from DirectionOK and from FSr
                                ' being lower than BestRot.
                                DirectionOK = AutoSurfaceAnalysisSet.MySur.ExamineSlidingSurfaceToExistingAuto(MyN, FSr, AutoSurfaceAnalysisSet.CustomSL2, XL, Xr, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, SL1_SLP, t, XL0, XR0, A_act, A_pas, OptWindowIsClosing, Rot1_PtL, IsOKsurface, MyScratch, OptRecordScratch, P3)

                                If DirectionOK And FSr < BestRot Then
                                    If AutoSurfaceAnalysisSet.MySur.FSrotExists Then
                                        ' A lower factor is kept only if the base slice checks
                                        ' pass within FSRotTol; otherwise the surface counts as
                                        ' having no result.
                                        If Not AutoSurfaceAnalysisSet.MySur.BaseSliceChecksAreProper(AutoSurfaceAnalysisSet.MySur.Slices, FSRotTol, DS.ProjectInfo, h) Then
                                            AutoSurfaceAnalysisSet.MySur.FSrotExists = False
                                        End If
                                    End If
                                    If AutoSurfaceAnalysisSet.MySur.FSrotExists Then
                                        BestRot = FSr
                                        FSrotExists = True
                                        Try
                                            kounter = kounter + 1
                                            ' Clears the progress box once more than ten lines
                                            ' have been written so it does not keep growing.
                                            If kounter > maximumTooDeepPointDetailReportsInMK Then
                                                If Not IsNothing(TXT_Up) Then TXT_Up.Text = ""
                                                kounter = 0
                                            End If

                                            msg = "Auto search xl= " & Round(XL, 3) & ", xR= " & Round(Xr, 3) & ", FS= " & Round(FSr, 3) & vbCrLf

                                            Update_TXTbox(TXT_Up, msg)
                                            ' Copies the accepted CustomSL2 into CustomSL1, so
                                            ' CustomSL1 holds the last accepted refinement for the
                                            ' final run.
                                            AutoSurfaceAnalysisSet.CustomSL1.Copy(AutoSurfaceAnalysisSet.CustomSL2, AutoSurfaceAnalysisSet.CustomSL1)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                            Next Xr0KR
                        Next X0KL
                    Else

                    End If

                    ' In the sweep branch FSrotExists is set only by refinement, so when no
                    ' refinement is accepted the initial best surface is restored here. The steep
                    ' ground branch runs no refinement, so its best surface is always restored.
                    If (Not FSrotExists Or useSurfaceFollowingSearch) And AutoSetExists Then
                        AutoSurfaceAnalysisSet.CustomSLINIT.Copy(AutoSurfaceAnalysisSet.CustomSLINIT, AutoSurfaceAnalysisSet.CustomSL1)
                        FSrotExists = True
                    End If

                    If FSrotExists Then

                        ' redo last run to ensure FSmin, surface, and failure statistics are current following selection/confitmation of auto search start surface
                        OptWindowIsClosing = False
                        ' Final full analysis of the chosen CustomSL1, followed by soil nail
                        ' mobilization using the ordered baseline points.
                        LL = AutoSurfaceAnalysisSet.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, AutoSurfaceAnalysisSet.CustomSL1, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                        AutoSurfaceAnalysisSet.MySur.CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, SLP1_PtL, SLP1_PtR, A_act, A_pas, DSLN, UseSlopeCodeB, y3Dmin, y3Dmax, OptWindowIsClosing, Rot1_PtL, IsOKsurface, MyScratch, OptRecordScratch, P3)
                        minFSrot = AutoSurfaceAnalysisSet.MySur.FSrot
                        ' Sets the class member FSrot; the local FSrotExists flag does not shadow
                        ' it.
                        FSrot = minFSrot
                        InitialTotalResist = minFSrot
                        ' Publishes the result: analysis state and slices go to Me and SF, nail
                        ' forces go to the DesignSection, and the stage is marked calculated only
                        ' on this path.
                        AutoSurfaceAnalysisSet.MySur.Copy(Me, SF)
                        AutoSurfaceAnalysisSet.MySur.CopySlices(Me, SF)
                        AutoSurfaceAnalysisSet.MySur.CopySoilNailForceToSoilNails(MyN, Me, DS)
                        DS.Staging(0).S(MyN).SlopeStabIsCalculated = True

                        ' Keeps CustomSL2 in step with the surface that produced the published
                        ' result.
                        AutoSurfaceAnalysisSet.CustomSL1.Copy(AutoSurfaceAnalysisSet.CustomSL1, AutoSurfaceAnalysisSet.CustomSL2)

                    End If
                    AutoSurfaceAnalysisSet.MySur.DR_Side = Me.DR_Side
                    If Not useSurfaceFollowingSearch Then

                        ' Adds nSTEPS+1 evenly spaced candidates, e.g. nSTEPS=4, XLmax=10, XLmin=2
                        ' gives XL = 10, 8, 6, 4, 2, while Xr moves from AUTO_XRmin to AUTO_XRmax.
                        For j = 0 To nSTEPS Step 1
                            Dim auto As New AutoSlopeSlidingSurfaceSet
                            auto.MySur.DR_Side = Me.DR_Side
                            XL = SL.AUTO_XLmax - (SL.AUTO_XLmax - SL.AUTO_XLmin) * j / nSTEPS
                            Xr = SL.AUTO_XRmin + (SL.AUTO_XRmax - SL.AUTO_XRmin) * j / nSTEPS
                            DirectionOK = GenerateReasonableCustomSurfaceNew(MyN, DS, XL, Xr, auto.CustomSL1, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                            If Not DirectionOK Then
                                msg = "Stage " & MyN & ": " & "Slope Stability => " & "Automatic failure surface initial surface generation failed. Aborting calculations."

                                Calc_Message = msg
                                minFSrot = s
                                Update_TXTbox(TXT_Up, msg)

                                ' A failed generation here also stops the remaining sweep steps
                                ' and the soft layer stage.
                                GoTo 19

                            End If

                            ' check if the direction and angle is OK
                            Dim IsSlopeSurfaceOK As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(auto.CustomSL1, Xground, Zground, SL)
                            If IsSlopeSurfaceOK Then

                                ' Each candidate is scored by its own MySur, and a negative return
                                ' clears that set's result flag so it is not added.
                                LL = auto.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, auto.CustomSL1, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                                If LL < 0 Then
                                    auto.MySur.FSrotExists = False
                                Else

                                End If

                                If auto.MySur.FSrotExists Then
                                    ' copy the actual critical silideing blev into surface 2
                                    auto.CustomSL1.Copy(auto.CustomSL1, auto.CustomSL2)
                                    MySETS.Add(auto)
                                End If

                            End If

                        Next j
                    Else

                    End If

                    ' add a few soft layer dedicated surfaces
                    If SL.UseSoftLayerExploration Then
                        ' Soft layer surfaces are added on top of the sweep or steep-ground sets,
                        ' and any failure here only posts a message.
                        Try
                            msg = "Generating soft layer exploration surfaces for initial surface sets..." & vbCrLf

                            Update_TXTbox(TXT_Up, msg)

                            Dim SoftLayerExplorationSets As New List(Of SurfaceLine)
                            ' Fills SoftLayerExplorationSets with surfaces of AUTO_nP points; each
                            ' one is screened and scored separately below.
                            GenerateEnhancedSoftLayerExplorationSurfaces(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, SL.AUTO_nP, SoftLayerExplorationSets, Xground, Zground)

                            ' Analyze and add the soft layer exploration surfaces to MySETS
                            Dim SoftLayerSetsAdded As Integer = 0
                            For Each softLayerSurface As SurfaceLine In SoftLayerExplorationSets
                                Try
                                    If SlopeSurfaceMeetsAngleLimitCriteria(softLayerSurface, Xground, Zground, SL) Then
                                        Dim softLayerAutoSet As New AutoSlopeSlidingSurfaceSet()
                                        softLayerAutoSet.MySur.DR_Side = Me.DR_Side

                                        ' Quick analysis to verify surface is valid
                                        LL = softLayerAutoSet.MySur.AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SL1_SLP, t, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, XL0, XR0, A_act, A_pas, softLayerSurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1, OptWindowIsClosing, Rot1_PtL, IsOKsurface, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                                        ' Only surfaces with a computed factor are kept, stored in
                                        ' both CustomSL1 and CustomSL2 of their new set.
                                        If softLayerAutoSet.MySur.FSrotExists Then
                                            softLayerSurface.Copy(softLayerSurface, softLayerAutoSet.CustomSL1)
                                            softLayerSurface.Copy(softLayerSurface, softLayerAutoSet.CustomSL2)
                                            MySETS.Add(softLayerAutoSet)
                                            SoftLayerSetsAdded += 1

                                            msg = "Added soft layer exploration surface set, FS = " & Round(softLayerAutoSet.MySur.FSrot, 4) & vbCrLf

                                            Update_TXTbox(TXT_Up, msg)
                                        Else

                                        End If
                                    End If
                                Catch ex As Exception
                                    ' Continue with next surface if this one fails
                                    Continue For
                                End Try
                            Next

                            If SoftLayerSetsAdded > 0 Then
                                msg = "Added " & SoftLayerSetsAdded & " soft layer exploration surface sets to initial collection" & vbCrLf

                                Update_TXTbox(TXT_Up, msg)
                            End If

                        Catch ex As Exception
                            ' If soft layer exploration fails, continue with existing surface sets
                            msg = "Soft layer exploration failed, continuing with standard surface sets" & vbCrLf

                            Update_TXTbox(TXT_Up, msg)
                        End Try
                    End If

                End If
19:

                ' Every set in MySETS, including any the caller passed in, receives the stage
                ' inputs it needs for later analysis.
                For Each MySet As AutoSlopeSlidingSurfaceSet In MySETS

                    MySet.MyN = MyN

                    MySet.DS = New DesignSection
                    ' With OptCloneDS each set gets its own DesignSection clone; otherwise every
                    ' set shares the caller's DS object.
                    If OptCloneDS Then
                        MySet.DS = DS.Clone(P3)
                    Else
                        MySet.DS = DS
                    End If

                    MySet.tempUserCode = tempUserCode
                    MySet.DR_Side = DR_Side
                    MySet.MyB = MyB
                    ' Soils, search settings and ground arrays are passed through the copy
                    ' helpers, but SLP is an array assignment, so all sets share the one SLP
                    ' array.
                    Soil.CopyArray(MySoils, MySet.MySoils, False, False)
                    CopySlopeSearch(SL, MySet.SL, True)
                    MySet.Windex = Windex
                    MySet.SLP = SLP
                    MySet.UserSoilCase1 = UserSoilCase1
                    Array_Copy(Xground, MySet.Xground)
                    Array_Copy(Zground, MySet.Zground)
                    MySet.UseSlopeCodeB = UseSlopeCodeB
                    MySet.y3Dmin = y3Dmin
                    MySet.y3Dmax = y3Dmax
                    MySet.MyFRM = MyFRM
                Next

                ' The return value reports whether any set in the list has a factor of safety, not
                ' only the sets added by this call.
                For Each MySet As AutoSlopeSlidingSurfaceSet In MySETS

                    If MySet.MySur.FSrotExists Then

                        Return True
                    End If

                Next
                Return False

            End Function

        End Class
    End Module
End Namespace
