Imports DEEPEX2014

''' <summary>
''' The results table of a utility line in the 3D model, stage by stage.
''' </summary>
Public Class LineResultsTableTests

    <Fact>
    Public Sub StageRowShowsItsDamageTimesLength()
        Dim L As New MOD_LineResults3d.LineResults3d
        L.RES.Add(New MOD_LineResults3d.NodeResult3DSET With {.DamageLengthProduct = 12.345})
        L.SetMax()
        Dim ROWS = L.GenerateTableWithMaxResultsAllStages(New MODprojectInfo.ProjectInformation)
        ' rows: header, units, stage 0, Max.
        Assert.Equal(Math.Round(12.345, 2).ToString, ROWS(10, 2))
    End Sub
End Class
