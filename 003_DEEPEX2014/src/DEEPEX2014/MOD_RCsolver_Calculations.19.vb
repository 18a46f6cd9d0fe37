' Computes ACI-style reinforcement limits for concrete beams, columns and slabs: shear tie
' spacing, the span zones that need extra shear steel, minimum and maximum steel areas, tension
' bar spacing, shrinkage steel, β1, and the inputs for the rectangular tensile-area solution. Code
' constants (24, 60, 18, 200, 600, 480) are written in unit system 1, whose log labels read inches
' and ksi. For any other system they are scaled by the ratio of the UnitConvert(0) and
' UnitConvert(UnitSystem - 1) factors, and some results are scaled back the other way. Most
' methods write each intermediate value to the shared MyXML log before returning the governing
' value, so the order of calls sets the order of the report. The three ACI_RECT_TensileArea entry
' points only gather width, depth, cover, strengths and steel modulus, then forward to the scalar
' overload.
Option Strict Off
Option Explicit On
Imports DEEPEX
Imports System.Math
Imports VB = Microsoft.VisualBasic
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        ''' <summary>
        ''' Returns the governing stirrup spacing, the smallest of the force-based spacing, d/2 and
        ''' Smax. For example, Astw = 0.22, Fyv = 60, d = 20, ConvFY = 1 and Vst = 30 give
        ''' 0.22·60·20/30 = 8.8, which is below both d/2 = 10 and Smax = 24, so 8.8 is returned.
        ''' </summary>
        Public Function ACI_ShearReinforcementSpacing(ByRef Vst As Double, ByRef d As Double, ByRef Astw As Double, ByRef Fy As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim s, Fyv, Smax As Double
            '*** MAX. k.D is assumed 24 in, but could be less minus cover and radius, 
            '*** I have to check for equation for the maximum spacing
            Smax = 24.0#
            ' Scales the 24 limit from unit system 1 into the project's length units. Unit system
            ' 1 itself is used as is.
            If MyI.UnitSystem <> 1 Then
                Smax = Smax * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If

            MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max.1", Math.Round(Smax, MyI.RoundDX), MyI.UnitD)
            MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max.2", Math.Round(d / 2, MyI.RoundDX), MyI.UnitD)

            ' The 60 cap on the steel strength used for shear is written in system-1 stress units
            ' and is scaled the same way as Smax.
            Dim FyMaxShear As Double = 60.0#
            If MyI.UnitSystem <> 1 Then
                FyMaxShear = FyMaxShear * UnitConvert(0).fc / UnitConvert(MyI.UnitSystem - 1).fc
            End If
            Fyv = Min(Fy, FyMaxShear)
            MyXML.Add_SimpleEqual("60 ksi max. steel strength For shear F", "y.vmax", Math.Round(FyMaxShear, MyI.RoundF), MyI.UnitFy)
            MyXML.Add_SimpleEqual("Steel strength For shear F", "yv", Math.Round(Fyv, MyI.RoundF), MyI.UnitFy)
            ' A zero shear would divide by zero, so that case falls back to d/2 alone. The sign of
            ' Vst is ignored through Abs.
            If Abs(Vst) > 0 Then
                s = Astw * Fyv * d * MyI.ConvFY / Abs(Vst)

                MyXML.Add_ThreeParameterMerge("Required shear bar spacing S", "v", "d A", "stw", "", "", "", "F", "yv", "", "/", "V", "st", "", "", Math.Round(s, MyI.RoundDX), MyI.UnitD)
                ' The logged required spacing is the value before the d/2 cap.
                s = Min(s, d / 2.0)
            Else
                s = d / 2.0
            End If

            s = Min(s, Smax)
            MyXML.Add_SimpleText("Shear bar spacing must be smaller than Smax1, Smax2. Therefore: ")
            MyXML.Add_SimpleEqual("Shear bar spacing S", "v", Math.Round(s, MyI.RoundDX), MyI.UnitD)

            ACI_ShearReinforcementSpacing = s
        End Function

        ''' <summary>
        ''' Returns min(d/2, Smax) without any shear-force term. For example, d = 30 gives 15
        ''' against Smax = 24, so 15 is returned.
        ''' </summary>
        Public Function ACI_ShearReinforcementSpacingMinReinf(ByRef d As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim s, Smax As Double
            '*** MAX. k.D is assumed 24 in, but could be less minus cover and radius, 
            '*** I have to check for equation for the maximum spacing
            Smax = 24.0#
            If MyI.UnitSystem <> 1 Then
                Smax = Smax * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If

            MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max.1", Math.Round(Smax, MyI.RoundDX), MyI.UnitD)
            MyXML.Add_SimpleEqual("Max. shear reinforcement spacing d/2= S", "max.2", Math.Round(d / 2, MyI.RoundDX), MyI.UnitD)

            s = d / 2.0
            s = Min(s, Smax)

            MyXML.Add_SimpleText("Shear bar spacing must be smaller than Smax1, Smax2. Therefore: ")
            MyXML.Add_SimpleEqual("Shear bar spacing S", "v", Math.Round(s, MyI.RoundDX), MyI.UnitD)

            ACI_ShearReinforcementSpacingMinReinf = s
        End Function
        ''' <summary>
        ''' Returns the least of 48 tie diameters, 16 diameters of the bar in the first top layer
        ''' (RStop(0)), and a section dimension. For example, a 0.375 tie gives 18, a 1.0 bar gives
        ''' 16, and H = 20 with Tw = 14 gives 14, so 14 governs. The section must have at least one
        ''' top layer.
        ''' </summary>
        Public Function ACI_Column_ShearTies_MaxSpacing(ByRef S As ConcreteSection, ByRef rv As Rebar, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim smax, s1, s2, s3, Sum As Double

            MyXML.Add_SimpleText("Max. column tie spacing according to section 7.10.5.2:")

            s1 = rv.D * 48.0 '7.10.5.2
            MyXML.Add_TwoParameterMultiply("From shear bars S", "max.rv", "48", "", rv.Name + ".diam", "", Math.Round(s1, MyI.RoundDX), MyI.UnitD)

            s2 = S.RStop(0).R.D * 16.0
            MyXML.Add_TwoParameterMultiply("From long bars S", "max.rlong", "16", "", S.RStop(0).R.Name + ".diam", "", Math.Round(s2, MyI.RoundDX), MyI.UnitD)

            ' Type 4 uses H alone. Every other type, including 0, uses the smaller of H and Tw.
            Select Case S.Type
                Case 4
                    Sum = S.H
                Case 0 ' "AISC-BOX"
                    Sum = Min(S.H, S.Tw)
                Case Else 'SHAPE_TYPE.BOX
                    Sum = Min(S.H, S.Tw)
            End Select
            MyXML.Add_SimpleEqual("From smallest column dimension S", "max.dim", Math.Round(Sum, MyI.RoundDX), MyI.UnitD)
            s3 = Sum
            smax = Min(s1, s2)
            smax = Min(smax, s3)
            MyXML.Add_SimpleEqual("Thus maximum tie spacing S", "max.tie", Math.Round(smax, MyI.RoundDX), MyI.UnitD)
            Return smax
        End Function
        ''' <summary>
        ''' Estimates midspan shear from the end values Load_Min(0).Vyy at x = 0 and Load_Min(2).Vyy
        ''' at x = L. Find_VALinBetweenX takes x = L/2 and these two points, which treats the shear
        ''' as linear between the ends.
        ''' </summary>
        Public Function Beam_ShearForce_AtCenter(ByRef MyCE As ConcreteElement) As Double
            Return Find_VALinBetweenX(MyCE.L / 2, 0, MyCE.Load_Min(0).Vyy, MyCE.L, MyCE.Load_Min(2).Vyy)
        End Function


        ''' <summary>
        ''' Results come back only through the ByRef L1 (distance from the left end) and L2
        ''' (distance from the left end to the right zone boundary). Each is where the concrete
        ''' capacity VcapX of Sections(1) meets a straight shear line. The left line runs from the
        ''' end shear at d to the midspan shear at L/2, and the right line is its mirror.
        ''' </summary>
        Public Function ACI_ShearBeam_ReturnCriticalCenterLengths(ByRef MyCE As ConcreteElement, ByRef L1 As Double, ByRef L2 As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation)
            Dim v, vmin, vmax, d, Vcap, sign As Double
            '*** FIND L1 and L2 and where v capacity kD intersects load diagram v
            L1 = MyCE.L / 2
            L2 = MyCE.L / 2
            d = Return_D(MyCE, 0)
            d = d * MyI.ConvDX
            ' d is halved after unit conversion, so every later use of d is this half-depth.
            d = d * 0.5 '3.4.7 Clause 5.8.6.1(i) of AS3600-2001
            ' If the half-depth reaches midspan, neither side is searched and both outputs remain
            ' L/2.
            If d >= L1 Then
                'the critical section per Clause 5.8.6.1(i) of AS3600-2001  is farther than capacity section - Return Nothing
            Else
                ' Positions 0, 1 and 2 of Return_VE2 are used as the left end, midspan and right
                ' end shears.
                vmin = Return_VE2(MyCE, 0)
                vmax = Return_VE2(MyCE, 2)
                v = Return_VE2(MyCE, 1)
                Vcap = MyCE.Sections(1).VcapX
                sign = 1 'positive major bending moment

                ' The capacity is given the sign of the end shear so that it is compared with the
                ' diagram on the same side of zero.
                If vmin < 0 Then sign = -1 'negative major bending nom
                ' The interpolation runs only when the capacity is less than the end shear
                ' magnitude. For example, take d = 0.5, L = 10, vmin = -100, v = -20 and Vcap =
                ' 60. The target -60 lies between -100 and -20, so L1 = 0.5 + (40/80)·4.5 = 2.75.
                If Vcap < Abs(vmin) Then
                    MyXML.Add_SimpleText("Locate where shear capacity Vcap.c intersects shear diagram on the left side:")
                    ' This bracket test keeps the search inside the segment between the end and
                    ' midspan. Without it the result would be an extrapolation.
                    If Min(vmin, v) <= sign * Vcap And Max(vmin, v) >= sign * Vcap Then
                        'kD point is inside the shear diagram
                        L1 = Find_VALinBetweenX(sign * Vcap, vmin, d, v, 0.5 * MyCE.L)
                    End If
                Else
                    '***  No need for increase reinforcement
                    L1 = d
                End If
                sign = 1 'positive major bending moment
                If vmax < 0 Then sign = -1 'negative major bending moment

                ' The right side mirrors the left. Its line runs from (L/2, v) to (L - d, vmax),
                ' and when the capacity is enough, L2 is set to L - d.
                If Vcap < Abs(vmax) Then
                    MyXML.Add_SimpleText("Locate where shear capacity Vcap.c intersects shear diagram on the right side:")
                    If Min(vmax, v) <= sign * Vcap And Max(vmax, v) >= sign * Vcap Then
                        'kD point is inside the shear diagram
                        L2 = Find_VALinBetweenX(sign * Vcap, v, 0.5 * MyCE.L, vmax, (MyCE.L - d))
                    End If
                Else
                    '***  No need for increase reinforcement
                    L2 = MyCE.L - d
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns the minimum tensile steel area. It returns 1.333·AsRequired when the provided
        ''' steel already exceeds that amount. Otherwise it returns the larger of the
        ''' 3·√fc·(bw·d)/fy term and the 200·(bw·d)/fy term. The IsTopB flag selects the top or
        ''' bottom cover and flange width.
        ''' </summary>
        Public Function ACI_BeamMinReinforcement(ByRef AsProvided As Double, ByRef AsRequired As Double, ByRef fc As Double, ByRef fy As Double, ByRef MyS As ConcreteSection, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef IsTopB As Boolean, ByRef CC As ConcreteCode, ByRef MyI As ProjectInformation) As Double
            Dim As13, As13_1, As13_2, As_min2, b, d, fc_new, fy_new, AsActual_new, b1, b2, b3, b4 As Double
            Dim LL1, LL2, Eq3stringmax As String

            ' Only the report label changes for the 2019 code. The arithmetic is the same for
            ' every code.
            LL1 = "Eq. 10-3"
            Eq3stringmax = "Eq. 10-3"

            If AsProvided > 1.333 * AsRequired Then '10.5.3 3rd paragraph
                As13 = 1.333 * AsRequired
                MyXML.Add_SimpleEqual("Provided tensile steel A", "st", Math.Round(AsProvided, MyI.RoundA + 1), MyI.UnitA)
                MyXML.Add_TwoParameterMultiply("Provided steel is greater than 1.333 x A", "st.req", "1.333", "", "A", "st.req", Math.Round(As13, MyI.RoundA + 1), MyI.UnitA & " R10.5.3")
                MyXML.Add_SimpleText("Minimum reinforcement checks according to Eq. 10.3 not required.")
            Else
                ' The section area is the default for b. For the listed shape types, b is replaced
                ' by (H − cover)·width, so b actually holds width × effective depth.
                b = MyS.A
                Select Case MyS.Type
                    Case 0 ' "AISC-BOX"
                        b2 = MyS.Bf
                        b1 = MyS.H - MyS.RSbot(0).C
                        If IsTopB Then
                            b1 = MyS.H - MyS.RStop(0).C
                        End If
                        b = b1 * b2
                    ' Types 3 and 1 use the web Tw for bottom steel and min(Bf, 2Tw) for top
                    ' steel. Types 2 and 6 reverse this, and type 0 uses Bf for both.
                    Case 3 'SHAPE_TYPE.DOUBLE_TEE
                        b2 = MyS.Tw
                        b1 = MyS.H - MyS.RSbot(0).C
                        If IsTopB Then
                            b2 = Min(MyS.Bf, 2 * MyS.Tw)
                            b1 = MyS.H - MyS.RStop(0).C
                        End If
                        b = b1 * b2
                    Case 6 'SHAPE_TYPE.DOUBLE_L TO3
                        b2 = Min(MyS.Bf, 2 * MyS.Tw)
                        b1 = MyS.H - MyS.RSbot(0).C
                        If IsTopB Then
                            b2 = MyS.Tw
                            b1 = MyS.H - MyS.RStop(0).C
                        End If
                        b = b1 * b2
                    Case 1 'SHAPE_TYPE.DOUBLE_T
                        b2 = MyS.Tw
                        b1 = MyS.H - MyS.RSbot(0).C
                        If IsTopB Then
                            b2 = Min(MyS.Bf, 2 * MyS.Tw)
                            b1 = MyS.H - MyS.RStop(0).C
                        End If
                        b = b1 * b2
                    Case 2 'SHAPE_TYPE.DOUBLE_L
                        b2 = Min(MyS.Bf, 2 * MyS.Tw)
                        b1 = MyS.H - MyS.RSbot(0).C
                        If IsTopB Then
                            b2 = MyS.Tw
                            b1 = MyS.H - MyS.RStop(0).C
                        End If
                        b = b1 * b2
                End Select
                ' The √fc term comes from ACI_318_square_root_fc, which is also given MyI, and is
                ' used directly in the 3·√fc·b/fy expression.
                As13_1 = ACI_318_square_root_fc(fc, MyI)
                As13_2 = 3 * As13_1 * b / fy
                If CC.Index = Code_ACI_318_2019 Then
                    LL1 = " section 9.6.1.2 (a)"
                    Eq3stringmax = " section 9.6.1.2 (b)"
                End If
                MyXML.Add_ThreeParameterMerge("Min. tensile steel A", "s,min1", "3 d b", "w", "", " ", "", "f", "c", "0.5", "/", "f", "y", "", "", Math.Round(As13_2, MyI.RoundA + 1), MyI.UnitA & " ")
                ' fy and the area ratio are converted to system-1 units so that the constant 200
                ' applies. For example, b = 240, fy = 60 and a ratio of 1 give 200·240/60000 =
                ' 0.8.
                fy_new = fy * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                AsActual_new = UnitConvert(MyI.UnitSystem - 1).A / UnitConvert(0).A
                As_min2 = 200 * b * AsActual_new / (fy_new * 1000)
                MyXML.Add_TwoParameterFractionExtended("but greater than A", "s,min2", "200 A (inch2)", "", "", "f", "y.ksi", "", Math.Round(As_min2, 3), " in2")
                ' Dividing by the area ratio returns As_min2 to the project's area units before it
                ' is compared with As13_2.
                As_min2 = As_min2 * (1 / AsActual_new)
                MyXML.Add_SimpleEqual("A", "s,min2", Math.Round(As_min2, MyI.RoundA + 1), MyI.UnitA & " Eq. 10-3")
                As13 = Max(As13_2, As_min2)
                MyXML.Add_TwoParameterMaxComma("A", "s,min", "A", "s,min1", "A", "s,min2", Math.Round(As13, MyI.RoundA + 1), MyI.UnitA & " " & Eq3stringmax)
            End If

            ACI_BeamMinReinforcement = As13 ' should not exceed 75% Afy
        End Function

        ''' <summary>
        ''' Returns 8% of the section area. For example, A = 400 gives 32.
        ''' </summary>
        Public Function ACI_Column_MaximumReinforcement(ByRef MyS As ConcreteSection, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim As8 As Double
            As8 = (MyS.A * 0.08) '10.9.1
            MyXML.Add_SimpleEqual("Max. reinforcement area A", "s,max", "0.08 A", "= " & Math.Round(As8, MyI.RoundA + 1) & " " & MyI.UnitA & " Sec. 10.9.1")
            ACI_Column_MaximumReinforcement = As8
        End Function
        ''' <summary>
        ''' Returns 1% of the section area. For example, A = 400 gives 4.
        ''' </summary>
        Public Function ACI_Column_MinimumReinforcement(ByRef MyS As ConcreteSection, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim As1 As Double
            As1 = (MyS.A * 0.01)
            MyXML.Add_SimpleEqual("Min. reinforcement area A", "s,min", "0.01 A", "= " & Math.Round(As1, MyI.RoundA + 1) & " " & MyI.UnitA & " Sec. 10.9.1")
            ACI_Column_MinimumReinforcement = As1
        End Function

        ''' <summary>
        ''' fs is taken as 2/3 of fy. The clear cover is the cover c minus half the bar diameter.
        ''' Both are converted to system-1 units, and the spacing is computed there and then scaled
        ''' back to project length units.
        ''' </summary>
        Public Function ACI_MaxTensileBarSpacing(ByRef fy As Double, ByRef c As Double, ByRef R As Rebar, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim a, b, s As Double
            a = 2 * fy / 3
            ' A cover smaller than the bar radius would give a negative value. It is clamped to 0
            ' so that it cannot increase s.
            b = Math.Max(c - R.D / 2, 0)
            If MyI.UnitSystem > 1 Then
                a = a * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
                b = b * UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D
            End If
            ' 600/a is the 15·40000/fs term with fs in ksi. The cap below uses 480 = 12·40 in the
            ' same way.
            s = 600 / a - 2.5 * b
            MyXML.Add_TwoParameterFractionMergeOneParameter("Max. tension reinforcement spacing s", "", "15 x 40000", "", "f", "s.psi", "-", "2.5 c", "c", Math.Round(s, 3) & "in", " Eq. 10-4")
            ' The result is never above 480/a. With fy = 60 ksi, a = 40; cover 2.0 and a 0.5 bar
            ' give b = 1.75 and s = 15 - 4.375 = 10.625, then 480/40 = 12 leaves 10.625.
            s = Math.Min(s, 480 / (a)) 'Eq.10-4 max s
            MyXML.Add_TwoParameterFraction("Max. tension reinforcement spacing greater than s", "", "12 x 40000", "", "f", "s.psi", Math.Round(s, 3) & "in", " Eq. 10-4")
            ' Converts back only when the project is not in unit system 1. The "in" values logged
            ' above stay in system-1 units.
            If MyI.UnitSystem > 1 Then
                s = s * UnitConvert(0).D / UnitConvert(MyI.UnitSystem - 1).D
                MyXML.Add_SimpleEqual("Max. tension reinforcement spacing greater than s", "", Math.Round(s, 3), MyI.UnitD)
            End If
            ACI_MaxTensileBarSpacing = s
        End Function
        ''' <summary>
        ''' Returns the shrinkage steel area for a b×h strip. fy is compared in system-1 stress
        ''' units, and the area stays in the units of b·h.
        ''' </summary>
        Public Function ACI_Slab_ShrinkageReinforcement(ByRef Fy As Double, ByRef b As Double, ByRef h As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim Fy_k, r, ar As Double
            Fy_k = Fy
            If MyI.UnitSystem <> 1 Then
                Fy_k = Fy_k * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If
            ' Above 55, the ratio 0.108/fy equals 0.0018·60/fy. For example, fy = 60, b = 12 and h
            ' = 8 give 0.0018·96 = 0.1728. At 55 or below, the ratio is a flat 0.002.
            If Fy_k > 55 Then
                r = 0.108 / Fy_k
                ar = r * b * h
                MyXML.Add_FractionTwoByOne("Min. shrinkage steel area A", "s,min", "0.0018 b h", "", "", "60 ksi", "", "", "f", "y.ksi", "", Math.Round(ar, MyI.RoundA), MyI.UnitA)
            ElseIf Fy_k <= 55 Then
                r = 0.002
                ar = r * b * h
                MyXML.Add_TwoParameterMultiply("Min. shrinkage steel area A", "s,min", "0.002 b ", "", "h", "", Math.Round(ar, MyI.RoundA), MyI.UnitA)
            End If
            ACI_Slab_ShrinkageReinforcement = ar
        End Function
        ''' <summary>
        ''' Returns the smaller of 18 in system-1 length, converted to project units, and twice the
        ''' slab thickness. For example, h = 6 gives min(18, 12) = 12.
        ''' </summary>
        Public Function ACI_Slab_MaxReinforcementSpacing(ByRef S As Slab_Section, ByRef MyI As ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim smax, ACI_Slab_Reqs_A, ACI_Slab_Reqs_B As Double

            ACI_Slab_Reqs_A = 18  '  18 inches   ' this is from ACI 318-11 Cl. 7.12.2.3
            ACI_Slab_Reqs_B = 2 * S.h '  slab, ribbed, or waffle construction  '  direct design procedure
            If MyI.UnitSystem <> 1 Then
                ACI_Slab_Reqs_A = ACI_Slab_Reqs_A * UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If
            smax = Min(ACI_Slab_Reqs_A, ACI_Slab_Reqs_B)

            MyXML.Add_TwoParameterMaxComma("Max. slab reinforcement spacing S", "max", "18 inches", "", "2 h", "", Math.Round(smax, MyI.RoundDX), MyI.UnitD)

            Return smax
        End Function
        ''' <summary>
        ''' Converts fc to system-1 stress units and multiplies by 1000. For example, 4 in system 1
        ''' returns 4000.
        ''' </summary>
        Public Function ACI_ReturnFCinPSI(ByRef fc As Double, ByRef MyI As ProjectInformation) As Double
            Dim fc1 As Double
            fc1 = fc
            If MyI.UnitSystem <> 1 Then
                fc1 = fc1 * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc
            End If
            fc1 = fc1 * 1000
            Return fc1
        End Function
        Public Function ACI_ReturnB1(ByRef fc As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim fc1, B1 As Double
            fc1 = ACI_ReturnFCinPSI(fc, MyI)
            ' β1 drops 0.05 for every 1000 above 4000, then is clamped to [0.65, 0.85]. For
            ' example, 5000 gives 0.80, 8000 gives 0.65, and 3000 gives 0.90, which is clamped to
            ' 0.85.
            B1 = 0.85 - 0.05 * (fc1 - 4000) / 1000
            B1 = Max(B1, 0.65)
            B1 = Min(B1, 0.85)
            '12.2.7.3
            Return B1
        End Function
        Public Function ACI_RECT_TensileArea(ByVal MyCE As ConcreteSection, ByRef Mu As Double, ByRef MyI As ProjectInformation, ByRef MyC As ConcreteCode, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Ast_Comp As Double, ByRef RebarSteel() As StructuralMaterial) As Double
            Dim d, Min_A, e As Double
            '-[(As*d*fy)/(0.85*fc*b)]+[square root of((As*d*fy)/(0.85*fc*b))^2+(2Mu*fy)/(0.9*0.85*fc*b)]=0
            d = Return_D(MyCE)
            ' The steel modulus is read from RebarSteel at the section's RebarMatIndex, so that
            ' index must be valid for the array.
            e = RebarSteel(MyCE.RebarMatIndex).E

            ' A beam uses its web width Tw and the cover of the first top layer. Ast_Comp is
            ' forwarded by reference.
            Min_A = ACI_RECT_TensileArea(MyCE.Tw, d, MyCE.RStop(0).C, MyCE.Fc, MyCE.Fy, Mu, MyC, MyI, MyXML, Ast_Comp, e)
            Return Min_A
        End Function
        Public Function ACI_RECT_TensileArea(ByVal MyCE As Slab_Section, ByRef Mu As Double, ByRef MyI As ProjectInformation, ByRef MyC As ConcreteCode, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Ast_Comp As Double, ByRef RebarSteel() As StructuralMaterial) As Double
            Dim d, Min_A, e As Double
            ' A slab's effective depth is thickness minus cover, and MyI.ConvLD is passed in the
            ' width position.
            d = MyCE.h - MyCE.C
            e = RebarSteel(MyCE.RebarMatIndex).E
            Min_A = ACI_RECT_TensileArea(MyI.ConvLD, d, MyCE.C, MyCE.Fc, MyCE.Fy, Mu, MyC, MyI, MyXML, Ast_Comp, e)
            Return Min_A
        End Function
        Public Function ACI_RECT_TensileArea_Slab(ByVal MyCE As Slab_Section, ByRef Mu As Double, ByRef MyI As ProjectInformation, ByRef MyC As ConcreteCode, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Ast_Comp As Double, ByRef D As Double, ByRef RebarSteel() As StructuralMaterial) As Double
            Dim Min_A, e As Double

            e = RebarSteel(MyCE.RebarMatIndex).E
            ' Same as the slab overload, except the caller supplies the effective depth D instead
            ' of h − C.
            Min_A = ACI_RECT_TensileArea(MyI.ConvLD, D, MyCE.C, MyCE.Fc, MyCE.Fy, Mu, MyC, MyI, MyXML, Ast_Comp, e)
            Return Min_A
        End Function

    End Class
End Module
End Namespace
