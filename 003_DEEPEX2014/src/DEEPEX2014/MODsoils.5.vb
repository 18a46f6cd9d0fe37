Imports System.Math

Namespace DEEPEX2014
Partial Module MODsoils
    ''' <summary>
    ''' Angles are in degrees unless IsRad is True. Every step, including the clamped surface angle,
    ''' is written to MyXML.
    ''' </summary>
    Function Coulomb_Ka_Chinese(ByVal FR As Double, ByVal Bwall As Double, ByVal aSUR As Double, ByVal DFR As Double, ByVal IsRad As Boolean, ByVal ToHorizontalB As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double


        If IsRad = False Then
            FR = FR * (PI / 180)
            DFR = DFR * (PI / 180)
            Bwall = Bwall * (PI / 180)
            aSUR = aSUR * (PI / 180)
        End If
        'Ka here is actually Kp, if active, and Ka if passive
        Dim kas As Double
        MyXML.Add_SimpleText("Calculate Ka according to Coulomb, with")
        MyXML.Add_SimpleEqual("Wall inclination " & GREEK_BETA, "", Math.Round(Bwall * 180 / PI, 3), "deg")
        MyXML.Add_SimpleEqual("Friction angle of soil " & GREEK_PHI, "", Math.Round(FR * 180 / PI, 3), "deg")
        MyXML.Add_SimpleEqual("Wall friction angle " & GREEK_DELTA, "", Math.Round(DFR * 180 / PI, 3), "deg")
        MyXML.Add_SimpleEqual("Surface angle " & GREEK_ALPHA, "", Math.Round(aSUR * 180 / PI, 3), "deg")
        ' The surface angle is clamped to ±FR. Otherwise sin(FR - aSUR) turns negative inside the
        ' square root and the result is NaN. Example: FR = 30°, aSUR = 35° becomes 30°.
        If aSUR < 0 Then
            aSUR = Math.Max(aSUR, (-FR)) ' Wall inclination can't be more horizontal than friction angle
            MyXML.Add_SimpleEqual("Surface angle " & GREEK_ALPHA, "", Math.Round(aSUR * 180 / PI, 3), "deg, limited by - friction angle.")
        Else
            aSUR = Math.Min(aSUR, FR) ' Wall inclination can't be more horizontal than friction angle
            MyXML.Add_SimpleEqual("Surface angle " & GREEK_ALPHA, "", Math.Round(aSUR * 180 / PI, 3), "deg, limited by + friction angle.")
        End If
        ' Wall friction is capped at the soil friction angle, e.g. 35° with FR = 30° becomes 30°.
        DFR = Math.Min(DFR, FR)
        'http://www.geotechdata.info/geotechnical/coulombs-lateral-pressure-theory.html
        kas = ((Math.Sin(Bwall + FR) * Math.Sin(Bwall + FR)) / (Math.Sin(Bwall) * Math.Sin(Bwall) * Math.Sin(Bwall - DFR) * ((1 + Math.Sqrt((Math.Sin(FR + DFR) * Math.Sin(FR - aSUR)) / (Math.Sin(Bwall - DFR) * Math.Sin(Bwall + aSUR)))) ^ 2)))
        Dim part_b As Double = 1
        Dim part_d As Double
        Dim part_c As Double
        part_c = ((part_b * (Math.Sin(Bwall + aSUR) * Math.Sin(Bwall - DFR) + Math.Sin(FR + DFR) * Math.Sin(FR - aSUR))) + (2 * part_d * Math.Sin(Bwall) * Math.Cos(FR) * Math.Cos(Bwall + aSUR - FR - DFR))) - (2 * ((((part_b * Math.Sin(Bwall + aSUR) * Math.Sin(FR - aSUR)) + part_d * Math.Sin(Bwall) * Math.Cos(FR)) * (part_b * Math.Sin(Bwall - DFR) * Math.Sin(FR + DFR) + part_d * Math.Sin(Bwall) * Math.Cos(FR))) ^ 0.5))

        kas = (Math.Sin(Bwall + aSUR) / (Math.Sin(Bwall) * Math.Sin(Bwall) * Math.Sin((Bwall + aSUR) - FR - DFR) * Math.Sin((Bwall + aSUR) - FR - DFR))) * part_c

        Dim Eval(1) As String
        Dim FIRSTNom(1) As String
        Dim FirstDen(1) As String
        Dim FirstDenPower(1) As String

        Dim SubDen(3) As String
        Dim SubDenPower(3) As String
        Dim SubNom(3) As String
        Dim SubNomPower(3) As String

        ' The squared term is written as two identical entries.
        FirstDen(0) = "sin(" & GREEK_BETA & " + " & GREEK_PHI & ")"
        FirstDen(1) = FirstDen(0)

        SubNom(0) = "[" & "Sin(" & GREEK_BETA & ")]"
        SubNomPower(0) = "2"

        SubNom(1) = "sin(" & GREEK_BETA & " - " & GREEK_DELTA & ") [1 + "
        SubNom(2) = "[sin(" & GREEK_PHI & " + " & GREEK_DELTA & ") " & "sin(" & GREEK_PHI & " - " & GREEK_ALPHA & ")" & "/" & "sin(" & GREEK_BETA & " - " & GREEK_DELTA & ") " & "sin(" & GREEK_BETA & "+" & GREEK_ALPHA & ")]"
        SubNomPower(2) = "0.5"
        SubNom(3) = "]"
        SubNomPower(3) = "2"

        MyXML.Add_FractionGeneric("Coulomb K", "a", Eval, FirstDen, FIRSTNom, FirstDenPower, SubDen, SubNom, SubDenPower, SubNomPower, Math.Round(kas, 3), " Ref. DAS pg. 288")

        ' Example: β = 90°, δ = 20° multiplies by sin 70° = 0.940.
        If ToHorizontalB = True Then
            kas = kas * Math.Sin(Bwall - DFR)
            MyXML.Add_TwoParameterMultiply("K", "a.h", "K", "a.coulomb", "sin(" & GREEK_BETA & " - " & GREEK_DELTA & ")", "", Math.Round(kas, 3), " in horizontal direction.")
        End If

        Coulomb_Ka_Chinese = kas

    End Function

    ''' <summary>
    ''' Kp_CaquotKerisel takes its angles ByVal, so its degree conversion and clamps never reach the
    ''' caller's variables despite ByRef here.
    ''' </summary>
    Function Caquot_Kp(ByRef Fr As Double, ByRef d As Double, beta As Double, ByVal IsRad As Boolean, ByRef GetToHorizontalB As Boolean) As Double
        Caquot_Kp = Kp_CaquotKerisel(Fr, d, beta, IsRad, GetToHorizontalB)
    End Function
    Function Kp_CaquotKerisel(ByVal x As Double, ByVal d As Double, ByVal b As Double, ByVal IsRAD As Boolean, ByRef GetToHorizontalB As Boolean) As Double
        'the NCHRP report AASHTO provisional design guidelines, 3.11.4, assumes that the passive earth pressure directly adjacent to the abutment is equal to the lesser of the passive pressure predicted by
        'the approach of Caquot and Kerisel (1966) and that predicted by Coulomb's theory, with the wall friction angle
        'assumed to be zero. Caquot and Kerisel (1966) neglect tensile cracking in the "passive wedge" above the failure
        'plane. Caquot and Kerisel (1966) derived their equation for the passive earth pressure coefficient for use in retaining wall design; however, for the Highway Abutment problem, the equation for the passive earth
        'pressure coefficient will be considered to be the ratio of passive pressure to vertical effective stress.

        'this theory holds only only if the bottom of the wedge is horizontal and if the surface does not intercept the wall in the active Coulomb wedge (See Das 1.23)
        'detailed as equation 3.12 in DAS Foundation engineering.
        ' http://www.geo-slope.com/geostudio/conceptual_sketches/PassiveEarthPressure/Coefficient_of_Passive_Earth_Pressure_(CaquotKerisel.aspx)
        'http://www.springer.com/cda/content/document/cda_downloaddocument/9789400772977-c1.pdf?SGWID=0-0-45-1411849-p175130784

        Dim LIM_beta_caquot As Double = 10.0

        Dim Total_K_pe_proportional As Double

        ' Unlike the other functions, this one works in degrees from here on. The polynomial fits
        ' and Caquot_KpCorrectForBetaSurface (called with IsRad False) expect degree values.
        If IsRAD = True Then
            x = x * 180 / PI
            b = b * 180 / PI
            d = d * 180 / PI
        End If

        ' With no wall friction, plain Coulomb Kp is used with no Caquot correction. b is clamped
        ' to ±x only in the other branch, so here it reaches the surface correction unclamped.
        If d = 0 Then
            Dim Beta_HalfCi As Double = 0
            Dim Beta_HalfPi As Double = 90
            Dim delta As Double = 0
            Dim Is_NoTranslationOfEq7termsSpecialCaseWhereffDash_EQ_ffInCohesiveSoils As Boolean = False
            Dim UseDepassCorrectionForTranslatedMC As Boolean = False
            Dim cDepassCorrectedDashDash As Double = 0
            Dim DEPASS As Double = 0

            Total_K_pe_proportional = Coulomb_Kp(x, Beta_HalfCi, Beta_HalfPi, delta, Is_NoTranslationOfEq7termsSpecialCaseWhereffDash_EQ_ffInCohesiveSoils, UseDepassCorrectionForTranslatedMC, cDepassCorrectedDashDash, DEPASS)
        Else
            'http://www.geo-slope.com/geostudio/conceptual_sketches/PassiveEarthPressure/Coefficient_of_Passive_Earth_Pressure_(CaquotKerisel.aspx)
            'http://www.springer.com/cda/content/document/cda_downloaddocument/9789400772977-c1.pdf?SGWID=0-0-45-1411849-p175130784
            'Hwang chap.2 pg. 11
            d = Math.Min(d, x) 'not possible to have larger wall friction than soil friction angle.
            ' Surface slope limited to the range -x to +x, e.g. x = 30, b = 40 becomes 30.
            If b < 0 Then
                b = Math.Max(b, -x)
            Else
                b = Math.Min(b, x)
            End If

            'use caquot only for friction inclination angle less than phi (see hwang)

            Dim D_Fr As Double = (d / x)
            Dim Caquot_corrections As Double
            ' Base value with zero wall friction; the Caquot correction multiplies this.
            Total_K_pe_proportional = Coulomb_Kp(x, 0, 90, 0, False, False, 0, 0)

            'extended version of caquot kerisel - see linked pdf file above
            If D_Fr >= 0 Then
                ' Below LIM_beta_caquot (10°) the value comes from Kp_ButteeTable and returns at
                ' once. The surface correction further down is then never applied.
                If x >= 0 And x < LIM_beta_caquot Then
                    Total_K_pe_proportional = Kp_ButteeTable(b, d, x, False, False)
                    If GetToHorizontalB = True Then
                        Total_K_pe_proportional *= Math.Cos(d * PI / 180)
                    End If
                    Return Total_K_pe_proportional
                Else

                    ' Each coefficient is a quartic in D_Fr. The next step combines them into a
                    ' quartic in x in degrees.
                    Dim Caquot_poly4, Caquot_poly3, Caquot_poly2, Caquot_poly1, Caquot_polyconst As Double
                    Caquot_poly4 = (-0.0000015382 * Math.Pow(D_Fr, 4)) + (0.0000081871 * Math.Pow(D_Fr, 3)) + (0.0000003963 * Math.Pow(D_Fr, 2)) + (0.0000006167 * D_Fr) + (-0.0000000743 * 1)
                    Caquot_poly3 = (0.0003593689 * Math.Pow(D_Fr, 4)) + (-0.0010542323 * Math.Pow(D_Fr, 3)) + (0.0001767172 * Math.Pow(D_Fr, 2)) + (-0.0000729831 * D_Fr) + (0.0000093026 * 1)
                    Caquot_poly2 = (-0.0172618319 * Math.Pow(D_Fr, 4)) + (0.0422789695 * Math.Pow(D_Fr, 3)) + (-0.0105393332 * Math.Pow(D_Fr, 2)) + (0.0038295457 * D_Fr) + (-0.0003798247 * 1)
                    Caquot_poly1 = (0.2663709673 * Math.Pow(D_Fr, 4)) + (-0.6128676471 * Math.Pow(D_Fr, 3)) + (0.1679924879 * Math.Pow(D_Fr, 2)) + (-0.0353455285 * D_Fr) + (0.0059899845 * 1)
                    Caquot_polyconst = (-1.7435939015 * Math.Pow(D_Fr, 4)) + (3.5965396573 * Math.Pow(D_Fr, 3)) + (-1.1721894842 * Math.Pow(D_Fr, 2)) + (0.2931687971 * D_Fr) + (0.9667260496 * 1)
                    'use a good fit extension of the caquot formulation to also account for b>d (see above)
                    Caquot_corrections = (Caquot_poly4 * Math.Pow(x, 4)) + (Caquot_poly3 * Math.Pow(x, 3)) + (Caquot_poly2 * Math.Pow(x, 2)) + (Caquot_poly1 * x) + (Caquot_polyconst)
                End If
            Else
                'if Caquot correction is negative set it to 1
                'presence of non zero wall inclination cancels effect of uncorrected caquot kerisel so it only increases the K over coulomb
                Caquot_corrections = 1
            End If

            If 0.34 >= D_Fr And D_Fr > 0 Then
            End If

            '   Caquot_corrections is between coulomb(d=0) and coulomb ( d = x)
            'When the angle of this friction is unknown-accordingly, when an irregular and rough foundation wall (i.e.
            '              in the passive equation of earth pressure distribution. The value of this angle of wall
            '             is large, so the possibility of failure by sliding along the wall friction surface is low,
            '              generally only a shallow depth in the earth action. Therefore, the effect of wall friction is
            '                ignored and the angle of wall friction is normally assumed to be equal to 1/3-2/3 the angle
            'StPierre https://trid.trb.org/view/223708

            Total_K_pe_proportional = Total_K_pe_proportional * Caquot_corrections
            Dim Beta_HalfCi As Double = 0
            Dim Beta_HalfPi As Double = 90
            Dim UseDepassCorrectionForTranslatedMC As Boolean = False
            Dim Is_NoTranslationOfEq7termsSpecialCaseWhereffDash_EQ_ffInCohesiveSoils As Boolean = False
            Dim cDepassCorrectedDashDash As Double = 0
            Dim DEPASS As Double = 0


            Dim Kp_CoulombWithWallFriction As Double = Coulomb_Kp(x, Beta_HalfCi, Beta_HalfPi, d, Is_NoTranslationOfEq7termsSpecialCaseWhereffDash_EQ_ffInCohesiveSoils, UseDepassCorrectionForTranslatedMC, cDepassCorrectedDashDash, DEPASS)


        End If

        'http://www.geo-slope.com/geostudio/conceptual_sketches/PassiveEarthPressure/Coefficient_of_Passive_Earth_Pressure_(CaquotKerisel.aspx)

        Dim BetaCorrectionError As Double = 1
        ' A flat surface keeps the factor at 1 without evaluating the fit.
        If Not b = 0 Then
            BetaCorrectionError = Caquot_KpCorrectForBetaSurface(x, b, False)
        End If

        Total_K_pe_proportional *= BetaCorrectionError


        If Math.Abs(b) >= x Then
        End If
        ' d is in degrees here, so it is converted for Cos. Example: d = 20° gives a factor of
        ' 0.940.
        If GetToHorizontalB = True Then
            Total_K_pe_proportional *= Math.Cos(d * PI / 180)
        End If

        Return Total_K_pe_proportional

    End Function
    ''' <summary>
    ''' FR and Bsurface are ByRef but never written. ffR is always in degrees because the fitted
    ''' coefficients take degrees, while ff and Beta_surf are always in radians.
    ''' </summary>
    Function Caquot_KpCorrectForBetaSurface(ByRef FR As Double, ByRef Bsurface As Double, ByVal IsRad As Boolean) As Double
        Dim ffR As Double = FR
        Dim ff As Double = FR
        Dim Beta_surf As Double = Bsurface
        Dim Beta As Double = Bsurface
        If IsRad = True Then
            ffR *= 180 / PI
        Else
            Beta_surf = Bsurface * PI / 180
            ff = ffR * PI / 180
        End If
        ' Beta_surf is clamped to ±ff, so D_Fr below stays within -1 to 1.
        If Bsurface > 0 Then
            Beta_surf = Math.Min(ff, Beta_surf)

        ElseIf Bsurface < 0 Then
            Beta_surf = Math.Max(Beta_surf, (-ff))

        End If

        Dim D_Fr As Double

        If FR > 0 Then
            D_Fr = Beta_surf / ff

        Else
            ' With FR zero or negative the ratio would divide by zero, so D_Fr uses the atan of
            ' the slope in radians instead.
            D_Fr = Math.Atan(Beta_surf)

        End If

        'http://www.geo-slope.com/geostudio/conceptual_sketches/PassiveEarthPressure/Coefficient_of_Passive_Earth_Pressure_(CaquotKerisel.aspx)
        Dim t4 As Double = (4.541E-11 * ffR ^ 6) - (8.600316E-08 * ffR ^ 5) + (1.172420977E-05 * ffR ^ 4) - (0.00066912684305 * ffR ^ 3) + (0.01835887300003 * ffR ^ 2) - (0.23552460330458 * ffR) + 1.30259789749584
        Dim t3 As Double = (3.27909E-09 * ffR ^ 6) - (4.4133282E-07 * ffR ^ 5) + (1.965440054E-05 * ffR ^ 4) - (0.00026442513222 * ffR ^ 3) - (0.00286328067879 * ffR ^ 2) + 0.08524287035693 * ffR - 0.64563946762888
        Dim t2 As Double = (2.0649E-10 * ffR ^ 6) + (9.203991E-08 * ffR ^ 5) - (1.549333758E-05 * ffR ^ 4) + (0.00094818316932 * ffR ^ 3) - (0.02722169505764 * ffR ^ 2) + 0.36854907502548 * ffR - 2.01042415021932
        Dim t1 As Double = (-6.02948E-09 * ffR ^ 6) + (8.0719858E-07 * ffR ^ 5) - (3.495266605E-05 * ffR ^ 4) + (0.00045257211529 * ffR ^ 3) + (0.00484550567036 * ffR ^ 2) - (0.14464707446248 * ffR) + 1.00601955646536
        Dim tuv As Double = (-4.12923E-09 * ffR ^ 6) + (5.7654282E-07 * ffR ^ 5) - (2.836033375E-05 * ffR ^ 4) + (0.00058225443163 * ffR ^ 3) - (0.00263504889796 * ffR ^ 2) - (0.05774409184039 * ffR) + 0.42958261322385
        Dim t As Double = (-2.4871E-10 * ffR ^ 6) + (2.099645E-08 * ffR ^ 5) + (4.42638E-08 * ffR ^ 4) - (4.451044562E-05 * ffR ^ 3) + (0.00207032595232 * ffR ^ 2) - (0.00641872254348 * ffR) + 0.08307030416303
        Dim w = (2.595E-10 * ffR ^ 6) - (4.610119E-08 * ffR ^ 5) + 3.02215523E-06 * ffR ^ 4 - (8.951493514E-05 * ffR ^ 3) + (0.00114220335299 * ffR ^ 2) - (0.00368971839732 * ffR) + 0.98108639258786

        ' Sixth-degree polynomial in D_Fr whose coefficients are sixth-degree polynomials in the
        ' friction angle. With a flat surface (D_Fr = 0) only w remains.
        Dim y As Double = ((t4 * D_Fr ^ 6) + (t3 * D_Fr ^ 5) + (t2 * D_Fr ^ 4) + (t1 * D_Fr ^ 3) + (tuv * D_Fr ^ 2) + (t * D_Fr) + w)

        Return y
    End Function
    Function Lancellota_Kp(ByRef MyFR As Double, ByRef Asur As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double) As Double
        'Chu,2008, equations 11,12
        Dim K_pe, theta As Double
        Dim ffR As Double = MyFR
        Dim AsurR As Double = Asur
        Dim DFR_R As Double = DFR
        Dim Bsurface As Double
        ' Alpha_k is computed from Ax and Ay before any degree conversion, so it is always in
        ' radians. Ay = 1 makes the denominator zero: Atan then gives π/2 when Ax is nonzero and
        ' NaN when Ax is zero. Example: Ax = 0.2, Ay = 0 gives atan(0.2) = 11.31°.
        Dim Alpha_k = Math.Atan(Abs(Ax) / System.Math.Abs(1 - Ay))

        If IsRad = False Then
            ffR *= (PI / 180)
            AsurR *= (PI / 180)
            DFR_R *= (PI / 180)
        End If
        If AsurR < 0 Then
            AsurR = Math.Max(AsurR, (-ffR)) ' Wall inclination can't be more horizontal than friction angle
        Else
            AsurR = Math.Min(AsurR, ffR) ' Wall inclination can't be more horizontal than friction angle
        End If
        DFR_R = Math.Min(DFR_R, ffR)

        ' The second Asin needs |sin(AsurR - Alpha_k)| ≤ sin(ffR). Clamping AsurR to ±ffR does not
        ' ensure this once Alpha_k is subtracted, so theta can become NaN. A zero friction angle
        ' gives 0/0 in both Asin terms.
        theta = System.Math.Asin(System.Math.Sin(DFR_R) / System.Math.Sin(ffR)) + System.Math.Asin(System.Math.Sin(AsurR - Alpha_k) / System.Math.Sin(ffR)) + ((DFR_R) + (AsurR - Alpha_k) + (2 * Alpha_k))
        Dim exp_value As Double
        exp_value = System.Math.Exp(theta * System.Math.Tan(ffR))
        ' A NaN theta is caught here, and the exponential factor falls back to 1 instead of
        ' poisoning K_pe.
        If Double.IsNaN(exp_value) = True Then exp_value = 1


        ' Static check: Ax = Ay = 0, δ = 0, α = 0 and φ = 30° give theta = 0, so K_pe = (1 + sin
        ' φ)/(1 - sin φ) = 3. A negative square-root argument gives NaN, which the next line
        ' replaces by 1 before the seismic scaling.
        K_pe = ((System.Math.Cos(DFR_R) * (System.Math.Cos(DFR_R) + System.Math.Sqrt(((System.Math.Sin(ffR) ^ 2) - (System.Math.Sin(DFR_R) ^ 2))))) / (System.Math.Cos(AsurR - Alpha_k) - System.Math.Sqrt(((System.Math.Sin(ffR) ^ 2) - ((System.Math.Sin(AsurR - Alpha_k)) ^ 2))))) * exp_value
        If Double.IsNaN(K_pe) = True Then K_pe = 1
        ' Scales by the resultant of the gravity and seismic terms. Example: Ax = 0.2, Ay = 0
        ' gives 1.0198.
        K_pe *= Math.Sqrt((1 - Ay) ^ 2 + Ax ^ 2)
        K_pe *= Math.Cos(AsurR - Alpha_k)
        ' Without this division the result is horizontal. The division turns it to the direction
        ' inclined by the wall friction angle.
        If GetToHorizontal = False Then
            K_pe *= 1 / Math.Cos(-Bsurface + DFR_R)
        End If
        Return K_pe

    End Function

    ''' <summary>
    ''' Same calculation as the overload above, plus report lines. A change to either formula must
    ''' be made in both.
    ''' </summary>
    Function Lancellota_Kp(ByRef MyFR As Double, ByRef Asur As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        'Chu,2008, equations 11,12
        Dim K_pe, theta As Double
        Dim ffR As Double = MyFR
        Dim AsurR As Double = Asur
        Dim DFR_R As Double = DFR
        Dim Bsurface As Double
        Dim Alpha_k = Math.Atan(Abs(Ax) / System.Math.Abs(1 - Ay))

        ' Alpha_k is already in radians whatever IsRad says, so only the display converts it to
        ' degrees.
        MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_BETA, "eq", "atan ", "", "", GREEK_ALPHA, "x", "1 - " & GREEK_ALPHA, "y", Math.Round(Alpha_k * 180 / pi, 2), " deg.")

        If IsRad = False Then
            ffR *= (PI / 180)
            AsurR *= (PI / 180)
            DFR_R *= (PI / 180)
        End If
        If AsurR < 0 Then
            AsurR = Math.Max(AsurR, (-ffR)) ' Wall inclination can't be more horizontal than friction angle
        Else
            AsurR = Math.Min(AsurR, ffR) ' Wall inclination can't be more horizontal than friction angle
        End If
        DFR_R = Math.Min(DFR_R, ffR)

        theta = System.Math.Asin(System.Math.Sin(DFR_R) / System.Math.Sin(ffR)) + System.Math.Asin(System.Math.Sin(AsurR - Alpha_k) / System.Math.Sin(ffR)) + ((DFR_R) + (AsurR - Alpha_k) + (2 * Alpha_k))
        Dim exp_value As Double
        exp_value = System.Math.Exp(theta * System.Math.Tan(ffR))
        If Double.IsNaN(exp_value) = True Then exp_value = 1

        Dim MyEqual(2) As String
        MyEqual(0) = MyXML.Return_OneParameterMergeTwoParameterFraction("", "sin", "", "", "sin(" & GREEK_DELTA & ")", "", "sin(" & GREEK_PHI & ")", "", "", "-1")
        MyEqual(1) = MyXML.Return_OneParameterMergeTwoParameterFraction("+", "sin", "", "", "sin(" & GREEK_ALPHA & "- " & GREEK_BETA & "eq)", "", "sin(" & GREEK_PHI & ")", "", "", "-1")
        MyEqual(2) = MyXML.Return_OneParameter("+ " & GREEK_DELTA & " + (" & GREEK_ALPHA & " - " & GREEK_BETA & "eq) + 2 " & GREEK_BETA & "eq", "", "")
        MyXML.Add_GenericEquations("Where 2" & GREEK_THETA, "", MyEqual, Math.Round(theta * 180 / PI, 2), "deg.")

        K_pe = ((System.Math.Cos(DFR_R) * (System.Math.Cos(DFR_R) + System.Math.Sqrt(((System.Math.Sin(ffR) ^ 2) - (System.Math.Sin(DFR_R) ^ 2))))) / (System.Math.Cos(AsurR - Alpha_k) - System.Math.Sqrt(((System.Math.Sin(ffR) ^ 2) - ((System.Math.Sin(AsurR - Alpha_k)) ^ 2))))) * exp_value

        'Chu,2008, equations 11


        Dim FIRSTNom(7) As String
        Dim FirstDen(7) As String
        Dim FirstNomPower(7) As String
        Dim FirstDenPower(7) As String
        Dim SUBnom(5) As String
        Dim SUBDen(5) As String
        Dim SubNomPower(5) As String
        Dim SubDenPower(5) As String

        FIRSTNom(0) = "cos"
        FirstNomPower(0) = "2"
        FIRSTNom(1) = "(" & GREEK_DELTA & ")"
        FIRSTNom(2) = "+ [sin"
        FirstNomPower(2) = "2"
        FIRSTNom(3) = "(" & GREEK_PHI & ")"
        FIRSTNom(4) = "- sin"
        FirstNomPower(4) = "2"
        FIRSTNom(5) = "(" & GREEK_DELTA & ")"
        FIRSTNom(6) = "]"
        FirstNomPower(6) = "0.5"
        FIRSTNom(7) = "e"
        FirstNomPower(7) = "2 " & GREEK_THETA & " tan(" & GREEK_PHI & ")"

        SUBnom(0) = "cos(" & GREEK_ALPHA & " - " & GREEK_BETA & "eq)"
        SUBnom(1) = "-[sin"
        SubNomPower(1) = "2"
        SUBnom(2) = "(" & GREEK_PHI & ")"
        SUBnom(3) = " - sin"
        SubNomPower(3) = "2"
        SUBnom(4) = "(" & GREEK_ALPHA & " - " & GREEK_BETA & "eq)"
        SUBnom(5) = "]"
        SubNomPower(5) = "0.5"

        ' The report gets K_pe before the NaN fallback below, so the report can show NaN while the
        ' function returns a value built from 1.
        MyXML.Add_FractionGeneric("K", "pe", FirstDen, FIRSTNom, FirstDenPower, FirstNomPower, SUBDen, SUBnom, SubDenPower, SubNomPower, Math.Round(K_pe, 3), " per Lancellotta.")

        If Double.IsNaN(K_pe) = True Then K_pe = 1
        K_pe *= Math.Sqrt((1 - Ay) ^ 2 + Ax ^ 2)

        ' Same factor as the line above, recomputed only so the report can show it.
        Dim gamma_k = Math.Sqrt((1 - Ay) ^ 2 + Ax ^ 2)
        MyXML.Add_ThreeParameterMergeExternalPower(GREEK_GAMMA, "dash", "[(1-" & GREEK_ALPHA & "y)", "", "2", "", "", "+", "", "", "", GREEK_ALPHA, "x", "2", "]", "0.5", Math.Round(gamma_k, 3), " eq. 7")

        K_pe *= Math.Cos(AsurR - Alpha_k)
        MyXML.Add_ThreeParameterMultiply("K", "ph", "K", "pe", GREEK_GAMMA, "dash", "cos(" & GREEK_ALPHA & " - " & GREEK_BETA & "eq)", "", Math.Round(K_pe, 3), "")
        If GetToHorizontal = False Then
            K_pe *= 1 / Math.Cos(-Bsurface + DFR_R)
            MyXML.Add_TwoParameterMultiply("K", "p.nonhorizontal", "K", "ph", "cos(" & GREEK_DELTA & ")", "", Math.Round(K_pe, 3), " ")
        End If
        Return K_pe

    End Function


    ''' <summary>
    ''' Angles are in degrees unless IsRad is True. There are no clamps on the surface or wall
    ''' friction angles, so inputs outside ±φ are not limited here.
    ''' </summary>
    Function EC7_Kp(ByRef MyFR As Double, ByRef Asur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean) As Double
        'case of horizontal soil and slanted wall
        'See burland_ISC217 - 1993 earth pression calculation
        'coulomb not valid in this case
        'Kp is given by equation 3 of harr and reese - GeoTech Eng
        'alpha / Beta is measured from x to z with x along the wall
        Dim K_P As Double
        Dim ffR As Double = MyFR
        Dim AsurR As Double = Asur
        Dim DFR_R As Double = DFR
        Dim alpha As Double
        ' In the radian path Awall must already be in radians. The degree path recomputes alpha
        ' below. Example: Awall = 90 gives alpha = 0, Awall = 80 gives 10°.
        alpha = (pi / 2) - Awall

        'DAS page 293 approach
        If IsRad = False Then
            ffR = RAD(MyFR)
            AsurR = RAD(AsurR)
            DFR_R = RAD(DFR_R)
            alpha = (pi / 2) - RAD(Awall)
        End If

        Dim Beta_halfminI As Double = 1 / 2
        Dim Beta_halfminII As Double = 1 / 2

        Dim beta_halfminus_I As Double
        Dim beta_halfminus_II As Double
        beta_halfminus_I = Beta_halfminI * (ArcCos(-Sin(AsurR) / Sin(ffR)) - ffR - AsurR)
        ' EC7_Kp_Orr differs from this function only here: it subtracts DFR_R instead of AsurR.
        beta_halfminus_II = Beta_halfminII * (ArcCos(Sin(DFR_R) / Sin(ffR)) - ffR - AsurR)

        K_P = ((1 + (Sin(ffR) * Sin(2 * beta_halfminus_II + ffR))) / (1 - (Sin(ffR) * Sin((2 * beta_halfminus_I) + ffR)))) * Exp((2 * ((beta_halfminus_I + AsurR) - beta_halfminus_II - alpha)) * Tan(ffR))

        ' Dividing by cos δ gives the value along the wall-friction direction, e.g. δ = 20°
        ' multiplies by 1.064.
        If GetToHorizontal = False Then
            K_P *= 1 / Cos(DFR_R)
        End If

        Return K_P

    End Function
    Function EC7_Kp_Orr(ByRef MyFR As Double, ByRef Asur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean) As Double
        'case of horizontal soil and slanted wall
        'See burland_ISC217 - 1993 earth pression calculation
        'coulomb not valid in this case
        'Kp is given by equation 3 of harr and reese - GeoTech Eng
        'alpha / Beta is measured from x to z with x along the wall
        Dim K_P As Double
        Dim ffR As Double = MyFR
        Dim AsurR As Double = Asur
        Dim DFR_R As Double = DFR
        Dim alpha As Double
        alpha = (pi / 2) - Awall

        'DAS page 293 approach
        If IsRad = False Then
            ffR = RAD(MyFR)
            AsurR = RAD(AsurR)
            DFR_R = RAD(DFR_R)
            alpha = (pi / 2) - RAD(Awall)
        End If

        Dim Beta_halfminI As Double = 1 / 2
        Dim Beta_halfminII As Double = 1 / 2

        Dim beta_halfminus_I As Double
        Dim beta_halfminus_II As Double
        beta_halfminus_I = Beta_halfminI * (ArcCos(-Sin(AsurR) / Sin(ffR)) - ffR - AsurR)
        beta_halfminus_II = Beta_halfminII * (ArcCos(Sin(DFR_R) / Sin(ffR)) - ffR - DFR_R)

        K_P = ((1 + (Sin(ffR) * Sin(2 * beta_halfminus_II + ffR))) / (1 - (Sin(ffR) * Sin((2 * beta_halfminus_I) + ffR)))) * Exp((2 * ((beta_halfminus_I + AsurR) - beta_halfminus_II - alpha)) * Tan(ffR))

        If GetToHorizontal = False Then
            K_P *= 1 / Cos(DFR_R)
        End If

        Return K_P

    End Function

End Module
End Namespace
