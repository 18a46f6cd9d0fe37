Imports DEEPEX2014

''' <summary>
''' Issue 108, group d: the section drawing's graph settings (the Y scale taken from a drawing
''' control, the minor X grid of a moment graph).
''' </summary>
Public Class Mends108DTests

    <Fact>
    Public Sub GraphScaleYIsTakenFromTheHeightOfADrawingControl()
        ' Height 650, Yo 100, Ymax 20 and Ymin -40: (650 - 100 - 50) / 60 pixels per unit.
        Dim target As Object = New System.Windows.Forms.Panel With {.Height = 650}
        Dim GS As New MODgraphs.GraphSetting With {.Ymax = 20, .Ymin = -40}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.Top = 20, .Bottom = -40}
        MOD_DrawDeepEX2D.DrawDeepEX2D.SetGraphScaleY(target, GS, 0, 100, MyI)
        Assert.Equal(500 / 60, GS.ScaleY, 9)
    End Sub

    <Fact>
    Public Sub MomentGraphKeepsItsMinorXGrid()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.WallSections(0) : P3.WallSections(0) = New MOD_Walls.Wall
        P3.WallSections(0).S = 1
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {0.0, -5.0, -10.0}
        Dim M(2, 0) As Double
        M(1, 0) = 50
        W.RES.M = M
        Dim GRI As New MOD_Reports.Graph_I With {.IncludedGR = {4}}
        Dim GS As New MODgraphs.GraphSetting
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Dim Winst As New MOD_WallTemplate.WallInstance With {.Top = 0, .L = 10, .MyWallIndex = 0}
        MOD_DrawDeepEX2D.DrawDeepEX2D.SetGraphLIMS(W, 0, GRI, GS, MyI, Winst, P3)
        Assert.True(GS.UseMinorGridX)
    End Sub

End Class
