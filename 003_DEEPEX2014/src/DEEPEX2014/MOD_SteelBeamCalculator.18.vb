' Computes the nominal flexural resistance of a solid round or rectangular bar about the axis
' picked by IsXaxis, writing each intermediate value to MyXML and returning the result in kip-ft.
' The slenderness ratio is compared against two limits that scale with E/Fy, and the matching
' branch sets the moment. Every branch's moment is then capped by the plastic moment.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        Public Function AASHTO_9TH_RECT_BARS_Mnx(ByRef S As MOD_SteelBeams.SteelBeam, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef IsXaxis As Boolean) As Double
            'LRFD 6.12.2.2.7 solid round and rectangular bars
            Dim m As Double = MyB.Lb * MyB.Kx * MyI.ConvLD
            Dim zHolder As Double

            'calc the slenderness check
            Dim aSlen As Double
            Dim D As Double
            Dim bf As Double

            Dim My As Double
            ' D and bf are set to match the bending axis, so later formulas use one expression.
            ' Round bars use S.D for both, giving aSlen = m/D, and y-axis rectangles swap depth
            ' and width. My starts as the yield moment Fy times the elastic modulus.
            If S.Type = MOD_SteelBeams.Preset.ROUND_BAR Then
                aSlen = m / S.D
                D = S.D
                bf = S.D
                MyXML.Add_SimpleText("Examine section 6.12.2.2.7 for solid round:")
                MyXML.Add_FractionTwoByOne("m", "", "L", "b", "", "d", "", "", "d^2", "", "", Math.Round(aSlen, 3), " ")

                My = S.Fy * S.Sxx
            Else
                If IsXaxis = True Then
                    MyXML.Add_SimpleText("Examine section 6.12.2.2.7 for solid rect for x-axis:")
                    aSlen = m * S.D / (S.bf ^ 2)
                    D = S.D
                    bf = S.bf
                    MyXML.Add_FractionTwoByOne("m", "", "L", "b", "", "d", "", "", "b", "f", "2", Math.Round(aSlen, 3), " ")
                    My = S.Fy * S.Sxx
                Else
                    MyXML.Add_SimpleText("Examine section 6.12.2.2.7 for solid rect for y-axis:")
                    D = S.bf
                    bf = S.D
                    aSlen = m * S.bf / (S.D ^ 2)
                    MyXML.Add_FractionTwoByOne("m", "", "L", "b", "", "b", "f", "", "d", "", "2", Math.Round(aSlen, 3), " ")
                    My = S.Fy * S.Syy
                End If
            End If

            ' Both limits scale with E/Fy; for example, E = 29000 and Fy = 50 give lim1 = 46.4 and
            ' lim2 = 1102.
            Dim lim1 = 0.08 * S.E / S.Fy
            MyXML.Add_FractionSimple("lim", "1", "", "0.08 E", "s", "", "", "f", "y", "", "", Math.Round(lim1, 3), " in")
            ' zHolder is the cap applied after all branches. It is set from the plastic
            ' section modulus of the bending axis.
            zHolder = S.Fy * If(IsXaxis, S.Zxx, S.Zyy)
            MyXML.Add_TwoParameterMultiply("M", "p", "f", "y", "Z", If(IsXaxis, "xx", "yy"), Math.Round(zHolder, 5), "k-in")

            'lim 1
            If aSlen <= lim1 Then
                Dim MnyMax As Double
                If IsXaxis = True Then
                    MnyMax = 1.6R * S.Sxx * S.Fy
                    zHolder = S.Zxx * S.Fy
                Else
                    MnyMax = 1.6R * S.Syy * S.Fy
                    zHolder = S.Zyy * S.Fy
                End If
                MyXML.Add_TwoParameterMultiply("M", "nymax", "1.6 S", "yy", "f", "y", Math.Round(MnyMax, 3), "k-in for channel sections")
                My = Math.Min(zHolder, MnyMax)
                MyXML.Add_TwoParameterMinComma("M", "ny", "M", "ny", "M", "n.ymax", Math.Round(My, 3), "k-in limit for channel sections")
            Else
                Dim lim2 = 1.9 * S.E / S.Fy
                MyXML.Add_FractionSimple("lim", "2", "", "1.9 E", "s", "", "", "f", "y", "", "", Math.Round(lim2, 3), " in")
                ' Because D and bf are oriented, m*D/bf^2 equals aSlen, so the factor is 1.52 -
                ' 0.274*aSlen*Fy/E. For example, aSlen = 120 with Fy = 50 and E = 29000 gives
                ' 1.463, which then multiplies Cb and the yield moment.
                If aSlen <= lim2 Then  'lim2
                    MyXML.Add_SimpleText("m is greater than lim1 and smaller equal than lim2:")
                    'Assuming L is equal to Lup
                    My = MyB.Cb * (1.52 - 0.274 * m * D * S.Fy / (bf ^ 2 * S.E)) * My
                    MyXML.Add_SimpleEqual("M", "n", "Cb (1.52 - 0.274 Lb d Fy /(t^2 E)) My = ", Math.Round(My, 3) & " k-in, Eq. 6.12.2.2.7-2")
                Else
                    MyXML.Add_SimpleText("m is greater than lim2:")
                    ' Fcr falls in inverse proportion to aSlen, and Mn is Fcr times the elastic
                    ' section modulus of the bending axis.
                    Dim Fcr = 1.9 * S.E * MyB.Cb / aSlen
                    MyXML.Add_FractionTwoByOne("F", "cr", "1.9 E", "s", "", "C", "b", "", "m", "", "", Math.Round(Fcr, 3), "ksi")
                    If IsXaxis = True Then
                        My = Fcr * S.Sxx
                        MyXML.Add_TwoParameterMultiply("M", "n", "F", "cr", "S", "xx", Math.Round(My, 5), "k-in, Eq. 6.12.2.2.7-3")
                    Else
                        My = Fcr * S.Syy
                        MyXML.Add_TwoParameterMultiply("M", "n", "F", "cr", "S", "yy", Math.Round(My, 5), "k-in, Eq. 6.12.2.2.7-3")
                    End If
                End If
            End If


            'min Mn,yield
            My = Math.Min(My, zHolder)
            If IsXaxis = True Then
                MyXML.Add_TwoParameterMinComma("M", "nx", "M", "n", "M", "p", Math.Round(My, 3), "k-in")
            Else
                MyXML.Add_TwoParameterMinComma("M", "ny", "M", "n", "M", "p", Math.Round(My, 3), "k-in")
            End If

            'kip in to kip ft
            My = My * 0.08333333333333333

            If IsXaxis = True Then
                MyXML.Add_SimpleEqual("M", "nx", Math.Round(My, 3), "k-ft")
            Else
                MyXML.Add_SimpleEqual("M", "ny", Math.Round(My, 3), "k-ft")
            End If

            Return My
        End Function

    End Class

End Module
End Namespace
