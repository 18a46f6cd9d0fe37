Imports DEEPEX2014

''' <summary>
''' The pile analysis calculator's steps as the pile capacity run calls them: the pile cut to a
''' trial penetration, the shaft resistance counted for installation torque, the steel lost to
''' corrosion, the steel section a stress point is checked with, and the AASHTO tip factor of the
''' soil at a helical pile's tip and plates.
''' </summary>
Public Class PileSettlementCurveTests

    Public Sub New()
        ' the unit conversions, as the program's start sets them
        SetNewUnitConversions(UnitConvert)
        ' an anchor's default section takes the first bar of the rebar list that the start loads
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
    End Sub

    <Fact>
    Public Sub ToeUpTrimSplitsAStraddlingTamperedSectionWithinItsKeptLength()
        ' Driven from the toe (install method 2): 0-5, 5-15 tampered, 15-20, the bottom 10 kept.
        ' The tampered section keeps 5; a tenth of it (0.5) goes to the section above, the rest
        ' (4.5) stays tampered, then 5-10 follows.
        Dim orig As New List(Of MOD_Lsection.Lsection)
        orig.Add(New MOD_Lsection.Lsection(5, 0))
        orig.Add(New MOD_Lsection.Lsection(10, 1) With {.Li = 5, .Lf = 15, .IsTampered = True, .PreviousSection = 0})
        orig.Add(New MOD_Lsection.Lsection(5, 2) With {.Li = 15, .Lf = 20})
        Dim pile As New MOD_PILE_DEEPFND.Helical_Pile
        Dim C As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        C.TrimPileTolInverse(orig, pile, 0, 10)

        Assert.Equal(3, pile.Li.Count)
        Assert.Equal(0.5, pile.Li(0).Lf, 5)
        Assert.Equal(0.5, pile.Li(1).Li, 5)
        Assert.Equal(4.5, pile.Li(1).dL, 5)
        Assert.Equal(5.0, pile.Li(1).Lf, 5)
        Assert.Equal(10.0, pile.Li(2).Lf, 5)
    End Sub

    <Fact>
    Public Sub TorqueShaftResistanceIsCountedOverTheShaftPerimeter()
        ' Two points 2 apart with 10 and 14 integrate to 24 per unit perimeter; a 3 in shaft
        ' (ConvDX 1/12) has a perimeter of 0.25 pi.
        Dim H As New MOD_Helical.Helical_Anchor With {.Dp = 3}
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo = New MODprojectInfo.ProjectInformation With {.UnitSystem = 1, .ConvDX = 1 / 12}
        Dim SP As New MOD_HelicalPileResults.StressPoint
        SP.X = {0.0, 0.0}
        SP.Z = {0.0, -2.0}
        SP.tf_shaftForTorque = {10.0, 14.0}
        Dim C As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        Assert.Equal(24 * 0.25 * Math.PI, C.Return_ShaftForTorqueGEO(H, DS, SP), 6)
    End Sub

    <Fact>
    Public Sub IccCoatingType2WithADesignLifeUnder16YearsLosesNoSteel()
        ' ICC approach, protection type 2 (corrosion starts after 16 years), a 10 year temporary
        ' support: no steel is lost yet.
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim H As New MOD_Helical.Helical_Anchor
        Dim HA As New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings With {
            .CorrosionApproach = MOD_PileSettlementAnalysis.Eh_Corr.ICC_AC358, .TimeDesign = 10}
        Dim SP As New MOD_PILE_DEEPFND.Helical_Pile With {.ProtectionType = 2, .Tgalvanize = 0}
        Dim RES As New MOD_HelicalPileResults.HelicalPileResults
        ReDim RES.TlossSteel(0), RES.TlossProtect(0)
        Dim C As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        C.CalculateCorrosionThickness(0, H, HA, SP, RES, MyI)
        Assert.Equal(0.0, RES.TlossSteel(0))
    End Sub

    ' A 2.375 in shaft (A 1.304, I 0.784) inside a welded 4.5 x 0.237 in pipe (A 3.17, I 7.23).
    Private Shared Function ShaftInPipe() As MOD_Helical.Helical_Anchor
        Dim H As New MOD_Helical.Helical_Anchor With {.A = 1.304, .I = 0.784, .HasExternalPipe = True}
        H.ExternalPipe = New MOD_Helical.Pipe_Properties With {.Dp = 4.5, .Tp = 0.237, .A = 3.17, .I = 7.23, .Zxx = 4.3}
        Return H
    End Function

    <Fact>
    Public Sub PipeSectionWhoseWallCorrodesAwayKeepsTheShaft()
        ' A steel loss of 1 in takes the whole pipe wall; the shaft's area and inertia remain.
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim H = ShaftInPipe()
        Dim RES As New MOD_HelicalPileResults.HelicalPileResults
        ReDim RES.TlossSteel(0)
        RES.TlossSteel(0) = 1.0
        Dim B As New MOD_SteelBeams.SteelBeam
        Dim C As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        C.PassToSteelBeam(B, H, 0, CInt(MOD_ConcreteSections.SectionType.PIPESTEEL), RES, MyI)
        Assert.Equal(1.304, B.A, 6)
        Assert.Equal(0.784, B.Ixx, 6)
    End Sub

    <Fact>
    Public Sub PipeSectionPolarMomentIsTheSumOfBothInertias()
        ' No corrosion: the pipe section's I is 7.23 about both axes, so J = 14.46.
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim H = ShaftInPipe()
        Dim RES As New MOD_HelicalPileResults.HelicalPileResults
        ReDim RES.TlossSteel(0)
        Dim B As New MOD_SteelBeams.SteelBeam
        Dim C As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        C.PassToSteelBeam(B, H, 0, CInt(MOD_ConcreteSections.SectionType.PIPESTEEL), RES, MyI)
        Assert.Equal(14.46, B.J, 6)
    End Sub

    <Fact>
    Public Sub AashtoTipFactorIsTakenForTheSoilAtTheTipAndThePlate()
        ' File > New's section, a vertical helical pile of one plate 10 down from X 0, tip
        ' resistance on and the AASHTO 9th edition factors: the tip's and the plate's design
        ' capacities are their ultimates times the drilled pile tip factor of the soil each stands
        ' in (the soil was never read, so the run stopped)
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim H As New MOD_Helical.Helical_Anchor With {.Nhelix = 1}
        Dim SP As New MOD_PILE_DEEPFND.Helical_Pile With {.isHelical = True, .Angle = 90, .X = 0, .Z = 0, .Lfix = 10}
        SP.GeneratePlatePositions(H)
        Dim HRES As New MOD_HelicalPileResults.HelicalPileResults
        HRES.Redim_ResultsNstages(0, False, 0)
        Dim HA As New MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings With {.IncludeTipResistance = True}
        Dim Code As New MOD_SoilCodes.General_SoilCode(0) With {.HasAASHTOdefs = True}
        MOD_SoilCodes.SetUpAASHTO_PileResistanceFactors_9TH(Code.PileR_AASHTO)
        Dim B = DS.BoringAtX(0, 0, P3.Soils, P3.Borings, P3)
        Dim C As New MOD_PileSettlementAnalysis.PileAnalysisCalculator
        C.SetPlate_Strengths(0, DS.Staging(0).S(0), H, New MOD_Tiebacks.Tieback, SP, B, DS.Staging(0).Water, DS.ProjectInfo.UnitSystem,
                             P3.Soils, Code, DS, 1, 1, 0, False, False, SP, HA, HRES, P3)
        Dim Tip = HRES.MyTipPlate, Plate = SP.MyPlates(0)
        Dim f = Code.PileR_AASHTO(1)
        Assert.Equal(Tip.CAPGEOULT(0) * f.Return_TipResist(Tip.MySL(0).SoilType, 1), Tip.CAPGEO(0), 6)
        Assert.Equal(Math.Min(Plate.CAPGEOULT(0), Plate.CAPSTR(0)) * f.Return_TipResist(Plate.MySL(0).SoilType, 1), Plate.CAPGEO(0), 6)
    End Sub

End Class
