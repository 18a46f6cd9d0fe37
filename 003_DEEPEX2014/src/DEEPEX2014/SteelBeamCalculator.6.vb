' AISC 360-22 slenderness limits for composite members, and the critical compressive stress of a
' member, are computed here; each function returns its value and also appends a formatted report
' row to the MyXML result. The three lambda functions branch only on whether the section is
' HSS_Round. AISC_360_22_Fcr_E3_E4 first finds flexural buckling stress from kL/r. For four
' section types it then finds a second, torsional buckling stress with the same E3-2/E3-3 choice,
' and returns the lower positive one. MyEQ is passed by reference and ends holding the label of
' the last equation branch taken.
Imports DEEPEX2014.DeepEx
Imports DEEPEX2014.MOD_DATA_STEELSHAPES
Imports DEEPEX2014.MOD_SteelAlloys
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelShapes
Imports DEEPEX2014.MOD_SteelTubs
Imports DEEPEX2014.MOD_TableLookUp
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Round HSS use a linear E/Fy ratio. Every other type uses a square-root form.
        ''' </summary>
        Function AISC_360_22_Composite_LamdaR_Compression(ByRef MyS As SteelBeam, ByRef MyXML As MyXML_Result) As Double
            Select Case MyS.Type
                ' Case Is <> HSS_Round catches every other beam type, so Case Else below runs only
                ' for round HSS. With E = 29000 and Fy = 50, E/Fy = 580 and the limit is 3 × 24.08
                ' = 72.25.
                Case Is <> Beam_Type.HSS_Round
                    AISC_360_22_Composite_LamdaR_Compression = 3 * Math.Sqrt(MyS.E / MyS.Fy)
                    MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "r.comp", "3", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaR_Compression, 3), " ", "0.5")

                Case Else
                    ' Round HSS use a linear ratio: with E/Fy = 580, the limit is 0.19 × 580 =
                    ' 110.2.
                    AISC_360_22_Composite_LamdaR_Compression = 0.19 * MyS.E / MyS.Fy
                    MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "r.comp", "0.19", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaR_Compression, 3), " ")

            End Select

        End Function

        ''' <summary>
        ''' LookAtWeb changes the result for every type except HSS_Round, which ignores it.
        ''' </summary>
        Function AISC_360_22_Composite_LamdaP_Bending(ByRef MyS As SteelBeam, LookAtWeb As Boolean, ByRef MyXML As MyXML_Result) As Double
            Select Case MyS.Type
                Case Is <> Beam_Type.HSS_Round
                    ' The web limit is 3√(E/Fy) and the flange limit is 2.26√(E/Fy). With E/Fy =
                    ' 580 these give 72.25 for the web and 54.43 for the flange.
                    If LookAtWeb Then
                        AISC_360_22_Composite_LamdaP_Bending = 3 * Math.Sqrt(MyS.E / MyS.Fy)
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "p.f", "3", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaP_Bending, 3), " For web", "0.5")
                    Else
                        AISC_360_22_Composite_LamdaP_Bending = 2.26 * Math.Sqrt(MyS.E / MyS.Fy)
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "p.f", "2.26", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaP_Bending, 3), " For flange", "0.5")
                    End If
                Case Else
                    ' With E/Fy = 580, this gives 0.09 × 580 = 52.2.
                    AISC_360_22_Composite_LamdaP_Bending = 0.09 * MyS.E / MyS.Fy
                    MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "p.f", "0.09", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaP_Bending, 3), " ")

            End Select

        End Function
        Function AISC_360_22_Composite_LamdaR_Bending(ByRef MyS As SteelBeam, LookAtWeb As Boolean, ByRef MyXML As MyXML_Result) As Double

            Select Case MyS.Type

                Case Is <> Beam_Type.HSS_Round
                    ' With E/Fy = 580, the web limit is 5.7 × 24.08 = 137.28 and the flange limit
                    ' is 72.25. The round HSS limit below is 0.31 × 580 = 179.8.
                    If LookAtWeb Then
                        AISC_360_22_Composite_LamdaR_Bending = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "r.f", "5.7", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaR_Bending, 3), " For web", "0.5")
                    Else
                        AISC_360_22_Composite_LamdaR_Bending = 3 * Math.Sqrt(MyS.E / MyS.Fy)
                        MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(GREEK_Lamda, "r.f", "3", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaR_Bending, 3), " For flange", "0.5")
                    End If

                Case Else
                    AISC_360_22_Composite_LamdaR_Bending = 0.31 * MyS.E / MyS.Fy
                    MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_Lamda, "r.f", "0.31", "", "", "E", "", "f", "y", Math.Round(AISC_360_22_Composite_LamdaR_Bending, 3), " ")

            End Select
        End Function

        Function AISC_360_22_Fcr_E3_E4(ByRef kLr As Double, ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyEQ As String, ByRef MyXML As MyXML_Result, ByRef RLcx As Double, ByRef RLcy As Double, ByRef RLcz As Double, Optional CodeString As String = "22") As Double
            ' Equation E3-4 AISC 360-22
            Dim slDouble As Double
            Dim slString As String
            ' The result is the kL/r limit between inelastic and elastic buckling: 4.71 × 24.08 =
            ' 113.43 when E/Fy = 580. The function reuses it unchanged in the torsional check
            ' further down.
            slDouble = 4.71 * (MyS.E / MyS.Fy) ^ 0.5
            ' kLr must be nonzero. For kLr = 100 and E = 29000, Fe = π² × 29000 / 10000 = 28.62
            ' ksi.
            Dim Fe As Double = Math.PI ^ 2 * MyS.E / (kLr) ^ 2
            MyXML.MyRow.Add("<row><c><x v='F'/><s v='e'/><x v='=" & GREEK_PI & "'/><e v='2'/></c><f v='0'><n><x v='E'/></n><d><x v='(kL/r)'/><e v='2'/></d></f><c><x v=' = " & Math.Round(Fe, 2) & "ksi, Eq. E3-4'/></c></row>")
            If kLr <= slDouble Then
                slString = "kL/r smaller than " & Math.Round(slDouble, 2) & ", Equation E3-2 applies."
                MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                ' For Fy = 50 and Fe = 28.62, Fy/Fe = 1.747, and 0.658^1.747 = 0.481, so Fcr =
                ' 24.07 ksi.
                AISC_360_22_Fcr_E3_E4 = 0.658 ^ (MyS.Fy / Fe) * MyS.Fy
                MyXML.MyRow.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.658'/><e v='(Fy/Fe)'/></c><x v='F'/><s v='y'/><c><x v=' = " & Math.Round(AISC_360_22_Fcr_E3_E4, 2) & "ksi, Eq. E3-2'/></c></row>")
                MyEQ = "AISC 360-" & CodeString & ": E3-2"
            Else
                slString = "kL/r greater than " & Math.Round(slDouble, 2) & ", Equation E3-3 applies."
                MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                ' For kLr = 120, Fe = 19.88 ksi and Fcr = 0.877 × 19.88 = 17.43 ksi.
                AISC_360_22_Fcr_E3_E4 = 0.877 * Fe
                slString = "Fcr= 0.877 Fe= " & Math.Round(AISC_360_22_Fcr_E3_E4, 2) & "ksi, Eq. E3-3."
                MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                MyEQ = "AISC 360-" & CodeString & ": E3-3"
            End If
            ' Now look at Torsional and Flexural-Torsional Buckling
            Dim DoesGo As Boolean
            ' Only these four types enter the torsional check; every other type keeps the flexural
            ' result.
            If MyS.Type = Beam_Type.AISC_Section_Double_Channels Then DoesGo = True
            If MyS.Type = Beam_Type.HSS_Rectangle Then DoesGo = True
            If MyS.Type = Beam_Type.AISC_WF_Section Then DoesGo = True
            If MyS.Type = Beam_Type.Welded_Section Then DoesGo = True

            If DoesGo Then
                slString = "Examine torsional-flexural buckling, Section E4"
                MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                ' The factor 12 converts Lb from feet to inches, to match the ksi-based stresses.
                Dim LcS As Double = MyB.Kx * MyB.Lb * 12
                ' G is scaled with E, so E = 29000 gives G = 11200.
                Dim G As Double = MyS.E * 11200 / 29000
                Dim MyFe2 As Double

                Select Case MyS.Type
                    Case Beam_Type.AISC_Section_Double_Channels
                        ' For double channels, the warping term and GJ are summed and then divided
                        ' by Ixx + Iyy.
                        MyFe2 = (Math.PI ^ 2 * MyS.E * MyS.Cw / (LcS ^ 2) + G * MyS.J) * (1 / (MyS.Ixx + MyS.Iyy))
                        slString = "Fe2= (" & GREEK_PI & "^2 E Cw/ Lt^2 + G J) /(Ixx+Iyy)" & Math.Round(MyFe2, 2) & " ksi Eq. E4-2"
                        MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")

                    Case Beam_Type.HSS_Rectangle
                        Dim H, PEy, PEz, PEt As Double
                        PEy = Math.PI ^ 2 * MyS.E / RLcx ^ 2
                        PEz = Math.PI ^ 2 * MyS.E / RLcy ^ 2
                        ' PEt uses RLcz for warping and divides by A·rT².
                        PEt = (Math.PI ^ 2 * MyS.E * MyS.Cw / RLcz ^ 2 + G * MyS.J) * 1 / (MyS.A * MyS.rT ^ 2)
                        H = 1
                        ' With H = 1, this expression reduces to the smaller of PEz and PEt. For
                        ' example, PEz = 30 and PEt = 50 give 40 × (1 − √0.0625) = 30.
                        MyFe2 = (PEz + PEt) / (2 * H) * (1 - Math.Sqrt(1 - (4 * PEz * PEt * H / ((PEz + PEt) ^ 2))))
                        'AISC Specification for structural Steel Buildings equation E4-3 pag 114, and pag 297 of AISC Design Guide 9 - For Compression Members
                        slString = "Fe2= (Fey + Fez) / 2Hflex * (1 - Sqrt(1 - 4 * Fey * Fez * Hflex / (Fey + Fez) ^ 2))" & Math.Round(MyFe2, 2) & " ksi, Eq. E4-3"
                        MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")

                End Select

                slString = "Use Fe2 in equations E3-2 or E3-3"
                ' Fe is overwritten so that the repeated E3-2/E3-3 step uses the torsional stress.
                ' The branch choice below still compares kLr with the same limit, not Fe. For
                ' AISC_WF_Section and Welded_Section, no case above sets MyFe2, so it stays 0.
                Fe = MyFe2
                MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                Dim Fcr2T As Double
                If kLr <= slDouble Then
                    slString = "kL/r smaller than " & Math.Round(slDouble, 2) & ", Equation E3-2 applies."
                    MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                    ' When Fe is 0, Fy/Fe is infinite, so 0.658 raised to that power and Fcr2T
                    ' both come out as 0.
                    Fcr2T = 0.658 ^ (MyS.Fy / Fe) * MyS.Fy
                    MyXML.MyRow.Add("<row><c><x v='F'/><s v='cr2T'/><x v='= 0.658'/><e v='(Fy/Fe)'/></c><x v='F'/><s v='y'/><c><x v=' = " & Math.Round(Fcr2T, 2) & "ksi, Eq. E3-2'/></c></row>")
                    MyEQ = "AISC 360-" & CodeString & ": E3-2"
                Else
                    slString = "kL/r greater than " & Math.Round(slDouble, 2) & ", Equation E3-3 applies."
                    MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                    Fcr2T = 0.877 * Fe
                    slString = "Fcr2T= 0.877 Fe= " & Math.Round(Fcr2T, 2) & "ksi, Eq. E3-3."
                    MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                    ' MyEQ is rewritten here whether or not Fcr2T ends up controlling.
                    MyEQ = "AISC 360-" & CodeString & ": E3-3"
                End If
                ' The Fcr2T > 0 test makes a zero torsional stress leave the flexural result
                ' unchanged. Otherwise the smaller of the two stresses is returned.
                If Fcr2T > 0 And Fcr2T < AISC_360_22_Fcr_E3_E4 Then
                    AISC_360_22_Fcr_E3_E4 = Fcr2T
                    slString = "Fcr2T controls design."
                    MyXML.MyRow.Add("<row><c><x v='" & slString & "'/></c></row>")
                End If

            End If
        End Function
    End Class

End Module
End Namespace
