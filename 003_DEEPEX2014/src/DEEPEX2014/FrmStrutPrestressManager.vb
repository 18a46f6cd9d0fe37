Imports System.ComponentModel

Namespace DEEPEX2014
''' <summary>
''' Dialog that edits IsPrestressed and Prestress in the first active stage of each strut. The
''' constructor shows it modally.
''' </summary>
Public Class FrmStrutPrestressManager

    ' Core data / references
    Private ReadOnly _p3 As Project3D_Deep

    ' Data-bound rows (order = p3.Struts3D order)
    Private rows As BindingList(Of StrutRow)

    ' Max number of stages (from the 3D project)
    Private ReadOnly nStages As Integer

    ' Internal row model for the grid
    Private Class StrutRow
        ''' <summary>
        ''' Index is the position in p3.Struts3D, counting Nothing entries, so it still points at
        ''' the right strut after filtering.
        ''' </summary>
        Public Property Index As Integer
        Public Property Name As String
        Public Property Elevation As Double
        Public Property FirstActiveStage As Integer
        Public Property IsPrestressed As Boolean
        Public Property Prestress As Double
        ''' <summary>
        ''' Save writes back through this reference; it is hidden from the grid.
        ''' </summary>
        <Browsable(False)> Public Property RefStrut As Strut3DD
    End Class

    '===============================
    ' Constructor
    '===============================
    Friend Sub New(p3 As Project3D_Deep)
        MyBase.New()
        _p3 = p3
        ' The stage count is read once here and passed to GetFirstActiveStage for every row.
        nStages = _p3.MaxNumberOfStages()

        ' Form appearance
        Me.Text = "Strut Prestress Manager"
        Me.Width = 980
        Me.Height = 620
        Me.StartPosition = FormStartPosition.CenterParent
        Me.BackColor = Color.FromArgb(213, 228, 243)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False

        '----------------------------------------------------------------------------------
        ' Top panel with filters and buttons
        '----------------------------------------------------------------------------------
        Dim pnlTop As New Panel() With {.Dock = DockStyle.Top, .Height = 72}

        ' Min elevation
        lblMin.Text = "Min Elev:"
        lblMin.AutoSize = True
        lblMin.Location = New Point(8, 12)
        txtMin.Width = 90
        ' Each Location reads the Right edge of the control before it, so the order of these
        ' statements sets the layout.
        txtMin.Location = New Point(lblMin.Right + 6, 8)

        ' Max elevation
        lblMax.Text = "Max Elev:"
        lblMax.AutoSize = True
        lblMax.Location = New Point(txtMin.Right + 12, 12)
        txtMax.Width = 90
        txtMax.Location = New Point(lblMax.Right + 6, 8)

        ' Only prestressed struts
        chkOnlyPrestressed.Text = "Only prestressed"
        chkOnlyPrestressed.AutoSize = True
        chkOnlyPrestressed.Location = New Point(txtMax.Right + 16, 10)

        ' Apply/Refresh button
        btnRefresh.Text = "Apply Filter"
        btnRefresh.Location = New Point(chkOnlyPrestressed.Right + 16, 6)
        btnRefresh.Width = 110
        AddHandler btnRefresh.Click, AddressOf btnRefresh_Click

        ' Save button
        btnSave.Text = "Save"
        btnSave.Location = New Point(btnRefresh.Right + 10, 6)
        btnSave.Width = 90
        AddHandler btnSave.Click, AddressOf btnSave_Click

        ' Second line buttons (prestress operations)
        btnSetAllPrestress.Text = "Prestress: Select All (visible)"
        btnSetAllPrestress.Width = 200
        btnSetAllPrestress.Location = New Point(8, 38)
        AddHandler btnSetAllPrestress.Click, AddressOf btnSetAllPrestress_Click

        btnUnsetAllPrestress.Text = "Prestress: Unselect All (visible)"
        btnUnsetAllPrestress.Width = 220
        btnUnsetAllPrestress.Location = New Point(btnSetAllPrestress.Right + 8, 38)
        AddHandler btnUnsetAllPrestress.Click, AddressOf btnUnsetAllPrestress_Click

        btnApplyFromSelected.Text = "Apply Selected Row → All (visible)"
        btnApplyFromSelected.Width = 260
        btnApplyFromSelected.Location = New Point(btnUnsetAllPrestress.Right + 8, 38)
        AddHandler btnApplyFromSelected.Click, AddressOf btnApplyFromSelected_Click

        ' Add controls to the top panel
        pnlTop.Controls.AddRange(New Control() {
            lblMin, txtMin, lblMax, txtMax, chkOnlyPrestressed,
            btnRefresh, btnSave,
            btnSetAllPrestress, btnUnsetAllPrestress, btnApplyFromSelected
        })
        Me.Controls.Add(pnlTop)

        '----------------------------------------------------------------------------------
        ' Grid setup
        '----------------------------------------------------------------------------------
        dgv.Dock = DockStyle.Fill
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AutoGenerateColumns = False       ' we add columns by code, order does not depend on rows
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.MultiSelect = True
        dgv.EditMode = DataGridViewEditMode.EditOnEnter
        dgv.RowHeadersVisible = False
        dgv.ColumnHeadersVisible = True

        ' just in case something odd happens while parsing, avoid crashing
        AddHandler dgv.DataError, AddressOf dgv_DataError

        ' Column: Strut index (0-based)
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {
            .DataPropertyName = "Index",
            .HeaderText = "#",
            .Width = 50,
            .ReadOnly = True
        })

        ' Column: Strut name
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {
            .DataPropertyName = "Name",
            .HeaderText = "Strut",
            .Width = 220,
            .ReadOnly = True
        })

        ' Column: Elevation of the first defining point
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {
            .DataPropertyName = "Elevation",
            .HeaderText = "Elevation (" & _p3.GeneralInfo.UnitL & ")",
            .Width = 130,
            .ReadOnly = True
        })

        ' Column: First active stage
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {
            .DataPropertyName = "FirstActiveStage",
            .HeaderText = "Stage",
            .Width = 70,
            .ReadOnly = True
        })

        ' Column: Is prestressed
        dgv.Columns.Add(New DataGridViewCheckBoxColumn With {
            .DataPropertyName = "IsPrestressed",
            .HeaderText = "Prestressed",
            .Width = 110
        })

        ' Column: Prestress value
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {
            .DataPropertyName = "Prestress",
            .HeaderText = "Prestress (" & _p3.GeneralInfo.UnitF & ")",
            .Width = 150
        })

        ' Add grid to the form
        Me.Controls.Add(dgv)
        ' Docking is laid out in reverse z-order. Bringing the Fill grid to the front makes it
        ' take only the space left below the Top panel.
        dgv.BringToFront()

        '----------------------------------------------------------------------------------
        ' Initialize the elevation filter using min/max over all struts
        '----------------------------------------------------------------------------------
        Dim globalMin As Double = Double.PositiveInfinity
        Dim globalMax As Double = Double.NegativeInfinity
        ComputeGlobalElevationRange(globalMin, globalMax)

        ' With no struts, or only Nothing entries, the infinities would remain, so both boxes fall
        ' back to 0.
        If globalMin = Double.PositiveInfinity OrElse globalMax = Double.NegativeInfinity Then
            globalMin = 0.0
            globalMax = 0.0
        End If

        ' ToString and the later TryParse both use the current culture, so the text round-trips
        ' between them.
        txtMin.Text = globalMin.ToString()
        txtMax.Text = globalMax.ToString()

        ' Load data into the grid according to the filter
        LoadData()

        ' New blocks here until the dialog is closed or hidden.
        Me.ShowDialog()
    End Sub

    '===============================
    ' Compute global elevation range (min / max elevation over all struts)
    '===============================
    Private Sub ComputeGlobalElevationRange(ByRef globalMin As Double, ByRef globalMax As Double)
        For Each s3 As Strut3DD In _p3.Struts3D
            If s3 Is Nothing Then Continue For

            Dim z As Double = GetElevationOrFallback(s3)

            If z < globalMin Then globalMin = z
            If z > globalMax Then globalMax = z
        Next
    End Sub

    '===============================
    ' Load data into the BindingList according to the elevation filter
    '===============================
    Private Sub LoadData()
        ' parse min / max for filter based on elevation
        Dim minElev As Double = Double.NegativeInfinity
        ' Empty boxes keep the infinities, meaning no bound. Text that fails TryParse sets the
        ' bound to 0 instead.
        Dim maxElev As Double = Double.PositiveInfinity

        If Not String.IsNullOrWhiteSpace(txtMin.Text) Then
            Double.TryParse(txtMin.Text, minElev)
        End If
        If Not String.IsNullOrWhiteSpace(txtMax.Text) Then
            Double.TryParse(txtMax.Text, maxElev)
        End If

        Dim newRows As New BindingList(Of StrutRow)()
        ' Starting at -1 makes the first entry 0, and the counter also advances over Nothing
        ' entries.
        Dim idxCounter As Integer = -1 ' index in p3.Struts3D, 0-based

        For Each s3 In _p3.Struts3D
            idxCounter += 1

            If s3 Is Nothing Then Continue For

            Dim elev As Double = GetElevationOrFallback(s3)
            If elev < minElev OrElse elev > maxElev Then Continue For

            ' First stage in which the strut is active, using the 3D project logic
            Dim firstStage As Integer = s3.GetFirstActiveStage(nStages)
            ' Struts that are never active get no row.
            If firstStage < 0 Then Continue For

            ' Current stage properties (used mainly for prestress / IsPrestressed)
            Dim props As SupportStageProperties = s3.GetStageProperties(firstStage, True)
            If props Is Nothing Then
                ' Fallback search for a properties entry whose MyN matches the stage; a strut with
                ' neither lookup result gets no row.
                props = s3.StageProperties?.FirstOrDefault(Function(p) p IsNot Nothing AndAlso p.MyN = firstStage)
                If props Is Nothing Then Continue For
            End If

            ' Optionally show only struts that are prestressed in their first active stage
            If chkOnlyPrestressed.Checked AndAlso Not props.IsPrestressed Then
                Continue For
            End If

            Dim row As New StrutRow With {
                .Index = idxCounter,
                .Name = If(String.IsNullOrEmpty(s3.Name), ("Strut " & (idxCounter + 1).ToString()), s3.Name),
                .Elevation = elev,
                .FirstActiveStage = firstStage,
                .IsPrestressed = props.IsPrestressed,
                .Prestress = props.Prestress,
                .RefStrut = s3
            }

            newRows.Add(row)
        Next

        ' Rows are rebuilt from the strut properties, so grid edits not yet saved are lost when
        ' the filter is reapplied.
        rows = newRows
        dgv.DataSource = rows
    End Sub

    '===============================
    ' Helper: robust elevation fallback
    '===============================
    Private Shared Function GetElevationOrFallback(s3 As Strut3DD) As Double
        ' Elevation is taken from the first defining point when one exists, else from z1.
        If s3 IsNot Nothing AndAlso s3.PT IsNot Nothing AndAlso s3.PT.Count > 0 AndAlso s3.PT(0) IsNot Nothing Then
            Return s3.PT(0).Z
        End If
        Return s3.z1
    End Function

    '===============================
    ' Button handlers
    '===============================
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs)
        LoadData()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        ' IMPORTANT: use prestress magnitude as it is, no sign convention
        dgv.EndEdit()

        Dim updatedCount As Integer = 0

        ' Only rows in the current filter are written; struts filtered out keep their stored
        ' values.
        For Each r In rows
            If r Is Nothing OrElse r.RefStrut Is Nothing Then Continue For

            Dim s3 As Strut3DD = r.RefStrut
            Dim stageIdx As Integer = r.FirstActiveStage
            ' Same stage lookup and fallback as in LoadData, using the stage captured when the
            ' rows were loaded.
            Dim props As SupportStageProperties = s3.GetStageProperties(stageIdx, True)

            If props Is Nothing Then
                props = s3.StageProperties?.FirstOrDefault(Function(p) p IsNot Nothing AndAlso p.MyN = stageIdx)
                If props Is Nothing Then
                    Continue For
                End If
            End If

            ' Only the first active stage's properties change; later stages are left as they are.
            props.IsPrestressed = r.IsPrestressed
            props.Prestress = r.Prestress

            updatedCount += 1
        Next

        '(Return Dialog result OK)
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    '===============================
    ' Prestress utility buttons (operate only on visible rows in the current filter)
    '===============================
    Private Sub btnSetAllPrestress_Click(sender As Object, e As EventArgs)
        If rows Is Nothing Then Exit Sub

        dgv.EndEdit()
        For Each r In rows
            ' This changes only the rows; nothing reaches the struts until Save.
            r.IsPrestressed = True
        Next
        ' StrutRow raises no change notifications, so the grid has to be repainted to show the new
        ' values.
        dgv.Refresh()
    End Sub

    Private Sub btnUnsetAllPrestress_Click(sender As Object, e As EventArgs)
        If rows Is Nothing Then Exit Sub

        dgv.EndEdit()
        For Each r In rows
            r.IsPrestressed = False
        Next
        dgv.Refresh()
    End Sub

    Private Sub btnApplyFromSelected_Click(sender As Object, e As EventArgs)
        If rows Is Nothing OrElse rows.Count = 0 Then Exit Sub

        dgv.EndEdit()

        Dim src As StrutRow = Nothing

        ' Try with the current row
        If dgv.CurrentRow IsNot Nothing AndAlso dgv.CurrentRow.DataBoundItem IsNot Nothing Then
            ' With MultiSelect on, the source is the current row only, not every selected row.
            src = TryCast(dgv.CurrentRow.DataBoundItem, StrutRow)
        End If

        If src Is Nothing Then
            MessageBox.Show("Select a row first to copy its prestress to all visible rows.",
                            "Apply From Selected",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Exit Sub
        End If

        For Each r In rows
            ' The source row is included in the loop and simply keeps its own values.
            r.IsPrestressed = src.IsPrestressed
            r.Prestress = src.Prestress
        Next

        dgv.Refresh()
    End Sub

    '===============================
    ' DataError handler to avoid crashes on invalid cell parsing
    '===============================
    Private Sub dgv_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)
        ' Suppress default error MessageBox; invalid entries are simply not committed
        e.ThrowException = False
    End Sub
End Class
End Namespace
