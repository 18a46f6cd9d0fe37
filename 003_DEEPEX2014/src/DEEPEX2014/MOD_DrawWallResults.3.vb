' Builds and draws the horizontal value axes that sit above one wall's result diagrams for one
' stage, one axis for each kind of result that is switched on. Draw_MyXaxis first works out how
' many pixels are free beside the wall for the chosen stacking mode. It then turns the result
' flags into a list of axis kinds in AxType. For each kind it scans the wall results (the current
' wall, or all walls) to find a value range, snaps that range to whole major grid steps, chooses a
' pixel scale, and writes everything into MyG. MODgraphs.DrawXAxis then places each axis beside or
' above the wall. AxType, MyG and some MyDrawMyResults flags are left changed for the caller to
' use.
Imports DEEPEX2014.MODuserSettings
Imports DEEPEX2014.MODsupportFunctions
Imports DEEPEX2014.MODuserSettings.CurrentDeepex.OptionsSTR
Imports DEEPEX2014.MODuserSettings.CurrentDeepex.MySilentFEM
Imports DEEPEX2014.MODuserSettings.CurrentDeepex.DrawingOptions
Imports DEEPEX2014.MODguiApp.Gui
Imports DEEPEX2014.MODdebug

Namespace DEEPEX2014
Partial Module MOD_DrawWallResults
    Partial Public Class DrawWallResults
        ''' <summary>
        ''' MyN is the stage index used for every result array, and Windex is the wall whose axes
        ''' are drawn. CheckALL widens the value ranges to cover every wall in Wres. StackType
        ''' chooses the layout: -1 stacks axes side by side to the left of the wall, 1 to the right,
        ''' and 0 ('No Stack') centres each axis zero on the wall and puts the axes one above
        ''' another. MyGbase, when given, fixes the horizontal scales.
        ''' </summary>
        Public Shared Sub Draw_MyXaxis(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyG() As MODgraphs.GraphSetting, ByVal MyGS As MODgraphs.GraphSetting, ByRef AxType() As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByVal CheckALL As Boolean, ByRef Windex As Integer, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef StackType As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyDrawMyResults() As Boolean, ByRef BoringTableWidth As Integer, ByVal Wres As List(Of WallResults), Optional ByRef MyGbase() As MODgraphs.GraphSetting = Nothing)

            ' Any wall whose S is zero or negative gets S = 1 before anything else, because
            ' moment, shear and axial values below are divided by S; with S = 0 those divisions
            ' would give infinite limits.
            Dim ii As Integer
            For ii = 0 To Wres.Count - 1
                If Wres(ii).S <= 0.0# Then Wres(ii).S = 1.0#
            Next

            Dim i, j, k As Integer
            Dim Hmin, Hmax, uC, v0 As Double
            Dim UN As String
            Dim ScaleX, ScaleY As Double
            Dim Axb, Axb0, Axb2, A3 As Integer
            Dim iLast As Integer

            ' UN gathers the x-axis title for the current axis kind: first the unit label, then
            ' the quantity name put in front of it.
            UN = " "

            ' ScaleX and ScaleY are the pixels per model unit of the main drawing MyGS; every
            ' pixel position worked out below comes from them.
            ScaleX = MyGS.ScaleX
            ScaleY = MyGS.ScaleY
            Dim SolidBlack As New SolidBrush(Color.Black)
            Dim XoAxisEq As Double
            Dim XstartWall As Integer
            Dim XstartAxis As Integer
            Dim YofWall As Integer
            Dim imin, imax As Integer
            Dim v00, v11 As Double
            ' XoAxisEq is a pixel allowance taken off the room to the left of the wall when axes
            ' are not stacked; it stays zero unless the StackType 0 branch sets it.
            XoAxisEq = 0.0#

            ' Pixel x of the project's left boundary. Example: Xo = 40, Left = 0, MyGS.Xmin = -5,
            ' ScaleX = 10 gives 40 + 5 * 10 = 90.
            XstartWall = Xo + (DS.ProjectInfo.Left - MyGS.Xmin) * ScaleX
            v00 = Wres(Windex).RES.Top
            ' With a custom result axis elevation, the wall top used for the axis row is shifted
            ' by the stored difference, so the axes move up or down with it.
            If DS.UseCustomResultAxisElevation Then
                v00 = v00 + DS.CustomAxisElevationDifference
            End If
            ' Screen y grows downward, so a higher elevation gives a smaller pixel y. Example: Yo
            ' = 30, Ymax = 5, v00 = 0, ScaleY = 20 gives 30 + 100 = 130.
            YofWall = Yo + (MyGS.Ymax - v00) * ScaleY
            ' imin is the pixel offset of the wall from the left boundary, and imax is the pixel x
            ' of the right boundary; the StackType 0 scale uses them as the room on each side of
            ' the wall.
            imin = Xo + (Wres(Windex).RES.x - DS.ProjectInfo.Left) * ScaleX
            imax = Xo + (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * ScaleX

            ' iLast is the index of the last wall; 0 means a single wall, and higher values turn
            ' on the checks against the other walls below.
            iLast = Wres.Count - 1
            If CheckALL Then

            End If

            ' Axb0 is both the minimum gap between wall and axis and the gap between stacked axes,
            ' in pixels.
            Axb0 = 50 'minimum wall to axis spacing

            ' Axb ends up as the free pixel width beside the wall for the axes, less the Axb0 gap.
            ' Case -1 measures from the stage's first surface point to the wall, Case 1 from the
            ' wall to the right limit, and Case 0 looks at both sides. With more than one wall,
            ' the room to the right of the other walls can also limit it.
            Select Case StackType
                Case -1
                    v00 = DS.Stages(MyN).SurfaceL(0).X
                    ' Example: wall at x = 10, surface start at x = 0, ScaleX = 20 gives 10 * 20 -
                    ' 50 = 150 px free to the left.
                    Axb = (Wres(Windex).RES.x - v00) * ScaleX - Axb0
                    If iLast > 0 Then
                        For ii = 1 To iLast
                            v11 = DS.Stages(0).GetRightXLimit()
                            Axb2 = (v11 - Wres(ii).RES.x) * ScaleX - Axb0
                            Axb = Math.Min(Axb, Axb2)
                        Next
                    End If

                    ' When the boring log is drawn on the side, its table width is taken out of
                    ' the free room, but never below Axb0. Example: 150 - 120 = 30 is raised to
                    ' 50.
                    If ShowBoringOnSide < BoringShow_OnSide Then

                    Else
                        Axb = Axb - BoringTableWidth
                        Axb = Math.Max(Axb, Axb0)
                    End If

                ' StackType 0 puts one axis on each row, so A3 is the room for a single axis
                ' rather than a share of Axb.
                Case 0
                    v00 = DS.ProjectInfo.Left
                    v11 = DS.ProjectInfo.Right
                    XoAxisEq = 20
                    If iLast = 0 Then
                        Axb = (Wres(Windex).RES.x - v00) * ScaleX - Axb0
                        If ShowBoringOnSide < BoringShow_OnSide Then
                        Else
                            Axb = Axb - BoringTableWidth
                            Axb = Math.Max(Axb, Axb0)
                        End If
                        Axb2 = (v11 - Wres(Windex).RES.x) * ScaleX - Axb0
                        Axb = Math.Min(Axb, Axb2)

                        ' A3 is the single-wall axis width, kept at least Axb0 even when both
                        ' sides are narrow.
                        A3 = Math.Max(Axb, Axb0)
                    Else
                        Axb = (Wres(Windex).RES.x - v00) * ScaleX - Axb0
                        For ii = 1 To iLast
                            v11 = DS.Stages(0).GetRightXLimit()
                            Axb2 = (v11 - Wres(ii).RES.x) * ScaleX - Axb0
                            Axb = Math.Min(Axb, Axb2)

                            Axb2 = (Wres(1).RES.x - Wres(Windex).RES.x) * ScaleX - Axb0
                            Axb = Math.Min(Axb, Axb2)
                        Next

                        ' With several walls, the axis width has a floor of 80 px rather than
                        ' Axb0.
                        A3 = Math.Max(Axb, 80)
                        ' imax is recomputed from half the gap between wall 1 and the current
                        ' wall, so the right-hand room used for the StackType 0 scale is narrower
                        ' than the full project width.
                        imax = Xo + (0.5 * (Wres(1).RES.x - Wres(Windex).RES.x) - DS.ProjectInfo.Left) * ScaleX
                        If Windex = 1 Then XoAxisEq = (Wres(1).RES.x - Wres(Windex).RES.x) * ScaleX
                    End If
                ' StackType 1 starts from the room to the right of the wall. With several walls,
                ' Axb is replaced by the left-side room and then limited by the right-hand room
                ' beside each wall.
                Case 1
                    v11 = DS.Stages(0).GetRightXLimit()
                    Axb = (v11 - Wres(Windex).RES.x) * ScaleX - Axb0
                    If iLast > 0 Then
                        v00 = DS.Stages(MyN).SurfaceL(0).X
                        Axb = (Wres(Windex).RES.x - v00) * ScaleX - Axb0
                        For ii = 1 To iLast
                            Axb2 = (v11 - Wres(ii).RES.x) * ScaleX - Axb0
                            Axb = Math.Min(Axb, Axb2)
                        Next
                    End If

                    If ShowBoringOnSide < BoringShow_OnSide Then
                    Else
                        Axb = Axb - BoringTableWidth
                        Axb = Math.Max(Axb, Axb0)
                    End If

                    ' For a second wall whose left diagrams use StackType -1, the room is measured
                    ' again: left room limited by the right room of this wall, less any side
                    ' boring table.
                    If Windex >= 1 And DS.StackDiagramsTypeL = -1 Then
                        v00 = DS.Stages(MyN).SurfaceL(0).X
                        Axb = (Wres(Windex).RES.x - v00) * ScaleX - Axb0
                        If iLast > 0 Then
                            v11 = DS.Stages(0).GetRightXLimit()
                            Axb2 = (v11 - Wres(Windex).RES.x) * ScaleX - Axb0
                            Axb = Math.Min(Axb, Axb2)
                        End If
                        If ShowBoringOnSide < BoringShow_OnSide Then
                        Else
                            Axb = Axb - BoringTableWidth
                            Axb = Math.Max(Axb, Axb0)
                        End If

                    End If

            End Select

            ' i becomes the index of the last axis kind to draw; -1 means no axes and nothing is
            ' drawn.
            i = -1

            ' Any one of these pressure-type flags puts a single pressure axis at slot 0, however
            ' many of them are on; all their values share that axis in the range scan.
            If MyDrawMyResults(0) Then i = 0
            If MyDrawMyResults(1) Then i = 0
            If MyDrawMyResults(2) Then i = 0
            If MyDrawMyResults(3) Then i = 0
            If MyDrawMyResults(4) Then i = 0
            If MyDrawMyResults(6) Then i = 0
            If MyDrawMyResults(7) Then i = 0
            If MyDrawMyResults(ResultsSeismicPressures) Then i = 0
            If MyDrawMyResults(39) Then i = 0
            If MyDrawMyResults(ResultsLateralStressesTotal) Then i = 0
            If MyDrawMyResults(ResultsWavePressures) Then i = 0
            If MyDrawMyResults(ResultsFloodPressures) Then i = 0

            If i >= 0 Then
                ' ReDim Preserve resizes the caller's AxType to the axis count found so far and
                ' keeps the kinds already stored.
                ReDim Preserve AxType(i)
                AxType(i) = 0
            End If

            ' Flags 8 to 10 become axis kinds 1 to 3 (moment, shear, displacement in the range
            ' scan) through j - 7. ResultsSeismicPressures is skipped because it is already
            ' counted on the pressure axis. Example: flags 0 and 9 on gives AxType = {0, 2}.
            For j = 8 To 10
                If MyDrawMyResults(j) And j <> ResultsSeismicPressures Then
                    i = i + 1
                    ReDim Preserve AxType(i)
                    AxType(i) = j - 7
                End If
            Next

            ' Either of flags 28 and 35 adds one axial axis (kind 4); flag 29 adds the hydraulic
            ' axis (kind 5).
            If MyDrawMyResults(28) Or MyDrawMyResults(35) Then
                i = i + 1
                ReDim Preserve AxType(i)
                AxType(i) = 4
            End If
            If MyDrawMyResults(29) Then
                i = i + 1
                ReDim Preserve AxType(i)
                AxType(i) = 5
            End If


            ' Ratio flags 30 to 32 are overwritten from the display settings before they are
            ' tested, and since the array is shared with the caller its flags change too.
            If Show_WallRatiosAsDiagrams Then
                MyDrawMyResults(30) = Show_Ratio_Combined
                MyDrawMyResults(31) = Show_Ratio_Moment
                MyDrawMyResults(32) = Show_Ratio_Shear
            Else
                MyDrawMyResults(30) = False
                MyDrawMyResults(31) = False
                MyDrawMyResults(32) = False
            End If

            ' Any of the three ratio flags adds one shared stress-ratio axis (kind 6).
            If MyDrawMyResults(30) Or MyDrawMyResults(31) Or MyDrawMyResults(32) Then
                i = i + 1
                ReDim Preserve AxType(i)
                AxType(i) = 6
            End If

            ' The soil shear axis (kind 7) is added only when the design section uses springs,
            ' even if flag 36 is on.
            If MyDrawMyResults(36) And DS.UseSprings Then
                i = i + 1
                ReDim Preserve AxType(i)
                AxType(i) = 7
            End If

            ' For stacked layouts, the free room less one gap is split evenly among the axes, with
            ' 30 px taken off each and a floor of Axb0. Example: Axb = 350 with three axes (i = 2)
            ' gives 300 / 3 - 30 = 70.
            If StackType <> 0 And i >= 0 Then
                A3 = (Axb - Axb0) / (i + 1) - 30
                A3 = Math.Max(A3, Axb0)
            ElseIf StackType = 0 Then
            End If

            ' AxCustomWidth(j) records that axis j has had its defaults set; with i = -1 the
            ' declaration gives an empty array and the loop does nothing.
            Dim AxCustomWidth(i) As Boolean
            For j = 0 To i
                AxCustomWidth(j) = False
            Next
            Dim iStart, iEnd As Integer
            ' With CheckALL every wall adds to each axis range, so one axis fits the results of
            ' all walls; otherwise only the current wall counts.
            If CheckALL Then
                iStart = 0
                iEnd = iLast
            Else
                iStart = Windex
                iEnd = Windex
            End If
            ' GoodEnvelopes turns false when the stored ultimate moment capacity is NaN, so those
            ' values are kept out of the moment range.
            Dim GoodEnvelopes As Boolean = True
            If i >= 0 Then
                ' MyG is grown or shrunk to one GraphSetting for each axis; ReDim Preserve keeps
                ' settings already in the earlier slots.
                ReDim Preserve MyG(i)
                For j = 0 To i
                    ' For each axis, every wall in range adds to the same Hmin and Hmax in turn.
                    ' Snapping and scaling run again after each wall, on the range built up so
                    ' far.
                    For k = iStart To iEnd
                        With Wres(k)
                            Select Case AxType(j)
                                Case 0  'pressures
                                    ' Defaults are set only for the first wall of each axis; later
                                    ' walls keep the Hmin, Hmax and grid left by the previous
                                    ' wall, so the range builds up across walls. The defaults also
                                    ' give a smallest span, for example ±1 ksf in unit system 1.
                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 1.0#
                                                Hmax = 1.0#
                                                MyG(j).MajorGridX = 1.0#
                                                MyG(j).MinorGridX = 0.25
                                                UN = "(ksf)"
                                            ' Every unit system from 2 up shares this branch and
                                            ' takes its label from MyInfo; a unit system below 1
                                            ' matches no Case and leaves the limits and grid
                                            ' unchanged.
                                            Case Is >= 2
                                                Hmin = 10.0#
                                                Hmax = 10.0#
                                                MyG(j).MajorGridX = 50
                                                MyG(j).MinorGridX = 10
                                                UN = "(" & MyInfo.UnitS & ")"
                                        End Select

                                        ' LangNumber 1 selects the other-language title; every
                                        ' other value uses the English one.
                                        If LangNumber <> 1 Then
                                            UN = "Pressures " & UN
                                        Else
                                            UN = "Pressioni " & UN
                                        End If
                                    End If

                                    ' Left-side values are negated into Hmin and right-side values
                                    ' go into Hmax, so left pressures fall on the negative side of
                                    ' zero. Example: SpLI R = 12 and SpRI R = 8 give Hmin ≤ -12
                                    ' and Hmax ≥ 8.
                                    For ii = 0 To .SpLI.GetUpperBound(0)
                                        If MyDrawMyResults(0) Then
                                            uC = .SpLI(ii).R(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            uC = .SpLJ(ii).R(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            v0 = .SpRI(ii).R(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            v0 = .SpRJ(ii).R(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        If MyDrawMyResults(1) Then
                                            uC = .SvTL(ii, MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            v0 = .SvTR(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        If MyDrawMyResults(2) Then
                                            uC = .SvL(ii, MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            v0 = .SvR(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        ' For flag 3 the negated WIL and WJL values are pushed
                                        ' into both limits, so the range covers them whatever
                                        ' their sign.
                                        If MyDrawMyResults(3) Then
                                            uC = -.WIL(ii, MyN)
                                            Hmin = Math.Min(uC, Hmin)
                                            uC = -.WJL(ii, MyN)
                                            Hmin = Math.Min(uC, Hmin)
                                            v0 = -.WIL(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            v0 = -.WJL(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        If MyDrawMyResults(4) Then
                                            uC = .Wnet(ii, MyN)
                                            Hmin = Math.Min(uC, Hmin)
                                            v0 = .Wnet(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        If MyDrawMyResults(6) Then
                                            uC = .WpresL(ii, MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            v0 = .WpresR(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        ' QpresI counts toward both limits as it is, while QpresJ
                                        ' is negated for the minimum and kept positive for the
                                        ' maximum.
                                        If MyDrawMyResults(7) Then
                                            uC = .QpresI(ii, MyN)
                                            v0 = .QpresJ(ii, MyN)
                                            Hmin = Math.Min(uC, Hmin)
                                            Hmin = Math.Min(-v0, Hmin)
                                            Hmax = Math.Max(uC, Hmax)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        If MyDrawMyResults(ResultsSeismicPressures) Then
                                            uC = .EQI(ii, MyN)
                                            v0 = .EQJ(ii, MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            Hmin = Math.Min(-v0, Hmin)
                                            Hmax = Math.Max(-uC, Hmax)
                                            Hmax = Math.Max(-v0, Hmax)
                                        End If
                                        If MyDrawMyResults(39) Then
                                            uC = .TotalApparentEnv(MyN).PressI(ii)
                                            v0 = .TotalApparentEnv(MyN).PressJ(ii)
                                            Hmin = Math.Min(-uC, Hmin)
                                            Hmin = Math.Min(-v0, Hmin)
                                            Hmax = Math.Max(-uC, Hmax)
                                            Hmax = Math.Max(-v0, Hmax)
                                        End If
                                        If MyDrawMyResults(ResultsLateralStressesTotal) Then
                                            uC = .SpLI(ii).Sht(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            uC = .SpLJ(ii).Sht(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            v0 = .SpRI(ii).Sht(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            v0 = .SpRJ(ii).Sht(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                        ' Wave pressures on each side go into both limits
                                        ' unchanged.
                                        If MyDrawMyResults(ResultsWavePressures) Then
                                            uC = .uWaveL(ii, MyN)
                                            Hmin = Math.Min(uC, Hmin)
                                            v0 = .uWaveL(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            uC = .uWaveR(ii, MyN)
                                            Hmin = Math.Min(uC, Hmin)
                                            v0 = .uWaveR(ii, MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                    Next

                                Case 1      'moment

                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 10.0#
                                                Hmax = 10.0#
                                                UN = "(k-ft/ft)"
                                                MyG(j).MajorGridX = 50
                                                MyG(j).MinorGridX = 10
                                            Case Is >= 2
                                                Hmin = 100.0#
                                                Hmax = 25.0#
                                                UN = "(" & MyInfo.UnitM & "/" & MyInfo.UnitL & ")"
                                                MyG(j).MajorGridX = 50
                                                MyG(j).MinorGridX = 10
                                        End Select
                                        If LangNumber <> 1 Then
                                            UN = "Moment " & UN
                                        Else
                                            UN = "Momento " & UN
                                        End If
                                        ' The unit defaults for Hmin and Hmax are replaced at once
                                        ' by the stage's moment extremes divided by S, so only the
                                        ' label and grid spacing survive from the unit branch.
                                        Hmax = .RES.MmaxST(MyN) / .S
                                        Hmin = .RES.MminST(MyN) / .S
                                    End If

                                    MyG(j).UseMinorGridX = True
                                    ' A NaN first ultimate moment value, found by its text form,
                                    ' marks the capacity envelopes as not usable for this wall.
                                    Select Case .RES.MultL(0, MyN).ToString
                                        Case "NaN"
                                            GoodEnvelopes = False

                                    End Select

                                    ' These lines also run for later walls, where the defaults are
                                    ' skipped, so each wall's stage extremes still widen the
                                    ' range.
                                    Hmax = Math.Max(Hmax, .RES.MmaxST(MyN) / .S)
                                    Hmin = Math.Min(Hmin, .RES.MminST(MyN) / .S)

                                    ' Envelope extremes widen the range only when the matching
                                    ' display option is on; the negative envelope value goes into
                                    ' Hmin.
                                    If Show_Envelopes Then
                                        Hmax = Math.Max(Hmax, .RES.MmaxP / .S)
                                        Hmin = Math.Min(Hmin, .RES.MmaxN / .S)
                                    End If
                                    If Show_GlobalEnvelopes Then
                                        Hmax = Math.Max(Hmax, .RES.MmaxPglobal / .S)
                                        Hmin = Math.Min(Hmin, .RES.MmaxNglobal / .S)
                                    End If

                                    ' Moment capacity adds the negated moment at each node where
                                    ' it is not NaN, and, when the envelopes are good, the left
                                    ' ultimate value (negated) and the right one. GoodEnvelopes is
                                    ' set true again afterwards so the next wall is checked
                                    ' afresh.
                                    If Show_CapacityM Then
                                        For ii = 0 To .RES.M.GetUpperBound(0)
                                            If Double.IsNaN(.RES.M(ii, MyN)) = False Then
                                                uC = -.RES.M(ii, MyN) / .S
                                                Hmin = Math.Min(uC, Hmin)
                                                If GoodEnvelopes Then Hmin = Math.Min(Hmin, -.RES.MultL(ii, MyN) / .S)
                                                Hmax = Math.Max(uC, Hmax)
                                                If GoodEnvelopes Then Hmax = Math.Max(Hmax, .RES.MultR(ii, MyN) / .S)
                                            End If
                                        Next
                                        GoodEnvelopes = True
                                    End If

                                    ' In unit system 1 a small moment range (either limit under
                                    ' 10) gets a finer 5/1 grid before snapping.
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            If Math.Abs(Hmin) < 10 Or Math.Abs(Hmax) < 10 Then
                                                MyG(j).MajorGridX = 5
                                                MyG(j).MinorGridX = 1
                                            End If
                                        Case Is >= 2

                                    End Select

                                Case 2      'shear

                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 10.0#
                                                Hmax = 10.0#
                                                UN = "(k/ft)"
                                                MyG(j).MajorGridX = 10
                                                MyG(j).MinorGridX = 5.0#
                                            Case Is >= 2
                                                Hmin = 50.0#
                                                Hmax = 10.0#
                                                UN = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"
                                                MyG(j).MajorGridX = 50
                                                MyG(j).MinorGridX = 10
                                        End Select
                                        If LangNumber <> 1 Then
                                            UN = "Shear " & UN
                                        Else
                                            UN = "Taglio " & UN
                                        End If
                                    End If

                                    ' Shear at both ends of each element, divided by S, adds to
                                    ' both limits; a NaN at the J end skips that element entirely.
                                    For ii = 0 To .RES.VJ.GetUpperBound(0)
                                        If Double.IsNaN(.RES.VJ(ii, MyN)) = False Then
                                            uC = .RES.VJ(ii, MyN) / .S
                                            Hmin = Math.Min(uC, Hmin)
                                            Hmax = Math.Max(uC, Hmax)
                                            v0 = .RES.VI(ii, MyN) / .S
                                            Hmin = Math.Min(v0, Hmin)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                    Next
                                    If Show_Envelopes Then
                                        Hmax = Math.Max(Hmax, .RES.VmaxP / .S)
                                        Hmin = Math.Min(Hmin, .RES.VmaxN / .S)
                                    End If
                                    If Show_GlobalEnvelopes Then
                                        Hmax = Math.Max(Hmax, .RES.VmaxGlobal / .S)
                                        Hmin = Math.Min(Hmin, .RES.VminGlobal / .S)
                                    End If
                                    ' Shear capacity adds the negated left ultimate value to Hmin
                                    ' and the right ultimate value to Hmax at each node where the
                                    ' left value is not NaN.
                                    If Show_CapacityV Then
                                        For ii = 0 To .RES.VultL.GetUpperBound(0)
                                            If Double.IsNaN(.RES.VultL(ii, MyN)) = False Then
                                                Hmin = Math.Min(Hmin, -.RES.VultL(ii, MyN) / .S)
                                                Hmax = Math.Max(uC, Hmax)

                                                Hmax = Math.Max(Hmax, .RES.VultR(ii, MyN) / .S)
                                            End If
                                        Next
                                    End If

                                Case 3      'displacement

                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 1
                                                Hmax = 1
                                                UN = "(inch)"
                                                MyG(j).MajorGridX = 1
                                                MyG(j).MinorGridX = 0.25
                                            Case Is >= 2
                                                Hmin = 2
                                                Hmax = 0.5
                                                UN = "(" & MyInfo.UnitD & ")"
                                                MyG(j).MajorGridX = 2
                                                MyG(j).MinorGridX = 0.5
                                        End Select
                                        ' Unit system 6 also matched Is >= 2 above, so this block
                                        ' afterwards replaces its limits and grid with a much
                                        ' finer set.
                                        If MyInfo.UnitSystem = 6 Then
                                            Hmin = 0.1
                                            Hmax = 0.1
                                            UN = "(" & MyInfo.UnitD & ")"
                                            MyG(j).MajorGridX = 0.05
                                            MyG(j).MinorGridX = 0.01
                                        End If
                                        If LangNumber <> 1 Then
                                            UN = "Deflection " & UN
                                        Else
                                            UN = "Deformata " & UN
                                        End If
                                    End If

                                    ' Displacements are taken as they are, without the division by
                                    ' S used for forces.
                                    For ii = 0 To .dx.GetUpperBound(0)
                                        uC = .dx(ii, MyN)
                                        Hmin = Math.Min(uC, Hmin)
                                        Hmax = Math.Max(uC, Hmax)
                                    Next

                                    If Show_Envelopes Then
                                        Hmax = Math.Max(Hmax, .DXmax)
                                        Hmin = Math.Min(Hmin, .DXmin)
                                    End If

                                    ' Global displacement envelopes are stored per node, so each
                                    ' node's negative and positive values are folded in.
                                    If Show_GlobalEnvelopes Then
                                        For ii = 0 To .dx.GetUpperBound(0)
                                            Hmin = Math.Min(.DXenvNglobal(ii), Hmin)
                                            Hmax = Math.Max(.DXenvPglobal(ii), Hmax)
                                        Next
                                    End If

                                    ' The grid widens with the displacement size; the 30 test
                                    ' comes second so larger values end up on the coarser grid.
                                    ' Example: Hmax = 45 gives major 30, minor 5.
                                    If Math.Abs(Hmin) > 10.0# Or Math.Abs(Hmax) > 10.0# Then
                                        MyG(j).MajorGridX = 10
                                        MyG(j).MinorGridX = 1
                                    End If
                                    If Math.Abs(Hmin) > 30.0# Or Math.Abs(Hmax) > 30.0# Then
                                        MyG(j).MajorGridX = 30
                                        MyG(j).MinorGridX = 5
                                    End If

                                Case 4      'axial

                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 10
                                                Hmax = 10
                                                UN = "(k/ft)"
                                                MyG(j).MajorGridX = 10
                                                MyG(j).MinorGridX = 5.0#
                                            Case Is >= 2
                                                Hmin = 50
                                                Hmax = 50
                                                UN = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"
                                                MyG(j).MajorGridX = 50
                                                MyG(j).MinorGridX = 10
                                        End Select
                                        ' Only flag 28 puts the quantity name in front; with only
                                        ' flag 35 on, the title is just the unit.
                                        If MyDrawMyResults(28) Then
                                            If LangNumber <> 1 Then
                                                UN = "Axial " & UN
                                            Else
                                                UN = "Azione assiale " & UN
                                            End If
                                        End If
                                    End If

                                    ' Stage axial extremes are divided by S, while hoop extremes
                                    ' are added as they are.
                                    uC = .RES.PminST(MyN) / .S
                                    Hmin = Math.Min(uC, Hmin)
                                    v0 = .RES.PmaxST(MyN) / .S
                                    Hmax = Math.Max(v0, Hmax)

                                    Hmin = Math.Min(.RES.HoopMin(MyN), Hmin)
                                    Hmax = Math.Max(.RES.HoopMax(MyN), Hmax)

                                    ' With envelopes shown, the envelope also widens the range
                                    ' set by the stage and hoop values above.
                                    If Show_Envelopes Then
                                        Hmax = Math.Max(Hmax, .RES.Pmax / .S)
                                        Hmin = Math.Min(Hmin, .RES.Pmin / .S)
                                    End If

                                Case 5      'hydraulic

                                    ' Both unit branches set the same limits and grid; the title
                                    ' is length over length in the project's length unit.
                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 1
                                                Hmax = 1
                                                MyG(j).MajorGridX = 0.5
                                                MyG(j).MinorGridX = 0.5
                                            Case Is >= 2
                                                Hmin = 1
                                                Hmax = 1
                                                MyG(j).MajorGridX = 0.5
                                                MyG(j).MinorGridX = 0.5
                                        End Select
                                        If LangNumber <> 1 Then
                                            UN = "Hyd. Grad." & "(" & MyInfo.UnitL & "/" & MyInfo.UnitL & ")"
                                        Else
                                            UN = "Grad. Idr." & "(" & MyInfo.UnitL & "/" & MyInfo.UnitL & ")"
                                        End If
                                    End If

                                    ' Each node's left and right gradient values for the stage are
                                    ' compared against the limits.
                                    For ii = 0 To .iHydL.GetUpperBound(0)
                                        Hmin = Math.Max(.iHydL(ii, MyN), Hmin)
                                        Hmax = Math.Max(.iHydR(ii, MyN), Hmax)
                                    Next

                                Case 6      ' stress ratio

                                    ' The ratio axis starts from 0 to 1, and the scan below only
                                    ' raises Hmax, so the axis always begins at zero.
                                    If AxCustomWidth(j) = False Then
                                        Hmin = 0
                                        Hmax = 1.0#
                                        MyG(j).MajorGridX = 0.5
                                        MyG(j).MinorGridX = 0.1
                                        If LangNumber <> 1 Then
                                            UN = "Ratio Check"
                                        Else
                                            UN = "Tasso sfruttam."
                                        End If
                                    End If

                                    For ii = 0 To .RES.StressCheck.GetUpperBound(0)
                                        If MyDrawMyResults(30) Then
                                            uC = .RES.StressCheck(ii, MyN)
                                            Hmax = Math.Max(uC, Hmax)
                                        End If
                                        If MyDrawMyResults(31) Then
                                            ' Flag 31 uses the stage's single maximum rather than
                                            ' a per-node value, so the same value is checked on
                                            ' each pass.
                                            Hmax = Math.Max(Hmax, .RES.STRmaxMST(MyN))
                                        End If
                                        If MyDrawMyResults(32) Then
                                            uC = .RES.StressCheckV(ii, MyN)
                                            Hmax = Math.Max(uC, Hmax)
                                        End If
                                    Next
                                    If MyDrawMyResults(30) Then

                                        If Show_Envelopes = True Then
                                            Hmax = Math.Max(Hmax, .RES.STRmax)
                                        End If
                                        If Show_GlobalEnvelopes = True Then
                                        End If
                                    End If

                                    If MyDrawMyResults(31) Then

                                        If Show_Envelopes = True Then
                                            Hmax = Math.Max(Hmax, .RES.STRmaxM)
                                        End If
                                        If Show_GlobalEnvelopes = True Then
                                        End If
                                    End If
                                    If MyDrawMyResults(32) Then

                                        If Show_Envelopes = True Then
                                            Hmax = Math.Max(Hmax, .RES.STRmaxV)
                                        End If
                                        If Show_GlobalEnvelopes = True Then
                                        End If
                                    End If

                                ' Case 4 comes before Is >= 2 because Select Case takes the first
                                ' match; without that order unit system 4 would get the 50/10
                                ' grid.
                                Case 7      'Soil Shear

                                    If AxCustomWidth(j) = False Then
                                        Select Case MyInfo.UnitSystem
                                            Case 1
                                                Hmin = 1.0#
                                                Hmax = 1.0#
                                                MyG(j).MajorGridX = 1.0#
                                                MyG(j).MinorGridX = 0.25
                                                UN = "(ksf)"
                                            Case 4
                                                Hmin = 1.0#
                                                Hmax = 1.0#
                                                MyG(j).MajorGridX = 0.5
                                                MyG(j).MinorGridX = 0.25
                                                UN = "(" & MyInfo.UnitS & ")"
                                            Case Is >= 2
                                                Hmin = 10.0#
                                                Hmax = 10.0#
                                                MyG(j).MajorGridX = 50
                                                MyG(j).MinorGridX = 10
                                                UN = "(" & MyInfo.UnitS & ")"
                                        End Select

                                        If LangNumber <> 1 Then
                                            UN = "Su.calc " & UN
                                        Else
                                            UN = "Su.calc " & UN
                                        End If
                                    End If

                                    ' Active and passive soil shear at both ends of each element:
                                    ' left side values negated into Hmin, right side into Hmax.
                                    For ii = 0 To .SpLI.GetUpperBound(0)
                                        If MyDrawMyResults(36) Then
                                            uC = .SpLI(ii).Tshear_A(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            uC = .SpLJ(ii).Tshear_A(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            uC = .SpLI(ii).Tshear_P(MyN)
                                            Hmin = Math.Min(-uC, Hmin)
                                            uC = .SpLJ(ii).Tshear_P(MyN)
                                            Hmin = Math.Min(-uC, Hmin)

                                            v0 = .SpRI(ii).Tshear_A(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            v0 = .SpRJ(ii).Tshear_A(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            v0 = .SpRI(ii).Tshear_P(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                            v0 = .SpRJ(ii).Tshear_P(MyN)
                                            Hmax = Math.Max(v0, Hmax)
                                        End If
                                    Next

                            End Select

                            'Code that involves the Minimum and Maximum X for all iterations
                            '********************************************************************************
                            If Hmin > 0.0# Then Hmin = -Hmin
                            ' A positive Hmin is flipped so zero is always on the axis. Hmin is
                            ' then moved down to a whole number of major steps. Example: Hmin =
                            ' -37 with step 10: Int(3.7) = 3, and -30 is not -37, so Hmin becomes
                            ' -40.
                            If -Int(Math.Abs(Hmin / MyG(j).MajorGridX)) * MyG(j).MajorGridX = Hmin Then
                                Hmin = -Int(Math.Abs(Hmin / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                            Else
                                Hmin = -Int(Math.Abs(Hmin / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                            End If

                            ' Hmax is moved up in the same way. Example: Hmax = 23 with step 10:
                            ' Int(2.3) * 10 = 20, which is not 23, so Hmax becomes 30.
                            If Int(Hmax / MyG(j).MajorGridX) * MyG(j).MajorGridX = Hmax Then
                                Hmax = Int(Hmax / MyG(j).MajorGridX) * MyG(j).MajorGridX
                            Else
                                Hmax = Int(Hmax / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                            End If
                            ' The axis is held to at most ten major steps by doubling both grid
                            ' spacings and snapping again. Example: -40 to 120 with step 10 is 16
                            ' steps; step 20 gives -40 to 120, 8 steps, and the loop stops.
                            Do While (Hmax - Hmin) / MyG(j).MajorGridX > 10
                                MyG(j).MajorGridX *= 2.0#
                                MyG(j).MinorGridX *= 2.0#

                                If -Int(Math.Abs(Hmin / MyG(j).MajorGridX)) * MyG(j).MajorGridX = Hmin Then
                                    Hmin = -Int(Math.Abs(Hmin / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                                Else
                                    Hmin = -Int(Math.Abs(Hmin / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                                End If

                                If Int(Hmax / MyG(j).MajorGridX) * MyG(j).MajorGridX = Hmax Then
                                    Hmax = Int(Hmax / MyG(j).MajorGridX) * MyG(j).MajorGridX
                                Else
                                    Hmax = Int(Hmax / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                                End If
                            Loop

                            MyG(j).Xmax = Hmax
                            MyG(j).Xmin = Hmin

                            ' The vertical grid and the Z title follow the unit system; a unit
                            ' system below 1 keeps whatever MyG(j) already held.
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    MyG(j).MajorGridY = 10
                                    MyG(j).MinorGridY = 2
                                    MyG(j).Ytitle = "Z(ft)"
                                Case Is >= 2
                                    MyG(j).MajorGridY = 2
                                    MyG(j).MinorGridY = 0.5
                                    MyG(j).Ytitle = "Z (" & MyInfo.UnitL & ")"
                            End Select

                            ' New pens are made for each axis on every wall pass, replacing those
                            ' from the previous pass.
                            MyG(j).XaxisPen = New Pen(Color.Black)
                            MyG(j).XaxisPen.Width = 1

                            MyG(j).UseAutoScale = False

                            MyG(j).MajorGridPenX = New Pen(Color.DarkGray)
                            MyG(j).MajorGridPenX.Width = 1
                            MyG(j).MajorGridPenY = New Pen(Color.LightGray)
                            MyG(j).MajorGridPenY.Width = 1
                            MyG(j).MinorGridPenX = New Pen(Color.LightGray)
                            MyG(j).MinorGridPenX.Width = 1
                            MyG(j).MinorGridPenY = New Pen(Color.DarkGray)
                            MyG(j).MinorGridPenY.Width = 1
                            MyG(j).LegendLocate = 3
                            MyG(j).ShowLegend = True
                            MyG(j).TickSizeX = 8
                            MyG(j).TickSizeY = 10
                            MyG(j).UseMajorGridX = True
                            MyG(j).UseMajorGridY = True
                            MyG(j).UseMajorTickX = True
                            MyG(j).UseMajorTickY = True
                            MyG(j).UseMinorGridX = False
                            MyG(j).UseMinorGridY = False
                            MyG(j).UseMinorTickX = True
                            MyG(j).UseMinorTickY = False
                            ' The title built in the Select above becomes the x-axis title; when
                            ' the defaults were skipped for later walls, UN still holds the text
                            ' from the first.
                            MyG(j).Xtitle = UN
                            ' The vertical scale and Y range are copied from the main drawing, so
                            ' the axis lines up with the wall elevations.
                            MyG(j).ScaleY = ScaleY
                            MyG(j).UseAutoScale = False
                            MyG(j).ReverseX = False
                            MyG(j).Ymax = MyGS.Ymax
                            MyG(j).Ymin = MyGS.Ymin

                            ' Without stacking, the scale has to fit the negative side into the
                            ' room left of the wall and the positive side into the room to its
                            ' right.
                            If StackType = 0 Then

                                Try
                                    ' A zero limit makes its ratio infinite, so Math.Min then
                                    ' takes the other side's ratio.
                                    uC = (imin - XoAxisEq) / Math.Abs(Hmin)
                                    v0 = (imax - (imin - XoAxisEq)) / Math.Abs(Hmax)
                                Catch ex As Exception
                                    uC = 10
                                    v0 = 10
                                End Try

                                ' Only 75% of the tighter fit is used, leaving a margin on both
                                ' sides. Example: 400 px over 40 units and 600 px over 30 units
                                ' gives Min(10, 20) * 0.75 = 7.5 px per unit.
                                MyG(j).ScaleX = Math.Min(uC, v0) * 0.75

                            Else
                                ' Stacked axes spread the whole span over A3 pixels, with the span
                                ' at least 1 so a zero range does not divide by zero. Example: A3
                                ' = 70, -40 to 30 gives 1 px per unit.
                                uC = Math.Max(Math.Abs(Hmin) + Math.Abs(Hmax), 1.0#)
                                MyG(j).ScaleX = A3 / uC

                            End If

                            'CUSTOM SCALE HANDLING
                            If AxType(j) = 3 Then
                                ' For displacement, a user scale replaces the computed one: DpiX /
                                ' 2.54 is pixels per centimetre, divided by the user scale, with a
                                ' further factor from the unit conversion table for unit systems
                                ' above 1.
                                If OptionSetCustomResultScale Then
                                    MyG(j).ScaleX = (g.DpiX / 2.54) / CustomResultUserScale
                                    If DS.ProjectInfo.UnitSystem > 1 Then
                                        MyG(j).ScaleX *= UnitConvert(DS.ProjectInfo.UnitSystem - 1).Dx / 2.54
                                    End If
                                End If
                            End If

                            AxCustomWidth(j) = True ' I save user info for horizontal scale so that i don't have to recalculate that for all iterations

                            'The next line makes the Xscale always fixed, so that if you hide or show 
                            'boring log the Xscale remains constant
                            If MyGbase IsNot Nothing Then
                                ' MyGbase must hold at least as many settings as there are axes,
                                ' since the same index j is read from it.
                                MyG(j).ScaleX = MyGbase(j).ScaleX
                            End If
                            '********************************************************************************
                        End With
                    Next
                    ' Limits are cleared before the next axis, so a unit system that matches no
                    ' Case starts that axis from zero rather than from the previous axis's range.
                    Hmin = 0
                    Hmax = 0
                Next
            End If

            ' The axis row is drawn 30 px above the wall top.
            YofWall = YofWall - 30


            If StackType = 0 Then 'No Stack
                ' The upper bound of For i = 0 To i is read once, before the loop changes i, so
                ' the loop covers every axis index from 0 to the last.
                For i = 0 To i
                    MyG(i).CustomLocateZeroX = False
                    ' The axis starts |Xmin| * ScaleX to the left of the wall's pixel x, so its
                    ' zero value falls on the wall line.
                    XstartAxis = Xo + (Wres(Windex).RES.x - MyGS.Xmin) * ScaleX - Math.Abs(MyG(i).Xmin) * MyG(i).ScaleX
                    MODgraphs.DrawXAxis(g, XstartAxis, YofWall, MyG(i), MyFontTitle, MyFont)
                    ' Each further axis is drawn 50 px higher, so unstacked axes sit one above
                    ' another.
                    YofWall = YofWall - 50
                Next

            Else

                ' In automatic mode the axes are placed from the wall position and A3; in manual
                ' mode from the user's stored left and right result positions.
                If Not OptionUseCustomResultPositions Then 'Automatic positions
                    Select Case StackType

                        Case -1
                            imin = Xo + (Wres(Windex).RES.x - MyGS.Xmin) * ScaleX
                            For i = 0 To i
                                ' Axes run leftward from the wall, each A3 wide with Axb0 gaps.
                                ' Example: imin = 500, A3 = 70: axis 0 starts at 380 and axis 1 at
                                ' 260.
                                XstartAxis = imin - A3 * (i + 1) - Axb0 - Axb0 * i
                                MyG(i).CustomLocateZeroX = True
                                ' CustomLocation.X is the pixel of the value zero on this axis,
                                ' found by moving |Xmin| * ScaleX from the axis start.
                                MyG(i).CustomLocation.X = XstartAxis + Math.Abs(MyG(i).Xmin) * MyG(i).ScaleX
                                MODgraphs.DrawXAxis(g, XstartAxis, YofWall, MyG(i), MyFontTitle, MyFont)
                            Next

                        Case 1
                            For i = 0 To i
                                ' Axes run rightward from the wall: the first starts Axb0 past it,
                                ' and each next one is A3 + Axb0 further right.
                                XstartAxis = imin + XstartWall - Xo + A3 * i + Axb0 + Axb0 * i
                                MyG(i).CustomLocateZeroX = True
                                MyG(i).CustomLocation.X = XstartAxis + Math.Abs(MyG(i).Xmin) * MyG(i).ScaleX
                                MODgraphs.DrawXAxis(g, XstartAxis, YofWall, MyG(i), MyFontTitle, MyFont)
                            Next
                    End Select
                Else 'Manual Positions
                    Select Case StackType

                        Case -1
                            ' The left result position is used for the first wall, and the right
                            ' one when Windex is 1.
                            imin = Xo + (PositionLeftWallResultsX - MyGS.Xmin) * ScaleX + Axb0
                            If Windex = 1 Then imin = Xo + (PositionRightWallResultsX - MyGS.Xmin) * ScaleX
                            For i = 0 To i
                                XstartAxis = imin - A3 * (i + 1) - Axb0 - Axb0 * i
                                MyG(i).CustomLocateZeroX = True
                                MyG(i).CustomLocation.X = XstartAxis + Math.Abs(MyG(i).Xmin) * MyG(i).ScaleX
                                MODgraphs.DrawXAxis(g, XstartAxis, YofWall, MyG(i), MyFontTitle, MyFont)
                            Next

                        Case 1
                            ' In this branch imin holds no Xo; the offset comes in through
                            ' XstartWall when the start is worked out below.
                            imin = (PositionLeftWallResultsX - MyGS.Xmin) * ScaleX - Axb0
                            If Windex = 1 Then imin = (PositionRightWallResultsX - MyGS.Xmin) * ScaleX - Axb0
                            For i = 0 To i
                                XstartAxis = imin + XstartWall + A3 * i + Axb0 + Axb0 * i
                                MyG(i).CustomLocateZeroX = True
                                MyG(i).CustomLocation.X = XstartAxis + Math.Abs(MyG(i).Xmin) * MyG(i).ScaleX
                                MODgraphs.DrawXAxis(g, XstartAxis, YofWall, MyG(i), MyFontTitle, MyFont)
                            Next
                    End Select
                End If

            End If

        End Sub

    End Class

End Module

End Namespace
