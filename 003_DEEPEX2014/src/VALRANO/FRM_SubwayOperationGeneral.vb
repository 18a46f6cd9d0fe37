' A modal editor for a subway operational-cost holder. The constructor copies the caller's holder
' with Clone(False) into OP and fills the controls from the original. It then blocks in ShowDialog
' while the buttons and grid edit, add or delete profiles on OP. Only when OK set GetVals does it
' clone OP back into the caller's reference. It then writes the combo and text-box choices onto
' that reference. Each profile combo keeps "Not selected" at index 0, so profile k of a list sits
' at combo index k+1.
Namespace DEEPEX2014
Public Class FRM_SubwayOperationGeneral
    Public GetVals As Boolean
    Dim OP As New SubwayOperationalCostHolder
    Friend Sub New(ByRef o As SubwayOperationalCostHolder)
        InitializeComponent()
        ' Edits during the dialog go to OP, so Cancel leaves the caller's holder untouched.
        OP = o.Clone(False)
        Me.UpdateFrm(o)
        ' ShowDialog returns when either button hides the form, so the write-back below runs after
        ' the user has finished.
        Me.ShowDialog()
        If Me.GetVals Then
            ' The ByRef parameter is replaced with a clone of the working copy, so profiles added
            ' or deleted in the dialog reach the caller.
            o = OP.Clone(False)
            o.PerformOperationalAnalysis = Me.CBX_CalcMethod.SelectedIndex
            ' Non-numeric text keeps whatever design life came over with the clone.
            If IsNumeric(Me.TXT_DesignLife.Text) Then o.DesignLifeYears = CDbl(Me.TXT_DesignLife.Text)
            o.CostProfileTag = ""
            ' Index 0 means no profile and leaves the tag empty; index 2, for example, maps to
            ' profile 1 and stores its TAG.
            If Me.CBX_OpProfile.SelectedIndex > 0 Then
                o.CostProfileTag = o.OperationalCostProfiles(Me.CBX_OpProfile.SelectedIndex - 1).TAG
            End If
            o.RidershipProfileTag = ""
            If Me.CBX_RiderShipResponseProf.SelectedIndex > 0 Then
                o.RidershipProfileTag = o.RidershipCostProfiles(Me.CBX_RiderShipResponseProf.SelectedIndex - 1).TAG
            End If
            o.RailwaySpeedProfileTag = ""
            If Me.CBX_RailSpeedOperational.SelectedIndex > 0 Then
                o.RailwaySpeedProfileTag = o.RailwaySpeedProfiles(Me.CBX_RailSpeedOperational.SelectedIndex - 1).TAG
            End If

        End If
    End Sub
    Private Sub UpdateFrm(ByRef o As SubwayOperationalCostHolder)
        Me.CBX_CalcMethod.SelectedIndex = o.PerformOperationalAnalysis
        ' The tag list runs parallel to the combo items, with an empty tag for "Not selected".
        ' With profiles A and B the tags are "", A, B, so a stored tag of B selects combo index 2.
        Dim ltags As New List(Of String) : ltags.Add("")
        Me.CBX_OpProfile.Items.Add("Not selected")
        For Each item In o.OperationalCostProfiles
            ltags.Add(item.TAG)
            Me.CBX_OpProfile.Items.Add(item.NAME)
        Next
        Dim loc As Integer = ltags.IndexOf(o.CostProfileTag)
        ' A tag that is not found gives IndexOf -1 and falls back to "Not selected".
        If loc <= 0 Then loc = 0
        Me.CBX_OpProfile.SelectedIndex = loc
        Me.TXT_DesignLife.Text = o.DesignLifeYears
        '-----Ridership 
        Dim ltags_rids As New List(Of String) : ltags_rids.Add("")
        Me.CBX_RiderShipResponseProf.Items.Add("Not selected")
        For Each item In o.RidershipCostProfiles
            ltags_rids.Add(item.TAG)
            Me.CBX_RiderShipResponseProf.Items.Add(item.Name)
        Next
        loc = ltags_rids.IndexOf(o.RidershipProfileTag)
        If loc < 0 Then loc = 0
        Me.CBX_RiderShipResponseProf.SelectedIndex = loc
        '----- Operation Profiles
        UpdateDGV(o)

        '----- railway speed profiles
        Dim ltags_rail As New List(Of String)
        ' Only this combo is cleared before filling; the other two combos rely on starting empty.
        Me.CBX_RailSpeedOperational.Items.Clear()
        Me.CBX_RailSpeedOperational.Items.Add("Not selected")
        ltags_rail.Add("")
        For Each item In o.RailwaySpeedProfiles
            Me.CBX_RailSpeedOperational.Items.Add(item.Name)
            ltags_rail.Add(item.TAG)
        Next
        loc = ltags_rail.IndexOf(o.RailwaySpeedProfileTag)
        If loc < 0 Then loc = 0
        Me.CBX_RailSpeedOperational.SelectedIndex = loc
    End Sub
    Private Sub UpdateDGV(ByRef o As SubwayOperationalCostHolder)
        ' Grid row i is kept aligned with OperationalProfiles(i), and the add, edit and delete
        ' handlers depend on that.
        Me.DGV.Rows.Clear()
        Me.DGV.Columns(0).Width = 250
        Dim ai As Integer = -1
        For Each item In o.OperationalProfiles
            Me.DGV.Rows.Add()
            ai += 1
            UpdateDGVrow(item, ai)
        Next
    End Sub
    Private Sub UpdateDGVrow(ByRef c As SubwayOperationalProfile, ByRef i As Integer)
        Me.DGV.Item(0, i).Value = c.Name
        Me.DGV.Item(1, i).Value = "Edit"
    End Sub

    ''' <summary>
    ''' GetVals is the only signal the constructor checks; Cancel or closing the window leaves it
    ''' False.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_EditProf_Click(sender As Object, e As EventArgs) Handles BTN_EditProf.Click
        Dim loc As Integer = Me.CBX_OpProfile.SelectedIndex
        ' Index 0 is "Not selected" and -1 is no selection; both have no profile to edit.
        If loc <= 0 Then Exit Sub
        Dim o As SubwayOperationalCostProfile = OP.OperationalCostProfiles(loc - 1)
        Dim frm As New FRM_SubwayOperationalCostProf(o)
        If frm.GetVals Then
            ' Only the combo caption is refreshed, because the tag mapping is unchanged.
            Me.CBX_OpProfile.Items(loc) = o.NAME
        End If
    End Sub

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick
        ' Clicks on the grid's placeholder new row have no matching profile.
        If Me.DGV.Rows(e.RowIndex).IsNewRow Then Exit Sub
        Select Case e.ColumnIndex
            Case 1 'Edit 
                Dim frm As New FRM_SubwayOperationalProfile(OP.OperationalProfiles(e.RowIndex))
                If frm.GetVals Then
                    UpdateDGVrow(OP.OperationalProfiles(e.RowIndex), e.RowIndex)
                End If

        End Select
    End Sub

    Private Sub BTN_AddNewOP_Click(sender As Object, e As EventArgs) Handles BTN_AddNewOP.Click
        Dim newOp As New SubwayOperationalProfile : newOp.Name = "New Profile"
        Dim OPF As New FRM_SubwayOperationalProfile(newOp)
        ' A discarded new profile never enters the list, so grid and list stay the same length.
        If Not OPF.GetVals Then Exit Sub
        OP.OperationalProfiles.Add(newOp)
        Me.DGV.Rows.Add()
        Dim n As Integer = Me.DGV.Rows.Count - 1
        UpdateDGVrow(OP.OperationalProfiles(n), n)
    End Sub

    Private Sub BTN_DeleteOP_Click(sender As Object, e As EventArgs) Handles BTN_DeleteOP.Click
        If Me.DGV.CurrentRow Is Nothing Then Exit Sub
        Dim i As Integer = Me.DGV.CurrentRow.Index
        If i < 0 Then Exit Sub
        ' Removing from the list and the grid at the same index keeps the row-to-profile
        ' alignment.
        OP.OperationalProfiles.RemoveAt(i)
        Me.DGV.Rows.RemoveAt(i)
    End Sub

    Private Sub BTN_RidershipProfEdit_Click(sender As Object, e As EventArgs) Handles BTN_RidershipProfEdit.Click
        ' The subtraction turns "Not selected" into -1, which exits.
        Dim loc As Integer = Me.CBX_RiderShipResponseProf.SelectedIndex - 1
        If loc < 0 Then Exit Sub
        Dim ridframe As New FRM_RidershipResponseHolder(OP.RidershipCostProfiles(loc))
    End Sub

    Private Sub CBX_RiderShipResponseProf_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RiderShipResponseProf.SelectedIndexChanged

    End Sub

    Private Sub CBX_CalcMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CalcMethod.SelectedIndexChanged
        Select Case Me.CBX_CalcMethod.SelectedIndex
            ' The railway speed profile group is shown only for calculation method index 2.
            Case 2
                Me.GRB_RailSpeedProf.Visible = True
            Case Else
                Me.GRB_RailSpeedProf.Visible = False
        End Select
    End Sub

    Private Sub BTN_RAILSPEEDPROF_EDIT_Click(sender As Object, e As EventArgs) Handles BTN_RAILSPEEDPROF_EDIT.Click
        If Me.CBX_RailSpeedOperational.SelectedIndex = 0 Then Exit Sub
        Dim loc As Integer = Me.CBX_RailSpeedOperational.SelectedIndex - 1
        Dim frm As New FRM_RailwaySpeedProfile(OP.RailwaySpeedProfiles(loc))
        If frm.GetVals Then
            Me.CBX_RailSpeedOperational.Items(loc + 1) = OP.RailwaySpeedProfiles(loc).Name
        End If

    End Sub

    Private Sub BTN_RailSpeedProfAdd_Click(sender As Object, e As EventArgs) Handles BTN_RailSpeedProfAdd.Click
        Dim newr As New RailwaySpeedProfile(True)
        newr.SetDefault(Project3D.GeneralInfo.UnitSystem)
        Dim newfrm As New FRM_RailwaySpeedProfile(newr)
        ' On OK the profile is appended to the list and the combo, and then selected at the last
        ' combo index.
        If newfrm.GetVals Then
            OP.RailwaySpeedProfiles.Add(newr)
            Me.CBX_RailSpeedOperational.Items.Add(newr.Name)
            Me.CBX_RailSpeedOperational.SelectedIndex = Me.CBX_RailSpeedOperational.Items.Count - 1
        Else
            ' When the new profile is discarded, the shared CounterNextTag is stepped back by one.
            RailwaySpeedProfile.CounterNextTag = RailwaySpeedProfile.CounterNextTag - 1
        End If
    End Sub
End Class
End Namespace
