' Computes the earth pressure coefficient Kp from closed-form expressions and from an interpolated
' table, builds descriptive Kp and Ka labels, and resets soil coefficients to Rankine values. The
' two closed-form functions take angles in degrees or radians, convert them to radians, and write
' each intermediate value to the supplied MyXML_Result while computing. The table function reads
' tab-delimited text lines from LineOfTextButteeKp, so those lines must be loaded
' (LoadKpLineValues fills a string array in that format) before it is called. The label functions
' only format their arguments and never calculate a coefficient.
Namespace DEEPEX2014
Partial Module MODsoils
    ''' <summary>
    ''' Kp_ButteeTable uses these values only as numbers: 10 caps the wall-friction ratio index, 20
    ''' is the row span of one table block, 22 is the end of the first block, 23 is the block
    ''' stride, and 24 and 25 cap the friction column indices.
    ''' </summary>
    Public Const Item_RockType_Diabase As Integer = 10
    Public Const Item_RockType_Breccia As Integer = 20
    Public Const Item_RockType_Chalk As Integer = 22
    Public Const Item_RockType_Schist As Integer = 23
    Public Const Item_RockType_Phyllite As Integer = 24
    Public Const Item_RockType_Migmatite As Integer = 25
    ''' <summary>
    ''' Table lines read by Kp_ButteeTable, indexed directly by row number, with each line holding
    ''' tab-separated fields.
    ''' </summary>
    Public LineOfTextButteeKp() As String

    ''' <summary>
    ''' Returns Kp normal to the wall, or along the wall-friction direction when GetToHorizontal is
    ''' False. Example: phi 30, beta 0, delta 0 and Awall 90 in degrees give theta 0, a1 = a2 = 0
    ''' and mt = mw = pi/6, so Kp = (1 + 0.5*1) / (1 - 0.5*1) * e^0 = 3.
    ''' </summary>
    Public Function EC7_Kp(ByRef MyFR As Double, ByRef Asur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
        Dim tFR As Double = MyFR
        Dim tAsur As Double = Asur
        Dim tDFR As Double = DFR
        ' Awall is turned into theta = pi/2 - Awall, so an Awall of 90 degrees gives theta 0 and
        ' drops out of the exponent.
        Dim tAWALL As Double = (Math.PI / 2) - Awall
        If (IsRad = False) Then
            tFR = RAD(MyFR)
            tAsur = RAD(tAsur)
            tDFR = RAD(tDFR)
            tAWALL = (Math.PI / 2) - RAD(Awall)
        End If
        ' a1 stays inside the arccos domain only while |sin beta| <= sin phi, which is the case
        ' GetKpString flags with a warning. A phi of zero divides by zero here.
        Dim j As Double = (-Math.Sin(tAsur)) / Math.Sin(tFR)
        Dim A As Double = 0.5 * (ArcCos(j) - tFR - tAsur)
        Dim c As Double
        j = (Math.Sin(tDFR)) / Math.Sin(tFR)
        ' Here mw subtracts the surface angle, as the report line for mw also shows.
        c = 0.5 * (ArcCos(j) - tFR - tAsur)
        MyXL.Add_SimpleText("Kp calculation with EC7 analytical procedure, Appendix c")
        MyXL.Add_TwoParameterFraction("a", "1", "-sin(" & GREEK_BETA & ")", "", "sin(" & GREEK_PHI & ")", "", Math.Round((-Math.Sin(tAsur)) / Math.Sin(tFR), 3), " ")
        MyXL.Add_TwoParameterFraction("a", "2", "sin(" & GREEK_DELTA & ")", "", "sin(" & GREEK_PHI & ")", "", Math.Round(Math.Sin(tDFR) / Math.Sin(tFR), 3), " ")
        MyXL.Add_ThreeParameterMerge("m", "t", "0.5 arccos(a", "1", "", "", "", "-" & GREEK_PHI, "", "", "", "-" & GREEK_BETA & ")", "", "", "", Math.Round(A, 3), " ")
        MyXL.Add_ThreeParameterMerge("m", "w", "0.5 arccos(a", "2", "", "", "", GREEK_PHI, "", "", "", "-" & GREEK_BETA & ")", "", "", "", Math.Round(c, 3), " ")
        MyXL.Add_FourParameterAdd("m", "1", "m", "t", "", "+", GREEK_BETA, "", "", "-", "m", "w", "", "-", GREEK_THETA, "", "", Math.Round(A, 3), Math.Round(tAsur, 3), Math.Round(c, 3), Math.Round(tAWALL, 3), Math.Round(A + tAsur - c - tAWALL, 3), " (parameters in radians)")

        ' The exponent uses m1 = mt + beta - mw - theta, which is the same value written to the
        ' report by the line above.
        Dim ResultSTR As Double = (1 + (Math.Sin(tFR) * Math.Sin(2 * c + tFR))) / (1 - (Math.Sin(tFR) * Math.Sin(2 * A + tFR))) * Math.Exp(2 * (A + tAsur - c - tAWALL) * Math.Tan(tFR))
        MyXL.Add_ParenthesesTwoParameterFractionMergeOneParameterPower("k", "P.h", "1 + sin(" & GREEK_PHI & ") sin(2 mw + " & GREEK_PHI & ")", "", "", "1 - sin(" & GREEK_PHI & ") sin(2 mt + " & GREEK_PHI & ")", "", "", "", "e", "", " 2 m1 tan(" & GREEK_PHI & ")", Math.Round(ResultSTR, 3), " normal direction.")
        ' Dividing by cos(delta) turns the normal value into the resultant along the wall
        ' friction. For example, Kp 3 with delta 20 degrees becomes 3 / 0.9397, about 3.193.
        If GetToHorizontal = False Then
            ResultSTR = ResultSTR * (1 / Math.Cos(tDFR))
            MyXL.Add_FractionSimple("K", "p.inclined", "", "K", "p.h", "", "", "cos(" & GREEK_DELTA & ")", "", "", "", Math.Round(ResultSTR, 3), " at direction of wall friction")
        End If
        Return ResultSTR
    End Function
    ''' <summary>
    ''' Same as EC7_Kp except that mw subtracts delta instead of beta. When delta equals beta, or
    ''' when both are zero, the two functions return the same value.
    ''' </summary>
    Public Function EC7_Kp_Orr(ByRef MyFR As Double, ByRef Asur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef MyXL As MOD_XmlResults.MyXML_Result) As Double
        Dim tFR As Double = MyFR
        Dim tAsur As Double = Asur
        Dim tDFR As Double = DFR
        Dim tAWALL As Double = (Math.PI / 2) - Awall
        If (IsRad = False) Then
            tFR = RAD(MyFR)
            tAsur = RAD(tAsur)
            tDFR = RAD(tDFR)
            tAWALL = (Math.PI / 2) - RAD(Awall)
        End If
        Dim j As Double = (-Math.Sin(tAsur)) / Math.Sin(tFR)
        Dim A As Double = 0.5 * (ArcCos(j) - tFR - tAsur)
        Dim c As Double
        j = (Math.Sin(tDFR)) / Math.Sin(tFR)
        c = 0.5 * (ArcCos(j) - tFR - tDFR)
        MyXL.Add_SimpleText("Kp calculation with EC7 modified by Orr 2017")
        MyXL.Add_TwoParameterFraction("a", "1", "-sin(" & GREEK_BETA & ")", "", "sin(" & GREEK_PHI & ")", "", Math.Round((-Math.Sin(tAsur)) / Math.Sin(tFR), 3), " ")
        MyXL.Add_TwoParameterFraction("a", "2", "sin(" & GREEK_DELTA & ")", "", "sin(" & GREEK_PHI & ")", "", Math.Round(Math.Sin(tDFR) / Math.Sin(tFR), 3), " ")
        MyXL.Add_ThreeParameterMerge("m", "t", "0.5 arccos(a", "1", "", "", "", "-" & GREEK_PHI, "", "", "", "-" & GREEK_BETA & ")", "", "", "", Math.Round(A, 3), " ")
        MyXL.Add_ThreeParameterMerge("m", "w", "0.5 arccos(a", "2", "", "", "", GREEK_PHI, "", "", "", "-" & GREEK_DELTA & ")", "", "", "", Math.Round(c, 3), " ")
        MyXL.Add_FourParameterAdd("m", "1", "m", "t", "", "+", GREEK_BETA, "", "", "-", "m", "w", "", "-", GREEK_THETA, "", "", Math.Round(A, 3), Math.Round(tAsur, 3), Math.Round(c, 3), Math.Round(tAWALL, 3), Math.Round(A + tAsur - c - tAWALL, 3), " (parameters in radians)")

        Dim ResultSTR As Double = (1 + (Math.Sin(tFR) * Math.Sin(2 * c + tFR))) / (1 - (Math.Sin(tFR) * Math.Sin(2 * A + tFR))) * Math.Exp(2 * (A + tAsur - c - tAWALL) * Math.Tan(tFR))
        MyXL.Add_ParenthesesTwoParameterFractionMergeOneParameterPower("k", "P.h", "1 + sin(" & GREEK_PHI & ") sin(2 mw + " & GREEK_PHI & ")", "", "", "1 - sin(" & GREEK_PHI & ") sin(2 mt + " & GREEK_PHI & ")", "", "", "", "e", "", " 2 m1 tan(" & GREEK_PHI & ")", Math.Round(ResultSTR, 3), " normal direction.")
        If GetToHorizontal = False Then
            ResultSTR = ResultSTR * (1 / Math.Cos(tDFR))
            MyXL.Add_FractionSimple("K", "p.inclined", "", "K", "p.h", "", "", "cos(" & GREEK_DELTA & ")", "", "", "", Math.Round(ResultSTR, 3), " at direction of wall friction")
        End If
        Return ResultSTR
    End Function

    ''' <summary>
    ''' Builds a label such as "EC7Kph(deg FR= 30, DFR= 20, Asur= 0)". The label appends Ax and Ay
    ''' only when they are nonzero, and if an exception occurs it returns whatever MS held at that
    ''' point.
    ''' </summary>
    Public Function GetKpString(ByRef METHOD As String, ByRef FR As Double, ByRef DFR As Double, ByRef Asur As Double, ByRef Ax As Double, ByRef Ay As Double, ByRef IsHorizontal As Boolean) As String
        Dim MS As String = ""
        Dim sax As String = ""
        Dim say As String = ""
        Dim iH As String = ""
        Try

            If IsHorizontal = True Then iH = "h"
            If Ax <> 0 Then sax = ", Ax= " & Math.Round(Ax, 3) & "g"
            If Ay <> 0 Then say = ", Ay= " & Math.Round(Ay, 3) & "g"
            MS = METHOD & "Kp" & iH & "(deg FR= " & Math.Round(FR, 3) & ", DFR= " & Math.Round(DFR, 3) & ", Asur= " & Math.Round(Asur, 3) & sax & say & ")"
            ' Both angles are rounded to 3 decimals before comparing, so a surface angle of
            ' 30.0004 against a friction angle of 30 raises no warning.
            If Math.Round(Math.Abs(Asur), 3) > Math.Round(FR, 3) Then MS = MS & "(WARNING: SURFACE ANGLE EXCEEDS SOIL FRICTION. EQUATION MAY BE UNCONSERVATIVE)"
        Catch ex As Exception

        End Try
        Return MS
    End Function
    ''' <summary>
    ''' Builds the same label as GetKpString, with "Ka" in place of "Kp".
    ''' </summary>
    Public Function GetKaString(ByRef METHOD As String, ByRef FR As Double, ByRef DFR As Double, ByRef Asur As Double, ByRef Ax As Double, ByRef Ay As Double, ByRef IsHorizontal As Boolean) As String
        Dim MS As String = ""
        Dim sax As String = ""
        Dim say As String = ""
        Dim iH As String = ""
        Try
            If IsHorizontal = True Then iH = "h"
            If Ax <> 0 Then sax = ", Ax= " & Math.Round(Ax, 3) & "g"
            If Ay <> 0 Then say = ", Ay= " & Math.Round(Ay, 3) & "g"
            MS = METHOD & "Ka" & iH & "(deg FR= " & Math.Round(FR, 3) & ", DFR= " & Math.Round(DFR, 3) & ", Asur= " & Math.Round(Asur, 3) & sax & say & ")"
            If Math.Round(Math.Abs(Asur), 3) > Math.Round(FR, 3) Then MS = MS & "(WARNING: SURFACE ANGLE EXCEEDS SOIL FRICTION. EQUATION MAY BE UNCONSERVATIVE)"
        Catch ex As Exception

        End Try

        Return MS
    End Function
    ''' <summary>
    ''' Resets each soil in turn through the single-soil overload. An exception ends the loop
    ''' silently, which leaves the later soils unchanged.
    ''' </summary>
    Public Sub ResetSoilsToRankine(ByRef SL As List(Of Soil))
        Try
            Dim i As Integer
            For i = 0 To SL.Count - 1
                ResetSoilsToRankine(SL(i))
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Geogrid soils get separate peak and constant-volume coefficients from FRpeak and FRcv. Every
    ''' other soil uses FR for both, so KaCV equals KaP and KpCV equals KpP.
    ''' </summary>
    Public Sub ResetSoilsToRankine(ByRef SL As Soil)
        Try

            If SL.SoilType <> Soil_Type_Info.GeoGridSoil Then
                SL.KaP = Rankine_Ka(SL.FR, False)
                SL.KaCV = SL.KaP
            Else
                SL.KaP = Rankine_Ka(SL.FRpeak, False)
                SL.KaCV = Rankine_Ka(SL.FRcv, False)
            End If
            If SL.SoilType <> Soil_Type_Info.GeoGridSoil Then
                SL.KpP = Rankine_Kp(SL.FR, False)
                SL.KpCV = SL.KpP
            Else
                SL.KpP = Rankine_Kp(SL.FRpeak, False)
                SL.KpCV = Rankine_Kp(SL.FRcv, False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the table file under ParentDirectory line by line into v, using file number 201.
    ''' </summary>
    Public Sub LoadKpLineValues(ByRef v() As String)
        Dim t_i As Integer = 201
        Dim t_File As String = ParentDirectory
        t_File = t_File & "TXTdata\TABBUTEE_Table.TXT"
        Dim tLoadString_k As Integer = -1

        ' Closes handle 201 first in case it was left open, and ignores any error from doing so.
        Try : FileClose(t_i) : Catch : End Try


        ' No handler surrounds the open, so a missing file raises the error to the caller.
        FileOpen(t_i, t_File, OpenMode.Input)
        Do Until EOF(t_i)
            tLoadString_k += 1
            ' The array grows by one slot per line. An empty file leaves v exactly as it was
            ' passed in.
            ReDim Preserve v(tLoadString_k)
            ' The appended tab makes the last field end with a tab like the others, which the
            ' tab-to-tab extraction in Kp_ButteeTable relies on.
            v(tLoadString_k) = LineInput(t_i) & ControlChars.Tab
            Smart_DecimalStringReplace(v(tLoadString_k), ".")
        Loop

        Try : FileClose(t_i) : Catch : End Try
    End Sub
    ''' <summary>
    ''' Interpolates Kp over friction angle (2-degree columns up to 50), the ratio beta/phi (rows
    ''' from -1 to 1 in steps of 0.1) and the ratio |delta/phi| (blocks of 23 rows, one per 0.1
    ''' step). It returns 1 when phi is 0 or an exception occurs before a value is set.
    ''' </summary>
    Public Function Kp_ButteeTable(ByRef Bval As Double, ByRef Dval As Double, ByRef FRval As Double, ByRef IsRad As Boolean, ByRef GetToHorizontalB As Boolean) As Double
        Dim tBval As Double = Bval
        Dim tDval As Double = Dval
        Dim tFR As Double = FRval
        ' The grid works in degrees, so inputs given in radians are converted to degrees here.
        If IsRad = True Then tBval = tBval * (180.0# / Math.PI) : tDval = tDval * (180.0# / Math.PI) : tFR = tFR * (180.0# / Math.PI)

        Dim returnval As Double = 1.0#

        Dim j As Integer
        Dim DB_IsNeg As Integer
        Dim Lowerrow As Integer

        Dim sval As String
        Try

            'PART 1

            Dim Dtan As Double

            ' Dtan is |delta/phi|. A phi of zero gives 0 instead of dividing by zero.
            If (tFR = 0) = True Then
                Dtan = 0
            Else
                Dtan = Math.Abs(-tDval / tFR)
            End If

            ' A zero ratio selects the first block, rows 2 to 22.
            If Dtan = 0 Then
                DB_IsNeg = 2
                Lowerrow = Item_RockType_Chalk
            End If

            Dim D_upper As Double

            Dim UpperBound As Integer = LineOfTextButteeKp.GetUpperBound(0)


            'PART 2

            Dim BDiv1 As Double
            Dim BDiv2 As Double
            Dim BDiv3 As Double
            Dim BDiv4 As Double

            Dim Adiv1 As Integer
            Dim Adiv2 As Integer
            Dim Adiv3 As Integer
            Dim Adiv4 As Integer

            Dim Bi1 As Integer
            Dim Bi2 As Integer

            Dim FR_lo As Double
            Dim FR_up As Double
            Dim DB_lo As Double
            Dim DB_up As Double
            Dim Dtan_lo As Double
            Dim Dtan_up As Double


            Dim IntegerVariableNoValue As Integer

            ' D_upper is beta/phi clamped to [-1, 1] so that it always falls inside a block's row
            ' range.
            If tFR = 0 Then
                D_upper = 0
            Else
                D_upper = tBval / tFR
            End If
            D_upper = Math.Max(D_upper, -1.0#)
            D_upper = Math.Min(D_upper, 1.0#)

            ' Adiv2 and Adiv3 bracket Dtan in tenths, both capped at 10. Any Dtan of 1 or more
            ' puts both on 10.
            Adiv2 = CInt(Int(Dtan / 0.1))
            Adiv2 = Math.Min(Adiv2, Item_RockType_Diabase)

            Adiv3 = Adiv2 + 1
            Adiv3 = Math.Min(Adiv3, Item_RockType_Diabase)

            DB_lo = 0.1 * Adiv2
            DB_up = 0.1 * Adiv3

            ' Adiv4 and Adiv1 bracket phi in 2-degree columns. The caps of 24 and 25 keep them
            ' apart, so phi above 50 still uses the 48 and 50 columns.
            Adiv4 = CInt(Int(tFR / 2))
            Adiv4 = Math.Min(Adiv4, Item_RockType_Phyllite)

            FR_lo = Adiv4 * 2

            Adiv1 = Adiv4 + 1
            Adiv1 = Math.Min(Adiv1, Item_RockType_Migmatite)

            FR_up = Adiv1 * 2

            ' These defaults make Bi1 equal DB_IsNeg, so the second block pass is skipped when
            ' Dtan is 0.
            Bi1 = DB_IsNeg
            Bi2 = Lowerrow

            ' Block k starts at row 2 + 23k. Example: phi 30, delta 10.5 and beta 7.5 give Dtan
            ' 0.35, blocks 3 and 4, rows starting at 71 and 94, columns 17 and 18, and D_upper
            ' 0.25.
            If Dtan > 0 Then
                DB_IsNeg = 2 + (Adiv2 * Item_RockType_Schist)
                Lowerrow = Item_RockType_Breccia + DB_IsNeg
                Bi1 = 2 + (Adiv3 * Item_RockType_Schist)
                Bi2 = Item_RockType_Breccia + Bi1
            End If

            ' Finds the row pair whose beta/phi tenth contains D_upper. In the example, j = 83
            ' because 0.25 lies between 0.2 and 0.3, so rows 83 and 84 are read.
            For j = DB_IsNeg To Lowerrow - 1
                Dtan_lo = -1.0# + ((j - DB_IsNeg) * 0.1)
                Dtan_up = -1.0# + ((j + 1 - DB_IsNeg) * 0.1)
                If D_upper >= Dtan_lo And D_upper <= Dtan_up Then
                    ' Columns are offset by 2, so phi 30 reads fields 17 (phi 30) and 18 (phi 32).
                    sval = GetString_SkipChar(LineOfTextButteeKp(j), 0, ControlChars.Tab, ControlChars.Tab, Adiv4 + 2, IntegerVariableNoValue)
                    BDiv1 = CDbl(sval)

                    sval = GetString_SkipChar(LineOfTextButteeKp(j), 0, ControlChars.Tab, ControlChars.Tab, Adiv1 + 2, IntegerVariableNoValue)
                    BDiv2 = CDbl(sval)

                    sval = GetString_SkipChar(LineOfTextButteeKp(j + 1), 0, ControlChars.Tab, ControlChars.Tab, Adiv4 + 2, IntegerVariableNoValue)
                    BDiv3 = CDbl(sval)

                    sval = GetString_SkipChar(LineOfTextButteeKp(j + 1), 0, ControlChars.Tab, ControlChars.Tab, Adiv1 + 2, IntegerVariableNoValue)
                    BDiv4 = CDbl(sval)
                    Exit For
                End If
            Next

            ' Rounds the row bounds to exact tenths before they are used as interpolation bounds.
            Dtan_lo = Math.Round(Dtan_lo, 1)
            Dtan_up = Math.Round(Dtan_up, 1)

            ' Y1 and Y2 interpolate across friction on the lower and upper rows, and Y3
            ' interpolates between them at D_upper.
            Dim Y1 As Double = Find_VALinBetweenX(tFR, FR_lo, BDiv1, FR_up, BDiv2)
            Dim Y2 As Double = Find_VALinBetweenX(tFR, FR_lo, BDiv3, FR_up, BDiv4)
            Dim Y3 As Double = Find_VALinBetweenX(D_upper, Dtan_lo, Y1, Dtan_up, Y2)

            Dim Bval2 As Double = Y3

            ' Repeats the lookup in the next delta-ratio block to get Bval2. This runs only when
            ' Dtan > 0 and the block indices differ.
            If (Not Bi1 = DB_IsNeg) Then
                For j = Bi1 To Bi2 - 1
                    Dtan_lo = -1.0# + ((j - Bi1) * 0.1)
                    Dtan_up = -1.0# + ((j + 1 - Bi1) * 0.1)
                    If D_upper >= Dtan_lo And D_upper <= Dtan_up Then

                        sval = GetString_SkipChar(LineOfTextButteeKp(j), 0, ControlChars.Tab, ControlChars.Tab, Adiv4 + 2, IntegerVariableNoValue)
                        BDiv1 = CDbl(sval)

                        sval = GetString_SkipChar(LineOfTextButteeKp(j), 0, ControlChars.Tab, ControlChars.Tab, Adiv1 + 2, IntegerVariableNoValue)
                        BDiv2 = CDbl(sval)

                        sval = GetString_SkipChar(LineOfTextButteeKp(j + 1), 0, ControlChars.Tab, ControlChars.Tab, Adiv4 + 2, IntegerVariableNoValue)
                        BDiv3 = CDbl(sval)

                        sval = GetString_SkipChar(LineOfTextButteeKp(j + 1), 0, ControlChars.Tab, ControlChars.Tab, Adiv1 + 2, IntegerVariableNoValue)
                        BDiv4 = CDbl(sval)
                        Exit For
                    End If
                Next

                Y1 = Find_VALinBetweenX(tFR, FR_lo, BDiv1, FR_up, BDiv2)
                Y2 = Find_VALinBetweenX(tFR, FR_lo, BDiv3, FR_up, BDiv4)

                Dtan_lo = Math.Round(Dtan_lo, 1)
                Dtan_up = Math.Round(Dtan_up, 1)
                Bval2 = Find_VALinBetweenX(D_upper, Dtan_lo, Y1, Dtan_up, Y2)
            End If


            DB_lo = Math.Round(DB_lo, 1)
            DB_up = Math.Round(DB_up, 1)
            ' Equal bounds happen when Dtan is 1 or more, since both indices are then capped at
            ' 10. In that case the first block's value is used directly to avoid interpolating
            ' over a zero width.
            If DB_lo = DB_up Then
                returnval = Y3
            Else

                returnval = Find_VALinBetweenX(Dtan, DB_lo, Y3, DB_up, Bval2)
            End If


            ' Multiplies by cos(delta) in degrees when the horizontal component is requested.
            If GetToHorizontalB = True Then
                returnval = returnval * Math.Cos(tDval * Math.PI / 180.0#)
            End If

            ' A phi of zero always returns 1, whatever was computed above.
            If tFR = 0 Then
                returnval = 1
            End If

        Catch ex As Exception

        End Try

        ' If an exception occurs, this returns 1.0 or any value assigned before the failure.
        Return returnval
    End Function

End Module
End Namespace
