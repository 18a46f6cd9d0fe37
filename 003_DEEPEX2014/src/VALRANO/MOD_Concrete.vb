' Holds the record types for bars, design codes and check results, and the routines that size
' circular concrete columns, plain concrete walls and shear reinforcement. The column path runs
' through CIRCOL_MultCONV, which converts the section to a base unit system and calls CIRCOL_Mult.
' CIRCOL_Mult places the bars on a circle with CONC_COL_DetRebarXY and caps the axial load with
' CIRCOL_Pn. When the load is zero, CIRCOL_Mo then searches strains for the flexural capacity,
' using the segment formulas CIRCOL_Aseg and CIRCOL_Xave. Pipe_CIRCOL_Mult follows the same path
' after adding a steel pipe wall as extra bars. The shear routines convert a required minimum area
' into project units and compare it with the area provided.
Namespace DEEPEX2014
Partial Module MOD_Concrete

#Region "STRUCTURES"
    ''' <summary>
    ''' Bar record shared by the drawing and column routines: Draw_Rebar draws a circle whose
    ''' diameter is D times the scale, and the circular-column routines copy Ast into every bar's
    ''' area entry and add D to the bar-circle diameter.
    ''' </summary>
    Public Structure Rebar
        Dim Name As String
        Dim D As Double
        Dim Ast As Double
        Dim Standard As Integer 'DESIGNATDS IF REBARS ARE ASTM SAE JIS OR ISO OR ARCTIC STEEL
        Dim IsMesh As Boolean
    End Structure
    Public Structure DesignCode
        Dim Name As String
        Dim Edition As String
        Dim IsForConcrete As Boolean
        Dim IsForSteel As Boolean 'FOR FUTURE
        Dim IsAllowable As Boolean
        Dim Fb As Double
        Dim Fv As Double
        Dim Fa As Double
        Dim Ft As Double
    End Structure
    'STRUCTURES FOR EQUATION STACKING
    Public Structure Concrete_Check
        Dim AnA As Double 'GUY/BRACE ANGLE FROM SLAB
        Dim AnB As Double 'GUY/BRACE ANGLE FROM SLAB
        Dim UseAngleA As Boolean 'For CAnchor only! TRUE = ANGLE A FALSE = ANGLE B
        Dim IncludeWeight As Boolean
        Dim Position As Double 'Vertical Center of Gravity
        Dim Lx As Double 'SLAB WIDTH OR CAISSON SPACING X-DIR
        Dim Ly As Double 'SLAB BREADTH OR CAISSON SPACING Y-DIR
        Dim Ltotal As Double 'Total perimeter or total area
        Dim Kx As Double 'UNITLESS KX
        Dim Ky As Double 'UNITLESS KY
        Dim StressCheck As Double
        Dim StressCheckM As Double
        Dim StressCheckV As Double
        Dim StressCheckVX As Double
        Dim FIC As Double
        Dim FIS As Double
        Dim Pcap As Double
        Dim McapXtop As Double
        Dim McapXbot As Double
        Dim McapYtop As Double
        Dim McapYbot As Double
        Dim VcapX As Double
        Dim VcapY As Double
        Dim Shear_MinShearAreaCode As Double
        Dim Shear_ShearAreaProvided As Double
        Dim Shear_MaxSpaceV As Double
        Dim Shear_MinSpacev As Double
        Dim Shear_MinSize As Double
        Dim Shear_MeetsSpacing As Boolean
        Dim Shear_MeetsMinSize As Boolean
        Dim Crack_Checked As Boolean
        Dim Crack_IsTop As Boolean
        Dim Crack_Good As Boolean
        Dim Crack_Width As Double
    End Structure

#End Region

#Region "INFORMATION"
    ''' <summary>
    ''' The drawn radius in pixels is D·SCL/2 rounded by CInt, so D = 1.0 and SCL = 3 give 1.5,
    ''' which rounds to 2 and draws a 4×4 circle. GRP is reset before anything is added, so
    ''' afterwards it holds only this bar's outline, or nothing when the radius rounds below 1 and
    ''' the bar is not drawn. The brush is made per call and disposed at the end.
    ''' </summary>
    Public Sub Draw_Rebar(ByRef g As System.Drawing.Graphics, ByRef R As Rebar, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color, ByRef GRP As System.Drawing.Drawing2D.GraphicsPath)
        Dim DBAR As Double, BAR As Integer, MyBrush As New SolidBrush(Fcolor)
        DBAR = R.D * SCL / 2.0
        BAR = CInt(DBAR)
        GRP.Reset()
        If BAR >= 1 Then
            g.FillEllipse(MyBrush, Xo - BAR, Yo - BAR, 2 * BAR, 2 * BAR)
            GRP.AddEllipse(Xo - BAR, Yo - BAR, 2 * BAR, 2 * BAR)
            GRP.CloseFigure()
        End If
        MyBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Places nR bars evenly on a circle of radius rR centred at the origin. Angle 0 lies on +Y and
    ''' angles advance toward +X, because Y takes the cosine and X the sine. For example, nR = 4 and
    ''' rR = 10 give (0,10), (10,0), (0,−10) and (−10,0), up to rounding. Both arrays are re-created
    ''' with nR entries, so earlier contents are lost.
    ''' </summary>
    Public Sub CONC_COL_DetRebarXY(ByRef XR() As Double, ByRef YR() As Double, ByVal nR As Integer, ByVal rR As Double)
        Dim iR As Integer, AlphaR As Double
        AlphaR = 2.0 * Math.PI / nR
        ReDim XR(nR - 1)
        ReDim YR(nR - 1)
        For iR = 0 To nR - 1
            YR(iR) = rR * Math.Cos(AlphaR * iR)
            XR(iR) = rR * Math.Sin(AlphaR * iR)
        Next
    End Sub


    'Circular sections
    Public Function CIRCOL_Aseg(ByRef alpha As Double, ByRef D As Double) As Double
        ' Area of the circular segment of diameter D cut by a chord at half-angle alpha, in
        ' radians at the centre: D²(α − sinα·cosα)/4. As checks, α = π gives the full circle πD²/4
        ' and α = π/2 gives the half circle πD²/8.
        Dim Aseg As Double
        Aseg = D * D * (alpha - (Math.Sin(alpha) * Math.Cos(alpha))) / 4.0
        CIRCOL_Aseg = Aseg
    End Function
    ''' <summary>
    ''' First moment of that segment's area about the circle centre, D³·sin³α/12. At α = π/2 this is
    ''' D³/12, which equals the half-disc area πD²/8 times its centroid offset 2D/(3π).
    ''' </summary>
    Public Function CIRCOL_Qo(ByRef alpha As Double, ByRef D As Double) As Double
        Dim Qo As Double
        Qo = (D ^ 3) * (Math.Sin(alpha) ^ 3) / 12.0
        CIRCOL_Qo = Qo
    End Function
    ''' <summary>
    ''' Second-moment term for the segment, D⁴(4α − sin4α)/256. It gives πD⁴/64 at α = π and πD⁴/128
    ''' at α = π/2.
    ''' </summary>
    Public Function CIRCOL_Io(ByRef alpha As Double, ByRef D As Double) As Double
        Dim Io As Double
        Io = (D ^ 4) * ((4 * alpha - Math.Sin(4 * alpha)) / 64.0) / 4.0
        CIRCOL_Io = Io
    End Function
    ''' <summary>
    ''' Centroid distance from the centre, found as the first moment over the area. For D = 12 and α
    ''' = π/2 this is 144/56.55 = 2.546, which is 2D/(3π). At α = 0 both terms are zero, so the
    ''' division is 0/0.
    ''' </summary>
    Public Function CIRCOL_Xave(ByRef alpha As Double, ByRef D As Double) As Double
        Dim Xave As Double, Aseg As Double
        Aseg = CIRCOL_Aseg(alpha, D)
        Xave = (D ^ 3 * Math.Sin(alpha) ^ 3) / (12.0 * Aseg)
        CIRCOL_Xave = Xave
    End Function
    ''' <summary>
    ''' Balanced-strain state of a circular section: the concrete strain is 0.003 at X = +D/2 and
    ''' the tension yield strain is reached at the bar with the smallest X. The axial force Pb and
    ''' moment Mb are passed back by reference, and the function returns Mb/(D/2).
    ''' </summary>
    Public Function CIRCOL_FindEB(ByRef XR() As Double, ByRef YR() As Double, ByRef AR() As Double, ByRef D As Double, ByRef Fy As Double, ByRef Fc As Double, ByRef Es As Double, ByRef nFY As Double, ByRef Pb As Double, ByRef Mb As Double) As Double
        Dim i As Integer, j As Integer, ey As Double, Eo As Double
        Dim k As Integer, XRmin As Double, FR() As Double, eR() As Double
        Dim Phib As Double
        Dim alphab As Double
        Dim a As Double, Xave As Double, Aseg As Double, C1 As Double
        Dim Cc As Double, EX As Double, ED As Double, EKD As Double
        Dim SumP As Double, SumM As Double

        ey = Fy / Es
        Eo = 0.003
        ' The smallest X marks the extreme tension bar; with bars from CONC_COL_DetRebarXY it lies
        ' near −rR.
        XRmin = XR(0)
        k = XR.GetUpperBound(0)
        ReDim eR(k)
        ReDim FR(k)
        For i = 0 To k
            If XR(i) < XRmin Then
                j = i
                XRmin = XR(i)
            End If
        Next
        ' The curvature spans strain from +0.003 at the far concrete edge to −ey at the extreme
        ' bar. Example: Fy = 60 and Es = 29000 give ey = 0.002069; with D = 20 and XRmin = −8,
        ' Phib = 0.005069/18 = 0.0002816, and EX = 10 − 10.65 = −0.65.
        Phib = (Eo + ey) / (D / 2 + Math.Abs(XRmin))

        ' EX is the X coordinate of zero strain, the neutral axis.
        EX = D / 2 - Eo / Phib
        For i = 0 To k
            ' Bar strain is linear in X and positive (compressive) above EX. It is capped at the
            ' yield strain on both sides, so no bar force exceeds Fy times its area.
            eR(i) = (XR(i) - EX) * Phib
            If eR(i) < 0 And eR(i) < -ey Then eR(i) = -ey
            If eR(i) > 0 And eR(i) > ey Then eR(i) = ey
            FR(i) = AR(i) * eR(i) * Es
        Next

        'COMPRESSION STRESS BLOCK DIRECT
        C1 = 0.85
        ' The stress-block depth is 0.85 times the neutral-axis depth measured from the compressed
        ' edge, and EKD is the X coordinate of the block's chord. Continuing the example, ED =
        ' 10.65 × 0.85 = 9.05 and EKD = 0.95.
        ED = (-EX + D / 2.0)
        ED = ED * C1
        EKD = (D / 2.0 - ED)

        ' EKD/(D/2) must lie between −1 and 1, or Acos returns NaN and the segment values that
        ' follow are not numbers.
        alphab = Math.Acos(EKD / (0.5 * D))
        Aseg = CIRCOL_Aseg(alphab, D)
        Xave = CIRCOL_Xave(alphab, D)
        Cc = 0.85 * Aseg * Fc

        'SUM FORCES
        For i = 0 To k
            SumP = SumP + FR(i)
        Next
        ' Bar forces carry their sign (tension negative) and are added to the concrete block
        ' force.
        SumP = SumP + Cc
        Pb = SumP

        'SUM MOMENTS ABOUT X
        For i = 0 To k
            ' Moments are taken about the block's chord line at X = EKD, not about the centre.
            SumM = SumM + FR(i) * (XR(i) - EKD)
        Next
        SumM = SumM + Cc * (Xave - EKD)
        Mb = SumM

        a = SumM / (0.5 * D)
        CIRCOL_FindEB = a
    End Function
    ''' <summary>
    ''' Factored flexural capacity of a reinforced circular column. It places the bars of the first
    ''' layer on their circle, checks the load against 0.7·Pn (0.75·Pn with a spiral) and multiplies
    ''' the nominal moment by 0.9.
    ''' </summary>
    Public Function CIRCOL_Mult(ByRef S As ConcreteSection, ByVal MyU As Integer, ByVal P As Double, ByVal R_Spiral As Boolean, ByVal Fspy As Double, Asp As Double, ByRef EyREB As Double, ByRef MyI As ProjectInformation) As Double
        Dim nREB As Integer, AR() As Double, XR() As Double, YR() As Double, iR As Integer, nR As Integer
        Dim dG As Double, Mo As Double, Pn As Double, Pb As Double, Mb As Double, eyR As Double, EcR As Double, FIu As Double
        Dim DC As Double, rR As Double
        Dim pHI As Double, eyREB2 As Double, EsREB As Double
        '******************
        nREB = CInt(S.RStop(0).N)
        Mo = 0
        EsREB = 29000.0 'ksi
        eyREB2 = 12.0 'IN/IN
        FIu = 0.7

        ' The modulus passed in as EyREB replaces the 29000 default, and eyREB2 is overwritten
        ' with MyI.ConvLD.
        EsREB = EyREB
        eyREB2 = MyI.ConvLD
        ' H minus twice the layer's C gives the diameter of the circle the bars sit on. Adding one
        ' bar diameter gives DC, which is the core diameter in CIRCOL_Pn and the section diameter
        ' in CIRCOL_Mo.
        dG = S.H - 2 * S.RStop(0).C
        rR = dG / 2.0
        DC = dG + S.RStop(0).R.D
        ' A negative radius leaves through Exit Function, so the return value stays at its default
        ' of 0.
        If rR < 0 Then
            Mo = 0
            Exit Function
        End If
        nR = nREB - 1
        ReDim AR(nR)
        ReDim XR(nR)
        ReDim YR(nR)
        For iR = 0 To nR
            AR(iR) = S.RStop(0).R.Ast
        Next
        CONC_COL_DetRebarXY(XR, YR, nREB, rR)
        If R_Spiral = True Then FIu = 0.75
        ' The gross diameter here is the full H, and Ks is fixed at 1.5.
        Pn = FIu * CIRCOL_Pn(AR, S.H, DC, 1.5, R_Spiral, S.Fy, S.Fc, Fspy, Asp, MyI) 'ksi
        ' A load above the factored axial capacity gives a moment capacity of zero.
        If P > Pn Then
            Mo = 0.0
            GoTo Part1
        End If
        EcR = EsREB / S.E
        eyR = CIRCOL_FindEB(XR, YR, AR, dG, S.Fy, S.Fc, EsREB, EcR, Pb, Mb)
        ' A moment is computed only when P is exactly zero. Any other P at or below Pn leaves Mo
        ' at 0, so the result is then 0.
        If P = 0 Then
            'PURE FLEXURE
            Mo = CIRCOL_Mo(XR, YR, AR, DC, S.Fy, S.Fc, EsREB, S.E, MyU, MyI)
        End If

Part1:
        pHI = 0.9
        CIRCOL_Mult = Mo * pHI
    End Function
    ''' <summary>
    ''' Nominal concentric capacity, FIC·Fc·(Ag − Ast) + Fy·Ast + Ks·Fspy·Asp, scaled by
    ''' ConvAE·ConvE. A spiral takes Ag from the core diameter DC with FIC = 0.85; otherwise Ag
    ''' comes from DG with 0.8. The spiral term is added in both cases and drops out only when Asp
    ''' is 0.
    ''' </summary>
    Public Function CIRCOL_Pn(ByVal AR() As Double, ByVal DG As Double, ByVal DC As Double, ByVal Ks As Double, ByVal IsSpiral As Boolean, ByVal Fy As Double, ByVal Fc As Double, ByVal Fspy As Double, Asp As Double, ByRef MyI As ProjectInformation) As Double
        Dim PN As Double, Pconc As Double, AG As Double, FIC As Double, i As Integer
        Dim Ast As Double, FFS As Double
        PN = 0.0
        FIC = 0.8
        Ast = 0.0
        For i = 0 To AR.GetUpperBound(0)
            Ast = Ast + AR(i)
        Next
        If IsSpiral = True Then
            PN = Ks
            AG = Math.PI * DC ^ 2 / 4.0
            AG = AG - Ast
            FIC = 0.85
        Else
            AG = Math.PI * DG ^ 2 / 4.0
            AG = AG - Ast
        End If
        FFS = MyI.ConvAE * MyI.ConvE
        ' Example, tied: DG = 24 and eight bars of 0.79 give Ast = 6.32 and AG = 452.39 − 6.32 =
        ' 446.07. With Fc = 4, Fy = 60 and Asp = 0, Pconc = 0.8·4·446.07 + 60·6.32 = 1806.6, and
        ' CIRCOL_Mult's factor of 0.7 makes this 1264.6.
        Pconc = FIC * Fc * AG + Fy * Ast + Ks * Fspy * Asp
        CIRCOL_Pn = Pconc * FFS
    End Function
    ''' <summary>
    ''' Pure-flexure nominal moment. The extreme tension bar is held at yield while the
    ''' compression-edge concrete strain rises in steps, until compression force first reaches
    ''' tension force. The moment found is divided by MyI.ConvLD.
    ''' </summary>
    Public Function CIRCOL_Mo(ByRef XR() As Double, ByRef YR() As Double, ByRef AR() As Double, ByRef Dc As Double, ByRef Fy As Double, ByRef Fc As Double, ByVal Es As Double, ByRef Econc As Double, ByVal MyU As Integer, ByRef MyI As ProjectInformation)
        Dim nR As Integer, XRmin As Double, XRmax As Double, iRmin As Double, iRmax As Double
        Dim ey As Double, Eo As Double, epsilon As Double, Phi As Double
        Dim FR() As Double, eR() As Double
        Dim i As Integer, KKKC As Double, DD As Double
        Dim alpha As Double
        Dim C1 As Double, Aseg As Double, Xave As Double, EX As Double, ED As Double
        Dim PP As Double, CC As Double, PPplus As Double, MM As Double, MMplus As Double
        ' nR here is the highest index, not the bar count.
        nR = XR.GetUpperBound(0)
        XRmin = XR(0)
        XRmax = XR(0)
        'get coordinates for pure flexural capacity
        For i = 0 To nR
            If XR(i) < XRmin Then
                XRmin = XR(i)
                iRmin = i
            End If
            If XR(i) > XRmax Then
                XRmax = XR(i)
                iRmax = i
            End If
        Next
        ' Tension is negative in this routine, so ey is the tensile yield strain.
        ey = -Fy / Es 'ksi
        Eo = 0.003 'IN/IN
        Phi = 0 'RADIUS OF CURVATURE
        ReDim FR(nR)
        ReDim eR(nR)

        ' KKKC is the steel-to-concrete modulus ratio, and compression bar forces are scaled by
        ' KKKC − 1.
        KKKC = Es / Econc
        C1 = CONC_B1(Fc, MyU)
        ' The edge strain runs from 0.0001 to 0.003 in steps of 0.00005, about 59 trials.
        For epsilon = 0.0001 To Eo Step 0.00005
            ' Example: Fy = 60, Es = 29000, Dc = 20, XRmin = −8 and epsilon = 0.001 give Phi =
            ' 0.003069/18 = 0.0001705. That makes EX = 5.865, the neutral-axis depth from the
            ' compressed edge, and DD = 4.135, its X coordinate.
            Phi = (epsilon - ey) / (Dc / 2.0 - XRmin)
            EX = epsilon / Phi
            DD = Dc / 2.0 - EX

            PP = 0 : CC = 0 : PPplus = 0
            For i = 0 To nR
                ' Strain grows linearly from ey at XRmin. Tension bars are capped at ey, and PP
                ' collects the size of the tension force.
                eR(i) = ey + Phi * (XR(i) - XRmin)
                If eR(i) <= 0 Then
                    If Math.Abs(eR(i)) > Math.Abs(ey) Then eR(i) = ey
                    FR(i) = eR(i) * Es * AR(i) * MyI.ConvAE * MyI.ConvE
                    PP = PP + Math.Abs(FR(i))
                Else
                    ' Compression bars are capped at |ey|, and PPplus collects their force.
                    If Math.Abs(eR(i)) > Math.Abs(ey) Then eR(i) = Math.Abs(ey)
                    FR(i) = eR(i) * Es * AR(i) * (KKKC - 1.0) * MyI.ConvAE * MyI.ConvE
                    PPplus = PPplus + FR(i)
                End If
            Next

            'compression block direct
            ED = Dc / 2.0 - C1 * EX
            ' In the example with C1 = 0.85, ED = 10 − 4.985 = 5.015, so alpha = acos(0.5015) ≈
            ' 1.045 rad.
            alpha = Math.Acos(ED / (0.5 * Dc))
            Aseg = CIRCOL_Aseg(alpha, Dc)
            Xave = CIRCOL_Xave(alpha, Dc)
            ' The block force is scaled linearly by epsilon/0.003, so it reaches the full 0.85·Fc
            ' only at the last trial.
            CC = 0.85 * Aseg * Fc * (epsilon / Eo) * MyI.ConvAE * MyI.ConvE

            'sum moments about j
            For i = 0 To nR
                MM = MM + FR(i) * (XR(i) - DD)
            Next
            MM = MM + (Xave - DD) * CC

            'test for convergence
            If CC + PPplus >= PP Then MM = MMplus : Exit For
            MMplus = MM
            ' MM accumulates over the bars, so it is cleared before the next trial.
            MM = 0

        Next
        MM = MM / MyI.ConvLD 'USING INCHES IN THIS ROUTINE
        CIRCOL_Mo = MM
    End Function
    ''' <summary>
    ''' Unit wrapper for CIRCOL_Mult. S.Copy fills S1, and for unit systems 2 and up S1, the bar
    ''' modulus and the load are converted into the UnitConvert(0) system. The result is converted
    ''' back through the moment factor.
    ''' </summary>
    Public Function CIRCOL_MultCONV(ByRef S As ConcreteSection, ByVal Paxial As Double, ByVal MyU As Integer, ByVal IsSpiral As Boolean, Fspy As Double, Asp As Double, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation) As Double
        '****************GET MULTIPLICATION FACTOR FOR USE
        '*********FT,FC,P,A,SXX
        Dim S1 As ConcreteSection, Pr As Double, Mu As Double
        Dim E1 As Double
        Dim FspyLocal As Double
        'LOAD REBAR RATIO PART
        Dim MyIP As ProjectInformation, MyCsys As UnitConversion
        Dim FIfactor As Double
        '
        S1 = New ConcreteSection(0)
        FIfactor = 0.85
        ' The bar modulus comes from the rebar material that the section indexes.
        E1 = MREB(S.RebarMatIndex).E
        FspyLocal = Fspy
        S.Copy(S1)
        ' Pr keeps the load in the caller's units and is what CIRCOL_Mult receives; the converted
        ' Paxial is used only for the sign test.
        Pr = Paxial

        'HARD CONVERt
        If MyU >= 2 Then
            MyCsys = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
            S1.ModifyUnits(MyCsys, False)
            E1 = E1 * MyCsys.E
            Paxial = Paxial * MyCsys.F
            ' After conversion the spiral yield stress is replaced by the section's bar yield
            ' stress.
            FspyLocal = S1.Fy
        End If

        ' MyIP, reset for unit system 1, supplies the conversion factors to CIRCOL_Mult in place
        ' of MyI.
        ResetProjectInfo(MyIP, 1)
        ' A positive converted load returns 0 at once.
        If Paxial > 0 Then
            CIRCOL_MultCONV = 0.0
            Exit Function
        Else
            Mu = CIRCOL_Mult(S1, 1, Pr, IsSpiral, FspyLocal, Asp, E1, MyIP)
            'HARD CONVERT BACK
            If MyU >= 2 Then
                Mu = Mu * (1.0 / MyCsys.M)
            End If
            CIRCOL_MultCONV = Mu
        End If

    End Function
    ''' <summary>
    ''' Plain-concrete moment capacity, taken as the smaller of two values. One is the moment that
    ''' brings the extreme fibre to the allowable tension Ft, aided by axial compression P
    ''' (positive). The other brings it to the allowable compression Fc, reduced by P. If A ≤ 0,
    ''' both stay 0 and the result is 0.
    ''' </summary>
    Public Function PlainConcrete_Mcap(ByRef Sxx As Double, ByRef A As Double, ByRef P As Double, ByRef Ft As Double, ByRef Fc As Double, ByRef MyU As Integer, ByRef MyI As ProjectInformation, Optional ByVal MyXML As MyXML_Result = Nothing) As Double
        Dim Mcapt As Double, Mcapc As Double, Mcap As Double, ConvAEFT As Double, param1 As String, param2 As String
        Dim ConvLD As Double, param3 As String, param4 As String
        ConvAEFT = 1.0 : ConvLD = 1.0
        ConvAEFT = MyI.ConvAE * MyI.ConvE 'TYPICAL CONV
        ConvLD = MyI.ConvLD

        If A > 0.0 Then
            ' Example: Sxx = 100, A = 50, P = 25, Ft = 0.3, Fc = 1.8 and unit factors of 1 give
            ' P/A = 0.5, Mcapt = 80 and Mcapc = 130, so the capacity is 80.
            Mcapt = Sxx * (ConvAEFT * Ft + P / A)
            Mcapc = Sxx * (ConvAEFT * Fc - P / A)

            If MyXML IsNot Nothing Then
                param1 = "S" : param2 = "xx" : param3 = Math.Round(Sxx, MyI.RoundSX)
                param4 = MyI.UnitSxx & " elastic section modulus over wall spacing"
                MyXML.Add_SimpleEqual(param1, param2, param3, param4)

                param1 = "A" : param2 = "" : param3 = Math.Round(A, MyI.RoundA)
                param4 = MyI.UnitA & " wall section area"
                MyXML.Add_SimpleEqual(param1, param2, param3, param4)

                param1 = "P" : param2 = "" : param3 = Math.Round(P, MyI.RoundF)
                param4 = MyI.UnitF & " axial load +comp"
                MyXML.Add_SimpleEqual(param1, param2, param3, param4)

                param1 = "M" : param2 = "cap.ten"
                param3 = "Sxx (ft.des + P/A) = " & Math.Round(Mcapt, MyI.RoundM) & MyI.UnitM
                param4 = " unfactored tension moment cap."
                MyXML.Add_SimpleEqual(param1, param2, param3, param4)

                param1 = "M" : param2 = "cap.comp"
                param3 = "Sxx (fc.des - P/A) = " & Math.Round(Mcapc, MyI.RoundM) & MyI.UnitM
                param4 = " unfactored compression moment cap"
                MyXML.Add_SimpleEqual(param1, param2, param3, param4)

            End If

            'DON'T LET BE TO NEGATIVE BEFORE MINIMUM STUFF IS DONE
            Mcapt = Math.Max(Mcapt, 0.0)
            Mcapc = Math.Max(Mcapc, 0.0)

        End If

        Mcap = Math.Min(Mcapt, Mcapc)
        'MOMENT NORMALLY TAKEN AS kips.in or N.mm or N.m.
        If MyU >= 1 Then
            Mcap = Mcap * (1.0 / ConvLD)
        End If
        If MyXML IsNot Nothing Then
            MyXML.Add_TwoParameterMinComma("M", "cap", "M", "cap.ten", "M", "cap.comp", Math.Round(Math.Min(Mcapt, Mcapc), MyI.RoundM) & MyI.UnitM, " unfactored moment cap")
        End If

        Return Mcap
    End Function
    ''' <summary>
    ''' Required concrete strength from the two extreme-fibre stresses under P and M. A tensile
    ''' (negative) fibre stress is divided by FcTP/100 to become an equivalent compressive
    ''' requirement, and the larger requirement is kept. It is then divided by ConvE/ConvEA and
    ''' multiplied by FS.
    ''' </summary>
    Public Function PlainConcrete_McapMinFc(ByRef Sxx As Double, ByRef A As Double, ByRef P As Double, ByRef M As Double, ByRef FcTP As Double, ByRef MyU As Integer, ByRef FS As Double, ByRef MyI As ProjectInformation) As Double
        Dim Fstress As Double, MyMax As Double, MyMin As Double, ConvAEFC As Double, Atemp As Double, ConvLD As Double
        ConvAEFC = 1.0 : ConvLD = 1.0

        Atemp = A
        ConvLD = MyI.ConvLD
        ConvAEFC = MyI.ConvE / MyI.ConvEA
        ' With no load, the result is 0/A, which is 0 for any non-zero A.
        If P = 0 And M = 0 Then
            MyMin = P / Atemp
            MyMax = MyMin
        Else
            ' Example: M = 10, ConvLD = 12, Sxx = 60, P = 30, A = 60 and FcTP = 10 give fibre
            ' stresses of −1.5 and 2.5. The tensile one needs 1.5/0.1 = 15, so MyMax = 15.
            MyMin = -Math.Abs(M * ConvLD / Sxx) + P / A
            Fstress = Math.Abs(M * ConvLD / Sxx) + P / A
            If MyMin < 0.0 Then
                MyMax = Math.Abs(MyMin / (FcTP / 100.0))
            ElseIf MyMin > 0.0 Then
                MyMax = MyMin
            Else
                MyMax = 0.0
            End If
            If Fstress < 0.0 Then
                MyMax = Math.Max(Math.Abs(Fstress / (FcTP / 100.0)), MyMax)
            ElseIf Fstress > 0.0 Then
                MyMax = Math.Max(Fstress, MyMax)
            Else
                MyMax = Math.Max(MyMax, 0.0)
            End If

        End If
        'TRANSFORMED FC VALUE
        MyMax = MyMax / ConvAEFC
        PlainConcrete_McapMinFc = MyMax * FS

    End Function
    ''' <summary>
    ''' Same column check as CIRCOL_Mult, for a slab-defined circular section with a steel pipe. The
    ''' pipe wall is added to the bar arrays as extra strips, and Pu passes back the factored axial
    ''' capacity.
    ''' </summary>
    Public Function Pipe_CIRCOL_Mult(ByRef S As Slab, ByVal MyU As Integer, ByRef Tpipe As Double, ByRef OD As Double, ByVal P As Double, ByVal R_Spiral As Boolean, ByVal Fspy As Double, ByVal Asp As Double, ByRef Pu As Double, ByRef MyI As ProjectInformation) As Double
        Dim nREB As Integer, AR() As Double, XR() As Double, YR() As Double, iR As Integer, nR1 As Integer
        Dim drCONC As Double, Mo As Double, Pn As Double, Pb As Double, Mb As Double, eyR As Double, EcR As Double, FIbar As Double
        Dim DC As Double, rR As Double
        Dim pHI As Double, eyREB2 As Double, EsREB As Double
        Dim AreaPIPE As Double, nRp As Integer, drp As Double, XRp() As Double, YRp() As Double, ARp() As Double
        Dim I2 As Integer
        nREB = CInt(S.NRtop(0))
        Mo = 0
        EsREB = 29000.0 'ksi
        eyREB2 = 12.0 'IN/IN
        FIbar = 0.7

        'IF YOU CHANGE UNITS THEN CONVERT BACK
        '1. CONVERT REBAR STRESS TO KSI
        '2. CONVERT EcREB IN/IN
        If MyU > 1 Then
            EsREB = 200100.0 * UnitConvert(1).E / UnitConvert(MyU - 1).E
            eyREB2 = 100.0 * UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx
        End If

        drCONC = S.D - 2.0 * S.Ctop(0)
        rR = drCONC / 2.0
        DC = drCONC + S.RTop(0).D
        ' A negative radius jumps to Part1 with Pn still 0, so both Pu and the result are 0.
        If rR < 0 Then
            Mo = 0
            GoTo Part1
        End If
        nR1 = nREB - 1
        ' With no bars, nR1 stays −1 and the pipe strips fill the arrays from index 0.
        If nR1 >= 0 Then
            ReDim AR(nR1)
            ReDim XR(nR1)
            ReDim YR(nR1)
            For iR = 0 To nR1
                AR(iR) = S.RTop(0).Ast
            Next
            CONC_COL_DetRebarXY(XR, YR, nREB, rR)
        End If

        'NOW LOAD PIPE REBAR
        'PIPE WALL IS MADE OUT OF MANY STRIPS
        AreaPIPE = Math.PI / 4.0 * (OD ^ 2.0 - (OD - 2.0 * Tpipe) ^ 2.0)
        ' The steel pipe is modelled as extra bars. Its wall area is split into about
        ' AreaPIPE/Tpipe strips placed on the mid-wall radius (OD - Tpipe)/2. Example: OD = 20,
        ' Tpipe = 0.5 gives AreaPIPE = 30.63, a count of 61, and 30.63 / 61 = 0.502 per strip.
        nRp = CInt(AreaPIPE / Tpipe)
        drp = AreaPIPE / nRp 'DRP
        nRp = nRp - 1
        ReDim XRp(nRp)
        ReDim YRp(nRp)
        ReDim ARp(nRp)
        For iR = 0 To nRp
            ARp(iR) = drp
        Next
        CONC_COL_DetRebarXY(XRp, YRp, nRp + 1, (OD - Tpipe) / 2.0)
        ' The arrays are grown to hold the bars followed by the strips. For example, 8 bars and 61
        ' strips give indices 0–7 for the bars and 8–68 for the strips.
        ReDim Preserve XR(nR1 + nRp + 1)
        ReDim Preserve YR(nR1 + nRp + 1)
        ReDim Preserve AR(nR1 + nRp + 1)
        For iR = nR1 + 1 To nR1 + nRp + 1
            I2 = iR - nR1 - 1
            XR(iR) = XRp(I2)
            YR(iR) = YRp(I2)
            AR(iR) = ARp(I2)
        Next
        nR1 = nR1 + nRp + 1
        ' drCONC becomes the pipe's inner diameter and goes to CIRCOL_FindEB as the section
        ' diameter, while CIRCOL_Pn and CIRCOL_Mo use S.D and DC.
        drCONC = OD - 2.0 * Tpipe
        If R_Spiral = True Then FIbar = 0.75
        Pn = FIbar * CIRCOL_Pn(AR, S.D, DC, 1.5, R_Spiral, S.Fy, S.Fc, Fspy, Asp, MyI) 'kips
        If P > Pn Then
            Mo = 0.0
            GoTo Part1
        End If
        EcR = EsREB / S.E
        eyR = CIRCOL_FindEB(XR, YR, AR, drCONC, S.Fy, S.Fc, EsREB, EcR, Pb, Mb)
        ' As in CIRCOL_Mult, only P equal to zero produces a moment.
        If P = 0 Then
            Mo = CIRCOL_Mo(XR, YR, AR, DC, S.Fy, S.Fc, EsREB, S.E, MyU, MyI)
        End If

Part1:
        pHI = 0.9
        ' Pu receives the factored capacity, or 0 when the radius check jumped ahead.
        Pu = Pn
        Pipe_CIRCOL_Mult = Mo * pHI
    End Function


#End Region

#Region "CAISSON_SHEAR_REINFORCEMENT_ExamineMinReinforcement"
    ''' <summary>
    ''' Compares the shear reinforcement area provided, as found by WallUsesRConcrete, with a
    ''' required minimum converted to project units. The result is stored in Wres and returned; a
    ''' requirement of zero lets any provided area pass.
    ''' </summary>
    Public Function ShearCap_ExamineMinReinforcement(ByRef W As Wall, ByRef AminShear As Double, ByRef MyI As ProjectInformation, ByRef Wres As WallBeamResults) As Boolean
        ''USED WITH GFRP BUT NOT UPDATED ITS OKAY
        Dim IsUsingUR As Boolean = False, IsUsingGFRP As Boolean, Ashear As Double = 0.0
        'NEW moved here on 05FEB2023 back
        IsUsingGFRP = WallUsesRConcrete(W, IsUsingUR, Ashear, MyI)

        'IF A SLAB HAS GFRP REINFORCEMENT THEN CHANGE THE NUMBERS BY THE "G"
        If IsUsingGFRP = True And W.UseGFRP = True Then
            ' For GFRP, the required area comes from the GFRP code minimum divided by the stirrup
            ' spacing Sv·ConvDX, giving an area per unit length.
            AminShear = GFRP_DesignCode.MinShearReinfArea(W.Diaphragm(0), GFRP_Materials(W.GFRPmatIndex), MyI) / (W.Diaphragm(0).Sv * MyI.ConvDX)
            ShearCap_ExamineMinReinforcement = True
        End If

        'CONVERT AminShear TO EXPECTED UNITS
        Dim FFarea As Double = AminShear, ConvFc As Double = 1.0, ConvN As Double = 1.0, My_S_Max As Double = 10.0, Fconv As UnitConversion

        If MyI.UnitSystem <> 2 Then 'NOT EXPECTING METRIC FINISH HERE IF NEEDED
            ' For any unit system other than 2, the convertor runs from UnitConvert(1) to the
            ' project system, and the required area is scaled by the area-to-length factor ratio.
            Fconv = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1))
            'EXPECTING INCH-KIP OR N.mm
            'IF N.mm THEN fc expected is MPA
            ConvFc = Fconv.fc 'from MPA
            ConvN = Fconv.D 'from inch
            My_S_Max = My_S_Max * Fconv.D 'inch to N.mm
            FFarea = FFarea * (Fconv.A / Fconv.L) 'from IN^2/ft to mm^2/m
        End If

        'DETERMINE MIN, MAX AREA
        If W.WallType = 4 Then 'IT HAS A SLAB
            ' A slab treated as a slab needs no shear reinforcement, so the requirement becomes 0.
            If W.Diaphragm(0).TreatAsSlab Then
                FFarea = 0.0 'SLAB SHEAR IS NOT NEEDED
            End If
        Else
            ' The minimum spacing is 1 scaled by Fconv.D (1 when no conversion runs) plus the
            ' stirrup bar diameter, and it is set only for walls that are not type 4.
            Wres.Shear_MinSpaceV = ConvN + W.Diaphragm(0).Rv.D
        End If

        Wres.Shear_MinShearAreaCode = FFarea
        Wres.Shear_ShearAreaProvided = Ashear
        ' A provided area exactly equal to the requirement counts as meeting it.
        If Ashear >= FFarea Then
            Wres.Shear_MeetsMinArea = True
        Else
            Wres.Shear_MeetsMinArea = False
        End If
        Wres.Shear_ReinforcementIsChecked = True
        Return Wres.Shear_MeetsMinArea

    End Function
    ''' <summary>
    ''' Same check for diaphragm iSLB, without the GFRP substitution. Both areas are also returned
    ''' through the ByRef arguments and written to Wres.RES.
    ''' </summary>
    Public Function ShearCap_ExamineMinReinforcement(ByRef W As Wall, ByRef AminShear As Double, ByRef MyI As ProjectInformation, ByRef iSLB As Integer, ByRef AshearProvided As Double, ByRef MinShearAreaCode As Double, ByRef Wres As WallResults)
        Dim IsUsingUR As Boolean = False, Ashear As Double = 0.0
        'NEW moved here on 05FEB2023 back
        WallUsesRConcrete(W, IsUsingUR, Ashear, MyI, iSLB)

        'CONVERT AminShear TO EXPECTED UNITS
        Dim FFarea As Double = AminShear, ConvFc As Double = 1.0, ConvN As Double = 1.0, My_S_Max As Double = 10.0, Fconv As UnitConversion

        If MyI.UnitSystem <> 2 Then 'NOT EXPECTING METRIC FINISH HERE IF NEEDED
            Fconv = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1))
            'EXPECTING INCH-KIP OR N.mm
            'IF N.mm THEN fc expected is MPA
            ConvFc = Fconv.fc 'from MPA
            ConvN = Fconv.D 'from inch
            My_S_Max = My_S_Max * Fconv.D 'inch to N.mm
            FFarea = FFarea * (Fconv.A / Fconv.L) 'from IN^2/ft to mm^2/m
        End If

        'DETERMINE MIN, MAX AREA
        If W.WallType = 4 Then 'IT HAS A SLAB
            If W.Diaphragm(iSLB).TreatAsSlab Then
                FFarea = 0.0 'SLAB SHEAR IS NOT NEEDED
            End If
        End If
        Wres.RES.Shear_MinShearAreaCode = FFarea
        Wres.RES.Shear_ShearAreaProvided = Ashear
        MinShearAreaCode = FFarea
        AshearProvided = Ashear
        If Ashear >= FFarea Then
            Wres.RES.Shear_MeetsMinArea = True
        Else
            Wres.RES.Shear_MeetsMinArea = False
        End If
        Wres.RES.Shear_ReinforcementIsChecked = True
        Return Wres.RES.Shear_MeetsMinArea

    End Function
    ''' <summary>
    ''' Same check, written into the element's result arrays at index MyN; the reinforcement and
    ''' slab flag come from WSEC and its first diaphragm.
    ''' </summary>
    Public Function ShearCap_ExamineMinReinforcement(ByRef W As WallElement, ByRef AminShear As Double, ByRef MyI As ProjectInformation, ByRef WSEC As Wall, ByRef MyN As Integer) As Boolean
        Dim IsUsingUR As Boolean = False, Ashear As Double = 0.0
        'NEW moved here on 05FEB2023 back
        WallUsesRConcrete(WSEC, IsUsingUR, Ashear, MyI)

        'CONVERT AminShear TO EXPECTED UNITS
        Dim FFarea As Double = AminShear, ConvFc As Double = 1.0, ConvN As Double = 1.0, My_S_Max As Double = 10.0, Fconv As UnitConversion

        If MyI.UnitSystem <> 2 Then 'NOT EXPECTING METRIC FINISH HERE IF NEEDED
            Fconv = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1))
            'EXPECTING INCH-KIP OR N.mm
            'IF N.mm THEN fc expected is MPA
            ConvFc = Fconv.fc 'from MPA
            ConvN = Fconv.D 'from inch
            My_S_Max = My_S_Max * Fconv.D 'inch to N.mm
            FFarea = FFarea * (Fconv.A / Fconv.L) 'from IN^2/ft to mm^2/m
        End If

        If WSEC.WallType = 4 Then 'IT HAS A SLAB
            If WSEC.Diaphragm(0).TreatAsSlab Then
                FFarea = 0.0 'SLAB SHEAR IS NOT NEEDED
            End If
        End If
        W.Shear_MinShearAreaCode(MyN) = FFarea
        W.Shear_ShearAreaProvided(MyN) = Ashear
        If Ashear >= FFarea Then
            W.Shear_MeetsMinArea(MyN) = True
        Else
            W.Shear_MeetsMinArea(MyN) = False
        End If
        W.Shear_ReinforcementIsChecked(MyN) = True
        Return W.Shear_MeetsMinArea(MyN)

    End Function
    ''' <summary>
    ''' Same comparison for a section, but the provided area comes from Rv and Sv directly. A
    ''' non-rectangular section counts two legs per set, and a rectangular one counts Bf/Sh legs.
    ''' </summary>
    Public Function ShearCapSlab_ExamineMinReinforcement(ByRef W As ConcreteSection, ByRef AminShear As Double, ByRef MyI As ProjectInformation, ByRef IsRectB As Boolean,
                                                   ByRef TreatAsSlabB As Boolean, ByRef MyShear_MinShearAreaCode As Double, ByRef MyShear_ShearAreaProvided As Double) As Boolean

        'CONVERT AminShear TO EXPECTED UNITS
        Dim FFarea As Double = AminShear, ConvFc As Double = 1.0, ConvN As Double = 1.0, My_S_Max As Double = 10.0, Fconv As UnitConversion
        Dim myAsl As Double
        ' A zero bar area skips straight to conversion with a provided area of 0.
        If W.Rv.Ast = 0 Then
            GoTo Part1
        End If
        If IsRectB = False Then
            Try
                myAsl = 2.0 * W.Rv.Ast / (W.Sv * MyI.ConvDX)
            Catch ex As Exception
                myAsl = 0
            End Try

        Else
            Try
                ' Example: Ast = 0.2 and Sv·ConvDX = 1 give 0.4 with two legs, or 0.6 for a
                ' rectangle with Bf = 36 and Sh = 12 (three legs).
                myAsl = (W.Bf / W.Sh) * W.Rv.Ast / (W.Sv * MyI.ConvDX)
            Catch ex As Exception
                myAsl = 0
            End Try

        End If

Part1:
        If MyI.UnitSystem <> 2 Then 'NOT EXPECTING METRIC FINISH HERE IF NEEDED
            Fconv = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyI.UnitSystem - 1))
            'EXPECTING INCH-KIP OR N.mm
            'IF N.mm THEN fc expected is MPA
            ConvFc = Fconv.fc 'from MPA
            ConvN = Fconv.D 'from inch
            My_S_Max = My_S_Max * Fconv.D 'inch to N.mm
            'DETERMINE MIN, MAX AREA
            FFarea = FFarea * (Fconv.A / Fconv.L) 'from IN^2/ft to mm^2/m
        End If
        ' The slab flag clears the requirement only for rectangular sections.
        If IsRectB = True Then
            If TreatAsSlabB = True Then
                FFarea = 0.0 'SLAB SHEAR IS NOT NEEDED
            End If
        End If
        MyShear_MinShearAreaCode = FFarea
        MyShear_ShearAreaProvided = myAsl
        If myAsl >= FFarea Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

End Module
End Namespace
