Imports System.Reflection
Imports DEEPEX2014
Imports DEEPEX2014.MOD_SubwayAlignment

''' <summary>
''' The expense dialog's write-back after a deleted row, the subway line smoothing of its second
''' point and the wall dialog's length after a typed bottom, each run on plain input through the
''' program's own code.
''' </summary>
Public Class ExpenseAndQuickWallDialogTests

    <Fact>
    Public Sub ExpenseRowDeletedInTheGridIsDroppedOnOk()
        Dim kept = MOD_ProjectManagement.Expenses
        Try
            Dim ee As New List(Of MOD_ProjectManagement.GeneralExpense)
            For k = 0 To 5
                ee.Add(New MOD_ProjectManagement.GeneralExpense)
            Next
            ee(0).EXP.Add(New MOD_ProjectManagement.Expense With {.Name = "Pump", .Cost = 100})
            ee(0).EXP.Add(New MOD_ProjectManagement.Expense With {.Name = "Crane", .Cost = 250})
            MOD_ProjectManagement.Expenses = ee
            ' the first loaded row is deleted, then OK: one expense is left, the crane (there were
            ' two, the second a blank zero-cost one)
            FormHandlersTests.OpenDialog("FRM_ProjectExpenses",
                Sub(f)
                    CType(FormHandlersTests.M(f, "Egrid"), DataTable())(0).Rows(0).Delete()
                    f.GetType.GetMethod("BTNOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
                End Sub)
            Assert.Equal(1, ee(0).EXP.Count)
            Assert.Equal("Crane", ee(0).EXP(0).Name)
            Assert.Equal(250.0, ee(0).EXP(0).Cost)
        Finally
            MOD_ProjectManagement.Expenses = kept
        End Try
    End Sub

    <Fact>
    Public Sub GentlyBentLineKeepsItsSecondPoint()
        ' four points with bends of about 3 degrees, too gentle to smooth: all four are kept (the
        ' second point, at x = 100, was lost)
        Dim A As New SubwayAlignment
        For Each p In {New Node3D(0, 0, 0), New Node3D(100, 0, 0), New Node3D(200, 5, 0), New Node3D(300, 15, 0)}
            A.Points.Add(New AlignmentNode With {.Point = p, .Shape = AlignmentNode.SHAPE_LINE})
        Next
        Dim smoothed As Boolean = False
        Using F As New FRM_RadiusAnalysis()
            F.CalculateForInduvidualPoints(A, 100, smoothed, 80, 9.81)
        End Using
        Assert.Equal({0.0, 100.0, 200.0, 300.0}, A.Points.Select(Function(n) n.Point.X).ToArray)
    End Sub

    <Fact>
    Public Sub WallBottomTypedInTheDialogSetsItsLength()
        Dim start As New FormHandlersTests()
        ' the bottom typed 7.25 below the top: the length box shows 7.25 (it kept the old length,
        ' which OK then wrote back over the typed bottom)
        FormHandlersTests.OpenDialog("FRM_QuickWall",
            Sub(f)
                Dim top As Double = CDbl(FormHandlersTests.M(f, "TXT_Top").Text)
                Assert.True(FormHandlersTests.Enter(FormHandlersTests.M(f, "TXT_Bottom"), CStr(top - 7.25)))
                Assert.Equal(7.25, CDbl(FormHandlersTests.M(f, "TXT_Lwall").Text), 9)
            End Sub, 0, 0, False, False)
    End Sub

    <Fact>
    Public Sub ASectionPickedInTheWallElementGridGetsItsThickness()
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.AddStage(MOD_3D_Project.Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        MOD_WallElements.AddNewWallElement(DS, 0, 0, DS.MyWall(0).X, DS.MyWall(0).Top, DS.MyWall(0).Top - 5)
        ReDim Preserve MOD_3D_Project.Project3D.WallSections(1)
        MOD_3D_Project.Project3D.WallSections(1) = New MOD_Walls.Wall With {.Name = "W2"}
        ' stage 1's section changed to another in the grid and back: its thickness is the one stage 0
        ' shows for that section (the grid was read as a cell, which threw, so it kept -1)
        FormHandlersTests.OpenDialog("FRM_QuickWall",
            Sub(f)
                ' ticking 'Use different section at each stage' shows the grid; its current cell may be
                ' none then, which the current-cell handler read outside its Try
                CType(FormHandlersTests.M(f, "CHK_WALL_ELEM_UseDifferentSection"), CheckBox).Checked = False
                CType(FormHandlersTests.M(f, "CHK_WALL_ELEM_UseDifferentSection"), CheckBox).Checked = True
                Dim G = CType(FormHandlersTests.M(f, "DGR"), DataGridView)
                Dim S = MOD_3D_Project.Project3D.WallSections
                Dim own = CStr(G(1, 0).Value)
                G(2, 1).Value = -1
                G(1, 1).Value = If(own.StartsWith("0:"), "1: " & S(1).Name, "0: " & S(0).Name)
                G(1, 1).Value = own
                Assert.Equal(CDbl(G(2, 0).Value), CDbl(G(2, 1).Value))
            End Sub, 0, DS.WallElements.Count - 1, True, True)
    End Sub

End Class
