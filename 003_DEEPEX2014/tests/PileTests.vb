Imports DEEPEX2014

''' <summary>
''' Structural resistance factors of the pile design codes, as the program sets them up at start.
''' </summary>
Public Class PileStructuralCodeTests

    <Fact>
    Public Sub NycTimberPileKeepsItsResistanceFactor()
        ' The NYC 2014 code lists timber piles with a factor of 0.36.
        Dim P As New List(Of MOD_PileStrFactors.PileResistanceSTR)
        MOD_PileStrFactors.SetUpPILEstrCodes(P, 1)
        Dim timber = P(MOD_PileStrFactors.PileResistanceSTR.ID_NYC_2014).PILESTR.Find(Function(c) c.Describe = "Timber piles")
        Assert.Equal(0.36, timber.alpha_MAT, 9)
    End Sub
End Class

''' <summary>
''' Wall axial capacity: the adhesion and API factors of the pile settings, and the axial loads
''' that supports bring down the wall.
''' </summary>
Public Class WallAxialCapacityTests

    <Fact>
    Public Sub CohesionAtTheUpperLimitTakesTheLowerAdhesionFactor()
        ' SI defaults: 0.8 up to c = 80, 0.5 from c = 160.
        Dim PS As New MOD_Piles.PileSetting(2)
        Assert.Equal(0.5, PS.AdhesionFactor(PS, 160.0), 9)
    End Sub

    <Fact>
    Public Sub ApiFactorFallsBetweenTheLimits()
        ' Unit system 2: 1 up to c = 24, 0.5 from c = 74; c = 49 lies halfway.
        Dim PS As New MOD_Piles.PileSetting(2)
        Assert.Equal(0.75, PS.API_Approach_2(49.0, 2), 9)
    End Sub

    <Fact>
    Public Sub SupportLoadReachesEveryNodeBelowIt()
        ' A tieback at EL 9 at 30 degrees pulling 100: every wall node below it carries 50.
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {10.0, 8.0, 6.0}
        W.S = 1
        Dim SP As New MOD_Supports.Support With {.Type = 0, .Z = 9, .Angle = 30, .S = 1, .IsActive = {True}, .Fx = {100.0}}
        Dim C As New MOD_SoilCodes.General_SoilCode(0)
        C.S(0).F_DriveEarth = 1
        Dim P(2) As Double
        MOD_Piles.Calc_PileAxialSupports(0, W, P, New List(Of MOD_Supports.Support) From {SP}, 0, C, False, Nothing)
        Assert.Equal(0.0, P(0), 9)
        Assert.Equal(50.0, P(1), 9)
        Assert.Equal(50.0, P(2), 9)
    End Sub
End Class

''' <summary>
''' The stage summary table of a pile cap.
''' </summary>
Public Class PileCapSummaryTableTests

    <Fact>
    Public Sub MinimumSettlementKeepsTheDisplacementDigits()
        ' Forces shown with 1 decimal, displacements with 3: a settlement of -0.01234 shows -0.012.
        Dim R As New MOD_PileCapResults.PileCapResults
        ReDim R.StageCapSummary(0)
        R.StageCapSummary(0).Dzmin = -0.01234
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.RoundF = 1
        MyI.RoundDX = 3
        Dim M = R.GenerateStageSummary(False, MyI, False)
        Assert.Equal(CStr(-0.012), M(11, 0))
    End Sub
End Class

''' <summary>
''' A helical pile changed to other length units.
''' </summary>
Public Class HelicalPileUnitsTests

    Private Shared Function Feet() As UnitConversion
        Dim U As UnitConversion
        U.L = 0.3048 : U.Dx = 1 : U.rL = 2 : U.rDx = 2
        Return U
    End Function

    <Fact>
    Public Sub YCoordinateIsConverted()
        Dim H As New MOD_PILE_DEEPFND.Helical_Pile With {.Y = 10}
        H.ModifyUnits(Feet(), True)
        Assert.Equal(3.05, H.Y, 9)
    End Sub

    <Fact>
    Public Sub EverySectionOfAHelicalPileIsConverted()
        Dim H As New MOD_PILE_DEEPFND.Helical_Pile
        H.Li.Add(New MOD_Lsection.Lsection With {.Li = 0, .Lf = 10, .dL = 1})
        H.Li.Add(New MOD_Lsection.Lsection With {.Li = 10, .Lf = 20, .dL = 1})
        H.ModifyUnits(Feet(), True)
        Assert.Equal(3.048, H.Li(0).Lf, 3)
        Assert.Equal(6.096, H.Li(1).Lf, 3)
    End Sub
End Class
