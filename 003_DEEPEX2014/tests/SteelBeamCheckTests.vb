Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Combined checks and capacities of the steel beam calculator: ASD interaction, LRFD 2nd
''' edition moment capacities, BS 5950 biaxial bending and the Eurocode interaction factors (kzy
''' with CmLT taken from Cb).
''' </summary>
Public Class SteelBeamCheckTests

    ' the calculator is Friend to the program: called by reflection, ByRef arguments come back in a()
    Private Shared Function Calc(name As String, a() As Object) As Object
        Dim T As Type = GetType(MOD_SteelCodes).Assembly.GetType("DEEPEX2014.MOD_SteelBeamCalculator+SteelBeamCalculator")
        Dim m As MethodInfo = T.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        Return m.Invoke(Activator.CreateInstance(T), a)
    End Function

    ' W14x90, Fy 50 ksi
    Private Shared Function W14x90() As MOD_SteelBeams.SteelBeam
        Dim S As New MOD_SteelBeams.SteelBeam
        With S
            .DES = "W14X90" : .Type = 0 : .E = 29000 : .Fy = 50 : .A = 26.5 : .D = 14.0 : .bf = 14.5
            .tw = 0.44 : .tf = 0.71 : .k = 1.31 : .Sxx = 143 : .Syy = 49.9 : .Zxx = 157 : .Zyy = 75.6
            .Ixx = 999 : .Iyy = 362 : .rX = 6.14 : .rY = 3.7 : .rT = 4.0 : .J = 4.06 : .Cw = 16000 : .W = 90
        End With
        Return S
    End Function

    <Fact>
    Public Sub AsdCombinedCheckUsesPlainH13SumAndAllowableDesignMoment()
        Dim S As MOD_SteelBeams.SteelBeam = W14x90()
        Dim B As New MOD_SteelBeams.Beam_Check
        With B
            .Lx = 10 : .Ly = 10 : .Lb = 10 : .Kx = 1 : .Ky = 1 : .Cb = 1 : .CmX = 0.6 : .CmY = 0.6
            .Fa = 20 : .Fbx = 30 : .Fby = 37.5 : .MaX = 30 * 143 / 12.0
        End With
        Dim fbx As Double = 100 * 12 / 143.0, fby As Double = 20 * 12 / 49.9
        ' fa/Fa = (53 / 26.5) / 20 = 0.1 < 0.15: H1-3, fa/Fa + fbx/Fbx + fby/Fby, no amplification
        Dim a() As Object = {S, B, New MOD_SteelCodes.Steel_Code, "", 53.0, 100.0, 20.0, New List(Of String), 0.0}
        Dim rat As Double = CDbl(Calc("Check_SteelBeam_ASD", a))
        Assert.InRange(rat, 0.1 + fbx / 30 + fby / 37.5 - 0.000001, 0.1 + fbx / 30 + fby / 37.5 + 0.000001)
        ' design moment left for X: (1 - fa/Fa - fby/Fby) Fbx Sxx / 12 k-ft
        Dim md As Double = (1 - 0.1 - fby / 37.5) * 30 * 143 / 12
        Assert.InRange(CDbl(a(8)), md - 0.001, md + 0.001)

        ' Fa = 28, P = 148.4: fa = 5.6, fa/Fa = 0.2 and H1-2 governs with these small Cm
        B.Fa = 28
        a = New Object() {S, B, New MOD_SteelCodes.Steel_Code, "", 148.4, 100.0, 20.0, New List(Of String), 0.0}
        rat = CDbl(Calc("Check_SteelBeam_ASD", a))
        Assert.InRange(rat, 5.6 / 30 + fbx / 30 + fby / 37.5 - 0.000001, 5.6 / 30 + fbx / 30 + fby / 37.5 + 0.000001)
        ' (1 - fa/0.6Fy - fby/Fby) Fbx Sxx / 12 in k-ft, not without Fbx
        md = (1 - 5.6 / 30 - fby / 37.5) * 30 * 143 / 12
        Assert.InRange(CDbl(a(8)), md - 0.001, md + 0.001)
    End Sub

    <Fact>
    Public Sub Lrfd2NoncompactSectionBeyondLrKeepsAMomentCapacity()
        ' W14x90 has a noncompact flange at Fy 50 (bf/2tf = 10.2 > 65/sqrt(50) = 9.2)
        Dim S As MOD_SteelBeams.SteelBeam = W14x90()
        S.WebIsCompact = 0 : S.FlangeIsCompactB = 1
        Dim B As New MOD_SteelBeams.Beam_Check
        B.Lx = 60 : B.Ly = 60 : B.Lb = 60 : B.Kx = 1 : B.Ky = 1 : B.Cb = 1
        Dim C As New MOD_SteelCodes.Steel_Code
        C.RbX = 0.9 : C.RbY = 0.9
        ' Lb = 60 ft is beyond Lr (about 38 ft): elastic LTB moment, capped at Mm, in k-ft
        Dim L As Double = 60 * 12
        Dim Mcr As Double = Math.PI / L * Math.Sqrt(29000.0 * 362 * 11200 * 4.06 + 362.0 * 16000 * (Math.PI * 29000 / L) ^ 2) / 12
        Dim Mm As Double = 143 * (50 - 10) / 12.0
        Dim mx As Double = CDbl(Calc("Mux_LRFD_2", New Object() {S, B, C, ""}))
        Assert.InRange(mx, 0.9 * Math.Min(Mcr, Mm) - 0.001, 0.9 * Math.Min(Mcr, Mm) + 0.001)
        ' weak axis: the flange and web moments are above Mm = Syy (Fy - 10) / 12, so Mm governs
        Dim my As Double = CDbl(Calc("Muy_LRFD_2", New Object() {S, B, C, "", 0, 1}))
        Assert.InRange(my, 0.9 * 49.9 * 40 / 12 - 0.001, 0.9 * 49.9 * 40 / 12 + 0.001)
    End Sub

    <Fact>
    Public Sub Bs5950BiaxialCapacityIsZeroWhenTheOtherAxisIsOverstressed()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim S As New MOD_SteelBeams.SteelBeam
        S.Type = 0
        ' I section: alpha 2 on the strong axis, 1 on the weak; the weak moment 60 exceeds Mry 50
        Dim a() As Object = {S, 0.0, 1000.0, 50.0, 100.0, 60.0, 50.0, New MOD_XmlResults.MyXML_Result, MyI, 0.0, 0.0}
        Calc("BS5950_Combined_Check_Class_1_2", a)
        Assert.Equal(0.0, CDbl(a(9)))
        ' MYdes = 50 (1 - (50/100)^2) = 37.5
        Assert.InRange(CDbl(a(10)), 37.5 - 0.000001, 37.5 + 0.000001)
    End Sub

    <Fact>
    Public Sub EurocodeKzzOfAClass1ISectionUsesCmz()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim S As New MOD_SteelBeams.SteelBeam
        S.Type = 0
        Dim B As New MOD_SteelBeams.Beam_Check
        B.CmX = 0.9 : B.CmY = 0.6
        ' Ned / (Xz NrK / gM1) = 100 / 500 = 0.2; LamdaZ 1: min(2 x 1 - 0.6, 1.4) = 1.4
        Dim a() As Object = {S, B, 1, 355.0, MyI, 100.0, 1000.0, 0.5, 0.5, 1.0, 1.0, 1.0, 0.0, 0.0, 0.0, 0.0, New MOD_XmlResults.MyXML_Result}
        Calc("EC7_Interaction_Factor_Kii_Method2_Torsion", a)
        ' kzz = Cmz (1 + 1.4 x 0.2) = 0.6 x 1.28
        Assert.InRange(CDbl(a(13)), 0.768 - 0.000001, 0.768 + 0.000001)
    End Sub

    <Fact>
    Public Sub EurocodeKzyOfTorsionallyWeakSectionsTakesCmLTFromCb()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim S As New MOD_SteelBeams.SteelBeam
        S.Type = 0
        Dim B As New MOD_SteelBeams.Beam_Check
        B.Cb = 0.85 : B.CmX = 0.9 : B.CmY = 0.6
        ' Ned / (Xz NrK / gM1) = 0.2, LamdaZ 1, CmLT = Cb: class 3 kzy = 1 - 0.05 x 0.2 / (0.85 - 0.25)
        Dim a() As Object = {S, B, 3, 355.0, MyI, 100.0, 1000.0, 0.5, 0.5, 1.0, 1.0, 1.0, 0.0, 0.0, 0.0, 0.0, New MOD_XmlResults.MyXML_Result}
        Calc("EC7_Interaction_Factor_Kii_Method2_Torsion", a)
        Assert.InRange(CDbl(a(14)), 1 - 0.01 / 0.6 - 0.000001, 1 - 0.01 / 0.6 + 0.000001)
        ' class 1: kzy = 1 - 0.1 x 0.2 / 0.6 (not above 1 from CmLT = 0)
        a(2) = 1
        Calc("EC7_Interaction_Factor_Kii_Method2_Torsion", a)
        Assert.InRange(CDbl(a(14)), 1 - 0.02 / 0.6 - 0.000001, 1 - 0.02 / 0.6 + 0.000001)
    End Sub

    <Fact>
    Public Sub Hk2021TensionWithBendingGivesAFiniteRatio()
        Dim C() As MOD_SteelCodes.Steel_Code = Nothing
        MOD_SteelCodes.Set_SteelDesign_Codes(C)
        Dim HK As MOD_SteelCodes.Steel_Code = C.First(Function(x) x IsNot Nothing AndAlso x.Index = 32)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        ' IPE 300, S275, in cm (unit system 2: cm, MPa, kN, m)
        Dim S As New MOD_SteelBeams.SteelBeam
        With S
            .DES = "IPE300" : .Section = "IPE300" : .Type = 0 : .E = 200000 : .Fy = 275 : .A = 53.81
            .D = 30 : .bf = 15 : .tw = 0.71 : .tf = 1.07 : .k = 2.57 : .T = 24.86
            .Sxx = 557.1 : .Syy = 80.5 : .Zxx = 628.4 : .Zyy = 125.2 : .Ixx = 8356 : .Iyy = 603.8
            .rX = 12.46 : .rY = 3.35 : .rT = 4.0 : .J = 20.12 : .Cw = 125900
        End With
        Dim B As New MOD_SteelBeams.Beam_Check
        B.Lx = 3 : B.Ly = 3 : B.Lb = 3 : B.Kx = 1 : B.Ky = 1 : B.Cb = 1 : B.CmX = 1 : B.CmY = 1
        ' 100 kN tension with 20 kNm about the strong axis
        Dim L As New MOD_Loads.BeamLoad
        L.P = -100 : L.Mx = 20
        Dim a() As Object = {S, B, L, MyI, HK, New MOD_XmlResults.MyXML_Result, "", False, False}
        Calc("HK2021_Analyze", a)
        B = CType(a(1), MOD_SteelBeams.Beam_Check)
        ' the moment term divides by the section's moment capacity (at most Mpl = Zxx Fy), not by zero
        Assert.InRange(B.StressCheck, 100 / (53.81 * 275 * 0.1) + 20 / (628.4 * 275 * 0.1 * 0.01) - 0.001, 1.0)
    End Sub

    <Fact>
    Public Sub As4100SlendernessReductionUsesShearModulusOfPoisson03()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        ' IPE 300 in cm, E 200000 MPa, effective length 3 m, Ms 170 kNm
        Dim S As New MOD_SteelBeams.SteelBeam
        S.Type = 0 : S.E = 200000 : S.Iyy = 603.8 : S.J = 20.12 : S.Cw = 125900
        Dim a() As Object = {S, New MOD_SteelBeams.Beam_Check, MyI, 170.0, New MOD_XmlResults.MyXML_Result, 3.0}
        Dim alpha As Double = CDbl(Calc("AS4100_alpha_s", a))
        ' G = E / (2 (1 + 0.3)) = E / 2.6; Moa = [m1 (G J + m2)]^0.5 in kNm (kN, cm: / 100)
        Dim m1 As Double = Math.PI ^ 2 * 20000.0 * 603.8 / 300 ^ 2
        Dim m2 As Double = Math.PI ^ 2 * 20000.0 * 125900 / 300 ^ 2
        Dim Moa As Double = Math.Sqrt(m1 * (20000.0 / 2.6 * 20.12 + m2)) / 100
        Dim expect As Double = 0.6 * (Math.Sqrt((170 / Moa) ^ 2 + 3) - 170 / Moa)
        Assert.InRange(alpha, expect - 0.00001, expect + 0.00001)
    End Sub

End Class
