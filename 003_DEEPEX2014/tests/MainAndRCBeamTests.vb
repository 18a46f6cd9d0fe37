Imports System.Reflection
Imports DEEPEX2014
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_UnitConversions

''' <summary>
''' ModMain's surface, soil, unit and pressure helpers, and the RC solver's IS 456 and AREMA
''' circular column shear: surface elevation past the last point, stage undrained mode and code
''' factors, rounding of strip surcharges, atmospheric pressure in the caller's units, the IS 456
''' slab factor and spiral steel strength.
''' </summary>
Public Class MainAndRCBeamTests

    Public Sub New()
        ' The program's unit tables, as it fills them at start.
        SetNewUnitConversions(UnitConvert)
    End Sub

    <Fact>
    Public Sub SurfaceElevationPastTheLastPointIsTheLastElevation()
        ' Surface (0, 10) - (10, 5): at x = 12, past the end, the surface stays at 5.
        Dim SL() As ModMain.Dpoint = {New ModMain.Dpoint With {.X = 0, .Y = 10}, New ModMain.Dpoint With {.X = 10, .Y = 5}}
        Assert.Equal(5.0, ModMain.SurfaceElevationAtX(SL, 12.0), 9)
    End Sub

    ''' <summary>
    ''' A section with one wall at x = 0, level ground at 0, and stages 0 (drained) and 1 (undrained,
    ''' c replaced by Su), both under soil code 0 with F_C 1.25 and F_Su 1.4.
    ''' </summary>
    Private Shared Function DrainedThenUndrained() As DesignSection
        Dim DS As New DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        For Each mode In {0, 1}
            Dim St As New MOD_StageClass.Stage With {.UndrainedAnalysis = mode, .SoilCode_Use = True}
            St.SurfaceL = {New ModMain.Dpoint With {.X = -50, .Y = 0}, New ModMain.Dpoint With {.X = 0, .Y = 0}}
            St.SurfaceR = {New ModMain.Dpoint With {.X = 0, .Y = 0}, New ModMain.Dpoint With {.X = 50, .Y = 0}}
            DS.Staging(0).S.Add(St)
        Next
        Return DS
    End Function

    Private Shared Function FactorCode() As MOD_SoilCodes.General_SoilCode
        Dim code As New MOD_SoilCodes.General_SoilCode
        code.ResetCases(0)
        code.S(0).F_C = 1.25 : code.S(0).F_Su = 1.4 : code.S(0).F_Fr = 1.25 : code.S(0).F_PL = 1
        Return code
    End Function

    <Fact>
    Public Sub UndrainedStageDividesSuByTheSuFactorAfterADrainedFirstStage()
        ' Clay c 10, Su 70 at 5 m depth in stage 1 (undrained, stage 0 drained): c becomes Su and
        ' is divided by F_Su, 70 / 1.4 = 50, not by the drained F_C (56).
        Dim DS As DesignSection = DrainedThenUndrained()
        Dim Clay As New MODsoils.Soil With {.SoilType = 1, .c = 10, .Su = 70, .FR = 30}
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil, Clay}
        Dim B As New MOD_BoringClass.Boring
        B.MyLayers(1).EL = 0 : B.MyLayers(1).LayerIndx = 1
        Dim codes = MOD_SoilCodes.SoilCodes
        MOD_SoilCodes.SoilCodes = {FactorCode()}
        Try
            Dim S As MODsoils.Soil = ModMain.SoilAt_XYZ_BASE(1, -5.0, -5.0, DS, B, Soils, New MOD_SoilCodes.General_SoilCode, False, False, False, Nothing)
            Assert.Equal(50.0, S.c, 9)
        Finally
            MOD_SoilCodes.SoilCodes = codes
        End Try
    End Sub

    <Fact>
    Public Sub StagedSoilOfAPileDividesSuByTheSuFactorAfterADrainedFirstStage()
        ' The pile settlement's staged soil: the same clay and stages give 70 / 1.4 = 50.
        Dim DS As DesignSection = DrainedThenUndrained()
        Dim Clay As New MODsoils.Soil With {.SoilType = 1, .c = 10, .Su = 70, .FR = 30}
        Dim codes = MOD_SoilCodes.SoilCodes
        MOD_SoilCodes.SoilCodes = {FactorCode()}
        Try
            Dim S As MODsoils.Soil = ModMain.SoilAt_AdjustForStagingAndCodes(1, -5.0, DS, New MOD_BoringClass.Boring, Clay, New MOD_SoilCodes.General_SoilCode, False, False, False, Nothing)
            Assert.Equal(50.0, S.c, 9)
        Finally
            MOD_SoilCodes.SoilCodes = codes
        End Try
    End Sub

    <Fact>
    Public Sub RoundingAStripSurchargeKeepsBothEndLoads()
        ' End loads 10.44 and 20.46, rounded to one decimal: 10.4 and 20.5; the start load is not
        ' replaced by the end load.
        Dim DS As New DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        Dim S As New MOD_StripSurcharges.Surcharge
        S.Q.Add(New MOD_StripSurcharges.SurchargeStageParameters With {.qZ1 = 10.44, .qZ2 = 20.46})
        Dim U As New ModMain.UnitConversion With {.S = 1, .L = 1, .rS = 1, .rL = 2}
        ModMain.ModifyUnits_Surcharges(S, U, True, DS)
        Assert.Equal(10.4, S.Q(0).qZ1, 9)
        Assert.Equal(20.5, S.Q(0).qZ2, 9)
    End Sub

    <Fact>
    Public Sub AtmosphericPressureIsInTheUnitsOfTheProjectPassedIn()
        ' 101 kPa in unit system 3 (stress unit 0.001 of a kPa): 101 / 0.001 = 101000, whatever
        ' the open project's unit system (2 here).
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 3}
        Dim old As Integer = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem
        MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 2
        Try
            Assert.Equal(101.0 * UnitConvert(1).S / UnitConvert(2).S, ModMain.GetAtmosphericPressure(MyI), 6)
        Finally
            MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = old
        End Try
    End Sub

    <Fact>
    Public Sub Is456SlabFactorAt240mmLiesBetween1_15And1_10()
        ' IS 456 40.2.1.1: 225 mm 1.15, 250 mm 1.10, so 240 mm gives 1.15 - 0.05 x 15 / 25 = 1.12.
        Dim S As New RCsolver
        Assert.Equal(1.12, S.IS456_SlabShearKc(240.0), 9)
    End Sub

    <Fact>
    Public Sub Is456SpiralSteelStrengthIsInTheSameUnitsAsStirrups()
        ' Av 1.57 cm2, fy 415 MPa, d 40 cm, pitch 10 cm: the spiral is the stirrup strength times
        ' sin + cos of atan(0.5 x 10 / 40), both turned into the force unit.
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim Vs_COL As MethodInfo = GetType(RCsolver).GetMethod("IS456_Vs_COL", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim S As New RCsolver
        Dim Vs = Function(spiral As Double) CDbl(Vs_COL.Invoke(S, New Object() {10.0, 1.57, 415.0, 40.0, spiral, New MOD_XmlResults.MyXML_Result, MyI}))
        Dim a As Double = Math.Atan(0.5 * 10.0 / 40.0)
        Assert.Equal(Vs(0.0) * (Math.Sin(a) + Math.Cos(a)), Vs(1.0), 6)
    End Sub

End Class
