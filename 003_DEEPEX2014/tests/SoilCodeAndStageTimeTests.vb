Imports DEEPEX2014

''' <summary>
''' The soil code import reads the last row, a standard deviation just below zero is refused, the
''' stage time form leaves stage 0 alone when it opens on a later stage, and the soil nail table
''' shows the grouted length again when a negative one is entered.
''' </summary>
Public Class SoilCodeAndStageTimeTests

    <Fact>
    Public Sub SoilCodeImportReadsEveryDataRow()
        ' a header, two rows and the blank line the save routine leaves at the end: two rows
        Dim row = Function(n As String) n & vbTab & "A" & String.Concat(Enumerable.Repeat(vbTab & "1", 12)) & vbTab & "'END LINE'"
        Dim path = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, "'CODE LINE IGNORED" & vbNewLine & row("C1") & vbNewLine & row("C2") & vbNewLine & vbNewLine)
        Try
            Using f = InputDialogTests.Build(Of FRM_SoilCodes)()
                InputDialogTests.CallPrivate(f, "InsertCombsFromFIle1", path)
                Assert.Equal(2, f.DGR.Rows.Count)
                Assert.Equal("C2", f.DGR.Item(1, 1).Value)
            End Using
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub StandardDeviationJustBelowZeroIsRefused()
        Using f = InputDialogTests.Build(Of FRM_SoilStatistics)()
            ' Validating alone: a value let through goes on to the soil of the list's selection
            f.TXT_STD_E.Text = "-0.4"
            Dim e As New ComponentModel.CancelEventArgs
            GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.TXT_STD_E, {e})
            Assert.True(e.Cancel)
        End Using
    End Sub

    <Fact>
    Public Sub StageTimeOpenedOnALaterStageLeavesStageZero()
        ' stage 0 runs 1 to 10 Jan 2020, stage 2 1 to 10 Feb 2020; opened on stage 2 and OK
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DeepCommandCenter.AddStageDS(DS, MOD_3D_Project.Project3D)
        DeepCommandCenter.AddStageDS(DS, MOD_3D_Project.Project3D)
        For Each W In DS.Staging
            For i = 0 To 2
                W.S(i).Stage_StartDate = New Date(2020, 1 + i, 1)
                W.S(i).Stage_EndDate = New Date(2020, 1 + i, 10)
                W.S(i).Stage_Duration = 9
            Next
        Next
        FormHandlersTests.OpenDialog("FRM_StageTime", Sub(f) FormHandlersTests.Click(FormHandlersTests.M(f, "BTNOk")), 2, 0)
        Assert.Equal(New Date(2020, 1, 1), DS.Staging(0).S(0).Stage_StartDate)
        Assert.Equal(New Date(2020, 1, 10), DS.Staging(0).S(0).Stage_EndDate)
    End Sub

    <Fact>
    Public Sub NailTableRestoresANegativeGroutedLength()
        ' grouted length 5, the user enters -1 and leaves the cell: 5 is shown again
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.SoilNails.Add(New SoilNail(0, 0, 0, 0, 0, 0, 0, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem) With {.Lfix = 5})
        FormHandlersTests.OpenDialog("FRM_SoilNailsTables",
            Sub(f)
                Dim G As DataGridView = FormHandlersTests.M(f, "DataGridView1")
                G(5, 0).Value = -1.0
                GetType(DataGridView).GetMethod("OnCellValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G, {New DataGridViewCellEventArgs(5, 0)})
                Assert.Equal(5.0, CDbl(G(5, 0).Value))
            End Sub, 0, 0, 0)
    End Sub

End Class
