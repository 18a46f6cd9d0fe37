Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Math
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Concrete

    Public Function Mn_Conc_Rect(ByRef SL_1 As ConcreteSection, ByVal TopM As Boolean, ByRef PHI_M As Double, ByRef MyU As Integer) As Double
        'Ignores Concrete in TENSION
        'returns moment in kip-in

        'code assumes POSITIVE moment (stress block at top)
        Dim a1, c1, acomp1, ccol2, aT1, aT2, BB, C, Mnreg, Patrans, Matrans, a2, Mn1 As Double
        Dim SL As New ConcreteSection
        Dim Uconv As ModMain.UnitConversion
        ' Any exception inside the Try leaves Mn1 at zero, so the capacity returned is zero.
        Mn1 = 0.0

        ' MyU is 1-based, and UnitConvert(0) is the base unit set.
        Uconv = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
        SL_1.Copy(SL)
        If MyU > 1 Then SL.ModifyUnits(Uconv, False)
        'ASSUME Positive moment; note flip later for negative moment

        Try 'calculate some general factors

            ' Modular ratio n = Es/Ec, with Es = 29000 ksi and Ec = 57000·√(fc in psi) psi,
            ' divided by 1000 to get ksi. Fc = 4 ksi gives Ec ≈ 3605 ksi and n ≈ 8.04.
            BB = (29000 / (57000 * Sqrt(SL.Fc * 1000) / 1000)) 'n

            If SL_1.UseSingleLayer = False Then
                Select Case TopM
                    Case False  'Negative Moment
                        aT1 = SL.RSbot(0).Ast
                        aT2 = SL.RStop(0).Ast
                        ccol2 = SL.H - SL.RSbot(0).C
                        c1 = SL.RStop(0).C
                    Case True 'Positive Moment
                        aT1 = SL.RStop(0).Ast
                        aT2 = SL.RSbot(0).Ast
                        ccol2 = SL.H - SL.RStop(0).C
                        c1 = SL.RSbot(0).C
                End Select

            Else
                aT1 = SL.RStop(0).Ast
                aT2 = 0.0
                Select Case TopM
                    Case False  'Negative Moment
                        c1 = SL.H - SL.RStop(0).C
                        ccol2 = SL.RStop(0).C
                    Case True
                        ccol2 = SL.H - SL.RStop(0).C
                        c1 = SL.RStop(0).C
                End Select
            End If

            ' Scaling by (n-1)/n means the quadratic below, which multiplies by n, sees the
            ' compression steel as (n-1)·As'. This deducts the concrete the bars displace.
            aT2 = aT2 * (BB - 1) / BB

            ' This is the neutral-axis quadratic b·x²/2 + n(At + As')·x − n(d·At + d'·As') = 0,
            ' doubled. a1 is its positive root, measured from the compression face.
            C = (2 * BB * (aT1 + aT2)) ^ 2 + 4 * SL.Bf * 2 * BB * (ccol2 * aT1 + c1 * aT2)
            a1 = (-2 * BB * (aT1 + aT2) + Sqrt(C)) / (2 * SL.Bf) 'neutral axis

            'strain in tension reinforcement
            'first assume yield and reduce strength if c < 0.003
            Dim ey, eyld, es2 As Double
            ey = SL.Fy / 29000
            eyld = ey

            ' This is the extreme-fibre concrete strain when the tension steel is just at yield,
            ' by similar triangles c/(d − c). Fy = 60 ksi gives εy ≈ 0.00207.
            acomp1 = a1 * ey / (ccol2 - a1)
            es2 = ey * (a1 - c1) / (ccol2 - a1)

            If es2 <= eyld And acomp1 <= 0.003 Then 'case one; tension steel yields, compression steel doesn't

                Patrans = aT1 * SL.Fy
                Matrans = aT2 * SL.Fy * es2 / eyld
                ' β1 is fixed at 0.85 here rather than taken from CONC_B1.
                a2 = 0.85 * a1 'Beta 1
                ' The stress-block force is scaled by the ratio of the actual fibre strain to
                ' 0.003.
                Mnreg = acomp1 / 0.003 * (a2 * 0.85 * SL.Fc * SL.Bf)

            Else  'case two; compression is NOT assumed, tension is reduced

                acomp1 = 0.003
                ey = acomp1 * (ccol2 - a1) / a1
                es2 = acomp1 * (a1 - c1) / a1
                If es2 <= eyld And ey <= eyld Then 'case one B
                    Patrans = ey * aT1 * SL.Fy / eyld
                    Matrans = aT2 * SL.Fy * es2 / eyld
                    a2 = 0.85 * a1 'Beta 1
                    Mnreg = acomp1 / 0.003 * (a2 * 0.85 * SL.Fc * SL.Bf)

                Else  'case three A and B: both the tension and compression steel are yielding
                    'note that this formula WORKS since es2 is the same as for A or B depending.
                    es2 = eyld
                    ey = (ccol2 - a1) * es2 / (a1 - c1)
                    acomp1 = a1 * es2 / (a1 - c1)
                    If ey <= eyld And acomp1 <= 0.003 Then 'case three B

                        Patrans = ey * aT1 * SL.Fy / eyld
                        Matrans = aT2 * SL.Fy * es2 / eyld
                        a2 = 0.85 * a1 'Beta 1
                        Mnreg = acomp1 / 0.003 * (a2 * 0.85 * SL.Fc * SL.Bf)

                    Else 'case four and five; the compression block is CONTROLLING
                        Patrans = aT1 * SL.Fy
                        a2 = Patrans / (SL.Bf * 0.85 * SL.Fc)

                        ' With Mnreg = T and no compression-steel term, the moment below reduces
                        ' to T·(d − a/2).
                        Mnreg = Patrans
                        Matrans = 0.0
                    End If
                End If
            End If
            ' Moments are taken about the neutral axis: tension steel at (d − c), compression
            ' steel at (c − d'), concrete block at (c − a/2), all in kip-in.
            Mn1 = Patrans * (ccol2 - a1) + (a1 - c1) * Matrans + Mnreg * (a1 - a2 / 2)

            ' Dividing by 12 turns kip-in into kip-ft.
            Mn1 = Mn1 / 12

        Catch

        End Try
        Mn1 = Mn1 * (1 / Uconv.M)
        Mn_Conc_Rect = PHI_M * Mn1

    End Function
    ' ConcreteSection.Type codes by shape, as the slab weight and shear checks name them: the four
    ' flanged (T-beam) shapes 1, 2, 3, 6 and the round ones (4 circular, 7 tube, 8 octagonal),
    ' whose width is their diameter.
    Private Enum CrossSection
        Rectangular = ConcreteSection.Section_Type_Rectangular
        Tee = ConcreteSection.Section_Type_T_beam
        Channel = ConcreteSection.Section_Type_Reversed_T_beam
        Ell = ConcreteSection.Section_Type_G_beam
        Cee = ConcreteSection.Section_Type_Reversed_G_beam
        Circular = ConcreteSection.Section_Type_Circular
        CircularHomo = ConcreteSection.Section_Type_CircularHollow
        CircularSpiral = ConcreteSection.Section_Type_Octagon
    End Enum

    Public Function W_Slab(ByRef S As ConcreteSection, ByVal MyU As Integer, ByRef MyI As ProjectInformation, ByRef g As Double) As Double

        Dim gConv, AREA, c As Double
        ' Area is divided by ConvLD², e.g. 144 when ConvLD is 12.
        c = MyI.ConvLD ^ 2 'K-Ft or m * m
        gConv = g
        ' S.A is used for any shape not listed below.
        AREA = S.A
        Select Case S.Type
            Case CrossSection.Rectangular : AREA = S.H * S.Bf
            Case CrossSection.Tee, CrossSection.Channel, CrossSection.Ell, CrossSection.Cee
                AREA = A_Tbeam(S.Bf, S.Tw, S.Tf, S.H)
        End Select
        W_Slab = AREA * gConv / c
    End Function

    Public Function Ieff_ConcRect(ByRef S As ConcreteSection, ByVal Esteel As Double, ByVal M As Double, ByRef MyU As Integer, ByRef Utemp As UnitConversion) As Double
        'determines the effective moment of inertia per ACI equ. 9-9

        Dim Ig, Yc, Mcrack, Icr, Temp, EsTemp, MTemp As Double
        Dim SL As New ConcreteSection

        ' Base-unit conversion is done on S itself; the copy in SL is restored at the end.
        If MyU >= 2 Then
            S.Copy(SL)
            EsTemp = Esteel
            MTemp = M
            Esteel = Esteel * Utemp.E
            M = M * Utemp.M
            S.ModifyUnits(Utemp, False)
        End If

        Try
            'uncracked moment of inertia
            Icr = I_RectBeamUncracked(S, Esteel, Yc)
            'gross moment of inertia
            Ig = I_rect(S.Bf, S.H)

            ' Mcr = fr·Ig/(H/2)/12 in kip-ft, with fr = 7.5√fc in psi divided by 1000 to get ksi. Fc = 4 gives
            ' fr ≈ 0.474 ksi.
            Mcrack = Ig * Sqrt(S.Fc * 1000) * 7.5 / ((1000 * S.H) / 2) / 12
            If Abs(M) <= Mcrack Then
                Temp = Ig
            Else
                Try
                    If M >= 0 Then
                        Icr = I_RectCrackBot(S, Esteel)
                    Else
                        Icr = I_RectCrackTOP(S, Esteel)
                    End If
                    'ACI eq 9-9
                    Temp = ((Mcrack / Abs(M)) ^ 3) * Ig + (1 - (Mcrack / Abs(M)) ^ 3) * Icr
                    ' Here |M| > Mcrack, so (Mcr/Ma)³ < 1. Mcr/Ma = 0.5 gives 0.125·Ig +
                    ' 0.875·Icr, and the result is capped at Ig.
                    Temp = Min(Temp, Ig)
                Catch ex As Exception
                    Temp = 0.0
                End Try
            End If
        Catch ex As Exception
            Temp = 0.0
        End Try
        If MyU >= 2 Then
            ' This restores the caller's section to its original units.
            SL.Copy(S)
            ' The inertia is converted from base units back to the caller's units.
            Temp *= UnitConvert(0).I / UnitConvert(MyU - 1).I
        End If
        Ieff_ConcRect = Temp
    End Function

    Public Function I_RectBeamUncracked(ByRef S As ConcreteSection, ByVal Esteel As Double, ByRef Yc As Double) As Double
        'returns the moment of inertia about the center of gravity

        'moment of inertia when beam is uncracked
        Dim n, H, B, D1, D2, A1, A2, M_UA, M_A As Double
        n = Esteel / S.E
        H = S.H
        B = S.Bf
        D1 = S.RStop(0).C
        D2 = S.RSbot(0).C

        A1 = S.RStop(0).Ast
        A2 = S.RSbot(0).Ast

        ' First moment is taken about the bottom face. Bars are transformed as (n−1)·As because
        ' their concrete is already counted in B·H.
        M_UA = B * H * H / 2 + A1 * (n - 1) * (H - D1) + A2 * (n - 1) * D2
        M_A = B * H + A1 * (n - 1) + A2 * (n - 1)

        Try
            ' Yc is measured from the bottom face.
            Yc = M_UA / M_A
        Catch ex As Exception
            Yc = H / 2
        End Try

        Dim A, B2 As Double
        ' Concrete is taken about the centroid as two rectangles, above and below Yc.
        A = B * (Yc ^ 3) / 3 + B * ((H - Yc) ^ 3) / 3
        B2 = n * (A2 * (Yc - D2) ^ 2 + A1 * (H - D1 - Yc) ^ 2)

        I_RectBeamUncracked = B2 + A
    End Function

    Public Function M_CrackedRectBeam(ByRef S As ConcreteSection, ByVal Esteel As Double, ByVal M As Double) As Double
        'returns the cracking moment
        Dim fr, MM, Ic, Ycoldum As Double

        fr = Sqrt(S.Fc * 1000) * 7.5 / 1000 'ksi

        Ic = I_RectBeamUncracked(S, Esteel, Ycoldum)

        If M >= 0 Then
            'positive moment (tension on bottom)
            Try
                ' The tension fibre is at the bottom, Yc below the centroid; dividing by 12 gives
                ' kip-ft.
                MM = Ic * fr / Ycoldum / 12
            Catch ex As Exception
                MM = 0.0
            End Try


        Else
            'negative moment
            Try
                ' The tension fibre is at the top, H − Yc above the centroid.
                MM = Ic * fr / (S.H - Ycoldum) / 12
            Catch ex As Exception
                MM = 0.0
            End Try

        End If

        M_CrackedRectBeam = MM
    End Function

    Public Function I_RectCrackBot(ByRef S As ConcreteSection, ByVal Esteel As Double) As Double
        'cracked section that yields the neutral axis

        Dim d1, d2, H, B, n, c1, c2, A, a1, a2, a3 As Double
        d2 = S.RStop(0).C
        d1 = S.RSbot(0).C
        ' H here is the effective depth to the bottom bars.
        H = S.H - d1
        B = S.Bf

        c1 = S.RStop(0).Ast
        c2 = S.RSbot(0).Ast

        Dim Sol1, Sol2 As Double
        n = Esteel / S.E
        a1 = B / 2
        a2 = (n - 1) * c1 + n * c2
        ' Quadratic B/2·x² + [(n−1)As' + n·As]·x − [(n−1)As'·d' + n·As·d] = 0 gives the
        ' neutral-axis depth x from the top.
        a3 = -(n - 1) * d2 * c1 - n * c2 * H
        Dim Test2 As Boolean
        Test2 = Solve_Quadratic(Sol1, Sol2, a1, a2, a3)
        'test if solution exists

        If Test2 Then
            ' The larger root is used; a negative root gives an inertia of 0.
            Sol1 = Max(Sol1, Sol2)
            If Sol1 >= 0 Then
                ' Icr = B·x³/3 + (n−1)As'(x − d')² + n·As(d − x)².
                a1 = B * Sol1 ^ 3 / 3
                a2 = (n - 1) * c1 * (Sol1 - d2) ^ 2
                a3 = n * c2 * (H - Sol1) ^ 2
                A = a1 + a2 + a3
                A = Max(A, 0.0)
            Else
                A = 0.0
            End If
        Else
            A = 0.0
        End If

        I_RectCrackBot = A

    End Function

    Public Function I_RectCrackTOP(ByRef S As ConcreteSection, ByVal Esteel As Double) As Double
        'cracked moment of inertia for a section that cracks at the top NA

        Dim d1, d2, H, B, n, c1, c2, A, a1, a2, a3 As Double
        d1 = S.RStop(0).C
        d2 = S.RSbot(0).C
        H = S.H - d1
        B = S.Bf
        ' This mirrors I_RectCrackBot, with bottom bars as compression steel and top bars as
        ' tension steel.
        c1 = S.RSbot(0).Ast
        c2 = S.RStop(0).Ast
        Dim Sol1, Sol2 As Double
        n = Esteel / S.E
        a1 = B / 2
        a2 = (n - 1) * c1 + n * c2
        a3 = -(n - 1) * d2 * c1 - n * c2 * H
        Dim Test2 As Boolean
        Test2 = Solve_Quadratic(Sol1, Sol2, a1, a2, a3)
        'test if solution exists

        If Test2 Then
            Sol1 = Max(Sol1, Sol2)
            If Sol1 >= 0 Then
                a1 = B * Sol1 ^ 3 / 3
                a2 = (n - 1) * c1 * (Sol1 - d2) ^ 2
                a3 = n * c2 * (H - Sol1) ^ 2
                A = a1 + a2 + a3
                A = Max(A, 0.0)
            Else
                A = 0.0
            End If
        Else
            A = 0.0
        End If

        I_RectCrackTOP = A


    End Function


#Region "Rectangular Column,Wall, Slab"

    Public Function X_PLCentroid_Rect(ByRef S As ConcreteSection) As Double
        'Label Concrete portion of the column as CP

        Dim A1, A2, A_CP, f_down, f_Up As Double

        A1 = S.RStop(0).Ast * S.Fy
        A2 = S.RSbot(0).Ast * S.Fy
        A_CP = 0.85 * S.Fc * S.H * S.Bf 'concrete force in plastic centroid calc.
        f_down = A1 + A_CP + A2
        ' Moments are taken about the bottom bar layer, so the plastic centroid is measured up
        ' from the bottom reinforcement. The bottom bars add no lever term.
        f_Up = A1 * (S.H - S.RStop(0).C - S.RSbot(0).C)
        f_Up += A_CP * (S.H / 2 - S.RSbot(0).C)

        X_PLCentroid_Rect = f_Up / f_down
    End Function

    Public Function eB_RectCol(ByRef S As ConcreteSection, ByRef Pb As Double, ByRef Mb As Double) As Double
        'Calculates the "balance" eccentricity for a rectangular column

        Dim a_s2, As1, c2, c4 As Double
        Dim d2, d1, x_PlasticCentroid As Double
        Dim beta_1, dT2, Pres, MRes As Double
        Dim fY, eY1, ES, TempNum As Double

        a_s2 = S.RSbot(0).Ast
        As1 = S.RStop(0).Ast
        c4 = S.RSbot(0).Ast * S.Fy
        d1 = S.H - S.RSbot(0).C
        d2 = S.RStop(0).C
        x_PlasticCentroid = X_PLCentroid_Rect(S)
        'basically this location is ctop
        dT2 = 87000 * d1 / (S.Fy * 1000 + 87000)

        beta_1 = 0.85

        Pres = 0.85 * S.Fc * S.Bf * beta_1 * dT2
        fY = S.Fy / 29000
        ES = 29000

        TempNum = (dT2 - S.RStop(0).C) * 0.003 / dT2  'maybe limit stain to yield?
        ' Compression steel strain is capped at yield.
        eY1 = Min(TempNum, fY)
        ' Subtracting 0.85·Fc·As' removes the concrete displaced by the compression bars.
        c2 = eY1 * ES * As1 - (0.85 * S.Fc * As1)


        Pb = Pres + c2 - c4 ' axial load at balance point

        ' Lever arms are about the plastic centroid, which is measured from the bottom bars. The
        ' compression face sits d1 above them.
        MRes = Pres * (d1 - beta_1 * dT2 / 2 - x_PlasticCentroid)
        MRes += c2 * (d1 - S.RStop(0).C - x_PlasticCentroid)
        MRes += c4 * (x_PlasticCentroid)

        Dim e As Double
        e = MRes / Pb
        ' Mb comes out in kip-ft because e is in inches.
        Mb = Pb * e / 12

        eB_RectCol = e
    End Function

    Public Function Pu_RectSlab(ByRef S As ConcreteSection, ByRef M As Double, ByRef P As Double, ByRef Mu As Double, ByRef MyU As Integer) As Double


        Dim E, Pn, Phi3 As Double
        Dim PHI_M As Double
        PHI_M = 0.9
        Phi3 = 0.9
        Dim SL As New ConcreteSection
        Dim C, et, c2, m1, m2, p1 As Double
        Dim Uconv As UnitConversion
        S.Copy(SL)
        p1 = P
        m1 = M
        m2 = Mu
        If MyU >= 2 Then Uconv = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
        If MyU >= 2 Then
            SL.ModifyUnits(Uconv, False)
            m1 *= Uconv.M
            m2 *= Uconv.M
            p1 *= Uconv.F
        End If

        Try
            c2 = X_PLCentroid_Rect(SL)

            'IF paxial < 0.002fc then use Phi factor= 0.65
            'If Between 0.002 and 0.005 then use higher
            If P <> 0 Then
                ' Eccentricity is in inches from M in kip-ft. With P = 0 and M ≠ 0, E keeps its
                ' default of 0.
                E = m1 / p1 * 12
            ElseIf P = 0 And M = 0 Then
                E = 0.0
            End If
            'Pn as controled by tension
            Pn = Pn_RectConc(SL, E, m2, et)

            ' φ follows the net tensile strain returned by Pn_RectConc.
            PHI_M = F_Conc(et)
            Phi3 = PHI_M
            Pu_RectSlab = Pn * PHI_M

            ' The returned Mu is factored by the same φ.
            m2 *= Phi3
        Catch ex As Exception

        End Try

        If MyU >= 2 Then
            m2 = m2 * UnitConvert(0).M / UnitConvert(MyU - 1).M
            Pu_RectSlab *= UnitConvert(0).F / UnitConvert(MyU - 1).F
        End If
        Mu = m2
    End Function

    Public Function Pn_RectConc(ByRef S As ConcreteSection, ByVal e As Double, ByRef Mn As Double, ByRef et As Double) As Double
        'returns Pn capacity
        'Mn = Moment capacity at related P (equal to Mu=Pu*e)
        'et=net tensile strength

        '***NOTE: RECT Column--at upper end of et=0.006, 1/4 of physical limit on reality
        'of capacities; ignores section in tension

        Dim AE, PnBal, MnBal, c, PnI_Reg, PnIII_Reg, PnII_Reg As Double

        PnI_Reg = Pn_RegionI_RectConc(S) ' pure compression
        ' et = 0 makes F_Conc return 0.65 for compression-controlled results. Region III sets
        ' 0.006, which makes F_Conc return 0.9.
        et = 0.0 'strength reduction is 0.65 at this point
        AE = eB_RectCol(S, PnBal, MnBal)


        If e < AE Then
            PnII_Reg = Pn_RegionII_RectConc(S, e, Mn, et)
            ' Capacity is capped at the pure-axial value, and Mn is recomputed from e in kip-ft.
            If PnII_Reg > PnI_Reg Then
                PnII_Reg = PnI_Reg
                Mn = PnI_Reg * e / 12
            End If

            c = PnII_Reg


        ElseIf e > AE Then
            PnIII_Reg = Pn_RegionIII_RectConc(S, e, Mn)
            et = 0.006
            If PnIII_Reg > PnI_Reg Then
                PnIII_Reg = PnI_Reg
                Mn = PnI_Reg * e / 12
            End If

            c = PnIII_Reg

        Else
            c = PnBal
            Mn = MnBal
        End If

        Pn_RectConc = c
    End Function

    Public Function Pn_RegionI_RectConc(ByRef S As ConcreteSection) As Double
        'returns a value in kips
        'Pn_RegionI_RectConc is used for PURE AXIAL COMPRESSION ONLY, no Moments are possible (pure axial)
        Dim AP, PnI As Double
        ' Po = 0.85·fc·(Ag − Ast) + fy·Ast, in kips.
        AP = 0.85 * S.Fc * (S.Bf * S.H - S.RSbot(0).Ast - S.RStop(0).Ast)
        PnI = AP + S.Fy * (S.RSbot(0).Ast + S.RStop(0).Ast)
        Pn_RegionI_RectConc = PnI
    End Function

    Public Function Pn_RegionII_RectConc(ByRef S As ConcreteSection, ByRef e As Double, ByRef Mn As Double, ByRef eT As Double) As Double
        'Pn depends on the eccentricity
        'Mn = Mu/PHI depends on the eccentricity
        'et = net tensile strain strength (depends on section which is assumed in this program to be rectangular, uniform, across the section

        Dim TC As Double
        Dim ec As Double = 0.003
        Dim beta_1 As Double = 0.85
        Dim Cc, Ct, Ccomp As Double
        Dim c, Pn1 As Double

        Dim d1 As Double = S.H - S.RSbot(0).C
        Dim d2 As Double = S.RStop(0).C
        Dim X_PlasticCentroid, a1 As Double
        Dim Esteel As Double = 29000

        'several temporary holders for coefficients
        Dim AA, BpC, C1, C2, dT2 As Double

        Dim TempN1, TempN2 As Double

        Dim p_converge As Boolean = False
        Dim EnoughTension As Boolean  'determines if tension steel yields

        Dim cMin As Double = 0.1

        ' MyU = 1 makes CONC_B1 skip unit conversion, so Fc must already be in ksi. This replaces
        ' the 0.85 set above.
        beta_1 = CONC_B1(S.Fc, 1)
        'To Solve cubic form:
        X_PlasticCentroid = X_PLCentroid_Rect(S)
        ' Compression steel is taken at yield, less the concrete it displaces.
        Ct = S.RStop(0).Ast * (S.Fy - 0.85 * S.Fc)

        a1 = Ct * (d1 - d2 - X_PlasticCentroid - e)

        Cc = 0.85 * S.Fc * beta_1 * S.Bf

        Ccomp = Esteel * S.RSbot(0).Ast * ec * (X_PlasticCentroid + e)

        'Negative in cubic formula
        AA = -Cc * beta_1 / 2

        dT2 = d1 - X_PlasticCentroid - e

        BpC = Cc * dT2

        C1 = a1 - Ccomp

        C2 = Ccomp * d1

        TC = AA

        ' Dividing every coefficient by the leading one makes the cubic monic before bisection.
        AA = AA / TC
        BpC = BpC / TC
        C1 = C1 / TC
        C2 = C2 / TC

        ' The bisection tolerance is the larger of 0.1 and d/500.
        cMin = Max(cMin, d1 / 500)
        ' The neutral-axis depth c is searched only between 0 and d.
        c = CUBIC_Bisect(0.0, d1, cMin, AA, BpC, C1, C2, p_converge)


        If p_converge = True Then
            ' Net tensile strain follows from 0.003 at the compression face. c = d/2 gives εt =
            ' 0.003.
            eT = ec * (d1 - c) / c
            If eT > ec And eT < 0.005 Then EnoughTension = True

            TempN1 = S.RSbot(0).Ast * Esteel * eT

            TempN2 = 0.85 * S.Fc * beta_1 * S.Bf * c

            Pn_RegionII_RectConc = TempN2 + Ct - TempN1

            Mn = Pn_RegionII_RectConc * e / 12
        Else 'if no convergence then use the value of the PnI_Reg
            ' Without convergence, the pure-axial capacity is returned, with Mn = e·Po/12.
            Pn1 = Pn_RegionI_RectConc(S)
            Pn_RegionII_RectConc = Pn1
            Mn = e * Pn1 / 12
        End If

    End Function

    Public Function Pn_RegionIII_RectConc(ByRef S As ConcreteSection, ByRef e As Double, ByRef Mn As Double) As Double

        'only valid for NO tension steel
        'unless the extreme tension layer is the bottom layer of tension reinf

        Dim d1, d2, X_pl, beta_1, p, Q1, Q2 As Double

        d1 = S.H - S.RSbot(0).C
        d2 = S.RStop(0).C

        X_pl = X_PLCentroid_Rect(S)

        Dim C1, C2, C3, TC As Double


        ' Here beta_1 holds the ratio fy/(0.85·fc), not the stress-block factor.
        beta_1 = S.Fy / (0.85 * S.Fc)

        p = S.RSbot(0).Ast / (S.Bf * d1)

        Q1 = S.RStop(0).Ast / (S.Bf * d1)

        ' Q2 is the distance from the bottom bars to the load line: plastic centroid plus
        ' eccentricity.
        Q2 = X_pl + e

        C1 = Q1 * (beta_1 - 1) - p * beta_1 + (1 - Q2 / d1)


        C2 = (1 - Q2 / d1) ^ 2

        C3 = 2 * ((Q2 / d1 * (p * beta_1 - Q1 * beta_1 + Q1)) + Q1 * (beta_1 - 1) * (1 - d2 / d1))

        ' A negative discriminant is clamped to zero so Sqrt never receives a negative value.
        TC = C1 + Sqrt(Max(C2 + C3, 0))

        Pn_RegionIII_RectConc = 0.85 * S.Fc * S.Bf * d1 * TC
        Mn = Pn_RegionIII_RectConc * e / 12

    End Function

    Public Function Mu_RectConc(ByRef S As ConcreteSection, ByVal Paxial1 As Double, ByVal BotR As Boolean, ByRef MyU As Integer, ByRef PHI_M As Double) As Double
        'Paxial as ultimate
        'positive moment defined as compression on top
        'negative moment defined as compression on bottom
        'phi_m = effective phi factor for the moment

        'ASSUMES MATERIAL 0=concrete AND 1=STEEL
        '*****
        'Purpose: creates an artificial section, ignores the tension component of concrete because it is valid
        'for bottom reinforcement (spaced at large spacing) & top (closed spacing)

        Dim SS As New ConcreteSection
        Dim Uconv As UnitConversion
        Dim P_new As Double = 0.0
        Dim Mu As Double = 0.0
        Dim c1, C2, c3, Phi1, Phi2 As Double
        Phi1 = 0.9
        Phi2 = 0.9

        Uconv = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
        P_new = Paxial1 'kips


        P_new = P_new * Uconv.F

        S.Copy(SS)
        c3 = P_new


        SS.ModifyUnits(Uconv, False)
        ' Load is rounded to three decimals before the comparisons below.
        P_new = Round(P_new, 3)



        Try
            Dim Pu As Double
            Dim atemp As Double
            Dim ConcretePure As Object

            C2 = 0.005 'sets section as tension controlled
            ' Pn_RectConc overwrites C2 through ByRef, so the 0.005 set above does not survive the
            ' call.
            ConcretePure = Phi1 * Pn_RectConc(SS, 0, c1, C2)
            'need to check pure concrete pure axial compression in concrete FIRST
            If P_new > ConcretePure Then
                Mu = 0.0
            Else
                If BotR = True Then
                    ' Zero or tensile axial load is treated as pure bending.
                    If P_new <= 0.0 Then
                        Mu = Mn_Conc_Rect(SS, False, PHI_M, 1)
                    Else
                        atemp = 0.0
                        Dim e = 0.1
                        Pu = ConcretePure
                        ' Eccentricity grows in 0.1 steps until capacity drops to the applied
                        ' load, and c1 then holds Mn at that eccentricity. The 100·H limit bounds
                        ' the loop.
                        Do Until P_new >= Pu
                            Pu = Pn_RectConc(SS, atemp, c1, C2)
                            atemp = atemp + e
                            If atemp > 100 * S.H Then Exit Do
                        Loop
                        Mu = Phi2 * c1
                    End If
                End If
                If BotR = False Then
                    If P_new <= 0.0 Then
                        Mu = Mn_Conc_Rect(SS, True, PHI_M, 1)
                    Else

                        Dim SSa As New ConcreteSection(0)
                        SS.Copy(SSa)
                        ' The copy swaps the top and bottom layers so the same routine
                        ' handles the other face.
                        SSa.RStop(0) = SS.RSbot(0)
                        SSa.RSbot(0) = SS.RStop(0)
                        atemp = 0.0
                        Dim e = 0.1
                        Pu = ConcretePure
                        Do Until Pu <= P_new
                            Pu = Pn_RectConc(SSa, atemp, c1, C2)
                            atemp = atemp + e
                            If atemp > 100 * S.H Then Exit Do
                        Loop
                        Mu = Phi2 * c1
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Mu *= (1 / Uconv.M)
        Mu_RectConc = Mu
    End Function

    Public Function F_Conc(ByVal et As Double, Optional ByVal n As Integer = 0) As Double
        Select Case n
            Case 0 'moment reduction factor
                If et <= 0.002 Then
                    F_Conc = 0.65
                ElseIf et > 0.002 And et < 0.005 Then
                    ' This is a linear transition; et = 0.004 gives 0.48 + 0.332 = 0.812. The
                    ' endpoints give 0.646 and 0.895, slightly inside 0.65 and 0.9.
                    F_Conc = 0.48 + 83 * et
                ElseIf et >= 0.005 Then
                    F_Conc = 0.9
                End If
            ' Case 1, and any n other than 0, returns 0.
            Case 1 'strength reduction factor for axial only

        End Select
    End Function

    Public Function CONC_B1(ByRef Fc As Double, Optional ByVal MyU As Integer = 1) As Double
        'Calculates the beta factor in compression region
        'uses Fc'
        '*** Parent=concrete.FC

        Dim beta_1, FcTemp As Double
        FcTemp = Fc
        If MyU = 1 Then GoTo Convert_Done

Convert_Now:

        ' Fc is converted to base units only when MyU is not 1.
        FcTemp = FcTemp * UnitConvert(0).fc / UnitConvert(MyU - 1).fc  'Fc

        GoTo Convert_Done

Convert_Done:

        If FcTemp <= 4 Then
            beta_1 = 0.85
        Else


            ' β1 drops 0.05 per ksi above 4 ksi. Fc = 6 ksi gives 0.75, and from 8 ksi up the
            ' value stays at 0.65.
            beta_1 = 0.85 - 0.05 * (FcTemp * 1000 - 4000) / 1000
            beta_1 = Max(beta_1, 0.65)
        End If

        CONC_B1 = beta_1

    End Function
#End Region

#Region "Vcaps-Rect,DB"


    Public Function Vconc_Cap_Rect(ByRef S As ConcreteSection, ByRef Av As Double, ByRef Sv As Double, ByRef Mu As Double, ByRef Vu As Double, ByRef Nu As Double, OptionIncludeAxial As Boolean, OptionIsCircularB As Boolean) As Double
        'first calculates bw*d (per the code all for rectengular and circular)

        'then it calculates the concrete contribution INCLUDING the axial force, which should reduce V_c (shear capacity)
        ' less if tension, more if compression
        'capacity and gives the UPPER LIMIT for max shear capacity assigned to Vn=Vc+Vs

        Dim Vu_temp As Double
        'reference FC
        Dim fc_Reference As Double
        ' Fc is in psi so the √fc terms give lb. The result is divided by 1000 at the end to give
        ' kips.
        fc_Reference = S.Fc * 1000
        Dim d_ As Double
        Dim d_t As Double
        Dim H_ As Double
        Dim At_ As Double
        Dim Vcmax_ As Double
        Dim BW_ As Double
        Dim M_ As Double
        Dim V_ As Double
        Dim AG_ As Double
        Dim x, Vnc_ As Double  'Vnc  = vnc, vnu

        Try
            H_ = S.H
            ' Bf is assigned on the passed section, so the width change persists for the caller.
            If S.Type = CrossSection.Circular Or S.Type = CrossSection.CircularHomo Or S.Type = CrossSection.CircularSpiral Then S.Bf = S.H

            'Find the upper limit cap for shear via 11.3.2.1

            If Vu >= 0 Then
                ' Positive shear takes d and the steel ratio from the bottom bars; negative shear
                ' takes them from the top bars.
                d_ = S.H - S.RSbot(0).C
                d_t = S.RSbot(0).Ast
                At_ = d_t / (S.Bf * d_)
            Else
                d_ = S.H - S.RStop(0).C
                d_t = S.RStop(0).Ast
                At_ = d_t / (S.Bf * d_)
            End If

            BW_ = S.Bf * d_
            AG_ = S.Bf * S.H
            ' For circular sections, the gross area comes from S.A and the steel ratio uses the
            ' top bars over the gross area.
            If OptionIsCircularB = True Then
                AG_ = S.A
                d_ = S.H - S.RSbot(0).C
                At_ = S.RStop(0).Ast / AG_
            End If

            'M max = M positive or negative
            M_ = Abs(Mu) * 12 'to get in kip-in same units as V (kips)
            'Shear = positive works fine REGARDLESS of if input Vu is pos or neg since V=max(Vpos,Vneg)
            V_ = Abs(Vu)

            'absolute max cap for concrete shear limit
            Vcmax_ = 3.5 * Sqrt(fc_Reference) * BW_

            'Vc relate to AXIAL COMPRESSION in section

            If OptionIncludeAxial = True Then
                'Cap at mechanism failure type
                'PER 5.8.3.4.2
                If Nu * 1000 >= (-0.02 * fc_Reference * BW_) Then
                    'Vu >= - Max(0.02*FC'*..., 0)


                    If M_ <> 0 Then

                        If OptionIncludeAxial = True And Nu <> 0 Then
                            'Mu converted to moment re/centroid


                            If Nu >= 0 Then

                                ' Modified moment is Mm = Mu − Nu·(4h − d)/8, in kip-in.
                                x = M_ - Nu * (4 * H_ - d_) / 8
                                'root possibility--------
                                Vcmax_ = (3.5 * (Sqrt(fc_Reference)) * BW_) * Sqrt(1 + Nu * 1000 / (500 * AG_))

                                ' Mm ≤ 0 would make Vu·d/Mm negative or undefined, so the
                                ' compression formula is used and control jumps straight to the
                                ' cap.
                                If x <= 0 Then
                                    'neg at denom leads to  imaginary soln use max cap permitted
                                    Vnc_ = 2 * (1 + Nu * 1000 / (2000 * AG_)) * (Sqrt(fc_Reference)) * BW_

                                    GoTo CapLimit
                                Else
                                    Vu_temp = V_ * d_ / x

                                    Vnc_ = (1.9 * (Sqrt(fc_Reference)) + 2500 * At_ * Vu_temp) * BW_
                                End If
                            Else
                                'max 8d-limit on tension
                            End If

                        Else
                            Vu_temp = V_ * d_ / M_
                            ' Vu·d/Mu is capped at 1.
                            Vu_temp = Min(Vu_temp, 1)
                            'Vu (in v-terms) _Vu must be less than 1
                        End If

                        Vnc_ = (1.9 * (Sqrt(fc_Reference)) + 2500 * At_ * Vu_temp) * BW_
                    Else

                        If Nu = 0 Then
                            Vnc_ = 2 * (Sqrt(fc_Reference)) * BW_
                        ElseIf Nu > 0 Then
                            Vnc_ = 2 * (1 + Nu * 1000 / (2000 * AG_)) * (Sqrt(fc_Reference)) * BW_
                        Else
                            ' Tension with zero moment reuses the tension formula below.
                            GoTo NegNNu  'losing shear cap if same FRICTION
                        End If
                    End If

                Else
                    'Vu < - Max(0.02 * Fc" * bwd)
NegNNu:
                    ' Nu is negative here, so the factor falls below 1. Nu·1000 converts kips to
                    ' lb, and the result is floored at zero.
                    Vnc_ = 2 * (1 + Nu * 1000 / (500 * AG_)) * (Sqrt(fc_Reference)) * BW_
                    Vnc_ = Max(Vnc_, 0.0)
                End If
            Else
                Vnc_ = 2 * (Sqrt(fc_Reference)) * BW_
            End If

CapLimit:
            Vnc_ = Min(Vnc_, Vcmax_)
        Catch ex As Exception
            Vnc_ = 0
        End Try

        Vconc_Cap_Rect = Vnc_ / 1000
    End Function

    Public Function Vu_CIRCOL(ByRef SL As ConcreteSection, Mu As Double, Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String _
                           , MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean) As Double
        'assuming all inputs are in kip-in! good until UNITS
        'Column code is involved

        Dim Sv_ As Double = SL.Sv 'Unitconvert
        Dim Vs As Double
        'because M is concrete top compress--pos M always converted to pos Vu

        Dim Vn_LOWERcap_ As Double
        Dim Vn As Double
        Dim Vc_Max As Double
        Dim fy_Old As Double

        'SV as defined in 11.3.3.3; Av in center of circle section though

        Dim Av As Double
        Dim fv1 As Double
        Dim fv2 As Double
        Dim V_temp As Double
        Dim D1 As Double
        Dim AC As Double
        Dim Sremember As Double


        Dim SLtemp As New ConcreteSection
        SL.Copy(SLtemp)

        ' Av counts two legs of the hoop.
        Av = SL.Rv.Ast * 2

        Dim Uconv As ModMain.UnitConversion

        If MyU >= 2 Then
            Uconv = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
            SLtemp.ModifyUnits(Uconv, False)

            Vu *= Uconv.F
            Nu *= Uconv.F
            Mu *= Uconv.M
            Sv_ *= Uconv.Dx
            Av *= Uconv.A
        End If

        fv1 = CC.Fv
        fv2 = CC.Fv

        fy_Old = SLtemp.Fy
        ' Shear steel strength is capped at 60 ksi.
        fy_Old = Min(fy_Old, 60)


        Vc_Max = fv1 * Vconc_Cap_Rect(SLtemp, Av, Sv_, Mu, Vu, Nu, OptionIncludeAxial, True)

        ' Core diameter is H − 2·cover, but not less than 0.8·H. H = 24 with cover 3 gives 18,
        ' which is raised to 19.2.
        D1 = (SLtemp.H - 2 * SLtemp.RStop(0).C)
        D1 = Max(D1, 0.8 * SLtemp.H)
        AC = (PI * ((D1) ^ 2) / 4)
        Vs = fv2 * Vs_COL(Sv_, Av, fy_Old, D1, IsSpiral)
        ' This is 4√fc·Ac in kips. Vs beyond twice this value (8√fc·Ac) fails the section.
        Vn_LOWERcap_ = 4 * Sqrt(SLtemp.Fc * 1000) * AC / 1000

        If Vs > 2 * Vn_LOWERcap_ Then
            V_RebarIsGood = False
            OUTtext = OUTtext + "Shear reinf greater than upper limit" & vbNewLine
        Else
            Vn = Vs + Vc_Max

            If Abs(Vu) > Vc_Max / 2 Then

                'Spacing-------------
                V_temp = Abs(Vu) - Vc_Max / 2
                ' The excess shear has a floor of 0.05·AC.
                V_temp = Max(V_temp, 0.05 * AC)


                ' Below 4√fc·Ac, spacing is limited to D1/2 and 24; otherwise it is limited to
                ' D1/4 and 12.
                If V_temp < Vn_LOWERcap_ Then

                    'R8-8.7: if bold than V_s 8*sqrt*cylstrngth then S = 12, else 24 max, Figure R11.5.4
                    Sremember = Min(D1 / 2, 24)

                    If Sv_ > Sremember Then
                        V_RebarIsGood = False
                        MeetsSmax = False
                        Vn = Vs + Vc_Max / 2
                        OUTtext += "Shear reinf. spacing greater than d/2." & vbNewLine
                        GoTo noverticalreinecol
                    End If


                Else

                    Sremember = Min(D1 / 4, 12)

                    If Sv_ > Sremember Then
                        V_RebarIsGood = False
                        MeetsSmax = False
                        Vn = Vs + Vc_Max / 2
                        OUTtext += "Shear reinf. spacing greater than d/4." & vbNewLine
                        GoTo noverticalreinecol
                    End If

                End If
                V_RebarIsGood = True
                ' Only half of Vc is added to Vs.
                Vn = Vs + Vc_Max / 2
            Else


                Vn = Vs + Vc_Max / 2
                V_RebarIsGood = True
            End If

        End If
noverticalreinecol:
        ' Sremember stays 0 when no spacing check ran, so Smax1 is then 0.
        Smax1 = Sremember
        If MyU >= 2 Then
            Vn *= (1 / Uconv.F)
            Smax1 *= (1 / Uconv.Dx)
        End If
        Vu_CIRCOL = Vn
    End Function
    Public Function Vconc_Cap_CIRC(ByRef S As ConcreteSection, ByRef Av As Double, ByRef Sv As Double, ByRef Mu As Double, ByRef Vu As Double) As Double
        'This subroutine does NOT consider axial
        'Assumes all units in kip-in for loads
        'Sv=Spacing

        'per 11.4.7.4
        Dim fc_Reference As Double
        fc_Reference = S.Fc * 1000

        Dim At_ As Double
        Dim d_ As Double
        Dim V_u As Double
        Dim tempVc As Double
        Dim Vc_Max_ As Double


        Dim M_ As Double

        Dim AP_ As Double
        'Shell = circular concrete

        Try

            'Vs determinant----------
            d_ = S.H - 2 * S.RStop(0).C
            d_ = Max(d_, 0.8 * S.H)

            AP_ = PI * ((d_) ^ 2) / 4

            At_ = S.RSbot(0).Ast / AP_
            M_ = Abs(Mu) * 12
            V_u = Abs(Vu)


            Vc_Max_ = 3.5 * Sqrt(fc_Reference) * S.Bf * d_

            ' Zero moment returns the upper limit directly.
            If M_ = 0 Then

                tempVc = Vc_Max_
            Else
                ' Vc uses the area of a circle of diameter d, and Vu·d/Mu is not capped at 1 here.
                tempVc = (1.9 * Sqrt(fc_Reference) + 2500 * At_ * (V_u * d_ / M_)) * AP_
            End If


            tempVc = Min(tempVc, Vc_Max_)

        Catch ex As Exception
            tempVc = 0
        End Try
        Vconc_Cap_CIRC = tempVc / 1000
    End Function


    Public Function Vs_COL(ByRef S As Double, ByRef Av As Double, ByRef Fy As Double, ByRef d As Double, ByRef IsSpiral As Double) As Double
        Dim alpha1, Vs_SpiralStirrups, Vs_Max As Double



        If IsSpiral = 0 Then
            ' IsSpiral = 0 means plain hoops, with Vs = Av·fy·d/s.
            Vs_Max = Av * Fy * d / S
        Else

            ' Spiral pitch angle is α = atan(0.5·s/d). s = d gives α ≈ 26.6° and sin α + cos α ≈
            ' 1.342.
            alpha1 = Atan(0.5 * S / d)
            Vs_SpiralStirrups = Av * Fy * (Sin(alpha1) + Cos(alpha1)) * d / S

            Vs_Max = Vs_SpiralStirrups
        End If
        Vs_COL = Vs_Max
    End Function
    Public Function Vconc_Cap_Slab(ByRef S As ConcreteSection, ByRef Av As Double, ByRef Sv As Double, ByRef Vu As Double) As Double
        'Assumes all units in kip-in for loads
        'steel strength limited to 60 ksi

        Dim fc_Reference As Double = S.Fc * 1000
        Dim fy_Reference As Double = S.Fy * 1000
        ' Steel strength is capped at 60000 psi.
        fy_Reference = Min(fy_Reference, 60000)
        Dim At_, d_, Vcmax_, Vc_, Vs_, Vn_ As Double

        Try
            If Vu >= 0 Then
                d_ = S.H - S.RSbot(0).C
                At_ = S.RSbot(0).Ast / (S.Bf * d_)
            Else
                d_ = S.H - S.RStop(0).C
                At_ = S.RStop(0).Ast / (S.Bf * d_)
            End If

            'upper limit for the section
            Vcmax_ = 6 * Sqrt(fc_Reference) * S.Bf * d_
            'concrete contribution
            Vc_ = 2 * Sqrt(fc_Reference) * S.Bf * d_

            'stirrup contribution
            If Sv > 0 And Av > 0 Then Vs_ = Av * fy_Reference * d_ / Sv

            ' Vs_ stays 0 when Sv or Av is not positive.
            Vn_ = Vs_ + Vc_
            Vn_ = Min(Vn_, Vcmax_)
        Catch ex As Exception
            Vn_ = 0
        End Try

        ' Dividing by 1000 converts lb to kips.
        Vconc_Cap_Slab = Vn_ / 1000
    End Function

#End Region


End Module
End Namespace
