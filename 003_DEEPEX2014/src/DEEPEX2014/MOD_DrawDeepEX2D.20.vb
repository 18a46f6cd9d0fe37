' Draws one stage's wall results onto a GDI+ Graphics surface: flow pressures, spring-property
' labels, surcharge, lateral, total lateral and seismic stress profiles. Most routines take the
' column MyN of a WallResults array, choose a unit label and rounding from the unit system, and
' pack the values into a one-column array with matching elevations. They then hand that array to
' Draw_NewSinglePointGraph or Draw_NewSinglePointGraph_WithMaxAboveI, whose scale sign decides
' which side of the wall the diagram falls on. Styles come from the shared DrawResultsSettings
' table and Show_MinMax. With Option Strict Off, Double pixel expressions convert implicitly to
' Integer, rounding to nearest with ties going to even.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports DeepEx
Imports System.Drawing
Imports System.Math
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Vector(Of Double)

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D

#Region "Apply Natural Ground Methods"

        ''' <summary>
        ''' Draws left and right flow-pressure profiles for stage MyN, one value per element row at
        ''' elevation RES.EL(i), using style entry 50.
        ''' </summary>
        Public Shared Sub Draw_FlowPressures(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim tempBrush As New SolidBrush(Color.Black)
            Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim dScalex As Double
            Dim dScaleY As Double

            dScalex = MyG.ScaleX
            dScaleY = MyG.ScaleY

            ' Nothing is drawn unless the Y axis is reversed.
            If MyG.ReverseY = True Then
                Dim dUnits As String
                Dim iDecPosition As Integer
                ' US customary values are labelled ksf and rounded to 3 decimals. Other systems
                ' use the project unit label with 1 decimal.
                If MyI.UnitSystem = enumUNITS.UNITS_US_CUSTOMARY Then
                    dUnits = "ksf"
                    iDecPosition = 3
                Else
                    dUnits = MyI.UnitS
                    iDecPosition = 1
                End If
                'Draw left side flow pressures
                Dim parr(MyWW.RES.M.GetUpperBound(0), 0) As Double, i As Integer
                ' parr has one row per element index of RES.M and only column 0. Row i takes the
                ' left-side flow value for stage MyN.
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    parr(i, 0) = MyWW.uFlowL(i, MyN)
                Next i

                ' The negated scale sends the left-side diagram to the opposite side of the
                ' reference line RES.x from the right-side one drawn next.
                Draw_NewSinglePointGraph(g, 0, parr, MyWW.RES.EL, 1, MyG, DrawResultsSettings(50), (-SCLDraw), MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(50).MyFillBrush, False, MyGS, iDecPosition, MyFont)

                'Draw right side flow pressures
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Every row is overwritten, so the same buffer holds the right-side values
                    ' with no stale left values.
                    parr(i, 0) = MyWW.uFlowR(i, MyN)
                Next i

                Draw_NewSinglePointGraph(g, 0, parr, MyWW.RES.EL, 1, MyG, DrawResultsSettings(50), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(50).MyFillBrush, False, MyGS, iDecPosition, MyFont)
            End If

        End Sub

        ''' <summary>
        ''' Labels the active spring cohesion and friction angle on both wall faces at every fifth
        ''' result row, drawing a short tick at each face.
        ''' </summary>
        Public Shared Sub Draw_SpringProp(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)
            Dim Mypen As New Pen(Color.Black)
            Mypen.Width = 2
            Dim xprevsect As Integer
            Dim xprevsectp As Integer
            Dim xwallI As Integer
            Dim ywall As Integer
            Dim xwallIn As Integer
            Dim MyFontCol As New Font("Arial", 8, FontStyle.Regular)
            Dim tempBrush As New SolidBrush(Color.Black)
            Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim dScalex As Double
            Dim dScaleY As Double

            dScalex = MyG.ScaleX
            dScaleY = MyG.ScaleY

            ' Pixel offset of the left-face labels from the left face, so the text sits to the
            ' left of the wall.
            Const sScale As Integer = 90
            If MyG.ReverseY = True Then
                Dim i As Integer
                Dim dUnits As String
                Dim iDecPosition As Integer
                ' For US customary the rounding is 3 decimals. Otherwise the label comes from
                ' P3.GeneralInfo.UnitS with 1 decimal.
                If P3.GeneralInfo.UnitSystem = enumUNITS.UNITS_US_CUSTOMARY Then
                    iDecPosition = 3
                Else
                    dUnits = P3.GeneralInfo.UnitS
                    iDecPosition = 1
                End If
                ' World to pixel: y = Yo + (Ymax - elevation) * ScaleY, so higher elevations land
                ' nearer the top. With Yo=20, Ymax=10, Top=6 and ScaleY=15, the result is 80.
                xwallI = Yo + (MyG.Ymax - Winst.Top) * dScaleY
                ' x pixel of the wall's left face. With Xo=100, X=5, Xmin=0 and ScaleX=20, the
                ' result is 200.
                xprevsect = Xo + (Winst.X - MyG.Xmin) * dScalex
                xprevsectp = Yo + (MyG.Ymax - Winst.L) * dScaleY
                ' Any exception raised while drawing ends the remaining labels silently. Ticks and
                ' text already drawn stay on the surface.
                Try

                    xwallIn = xprevsect
                    ywall = xwallI
                    ' xwallI is reused here as the x of the left-face labels, 90 px left of the
                    ' face (110 in the example above).
                    xwallI = xprevsect - sScale
                    ' The right face lies one section width beyond Winst.X, taken from the wall
                    ' section this instance points to.
                    xwallIn = Xo + (Winst.X + P3.WallSections(Winst.MyWallIndex).GetSectionWidth() - MyG.Xmin) * dScalex
                    'Draw Input Spring and Forces
                    For i = 0 To MyWW.GetNd() Step 5
                        ' Rows 0, 5, 10, … carry i-end labels. The loop below starts at row 2, so
                        ' the j-end labels fall between them and do not overlap.
                        ywall = Yo + (MyG.Ymax - MyWW.RES.EL(i)) * dScaleY
                        If MyWW.SpLI(i).IsActive(MyN) Then
                            g.DrawLine(Mypen, xprevsect - 1, ywall, xprevsect + 1, ywall)
                            ' Fr is stored in radians and shown in degrees to one decimal, so
                            ' 0.5236 displays as 30.0 deg. Text is raised 4 px to centre it on the
                            ' tick.
                            g.DrawString("i, c= " & Math.Round(MyWW.SpLI(i).c(MyN), iDecPosition) & dUnits & ", fr= " & Math.Round(MyWW.SpLI(i).Fr(MyN) * 180 / PI, 1) & " deg", MyFontCol, tempBrush, xwallI, ywall - 4)
                        End If
                        If MyWW.SpRI(i).IsActive(MyN) Then
                            g.DrawLine(Mypen, xwallIn - 1, ywall, xwallIn + 1, ywall)
                            g.DrawString("i, c= " & Math.Round(MyWW.SpRI(i).c(MyN), iDecPosition) & dUnits & ", fr= " & Math.Round(MyWW.SpRI(i).Fr(MyN) * 180 / PI, 1) & " deg", MyFontCol, tempBrush, xwallIn, ywall - 4)
                        End If
                    Next
                    ' The j-end pass uses the same faces and label positions as the i-end pass,
                    ' offset by two rows.
                    For i = 2 To MyWW.GetNd() Step 5
                        ywall = Yo + (MyG.Ymax - MyWW.RES.EL(i)) * dScaleY
                        If MyWW.SpLI(i).IsActive(MyN) Then
                            g.DrawLine(Mypen, xprevsect - 1, ywall, xprevsect + 1, ywall)
                            g.DrawString("j, c= " & Math.Round(MyWW.SpLJ(i).c(MyN), iDecPosition) & dUnits & ", fr= " & Math.Round(MyWW.SpLJ(i).Fr(MyN) * 180 / PI, 1) & " deg", MyFontCol, tempBrush, xwallI, ywall - 4)
                        End If
                        If MyWW.SpRI(i).IsActive(MyN) Then
                            g.DrawLine(Mypen, xwallIn - 1, ywall, xwallIn + 1, ywall)
                            g.DrawString("j, c= " & Math.Round(MyWW.SpRJ(i).c(MyN), iDecPosition) & dUnits & ", fr= " & Math.Round(MyWW.SpRJ(i).Fr(MyN) * 180 / PI, 1) & " deg", MyFontCol, tempBrush, xwallIn, ywall - 4)
                        End If
                    Next
                Catch ex As Exception

                End Try

            End If
        End Sub
        ''' <summary>
        ''' Draws the surcharge pressure profile for stage MyN on one side only, with style entry 7.
        ''' </summary>
        Public Shared Sub Draw_SurchargeStresses(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim ind As Integer
            Dim j As Integer
            Dim Mypen As New Pen(Color.Black)
            Mypen.Width = 2
            Dim MyLatBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim tempBrush As New SolidBrush(Color.Black)
            Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim dScalex As Double
            Dim dScaleY As Double

            dScalex = MyG.ScaleX
            dScaleY = MyG.ScaleY

            Dim dUnits As String
            Dim iDecPosition As Integer
            ' Unlike the sibling routines, unit systems at or above UNITS_SI round to 2 decimals
            ' here.
            If MyI.UnitSystem = enumUNITS.UNITS_US_CUSTOMARY Then
                dUnits = "ksf"
                iDecPosition = 3
            ElseIf MyI.UnitSystem >= enumUNITS.UNITS_SI Then
                dUnits = MyI.UnitS
                iDecPosition = 2
            End If

            ' The surcharge diagram is drawn only when the Y axis is reversed.
            If MyG.ReverseY = True Then
                'Draw Lateral Pressures
                Dim m As Integer = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                ' m = 2·UBound + 1 gives two rows per element. With 3 elements (UBound 2), m = 5
                ' and rows run 0..5.
                Dim Parr(m, 0) As Double
                Dim YELarr(m) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ' Element i fills row 2i with its i-end value and row 2i+1 with its j-end
                    ' value, both at elevation EL(i). Element 1 therefore fills rows 2 and 3.
                    ind = i * 2
                    Parr(ind, 0) = MyWW.QpresI(i, MyN)
                    Parr(ind + 1, 0) = MyWW.QpresJ(i, MyN)
                    YELarr(ind) = MyWW.RES.EL(i)
                    YELarr(ind + 1) = MyWW.RES.EL(i)
                Next i

                ' The scale is negated, so the diagram is drawn on the same side as the left-side
                ' flow pressures.
                Draw_NewSinglePointGraph(g, 0, Parr, YELarr, 1, MyG, DrawResultsSettings(7), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(7).MyFillBrush, True, MyGS, iDecPosition, MyFont)
            End If
        End Sub
        ''' <summary>
        ''' Draws the lateral spring reaction R for stage MyN on both faces, with style entry 0 and
        ''' a limit index computed from RES.iExc and the stage's pressure method.
        ''' </summary>
        Public Shared Sub Draw_LateralStresses(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ST As Stage, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim ind As Integer
            Dim j As Integer
            Dim Mypen As New Pen(Color.Black)
            Mypen.Width = 2
            Dim YwallL As Int32
            Dim MyLatBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim tempBrush As New SolidBrush(Color.Black)
            Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim dScalex As Double
            Dim dScaleY As Double

            dScalex = MyG.ScaleX
            dScaleY = MyG.ScaleY
            Dim dUnits As String
            Dim iDecPosition As Integer

            If MyG.ReverseY = True Then
                YwallL = Xo + (MyWW.RES.x - MyG.Xmin) * dScalex
                'Draw Lateral Pressures
                If MyI.UnitSystem = enumUNITS.UNITS_US_CUSTOMARY Then
                    dUnits = "ksf"
                    iDecPosition = 3
                Else
                    dUnits = MyI.UnitS
                    iDecPosition = 1
                End If
                ' Same two-rows-per-element layout as the surcharge routine. YELarr is filled once
                ' and reused for both faces.
                Dim m As Integer = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                Dim Parr(m, 0) As Double
                Dim YELarr(m) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ind = i * 2
                    ' Left reactions are negated rather than negating the scale, so both calls
                    ' pass +SCLDraw and the sides still separate by sign.
                    Parr(ind, 0) = -MyWW.SpLI(i).R(MyN)
                    Parr(ind + 1, 0) = -MyWW.SpLJ(i).R(MyN)
                    YELarr(ind) = MyWW.RES.EL(i)
                    YELarr(ind + 1) = MyWW.RES.EL(i)
                Next i
                Dim mP As Integer
                ' mP is the i-end row of the element just before iExc(MyN): iExc = 4 gives (4 −
                ' 1)·2 = 6.
                mP = MyWW.RES.iExc(MyN) - 1
                mP = mP * 2
                ' For the four classic and instruction methods, mP = −1, as noted in the line
                ' below.
                If (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M0CLASSIC) Or (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M0CLASSICConsist) Or (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M1Instructions) Or (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M1InstructionsConsist) Then
                    mP = -1 'Do not show Max and Min Horizontal Values
                End If
                ' The yield-point method moves the index one element lower: iExc = 4 gives 8.
                If ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M6YIELDPOINT2016 Then
                    mP = MyWW.RES.iExc(MyN)
                    mP = mP * 2
                End If

                ' mP is passed as the final argument to the WithMaxAboveI variant, together with
                ' the element-pair arrays.
                Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, Parr, YELarr, 1, MyG, DrawResultsSettings(0), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, iDecPosition, MyFont, mP)

                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ind = i * 2
                    ' Only Parr is refilled for the right face, with signs kept. Elevations and mP
                    ' carry over from the left-face call.
                    Parr(ind, 0) = MyWW.SpRI(i).R(MyN)
                    Parr(ind + 1, 0) = MyWW.SpRJ(i).R(MyN)
                Next i
                Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, Parr, YELarr, 1, MyG, DrawResultsSettings(0), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, iDecPosition, MyFont, mP)

            End If

        End Sub

        ''' <summary>
        ''' Same procedure as Draw_LateralStresses but plots Sht instead of R. Both calls pass style
        ''' entry 40 as settings while the fill brush is taken from entry 0.
        ''' </summary>
        Public Shared Sub Draw_LateralStressesTotal(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ST As Stage, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim ind As Integer
            Dim j As Integer
            Dim Mypen As New Pen(Color.Black)
            Mypen.Width = 2
            Dim MyLatBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim tempBrush As New SolidBrush(Color.Black)
            Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim dScalex As Double
            Dim dScaleY As Double

            dScalex = MyG.ScaleX
            dScaleY = MyG.ScaleY

            If MyG.ReverseY = True Then
                'Draw Lateral Pressures
                Dim dUnits As String
                Dim iDecPosition As Integer
                If MyI.UnitSystem = enumUNITS.UNITS_US_CUSTOMARY Then
                    dUnits = "ksf"
                    iDecPosition = 3
                Else
                    dUnits = MyI.UnitS
                    iDecPosition = 1
                End If
                Dim m As Integer = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                Dim Parr(m, 0) As Double
                Dim YELarr(m) As Double
                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ind = i * 2
                    ' Left values are negated exactly as in Draw_LateralStresses, so both faces
                    ' share the positive scale.
                    Parr(ind, 0) = -MyWW.SpLI(i).Sht(MyN)
                    Parr(ind + 1, 0) = -MyWW.SpLJ(i).Sht(MyN)
                    YELarr(ind) = MyWW.RES.EL(i)
                    YELarr(ind + 1) = MyWW.RES.EL(i)
                Next i
                Dim mP As Integer
                mP = MyWW.RES.iExc(MyN) - 1
                mP = mP * 2
                If (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M0CLASSIC) Or (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M0CLASSICConsist) Or (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M1Instructions) Or (ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M1InstructionsConsist) Then
                    mP = -1
                End If

                If ST.Drive_PressureMethod = enumLAT_PRESS_METHOD.M6YIELDPOINT2016 Then
                    mP = MyWW.RES.iExc(MyN)
                    mP = mP * 2
                End If

                ' The mP rules match those of Draw_LateralStresses, including −1 for the classic
                ' and instruction methods and iExc·2 for the yield-point method.
                Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, Parr, YELarr, 1, MyG, DrawResultsSettings(40), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, iDecPosition, MyFont, mP)

                For i = 0 To MyWW.RES.M.GetUpperBound(0)
                    ind = i * 2
                    Parr(ind, 0) = MyWW.SpRI(i).Sht(MyN)
                    Parr(ind + 1, 0) = MyWW.SpRJ(i).Sht(MyN)
                Next i

                Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, Parr, YELarr, 1, MyG, DrawResultsSettings(40), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, iDecPosition, MyFont, mP)
            End If

        End Sub
        ''' <summary>
        ''' Draws the seismic pressure profile from EQI/EQJ for stage MyN with style entry 23.
        ''' Unlike the other diagrams it does not check ReverseY.
        ''' </summary>
        Public Shared Sub Draw_SeismicStresses(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim ind As Integer
            Dim j As Integer
            Dim Mypen As New Pen(Color.DarkGoldenrod)
            Mypen.Width = 2
            Dim MyLatBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim tempBrush As New SolidBrush(Color.Black)
            Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim dScalex As Double
            Dim dScaleY As Double

            dScalex = MyG.ScaleX
            dScaleY = MyG.ScaleY

            'Draw Lateral Pressures
            Dim m As Integer = MyWW.RES.M.GetUpperBound(0) * 2 + 1
            ' Same two-rows-per-element layout, sized from RES.M, with the i-end and j-end values
            ' sharing elevation EL(i).
            Dim Parr(m, 0) As Double
            Dim YELarr(m) As Double
            Dim dUnits As String
            Dim iDecPosition As Integer
            If MyI.UnitSystem = enumUNITS.UNITS_US_CUSTOMARY Then
                dUnits = "ksf"
                iDecPosition = 3
            Else
                dUnits = MyI.UnitS
                iDecPosition = 1
            End If

            ' Row 2i holds EQI and row 2i+1 holds EQJ for element i.
            For i = 0 To MyWW.RES.M.GetUpperBound(0)
                ind = i * 2
                Parr(ind, 0) = MyWW.EQI(i, MyN)
                Parr(ind + 1, 0) = MyWW.EQJ(i, MyN)
                YELarr(ind) = MyWW.RES.EL(i)
                YELarr(ind + 1) = MyWW.RES.EL(i)
            Next i

            ' The negated scale places the diagram on the same side as the surcharge and left-side
            ' flow pressures.
            Draw_NewSinglePointGraph(g, 0, Parr, YELarr, 1, MyG, DrawResultsSettings(23), (-SCLDraw), MyWW.RES.x, Xo, Yo, Show_MinMax, dUnits, 2, DrawResultsSettings(23).MyFillBrush, True, MyGS, iDecPosition, MyFont)
        End Sub

#End Region

    End Class
End Module
End Namespace
