' Edits a list of segmental joints on a working list L, so the caller's list is only changed if
' the user confirms. The constructor fills L from Clone(True) of each caller joint and lists their
' names in LST. It then shows itself modally and, after OK, replaces the caller's list content
' with clones of L. While open, selecting a row loads that joint into the controls through
' UpdateFRM, and each field's Validated, Click or SelectionChangeCommitted handler writes back
' into L at LST.SelectedIndex. Add, Delete and Clone change L and LST.Items together, keeping row
' n of LST paired with L(n), which every handler relies on.
Namespace DEEPEX2014
Public Class FRM_SegmentalJoint
    ''' <summary>
    ''' Starts False and is set True only by OK; the constructor reads it after ShowDialog returns
    ''' to decide whether to write L back.
    ''' </summary>
    Public GetVals As Boolean
    '#############################################################
    '#############################################################
    '#############################################################
    'OK PRESSED
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding ends the modal ShowDialog call in the constructor, which then continues with the
        ' write-back check.
        Me.Hide()
    End Sub
    '#############################################################
    'CANCEL PRESSED
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so all edits made in L are dropped; closing the window has the same
        ' effect.
        Me.Hide()
    End Sub
    '#############################################################
    '#############################################################
    '#############################################################
    Dim L As New List(Of SegmentalJoint)
    '#############################################################
    '#############################################################
    Friend Sub New(ByRef o As List(Of SegmentalJoint), ByRef n As Integer)
        'THIS CALL IS REQUIRED BY THE WINDOWS FORM DESIGNER.
        InitializeComponent()       'Add any initialization after the InitializeComponent() call. 
        '#############################################################
        For Each S As SegmentalJoint In o
            ' The handlers below change only these results in L, never the caller's objects, until
            ' OK is pressed.
            Me.L.Add(S.Clone(True))
        Next S
        For Each S As SegmentalJoint In o
            ' Names are added in the same order as L, so list row n always describes L(n).
            Me.LST.Items.Add(S.Name)
        Next S
        If n >= 0 Then
            ' The requested index is clamped to the last row, e.g. n = 5 with 3 joints selects row
            ' 2; setting SelectedIndex raises LST_SelectedIndexChanged, which loads that joint.
            Me.LST.SelectedIndex = Math.Min(n, Me.LST.Items.Count - 1)
            Me.BTN_DELETE.Enabled = True
            Me.BTN_Clone.Enabled = True
        Else

            ' With no requested index, the first joint is shown if there is one; an empty list
            ' leaves nothing selected.
            If Me.LST.Items.Count > 0 Then
                Me.LST.SelectedIndex = 0
            End If
        End If
        UpdateMyUnits(Project3D.GeneralInfo)
        Me.GRB.Visible = True
        ' Blocks until OK or Cancel hides the form, so the whole editing session runs inside this
        ' constructor.
        Me.ShowDialog()
        '#############################################################
        '#############################################################
        '#############################################################
        'Save THE DATA IF NEEDED
        If GetVals = True Then
            ' The caller's list object itself is emptied and refilled, so any reference to it sees
            ' the edited joints, in L's order.
            o.Clear()
            For Each S As SegmentalJoint In Me.L
                o.Add(S.Clone(True))
            Next S

        End If

    End Sub

    ''' <summary>
    ''' Puts the project's length unit UnitD on all sixteen unit labels of the form.
    ''' </summary>
    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        LAB_DX1.Text = MyI.UnitD
        LAB_DX2.Text = MyI.UnitD
        LAB_DX3.Text = MyI.UnitD
        LAB_DX4.Text = MyI.UnitD
        LAB_DX5.Text = MyI.UnitD
        LAB_DX6.Text = MyI.UnitD
        LAB_DX7.Text = MyI.UnitD
        LAB_DX8.Text = MyI.UnitD
        LAB_DX9.Text = MyI.UnitD
        LAB_DX10.Text = MyI.UnitD

        LAB_DX11.Text = MyI.UnitD
        LAB_DX12.Text = MyI.UnitD

        LAB_DX13.Text = MyI.UnitD
        LAB_DX14.Text = MyI.UnitD

        LAB_DX15.Text = MyI.UnitD
        LAB_DX16.Text = MyI.UnitD

    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim n As Integer = LST.SelectedIndex
        ' No selection happens after deleting the selected row, before a new one is chosen; the
        ' editors are disabled so no field is written to L(-1).
        If n < 0 Then
            Me.GRB.Enabled = False
            Me.BTN_Clone.Enabled = False
            Me.BTN_DELETE.Enabled = False
        Else
            Me.GRB.Enabled = True
            ' Loading the controls raises their change events; UpdateFRM relies on write-back
            ' being tied to events that only user action fires.
            UpdateFRM(L(n))
            Me.BTN_Clone.Enabled = True
            Me.BTN_DELETE.Enabled = True
        End If
    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        ' A new joint copies the last joint's settings when one exists, otherwise it starts from
        ' the SegmentalJoint(False) defaults.
        Dim O As New SegmentalJoint(False)

        If L.Count > 0 Then
            O = L(L.Count - 1).Clone(False)
        End If
        ' Each added joint gets a fresh TAG from GetNextTag, so a copy never shares the TAG of the
        ' joint it came from.
        O.TAG = SegmentalJoint.GetNextTag
        ' Names follow the count, e.g. 3 joints give "J4"; after deleting J2 from J1..J3 the count
        ' is 2, so the next add is named "J3" again, and names are not checked for duplicates.
        O.Name = "J" & (L.Count + 1)
        L.Add(O)
        LST.Items.Add(O.Name)
        ' Re-enables the list, which Delete disables when the last joint is removed.
        LST.Enabled = True
        ' Selecting the new last row loads it into the editors through LST_SelectedIndexChanged.
        LST.SelectedIndex = LST.Items.Count - 1
        BTN_DELETE.Enabled = True
        BTN_Clone.Enabled = True
    End Sub


    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return
        ' The same index is removed from both L and the list box to keep rows and joints paired.
        L.RemoveAt(n)
        LST.Items.RemoveAt(n)
        If LST.Items.Count > 0 Then
            ' Selects the previous row, or row 0 if the first was deleted; e.g. deleting row 2 of
            ' 3 selects row 1, deleting row 0 selects the former row 1.
            LST.SelectedIndex = Math.Max(n - 1, 0)
        Else
            BTN_DELETE.Enabled = False
            BTN_Clone.Enabled = False
            LST.Enabled = False
            GRB.Enabled = False
        End If

    End Sub

    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return
        If L.Count = 0 Then Return
        Dim O As New SegmentalJoint(False)
        ' The copy of the selected joint is appended at the end rather than beside the original,
        ' and gets the same TAG and naming rule as Add.
        O = L(n).Clone(False)
        O.TAG = SegmentalJoint.GetNextTag
        O.Name = "J" & (L.Count + 1)
        L.Add(O)
        LST.Items.Add(O.Name)
        LST.SelectedIndex = LST.Items.Count - 1
    End Sub


    Private Sub CHK_ExternalJointIsInternal_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ExternalJointIsInternal.CheckedChanged
        ' Shows the outer-slant panel only while the box is checked; this runs on every Checked
        ' change, including those made by UpdateFRM.
        Me.PAN_External_SlantOut.Visible = Me.CHK_ExternalJointIsInternal.Checked
    End Sub

    ''' <summary>
    ''' Although named Click, this handler is also bound to CheckedChanged, so loading a joint
    ''' writes the same value straight back into L(n).
    ''' </summary>
    Private Sub CHK_ExternalJointIsInternal_Click(sender As Object, e As EventArgs) Handles CHK_ExternalJointIsInternal.CheckedChanged
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Return
        L(n).External_JointIsInternal = Me.CHK_ExternalJointIsInternal.Checked
    End Sub

    ''' <summary>
    ''' Every numeric property is assigned to a Text property through Visual Basic's implicit
    ''' conversion to String.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As SegmentalJoint)
        Me.TXT_External_hr.Text = (o.External_hr)
        Me.TXT_External_hst.Text = (o.External_hst)
        Me.TXT_External_SlantIn.Text = (o.External_slantIn)
        Me.TXT_External_SlantOut.Text = (o.External_slantOut)
        Me.TXT_External_t.Text = (o.External_t)
        Me.TXT_hr.Text = (o.Internal_hr)
        Me.TXT_Internal_Slant.Text = (o.Internal_slant)
        Me.TXT_Internal_t.Text = (o.Internal_t)
        Me.TXT_Name.Text = (o.Name)
        ' TYPE and InternalJointType must be valid item indexes of their combo boxes; setting them
        ' raises SelectedIndexChanged, updating group visibility, but not
        ' SelectionChangeCommitted, so no write-back happens here.
        Me.CBX_TYPE.SelectedIndex = (o.TYPE)

        Me.CHK_ExternalJointIsInternal.Checked = o.External_JointIsInternal
        Me.TXT_L.Text = o.Joint_L

        Me.TXT_External_Tout.Text = o.External_tOUT
        Me.TXT_Internal_Chamfer.Text = o.Internal_Chamfer
        Me.TXT_Internal_ChamferOffset.Text = o.Internal_ChamferT

        Me.CBX_InternalJointType.SelectedIndex = o.InternalJointType
        Me.TXT_External_InsertH.Text = o.External_hInsert
        Me.TXT_External_InsertT.Text = o.External_tInsert

        Me.TXT_External_Chamfer.Text = o.External_Chamfer

        ' Setting Checked enables or disables the external chamfer panel through CheckedChanged,
        ' while the write-back handler listens to Click and is not triggered.
        Me.CHK_External_HasChamfer.Checked = o.External_HasChamfer
        Me.TXT_rCONVEX.Text = o.rConvex
    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ' The error marker is cleared before writing; none of the handlers ever sets one.
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            Dim p As String
            If Me.TXT_Name.Text <> "" Then
                p = Me.TXT_Name.Text
                L(n).Name = p
            Else
                ' An empty name is stored as a single space rather than an empty string.
                L(n).Name = " "
            End If
            ' Renaming updates the list row in place so the list and L(n).Name stay the same.
            Me.LST.Items(n) = L(n).Name
        Catch ex As Exception

        End Try
    End Sub


    Private Sub TXT_External_hr_Validated(sender As Object, e As EventArgs) Handles TXT_External_hr.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            ' sender.Text is read late-bound and converted to the property's type; any exception,
            ' such as indexing L with n = -1, is swallowed and L(n) keeps its old value.
            L(n).External_hr = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_L_Validated(sender As Object, e As EventArgs) Handles TXT_L.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).Joint_L = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_External_hst_Validated(sender As Object, e As EventArgs) Handles TXT_External_hst.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_hst = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_External_SlantIn_Validated(sender As Object, e As EventArgs) Handles TXT_External_SlantIn.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_slantIn = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_External_SlantOut_Validated(sender As Object, e As EventArgs) Handles TXT_External_SlantOut.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_slantOut = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_External_t_Validated(sender As Object, e As EventArgs) Handles TXT_External_t.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_t = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_External_tOUT_Validated(sender As Object, e As EventArgs) Handles TXT_External_Tout.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_tOUT = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The box TXT_hr feeds Internal_hr, not an external value.
    ''' </summary>
    Private Sub TXT_hr_Validated(sender As Object, e As EventArgs) Handles TXT_hr.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).Internal_hr = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Internal_t_Validated(sender As Object, e As EventArgs) Handles TXT_Internal_t.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).Internal_t = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Internal_Slant_Validated(sender As Object, e As EventArgs) Handles TXT_Internal_Slant.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).Internal_slant = sender.Text
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Chooses which editor groups apply to a joint type: 0 hides all three, 1 shows internal and
    ''' external, 2 shows internal, external and rCONVEX, 3 shows only rCONVEX; any other index,
    ''' including -1, hides all.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        Dim ex As Boolean
        Dim SGl As Boolean
        Dim ch1 As Boolean

        Select Case CBX_TYPE.SelectedIndex
            Case 0
            Case 1
                SGl = True
                ex = True
            Case 2
                ch1 = True
                SGl = True
                ex = True
            Case 3
                ch1 = True
        End Select
        Me.GRB_INTERNAL.Visible = SGl
        Me.GRB_EXTERNAL.Visible = ex
        Me.GRB_rCONVEX.Visible = ch1
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user picks an item, so programmatic selection
    ''' in UpdateFRM never writes TYPE back.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedValChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectionChangeCommitted
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).TYPE = CBX_TYPE.SelectedIndex
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_InternalJointType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_InternalJointType.SelectedIndexChanged
        Dim ch2 As Boolean

        ' Only joint type index 1 shows the internal chamfer fields; every other index hides them.
        Select Case Me.CBX_InternalJointType.SelectedIndex
            Case 0
            Case 1
                ch2 = True
        End Select
        Me.PAN_INTERNAL_CHAMFER.Visible = ch2
    End Sub

    Private Sub CBX_InternalJointType_Selection(sender As Object, e As EventArgs) Handles CBX_InternalJointType.SelectionChangeCommitted
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).InternalJointType = CBX_InternalJointType.SelectedIndex
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Internal_Chamfer_Validated(sender As Object, e As EventArgs) Handles TXT_Internal_Chamfer.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).Internal_Chamfer = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Internal_ChamferOffset_Validated(sender As Object, e As EventArgs) Handles TXT_Internal_ChamferOffset.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            ' The offset box is stored in Internal_ChamferT.
            L(n).Internal_ChamferT = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_External_Hinsert_Validated(sender As Object, e As EventArgs) Handles TXT_External_InsertH.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            ' InsertH and InsertT boxes map to External_hInsert and External_tInsert.
            L(n).External_hInsert = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_External_Tinsert_Validated(sender As Object, e As EventArgs) Handles TXT_External_InsertT.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_tInsert = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CHK_External_HasChamfer_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_External_HasChamfer.CheckedChanged
        ' The chamfer panel is enabled or disabled, not hidden, so its value stays visible when
        ' the chamfer is off.
        PAN_EXTERNAL_CHAMFER.Enabled = CHK_External_HasChamfer.Checked
    End Sub
    Private Sub CHK_External_HasChamfer_Click(sender As Object, e As EventArgs) Handles CHK_External_HasChamfer.Click
        Try
            Dim n As Integer = LST.SelectedIndex
            ' By the time Click is raised the check box has already toggled, so the new state is
            ' stored.
            L(n).External_HasChamfer = CHK_External_HasChamfer.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_External_Chamfer_Validated(sender As Object, e As EventArgs) Handles TXT_External_Chamfer.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            L(n).External_Chamfer = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_rConvex_Validated(sender As Object, e As EventArgs) Handles TXT_rCONVEX.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Try
            Dim n As Integer = LST.SelectedIndex
            ' The rCONVEX box is only visible for joint types 2 and 3, but its value is stored
            ' whatever the type.
            L(n).rConvex = sender.Text
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
