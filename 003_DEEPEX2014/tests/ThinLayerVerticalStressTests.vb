Imports DEEPEX2014

''' <summary>
''' The vertical soil stress of a wall side when a thin layer lies between two wall nodes.
''' </summary>
Public Class ThinLayerVerticalStressTests

    <Fact>
    Public Sub NodeBelowAThinLayerTakesTheUnitWeightOfItsOwnLayer()
        ' Wall nodes at EL 10, 9, ... 0, left ground at 10, water far below. Layers: soil 1 (gd 10)
        ' from 10, a thin soil 2 (gd 100) from 5.6 and soil 3 (gd 20) from 5.4. Node 5 (EL 5)
        ' lies in soil 3, so the segment above it adds 20: 4 x 10 + 20 = 60.
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 10)
        For Z As Integer = 0 To 10
            W.RES.EL(Z) = 10 - Z
        Next
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil With {.gd = 10, .gt = 10},
            New MODsoils.Soil With {.gd = 100, .gt = 100}, New MODsoils.Soil With {.gd = 20, .gt = 20}}
        Dim Bor As New MOD_BoringClass.Boring
        Bor.MyLayers(1).EL = 10 : Bor.MyLayers(1).LayerIndx = 1
        Bor.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = 5.6, .LayerIndx = 2})
        Bor.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = 5.4, .LayerIndx = 3})
        Dim St As New MOD_StageClass.Stage
        St.SurfaceL = {New Dpoint With {.X = -10, .Y = 10}, New Dpoint With {.X = 0, .Y = 10}}
        St.Water.Z = -100
        Dim I As New MODprojectInfo.ProjectInformation With {.ConvG = 1}
        Dim DS As New MOD_DesignSectionClass.DesignSection With {.ProjectInfo = I}
        Dim Wi As New MOD_WallTemplate.WallInstance With {.Top = 100}
        MOD_DeepCalculator.Calculate_VerticalStresses_SoilLeftSide(0, W, Bor, St, Nothing, 0, Soils, I, DS, 0, False, Nothing, False,
                                                                   New MOD_XmlResults.MyXML_Result, Wi, Nothing)
        Assert.Equal(40.0, W.SvTL(4, 0), 6)
        Assert.Equal(60.0, W.SvTL(5, 0), 6)
    End Sub

End Class
