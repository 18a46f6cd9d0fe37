Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Capacities of the steel beam check: IS 800 moments reduced for axial load, the AREMA
''' allowable bending stress of a box, LRFD 3rd pipe bending and slender-web compression, and
''' AISC 360-22 compression and flexure limits.
''' </summary>
Public Class SteelBeamCapacityTests

    ' the calculator is Friend to the program: called by reflection, ByRef arguments come back in a()
    Private Shared ReadOnly Calc As Type = GetType(MOD_SteelCodes).Assembly.GetType("DEEPEX2014.MOD_SteelBeamCalculator+SteelBeamCalculator")

    Private Shared Function Run(name As String, a() As Object) As Object
        Return Calc.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Activator.CreateInstance(Calc), a)
    End Function

    Private Shared Function Project(system As Integer) As MODprojectInfo.ProjectInformation
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, system)
        Return MyI
    End Function

    <Fact>
    Public Sub Is800ReducedMomentsDoNotExceedTheFullDesignMoment()
        ' 9.3.1.2 with no axial force (n = 0), class 1, Md = 100
        Dim MyI As MODprojectInfo.ProjectInformation = Project(2)
        ' welded I, alpha = (100 - 2 x 20 x 1.5) / 100 = 0.4: (1 - n) / (1 - 0.5 alpha) = 1.25, capped
        ' at Mdz = 100 (not n raised to alpha giving 0.75 Mdz)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 0, .IsWelded = True, .A = 100, .bf = 20, .tf = 1.5}
        Dim a() As Object = {S, 355.0, 355.0, New MOD_SteelCodes.Steel_Code, MyI, 1, 1.1, New MOD_XmlResults.MyXML_Result, 100.0, 0.0}
        Assert.Equal(100.0, CDbl(Run("IS800_Moment_Mndz_StrongAxis", a)), 6)
        ' pipe: 1.04 Mdy (1 - n^1.7) = 104, capped at Mdy = 100
        Dim P As New MOD_SteelBeams.SteelBeam With {.Type = 1, .A = 50}
        a = {P, 355.0, 355.0, New MOD_SteelCodes.Steel_Code, MyI, 1, 1.1, New MOD_XmlResults.MyXML_Result, 100.0, 0.0}
        Assert.Equal(100.0, CDbl(Run("IS800_Moment_Mndy_weakAxis", a)), 6)
    End Sub

    <Fact>
    Public Sub FlangeWithinTheClass1LimitIsNotClass4()
        ' H section in cm, S355 (eps = 0.8136), no axial force and weak-axis bending 10 kN-m:
        ' alpha_c = 0.5, limit 1 = 9 eps / 0.5 = 14.645; compressed outstand psi = 0.065,
        ' k = 0.557, limit 3 = 21 eps k^0.5 = 12.75. c/t = (10 - 0.4 - 0.25) / 0.7 = 13.357 is
        ' within limit 1: class 1 (not class 4 for being above limit 3)
        Dim MyI As MODprojectInfo.ProjectInformation = Project(2)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 0, .A = 50, .D = 20, .bf = 20, .tf = 0.7, .tw = 0.5, .k = 1.1,
            .Sxx = 500, .Iyy = 900}
        Dim a() As Object = {S, 355.0, 10.0, 0.0, 0.0, MyI, New MOD_XmlResults.MyXML_Result}
        Assert.Equal(1, CInt(Run("IS800_Classify_FlangeWeakAxialAndBending", a)))
        ' EC3 classifies the same way
        a = {S, 355.0, 10.0, 0.0, 0.0, MyI, New MOD_XmlResults.MyXML_Result}
        Assert.Equal(1, CInt(Run("EC7_Classify_FlangeWeakAxialAndBending", a)))
    End Sub

    <Fact>
    Public Sub AremaBoxWeakAxisStressSquaresKLOverRy()
        ' box, Fy 50, Ky Ly = 10 ft, rY = 2 in (rX = 5 in): kl/r = 120 / 2 = 60,
        ' Fa1 = 27.5 - 0.55 x 50^2 / (6.3 pi^2 x 29000) x 60^2 = 24.755 ksi
        ' (not 120 / 5 = 24 to the first power giving 27.48)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 2, .E = 29000, .Fy = 50, .rX = 5, .rY = 2}
        Dim B As New MOD_SteelBeams.Beam_Check With {.Kx = 1, .Ky = 1, .Lx = 10, .Ly = 10, .Lb = 10}
        Dim a() As Object = {S, B, Project(1), New MOD_XmlResults.MyXML_Result, 0.0, 0.0}
        Assert.InRange(CDbl(Run("AREMA_2021_Fb2", a)), 24.7548 - 0.0001, 24.7548 + 0.0001)
    End Sub

    <Fact>
    Public Sub Lrfd3PipeBetweenTheCompactAndNoncompactLimitsIsNotPlastic()
        ' D/t = 100 between 0.0714 E/Fy = 41.4 and 0.309 E/Fy = 179.2: Eq. 5.1-2,
        ' Mn = (0.0207 x 29000 / (100 x 50) + 1) x 50 x 10 = 560.03 k-in, 0.9 Mn / 12 = 42.002 k-ft
        ' (not Fy Zxx = 650 k-in)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 1, .E = 29000, .Fy = 50, .D = 10, .tP = 0.1, .Sxx = 10, .Zxx = 13}
        Dim C As New MOD_SteelCodes.Steel_Code With {.RbX = 0.9}
        Dim a() As Object = {S, New MOD_SteelBeams.Beam_Check, C, ""}
        Assert.InRange(CDbl(Run("MuX_LRFD_3", a)), 42.0022 - 0.0001, 42.0022 + 0.0001)
    End Sub

    ' W shape, Fy 50: web (14 - 2) / 0.5 = 24, AAA = 24 x (50/29000)^0.5 = 0.997, below 1.48
    Private Shared Function StockyWeb() As MOD_SteelBeams.SteelBeam
        Return New MOD_SteelBeams.SteelBeam With {.Type = 0, .E = 29000, .Fy = 50, .A = 15, .D = 14, .k = 1, .tw = 0.5,
            .bf = 10, .tf = 0.4, .rX = 6, .rY = 2.5}
    End Function

    <Fact>
    Public Sub Lrfd3SlenderFlangeWithAStockyWebIsNotStrengthened()
        ' a slender flange sends the member through App. B5; the stocky web gives QA = 1.115, which
        ' must not raise Fcr above the nonslender value
        Dim B As New MOD_SteelBeams.Beam_Check With {.Kx = 1, .Ky = 1, .Lx = 10, .Ly = 10, .Lb = 10}
        Dim S As MOD_SteelBeams.SteelBeam = StockyWeb()
        Dim Plain As Double = CDbl(Run("Fu_Comp_LRFD_3", {S, B, New MOD_SteelCodes.Steel_Code, 0.0, ""}))
        S.FlangeIsCompact = 2
        Dim Slender As Double = CDbl(Run("Fu_Comp_LRFD_3", {S, B, New MOD_SteelCodes.Steel_Code, 0.0, ""}))
        Assert.True(Plain > 0)
        Assert.InRange(Slender, Plain - 0.000001, Plain + 0.000001)
        ' LRFD 2nd applies the same App. B5.1 factor
        S.FlangeIsCompact = 0
        Plain = CDbl(Run("Fu_Comp_LRFD_2", {S, B, New MOD_SteelCodes.Steel_Code, ""}))
        S.FlangeIsCompact = 2
        Slender = CDbl(Run("Fu_Comp_LRFD_2", {S, B, New MOD_SteelCodes.Steel_Code, ""}))
        Assert.InRange(Slender, Plain - 0.000001, Plain + 0.000001)
    End Sub

    <Fact>
    Public Sub Aisc360_22CompositeBoxLambdaPShowsTheRootAsAnExponent()
        ' rectangular HSS: lambda-p = 2.26 (E/Fy)^0.5 = 54.428; the report row carries 0.5 as the
        ' exponent of the fraction and nothing after the value (not a blank exponent and a stray 0.5)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 2, .E = 29000, .Fy = 50}
        Dim X As New MOD_XmlResults.MyXML_Result
        Assert.InRange(CDbl(Run("AISC_360_22_Composite_LamdaP_Compression", {S, X})), 54.428 - 0.001, 54.428 + 0.001)
        Dim row As String = X.MyRow(X.MyRow.Count - 1)
        Assert.Contains("<e v='0.5'/>", row)
        Assert.EndsWith("= 54.428  '/></c></row>", row)
    End Sub

    <Fact>
    Public Sub Aisc360_22SlenderColumnKeepsAWebWithinTheWebLimit()
        ' W: flange 5 / 0.4 = 12.5 below 0.56 (E/Fy)^0.5 = 13.49, web T/tw = 15 / 0.5 = 30 below
        ' 1.49 (E/Fy)^0.5 = 35.9: both stay fully effective, Ae = 15 x 0.5 + 2 x 10 x 0.4 = A, so a
        ' section flagged slender keeps the nonslender Fcr (not a web reduced against the flange
        ' limit 13.49)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 0, .E = 29000, .Fy = 50, .A = 15.5, .D = 15.8, .T = 15, .tw = 0.5,
            .bf = 10, .tf = 0.4, .rX = 6, .rY = 2.5}
        Dim B As New MOD_SteelBeams.Beam_Check With {.Kx = 1, .Ky = 1, .Lx = 5, .Ly = 5, .Lb = 5}
        Dim C As New MOD_SteelCodes.Steel_Code With {.Ra = 0.9}
        Dim Plain As Double = CDbl(Run("Fu_Comp_AISC_360_22", {S, B, C, "", New MOD_XmlResults.MyXML_Result}))
        S.WebIsCompact = 2
        Dim Slender As Double = CDbl(Run("Fu_Comp_AISC_360_22", {S, B, C, "", New MOD_XmlResults.MyXML_Result}))
        Assert.True(Plain > 0)
        Assert.InRange(Slender, Plain - 0.000001, Plain + 0.000001)
    End Sub

    <Fact>
    Public Sub Aisc360_22RolledFlangeTakesLambdaRAsOneRootEOverFy()
        ' rolled W, bf/2tf = 10 / 0.5 = 20: Table B4.1b case 10, lambda-r = 1.0 (E/Fy)^0.5 = 24.08, so
        ' the flange is non-compact (not slender against 0.95 (kc E/Fy)^0.5 = 18.2). Lb < Lp, F3-1:
        ' Mn = 5500 - (5500 - 3500)(20 - 9.152)/(24.083 - 9.152) = 4046.92 k-in, 0.9 Mn / 12 = 303.519 k-ft
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 0, .E = 29000, .Fy = 50, .A = 15, .D = 16, .T = 14, .tw = 0.35,
            .bf = 10, .tf = 0.25, .Sxx = 100, .Zxx = 110, .Iyy = 50, .rY = 2, .J = 1, .Cw = 2000}
        Dim B As New MOD_SteelBeams.Beam_Check With {.Lb = 1, .Cb = 1}
        Dim C As New MOD_SteelCodes.Steel_Code With {.RbX = 0.9}
        Dim a() As Object = {S, B, C, "", New MOD_XmlResults.MyXML_Result}
        Assert.InRange(CDbl(Run("MuX_AISC_360_22", a)), 303.519 - 0.001, 303.519 + 0.001)
    End Sub

    <Fact>
    Public Sub Aisc360_22HssLimitingLengthsDivideOutsideTheRoot()
        ' HSS 12 x 4 x 1/4, compact, Fy 50: Lp = 0.13 E rY (J A)^0.5 / Mp = 53.64 in,
        ' Lr = 2 E rY (J A)^0.5 / (0.7 Fy Sxx) = 1500.46 in. Lb = 240 in lies between (not below
        ' Lp = 2007 in): F7-10, Mn = 1400 - (1400 - 770)(240 - 53.64)/(1500.46 - 53.64) = 1318.85 k-in,
        ' 0.9 Mn / 12 = 98.914 k-ft
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 2, .E = 29000, .Fy = 50, .A = 7.75, .D = 12, .bf = 4, .tw = 0.25,
            .tf = 0.25, .Sxx = 22, .Zxx = 28, .rY = 1.6, .J = 20}
        Dim B As New MOD_SteelBeams.Beam_Check With {.Lb = 20, .Cb = 1}
        Dim C As New MOD_SteelCodes.Steel_Code With {.RbX = 0.9}
        Dim a() As Object = {S, B, C, "", New MOD_XmlResults.MyXML_Result}
        Assert.InRange(CDbl(Run("MuX_AISC_360_22", a)), 98.914 - 0.001, 98.914 + 0.001)
    End Sub

    <Fact>
    Public Sub Csa16BoxWebIsClassifiedOnItsDepth()
        ' box 100 x 400 mm, walls 6 mm, Fy 350 MPa: flange 100 / 6 = 16.7 is class 1
        ' (420 / 350^0.5 = 22.5); web 400 / 6 = 66.7 is class 2 under the web limits
        ' (1100 and 1700 / 350^0.5 = 58.8 and 90.9), not the flange's class 1 nor class 4
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 2, .Fy = 350, .bf = 10, .tf = 0.6, .D = 40, .tw = 0.6}
        Dim a() As Object = {S, 0, 0, New MOD_XmlResults.MyXML_Result, Project(2), 0.0, 0.0, 0.0, New MOD_SteelCodes.Steel_Code, -1.0, -1.0}
        Assert.Equal(2, CInt(Run("CSA_S16_19_IsCompact", a)))
        Assert.Equal(1, CInt(a(2)))
        Assert.Equal(2, CInt(a(1)))
    End Sub

End Class
