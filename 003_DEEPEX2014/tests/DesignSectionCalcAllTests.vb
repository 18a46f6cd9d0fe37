Imports DEEPEX2014

''' <summary>
''' The design section calculation (Calc All) of File > New's project: the section's Ka change
''' commands, a soil-bond tieback's geotechnical capacity in a concrete wall and the Allen diagram
''' of an MSE layer.
''' </summary>
Public Class DesignSectionCalcAllTests

    ''' <summary>The program's start (as the main window's), a new project calculated with the wall in stage 0.</summary>
    Private Shared Function CalculatedSection() As DesignSection
        Dim start As New FormHandlersTests()
        LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)
        LoadKpLineValues(LineOfTextButteeKp)
        Dim DS = Project3D.DesignSections(0)
        DS.UseConventional = True
        DS.Staging(0).S(0).BaseWallIsActive = True
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(Project3D, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
        Finally
            closer.Dispose()
        End Try
        Return DS
    End Function

    <Fact>
    Public Sub KaChangesApplyWhenTheSectionHoldsTwoChangeCommands()
        ' two change-soil-property commands of the sand: Ka 0.5 (VAR 5) and Kp 4 (VAR 6), both sides
        Dim DS = CalculatedSection()
        Dim R = DS.Staging(0).Wres
        Dim j = R.Nd \ 2
        Assert.True(R.SpLI(j).IsActive(0))
        Assert.True(R.SvL(j, 0) > 0)
        Dim sand = R.SpLI(j).SoilIndex(0)
        Dim SL As New List(Of MOD_PARATIE.SOIL_CHANGE) From {
            New MOD_PARATIE.SOIL_CHANGE With {.VAR = 5, .VAL = 0.5, .Soil_Index = sand, .nACT = 0, .nFIN = 0},
            New MOD_PARATIE.SOIL_CHANGE With {.VAR = 6, .VAL = 4.0, .Soil_Index = sand, .nACT = 0, .nFIN = 0}}
        Dim windex = 0, stage = 0
        MOD_DeepCalculator.MODIFY_WALLsprings_ChangeKa(windex, R, stage, SL, DS.Staging(0).S(0), DS.ProjectInfo.UnitSystem,
                                                       Project3D.Soils, DS.ProjectInfo, False, DS.Staging(0).MyWall, 1.0)
        ' sand, no cohesion: Sa = Ka sv
        Assert.Equal(0.5 * R.SvL(j, 0), R.SpLI(j).Sa(0), 6)
    End Sub

    <Fact>
    Public Sub SoilBondTiebackInAConcreteWallTakesTheWallBondAlongTheWholeFixedLength()
        ' soil bonds: qs 10 in soil, 20 against a continuous concrete wall (tieback section type 3)
        Dim DS = CalculatedSection()
        For Each s In Project3D.Soils
            s.Bond = 10 : s.BondConcreteWalls = 20
        Next
        Dim W = DS.Staging(0).MyWall
        Dim top = DS.Staging(0).S(0).SurfaceL(0).Y
        Dim TB As New Support With {.X = W.X, .Z = top - 2, .Angle = 15, .Lfree = 5, .Lfix = 5}
        Dim capacity = Function(type As Integer) As Double
                           Dim section As New MOD_Tiebacks.Tieback With {.Type = type, .Dfix = 6}
                           Return MOD_DeepCalculator.Tieback_CAPG(0, TB, DS.Staging(0).S(0), DS.Water(0, 0), W, Project3D.Borings(DS.BoringIndex), 25,
                                                                 DS.ProjectInfo.UnitSystem, Project3D.Soils, MOD_SoilCodes.SoilCodes(0), DS, True, section,
                                                                 False, False, "", DS.Staging(0).Wres, Project3D)
                       End Function
        Dim inSoil = capacity(0)
        Assert.True(inSoil > 0)
        Assert.Equal(2.0, capacity(3) / inSoil, 6)
    End Sub

    <Fact>
    Public Sub AllenDiagramsRiseToOneAtTheTopOfTheirMiddleBand()
        ' Allen's Dtmax: 0.2 at the top, 1 from z/H 0.3 (geosynthetics) or 0.7 (steel strips)
        Dim xml As New MyXML_Result
        Assert.Equal(0.6, DeepCalculator.MSE_DTmax_AllenDiagramGeosynthetics(0.15, xml), 9)
        Assert.Equal(0.6, DeepCalculator.MSE_DTmax_AllenDiagramSteelStrips(0.35, xml), 9)
    End Sub

End Class
