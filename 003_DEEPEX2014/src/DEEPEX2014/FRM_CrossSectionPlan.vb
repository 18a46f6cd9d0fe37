' Edits a cross-section plan in a modal dialog that works on a private copy, p. The constructor
' copies the caller's object into p, fills the controls from it, and shows the form. As the user
' works, event handlers write grid edits, colour, search width and size to p. Only after OK are
' name and type read back, p copied onto the caller and the caller regenerated; Cancel leaves the
' caller as it was.
Imports System.ComponentModel

Namespace DEEPEX2014
Public Class FRM_CrossSectionPlan
    Public GetVals As Boolean
    Dim p As New CrossSectionPlan("")

    Public Sub New(ByRef sender As Object)

        ' This call is required by the designer.
        InitializeComponent()
        Call sender.CopyTo(p)
        UpdateFRM(p)
        ' ShowDialog returns once either button hides the form, and GetVals is still False unless
        ' OK was pressed.
        Me.ShowDialog()
        If GetVals = True Then
            GetFRM(p)
            Call p.CopyTo(sender, True)
            Call sender.Regen()
        End If

    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub UpdateFRM(ByRef a As CrossSectionPlan)
        Me.TXT_Name.Text = a.Name
        UpdateDGV(DGV_EXT, a.Path)
        Me.BTN_BackColor.BackColor = a.MyColor
        ' The combo's item order matches Path.Type, so the selected index is the type value
        ' itself.
        Me.CBX_Type.SelectedIndex = a.Path.Type
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.TXT_SEARCH_WIDTH.Text = a.SearchWidth
        Me.TXT_Size.Text = a.SizeOnPlan
    End Sub
    Private Sub GetFRM(ByRef c As CrossSectionPlan)
        ' Only the name and type are read here; colour, search width, size and points were already
        ' written to p by their event handlers.
        p.Name = Me.TXT_Name.Text
        p.Path.Type = Me.CBX_Type.SelectedIndex
    End Sub
    Private Sub UpdateDGV(ByRef d As DataGridView, ByRef m As PointPerimeter)
        d.Rows.Clear()
        ' Starting at -1 and adding one after each Add keeps i on the newly added row, since the
        ' grid was just cleared: with three points the rows are 0, 1 and 2.
        Dim i As Integer = -1
        ' Type 1 lists the points of PT, and any other type lists those of PT_GLOBAL.
        If m.Type = 1 Then
            For Each p As sNodeCl In m.PT
                d.Rows.Add()
                i = i + 1
                d.Item(0, i).Value = p.x
                d.Item(1, i).Value = p.y
            Next
        Else
            For Each p As sNodeCl In m.PT_GLOBAL
                d.Rows.Add()
                i = i + 1
                d.Item(0, i).Value = p.x
                d.Item(1, i).Value = p.y
            Next
        End If
    End Sub
    Private Sub DGV_EXT_cell_validated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_EXT.CellValidated
        Call p.Path.GetDGV(sender, e)
    End Sub
    Private Sub DGV_EXT_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_EXT.UserAddedRow
        ' The row being typed into: .NET passes the placeholder below it, Mono this row itself.
        Dim i As Integer = DGV_EXT.CurrentCell.RowIndex
        p.Path.PT.Add(New sNodeCl With {.x = 0, .y = 0})
        DGV_EXT.Item(0, i).Value = 0
        DGV_EXT.Item(1, i).Value = 0
    End Sub
    Private Sub DGV_EXT_DeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_EXT.UserDeletingRow
        ' The point is removed here, while the row still has its index; it is removed only once.
        p.Path.PT.RemoveAt(e.Row.Index)
    End Sub
    Private Sub BTN_Backcolor_Click(sender As Object, e As EventArgs) Handles BTN_BackColor.Click
        ' Presetting the dialog with the current colour means a cancelled dialog hands it back
        ' unchanged, so p keeps its colour.
        ColorDialog1.Color = p.MyColor
        ColorDialog1.ShowDialog()
        BTN_BackColor.BackColor = ColorDialog1.Color
        p.MyColor = BTN_BackColor.BackColor
    End Sub
    Private Sub TXT_SearchWidth_Validated(sender As Object, e As EventArgs) Handles TXT_SEARCH_WIDTH.Validated
        ' Validated follows only a Validating that was not cancelled, so any earlier error is
        ' cleared before the text is stored.
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        p.SearchWidth = s
    End Sub
    Private Sub TXT_SearchWidth_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SEARCH_WIDTH.Validating
        Try
            Call ValidatePositiveNumber(sender)
            ' Converting the text to Double throws on non-numeric text, and any exception here
            ' cancels validation and shows its message beside the box.
            Dim d As Double = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Size_Validated(sender As Object, e As EventArgs) Handles TXT_Size.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        p.SizeOnPlan = s
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
