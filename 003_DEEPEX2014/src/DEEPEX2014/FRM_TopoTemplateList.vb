' Lets the user view, add, auto-generate, delete and edit report templates in a modal dialog that
' works on a cloned list. The constructor clones the caller's list, fills LST with the names,
' shows the dialog and, only when OK set GetVals, writes a clone of the working list back through
' the ByRef argument. LST entries must stay index-aligned with MyL.
Namespace DEEPEX2014
Public Class FRM_TopoTemplateList

    Public GetVals As Boolean
    Private MyL As New List(Of TopoPointReportTemplate)
    ''' <summary>
    ''' Blocks at ShowDialog until OK or Cancel hides the form, so o stays untouched on Cancel.
    ''' </summary>
    Public Sub New(ByRef o As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyL = TopoPointReportTemplate.CloneList(o)
        ' A Nothing clone leaves LST empty.
        If Not MyL Is Nothing Then UpdateLst(MyL)

        Me.ShowDialog()

        If GetVals Then o = TopoPointReportTemplate.CloneList(MyL)

    End Sub
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        GetVals = False
        Me.Hide()
    End Sub
    Private Sub UpdateLst(ByRef L As List(Of TopoPointReportTemplate))
        LST.Items.Clear()
        For Each T As TopoPointReportTemplate In L
            LST.Items.Add(T.Name)
        Next
    End Sub
    Private Sub BTN_AUTO_GEN_Click(sender As Object, e As EventArgs) Handles BTN_AUTO_GEN.Click
        Dim T As New TopoPointReportTemplate(True)
        T.Name = "Template " & (TopoPointReportTemplate.NextTagCounter - 1)
        T.SetDefault()
        MyL.Add(T)
        LST.Items.Add(T.Name)
    End Sub
    Private Sub BTN_ADD_NEW_Click(sender As Object, e As EventArgs) Handles BTN_ADD_NEW.Click

        Dim T As New TopoPointReportTemplate(True)
        T.Name = "Template " & (TopoPointReportTemplate.NextTagCounter - 1)
        MyL.Add(T)
        LST.Items.Add(T.Name)

    End Sub
    Private Sub BTN_DeleteSet_Click(sender As Object, e As EventArgs) Handles BTN_DeleteSet.Click
        Dim ix As Integer = LST.SelectedIndex
        If ix < 0 Then Exit Sub
        ' MyL and LST share indexes, so the same position is removed from both.
        MyL.RemoveAt(ix)
        LST.Items.RemoveAt(ix)
    End Sub
    Private Sub BTN_EDIT_SELECTED_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_SELECTED.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim o As FRM_TopoPointReportTemplate = New FRM_TopoPointReportTemplate(MyL(i))
        If o.GetVals Then
            ' LST text is refreshed only when the edit form reports GetVals.
            LST.Items(i) = MyL(i).Name
        End If

    End Sub
End Class
End Namespace
