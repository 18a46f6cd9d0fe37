' Computes unit shaft and cylinder side resistance at each stress point of a helical pile for one
' analysis stage, and writes the equations behind them to the XML report.
' SetStressPointDesignShearNH first records the active friction, adhesion and multiplier options
' in MyXL. It then walks the stress points, finds the pile segment and non-helical section each
' point lies in, and derives an adhesion factor and a reduced friction angle from that section's
' external material. Results go into the STRP arrays tf_cylinder, tf_shaft and tf_shaftForTorque,
' and STRP.c can be overwritten with soil bond values. A second pass then zeroes every result
' closer than HP.Lfree to the pile point.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports DEEPEX2014.HBase_Module
Imports DEEPEX2014.MOD_OutputText

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' STRP must have X, Z, SVeff, SHeff, c, fr, SL, D_Shaft, q and the tf arrays all indexed
        ''' from 0 to the upper bound of Z. Each HP.Li entry's NonHelicalIndex must index into
        ''' NonHelicalSections, whose late-bound items must expose getExternalMaterial.
        ''' </summary>
        Public Sub SetStressPointDesignShearNH(ByRef MyN As Integer, ByRef STRP As MOD_HelicalPileResults.StressPoint, ByRef UseSoilBonds As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef tempECHO As String, ByRef HS As MOD_Helical.Helical_Anchor, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim i As Integer
            Dim N As Integer

            ' StressConv only scales the soil bond strength that replaces cohesion further down.
            ' It is 0.144 for unit system 1, ConvC for other systems, and ConvC times 10000 for
            ' unit system 5.
            Dim StressConv As Double = 1
            Dim LengthConv As Double = 1

            If DS.ProjectInfo.UnitSystem = 1 Then
                LengthConv = 1.0# / DS.ProjectInfo.ConvC
                StressConv = 0.144
            Else
                LengthConv = 1.0# / DS.ProjectInfo.ConvC
                StressConv = DS.ProjectInfo.ConvC
                If DS.ProjectInfo.UnitSystem = 5 Then
                    StressConv *= 10000 'amount of sq meters in hectare.
                End If
            End If
            'MI_Friction_Mult: Mobilization of friction between 0-100%.
            Dim FRmult As Double = (HA.Return_Friction_Factor)
            ' The friction factor is capped at 1 and is noted in the echo text only when it
            ' differs from 1; for example, 0.8 appends " x FRmult(0.8)".
            FRmult = Math.Min(FRmult, 1)
            If FRmult <> 1 Then tempECHO &= " x FRmult(" & Math.Round(FRmult, 3) & ")"

            'set adhesion for come cases where cohesion > 0, and c<> SU
            N = STRP.Z.GetUpperBound(0)

            Dim adhesion As Double
            ' STR holds the average normal stress on the shaft at each point, with one slot per Z
            ' entry.
            Dim STR(N) As Double

            Dim BETAR As Double = HP.Angle * Math.PI / 180.0#

            Dim ShaftDisturbanceMult As Double
            Dim adhesionEffect As Double
            Dim FR_kvdepends As Double


            ' These defaults of 1 leave the shaft equation unchanged unless the settings below
            ' switch on the multipliers or the disturbance factor.
            FR_kvdepends = 1
            ShaftDisturbanceMult = 1
            adhesionEffect = 1

            Dim useM As Boolean

            MyXL.Add_SimpleText("Basic description of shaft strength calculations, stage: " & MyN)

            ' useM only chooses which form of the shaft equations is printed; the multipliers
            ' enter the calculation through adhesionEffect and FR_kvdepends either way.
            If HA.Use_AdditionalMultipliersOnShaft = True Then
                'check for SU mults
                adhesionEffect = HA.MULT_Shaft_Cohesion
                FR_kvdepends = HA.MULT_Shaft_Friction
                MyXL.Add_SimpleText("Additional multipliers are assumed on cohesive and frictional resistance:")
                MyXL.Add_SimpleEqual("M", "mult.C", CStr(Math.Round(adhesionEffect, 3)), " multiplier of cohesion or undrained shear strength")
                MyXL.Add_SimpleEqual("M", "mult." & Mod_Math.GREEK_PHI, CStr(Math.Round(FR_kvdepends, 3)), " multiplier of frictional resistance")

                useM = True
            End If

            If HA.UseShaftDisturbanceFactor = True Then
                ' A negative disturbance factor is clamped to zero. The factor is later applied
                ' only to the cohesive part of tf_shaft, not to friction or to the cylinder.
                ShaftDisturbanceMult = Math.Max(HA.ShaftDistrurbanceFactor, 0.0)
                MyXL.Add_SimpleText("Additional disturbance factor is assumed on shaft resistance:")
                MyXL.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "D.Shaft", CStr(Math.Round(ShaftDisturbanceMult, 3)), " additional factor on shaft resistance.")

            End If

            ' Only the Ko and Mitch-Clemence methods print a lateral stress equation here. Method
            ' 4 instead changes the friction factor inside the point loop below.
            Select Case HA.Shaft_Friction_Method
                Case 0 'KO
                    MyXL.Add_SimpleText("Lateral earth stresses determined with Ko approach:")
                    MyXL.Add_TwoParameterSubtract("k", "h", "1", "", "sin(" & Mod_Math.GREEK_PHI & ")", "", " at-rest earth pressure", "")

                Case 1 'MITCH
                    MyXL.Add_SimpleText("Lateral earth stresses determined with Mitch-Clemence approach:")
                    MyXL.Add_TwoParameterLastParenthesesPower("k", "h", "0.09", "", "e", "", "0.08 " & Mod_Math.GREEK_PHI, " normal stress", " ")

            End Select

            MyXL.Add_SimpleText("Adhesion values determine from cohesion or undrained shear strength with the following method:")
            Dim factorU As Double
            ' This block only reports the adhesion mode; the adhesion actually used at each point
            ' comes from MOD_Tiebacks.TB_AdhesionTB.
            Select Case HA.MyTB.Adhesion_Mode
                Case 0   '"Tri-Linear "
                    MyXL.Add_SimpleText("By using a tri-linear approach similar to API, where:")
                    MyXL.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "c.factor.1", CStr(Math.Round(HA.MyTB.aC1, 3)), " when c is smaller than c= " & CStr(Math.Round(HA.MyTB.Clim1, DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitS)
                    MyXL.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "c.factor.2", CStr(Math.Round(HA.MyTB.aC2, 3)), " when c is greater than c= " & CStr(Math.Round(HA.MyTB.Clim2, DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitS)
                    MyXL.Add_SimpleText("A linear interpolation is assumed for intermediate values")

                Case 1    '"Single Value"
                    MyXL.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "c.single", CStr(Math.Round(HA.MyTB.Cmult, 3)), " single factor for all soil types that have a cohesive component.")

                Case 2   '"Alternative FHWA GEC 4"   
                    ' The hyperbolic constant stays 1.12 for unit system 1 or lower and is 56.2
                    ' for system 2. For higher systems it is 56.2 rescaled by the ratio of the S
                    ' factors of UnitConvert(1) and UnitConvert(system - 1), rounded to one more
                    ' digit than RoundF.
                    factorU = 1.12  'adhesion factor for units of ksf
                    If DS.ProjectInfo.UnitSystem = 2 Then factorU = 56.2  '1.12Tsf (which is equivalent 5Tm2)
                    If DS.ProjectInfo.UnitSystem > 2 Then factorU = Math.Round((56.2 * MOD_UnitConversions.UnitConvert(1).S) / (MOD_UnitConversions.UnitConvert(DS.ProjectInfo.UnitSystem - 1).S), DS.ProjectInfo.RoundF + 1)
                    MyXL.Add_SimpleText("Alternative FHWA GEC 4 approach assumed, with hyperbolic method where:")
                    MyXL.Add_TwoParameterFraction(Mod_Math.GREEK_ALPHA, "c.Hyperbolic", CStr(factorU) & DS.ProjectInfo.UnitS, "", "c or S", "u", " adhesion factor, per FHWA GEC 4", " ")
                    MyXL.Add_SimpleText("But maximum factor is limited to 3.5")

                Case 3   '"FHWA GEC 8"
                    MyXL.Add_SimpleText("FHWA GEC 8 approach assumed, with alpha between 0.55 and 0.45")

                Case 4   '"FHWA GEC 010 (2010)"
                    MyXL.Add_SimpleText("FHWA GEC 010 (2010) approach assumed, with alpha between 0.55 and 0.45")

                Case 5   '"AASHTO 2012"
                    MyXL.Add_SimpleText("AASHTO 2012: Adhesion for clays (consistent with FHWA-NHI 2006)")

            End Select

            ' BETAR is converted back to degrees only for display, rounded to two digits.
            MyXL.Add_SimpleEqual(Mod_Math.GREEK_BETA, "", CStr(Math.Round((BETAR * 180.0#) / Math.PI, 2)), "degrees, pile angle")

            MyXL.Add_TwoParameterMultiply(Mod_Math.GREEK_Sigma, "he", "K", "h", Mod_Math.GREEK_Sigma, "ve", " lateral confining soil stress", " ")


            MyXL.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "ve", "Vertical effective soil stress", ": calculated along pile.")

            MyXL.Add_ThreeParameterAdd(Mod_Math.GREEK_Sigma, "normal", "0.5 cos(" & Mod_Math.GREEK_BETA & ") " & Mod_Math.GREEK_Sigma, "ve", "", "+", "0.5 sin(" & Mod_Math.GREEK_BETA & ") " & Mod_Math.GREEK_Sigma, "he", "", "+", "0.5 " & Mod_Math.GREEK_Sigma, "he", "", " average normal stress.", " ")

            MyXL.Add_SimpleText("For shaft-to-soil resistance the following general equations are used:")

            If useM = True Then
                MyXL.Add_ThreeParameterMultiply(Mod_Math.GREEK_TAU, "side." & Mod_Math.GREEK_PHI, "M", "mult." & Mod_Math.GREEK_PHI, Mod_Math.GREEK_Sigma, "normal", "tan(" & Mod_Math.GREEK_DELTA & " x " & Mod_Math.GREEK_PHI & ")", "", " frictional resistance", " ")
                MyXL.Add_ThreeParameterMultiply(Mod_Math.GREEK_TAU, "side.c or Su", "M", "mult.C", Mod_Math.GREEK_ALPHA, "all effects", " (c or Su)", "", " cohesional resistance", " ")

            Else
                MyXL.Add_TwoParameterMultiply(Mod_Math.GREEK_TAU, "side." & Mod_Math.GREEK_PHI, Mod_Math.GREEK_Sigma, "normal", "tan(" & Mod_Math.GREEK_DELTA & " x " & Mod_Math.GREEK_PHI & ")", "", " frictional resistance", " ")
                MyXL.Add_TwoParameterMultiply(Mod_Math.GREEK_TAU, "side.c or Su", Mod_Math.GREEK_ALPHA, "all effects", " (c or Su)", "", " cohesional resistance", " ")

            End If
            MyXL.Add_TwoParameterAdd(Mod_Math.GREEK_TAU, "total", Mod_Math.GREEK_TAU, "side." & Mod_Math.GREEK_PHI, Mod_Math.GREEK_TAU, "side.c or Su", " total side resistance equation", " ")


            'cylinder resistance
            MyXL.Add_SimpleText("Cylinder body strength determine from following approach:")

            MyXL.Add_TwoParameterMultiply(Mod_Math.GREEK_TAU, "CYL." & Mod_Math.GREEK_PHI, Mod_Math.GREEK_Sigma, "normal", "tan(" & Mod_Math.GREEK_PHI & ")", "", " frictional resistance", " ")
            MyXL.Add_TwoParameterMultiply(Mod_Math.GREEK_TAU, "CYL.c or Su", Mod_Math.GREEK_ALPHA, "all effects", " (c or Su)", "", " cohesional resistance", " ")


            MyXL.Add_TwoParameterAdd(Mod_Math.GREEK_TAU, "total", Mod_Math.GREEK_TAU, "CYL." & Mod_Math.GREEK_PHI, Mod_Math.GREEK_TAU, "CYL.c or Su", " total side resistance equation along cylinder body", " ")


            ' First pass: for every point, compute the normal stress, locate the segment, pick the
            ' adhesion and friction factors, and fill the resistance arrays.
            For i = 0 To N
                ' Averages the stress normal to the inclined shaft with the horizontal stress,
                ' using absolute values so the signs of the stress arrays do not matter. Example:
                ' SVeff 100, SHeff 50 and a vertical pile (β = 0) give (100 + 0)/2 + 50/2 = 75.
                STR(i) = (Math.Abs(STRP.SVeff(i) * Math.Cos(BETAR)) + Math.Abs(STRP.SHeff(i) * Math.Sin(BETAR))) / 2 + (Math.Abs(STRP.SHeff(i))) / 2

                adhesion = 1.0#
                Dim c_multi As Double = 1.0#
                Dim Lt_L As Double

                'final adjustment for the helical piles, to move to NON helical segments
                Dim LTesti As Object = Math.Sqrt((STRP.X(i) - STRP.X(0)) ^ 2 + (STRP.Z(i) - STRP.Z(0)) ^ 2)

                Dim LL As Integer
                Dim LENJ As Integer = HP.Li.Count
                Dim CURj As Integer
                ' LTesti is the straight distance from the first stress point, late-bound as
                ' Object under Option Strict Off. The first HP.Li segment whose isWithIn accepts
                ' it becomes CURj. If none accepts it, CURj keeps its value from the previous
                ' point (0 for the first), because VB does not reset a Dim without an initializer
                ' inside a loop body.
                For LL = 1 To LENJ
                    If HP.Li(LL - 1).isWithIn(LTesti) Then
                        CURj = LL - 1

                        Exit For
                    End If
                Next LL

                ' Lt_L is the length-to-diameter ratio passed to the adhesion routine; 3 along the
                ' pile with a 0.3 shaft and ConvDX of 1 gives 10.
                Lt_L = LTesti / (STRP.D_Shaft(i) * DS.ProjectInfo.ConvDX)


                Dim mtype As Integer
                ' Maps the section's external material code to the material type the adhesion
                ' routine expects: 0 becomes 2, 1 becomes 0 and 2 becomes 9. Any other code leaves
                ' mtype as it was for the previous point.
                If NonHelicalSections(HP.Li(CURj).NonHelicalIndex).getExternalMaterial = 0 Then
                    mtype = 2
                ElseIf NonHelicalSections(HP.Li(CURj).NonHelicalIndex).getExternalMaterial = 1 Then
                    mtype = 0
                ElseIf NonHelicalSections(HP.Li(CURj).NonHelicalIndex).getExternalMaterial = 2 Then
                    mtype = 9
                End If

                ' Without positive cohesion the adhesion stays 1.
                If STRP.c(i) > 0 Then
                    adhesion = MOD_Tiebacks.TB_AdhesionTB(HA.MyTB, STRP.c(i), mtype, Lt_L, STRP.SL(i), LTesti, DS.ProjectInfo)

                End If

                'determine if coring through rock is used, and if rock, see if smooth side is used.
                Dim Cored As Boolean = False
                ' Cored is set only for install methods 1 or 3 in soil type 5 when the rock side
                ' option is 1 or 2. Option 0 and every other case keep full side and cylinder
                ' resistance.
                If HP.PileInstallMethod = 3 Or HP.PileInstallMethod = 1 Then
                    If STRP.SL(i).SoilType = 5 Then
                        Select Case HA.DrilledPile_MethodSideRock
                            Case 1 'ignore side components 
                                Cored = True
                            Case 2
                                Cored = True 'use zero for side resistance. regardless of side or cylinder straight alone.
                            Case 0
                                'use max resistance for side and cylinder.
                        End Select
                    End If
                End If

                Dim fr_multi As Double
                ' Material 0 uses DFRP percent of the friction angle. Coring here zeroes the shaft
                ' friction term through c_multi and both cohesive terms through adhesion, which
                ' leaves only the cylinder's friction.
                If NonHelicalSections(HP.Li(CURj).NonHelicalIndex).getExternalMaterial = 0 Then
                    fr_multi = HA.DFRP / 100.0#
                    ' In adhesion mode 4 the adhesion is scaled by DrilledPile_SteelADH before any
                    ' coring override is applied.
                    If HA.MyTB.Adhesion_Mode = 4 Then adhesion *= HA.DrilledPile_SteelADH 'extra for steel piles

                    If Cored Then
                        c_multi = 0
                        adhesion = 0
                    End If

                ElseIf NonHelicalSections(HP.Li(CURj).NonHelicalIndex).getExternalMaterial = 1 Then

                    ' Material 1 uses DFRC percent. Coring or soil bonds zero the shaft friction
                    ' term but set adhesion to 1, so the c value acts directly as the bond
                    ' strength.
                    fr_multi = HA.DFRC / 100.0#
                    If Cored Then
                        c_multi = 0
                        adhesion = 1
                    End If
                    If HA.UseSoilBonds Then
                        c_multi = 0
                        adhesion = 1
                        ' STRP.c is overwritten in place with the layer bond, converted by
                        ' StressConv and floored at zero, so both tf arrays and any later use of
                        ' STRP.c see the bond instead of cohesion.
                        STRP.c(i) = Math.Max(STRP.SL(i).Bond * StressConv, 0)
                    End If

                ElseIf NonHelicalSections(HP.Li(CURj).NonHelicalIndex).getExternalMaterial = 2 Then
                    ' Material 2 also uses DFRC but has no coring or bond override.
                    fr_multi = HA.DFRC / 100.0#
                End If

                Dim frRAD As Double = Math.Tan(STRP.fr(i) * Math.PI / 180.0#)
                ' The shaft uses a reduced interface angle, a fraction of φ. For example, φ of 30°
                ' with DFRC of 80 gives tan 24° ≈ 0.445, against tan 30° ≈ 0.577 for the cylinder.
                Dim frRADd As Double = Math.Tan(STRP.fr(i) * Math.PI / 180.0# * fr_multi)
                ' Friction method 4 replaces both tangents with 1 in frictional layers other than
                ' soil types 4 and 5, so the friction term becomes the normal stress itself, times
                ' any multipliers.
                If HA.Shaft_Friction_Method = 4 Then

                    If STRP.SL(i).FR > 0 And STRP.SL(i).SoilType <> 5 And STRP.SL(i).SoilType <> 4 And STRP.SL(i).SoilType <> 5 Then
                        frRAD = 1.0
                        frRADd = 1.0
                    End If
                End If

                ' The cylinder ignores the material reduction, c_multi and all shaft multipliers;
                ' only the zeroed adhesion for cored material 0 affects it.
                STRP.tf_cylinder(i) = (STR(i) * frRAD) + (STRP.c(i) * adhesion)
                ' Example with all multipliers at 1: STR 75, tangent 0.445, c 20 and adhesion 0.5
                ' give 33.4 + 10 = 43.4.
                STRP.tf_shaft(i) = (c_multi * FR_kvdepends * STR(i) * frRADd) + (STRP.c(i) * adhesion * ShaftDisturbanceMult * adhesionEffect)
                ' The torque copy is taken before the second pass, which then zeroes it along with
                ' tf_shaft.
                STRP.tf_shaftForTorque(i) = STRP.tf_shaft(i)

            Next

            'last step, eliminate values above the helix, or group.
            For i = 0 To N
                ' The second pass runs only after every point is filled. d1 is measured from the
                ' pile point (HP.X, HP.Z), not from the first stress point.
                Dim d1 As Double = Math.Sqrt(Math.Pow(HP.X - STRP.X(i), 2) + Math.Pow(HP.Z - STRP.Z(i), 2))

                ' Points closer than Lfree lose their end bearing q and all three side resistance
                ' values.
                If d1 < HP.Lfree Then 'begin to eliminate values above this last depth.
                    STRP.q(i) = 0.0#
                    STRP.tf_shaft(i) = 0
                    STRP.tf_shaftForTorque(i) = 0
                    STRP.tf_cylinder(i) = 0
                    STRP.q(i) = 0.0#
                End If

            Next


        End Sub

    End Class

End Module
End Namespace
