Imports DEEPEX2014

''' <summary>
''' Bolt checks, boring units, basement walls on a slab, borehole log templates and their
''' consolidation fields.
''' </summary>
Public Class BoltBoringAndLogTemplateTests

    <Fact>
    Public Sub EN1993BoltCombinedRatioUses14AndIgnoresCompression()
        ' Fu 800, As 245, gamma M2 1.25: Ftrd = 98784, Fvrd = 94080; the forces are half of each
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2, .ConvFY = 1.0}
        Dim SC As New MOD_SteelCodes.Steel_Code
        Dim B As New MOD_Bolts.Bolt With {.Fu = 800, .Ast = 245}
        Dim allowT As Double
        Assert.Equal(0.5 + 0.5 / 1.4, B.BS_EN1993_Check(MyI, SC, 49392.0, 47040.0, allowT, New MOD_XmlResults.MyXML_Result), 6)
        ' a compressed bolt: the shear ratio alone is left, not lowered by the compression
        Assert.Equal(0.5, B.BS_EN1993_Check(MyI, SC, -49392.0, 47040.0, allowT, New MOD_XmlResults.MyXML_Result), 6)
    End Sub

    <Fact>
    Public Sub BoringWithoutTotalDepthKeepsComputedDepthAfterUnitChange()
        Dim B As New MOD_BoringClass.Boring(False, False)
        B.MyLayers(1).EL = 100
        B.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = 80})
        Dim U As New ModMain.UnitConversion With {.L = 1.0, .D = 1.0}
        B.ModifyUnits(U, False)
        Assert.Equal(30.0, B.ReturnTotalDepth(New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}), 6)
    End Sub

    <Fact>
    Public Sub WallsConnectedToSlabAreOnlyThoseNamingIt()
        Dim W1 As New MOD_BasementWall.BasementWall, W2 As New MOD_BasementWall.BasementWall
        W1.ConnectionSlabs.Add(New MOD_ITEM3D_CONNECTOR.Item3D_Connector With {.ConnectionItemTag = "S1"})
        W1.ConnectionSlabs.Add(New MOD_ITEM3D_CONNECTOR.Item3D_Connector With {.ConnectionItemTag = "S2"})
        W2.ConnectionSlabs.Add(New MOD_ITEM3D_CONNECTOR.Item3D_Connector With {.ConnectionItemTag = "S2"})
        Dim L = MOD_BasementWall.BasementWall.ListOfBasementwallsConnectedToSlab(New List(Of MOD_BasementWall.BasementWall) From {W1, W2}, "S1")
        Assert.Same(W1, Assert.Single(L))
    End Sub

    <Fact>
    Public Sub RescaledTemplateScalesColumnFonts()
        Dim T As New MOD_BoreholeLogTemplate.BoreholeLogTemplate(False)
        T.Columns.Add(New MOD_BoreholeLogTemplate.BoreholeColumn)
        Dim R = T.RescaleTemplate(2.0, 2.0, True)
        Assert.Equal(16.0F, R.Columns(0).MyFont.Size)
        Assert.Equal(16.0F, R.Columns(0).HeaderFont.Size)
    End Sub

    <Fact>
    Public Sub LogTemplateFinalSaturationShowsTheFinalOne()
        ' a consolidation test with 85 % saturation at the start and 100 % at the end (the final
        ' field showed 85)
        Dim gt As New MOD_GeotechTest.GeotechTest
        gt.RawData.Add(New MOD_ConsolidationTests.ConsolidationRawData With {.SaturationInitial = 85, .SaturationFinal = 100})
        Dim T As New MOD_BoreholeLogTemplate.AdjustableText With {
            .TextType = MOD_BoreholeLogTemplate.AdjustableText.TYPE_GEOTECH_TEST_RAWDATA,
            .TextSubType = MOD_BoreholeLogTemplate.AdjustableText.RAWDATA_CONSOLIDATION_SAMPLE_SATURATION_FINAL}
        Assert.Equal("100", T.ReturnText(Nothing, Nothing, New MODprojectInfo.ProjectInformation, 1, 1, gt))
    End Sub

End Class
