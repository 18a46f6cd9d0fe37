Imports DEEPEX2014
Imports DEEPEX2014.MOD_WaleBeams
Imports DEEPEX2014.MOD_WallElements

''' <summary>
''' Wale beams and wale supports: the stress envelope over the stages, a copy with its results, the
''' load factors of a solved waler, the first wale support of a list, the lateral spring stiffness
''' in a unit system with fine rounding and the arc rise of a ring waler. Wall elements: the wall
''' top of a stage whose base wall is out. Lagging plates: their transverse shear stiffness.
''' </summary>
Public Class WaleBeamAndWallElementTests

    ''' <summary>A wale beam with result arrays for the given number of stages, all active.</summary>
    Private Shared Function Beam(stages As Integer) As WaleBeam
        Dim W As New WaleBeam
        W.ResetInputStages(stages - 1)
        W.ResetResults(stages - 1)
        W.ActivateAll()
        Return W
    End Function

    ''' <summary>A steel wale section, with no weight.</summary>
    Private Shared Function SteelWale() As MOD_Wales.WaleSection
        ' a new wale section sets up its concrete section from the rebar table the program loads at start
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Return New MOD_Wales.WaleSection With {.Type = 0}
    End Function

    <Fact>
    Public Sub AWaleEnvelopeKeepsTheLargerStressRatioOfAnEarlierStage()
        ' stage 0 governs with 2.0; stage 1 has 0.5; both moment ratios are 0.1
        Dim W As WaleBeam = Beam(2)
        W.StressCheck(0) = 2.0 : W.StressCheck(1) = 0.5
        W.StressCheckM(0) = 0.1 : W.StressCheckM(1) = 0.1
        W.SetEnvelopeStages()
        Assert.Equal(2.0, W.StressCheckmax)
        Assert.Equal(0, W.iSTmaxCHK)
    End Sub

    <Fact>
    Public Sub AWaleEnvelopeTakesTheMomentRatioOfAnEarlierStage()
        ' stage 0 has a moment ratio of 1.5 over a combined 0.4; stage 1 has 0.6 and 0.2: the
        ' envelope shows 1.5, as stage 0 alone does
        Dim W As WaleBeam = Beam(2)
        W.StressCheck(0) = 0.4 : W.StressCheck(1) = 0.6
        W.StressCheckM(0) = 1.5 : W.StressCheckM(1) = 0.2
        W.SetEnvelopeStages()
        Assert.Equal(1.5, W.StressCheckmax)
        Assert.Equal(W.ReturnMaxSTR(0, False, False), W.ReturnMaxSTR(0, True, False))
    End Sub

    <Fact>
    Public Sub ACopiedWaleBeamKeepsItsAllowableShears()
        Dim W1 As WaleBeam = Beam(2)
        W1.VxALL(1) = 40.0 : W1.VyALL(1) = 25.0
        Dim W2 As New WaleBeam
        W1.copy(W1, W2, True)
        Assert.Equal(40.0, W2.VxALL(1))
        Assert.Equal(25.0, W2.VyALL(1))
    End Sub

    <Fact>
    Public Sub ASolvedWalerTakesTheLiveLoadFactorOnTheSupportForce()
        ' one stage, a support force of 10 over a spacing of 2 (5 per unit length), a cantilever
        ' waler over 2: span moment 5 x 2^2 / 8 = 2.5, shear 5; the section has no weight
        Dim DS As New MOD_DesignSectionClass.DesignSection
        Dim SH As New MOD_StageHolders.StageHolder
        SH.S.Add(New MOD_StageClass.Stage)
        DS.Staging.Add(SH)
        DS.ProjectInfo.ConvWLtoF = 1 : DS.ProjectInfo.ConvDX = 1
        DS.Supports.Add(New MOD_Supports.Support With {.S = 2, .Fx = {10.0}, .IsActive = {True}})
        Dim WLS As New List(Of MOD_Wales.WaleSection) From {SteelWale()}
        Dim W As WaleBeam = Beam(1)
        W.Supportindex = 0 : W.Wallindex = 0 : W.Index = 0 : W.BaseType = 0
        Dim Code As New MOD_SoilCodes.General_SoilCode(0)
        Code.S(0).F_LP = 1.5
        W.SolveWaleBeam(0, DS, WLS, Code, Nothing, New MOD_3D_Project.Project3D_Deep)
        Assert.Equal(2.5 * 1.5, W.Mxx(0), 9)
        Assert.Equal(5.0 * 1.5, W.Vxx(0), 9)
    End Sub

    <Fact>
    Public Sub TheFirstWaleSupportIsAddedToAnEmptyList()
        Dim L As New List(Of WaleSupport)
        WaleSupport.AddWaleSupport(L)
        Assert.Equal(1, L.Count)
        Assert.Equal("Wale support 0", L(0).Name)
    End Sub

    <Fact>
    Public Sub WaleSupportSpringsAreWorkedOutInTheUnitSystemWithTenDigitRounding()
        ' the SI (m, kN) system rounds inertias to 10 digits; the stiffness text then asked for 16
        Dim MyI As MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 6)
        Assert.Equal(10, MyI.RoundIX)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Steel(0)
        P3.Steel(0).E = 200
        Dim WS As MOD_Wales.WaleSection = SteelWale()
        WS.BM.Ixx = 0.001 : WS.BM.A = 0.01
        ' a new hydraulic waler takes its steel from the open project
        Dim keep = MOD_3D_Project.Project3D
        Dim HW As MOD_HydraulicWales.HydraulicWale
        Try
            MOD_3D_Project.Project3D = P3
            HW = New MOD_HydraulicWales.HydraulicWale(0, False)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
        HW.MainSection.E = 200 : HW.MainSection.Ixx = 0.001 : HW.MainSection.A = 0.01
        Dim tempCalc As String = ""
        ' a box with fixed ends over 2: 384 x 200000 x 0.001 / 2^4 = 4800
        Dim SP As New WaleSupport With {.Type = WaleSupport.TYPE_Box, .BendingType = WaleSupport.BendingType_FixedEnds,
                                        .L = 2, .StiffModifySteel = 100}
        Assert.Equal(4800.0, SP.ReturnEquivalentLateralSpringStiffness_WaleSec(MyI, WS, tempCalc, P3), 6)
        Assert.True(SP.ReturnEquivalentLateralSpringStiffness_HYD(MyI, HW, tempCalc) > 0)
        ' a ring of radius 10: 200000 x 0.01 / 10^2 = 20
        SP.Type = WaleSupport.TYPE_CircularFULL : SP.R = 10
        Assert.Equal(20.0, SP.ReturnEquivalentLateralSpringStiffness_WaleSec(MyI, WS, tempCalc, P3), 6)
        Assert.True(SP.ReturnEquivalentLateralSpringStiffness_HYD(MyI, HW, tempCalc) > 0)
    End Sub

    <Fact>
    Public Sub ARingWaleSupportCarriesTheRiseOfItsArc()
        ' radius 10, Lv 6, a line load of 10: the ring force is 10 x 10 = 100; half of Lv subtends
        ' 3 / 10 = 0.3 rad, a rise of (1 - cos 0.3) x 10 = 0.4466, so M = 44.66
        Dim SP As New MOD_Supports.Support With {.IsActive = {True}, .Fx = {10.0},
            .ML = {0.0}, .MR = {0.0}, .M = {0.0}, .MLfactored = {0.0}, .MRfactored = {0.0}, .MCFactored = {0.0},
            .VL = {0.0}, .VR = {0.0}, .VLfactored = {0.0}, .VRfactored = {0.0}}
        Dim W As New WaleSupport With {.Type = WaleSupport.TYPE_CircularFULL, .RadiusType = WaleSupport.RadiusType_User,
                                       .R = 10, .Lv = 6}
        W.CalculateSupportLoadsAndMoments(SP, 0, Nothing, 1.0, Nothing)
        Assert.Equal(100.0, SP.Rnormal(0), 9)
        Assert.Equal(100 * (1 - Math.Cos(0.3)) * 10, SP.M(0), 6)
    End Sub

    <Fact>
    Public Sub TheStageTopComesFromTheElementsWhenTheBaseWallIsOut()
        ' the base wall (top 0) is out in this stage; the only active element starts at -3
        Dim ST As New MOD_StageHolders.StageHolder
        ST.MyWall.Top = 0
        ST.S.Add(New MOD_StageClass.Stage With {.BaseWallIsActive = False, .AnyWallIsActive = True})
        Dim WEL As New List(Of WallElement) From {New WallElement With {.WallIndex = 0, .Top = -3, .IsActive = {True}}}
        Assert.Equal(-3.0, WEL(0).WallElementTopCurrentStage(0, ST, WEL, 0))
    End Sub

    <Fact>
    Public Sub ALaggingPlateHasTransverseShearStiffness()
        ' an isotropic plate 0.1 thick, E 30000 (x 1000 in the SI system), v 0.2: G13 = E / (2 (1 + v))
        Dim MyI As MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 6)
        Dim mat As New MOD_Materials.StructuralMaterial
        mat.E = 30000 : mat.v = 0.2
        Dim P As MOD_Walls.Plate3Dproperties = MOD_Walls.Plate3DpropertyGenerator.GeneratePlateFromThicknessAndMaterial(0.1, mat, MyI)
        Assert.Equal(30000000.0 / 2.4, P.G13, 3)
    End Sub

    <Fact>
    Public Sub TheWaleResultsTableShowsTheWeakAxisCapacityAsMycap()
        ' an active stage with capacities Mx 100 and My 40: Mycap shows 40 (not 100), for a steel
        ' section and for a waler of another section type
        For Each sectionType As Integer In {0, 1}
            Dim W As WaleBeam = Beam(1)
            W.WalerSectionType = sectionType : W.MxULT(0) = 100 : W.MyULT(0) = 40
            Dim S(,) As String = Nothing
            W.CreateResultsTable(S, New List(Of MOD_Wales.WaleSection) From {SteelWale()}, New MODprojectInfo.ProjectInformation)
            Assert.Equal("40", S(12, 1))
        Next
    End Sub

End Class
