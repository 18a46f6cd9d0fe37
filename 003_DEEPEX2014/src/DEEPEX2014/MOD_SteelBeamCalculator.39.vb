#Region "Option Definitions"
Option Explicit On
#End Region
#Region "Imports Statement"
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_SoilClasification
Imports DEEPEX2014.MOD_3DFace
Imports DEEPEX2014.MOD_Triangle
Imports DEEPEX2014.DEEPEXMOD
Imports DEEPEX2014.InputType_Module
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SoilBorings
Imports DEEPEX2014.MOD_CustomPath
Imports DEEPEX2014.MOD_Measurements
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_MathDXF
#End Region
Namespace DEEPEX2014
    Partial Module MOD_SteelBeamCalculator
#Region "SteelBeamCalculator"
        Partial Public Class SteelBeamCalculator


            ''' <summary>
            ''' Weak-axis nominal moment for the section type in MyS. The capacity is tracked in
            ''' k-in and returned as a design moment in k-ft. MyEQ ends up holding the label of the
            ''' limit state that governed, and MyCalc gets one report row per step.
            ''' </summary>
            Function MuY_AISC_360_16(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyCalc As List(Of String)) As Double
                'AISC 360-16 CHAPTER F
                Dim Mp As Double = 0
                Dim Mr As Double = 0
                ' Myield is only reported. The value carried forward comes from Mp and the limit
                ' checks below.
                Dim Myield As Double
                Dim FL As Double = 0
                ' With the fixed 10 ksi residual stress, FL = Fy - 10, so Fy = 50 ksi gives FL =
                ' 40 ksi, which feeds Lambda_r below.
                Dim Myr As Double = 10 ' Residual Stress is 10ksi
                Dim G As Double = 11200
                Dim RptText As String
                ' The result starts at zero, so a section Type matching none of the branches below
                ' returns a zero capacity.
                MuY_AISC_360_16 = 0.0#
                RptText = "Examine weak axis bending:"
                MyCalc.Add("<row><c><x v='" & RptText & "'/></c></row>")
                Dim Lambda As Double

                Dim Lambda_p As Double
                Dim Lambda_r As Double
                '__________________________________________C-F1. Y-Y AXIS BENDING_________________________________
                If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                    ' Because Mp takes the larger of Zyy and Syy, it is never below the elastic
                    ' moment Fy·Syy.
                    Mp = Math.Max(MyS.Zyy, MyS.Syy) * MyS.Fy
                    MyCalc.Add("<row><c><x v='M'/><s v='p.yy'/><x v='= F'/><s v='y'/><x v='Max(S'/><s v='yy'/><x v=', Z'/><s v='yy'/></c><c><x v=')= " & Math.Round(Mp, 2) & "k-in'/></c></row>")
                    ' For Weak axis, STEP 3-4: Determine Yielding Moment (Eq. F6-1) 
                    Dim Fcr As Double
                    Dim Mn2 As Double
                    Mr = 1
                    Myield = Mr * MyS.Fy * MyS.Syy
                    MyCalc.Add("<row><c><x v='M'/><s v='r.yy'/><x v='= F'/><s v='y'/><x v='S'/><s v='yy'/></c><c><x v='= " & Math.Round(Myield, 2) & "k-in'/></c></row>")

                    ' Unbraced 
                    FL = MyS.Fy - Myr
                    MyCalc.Add("<row><c><x v='Residual stress F'/><s v='yr'/><x v='= '/></c><c><x v='" & Math.Round(Myr, 2) & "ksi'/></c></row>")
                    MyCalc.Add("<row><c><x v='F'/><s v='L'/><x v='= F'/><s v='y'/><x v='- F'/><s v='yr'/></c><c><x v='= " & Math.Round(FL, 2) & "ksi'/></c></row>")
                    ' Yielding Moment    VS:  Flange Local Buckling Moment (Eq. F6-2, F6-3)
                    Lambda = MyS.bf / (2 * MyS.tf)
                    If MyS.Type = 3 Then Lambda = MyS.bf / MyS.tf
                    ' For E = 29000 ksi and Fy = 50 ksi, sqrt(E/Fy) = 24.08, so Lambda_p = 9.15.
                    ' With FL = 40 ksi, Lambda_r = sqrt(725) = 26.93.
                    Lambda_p = 0.38 * (MyS.E / MyS.Fy) ^ 0.5

                    'kc min = 0.35 <kc<0.76    kc max=0.76 for E/Fy Larger than 14500     kc min=0.35 for E/fy smaller than 2800
                    Lambda_r = 1.0 * (MyS.E / FL) ^ 0.5

                    ' Mp is capped at 1.6·Fy·Syy before any buckling check. The limit checks below
                    ' can only lower this value.
                    MuY_AISC_360_16 = Math.Min(Mp, 1.6 * MyS.Syy * MyS.Fy)

                    MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= Min(1.6 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=', M'/><s v='p.yy'/></c><c><x v=')= " & Math.Round(MuY_AISC_360_16, 2) & "k-in'/></c></row>")
                    ' The compact-flange label is set first. It is printed only when Lambda does
                    ' not exceed Lambda_p, and any governing buckling limit overwrites it.
                    RptText = "AISC 360-16: Mny = Mpz, because " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p"
                    MyEQ = RptText
                    'Warning: For Non-Standard or hybrid steel shapes Fy can be different for Flange/Web

                    If Lambda_p < Lambda Then
                        If Lambda <= Lambda_r Then
                            RptText = "Noncompact flange,  AISC 360-16: Eq. Mny F6-2 Local Flange Buckling"
                            MyEQ = RptText
                            MyCalc.Add("<row><c><x v='" & RptText & "'/></c></row>")
                            RptText = GREEK_Lamda & "p smaller than " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r"
                            MyCalc.Add("<row><c><x v='" & RptText & "'/></c></row>")
                            ' This interpolates linearly between Mp at Lambda_p and 0.7·Fy·Syy at
                            ' Lambda_r. For example, a Lambda halfway between the two gives Mp -
                            ' 0.5·(Mp - 0.7·Fy·Syy).
                            Mn2 = (Mp) - (Mp - 0.7 * MyS.Syy * MyS.Fy) * (Lambda - Lambda_p) / (Lambda_r - Lambda_p)
                            MyCalc.Add("<row><c><x v='M'/><s v='n2.yy'/><x v='= [M'/><s v='p.yy'/><x v=' - (M'/><s v='p.yy'/><x v=' - 0.7 F'/><s v='y'/><x v='S'/><s v='yy'/><x v=')'/></c><f v='0'><n><x v='" & GREEK_Lamda & "'/><x v=' - " & GREEK_Lamda & "'/><s v='p'/></n><d><x v='" & GREEK_Lamda & "'/><s v='r'/><x v='- " & GREEK_Lamda & "'/><s v='p'/></d></f><c><x v=']= " & Math.Round(Mn2, 2) & "k-in, Eq. F6-2'/></c></row>")
                            ' Mn2 replaces the running capacity only when it is lower, so the
                            ' 1.6·Fy·Syy cap still holds.
                            If Mn2 < MuY_AISC_360_16 Then
                                MuY_AISC_360_16 = Mn2
                                MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/></c><c><x v='= " & Math.Round(MuY_AISC_360_16, 2) & "k-in'/></c></row>")
                            End If
                        End If

                        If Lambda > Lambda_r Then
                            RptText = GREEK_Lamda & " greater than " & GREEK_Lamda & "r"
                            MyCalc.Add("<row><c><x v='" & RptText & "'/></c></row>")
                            'Critical Stress           BY DEFAULT TAKE Kc = 1.0                                                'pg 16.1-99 (constant 0.69 here due to local buckling a bending (Flange 35ksi limit to Eq. F6-3)
                            Fcr = 0.69 * MyS.E / Lambda ^ 2
                            ' For E = 29000 ksi and Lambda = 30, Fcr = 0.69·29000/900 = 22.2 ksi.
                            Mn2 = Fcr * MyS.Syy
                            MyCalc.Add("<row><c><x v='F'/><s v='cr'/><x v='= 0.69'/></c><f v='0'><n><x v='E'/></n><d><x v='" & GREEK_Lamda & "'/><e v='2'/></d></f><c><x v='= " & Math.Round(Fcr, 3) & "ksi, Pg. 16.1-99'/></c></row>")
                            MyCalc.Add("<row><c><x v='M'/><s v='n2.yy'/><x v='= F'/><s v='cr'/><x v='S'/><s v='yy'/></c><c><x v='= " & Math.Round(Mn2, 3) & "k-in, Eq. F6-3'/></c></row>")
                            If Mn2 < MuY_AISC_360_16 Then
                                MyEQ = "AISC 360-16: Eq. Mny F6-3, F6-4 Local Flange Buckling"
                                MuY_AISC_360_16 = Mn2
                                MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= M'/><s v='n.y2'/></c><c><x v='= " & Math.Round(MuY_AISC_360_16, 2) & "k-in'/></c></row>")
                            End If
                        End If

                    Else 'Lambda Smaller Than Lambda_P
                        MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")
                    End If
                End If
                '_______________________C-F.2 SECTION PIPES ROUND HSS Y-Y______________________

                If MyS.Type = 1 Or MyS.Type = 9 Then ' 9= Round HSS Section 
                    Dim Lambda_br As Double
                    Dim Lambda_bp As Double
                    ' Pipe limits are D/tP ratios that scale with E/Fy. For E/Fy = 580 they are
                    ' 40.6 (Lambda_bp), 179.8 (Lambda_br) and 261 (Lambda_r).
                    Lambda = MyS.D / MyS.tP
                    Lambda_bp = 0.07 * MyS.E / MyS.Fy
                    Lambda_br = 0.31 * MyS.E / MyS.Fy
                    Lambda_r = 0.45 * MyS.E / MyS.Fy
                    'First we do the slenderness ratio limit (Slender Limit) INSTEAD OF VS FLANGE SLENDERNESS AXIS
                    If Lambda > Lambda_r Then
                        ' The slender test runs first. Any D/tP above 0.45·E/Fy returns zero
                        ' capacity, and the remaining branches are not evaluated.
                        MuY_AISC_360_16 = 0.0 ' no moment capacity. member will be slender 
                        RptText = "AISC 360-16: Mny Pipe Section " & GREEK_Lamda & " greater limit Lamda for slender members"
                        MyEQ = RptText
                        MyCalc.Add("<row><c><x v='" & MyEQ & "'/></c></row>")

                        '2) The part is compact. Mn is equal Mp (Eq. F8-1)
                    ElseIf Lambda <= Lambda_bp Then
                        RptText = "AISC 360-16: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "p Eq F8.1"
                        MyEQ = RptText
                        MyCalc.Add("<row><c><x v='" & RptText & "'/></c></row>")
                        MuY_AISC_360_16 = MyS.Fy * MyS.Zyy
                        MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= F'/><s v='y'/><x v='Z'/><s v='yy'/></c><c><x v='= " & Math.Round(MuY_AISC_360_16, 2) & "k-in, Eq. F8.1'/></c></row>")

                        '3) Flange Local Buckling (FLB) 
                        ' Lambda greater than Lambda_bp  AND smaller or equal Lambda_br
                    ElseIf Lambda > Lambda_bp And Lambda <= Lambda_br Then
                        RptText = "AISC 360-16: Mny " & GREEK_Lamda & " smaller " & GREEK_Lamda & "r but greater than " & GREEK_Lamda & "p Eq F8-2"
                        MyEQ = RptText
                        MyCalc.Add("<row><c><x v='" & RptText & "'/></c></row>")
                        ' For D/tP = 100, E = 29000 ksi and Fy = 50 ksi, the bracket is 6.09 + 50
                        ' = 56.09 ksi, which is then multiplied by Syy.
                        MuY_AISC_360_16 = ((0.021 * MyS.E / (MyS.D / MyS.tP)) + MyS.Fy) * MyS.Syy
                        MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= ('/></c><f v='0'><n><x v='0.021 E'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='+ F'/><s v='y'/><x v=') S'/><s v='yy'/><x v='= " & Math.Round(MuY_AISC_360_16, 3) & "k-in, Eq. F8-2'/></c></row>")

                        ' Lambda greater than Lambda_br and smaller or equal to the slender limit
                    ElseIf Lambda > Lambda_br And Lambda <= Lambda_r Then
                        ' Eq. F8-3 AISC-360-16 F8.2b.
                        MuY_AISC_360_16 = (0.33 * MyS.E * MyS.Syy) / (MyS.D / MyS.tP)
                        RptText = "AISC 360-16: Mny, " & GREEK_Lamda & "greater than Limit maximum " & GREEK_Lamda & "Eq F8-3, F8-4"
                        MyEQ = RptText
                        MyCalc.Add("<row><c><x v='M'/><s v='n.yy'/><x v='= 0.33'/></c><f v='0'><n><x v='E S'/><s v='yy'/></n><d><x v='D/t'/><s v='p'/></d></f><c><x v='= " & Math.Round(MuY_AISC_360_16, 3) & "k-in, Eq. F8-4'/></c></row>")
                    End If
                End If

                '_________________ F.7 DOUBLE ANGLE AND HSS X-X ___________________________
                If MyS.Type = 2 Then
                    ' For Type 2 the starting capacity is Fy·Zyy, stored as Mp. The flange and web
                    ' checks below then compare against it.
                    MuY_AISC_360_16 = MyS.Fy * MyS.Zyy
                    Mp = MuY_AISC_360_16
                    MyEQ = "AISC 360-16: EQ. F7-1"
                    Dim K As Integer      'K is the case 0-1-2
                    Dim Mn As Double
                    Dim Mi As Double
                    Dim Lambdai As Double
                    Dim Lambda_pi As Double
                    Dim Lambda_ri As Double
                    Dim M_Fyf_Syy As Double
                    Dim Mni As Double
                    Dim W As Integer
                    Dim hc As Double
                    Dim PVI As Double


                    ' Flange Local Buckling FLB (Eq. F7-2, F7-3, F7-4)
                    'Yielding (Eq. F7-1)
                    hc = MyS.D - 2 * MyS.tf
                    ' With Fy = 50 ksi the flange limits are 26.97 and 33.73 for hc/tf, where hc =
                    ' D - 2·tf.
                    Lambda_pi = 1.12 * Math.Sqrt(MyS.E / MyS.Fy)
                    Lambda_ri = 1.4 * Math.Sqrt(MyS.E / MyS.Fy)
                    Lambdai = hc / MyS.tf
                    'Warning: For Non-Standard or hybrid steel shapes Fy can be different for Flange/Web
                    If Lambdai <= Lambda_pi Then
                        K = 0 'Compact, no flange local buckling
                    ElseIf Lambdai > Lambda_pi And Lambdai <= Lambda_ri Then
                        K = 1 'Noncompact flange, Eq F7-2
                    ElseIf Lambdai > Lambda_ri Then
                        K = 2
                    End If


                    ' Yielding      (Eq. F7-1)
                    M_Fyf_Syy = MyS.Fy * MyS.Syy

                    ' K is always set by the chain above, since its three conditions cover every
                    ' Lambdai. Case 0 leaves the capacity unchanged.
                    Select Case K
                        Case 0
                            'No flange local buckling, Mn=Mp

                        Case 1
                            '(Eq.F7-2) Noncompact flange
                            Mn = Mp - (Mp - MyS.Fy * MyS.Syy) * ((3.57 * Lambdai * Math.Sqrt(MyS.Fy / MyS.E)) - 4.0)

                            ' Capping Mn at Mp keeps a Lambdai near the compact limit from raising
                            ' the capacity above Mp.
                            Mn = Math.Min(Mp, Mn)
                            If Mn < MuY_AISC_360_16 Then MyEQ = "AISC 360-16: EQ. F7-2"
                            MuY_AISC_360_16 = Math.Min(Mn, MuY_AISC_360_16)

                        Case 2
                            ' Slender flange ( Eq. F7-3 & F7-4)
                            Dim BE As Double  'EFFECTIVE WIDTH MUST BE EQUAL OR SMALLER THAN FLANGE
                            Dim PROP_IEff As Double
                            Dim PROP_Seffe As Double
                            ' The effective width is cut back to hc on the next line, so it never
                            ' exceeds the clear flange length.
                            BE = 1.92 * MyS.tw * Math.Sqrt(MyS.E / MyS.Fy) * (1 - 0.38 / Lambdai * Math.Sqrt(MyS.E / MyS.Fy))
                            BE = Math.Min(BE, hc)

                            'PROPERTIES I EFFECTIVE AND Bf Effective calculation 
                            PROP_IEff = 2 * ((((hc - BE) * MyS.tw ^ 3) / 12) + (hc - BE) * MyS.tw * (MyS.D * 0.5 - 0.5 * MyS.tw) ^ 2)
                            ' The section modulus here is the reduced moment of inertia (Iyy minus
                            ' the lost effective-width part) divided by half of D.
                            PROP_Seffe = (MyS.Iyy - PROP_IEff) / (0.5 * MyS.D) ' Ieff/c
                            Mni = MyS.Fy * PROP_Seffe
                            Mi = Math.Min(Mni, M_Fyf_Syy)
                            If Mi < MuY_AISC_360_16 Then MyEQ = "AISC 360-16: Mny EQ. F7-3, F7-4"
                            MuY_AISC_360_16 = Math.Min(Mi, MuY_AISC_360_16)
                    End Select

                    'Web Local Buckling
                    hc = MyS.bf - 2 * MyS.tf
                    ' The web check reuses hc and Lambdai with bf - 2·tf and tw. The flange values
                    ' are no longer needed at this point.
                    Lambdai = hc / MyS.tw
                    Lambda_pi = 2.42 * Math.Sqrt(MyS.E / MyS.Fy)
                    Lambda_ri = 5.7 * Math.Sqrt(MyS.E / MyS.Fy)
                    '__________________________________________________________________________
                    If Lambdai <= Lambda_pi Then
                        W = 0 'Compact web
                    ElseIf Lambdai > Lambda_pi And Lambdai <= Lambda_ri Then
                        W = 1 'Noncompact web
                    ElseIf Lambdai > Lambda_ri Then
                        W = 2
                    End If
                    'Web Local buckling
                    Select Case W
                        ' For a compact web the capacity from the flange check stands.
                        Case 0
                        Case 1
                            ' This interpolation is capped at Mp and applied only when it lowers
                            ' the running capacity. MyEQ changes in the same case.
                            PVI = Mp - (Mp - M_Fyf_Syy) * (0.305 * Lambdai * Math.Sqrt(MyS.Fy / MyS.E) - 0.738)
                            PVI = Math.Min(PVI, Mp)
                            If PVI < MuY_AISC_360_16 Then
                                MyEQ = "AISC 360-16: Mny F7-6 web local buckling"
                                MuY_AISC_360_16 = PVI
                            End If
                        Case 2
                            ' A slender web sets zero capacity whatever the flange check produced.
                            MuY_AISC_360_16 = 0.0 ' WEB LOCALLY BUCKLED, NO MOMENT CAPACITY
                            MyEQ = "AISC 360-16: Mny HSS slender web, zero moment capacity"
                    End Select
                End If

                ' The factored moment is RbY times Mn, divided by 12 to convert k-in to k-ft. For
                ' example, 0.9 × 1200 k-in / 12 = 90 k-ft.
                MyCalc.Add("<row><c><x v='" & GREEK_PHI & "M'/><s v='n.y'/><x v='= " & Math.Round(MyC.RbY, 3) & " x " & Math.Round(MuY_AISC_360_16, 2) & "k-in/12 in/ft'/></c><c><x v='= " & Math.Round(MyC.RbY * MuY_AISC_360_16 / 12, 2) & "k-ft'/></c></row>")
                Return MyC.RbY * MuY_AISC_360_16 / 12
            End Function
            ''' <summary>
            ''' Combined axial and biaxial bending check. It returns the interaction ratio, where a
            ''' value of 1.0 or less is reported as adequate. Mdes_xx returns the x-x design moment
            ''' left after the axial and y-y demand.
            ''' </summary>
            Function Check_SteelBeam_AISC_360_16(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, P As Double, Mx As Double, Myy As Double, ByRef MyXML As MyXML_Result, ByRef Mdes_xx As Double) As Double
                MyXML.MyRow.Add("<row><c><x v='Examine combined axial-bending stress check:'/></c></row>")
                Dim Fy_A As Double 'STEEL YIELDING 
                Dim sigma_a As Double 'STEEL AND COMPOSITE
                Dim sigma_bx As Double 'STEEL AND COMPOSITE
                Dim sigma_by As Double 'STEEL AND COMPOSITE
                ' The stresses are computed and reported only for non-composite sections. The
                ' interaction below uses the capacity ratios, not these stresses.
                If Not MyS.IsComposite Then
                    Fy_A = MyS.A * MyS.Fy ' STEEL ALONE YIELDING 
                    sigma_a = Math.Abs(P / MyS.A)
                    ' Mx and Myy arrive in k-ft. Multiplying by 12 gives k-in, so dividing by the
                    ' section modulus yields ksi.
                    sigma_bx = Math.Abs(Mx * 12 / MyS.Sxx)
                    sigma_by = Math.Abs(Myy * 12 / MyS.Syy)
                    MyXML.MyRow.Add("<row><c><x v='Axial force P'/><x v='= " & Math.Round(P, 2) & " k'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='Bending moment in x-x M'/><s v='x'/><x v='= " & Math.Round(Mx, 2) & " k-ft'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='Bending moment in y-y M'/><s v='y'/><x v='= " & Math.Round(Myy, 2) & " k-ft'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & GREEK_Sigma & "'/><s v='a'/><x v='= '/></c><f v='0'><n><x v='P'/></n><d><x v='A'/><s v='st'/></d></f><c><x v=' = " & Math.Round(sigma_a, 3) & " ksi, axial stress'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & GREEK_Sigma & "'/><s v='bx'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='x'/></n><d><x v='S'/><s v='xx'/></d></f><c><x v=' = " & Math.Round(sigma_bx, 3) & " ksi, bending stress in x-x'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & GREEK_Sigma & "'/><s v='by'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='y'/></n><d><x v='S'/><s v='yy'/></d></f><c><x v=' = " & Math.Round(sigma_by, 3) & " ksi, bending stress in y-y'/></c></row>")
                End If

                '___________________CHAPTER H: H.1 -- (Symmetrical Sections)

                'ENVELOPE
                Dim Axial_Stress_Ratio As Double
                Dim Bending_Stress_Ratio_X As Double
                Dim Bending_Stress_Ratio_Y As Double
                Dim InteractionCapacity As Double
                ' If Pa is zero the ratio becomes Infinity, or NaN when P is also zero. Both fail
                ' the first two tests and fall into the final Else branch.
                Axial_Stress_Ratio = Math.Abs(P / (MyB.Pa))
                Bending_Stress_Ratio_X = Math.Abs(Mx) / MyB.MaX
                Bending_Stress_Ratio_Y = Math.Abs(Myy) / MyB.MaY
                ' Mdes_xx defaults to the full x-x capacity. It is reduced below only when the
                ' axial and y-y terms leave room under 1.0.
                Mdes_xx = MyB.MaX

                MyXML.MyRow.Add("<row><c><x v='RAT'/><s v='a'/><x v='= '/></c><f v='0'><n><x v='P'/></n><d><x v='" & GREEK_PHI & "P'/><s v='n'/></d></f><c><x v='='/></c><f v='0'><n><x v='" & Math.Round(Math.Abs(P), 2) & "k'/></n><d><x v='" & Math.Round(MyB.Pa, 2) & "k'/></d></f><c><x v=' = " & Math.Round(Axial_Stress_Ratio, 3) & " , axial stress ratio'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='RAT'/><s v='bx'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='x'/></n><d><x v='" & GREEK_PHI & "M'/><s v='nx'/></d></f><c><x v='='/></c><f v='0'><n><x v='" & Math.Round(Math.Abs(Mx), 2) & "k-ft'/></n><d><x v='" & Math.Round(MyB.MaX, 2) & "k-ft'/></d></f><c><x v=' = " & Math.Round(Bending_Stress_Ratio_X, 3) & " , bending stress ratio in x-x'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='RAT'/><s v='by'/><x v='= '/></c><f v='0'><n><x v='M'/><s v='y'/></n><d><x v='" & GREEK_PHI & "M'/><s v='ny'/></d></f><c><x v='='/></c><f v='0'><n><x v='" & Math.Round(Math.Abs(Myy), 2) & "k-ft'/></n><d><x v='" & Math.Round(MyB.MaY, 2) & "k-ft'/></d></f><c><x v=' = " & Math.Round(Bending_Stress_Ratio_Y, 3) & " , bending stress ratio in y-y'/></c></row>")


                'AISC 360-16 Chapter H, Member Under Combined Force AND Bending
                'For Members Under Combined Force and Bending, H1-1a or H1-1b applies
                'For Ductile connections the elastic method is appropriate, 
                'The plastic method should not be used for slender beam columns

                'BIAXIAL BENDING INTERACTION CHECK
                If Axial_Stress_Ratio >= 0.2 And Axial_Stress_Ratio <= 1.0 Then
                    MyXML.MyRow.Add("<row><c><x v='RAT'/><s v='a'/><x v='= " & Math.Round(Axial_Stress_Ratio, 3) & "'/></c><c><x v=' greater or equal to 0.2, Eq. H1-1a applies:'/></c></row>")
                    ' For example, ratios of 0.4, 0.5 and 0.225 give 0.4 + 0.444 + 0.2 = 1.044.
                    InteractionCapacity = Axial_Stress_Ratio + 8.0 * Bending_Stress_Ratio_X / 9.0 + 8.0 * Bending_Stress_Ratio_Y / 9.0
                    MyXML.MyRow.Add("<row><c><x v='RAT'/><x v='= RAT'/><s v='a'/><x v='+'/></c><f v='0'><n><x v='8 RAT'/><s v='bx'/></n><d><x v='9'/></d></f><c><x v='+'/></c> <f v='0'><n><x v='8 RAT'/><s v='by'/></n><d><x v='9'/></d></f><c><x v=' = " & Math.Round(InteractionCapacity, 3) & " , combined stress ratio'/></c></row>")
                    MyEQ = "Pu/f Pn>= 0.2 AISC 360-10: H1-1a"
                    If Axial_Stress_Ratio + (8.0 * Bending_Stress_Ratio_Y / 9.0) <= 1.0 Then
                        ' Solving H1-1a for the x-x term gives the remaining capacity. For
                        ' example, an axial ratio of 0.4 and a y-y ratio of 0.225 leave 9·(1 -
                        ' 0.6)/8 = 0.45 of MaX.
                        Mdes_xx = (9 * (1 - (Axial_Stress_Ratio + (8.0 * Bending_Stress_Ratio_Y / 9.0))) / 8) * MyB.MaX
                    End If

                ElseIf Axial_Stress_Ratio < 0.2 Then
                    MyXML.MyRow.Add("<row><c><x v='RAT'/><s v='a'/><x v='= " & Math.Round(Axial_Stress_Ratio, 3) & "'/></c><c><x v=' smaller than 0.2, Eq. H1-1b applies:'/></c></row>")
                    InteractionCapacity = Axial_Stress_Ratio / 2.0 + Bending_Stress_Ratio_X + Bending_Stress_Ratio_Y
                    MyXML.MyRow.Add("<row><c><x v='RAT'/><x v='='/></c><f v='0'><n><x v='RAT'/><s v='a'/></n><d><x v='2'/></d></f><c><x v='+'/><x v='RAT'/><s v='bx'/></c> <c><x v='+'/><x v='RAT'/><s v='by'/></c> <c><x v=' = " & Math.Round(InteractionCapacity, 3) & " , combined stress ratio'/></c></row>")
                    MyEQ = "Pu/f Pn< 0.2 AISC 360-16 H1-1b"
                    ' The comparison is strict here, so a sum of exactly 1.0 keeps Mdes_xx at MaX.
                    ' For example, an axial ratio of 0.1 and a y-y ratio of 0.3 give 0.65·MaX.
                    If (0.5 * Axial_Stress_Ratio) + Bending_Stress_Ratio_Y < 1.0 Then
                        Mdes_xx = (1.0 - (0.5 * Axial_Stress_Ratio) - Bending_Stress_Ratio_Y) * MyB.MaX
                    End If

                Else
                    ' This branch is reached when the axial ratio is above 1.0, or is not a
                    ' number. The three ratios are summed without the H1 factors.
                    InteractionCapacity = Axial_Stress_Ratio + Bending_Stress_Ratio_X + Bending_Stress_Ratio_Y
                    MyXML.MyRow.Add("<row><c><x v='RAT'/><s v='a'/><x v='= " & Math.Round(Axial_Stress_Ratio, 3) & "'/></c><c><x v=' exceeds 1, Combined stress ration expressed as:'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='RAT'/><x v='= RAT'/><s v='a'/><x v='+'/><x v='RAT'/><s v='bx'/><x v='+ RAT'/><s v='by'/></c><c><x v=' = " & Math.Round(InteractionCapacity, 3) & " , combined stress ratio'/></c></row>")
                    MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
                    If Axial_Stress_Ratio + Bending_Stress_Ratio_Y < 1.0 Then
                        Mdes_xx = (1.0 - Axial_Stress_Ratio - Bending_Stress_Ratio_Y) * MyB.MaX
                    End If
                End If

                ' The verdict uses 1.0 inclusive, so a ratio of exactly 1.0 is reported as
                ' adequate.
                If InteractionCapacity <= 1.0 Then
                    MyXML.MyRow.Add("<row><c><x v='Combined stress ratio is smaller than 1.0 section is adequate.'/></c></row>")
                Else
                    MyXML.MyRow.Add("<row><c><x v='Combined stress ratio is greater than 1.0 section is overstressed.'/></c></row>")
                End If
                Return InteractionCapacity
            End Function
            ''' <summary>
            ''' Axial capacity used for gusset plates. A short member returns full yield; otherwise
            ''' the result comes from the compression strength routine.
            ''' </summary>
            Function GussetPlatePu_AISC_360_16(ByRef MyS1 As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyI As ProjectInformation, ByRef IsASD As Boolean, ByRef MyXML As MyXML_Result)
                'Section E3, E4 Column Strength        E7. Members Under Tension (have elongated slots or manufactured with machine-formed holes)
                'Section D. Strength of Tension Members       D.3 Heavy web local yielding
                'AISC 360-10 Spec-Eq. J4-3 web local yielding, a concentrated load applied normal to the member over length 
                'less than the beam depth d, should be taken as the available strength specified in   
                'Spec.Eq. J10.2 for concentrated forces applied at any distance from the members end that is greater than d/2.
                'Spec.Eq.J10.2 web crippling
                'When a concentrated tensile force or moment is applied, check the following:
                'gross shear, net shear, tensile rupture, and block shear rupture in the flanges.
                'Since the flanges are subject to a lateral bending, the bending strength in the flanges is checked against
                'plastic moment defined by Spec. Eq. F1-1
                Dim CorrectionPhi As Double = 0.9
                ' The factor is 0.9 for LRFD or 1/1.67 ≈ 0.599 for ASD, and it multiplies every
                ' returned strength.
                If IsASD Then CorrectionPhi = 1 / 1.67
                GussetPlatePu_AISC_360_16 = 0.0#
                'CALCULATE ONLY FOR FLEXURAL BUCKLING ONE DIRECTION ONLY. SELECT MAX (MyB.Lx, MyB.Ly)
                Dim Ly As Double = Math.Max(MyB.Lx, MyB.Ly)
                ' Only the longer of the two unbraced lengths is checked, so buckling is evaluated
                ' about a single direction with rY.
                Dim Lc As Double = Ly * MyI.ConvDX
                Dim Ry As Double = MyS1.rY
                Dim Lamday As Double = Lc / Ry
                If Lamday <= 25.0 Then
                    ' When Lc/rY is 25 or less, buckling is skipped and the full yield force Fy·A
                    ' is returned, scaled by ConvFY.
                    GussetPlatePu_AISC_360_16 = CorrectionPhi * MyS1.Fy * MyS1.A * MyI.ConvFY
                    Exit Function
                End If

                'check 5.2 criteria. Perhaps does not work for hybrid sections
                Dim MyNewS1 As SteelBeam = MyS1
                ' When the project units are not type 1, the section goes through
                ' ModifyUnits_SteelBeam before the strength call. The resulting force is then
                ' multiplied by 1/F.
                Dim MyUConv As Double = 1.0
                If MyI.UnitSystem > 1 Then
                    Dim MyConv = DetermineUnitConvertor(MyI.UnitSystem, 1)
                    MyUConv = 1 / MyConv.F
                    ModifyUnits_SteelBeam(MyNewS1, MyConv, False)
                End If
                Dim WebClass As Integer = AISC_36_16_WebIsCompactCompression(MyNewS1, MyXML.MyRow)
                ' The single web classification is written to all three compactness flags that the
                ' compression routine reads.
                MyNewS1.WebIsCompact = WebClass
                MyNewS1.FlangeIsCompact = WebClass
                MyNewS1.WebIsCompactB = WebClass
                Dim MyEQ As String
                Dim Fcr As Double = Fu_Comp_AISC_360_16(MyNewS1, MyB, MyC, MyEQ, MyXML)
                GussetPlatePu_AISC_360_16 = CorrectionPhi * Fcr * MyNewS1.A * MyUConv
                Exit Function
            End Function


            ''' <summary>
            ''' Compression capacity of a member: Fcr from the compression routine, times the area
            ''' and the LRFD/ASD factor.
            ''' </summary>
            Function Pu_AISC_360_16(ByRef MyS1 As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyI As ProjectInformation, ByRef IsASD As Boolean, ByRef MyXML As MyXML_Result)
                '1) Slender or not slender. MAX 200 in E3 AISC 360-16 Section for Members under Compression
                Dim CorrectionPhi As Double = 0.9
                If IsASD Then CorrectionPhi = 1 / 1.67
                Pu_AISC_360_16 = 0.0#
                Dim MyNewS1 As SteelBeam = MyS1
                Dim MyUConv As Double = 1.0
                If MyI.UnitSystem > 1 Then
                    Dim MyConv = DetermineUnitConvertor(MyI.UnitSystem, 1)
                    MyUConv = 1 / MyConv.F
                    ModifyUnits_SteelBeam(MyNewS1, MyConv, False)
                End If
                ' This call runs before Fu_Comp_AISC_360_16, and the compactness flags passed to
                ' it are the ones that routine then reads.
                Dim WebCajonClass As Integer = AISC_36_16_IsCompact(MyNewS1, MyNewS1.WebIsCompact, MyNewS1.WebIsCompactB, MyNewS1.FlangeIsCompact, MyNewS1.FlangeIsCompactB, MyXML.MyRow, -1)
                Dim Fcr2 As Double
                Dim MyEQ As String
                Fcr2 = Fu_Comp_AISC_360_16(MyNewS1, MyB, MyC, MyEQ, MyXML)
                ' The result is in the same force units as MyUConv·Fcr·A. For example, 0.9 × 30
                ' ksi × 20 in² gives 540 k when no unit conversion applies.
                Pu_AISC_360_16 = CorrectionPhi * (Fcr2 * MyNewS1.A * MyUConv)
                Exit Function
            End Function
        End Class
#End Region
    End Module
End Namespace
