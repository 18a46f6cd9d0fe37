' Checks a steel beam under combined axial load and biaxial bending, and writes two reports at
' once: rows added to MyXML.MyRow and a plain-text summary built in s2 and returned through
' MyResult. Axial and bending stresses come first, from the loads and section properties. Helper
' routines are then called in a fixed order for compactness, compression or tension capacity, both
' bending capacities and the interaction ratio. Each capacity is stored on MyB as it is found, and
' the final ratio in MyB.StressCheck picks the adequacy message.
Imports System.Reflection
Imports DEEPEX2014.mod_bearingcalculator
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        Public Sub AISC_360_16_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check,
                                         ByRef MyResult As String, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
            Dim EQ As String = ""
            ' Live and dead moments are added as absolute values, so opposite signs never cancel.
            ' The factor 12 turns k-ft into k-in before dividing by the section modulus, for
            ' example (20 + 5) x 12 / 30 = 10 ksi.
            Dim fbx As Double = ((Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx)
            Dim fby As Double = ((Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy)
            ' The sign of P is kept. Positive or zero is treated later as compression and negative
            ' as tension. For example, P = 50 and A = 10 gives fa = 5.
            Dim fa As Double = MyL.P / MyS.A
            Dim s As String = ""
            Dim s2 As String = ""
            Dim s3 As String = ""
            s = "Axial stress: fa= P/A = " & Math.Round(MyL.P, MyI.RoundF) & "/" & Math.Round(MyS.A, MyI.RoundA) & "= " & Math.Round(fa, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & s & "'/></c></row>")
            s = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & Math.Round(Math.Abs(MyL.Mx), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MxDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(fbx, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & s & "'/></c></row>")
            s = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & Math.Round(Math.Abs(MyL.Myy), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MyDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(fby, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyXML.MyRow.Add("<row><c><x v='" & s & "'/></c></row>")
            s = "SECTION: " & MyS.DES & vbCrLf
            ' Only type codes 0, 1 and 2 get a description here. Type 3 is still treated like a W
            ' section in the compactness block below.
            If MyS.Type = 0 Then
                s = s & "Section is W or I beam" & vbCrLf
            End If
            If MyS.Type = 1 Then
                s = s & "Section is pipe" & vbCrLf
            End If
            If MyS.Type = 2 Then
                s = s & "Section is hollow" & vbCrLf
            End If
            If MyS.IsCustom Then
                s = s & "Section is custom" & vbCrLf
            End If
            MyXML.MyRow.Add("<row><c><x v='" & s & "'/></c></row>")
            ' The section text is added after the XML row was written, so it appears only in the
            ' plain-text summary.
            s = s & MyS.Section & vbCrLf
            s2 = s2 & s & vbCrLf
            s = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            MyXML.MyRow.Add("<row><c><x v='" & s & "'/></c></row>")
            s2 = s2 & s & vbCrLf
            s = Check_KLR(MyS, MyL, MyB)
            s2 = s2 & s
            ' This call runs before the Select Case blocks read the four compactness fields passed
            ' to it.
            Dim athURCS As Integer = AISC_36_16_IsCompact(MyS, MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB, MyXML.MyRow, -1)
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                ' Codes 0, 1 and 2 mean compact, noncompact and slender. Any other value leaves s
                ' holding its previous text, which is then appended again.
                Select Case MyS.WebIsCompact
                    Case 0
                        s = "Section has compact web in compression"
                    Case 1
                        s = "Section has noncompact web in compression"
                    Case 2
                        s = "Section has slender web in compression"
                End Select
                s2 = s2 & s & vbCrLf
                Select Case MyS.WebIsCompactB
                    Case 0
                        s = "Section has compact web in flexure"
                    Case 1
                        s = "Section has noncompact web in flexure"
                    Case 2
                        s = "Section has slender web in flexure"
                End Select
                s2 = s2 & s & vbCrLf
                Select Case MyS.FlangeIsCompact
                    Case 0
                        s = "Section has compact flange in compression"
                    Case 1
                        s = "Section has noncompact flange in compression"
                    Case 2
                        s = "Section has slender flange in compression"
                End Select
                s2 = s2 & s & vbCrLf
                Select Case MyS.FlangeIsCompactB
                    Case 0
                        s = "Section has compact flange in flexure"
                    Case 1
                        s = "Section has noncompact flange in flexure"
                    Case 2
                        s = "Section has slender flange in flexure"
                End Select
                s2 = s2 & s & vbCrLf
            End If
            ' Pipes report a single classification, taken from WebIsCompact alone.
            If MyS.Type = 1 Then
                Select Case MyS.WebIsCompact
                    Case 0
                        s = "Pipe is compact"
                    Case 1
                        s = "Pipe is noncompact"
                    Case 2
                        s = "Pipe is slender"
                End Select
                s2 = s2 & s & vbCrLf
            End If

            ' At fa = 0 the compression branch is taken, so zero axial load still gets a
            ' compression capacity.
            If fa >= 0 Then
                s2 = s2 & "Axial Compression Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            Else
                s2 = s2 & "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(fa), 2) & " ksi" & vbCrLf
            End If
            s2 = s2 & "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(fbx), 2) & " ksi" & vbCrLf
            s2 = s2 & "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(fby), 2) & " ksi" & vbCrLf
            If fa >= 0 Then
                ' EQ is shared by every capacity call and by the combined check. Each summary line
                ' reads it right after the call before it, so the equation reference matches that
                ' step.
                MyB.Fa = Fu_Comp_AISC_360_16(MyS, MyB, MyC, EQ, MyXML)
                ' The capacity force is the stress capacity times the gross area, in the same
                ' units as P.
                MyB.Pa = MyB.Fa * MyS.A
                s2 = s2 & "Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & EQ & vbCrLf
                MyXML.MyRow.Add("<row><c><x v='" & GREEK_PHI & "P'/><s v='n'/><x v='= F'/><s v='u'/><x v='A'/><s v='st'/><x v='= " & Math.Round(MyB.Pa, 2) & " k'/></c></row>")
            Else
                MyB.Fa = Fu_Tens_AISC_360_10(MyS, MyXML.MyRow, MyC)
                MyB.Pa = MyB.Fa * MyS.A
                s2 = s2 & "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbCrLf
            End If

            ' The fMnx written to the summary is the value from this call. MyB.MaX is overwritten
            ' after the combined check.
            MyB.MaX = MuX_AISC_360_16(MyS, MyB, MyC, EQ, MyXML.MyRow)
            s2 = s2 & "Ult. Bending Cap. fMnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & EQ & vbCrLf
            MyB.MaY = MuY_AISC_360_16(MyS, MyB, MyC, EQ, MyXML.MyRow)
            s2 = s2 & "Ult. Bending Cap. fMny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & EQ & vbCrLf
            Dim MaxInXY As Double
            ' P goes in with its sign and the moments as absolute sums, matching fa, fbx and fby
            ' above. The ratio is rounded to three decimals before any comparison.
            MyB.StressCheck = Math.Round(Check_SteelBeam_AISC_360_16(MyS, MyB, MyC, EQ, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL), MyXML, MaxInXY), 3)
            ' The value returned by the combined check through MaxInXY replaces the X-X capacity
            ' stored on MyB.
            MyB.MaX = MaxInXY
            ' The test uses the rounded ratio. A raw 1.0004 rounds to 1.000 and is reported
            ' adequate.
            If MyB.StressCheck > 1 Then
                s3 = ">1.0 Section not adequate."
            Else
                s3 = "<=1.0 Section adequate."
            End If
            s2 = s2 & "Combined Stress Check= " & MyB.StressCheck & " " & s3 & " Eq. " & EQ & vbCrLf
            ' Only the plain-text summary goes back through MyResult. The XML rows have already
            ' been added to MyXML.MyRow during the run.
            MyResult = s2

        End Sub

    End Class

End Module
End Namespace
