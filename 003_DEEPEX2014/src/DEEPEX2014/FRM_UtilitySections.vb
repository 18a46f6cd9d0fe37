' A modal dialog that edits a working copy of a list of utility sections and hands it back to the
' caller only when OK is pressed. The constructor fills the pipe and HDPE material combo boxes,
' clones the list, shows the dialog, and then either copies the edited list into the ByRef
' argument or restores the section tag counter it saved beforehand. Choosing an entry in LST loads
' that section into the controls through UpdateFRM. User changes in the combo boxes and buttons
' write type, material tag and pipe data back into the selected section. hdpeTAG runs parallel to
' the CBX_HDPE_MAT items, so a combo index maps to a material tag.
Namespace DEEPEX2014
Public Class FRM_UtilitySections
    'returns values
    Public GetVals As Boolean
    ''' <summary>
    ''' Holds NextTagCounter as it was when the dialog opened, so a cancelled session puts the
    ''' counter back to that value.
    ''' </summary>
    Private initTagCounter As Integer = -1
    Private L As New List(Of MOD_UtilitySection.UtilitySection)
    ''' <summary>
    ''' Tag for each CBX_HDPE_MAT item at the same index; index 0 holds the empty tag paired with
    ''' "Not selected".
    ''' </summary>
    Private hdpeTAG As New List(Of String)
    Friend Sub New(ByRef L1 As List(Of MOD_UtilitySection.UtilitySection))
        ' This call is required by the designer.
        InitializeComponent()
        ''save tag counter
        Me.initTagCounter = Mod_utilitySection.UtilitySection.NextTagCounter
        'UPDATE STEEL PIPE LIST
        UpdatePipeListFromDB(vbTab, CBX_Pipe, Project3D.DesignSections(nDesignSection).SizeStandard)
        UpdateHDPEmat(Project3D.HPDE_Materials, CBX_HDPE_MAT)
        'make a copy
        L = Mod_utilitySection.UtilitySection.CloneList(L1)
        CBX_TYPE.Items.Add("HDPE")
        '--------------------------------
        'SET UP
        LST.Enabled = False
        Me.RBTN_Delete1.Enabled = False
        'LOAD SECTIONS
        'LOAD SECTIONS NAMES
        For Each B In L
            LST.Items.Add(B.BM.Name)
        Next
        If LST.Items.Count > 0 Then
            LST.SelectedIndex = 0
        End If
        '--------------------------------
        Me.ShowDialog()
        'GET RESULTS
        If GetVals Then
            ' L1 is ByRef, so the caller's variable receives a fresh clone of the edited list.
            L1 = Mod_utilitySection.UtilitySection.CloneList(L)
        Else
            'reset the string counter
            Mod_utilitySection.UtilitySection.NextTagCounter = Me.initTagCounter
        End If
    End Sub
    Private Sub LST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST.SelectedIndexChanged
        Dim indSec As Integer = Me.LST.SelectedIndex
        If indSec < 0 Then
            GRB.Enabled = False
            Exit Sub
        End If
        Me.RBTN_Delete1.Enabled = True
        LST.Enabled = True
        GRB.Enabled = True
        UpdateFRM(L(indSec))
    End Sub
    Private Sub UpdateFRM(ByRef o As MOD_UtilitySection.UtilitySection)
        Me.CBX_Pipe.Text = o.BM.Name
        ' The section TYPE is used directly as the combo index; TYPE 1 shows the HDPE panel.
        Me.CBX_TYPE.SelectedIndex = o.TYPE
        Me.PAN_HDPE.Visible = (o.TYPE = 1)

        Dim tagname As String = o.MATERIAL_NAME
        ' Material is stored by tag, and an unknown or empty tag falls back to index 0, "Not
        ' selected".
        Dim ind As Integer = hdpeTAG.IndexOf(tagname)
        If ind < 0 Then ind = 0
        Me.CBX_HDPE_MAT.SelectedIndex = ind
    End Sub
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Me.GetVals = True

        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub RBTN_Delete1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        'delete beam
        Try
            Dim Ind As Integer = LST.SelectedIndex
            L.RemoveAt(Ind)
            LST.Items.RemoveAt(Ind)
            ' After a delete, selection moves to the first entry, or is cleared when the list is
            ' empty; deleting the only section gives Ind = -1, and GRB is disabled.
            Ind = L.Count - 1
            If Ind < 0 Then
                LST.SelectedIndex = -1
            Else
                LST.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RBTN_New1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        'CREATE new section
        Dim T As Mod_utilitySection.UtilitySection = New Mod_utilitySection.UtilitySection(True)
        T.BM.DES = "New section"
        ' The suffix is the count before adding, so with 3 sections the new one is named "New
        ' section 3".
        T.BM.Name = "New section " & CStr(Me.L.Count)
        T.BM.Fy = Project3D.Steel(0).Ft(0)
        T.BM.E = Project3D.Steel(0).E
        L.Add(T)
        LST.Items.Add(T.BM.Name)
        ' Selecting the new item runs LST_SelectedIndexChanged, which loads it into the controls.
        LST.SelectedIndex = LST.Items.Count - 1
    End Sub
    Private Sub CBX_Pipe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Pipe.SelectedIndexChanged
        'READ STEEL PIPE FROM DATABASE
        Dim ns As Integer = Me.LST.SelectedIndex
        If ns < 0 Then
            Exit Sub
        End If
        If Me.CBX_Pipe.SelectedIndex < 0 Then Exit Sub
        Dim PipeTAG As String = CStr(Me.CBX_Pipe.SelectedItem)
        If PipeTAG IsNot Nothing Then
            ' Reads the chosen pipe from the database into the selected section's BM.
            Call PipeSectionEnter(PipeTAG, False, L(ns).BM, Project3D.GeneralInfo)
        End If
    End Sub

    Private Sub BTN_EDIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EDIT.Click
        Dim Ind As Integer = Me.LST.SelectedIndex
        If Ind < 0 Then Exit Sub
        Dim F As New FRM_SteelBeam(L(Ind).BM, True)
        If F.GetValues Then
            Me.CBX_Pipe.Text = L(Ind).BM.Name
        End If
    End Sub
    Private Sub BTN_ApplySection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ApplySection.Click
        Dim Ind As Integer = Me.LST.SelectedIndex
        If Ind < 0 Then Exit Sub
        Try
            ' Uses the typed text, so a name that is not among the combo items can also be
            ' applied.
            Dim TAG As String = Me.CBX_Pipe.Text
            Call PipeSectionEnter(TAG, False, L(Ind).BM, Project3D.GeneralInfo)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_EDIT_HDPE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EDIT_HDPE.Click
        Dim F As New FRM_HDPE_Materials(Project3D.HPDE_Materials)
        If F.GetVals Then
            ' Refills the combo box and hdpeTAG together, so their indexes stay aligned after
            ' materials are edited.
            Call UpdateHDPEmat(Project3D.HPDE_Materials, CBX_HDPE_MAT)
        End If
    End Sub
    Private Sub UpdateHDPEmat(ByRef L As List(Of MOD_HDPE_MATERIALS.HDPE_Material), ByRef C As ComboBox)
        C.Items.Clear()
        hdpeTAG.Clear()

        C.Items.Add("Not selected")
        hdpeTAG.Add("")
        For Each k In L
            C.Items.Add(k.NAME)
            hdpeTAG.Add(k.TAG)
        Next
    End Sub

    ''' <summary>
    ''' Bound to SelectionChangeCommitted, so only user choices write back, not the index set in
    ''' UpdateFRM.
    ''' </summary>
    Private Sub CBX_HDPE_MAT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_HDPE_MAT.SelectionChangeCommitted
        'CHANGE HDPE MATERIAL FOR SECTION
        Dim ns As Integer = Me.LST.SelectedIndex
        If ns < 0 Then Exit Sub
        Dim ind As Integer = Me.CBX_HDPE_MAT.SelectedIndex
        L(ns).MATERIAL_NAME = hdpeTAG.Item(ind)
    End Sub

    Private Sub CBX_TYPE_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_TYPE.SelectionChangeCommitted
        Dim ns As Integer = Me.LST.SelectedIndex
        If ns < 0 Then Exit Sub
        ' Stores the combo index as the type, the same mapping that UpdateFRM reads back.
        L(ns).TYPE = Me.CBX_TYPE.SelectedIndex
        If CBX_TYPE.SelectedIndex = 1 Then
            'HDPE
            Me.PAN_HDPE.Visible = True
        Else
            Me.PAN_HDPE.Visible = False
        End If

    End Sub
End Class
End Namespace
