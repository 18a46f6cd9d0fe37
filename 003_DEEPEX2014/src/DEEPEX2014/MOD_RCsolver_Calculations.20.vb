' Computes ACI and AREMA concrete shear stress limits, ACI tension and cracking stresses, crack
' widths and rebar stress for rectangular sections, and the shear added by fiber reinforcement.
' The strength routines share one unit pattern: convert inputs to the base system through
' UnitConvert or DetermineUnitConvertorFy, multiply by 1000 to work in psi-style magnitudes, then
' scale back and convert to the project's unit system. When UnitSystem is 1, each back-conversion
' ratio uses the same entry on top and bottom, so it leaves the value unchanged. The fiber
' routines chain downward: the caller adds the net fiber term to a capacity it owns, built from a
' with-fibers minus without-fibers difference of Vfrc_ACI.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Materials

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        ''' <summary>
        ''' Returns the governing stress as the smallest of vc1+vc2 (or vc.max when Mu is zero),
        ''' vc.b and vc.max. Example: fc 5 ksi gives 5000, sqrt 70.71, vc.max 353.6, vc.b 742.4, vc1
        ''' 42.4; with |Vu d/Mu| of 0.3, vc2 is 210 and the result is 252.4, returned as 0.2524 in
        ''' base units.
        ''' </summary>
        Public Function ACI_318_2019_Shear_stress_vc_PrestressAprox(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Mu As Double, ByRef Vu As Double, ByRef dp1 As Double, ByRef MyI As ProjectInformation) As Double
            Dim FC1 As Double = fc
            Dim Rv As Double
            Dim d As Double = dp1
            ' Only d is converted here; Vu and Mu enter the ratio as passed.
            If MyI.UnitSystem > 1 Then
                FC1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                d *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If
            FC1 *= 1000
            MyXML.Add_SimpleText("Calculate shear capacity approximate method Table 22.5.6.2")
            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(FC1, 2), " psi")

            Dim MinV, MinV2, vc1, vc2, NewV As Double
            '(vc.max=5[f_c]^0.5 ,and Vc.2=0.6[f_c]^.5+700*Vu*dp/Mu ≤ vc_max
            MinV = 5 * Math.Sqrt(FC1)
            MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.max", "5", "", "f", "c", "0.5", Math.Round(MinV, 2), " psi")
            MinV2 = 0.6 * Math.Sqrt(FC1) + 700
            MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.b", "700 + 0.6", "", "f", "c", "0.5", Math.Round(MinV2, 2), " psi")
            vc1 = 0.6 * Math.Sqrt(FC1) 'shear stress with no axial compression , prestress only
            NewV = MinV
            ' A zero Mu would divide by zero, so the sum is skipped and NewV keeps vc.max.
            If Mu <> 0 Then
                vc2 = 700 * Math.Abs(Vu * d / Mu)  'shear stress due to shear - moment ratio
                MyXML.Add_TwoParameterLastParenthesesPower(" f", "vc.1", "0.6", "", "f", "c", "0.5", Math.Round(vc1, 2), " psi")
                MyXML.Add_FractionTwoByOne("f", "vc.2", "700 V", "u", "", "d", "p", "", "M", "u", "", Math.Round(vc2, 3), " psi")
                NewV = vc1 + vc2
                MyXML.Add_TwoParameterAdd("f", "vc.a", "f", "vc1", "f", "vs2", Math.Round(NewV, 2), " psi")
            Else
                MyXML.Add_SimpleEqual("f", "ca", "set to fvc.max value because Mu=0", " ")
            End If

            ' Two Min steps keep the result no larger than either upper bound, whichever branch
            ' set NewV.
            Rv = Math.Min(NewV, MinV2)
            MyXML.Add_TwoParameterMinComma("f", "vc", "f", "vc.a", "f", "vc.b", Math.Round(Rv, 2), " psi")
            Rv = Math.Min(Rv, MinV)
            MyXML.Add_TwoParameterMinComma("f", "vc", "f", "vc", "f", "vc.max", Math.Round(Rv, 2), " psi")

            ' The 0.001 undoes the earlier 1000 factor, and the Max clamps any negative value to
            ' zero before the unit conversion.
            Rv = Rv * 0.001
            Rv = Math.Max(Rv, 0)
            Rv = Rv * UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vc", Math.Round(Rv, MyI.RoundF), MyI.UnitFy)
            Return Rv
        End Function
        ''' <summary>
        ''' Returns 3 times sqrt(fc) with fc in psi magnitude, scaled back. Example: fc 4 ksi gives
        ''' 4000, sqrt 63.25, VC 189.7, returned as 0.1897.
        ''' </summary>
        Public Function ACI_318_2019_PunchingShearStressVc(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim FC1 As Double = fc
            Dim VC As Double

            If MyI.UnitSystem > 1 Then
                FC1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If
            FC1 *= 1000
            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(FC1, 2), " psi")

            'ACI 2019 22.5
            'ACI 2019 Sec. does not have a limit on Vc, since it is limited by the max shear reinforcement limit
            VC = 3 * Math.Sqrt(FC1) 'see table 22.5.5.1 Av.min>=0.34bws/fyt 
            MyXML.Add_TwoParameterLastParenthesesPower(GREEK_PHI & " f", "vc", "0.75 * 4", "", "f", "c", "0.5", Math.Round(VC, 2), " psi")
            VC = VC * 0.001
            VC = Math.Max(VC, 0)
            VC = VC * UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual(GREEK_PHI & " f", "vc", Math.Round(VC, MyI.RoundF), MyI.UnitFy)
            Return VC
        End Function
        ''' <summary>
        ''' Returns 4 times sqrt(fc) with fc scaled by 1000, then divided by 1000; a non-base unit
        ''' system is converted in and back out by the same factor. Example: fc 4 gives sqrt 4000 =
        ''' 63.25, times 4 is 253, returned as 0.253.
        ''' </summary>
        Public Function ACI_318_fctm(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Dim RV2 As Double, fc1 As Double = fc, SysConv As Double = 1
            If MyI.UnitSystem > 1 Then
                SysConv = DetermineUnitConvertorFy(MyI.UnitSystem, 1)
                fc1 *= SysConv
            End If
            RV2 = 4 * Math.Sqrt(fc1 * 1000) / 1000
            If SysConv <> 1 Then RV2 = RV2 * 1 / SysConv
            Return RV2
        End Function
        ''' <summary>
        ''' Same pattern with coefficient 5: fc 4 gives 0.316. The report line is written only when
        ''' a result object is passed.
        ''' </summary>
        Public Shared Function ACI_318_fcTension(ByRef fc As Double, ByRef MyI As ProjectInformation, Optional MyXML As MyXML_Result = Nothing) As Double
            Dim RV2 As Double, fc1 As Double = fc, SysConv As Double = 1
            If MyI.UnitSystem > 1 Then
                SysConv = DetermineUnitConvertorFy(MyI.UnitSystem, 1)
                fc1 *= SysConv
            End If
            RV2 = 5 * Math.Sqrt(fc1 * 1000) / 1000
            If SysConv <> 1 Then RV2 = RV2 * 1 / SysConv
            If Not MyXML Is Nothing Then MyXML.Add_SimpleEqual("f", "c.tension", "5 (fc.ksi)^0.5 = " & Math.Round(RV2, MyI.RoundF + 1) & " " & MyI.UnitFy, " ACI 318-19 Eq. 14.5.1.2 a")
            Return RV2
        End Function
        ''' <summary>
        ''' Returns the larger of two crack widths for the bottom bars (OptLookAtTOP = 0) or the top
        ''' bars (any other value). The steel stress comes from a cracked section using the modular
        ''' ratio Es/(Ec*mfactorEconc). A non-negative OverrideFctm replaces the computed tensile
        ''' strength.
        ''' </summary>
        Public Function ACI_RectCrackWidth(ByRef sec As ConcreteSection, ByRef MyConc As StructuralMaterial, ByRef MySteel As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef P As Double, ByRef MyM As Double, OptLookAtTOP As Double, Optional ByRef mfactorEconc As Double = 1, Optional OverrideFctm As Double = -1) As Double
            Dim bo As Double, Bo2 As Double, rv As Double
            Dim NewE As Double = MySteel.E / (MyConc.E * mfactorEconc)
            Dim centroid As Double
            Dim IgXX_Bot As Double = sec.RECT_IgrossXX(NewE, centroid, bo), fct As Double = 0
            If OverrideFctm < 0 Then fct = ACI_318_fctm(MyConc.Fc, MyI) Else fct = OverrideFctm
            Dim DistanceFromTheTensionSide As Double, McrackValue As Double, McrackValue2 As Double, ConcreteIcrackSimple As Double, ConcreteIcrackSimpleElongated As Double, fsteel As Double, fc As Double, fs As Double, ro As Double, r As Double, SurfaceAreaDing As Double, dsteel As Double, BarNumber As Double, B As Double, w As Double, w2 As Double
            ' Distance from the gross centroid to the extreme tension fiber: measured from the
            ' bottom face by default, or equal to the centroid depth when the top is in tension.
            DistanceFromTheTensionSide = sec.H - centroid
            If OptLookAtTOP <> 0 Then DistanceFromTheTensionSide = centroid
            McrackValue = sec.McrackingRECT(fct, IgXX_Bot, MyI, 0, bo, DistanceFromTheTensionSide)
            McrackValue2 = sec.McrackingRECT(fct, IgXX_Bot, MyI, P, bo, DistanceFromTheTensionSide)
            ' centroid is reused from here on as the cracked neutral axis depth for the chosen
            ' face.
            centroid = sec.FindNeutralAxisRectSimpleDepth(NewE, OptLookAtTOP)
            ConcreteIcrackSimple = centroid
            ConcreteIcrackSimpleElongated = sec.RECT_IcrackXXSimple(NewE, OptLookAtTOP, ConcreteIcrackSimple)
            fsteel = sec.RECT_fsReinforcementSimple(NewE, Math.Abs(MyM * MyI.ConvLD), OptLookAtTOP, ConcreteIcrackSimple)
            fc = 0 'it is already included in the fs above
            ' Axial load P becomes a stress over width bo scaled by the modular ratio and is
            ' subtracted from the bending steel stress; with P zero, fs equals fsteel.
            If P <> 0 Then fc = P * MySteel.E / (MyConc.E * mfactorEconc * bo)
            fs = fsteel - fc 'ugly way to add the compression force effect on the tension side by suomming the above
            dsteel = ConcreteIcrackSimple
            ' Only the first bar layer (index 0) sets the geometry: BarNumber holds the bar depth
            ' H minus cover, SurfaceAreaDing the width Bf divided by bar count, and r the cover.
            If OptLookAtTOP = 0 Then
                BarNumber = sec.H - sec.RSbot(0).C
                SurfaceAreaDing = sec.Bf / sec.RSbot(0).N
                r = sec.RSbot(0).C
            Else
                r = sec.RStop(0).C
                BarNumber = sec.H - sec.RStop(0).C
                SurfaceAreaDing = sec.Bf / sec.RStop(0).N
            End If

            ' Twice the cover times the spacing per bar gives the tension area around each bar
            ' used in w2.
            Bo2 = 2 * r * SurfaceAreaDing 'bottom/top area divided by number of rebars
            ' Ratio of extreme-fiber distance to bar distance from the neutral axis. Example: H
            ' 24, axis depth 6, bar depth 21.5 gives 18 / 15.5 = 1.161.
            ro = (sec.H - dsteel) / (BarNumber - dsteel)

            B = MySteel.E * MyI.ConvFY

            ' Width from steel strain times that ratio times the distance from the bar to the
            ' farthest surface point, the hypotenuse of cover and half spacing.
            w = 2 * (fs * ro / B * Math.Sqrt(r ^ 2 + (0.5 * SurfaceAreaDing) ^ 2))

            ' Second width from stress times the cube root of cover times area; the division by
            ' 1000 and the conversion block below apply only to this expression, not to w.
            w2 = 0.1 * fs * (r * Bo2) ^ (1 / 3) / 1000
            ' For non-base units, fs, r and Bo2 are converted, w2 is recomputed, and the result is
            ' converted back to the project length unit.
            If MyI.UnitSystem > 1 Then
                Dim Unitconv = DetermineUnitConvertor(MyI.UnitSystem, 1)
                fs *= Unitconv.F / Unitconv.D ^ 2
                r *= Unitconv.D
                Bo2 *= Unitconv.D ^ 2
                w2 = 0.1 * fs * (r * Bo2) ^ (1 / 3) / 1000
                w2 *= 1 / Unitconv.D
            End If
            rv = Math.Max(w, w2)
            Return rv
        End Function
        ''' <summary>
        ''' Repeats the stress steps of ACI_RectCrackWidth and stops at the steel stress, after the
        ''' same axial-load subtraction, without the bar geometry or width formulas.
        ''' </summary>
        Public Function RECT_Simple_RebarStress(ByRef sec As ConcreteSection, ByRef MyConc As StructuralMaterial, ByRef MySteel As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef P As Double, ByRef MyM As Double, OptLookAtTOP As Double, Optional ByRef mfactorEconc As Double = 1) As Double
            Dim bo As Double
            Dim NewE As Double = MySteel.E / (MyConc.E * mfactorEconc)
            Dim centroid As Double
            Dim Fctm As Double
            Dim IgXX_Bot As Double = sec.RECT_IgrossXX(NewE, centroid, bo)
            Dim DistanceFromTheTensionSide As Double, McrackValue As Double, McrackValue2 As Double, ConcreteIcrackSimple As Double, ConcreteIcrackSimpleElongated As Double, fsteel As Double, fc As Double, fs As Double
            Fctm = ACI_318_fctm(MyConc.Fc, MyI)
            DistanceFromTheTensionSide = sec.H - centroid
            If OptLookAtTOP <> 0 Then DistanceFromTheTensionSide = centroid
            McrackValue = sec.McrackingRECT(Fctm, IgXX_Bot, MyI, 0, bo, DistanceFromTheTensionSide)
            McrackValue2 = sec.McrackingRECT(Fctm, IgXX_Bot, MyI, P, bo, DistanceFromTheTensionSide)
            centroid = sec.FindNeutralAxisRectSimpleDepth(NewE, OptLookAtTOP)
            ConcreteIcrackSimple = centroid
            ConcreteIcrackSimpleElongated = sec.RECT_IcrackXXSimple(NewE, OptLookAtTOP, ConcreteIcrackSimple)
            fsteel = sec.RECT_fsReinforcementSimple(NewE, Math.Abs(MyM * MyI.ConvLD), OptLookAtTOP, ConcreteIcrackSimple)
            fc = 0 'it is already included in the fs above
            If P <> 0 Then fc = P * MySteel.E / (MyConc.E * mfactorEconc * bo)
            fs = fsteel - fc 'ugly way to add the compression force effect on the tension side by suomming the above
            Return fs
        End Function
        ''' <summary>
        ''' Same pattern with coefficient 6.7: fc 4 gives sqrt 4000 = 63.25, times 6.7 is 423.7,
        ''' returned as 0.424.
        ''' </summary>
        Public Shared Function sigmaCrackingACI(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Dim RV2 As Double, fc1 As Double = fc, SysConv As Double = 1
            If MyI.UnitSystem > 1 Then
                SysConv = DetermineUnitConvertorFy(MyI.UnitSystem, 1)
                fc1 *= SysConv
            End If
            RV2 = 6.7 * Math.Sqrt(fc1 * 1000) / 1000
            If SysConv <> 1 Then RV2 = RV2 * 1 / SysConv
            Return RV2
        End Function
        ''' <summary>
        ''' Returns a shear force: 26.8 times the factored stress term plus 0.15 sigmaCP, times Ac.
        ''' With fut_FRC zero the fiber factor is 1, which gives the no-fiber value.
        ''' </summary>
        Public Shared Function Vfrc_ACI(ByRef fc As Double, ByRef ftc As Double, ByRef sigmaCP As Double, ByRef Ac As Double, gammac As Double, ByRef p As Double, ByRef MyI As ProjectInformation, ByRef d As Double, ByRef fut_FRC As Double) As Double
            Dim Rv As Double, BETA As Double, VT As Double, FC1 As Double = Return_FcKsi(fc, MyI) * 1000, D1 As Double = d
            ' Depth is converted to inches through ConvDX/2.54 before the size factor.
            If MyI.UnitSystem > 1 Then D1 *= MyI.ConvDX / 2.54
            ' Size factor capped at 2. Example: D1 20 gives 1 + sqrt(0.4) = 1.632; any D1 of 8 or
            ' less reaches the cap.
            BETA = Math.Min(1 + Math.Sqrt(8 / D1), 2)
            ' Cube root of 100 p times the fiber enhancement times fc in psi magnitude, then
            ' rescaled by 0.001 and converted to project stress units.
            VT = (100 * p * (1 + 7.5 * fut_FRC / ftc) * FC1) ^ (1 / 3)
            VT *= 0.001
            If MyI.UnitSystem > 1 Then VT *= DetermineUnitConvertorFy(1, MyI.UnitSystem)
            VT *= MyI.ConvFY
            Rv = 26.8 * (0.18 * BETA / gammac * VT + 0.15 * sigmaCP) * Ac
            Return Rv
        End Function

        ''' <summary>
        ''' Acts only when the section uses fibers and the stirrup area Asw1 is positive. It then
        ''' adds the net fiber shear to MyCAP, which is ByRef, so the caller's capacity grows.
        ''' </summary>
        Public Shared Sub Vrf_ACI_OnlyFibersIfApply(ByRef CE As ConcreteSection, ByRef Ac As Double, ByRef sigmaCP As Double, ByRef pw As Double, ByRef MyI As ProjectInformation, ByRef Asw1 As Double, ByRef MyXML As MyXML_Result, ByRef MyCAP As Double)
            Dim MyTmPv As Double
            If CE.UseFiberReinforcement And Asw1 > 0 Then
                MyXML.Add_SimpleText("Fiber reinforcement combined with regular shear reinforcement. Add Vfrc(net) for fibers")
                ' sigmaCP is passed as zero. Its term would cancel anyway, since the net value is
                ' a difference of two calls with the same sigmaCP.
                MyTmPv = Vfrc_ACI_OnlyFibers(CE, Ac, 0#, pw, MyI)
                MyXML.Add_SimpleEqual("V", "frc.net", Math.Round(MyTmPv, MyI.RoundF), MyI.UnitF)
                MyCAP = MyCAP + MyTmPv
                MyXML.Add_TwoParameterAdd("V", "u.max", "V", "u.max", "V", "frc.net", Math.Round(MyCAP, MyI.RoundF + 1), MyI.UnitF)
            End If
        End Sub

        ''' <summary>
        ''' Fixes the partial factor at 1.5, uses the section height as depth and Fe3 as the fiber
        ''' residual strength.
        ''' </summary>
        Public Shared Function Vfrc_ACI_OnlyFibers(ByRef CE As ConcreteSection, ByRef Ac As Double, ByRef sigmaCP As Double, ByRef p As Double, ByRef MyI As ProjectInformation) As Double
            Return Vfrc_ACI_OnlyFibersBASE(CE.Fc, sigmaCP, Ac, 1.5, p, MyI, CE.H, CE.Fe3)
        End Function
        ''' <summary>
        ''' Net fiber contribution: the shear with fut_FRC minus the same shear without it, with
        ''' sigmaCrackingACI as the tension strength in both. The zero floor keeps a smaller
        ''' with-fiber value from reducing capacity.
        ''' </summary>
        Public Shared Function Vfrc_ACI_OnlyFibersBASE(ByRef fc As Double, ByRef sigmaCP As Double, ByRef Ac As Double, gammac As Double, ByRef p As Double, ByRef MyI As ProjectInformation, ByRef d As Double, ByRef fut_FRC As Double) As Double
            Dim FIBERVC As Double, fctm As Double, vfrc1 As Double, vfrc2 As Double
            fctm = sigmaCrackingACI(fc, MyI)
            vfrc1 = Vfrc_ACI(fc, fctm, sigmaCP, Ac, gammac, p, MyI, d, 0)
            vfrc2 = Vfrc_ACI(fc, fctm, sigmaCP, Ac, gammac, p, MyI, d, fut_FRC)
            FIBERVC = Math.Max(vfrc2 - vfrc1, 0)
            Return FIBERVC
        End Function
        ''' <summary>
        ''' Picks a branch on axial load: with Nu zero the stress depends on pw and the Vu d/Mu
        ''' ratio, otherwise on Nu/Ag; each branch has its own cap, and the result goes through the
        ''' same scaling back as the ACI routines.
        ''' </summary>
        Public Function AREMA_2015_Shear_stress_vc(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Av As Double, ByRef Avmin As Double, ByRef Nu As Double, ByRef Ag As Double, ByRef pw As Double, ByRef d As Double, ByRef MyI As ProjectInformation, ByRef Mu As Double, ByRef Vu1 As Double) As Double
            Dim FC1 As Double = fc, Nu1 As Double = Nu, Rv As Double, Grp As Double = Ag, D1 As Double = d, Mu1 As Double = Mu, Vu2 As Double = Vu1
            Dim Bvs As Double
            If MyI.UnitSystem > 1 Then
                FC1 *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                Nu1 *= UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F
                Vu2 = Vu2 * (UnitConvert(MyI.UnitSystem - 1).F / UnitConvert(0).F)
                Grp *= UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(0).A
                D1 *= UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
                Mu1 *= UnitConvert(MyI.UnitSystem - 1).M / UnitConvert(0).M
            End If
            ' Force, moment and stress are multiplied by 1000 before the psi-magnitude formulas.
            Nu1 *= 1000
            FC1 *= 1000
            Mu1 *= 1000
            Vu2 = Vu2 * 1000

            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(FC1, 2), " psi")

            Dim ratioA, alfaa As Double
            '[v]c.2=Nu/(6xAg)≤0.05fc , lb/in2psi
            ratioA = Math.Min(Nu1 / (6 * Grp), 0.05 * FC1)
            MyXML.Add_TwoParameterFraction("f", "vc.2", "N", "u", "6 A", "g", Math.Round(Nu1 / (6 * Grp), 2), "psi, smaller equal to 0.05 fc")

            ' Only an exact zero Nu takes this branch; any nonzero value, including negative, uses
            ' the axial-load equation.
            If Nu1 = 0 Then
                Bvs = 3.5 * Math.Sqrt(FC1)
                MyXML.Add_TwoParameterLastParenthesesPower(" v", "c.max", "3.5", "", "f", "c", "0.5", Math.Round(Bvs, 2), " psi (Sec. 2.35.2)")

                alfaa = 1
                ' The zero-moment test uses the unconverted Mu, which is zero exactly when Mu1 is,
                ' so the ratio stays at 1 and no division occurs.
                If Mu <> 0 Then
                    alfaa = Math.Abs((Vu2 * D1 / (Mu1 * 12)))
                    alfaa = Math.Min(alfaa, 1)
                    MyXML.Add_FractionTwoByOne("r", "1", "V", "u", "", "d", "", "", "M", "u", "", Math.Round(alfaa, 3), " but smaller than one")
                End If

                ' Example: fc 4000, pw 0.01, ratio 1 gives 1.9*63.25 + 25 = 145.2, below the 3.5
                ' sqrt cap of 221.4.
                Rv = 1.9 * Math.Sqrt(FC1) + 2500 * pw * alfaa
                MyXML.Add_ThreeParameterMerge("v", "c", "1.9 f", "c", "0.5", "+", "", "2500 p", "w", "", "", "r", "1", "", "", Math.Round(Rv, 2), " psi (Eq. 2-46)")

            Else
                Bvs = 4 * Math.Sqrt(FC1)
                MyXML.Add_TwoParameterLastParenthesesPower(" v", "c.max", "4", "", "f", "c", "0.5", Math.Round(Bvs, 2), " psi (Sec. 2.35.2)")

                ' Example: Nu/Ag of 200 gives factor 1.1, so 2.2*63.25 = 139.1, under the 4 sqrt
                ' cap of 253. A negative Nu lowers the factor; the later Max keeps the result from
                ' going below zero.
                Rv = 2 * (1 + 0.0005 * Nu1 / Grp) * Math.Sqrt(FC1)
                MyXML.Add_TwoParameterLastParenthesesPower(" v", "c", "2 (1 + Nu/Ag)", "", "f", "c", "0.5", Math.Round(Rv, 2), " psi (Eq. 2-47)")

            End If

            Rv = Math.Min(Rv, Bvs)
            MyXML.Add_TwoParameterMinComma("v", "c", "v", "vc", "v", "vc.max", Math.Round(Rv, 2), " psi")

            Rv = Rv * 0.001
            Rv = Math.Max(Rv, 0)
            Rv = Rv * UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            MyXML.Add_SimpleEqual("Thus f", "vc", Math.Round(Rv, MyI.RoundF), MyI.UnitFy)
            Return Rv
        End Function
        ''' <summary>
        ''' Divides eight times fVc by PHI. Example: fVc 100 and PHI 0.85 give 941.2 in force units.
        ''' A zero PHI makes the division infinite.
        ''' </summary>
        Public Function AREMA_2015_MaxShearReinforcementStrength(ByRef fVc As Double, ByRef PHI As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim Rv As Double
            Rv = 8 * fVc / PHI
            MyXML.Add_TwoParameterFractionExtended("Max. permitted shear strengh On steel V", "s.max", "8 " & GREEK_PHI & " V", "c", "", GREEK_PHI, "", "", Math.Round(Rv, MyI.RoundF), MyI.UnitF & " Sec. 2.35.3.e")
            Return Rv
        End Function
    End Class


End Module
End Namespace
