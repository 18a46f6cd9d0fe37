' A modal dialog for editing a ProjectArea, which holds a name, a type index, an outer perimeter
' and a list of interior holes; each perimeter and hole is a PointPerimeter of x/y points. The
' second constructor copies the caller's object into the private working copy p, fills the
' controls from it and shows the dialog. After the dialog returns, p is copied back to the caller
' only if OK was pressed. While the dialog is open, grid and list handlers apply each edit to p
' straight away. The selected item in the hole list decides which hole DGV_Int shows and edits.
Namespace DEEPEX2014
Public Class FRM_ProjectArea
    ''' <summary>
    ''' Only BTNOk sets this to True, and the second constructor reads it once ShowDialog has
    ''' returned.
    ''' </summary>
    Public getVals As Boolean
    Dim p As New ProjectArea

#Region "declare"


    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub



    ''' <summary>
    ''' sender is typed Object, so Copy is resolved at run time. As getFRM shows, Copy writes the
    ''' instance into its argument.
    ''' </summary>
    Sub New(ByRef sender As Object)
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
        sender.Copy(p)

        UpdateFRM(p)
        ' Blocks until the form is hidden by OK or closed. If the form closes without OK, the
        ' caller's object is left as it was.
        ShowDialog()
        If getVals = True Then getFRM(sender)


    End Sub

    ''' <summary>
    ''' LST is cleared before it is refilled so that its items do not pile up across calls.
    ''' </summary>
    Private Sub UpdateFRM(ByRef a As ProjectArea)
        TXT_Name.Text = a.Name
        CBX_Type.SelectedIndex = a.Type
        LST.Items.Clear()

        UpdateDGV(DGV_EXT, a.Perimeter)
        LST.Visible = True
        For Each c In a.IntHoles
            LST.Items.Add(c.Name)
        Next
        If a.IntHoles.Count = 0 Then
            LST.Enabled = False
        Else
            LST.Enabled = True
            ' Setting the index raises LST_SelectedIndexChanged, which loads the first hole into
            ' DGV_Int.
            LST.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Points are already in p from the grid handlers, so only the name and type still have to be
    ''' read from the controls.
    ''' </summary>
    Private Sub getFRM(ByRef p1 As ProjectArea)
        p.Name = TXT_Name.Text
        p.Type = CBX_Type.SelectedIndex
        p.Copy(p1)

    End Sub


#End Region


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' With Type 1 the grid shows PT; with any other value it shows PT_GLOBAL. row starts at -1 and
    ''' tracks the row just added, so three points fill rows 0, 1 and 2.
    ''' </summary>
    Private Sub UpdateDGV(ByRef d As DataGridView, ByRef m As PointPerimeter)
        d.Rows.Clear()

        Dim row = -1
        If m.Type = 1 Then
            For Each c In m.PT
                d.Rows.Add()
                row += 1
                d.Item(0, row).Value = c.x
                d.Item(1, row).Value = c.y
            Next

        Else
            For Each c In m.PT_GLOBAL

                d.Rows.Add()
                row += 1

                d.Item(0, row).Value = c.x
                d.Item(1, row).Value = c.y
            Next
        End If
    End Sub

    Private Sub DGV_EXT_cell_validated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_EXT.CellValidated


        p.Perimeter.GetDGV(sender, e)


    End Sub

    ''' <summary>
    ''' A row index below zero means no hole is selected, so there is nothing to update.
    ''' </summary>
    Private Sub DGV_INT_cell_validated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Int.CellValidated

        Dim row = LST.SelectedIndex
        If row < 0 Then Exit Sub
        p.IntHoles(row).GetDGV(sender, e)
    End Sub

    ''' <summary>
    ''' The new grid row and the new zero point share the same index only while the grid rows stay
    ''' aligned with PT.
    ''' </summary>
    Private Sub DGV_INT_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_Int.UserAddedRow
        Dim row = LST.SelectedIndex
        Dim numRow = e.Row.Index
        If row < 0 Then Exit Sub
        p.IntHoles(row).PT.Add(New sNodeCl() With {.x = 0, .y = 0})
        DGV_Int.Item(0, numRow).Value = 0
        DGV_Int.Item(1, numRow).Value = 0
    End Sub

    ' The removed row's index is -1 once it is gone, so it is kept as the user deletes it.
    Private DelRow As Integer = -1
    ''' <summary>
    ''' Both grids share this handler. The stored index is used by whichever grid raises the deleted
    ''' event next.
    ''' </summary>
    Private Sub DGV_DeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_Int.UserDeletingRow, DGV_EXT.UserDeletingRow
        DelRow = e.Row.Index
    End Sub

    Private Sub DGV_INT_DeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_Int.UserDeletedRow

        Dim row = LST.SelectedIndex
        Dim nRow = e.Row.Index
        ' The deleted row has lost its index by this point, so the index saved while it was being
        ' deleted is used instead.
        If nRow < 0 Then nRow = DelRow
        If nRow < 0 Then Exit Sub
        p.IntHoles(row).PT.RemoveAt(nRow)
    End Sub

    Private Sub DGV_EXT_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_EXT.UserAddedRow
        Dim numRow = e.Row.Index
        p.Perimeter.PT.Add(New sNodeCl() With {.x = 0, .y = 0})
        DGV_EXT.Item(0, numRow).Value = 0
        DGV_EXT.Item(1, numRow).Value = 0

    End Sub
    Private Sub DGV_EXT_DeleteRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_EXT.UserDeletedRow
        Dim nRow = e.Row.Index
        If nRow < 0 Then nRow = DelRow
        If nRow < 0 Then Exit Sub
        p.Perimeter.PT.RemoveAt(nRow)

    End Sub

    ''' <summary>
    ''' The selected index becomes -1 after the list is cleared or its last item is removed.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim row = LST.SelectedIndex
        If row < 0 Then
            DGV_Int.Enabled = False
            BTN_DEL.Enabled = False

            Exit Sub
        End If


        UpdateDGV(DGV_Int, p.IntHoles(row))
        DGV_Int.Enabled = True
        BTN_DEL.Enabled = True

    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        Dim pn As New PointPerimeter
        Dim n = p.IntHoles.Count
        ' The number is the count before the hole is added, so with two holes present the new one
        ' is named "Hole 2".
        pn.Name = "Hole " & n


        p.IntHoles.Add(pn)
        LST.Items.Add(pn.Name)
        LST.Enabled = True
        ' Selecting the new item loads the empty hole into DGV_Int through the selection handler.
        LST.SelectedIndex = LST.Items.Count - 1
        DGV_Int.Enabled = True
        BTN_DEL.Enabled = True
    End Sub

    Private Sub BTN_DEL_Click(sender As Object, e As EventArgs) Handles BTN_DEL.Click
        Dim row = LST.SelectedIndex
        If row < 0 Then Exit Sub
        p.IntHoles.RemoveAt(row)
        LST.Items.RemoveAt(row)
        Dim nn = p.IntHoles.Count - 1
        If nn < 0 Then

            DGV_Int.Enabled = False
            BTN_DEL.Enabled = False
            LST.Enabled = False
        Else
            ' Moves the selection to the previous hole. Removing index 2 selects 1, and removing
            ' index 0 selects the new first item.
            LST.SelectedIndex = Math.Max(0, row - 1)
        End If

    End Sub

    Private Sub Panel1_Click(sender As Object, e As EventArgs) Handles Panel1.Click

    End Sub

    Private Sub Panel2_Click(sender As Object, e As EventArgs) Handles Panel2.Click

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

    End Sub

    Private Sub GRB_NAME_Enter(sender As Object, e As EventArgs) Handles GRB_NAME.Enter

    End Sub

    Private Sub TXT_Name_TextChanged(sender As Object, e As EventArgs) Handles TXT_Name.TextChanged

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub DGV_EXT_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_EXT.CellContentClick

    End Sub

    Private Sub TabPage2_Click(sender As Object, e As EventArgs) Handles TabPage2.Click

    End Sub

    Private Sub DGV_Int_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Int.CellContentClick

    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub
End Class
End Namespace
