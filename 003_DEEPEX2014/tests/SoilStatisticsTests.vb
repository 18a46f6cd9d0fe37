Imports DEEPEX2014
Imports DEEPEX2014.MOD_UnitConversions

''' <summary>
''' The soil property estimation (MOD_Soil_Statistical_Calculator, MOD_SoilStatisticalSettings)
''' and the statistics it draws on (MOD_Statistics, SoilStatPoint): the standard deviation, the
''' groups of a distribution, e50 from Su and unit weight from relative density.
''' </summary>
Public Class SoilStatisticsTests

    Public Sub New()
        ' The program's unit tables, as it fills them at start.
        SetNewUnitConversions(UnitConvert)
    End Sub

    <Fact>
    Public Sub StandardDeviationIsTheRootOfTheMeanSquare()
        ' 2, 4, 6 about their mean 4: squares 4 + 0 + 4 = 8, Sqrt(8 / 3) = 1.63299 (the mean
        ' absolute deviation would be 4 / 3).
        Dim A As Double() = {2.0, 4.0, 6.0}
        Assert.Equal(1.63299, MOD_Statistics.GetStandardDeviation(A), 5)
        Dim L As New List(Of Double) From {2.0, 4.0, 6.0}
        Assert.Equal(1.63299, MOD_Statistics.GetStandardDeviation(L), 5)
        Dim P As New List(Of MOD_SoilStatPoint.SoilStatPoint)
        For Each V In A
            P.Add(New MOD_SoilStatPoint.SoilStatPoint With {.VAL = V})
        Next
        Assert.Equal(1.63299, MOD_SoilStatPoint.SoilStatPoint.FindStandardDeviation(P, 4.0), 5)
    End Sub

    <Fact>
    Public Sub EveryStrainSampleFallsInAGroup()
        ' Strains 0.01, 0.03 and 0.05 in groups of 0.01: the groups run from 0.01 to 0.06, the
        ' last one holding 0.05, so all three samples are counted.
        Dim P As New List(Of MOD_SoilStatPoint.SoilStatPoint)
        For Each V In {0.01, 0.03, 0.05}
            P.Add(New MOD_SoilStatPoint.SoilStatPoint With {.VAL = V})
        Next
        Dim D As New MOD_SoilStatisticalSettings.StatisticalDistributionSet(25)
        D.SetFromStatisticalPoints(P, 0.01, 0)
        Assert.Equal(5, D.Sets.Count)
        Assert.Equal(3, D.Sets.Sum(Function(G) G.Nvals))
    End Sub

    <Fact>
    Public Sub E50FromSuReadsTheTableInPsf()
        ' Su 50 kPa in an SI project is 50 / 0.0479 = 1043.8 psf, between 800 (0.01) and 1250
        ' (0.007) in the table: e50 = 0.01 - 0.003 x 243.8 / 450 = 0.00837.
        Assert.Equal(0.00837, MOD_Soil_Statistical_Calculator.SoilStatistic.Estimate_e50_FromSu(50.0, 2), 5)
        Assert.Equal(0.00837, MODsoils.Estimate_e50_FromSu(50.0, 2), 5)
    End Sub

    <Fact>
    Public Sub UnitWeightFromRelativeDensityUsesTheSoilType()
        ' A DR point of 50 % in soil 1, a sand, in an SI project: the sand range 18 to 22 gives
        ' 18 + 0.5 x 4 = 20 (the clay range 17 to 24 would give 20.5).
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil With {.SoilType = 0}}
        Dim S As New MOD_SoilStatisticalSettings.SoilEstimationSet
        S.ListEq.Add(2000)
        Dim G As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup With {.TypeParameter = 2}
        Dim DR As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup With {.TypeParameter = 5}
        Dim P As New MOD_SoilStatPoint.SoilStatPoint With {.VAL = 50, .SoilTypeIndex = 1, .BoringIndex = 1}
        P.InputVals.Add(New MOD_SoilStatPoint.SoilInputVal With {.val = 10, .Type = 0})
        DR.v.Add(P)
        S.RES.Add(G)
        S.RES.Add(DR)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.UnitSystem = 2
        Dim DS(0) As MOD_DesignSectionClass.DesignSection
        Dim calc As New MOD_Soil_Statistical_Calculator.SoilStatistic
        calc.PerformDensityChecks(New List(Of Integer), DS, New List(Of MOD_BoringClass.Boring), New List(Of MOD_SPT.SPT_Record), S, Soils, MyI)
        Assert.Single(G.v)
        Assert.Equal(20.0, G.v(0).VAL, 6)
    End Sub

    <Fact>
    Public Sub PlanMapOfAZeroHeightRangeAveragesTheCorrectedRange()
        ' Top and bottom both 0: the range becomes the first layer of boring 1 (EL 0) down 10 (3.5
        ' in SI), so the friction angles at EL -3 of the three borings make three map points.
        Dim B As New List(Of MOD_BoringClass.Boring) From {New MOD_BoringClass.Boring(False)}
        Dim S As New MOD_SoilStatisticalSettings.SoilEstimationSet
        Dim R As New MOD_SoilStatisticalSettings.SoilEstimateResultsGroup With {.TypeParameter = 0}
        Dim XY = {{0.0, 0.0}, {10.0, 0.0}, {0.0, 10.0}}
        For J As Integer = 1 To 3
            Dim Bj As New MOD_BoringClass.Boring(False)
            Bj.X = XY(J - 1, 0)
            Bj.Y = XY(J - 1, 1)
            Bj.MyLayers(1).EL = 0
            B.Add(Bj)
            R.v.Add(New MOD_SoilStatPoint.SoilStatPoint With {.VAL = 28 + 2 * J, .z = -3, .BoringIndex = J, .ItemType = 0})
        Next
        S.RES.Add(R)
        Dim M As New MOD_SoilStatPlanMap.SoilStatPlanMap With {.ItemType = 0}
        M.GenerateFromSet(S, B, New MODprojectInfo.ProjectInformation)
        Assert.Equal(3, M.PT.Count)
    End Sub

End Class
