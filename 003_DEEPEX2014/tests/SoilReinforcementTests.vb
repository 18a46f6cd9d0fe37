Imports DEEPEX2014

''' <summary>
''' Steel soil reinforcement: a steel grid keeps its type through the text file, corrosion
''' shrinks a grid's design area, and the report lists the stage's reduction factors.
''' </summary>
Public Class SoilReinforcementTests

    <Fact>
    Public Sub SteelGridKeepsItsTypeThroughTheTextFile()
        Dim S As New MOD_Geogrids.SteelStrip
        S.Name = "G1" : S.SteelStripType = MOD_Geogrids.SteelStrip.TypeSteelGrid
        S.Ac = 2 : S.Anet = 1.5 : S.R.Name = "W11"
        Dim T As String = S.ToString("|", 20.0)
        Dim S2 As New MOD_Geogrids.SteelStrip
        S2.FromString(T, 0, "|", 20.0)
        Assert.Equal(MOD_Geogrids.SteelStrip.TypeSteelGrid, S2.SteelStripType)
        Assert.Equal(1.5, S2.GetArea(), 9)
    End Sub

    <Fact>
    Public Sub CorrosionShrinksTheAreaOfASteelGrid()
        ' Bars 0.5 thick losing 0.05 a side: (0.4 / 0.5)^2 = 0.64 of Anet 1.5 = 0.96.
        Dim S As New MOD_Geogrids.SteelStrip
        S.SteelStripType = MOD_Geogrids.SteelStrip.TypeSteelGrid
        S.Anet = 1.5 : S.R.D = 0.5
        Assert.Equal(0.96, S.GetAreaWithLoss(0.05), 9)
    End Sub

    <Fact>
    Public Sub StageOptionFactorsReportTheCreepFactor()
        ' a geogrid (type 9) on wall 0 in stage 0, stage options: installation 1.1, durability 1.2,
        ' creep 3: the creep line shows 3 (it showed the installation factor 1.1)
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Clear()
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        DS.Supports.Add(New MOD_Supports.Support With {.Type = 9, .WallIndex = 0, .IsActive = {True}})
        Dim ST = DS.Staging(0).S(0)
        ST.SoilReinforcementOpts.RF_I = 1.1 : ST.SoilReinforcementOpts.RF_D = 1.2 : ST.SoilReinforcementOpts.RF_C = 3
        Dim L = DS.Generate_MSE_ReinforcementFactors(ST, 0, 0)
        Assert.Contains("RF.i = " & CStr(1.1) & " Installation factor", L)
        Assert.Contains("RF.c = 3 Creep reduction factor", L)
    End Sub

    <Fact>
    Public Sub SoilCodeQskinTestsFactorReachesTheGeogrid()
        ' a geogrid (type 9) in a stage under a soil code: skin factor 2, nail factor from tests
        ' 1.5; with the Qskin tests option the geotech safety factor is 1.5 (it stayed 2)
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Clear()
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage With {.SoilCode_Use = True})
        DS.SlopeSR = {New MOD_SlopeStabl.SlopeSearch With {.SoilNails_UseQskinTests = True}}
        Dim Code As New MOD_SoilCodes.General_SoilCode(0)
        Code.S(0).F_Qskin = 2 : Code.S(0).F_QskinNailsTests = 1.5
        Dim SP As New MOD_Supports.Support With {.Type = 9, .S = 1, .PultGEO = {0.0}, .PallGEO = {0.0}, .FS_GEO = {0.0}}
        Dim v As New MOD_SoilReinforcement.SoilReinforcementStageResult
        v.Resize(1)
        SP.SetSoilReinfSkinFrictionsAtEachNode(0, DS, Nothing, New List(Of MODsoils.Soil), Code, False, False, New MOD_3D_Project.Project3D_Deep, v, New MOD_XmlResults.MyXML_Result)
        Assert.Equal(1.5, SP.FS_GEO(0))
    End Sub

End Class
