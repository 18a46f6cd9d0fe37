Imports DEEPEX2014

''' <summary>
''' The wall results table built for a report that asks for every detail.
''' </summary>
Public Class WallResultsTableTests

    <Fact>
    Public Sub WallResultsTableWithAllDetailsHoldsFourteenDataRows()
        ' Every detail code gives 2+2+1+2+1+1+1+2+2 = 14 data rows, rows 3 to 16.
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {0.0}
        Dim rep As New MOD_Reports.PrintReport With {.Detail = {0, 1, 2, 3, 4, 5, 6, 8, 9}}
        Dim T(,) As String = Nothing
        MOD_DrawDeepEX2D.DrawDeepEX2D.GenerateWallResultsTable(W, 0, T, rep, New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}, False)
        Assert.Equal("VcapR", T(16, 0))
        Assert.Equal("N/C", T(16, 2))
    End Sub

End Class
