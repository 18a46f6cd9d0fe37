Imports DEEPEX2014

''' <summary>
''' A point load group's per-stage Mz and its OK with no loads, a line load's OK with a load value
''' that is not a number, and the layer lines of a wall-top shift of all sections, on the opened
''' dialogs.
''' </summary>
Public Class LoadGroupAndWallTopShiftTests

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

    <Fact>
    Public Sub WallTopShiftOfAllSectionsMovesTheLayerLinesOnce()
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Dim S As New ModBorings.SurfaceLine
        S.GenerateFromXYvalues({0.0, 10.0}, {-3.0, -3.0}, False, 0, 0)
        DS.LayerLines.Add(S)
        Dim top As Double = DS.Staging(0).MyWall.Top
        ' answers OK to the readjustment the shift asks
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                For Each box In Application.OpenForms.Cast(Of Form).ToList
                                    If box.GetType.Assembly Is GetType(FRM_LEVEL).Assembly OrElse Not box.Visible Then Continue For
                                    For Each b In box.Controls.OfType(Of Button)
                                        If b.Text.Replace("&", "") = "OK" Then b.PerformClick() : Return
                                    Next
                                Next
                            End Sub
        ' the wall top raised by 2 for all sections: the layer line goes from -3 to -1 (it went
        ' to +1, moved by the shift and again after it)
        Using f = InputDialogTests.Build(Of FRM_LEVEL)()
            f.GetType.GetField("MySide", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, 2)
            FormHandlersTests.M(f, "TXT_EL").Text = CStr(top + 2)
            tm.Start()
            Try
                f.GetLEVELValues(-1)
            Finally
                tm.Dispose()
            End Try
        End Using
        Assert.Equal(-1.0, S.PT(0).Y, 6)
        Assert.Equal(-1.0, S.PT(1).Y, 6)
    End Sub
End Class
