' Edits the sensitivity-analysis variables of a design section in a grid whose columns hold
' component, variable, initial value, min and max. The DesignSection constructor creates an
' analysis if none exists, loads the component choices, then copies the stored parallel lists into
' grid rows. Picking a component or variable in a combo cell refreshes the variable choices, reads
' the current value through stringToVariable and seeds a ±10% range. OK rebuilds the analysis from
' the rows in grid order, and Cancel closes without writing anything back.
Imports System.Windows.Forms.ListView
Imports System.Xml

Namespace DEEPEX2014
Partial Friend Class FRM_SensitivityAnalysis
    Dim DSref As MOD_DesignSectionClass.DesignSection
    ''' <summary>
    ''' Never changed here, so every SensitivityAnalysis this form creates receives index 0.
    ''' </summary>
    Dim dsindex As Integer = 0

    ''' <summary>
    ''' Sets no DSref and fills no grid; it localizes the form and records its controls under node
    ''' in xDoc.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(DS As MOD_DesignSectionClass.DesignSection)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale(Me)

        ' The initial value is not typed by the user; it is filled from the selected variable
        ' through stringToVariable.
        DGV.Columns(2).ReadOnly = True

        DSref = DS
        ' The analysis is created only when missing, so an existing one is shown with its stored
        ' rows.
        If IsNothing(DSref.SensitivityAna) Then
            DSref.SensitivityAna = New SensitivityAnalysis(DS, dsindex)
        End If
        ' Components are loaded first, so column 0 offers them before objectToForm assigns the
        ' stored component values.
        updateComponents()

        objectToForm()


    End Sub
    Sub updateComponents()
        DGV_component.Items.Clear()
        Dim cmp As List(Of String) = DSref.SensitivityAna.ReturnComponents
        For i = 0 To cmp.Count - 1
            DGV_component.Items.Add(cmp(i))
        Next

    End Sub
    ''' <summary>
    ''' Reads the five parallel lists by the same index i, so row i shows the component, variable,
    ''' initial value, min and max stored at position i.
    ''' </summary>
    Sub objectToForm()
        DGV.Rows.Clear()
        For i = 0 To DSref.SensitivityAna.Variables.Count - 1
            DGV.Rows.Add(New String() {})
            Dim cell0 As DataGridViewComboBoxCell = DGV.Rows(i).Cells(0)
            cell0.Value = DSref.SensitivityAna.VariableComponents(i)
            ' The variable choices are filled before cell1 gets its value, so the stored variable
            ' is among the combo's items.
            setCellComboBoxVariables(i, DSref.SensitivityAna.VariableComponents(i))
            Dim cell1 As DataGridViewComboBoxCell = DGV.Rows(i).Cells(1)
            cell1.Value = DSref.SensitivityAna.Variables(i)
            DGV.Rows(i).Cells(2).Value = DSref.SensitivityAna.VarInit(i)
            DGV.Rows(i).Cells(3).Value = DSref.SensitivityAna.VarMin(i)
            DGV.Rows(i).Cells(4).Value = DSref.SensitivityAna.VarMax(i)

        Next
    End Sub
    Public Sub setCellComboBoxVariables(rowindex As Integer, component As String)

        Dim cell As DataGridViewComboBoxCell = DGV.Rows(rowindex).Cells(1)
        cell.Items.Clear()
        Dim vars As String() = DSref.SensitivityAna.ReturnVariablesofComponent(component)
        ' GetUpperBound gives the last index; an empty array gives -1, and the loop adds nothing.
        Dim len As Integer = vars.GetUpperBound(0)
        For i = 0 To len
            cell.Items.Add(vars(i))
        Next

    End Sub

    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        ' Only min and max are checked; a non-numeric entry falls back to the initial value, so
        ' typing "abc" as max with an initial value of 5 sets max to 5.
        If e.ColumnIndex > 2 Then
            If Not IsNumeric(DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                MsgBox("add Numeric Value!")
                DGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DGV.Rows(e.RowIndex).Cells(2).Value
            End If

        End If

    End Sub

    ''' <summary>
    ''' The editing ComboBox can be reused between cells, so the handler is removed before it is
    ''' added again to avoid firing twice per selection.
    ''' </summary>
    Private Sub DGV_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        If DGV.CurrentCell.ColumnIndex = 0 Or DGV.CurrentCell.ColumnIndex = 1 Then
            Dim editCombo As ComboBox = CType(e.Control, ComboBox)
            If (editCombo IsNot Nothing) Then
                RemoveHandler CType(e.Control, ComboBox).SelectionChangeCommitted, AddressOf Me.DGV_ComboBox_SelectionchangeCommitted
                AddHandler editCombo.SelectionChangeCommitted, AddressOf Me.DGV_ComboBox_SelectionchangeCommitted
            End If
        End If
    End Sub

    ''' <summary>
    ''' A column-0 change reloads the variable choices, picks the first variable and re-reads its
    ''' value; a column-1 change keeps the component and re-reads the value. Both branches reset min
    ''' and max around the new value.
    ''' </summary>
    Private Sub DGV_ComboBox_SelectionchangeCommitted(sender As Object, e As EventArgs)
        Dim cmbbox As ComboBox = CType(sender, ComboBox)
        Dim row_index As Integer = DGV.CurrentCell.RowIndex
        Dim col_index As Integer = DGV.CurrentCell.ColumnIndex

        Dim cell0 As DataGridViewComboBoxCell = DGV.Rows(row_index).Cells(0)

        If row_index >= 0 And col_index = 0 Then
            DGV.Rows(row_index).Cells(0).Value = cmbbox.SelectedItem
            setCellComboBoxVariables(row_index, DGV.Rows(row_index).Cells(0).Value)

            Dim cell1 As DataGridViewComboBoxCell = DGV.Rows(row_index).Cells(1)
            cell1.Value = cell1.Items(0)
            Dim v As Double = DSref.SensitivityAna.stringToVariable(cell0.Value, cell1.Value)
            DGV.Rows(row_index).Cells(2).Value = v
            SetRangeAround(DGV.Rows(row_index), v)

        ElseIf row_index >= 0 And col_index = 1 Then
            DGV.Rows(row_index).Cells(1).Value = cmbbox.SelectedItem

            Dim cell1 As DataGridViewComboBoxCell = DGV.Rows(row_index).Cells(1)
            Dim v As Double = DSref.SensitivityAna.stringToVariable(cell0.Value, cell1.Value)
            DGV.Rows(row_index).Cells(2).Value = v
            SetRangeAround(DGV.Rows(row_index), v)
        End If

    End Sub


    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' A new row defaults to the first component and its first variable, seeded the same way as a
    ''' column-0 change.
    ''' </summary>
    Private Sub BTN_addNewVar_Click(sender As Object, e As EventArgs) Handles BTN_addNewVar.Click
        DGV.Rows.Add(New String() {})
        Dim cell0 As DataGridViewComboBoxCell = DGV.Rows(DGV.Rows.Count - 1).Cells(0)
        cell0.Value = cell0.Items(0)
        setCellComboBoxVariables(DGV.Rows.Count - 1, cell0.Items(0))

        Dim cell1 As DataGridViewComboBoxCell = DGV.Rows(DGV.Rows.Count - 1).Cells(1)
        cell1.Value = cell1.Items(0)

        Dim v As Double = DSref.SensitivityAna.stringToVariable(cell0.Value, cell1.Value)
        DGV.Rows(DGV.Rows.Count - 1).Cells(2).Value = v
        SetRangeAround(DGV.Rows(DGV.Rows.Count - 1), v)
    End Sub

    ''' <summary>
    ''' Ranges start at ±10% of the current value, the smaller bound as min: for v = 200, min is
    ''' 180 and max is 220; for v = -200, min is -220 and max is -180.
    ''' </summary>
    Private Shared Sub SetRangeAround(ByVal row As DataGridViewRow, ByVal v As Double)
        ' For v = 0 both bounds are 0.
        row.Cells(3).Value = Math.Min(0.9 * v, 1.1 * v)
        row.Cells(4).Value = Math.Max(0.9 * v, 1.1 * v)
    End Sub

    Private Sub BTN_deleteVar_Click(sender As Object, e As EventArgs) Handles BTN_deleteVar.Click

        ' Several selected cells can share a row, so rows are collected once each; Index is read
        ' at removal time, so earlier removals do not shift the later targets.
        Dim sel_rows As New List(Of DataGridViewRow)
        For Each sel_cells As DataGridViewCell In DGV.SelectedCells()
            If Not sel_rows.Contains(sel_cells.OwningRow) Then
                sel_rows.Add(sel_cells.OwningRow)
            End If
        Next
        For Each sel_row In sel_rows
            DGV.Rows.RemoveAt(sel_row.Index)
        Next
    End Sub

    Private Sub BTN_ok_Click(sender As Object, e As EventArgs) Handles BTN_ok.Click
        ' The analysis is replaced, not updated. Each row then appends one entry to each of the
        ' five lists, keeping them aligned by grid order.
        DSref.SensitivityAna = New SensitivityAnalysis(DSref, dsindex)
        DSref.SensitivityAna.clear()
        For i = 0 To DGV.Rows.Count - 1
            DSref.SensitivityAna.Variables.Add(DGV.Rows(i).Cells(1).Value)
            DSref.SensitivityAna.VarInit.Add(DGV.Rows(i).Cells(2).Value)
            DSref.SensitivityAna.VariableComponents.Add(DGV.Rows(i).Cells(0).Value)
            DSref.SensitivityAna.VarMax.Add(DGV.Rows(i).Cells(4).Value)
            DSref.SensitivityAna.VarMin.Add(DGV.Rows(i).Cells(3).Value)
        Next
        Me.Close()
    End Sub
End Class
End Namespace
