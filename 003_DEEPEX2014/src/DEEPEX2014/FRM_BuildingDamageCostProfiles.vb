' Edits a list of building damage cost profiles in a modal dialog, working on a cloned copy so the
' caller's data stays untouched until OK is pressed. The constructor fills the list box with
' profile names, shows the form and blocks until it is hidden, then writes the copy and the tag
' counter back through its ByRef parameters only when GetVals was set. Selecting a list entry
' loads that profile's fields and category rows into the text boxes and grid. Validation events
' then write each edit back into the selected profile. Every handler assumes list box index i is
' profile L(i) and grid row j is category Items(j), so additions and removals touch both sides
' together.
Namespace DEEPEX2014
Public Class FRM_BuildingDamageCostProfiles
    Public GetVals As Boolean
    Private L As New List(Of BuildingDamageCostProfile)
    Private CounterTemp As Integer
    Friend Sub New(ByRef LL As List(Of BuildingDamageCostProfile), ByRef InitCounter As Integer)
        InitializeComponent()
        L = BuildingDamageCostProfile.CloneList(LL)
        For Each O As BuildingDamageCostProfile In L
            Me.LST.Items.Add(O.NAME)
        Next
        ' Working copy of the tag counter, used when new profiles are added; it is discarded if
        ' the dialog is cancelled.
        Me.CounterTemp = InitCounter
        ' Returns once OK or Cancel hides the form, so the code below runs after all editing is
        ' finished.
        Me.ShowDialog()
        If GetVals = True Then
            InitCounter = Me.CounterTemp
            LL = BuildingDamageCostProfile.CloneList(L)
        End If
    End Sub
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, for example after a delete, and disabling
        ' the group then blocks edits that would have no profile to write to.
        If Me.LST.SelectedIndex >= 0 Then
            Me.GRB_DATA.Enabled = True
            UpdateFRM(L(Me.LST.SelectedIndex))
        Else
            Me.GRB_DATA.Enabled = False
        End If
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding rather than closing lets ShowDialog return to the constructor, which then reads
        ' GetVals.
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub UpdateFRM(ByRef o As BuildingDamageCostProfile)
        Me.TXT_Name.Text = o.NAME
        Me.TXT_COST.Text = o.GeneralPropertyCostPerUnitArea
        Me.TXT_Currency.Text = o.CurrencyDescribe
        Me.TXT_UnitArea.Text = o.AreaUnits
        ' Starts at -1 so that after the increment the first category writes to grid row 0, the
        ' row just added.
        Dim I As Integer = -1
        Me.DGV.Rows.Clear()
        For Each O2 As BuildingDamageCostCategory In o.Items
            I += 1
            Me.DGV.Rows.Add()
            UpdateDGVrow(I, O2, Me.DGV)
        Next
    End Sub
    ''' <summary>
    ''' Column order 0 to 7 must match the Select Case in DGV_Cell, or edits would be written back
    ''' to the wrong field.
    ''' </summary>
    Private Sub UpdateDGVrow(ByRef i As Integer, ByRef o As BuildingDamageCostCategory, ByRef D As DataGridView)
        D.Item(0, i).Value = o.CAT_MIN
        D.Item(1, i).Value = o.CAT_MAX
        D.Item(2, i).Value = o.STRAIN_MIN
        D.Item(3, i).Value = o.STRAIN_MAX

        D.Item(4, i).Value = o.COST_AVE_P_MIN
        D.Item(5, i).Value = o.COST_AVE_P_MAX
        D.Item(6, i).Value = o.COST_95_P_MIN
        D.Item(7, i).Value = o.COST_95_P_MAX
    End Sub

    Private Sub BTN_AddNewCat_Click(sender As Object, e As EventArgs) Handles BTN_AddNewCat.Click
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub

        Dim newCategory As New BuildingDamageCostCategory
        Me.L(xi).Items.Add(newCategory)
        Me.DGV.Rows.Add()
        ' The new category is last in Items and its row is last in the grid, so Count - 1 gives
        ' the same index for both.
        Dim ii As Integer = Me.L(xi).Items.Count - 1
        UpdateDGVrow(ii, newCategory, Me.DGV)
    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).NAME = sender.text
        ' Refreshes the list text so a rename shows up at once.
        Me.LST.Items(xi) = Me.L(xi).NAME
    End Sub

    Private Sub TXT_Currency_Validated(sender As Object, e As EventArgs) Handles TXT_Currency.Validated
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).CurrencyDescribe = sender.text
    End Sub

    Private Sub TXT_ARea_Validated(sender As Object, e As EventArgs) Handles TXT_UnitArea.Validated
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).AreaUnits = sender.text
    End Sub

    Private Sub TXT_Cost_Validated(sender As Object, e As EventArgs) Handles TXT_COST.Validated
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).GeneralPropertyCostPerUnitArea = sender.text
    End Sub


    ''' <summary>
    ''' Runs before the cell value is committed. Text that CDbl cannot parse cancels the edit and
    ''' keeps focus in the cell. For example, typing 2.5 in column 3 sets STRAIN_MAX to 2.5.
    ''' </summary>
    Private Sub DGV_Cell(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Dim xj As Integer = e.RowIndex
        ' Grid row xj is taken to be category xj of the selected profile.
        Dim O As BuildingDamageCostCategory = Me.L(xi).Items(xj)

        Dim D As Double
        Try
            D = CDbl(e.FormattedValue)
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try

        Select Case e.ColumnIndex
            Case 0
                O.CAT_MIN = D
            Case 1
                O.CAT_MAX = D
            Case 2
                O.STRAIN_MIN = D
            Case 3
                O.STRAIN_MAX = D
            Case 4
                O.COST_AVE_P_MIN = D
            Case 5
                O.COST_AVE_P_MAX = D
            Case 6
                O.COST_95_P_MIN = D
            Case 7
                O.COST_95_P_MAX = D
        End Select
    End Sub

    Private Sub BTN_AddNew_Click(sender As Object, e As EventArgs) Handles BTN_AddNew.Click
        Dim B As BuildingDamageCostProfile
        Dim N As String = BuildingDamageCostProfile.SetNextTagBuildingDamageCostProfile(Me.CounterTemp)
        B = New BuildingDamageCostProfile(N)
        B.NAME = "New building damage cost profile"
        ' With unit system 1, a new profile starts with the NYC preset values. Otherwise it keeps
        ' what its constructor set.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            B.SetNYC()
        End If
        Me.L.Add(B)
        Me.LST.Items.Add(B.NAME)
        ' Selecting the new entry raises SelectedIndexChanged, which enables the editing group and
        ' loads the profile.
        Me.LST.SelectedIndex = Me.LST.Items.Count - 1
    End Sub

    Private Sub BTN_Athens_Click(sender As Object, e As EventArgs) Handles BTN_Athens.Click
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        ' The preset may change the name, so the form and the list text are both refreshed
        ' afterwards.
        Me.L(xi).SetAthens()
        UpdateFRM(L(xi))
        Me.LST.Items(xi) = Me.L(xi).NAME
    End Sub

    Private Sub BTN_Paris_Click(sender As Object, e As EventArgs) Handles BTN_Paris.Click
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).SetParis()
        UpdateFRM(L(xi))
        Me.LST.Items(xi) = Me.L(xi).NAME
    End Sub

    Private Sub BTN_NYC_Click(sender As Object, e As EventArgs) Handles BTN_NYC.Click
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).SetNYC()
        UpdateFRM(L(xi))
        Me.LST.Items(xi) = Me.L(xi).NAME
    End Sub

    Private Sub BTN_Burland_Click(sender As Object, e As EventArgs) Handles BTN_Burland.Click
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        Me.L(xi).SetBurlandMaier()
        UpdateFRM(L(xi))
        Me.LST.Items(xi) = Me.L(xi).NAME
    End Sub

    Private Sub BTN_Delete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub
        ' Removing from L and from the list box by the same index keeps the two aligned.
        Me.L.RemoveAt(xi)
        Me.LST.Items.RemoveAt(xi)
    End Sub

    ''' <summary>
    ''' UserDeletingRow fires before the row is removed, so e.Row.Index still points at the category
    ''' to drop from Items.
    ''' </summary>
    Private Sub DGV_DeletedRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim xi As Integer
        xi = Me.LST.SelectedIndex
        If xi < 0 Then Exit Sub

        Dim xj As Integer
        xj = e.Row.Index

        Me.L(xi).Items.RemoveAt(xj)
    End Sub
End Class
End Namespace
