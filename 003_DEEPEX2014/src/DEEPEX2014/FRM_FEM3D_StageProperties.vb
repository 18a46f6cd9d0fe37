' Edits a list of 3D finite-element stage settings in a grid inside a modal dialog. The
' constructor loads each stage into a row and waits in ShowDialog until a button hides the form.
' It then copies the rows back into the same list objects, but only when OK set GetVALS. Combo-box
' columns are stored on the objects as item indexes.
Namespace DEEPEX2014
Public Class FRM_FEM3D_StageProperties

    Public GetVALS As Boolean

    Friend Sub New(ByRef L As List(Of FEM3D_Stage_properties))
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateFRM(L, DGV)
        ' ShowDialog returns once either button hides the form, so the write-back below runs only
        ' after the user has finished.
        Me.ShowDialog()
        If GetVALS Then GetFRM(L, DGV)

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub UpdateFRM(ByRef L As List(Of FEM3D_Stage_properties), ByRef D As DataGridView)

        D.Rows.Clear()
        Dim i As Integer = -1
        For Each o As FEM3D_Stage_properties In L
            D.Rows.Add()
            i += 1
            ' Blank names are filled in on the objects themselves, so they stay even after Cancel;
            ' the first stage becomes "Stage 0".
            If o.Name = "" Then o.Name = "Stage " & i
            UpdateDGVrow(o, D, i)
        Next

    End Sub

    Private Sub UpdateDGVrow(ByRef o As FEM3D_Stage_properties, ByRef D As DataGridView, ByRef i As Integer)
        D.Item(0, i).Value = o.Name
        D.Item(1, i).Value = COL_ANALYSIS_TYPE.Items(o.AnalysisType)
        D.Item(2, i).Value = o.UseArcLengthControl
        D.Item(3, i).Value = o.FE_InitialSubStepIncrement
        D.Item(4, i).Value = o.FE_SubStepRelativeTolerance
        D.Item(5, i).Value = COL_ALGORITHM.Items(o.Algorithm)
        D.Item(6, i).Value = o.combineAlgos
        D.Item(7, i).Value = COL_SUBSTEPMETHOD.Items(o.substepMethod)
        D.Item(8, i).Value = COL_UNDRAINED.Items(o.UndrainedAnalysis + 1) 'an undrained value of "0" yields a combobox index of 1
        D.Item(9, i).Value = o.FE_resetdisps
    End Sub

    Private Sub GetFRM(ByRef L As List(Of FEM3D_Stage_properties), ByRef D As DataGridView)
        ' Row i is written into L(i), so this relies on the grid holding one row per list item, in
        ' list order.
        For i = 0 To D.Rows.Count - 1
            GetDGVrow(L(i), D, i)
        Next
    End Sub

    Private Sub GetDGVrow(ByRef o As FEM3D_Stage_properties, ByRef D As DataGridView, ByRef i As Integer)

        o.Name = D.Item(0, i).Value
        o.AnalysisType = COL_ANALYSIS_TYPE.Items.IndexOf(D.Item(1, i).Value)
        o.UseArcLengthControl = D.Item(2, i).Value
        ' Non-numeric text leaves the stored value unchanged.
        If IsNumeric(D.Item(3, i).Value) Then o.FE_InitialSubStepIncrement = D.Item(3, i).Value
        If IsNumeric(D.Item(4, i).Value) Then o.FE_SubStepRelativeTolerance = D.Item(4, i).Value
        o.Algorithm = COL_ALGORITHM.Items.IndexOf(D.Item(5, i).Value)
        o.combineAlgos = D.Item(6, i).Value
        o.substepMethod = COL_SUBSTEPMETHOD.Items.IndexOf(D.Item(7, i).Value)
        ' Reverses the +1 offset used when loading, so combo-box index 0 gives back -1.
        o.UndrainedAnalysis = COL_UNDRAINED.Items.IndexOf(D.Item(8, i).Value) - 1
        o.FE_resetdisps = D.Item(9, i).Value

    End Sub

End Class
End Namespace
