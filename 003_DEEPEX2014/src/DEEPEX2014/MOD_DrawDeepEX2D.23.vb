' Builds one horizontal result axis for each group of selected wall diagrams in a construction
' stage, then draws those axes near the top of the wall. It first takes pixel anchors from the
' wall and project geometry and works out how much width the chosen stacking mode leaves free. It
' then lists axis type codes and loops over axes and walls, widening a min/max range from stored
' stage results, snapping it to the grid and filling a graph setting. MyG and AxType are returned
' filled, MyDrawMyResults entries 30 to 32 are overwritten, and MODgraphs.DrawXAxis does the
' drawing only when a wall is active.
Imports System.Math
Imports DEEPEX2014.MOD_MicroTunnelHYDcalculator

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' MyN selects the stage column in every result array, and Windex selects the wall in
        ''' DS.Staging. StackType places the axes to the left (-1), below (0) or right (1) of the
        ''' wall. AxType and MyG are resized here and returned filled, one entry per axis. When
        ''' MyGbase is given, each axis copies its horizontal scale from the entry with the same
        ''' index, so MyGbase must have at least as many entries as axes are built.
        ''' </summary>
        Public Shared Sub Draw_MyXaxis(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef g As Graphics, MyN As Integer, ByRef MyG() As MODgraphs.GraphSetting, MyGS As MODgraphs.GraphSetting, ByRef AxType() As Integer, Xo As Integer, Yo As Integer, CheckALL As Boolean, Windex As Integer, ByRef MyInfo As MODprojectInfo.ProjectInformation, ByRef StackType As Integer, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyDrawMyResults() As Boolean, ByRef BoringTableWidth As Integer, Optional ByRef MyGbase() As MODgraphs.GraphSetting = Nothing)
            Dim i As Integer
            ' These bound the wall loop used for range finding. They are reset later from
            ' CheckALL, so these first values are only placeholders.
            Dim StartWindex As Integer = Windex
            Dim EndWindex As Integer = Windex
            Dim numaxis As Integer
            Dim j As Integer
            Dim MyMin As Double
            Dim MyMax As Double
            Dim MyVal1 As Double
            Dim MyVal2 As Double
            Dim unitLabel As String = " "
            ' Project units are multiplied by these to get pixels. The vertical scale is also
            ' copied into every result axis so the axes line up with the section drawing.
            Dim MyscaleX As Double = MyGS.ScaleX
            Dim MyscaleY As Double = MyGS.ScaleY
            Dim Xaxis As Integer
            Dim XaxisR As Integer
            Dim Yaxis As Integer
            Dim w As Integer
            Dim XaxisL As Integer
            Dim XaxisStart As Integer
            Dim LeftTextMaxLen As Integer
            Dim AxisMaxLen As Integer
            ' Holds one flag per axis, set True after the first wall pass for that axis. Later
            ' walls then skip the default range and label and keep widening the range already
            ' found.
            Dim IsSaneSet() As Boolean
            Dim myBrush As New SolidBrush(Color.Black)
            Dim MyMinX As Double
            Dim MyMaxX As Double
            ' Pixel offset subtracted from the wall position when a below-stacked axis scale is
            ' recomputed. It stays 0 for side stacking.
            Dim MyScaleXstring As Double = 0.0

            ' Pixel column of the project's left edge, measured from the section origin MyGS.Xmin.
            ' The right-stacked layout adds it to the wall position.
            XaxisStart = CInt(Xo + (DS.ProjectInfo.Left - MyGS.Xmin) * MyscaleX)
            ' YH is the elevation the axes hang from. It starts at the wall top, and the
            ' wall-element top is used instead when wall elements exist. Any exception while
            ' reading the elements falls back to the wall top, so a malformed element list never
            ' stops the drawing.
            Dim YH As Double = DS.Staging(Windex).MyWall.Top
            Try
                If DS.WallElements IsNot Nothing Then
                    YH = DS.WallElements(0).WallElementsTopEL(DS.Staging(Windex).MyWall, DS.WallElements, Windex)
                Else
                    YH = DS.Staging(Windex).MyWall.Top
                End If
            Catch ex As Exception
                YH = DS.Staging(Windex).MyWall.Top
            End Try
            ' An optional user offset moves the axis elevation up or down by a fixed amount in
            ' project length units.
            If DS.UseCustomResultAxisElevation Then
                YH += DS.CustomAxisElevationDifference
            End If
            ' Screen Y grows downward, so a higher elevation YH gives a smaller pixel Y. For
            ' example, Yo=40, Ymax=10, YH=8 and scaleY=20 give 40+2*20=80.
            Yaxis = CInt(Yo + (MyGS.Ymax - YH) * MyscaleY)
            ' Wall pixel column measured from ProjectInfo.Left rather than MyGS.Xmin. Both the
            ' below-stacked scale and the right-stacked offsets start from it.
            Xaxis = CInt(Xo + ((DS.Staging(Windex).MyWall.X - DS.ProjectInfo.Left)) * MyscaleX)
            ' Right edge of the project in pixels, which limits how far a below-stacked axis may
            ' reach.
            XaxisR = CInt(Xo + (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * MyscaleX)

            ' When all walls are handled together, the first wall's axes may reach only two thirds
            ' of the way to the second wall. The code indexes Staging from 0 to GetNumberOfWalls,
            ' so a count above zero means a second wall at index 1 exists.
            If CheckALL = True Then
                If DS.GetNumberOfWalls > 0 Then
                    Select Case Windex
                        Case 0
                            XaxisR = CInt(Min(CDbl(XaxisR), Xo + (DS.Staging(0).MyWall.X + (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * 2 / 3 - MyGS.Xmin) * MyscaleX))
                    End Select
                End If
            End If
            ' Fixed pixel gap kept between the wall and the first axis, and between neighbouring
            ' axes. It is also the smallest width left for axes after a boring table is
            ' subtracted.
            Dim MinimumOffset As Integer = 50
            ' LeftTextMaxLen becomes the pixel width free for all side-stacked axes together. Each
            ' branch starts from the room on one side of the first wall and shrinks it to the room
            ' at every other wall, so the axes fit whichever wall is tightest.
            Select Case StackType
                Case -1
                    ' Left side
                    MyMinX = DS.Staging(0).S(MyN).SurfaceL(0).X
                    ' Room on the left runs from the first point of the stage's left ground
                    ' surface to the wall, minus the gap. For example, 12 units at 10 px per unit
                    ' give 120-50=70 px.
                    LeftTextMaxLen = CInt((DS.Staging(0).MyWall.X - MyMinX) * MyscaleX - MinimumOffset)

                    If DS.GetNumberOfWalls > 0 Then
                        ' Every further wall limits the width to the space between it and its
                        ' right soil limit.
                        For j = 1 To DS.GetNumberOfWalls
                            MyMaxX = DS.Staging(j).S(0).GetRightXLimit
                            LeftTextMaxLen = Min(LeftTextMaxLen, CInt((MyMaxX - DS.Staging(j).MyWall.X) * MyscaleX - MinimumOffset))
                        Next
                    End If
                    ' left side of the boring
                    If ShowBoringOnSide >= MOD_BoringClass.BoringShow_OnSide Then
                        ' A boring table shown beside the section takes up part of the free width.
                        ' The result is floored at MinimumOffset, so it stays positive even when
                        ' the table is wider than the gap.
                        LeftTextMaxLen -= BoringTableWidth
                        LeftTextMaxLen = Max(LeftTextMaxLen, MinimumOffset)
                    End If
                ' Below-stacking uses the whole project width. AxisMaxLen is set here directly
                ' because the later per-axis split applies only to side stacking.
                Case 0
                    'I can also have the wall near the left side of the plot
                    MyMinX = DS.ProjectInfo.Left
                    MyMaxX = DS.ProjectInfo.Right
                    MyScaleXstring = 20
                    ' With one wall, the smaller of the left and right room is kept, after the
                    ' boring table is taken off the left side.
                    If DS.GetNumberOfWalls = 0 Then
                        LeftTextMaxLen = CInt((DS.Staging(0).MyWall.X - MyMinX) * MyscaleX - MinimumOffset)
                        'left side of the boring
                        If ShowBoringOnSide >= MOD_BoringClass.BoringShow_OnSide Then
                            LeftTextMaxLen -= BoringTableWidth
                            LeftTextMaxLen = Max(LeftTextMaxLen, MinimumOffset)
                        End If

                        LeftTextMaxLen = Min(LeftTextMaxLen, CInt((MyMaxX - DS.Staging(0).MyWall.X) * MyscaleX - MinimumOffset))
                        AxisMaxLen = Max(LeftTextMaxLen, MinimumOffset)
                    Else
                        ' With several walls, the width is also capped by the pixel distance
                        ' between the first two walls. The axis length is then floored at 80 px
                        ' instead of 50.
                        LeftTextMaxLen = CInt((DS.Staging(0).MyWall.X - MyMinX) * MyscaleX - MinimumOffset)
                        For j = 1 To DS.GetNumberOfWalls
                            MyMaxX = DS.Staging(j).S(0).GetRightXLimit
                            LeftTextMaxLen = Min(LeftTextMaxLen, CInt((MyMaxX - DS.Staging(j).MyWall.X) * MyscaleX - MinimumOffset))
                            LeftTextMaxLen = Min(LeftTextMaxLen, CInt((DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * MyscaleX - MinimumOffset))
                        Next
                        AxisMaxLen = Max(LeftTextMaxLen, 80)

                        ' With two or more walls, the right limit for the below-stacked axes is
                        ' the midpoint between the first two walls.
                        XaxisR = CInt(Xo + (DS.Staging(0).MyWall.X + 0.5 * (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) - DS.ProjectInfo.Left) * MyscaleX)
                        ' For the second wall, the offset used when rescaling becomes the full
                        ' pixel distance between the two walls. The scale is then measured from
                        ' the first wall's side.
                        If Windex = 1 Then MyScaleXstring = (DS.Staging(1).MyWall.X - DS.Staging(0).MyWall.X) * MyscaleX
                    End If


                ' Right stacking starts from the room between the first wall and the project's
                ' right edge. When further walls exist, that starting value is replaced by the
                ' left-surface room and then capped at each wall's right limit.
                Case 1
                    'Right Side
                    MyMaxX = DS.ProjectInfo.Right
                    LeftTextMaxLen = CInt((MyMaxX - DS.Staging(0).MyWall.X) * MyscaleX - MinimumOffset)
                    If DS.GetNumberOfWalls > 0 Then
                        MyMinX = DS.Staging(0).S(MyN).SurfaceL(0).X
                        LeftTextMaxLen = CInt((DS.Staging(0).MyWall.X - MyMinX) * MyscaleX - MinimumOffset)

                        For j = 1 To DS.GetNumberOfWalls
                            MyMaxX = DS.Staging(j).S(0).GetRightXLimit
                            LeftTextMaxLen = Min(LeftTextMaxLen, CInt((MyMaxX - DS.Staging(1).MyWall.X) * MyscaleX - MinimumOffset))
                        Next
                    End If

                    If ShowBoringOnSide >= MOD_BoringClass.BoringShow_OnSide Then
                        LeftTextMaxLen -= BoringTableWidth
                        LeftTextMaxLen = Max(LeftTextMaxLen, MinimumOffset)
                    End If
                    ' A second or later wall whose section stacks its left-wall results on the
                    ' left is sized like case -1, but only against this wall's own right limit.
                    If Windex >= 1 And DS.StackDiagramsTypeL = -1 Then
                        ' The same as in case -1
                        MyMinX = DS.Staging(0).S(MyN).SurfaceL(0).X
                        LeftTextMaxLen = CInt((DS.Staging(0).MyWall.X - MyMinX) * MyscaleX - MinimumOffset)
                        If DS.GetNumberOfWalls > 0 Then
                            MyMaxX = DS.Staging(Windex).S(0).GetRightXLimit
                            LeftTextMaxLen = Min(LeftTextMaxLen, CInt((MyMaxX - DS.Staging(Windex).MyWall.X) * MyscaleX - MinimumOffset))
                        End If
                        If ShowBoringOnSide >= MOD_BoringClass.BoringShow_OnSide Then
                            LeftTextMaxLen -= BoringTableWidth
                            LeftTextMaxLen = Max(LeftTextMaxLen, MinimumOffset)
                        End If
                    End If

            End Select

            ' numaxis ends as the last axis index, or -1 when nothing is selected. All
            ' pressure-like results listed below share one axis with code 0, so any one of them
            ' just sets numaxis to 0.
            numaxis = -1
            If MyDrawMyResults(0) = True Then
                'Active Pressure
                numaxis = 0
            End If
            If MyDrawMyResults(1) = True Then
                'Shear force
                numaxis = 0
            End If
            If MyDrawMyResults(2) = True Then
                'Normal force
                numaxis = 0
            End If
            If MyDrawMyResults(3) = True Then
                'Water pressure
                numaxis = 0
            End If
            If MyDrawMyResults(4) = True Then
                'Net pressures
                numaxis = 0
            End If
            If MyDrawMyResults(6) = True Then
                'Water pressure applied on the wall
                numaxis = 0
            End If
            If MyDrawMyResults(7) = True Then
                'Water Flow
                numaxis = 0
            End If
            If MyDrawMyResults(23) = True Then
                'Equivalent Pressure
                numaxis = 0
            End If
            If MyDrawMyResults(39) = True Then
                'Apparent Pressure
                numaxis = 0
            End If
            If MyDrawMyResults(40) = True Then
                'Active Shear
                numaxis = 0
            End If
            If MyDrawMyResults(49) = True Then
                'Wave Pressure
                numaxis = 0
            End If
            ' The shared pressure axis, when present, always takes index 0, ahead of every other
            ' axis.
            If numaxis >= 0 Then
                ReDim Preserve AxType(numaxis)
                AxType(numaxis) = 0
            End If

            ' Results 8, 9 and 10 map to axis codes 1, 2 and 3 (i-7). Each selected one appends a
            ' new axis.
            For i = 8 To 10
                If MyDrawMyResults(i) = True And i <> 23 Then
                    numaxis += 1
                    ReDim Preserve AxType(numaxis)
                    AxType(numaxis) = i - 7
                End If
            Next

            ' Result 28 or result 35, or both together, produce a single axis with code 4. The
            ' label is chosen later from which of the two is set.
            If MyDrawMyResults(28) = True Or MyDrawMyResults(35) = True Then
                numaxis += 1
                ReDim Preserve AxType(numaxis)
                AxType(numaxis) = 4
            End If
            ' Result 29 adds the hydraulic gradient axis with code 5.
            If MyDrawMyResults(29) = True Then
                numaxis += 1
                ReDim Preserve AxType(numaxis)
                AxType(numaxis) = 5
            End If

            ' Entries 30 to 32 are always rewritten from the module-level ratio switches before
            ' they are read. The caller's array therefore holds these values after the call.
            If Show_WallRatiosAsDiagrams Then
                MyDrawMyResults(30) = Show_Ratio_Combined
                MyDrawMyResults(31) = Show_Ratio_Moment
                MyDrawMyResults(32) = Show_Ratio_Shear
            Else
                MyDrawMyResults(30) = False
                MyDrawMyResults(31) = False
                MyDrawMyResults(32) = False
            End If

            If MyDrawMyResults(30) = True Or MyDrawMyResults(31) = True Or MyDrawMyResults(32) = True Then
                'Wall Ratios
                numaxis += 1
                ReDim Preserve AxType(numaxis)
                AxType(numaxis) = 6
            End If

            ' The shear strength axis (code 7) is added only when the section uses springs, even
            ' if result 36 is selected.
            If MyDrawMyResults(36) = True And DS.UseSprings Then
                'shear strenght
                numaxis += 1
                ReDim Preserve AxType(numaxis)
                AxType(numaxis) = 7
            End If
            ' The free side width, less one gap, is split evenly among the axes, and 30 px is kept
            ' between them. For example, LeftTextMaxLen=400 with three axes gives 350/3-30≈87 px,
            ' and no axis is shorter than 40 px.
            If StackType <> 0 And numaxis >= 0 Then
                AxisMaxLen = CInt(((LeftTextMaxLen - MinimumOffset)) / (numaxis + 1) - 30)
                AxisMaxLen = Max(AxisMaxLen, 40)
            End If
            ' With numaxis=-1 this makes an empty array, and the axis loop below does not run.
            ReDim IsSaneSet(numaxis)


            For i = 0 To numaxis
                IsSaneSet(i) = False
            Next
            ' CheckALL widens the range search to every wall, so axes that share a layout share
            ' one scale.
            If CheckALL = True Then
                StartWindex = 0
                EndWindex = DS.GetNumberOfWalls
            Else
                StartWindex = Windex
                EndWindex = Windex
            End If

            ' Cleared when the first ultimate-moment entry converts to the text "NaN". Ultimate
            ' moments are then left out of the moment range.
            Dim ISsane As Boolean = True
            If numaxis >= 0 Then
                ' MyG is resized to the axis count, keeping existing entries. For each axis the
                ' wall loop accumulates MyMin and MyMax. The snapping and settings that follow run
                ' once per wall, so the last pass covers every wall's values.
                ReDim Preserve MyG(numaxis)
                For j = 0 To numaxis
                    For w = StartWindex To EndWindex
                        Select Case AxType(j)
                            ' Defaults give a small range that is kept when results are tiny,
                            ' together with grid spacing and unit text. Unit system 1 uses fixed
                            ' imperial labels, and higher systems take the unit string from the
                            ' project info.
                            Case 0
                                'pressure
                                If IsSaneSet(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 1 ' ksf
                                            MyMax = 1
                                            MyG(j).MajorGridX = 1
                                            MyG(j).MinorGridX = 0.25
                                            unitLabel = "(ksf)"
                                        Case Is >= 2
                                            MyMin = 10 'KN/m2
                                            MyMax = 10
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                            unitLabel = "(" & MyInfo.UnitS & ")"
                                    End Select
                                    ' LangNumber 1 selects the Italian captions. Every other value
                                    ' uses English.
                                    If LangNumber <> 1 Then
                                        unitLabel = "Pressures " & unitLabel
                                    Else
                                        unitLabel = "Pressioni " & unitLabel
                                    End If
                                End If
                                ' Left-side values are negated and pushed into MyMin, and
                                ' right-side values into MyMax. Left results therefore plot on the
                                ' negative side of the axis.
                                For i = 0 To DS.Staging(w).Wres.SpLI.GetUpperBound(0)
                                    'active pressure
                                    If MyDrawMyResults(0) = True Then
                                        MyVal1 = DS.Staging(w).Wres.SpLI(i).R(MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal1 = DS.Staging(w).Wres.SpLJ(i).R(MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.SpRI(i).R(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                        MyVal2 = DS.Staging(w).Wres.SpRJ(i).R(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    If MyDrawMyResults(1) = True Then
                                        MyVal1 = DS.Staging(w).Wres.SvTL(i, MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.SvTR(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    If MyDrawMyResults(2) = True Then
                                        MyVal1 = DS.Staging(w).Wres.SvL(i, MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.SvR(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    ' Both the minimum and the maximum are fed from the same
                                    ' negated left water values, so the range covers these values
                                    ' whatever their sign.
                                    If MyDrawMyResults(3) = True Then
                                        'water pressure at wall
                                        MyVal1 = -DS.Staging(w).Wres.WIL(i, MyN)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyVal1 = -DS.Staging(w).Wres.WJL(i, MyN)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyVal2 = -DS.Staging(w).Wres.WIL(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                        MyVal2 = -DS.Staging(w).Wres.WJL(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    ' Net pressure is used with its own sign on both bounds.
                                    If MyDrawMyResults(4) = True Then
                                        'net pressure 
                                        MyVal1 = DS.Staging(w).Wres.Wnet(i, MyN)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.Wnet(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    If MyDrawMyResults(6) = True Then
                                        'water 
                                        MyVal1 = DS.Staging(w).Wres.WpresL(i, MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.WpresR(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    If MyDrawMyResults(7) = True Then
                                        'flow
                                        MyVal1 = DS.Staging(w).Wres.QpresI(i, MyN)
                                        MyVal2 = DS.Staging(w).Wres.QpresJ(i, MyN)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyMin = Min(-MyVal2, MyMin)
                                        MyMax = Max(MyVal1, MyMax)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    ' Equivalent and apparent pressures are negated before
                                    ' entering both bounds, so their range is always in mirrored
                                    ' sign.
                                    If MyDrawMyResults(23) = True Then
                                        'Equivalent Soil Pressures Without Water's
                                        MyVal1 = DS.Staging(w).Wres.EQI(i, MyN)
                                        MyVal2 = DS.Staging(w).Wres.EQJ(i, MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyMin = Min(-MyVal2, MyMin)
                                        MyMax = Max(-MyVal1, MyMax)
                                        MyMax = Max(-MyVal2, MyMax)
                                    End If
                                    If MyDrawMyResults(39) = True Then
                                        MyVal1 = DS.Staging(w).Wres.TotalApparentEnv(MyN).PressI(i)
                                        MyVal2 = DS.Staging(w).Wres.TotalApparentEnv(MyN).PressJ(i)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyMin = Min(-MyVal2, MyMin)
                                        MyMax = Max(-MyVal1, MyMax)
                                        MyMax = Max(-MyVal2, MyMax)
                                    End If
                                    If MyDrawMyResults(40) = True Then
                                        'active Shear
                                        MyVal1 = DS.Staging(w).Wres.SpLI(i).Sht(MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal1 = DS.Staging(w).Wres.SpLJ(i).Sht(MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.SpRI(i).Sht(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                        MyVal2 = DS.Staging(w).Wres.SpRJ(i).Sht(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                    ' Wave pressure on each side widens both bounds with its own
                                    ' sign.
                                    If MyDrawMyResults(49) Then
                                        MyVal1 = DS.Staging(w).Wres.uWaveL(i, MyN)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.uWaveL(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                        MyVal1 = DS.Staging(w).Wres.uWaveR(i, MyN)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyVal2 = DS.Staging(w).Wres.uWaveR(i, MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                Next
                                ' With the finite element option on and flow selected, each
                                ' visible tunnel widens MyMin and MyMax through its own
                                ' ReturnMaxQxABS.
                                If Enable_FEM = True Then
                                    If MyDrawMyResults(7) = True Then
                                        If Not HideTunnelsFEM Then
                                            For Each MyTunnel In DS.TunnelInstances
                                                MyTunnel.ReturnMaxQxABS(MyN, MyMax, MyMin)
                                            Next
                                        End If
                                    End If

                                End If
                            ' Axis code 1 is labelled as bending moment per unit length. Every
                            ' stored moment is divided by the wall spacing S before it is
                            ' compared.
                            Case 1
                                'Bp Shear Bar Tensile Force'
                                If IsSaneSet(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 10 ' kip/ft
                                            MyMax = 10 ' kip/ft
                                            unitLabel = "(k-ft/ft)"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                        Case Is >= 2
                                            MyMin = 100
                                            MyMax = 25
                                            unitLabel = "(" & MyInfo.UnitM & "/" & MyInfo.UnitL & ")"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                    End Select
                                    If LangNumber <> 1 Then
                                        unitLabel = "Moment " & unitLabel
                                    Else
                                        unitLabel = "Momento " & unitLabel
                                    End If

                                    ' The unit defaults above are replaced by this stage's stored
                                    ' extremes, so for this axis only the grid and label defaults
                                    ' remain.
                                    MyMax = DS.Staging(w).Wres.RES.MmaxST(MyN) / (DS.Staging(w).Wres.S)
                                    MyMin = DS.Staging(w).Wres.RES.MminST(MyN) / (DS.Staging(w).Wres.S)
                                End If
                                MyG(j).UseMinorGridX = True
                                ' Row 0 of the ultimate moment array is checked through its text
                                ' form. "NaN" there turns off the ultimate-capacity bounds for
                                ' this pass.
                                Dim MyV As String = (DS.Staging(w).Wres.RES.MultL(0, MyN).ToString)
                                If MyV = "NaN" Then
                                    ISsane = False
                                End If
                                MyMax = CDbl((Max(DS.Staging(w).Wres.RES.MmaxST(MyN) / (DS.Staging(w).Wres.S), MyMax)))
                                MyMin = CDbl((Min(DS.Staging(w).Wres.RES.MminST(MyN) / (DS.Staging(w).Wres.S), MyMin)))
                                ' Stage envelopes and global envelopes widen the range by their
                                ' positive maximum and negative minimum, again divided by S.
                                If Show_Envelopes Then
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.RES.MmaxP / (DS.Staging(w).Wres.S), MyMax)))
                                    MyMin = CDbl((Min(DS.Staging(w).Wres.RES.MmaxN / (DS.Staging(w).Wres.S), MyMin)))
                                End If
                                If Show_GlobalEnvelopes Then
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.RES.MmaxPglobal / (DS.Staging(w).Wres.S), MyMax)))
                                    MyMin = CDbl((Min(DS.Staging(w).Wres.RES.MmaxNglobal / (DS.Staging(w).Wres.S), MyMin)))
                                End If

                                ' For each row with a real moment, the negated moment widens both
                                ' bounds. When ISsane is set, the left ultimate moment (negated)
                                ' widens the minimum and the right ultimate moment widens the
                                ' maximum. ISsane is then reset for the next wall.
                                If Show_CapacityM Then
                                    For i = 0 To DS.Staging(w).Wres.RES.M.GetUpperBound(0)
                                        If Double.IsNaN(DS.Staging(w).Wres.RES.M(i, MyN)) = False Then
                                            MyVal1 = -(DS.Staging(w).Wres.RES.M(i, MyN) / (DS.Staging(w).Wres.S))
                                            MyMin = Min(MyVal1, MyMin)
                                            If ISsane = True Then MyMin = CDbl((Min(-DS.Staging(w).Wres.RES.MultL(i, MyN) / (DS.Staging(w).Wres.S), MyMin)))
                                            MyMax = Max(MyVal1, MyMax)
                                            If ISsane = True Then MyMax = CDbl((Max(DS.Staging(w).Wres.RES.MultR(i, MyN) / (DS.Staging(w).Wres.S), MyMax)))
                                        End If
                                    Next
                                    ISsane = True
                                End If
                                'also find the critical moment on elements and carryover the pressures (neg) (I have to do this only if there is at least one stage active)

                                MOD_WallElements.WallElement_ReturnCriticalValues(MyMin, MyMax, 1, MyN, DS.WallElements, w, False, Show_Envelopes, Show_GlobalEnvelopes, Show_CapacityM, False, P3)
                                ' Before this, the wall elements' critical values, under the same
                                ' envelope and capacity switches, have widened the range. In
                                ' imperial units, a range under 10 on either side switches to 5/1
                                ' gridding so a small diagram still gets several ticks.
                                Select Case MyInfo.UnitSystem
                                    Case 1
                                        If Abs(MyMin) < 10 Or Abs(MyMax) < 10 Then
                                            MyG(j).MajorGridX = 5
                                            MyG(j).MinorGridX = 1
                                        End If
                                End Select
                                ' Finite element support results are scaled by 1.5 before they
                                ' widen the range. Support types in the list are skipped, and
                                ' sup.FEMres must have an entry for stage MyN. Results from
                                ' Supports are divided by sup.S, while those from SupportElements
                                ' are not.
                                If DS.UseFE Then
                                    If MyDrawMyResults(13) = True Then
                                        'supports
                                        Dim supportList As New List(Of Integer) From {0, 4, 9, 10, 8}
                                        For Each sup In DS.Supports
                                            If supportList.Contains(sup.Type) = False Then
                                                If sup.FEMres IsNot Nothing Then
                                                    If sup.FEMres(MyN).Mt IsNot Nothing Then
                                                        MyMin = Min(MyMin, 1.5 * sup.FEMres(MyN).Mmin / sup.S)
                                                        MyMax = Max(MyMax, 1.5 * sup.FEMres(MyN).Mmax() / sup.S)
                                                    End If
                                                End If
                                            End If
                                        Next
                                        For Each sup In DS.SupportElements
                                            If sup.FEMres IsNot Nothing Then
                                                If sup.FEMres(MyN).Mt IsNot Nothing Then
                                                    MyMin = Min(MyMin, 1.5 * sup.FEMres(MyN).Mmin())
                                                    MyMax = Max(MyMax, 1.5 * sup.FEMres(MyN).Mmax())
                                                End If
                                            End If
                                        Next

                                    End If
                                    If Not HideTunnelsFEM Then
                                        For Each MyTunnel In DS.TunnelInstances
                                            ' Each visible tunnel's moments are likewise taken at
                                            ' 1.5 times their stage extremes.
                                            MyMin = Min(MyMin, 1.5 * MyTunnel.Mmin(MyN))
                                            MyMax = Max(MyMax, 1.5 * MyTunnel.Mmax(MyN))
                                        Next
                                    End If
                                    ' Hydraulic fracture results can only raise the maximum, never
                                    ' lower the minimum.
                                    If DS.HydFractureRES IsNot Nothing Then
                                        If DS.HydFractureRES.Count > 0 Then
                                            MyMax = Max(MyMax, HYDfractureStageResultHolder.ReturnMaxMoment(DS.HydFractureRES))
                                        End If
                                    End If
                                End If
                            ' Axis code 2 covers shear per unit length. The imperial and metric
                            ' defaults differ in both range and grid.
                            Case 2

                                'Point 1 Shear force
                                If IsSaneSet(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 10 'kip/ft
                                            MyMax = 10 'kip/ft
                                            unitLabel = "(k/ft)"
                                            MyG(j).MajorGridX = 10
                                            MyG(j).MinorGridX = 5
                                        Case Is >= 2
                                            MyMin = 50 'shear
                                            MyMax = 10 'shear
                                            unitLabel = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")" '"(KN/m)"
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                    End Select
                                    If LangNumber <> 1 Then
                                        unitLabel = "Shear " & unitLabel
                                    Else
                                        unitLabel = "Taglio " & unitLabel
                                    End If
                                End If
                                ' Rows whose end-J shear is NaN are skipped whole, so that row's
                                ' end-I shear is skipped as well.
                                For i = 0 To DS.Staging(w).Wres.RES.VJ.GetUpperBound(0)
                                    If Double.IsNaN(DS.Staging(w).Wres.RES.VJ(i, MyN)) = False Then
                                        MyVal1 = DS.Staging(w).Wres.RES.VJ(i, MyN) / (DS.Staging(w).Wres.S)
                                        MyMin = Min(MyVal1, MyMin)
                                        MyMax = Max(MyVal1, MyMax)
                                        MyVal2 = DS.Staging(w).Wres.RES.VI(i, MyN) / (DS.Staging(w).Wres.S)
                                        MyMin = Min(MyVal2, MyMin)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                Next
                                If Show_Envelopes Then
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.RES.VmaxP / (DS.Staging(w).Wres.S), MyMax)))
                                    MyMin = CDbl((Min(DS.Staging(w).Wres.RES.VmaxN / (DS.Staging(w).Wres.S), MyMin)))
                                End If
                                If Show_GlobalEnvelopes Then
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.RES.VmaxGlobal / (DS.Staging(w).Wres.S), MyMax)))
                                    MyMin = CDbl((Min(DS.Staging(w).Wres.RES.VminGlobal / (DS.Staging(w).Wres.S), MyMin)))
                                End If
                                ' Capacity rows take the negated left ultimate shear into the
                                ' minimum and the right ultimate shear into the maximum, each
                                ' divided by S.
                                If Show_CapacityV Then
                                    For i = 0 To DS.Staging(w).Wres.RES.VultL.GetUpperBound(0)
                                        If Double.IsNaN(DS.Staging(w).Wres.RES.VultL(i, MyN)) = False Then
                                            MyMin = CDbl((Min(-DS.Staging(w).Wres.RES.VultL(i, MyN) / (DS.Staging(w).Wres.S), MyMin)))
                                            MyMax = Max(MyVal1, MyMax)
                                            MyMax = CDbl((Max(DS.Staging(w).Wres.RES.VultR(i, MyN) / (DS.Staging(w).Wres.S), MyMax)))
                                        End If
                                    Next
                                End If


                                ' Wall elements add their critical shear, using code 2 and the
                                ' shear capacity switch.
                                MOD_WallElements.WallElement_ReturnCriticalValues(MyMin, MyMax, 2, MyN, DS.WallElements, w, False, Show_Envelopes, Show_GlobalEnvelopes, Show_CapacityV, False, P3)

                                If DS.UseFE Then
                                    If MyDrawMyResults(13) = True Then
                                        'supports
                                        Dim supportList As New List(Of Integer) From {0, 4, 9, 10, 8}
                                        For Each sup In DS.Supports
                                            If supportList.Contains(sup.Type) = False Then
                                                If sup.FEMres IsNot Nothing Then
                                                    If sup.FEMres(MyN).Qt IsNot Nothing Then
                                                        MyMin = Min(MyMin, 1.5 * sup.FEMres(MyN).Vmin())
                                                        MyMax = Max(MyMax, 1.5 * sup.FEMres(MyN).Vmax())
                                                    End If
                                                End If
                                            End If
                                        Next
                                        For Each sup In DS.SupportElements
                                            If sup.FEMres IsNot Nothing Then
                                                If sup.FEMres(MyN).Qt IsNot Nothing Then
                                                    MyMin = Min(MyMin, 1.5 * sup.FEMres(MyN).Vmin())
                                                    MyMax = Max(MyMax, 1.5 * sup.FEMres(MyN).Vmax())
                                                End If
                                            End If
                                        Next

                                    End If

                                    If Not HideTunnelsFEM Then
                                        For Each MyTunnel In DS.TunnelInstances
                                            MyMin = Min(MyMin, 1.5 * MyTunnel.shearmin(MyN))
                                            MyMax = Max(MyMax, 1.5 * MyTunnel.shearmax(MyN))
                                        Next
                                    End If
                                End If
                            ' Axis code 3 is wall deflection. Unit system 1 starts at ±1 with
                            ' 1/0.25 gridding.
                            Case 3
                                'Displacement
                                If IsSaneSet(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 1
                                            MyMax = 1
                                            unitLabel = "(inch)"
                                            MyG(j).MajorGridX = 1
                                            MyG(j).MinorGridX = 0.25
                                        Case Is >= 2
                                            MyMin = 2
                                            MyMax = 0.5
                                            unitLabel = "(" & MyInfo.UnitD & ")"
                                            MyG(j).MajorGridX = 2
                                            MyG(j).MinorGridX = 0.5
                                    End Select
                                    ' Unit system 6 overrides the general defaults with a much
                                    ' finer range and grid.
                                    If MyInfo.UnitSystem = 6 Then
                                        MyMin = 0.1
                                        MyMax = 0.1
                                        unitLabel = "(" & MyInfo.UnitD & ")"
                                        MyG(j).MajorGridX = 0.05
                                        MyG(j).MinorGridX = 0.01
                                    End If
                                    If LangNumber <> 1 Then
                                        unitLabel = "Deflection " & unitLabel
                                    Else
                                        unitLabel = "Deformata " & unitLabel
                                    End If
                                End If

                                'find max and min on each layer
                                For i = 0 To DS.Staging(w).Wres.dx.GetUpperBound(0)
                                    ' Each row's horizontal displacement for the stage widens both
                                    ' bounds directly, without dividing by spacing.
                                    MyVal1 = DS.Staging(w).Wres.dx(i, MyN)
                                    MyMin = Min(MyVal1, MyMin)
                                    MyMax = Max(MyVal1, MyMax)
                                Next

                                ' DXmax/DXmin are single stage envelope values. The global
                                ' envelope is scanned row by row, with its negative curve feeding
                                ' the minimum and its positive curve the maximum.
                                If Show_Envelopes Then
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.DXmax, MyMax)))
                                    MyMin = CDbl((Min(DS.Staging(w).Wres.DXmin, MyMin)))
                                End If
                                If Show_GlobalEnvelopes Then
                                    For i = 0 To DS.Staging(w).Wres.dx.GetUpperBound(0)
                                        MyMin = Min(DS.Staging(w).Wres.DXenvNglobal(i), MyMin)
                                        MyMax = Max(DS.Staging(w).Wres.DXenvPglobal(i), MyMax)
                                    Next
                                End If

                                ' Grid spacing grows in two steps: above 10 it becomes 10/1, above
                                ' 30 it becomes 30/5. For example, a peak of 45 ends with major 30
                                ' and minor 5.
                                If Abs(MyMin) > 10 Or Abs(MyMax) > 10 Then
                                    MyG(j).MajorGridX = 10
                                    MyG(j).MinorGridX = 1
                                End If
                                If Abs(MyMin) > 30 Or Abs(MyMax) > 30 Then
                                    MyG(j).MajorGridX = 30
                                    MyG(j).MinorGridX = 5
                                End If

                                ' Both the horizontal and vertical displacement extremes of the
                                ' finite element supports feed the same axis. Supports and
                                ' SupportElements are each scanned twice, once for dx and once for
                                ' dz.
                                If DS.UseFE Then
                                    If MyDrawMyResults(13) = True Then
                                        For Each SUP In DS.Supports
                                            If SUP.FEMres IsNot Nothing Then
                                                If SUP.FEMres(MyN).dx IsNot Nothing Then
                                                    MyMin = Min(MyMin, SUP.FEMres(MyN).Dxmin)
                                                    MyMax = Max(MyMax, SUP.FEMres(MyN).Dxmax)
                                                End If
                                            End If
                                        Next
                                        For Each SUP In DS.Supports
                                            If SUP.FEMres IsNot Nothing Then
                                                If SUP.FEMres(MyN).dz IsNot Nothing Then
                                                    MyMin = Min(MyMin, SUP.FEMres(MyN).Dzmin)
                                                    MyMax = Max(MyMax, SUP.FEMres(MyN).Dzmax)
                                                End If
                                            End If
                                        Next
                                        For Each SUP In DS.SupportElements
                                            If SUP.FEMres IsNot Nothing Then
                                                If SUP.FEMres(MyN).dx IsNot Nothing Then
                                                    MyMin = Min(MyMin, SUP.FEMres(MyN).Dxmin)
                                                    MyMax = Max(MyMax, SUP.FEMres(MyN).Dxmax)
                                                End If
                                            End If
                                        Next
                                        For Each SUP In DS.SupportElements
                                            If SUP.FEMres IsNot Nothing Then
                                                If SUP.FEMres(MyN).dz IsNot Nothing Then
                                                    MyMin = Min(MyMin, SUP.FEMres(MyN).Dzmin)
                                                    MyMax = Max(MyMax, SUP.FEMres(MyN).Dzmax)
                                                End If
                                            End If
                                        Next
                                    End If
                                    If Not HideTunnelsFEM Then
                                        For Each MyTunnel In DS.TunnelInstances
                                            MyMin = Min(MyMin, MyTunnel.dxmin(MyN))
                                            MyMax = Max(MyMax, MyTunnel.dxmax(MyN))
                                        Next
                                    End If
                                End If

                            ' Axis code 4 serves both axial force and hoop force. The label
                            ' follows whichever is selected, and the hoop wording applies only
                            ' when ShapeType is 2.
                            Case 4
                                'Axial Load

                                If IsSaneSet(j) = False Then

                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 10 'kip/ft
                                            MyMax = 10 'kip/ft
                                            unitLabel = "(k/ft)"
                                            MyG(j).MajorGridX = 10
                                            MyG(j).MinorGridX = 5
                                        Case Is >= 2
                                            MyMin = 50 'force
                                            MyMax = 50 'force
                                            unitLabel = "(" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"  'unit signs
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                    End Select
                                    If MyDrawMyResults(28) = True Then
                                        If LangNumber <> 1 Then
                                            unitLabel = "Axial " & unitLabel
                                        Else
                                            unitLabel = "Azione assiale " & unitLabel
                                        End If
                                    End If
                                    If MyDrawMyResults(35) = True And DS.ShapeType = 2 Then
                                        If LangNumber <> 1 Then
                                            unitLabel = "Hoop force " & unitLabel
                                        Else
                                            unitLabel = "Azione radiale " & unitLabel
                                        End If
                                    End If
                                End If
                                ' Stage axial extremes are divided by S. The hoop extremes on the
                                ' next lines are compared without that division.
                                MyVal1 = DS.Staging(w).Wres.RES.PminST(MyN) / (DS.Staging(w).Wres.S)
                                MyMin = Min(MyVal1, MyMin)
                                MyVal2 = DS.Staging(w).Wres.RES.PmaxST(MyN) / (DS.Staging(w).Wres.S)
                                MyMax = Max(MyVal2, MyMax)

                                'added for hoop force
                                MyMin = CDbl((Min(DS.Staging(w).Wres.RES.HoopMin(MyN), MyMin)))
                                ' The stored hoop extremes are added whether or not result 35 is
                                ' selected. Their envelope extremes are added only for shape type
                                ' 2.
                                MyMax = CDbl((Max(DS.Staging(w).Wres.RES.HoopMax(MyN), MyMax)))

                                If Show_Envelopes Then
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.RES.Pmax / (DS.Staging(w).Wres.S), MyMax)))
                                    MyMin = CDbl((Min(DS.Staging(w).Wres.RES.Pmin / (DS.Staging(w).Wres.S), MyMin)))
                                    'added for hoop
                                    If MyDrawMyResults(35) = True And DS.ShapeType = 2 Then
                                        MyMax = Max(DS.Staging(w).Wres.RES.HoopMaxALL, MyMax)
                                        MyMin = Min(DS.Staging(w).Wres.RES.HoopMinAll, MyMin)
                                    End If
                                End If
                                ' Once geotechnical axial capacity has been calculated, the last
                                ' compression capacity row raises the maximum and the negated
                                ' first tension row lowers the minimum.
                                If DS.Staging(w).S(MyN).AxialGeoIsCalculated = True Then
                                    MyMax = Max(MyMax, DS.Staging(w).Wres.PaxialCapCompressionGEO(DS.Staging(w).Wres.PaxialCapCompressionGEO.GetUpperBound(0), MyN) / (DS.Staging(w).Wres.S))
                                    MyMin = Min(MyMin, -DS.Staging(w).Wres.PaxialCapTensionGEO(0, MyN) / (DS.Staging(w).Wres.S))
                                End If
                                ' Conventional analysis: supports whose type is in this list add
                                ' their mobilised load per unit spacing to both bounds. A missing
                                ' result entry throws, and the empty Catch ignores it.
                                If DS.UseConventional Then
                                    Dim supportList As New List(Of Integer) From {0, 9, 10, 8}
                                    For Each sup In DS.Supports
                                        If supportList.Contains(sup.Type) Then
                                            Try
                                                If sup.SoilReinfResults(MyN).MobLE IsNot Nothing Then
                                                    MyMin = Min(MyMin, sup.SoilReinfResults(MyN).MobLEmax / sup.S)
                                                    MyMax = Max(MyMax, sup.SoilReinfResults(MyN).MobLEmax / sup.S)
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    Next
                                End If
                                ' For the axial axis, Supports results are taken as they are,
                                ' SupportElements results are doubled and tunnel results are
                                ' scaled by 1.5.
                                If DS.UseFE Then
                                    If MyDrawMyResults(13) = True Then
                                        For Each SUP In DS.Supports
                                            If SUP.FEMres IsNot Nothing Then
                                                If SUP.FEMres(MyN).Nt IsNot Nothing Then
                                                    MyMin = Min(MyMin, SUP.FEMres(MyN).Nmin)
                                                    MyMax = Max(MyMax, SUP.FEMres(MyN).Nmax)
                                                End If
                                            End If
                                        Next
                                        For Each SUP In DS.SupportElements
                                            If SUP.FEMres IsNot Nothing Then
                                                If SUP.FEMres(MyN).Nt IsNot Nothing Then
                                                    MyMin = Min(MyMin, 2 * SUP.FEMres(MyN).Nmin())
                                                    MyMax = Max(MyMax, 2 * SUP.FEMres(MyN).Nmax())
                                                End If
                                            End If
                                        Next
                                    End If
                                    If Not HideTunnelsFEM Then
                                        For Each MyTunnel In DS.TunnelInstances
                                            MyMin = Min(MyMin, 1.5 * MyTunnel.Axialmin(MyN))
                                            MyMax = Max(MyMax, 1.5 * MyTunnel.Axialmax(MyN))
                                        Next
                                    End If

                                    If DS.HydFractureRES IsNot Nothing Then
                                        If DS.HydFractureRES.Count > 0 Then
                                            MyMax = Max(MyMax, HYDfractureStageResultHolder.ReturnMaxAxialOper(DS.HydFractureRES))
                                        End If
                                    End If

                                End If
                            ' Axis code 5 is the hydraulic gradient, in length over length. Both
                            ' unit systems share the same defaults.
                            Case 5
                                'GW drawodown
                                If IsSaneSet(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 1
                                            MyMax = 1
                                            MyG(j).MajorGridX = 0.5
                                            MyG(j).MinorGridX = 0.5
                                        Case Is >= 2
                                            MyMin = 1
                                            MyMax = 1
                                            MyG(j).MajorGridX = 0.5
                                            MyG(j).MinorGridX = 0.5
                                    End Select
                                    If LangNumber <> 1 Then
                                        unitLabel = "Hyd. Grad.(" & MyInfo.UnitL & "/" & MyInfo.UnitL & ")"
                                    Else
                                        unitLabel = "Grad. Idr.(" & MyInfo.UnitL & "/" & MyInfo.UnitL & ")"
                                    End If
                                End If
                                ' Left and right gradients at each row are both folded in using
                                ' Max.
                                For i = 0 To DS.Staging(w).Wres.iHydL.GetUpperBound(0)
                                    MyMin = CDbl((Max(DS.Staging(w).Wres.iHydL(i, MyN), MyMin)))
                                    MyMax = CDbl((Max(DS.Staging(w).Wres.iHydR(i, MyN), MyMax)))
                                Next

                            ' Axis code 6 holds utilisation ratios, with default range 0 to 1 and
                            ' major grid 0.5.
                            Case 6
                                'Stress Check
                                If IsSaneSet(j) = False Then
                                    MyMin = 0
                                    MyMax = 1
                                    MyG(j).MajorGridX = 0.5
                                    MyG(j).MinorGridX = 0.1
                                    If LangNumber <> 1 Then
                                        unitLabel = "Ratio Check"
                                    Else
                                        unitLabel = "Tasso sfruttam."
                                    End If
                                End If
                                ' The scan runs over the StressCheck rows. The combined ratio,
                                ' moment ratio and shear ratio each add their row value or stored
                                ' maximum, and each also adds the wall elements' critical values
                                ' under its own code 30, 31 or 32.
                                For i = 0 To DS.Staging(w).Wres.RES.StressCheck.GetUpperBound(0)
                                    If MyDrawMyResults(30) = True Then
                                        MyVal1 = DS.Staging(w).Wres.RES.StressCheck(i, MyN)
                                        MyMax = Max(MyVal1, MyMax)

                                        MOD_WallElements.WallElement_ReturnCriticalValues(MyMin, MyMax, 30, MyN, DS.WallElements, w, False, Show_Envelopes, Show_GlobalEnvelopes, Show_CapacityM, False, P3)
                                    End If
                                    If MyDrawMyResults(31) = True Then
                                        MOD_WallElements.WallElement_ReturnCriticalValues(MyMin, MyMax, 31, MyN, DS.WallElements, w, False, Show_Envelopes, Show_GlobalEnvelopes, Show_CapacityM, False, P3)
                                        MyMax = CDbl((Max(MyMax, DS.Staging(w).Wres.RES.STRmaxMST(MyN))))
                                    End If
                                    If MyDrawMyResults(32) = True Then
                                        MyVal1 = DS.Staging(w).Wres.RES.StressCheckV(i, MyN)
                                        MyMax = Max(MyVal1, MyMax)

                                        MOD_WallElements.WallElement_ReturnCriticalValues(MyMin, MyMax, 32, MyN, DS.WallElements, w, False, Show_Envelopes, Show_GlobalEnvelopes, Show_CapacityM, False, P3)
                                    End If
                                Next

                                ' Stage envelope maxima for each selected ratio can only raise the
                                ' upper bound.
                                If MyDrawMyResults(30) Then
                                    If Show_Envelopes Then MyMax = Max(MyMax, DS.Staging(w).Wres.RES.STRmax)
                                End If

                                If MyDrawMyResults(31) Then
                                    If Show_Envelopes Then MyMax = Max(MyMax, DS.Staging(w).Wres.RES.STRmaxM)
                                End If
                                If MyDrawMyResults(32) Then
                                    If Show_Envelopes Then MyMax = Max(MyMax, DS.Staging(w).Wres.RES.STRmaxV)
                                End If


                            ' Axis code 7 is the calculated shear strength. Case 4 comes before
                            ' Case Is >= 2, so unit system 4 takes its own smaller defaults.
                            Case 7

                                If IsSaneSet(j) = False Then
                                    Select Case MyInfo.UnitSystem
                                        Case 1
                                            MyMin = 1 ' ksf
                                            MyMax = 1
                                            MyG(j).MajorGridX = 1
                                            MyG(j).MinorGridX = 0.25
                                            unitLabel = "(ksf)"

                                        Case 4
                                            MyMin = 1
                                            MyMax = 1
                                            MyG(j).MajorGridX = 0.5
                                            MyG(j).MinorGridX = 0.25
                                            unitLabel = "(" & MyInfo.UnitS & ")"

                                        Case Is >= 2
                                            MyMin = 10 'KN/m2
                                            MyMax = 10
                                            MyG(j).MajorGridX = 50
                                            MyG(j).MinorGridX = 10
                                            unitLabel = "(" & MyInfo.UnitS & ")"
                                    End Select
                                    If LangNumber <> 1 Then
                                        unitLabel = "Su.calc " & unitLabel
                                    Else
                                        unitLabel = "Su.calc " & unitLabel
                                    End If

                                End If
                                For i = 0 To DS.Staging(w).Wres.SpLI.GetUpperBound(0)
                                    If MyDrawMyResults(36) = True Then
                                        MyVal1 = DS.Staging(w).Wres.SpLI(i).Tshear_A(MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal1 = DS.Staging(w).Wres.SpLJ(i).Tshear_A(MyN)
                                        MyMin = Min(-MyVal1, MyMin)

                                        MyVal1 = DS.Staging(w).Wres.SpLI(i).Tshear_P(MyN)
                                        MyMin = Min(-MyVal1, MyMin)
                                        MyVal1 = DS.Staging(w).Wres.SpLJ(i).Tshear_P(MyN)
                                        MyMin = Min(-MyVal1, MyMin)


                                        MyVal2 = DS.Staging(w).Wres.SpRI(i).Tshear_A(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                        MyVal2 = DS.Staging(w).Wres.SpRJ(i).Tshear_A(MyN)
                                        MyMax = Max(MyVal2, MyMax)

                                        MyVal2 = DS.Staging(w).Wres.SpRI(i).Tshear_P(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                        MyVal2 = DS.Staging(w).Wres.SpRJ(i).Tshear_P(MyN)
                                        MyMax = Max(MyVal2, MyMax)
                                    End If
                                Next

                        End Select

                        ' A minimum that stayed positive, for example the default 10, is mirrored
                        ' to -10. The axis therefore always reaches zero and has a negative side.
                        If MyMin > 0 Then
                            MyMin = -MyMin
                        End If

                        ' Bounds are snapped outward to whole major grid steps. For example,
                        ' MyMin=-23 with grid 10 gives -Int(2.3)*10=-20, which differs from -23,
                        ' so MyMin becomes -30. MyMax=37 gives 30, which differs from 37, so it
                        ' becomes 40. Exact multiples stay as they are.
                        If -Int(Abs(MyMin / MyG(j).MajorGridX)) * MyG(j).MajorGridX <> MyMin Then
                            MyMin = -Int(Abs(MyMin / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                        Else
                            MyMin = -Int(Abs(MyMin / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                        End If
                        If (Int(MyMax / MyG(j).MajorGridX)) * MyG(j).MajorGridX <> MyMax Then
                            MyMax = Int(MyMax / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                        Else
                            MyMax = (Int(MyMax / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                        End If
                        ' Spacing doubles until there are at most 10 major steps, and the bounds
                        ' are snapped again each time. For example, -150..80 with grid 10 is 23
                        ' steps. Grid 20 snaps to -160..80 (12 steps), and grid 40 keeps -160..80,
                        ' which is 6 steps, so the loop stops.
                        If ((MyMax - MyMin) / MyG(j).MajorGridX) > 10 Then
                            Do While ((MyMax - MyMin) / MyG(j).MajorGridX) > 10
                                MyG(j).MajorGridX *= 2
                                MyG(j).MinorGridX *= 2
                                If -Int(Abs(MyMin / MyG(j).MajorGridX)) * MyG(j).MajorGridX <> MyMin Then
                                    MyMin = -Int(Abs(MyMin / MyG(j).MajorGridX)) * MyG(j).MajorGridX - MyG(j).MajorGridX
                                Else
                                    MyMin = -Int(Abs(MyMin / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                                End If
                                If (Int(MyMax / MyG(j).MajorGridX)) * MyG(j).MajorGridX <> MyMax Then
                                    MyMax = Int(MyMax / MyG(j).MajorGridX) * MyG(j).MajorGridX + MyG(j).MajorGridX
                                Else
                                    MyMax = (Int(MyMax / MyG(j).MajorGridX)) * MyG(j).MajorGridX
                                End If
                            Loop
                        End If

                        ' These snapped bounds become the drawn axis limits, and the scale below
                        ' is computed from them.
                        MyG(j).Xmax = MyMax
                        MyG(j).Xmin = MyMin
                        ' The vertical grid follows the unit system. It is 10/2 in feet for unit
                        ' system 1 and 2/0.5 in the project length unit otherwise.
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

                        ' New pens are made on every pass, so every axis is drawn with the same
                        ' colours and widths whatever MyG held before.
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
                        ' The caption built in the default step is kept for later walls of the
                        ' same axis, because IsSaneSet stops it being rebuilt.
                        MyG(j).Xtitle = unitLabel
                        MyG(j).ScaleY = MyscaleY
                        MyG(j).UseAutoScale = False
                        MyG(j).ReverseX = False
                        MyG(j).Ymax = MyGS.Ymax
                        MyG(j).Ymin = MyGS.Ymin
                        ' Below-stacked axes fit the space on each side of the wall. For example,
                        ' Xaxis=400, offset 20 and MyMin=-30 give 380/30≈12.7. XaxisR=700 and
                        ' MyMax=40 give 320/40=8, so ScaleX=8*0.75=6 px per unit. Double division
                        ' by a zero bound gives infinity rather than an exception, and Min then
                        ' keeps the other side.
                        If StackType = 0 Then
                            'recalculate ScaleX
                            Try
                                MyVal1 = (Xaxis - MyScaleXstring) / Abs(MyMin)
                                MyVal2 = ((XaxisR - (Xaxis - MyScaleXstring)) / Abs(MyMax))
                            Catch ex As Exception
                                MyVal1 = 10
                                MyVal2 = 10
                            End Try
                            MyG(j).ScaleX = Min(MyVal1, MyVal2) * 0.75
                        Else
                            ' Side-stacked axes spread the whole range over AxisMaxLen. For
                            ' example, 87 px over -30..40 gives 87/70≈1.24 px per unit. The floor
                            ' of 1 guards against an empty range.
                            MyVal1 = Max(Abs(MyMin) + Abs(MyMax), 1)
                            MyG(j).ScaleX = AxisMaxLen / MyVal1
                        End If
                        ' Deflection can use a fixed user scale of pixels per centimetre divided
                        ' by CustomResultUserScale. For example, DpiX 96 with scale 10 gives about
                        ' 3.78. Systems above 1 then apply the UnitConvert factor.
                        If AxType(j) = 3 Then
                            If OptionSetCustomResultScale Then
                                MyG(j).ScaleX = (g.DpiX / 2.54 / CustomResultUserScale)
                                If DS.ProjectInfo.UnitSystem > 1 Then
                                    MyG(j).ScaleX *= (UnitConvert(DS.ProjectInfo.UnitSystem - 1).Dx / 2.54)
                                End If
                            End If
                        End If

                        ' Marks the axis as initialised, so the next wall only widens its range.
                        IsSaneSet(j) = True
                        ' A supplied base set overrides every computed scale, so diagrams drawn
                        ' from it keep the base axes' proportions.
                        If Not MyGbase Is Nothing Then
                            MyG(j).ScaleX = MyGbase(j).ScaleX
                        End If
                    Next
                    ' Both bounds are cleared before the next axis. The next axis's default step
                    ' sets its own values anyway.
                    MyMin = 0
                    MyMax = 0
                Next
            End If

            'realign along the Y axis
            Yaxis -= 30
            'Draw x axis on all results

            'If I have to draw one per row I just draw one X axis below the results, which is a multiple of MyStackType giving the results for each layer, keep only the labels on the side
            If DS.Staging(Windex).S(MyN).AnyWallIsActive = True Then
                ' Axes are drawn only for a stage with an active wall, and 30 px above the
                ' wall-top pixel row. Below-stacking places each axis so its zero sits at the wall
                ' column, then moves 50 px up for the next axis.
                If StackType = 0 Then
                    'draw one layer below the other
                    For i = 0 To numaxis
                        MyG(i).CustomLocateZeroX = False

                        ' The left end is moved left by the negative part of the range, so the
                        ' value zero falls on the wall line.
                        XaxisL = CInt(Xo + (DS.Staging(Windex).MyWall.X - MyGS.Xmin) * MyscaleX - Abs(MyG(i).Xmin) * MyG(i).ScaleX)

                        MODgraphs.DrawXAxis(g, XaxisL, Yaxis, MyG(i), MyFontTitle, MyFont)
                        Yaxis -= 50
                    Next
                Else
                    ' Without custom positions, side axes are measured from the wall column. With
                    ' custom positions, they are measured from the stored left or right result
                    ' positions.
                    If OptionUseCustomResultPositions = False Then
                        Select Case StackType
                            Case -1
                                'left side results
                                Xaxis = (CInt(Xo + (DS.Staging(Windex).MyWall.X - MyGS.Xmin) * MyscaleX))

                                For i = 0 To numaxis
                                    ' Axis i ends i+1 axis lengths plus i+1 gaps left of the wall.
                                    ' For example, Xaxis=500 with AxisMaxLen=87 gives 363 for i=0
                                    ' and 226 for i=1.
                                    XaxisL = (CInt(Xaxis - (AxisMaxLen * (i + 1) + MinimumOffset + MinimumOffset * i)))
                                    MyG(i).CustomLocateZeroX = True
                                    ' CustomLocation marks the pixel of the value zero, so the
                                    ' diagram drawn later can anchor to it.
                                    MyG(i).CustomLocation.X = CInt(XaxisL + Abs(MyG(i).Xmin) * MyG(i).ScaleX)
                                    MODgraphs.DrawXAxis(g, XaxisL, Yaxis, MyG(i), MyFontTitle, MyFont)
                                Next
                            Case 1
                                ' Right-stacked axes run outward from the wall in the same steps
                                ' as the left ones, but without the extra length added before the
                                ' first axis.
                                For i = 0 To numaxis
                                    ' Right stacking starts at Xaxis + XaxisStart - Xo. Each further
                                    ' axis moves one axis length plus one gap to the right.
                                    XaxisL = (CInt(Xaxis + XaxisStart - Xo + AxisMaxLen * i + MinimumOffset + MinimumOffset * i))
                                    MyG(i).CustomLocateZeroX = True
                                    MyG(i).CustomLocation.X = CInt(XaxisL + Abs(MyG(i).Xmin) * MyG(i).ScaleX)
                                    MODgraphs.DrawXAxis(g, XaxisL, Yaxis, MyG(i), MyFontTitle, MyFont)
                                Next
                        End Select
                    Else
                        'if requested special graphic adjust
                        Select Case StackType
                            Case -1
                                ' The second wall uses the right-hand stored position instead of
                                ' the left one. Left stacking adds one gap before the axes are
                                ' laid out.
                                Xaxis = (CInt(Xo + (PositionLeftWallResultsX - MyGS.Xmin) * MyscaleX + MinimumOffset))

                                If Windex = 1 Then
                                    Xaxis = (CInt(Xo + (PositionRightWallResultsX - MyGS.Xmin) * MyscaleX))
                                End If

                                For i = 0 To numaxis
                                    XaxisL = (CInt(Xaxis - (AxisMaxLen * (i + 1) + MinimumOffset + MinimumOffset * i)))
                                    MyG(i).CustomLocateZeroX = True
                                    MyG(i).CustomLocation.X = CInt(XaxisL + Abs(MyG(i).Xmin) * MyG(i).ScaleX)
                                    MODgraphs.DrawXAxis(g, XaxisL, Yaxis, MyG(i), MyFontTitle, MyFont)
                                Next


                            Case 1
                                ' In custom right stacking, XaxisStart already contains the origin
                                ' Xo, so the stored position is measured from MyGS.Xmin alone and
                                ' moved left by one gap.
                                Xaxis = (CInt((PositionLeftWallResultsX - MyGS.Xmin) * MyscaleX - MinimumOffset))
                                If Windex = 1 Then
                                    Xaxis = (CInt((PositionRightWallResultsX - MyGS.Xmin) * MyscaleX - MinimumOffset))
                                End If

                                For i = 0 To numaxis
                                    XaxisL = (CInt(Xaxis + XaxisStart + AxisMaxLen * i + MinimumOffset + MinimumOffset * i))
                                    MyG(i).CustomLocateZeroX = True
                                    MyG(i).CustomLocation.X = CInt(XaxisL + Abs(MyG(i).Xmin) * MyG(i).ScaleX)
                                    MODgraphs.DrawXAxis(g, XaxisL, Yaxis, MyG(i), MyFontTitle, MyFont)
                                Next


                        End Select


                    End If


                End If
            End If
            ' The brush is disposed at the end of the routine.
            myBrush.Dispose()
        End Sub
    End Class

End Module
End Namespace
