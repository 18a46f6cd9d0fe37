' Computes LRFD design capacities for steel members and checks them against applied loads.
' Sections are split by MyS.Type: 0, 3 or IsCustom take the I-shape path, and 1 or 2 take the
' pipe/tube path. Each capacity routine returns a factored stress or moment and writes the
' governing equation label into the ByRef MyEQ string. The interaction routine then divides the
' demands by capacities that must already be stored on MyB. The report sub calls the LRFD_13
' routines in a fixed order (compression or tension, then X and Y bending, then the combined
' ratio), which fills MyB's capacity fields step by step and builds text and calculation rows.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DeepEx
Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
    Partial Public Class SteelBeamCalculator

        'LRFD 3RD METHODS
        Public Function Fu_Comp_LRFD_3(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, fa As Double, ByRef MyEQ As String) As Double
            ' Purpose:    Calculate the controlling ultimate stress or allowable stress.
            Dim LL, LC, LE, Fcr As Double
            'Legend
            'Lb Length of Beam in feet
            'KL/r Slenderness Ratio
            'LL Slenderness Ratio Limit for Fcr= Fy equation
            'LC Slenderness Ratio for Elastic Buckling
            'LE Slenderness Ratio for Inelastic Buckling

            LL = Math.Max(MyB.Lx, MyB.Ly) 'use maxmium unsupported length
            LL = Math.Max(LL, MyB.Lb)
            LL = LL * 12.0#  ' in inches for use with ri in inches
            ' Three slenderness ratios are formed in inches (feet × 12): Kx·Lb/rX, Ky·Ly/rY and
            ' Kx·Lx/rX. The largest one governs. For example, Kx=1, Lb=10 ft, rX=4 gives 30, while
            ' Ky=1, Ly=10 ft, rY=2 gives 60, so KL/r = 60.
            LE = MyB.Kx * MyB.Lb * 12 / MyS.rX     'End to End 12 in a foot
            LC = MyB.Ky * MyB.Ly * 12 / MyS.rY     'End to End 12 in a foot
            Dim KL_over_r As Double
            Dim LB As Double ' length in bracket
            LB = MyB.Kx * MyB.Lx * 12 / MyS.rX     'End to End 12 in a foot

            'Base on KL/Ry or Brace length ,which ever is large
            LE = Math.Max(LE, LC)
            LE = Math.Max(LE, LB)
            KL_over_r = LE
            ' LC is reused here as the slenderness limit 4.71·√(E/Fy), no longer a ratio. With
            ' E=29000 and Fy=50 it is about 113.4.
            LC = 4.71 * (MyS.E / MyS.Fy) ^ 0.5
            If KL_over_r <= LC Then
                ' This exponential form gives, for Fy=50, E=29000, KL/r=100:
                ' exp(−0.0424·0.001724·10000)·50 ≈ 0.481·50 ≈ 24.07 ksi.
                Fcr = (2.718281828 ^ (-0.0424 * (MyS.Fy / MyS.E) * KL_over_r * KL_over_r)) * MyS.Fy
                MyEQ = "LRFD 2nd: C-E2-2"
            Else
                ' Beyond the limit, Fcr falls off with the inverse square of KL/r.
                Fcr = (8.6556430597553659 * MyS.E) / (KL_over_r ^ 2.0#)
                MyEQ = "LRFD 2nd: C-E2-3"
            End If
            'Limit state check... Local flange buckling Section advised
            Dim Lamda, Q, FcrAA As Double
            'This section only applies to W shape section or compact webs

            If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then

                ' Lamda = (KL/r)/π·√(Fy/E). For KL/r=100, Fy=50, E=29000 it is about 1.32, so the
                ' branch for Lamda ≤ 1.5 runs. It gives 0.658^1.747·50 ≈ 24.07 ksi, essentially
                ' the same as the exponential result above. The lower of the two values is kept,
                ' and its label replaces MyEQ only when it is not higher.
                Lamda = (KL_over_r / (Math.PI)) * (MyS.Fy / MyS.E) ^ 0.5
                If Lamda <= 1.5 Then
                    FcrAA = ((0.658) ^ (Lamda ^ 2)) * MyS.Fy
                    If FcrAA <= Fcr Then
                        Fcr = FcrAA
                        MyEQ = "LRFD 3rd: E2-2"
                    End If
                Else
                    ' For Lamda > 1.5, the stress scales with 1/Lamda². For example, Lamda=2 gives
                    ' 0.877/4·Fy ≈ 0.219·Fy.
                    FcrAA = (0.877 / (Lamda ^ 2)) * MyS.Fy
                    If FcrAA <= Fcr Then
                        Fcr = FcrAA
                        MyEQ = "LRFD 3rd: E2-3"
                    End If
                End If

            End If
            ' This block and the one above have opposite conditions, so exactly one of them runs.
            ' This one handles a slender web or flange (flag > 1), and for I-type sections it also
            ' applies a web reduction.
            If MyS.WebIsCompact > 1 Or MyS.FlangeIsCompact > 1 Then
                Lamda = (KL_over_r / (Math.PI)) * (MyS.Fy / MyS.E) ^ 0.5
                If Lamda <= 1.5 Then
                    FcrAA = ((0.658) ^ (Lamda ^ 2) * MyS.Fy)
                    If FcrAA <= Fcr Then
                        Fcr = FcrAA
                        MyEQ = "LRFD 2nd: E2-2"
                    End If
                Else
                    FcrAA = (0.877 / (Lamda ^ 2)) * MyS.Fy
                    If FcrAA <= Fcr Then
                        Fcr = FcrAA
                        MyEQ = "LRFD 3rd: E2-3"
                    End If
                End If
                If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                    'Web buckling reduction
                    Dim AAA As Double
                    Dim QA As Double
                    ' AAA is the web ratio (D − 2k)/tw scaled by √(Fy/E). QA is clamped to the
                    ' range 0–1. For example, (D−2k)/tw = 40 with Fy=50 gives AAA ≈ 1.66 and QA ≈
                    ' 0.958. A ratio of 20 would give 1.15, which is clamped to 1, so the stress
                    ' is never increased.
                    AAA = ((MyS.D - (2 * MyS.k)) / MyS.tw) * Math.Sqrt(MyS.Fy / MyS.E)
                    QA = (1 - (AAA / 5.7)) / (0.74)
                    QA = Math.Min(Math.Max(QA, 0.0#), 1.0#)
                    Fcr = Fcr * QA
                    MyEQ = MyEQ & ", Slender section App. B5.1"
                End If
            End If
            ' The controlling Fcr is multiplied by the compression resistance factor 0.85, so the
            ' result is a design stress, not a nominal one.
            Return Fcr * 0.85
        End Function 'LRFD_3
        ''' <summary>
        ''' Returns 0.9·Fy as the tension design stress. No other section property is used.
        ''' </summary>
        Public Function Fu_Tens_LRFD_3(ByRef MyS As SteelBeam)
            ' Purpose:    Calculate the controlling tension design stress or allowable stress.
            Return (MyS.Fy * 0.9)
        End Function
        ''' <summary>
        ''' Returns the X-axis design moment as RbX·Mnx/12, in kip-ft. Mnx starts at zero and is set
        ''' by the branch that matches MyS.Type and the flexural compactness flags. For I-shapes,
        ''' each later buckling check can only lower Mnx.
        ''' </summary>
        Public Function MuX_LRFD_3(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String) As Double
            ' Purpose:    Calculate the controlling flexural design moment.
            Dim Mpx, Mnx, Mn As Double
            Dim Lr As Double ' moment at onset of yielding, kip-in
            Dim LrA As Double ' feet
            Dim Lp ' inches
            Dim FL As Double
            Dim ham As Double
            Dim FCRLTB As Double
            Dim FCRLTBA As Double
            Dim MnFLB As Double
            Dim ho As Double
            Dim c As Integer
            Dim Bf1, Bf2, Bf3, Bf4, Bf5, BF6, BF7 As Double
            Dim _16_7FLTBCheck, LTBB, LTBBA As Double
            Dim AA, B, Fcr, KLrL, lamg, lamr5 As Double
            Dim PI As Double
            Dim c_ As Double
            Dim f_L_ As Double

            ' FL is a fixed 10 ksi that is subtracted from Fy (f_L_ = Fy − 10). This difference
            ' sets the moment Lr and several slenderness limits below.
            FL = 10
            Dim Fb As Double ' allowable tensile stress in yield, or 0.45 Fy

            'Design variables of W shape
            Dim D, bf, tw, tf, h As Double
            Dim Sx, Sy As Double

            'To be entered once sectional property of member is known
            Dim Fnt As Double '?Fn?
            Dim Fn As Double '?Fn?
            Dim P As Double ' ultimate Axial load in kips
            Dim Pa As Double 'Axial load kips
            Dim FAA As Double

            'Constants
            Dim E As Double ' Shear modulus
            ' This local E is used together with MyS.E as a second material constant in the
            ' torsional terms (E·J). It is separate from the section's E.
            E = 11200

            Dim phi As Double ' Resistance faction
            phi = 0.9
            Dim Fw As Double 'Stress shear in filet weld
            Dim L As Double ' Shear lag distance
            Dim EE As Double 'eccentricity
            '########-MUX MY-Y-######
            Dim TSX5 As Double
            Dim Y_L_F As Double
            Dim Y_BAR_L_F_ As Double

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                'W-beam or I-Beam or custom section

                Mpx = (MyS.Zxx * MyS.Fy) ' moment of plasticity Zxx*Fy
                Mn = MyS.Sxx * MyS.Fy ' Moment of nominal Mn
                f_L_ = MyS.Fy - FL
                ' Lr is a moment, Sxx·(Fy − 10), and is used as the lower end of the linear
                ' interpolations. For example, Sxx=88 and Fy=50 give 3520 kip-in.
                Lr = MyS.Sxx * f_L_
                Bf1 = (MyS.bf / (2.0# * MyS.tf))
                LTBBA = (0.38 * (MyS.E / MyS.Fy) ^ 0.5)
                LTBB = (0.83 * ((MyS.E / MyS.Fy) ^ 0.5))
                If MyB.Cb = 1.0# Then
                    ' Bf2 = 1.76·rY·√(E/Fy), converted from inches to feet so it can be compared
                    ' with Lb, which is in feet.
                    Bf2 = 1.76 * MyS.rY * ((MyS.E / MyS.Fy) ^ 0.5)
                    Bf2 = Bf2 / 12

                    ' Bf3 and Bf4 are the torsional factors reused later by the lateral-torsional
                    ' check. LrA, the limiting length, is derived from them and converted to feet.
                    Bf3 = Math.PI / MyS.Sxx * Math.Sqrt(MyS.E * E * MyS.J * MyS.A / 2)
                    Bf4 = 4.0# * (MyS.Cw / MyS.Iyy) * ((MyS.Sxx / (E * MyS.J)) ^ 2)
                    Bf5 = Math.Sqrt(1.0# + (Bf4 * (f_L_ ^ 2)))
                    LrA = MyS.rY * Bf3 / f_L_ * Math.Sqrt(1.0# + Bf5)
                    'convert to feet
                    LrA = LrA / 12

                Else

                    ' The Cb ≠ 1 branch repeats the Bf2, Bf3, Bf4 and LrA calculations and then
                    ' derives extra length limits. Of these, only FCRLTBA is read later, by the
                    ' noncompact branch.
                    Bf2 = 1.76 * MyS.rY * ((MyS.E / MyS.Fy) ^ 0.5)
                    Bf2 = Bf2 / 12

                    f_L_ = MyS.Fy - FL
                    Bf3 = Math.PI / MyS.Sxx * Math.Sqrt(MyS.E * E * MyS.J * MyS.A / 2)
                    Bf4 = 4.0# * (MyS.Cw / MyS.Iyy) * ((MyS.Sxx / (E * MyS.J)) ^ 2)
                    Bf5 = Math.Sqrt(1.0# + (Bf4 * (f_L_ ^ 2)))
                    LrA = MyS.rY * Bf3 / f_L_ * Math.Sqrt(1.0# + Bf5)
                    LrA = LrA / 12

                    ' The limiting length is interpolated between Bf2 and LrA using Cb. If the
                    ' result exceeds LrA, it is recomputed using Mpx/(Cb·Sxx) as the stress.
                    FCRLTB = Bf2 + ((LrA - Bf2) * phi * Mpx * (MyB.Cb - 1.0#) / (MyB.Cb * (phi * Mpx - phi * Lr)))
                    If FCRLTB > LrA Then
                        'not to exceed Lr
                        Bf5 = Math.Sqrt(1.0# + (Bf4 * ((Mpx / (MyB.Cb * MyS.Sxx)) ^ 2)))
                        FCRLTB = MyB.Cb * MyS.Sxx * MyS.rY * Bf3 / Mpx * Math.Sqrt(1.0# + Bf5)
                    End If

                    ' MnFLB interpolates between Mpx and Lr according to where b/(2tf) falls
                    ' between 0.38√(E/Fy) and 0.83√(E/Fy). FCRLTBA is then the length at which
                    ' that moment is reached.
                    MnFLB = Mpx - (Mpx - Lr) * (Bf1 - LTBBA) / (LTBB - LTBBA)

                    FCRLTBA = Bf2 + (LrA - Bf2) * (Mpx - MnFLB) / (Mpx - Lr)
                    _16_7FLTBCheck = FCRLTBA + (LrA - Bf2) * (MnFLB * (MyB.Cb - 1.0#) / (MyB.Cb * (Mpx - Lr)))

                    If _16_7FLTBCheck > LrA Then _16_7FLTBCheck = FCRLTB

                End If

                ' When both flexural flags are 0, the compact path runs. When either flag is 1,
                ' the noncompact path runs. If neither condition holds (for example, a flag of 2
                ' with no 1), Mnx keeps its default of zero, and the later checks, which only
                ' lower Mnx, leave it at zero.
                If MyS.WebIsCompactB = 0 And MyS.FlangeIsCompactB = 0 Then
                    If MyB.Lb <= LrA Then
                        ' Linear interpolation on Lb, times Cb, capped at Mpx. Example: Zxx=100,
                        ' Sxx=88, Fy=50 give Mpx=5000 and Lr=3520. With Bf2=7 ft, LrA=20 ft and
                        ' Lb=13.5 ft, the fraction is 0.5, so Mnx = 5000 − 1480·0.5 = 4260 kip-in
                        ' when Cb=1.
                        Bf5 = MyB.Cb * (Mpx - (Mpx - Lr) * (MyB.Lb - Bf2) / (LrA - Bf2))
                        Mnx = Math.Min(Bf5, Mpx)
                        MyEQ = "LRFD 3rd: F1-2 Compact Lb<= Lr= " & Math.Round(LrA, 2) & " ft"
                    ElseIf MyB.Lb > LrA Then
                        ' Elastic range: Cb·(π/Lb)·√(E·Iyy·E·J + Iyy·Cw·(π·E/Lb)²), with Lb in
                        ' inches. The local E supplies the second modulus, and the result is
                        ' capped at Mpx.
                        Fcr = MyS.E * MyS.Iyy * E * MyS.J + MyS.Iyy * MyS.Cw * (Math.PI * MyS.E / (MyB.Lb * 12)) ^ 2
                        Bf5 = MyB.Cb * (Math.PI / (MyB.Lb * 12)) * Math.Sqrt(Fcr)
                        MyEQ = "LRFD 3rd: F1-13 Compact Lb> Lr= " & Math.Round(LrA, 2) & " ft"
                        Mnx = Math.Min(Bf5, Mpx)
                    End If
                ElseIf MyS.WebIsCompactB = 1 Or MyS.FlangeIsCompactB = 1 Then
                    If MyB.Lb <= LrA Then
                        ' The interpolation starts from FCRLTBA instead of Bf2. When Cb equals 1,
                        ' FCRLTBA was never assigned and keeps its default of zero.
                        Bf5 = MyB.Cb * (Mpx - (Mpx - Lr) * (MyB.Lb - FCRLTBA) / (LrA - FCRLTBA))
                        Mnx = Math.Min(Bf5, Mpx)
                        MyEQ = "LRFD 3rd: F1-2 Non Compact Lb<= Lr= " & Math.Round(LrA, 2) & " ft"
                    ElseIf MyB.Lb > LrA Then
                        Fcr = MyS.E * MyS.Iyy * E * MyS.J + MyS.Iyy * MyS.Cw * (Math.PI * MyS.E / (MyB.Lb * 12)) ^ 2
                        Bf5 = MyB.Cb * (Math.PI / (MyB.Lb * 12)) * Math.Sqrt(Fcr)
                        MyEQ = "LRFD 3rd: F1-13Non Compact Lb> Lr= " & Math.Round(LrA, 2) & " ft"
                        Mnx = Math.Min(Bf5, Mpx)
                    End If
                End If

                'Lateral torsional buckling
                Bf1 = MyB.Lb * 12 / MyS.rY
                ' Here Bf1 is the slenderness Lb·12/rY. LTBB is rebuilt from Bf3 and Bf4 rather
                ' than from Bf5, because Bf5 may have been overwritten above.
                LTBBA = 1.76 * (MyS.E / MyS.Fy) ^ 0.5
                LTBB = Bf3 / f_L_ * Math.Sqrt(1.0# + Math.Sqrt(1.0# + Bf4 * f_L_ ^ 2))
                If LTBBA < Bf1 And Bf1 <= LTBB Then
                    Bf5 = MyB.Cb * (Mpx - (Mpx - Lr) * (Bf1 - LTBBA) / (LTBB - LTBBA))
                    If Bf5 < Mnx Then
                        MyEQ = "LRFD 3rd: Eq. MnX A-F1-2 Lat. Torsional Buckling"
                        Mnx = Bf5
                    End If
                End If
                ' For slenderness above LTBB, an elastic critical stress is computed from Bf3, Bf4
                ' and Cb and multiplied by Sxx. It replaces Mnx only if the result is smaller.
                If Bf1 > LTBB Then
                    Fcr = MyB.Cb * Bf3 * Math.Sqrt(2.0#) / Bf1 * Math.Sqrt(1.0# + Bf3 * Bf3 * Bf4 / (2.0# * Bf1 ^ 2))
                    Bf5 = Fcr * MyS.Sxx
                    If Bf5 < Mnx Then
                        MyEQ = "LRFD 3rd: Eq. MnX A-F1-4 Lat. Torsional Buckling"
                        Mnx = Bf5
                    End If
                End If

                'Local flange buckling
                Bf1 = MyS.bf / (2.0# * MyS.tf)
                ' Flange limits for Fy=50, E=29000: 0.38·√580 ≈ 9.15 and 0.83·√(29000/40) ≈ 22.35.
                ' A b/(2tf) ratio between these is interpolated; a ratio above 22.35 uses
                ' 0.69·E/ratio².
                LTBBA = 0.38 * (MyS.E / MyS.Fy) ^ 0.5
                LTBB = 0.83 * (MyS.E / f_L_) ^ 0.5
                If LTBBA < Bf1 And Bf1 <= LTBB Then
                    Bf5 = MyB.Cb * (Mpx - (Mpx - Lr) * (Bf1 - LTBBA) / (LTBB - LTBBA))
                    If Bf5 < Mnx Then
                        MyEQ = "LRFD 3rd: Eq. MnX A-F1-2 Local Flange Buckling"
                        Mnx = Bf5
                    End If
                End If
                If Bf1 > LTBB Then
                    Fcr = 0.69 * MyS.E / Bf1 ^ 2
                    Bf5 = Fcr * MyS.Sxx
                    If Bf5 < Mnx Then
                        MyEQ = "LRFD 3rd: Eq. MnX A-F1-4 Local Flange Buckling"
                        Mnx = Bf5
                    End If
                End If

                'Local web buckling
                Bf1 = (MyS.D - 2.0# * MyS.k) / MyS.tw
                ' Web limits for Fy=50: 3.76·√580 ≈ 90.6 and 5.7·√725 ≈ 153.5. Only the range
                ' between the two limits lowers Mnx. Above 153.5, no web reduction is applied
                ' here.
                LTBBA = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
                LTBB = 5.7 * (MyS.E / f_L_) ^ 0.5
                If LTBBA < Bf1 And Bf1 <= LTBB Then
                    Bf5 = MyB.Cb * (Mpx - (Mpx - Lr) * (Bf1 - LTBBA) / (LTBB - LTBBA))
                    If Bf5 < Mnx Then
                        MyEQ = "LRFD 3rd: Eq. MnX A-F1-2 Local Web Buckling"
                        Mnx = Bf5
                    End If
                End If

            End If ' If Type =0 (W-beam)

            ' Pipe and tube path, based on D/tP. For Fy=50 and E=29000 the limits are about 41.4
            ' (0.0714·E/Fy), 179.2 (0.309·E/Fy) and 259.8 (0.448·E/Fy). Past the last limit, Mnx
            ' is set to zero.
            If MyS.Type = 1 Or MyS.Type = 2 Then ' for pipe asd Hollow
                ' typical pipe or tube of diamter D wall t
                Bf1 = MyS.D / MyS.tP
                LTBB = 0.309 * MyS.E / MyS.Fy
                LTBBA = 0.0714 * MyS.E / MyS.Fy
                Bf5 = 0.448 * MyS.E / MyS.Fy
                If Bf1 > Bf5 Then
                    Mnx = 0.0
                    MyEQ = "LRFD 3rd: Pipe Section Lamda>limit Lamda Pg. 16.2-4"
                Else
                    If Bf1 <= LTBBA Then
                        Mnx = MyS.Fy * MyS.Zxx
                        MyEQ = "LRFD 3rd: Mnx Lamda < LamdaP Eq 5.1-1 pg 16.2-6"
                    ElseIf (Bf1 > LTBBA And Bf1 <= LTBB) Then
                        ' Middle range: (0.0207·E/((D/t)·Fy) + 1)·Fy·Sxx. Example: D/t=100, Fy=50
                        ' gives 0.12 + 1, so Mnx = 1.12·Fy·Sxx.
                        Mnx = ((0.0207 * MyS.E / ((MyS.D * MyS.Fy) / (MyS.tP)) + 1.0#) * MyS.Fy * MyS.Sxx)
                        MyEQ = "LRFD 3rd: Mnx LamdaP < Lamda < LamdaR Eq 5.1-2 pg 16.2-6"
                    ElseIf (Bf1 > LTBB And Bf1 <= Bf5) Then
                        Mnx = (0.33 * MyS.E * MyS.Sxx) / (MyS.D / MyS.tP)
                        MyEQ = "LRFD 3rd: Mnx Lamda > LamdaR Eq 5.1-3 pg 16.2-7"
                    End If
                End If
            End If

            ' Divides by 12 to convert the kip-in moment to kip-ft, then applies the code's RbX
            ' factor. If MyS.Type matches neither path, Mnx remains zero.
            MuX_LRFD_3 = MyC.RbX * Mnx / 12#


        End Function
        ''' <summary>
        ''' Minor-axis counterpart of MuX_LRFD_3. It starts from Mpy = Fy·max(Zyy, Syy), lowers it
        ''' through flange and web local buckling, and returns RbY·Myy/12 in kip-ft. There is no
        ''' lateral-torsional step.
        ''' </summary>
        Public Function MuY_LRFD_3(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String) As Double
            Dim Mpy, Mny As Double
            Dim Mn As Double
            Dim FL As Double
            Dim FL_ As Double()
            Dim LrF As Double()
            Dim LrS As Double()
            Dim Ham As Double
            Dim FLTB As Double
            Dim FLTBA As Double
            Dim c As Integer
            Dim Bf1, Bf1Yy, Bf1Yya, Bf2, Bf3, Bf4, Bf5, BF6, BF7, Bf1FF As Double
            Dim _16_7FLTBCheck, LTBB, LTBBA As Double
            Dim Yn, PI, c_, f_L_, P, Pa As Double

            Dim Myy, Syy As Double


            FL = 10
            Dim Fb As Double ' allowable tensile stress in yield, or 0.45 Fy


            Dim tf As Double
            Dim tw As Double
            Dim Tw_beyondkline As Double
            Dim h As Double

            'To be entered once sectional property of member is known
            Dim Fnt As Double '?Fn?
            Dim Fn As Double '?Fn?

            'Constants
            Dim E As Double ' Shear modulus
            E = 11200


            Dim phi As Double ' Resistance faction
            Dim Fw As Double 'Stress shear in filet weld
            Dim L As Double ' Shear lag distance
            Dim EE As Double 'eccentricity
            '########-MUX MY-Y-######
            Dim TSX, TSX5 As Double
            Dim Y_L_F As Double
            Dim Y_BAR_L_F_ As Double


            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                'W-beam or I-Beam or custom section, Minor-Axis Check
                Mpy = Math.Max(MyS.Zyy, MyS.Syy) * MyS.Fy
                Dim Mfac As Double = 1
                Mny = Mfac * MyS.Fy * MyS.Syy
                f_L_ = MyS.Fy - FL

                Bf1 = MyS.bf / (2.0# * MyS.tf)
                Bf1Yya = 0.38 * ((MyS.E / MyS.Fy) ^ 0.5)
                Bf1Yy = 0.83 * ((MyS.E / f_L_) ^ 0.5)
                ' Myy starts at Mpy and is replaced only by smaller values. Mny = Fy·Syy serves as
                ' the lower end of the interpolations.
                Myy = Mpy
                MyEQ = "LRFD 3rd: Mny = Mpz Lamda < LamdaP"

                If Bf1Yya < Bf1 And Bf1 <= Bf1Yy Then
                    Pa = MyB.Cb * (Mpy - (Mpy - Mny) * (Bf1 - Bf1Yya) / (Bf1Yy - Bf1Yya))
                    If Pa < Myy Then
                        MyEQ = "LRFD 3rd: Eq. Mny A-F1-2 Local Flange Buckling"
                        Myy = Pa
                    End If
                End If
                If Bf1 > Bf1Yy Then
                    FLTB = (0.69 * MyS.E) / (Bf1 ^ 2)
                    Pa = FLTB * MyS.Syy
                    If Pa < Myy Then
                        MyEQ = "LRFD 3rd: Eq. Mny A-F1-4 Local Flange Buckling"
                        Myy = Pa
                    End If
                End If
                ' The web check is skipped when the first two letters of Section, uppercased, are
                ' "HP". Substring(0, 2) throws if Section has fewer than two characters and fails
                ' if Section is Nothing. In either branch a line is appended to MyEQ recording the
                ' outcome.
                If StrComp(MyS.Section.Substring(0, 2).ToUpper, "HP") <> 0 Then
                    Bf1 = ((MyS.D - (2.0# * MyS.k)) / MyS.tw)
                    Bf1Yya = 3.76 * ((MyS.E / MyS.Fy) ^ 0.5)
                    Bf1Yy = 5.7 * ((MyS.E / f_L_) ^ 0.5)

                    If Bf1Yya < Bf1 And Bf1 <= Bf1Yy Then
                        Pa = MyB.Cb * (Mpy - (Mpy - Mny) * (Bf1 - Bf1Yya) / (Bf1Yy - Bf1Yya))
                        If Pa < Myy Then
                            MyEQ = "LRFD 3rd: Eq. MnX A-F1-2 Local Web Buckling"
                            Myy = Pa

                        End If

                    End If
                    MyEQ = MyEQ & vbCrLf & "LOCAL WEB BUCKLING IN Y-Y EXAMINED"
                Else
                    MyEQ = MyEQ & vbCrLf & "LOCAL WEB BUCKLING IN Y-Y DOES NOT APPLY HP-SECTION"
                End If
            End If


            ' Same D/tP ranges as the X-axis pipe path, using Zyy and Syy instead of Zxx and Sxx.
            If MyS.Type = 1 Or MyS.Type = 2 Then ' for pipe asd Hollow
                ' typical pipe or tube of diamter D wall t
                Bf1 = MyS.D / MyS.tP
                Bf1Yy = 0.309 * MyS.E / MyS.Fy
                Bf1Yya = 0.0714 * MyS.E / MyS.Fy
                Pa = 0.448 * MyS.E / MyS.Fy
                If Bf1 > Pa Then
                    Myy = 0.0
                    MyEQ = "LRFD 3rd: Pipe Section Lamda>limit Lamda Pg. 16.2-4"
                Else
                    If Bf1 <= Bf1Yya Then
                        Myy = MyS.Fy * MyS.Zyy
                        MyEQ = "LRFD 3rd: Mny Lamda < LamdaP Eq 5.1-1 pg 16.2-6"
                    ElseIf (Bf1 > Bf1Yya And Bf1 <= Bf1Yy) Then
                        Myy = ((0.0207 * MyS.E / ((MyS.D * MyS.Fy) / (MyS.tP)) + 1.0#) * MyS.Fy * MyS.Syy)
                        MyEQ = "LRFD 3rd: Mny LamdaP < Lamda < LamdaR Eq 5.1-2 pg 16.2-6"
                    ElseIf (Bf1 > Bf1Yy And Bf1 <= Pa) Then
                        Myy = (0.33 * MyS.E * MyS.Syy) / (MyS.D / MyS.tP)
                        MyEQ = "LRFD 3rd: Mny Lamda > LamdaR Eq 5.1-3 pg 16.2-7"
                    End If

                End If
            End If
            MuY_LRFD_3 = MyC.RbY * Myy / 12.0#
        End Function
        ''' <summary>
        ''' Returns the interaction ratio for P, Mx and Myy. MyB.Pa, MyB.MaX and MyB.MaY must
        ''' already hold the capacities, and Mx and Myy must use the same units as MaX and MaY. If
        ''' any capacity is zero, the Double division yields Infinity or NaN.
        ''' </summary>
        Public Function Check_SteelBeam_LRFD_3(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, P As Double, Mx As Double, Myy As Double) As Double


            Dim FuT As Double ' ultimate Axial load in kips
            Dim PaT As Double 'Axial load kips
            Dim MuXT As Double
            Dim MuYT As Double
            Dim fat, fbxt, fbyt, RATIO, TSRATIO As Double

            FuT = MyS.A * MyS.Fy

            PaT = Math.Abs(P / MyS.A)
            MuXT = Math.Abs(Mx * 12 / MyS.Sxx)
            MuYT = Math.Abs(Myy * 12 / MyS.Syy)

            ' Each demand/capacity ratio takes absolute values, so the sign of the load has no
            ' effect on the check.
            fat = Math.Abs(P / MyB.Pa)
            fbxt = Math.Abs(Mx) / MyB.MaX
            fbyt = Math.Abs(Myy) / MyB.MaY
            ' Branching on fat. Example: fat=0.4, fbxt=0.3, fbyt=0.1 gives 0.4 + (8/9)·0.4 ≈
            ' 0.756.
            If fat >= 0.2 And fat <= 1.0# Then
                ' LRFD method

                TSRATIO = fat + 8.0# * fbxt / 9.0# + 8.0# * fbyt / 9.0#
                MyEQ = "Pu/f Pn>= 0.2 LRFD-3 H1-1a"
            ElseIf fat < 0.2 Then

                ' LRFD method

                TSRATIO = (fat / 2.0#) + fbxt + fbyt
                ' Below 0.2 the axial term is halved. Example: 0.1/2 + 0.5 + 0.2 = 0.75.
                MyEQ = "Pu/f Pn< 0.2 LRFD-3 H1-1b"
            Else
                ' A fat above 1.0 gives a plain sum and a warning label instead of an interaction
                ' equation.
                TSRATIO = fat + fbxt + fbyt
                MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
            End If


            Return TSRATIO


        End Function


        ''' <summary>
        ''' Builds the text report in MyResult and appends calculation rows to MyCalc. Along the way
        ''' it stores the axial capacity, both bending capacities and the rounded combined ratio on
        ''' MyB.
        ''' </summary>
        Sub LRFD_13_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyCalc As List(Of String), ByRef MyI As ProjectInformation)
            Dim EQ As String
            Dim ICF As Integer
            Dim tmpStr, txt As String
            Dim tslg_fa, TSLG_FBXX, TSLG_FBYY As Double
            Dim tmpStr2 As String
            EQ = ""
            tmpStr = ""
            txt = ""
            tmpStr2 = ""
            ' The sign of P/A decides the path below: zero or positive is treated as compression,
            ' negative as tension. For the bending stresses, live and dead-load moments are added
            ' as absolute values and multiplied by 12 to give kip-in.
            tslg_fa = MyL.P / MyS.A '
            TSLG_FBXX = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12.0# / MyS.Sxx 'convert to inches
            TSLG_FBYY = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12.0# / MyS.Syy 'in
            tmpStr2 = "Axial stress: fa= P/A = " & Math.Round(MyL.P, MyI.RoundF) & "/" & Math.Round(MyS.A, MyI.RoundA) & "= " & Math.Round(tslg_fa, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            ' Each row is wrapped as <row><c><x v='…'/></c></row>. The text is inserted without
            ' escaping, so a quote character in it would end the attribute value.
            MyCalc.Add("<row><c><x v='" & tmpStr2 & "'/></c></row>")
            tmpStr2 = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & Math.Round(Math.Abs(MyL.Mx), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MxDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(TSLG_FBXX, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyCalc.Add("<row><c><x v='" & tmpStr2 & "'/></c></row>")
            tmpStr2 = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & Math.Round(Math.Abs(MyL.Myy), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MyDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(TSLG_FBYY, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
            MyCalc.Add("<row><c><x v='" & tmpStr2 & "'/></c></row>")
            tmpStr = "SECTION: " & MyS.DES & vbCrLf
            If MyS.Type = 0 Then tmpStr = tmpStr & "Section is W or I beam" & vbCrLf
            If MyS.Type = 1 Then tmpStr = tmpStr & "Section is pipe" & vbCrLf
            If MyS.Type = 2 Then tmpStr = tmpStr & "Section is hollow" & vbCrLf
            If MyS.IsCustom = True Then tmpStr = tmpStr & "Section is custom" & vbCrLf
            MyCalc.Add("<row><c><x v='" & tmpStr & "'/></c></row>")
            ' The section name is appended after the MyCalc row was added, so it appears only in
            ' the text report.
            tmpStr = tmpStr & MyS.Section & vbCrLf
            txt = txt & tmpStr & vbCrLf


            tmpStr = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            MyCalc.Add("<row><c><x v='" & tmpStr & "'/></c></row>")
            txt = txt & tmpStr & vbCrLf

            ' Check_KLR receives MyB before any capacity routine runs. The text it returns goes
            ' directly into the report.
            tmpStr = Check_KLR(MyS, MyL, MyB) '=> copy results to Mybeam-Check
            txt = txt & tmpStr

            'LRFD-3rd Check for local buckling
            ICF = LRFD_13_IsCompact(MyS, Math.Max(tslg_fa, 0), MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB, MyCalc)



            ' These Select blocks read the four compactness flags after LRFD_13_IsCompact has run.
            ' For that call, a tension stress is passed as zero through Math.Max. A flag outside
            ' 0–2 leaves tmpStr unchanged, so the previous line is repeated.
            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                Select Case MyS.WebIsCompact
                    Case 0 : tmpStr = "Section has compact web in compression"
                    Case 1 : tmpStr = "Section has noncompact web in compression"
                    Case 2 : tmpStr = "Section has slender web in compression"
                End Select
                txt = txt & tmpStr & vbCrLf

                Select Case MyS.WebIsCompactB
                    Case 0 : tmpStr = "Section has compact web in flexure"
                    Case 1 : tmpStr = "Section has noncompact web in flexure"
                    Case 2 : tmpStr = "Section has slender web in flexure"
                End Select
                txt = txt & tmpStr & vbCrLf
                Select Case MyS.FlangeIsCompact
                    Case 0 : tmpStr = "Section has compact flange in compression"
                    Case 1 : tmpStr = "Section has noncompact flange in compression"
                    Case 2 : tmpStr = "Section has slender flange in compression"
                End Select
                txt = txt & tmpStr & vbCrLf

                Select Case MyS.FlangeIsCompactB
                    Case 0 : tmpStr = "Section has compact flange in flexure"
                    Case 1 : tmpStr = "Section has noncompact flange in flexure"
                    Case 2 : tmpStr = "Section has slender flange in flexure"
                End Select
                txt = txt & tmpStr & vbCrLf
            End If

            If MyS.Type = 1 Then
                Select Case MyS.WebIsCompact
                    Case 0 : tmpStr = "Pipe is compact"
                    Case 1 : tmpStr = "Pipe is noncompact"
                    Case 2 : tmpStr = "Pipe is slender"
                End Select
                txt = txt & tmpStr & vbCrLf
            End If
            If tslg_fa >= 0.0# Then
                txt = txt & "Axial Compression Stress, fa= " & Math.Round(Math.Abs(tslg_fa), 2) & " ksi" & vbCrLf
            Else
                txt = txt & "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(tslg_fa), 2) & " ksi" & vbCrLf
            End If

            txt = txt & "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(TSLG_FBXX), 2) & " ksi" & vbCrLf
            txt = txt & "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(TSLG_FBYY), 2) & " ksi" & vbCrLf

            ' MyB.Pa is set here, before the combined check that receives MyB. The compression
            ' path passes the positive fa to the capacity routine.
            If tslg_fa >= 0.0# Then
                'limit state gross section yielding for compression
                MyB.Fa = Fu_Comp_LRFD_13(MyS, MyB, MyC, tslg_fa, EQ, MyCalc)
                MyB.Pa = MyB.Fa * MyS.A
                txt = txt & "Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & EQ & vbCrLf
                MyCalc.Add("<row><c><x v='" & Mod_Math.GREEK_PHI & "P'/><s v='n'/><x v='= F'/><s v='u'/><x v='A'/><s v='st'/><x v='= " & Math.Round(MyB.Pa, 2) & " k'/></c></row>")
            Else
                'limit state in tension
                MyB.Fa = Fu_Tens_LRFD_13(MyS, MyCalc)
                ' In tension, Pa is again the design stress multiplied by the gross area.
                MyB.Pa = MyB.Fa * MyS.A
                txt = txt & "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbCrLf
            End If


            ' EQ is reused by each call in turn, so it is appended to the report immediately after
            ' each call, before the next call overwrites it.
            MyB.MaX = MuX_LRFD_13(MyS, MyB, MyC, EQ, MyCalc)
            txt = txt & "Ult. Bending Cap. fMnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & EQ & vbCrLf

            MyB.MaY = MuY_LRFD_13(MyS, MyB, MyC, EQ, MyCalc)
            txt = txt & "Ult. Bending Cap. fMny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & EQ & vbCrLf
            Dim Mx As Double
            ' The combined check receives the total absolute moments and returns a ratio rounded
            ' to three decimals. For example, 1.0004 becomes 1.0 and is reported as adequate.
            MyB.StressCheck = Math.Round(Check_SteelBeam_LRFD_13(MyS, MyB, MyC, EQ, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL), MyCalc, Mx), 3)
            ' MyB.MaX is overwritten with the value Mx holds after the check. The fMnx line
            ' already written to txt keeps the earlier capacity.
            MyB.MaX = Mx
            ' Only a ratio strictly greater than 1.0 marks the section as inadequate.
            If MyB.StressCheck > 1.0# Then
                tmpStr = ">1.0 Section not adequate."

            Else
                tmpStr = "<=1.0 Section adequate."
            End If
            txt = txt & "Combined Stress Check= " & MyB.StressCheck & " " & tmpStr & " Eq. " & EQ & vbCrLf
            ' MyResult receives the whole report only at the end. Rows added to MyCalc earlier in
            ' the sub stay there even if a later step throws.
            MyResult = txt

        End Sub


    End Class
End Module
End Namespace
