' Provides a modal editor for a list of tunnel cross-sections. The constructor adds a clone of
' each caller section to L, shows the form itself, and only if OK was pressed clears the caller's
' collection and refills it with clones of L. Choosing an entry in LST loads that section into the
' controls through UpdateFRM, and the shape combo picks the visible tab page through UpdateBoxes.
' Every text box and combo writes straight into L at LST.SelectedIndex, so LST items and L must
' stay index-aligned. After any lining edit, the lining combos are rebuilt from Project3D.Linings
' and reselected through NewComboboxUpdate.
Imports RenveVo.Api
Imports DXFLib
Imports MOD_3D_Project

Namespace DEEPEX2014

Partial Public Class FRM_TunnelSec
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The constructor runs the whole dialog and does not return until the form is hidden. o is
    ''' used late-bound: it is enumerated as TunnelSection items and needs Clear, Add and an
    ''' indexer. n selects the section shown first.
    ''' </summary>
    Public Sub New(ByRef o As Object, ByRef n As Object)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale(Me)
        ' Sections created while the dialog is open may advance the shared tag counter. Cancelling
        ' restores it to the value saved here.
        InitialTagNumber = TunnelSection.NextTagNumber
        ' A fixed 0x1 tab header size collapses the tab strip. Pages are then switched only by
        ' code in UpdateBoxes, not by the user.
        TAB_sections.ItemSize = New Size(0, 1)
        TAB_sections.SizeMode = TabSizeMode.Fixed
        UpdateMaterialList(CBX_Conc1, Project3D.Concrete)
        UpdateMaterialList(CBX_CONC2, Project3D.Concrete)
        UpdateUnits(Project3D.GeneralInfo)

        ' The lining combos must be filled before a list item is selected. Selecting an item runs
        ' UpdateFRM, which clamps combo indexes to Items.Count - 1. With empty combos that bound
        ' is -1, so nothing is selected.
        updateLiningSectionCombos()


        ' LST gets one name per section, in the same order as L, so a list index always addresses
        ' the matching section.
        For Each S As TunnelSection In o
            L.Add(S.Clone(True))
            LST.Items.Add(S.Name)
        Next

        ' A negative n falls back to the first section. Either way, nothing is selected when there
        ' are no sections.
        If n >= 0 Then
            If L.Count > 0 Then LST.SelectedIndex = n
        Else
            If L.Count > 0 Then LST.SelectedIndex = 0
        End If

        ' The timer ticks every 50 ms, about 20 times a second, for as long as the dialog runs.
        RenderTimer.Interval = 50
        RenderTimer.Start()


        PAN_MAIN.Enabled = True

        ' An empty caller list still opens with one default section, so the editor always has
        ' something to show.
        If L.Count = 0 Then
            Dim t As New TunnelSection(True)
            t.SetDefault(Project3D.GeneralInfo)
            L.Add(t)
            LST.Items.Add(t.Name)
            LST.SelectedIndex = L.Count - 1
            RBTN_Delete1.Enabled = True
            BTN_CLONE.Enabled = True
        End If



        ' OK and Cancel both only hide the form. Hiding ends the modal loop, and execution resumes
        ' here.
        ShowDialog()

        ' GetVals is set only by the OK button. The caller's collection is replaced wholesale.
        ' o(o.count - 1) is the element just added, handed to updategenericsection before the next
        ' one is appended.
        If GetVals Then
            o.Clear()
            For Each s As TunnelSection In L
                o.Add(s.Clone(True))
                updategenericsection(o(o.count - 1))
            Next
        Else
            'reset InitialTagNumber
            TunnelSection.NextTagNumber = InitialTagNumber
        End If

        ' The form is closed here, once the dialog result has been applied.
        Me.Close()


    End Sub

    ''' <summary>
    ''' Maps the shape index to a tab page. The mapping is not one-to-one in order: shape 0
    ''' (circular) uses page 1 and shape 1 (rectangular) uses page 0. The track-base group is shown
    ''' only for circular and oval.
    ''' </summary>
    Private Sub UpdateBoxes()

        Select Case CBX_SHAPE_TYPE.SelectedIndex

            Case 1 'rectangular
                TAB_sections.SelectedIndex = 0
                GRB_TrackBase.Visible = False

            Case 0 'circular
                TAB_sections.SelectedIndex = 1
                GRB_TrackBase.Visible = True

            Case 2 'horseshoe200
                TAB_sections.SelectedIndex = 2
                GRB_TrackBase.Visible = False

            Case 3 'oval
                TAB_sections.SelectedIndex = 3
                GRB_TrackBase.Visible = True

            Case 4 'user
                TAB_sections.SelectedIndex = 4
                GRB_TrackBase.Visible = False

        End Select

    End Sub

    ''' <summary>
    ''' Copies a section into the controls for its shape. Zero-valued dimensions are replaced by
    ''' defaults and written back into the section. The section object itself is modified, not just
    ''' the display.
    ''' </summary>
    Private Sub UpdateFRM(ByRef s As TunnelSection)

        ' While IsUpdating is set, the shape combo handler skips its write-back and reload.
        ' Without it, setting CBX_SHAPE_TYPE below would call UpdateFRM again.
        IsUpdating = True

        TXT_Name.Text = s.Name
        ' This fires CBX_SHAPE_TYPE_SelectedIndexChanged. The handler switches the tab page, then
        ' returns early because of IsUpdating.
        CBX_SHAPE_TYPE.SelectedIndex = s.SHAPE_TYPE

        TXT_Permeability.Text = s.Permeability

        Select Case s.SHAPE_TYPE

            Case 1 'rectangular

                ' Comparing a Double with Nothing compares it with 0. A width of 0 becomes 20,
                ' while 0.5 is kept.
                If s.b = Nothing Then s.b = 20
                If s.H = Nothing Then s.H = 10

                TXT_Rec_B.Text = s.b
                TXT_Rec_H.Text = s.H
                ' The index is capped at the last lining, e.g. id 5 with 3 linings selects item 2,
                ' while the stored id stays 5. These combos react only to
                ' SelectionChangeCommitted, so the capped value is not written back.
                CBX_RecLiningRoof.SelectedIndex = Math.Min(CBX_RecLiningRoof.Items.Count - 1, s.LiningId_roof)
                CBX_RecLiningWall.SelectedIndex = Math.Min(CBX_RecLiningWall.Items.Count - 1, s.LiningId_wall)
                CBX_RecLiningBase.SelectedIndex = Math.Min(CBX_RecLiningBase.Items.Count - 1, s.LiningId_base)


            Case 0 'circular

                ' A zero radius becomes 20 before it is displayed.
                If s.r = Nothing Then s.r = 20

                TXT_CirR.Text = s.r
                CHK_CircHasInitialLining.Checked = s.HAS_INITIAL_PROP
                ' The final-lining combo uses SelectedIndexChanged, so this assignment also stores
                ' the displayed index back into the section.
                CBX_cirFinalLining.SelectedIndex = Math.Min(CBX_cirFinalLining.Items.Count - 1, s.LiningId_final)

                If s.HAS_INITIAL_PROP Then
                    GRP_circ_InitialLining.Visible = True
                    CBX_cirInitialLining.SelectedIndex = Math.Min(CBX_cirInitialLining.Items.Count - 1, s.LiningId_Initial)
                Else
                    GRP_circ_InitialLining.Visible = False
                End If

            Case 2 'horseshoe200

                If s.b = Nothing Then s.b = 20
                If s.H = Nothing Then s.H = 10

                TXT_HS_B.Text = s.b
                TXT_HS_H.Text = s.H
                ' The horseshoe radius shares the r field with the circular shape and has no
                ' default, so 0 is shown as "0".
                TXT_HS_r.Text = s.r
                CBX_HSLiningRoof.SelectedIndex = Math.Min(CBX_HSLiningRoof.Items.Count - 1, s.LiningId_roof)
                CBX_HSLiningWall.SelectedIndex = Math.Min(CBX_HSLiningWall.Items.Count - 1, s.LiningId_wall)
                CBX_HSLiningBase.SelectedIndex = Math.Min(CBX_HSLiningBase.Items.Count - 1, s.LiningId_base)

            Case 3 'oval

                ' Oval defaults apply per field: H 8, rH 10, rV 5, each only when the value is 0.
                If s.H = Nothing Then s.H = 8
                If s.rH = Nothing Then s.rH = 10
                If s.rV = Nothing Then s.rV = 5

                TXT_Oval_H.Text = s.H
                TXT_OVAL_rH.Text = s.rH
                TXT_OVAL_rV.Text = s.rV
                CBX_OVALLiningWall.SelectedIndex = Math.Min(CBX_OVALLiningWall.Items.Count - 1, s.LiningId_wall)
                CBX_OVALLiningBase.SelectedIndex = Math.Min(CBX_OVALLiningBase.Items.Count - 1, s.LiningId_base)

            Case 4 'user

                ' A user section that has not been generated loses its segments, areas and polygon
                ' points, so the user page starts empty.
                If s.GenericSection.SectionIsGenerated = False Then

                    s.GenericSection.ControlableSegmentsEx.Clear()
                    s.GenericSection.ControlableSegmentsIn.Clear()
                    s.GenericSection.Areas.Clear()
                    s.GenericSection.ExPolUser.pointlist.Clear()
                    s.GenericSection.IntPolUser.Clear()

                End If

        End Select
        ' Both calls run for every shape, not only for the user or track-base shapes.
        UpdateTrackBaseData(s.TunnelFiller, s)
        usersectionToForm(s.GenericSection)

        IsUpdating = False

    End Sub

    ''' <summary>
    ''' Writes the project's length unit into each unit label.
    ''' </summary>
    Private Sub UpdateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)

        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_L9.Text = MyI.UnitL
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        ' This label gets the unit per second, e.g. "m/sec" when UnitL is "m".
        LAB_KX1.Text = MyI.UnitL & "/sec"
        LAB_L21.Text = MyI.UnitL
        LAB_L22.Text = MyI.UnitL
        LAB_L23.Text = MyI.UnitL
        LAB_L24.Text = MyI.UnitL
        LAB_L25.Text = MyI.UnitL
        LAB_L26.Text = MyI.UnitL

    End Sub
    ''' <summary>
    ''' Each combo lists Project3D.Linings by position. A combo index therefore equals the
    ''' LiningId_* value stored in a section. Clearing the items drops the current selection, so
    ''' callers reselect afterwards.
    ''' </summary>
    Public Sub updateLiningSectionCombos()

        CBX_cirInitialLining.Items.Clear()
        CBX_cirFinalLining.Items.Clear()

        For i = 0 To Project3D.Linings.Count - 1
            CBX_cirInitialLining.Items.Add(Project3D.Linings(i).name)
            CBX_cirFinalLining.Items.Add(Project3D.Linings(i).name)
        Next

        CBX_RecLiningRoof.Items.Clear()
        CBX_RecLiningWall.Items.Clear()
        CBX_RecLiningBase.Items.Clear()

        For i = 0 To Project3D.Linings.Count - 1
            CBX_RecLiningRoof.Items.Add(Project3D.Linings(i).name)
            CBX_RecLiningWall.Items.Add(Project3D.Linings(i).name)
            CBX_RecLiningBase.Items.Add(Project3D.Linings(i).name)
        Next

        CBX_HSLiningRoof.Items.Clear()
        CBX_HSLiningWall.Items.Clear()
        CBX_HSLiningBase.Items.Clear()

        For i = 0 To Project3D.Linings.Count - 1
            CBX_HSLiningRoof.Items.Add(Project3D.Linings(i).name)
            CBX_HSLiningWall.Items.Add(Project3D.Linings(i).name)
            CBX_HSLiningBase.Items.Add(Project3D.Linings(i).name)
        Next

        CBX_OVALLiningWall.Items.Clear()
        CBX_OVALLiningBase.Items.Clear()

        For i = 0 To Project3D.Linings.Count - 1
            CBX_OVALLiningWall.Items.Add(Project3D.Linings(i).name)
            CBX_OVALLiningBase.Items.Add(Project3D.Linings(i).name)
        Next

        ' The user-section grid gets the same lining names, in the same order as the other combos.
        DGV_USER_SECTION.Items.Clear()
        For i = 0 To Project3D.Linings.Count - 1
            DGV_USER_SECTION.Items.Add(Project3D.Linings(i).name)
        Next
    End Sub

    ''' <summary>
    ''' Renames the selected section and its list entry together, keeping LST in step with L.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated

        Try

            ErrorProvider1.SetError(sender, "")
            ' With no section selected, index -1 throws. The empty catch then ignores the edit.
            L(LST.SelectedIndex).Name = sender.Text
            LST.Items(LST.SelectedIndex) = sender.Text

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each numeric box follows the same pattern. ValidatePositiveNumber may throw, and the
    ''' Text-to-Double conversion throws on non-numeric text. In both cases, Cancel keeps focus in
    ''' the box and the message is shown beside it.
    ''' </summary>
    Private Sub TXT_r_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_CirR.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            ' The circular radius is the same r field that the horseshoe radius box writes.
            L(LST.SelectedIndex).r = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_rec_b_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Rec_B.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            ' Rectangular and horseshoe both store width in b. A width typed for one shape carries
            ' over if the shape type is switched.
            L(LST.SelectedIndex).b = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_rec_H_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Rec_H.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            L(LST.SelectedIndex).H = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_HS_b_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HS_B.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            ' This writes the same b field as the rectangular width box.
            L(LST.SelectedIndex).b = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_HS_H_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HS_H.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            L(LST.SelectedIndex).H = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_hs_r_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HS_r.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            ' The horseshoe radius goes into r, the field the circular radius also uses.
            L(LST.SelectedIndex).r = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' This is the same validate-and-store pattern, hooked to Validating, storing the horizontal
    ''' oval radius.
    ''' </summary>
    Private Sub TXT_OVAL_rH_TextChanged(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_OVAL_rH.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            L(LST.SelectedIndex).rH = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_OVAL_rV_TextChanged(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_OVAL_rV.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            L(LST.SelectedIndex).rV = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_Oval_H_TextChanged(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Oval_H.Validating

        Dim value As Double

        Try

            ValidatePositiveNumber(sender)

            value = sender.Text

            L(LST.SelectedIndex).H = value

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Handles both user changes and programmatic changes of the shape combo.
    ''' </summary>
    Private Sub CBX_SHAPE_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SHAPE_TYPE.SelectedIndexChanged

        ' The tab page follows the combo even during UpdateFRM, because this call comes before the
        ' IsUpdating check.
        UpdateBoxes()

        If IsUpdating = True Then Exit Sub

        Dim IND As Integer = LST.SelectedIndex

        If IND >= 0 Then
            ' Reloading after storing the new shape applies that shape's defaults. For example,
            ' switching to oval with H = 0 sets H to 8.
            L(IND).SHAPE_TYPE = CBX_SHAPE_TYPE.SelectedIndex
            UpdateFRM(L(IND))
        End If

    End Sub

    ''' <summary>
    ''' Marks the result as accepted. The constructor then copies L back to the caller after
    ''' ShowDialog returns.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        GetVals = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Runs for every selection change, including those made from code in the constructor, New,
    ''' Clone and Delete.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged

        Dim IND As Integer = LST.SelectedIndex
        ' Index -1, as after removing the selected item, leaves the controls unchanged.
        If IND >= 0 Then UpdateFRM(L(IND))

    End Sub

    ''' <summary>
    ''' GetVals is left untouched, so the constructor restores the tag counter instead of writing
    ''' back.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Appends a default section and selects it. Selecting it loads it into the controls.
    ''' </summary>
    Private Sub New_TunnelSection_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click

        Dim T As TunnelSection

        PAN_MAIN.Enabled = True
        LST.Enabled = True
        T = New TunnelSection(True)
        T.SetDefault(Project3D.GeneralInfo)
        ' + binds tighter than &, so with 2 sections the name is "Tunnel section 3". After a
        ' delete, a name can repeat.
        T.Name = "Tunnel section " & L.Count + 1
        L.Add(T)
        LST.Items.Add(T.Name)
        LST.SelectedIndex = L.Count - 1
        RBTN_Delete1.Enabled = True
        BTN_CLONE.Enabled = True

    End Sub
    ''' <summary>
    ''' Removes the selected section from L and LST at the same index to keep them aligned.
    ''' </summary>
    Private Sub RBTN_Delete_TunnelSection_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click

        Dim IND As Integer = LST.SelectedIndex

        If IND < 0 Then Exit Sub

        L.RemoveAt(IND)
        LST.Items.RemoveAt(IND)

        ' With no sections left, the list and the delete and clone buttons are disabled until New
        ' re-enables them.
        If L.Count = 0 Then
            LST.Enabled = False
            RBTN_Delete1.Enabled = False
            BTN_CLONE.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Appends a copy of the selected section at the end of the list and selects it.
    ''' </summary>
    Private Sub BTN_CLONE_TunnelSexction_Click(sender As Object, e As EventArgs) Handles BTN_CLONE.Click

        Dim IND As Integer = LST.SelectedIndex

        If IND < 0 Then Exit Sub

        Dim T As New TunnelSection(True)
        T = L(IND).Clone(False)
        ' For example, cloning "Tunnel section 1" yields "Clone Tunnel section 1".
        T.Name = "Clone " & L(IND).Name
        L.Add(T)
        LST.Items.Add(T.Name)
        LST.SelectedIndex = L.Count - 1

    End Sub

    ''' <summary>
    ''' The initial-lining group is shown only while the box is checked. The flag is stored on the
    ''' selected section.
    ''' </summary>
    Private Sub CHK_CircHasInitialLining_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CircHasInitialLining.CheckedChanged

        GRP_circ_InitialLining.Visible = CHK_CircHasInitialLining.Checked
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).HAS_INITIAL_PROP = CHK_CircHasInitialLining.Checked

    End Sub

    ''' <summary>
    ''' Because this uses SelectedIndexChanged, selections set from code are also stored, including
    ''' clamped values from UpdateFRM.
    ''' </summary>
    Private Sub CBX_cirFinalLining_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_cirFinalLining.SelectedIndexChanged
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_final = CBX_cirFinalLining.SelectedIndex
    End Sub

    Private Sub CBX_cirInitialLining_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_cirInitialLining.SelectedIndexChanged
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_Initial = CBX_cirInitialLining.SelectedIndex
    End Sub

    ''' <summary>
    ''' Opens the lining editor at the current lining, or at lining 0 when nothing is selected,
    ''' since Math.Max turns -1 into 0.
    ''' </summary>
    Private Sub BTN_editLiningSections_Click(sender As Object, e As EventArgs) Handles BTN_Circ_edit_Final_I.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_cirFinalLining.SelectedIndex))
        frm.ShowDialog()
        ' The combos are rebuilt first because linings may have been added or removed.
        ' NewComboboxUpdate then reselects the stored ids. In the reverse order, the new
        ' selections would be wiped by Items.Clear.
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_Circ_edit_Final_L_Click(sender As Object, e As EventArgs) Handles BTN_Circ_edit_Final_L.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_cirInitialLining.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub
    ''' <summary>
    ''' Does nothing without a selected section or without linings. Each stored id is clamped to
    ''' 0..Count-1, e.g. id 5 with 3 linings becomes 2.
    ''' </summary>
    Sub NewComboboxUpdate()

        If LST.SelectedIndex < 0 OrElse Project3D.Linings.Count = 0 Then Exit Sub

        ' Math.Max also lifts a negative id, e.g. -1 becomes 0.
        L(LST.SelectedIndex).LiningId_Initial = Math.Max(0, Math.Min(L(LST.SelectedIndex).LiningId_Initial, Project3D.Linings.Count - 1))
        CBX_cirInitialLining.SelectedIndex = L(LST.SelectedIndex).LiningId_Initial

        L(LST.SelectedIndex).LiningId_final = Math.Max(0, Math.Min(L(LST.SelectedIndex).LiningId_final, Project3D.Linings.Count - 1))
        CBX_cirFinalLining.SelectedIndex = L(LST.SelectedIndex).LiningId_final

        L(LST.SelectedIndex).LiningId_wall = Math.Max(0, Math.Min(L(LST.SelectedIndex).LiningId_wall, Project3D.Linings.Count - 1))
        CBX_RecLiningWall.SelectedIndex = L(LST.SelectedIndex).LiningId_wall

        L(LST.SelectedIndex).LiningId_roof = Math.Max(0, Math.Min(L(LST.SelectedIndex).LiningId_roof, Project3D.Linings.Count - 1))
        CBX_RecLiningRoof.SelectedIndex = L(LST.SelectedIndex).LiningId_roof

        L(LST.SelectedIndex).LiningId_base = Math.Max(0, Math.Min(L(LST.SelectedIndex).LiningId_base, Project3D.Linings.Count - 1))
        CBX_RecLiningBase.SelectedIndex = L(LST.SelectedIndex).LiningId_base

        ' The horseshoe and oval combos reuse the wall, roof and base ids already clamped above.
        CBX_HSLiningWall.SelectedIndex = L(LST.SelectedIndex).LiningId_wall
        CBX_HSLiningRoof.SelectedIndex = L(LST.SelectedIndex).LiningId_roof
        CBX_HSLiningBase.SelectedIndex = L(LST.SelectedIndex).LiningId_base

        CBX_OVALLiningWall.SelectedIndex = L(LST.SelectedIndex).LiningId_wall
        CBX_OVALLiningBase.SelectedIndex = L(LST.SelectedIndex).LiningId_base

    End Sub

#Region "Rectangular"

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user picks an item. Indexes set by UpdateFRM or
    ''' NewComboboxUpdate are therefore not written back here.
    ''' </summary>
    Private Sub CBX_RecLiningBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RecLiningBase.SelectionChangeCommitted
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_base = CBX_RecLiningBase.SelectedIndex
    End Sub

    Private Sub CBX_RecLiningRoof_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RecLiningRoof.SelectionChangeCommitted
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_roof = CBX_RecLiningRoof.SelectedIndex
    End Sub

    Private Sub CBX_RecLiningWall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RecLiningWall.SelectionChangeCommitted
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_wall = CBX_RecLiningWall.SelectedIndex
    End Sub

    ''' <summary>
    ''' Same flow as the circular edit buttons: edit at the current wall lining, then rebuild and
    ''' reselect all lining combos.
    ''' </summary>
    Private Sub BTN_RecEditwall_c(sender As Object, e As EventArgs) Handles BTN_RecEditWall.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_RecLiningWall.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_RecEditRoof_c(sender As Object, e As EventArgs) Handles BTN_RecEditRoof.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_RecLiningRoof.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_RecEditBase_c(sender As Object, e As EventArgs) Handles BTN_RecEditBase.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_RecLiningBase.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

#End Region

#Region "Horseshoe"

    ''' <summary>
    ''' The horseshoe edit buttons follow the same edit, rebuild and reselect sequence.
    ''' </summary>
    Private Sub BTN_HSEditRoof_Click(sender As Object, e As EventArgs) Handles BTN_HSEditRoof.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_HSLiningRoof.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_HSEditWall_Click(sender As Object, e As EventArgs) Handles BTN_HSEditWall.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_HSLiningWall.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

    Private Sub BTN_HSEditBase_Click(sender As Object, e As EventArgs) Handles BTN_HSEditBase.Click
        Dim frm As FRM_liningSections = New FRM_liningSections(Math.Max(0, CBX_HSLiningBase.SelectedIndex))
        frm.ShowDialog()
        updateLiningSectionCombos()
        NewComboboxUpdate()
    End Sub

#End Region

#Region "Ovoidal"

    ''' <summary>
    ''' The oval combos use SelectedIndexChanged. Wall and base ids set from code, including capped
    ''' values, are also stored back into the section.
    ''' </summary>
    Private Sub CBX_OVALLiningWall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_OVALLiningWall.SelectedIndexChanged
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_wall = CBX_OVALLiningWall.SelectedIndex
    End Sub

    Private Sub CBX_OVALLiningBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_OVALLiningBase.SelectedIndexChanged
        If LST.SelectedIndex > -1 Then L(LST.SelectedIndex).LiningId_base = CBX_OVALLiningBase.SelectedIndex
    End Sub

#End Region

End Class

End Namespace
