' Tests that drive the linings and time history dialogs and check the objects they edit. Private
' form members are reached by name through M. Grid events are raised by invoking DataGridView's
' protected On... methods through reflection, as these events otherwise fire only on user actions.
' The column shear test builds a ConcreteElement without running its constructor and sets only the
' fields the solver call needs.
Imports System.Reflection
Imports DEEPEX2014
Imports DEEPEX2014.MOD_RCsolver_Calculations

''' <summary>
''' A lining's vertical bar area typed in the grid, the last strand row deleted, a time history
''' point deleted, and the design shear of a column.
''' </summary>
Public Class LiningGridAndColumnShearTests
    ''' <summary>
    ''' Public is included alongside NonPublic so one set of flags finds both the grid's protected
    ''' On... methods and the form's own methods.
    ''' </summary>
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub LiningVerticalAreaTypedInTheGridReachesTheWall()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_linings",
            Sub(f)
                ' The wall under edit is the entry of MyW1 at the form's current index nLST.
                Dim W = M(f, "MyW1")(CInt(M(f, "nLST")))
                Dim G As DataGridView = M(f, "DGV_MultipleReinforcement")
                G.Item(11, 0).Value = "7.5"
                ' Calling OnCellValidated raises CellValidated for column 11, row 0, as leaving
                ' the cell would; the form's handler then writes the area to Rv.Ast.
                GetType(DataGridView).GetMethod("OnCellValidated", BF).Invoke(G, {New DataGridViewCellEventArgs(11, 0)})
                Assert.Equal(7.5, CDbl(W.Diaphragm(0).Rv.Ast))
            End Sub, False, 0, False)
    End Sub

    <Fact>
    Public Sub LiningDeletingTheLastStrandRowRemovesThatStrand()
        Dim start As New FormHandlersTests()
        FormHandlersTests.OpenDialog("FRM_linings",
            Sub(f)
                Dim W = M(f, "MyW1")(CInt(M(f, "nLST")))
                Dim PS = W.Diaphragm(0).PRS.PrestressStrands
                PS.Clear()
                PS.Add(New ReinforcementLayer With {.nBars = 3})
                PS.Add(New ReinforcementLayer With {.nBars = 5})
                Dim G As DataGridView = M(f, "DGV_PrestressedBars")
                ' The grid is refilled from the two strands, so rows 0 and 1 match PS(0) and PS(1)
                ' before the delete.
                f.GetType.GetMethod("UpdatePrestressUserGrid", BF).Invoke(f, {W.Diaphragm(0), G})
                ' the user deletes the last row: the grid drops it, then tells the form
                Dim row = G.Rows(1)
                G.Rows.RemoveAt(1)
                ' The row is removed before the event, the order a user delete follows. The strand
                ' of 5 bars must go and the one of 3 remain.
                GetType(DataGridView).GetMethod("OnUserDeletedRow", BF).Invoke(G, {New DataGridViewRowEventArgs(row)})
                Assert.Equal(1, PS.Count)
                Assert.Equal(3, CInt(PS(0).nBars))
            End Sub, False, 0, False)
    End Sub

    <Fact>
    Public Sub TimeHistoryDeletedPointLeavesTheRecord()
        Dim start As New FormHandlersTests()
        Dim T As New List(Of Double) From {0.0, 1.0, 2.0}
        Dim Mu As New List(Of Double) From {0.5, 1.0, 1.5}
        Project3D.TimeHistoryMultipliers.Clear()
        Project3D.TimeHistoryMultipliers.Add(New timeHistoryMultiplier("r", Mu, T) With {.type = 1})
        Dim F As New FRM_timeHistories("y", 0)
        F.Show()
        Try
            Dim G As DataGridView = M(F, "DGV_data")
            G.ClearSelection()
            ' Only the first cell is selected, so the delete targets point 0 (time 0, multiplier
            ' 0.5), leaving 1.0 and 1.5.
            G.Rows(0).Cells(0).Selected = True
            FormHandlersTests.Click(M(F, "BTN_deletePoint"))
            ' The dialog's working copy timehistoryMultiplierTemp is checked, not the project's
            ' list.
            Assert.Equal({1.0, 1.5}, F.timehistoryMultiplierTemp(0).m.ToArray)
        Finally
            F.Dispose()
            ' The project's shared list is emptied again so later tests do not see the record
            ' added here.
            Project3D.TimeHistoryMultipliers.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub ColumnShearDemandIsTheLargerMagnitude()
        ' Vxx -50 and Vyy 10: the demand is 50, not the signed maximum 10
        Dim CE As MOD_ConcreteElements.ConcreteElement = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(MOD_ConcreteElements.ConcreteElement))
        CE.Type = ConcreteElementType.Column
        ' The first PointLoading is left all zero. The second has |-50| = 50 against |10| = 10, so
        ' a magnitude comparison gives 50.
        CE.Load_Max = {New MOD_ConcreteElements.PointLoading, New MOD_ConcreteElements.PointLoading With {.Vxx = -50, .Vyy = 10}}
        Assert.Equal(50.0, New RCsolver().Return_VE1(CE, 0))
    End Sub

    ''' <summary>
    ''' Forwards to FormHandlersTests.M, which looks up a form member by name.
    ''' </summary>
    Private Shared Function M(o As Object, name As String) As Object
        Return FormHandlersTests.M(o, name)
    End Function
End Class
