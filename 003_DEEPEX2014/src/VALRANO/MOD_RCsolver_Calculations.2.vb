' Part of the RCsolver class that computes concrete shear stress, √f'c, shear areas and the
' factored concrete and steel shear resistances, writing each formula and result as a line in the
' MyXML report. The stress routines convert f'c to psi, evaluate a coefficient times √f'c, then
' convert the result back to the project's stress unit using the UnitConvert table row for
' MyI.UnitSystem. A caller can then combine the shear area from ACI_ReturnConcreteShearArea with
' such a stress in ACI_Return_PHI_Vc to get φVc. The steel routines then find the required,
' available and maximum steel shear strength. The methods shown assign none of their ByRef
' parameters, and their only shared inputs are MyI's unit and rounding settings and the
' UnitConvert table.
Imports System.Math
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_ConcreteSections


Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        ''' <summary>
        ''' ACI_318_Shear_stress_vc
        ''' </summary>
        Public Function ACI_318_Shear_stress_vc(ByRef fc As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Av As Double, ByRef Avmin As Double, ByRef Nu As Double, ByRef Ag As Double, ByRef pw As Double, ByRef d As Double, ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsPrestressed As Boolean, ByRef Dp As Double, ByRef Mu As Double, ByRef Vu As Double, Optional TreatAsSlab As Boolean = False) As Double

            ' Selects the shear-stress routine from the code index. Indices 25, 27 and 30 send
            ' prestressed members to the same prestress approximation, which takes Mu, Vu and Dp.
            ' Index 29 ignores IsPrestressed. Any other index falls to the ACI 318-11 formula,
            ' which uses only fc. TreatAsSlab reaches only the index 30 routine.
            If CC.Index = 25 Then   '"ACI 318-19"
                If IsPrestressed = True Then
                    Return ACI_318_2019_Shear_stress_vc_PrestressAprox(fc, MyXML, Mu, Vu, Dp, MyI)
                Else
                    Return ACI_318_2019_Shear_stress_vc(fc, MyXML, Av, Avmin, Nu, Ag, pw, d, MyI)
                End If

            ElseIf CC.Index = 27 Then  '"AREMA 2015",
                If IsPrestressed = True Then
                    Return ACI_318_2019_Shear_stress_vc_PrestressAprox(fc, MyXML, Mu, Vu, Dp, MyI)  'ACI 318-13 Prestress approximation example similar to AREMA 2015 Prestress example
                Else
                    Return AREMA_2015_Shear_stress_vc(fc, MyXML, Av, Avmin, Nu, Ag, pw, d, MyI, Mu, Vu)
                End If

            ElseIf CC.Index = 30 Then  '"AREMA 2021",
                If IsPrestressed = True Then
                    Return ACI_318_2019_Shear_stress_vc_PrestressAprox(fc, MyXML, Mu, Vu, Dp, MyI)
                Else
                    Return AREMA_2021_Shear_stress_vc(fc, MyXML, Av, Avmin, Nu, Ag, pw, d, MyI, Mu, Vu, TreatAsSlab)
                End If

            ElseIf CC.Index = 29 Then  '"CSA CAN3 A23.3-19 (R2024)",
                Return CSA_23_2019_Shear_stress_vc(fc, MyXML, Av, Avmin, Nu, Ag, pw, d, MyI)

            Else
                Return ACI_318_2011_Shear_stress_vc(fc, MyXML, MyI)
            End If

        End Function

        ''' <summary>
        ''' Returns 2√f'c with f'c taken in psi, expressed in the project's stress unit. Example in
        ''' unit system 1: fc = 4 gives 4000 psi, 2·63.25 = 126.5 psi, and a return of 0.1265.
        ''' </summary>
        Public Function ACI_318_2011_Shear_stress_vc(ByRef fc As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim fcUS As Double = fc

            ' Converts f'c to ksi for systems after the first. For system 1 the ratio would use
            ' row 0 on both sides, so the step is skipped.
            If MyI.UnitSystem > 1 Then
                fcUS *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If

            ' The formula is written in psi, so the ksi value is scaled by 1000. The later
            ' division by 1000 brings the result back to ksi.
            fcUS *= 1000


            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcUS, 2), " psi")
            Dim Vc As Double = 2 * Math.Sqrt(fcUS) / 1000
            MyXML.Add_TwoParameterLastParenthesesPower("Permitted concrete shear stress f", "v", "2", "", "f", "c", "0.5", Math.Round(1000 * Vc, 1), " psi")

            ' Reverse of the input conversion, applied unconditionally. For unit system 1 it
            ' indexes row 0 twice, so the factor is 1.
            Vc *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

            MyXML.Add_SimpleEqual("Thus f", "vc", Math.Round(Vc, MyI.RoundF), MyI.UnitFy)
            Return Vc

        End Function

        ''' <summary>
        ''' Same as the ACI 318-11 routine, but the coefficient mOnFc replaces the fixed 2.
        ''' AddSubscript is appended to the reported symbol so several factored stresses can be told
        ''' apart in the report. Example: mOnFc = 3.5 with fc = 4 ksi gives 221.4 psi.
        ''' </summary>
        Public Function ACI_318_Shear_stress_vc_times_Factor(ByRef fc As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef mOnFc As Double, AddSubscript As String) As Double
            Dim fcUS As Double = fc

            If MyI.UnitSystem > 1 Then
                fcUS *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If

            fcUS *= 1000


            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcUS, 2), " psi")
            Dim Vc As Double = mOnFc * Math.Sqrt(fcUS) / 1000
            MyXML.Add_TwoParameterLastParenthesesPower("Permitted concrete shear stress f", "v", mOnFc, "", "f", "c", "0.5", Math.Round(1000 * Vc, 1), " psi")
            Vc *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

            MyXML.Add_SimpleEqual("Thus f", "vc" & AddSubscript, Math.Round(Vc, MyI.RoundF), MyI.UnitFy)
            Return Vc

        End Function

        ''' <summary>
        ''' Returns the force 4·(2√f'c)·Avc, with Avc converted to square inches alongside f'c.
        ''' Example: fc = 4 ksi and Avc = 100 in² give 0.1265 ksi and Vs = 50.6 kips before
        ''' conversion back to force units.
        ''' </summary>
        Public Function ACI_318_Shear_stress_MaxSteelForce(ByRef fc As Double, ByRef Avc As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim fcUS As Double = fc
            Dim AvcUS As Double = Avc

            If MyI.UnitSystem > 1 Then
                fcUS *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                AvcUS *= UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(0).A
            End If

            fcUS *= 1000


            MyXML.Add_SimpleEqual("converted f", "c", Math.Round(fcUS, 2), " psi")
            Dim Vc As Double = 2 * Math.Sqrt(fcUS) / 1000
            MyXML.Add_TwoParameterLastParenthesesPower("Permitted concrete shear stress f", "v", "2", "", "f", "c", "0.5", Math.Round(1000 * Vc, 1), " psi")
            ' Must run before Vc is converted back on the next line. Vs relies on Vc still being
            ' in ksi, so that ksi × in² gives kips, the units the force ratio below expects.
            Dim Vs As Double = 4 * Vc * AvcUS
            Vc *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc

            MyXML.Add_SimpleEqual("Thus f", "vc", Math.Round(Vc, MyI.RoundF), MyI.UnitFy)

            Vs *= UnitConvert(0).F / UnitConvert(MyI.UnitSystem - 1).F

            MyXML.Add_TwoParameterMultiply("Max. steel reinforcorcement force V", "s.max", "4 f", "vc", "A", "vc", Math.Round(Vs, 3), MyI.UnitF)
            Return Vs

        End Function

        ''' <summary>
        ''' Returns √f'c (f'c in psi) divided by 1000, in project stress units, with no report line.
        ''' Callers supply their own coefficient. Example: fc = 4 ksi gives 63.25/1000 = 0.06325.
        ''' </summary>
        Public Function ACI_318_square_root_fc(ByRef fc As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim fcUS As Double = fc

            If MyI.UnitSystem > 1 Then
                fcUS *= UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If

            fcUS *= 1000
            Dim SqrtFc As Double = Math.Sqrt(fcUS) / 1000
            SqrtFc *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            Return SqrtFc
        End Function


        ''' <summary>
        ''' Picks the shear area by section type. Circles use the full area with diameter H. The
        ''' hollow circle subtracts a circle of diameter H − Dinside. Other sections use either
        ''' Tw·(H − c) when LookAtX is False, or H·(Tw − 2c) when it is True. Here c is the C value
        ''' of RStop(0), so at least one top layer must exist. Example: Tw = 12, H = 24 and c = 2.5
        ''' give 258 or 168.
        ''' </summary>
        Public Function ACI_ReturnConcreteShearArea(ByRef C As ConcreteSection,
                                                    ByRef LookAtX As Boolean,
                                                    ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim Ac As Double

            Select Case C.Type

                Case MOD_ConcreteSections.SectionType.Circle_with_wall
                    Ac = PI * C.H ^ 2 / 4
                    MyXML.Add_TwoParameterLastParenthesesPower("Area For shear A", "vc", "0.25 " & GREEK_PI, "", "Diam", "", "2", Math.Round(Ac, MyI.RoundA), MyI.UnitA)
                Case MOD_ConcreteSections.SectionType.Circle_Hollow
                    Ac = PI * (C.H ^ 2 - (C.H - C.Dinside) ^ 2) / 4
                    MyXML.Add_TwoParameterLastParenthesesPower("Area For shear A", "vc", "0.25 " & GREEK_PI, "", "(Diam-Di)", "", "2", Math.Round(Ac, MyI.RoundA), MyI.UnitA)
                Case MOD_ConcreteSections.SectionType.Arch

                    ' Sum of eight isosceles triangles with legs H and apex angle π/8, equal to
                    ' 4H²·sin(π/8), about 1.531·H². No report line is written for this case.
                    Ac = 8 * (1 * C.H * Cos(PI / 16) * C.H * Sin(PI / 16))


                Case MOD_ConcreteSections.SectionType.ParapetBoxMultiLayer 'A type of a Box only for the wall stem portion
                    ' A single-layer parapet stem uses the gross H·Tw rectangle with no cover
                    ' deduction, whatever LookAtX is.
                    If C.UseSingleLayer Then
                        Ac = C.H * C.Tw
                        MyXML.Add_TwoParameterMultiply("Area For shear A", "vc", "B", "", "H", "", Math.Round(Ac, MyI.RoundA), MyI.UnitA & " for single layer take full concrete area")
                    Else
                        If LookAtX = False Then
                            Ac = C.Tw * (C.H - C.RStop(0).C)

                            MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", "c", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                        Else
                            Ac = C.H * (C.Tw - 2 * C.RStop(0).C)

                            MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "c", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                        End If
                    End If

                Case Else
                    If LookAtX = False Then
                        Ac = C.Tw * (C.H - C.RStop(0).C)

                        MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", "c", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                    Else
                        Ac = C.H * (C.Tw - 2 * C.RStop(0).C)

                        MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "c", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                    End If

            End Select
            Return Ac
        End Function

        ''' <summary>
        ''' Overload that can measure cover from the bottom layer RSbot(0) instead of RStop(0) when
        ''' OptLookAtBot is True. Here the Tw·(H − c) form is taken when LookAtXUS is True, the
        ''' opposite flag value from the three-argument overload above. The report labels the cover
        ''' as cTop or cBot so the chosen layer is visible.
        ''' </summary>
        Public Function ACI_ReturnConcreteShearArea(ByRef C As ConcreteSection,
                                                    ByRef LookAtXUS As Boolean,
                                                    ByRef MyXML As MOD_XmlResults.MyXML_Result, OptLookAtBot As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim Ac As Double

            Select Case C.Type

                Case MOD_ConcreteSections.SectionType.Circle_with_wall
                    Ac = PI * C.H ^ 2 / 4
                    MyXML.Add_TwoParameterLastParenthesesPower("Area For shear A", "vc", "0.25 " & GREEK_PI, "", "Diam", "", "2", Math.Round(Ac, MyI.RoundA), MyI.UnitA)
                Case MOD_ConcreteSections.SectionType.Circle_Hollow
                    Ac = PI * (C.H ^ 2 - (C.H - C.Dinside) ^ 2) / 4
                    MyXML.Add_TwoParameterLastParenthesesPower("Area For shear A", "vc", "0.25 " & GREEK_PI, "", "(Diam-Di)", "", "2", Math.Round(Ac, MyI.RoundA), MyI.UnitA)
                Case MOD_ConcreteSections.SectionType.Arch

                    Ac = 8 * (1 * C.H * Cos(PI / 16) * C.H * Sin(PI / 16))


                Case MOD_ConcreteSections.SectionType.ParapetBoxMultiLayer 'A type of a Box only for the wall stem portion
                    If C.UseSingleLayer Then
                        Ac = C.H * C.Tw
                        MyXML.Add_TwoParameterMultiply("Area For shear A", "vc", "B", "", "H", "", Math.Round(Ac, MyI.RoundA), MyI.UnitA & " for single layer take full concrete area")
                    Else
                        If LookAtXUS Then
                            If OptLookAtBot = False Then
                                Ac = C.Tw * (C.H - C.RStop(0).C)

                                MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", " cTop", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                            Else
                                Ac = C.Tw * (C.H - C.RSbot(0).C)

                                MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", " cBot", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                            End If
                        Else
                            If OptLookAtBot = False Then
                                Ac = C.H * (C.Tw - 2 * C.RStop(0).C)

                                MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "2 cTop", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                            Else
                                Ac = C.H * (C.Tw - 2 * C.RSbot(0).C)

                                MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "2 cBot", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                            End If
                        End If
                    End If

                Case Else
                    If LookAtXUS Then
                        If OptLookAtBot = False Then
                            Ac = C.Tw * (C.H - C.RStop(0).C)

                            MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", " cTop", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                        Else
                            Ac = C.Tw * (C.H - C.RSbot(0).C)

                            MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "B", "", "", "", "(", "H", "", "", "-", " cBot", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                        End If
                    Else
                        If OptLookAtBot = False Then
                            Ac = C.H * (C.Tw - 2 * C.RStop(0).C)

                            MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "2 cTop", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                        Else
                            Ac = C.H * (C.Tw - 2 * C.RSbot(0).C)

                            MyXML.Add_ThreeParameterMerge("Area For shear A", "vc", "H", "", "", "", "(", "B", "", "", "-", "2 cBot", "", "", ")", Math.Round(Ac, MyI.RoundA), MyI.UnitA)

                        End If
                    End If
            End Select
            Return Ac
        End Function


        ''' <summary>
        ''' φVc = φ · Avc · fvc, multiplied by MyI.ConvFY before being reported in MyI.UnitF. The
        ''' area and stress must already be in the project's units, as returned by the routines
        ''' above.
        ''' </summary>
        Public Function ACI_Return_PHI_Vc(ByRef Ac As Double, ByRef PHI As Double, ByRef fvc As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            Dim PhiVc As Double = Ac * fvc * PHI * MyI.ConvFY
            MyXML.Add_ThreeParameterMultiply(GREEK_PHI & "V", "c", GREEK_PHI, "", "A", "vc", "f", "vc", Math.Round(PHI, 3), Math.Round(Ac, MyI.RoundA), Math.Round(fvc, MyI.RoundF), Math.Round(PhiVc, MyI.RoundF), MyI.UnitF)
            Return PhiVc

        End Function

        Public Function ACI_Shear_Required_SteelResistance_PHI_Vs(ByRef PHI As Double,
                                                         ByRef fVc As Double,
                                                         ByRef Vdes As Double,
                                                         ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            ' Steel must carry the design shear beyond half the concrete value, divided by φ, so
            ' PHI must be nonzero. Example: Vdes = 100, fVc = 60 and PHI = 0.75 give (100 −
            ' 30)/0.75 = 93.33.
            Dim VSt As Double = (Vdes - 0.5 * fVc) / PHI
            MyXML.Add_FractionTwoByOne("Required steel strength V", "st", "V", "des", "", "- 0.5 " & GREEK_PHI & " V", "c", "", GREEK_PHI, "", "", Math.Round(VSt, MyI.RoundF), MyI.UnitF)
            ' Floors the requirement at 0.5·fVc. When the design shear is small, for example Vdes
            ' = 30 with fVc = 60, the first step gives 0 and the result becomes 30.
            VSt = Math.Max(VSt, 0.5 * fVc)
            MyXML.Add_TwoParameterMaxComma("V", "st", "V", "s", "0.5 " & GREEK_PHI & " V", "c", Math.Round(VSt, MyI.RoundF), MyI.UnitF)
            Return VSt
        End Function


        Public Function ACI_Shear_ResistanceSteel(ByRef PHI As Double,
                                          ByRef Astw As Double,
                                          ByRef Fy As Double,
                                          ByRef s As Double,
                                          ByRef d As Double,
                                          ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            ' Cap on the steel stress for shear, 60 ksi. It is converted to the project unit for
            ' any system other than 1, so it is compared with Fy in the same unit.
            Dim VsMax As Double = 60
            If MyI.UnitSystem <> 1 Then
                VsMax *= UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc 'to convert KPSI to the unit system
            End If
            Dim VsSteelStress As Double = Min(Fy, VsMax)
            MyXML.Add_SimpleEqual("60 ksi max. steel strength For shear F", "y.vmax", Math.Round(VsMax, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_SimpleEqual("Steel strength For shear F", "yv", Math.Round(VsSteelStress, MyI.RoundF), MyI.UnitFy)

            Dim Vs As Double
            ' A spacing of zero or less yields no steel contribution rather than a division by
            ' zero.
            If s > 0 Then
                ' φ·Av·fyv·d/s, scaled by MyI.ConvFY. Example: PHI 0.75, Astw 0.4, Fy 75 (capped
                ' to 60), d 20 and s 10 give 36 before scaling.
                Vs = PHI * Astw * VsSteelStress * d * MyI.ConvFY / s
            Else
                Vs = 0
            End If

            MyXML.Add_ThreeParameterMerge("Available steel shear strength " & GREEK_PHI & " V", "r.st", GREEK_PHI & " d A", "stw", "", "", "", "F", "yv", "", "/", "s", "", "", "", Math.Round(Vs, MyI.RoundF), MyI.UnitF)
            Return Vs
        End Function

        Public Function ACI_MaxShearReinforcementStrength(ByRef fVc As Double, ByRef PHI As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            ' Upper limit on steel shear strength, four times the concrete value divided by φ.
            ' Example: fVc = 30 and PHI = 0.75 give 160. The caller compares this with the steel
            ' strength found above.
            Dim VsMax As Double = 4 * fVc / PHI
            MyXML.Add_TwoParameterFractionExtended("Max. permitted shear strengh On steel V", "s.max", "4 " & GREEK_PHI & " V", "c", "", GREEK_PHI, "", "", Math.Round(VsMax, MyI.RoundF), MyI.UnitF)
            Return VsMax

        End Function

    End Class


End Module
End Namespace
