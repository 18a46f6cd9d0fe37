Imports DEEPEX2014

''' <summary>
''' The wall form's check of a positive entry (the spacing S and the other positive values), and
''' the critical point the optimiser's wall redesign (OptimizeAll) takes from the wall results.
''' </summary>
Public Class WallRedesignTests

    <Fact>
    Public Sub PositiveEntryRefusesNegativeValueWithItsMessage()
        ' the form hands over the box's text (a String), as TXT_Swall_Validating does
        Dim Ex = Assert.ThrowsAny(Of Exception)(Sub() MOD_DesignSections.ValidatePositiveNumber(CObj("-1")))
        Assert.Equal("Enter a positive value", Ex.Message)
        MOD_DesignSections.ValidatePositiveNumber(CObj("2.5"))
        ' the box itself: its late-bound Text is checked
        Dim Box As New TextBox With {.Text = "-3"}
        Assert.Equal("Enter a positive value", Assert.ThrowsAny(Of Exception)(Sub() MOD_DesignSections.ValidatePositiveNumber(Box)).Message)
        Box.Text = ""
        Assert.Equal("This is a required field", Assert.ThrowsAny(Of Exception)(Sub() MOD_DesignSections.ValidatePositiveNumber(Box)).Message)
    End Sub

    <Fact>
    Public Sub WallRedesignTakesNodeAndStageOfEachSide()
        ' a sheet-pile wall of 11 nodes (EL 0 to -10), two stages active over the whole wall,
        ' capacities 1000 everywhere: the largest positive moment 120 at node 7 in stage 1 (left),
        ' the largest negative -80 at node 3 in stage 0 (right)
        Dim W As New MOD_WallResults.WallResults
        W.RES.RedimResults(1, 10)
        For i = 0 To 10
            W.RES.EL(i) = -i
            For j = 0 To 1
                W.RES.MultL(i, j) = 1000 : W.RES.MultR(i, j) = 1000
            Next
        Next
        W.RES.M(7, 1) = 120 : W.RES.P(7, 1) = -15
        W.RES.M(3, 0) = -80 : W.RES.P(3, 0) = -5
        Dim ST As New List(Of MOD_StageClass.Stage)
        For j = 0 To 1
            ST.Add(New MOD_StageClass.Stage With {.WallTopActive = 0, .WallBottomActive = -10})
        Next
        Dim Sheet As New MOD_Walls.Wall With {.WallType = 1}
        Dim MmaxR(), MmaxL(), PmaxR(), PmaxL() As Double
        Dim iCritL(), iCritR(), nCritL(), nCritR(), SL() As Integer
        MOD_Redesign.Redesign_Wall_DetCriticalFull(W, ST, MmaxR, MmaxL, PmaxR, PmaxL, iCritL, iCritR, nCritL, nCritR, SL, Sheet, New MODprojectInfo.ProjectInformation)
        Assert.Equal({7, 1, 3, 0}, {iCritL(0), nCritL(0), iCritR(0), nCritR(0)})
        Assert.Equal({120.0, -15.0, 80.0, -5.0}, {MmaxL(0), PmaxL(0), MmaxR(0), PmaxR(0)})
    End Sub

End Class
