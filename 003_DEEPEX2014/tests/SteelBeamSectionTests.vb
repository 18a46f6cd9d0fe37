Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Steel section steps outside Eurocode: AISC compression of slender sections (pipes and wide
''' flanges with a slender web), channel flange local buckling, the weak-axis moment handed to
''' the beam check, the HK 2021 lateral torsional slenderness, the plastic modulus of a
''' rectangle and a typed pipe size.
''' </summary>
Public Class SteelBeamSectionTests

    ' the calculator is Friend to the program: called by reflection, ByRef arguments come back in a()
    Private Shared ReadOnly Calc As Type = GetType(MOD_SteelCodes).Assembly.GetType("DEEPEX2014.MOD_SteelBeamCalculator+SteelBeamCalculator")

    Private Shared Function Run(name As String, a() As Object) As Object
        Return Calc.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Activator.CreateInstance(Calc), a)
    End Function

    ' Classifies S with the code's IsCompact routine, stores the compression classes on S as the
    ' beam check does, and returns the design compressive stress of the code's Fu_Comp routine.
    Private Shared Function DesignCompression(isCompact As String, fuComp As String, S As MOD_SteelBeams.SteelBeam) As Double
        Dim a() As Object = {S, 0.0, 0, 0, 0, 0, New List(Of String)}
        Run(isCompact, a)
        S.WebIsCompact = CInt(a(2)) : S.FlangeIsCompact = CInt(a(4))
        Dim B As New MOD_SteelBeams.Beam_Check
        B.Lx = 10 : B.Ly = 10 : B.Lb = 10 : B.Kx = 1 : B.Ky = 1
        Dim C As New MOD_SteelCodes.Steel_Code
        C.Ra = 0.9
        Return CDbl(Run(fuComp, {S, B, C, 0.0, "", New List(Of String)}))
    End Function

    ' 0.9 Q 0.658^(Q Fy / Fe) Fy, Eq. E7-2, for kL/r = 120 / r
    Private Shared Function E72(Q As Double, r As Double) As Double
        Dim Fe As Double = Math.PI ^ 2 * 29000 / (120 / r) ^ 2
        Return 0.9 * Q * 0.658 ^ (Q * 50 / Fe) * 50
    End Function

    <Fact>
    Public Sub SlenderCompressionTakesTheQOfItsElements()
        For Each code As String() In {New String() {"LRFD_13_IsCompact", "Fu_Comp_LRFD_13"}, New String() {"AISC_36_10_IsCompact", "Fu_Comp_AISC_360_10"}}
            ' Pipe 20 x 0.25 in, Fy 50 ksi: D/t = 80 above 0.11 E/Fy = 63.8, slender; round HSS
            ' Q = 0.038 E / (Fy D/t) + 2/3 = 0.9422, Eq. E7-7 (not compact, Q = 1)
            Dim P As New MOD_SteelBeams.SteelBeam
            P.Type = 1 : P.E = 29000 : P.Fy = 50 : P.D = 20 : P.tP = 0.25 : P.rX = 7 : P.rY = 7
            Dim Q As Double = 0.038 * 580 / 80 + 2 / 3.0
            Assert.InRange(DesignCompression(code(0), code(1), P), E72(Q, 7) - 0.001, E72(Q, 7) + 0.001)

            ' W section, slender web (D - 2k)/tw = 18 / 0.4 = 45 above 35.9, flange 0.5 bf/tf = 8
            ' below 0.56 (E/Fy)^0.5 = 13.5: the flanges keep Qs = 1 (not bf/tf = 16 giving 0.923)
            Dim W As New MOD_SteelBeams.SteelBeam
            W.Type = 0 : W.E = 29000 : W.Fy = 50 : W.D = 20 : W.k = 1 : W.tw = 0.4 : W.bf = 8 : W.tf = 0.5 : W.rX = 8 : W.rY = 2
            Assert.InRange(DesignCompression(code(0), code(1), W), E72(1.0, 2) - 0.001, E72(1.0, 2) + 0.001)
        Next
    End Sub

    <Fact>
    Public Sub ChannelFlangeBucklingTakesItsClassifyingRatio()
        ' Channel (Type 3), bf/tf = 3 / 0.25 = 12 between 0.38 and 1.0 (E/Fy)^0.5 = 9.15 and 24.08:
        ' non-compact; Eq. F3-1 interpolates with 12, not bf/(2 tf) = 6 below the compact limit
        Dim S As New MOD_SteelBeams.SteelBeam
        With S
            .Type = 3 : .E = 29000 : .Fy = 50 : .D = 8 : .bf = 3 : .tf = 0.25 : .tw = 0.3 : .T = 7
            .Zxx = 10 : .Sxx = 8.5 : .rY = 0.8 : .Iyy = 1 : .Cw = 10 : .J = 0.1
        End With
        Dim B As New MOD_SteelBeams.Beam_Check
        B.Lb = 1 : B.Cb = 1
        Dim C As New MOD_SteelCodes.Steel_Code
        C.RbX = 0.9
        Dim Mn As Double = CDbl(Run("MuX_LRFD_13", {S, B, C, "", New List(Of String)}))
        Dim lp As Double = 0.38 * Math.Sqrt(580.0), lr As Double = Math.Sqrt(580.0)
        Dim expect As Double = 0.9 * (500 - (500 - 0.7 * 50 * 8.5) * (12 - lp) / (lr - lp)) / 12
        Assert.InRange(Mn, expect - 0.001, expect + 0.001)
    End Sub

    <Fact>
    Public Sub WeakAxisMomentReachesTheBeamCheck()
        Dim C() As MOD_SteelCodes.Steel_Code = Nothing
        MOD_SteelCodes.Set_SteelDesign_Codes(C)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Dim Check As New List(Of Double)
        For Each Myy As Double In {0.0, 40.0}
            ' W14x90, Fy 50 ksi, ASD, 20 kip-ft strong axis and Myy kip-ft weak axis
            Dim S As New MOD_SteelBeams.SteelBeam
            With S
                .DES = "W14X90" : .Type = 0 : .E = 29000 : .Fy = 50 : .A = 26.5 : .D = 14.0 : .bf = 14.5
                .tw = 0.44 : .tf = 0.71 : .k = 1.31 : .Sxx = 143 : .Syy = 49.9 : .Zxx = 157 : .Zyy = 75.6
                .Ixx = 999 : .Iyy = 362 : .rX = 6.14 : .rY = 3.7 : .rT = 4.0 : .J = 4.06 : .Cw = 16000 : .W = 90
            End With
            Dim B As New MOD_SteelBeams.Beam_Check
            With B
                .Lx = 10 : .Ly = 10 : .Lb = 10 : .Ltotal = 10 : .Kx = 1 : .Ky = 1 : .Cb = 1 : .CmX = 0.85 : .CmY = 0.85
            End With
            Dim a() As Object = {S, C(0), B, 10.0, 1, 20.0, Myy, False, 0, New MOD_XmlResults.MyXML_Result, 5.0, MyI, 0.0, Nothing}
            Run("Mall_SteelBeam", a)
            Check.Add(CType(a(2), MOD_SteelBeams.Beam_Check).StressCheck)
        Next
        ' fby = 40 x 12 / 49.9 = 9.6 ksi adds about 9.6 / 37.5 = 0.26 to the ratio
        Assert.True(Check(1) > Check(0) + 0.2, Check(0) & " / " & Check(1))
    End Sub

    <Fact>
    Public Sub Hk2021LateralTorsionalSlendernessUsesDepthOverFlangeThickness()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim S As New MOD_SteelBeams.SteelBeam
        S.Type = 0 : S.D = 22 : S.tf = 1 : S.k = 1 : S.rY = 2 : S.Zxx = 100
        ' Leff / rY = 100; x = D / T = 22: 0.9 x 100 / (1 + 0.05 (100 / 22)^2)^0.25 = 75.37
        ' (not x = D / (D - 2k) = 1.1, giving 19.95)
        Dim a() As Object = {S, 100 * 2 * MyI.ConvDX, MyI, 1, 100.0}
        Dim lt As Double = CDbl(Run("HK2021_LamdaLT", a))
        Dim expect As Double = 0.9 * 100 / (1 + 0.05 * (100 / 22.0) ^ 2) ^ 0.25
        Assert.InRange(lt, expect - 0.001, expect + 0.001)
    End Sub

    <Fact>
    Public Sub RectanglePlasticModulusIsBhSquaredOverFour()
        ' 2 x 6: Z = 2 x 36 / 4 = 18 (twice the elastic 12 / 1.5 ratio, not 36)
        Assert.Equal(18.0, MOD_SteelBeams.RectZxx(2.0, 6.0), 9)
    End Sub

    <Fact>
    Public Sub TypedMetricPipeSetsItsSizeInInches()
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Dim SB As New MOD_SteelBeams.SteelBeam
        ' PM designations are in mm; an English project (inches) takes 219.1 / 25.4 and 7.1 / 25.4
        MOD_SteelBeams.PipeSectionEnter("PM219.1X7.1", False, SB, MyI)
        Assert.InRange(SB.D, 219.1 / 25.4 - 0.0001, 219.1 / 25.4 + 0.0001)
        Assert.InRange(SB.tP, 7.1 / 25.4 - 0.0001, 7.1 / 25.4 + 0.0001)
        Assert.Equal("PM219.1X7.1", SB.Section)
    End Sub

    <Fact>
    Public Sub Hk2021Class3WeakAxisModulusOfARoundTubeAndABar()
        ' Fy 275 MPa (eps 1), class 3: a round tube D/t = 200 / 5 = 40 takes Eq. 7.12,
        ' Syy + 1.45 ((140 / 40)^0.5 - 1)(Zyy - Syy) above Zyy, so Zyy = 130 (not Syy = 100);
        ' a solid bar takes Syy = 100 (not Eq. 7.12 with no wall, 56.5)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        For Each t As Integer In {1, 10}
            Dim S As New MOD_SteelBeams.SteelBeam With {.Type = t, .D = 200, .tP = If(t = 1, 5, 0), .Syy = 100, .Zyy = 130}
            Dim a() As Object = {S, 275.0, 2, New MOD_XmlResults.MyXML_Result, MyI, 3, False, False}
            Assert.Equal(If(t = 1, 130.0, 100.0), CDbl(Run("HK2021_ZyyEff", a)), 9)
        Next
    End Sub

End Class
