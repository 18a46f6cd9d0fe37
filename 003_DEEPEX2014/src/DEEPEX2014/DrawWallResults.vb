' Draws the per-stage wall result diagrams onto a GDI+ surface. Flow pressures, net line load,
' axial force, hoop force and geotechnical axial capacities are copied from WallResults into
' single-column matrices. Those matrices are handed, with node elevations, to
' Draw_NewSinglePointGraph. Moment, shear and combined ratios are instead painted directly as
' colored bars across the wall width. Every routine reads column MyN of the result arrays and maps
' x as Xo + (x − Xmin)·ScaleX and elevation as Yo + (Ymax − EL)·ScaleY. Most routines draw only
' when ReverseY is set, and Show_MinMax and the DrawResultsSettings entries come from the imported
' modules.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_FoundationObjectInteraction
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_DeepEx

Namespace DEEPEX2014
Partial Module MOD_DrawWallResults
    Partial Public Class DrawWallResults
        ''' <summary>
        ''' Plots the flow pressures on both wall faces for stage MyN as two diagrams that share the
        ''' wall's x position. uFlowL is drawn with −SCLDraw so it extends to one side, and uFlowR
        ''' with +SCLDraw so it extends to the other. Both diagrams use style entry 50 of
        ''' DrawResultsSettings.
        ''' </summary>
        Public Shared Sub Draw_FlowPressures(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            '  * plots wall pressure results 
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)
            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY

            ' Nothing is drawn when ReverseY is False.
            If MyG.ReverseY Then
                Dim MyPlane As String
                Dim DecimalSpace As Integer
                Dim DrawMatrix(,) As Double

                ' Unit system 1 labels the values ksf with three decimals; any other system uses
                ' the project's UnitS label with one decimal.
                If MyI.UnitSystem = 1 Then
                    MyPlane = "ksf"
                    DecimalSpace = 3
                Else
                    MyPlane = MyI.UnitS
                    DecimalSpace = 1
                End If

                ' One column per diagram; the row count follows the first dimension of RES.M, so
                ' uFlowL and uFlowR need at least that many rows.
                ReDim DrawMatrix(MyWW.RES.M.GetUpperBound(0), 0)
                Dim I As Integer
                For I = 0 To MyWW.RES.M.GetUpperBound(0)
                    DrawMatrix(I, 0) = MyWW.uFlowL(I, MyN)
                Next I
                Draw_NewSinglePointGraph(g, 0, DrawMatrix, MyWW.RES.EL, 1,
                                             MyG, DrawResultsSettings(50), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane, 2, DrawResultsSettings(50).MyFillBrush, False, MyGS,
                                           DecimalSpace,
                                           MyFont)

                ' The same matrix is overwritten with the right-face values only after the
                ' left-face diagram has already been drawn from it.
                For I = 0 To MyWW.RES.M.GetUpperBound(0)
                    DrawMatrix(I, 0) = MyWW.uFlowR(I, MyN)
                Next I
                Draw_NewSinglePointGraph(g, 0, DrawMatrix, MyWW.RES.EL, 1,
                                            MyG, DrawResultsSettings(50), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane, 2, DrawResultsSettings(50).MyFillBrush, False, MyGS,
                                           DecimalSpace,
                                           MyFont)

            End If

        End Sub
        ''' <summary>
        ''' Draws the net line load on the wall for stage MyN as one diagram. Each node contributes
        ''' two points at the same elevation, so the outline can jump at a node where the WIL and
        ''' WJL values differ. Values are negated before plotting. Unlike most routines here, it
        ''' draws whether or not ReverseY is set.
        ''' </summary>
        Public Shared Sub Draw_NetLineLoadonWall(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            '  * plots wall pressure results 
            Dim MyPen As New Pen(Color.Black)
            MyPen.Width = 2

            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)
            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY


            Dim MyPlane As String
            Dim DecimalSpace As Integer
            If MyI.UnitSystem = 1 Then
                MyPlane = "ksf"
                DecimalSpace = 3
            Else
                MyPlane = MyI.UnitS
                DecimalSpace = 1
            End If


            Dim IL As Integer
            Dim JL As Integer

            Dim I As Integer
            Dim II As Integer

            Dim DrawMatrix(,) As Double
            Dim DrawY() As Double

            ' Two rows per node plus the zero-based bound: with RES.M's upper bound at 10 (11
            ' nodes), N is 21 and the arrays hold 22 entries, rows 0 to 21.
            Dim N As Integer = MyWW.RES.M.GetUpperBound(0) * 2 + 1
            ReDim DrawMatrix(N, 0)
            ReDim DrawY(N)
            For I = 0 To MyWW.WIL.GetUpperBound(0)
                II = I * 2
                DrawMatrix(II, 0) = -MyWW.WIL(I, MyN)
                DrawMatrix(II + 1, 0) = -MyWW.WJL(I, MyN)
                DrawY(II) = MyWW.RES.EL(I)
                DrawY(II + 1) = MyWW.RES.EL(I)
            Next I
            ' DrawY replaces RES.EL as the elevation list so that it lines up with the doubled
            ' rows.
            Draw_NewSinglePointGraph(g, 0, DrawMatrix, DrawY, 1,
                                             MyG, DrawResultsSettings(3), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane, 2, DrawResultsSettings(3).MyFillBrush, False, MyGS,
                                           DecimalSpace,
                                           MyFont)

        End Sub
        ''' <summary>
        ''' Paints the bending moment utilization for stage MyN as a column of colored bars spanning
        ''' the wall width at the wall's x position. There is one bar per segment between
        ''' consecutive nodes. Optionally, the largest ratio is labelled beside the column.
        ''' </summary>
        Public Shared Sub Draw_MomentRatio(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As Font)
            Dim I As Integer
            Dim MyPen As New Pen(Color.Black)
            MyPen.Width = 2
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)
            Dim CRatio As Double

            Dim AX1 As Integer
            Dim AX2 As Integer
            Dim AY1 As Integer

            Dim bX1 As Integer
            Dim bX2 As Integer

            ' SCLY carries ScaleX and multiplies horizontal offsets; SCLX carries ScaleY and
            ' multiplies elevation offsets.
            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY
            Dim MyBrush1 As New SolidBrush(Color.Blue)

            Dim BarHeight As Integer
            Dim BarWidth As Integer

            Dim SingleColor As Boolean = True
            ' Elevation where the maximum label is placed; it stays at RES.Top if no segment has a
            ' ratio above zero.
            Dim Max_Value As Double = MyWW.RES.Top
            Dim Max_CR As Double = 0

            If MyG.ReverseY Then
                Dim TempY As Integer

                Dim MyPath As New GraphicsPath()
                ' Left edge of every bar; bX2 is the right edge and is used only to place the
                ' maximum label past the wall.
                AX1 = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLY)
                bX1 = AX1
                AX2 = bX1
                bX2 = CInt(bX1 + MyWW.RES.W * SCLY)
                AY1 = CInt(Yo + (MyG.Ymax - MyWW.RES.EL(0)) * SCLX)
                ' Kept at least one pixel wide so a very thin wall still shows.
                BarWidth = CInt(Math.Max(MyWW.RES.W * SCLY, 1))
                For I = 1 To MyWW.Nd
                    TempY = CInt(Yo + (MyG.Ymax - MyWW.RES.EL(I)) * SCLX)

                    ' Heights below 3 px are raised to 3 so short segments stay visible. The +1 in
                    ' FillRectangle overlaps the next bar so integer rounding leaves no seam.
                    BarHeight = Math.Max(Math.Abs(AY1 - TempY), 3)
                    ' Segments flagged in DoNotUseBaseWall are left blank.
                    If Not MyWW.RES.DoNotUseBaseWall(I, MyN) Then
                        Try
                            'moment ratio = M/multR
                            If MyWW.RES.M(I, MyN) <= 0 Then
                                CRatio = Math.Abs(MyWW.RES.M(I, MyN) / MyWW.RES.MultR(I, MyN))
                            Else
                                CRatio = Math.Abs(MyWW.RES.M(I, MyN) / MyWW.RES.MultL(I, MyN))
                            End If

                            ' The peak uses the unrounded ratio. Because the comparison is strict,
                            ' the first segment reaching the peak is the one kept.
                            If Show_MinMax Then
                                If CRatio > Max_CR Then
                                    Max_Value = MyWW.RES.EL(I)
                                    Max_CR = CRatio
                                End If
                            End If

                            ' Math.Round rounds halves to even, so a ratio of exactly 0.25 becomes
                            ' 0.2 before interpolatedColor picks the color.
                            Dim tempdouble As Double = Math.Round(CRatio, 1)
                            MyBrush1.Color = interpolatedColor(tempdouble)
                        Catch ex As Exception
                            ' Any exception while computing the ratio or its color paints the
                            ' segment red instead of stopping the drawing.
                            MyBrush1.Color = Color.Red
                        End Try
                        g.FillRectangle(MyBrush1, AX2, AY1, BarWidth, BarHeight + 1)

                    End If
                    ' Advanced even for skipped segments so the next bar starts at the correct
                    ' node.
                    AY1 = TempY
                Next I

                ' The label goes 5 px right of the wall and 5 px above the peak's elevation, with
                ' the ratio rounded to three decimals.
                If Show_MinMax Then
                    TempY = CInt(Yo + (MyG.Ymax - Max_Value) * SCLX - 5)
                    g.DrawString(Math.Round(Max_CR, 3), MyFont, TextBrush, CSng(bX2 + 5), TempY)
                End If

                MyPath.Dispose()
            End If
            MyPen.Dispose()
            MyBrush.Dispose()
            TextBrush.Dispose()
            MyBrush1.Dispose()

        End Sub

        Public Shared Sub Draw_CombinedRatio(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As Font)
            Dim I As Integer
            Dim MyPen As New Pen(Color.Black)
            MyPen.Width = 2
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)
            Dim CRatio As Double

            Dim AX1 As Integer
            Dim AX2 As Integer
            Dim AY1 As Integer

            Dim bX1 As Integer
            Dim bX2 As Integer

            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY
            Dim MyBrush1 As New SolidBrush(Color.Blue)

            Dim BarHeight As Integer
            Dim BarWidth As Integer

            Dim SingleColor As Boolean = True
            If MyG.ReverseY Then
                Dim TempY As Integer

                Dim MyPath As New GraphicsPath()
                Dim WallWidth As Double = MyWW.RES.W
                AX1 = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLY)
                bX1 = AX1
                AX2 = bX1
                bX2 = CInt(bX1 + WallWidth * SCLY)
                AY1 = CInt(Yo + (MyG.Ymax - MyWW.RES.EL(0)) * SCLX)
                BarWidth = CInt(Math.Max(WallWidth * SCLY, 1))
                For I = 1 To MyWW.Nd
                    TempY = CInt(Yo + (MyG.Ymax - MyWW.RES.EL(I)) * SCLX)

                    BarHeight = Math.Max(Math.Abs(AY1 - TempY), 3)
                    If Not MyWW.RES.DoNotUseBaseWall(I, MyN) Then
                        Try
                            CRatio = Math.Round(MyWW.RES.StressCheck(I, MyN), 1)
                            MyBrush1.Color = interpolatedColor(CRatio)
                        Catch ex As Exception
                            MyBrush1.Color = Color.Red
                        End Try
                        g.FillRectangle(MyBrush1, AX2, AY1, BarWidth, BarHeight + 1)

                    End If
                    AY1 = TempY
                Next I

                If Show_MinMax Then

                    Dim yMax As Double = MyWW.RES.Top
                    Dim TempD As Double = 0
                    ' The peak search is separate from the bar loop. It covers nodes 0 through Nd
                    ' and includes segments flagged in DoNotUseBaseWall. It starts from 0 at
                    ' RES.Top, so only positive values move the label.
                    For I = 0 To MyWW.Nd
                        If MyWW.RES.StressCheck(I, MyN) > TempD Then
                            yMax = MyWW.RES.EL(I)
                            TempD = MyWW.RES.StressCheck(I, MyN)
                        End If
                    Next I

                    TempY = CInt(Yo + (MyG.Ymax - yMax) * SCLX - 5)

                    g.DrawString(Math.Round(TempD, 3), MyFont, TextBrush, CSng(bX2 + 5), TempY)

                End If

                MyPath.Dispose()
            End If
            MyPen.Dispose()
            MyBrush.Dispose()
            TextBrush.Dispose()
            MyBrush1.Dispose()

        End Sub

        ''' <summary>
        ''' Uses the same bar layout and peak label as Draw_CombinedRatio, driven by StressCheckV
        ''' instead of StressCheck.
        ''' </summary>
        Public Shared Sub Draw_ShearRatio(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFont As Font)
            Dim I As Integer
            Dim MyPen As New Pen(Color.Black)
            MyPen.Width = 2
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)
            Dim CRatio As Double

            Dim AX1 As Integer
            Dim AX2 As Integer
            Dim AY1 As Integer

            Dim bX1 As Integer
            Dim bX2 As Integer

            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY
            Dim MyBrush1 As New SolidBrush(Color.Blue)

            Dim BarHeight As Integer
            Dim BarWidth As Integer

            Dim SingleColor As Boolean = True
            If MyG.ReverseY Then
                Dim TempY As Integer

                Dim MyPath As New GraphicsPath()
                AX1 = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * SCLY)
                bX1 = AX1
                AX2 = bX1
                bX2 = CInt(bX1 + MyWW.RES.W * SCLY)
                AY1 = CInt(Yo + (MyG.Ymax - MyWW.RES.EL(0)) * SCLX)
                BarWidth = CInt(Math.Max(MyWW.RES.W * SCLY, 1))
                For I = 1 To MyWW.Nd
                    TempY = CInt(Yo + (MyG.Ymax - MyWW.RES.EL(I)) * SCLX)

                    BarHeight = Math.Max(Math.Abs(AY1 - TempY), 3)
                    If Not MyWW.RES.DoNotUseBaseWall(I, MyN) Then
                        Try
                            CRatio = MyWW.RES.StressCheckV(I, MyN)
                            Dim tempdouble As Double = Math.Round(CRatio, 1)
                            MyBrush1.Color = interpolatedColor(tempdouble)
                        Catch ex As Exception
                            MyBrush1.Color = Color.Red
                        End Try
                        g.FillRectangle(MyBrush1, AX2, AY1, BarWidth, BarHeight + 1)

                    End If
                    AY1 = TempY
                Next I

                If Show_MinMax Then

                    Dim yMax As Double = MyWW.RES.Top
                    Dim TempD As Double = 0
                    ' As in the combined routine, node 0 and flagged segments take part in the
                    ' peak search.
                    For I = 0 To MyWW.Nd
                        If MyWW.RES.StressCheckV(I, MyN) > TempD Then
                            yMax = MyWW.RES.EL(I)
                            TempD = MyWW.RES.StressCheckV(I, MyN)
                        End If
                    Next I

                    TempY = CInt(Yo + (MyG.Ymax - yMax) * SCLX - 5)

                    g.DrawString(Math.Round(TempD, 3), MyFont, TextBrush, CSng(bX2 + 5), TempY)

                End If
                MyPath.Dispose()
            End If
            MyPen.Dispose()
            MyBrush.Dispose()
            TextBrush.Dispose()
            MyBrush1.Dispose()
        End Sub

        ''' <summary>
        ''' Plots the axial force profile RES.P for stage MyN against node elevations, labelled in
        ''' force-per-length units. Nothing is drawn unless ReverseY is set.
        ''' </summary>
        Public Shared Sub Draw_WallAxialForce(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim I As Integer
            Dim MyPen As New Pen(Color.Black)
            MyPen.Width = 2
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)

            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY
            Dim MyBrush1 As New SolidBrush(Color.Blue)

            Dim SingleColor As Boolean = True
            If MyG.ReverseY Then
                Dim TempD1 As Double
                Dim TempD2 As Double
                Dim TempI1 As Integer
                Dim TempI2 As Integer
                Dim DrawMatrix(,) As Double

                If Show_MinMax Then
                    TempD1 = MyWW.RES.PmaxST(MyN)
                    TempD2 = MyWW.RES.PminST(MyN)
                    TempI1 = 0
                    TempI2 = 0
                    For I = 0 To MyWW.RES.M.GetUpperBound(0)
                        If MyWW.RES.P(I, MyN) > TempD1 Then TempI2 = I
                        If MyWW.RES.P(I, MyN) < TempD2 Then TempI1 = I
                    Next I
                End If

                Dim MyPlane As String = MyI.UnitF & "/" & MyI.UnitL

                ' Copies column MyN into a one-column matrix, because the graph routine takes a
                ' matrix plus a column index.
                ReDim DrawMatrix(MyWW.RES.P.GetUpperBound(0), 0)
                For I = 0 To MyWW.RES.P.GetUpperBound(0)
                    DrawMatrix(I, 0) = MyWW.RES.P(I, MyN) / 1
                Next I
                ' Style comes from entry 28, while the fill brush is taken from entry 8. MyWW.S is
                ' passed where the flow and hoop diagrams pass 1.
                Draw_NewSinglePointGraph(g, 0, DrawMatrix, MyWW.RES.EL, MyWW.S,
                                            MyG,
                                            DrawResultsSettings(28),
                                            SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax,
                                            MyPlane, DrawResultsSettings(28).CustomType,
                                            DrawResultsSettings(8).MyFillBrush,
                                            False, MyGS, 1, MyFont)

            End If

        End Sub
        ''' <summary>
        ''' Plots the hoop force diagram for stage MyN, with two points per node: HoopI and HoopJ at
        ''' the same elevation. The graph call is given False for the min/max flag. This routine
        ''' then writes its own labels for the most negative and most positive values, and it draws
        ''' regardless of ReverseY.
        ''' </summary>
        Public Shared Sub Draw_WallHoopForce(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyST As Stage, ByRef DS As DesignSection)
            Dim MyPen As New Pen(Color.DarkBlue)
            MyPen.Width = 2
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim TextBrush As New SolidBrush(Color.Black)

            Dim AX1 As Integer
            Dim AY1 As Integer
            Dim bY1 As Integer
            Dim II As Integer
            Dim I As Integer
            Dim SG As String
            Dim N As Integer
            Dim SCLY As Double = MyG.ScaleX
            Dim SCLX As Double = MyG.ScaleY
            Dim MaxHoop As Double
            Dim MinHoop As Double

            Dim MaxHoopEL As Double
            Dim MinHoopEL As Double
            Dim MaxY As Double
            Dim DecimalSpace As Integer

            Dim UseSpring As Boolean = False

            Dim DrawMatrix(,) As Double
            Dim DrawY() As Double
            Dim DoNotUse(,) As Boolean

            ' Same doubling as the net line load: an upper bound of 10 gives N = 21 and 22 rows.
            N = MyWW.RES.M.GetUpperBound(0) * 2 + 1
            ReDim DrawMatrix(N, 0)
            ReDim DrawY(N)
            ReDim DoNotUse(N, 0)

            ' The unit label is built from the design section's project info rather than from a
            ' ProjectInformation argument.
            SG = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
            For I = 0 To MyWW.RES.M.GetUpperBound(0)
                II = I * 2
                DrawMatrix(II, 0) = MyWW.RES.HoopI(I, MyN)
                DrawMatrix(II + 1, 0) = MyWW.RES.HoopJ(I, MyN)
                DrawY(II) = MyWW.RES.EL(I)
                DrawY(II + 1) = MyWW.RES.EL(I)
                If DrawY(II) > MaxY Then
                    MaxHoopEL = MyWW.RES.EL(I)
                    MaxY = DrawY(II)
                End If

                DoNotUse(II, 0) = MyWW.RES.DoNotUseBaseWall(I, MyN)
                DoNotUse(II + 1, 0) = MyWW.RES.DoNotUseBaseWall(I, MyN)

                ' MinHoop and MaxHoop start at 0, so they record only negative minimums and
                ' positive maximums. With HoopI = −4 and HoopJ = 6 at one node, MinHoop becomes −4
                ' and MaxHoop 6, both at that node's elevation. Ties keep the earlier node.
                If MyWW.RES.HoopI(I, MyN) < MinHoop Then
                    MinHoop = MyWW.RES.HoopI(I, MyN)
                    MinHoopEL = MyWW.RES.EL(I)
                End If
                If MyWW.RES.HoopI(I, MyN) > MaxHoop Then
                    MaxHoop = MyWW.RES.HoopI(I, MyN)
                    MaxHoopEL = MyWW.RES.EL(I)
                End If
                If MyWW.RES.HoopJ(I, MyN) < MinHoop Then
                    MinHoop = MyWW.RES.HoopJ(I, MyN)
                    MinHoopEL = MyWW.RES.EL(I)
                End If
                If MyWW.RES.HoopJ(I, MyN) > MaxHoop Then
                    MaxHoop = MyWW.RES.HoopJ(I, MyN)
                    MaxHoopEL = MyWW.RES.EL(I)
                End If
            Next I
            If DS.UseSprings Then
                UseSpring = True
            End If


            ' Styling comes from entry 35, while the type and fill brush come from entry 9.
            Draw_NewSinglePointGraph(g, 0, DrawMatrix, DrawY, 1,
                                             MyG, DrawResultsSettings(35), SCLDraw, MyWW.RES.x, Xo, Yo, False, SG, DrawResultsSettings(9).CustomType, DrawResultsSettings(9).MyFillBrush, False, MyGS,
                                           1,
                                           MyFont)

            If Show_MinMax Then
                '  * now print max and min
                bY1 = CInt(Yo + (MyG.Ymax - MinHoopEL) * SCLX)
                ' The label x is the diagram baseline MyGS.CustomLocation.X plus the scaled value,
                ' so the label sits at the tip of the extreme ordinate. With baseline 300, MinHoop
                ' −12 and SCLDraw 2, AX1 is 276.
                AX1 = CInt(MyGS.CustomLocation.X + MinHoop * SCLDraw)
                If MinHoop < 0 Then
                    ' The text is measured so that its right end stops 5 px left of the tip; it is
                    ' also raised 7 px above the elevation.
                    Dim T2S As String = Math.Round(MinHoop, 1) & " " & SG
                    Dim ss As SizeF = g.MeasureString(T2S, MyFont)
                    Dim W As Double = ss.Width
                    g.DrawString(T2S, MyFont, TextBrush, CSng(AX1 - 5 - W), CSng(bY1 - 7))
                End If

                bY1 = CInt(Yo + (MyG.Ymax - MaxHoopEL) * SCLX)
                AX1 = CInt(MyGS.CustomLocation.X + MaxHoop * SCLDraw)
                ' The positive maximum label starts 5 px right of the tip; a maximum of zero gets
                ' no label.
                If MaxHoop > 0 Then
                    Dim T2S As String = Math.Round(MaxHoop, 1) & " " & SG
                    Dim W As Double = 5
                    g.DrawString(T2S, MyFont, TextBrush, CSng(AX1 + W), CSng(bY1 - 7))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Plots four geotechnical axial capacity curves for stage MyN. Compression capacity and
        ''' its design value are drawn with positive sign. Tension capacity and its design value are
        ''' negated so they fall on the opposite side of the baseline.
        ''' </summary>
        Public Shared Sub Draw_WallAxialGeoCap(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef ShowStressC As Boolean, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim MyBrush1 As New SolidBrush(Color.Blue)
            Dim DecimalSpace As Integer = 1
            Dim I As Integer

            If MyG.ReverseY Then
                Dim MyPlane As String = MyI.UnitF & "/" & MyI.UnitL
                Dim DrawMatrix(,) As Double

                ReDim DrawMatrix(MyWW.RES.P.GetUpperBound(0), 0)
                ' DR2 to DR4 are sized like RES.P, so each capacity array needs at least as many
                ' rows.
                Dim DR2(MyWW.RES.P.GetUpperBound(0), 0) As Double
                Dim DR3(MyWW.RES.P.GetUpperBound(0), 0) As Double
                Dim DR4(MyWW.RES.P.GetUpperBound(0), 0) As Double
                For I = 0 To MyWW.RES.P.GetUpperBound(0)
                    DrawMatrix(I, 0) = MyWW.PaxialCapCompressionGEO(I, MyN)
                    DR2(I, 0) = MyWW.PaxialCapCompressionGEO_DES(I, MyN)
                    DR3(I, 0) = -MyWW.PaxialCapTensionGEO(I, MyN)
                    DR4(I, 0) = -MyWW.PaxialCapTensionGEO_DES(I, MyN)
                Next I
                Draw_NewSinglePointGraph(g, 0, DrawMatrix, MyWW.RES.EL, MyWW.S, MyG,
                                             DrawResultsSettings(33),
                                             SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane, DrawResultsSettings(33).CustomType,
                                             DrawResultsSettings(33).MyFillBrush,
                                             False, MyGS, DecimalSpace, MyFont)

                Draw_NewSinglePointGraph(g, 0, DR2, MyWW.RES.EL, MyWW.S, MyG,
                                             DrawResultsSettings(34),
                                             SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane,
                                             DrawResultsSettings(34).CustomType,
                                             DrawResultsSettings(34).MyFillBrush,
                                             False, MyGS,
                                             DecimalSpace,
                                             MyFont)

                ' The tension curves reuse entries 33 and 34, so each is styled like its
                ' compression counterpart.
                Draw_NewSinglePointGraph(g, 0, DR3, MyWW.RES.EL, MyWW.S, MyG,
                                               DrawResultsSettings(33), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane, DrawResultsSettings(33).CustomType, DrawResultsSettings(33).MyFillBrush, False, MyGS,
                                           DecimalSpace,
                                           MyFont)

                Draw_NewSinglePointGraph(g, 0, DR4, MyWW.RES.EL, MyWW.S, MyG,
                                               DrawResultsSettings(34), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, MyPlane, DrawResultsSettings(34).CustomType, DrawResultsSettings(34).MyFillBrush, False, MyGS,
                                           DecimalSpace,
                                           MyFont)
            End If

        End Sub

    End Class
End Module
End Namespace
