Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Design checks: the tieback factor a steel code's tension profile gives, the confinement of
''' concrete-filled tubes and the torsion of reinforced sections in the nonlinear pile model, the
''' sliding check of a heel block under a raker, and the EC8 behaviour factor from an allowable
''' wall displacement.
''' </summary>
Public Class DesignCheckTests

    <Fact>
    Public Sub ChineseCodeTakesTiebackFactorFromItsTensionProfile()
        Dim C() As MOD_SteelCodes.Steel_Code = Nothing
        MOD_SteelCodes.Set_SteelDesign_Codes(C)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.UnitSystem = 2
        Dim St As New MOD_StageClass.Stage
        St.TiebackSTRmode = 2 : St.FS_TiebackSTR = 0.6
        ' GB 50017 (index 28): bar Fy 1000 MPa lies in 980..1080 -> 0.66; strand Fy 1860 in 1470..2000 -> 0.71
        Assert.Equal(0.66, St.ReturnTiebackSTRfactor(False, C(28), 1, 1000.0, MyI), 6)
        Assert.Equal(0.71, St.ReturnTiebackSTRfactor(False, C(28), 0, 1860.0, MyI), 6)
        ' ASD 1989 has no profile: the stage's own factor
        Assert.Equal(0.6, St.ReturnTiebackSTRfactor(False, C(0), 1, 1000.0, MyI), 6)
    End Sub

    <Fact>
    Public Sub PileSectionsConfineTheirConcreteAndTakeTorsion()
        ' Circular tube D 400, t 10 (D/t 40), fc 40, fy 350 (Liang and Fragomeni):
        ' v'e = 0.881e-6 x 40^3 - 2.58e-4 x 40^2 + 0.01953 x 40 + 0.4011 = 0.825884
        ' ve = 0.2312 + 0.3582 v'e - 0.1524 r + 4.843 v'e r - 9.169 r^2 (r = 40/350) = 0.846971
        ' frp = 0.7 (ve - 0.5) 2t/(D - 2t) fy = 0.7 x 0.346971 x 20/380 x 350 = 4.47410
        Dim Cir As New concLiangCir
        Cir.inputconfinedConcrete(40, 0.002, 30000, 350, 1, 400, 10)
        Assert.InRange(Cir.LateralPressure(), 4.4741 - 0.0001, 4.4741 + 0.0001)
        ' beyond D/t 47: frp = (0.006241 - 0.0000357 x 60) fy = 0.004099 x 350 = 1.43465
        Cir.inputconfinedConcrete(40, 0.002, 30000, 350, 1, 600, 10)
        Assert.InRange(Cir.LateralPressure(), 1.43465 - 0.00001, 1.43465 + 0.00001)
        ' Square tube B 360, t 10 (B/t 36): ductility 1.5 - 36/48 = 0.75
        Dim Sq As New ConcLiangRec
        Sq.inputconfinedConcrete(40, 0.002, 30000, 350, 2, 360, 10)
        Assert.Equal(0.75, Sq.DuctilityFactor(), 9)
        ' Reinforced rectangle 0.6 x 0.4, Ec 30e6: torsion constant a c^3 (1/3 - 0.21 c/a (1 - c^4 / (12 a^4)))
        ' = 0.6 x 0.4^3 x 0.195638 = 0.0075125, GJ = Ec / 1.4 x J = 160982
        Dim R As New ConcreteRec
        R.inputConcreteRectangular(1, 2, 3, 0.6, 0.4, 0.05, 3, 2, 0.0003, 30000000.0)
        Dim GJ As Single = CSng(GetType(InelasticSection).GetField("GJ", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(R))
        Assert.InRange(GJ, 160982 - 1, 160982 + 1)
    End Sub

    <Fact>
    Public Sub HeelBlockSlidingCheckUnderRakerThrust()
        Dim SL As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil}
        SL(1).FR = 30 : SL(1).gt = 18 : SL(1).c = 0
        Dim Bor As New MOD_BoringClass.Boring
        Bor.MyLayers(1).EL = 0 : Bor.MyLayers(1).LayerIndx = 1
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.Borings.Add(Bor)
        ReDim P3.Concrete(0)
        P3.Concrete(0).g = 24
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo = New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        DS.Staging(0).S(0).Water.Z = -100
        ' continuous block 2 x 2 with its top at the ground, a raker at 135 deg pushing it to +X with 100 per m
        Dim H As New MOD_HeelBlocks.HeelBlock
        H.X = 8 : H.Z = 0 : H.Btop = 2 : H.Bbot = 2 : H.Height = 2 : H.IsContinuous = True
        H.DFRP = 0.667 : H.Cadh = 0.5 : H.IsActive(0) = True
        DS.HeelBlocks.Add(H)
        Dim R As New MOD_Supports.Support
        R.X = 0 : R.Angle = 135 : R.Lfree = 10 : R.IsActive = {True} : R.Fx = {100.0}
        R.IsConnectedToHeelBlock = True : R.HeelBlockConnectionIndex = 0
        DS.Supports.Add(R)

        MOD_HeelBlocks.HeelBlocks_Analyze(DS, SL, Nothing, P3)

        ' FX = FZ = 100 x 0.70711 = 70.711; Ka = 1/3, Kp = 3 (phi 30 at mid height)
        ' Ract = 0.5 x 18 x 2^2 / 3 = 12; Rpass = 0.5 x 18 x 4 x 3 = 108, / FS 2 = 54
        ' W = 24 x 2 x 2 = 96; tBase = (96 + 70.711) x 0.667 x tan 30 = 64.199, / 2 = 32.100
        ' RATX = (70.711 + 12) / (54 + 32.100) = 0.96064
        Dim Res As MOD_HeelBlocks.HeelBlockResult = H.MyResults(0)
        Assert.InRange(Res.Tbase, 64.199 - 0.001, 64.199 + 0.001)
        Assert.InRange(Res.RATX, 0.96064 - 0.00001, 0.96064 + 0.00001)
        Assert.InRange(H.RATXmax, 0.96064 - 0.00001, 0.96064 + 0.00001)
    End Sub

    <Fact>
    Public Sub Ec8BehaviourFactorFollowsTheAllowableDisplacement()
        ' The EC8 dialog turns an allowable displacement into r: dr = 100 a S St I (1 + r) (mm),
        ' r kept within 1..2. SI (unit system 2) displacements are in cm.
        Dim asm As Assembly = GetType(MOD_SteelCodes).Assembly
        Dim UC As Type = asm.GetType("DEEPEX2014.MOD_UnitConversions")
        Dim U As Object = UC.GetField("UnitConvert").GetValue(Nothing)
        Dim a() As Object = {U}
        UC.GetMethod("SetNewUnitConversions").Invoke(Nothing, a)
        UC.GetField("UnitConvert").SetValue(Nothing, a(0))
        Dim R_Seismic As MethodInfo = asm.GetType("DEEPEX2014.MOD_Seismic").GetMethod("R_SeismicFromDallow")
        ' 5 cm = 50 mm, a 0.2, S = St = I = 1: r = 50 / 20 - 1 = 1.5
        Assert.Equal(1.5, CDbl(R_Seismic.Invoke(Nothing, New Object() {5.0, 1.0, 0.2, 2, 1.0, 1.0})), 9)
        ' 8 cm: 80 / 20 - 1 = 3, held at 2
        Assert.Equal(2.0, CDbl(R_Seismic.Invoke(Nothing, New Object() {8.0, 1.0, 0.2, 2, 1.0, 1.0})), 9)
    End Sub
    <Fact>
    Public Sub GfrpMaterialWithOneBarGivesItsStrength()
        ' The standard table cut down to its first pair, bar 0.25 with 124.5.
        Dim M As New MOD_GFRP_Material.GFRP_Material
        M.SetStandardASTM_D7957(1)
        M.DiamCombos.RemoveRange(1, M.DiamCombos.Count - 1)
        M.ResetDfys()
        Assert.Equal(124.5, M.GetFy(0.25), 9)
    End Sub

    <Fact>
    Public Sub GfrpMinimumShearAreaUsesTheUltimateStrength()
        ' Rectangular web 12 in, fc 4 ksi, stirrups #4 (0.5 in, fy 108 ksi) at 6 in, in ground:
        ' ffv = 108 x 1.0 x 0.7 = 75.6; Av = max(0.24 x 2 x 12 x 6, 0.05 x 12 x 6) / 75.6 = 0.457143
        Dim M As New MOD_GFRP_Material.GFRP_Material
        M.SetStandardASTM_D7957(1)
        M.ResetDfys()
        ' a new section takes its bars from the rebar table the program loads at start
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim C As New MOD_ConcreteSections.ConcreteSection
        C.Type = 0 : C.Bf = 12 : C.Fc = 4 : C.Sv = 6 : C.Rv.D = 0.5
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Assert.Equal(0.457143, MOD_GRPD_Design_Codes.GFRP_DesignCode.MinShearReinfArea(C, M, MyI), 6)
    End Sub
End Class
