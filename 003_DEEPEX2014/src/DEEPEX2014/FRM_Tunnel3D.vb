' Edits one UtilityNetwork tunnel: its header settings, its line segments and their points, the
' calculation items and rock bolts generated along each segment, and the section and install
' template each segment uses. The Friend constructor clones the caller's network into the working
' copy u, fills the combos and shows the form modally. On OK it writes the header fields back,
' hands the caller a fresh clone and regenerates it. Every handler indexes u.Items with
' CBX_LINE.SelectedIndex and edits u only. Install templates, however, are added to Project3D
' directly, so they stay even when the dialog is cancelled.
Imports DEEPEX2014

Namespace DEEPEX2014
Public Class FRM_Tunnel3D

    ''' <summary>
    ''' Set only by BTNOk; the Friend constructor checks it after ShowDialog returns to decide
    ''' whether edits are copied back to the caller.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Working copy that every handler edits; the Friend constructor replaces this instance with a
    ''' clone of the caller's network.
    ''' </summary>
    Dim u As New UtilityNetwork(False)
    ''' <summary>
    ''' Stage count and current stage, both passed to each FRM_ItemStageProperties editor opened
    ''' from this form.
    ''' </summary>
    Dim nStages As Integer
    Dim MyStageNumber As Integer
    Dim DeleteCalcItemsBool As Boolean = False

    ''' <summary>
    ''' Only initialises the controls and registers them into the given XML node; it neither loads a
    ''' network nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub


    ''' <summary>
    ''' Runs the whole edit cycle in one call: set up, show modally, then, if accepted, replace o
    ''' with a regenerated clone of u.
    ''' </summary>
    Friend Sub New(ByRef o As UtilityNetwork, ByRef iTMindx As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        '' some initial settings
        MyStageNumber = Project3D.StageNumber
        Me.nStages = Project3D.MaxNumberOfStages()

        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L2.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L3.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L4.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_S1.Text = Project3D.GeneralInfo.UnitS
        ''

        'q tiebacks
        For i = 0 To Project3D.Tiebacks.GetUpperBound(0)
            CBX_TB.Items.Add(Project3D.Tiebacks(i).Name)
            COL_TB.Items.Add(Project3D.Tiebacks(i).Name)
        Next

        ' Requires at least one tieback, since index 0 must exist in the combo.
        CBX_TB.SelectedIndex = 0
        ''

        u = o.Clone(True)

        ' Must run before UpdateFRM, which selects a section by index in this combo and a template
        ' via the line selection handler.
        UpdateCBXsections(Project3D.TunnelSections, Me.CBX_SECTION)
        updateInstallTemplates(Project3D, Me.CBX_InstallTemplate)

        ' Default fixed length and bolt spacing depend on the unit system: system 1 gets 15 and 5,
        ' any other system gets 5 and 1.5.
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                Me.TXT_Lfix.Text = 15
                Me.TXT_BOLT_SPACING.Text = 5
            Case Else
                Me.TXT_Lfix.Text = 5
                Me.TXT_BOLT_SPACING.Text = 1.5
        End Select


        UpdateFRM(u)

        If u.Items.Count > 0 Then
            If iTMindx >= 0 And iTMindx <= u.Items.Count - 1 Then
                CBX_LINE.SelectedIndex = iTMindx
            End If
        End If

        ' Blocks until OK or Cancel; both only hide the form, so the controls can still be read
        ' below.
        Me.ShowDialog()

        If GetVals = True Then

            u.NAME = Me.TXT_Name.Text
            u.PurposeType = Me.CBX_Purpose.SelectedIndex
            ' Construction type is stored one below the combo index (UpdateFRM adds one), so combo
            ' entry 0 gives -1 and entry 2 gives 1.
            u.ConstructionType = Me.CBX_Method.SelectedIndex - 1
            u.IncludeInCostEstimation = Me.CHK_IncludeCost.Checked

            If u.Items.Count > 0 Then
                ' The section tag is written to the first segment only.
                u.Items(0).SECTION_TAG = Project3D.TunnelSections(Me.CBX_SECTION.SelectedIndex).Tag
            End If
            u.FEM_MODEL_APPROACH = Me.CBX_FEM_METHOD.SelectedIndex
            Dim dl As Double
            ' Text that does not parse becomes 0, which the check below replaces with the unit
            ' system's default.
            If Not Double.TryParse(TXT_DLFEM.Text, dl) Then dl = 0.0#
            u.DLFEM = dl

            'check that it is not zero
            If u.DLFEM <= 0.0# Then
                u.SetInitialDFFEM(Project3D.GeneralInfo.UnitSystem)
            End If

            ' The caller gets a new clone rather than u itself, and regeneration runs on that
            ' clone.
            o = u.Clone(True)
            UtilityNetwork.Regenerate(Project3D.GeneralInfo, Project3D.Linings, Project3D.TunnelSections, o)

            ' Geotechnical sections are generated after regeneration so that they follow the
            ' regenerated tunnel.
            If Me.CHK_GenerateGeoSection.Checked = True Then
                MOD_3D_Wizard.WizardDeepEX3D.GenerateGeotechSectionsAlongTunnel(o, Project3D, "Tunnel")
            End If

        End If


    End Sub

    ''' <summary>
    ''' Loads header values and the line list into the controls; the constructor passes u, and some
    ''' fields are read from u directly.
    ''' </summary>
    Private Sub UpdateFRM(ByRef t As UtilityNetwork)

        Me.TXT_Name.Text = t.NAME


        Dim id As Integer = -1

        If t.Items.Count > 0 Then
            ' The section is found by its tag among Project3D.TunnelSections, whose order matches
            ' CBX_SECTION.
            id = TunnelSection.ReturnIndexBasedOnTag(t.Items(0).SECTION_TAG, Project3D.TunnelSections)
            Me.CBX_SECTION.SelectedIndex = id
        End If

        Me.CBX_LINE.Items.Clear()
        Dim i As Integer = 0
        For Each o As ItemLineSegment In t.Items
            i += 1
            ' Lines are listed with a 1-based prefix, e.g. the first segment named A shows as "1:
            ' A".
            Me.CBX_LINE.Items.Add(CStr(i) & ": " & o.NAME)
        Next
        If t.Items.Count > 0 Then
            CBX_LINE.SelectedIndex = 0
        End If

        Me.CBX_Purpose.SelectedIndex = t.PurposeType
        Me.CBX_Method.SelectedIndex = t.ConstructionType + 1
        Me.CHK_IncludeCost.Checked = u.IncludeInCostEstimation

        ' Clamps a stored approach to the last combo entry; e.g. a stored 5 with three entries
        ' selects index 2.
        Me.CBX_FEM_METHOD.SelectedIndex = Math.Min(u.FEM_MODEL_APPROACH, Me.CBX_FEM_METHOD.Items.Count - 1)
        Me.TXT_DLFEM.Text = u.DLFEM

    End Sub

    ''' <summary>
    ''' Entries are added in list order, so the selected index also indexes
    ''' Project3D.TunnelSections.
    ''' </summary>
    Private Sub UpdateCBXsections(ByRef T As List(Of TunnelSection), ByRef c As ComboBox)

        c.Items.Clear()

        For Each o As TunnelSection In T
            c.Items.Add(o.Name)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the point grid so that row i shows Items(i); DGV_CellValidated writes edits back on
    ''' that assumption. It also loads the segment's colour and settlement option.
    ''' </summary>
    Private Sub UpdateDGV(ByRef T As ItemLineSegment, ByRef D As DataGridView)

        D.Rows.Clear()
        Dim i As Integer = -1

        For Each p As ItemLinePoint In T.Items
            D.Rows.Add()
            i += 1
            UpdateItemLineRow(i, D, p)
        Next

        Me.BTNColor.BackColor = T.MyColor
        Me.CBX_SettlementOpts.SelectedIndex = T.SettlementAnalysisType

    End Sub

    Private Sub UpdateItemLineRow(ByRef i As Integer, ByRef D As DataGridView, ByRef p As ItemLinePoint)

        D(0, i).Value = p.Name
        D(1, i).Value = p.N1.x
        D(2, i).Value = p.N1.y
        D(3, i).Value = p.N1.z

        ' Column 4 is a text cell; clicking it is handled by DGV_CellClick, which opens the
        ' point's stage properties.
        D(4, i).Value = "Edit"


    End Sub

    Private Sub CBX_LINE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LINE.SelectedIndexChanged

        If Me.CBX_LINE.SelectedIndex >= 0 Then
            ' All three grids and the template combo follow the selected segment.
            UpdateDGV(u.Items(CBX_LINE.SelectedIndex), DGV)
            UpdateDGV_CalcItems(u.Items(CBX_LINE.SelectedIndex), DGV_C)
            UpdateDGV_TBseg(u.Items(CBX_LINE.SelectedIndex), DGV_BOLTS)
            Dim index As Integer = TunnelInstallTemplate.ReturnIndexBasedOnTag(u.Items(CBX_LINE.SelectedIndex).TunnelInstallTemplateTag, Project3D.TunnelInstallTemplates)
            ' Plus one because entry 0 of the template combo is the "Not selected" placeholder.
            Me.CBX_InstallTemplate.SelectedIndex = index + 1
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.GetVals = True
        ' Hide rather than Close keeps the form's values readable once ShowDialog returns.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' GetVals stays False, so the constructor discards the working copy.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click

        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then
            Exit Sub
        End If

        Dim L As New ItemLinePoint(True)
        L.N1.name = "NP"

        ' Appends a point and adds one row instead of rebuilding the grid; the new row index
        ' equals the new item index because rows mirror Items.
        u.Items(iTM).Items.Add(L)

        Dim i As Integer = u.Items(iTM).Items.Count - 1

        Me.DGV.Rows.Add()
        UpdateItemLineRow(i, DGV, u.Items(iTM).Items(i))

    End Sub

    Private Sub BTN_Insert_Click(sender As Object, e As EventArgs) Handles BTN_Insert.Click

        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then
            Exit Sub
        End If

        If Me.DGV.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer = Me.DGV.CurrentRow.Index
        If i < 0 Then
            Exit Sub
        End If

        Dim L As New ItemLinePoint(True)
        L.N1.name = "NP"

        ' Inserting before the current row shifts every later point down by one, so the whole grid
        ' is rebuilt to keep rows aligned with Items.
        u.Items(iTM).Items.Insert(i, L)

        UpdateDGV(u.Items(iTM), DGV)

    End Sub

    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then
            Exit Sub
        End If

        Dim i As Integer = e.RowIndex

        ' Copies the edited cell into the matching point by column; column 4 holds no data and is
        ' ignored.
        Select Case e.ColumnIndex
            Case 0
                u.Items(iTM).Items(i).Name = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 1
                u.Items(iTM).Items(i).N1.x = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 2
                u.Items(iTM).Items(i).N1.y = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 3
                u.Items(iTM).Items(i).N1.z = DGV(e.ColumnIndex, e.RowIndex).Value
        End Select

    End Sub

    Private Sub BTNColor_Click(sender As Object, e As EventArgs) Handles BTNColor.Click

        Dim c As New ColorDialog
        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex

        c.AnyColor = True
        c.FullOpen = True
        c.AllowFullOpen = True
        c.ShowHelp = True
        ' The dialog starts on the current colour, and whatever c.Color holds afterwards is
        ' applied to the button and the segment.
        c.Color = Me.BTNColor.BackColor

        c.ShowDialog()

        Me.BTNColor.BackColor = c.Color
        u.Items(iTM).MyColor = Me.BTNColor.BackColor

    End Sub

    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick

        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then Exit Sub

        Select Case e.ColumnIndex
            Case 4
                Dim iP As Integer = e.RowIndex
                If iP < 0 Then Exit Sub
                ' Opens the stage property editor for the clicked point, passing its
                ' StageProperties list with the stage count and current stage.
                Dim d As New FRM_ItemStageProperties(u.Items(iTM).Items(iP).StageProperties, Me.nStages, Me.MyStageNumber, 0)
        End Select

    End Sub


    Private Sub BTN_STAGE_PROP_Click(sender As Object, e As EventArgs) Handles BTN_STAGE_PROP.Click

        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then Exit Sub

        ' Edits the segment's own stage properties, then copies them to every other segment if
        ' "pass to all" is checked.
        Dim d As New FRM_ItemStageProperties(u.Items(iTM).StageProperties, Me.nStages, Me.MyStageNumber, 0)

        If Me.CHK_PassPropToAll.Checked = True Then
            PassStagePropertiesToAll(iTM)
        End If

    End Sub

    ''' <summary>
    ''' Handles SelectionChangeCommitted, which fires only on a user choice, so setting
    ''' SelectedIndex in UpdateDGV does not write back.
    ''' </summary>
    Private Sub CBX_SettlementOpts_SelectedValChanged(sender As Object, e As EventArgs) Handles CBX_SettlementOpts.SelectionChangeCommitted
        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then Exit Sub
        u.Items(iTM).SettlementAnalysisType = Me.CBX_SettlementOpts.SelectedIndex
    End Sub

    ''' <summary>
    ''' Bound to Click, so ticking the box copies the current segment's stage properties at once.
    ''' </summary>
    Private Sub CHK_PassPropToAll_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_PassPropToAll.Click
        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then Exit Sub
        If Me.CHK_PassPropToAll.Checked = True Then
            PassStagePropertiesToAll(iTM)
        End If
    End Sub

    ''' <summary>
    ''' Replaces every other segment's stage properties with CloneList copies of segment iL's list.
    ''' </summary>
    Private Sub PassStagePropertiesToAll(ByRef iL As Integer)

        For i = 0 To u.Items.Count - 1
            ' Skipping the source keeps its list from being cleared before it is read.
            If i = iL Then Continue For

            u.Items(i).StageProperties.Clear()
            u.Items(i).StageProperties.AddRange(ItemStageProperties.CloneList(u.Items(iL).StageProperties))

        Next

    End Sub

    ''' <summary>
    ''' Regenerates the network, then the calculation items of every segment, using the current
    ''' section, start stage, element length, TBM pressure and volume loss settings.
    ''' </summary>
    Private Sub BTN_CALCITEMS_REGEN_Click(sender As Object, e As EventArgs) Handles BTN_CALCITEMS_REGEN.Click

        Try

            Dim sectionTag As String = Project3D.TunnelSections(Me.CBX_SECTION.SelectedIndex).Tag
            ' Only the selected segment receives the newly chosen section before regeneration.
            u.Items(Me.CBX_LINE.SelectedIndex).SECTION_TAG = sectionTag

            Dim intialStage As Integer
            Dim dLFem, vbm_pressure, tl_vol_loss As Double
            Dim performVolLoss As Boolean

            ' Non-numeric text makes these conversions throw; the catch below ends the
            ' regeneration, shows the error and refreshes the grids.
            intialStage = CInt(Me.TXT_START_STAGE.Text)
            dLFem = CDbl(Me.TXT_DLFEM.Text)

            UtilityNetwork.Regenerate(Project3D.GeneralInfo, Project3D.Linings, Project3D.TunnelSections, u)

            vbm_pressure = CDbl(Me.TXT_TBM_PRESS.Text)
            tl_vol_loss = CDbl(Me.TXT_VOL_LOSS.Text)

            performVolLoss = Me.CHK_VolumeLoss.Checked
            ' A volume loss of 0 turns the volume loss option off even when its box is checked.
            If tl_vol_loss = 0.0# Then
                performVolLoss = False
            End If

            Dim FemMethod As Integer = Me.CBX_FEM_METHOD.SelectedIndex
            ' No FEM selection (index -1) falls back to approach 0.
            FemMethod = Math.Max(FemMethod, 0)

            For Each o As ItemLineSegment In u.Items
                ' Bolts are cleared because they are generated from a segment's calculation items,
                ' which are rebuilt on the next line.
                o.Bolts.Clear()
                o.GenerateCalcItems(dLFem, intialStage, FemMethod, Me.CHK_SET_TBM_PRESS.Checked, vbm_pressure, performVolLoss, tl_vol_loss, u.TAG, True)
            Next

            ' Only the selected segment's grids are refreshed, although every segment was
            ' regenerated.
            UpdateDGV_CalcItems(u.Items(Me.CBX_LINE.SelectedIndex), DGV_C)
            UpdateDGV_TBseg(u.Items(Me.CBX_LINE.SelectedIndex), DGV_BOLTS)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' After a failure the grids show whatever the segments now hold, since regeneration
            ' may have stopped partway.
            If Me.CBX_LINE.SelectedIndex >= 0 Then
                UpdateDGV_CalcItems(u.Items(Me.CBX_LINE.SelectedIndex), DGV_C)
                UpdateDGV_TBseg(u.Items(Me.CBX_LINE.SelectedIndex), DGV_BOLTS)
            End If
        End Try

    End Sub

    Private Sub UpdateDGV_CalcItems(ByRef obj As ItemLineSegment, ByRef D As DataGridView)

        D.Rows.Clear()
        Dim i As Integer = -1

        For Each o As ItemLinePoint In obj.CalcItems
            i += 1
            D.Rows.Add()
            UpdateCalcItemRow(D, i, o)
        Next

    End Sub

    Private Sub UpdateCalcItemRow(ByRef D As DataGridView, ByRef i As Integer, ByRef o As ItemLinePoint)

        D(0, i).Value = o.Name
        D(1, i).Value = o.N1.x
        D(2, i).Value = o.N1.y
        D(3, i).Value = o.N1.z
        D(4, i).Value = "Edit"

    End Sub

    Private Sub UpdateDGV_TBrow(ByRef i As Integer, ByRef D As DataGridView, ByRef a As Anchor3D)

        D(0, i).Value = a.Name
        D(1, i).Value = a.TUNNEL_CALCITEM_INDEX
        ' TB_Index is looked up in COL_TB, which lists tieback names in Project3D.Tiebacks order.
        D(2, i).Value = COL_TB.Items.Item(a.TB_Index)
        D(3, i).Value = a.angleZ
        D(4, i).Value = a.Lfree
        D(5, i).Value = a.Lfix

    End Sub

    Private Sub UpdateDGV_TBseg(ByRef o As ItemLineSegment, ByRef D As DataGridView)

        D.Rows.Clear()
        Dim i As Integer = -1

        For Each tb As Anchor3D In o.Bolts
            D.Rows.Add()
            i += 1
            UpdateDGV_TBrow(i, D, tb)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the selected segment's rock bolts from its current calculation items, so
    ''' calculation items should be generated first.
    ''' </summary>
    Private Sub BTN_REGEN_BOLTS_SEGMENT_Click(sender As Object, e As EventArgs) Handles BTN_REGEN_BOLTS_SEGMENT.Click

        Try

            '' first check parameters
            Dim iTB As Integer = Me.CBX_TB.SelectedIndex
            ' Invalid input ends the handler without a message: no tieback selected, a negative
            ' fixed length or a spacing of zero or less.
            If iTB < 0 Then Exit Sub

            Dim Lfree, Lfix, spacing As Double
            Lfree = CDbl(Me.TXT_Lfree.Text)
            Lfix = CDbl(Me.TXT_Lfix.Text)
            If Lfix < 0.0# Then Exit Sub

            spacing = CDbl(Me.TXT_BOLT_SPACING.Text)
            If spacing <= 0.0# Then Exit Sub

            Dim cP As New List(Of Integer)
            ' Two integer codes, 0 and 1, go to bolt generation, marked in the comments as tunnel
            ' and soil.
            cP.Add(0) ' tunnel
            cP.Add(1) ' soil

            Dim t As ItemLineSegment = u.Items(Me.CBX_LINE.SelectedIndex)
            ' Existing bolts are replaced, not kept alongside the new ones.
            t.Bolts.Clear()

            Dim tagPlacemeholder As Integer = 0
            Dim maxStages As Integer = u.ReturnMaxNumberOfStages()

            Dim new_bolts As List(Of Anchor3D) = u.Items(Me.CBX_LINE.SelectedIndex).GenerateRockBoltsBetweenTunnelItems(t.CalcItems, spacing, cP, tagPlacemeholder, u.TAG, iTB, Lfree, Lfix, maxStages)
            t.Bolts.AddRange(new_bolts)
            UpdateDGV_TBseg(t, DGV_BOLTS)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            If Me.CBX_LINE.SelectedIndex >= 0 Then
                UpdateDGV_TBseg(u.Items(Me.CBX_LINE.SelectedIndex), DGV_BOLTS)
            End If
        End Try

    End Sub


    Private Sub DGV_C_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_C.CellContentClick

        Dim iTM As Integer

        Select Case e.ColumnIndex
            Case 4
                iTM = e.RowIndex
                If iTM < 0 Then Exit Sub
                Dim t As ItemLineSegment = u.Items(Me.CBX_LINE.SelectedIndex)
                ' Column 4 opens the stage property editor for the clicked calculation item of the
                ' selected segment.
                Dim d As New FRM_ItemStageProperties(t.CalcItems(iTM).StageProperties, Me.nStages, Me.MyStageNumber, 0)
        End Select

    End Sub

    Private Sub DGV_C_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_C.UserDeletingRow
        Dim iTM As Integer = Me.CBX_LINE.SelectedIndex
        If iTM < 0 Then Exit Sub

        Dim Row As DataGridViewRow = e.Row
        Dim ind As Integer = Row.Index

        ' Rebuilds CalcItems without the deleted row's item; e.g. with four items, deleting row 1
        ' leaves items 0, 2 and 3. The grid then removes its own row, so rows stay aligned.
        Dim doNotAdd(0 To u.Items(iTM).CalcItems.Count - 1) As Boolean
        doNotAdd(ind) = True

        Dim L As New List(Of ItemLinePoint)
        For i = 0 To u.Items(iTM).CalcItems.Count - 1
            If doNotAdd(i) = False Then
                L.Add(u.Items(iTM).CalcItems(i))
            End If
        Next

        ' CalcItems is replaced with a new list rather than edited in place.
        u.Items(iTM).CalcItems = L

    End Sub

    Private Sub DGV_C_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_C.UserDeletedRow

        '' nothing needs to be done

    End Sub

    Private Sub CHK_SET_TBM_PRESS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SET_TBM_PRESS.CheckedChanged

        ' The TBM pressure input is shown only while the option is checked.
        Me.PAN_TBM_PRESS.Visible = Me.CHK_SET_TBM_PRESS.Checked

    End Sub

    Private Sub CHK_VolumeLoss_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_VolumeLoss.CheckedChanged
        Me.PAN_VOL_LOSS.Visible = Me.CHK_VolumeLoss.Checked
    End Sub


    Private Sub CBX_FEM_METHOD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_FEM_METHOD.SelectedIndexChanged

        ' The install template panel is shown only for FEM approach index 1.
        Select Case Me.CBX_FEM_METHOD.SelectedIndex
            Case 1
                Me.PAN_INSTALL_TEMPLATE.Visible = True
            Case Else
                Me.PAN_INSTALL_TEMPLATE.Visible = False
        End Select

    End Sub

    Private Sub BTN_INSTALL_TEMP_EDIT_ADD_Click(sender As Object, e As EventArgs) Handles BTN_INSTALL_TEMP_EDIT_ADD.Click

        ' Minus one undoes the "Not selected" offset; the placeholder itself cannot be edited.
        Dim iTM As Integer = Me.CBX_InstallTemplate.SelectedIndex - 1
        If iTM < 0 Then Exit Sub

        Dim f As New FRM_TunnelInstallTemplate(Project3D.TunnelInstallTemplates(iTM))
        If f.GetVALS = True Then
            ''Update combo box entries
            Me.CBX_InstallTemplate.Items(iTM + 1) = Project3D.TunnelInstallTemplates(iTM).Name
        End If

    End Sub

    Private Sub BTN_INSTALL_TEMP_ADD_Click(sender As Object, e As EventArgs) Handles BTN_INSTALL_TEMP_ADD.Click

        Dim q As New TunnelInstallTemplate
        Dim n As Integer = Project3D.TunnelInstallTemplates.Count
        ' Named by count, e.g. with two existing templates the new one is "Template 3".
        q.Name = "Template " & CStr(n + 1)

        'init template
        Dim sectionTag As String = Project3D.TunnelSections(Me.CBX_SECTION.SelectedIndex).Tag
        q.T.SectionTag = sectionTag
        ' The new template's regions are built from the section currently selected in CBX_SECTION.
        q.T.GenerateRegions(Project3D.TunnelSections(Me.CBX_SECTION.SelectedIndex), Project3D.GeneralInfo, Project3D.Linings)
        q.Nstages = 0

        Me.CBX_InstallTemplate.SelectedIndex = Me.CBX_InstallTemplate.Items.Count - 1
        Dim f As New FRM_TunnelInstallTemplate(q)

        If f.GetVALS = True Then

            '' add to list
            Project3D.TunnelInstallTemplates.Add(q)

            Me.CBX_InstallTemplate.Items.Add(q.Name)
            Me.CBX_InstallTemplate.SelectedIndex = Me.CBX_InstallTemplate.Items.Count - 1

            u.Items(Me.CBX_LINE.SelectedIndex).TunnelInstallTemplateTag = q.TAG

        End If

    End Sub

    Private Sub updateInstallTemplates(ByRef p3 As Project3D_Deep, ByRef c As ComboBox)

        c.Items.Clear()
        ' Placeholder at index 0, so template k appears at combo index k + 1.
        c.Items.Add("Not selected")

        For Each q As TunnelInstallTemplate In p3.TunnelInstallTemplates
            c.Items.Add(q.Name)
        Next

    End Sub

    Private Sub CBX_InstallTemplate_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBX_InstallTemplate.SelectionChangeCommitted

        Dim s As Integer = Me.CBX_InstallTemplate.SelectedIndex - 1
        If s < 0 Then
            ' Choosing "Not selected" clears the segment's template tag to an empty string.
            u.Items(Me.CBX_LINE.SelectedIndex).TunnelInstallTemplateTag = ""
        Else
            u.Items(Me.CBX_LINE.SelectedIndex).TunnelInstallTemplateTag = Project3D.TunnelInstallTemplates(s).TAG
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen section's tag to every point of the selected segment; other segments and
    ''' the segment-level tag are left unchanged.
    ''' </summary>
    Private Sub CBX_SECTION_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CBX_SECTION.SelectionChangeCommitted
        Dim newSectionIndex As Integer = Me.CBX_SECTION.SelectedIndex
        If newSectionIndex < 0 Then Exit Sub
        If IsNothing(u.Items) = True Then Exit Sub
        If u.Items.Count = 0 Then Exit Sub

        Dim lineIndex As Integer = Me.CBX_LINE.SelectedIndex
        If lineIndex < 0 Then Exit Sub

        Dim positionMax As Integer = u.Items(lineIndex).Items.Count - 1
        Dim sectiontag As String = Project3D.TunnelSections(newSectionIndex).Tag

        For Each newP As ItemLinePoint In u.Items(lineIndex).Items
            newP.SECTION_TAG = sectiontag
        Next
    End Sub

End Class
End Namespace
