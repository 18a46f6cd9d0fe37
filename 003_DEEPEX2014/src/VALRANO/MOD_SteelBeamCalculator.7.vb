' Computes the factored axial compressive strength of a composite steel–concrete member and the
' shear capacities of a steel section. The main function chains the helpers in a fixed sequence:
' effective stiffness per axis, then elastic buckling load per axis, then nominal section
' strength, then the buckling reduction and the resistance factor. Every helper also appends a
' formatted equation line to the shared MyXML result, so the report follows the calculation order.
' The shear routine is independent and writes its results straight onto the Beam_Check object.
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator


        ''' <summary>
        ''' Returns the reduced, factored strength Pec·Ra. For encased sections Pno is the smaller
        ''' per-axis value from the class-dependent equations. Otherwise Pno is the full plastic
        ''' sum. Either way the result is capped by that plastic sum.
        ''' </summary>
        Public Function AISC_360_22_Pe_Composite(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyC As Steel_Code, ByRef ClassTypeAxial As Integer) As Double
            Dim EI_effective_xx As Double, EI_effective_yy As Double 'AISC factored
            Dim LcAxialRF_X As Double, LcAxialRF_Y As Double
            Dim Pe_composite_x As Double, Pe_composite_y As Double
            Dim Pe_composite As Double
            Dim ReducedY As Double, Pno As Double, Pec As Double
            Dim Pno_compactnessXX As Double
            Dim Pno_compactnessYY As Double
            Dim PnoXX As Double
            Dim ratP As Double 'reduced yield / Pe
            Dim lamdaPccompression_XX As Double, lamdaPccompression_YY As Double
            Dim lamdaRccompression_XX As Double, lamdaRccompression_YY As Double

            EI_effective_xx = AISC_360_22_EIeffective_XX(MyS, MyS.Erebar, MyI, MyXML)
            EI_effective_yy = AISC_360_22_EIeffective_YY(MyS, MyS.Erebar, MyI, MyXML)


            ' Effective length is L·K per axis. These lengths must be nonzero, or the buckling
            ' load divides by zero.
            LcAxialRF_X = MyB.Lx * MyB.Kx
            LcAxialRF_Y = MyB.Ly * MyB.Ky
            ' Euler load π²·EI/(KL)². Stiffness is scaled by ConvFY and length by ConvLD before
            ' squaring. For example, EI=1000 and KL=10 with unit factors give 9.8696·1000/100 ≈
            ' 98.7.
            Pe_composite_x = (Math.PI ^ 2 * EI_effective_xx * MyI.ConvFY / (LcAxialRF_X * MyI.ConvLD) ^ 2)
            Pe_composite_y = (Math.PI ^ 2 * EI_effective_yy * MyI.ConvFY / (LcAxialRF_Y * MyI.ConvLD) ^ 2)
            MyXML.Add_FractionTwoByOne("P", "ex", "EI", "eff.xx", "", Mod_Math.GREEK_PI, "", "2", "L", "x", "2", Math.Round(Pe_composite_x, MyI.RoundF), MyI.UnitF & " elastic buckling strength")
            MyXML.Add_FractionTwoByOne("P", "ey", "EI", "eff.yy", "", Mod_Math.GREEK_PI, "", "2", "L", "y", "2", Math.Round(Pe_composite_y, MyI.RoundF), MyI.UnitF & " elastic buckling strength")
            ' The weaker axis governs buckling.
            Pe_composite = Math.Min(Pe_composite_x, Pe_composite_y)
            MyXML.Add_TwoParameterMinComma("P", "e", "P", "ex", "P", "ey", Math.Round(Pe_composite, MyI.RoundF), MyI.UnitF)
            ' PnoXX is kept separately because it caps Pec below, even when the encased branch
            ' replaces Pno.
            PnoXX = MyS.Fy * MyS.A + MyS.FyRebar * MyS.Asr + 0.85 * MyS.fc * MyS.Ac 'full plastic strength of the section
            Pno = PnoXX
            MyXML.Add_SimpleEqual("P", "no.max", "Fy As + Fy.rebar As.rebar + 0.85 Fc Aconc = " & Math.Round(PnoXX, MyI.RoundF), MyI.UnitF)


            If MyS.IsEncased = False Then
                'use Nominal strength
                MyXML.Add_SimpleEqual("P", "no", "Pno.max", " section is not encased")
            Else
                Dim NoXX As Double, NoYY As Double
                'Pno = compression strength of encased composite
                Pno_compactnessXX = AISC_360_22_LamdaComposite(MyS, True, MyXML)
                Pno_compactnessYY = AISC_360_22_LamdaComposite(MyS, False, MyXML)
                lamdaPccompression_XX = AISC_360_22_Composite_LamdaP_Compression(MyS, MyXML)
                lamdaPccompression_YY = lamdaPccompression_XX 'no change
                lamdaRccompression_XX = AISC_360_22_Composite_LamdaR_Compression(MyS, MyXML)
                lamdaRccompression_YY = lamdaRccompression_XX 'no change
                ' ClassTypeAxial picks the compact, noncompact or slender equation inside
                ' AISC_360_22_Pno_FilleSection.
                NoXX = AISC_360_22_Pno_FilleSection(MyS, ClassTypeAxial, MyI, MyXML, Pno_compactnessXX, lamdaPccompression_XX, lamdaRccompression_XX, MyC, "x")
                NoYY = AISC_360_22_Pno_FilleSection(MyS, ClassTypeAxial, MyI, MyXML, Pno_compactnessYY, lamdaPccompression_YY, lamdaRccompression_YY, MyC, "y")
                Pno = Math.Min(NoXX, NoYY)
                MyXML.Add_TwoParameterMinComma("P", "no", "P", "no.x", "P", "no.y", Math.Round(Pno, MyI.RoundF), MyI.UnitF)


            End If


            ReducedY = (Pno)
            'rat = P.reduced yield / Pe
            ratP = ReducedY / Pe_composite
            MyXML.Add_FractionSimple("rat", "1", "P", "no", "P", "e", Math.Round(ratP, 3), " ")

            ' At a ratio of 2.25 or less, the exponential curve applies. For example, Pno=1000 and
            ' Pe=2000 give rat=0.5 and Pec=1000·0.658^0.5≈811.2. With Pe=400, rat=2.5, so the
            ' other branch gives 0.877·400=350.8.
            If ratP <= 2.25 Then
                Pec = Pno * 0.658 ^ ratP
                MyXML.Add_TwoParameterMultiply("P", "ec", "P", "no", "0.658 ^ rat1", "", Math.Round(Pec, MyI.RoundF), MyI.UnitF & " for rat1 smaller equal to 2.25")
                ' 0.658^rat never exceeds 1 for rat≥0. The cap therefore only bites when an
                ' encased Pno exceeds the plain plastic sum.
                Pec = Math.Min(Pec, PnoXX)
                MyXML.Add_TwoParameterMinComma("P", "ec", "P", "ec", "P", "no.max", Math.Round(Pec, MyI.RoundF), MyI.UnitF)
            Else
                Pec = 0.877 * Pe_composite
                MyXML.Add_TwoParameterMultiply("P", "ec", "0.877", "", "P", "e", Math.Round(Pec, MyI.RoundF), MyI.UnitF & " for rat1 greater than 2.25")
                Pec = Math.Min(Pec, PnoXX)
                MyXML.Add_TwoParameterMinComma("P", "ec", "P", "ec", "P", "no.max", Math.Round(Pec, MyI.RoundF), MyI.UnitF)
            End If
            ' Ra from the code object is applied last, so every earlier value in the report is
            ' unfactored.
            Pec = (Pec) * MyC.Ra
            MyXML.Add_TwoParameterMultiply("P", "e.composite", Mod_Math.GREEK_PHI, "a", "P", "ec", Math.Round(Pec, MyI.RoundF), MyI.UnitF)
            Return Pec
        End Function
        ''' <summary>
        ''' Uses C3 for encased sections and C1 otherwise. Rebar modulus comes in as its own
        ''' argument; the caller passes MyS.Erebar. The coefficient is recomputed, and logged again,
        ''' on every call.
        ''' </summary>
        Public Function AISC_360_22_EIeffective_XX(ByRef MyS As SteelBeam, ByRef Erebar As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim C1 As Double, EI_effective As Double
            If MyS.IsEncased = True Then
                C1 = AISC_360_22_C3(MyS, MyXML)
            Else
                C1 = AISC_360_22_C1(MyS, MyXML)
            End If

            ' Rounding is applied only to the report text; the returned stiffness is unrounded.
            EI_effective = MyS.E * MyS.Ixx + (Erebar * MyS.Isr_xx) + C1 * MyS.Ec * MyS.Ic_xx             'EI factored - steel rebar concrete
            MyXML.Add_SimpleEqual("EI", "eff.xx", "E.steel Ixx.steel + E.rebar Ixx.rebar + c1 E.conc x Ixx.conc = " & Math.Round(EI_effective, MyI.RoundIX), MyI.UnitFy & " x " & MyI.UnitI)

            Return EI_effective
        End Function
        ''' <summary>
        ''' Same as the XX version but with the minor-axis inertias for steel, rebar and concrete.
        ''' </summary>
        Public Function AISC_360_22_EIeffective_YY(ByRef MyS As SteelBeam, ByRef Erebar As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim C1 As Double, EI_effective As Double

            If MyS.IsEncased = True Then
                C1 = AISC_360_22_C3(MyS, MyXML)
            Else
                C1 = AISC_360_22_C1(MyS, MyXML)
            End If

            EI_effective = MyS.E * MyS.Iyy + (Erebar * MyS.Isr_yy) + C1 * MyS.Ec * MyS.Ic_yy           'EI factored - steel rebar concrete
            MyXML.Add_SimpleEqual("EI", "eff.yy", "E.steel Iyy.steel + E.rebar Iyy.rebar + c1 E.conc x Iyy.conc = " & Math.Round(EI_effective, MyI.RoundIX), MyI.UnitFy & " x " & MyI.UnitI)

            Return EI_effective
        End Function

        Public Function AISC_360_22_C1(ByRef MyS As SteelBeam, ByRef MyXML As MyXML_Result) As Double
            'C1 coefficient for compression
            Dim C1 As Double

            ' Steel ratio example: A=10, Asr=2, Ac=100 give 0.25+3·12/112≈0.571, which is under
            ' the 0.7 cap. The sum of the three areas must be nonzero.
            C1 = 0.25 + 3 * (MyS.A + MyS.Asr) / (MyS.A + MyS.Asr + MyS.Ac)
            MyXML.Add_OneParameterMergeTwoParameterFraction("c", "1", "0.25", "", "+", "A + A", "sr", "A + A.sr + A", "c", Math.Round(C1, 3), " Eq. I2-6 for external steel section")

            C1 = Math.Min(C1, 0.7)
            MyXML.Add_TwoParameterMinComma("c", "1", "c", "1", "0.7", "", Math.Round(C1, 3), "")
            Return C1
        End Function

        Public Function AISC_360_22_C3(ByRef MyS As SteelBeam, ByRef MyXML As MyXML_Result) As Double
            'C3 coefficient for compression
            Dim C3 As Double

            ' Same ratio as C1 with a larger base. The areas above give 0.45+0.321≈0.771, under
            ' the 0.9 cap.
            C3 = 0.45 + 3 * (MyS.A + MyS.Asr) / (MyS.A + MyS.Asr + MyS.Ac)
            MyXML.Add_OneParameterMergeTwoParameterFraction("c", "3", "0.45", "", "+", "A + A", "sr", "A + A.sr + A", "c", Math.Round(C3, 3), " Eq. I2-13 for encased section")

            C3 = Math.Min(C3, 0.9)
            MyXML.Add_TwoParameterMinComma("c", "3", "c", "3", "0.9", "", Math.Round(C3, 3), "")
            Return C3
        End Function
        Public Function AISC_360_22_Pno_FilleSection(ByRef MyS As SteelBeam, ByRef ClassType As Integer, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result,
                 ByRef myLamda As Double, ByRef lamda_pc As Double, ByRef lamda_rc As Double, ByRef MyC As Steel_Code, ByRef MySubscript As String) As Double

            Dim Pno As Double, Pno_yielding As Double, Fn As Double, c2 As Double
            Dim Pno_b As Double
            ' The concrete factor defaults to 0.85 and rises to 0.95 only for Type 1, the pipe
            ' case in AISC_360_22_FnComposite.
            c2 = 0.85
            If MyS.Type = 1 Then
                c2 = 0.95
            End If

            MyXML.Add_SimpleEqual("c", "2", Math.Round(c2, 3), " section I2 pg. 16.1-98")
            ' Rebar area is converted to equivalent concrete area by E/Ec before the concrete
            ' strength is applied. Ec must be nonzero.
            Pno_b = MyS.Fy * MyS.A + c2 * MyS.fc * (MyS.Ac + (MyS.Asr * MyS.E / MyS.Ec))

            MyXML.Add_SimpleEqual("P", "p", "Fy As + c2 fc (Ac + Asr E/Ec) = " & Math.Round(Pno_b, MyI.RoundF), " Eq. I2-9b for compact sections")

            ' 0 means compact and 1 means noncompact; any other value falls to the slender
            ' equation.
            Select Case ClassType
                Case 0
                    Pno = Pno_b
                    MyXML.Add_SimpleEqual("P", "no." & MySubscript, "P.p =  " & Math.Round(Pno_b, MyI.RoundF), " Eq. I2-9b for compact sections")
                Case 1
                    Pno_yielding = MyS.Fy * MyS.A + 0.7 * MyS.fc * (MyS.Ac + (MyS.Asr * MyS.E / MyS.Ec))
                    MyXML.Add_SimpleEqual("P", "y", "Fy As + 0.7 fc (Ac + Asr E/Ec) = " & Math.Round(Pno_yielding, MyI.RoundF), " Eq. I2-9b for non-compact sections")
                    ' Quadratic interpolation from Pp at λ=λpc down to Py at λ=λrc; it needs
                    ' λrc≠λpc. For example, Pp=1000, Py=800 and λ midway give 1000−200·0.25=950.
                    Pno = Pno_b - (Pno_b - Pno_yielding) * System.Math.Pow((myLamda - lamda_pc) / (lamda_rc - lamda_pc), 2)
                    MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent("P", "no." & MySubscript, "P", "p", "- (Pp-Py)", Mod_Math.GREEK_Lamda & "." & MySubscript & "-" & Mod_Math.GREEK_Lamda, "pc." & MySubscript, Mod_Math.GREEK_Lamda & ".rc." & MySubscript & "-" & Mod_Math.GREEK_Lamda, "pc." & MySubscript, Math.Round(Pno, MyI.RoundF), MyI.UnitF & " Eq. I2-9c for noncompact sections", "2")

                Case Else
                    Fn = AISC_360_22_FnComposite(MyS, myLamda, MyXML)
                    MyXML.Add_SimpleEqual("f", "n", Math.Round(Fn, MyI.RoundF), MyI.UnitFy & " for slender sections")
                    ' Slender sections replace Fy with the reduced stress Fn on the steel area.
                    ' The concrete term keeps the 0.7 factor.
                    Pno = Fn * MyS.A + 0.7 * MyS.fc * (MyS.Ac + (MyS.Asr * MyS.E / MyS.Ec))
                    MyXML.Add_SimpleEqual("P", "no." & MySubscript, "Fn As + 0.7 fc (Ac + Asr E/Ec) = " & Math.Round(Pno, MyI.RoundF), " Eq. I2-9e for slender sections")

            End Select
            Return Pno
        End Function
        Public Function AISC_360_22_FnComposite(ByRef MyS As SteelBeam, ByRef MyLamda As Double, ByRef MyXML As MyXML_Result) As Double
            Dim FnComposite As Double
            ' Pipes ignore MyLamda and use D/tP instead; other shapes use the passed slenderness.
            ' For example, E=29000 and λ=60 give 9·29000/3600=72.5.
            If MyS.Type = 1 Then
                'Pipes
                FnComposite = 0.72 * MyS.Fy / (MyS.D / MyS.tP * MyS.Fy / MyS.E) ^ 0.2
                MyXML.Add_SimpleEqual("f", "n", "0.72 Fy/((D/tP) Fy/E)^0.2  = " & Math.Round(FnComposite, 3), " ksi Eq. I2-11 for pipes")
            Else
                FnComposite = (9 * MyS.E) / MyLamda ^ 2
                MyXML.Add_SimpleEqual("f", "n", "9 E/" & Mod_Math.GREEK_Lamda & " ^2  = " & Math.Round(FnComposite, 3), " ksi Eq. I2-10 for non-pipe section")
            End If
            Return FnComposite
        End Function
        ''' <summary>
        ''' Writes VcapXX and VcapYY onto MyB from section geometry, the shear factor myRv and Fy.
        ''' Types 0 and 3 share formulas: the web area tw(D−2tf) for XX and both flanges for YY.
        ''' Type 2 uses two walls of thickness tP on both axes. Type 1 uses half the ring area; D=10
        ''' and tP=0.5 give 0.5π(100−81)/4≈7.46 before scaling.
        ''' </summary>
        Public Sub SteelBeam_SetGeneralShearCaps(ByRef MyB As Beam_Check, ByRef MyS As SteelBeam, ByRef myRv As Double, ByRef Fy As Double, ByRef MyI As ProjectInformation)
            Select Case MyS.Type
                Case 0
                    MyB.VcapXX = (MyS.tw * ((MyS.D - (2 * MyS.tf))) * myRv * Fy)
                    MyB.VcapYY = 2 * MyS.tf * MyS.bf * myRv * Fy
                Case 2
                    MyB.VcapXX = (2 * MyS.tP * ((MyS.D - (2 * MyS.tf))) * myRv * Fy)
                    MyB.VcapYY = (2 * MyS.tP * ((MyS.D - (2 * MyS.tf))) * myRv * Fy)
                Case 3
                    MyB.VcapXX = MyS.tw * ((MyS.D - (2 * MyS.tf))) * myRv * Fy
                    MyB.VcapYY = 2 * MyS.tf * MyS.bf * myRv * Fy
                Case 1
                    MyB.VcapXX = ((0.5 * Math.PI) * ((MyS.D ^ 2) - ((MyS.D - (2 * MyS.tP)) ^ 2)) / 4) * myRv * Fy
                    MyB.VcapYY = MyB.VcapXX
            End Select
            ' The conversion runs after the Select. For a Type with no Case, whatever values MyB
            ' already held are scaled again.
            MyB.VcapXX *= MyI.ConvFY
            MyB.VcapYY *= MyI.ConvFY


        End Sub
    End Class
End Module
End Namespace
