' Runs a modal editor for one SubwayAlignment. The constructor clones the alignment it is given
' and fills the lists, grids and combo boxes from the project and the clone, then shows the
' dialog. Only after the OK handler sets GetVals does it copy the edited clone back into the ByRef
' argument and apply the control values to it. LGEOSEC holds one tag per geo-section combo item,
' and LSUBOP is read by the operational-profile combo's index in the same way, so a selected index
' maps back to a tag. Several combos put a leading "none" or "automatic" item first, so indexes
' are shifted by one in both directions.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Namespace DEEPEX2014
Partial Public Class FRM_SubwayLineEditor
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_HYD_SETTINGS As Elegant.Ui.Button
    Private WithEvents BTN_EDIT_UTIL_SEC As Elegant.Ui.Button
    Private WithEvents BTN_HDD_ProfileWiz As Elegant.Ui.Button

    ''' <summary>
    ''' Working copy that all edits go to; the caller's object is only replaced when OK is pressed.
    ''' </summary>
    Dim obj As New SubwayAlignment
    Dim WallSecTags As New List(Of String)
    Dim TunnelSecTags As New List(Of String)
    ''' <summary>
    ''' Starts True and is lowered only at the end of UpdateFRM, after every control has been
    ''' filled.
    ''' </summary>
    Dim IsUpdating As Boolean = True
    ''' <summary>
    ''' Entry 0 is the empty tag that pairs with the "Not selected" item.
    ''' </summary>
    Dim LGEOSEC As New List(Of String)

    Dim LSUBOP As New List(Of String)
    ''' <summary>
    ''' Stays -1 unless a non-negative design section index is passed in.
    ''' </summary>
    Dim nDESBASE As Integer = -1

    ''' <summary>
    ''' The dialog is shown inside the constructor, and o is ByRef so that the caller sees the
    ''' replaced alignment.
    ''' </summary>
    Friend Sub New(ByRef o As SubwayAlignment, Optional nDES As Integer = -1)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        COL_SHAPE.Items.Add("Line")
        ' Order matters: UpdateXYZRow uses AlignmentNode.Shape as an index into these items, so 0
        ' is Line and 1 is Arc, and they must exist before UpdateXYZ runs.
        COL_SHAPE.Items.Add("Arc")

        obj = o.Clone(True)
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = LAB_L1.Text
        LAB_L3.Text = LAB_L1.Text
        LAB_L4.Text = LAB_L1.Text
        LAB_L5.Text = LAB_L1.Text
        LAB_L7.Text = LAB_L1.Text
        LAB_L10.Text = LAB_L1.Text

        LAB_DX1.Text = Project3D.GeneralInfo.UnitD
        LAB_DX2.Text = Project3D.GeneralInfo.UnitD
        LAB_DX3.Text = Project3D.GeneralInfo.UnitD
        Me.TXT_Name.Text = o.Name

        ' The combos are filled here because UpdateFRM sets their SelectedIndex values afterwards.
        UpdateGeoSectionList(Project3D, Me.CBX_GEOSECTION)
        UpdateSubwayOperationalList(Project3D, Me.CBX_SubwayOperationalProf)
        UpdateConstructSecGeneral()
        UpdateXYZ(Me.DGV_XYZ, obj)
        UpdateVerticalProfileLst(Me.LST_VER, obj)
        UpdateCBX_UtilitySections(Project3D.UtilitySections, Me.CBX_UtilitySection)
        UpdateFRM(obj)
        UpdateLSTdamageProfs(Project3D, obj)

        If Not nDES < 0 Then nDESBASE = GetMyDSparent(Project3D.DesignSections, nDES)
        Select Case obj.TYPE
            Case ALIGN_TYP.TUNNEL
            Case ALIGN_TYP.UTILITY
                ' Of the alignment types, only utility lines change the layout: the utility panel
                ' is shown and the tunnel and subway options are hidden.
                Me.Label1.Text = "Utility lines can be used to quickly create utility alignments with manholes and lines for a whole project. Then a damage assesment can be conducted on the utility."
                Me.Text = "Utility line"
                Me.PAN_UTIL.Visible = True
                Me.CHK_GEN_3D_WHEN_EXIT.Visible = False
                Me.PAN_TUN_OPTS.Visible = False
                GRB_SubwayOp.Visible = False

            Case ALIGN_TYP.WALL
            Case ALIGN_TYP.SUBWAY

        End Select
        ' Blocks until the form is hidden; BTNOk_Click hides it rather than closing it, so the
        ' control values are still readable below.
        Me.ShowDialog()
        If GetVals Then
            obj.UseVerticalProfiles = CHK_UseElevationProfiles.Checked
            For Each vert As VerticalAlignmentCollection In obj.VerticalProfiles
                vert.SetElevations()
            Next
            ' A fresh clone replaces the caller's object, and the lines that follow overwrite its
            ' fields from the controls.
            o = obj.Clone(True)

            o.Name = Me.TXT_Name.Text
            o.UseVerticalProfiles = CHK_UseElevationProfiles.Checked
            ' Combo index 0 ("Not selected") gives the empty tag; index k gives the tag of geo
            ' section k-1.
            o.GeoSectionTag = LGEOSEC(Me.CBX_GEOSECTION.SelectedIndex)
            Gen3D = CHK_GEN_3D_WHEN_EXIT.Checked
            RegenGeoSec = CHK_CreateGeoSection.Checked

            o.IsLocked = Me.CHK_IsLocked.Checked
            o.IsExisting = Me.CHK_IsExisting.Checked
            o.UTILITY_SUBTYPE = Me.CBX_UTIL_TYPE.SelectedIndex
            o.ExamineDisplacements = Me.CBX_ExamineDisplacements.SelectedIndex
            o.MyColor = Me.BTNColor.BackColor
            GetTextBox(Me.TXT_Diam, 0.0, False, o.DiameterDX, False)
            ' Reverses the +1 used in UpdateFRM; for example, combo item 0 stores MAT_TYPE -1.
            o.MAT_TYPE = Me.CBX_MAT.SelectedIndex - 1
            GetTextBox(Me.TXT_SegmentLength, 0.0, True, o.SegmentTypLength, False)
            ' "Omitted" (-1) would never end the damage sampling loop; 0 asks for the automatic step.
            If o.SegmentTypLength < 0 Then o.SegmentTypLength = 0
            GetTextBox(Me.TXT_Condition, 0.0, False, o.PercentCondition, False)
            ' Item 0 is "Automatic Selection" and stores an empty tag; item 3, for example, stores
            ' the tag of UtilityDamageProfiles(2).
            If Me.CBX_DamageProf.SelectedIndex <= 0 Then
                o.DamageProfileTag = ""
            Else
                Dim i As Integer = Me.CBX_DamageProf.SelectedIndex - 1
                o.DamageProfileTag = Project3D.UtilityDamageProfiles(i).TAG
            End If

            o.TunnelPurpose = Me.CBX_Purpose.SelectedIndex
            ' Same -1 offset as the +1 applied when the form is loaded.
            o.TunnelConstructionType = Me.CBX_Method.SelectedIndex - 1


            o.OperationalProfileTag = LSUBOP(CBX_SubwayOperationalProf.SelectedIndex)
            GetTextBox(Me.TXT_DiamDrill, 0.0, False, o.DiameterDXdrilling, False)
            GetTextBox(Me.TXT_DiamDrillPipe, 0.0, False, o.DiameterBorePipe, False)
        End If

    End Sub
    Private Sub UpdateGeoSectionList(ByRef P3 As Project3D_Deep, ByRef c As ComboBox)
        ' Each combo item gets a matching LGEOSEC entry, keeping both lists the same length.
        c.Items.Add("Not selected")
        Me.LGEOSEC.Add("")
        For Each cp As CrossSectionPlan In P3.GeoSections
            c.Items.Add(cp.Name)
            Me.LGEOSEC.Add(cp.Tag)
        Next
    End Sub

    ''' <summary>
    ''' Hides instead of closing, so control returns to the constructor after ShowDialog with
    ''' GetVals set.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub UpdateFRM(ByRef o As SubwayAlignment)
        Me.TXT_Name.Text = o.Name
        COL_ST_TYPE.Items.Add("Cut excavation")
        COL_ST_TYPE.Items.Add("Single tunnel")
        COL_ST_TYPE.Items.Add("SEM double tunnel")

        UpdateStationGrid(Me.DGV_STATIONS, o)
        UpdateSectionLstBox(Me.LST_SEC, o.ConstructionSections)
        If Not o.ConstructionSections Is Nothing Then
            If o.ConstructionSections.Count > 0 Then
                Me.LST_SEC.SelectedIndex = 0
            Else
                ' The integer 0 converts to False, which disables the list when there are no
                ' construction sections.
                Me.LST_SEC.Enabled = 0
            End If
        End If
        If Not o.VerticalProfiles Is Nothing Then
            If o.VerticalProfiles.Count > 0 Then Me.LST_VER.SelectedIndex = 0
        End If
        Me.CHK_UseElevationProfiles.Checked = o.UseVerticalProfiles
        ' The +1 below skips "Not selected", so a returned index of -1 selects that item.
        Dim ngeo As Integer = CrossSectionPlan.ReturnIndexByTag(o.GeoSectionTag, Project3D.GeoSections)

        Me.CBX_GEOSECTION.SelectedIndex = ngeo + 1
        Me.CHK_IsLocked.Checked = o.IsLocked
        Me.CHK_IsExisting.Checked = o.IsExisting
        Me.CBX_UTIL_TYPE.SelectedIndex = o.UTILITY_SUBTYPE
        Me.CBX_ExamineDisplacements.SelectedIndex = o.ExamineDisplacements
        Me.BTNColor.BackColor = o.MyColor
        WriteTextBox(o.DiameterDX, Me.TXT_Diam, 0.0, False)
        WriteTextBox(o.DiameterDXdrilling, Me.TXT_DiamDrill, 0.0, False)
        WriteTextBox(o.DiameterBorePipe, Me.TXT_DiamDrillPipe, 0.0, False)

        Me.CBX_MAT.SelectedIndex = o.MAT_TYPE + 1
        ' Written with CStr rather than WriteTextBox, so the value appears unformatted.
        Me.TXT_SegmentLength.Text = CStr(o.SegmentTypLength)
        WriteTextBox(o.PercentCondition, Me.TXT_Condition, 0.0, False)
        Me.CBX_Purpose.SelectedIndex = o.TunnelPurpose
        Me.CBX_Method.SelectedIndex = o.TunnelConstructionType + 1

        Dim nsub As Integer = SubwayOperationalProfile.ReturnIndexByTag(o.OperationalProfileTag, Project3D.SubwayOperations.OperationalProfiles)
        ' The +1 offset lines up with index 0 of LSUBOP when it is read back on OK.
        Me.CBX_SubwayOperationalProf.SelectedIndex = nsub + 1
        Dim nutil As Integer = UtilitySection.ReturnIndexFromTag(Project3D.UtilitySections, o.UtilitySectionTag)
        Me.CBX_UtilitySection.SelectedIndex = nutil + 1
        IsUpdating = False
    End Sub
    Private Sub UpdateXYZ(ByRef D As DataGridView, ByRef o As SubwayAlignment)
        D.Rows.Clear()
        ' Starting at -1 and incrementing after Rows.Add makes i equal the index of the row just
        ' added.
        Dim i As Integer = -1
        For Each el As AlignmentNode In o.Points
            D.Rows.Add()
            i += 1
            UpdateXYZRow(el, i, D)
        Next
    End Sub

    Private Sub UpdateLSTdamageProfs(ByRef P3 As Project3D_Deep, ByRef o As SubwayAlignment)
        Me.CBX_DamageProf.Items.Add("Automatic Selection")
        For Each prof As UtilityDamageClassification In P3.UtilityDamageProfiles
            Me.CBX_DamageProf.Items.Add(prof.Name)
        Next
        ' The +1 accounts for the "Automatic Selection" item at index 0.
        Dim i As Integer = UtilityDamageClassification.ReturnIndexFromTag(P3.UtilityDamageProfiles, o.DamageProfileTag)
        Me.CBX_DamageProf.SelectedIndex = i + 1
    End Sub
    Private Sub UpdateXYZRow(ByRef p As AlignmentNode, ByRef i As Integer, ByRef D As DataGridView)
        D.Item(0, i).Value = p.Point.X
        D.Item(1, i).Value = p.Point.Y
        D.Item(2, i).Value = p.Point.Z
        ' Shape selects the display text from COL_SHAPE, so it must be 0 or 1.
        D.Item(3, i).Value = Me.COL_SHAPE.Items(p.Shape)
        D.Item(4, i).Value = p.StationX
        D.Item(5, i).Value = p.GroundEL
    End Sub

End Class
End Namespace
