Imports System.Reflection.Emit
Imports System.Security.Cryptography
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_Material
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_XmlResults
Imports MathNet.Numerics
Imports MathNet.Numerics.Statistics.Mcmc
Imports netDxf.Entities
Imports ZedGraph
Namespace DEEPEX2014
Partial Module MOD_Footings
    Partial Public Class Footing
        ''' <summary>
        ''' Returns ultimate bearing capacity qU as cohesion, surcharge and self-weight terms.
        ''' MyScratch may be Nothing, but MyXML is used unchecked and must be set. Parameter L hides
        ''' the field L, so Me.L is never read here.
        ''' </summary>
        Function BearingCapacityEquation_qU(ByRef MyScratch As ScratchWriter, ByVal B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal IsCircle As Boolean, ByRef Df As Double, ByRef BetaDeg As Double, ByRef gAVE As Double, ByRef C As Double, ByRef FR As Double, ByRef q As Double, ByRef ThetaBaseRAD As Double, ByRef a_c_CotPHI As Double, ByRef Fx As Double, ByRef Nres As Double, ByRef BC_EQUATION As Integer, ByRef MyXML As MyXML_Result) As Double
            'From the 1975 Vesic Empirical equation for tilted foundation base ** We need to apply base correction factors bq and bg to correct the Nq and Ng values by this empirical equation
            Dim qU = 0.0#
            Dim bq As Double = 1    'Vesic 1975, 1977
            Dim bg As Double = 1    'Vesic 1975, 1977
            ' LEFF goes only to the inclination factors: B for a finite footing, 0 for a strip.
            ' Shape factors take L instead.
            Dim LEFF As Double = B  'a footing is long when LEFF is equal to the B dimension, while strip is when LEFF is set to 0
            If IsStrip = True Then LEFF = 0
            Dim A2 As Double
            Dim A4 As Double
            Dim D As Double
            With Me  '.ThisSprd
                ' Report values are rounded to 3 places, while the full-precision inputs feed the
                ' calculation.
                MyXML.Add_SimpleEqual("B", "", System.Math.Round(B, 3), Project3D.GeneralInfo.UnitL + " foundation effective width")
                MyXML.Add_SimpleEqual("L", "", System.Math.Round(L, 3), Project3D.GeneralInfo.UnitL + " foundation effective length")
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_THETA, "base", System.Math.Round(BetaDeg, 3), "deg base wall rotation")                '.ThisSprd.
                ' FR is in degrees. The FOOT_ factor functions receive it unconverted; only A2 and
                ' the base-tilt calls use radians.
                A2 = Mod_Math.RAD(FR)    'ok
                ' Load inclination in radians. Example: Fx = 30, Nres = 100, a_c_CotPHI = 0 gives
                ' atan(0.3) = 0.2915. If the denominator is 0, the Double division gives Infinity
                ' (A4 = pi/2), or NaN when Fx is also 0.
                A4 = System.Math.Atan(System.Math.Abs(Fx) / (System.Math.Abs(Nres) + (a_c_CotPHI)))
                'Here, The A and D factors are for defining an equivalent infinity dimension, thus squaring the irreguar deflected sprd.
                D = a_c_CotPHI * System.Math.Tan(A2)
                ' Reports A4 rounded; the unrounded A4 is what the inclination factors receive.
                MyXML.Add_FractionOneByTwo(Mod_Math.GREEK_THETA, "r", "atan(|Fx|)", "", "", "N", "res", "", Mod_Math.GREEK_ALPHA, "c.cotPHI", "", System.Math.Round(A4, 3), " radians")
                MyXML.Add_SimpleText("Bearing capacity factors:")
                Dim Nc = FOOT_Nc(FR, MyXML)
                Dim Nq = FOOT_Nq(FR)
                Dim Ng As Double = FOOT_Ng(BC_EQUATION, FR, MyXML)
                MyXML.Add_SimpleText("Shape factors:")
                Dim Fcs = FOOT_Fcs(BC_EQUATION, B, L, IsStrip, FR, Nq, Nc, MyXML)  'use ThisSprd.L and not the EFF length LEFF
                Dim Fqs = FOOT_Fqs(BC_EQUATION, B, L, IsStrip, FR, MyXML)
                Dim Fgs = FOOT_Fgs(BC_EQUATION, B, L, IsStrip, FR, MyXML)
                ' Must stay after FOOT_Fgs, since it replaces that result. Only Fgs is overridden
                ' for circles; Fcs and Fqs keep their computed values.
                If IsCircle = True Then   'Circle rip rap has an Fgs of 0.6 = 0.3/0.5, based on hand reckoning 14 Aug 2021
                    Fgs = 0.3 / 0.5
                    MyXML.Add_SimpleEqual("F", "gs", "0.3/0.5= 0.6", " for circular footing")
                End If
                MyXML.Add_SimpleText("Depth modification factors:")
                Dim Fcd = FOOT_Fcd(BC_EQUATION, B, Df, IsStrip, FR, Nq, Nc, MyXML) 'Use the full footing width, B, in both situations, Df, FR
                Dim Fqd = FOOT_Fqd(BC_EQUATION, B, Df, FR, MyXML)
                Dim Fgd = FOOT_Fgd(BC_EQUATION, B, Df, FR, MyXML)
                MyXML.Add_SimpleText("Inclination factors:")
                ' Fqi must be computed before Fci, which takes it as input.
                Dim Fqi = FOOT_Fqi(BC_EQUATION, BetaDeg, A4, LEFF, L, Fx, Nres, a_c_CotPHI, MyXML)
                Dim Fci = FOOT_Fci(BC_EQUATION, BetaDeg, Fqi, Nq, FR, D, Fx, LEFF, L, Nc, MyXML)
                Dim Fgi = FOOT_Fgi(BC_EQUATION, BetaDeg, FR, LEFF, L, A4, Fx, Nres, a_c_CotPHI, MyXML)
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("    ")
                '--------FOOTING BASE CORRECTION FACTORS-----------------
                'Below, when the footing is tilted, factors bq and the bb are applied to correct for tilting per Vesic, A.S.,1977, Bulletin No. 36, p. 12, Transportation Research Board, National Research Council, Washington, D.C., 53 p.
                If ThetaBaseRAD = 0.0 Then GoTo No_Base_Rotation
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Qu = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi * bq + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi * bg, where: ")
                ' Both base-tilt factors take the tilt and friction angles in radians.
                bq = Foot_bq(ThetaBaseRAD, Mod_Math.RAD(FR), MyXML)
                bg = Foot_bg(ThetaBaseRAD, Mod_Math.RAD(FR), MyXML)
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    bq = " & System.Math.Round(bq, 3) & " factor for tilted footing, Vesic 1975")
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    bg = " & System.Math.Round(bg, 3) & " factor for tilted footing, Vesic 1975")
                GoTo Base_Done
No_Base_Rotation:
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Qu = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi , where: ")
                ' Written only on the untilted path, so the report always lists bq and bg.
                MyXML.Add_SimpleEqual("b", "q", "1", " base angle not inclined")
                MyXML.Add_SimpleEqual("b", "g", "1", " base angle not inclined")
Base_Done:      '-----------------------------------------------------------
                'END OF .ISTILT_DEG = 0.0 conditional
                'The initial calculated vertical load on the base is the area of the caculated
                'failure surface - for any given slope of the retaining wall.
                'The load is the vertical sum of the soil in the A-B-C failure zone minus
                'any water minus any cracking.  The only horizontal force on the base of the wall
                'is the addition of the earth pressure. And the AREA cancels out as both numerator
                'and denominator!!!  See my notes for examples and results. We get RES forces vertically
                'and horizontally on the back of the earth wall - but they CANCEL when reflected to the base.
                '------------------------
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("    ")
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Nc = " & System.Math.Round(Nc, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fcs = " & System.Math.Round(Fcs, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fcd = " & System.Math.Round(Fcd, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fci = " & System.Math.Round(Fci, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    C = " & System.Math.Round(C, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Nq = " & System.Math.Round(Nq, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    q = " & System.Math.Round(q, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fqs = " & System.Math.Round(Fqs, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fqd = " & System.Math.Round(Fqd, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fqi = " & System.Math.Round(Fqi, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Ng = " & System.Math.Round(Ng, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    gAVE = " & System.Math.Round(gAVE, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    B = " & System.Math.Round(B, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fgs = " & System.Math.Round(Fgs, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fgd = " & System.Math.Round(Fgd, 3))
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    Fgi = " & System.Math.Round(Fgi, 3))
                ' Example with C = 0, q = 0 and all factors 1: Ng = 20, gAVE = 18, B = 2 gives 0.5
                ' * 18 * 2 * 20 = 360. B here is the full width passed in, not LEFF.
                qU = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi * bq + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi * bg
                ' The report labels the cohesion term "(c or Su)", so C may carry undrained
                ' strength.
                MyXML.Add_SimpleEqual("q", "u", " Nc Fcs Fcd Fci (c or Su) + Nq q Fqs Fqd Fqi bq + Ng  0.5 gAVE B Fgs Fgd Fgi bg = " & System.Math.Round(qU, 3), Project3D.GeneralInfo.UnitS)
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG("    ")
                If IsNothing(MyScratch) = False Then MyScratch.WriteMSG(" " & "    So, Qu = " & System.Math.Round(qU, 3))
            End With
            Return qU
        End Function
        ''' <summary>
        ''' Same calculation as the overload above, with all output as plain text into a
        ''' MyXML_Result that may be Nothing. Factor functions are called without a report argument,
        ''' and the untilted path writes no bq/bg lines.
        ''' </summary>
        Function BearingCapacityEquation_qU(ByRef MyScratch As MyXML_Result, ByVal B As Double, ByRef L As Double, ByVal IsStrip As Boolean, ByVal IsCircle As Boolean, ByRef Df As Double, ByRef BetaDeg As Double, ByRef gAVE As Double, ByRef C As Double, ByRef FR As Double, ByRef q As Double, ByRef ThetaBaseRAD As Double, ByRef a_c_CotPHI As Double, ByRef Fx As Double, ByRef Nres As Double, ByRef BC_EQUATION As Integer) As Double
            'From the 1975 Vesic Empirical equation for tilted foundation base ** We need to apply base correction factors bq and bg to correct the Nq and Ng values by this empirical equation
            Dim qU = 0.0#
            Dim bq As Double = 1    'Vesic 1975, 1977
            Dim bg As Double = 1    'Vesic 1975, 1977
            Dim LEFF As Double = B  'a footing is long when LEFF is equal to the B dimension, while strip is when LEFF is set to 0
            If IsStrip = True Then LEFF = 0
            'Here, The A and D factors are for defining an equivalent infinity dimension, thus squaring the irreguar deflected sprd.
            Dim A = System.Math.Atan(System.Math.Abs(Fx) / (System.Math.Abs(Nres) + (a_c_CotPHI)))
            ' Example: a_c_CotPHI = 20, FR = 30 degrees gives 20 * 0.5774 = 11.547.
            Dim D = a_c_CotPHI * System.Math.Tan(Mod_Math.RAD(FR))
            With Me  '.ThisSprd
                Dim Nc = FOOT_Nc(FR)
                Dim Nq = FOOT_Nq(FR)
                Dim Ng As Double = FOOT_Ng(BC_EQUATION, FR)
                Dim Fcs = FOOT_Fcs(BC_EQUATION, B, L, IsStrip, FR, Nq, Nc)  'use ThisSprd.L and not the EFF length LEFF
                Dim Fqs = FOOT_Fqs(BC_EQUATION, B, L, IsStrip, FR)
                Dim Fgs = FOOT_Fgs(BC_EQUATION, B, L, IsStrip, FR)
                ' Must follow FOOT_Fgs, which it overrides; keep in step with the other overload.
                If IsCircle = True Then   'Circle rip rap has an Fgs of 0.6 = 0.3/0.5, based on hand reckoning 14 Aug 2021
                    Fgs = 0.3 / 0.5
                End If
                Dim Fcd = FOOT_Fcd(BC_EQUATION, B, Df, IsStrip, FR, Nq, Nc) 'Use the full footing width, B, in both situations, Df, FR
                Dim Fqd = FOOT_Fqd(BC_EQUATION, B, Df, FR)
                Dim Fgd = FOOT_Fgd(BC_EQUATION, B, Df, FR)
                ' Fqi must precede Fci, which consumes it.
                Dim Fqi = FOOT_Fqi(BC_EQUATION, BetaDeg, A, LEFF, L, Fx, Nres, a_c_CotPHI)
                Dim Fci = FOOT_Fci(BC_EQUATION, BetaDeg, Fqi, Nq, FR, D, Fx, LEFF, L, Nc)
                Dim Fgi = FOOT_Fgi(BC_EQUATION, BetaDeg, FR, LEFF, L, A, Fx, Nres, a_c_CotPHI)

                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("    ")
                '--------FOOTING BASE CORRECTION FACTORS-----------------
                'Below, when the footing is tilted, factors bq and the bb are applied to correct for tilting per Vesic, A.S.,1977, Bulletin No. 36, p. 12, Transportation Research Board, National Research Council, Washington, D.C., 53 p.
                If ThetaBaseRAD = 0.0 Then GoTo No_Base_Rotation
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Qu = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi * bq + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi * bg, where: ")
                bq = Foot_bq(ThetaBaseRAD, Mod_Math.RAD(FR))
                bg = Foot_bg(ThetaBaseRAD, Mod_Math.RAD(FR))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("bq = " & System.Math.Round(bq, 3) & " factor for tilted footing, Vesic 1975")
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("bg = " & System.Math.Round(bg, 3) & " factor for tilted footing, Vesic 1975")
                GoTo Base_Done
No_Base_Rotation:
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Qu = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi , where: ")
Base_Done:      '-----------------------------------------------------------
                'END OF .ISTILT_DEG = 0.0 conditional
                'The initial calculated vertical load on the base is the area of the caculated
                'failure surface - for any given slope of the retaining wall.
                'The load is the vertical sum of the soil in the A-B-C failure zone minus
                'any water minus any cracking.  The only horizontal force on the base of the wall
                'is the addition of the earth pressure. And the AREA cancels out as both numerator
                'and denominator!!!  See my notes for examples and results. We get RES forces vertically
                'and horizontally on the back of the earth wall - but they CANCEL when reflected to the base.
                '------------------------
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("    ")
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Nc = " & System.Math.Round(Nc, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fcs = " & System.Math.Round(Fcs, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fcd = " & System.Math.Round(Fcd, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fci = " & System.Math.Round(Fci, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("C = " & System.Math.Round(C, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Nq = " & System.Math.Round(Nq, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("q = " & System.Math.Round(q, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fqs = " & System.Math.Round(Fqs, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fqd = " & System.Math.Round(Fqd, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fqi = " & System.Math.Round(Fqi, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Ng = " & System.Math.Round(Ng, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("gAVE = " & System.Math.Round(gAVE, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("B = " & System.Math.Round(B, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fgs = " & System.Math.Round(Fgs, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fgd = " & System.Math.Round(Fgd, 3))
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("Fgi = " & System.Math.Round(Fgi, 3))
                ' Must stay identical to the formula in the other overload so both paths give the
                ' same qU.
                qU = Nc * Fcs * Fcd * Fci * C + Nq * q * Fqs * Fqd * Fqi * bq + Ng * 0.5 * gAVE * B * Fgs * Fgd * Fgi * bg
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("    ")
                If IsNothing(MyScratch) = False Then MyScratch.Add_SimpleText("So, Qu = " & System.Math.Round(qU, 3))
            End With
            Return qU
        End Function
    End Class
End Module
End Namespace
