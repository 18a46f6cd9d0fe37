Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Mends of issue 96, group e: the strut capacity envelope dialog and the inclinometer moment
''' list, each opened as its caller opens it on a new project made by the program's start
''' (FormHandlersTests).
''' </summary>
Public Class Mends96ETests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    Private Shared Sub Click(c As Object)
        GetType(Control).GetMethod("OnClick", BF).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub CapacityEnvelopeWithEveryRowDeletedIsEmptyOnOk()
        ' a two-point profile; the user deletes both rows and presses OK: no points are left
        ' (the old length and capacity entries stayed)
        Dim args As Object() = {New MOD_HydraulicStruts.StrutCapacityEnvelopeProfile With {.Name = "ULT 1", .P = {2000.0, 2000.0}, .L = {0.0, 5.0}}}
        FormHandlersTests.OpenDialog("FRM_HydStrutCapEnvelope",
            Sub(f)
                Dim g = CType(FormHandlersTests.M(f, "DGV"), DataGridView)
                For i = g.Rows.Count - 1 To 0 Step -1
                    If Not g.Rows(i).IsNewRow Then g.Rows.RemoveAt(i)
                Next
                Click(FormHandlersTests.M(f, "BTNOk"))
            End Sub, args)
        Dim S = CType(args(0), MOD_HydraulicStruts.StrutCapacityEnvelopeProfile)
        Assert.Empty(S.P)
        Assert.Empty(S.L)
    End Sub

    <Fact>
    Public Sub CapacityEnvelopeSavedEmptyOpensWithNoRows()
        ' a profile saved with no rows reads back with P and L as Nothing; it opens with an empty grid
        Dim args As Object() = {New MOD_HydraulicStruts.StrutCapacityEnvelopeProfile With {.Name = "ULT 1"}}
        Dim rows As Integer = -1
        FormHandlersTests.OpenDialog("FRM_HydStrutCapEnvelope",
            Sub(f)
                Dim g = CType(FormHandlersTests.M(f, "DGV"), DataGridView)
                rows = g.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow)
                Click(FormHandlersTests.M(f, "BTNCancel"))
            End Sub, args)
        Assert.Equal(0, rows)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheCallersUnnamedMomentResultsUnnamed()
        ' one moment result with no name; the list shows "1" and Cancel is pressed: the caller's
        ' result keeps its empty name (the default name was written into the caller's object)
        Dim R As New MOD_InclinometerMomentConnector.InclinometerMomentResult With {.INCL_NAME = ""}
        Dim L As New List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult) From {R}
        Dim P3 = MOD_3D_Project.Project3D
        Dim shown As String = Nothing
        FormHandlersTests.OpenDialog("FRM_InclinometerMomentCalc",
            Sub(f)
                shown = CStr(CType(FormHandlersTests.M(f, "LST_INCL"), ListBox).Items(0))
            End Sub, New MOD_InclinoViewer.Saite, L, P3.DesignSections(0), P3)
        Assert.Equal("1", shown)
        Assert.Equal("", R.INCL_NAME)
    End Sub

End Class
