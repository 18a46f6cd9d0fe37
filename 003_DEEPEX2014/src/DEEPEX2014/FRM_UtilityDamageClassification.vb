' Edits a utility damage classification in a modal dialog, working on a cloned copy, and writes
' that copy back to the caller's variable only when OK is pressed. The classification holds a list
' of profiles, shown in LST, and each profile has a diameter limit and a list of category sets
' shown as rows of DGV. Selecting a profile fills the grid from the model, and validating the grid
' or leaving it rebuilds that profile's sets from the grid. For this to work, LST items,
' obj.PROFS, DGV rows and each profile's Sets must stay index-aligned. Joint rotation is stored in
' radians in the model and is converted to degrees only for display.
Imports MOD_UtilityDamageClassification
Imports MOD_3D_Project
Imports MODprojectInfo

Namespace DEEPEX2014
Public Class FRM_UtilityDamageClassification
#Region "Variables"
    ''' <summary>
    ''' Set only by OK; Cancel or closing the dialog leaves it False, so the constructor leaves the
    ''' caller's object untouched.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Length unit from the project's general information, appended to the diameter labels in LST.
    ''' </summary>
    Public DXunit As String
#End Region
    ''' <summary>
    ''' Runs the whole dialog: ShowDialog blocks until OK or Cancel hides the form. On OK, GetFRM
    ''' replaces the caller's variable (passed ByRef) with a fresh clone of the working copy instead
    ''' of editing the passed instance.
    ''' </summary>
    Friend Sub New(ByRef o As UtilityDamageClassification)
        ' This call is required by the designer.
        InitializeComponent()
        DXunit = Project3D.GeneralInfo.UnitD
        ' Add any initialization after the InitializeComponent() call.
        obj = o.Clone                        'Create local instance
        UpdateFRM(obj)                      ' Update the form with the provided instance
        ' Called once per form instance, so the unit suffix is appended to each header text only
        ' once.
        UdpateUnits(Project3D.GeneralInfo)
        Me.ShowDialog()
        If GetVals = True Then GetFRM(o)
    End Sub
    Private Sub UdpateUnits(ByRef o As ProjectInformation)
        LAB_DX1.Text = o.UnitD
        COL_Hor.HeaderText = COL_Hor.HeaderText & " (" & o.UnitD & ")"
        COL_SETTL.HeaderText = COL_SETTL.HeaderText & " (" & o.UnitD & ")"
        COL_Pullout.HeaderText = COL_Pullout.HeaderText & " (" & o.UnitD & ")"
    End Sub
    Private Sub UpdateFRM(ByRef o As UtilityDamageClassification)
        TXT_Name.Text = o.Name
        ' The combo box has one extra leading entry, so MAT_TYPE -1 maps to index 0 and MAT_TYPE 0
        ' maps to index 1; GetFRM and BTN_RESET_DEFAULT_Click subtract the same 1.
        CBX_MAT.SelectedIndex = o.MAT_TYPE + 1
        UpdateSetLists(o)
    End Sub
    Private Sub UpdateSetLists(ByRef o As UtilityDamageClassification)
        For Each PROF As UtilityDamageProfile In o.PROFS
            ' A negative DiamLim marks a profile that applies to every diameter; otherwise the
            ' label shows the limit, so DiamLim 300 gives "Diam: 300 " followed by DXunit.
            If PROF.DiamLim < 0.0 Then LST.Items.Add("All diameters") Else LST.Items.Add("Diam: " & PROF.DiamLim & " " & DXunit)
        Next
        ' Selecting the first item raises LST_SelectedIndexChanged, which fills the diameter box
        ' and the grid.
        If o.PROFS.Count > 0 Then LST.SelectedIndex = 0

    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        If LST.SelectedIndex < 0 Then
            GRB_SET.Enabled = False
            Exit Sub
        End If
        Try
            ' Any error while filling the profile is swallowed and the settings group is disabled
            ' so the partly filled grid is not written back.
            UpdateProfileSet(obj.PROFS(LST.SelectedIndex))
            GRB_SET.Enabled = True
        Catch ex As Exception
            GRB_SET.Enabled = False
        End Try
    End Sub
    Private Sub UpdateProfileSet(ByRef o As UtilityDamageProfile)
        WriteTextBox(o.DiamLim, TXT_Diam, 0.0, False)

        DGV.Rows.Clear()
        ' With no sets the grid stays empty, and the check boxes keep whatever state the previous
        ' profile left.
        If o.Sets.Count = 0 Then Exit Sub

        ' The active flags shown are read from the first set only. Setting Checked here raises
        ' CheckedChanged, which sets column visibility, but not the Click handlers, so the other
        ' sets' flags are not changed.
        Dim P As UtilityDamageProfileSet = o.Sets(0)
        ' Update checkbox checked state
        CHK_CompStrains.Checked = P.CompressiveStrainLimits.IsActive
        CHK_HorizontalLimits.Checked = P.HorizontalDisplacement.IsActive
        CHK_JointRotation.Checked = P.JointRotation.IsActive
        CHK_PulloutLimts.Checked = P.PullOutLimits.IsActive
        CHK_Settlement.Checked = P.SettlementLimits.IsActive
        CHK_TensileStrains.Checked = P.TensileStrainLimits.IsActive

        For Each PS As UtilityDamageProfileSet In o.Sets

            AddDGVRow(PS, DGV)
        Next

    End Sub
    Private Sub AddDGVRow(ByRef o As UtilityDamageProfileSet, ByRef D As DataGridView)

        D.Rows.Add()
        Dim i As Integer = D.Rows.Count - 1
        ' CAT is 1-based while the COL_CAT item list is 0-based, so CAT 1 shows the first category
        ' item.
        D(0, i).Value = COL_CAT.Items(o.CAT - 1)
        ' The colour cell's text is a fixed label; the set's colour is carried by the cell
        ' background, and GetDGVrow reads it back from there.
        D(1, i).Value = "Color"
        D(1, i).Style.BackColor = o.MyColor
        D(2, i).Value = o.TensileStrainLimits.ValMax
        D(3, i).Value = o.CompressiveStrainLimits.ValMax
        D(4, i).Value = o.PullOutLimits.ValMax
        If CHK_DEG.Checked = True Then
            ' Stored radians are shown as degrees rounded to four decimals, so 0.01 rad shows as
            ' 0.573. GetDGVrow converts the value back, so the round trip can differ slightly from
            ' the stored value.
            D(5, i).Value = Math.Round(Mod_Math.DEG(o.JointRotation.ValMax), 4)
        Else
            D(5, i).Value = o.JointRotation.ValMax
        End If
        D(6, i).Value = o.SettlementLimits.ValMax
        D(7, i).Value = o.HorizontalDisplacement.ValMax
    End Sub

    ''' <summary>
    ''' Appends the next category after the last set of the selected profile, starting from a clone
    ''' of that last set. Nothing is added once the last CAT reaches the number of category items,
    ''' since COL_CAT has no item for a higher one. For example, with three items and a last CAT of
    ''' 2, the new set gets CAT 3 and is adjusted by IncreasePercentOfOtherSet against the first set
    ''' with 0.5.
    ''' </summary>
    Private Sub BTN_ADD_NEW_CAT_Click(sender As Object, e As EventArgs) Handles BTN_ADD_NEW_CAT.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        Dim J As Integer = obj.PROFS(I).Sets.Count - 1
        Dim PS As New UtilityDamageProfileSet
        If J >= 0 Then
            Dim Pv As UtilityDamageProfileSet = obj.PROFS(I).Sets(J).Clone
            If Pv.CAT >= COL_CAT.Items.Count Then Exit Sub
            PS = Pv.Clone
            PS.CAT = Pv.CAT + 1
            PS.IncreasePercentOfOtherSet(obj.PROFS(I).Sets(0), 0.5)
        Else
            ' An empty profile gets category 1 with the default limits of a new set.
            PS.CAT = 1
        End If
        obj.PROFS(I).Sets.Add(PS)

        AddDGVRow(PS, DGV)

    End Sub
    ''' <summary>
    ''' Rebuilds the profile's sets as new objects, one per grid row in row order, so any set
    ''' property not held in the grid is not carried over. Active flags come from the check boxes
    ''' and are applied to every set.
    ''' </summary>
    Private Sub GetDGV(ByRef o As UtilityDamageProfile, ByRef D As DataGridView)

        Dim I As Integer = D.Rows.Count - 1

        o.Sets.Clear()
        For R As Integer = 0 To I
            Dim PS As New UtilityDamageProfileSet
            GetDGVrow(PS, D, R)
            PS.TensileStrainLimits.IsActive = CHK_TensileStrains.Checked
            PS.CompressiveStrainLimits.IsActive = CHK_CompStrains.Checked
            PS.PullOutLimits.IsActive = CHK_PulloutLimts.Checked
            PS.JointRotation.IsActive = CHK_JointRotation.Checked
            PS.SettlementLimits.IsActive = CHK_Settlement.Checked
            PS.HorizontalDisplacement.IsActive = CHK_HorizontalLimits.Checked
            o.Sets.Add(PS)
        Next

        ' Chains the ranges so each category starts where the previous one ends. If set 0 has
        ' tensile ValMax 0.001 and set 1 has 0.003, set 1 gets ValMin 0.001. Set 0 keeps the
        ' ValMin of a new set.
        If I > 0 Then
            For R As Integer = 1 To I
                o.Sets(R).TensileStrainLimits.ValMin = o.Sets(R - 1).TensileStrainLimits.ValMax
                o.Sets(R).CompressiveStrainLimits.ValMin = o.Sets(R - 1).CompressiveStrainLimits.ValMax
                o.Sets(R).PullOutLimits.ValMin = o.Sets(R - 1).PullOutLimits.ValMax
                o.Sets(R).JointRotation.ValMin = o.Sets(R - 1).JointRotation.ValMax
                o.Sets(R).SettlementLimits.ValMin = o.Sets(R - 1).SettlementLimits.ValMax
                o.Sets(R).HorizontalDisplacement.ValMin = o.Sets(R - 1).HorizontalDisplacement.ValMax
            Next
        End If

    End Sub
    Private Sub GetDGVrow(ByRef o As UtilityDamageProfileSet, ByRef D As DataGridView, ByRef i As Integer)
        o.CAT = D(0, i).Value
        o.MyColor = D(1, i).Style.BackColor
        o.TensileStrainLimits.ValMax = D(2, i).Value
        o.CompressiveStrainLimits.ValMax = D(3, i).Value
        ' When degrees are shown, the cell value is converted back to radians so the model always
        ' holds radians.
        If CHK_DEG.Checked = True Then
            o.JointRotation.ValMax = D(5, i).Value
            ' convert to radians
            o.JointRotation.ValMax = Mod_Math.RAD(o.JointRotation.ValMax)
        Else
            o.JointRotation.ValMax = D(5, i).Value
        End If

        o.PullOutLimits.ValMax = D(4, i).Value
        o.SettlementLimits.ValMax = D(6, i).Value
        o.HorizontalDisplacement.ValMax = D(7, i).Value

    End Sub

    ''' <summary>
    ''' Working copy that every handler edits; the caller's object is replaced from it only in
    ''' GetFRM.
    ''' </summary>
    Dim obj As UtilityDamageClassification

    ''' <summary>
    ''' Writes the grid back into the selected profile when the grid is validated or loses focus. It
    ''' is skipped while GRB_SET is disabled, so a grid that failed to fill does not overwrite the
    ''' profile's sets.
    ''' </summary>
    Private Sub DGV_Validated(sender As Object, e As EventArgs) Handles DGV.Validated, DGV.LostFocus
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        If Not GRB_SET.Enabled Then Exit Sub
        GetDGV(obj.PROFS(I), DGV)
    End Sub

    Private Sub DGV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        ' Columns from 2 on hold numeric limits.
        If e.ColumnIndex < 2 OrElse e.RowIndex < 0 Then Exit Sub
        If DGV.Rows(e.RowIndex).IsNewRow Then Exit Sub
        Dim V As Double
        ' Cancelling keeps the user in the cell until the text parses as a Double, so GetDGVrow
        ' can assign these cells to numeric limits.
        If Not Double.TryParse(Convert.ToString(e.FormattedValue), V) Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' Removes the set at the same index as the deleted row, relying on grid rows and Sets being
    ''' built in the same order; the empty Catch swallows an out-of-range index.
    ''' </summary>
    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        Dim Index As Integer = e.Row.Index
        If Index < 0 Then Exit Sub
        Try
            obj.PROFS(I).Sets.RemoveAt(Index)
        Catch ex As Exception
        End Try

    End Sub
    Private Sub GetFRM(ByRef o As UtilityDamageClassification)
        ' Name and material are taken from the controls here, because they are not written into
        ' obj while editing.
        o = obj.Clone
        o.Name = TXT_Name.Text
        o.MAT_TYPE = CBX_MAT.SelectedIndex - 1
    End Sub

    ' PROFILE to be chosen by LST in SETS
    Private Sub CHK_TensileStrains_Click(sender As Object, e As EventArgs) Handles CHK_TensileStrains.Click
        ' Click fires only on user interaction, so the new flag is pushed at once to every set of
        ' the selected profile. The other five limit check boxes below follow the same pattern.
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        For Each PS As UtilityDamageProfileSet In obj.PROFS(I).Sets
            PS.TensileStrainLimits.IsActive = CHK_TensileStrains.Checked
        Next

    End Sub
    Private Sub CHK_CompStrains_Click(sender As Object, e As EventArgs) Handles CHK_CompStrains.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        For Each PS As UtilityDamageProfileSet In obj.PROFS(I).Sets
            PS.CompressiveStrainLimits.IsActive = CHK_CompStrains.Checked
        Next
    End Sub

    Private Sub CHK_PulloutLimts_Click(sender As Object, e As EventArgs) Handles CHK_PulloutLimts.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        For Each PS As UtilityDamageProfileSet In obj.PROFS(I).Sets
            PS.PullOutLimits.IsActive = CHK_PulloutLimts.Checked
        Next
    End Sub
    Private Sub CHK_JointRotation_Click(sender As Object, e As EventArgs) Handles CHK_JointRotation.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        For Each PS As UtilityDamageProfileSet In obj.PROFS(I).Sets
            PS.JointRotation.IsActive = CHK_JointRotation.Checked
        Next
    End Sub

    Private Sub CHK_Settlement_Click(sender As Object, e As EventArgs) Handles CHK_Settlement.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        For Each PS As UtilityDamageProfileSet In obj.PROFS(I).Sets
            PS.SettlementLimits.IsActive = CHK_Settlement.Checked
        Next
    End Sub

    Private Sub CHK_HorizontalLimits_Click(sender As Object, e As EventArgs) Handles CHK_HorizontalLimits.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        For Each PS As UtilityDamageProfileSet In obj.PROFS(I).Sets
            PS.HorizontalDisplacement.IsActive = CHK_HorizontalLimits.Checked
        Next
    End Sub

    Private Sub TXT_DiamValidated(sender As Object, e As EventArgs) Handles TXT_Diam.Validated
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        ' Reads the diameter box back into the selected profile's DiamLim.
        GetTextBox(TXT_Diam, 0.0, False, obj.PROFS(I).DiamLim, False)
    End Sub

    ''' <summary>
    ''' With an empty list, starts a profile with one category-1 set; otherwise it clones the last
    ''' profile. Setting SelectedIndex to the new item then fills the grid through
    ''' LST_SelectedIndexChanged.
    ''' </summary>
    Private Sub BTN_ADD_PROF_Click(sender As Object, e As EventArgs) Handles BTN_ADD_PROF.Click
        Dim i As Integer = LST.Items.Count - 1

        If i < 0 Then
            Dim UP As New UtilityDamageProfile
            LST.Items.Add("All diameters")
            Dim p As New UtilityDamageProfileSet
            p.CAT = 1
            UP.Sets.Add(p)
            obj.PROFS.Add(UP)
        Else
            Dim UP As New UtilityDamageProfile
            UP = obj.PROFS(i).Clone
            obj.PROFS.Add(UP)
            LST.Items.Add("New")

        End If

        LST.SelectedIndex = i + 1
        GRB_SET.Enabled = True
    End Sub

    Private Sub BTN_DEL_PROF_Click(sender As Object, e As EventArgs) Handles BTN_DEL_PROF.Click
        Dim I As Integer = LST.SelectedIndex
        If I < 0 Then Exit Sub
        Try
            ' Model and list are removed at the same index to keep them aligned. Afterwards the
            ' first profile is selected, or the settings group is disabled when none remain.
            obj.PROFS.RemoveAt(I)
            LST.Items.RemoveAt(I)
        Catch ex As Exception

        End Try
        If LST.Items.Count < 1 Then
            GRB_SET.Enabled = False
        Else
            LST.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fires on programmatic changes too, so filling a profile also shows or hides this column; the
    ''' five handlers below do the same for their columns.
    ''' </summary>
    Private Sub CHK_TensileStrains_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_TensileStrains.CheckedChanged
        COL_TENS.Visible = CHK_TensileStrains.Checked
    End Sub

    Private Sub CHK_CompStrains_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CompStrains.CheckedChanged
        COL_CompStrain.Visible = CHK_CompStrains.Checked
    End Sub

    Private Sub CHK_PulloutLimts_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PulloutLimts.CheckedChanged
        COL_Pullout.Visible = CHK_PulloutLimts.Checked
    End Sub

    Private Sub CHK_JointRotation_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_JointRotation.CheckedChanged
        COL_JointRot.Visible = CHK_JointRotation.Checked
    End Sub

    Private Sub CHK_Settlement_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Settlement.CheckedChanged
        COL_SETTL.Visible = CHK_Settlement.Checked
    End Sub

    Private Sub CHK_HorizontalLimits_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HorizontalLimits.CheckedChanged
        COL_Hor.Visible = CHK_HorizontalLimits.Checked
    End Sub

    Private Sub BTN_RESET_DEFAULT_Click(sender As Object, e As EventArgs) Handles BTN_RESET_DEFAULT.Click
        ' Index 0 of the combo box stands for MAT_TYPE -1, for which no standard is generated.
        Dim i As Integer = CBX_MAT.SelectedIndex - 1
        If i < 0 Then Exit Sub
        Dim UD As New UtilityDamageClassification(False)

        UD = UtilityDamageClassification.GenerateStandard(Project3D.GeneralInfo, i)

        If Not (UD Is Nothing) Then
            ' The generated classification replaces the whole working copy. LST is cleared first
            ' because UpdateSetLists only appends.
            obj = UD.Clone
            LST.Items.Clear()
            UpdateFRM(obj)
        End If

    End Sub

    Private Sub CHK_DEG_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_DEG.CheckedChanged
        Dim U As String = "deg"
        If CHK_DEG.Checked = False Then
            U = "rad."
        End If
        COL_JointRot.HeaderText = "Joint rotation (" & U & ")"
        ' Converts the values already in the grid in place so they match the new header; the
        ' trailing new row is skipped since it holds no set.
        For R As Integer = 0 To DGV.Rows.Count - 1
            If DGV.Rows(R).IsNewRow Then Continue For
            If CHK_DEG.Checked = True Then
                DGV(5, R).Value = Math.Round(Mod_Math.DEG(CDbl(DGV(5, R).Value)), 4)
            Else
                DGV(5, R).Value = Mod_Math.RAD(CDbl(DGV(5, R).Value))
            End If
        Next
    End Sub

End Class
End Namespace
