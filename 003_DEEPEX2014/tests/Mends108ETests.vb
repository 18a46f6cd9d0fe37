Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' Issue 108, group e: the width of the boring table (MOD_DrawDeepEX2D.33).
''' </summary>
Public Class Mends108ETests

    <Fact>
    Public Sub BoringTableIsWideEnoughForTheNameWithItsDrainageTag()
        ' A drained cohesive layer is drawn as "name (DR.)"; the table width is that text plus
        ' 20 px of padding.
        Dim setup As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim B = P3.Borings(DS.BoringIndex)
        Dim S = P3.Soils(B.MyLayers(1).LayerIndx)
        S.SoilType = MODsoils.soilTypes.Cohesive
        S.Name = "A rather long name for a soil layer"
        DS.Staging(0).S(0).UndrainedAnalysis = 0
        Dim GS As New MODgraphs.GraphSetting With {.ScaleX = 10, .ScaleY = 10, .Ymax = 10, .Ymin = -30, .ReverseY = True}
        Dim W As Integer
        Using bmp As New Bitmap(400, 400), g = Graphics.FromImage(bmp), f As New Font("Arial", 12), fc As New Font("Arial", 4)
            MOD_DrawDeepEX2D.DrawDeepEX2D.DrawBoringSectionTableFormat(g, B, GS, 0, 0, 0, DS, False, 0, f, fc, False, W, P3.Soils)
            Assert.True(W >= g.MeasureString(S.Name & " (DR.)", f).Width + 19)
        End Using
    End Sub

End Class
