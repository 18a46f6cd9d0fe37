Imports DEEPEX2014

''' <summary>
''' Mends of issue 96, group f, on the opened dialogs: a point load group's per-stage Mz and its OK
''' with no loads, and a line load's OK with a load value that is not a number.
''' </summary>
Public Class Mends96FTests

    <Fact>
    Public Sub PerStageMzOfAPointLoadIsKeptOnOk()
        Dim start As New FormHandlersTests()
        Dim G As New MOD_LoadGroup.LoadGroup
        G.AddLoad(MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).GetNumberOfStages)
        G.MyLoads(0).IsSameAllStages = False
        Dim args As Object() = {G, 0, True, False}
        ' Mz of stage 0 typed in the grid, then OK (it was dropped: column 6 was never read)
        FormHandlersTests.OpenDialog("FRM_LoadGroup",
            Sub(f)
                CType(FormHandlersTests.M(f, "DGV"), DataGridView)(6, 0).Value = 7.5
                FormHandlersTests.M(f, "BTNOk").PerformClick()
            End Sub, args)
        Assert.Equal(7.5, CType(args(0), MOD_LoadGroup.LoadGroup).MyLoads(0).VAL(0).Mzz)
    End Sub

    <Fact>
    Public Sub OkOnAPointLoadGroupWithNoLoadsKeepsTheGroup()
        Dim start As New FormHandlersTests()
        Dim G As New MOD_LoadGroup.LoadGroup With {.Name = "G"}
        Dim args As Object() = {G, 0, True, False}
        ' no load selected: OK read load -1 and threw out of the constructor
        FormHandlersTests.OpenDialog("FRM_LoadGroup",
            Sub(f) FormHandlersTests.M(f, "BTNOk").PerformClick(), args)
        Assert.Equal(0, CType(args(0), MOD_LoadGroup.LoadGroup).MyLoads.Count)
    End Sub

    <Fact>
    Public Sub LineLoadValueThatIsNotANumberIsRefusedOnOk()
        Dim start As New FormHandlersTests()
        ' a new line load holds one stage, the same on all stages
        Dim L As New MOD_LineLoading.LinearLoad With {.Name = "L"}
        L.Load(0).q1 = 3.0
        L.Load(0).q2 = 3.0
        Dim args As Object() = {L, 0, True, True}
        ' same load on all stages, "abc" typed, OK: the dialog stays open and the load keeps 3
        ' (it closed, and the value converted after it threw out of the constructor)
        FormHandlersTests.OpenDialog("FRM_LinearLoading",
            Sub(f)
                FormHandlersTests.M(f, "TXT_q").Text = "abc"
                FormHandlersTests.M(f, "BTNOk").PerformClick()
                Assert.True(CType(f, Form).Visible)
            End Sub, args)
        Assert.Equal(3.0, CType(args(0), MOD_LineLoading.LinearLoad).Load(0).q1)
    End Sub
End Class
