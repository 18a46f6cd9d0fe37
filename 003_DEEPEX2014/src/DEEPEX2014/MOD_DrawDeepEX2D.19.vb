' Builds a text summary of a stage's classical earth-pressure assumptions and draws left/right
' profiles of stresses and pressures along the wall for one result step MyN. Most Draw_ routines
' work only when MyG.ReverseY is set. They copy column MyN of a per-node result into a one-column
' scratch array sized from RES.M, then call Draw_NewSinglePointGraph twice: with -SCLDraw for the
' left side and SCLDraw for the right, against the same RES.EL elevations and RES.x offset. The
' unit label and decimals come from MyI.UnitSystem: 1 gives "ksf" with 3 decimals, any other value
' gives MyI.UnitS with 1 decimal. Draw_NetWaterStresses is the exception and passes its stored
' array directly.
Option Strict Off
Imports System.Drawing
Imports OpenTK.Graphics.ES11

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D


        ''' <summary>
        ''' Builds the summary in a fixed order: header, drainage mode, line break, drive method,
        ''' DIVS, resist method, DIVS, then optional seismic text. For example, drained, drive code
        ''' 0, resist code 1, no wall friction, EQ off and DIVS = " | " gives "Classical: -Drained "
        ''' then a new line, then "Drive: Ka |  Resist: Kp | ". ST and DIVS are only read.
        ''' </summary>
        Public Function GET_ClassicalAssumptions(ByRef ST As Stage, ByRef DIVS As String) As String
            Dim S As String
            Dim KAD1 As String
            Dim KAD2 As String
            Dim SnumEX As Integer = ST.SoilCode_Index
            Dim SnumEX2 As Integer = ST.SoilCode_Case
            S = "Classical: "

            ' UndrainedAnalysis values other than 0, 1 or 2 add no drainage text, but the line
            ' break is still appended.
            Select Case ST.UndrainedAnalysis
                Case 0 : S = S & "-Drained "
                Case 1 : S = S & "-Undrained "
                Case 2 : S = S & "-Undr par. "
            End Select

            S = S & ControlChars.NewLine

            ' A Drive_PressureMethod code with no Case leaves KAD1 as Nothing. With Option Strict
            ' Off, concatenating Nothing gives an empty string, so the output shows "Drive: "
            ' followed only by any wall-friction suffix.
            Select Case ST.Drive_PressureMethod
                Case 0 : KAD1 = "Ka"
                ' Drive_KaKoRat is rounded to 3 decimals. For example, 0.5 gives "Ka +
                ' 0.5(Ko-Ka)".
                Case 8 : KAD1 = "Ka + " & Math.Round(ST.Drive_KaKoRat, 3) & "(Ko-Ka)"
                Case 9 : KAD1 = "Ka x " & Math.Round(ST.Drive_Ka_Mult, 3)
                ' The trapezoid text shows the multiplier to 3 decimals and the two heights
                ' rounded to whole numbers, joined by "/". For example, Htri 25.4 and HtriBot 75
                ' give "Htr(%)= 25/75".
                Case 3 'Trap

                    KAD1 = "Ka-Trap"
                    KAD1 = KAD1 & ", Km= " & Math.Round(ST.Drive_Ka_Mult, 3)
                    KAD1 = KAD1 & ", Htr(%)= " & Math.Round(ST.Drive_Ka_Htri, 0) & "/" & Math.Round(ST.Drive_Ka_HtriBot, 0)


                Case 15 : KAD1 = "CTA-17 (Fact)"
                Case 6
                    KAD1 = "FHWA"
                    KAD1 = KAD1 & ", Km= " & Math.Round(ST.Drive_Ka_Mult, 3)
                    KAD1 = KAD1 & ", m= " & Math.Round(ST.mClay, 3)
                Case 14
                    KAD1 = "AASHTO-17, Temp Works"
                    ' This case prints a fixed multiplier of 1.333, not ST.Drive_Ka_Mult.
                    KAD1 = KAD1 & ", Km= " & Math.Round(1.3333, 3)
                    KAD1 = KAD1 & ", m= " & Math.Round(ST.mClay, 3)
                Case 1 : KAD1 = "Ko"
                Case 2 : KAD1 = "Peck 1969" : KAD1 = KAD1 & ", m= " & Math.Round(ST.mClay, 3)
                ' RM1 and RM2 are each printed to 3 decimals and followed by "x H".
                Case 5 : KAD1 = "2 Step Rect" : KAD1 = KAD1 & ", RM1= " & Math.Round(ST.Drive_TwoStep_RM1, 3) & "x H" : KAD1 = KAD1 & ", RM2= " & Math.Round(ST.Drive_TwoStep_RM2, 3) & "x H"
                Case 4 : KAD1 = "User Def."
            End Select
            ' The wall-friction suffix is appended after whichever drive text was chosen,
            ' including an empty one.
            If ST.UseWallFRA Then KAD1 = KAD1 & ", + " & GREEK_DELTA

            S = S & "Drive: " & KAD1

            S = S & DIVS


            ' Independent If tests select at most one text, because the codes are exclusive. A
            ' code outside 0 to 3 leaves KAD2 empty, so only the optional friction suffix follows
            ' "Resist: ".
            If ST.Resist_PressureMethod = 0 Then KAD2 = "Ko"
            If ST.Resist_PressureMethod = 2 Then KAD2 = "Ko x " & Math.Round(ST.Resist_Ko_M, 3)
            If ST.Resist_PressureMethod = 1 Then KAD2 = "Kp"
            If ST.Resist_PressureMethod = 3 Then KAD2 = "Kp/" & Math.Round(ST.Resist_KpDIV, 3)

            ' Passive wall friction appends the delta symbol and the short string returned by the
            ' stage.
            If ST.UseWallFRP Then KAD2 = KAD2 & ",+ " & GREEK_DELTA & "-" & ST.ReturnKpShortString()
            S = S & " Resist: " & KAD2 & DIVS
            ' Both seismic coefficients are rounded to 2 decimals. EQ_ay is labelled "Az".
            If ST.EQ_Use Then
                S = S & " EQ: Ax= " & Math.Round(ST.EQ_ax, 2) & "g, Az= " & Math.Round(ST.EQ_ay, 2) & "g "
            End If

            GET_ClassicalAssumptions = S
        End Function

        ''' <summary>
        ''' Draws total vertical stress for step MyN with DrawResultsSettings(1). Unlike the other
        ''' profiles, it passes True as the flag before MyGS. The left values are negated before
        ''' plotting with -SCLDraw, while the right values keep their sign and use +SCLDraw.
        ''' </summary>
        Public Shared Sub Draw_TotalVerticalStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

            Dim MyPenL As New Drawing.Pen(Drawing.Color.Black)
            MyPenL.Width = 2
            Dim MybrushL As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim MybrushR As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim UnitLabel As String
            Dim A As Integer

            If MyG.ReverseY Then
                Dim MyDec As Integer
                Dim DUMMY(,) As Double
                If MyI.UnitSystem = 1 Then
                    UnitLabel = "ksf"
                    MyDec = 3
                Else
                    UnitLabel = MyI.UnitS
                    MyDec = 1
                End If
                ' DUMMY has one row per node, indexed 0 to RES.M's upper bound, and a single
                ' column. That is why Draw_NewSinglePointGraph receives column index 0 instead of
                ' MyN. For example, an upper bound of 40 gives 41 rows.
                ReDim DUMMY(MyWW.RES.M.GetUpperBound(0), 0)
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = -MyWW.SvTL(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(1), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(1).MyFillBrush, True, MyGS, MyDec, MyFont)

                ' The same array is reused for the right side. Every row is overwritten, so no
                ' left-side values remain.
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SvTR(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(1), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(1).MyFillBrush, True, MyGS, MyDec, MyFont)
            End If

            MyPenL.Dispose()
            MybrushL.Dispose()
            MybrushR.Dispose()
        End Sub
        ''' <summary>
        ''' Same flow as the total-stress routine, but it uses DrawResultsSettings(2) and passes the
        ''' left effective stresses without negation.
        ''' </summary>
        Public Shared Sub Draw_EffectiveVerticalStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

            Dim MyPenL As New Drawing.Pen(Drawing.Color.Blue)
            MyPenL.Width = 2
            Dim MybrushL As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim MybrushR As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim UnitLabel As String
            Dim A As Integer

            If MyG.ReverseY Then
                Dim MyDec As Integer
                Dim DUMMY(,) As Double
                If MyI.UnitSystem = 1 Then
                    UnitLabel = "ksf"
                    MyDec = 3
                Else
                    UnitLabel = MyI.UnitS
                    MyDec = 1
                End If
                ReDim DUMMY(MyWW.RES.M.GetUpperBound(0), 0)
                'LHS STRESSES
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SvL(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(2), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(2).MyFillBrush, False, MyGS, MyDec, MyFont)
                'RHS STRESSES
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SvR(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(2), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(2).MyFillBrush, False, MyGS, MyDec, MyFont)

            End If

            MyPenL.Dispose()
            MybrushL.Dispose()
            MybrushR.Dispose()
        End Sub

        ''' <summary>
        ''' Draws four curves from per-node objects, reading element MyN of each node's arrays.
        ''' Tshear_A is drawn left and right with setting 36, then Tshear_P left and right with
        ''' setting 37. No pens or brushes are created here, so nothing is disposed.
        ''' </summary>
        Public Shared Sub Draw_Su_Profile(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
            Dim A As Integer

            Dim UnitLabel As String
            If MyG.ReverseY Then
                Dim MyDec As Integer
                Dim DUMMY(,) As Double
                If MyI.UnitSystem = 1 Then
                    UnitLabel = "ksf"
                    MyDec = 3
                Else
                    UnitLabel = MyI.UnitS
                    MyDec = 1
                End If
                ReDim DUMMY(MyWW.RES.M.GetUpperBound(0), 0)

                'LHS STRESSES
                '*****************************************************************************************
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SpLI(A).Tshear_A(MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(36), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(36).MyFillBrush, False, MyGS, MyDec, MyFont)

                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SpRI(A).Tshear_A(MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(36), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(36).MyFillBrush, False, MyGS, MyDec, MyFont)


                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SpLI(A).Tshear_P(MyN)
                Next A
                ' The Tshear_P curves take their style from setting 37 but their fill brush from
                ' setting 36.
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(37), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(36).MyFillBrush, False, MyGS, MyDec, MyFont)

                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.SpRI(A).Tshear_P(MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(37), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(36).MyFillBrush, False, MyGS, MyDec, MyFont)

                '*****************************************************************************************
            End If

        End Sub

        ''' <summary>
        ''' Draws left and right water pressure for step MyN with DrawResultsSettings(6).
        ''' Draw_WavePressures uses the same slot, so both share one appearance.
        ''' </summary>
        Public Shared Sub Draw_WaterStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

            Dim MyPenL As New Drawing.Pen(Drawing.Color.LightBlue)
            MyPenL.Width = 2
            Dim MybrushL As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim MybrushR As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim A As Integer

            Dim UnitLabel As String
            If MyG.ReverseY Then
                Dim MyDec As Integer
                Dim DUMMY(,) As Double
                If MyI.UnitSystem = 1 Then
                    UnitLabel = "ksf"
                    MyDec = 3
                Else
                    UnitLabel = MyI.UnitS
                    MyDec = 1
                End If
                ReDim DUMMY(MyWW.RES.M.GetUpperBound(0), 0)
                'LHS STRESSES
                '*****************************************************************************************
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.WpresL(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, MyDec, MyFont)

                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.WpresR(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, MyDec, MyFont)
                '*****************************************************************************************
            End If

            MyPenL.Dispose()
            MybrushL.Dispose()
            MybrushR.Dispose()
        End Sub
        ''' <summary>
        ''' This routine has no ReverseY check and no scratch copy. It passes the whole Wnet array
        ''' with MyN as the column index, draws only one curve with +SCLDraw, and always uses
        ''' MyI.UnitS with 2 decimals, whatever the unit system.
        ''' </summary>
        Public Shared Sub Draw_NetWaterStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

            Dim MyPenL As New Drawing.Pen(Drawing.Color.DarkGray)
            MyPenL.Width = 3
            Dim MybrushL As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim MybrushR As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim UnitLabel As String
            Dim MyDec As Integer = 2
            UnitLabel = MyI.UnitS

            Draw_NewSinglePointGraph(g, MyN, MyWW.Wnet, MyWW.RES.EL, 1, MyG, DrawResultsSettings(4), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(4).MyFillBrush, False, MyGS, MyDec, MyFont)

            MyPenL.Dispose()
            MybrushL.Dispose()
            MybrushR.Dispose()
        End Sub

        ''' <summary>
        ''' Draws left and right wave pressures from uWaveL and uWaveR for step MyN. It follows the
        ''' same copy-and-mirror pattern and settings slot 6 as the water stresses.
        ''' </summary>
        Public Shared Sub Draw_WavePressures(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

            Dim MyPenL As New Drawing.Pen(Drawing.Color.LightBlue)
            MyPenL.Width = 3
            Dim MybrushL As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim MybrushR As New Drawing.SolidBrush(Drawing.Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim A As Integer

            Dim UnitLabel As String
            If MyG.ReverseY Then
                Dim MyDec As Integer
                Dim DUMMY(,) As Double
                If MyI.UnitSystem = 1 Then
                    UnitLabel = "ksf"
                    MyDec = 3
                Else
                    UnitLabel = MyI.UnitS
                    MyDec = 1
                End If
                ReDim DUMMY(MyWW.RES.M.GetUpperBound(0), 0)
                'LHS STRESSES
                '*****************************************************************************************
                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.uWaveL(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, MyDec, MyFont)

                For A = 0 To MyWW.RES.M.GetUpperBound(0)
                    DUMMY(A, 0) = MyWW.uWaveR(A, MyN)
                Next A
                Draw_NewSinglePointGraph(g, 0, DUMMY, MyWW.RES.EL, 1, MyG, DrawResultsSettings(6), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitLabel, 2, DrawResultsSettings(6).MyFillBrush, False, MyGS, MyDec, MyFont)

                '*****************************************************************************************
            End If

            MyPenL.Dispose()
            MybrushL.Dispose()
            MybrushR.Dispose()
        End Sub
    End Class
End Module
End Namespace
