' Computes two factored resistances for a steel member following CSA S16-19 and writes each step
' of the working into a MyXML_Result report. CSA_S16_19_Cr picks the exponent n and gets the
' elastic buckling stress Fe from CSA_S16_19_Cr_FlexTorsionalFe. It then turns the ratio fy/Fe
' into the compressive resistance Cr, using either the gross area or a reduced area.
' CSA_S16_19_Mrx works on its own, choosing a moment resistance by section type and class from the
' plastic, yield and elastic critical moments. Report lines are appended in the order the values
' are computed, so moving a calculation reorders the printed steps; ProjectInformation supplies
' unit factors, rounding digits and unit labels throughout.
Option Strict Off
Option Explicit On

Imports System.Linq

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

#Region "AISC Canada 16.1 Edition"

#Region "Canada 2019 S16"

    ' S16-19 - Beams
    ' Cl.13.3 Flexural and Torsional Buckling 
    Public Function CSA_S16_19_Cr(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation _
                                  , ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef IsWeldedB As Boolean, ByRef LamdaC3Max As Double, ByRef lamdaCrit As Double) As Double

        ' Stays zero only if neither branch below runs; both branches assign it, so a value is
        ' always returned.
        Dim Cr As Double

        With MyCalc
            .Add_SimpleText("Examine flexural-torsional buckling accoring to section 13.3:")
            ' The exponent defaults to the hot-rolled value and is raised only when the caller
            ' flags a welded section; n controls how sharply the resistance falls as slenderness
            ' grows.
            Dim n As Double = 1.34
            If IsWeldedB Then
                n = 2.24
                .Add_SimpleEqual("n", "", n, "for doubly symmetric welded three-plated flange etc.")
            Else
                .Add_SimpleEqual("n", "", n, "for hot-rolled sections")
            End If
            ' Elastic Torsional Buckling Force
            Dim MyFe As Double = CSA_S16_19_Cr_FlexTorsionalFe(MyS, MyB, MyI, MyCalc, IsWeldedB)
            ' Buckling Coefficient
            Dim Lam As Double = Math.Sqrt(MyS.fy / MyFe)
            ' Lam is the nondimensional slenderness sqrt(fy/Fe). For example, fy = 350 and Fe =
            ' 700 give Lam of about 0.707.
            .Add_SimpleEqual(GREEK_Lamda, "", "(Fy/Fe)^0.5 = " & Math.Round(Lam, 3), " ")

            ' Flexural-Torsional Buckling Strength
            If LamdaC3Max < 0 Then
                ' A negative LamdaC3Max selects the gross-area formula. Continuing the example
                ' with n = 1.34: Lam^(2n) is about 0.395 and 1.395^(1/1.34) is about 1.282, so Cr
                ' is about 0.9*350*A/1.282, or roughly 245.7*A before ConvFY.
                Cr = 0.9 * MyS.fy * MyS.A * MyI.ConvFY / (1 + Lam ^ (2 * n)) ^ (1 / n)
                .Add_SimpleEqual("C", "r", "0.9 Fy A/(1 +" & GREEK_Lamda, " ^(2 * n))^(1/n)= " & Math.Round(Cr, MyI.RoundF) & MyI.UnitF)
            Else
                ' Otherwise the area is scaled by LamdaC3Max/lamdaCrit, for example A = 10000,
                ' 30/40 gives 7500. A lamdaCrit of zero would make this division undefined.
                Dim A3 = MyS.A * LamdaC3Max / lamdaCrit
                .Add_TwoParameterFraction("A", "eff", GREEK_Lamda, "c3.max", GREEK_Lamda, "crit", Math.Round(A3, MyI.RoundA), MyI.UnitA)
                Cr = 0.9 * MyS.fy * A3 * MyI.ConvFY / (1 + Lam ^ (2 * n)) ^ (1 / n)
                .Add_SimpleEqual("C", "r", "0.9 Fy Aeff/(1 +" & GREEK_Lamda, " ^(2 * n))^(1/n)= " & Math.Round(Cr, MyI.RoundF) & MyI.UnitF)

            End If

        End With

        Return Cr

    End Function

    ''' <summary>
    ''' Returns the governing elastic buckling stress Fe used by CSA_S16_19_Cr, taking the lowest of
    ''' the flexural and torsional modes that apply to the section type.
    ''' </summary>
    Public Function CSA_S16_19_Cr_FlexTorsionalFe(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation _
                                                  , ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef IsWeldedB As Boolean) As Double

        'Equations for Fe are as follows:

        Dim lx As Double = MyB.Kx * MyB.Lx * MyI.ConvLD / MyS.Rx
        ' Both slenderness ratios apply the effective length factor and ConvLD to the span before
        ' dividing by the radius of gyration, so lengths and radii must end up in consistent
        ' units.
        Dim ly As Double = MyB.Ky * MyB.Ly * MyI.ConvLD / MyS.Ry

        With MyCalc

            .Add_FractionTwoByOne("m", "x1", "k", "x", "", "L", "x", "", "r", "x", "", Math.Round(lx, 3), "")
            .Add_FractionTwoByOne("m", "y1", "k", "y", "", "L", "y", "", "r", "y", "", Math.Round(ly, 3), "")

            ' Euler elastic buckling force about x
            Dim Fex As Double = (Math.PI ^ 2) * MyS.E / lx ^ 2
            ' Euler elastic buckling force about y
            Dim Fey As Double = (Math.PI ^ 2) * MyS.E / ly ^ 2
            .Add_FractionTwoByOne("F", "ex", GREEK_PI, "", "2", "E", "", "", "m", "1x", "2", Math.Round(Fex, MyI.RoundF), MyI.UnitFy)
            .Add_FractionTwoByOne("F", "ey", GREEK_PI, "", "2", "E", "", "", "m", "1y", "2", Math.Round(Fey, MyI.RoundF), MyI.UnitFy)
            ' Polar moment of inertia

            ' ro^2 = rx^2 + ry^2 + x0^2 + y0^2, in which x0 and y0 are the coordinates of the shear center
            '         with respect to the axes centroid. For sections symmetrical about both axes
            '         and for sections having the shear center coincident with the centroid,

            Dim DB As Double = (MyS.Rx ^ 2 + MyS.Ry ^ 2)
            ' DB is divided by itself, so Dz is 1 whenever DB is nonzero; it enters the Fe_yz
            ' formula where the report shows omega = 1.
            Dim Dz As Double = (MyS.Rx ^ 2 + MyS.Ry ^ 2) / DB
            ' The polar radius term keeps only rx^2 + ry^2, which matches the shear centre lying
            ' at the centroid as the report line below states.
            .Add_TwoParameterAdd("ro^2", "", "rx^2", "", "ry^2", "", Math.Round(DB, MyI.RoundDX), "")
            'omega, the monosymmetry constant, may be taken as 1 except as set out in Appendix A.4.4.2.
            .Add_SimpleEqual(GREEK_omega, "", "1", " only sections with shear center at 0, 0 considered for now")
            ' Shear modulus taken as E scaled by 11.5/29; for E = 200000 this gives about 79310.
            Dim Gs As Double = MyS.E * 11.5 / 29
            '...examine Torsional Buckling Strength, if applicable
            Dim Fe As Double
            Dim Fez As Double

            Select Case MyS.Type

                ' For H and L sections Fe is reduced in two logged steps: first the lower of Fex
                ' and Fey, then that value against the torsional stress Fez.
                Case eSection.H, eSection.L
                    ' Fez is the elastic flexural-torsional buckling force
                    Fez = (((Math.PI ^ 2) * MyS.E * MyS.Cw / ((MyB.Lb * MyI.ConvLD) ^ 2)) + Gs * MyS.J) / (MyS.A * DB)
                    .Add_SimpleEqual("F", "ez", "(" & GREEK_PI & "^2 E Cw/Lb^2 + G J)/(A ro^2) = " & Math.Round(Fez, MyI.RoundF), MyI.UnitFy)
                    Fe = Math.Min(Fex, Fey)
                    .Add_TwoParameterMinComma("F", "e", "F", "ex", "F", "ey", Math.Round(Fe, MyI.RoundF), MyI.UnitFy)
                    Fe = Math.Min(Fe, Fez)
                    .Add_TwoParameterMinComma("F", "e", "F", "e", "F", "ez", Math.Round(Fe, MyI.RoundF), MyI.UnitFy)
                ' These section types use only the two flexural Euler stresses; no torsional term
                ' is computed.
                Case eSection.T, eSection.HSS, eSection.Tubes, eSection.CSP
                    Fe = Math.Min(Fex, Fey)
                    .Add_TwoParameterMinComma("F", "e", "F", "ex", "F", "ey", Math.Round(Fe, MyI.RoundF), MyI.UnitFy)
                ' Channels combine the y-axis and torsional modes into Fe_yz before comparing with
                ' Fex.
                Case eSection.C
                    'Fez is the elastic flexural-torsional buckling force determined from Equation(13.7)
                    Fez = (((Math.PI ^ 2) * MyS.E * MyS.Cw / ((MyB.Lb * MyI.ConvLD) ^ 2)) + Gs * MyS.J) / (MyS.A * DB)
                    ' T is the smaller root of the interaction quadratic. For example, Fey = Fez =
                    ' 100 with Dz = 1 gives 100*(1 - sqrt(1 - 40000/40000)) = 100.
                    Dim T As Double = (Fey + Fez) / 2 / Dz * (1 - Math.Sqrt(1 - 4 * Fey * Fez * Dz / (Fey + Fez) ^ 2))
                    .Add_SimpleEqual("F", "eyz", "((Fey + Fez) / (2 omega))(1 - Sqrt(1 - 4 Fey Fez  omega / (Fey + Fez) ^ 2))" & Math.Round(T, MyI.RoundF), MyI.UnitFy)
                    Fe = Math.Min(Fex, T)
                    .Add_TwoParameterMinComma("F", "e", "F", "ex", "F", "eyz", Math.Round(Fe, MyI.RoundF), MyI.UnitFy)
            End Select

            ' Assigning the function name sets the return value. A section type outside the listed
            ' cases leaves Fe at its default of zero.
            CSA_S16_19_Cr_FlexTorsionalFe = Fe

        End With

    End Function

    ' S16-19 - Beams
    ' Cl.13.9.3(a) Lateral-Torsional Buckling Strength
    Public Function CSA_S16_19_Mrx(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef IsClass As Integer, ByRef MyI As ProjectInformation _
                                   , ByRef MyCalc As MOD_XmlResults.MyXML_Result) As Double

        Dim lV As Double = MyB.Ly * MyB.Ky * MyI.ConvLD / MyS.Ry
        ' Mpx uses the plastic modulus Zxx and Myx the elastic modulus Sxx; both carry the stress
        ' and length conversion factors, so all moments below share MyI.UnitM.
        Dim Mpx As Double = MyS.Zxx * MyS.fy * MyI.ConvFY * MyI.ConvDX
        Dim Myx As Double = MyS.Sxx * MyS.fy * MyI.ConvFY * MyI.ConvDX

        With MyCalc
            .Add_TwoParameterMultiply("M", "px", "Z", "xx", "f", "y", Math.Round(Mpx, MyI.RoundM), MyI.UnitM)
            .Add_TwoParameterMultiply("M", "yx", "S", "xx", "f", "y", Math.Round(Myx, MyI.RoundM), MyI.UnitM)
        End With

        'calculating Mcrx
        Dim Lux As Double = MyB.Lx * MyB.Kx * MyI.ConvLD
        MyCalc.Add_TwoParameterMultiply("L", "x", "k", "x", "L", "x", Math.Round(Lux, MyI.RoundDX), MyI.UnitD)
        Const Alfa As Double = 1.0
        ' Gs here is E/2.6 (about 76923 for E = 200000), a different ratio from the one used in
        ' the Fe routine. EsN and Gs both include ConvFY so they match the converted Lux.
        Dim Gs As Double = MyS.E / 2.6 * MyI.ConvFY
        Dim EsN As Double = MyS.E * MyI.ConvFY

        MyCalc.Add_SimpleEqual("G", "s", Math.Round(MyS.E / 2.6, MyI.RoundF), MyI.UnitFy)

        Dim Mu As Double
        Dim Mcrx As Double

        ' A section type or class not matched below leaves Mcrx at zero.
        Select Case MyS.Type

            Case eSection.H, eSection.C '..doubly symmetrical shapes 


                ' Buckling resistance moment
                Mu = Alfa * Math.PI / Lux * Math.Sqrt(EsN * MyS.Iyy * Gs * MyS.J + (Math.PI * EsN / Lux) ^ 2 * MyS.Iyy * MyS.Cw)
                ' Mu is the elastic critical moment built from the St Venant (G J) and warping
                ' (Cw) terms, with Alfa = 1 shown as omega in the report. ConvDX brings it to the
                ' same units as Mpx.
                Mu = Mu * MyI.ConvDX
                MyCalc.Add_SimpleEqual("M", "u", "(" & GREEK_omega & " " & GREEK_PI & "/Lx) [Es Iyy G J + (" & GREEK_PI & " Es/Lx)^ 2 Iyy Cw]^0.5 =", Math.Round(Mu, MyI.RoundM) & MyI.UnitM)
                Select Case IsClass
                    Case eClass.ClassOne, eClass.ClassTwo
                        MyCalc.Add_SimpleText("Class 1-2 section")
                        ' For example, Mpx = 100 and Mu = 200: 200 > 67, so 1.035*100*(1 - 0.14) =
                        ' 89.01, below the 90 cap, and 89.01 governs. With Mu = 60 the else branch
                        ' gives 54.
                        If Mu > 0.67 * Mpx Then
                            MyCalc.Add_SimpleText("Mu greater than 0.67 MPx")
                            ' 1.035 is 0.9 * 1.15, the product spelled out in the report text.
                            Mcrx = 1.035 * Mpx * (1 - 0.28 * Mpx / Mu)
                            MyCalc.Add_SimpleEqual("M", "rx", "0.9 1.15 Mpx (1 - 0.28 Mpx/Mu) = ", Math.Round(Mcrx, MyI.RoundM) & MyI.UnitM)
                            Mcrx = Math.Min(Mcrx, 0.9 * Mpx)
                            MyCalc.Add_TwoParameterMinComma("M", "rx", "M", "rx", "0.9 M", "px", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                        Else
                            Mcrx = 0.9 * Mu
                            MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "u", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                        End If
                    Case eClass.ClassThree
                        MyCalc.Add_SimpleText("Class 3 section")
                        ' Class 3 follows the same inelastic/elastic split as class 1-2 but uses
                        ' the yield moment Myx in place of Mpx.
                        If Mu > 0.67 * Myx Then
                            MyCalc.Add_SimpleText("Mu greater than 0.67 Myx")
                            Mcrx = 1.035 * Myx * (1 - 0.28 * Myx / Mu)
                            MyCalc.Add_SimpleEqual("M", "rx", "0.9 1.15 Myx (1 - 0.28 Myx/Mu) = ", Math.Round(Mcrx, MyI.RoundM) & MyI.UnitM)
                            Mcrx = Math.Min(Mcrx, 0.9 * Myx)
                            MyCalc.Add_TwoParameterMinComma("M", "rx", "M", "rx", "0.9 M", "yx", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                        Else
                            Mcrx = 0.9 * Mu
                            MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "u", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                        End If
                    Case eClass.ClassFour
                        MyCalc.Add_SimpleText("Class 4 section")
                        ' Class 4 repeats the class 3 steps with Myx unchanged.
                        If Mu > 0.67 * Myx Then
                            MyCalc.Add_SimpleText("Mu greater than 0.67 Myx")
                            Mcrx = 1.035 * Myx * (1 - 0.28 * Myx / Mu)
                            MyCalc.Add_SimpleEqual("M", "rx", "0.9 1.15 Myx (1 - 0.28 Myx/Mu) = ", Math.Round(Mcrx, MyI.RoundM) & MyI.UnitM)
                            Mcrx = Math.Min(Mcrx, 0.9 * Myx)
                            MyCalc.Add_TwoParameterMinComma("M", "rx", "M", "rx", "0.9 M", "yx", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                        Else
                            Mcrx = 0.9 * Mu
                            MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "u", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                        End If

                End Select

            ' Tee sections get no lateral-torsional reduction: the resistance is 0.9 times Mpx or
            ' Myx by class, or an fye-based moment for class 4.
            Case eSection.T

                Select Case IsClass
                    Case eClass.ClassOne, eClass.ClassTwo
                        MyCalc.Add_SimpleText("Class 1-2 section")
                        Mcrx = 0.9 * Mpx
                        MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "px", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                    Case eClass.ClassThree
                        MyCalc.Add_SimpleText("Class 3 section")
                        Mcrx = 0.9 * Myx
                        MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "yx", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                    Case eClass.ClassFour
                        MyCalc.Add_SimpleText("Class 4 section")
                        ' fye can be calculated according to the 2014 version of the Code (section 19.2.2)

                        ' fye = 66000 tp/D where D is the diameter for a circular section (pipe), or the depth of a rectangular HSS section
                        Dim MyFye As Double = 66000 * MyS.tP / MyS.D
                        MyCalc.Add_TwoParameterFraction("f", "ye", "66000 t", "p", "D", "", Math.Round(MyFye, 3), "MPa")
                        If MyI.UnitSystem <> eUnitSystem.MetricSI Then
                            ' For other unit systems fye is scaled by the ratio of the fc factors
                            ' for the project's system and for MetricSI; the table is indexed by
                            ' the enum value minus one.
                            MyFye *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(eUnitSystem.MetricSI - 1).fc
                            MyCalc.Add_SimpleEqual("f", "ye", Math.Round(MyFye, MyI.RoundF), MyI.UnitFy)
                        End If
                        ' The moment uses the elastic modulus Sxx with the reduced stress fye in
                        ' place of fy.
                        Mcrx = 0.9 * MyS.Sxx * MyFye * MyI.ConvFY * MyI.ConvDX
                        MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9 S", "xx", "f", "ye", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                End Select

            ' Angles follow exactly the same class rules as tees, including the fye formula for
            ' class 4.
            Case eSection.L
                Select Case IsClass
                    Case eClass.ClassOne, eClass.ClassTwo
                        MyCalc.Add_SimpleText("Class 1-2 section")
                        Mcrx = 0.9 * Mpx
                        MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "px", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                    Case eClass.ClassThree
                        MyCalc.Add_SimpleText("Class 3 section")
                        Mcrx = 0.9 * Myx
                        MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "yx", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                    Case eClass.ClassFour
                        MyCalc.Add_SimpleText("Class 4 section")
                        ' fye can be calculated according to the 2014 version of the Code (section 19.2.2)

                        ' fye = 66000 tp/D where D is the diameter for a circular section (pipe), or the depth of a rectangular HSS section
                        Dim MyFye As Double = 66000 * MyS.tP / MyS.D
                        MyCalc.Add_TwoParameterFraction("f", "ye", "66000 t", "p", "D", "", Math.Round(MyFye, 3), "MPa")
                        If MyI.UnitSystem <> eUnitSystem.MetricSI Then
                            MyFye *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(eUnitSystem.MetricSI - 1).fc
                            MyCalc.Add_SimpleEqual("f", "ye", Math.Round(MyFye, MyI.RoundF), MyI.UnitFy)
                        End If
                        Mcrx = 0.9 * MyS.Sxx * MyFye * MyI.ConvFY * MyI.ConvDX
                        MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9 S", "xx", "f", "ye", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)
                End Select

            ' HSS and tube sections take 0.9 Mpx regardless of the IsClass value passed in.
            Case eSection.HSS, eSection.Tubes
                Mcrx = 0.9 * Mpx
                MyCalc.Add_TwoParameterMultiply("M", "rx", "0.9", "", "M", "px", Math.Round(Mcrx, MyI.RoundM), MyI.UnitM)


        End Select

        Return Mcrx

    End Function

#End Region


#End Region

      

    End Class

End Module
End Namespace
