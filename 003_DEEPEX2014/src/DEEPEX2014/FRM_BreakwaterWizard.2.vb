' Modal dialog that edits a breakwater template. The constructor fills the controls from the
' project, edits a clone of the caller's template, shows itself modally, and on OK writes the
' controls back into that clone and returns a new clone through the ByRef argument. UpdateFRM
' moves template values into the controls and GetFRM reads them back. Most handlers in between
' only switch tab pages and panel visibility; the armor grid handlers instead edit the clone's
' ArmorLayers list directly, one list item per row. Each material list holds six fixed armor names
' followed by the project soils, and SoilStartIndex converts list positions to soil indices and
' back.
Imports DEEPEX2014.MOD_EmbankmentTemplate
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Partial Public Class FRM_BreakwaterWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the OK button sets this to True; the constructor copies edits back to the caller only
    ''' when it is True.
    ''' </summary>
    Public GetVals As Boolean = False
    ''' <summary>
    ''' Number of fixed armor entries placed before the soil names in every material list (6 here).
    ''' Each fill routine sets it to the same value, so one field serves all three combo boxes and
    ''' the grid column.
    ''' </summary>
    Private SoilStartIndex As Integer = 0

    ''' <summary>
    ''' Working copy of the project soils in the same order, indexed by soil index when GetFRM and
    ''' the grid turn a selection into a soil tag.
    ''' </summary>
    Dim LSOIL As New List(Of Soil)


    ''' <summary>
    ''' Working clone of the template being edited; the armor grid rows map one-to-one onto
    ''' B.ArmorLayers.
    ''' </summary>
    Dim B As New EmbankmentTemplate
    Friend Sub New(ByRef P3 As Project3D_Deep, ByRef o As EmbankmentTemplate)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'select DIM-Unit
        UpdateMyUNits(P3.GeneralInfo)
        ' The soil lists must be filled before UpdateFRM runs, because UpdateFRM selects entries
        ' by position in these lists.
        UpdateSoilList(CBX_SOIL_TYPE, P3.Soils)
        UpdateSoilList(CBX_FilterSoil, P3.Soils)
        UpdateSoilList(CBX_ToeBermMaterial, P3.Soils)

        Soil.CopyArray(P3.Soils, LSOIL, True, True)

        ' Entry 0 stands for a new section, so the template's RT_WallIndex is shifted by one when
        ' shown and read back (-1 means new section, 0 means the first project section).
        CBX_RT_Wall.Items.Add("New RT section")
        For i As Integer = 0 To P3.RT_WallSections.Count - 1
            CBX_RT_Wall.Items.Add(P3.RT_WallSections.Item(i).Name)
        Next
        UpdateSoilListColumn(COL_MAT, P3.Soils)

        ' Edits go to a clone, so Cancel leaves the caller's template untouched.
        B = o.Clone


        UpdateFRM(B)


        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()
        If GetVals = True Then
            ' The working soil list is copied back to the project only when its length differs
            ' from the project's.
            If Not LSOIL.Count = P3.Soils.Count Then
                Soil.CopyArray(LSOIL, P3.Soils, True, True)
            End If
            GetFRM(B)
            ' Because o is ByRef, the caller's variable is replaced with a new clone of the edited
            ' template.
            o = B.Clone
        End If

    End Sub
    ''' <summary>
    ''' Shows the project's length unit on every length label of the form.
    ''' </summary>
    Private Sub UpdateMyUNits(ByRef MyI As ProjectInformation)
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
        Me.LAB_L5.Text = MyI.UnitL
        Me.LAB_L6.Text = MyI.UnitL
        Me.LAB_L7.Text = MyI.UnitL
        Me.LAB_L8.Text = MyI.UnitL
        Me.LAB_L9.Text = MyI.UnitL
        Me.LAB_L10.Text = MyI.UnitL
        Me.LAB_L11.Text = MyI.UnitL
        Me.LAB_L12.Text = MyI.UnitL
        Me.LAB_L13.Text = MyI.UnitL
        Me.LAB_L14.Text = MyI.UnitL
        Me.LAB_L15.Text = MyI.UnitL
        Me.LAB_L16.Text = MyI.UnitL
        Me.LAB_L17.Text = MyI.UnitL
        Me.LAB_L18.Text = MyI.UnitL
        Me.LAB_L19.Text = MyI.UnitL
        Me.LAB_L21.Text = MyI.UnitL
        Me.LAB_L20.Text = MyI.UnitL
        Me.LAB_L22.Text = MyI.UnitL
        Me.LAB_L23.Text = MyI.UnitL
    End Sub
    Private Sub CBX_BreakwaterType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_BreakwaterType.SelectedIndexChanged
        ' The combo index is zero-based while the breakwater type is one-based, so index 0 becomes
        ' type 1.
        UpdateBreakwaterType(CBX_BreakwaterType.SelectedIndex + 1)
    End Sub
    ''' <summary>
    ''' Rebuilds the tab control so it holds only the page for the chosen layer count, picking the
    ''' revetment variant when CHK_IsRevetment is checked. The flat berm group appears only for type
    ''' 3, and the front slope group for types 2 and 3. Any other value leaves no tab page and hides
    ''' both groups.
    ''' </summary>
    Private Sub UpdateBreakwaterType(ByRef SelectedTypeIndex As Integer)
        Dim Height1 As Boolean = False
        Dim Height2 As Boolean = False
        TBC.TabPages.Clear()

        Select Case SelectedTypeIndex
            Case 1
                '1 Layer
                If Me.CHK_IsRevetment.Checked Then
                    TBC.TabPages.Add(Me.TabPage4)
                Else
                    TBC.TabPages.Add(Me.TabPage1)
                End If


            Case 2
                '2 Layer
                Height2 = True
                If Me.CHK_IsRevetment.Checked Then
                    TBC.TabPages.Add(Me.TabPage6)
                Else
                    TBC.TabPages.Add(Me.TabPage3)

                End If


            Case 3
                '3 Layer
                Height1 = True
                Height2 = True
                If Me.CHK_IsRevetment.Checked = False Then
                    TBC.TabPages.Add(Me.TabPage2)
                Else
                    TBC.TabPages.Add(Me.TabPage5)
                End If
        End Select
        Me.GRB_FLAT_BERM.Visible = Height1
        Me.GRB_FRONT_SLOPE.Visible = Height2
    End Sub
    Private Sub CHK_UseFilterLayer_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_UseFilterLayer.CheckedChanged
        CBX_FilterSoil.Visible = CHK_UseFilterLayer.Checked
        PAN_FILTER.Visible = CHK_UseFilterLayer.Checked
    End Sub
    ''' <summary>
    ''' Lists the six fixed armor names, then the soil names from project index 1 on; soil 0 is
    ''' skipped. List position 6 is therefore soil 1, position 7 is soil 2, and so on.
    ''' </summary>
    Private Sub UpdateSoilList(ByRef c As ComboBox, ByRef L As List(Of Soil))
        c.Items.Clear()
        c.Items.Add("Concrete block")
        c.Items.Add("Tripods")
        c.Items.Add("Rocks")
        c.Items.Add("Rip rap")
        c.Items.Add("Quarried rock")
        c.Items.Add("Tetrapod")


        SoilStartIndex = c.Items.Count

        For i As Integer = 1 To L.Count - 1
            c.Items.Add(L.Item(i).Name)
        Next
    End Sub
    ''' <summary>
    ''' Same list as UpdateSoilList, for the grid's material column, so grid and combo positions map
    ''' to materials the same way.
    ''' </summary>
    Private Sub UpdateSoilListColumn(ByRef c As DataGridViewComboBoxColumn, ByRef L As List(Of Soil))
        c.Items.Clear()
        c.Items.Add("Concrete block")
        c.Items.Add("Tripods")
        c.Items.Add("Rocks")
        c.Items.Add("Rip rap")
        c.Items.Add("Quarried rock")
        c.Items.Add("Tetrapod")
        SoilStartIndex = c.Items.Count

        For i As Integer = 1 To L.Count - 1
            c.Items.Add(L.Item(i).Name)
        Next
    End Sub
    Private Sub CBX_RT_Wall_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_RT_Wall.SelectedIndexChanged
        ' Any existing section hides the dimension panel; only the new-section entry (index 0)
        ' lets the user enter wall dimensions.
        If CBX_RT_Wall.SelectedIndex > 0 Then
            PAN_RT_DIM.Visible = False
        Else
            PAN_RT_DIM.Visible = True
        End If
    End Sub
    Private Sub CBX_TOP_EL_ARMOR_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_TOP_EL_ARMOR.SelectedIndexChanged
        Select Case CBX_TOP_EL_ARMOR.SelectedIndex
            Case 0
                PAN_R_yDIFF.Visible = True
                PAN_R_EL.Visible = False

            Case 1
                PAN_R_yDIFF.Visible = False
                PAN_R_EL.Visible = True

        End Select
    End Sub

    ''' <summary>
    ''' By the assignments below, index 1 ends up showing PAN_HR_offset and index 2 shows
    ''' PAN_HR_User; index 0 or no selection hides both panels.
    ''' </summary>
    Private Sub CBX_HarborSide_SurfaceMode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_HarborSide_SurfaceMode.SelectedIndexChanged
        Dim OffsetMode As Boolean = False
        Dim UserMode As Boolean = False

        Select Case CBX_HarborSide_SurfaceMode.SelectedIndex
            Case 0
                'none
            Case 2
                'user bounding line
                OffsetMode = True
            Case 1
                'floor offset
                UserMode = True
        End Select
        PAN_HR_User.Visible = OffsetMode
        PAN_HR_offset.Visible = UserMode
    End Sub
    ''' <summary>
    ''' Returns the list position for a material. A tag that resolves to soil S &gt; 0 gives
    ''' SoilStartIndex + S - 1; for example, soil 2 gives 6 + 2 - 1 = 7. Otherwise it falls back to
    ''' the fixed armor entry ArmorType - 1, so ArmorType 5 selects position 4 ("Quarried rock").
    ''' ArmorType 0 or less selects position 0.
    ''' </summary>
    Private Function SelectCBXSoilMaterialBreakwater(ByRef ArmorType As Integer, ByRef L As List(Of Soil), ByRef soil_tag As String) As Integer
        Dim S As Integer = Soil.ReturnSoilIndexFromTag(L, soil_tag)
        If S > 0 Then
            Return SoilStartIndex + S - 1
        End If
        Return Math.Max(ArmorType, 1) - 1
    End Function
    ''' <summary>
    ''' Inverse of SelectCBXSoilMaterialBreakwater for soils. A fixed armor entry, or no selection
    ''' (-1), gives -1; position 7 gives 7 - 6 + 1 = soil 2.
    ''' </summary>
    Private Function GetCBXSoilMaterialBreakwater(ByRef C As ComboBox) As Integer
        Dim L As Integer = C.SelectedIndex
        If L < SoilStartIndex Then
            Return -1
        Else
            Return L - SoilStartIndex + 1
        End If
    End Function


    Private Sub UpdateFRM(ByRef o As EmbankmentTemplate)
        Me.TXT_EL.Text = o.TOP_EL
        Me.TXT_WallTopEL.Text = o.WallTopEL
        Me.TXT_FrontSlopeHV.Text = o.FrontSlope_H_V
        Me.TXT_FlatBermWidth.Text = o.BermLengthFlat
        Me.TXT_FlatBermEL.Text = o.BermFlat_Elevation
        Me.TXT_Name.Text = o.NAME
        Me.TXT_ROCK_EL.Text = o.TOP_ROCK_UserElevation
        Me.TXT_ROCK_OFFSET.Text = o.TOP_ROCK_ELEVATION_OFFSET
        TXT_RT_BaseT.Text = o.Wall_BaseThick
        TXT_RT_BaseWidth.Text = o.WALL_BaseLength
        TXT_RT_stem.Text = o.WALL_Thick
        TXT_RT_Wall_H.Text = o.Wall_Height
        TXT_SLOPE_L_H.Text = o.SLOPE_LEFT_H
        TXT_SLOPE_L_V.Text = o.SLOPE_LEFT_V
        TXT_SLOPE_R_H.Text = o.SLOPE_RIGHT_H
        TXT_SLOPE_R_V.Text = o.SLOPE_RIGHT_V
        TXT_EXT_L.Text = o.TOE_CORE_EXTENSION
        TXT_EXT_H.Text = o.TOE_CORE_HEIGHT
        TXT_TOE_H.Text = o.TOE_BERM_HEIGHT
        TXT_TOE_B.Text = o.TOE_BERM_WIDTH
        TXT_TOE_BERM_SLOPE.Text = o.TOE_BERM_SLOPE
        TXT_Subgrade.Text = o.SubgradeElevation
        CBX_SubgradeMode.SelectedIndex = o.SubGradeElevationMode
        TXT_Width.Text = o.TOP_WIDTH
        TXT_Name.Text = o.NAME
        CBX_HarborSide_SurfaceMode.SelectedIndex = o.HarborSide_SurfaceMode
        TXT_HarborSide_DepthBelowRoadway.Text = o.HarborSide_DepthBelowRoadway
        TXT_HarborSide_SurfaceEL.Text = o.HarborSide_SurfaceEL

        CHK_UseFilterLayer.Checked = o.UseFilterLayer
        TXT_FilterT.Text = o.FilterLayer.Thickness
        CBX_TOP_EL_ARMOR.SelectedIndex = o.TOP_ROCK_ARMOR_ELEVATION_TYPE
        ' The numbers 5, 3 and 4 are only fallback armor entries, used when the stored tag matches
        ' no soil.
        CBX_SOIL_TYPE.SelectedIndex = SelectCBXSoilMaterialBreakwater(5, LSOIL, o.SOIL_TAG_CORE)
        CBX_FilterSoil.SelectedIndex = SelectCBXSoilMaterialBreakwater(3, LSOIL, o.FilterLayer.SOIL_TAG)
        CBX_ToeBermMaterial.SelectedIndex = SelectCBXSoilMaterialBreakwater(4, LSOIL, o.SOIL_TAG_TOE_BERM)

        ' Setting this fires UpdateBreakwaterType before CHK_IsRevetment below holds the
        ' template's value. Math.Max keeps a TYPE of 0 from producing index -1.
        CBX_BreakwaterType.SelectedIndex = Math.Max(o.TYPE - 1, 0)
        CBX_RT_Wall.SelectedIndex = o.RT_WallIndex + 1

        CHK_IsRevetment.Checked = o.IsRevetment
        ' Called again after the revetment flag is set, so the tab page matches both the type and
        ' the revetment choice.
        UpdateBreakwaterType(CBX_BreakwaterType.SelectedIndex + 1)
        CHK_UseWall.Checked = o.UseRTwall
        ' Set explicitly because CHK_UseWall's handler listens to Click, which a programmatic
        ' Checked change does not raise.
        GRB_CROWN_WALL.Visible = CHK_UseWall.Checked
        GroupBox6.Visible = CHK_UseWall.Checked

        UpdateArmorDGV(o.ArmorLayers, DGV_ARMORS)
        CHK_ExtendCoreRight.Checked = o.SPECIFY_CORE_EXTENSION_RIGHT
        CHK_ToeRight.Checked = o.SPECIFY_TOE_ON_RIGHT
        TXT_CORE_R_H.Text = o.TOE_CORE_HEIGHT_RIGHT
        TXT_CORE_R_L.Text = o.TOE_CORE_EXTENSION_RIGHT
    End Sub
    Private Sub GetFRM(ByRef o As EmbankmentTemplate)
        o.TOP_EL = TXT_EL.Text
        o.WallTopEL = TXT_WallTopEL.Text
        o.FrontSlope_H_V = TXT_FrontSlopeHV.Text
        o.BermLengthFlat = TXT_FlatBermWidth.Text
        o.BermFlat_Elevation = TXT_FlatBermEL.Text
        o.NAME = Me.TXT_Name.Text
        o.TOP_ROCK_UserElevation = TXT_ROCK_EL.Text
        o.TOP_ROCK_ELEVATION_OFFSET = TXT_ROCK_OFFSET.Text
        o.Wall_BaseThick = TXT_RT_BaseT.Text
        o.WALL_BaseLength = TXT_RT_BaseWidth.Text
        o.WALL_Thick = TXT_RT_stem.Text
        o.Wall_Height = TXT_RT_Wall_H.Text
        o.SLOPE_LEFT_H = TXT_SLOPE_L_H.Text
        o.SLOPE_LEFT_V = TXT_SLOPE_L_V.Text
        o.SLOPE_RIGHT_H = TXT_SLOPE_R_H.Text
        o.SLOPE_RIGHT_V = TXT_SLOPE_R_V.Text
        o.TOE_CORE_EXTENSION = TXT_EXT_L.Text
        o.TOE_CORE_HEIGHT = TXT_EXT_H.Text
        o.TOE_BERM_HEIGHT = TXT_TOE_H.Text
        o.TOE_BERM_WIDTH = TXT_TOE_B.Text
        o.HarborSide_SurfaceMode = CBX_HarborSide_SurfaceMode.SelectedIndex
        o.HarborSide_DepthBelowRoadway = TXT_HarborSide_DepthBelowRoadway.Text
        o.HarborSide_SurfaceEL = TXT_HarborSide_SurfaceEL.Text
        o.UseFilterLayer = CHK_UseFilterLayer.Checked
        o.FilterLayer.Thickness = TXT_FilterT.Text
        o.TOP_ROCK_ARMOR_ELEVATION_TYPE = CBX_TOP_EL_ARMOR.SelectedIndex
        ' Values from GetCBXSoilMaterialBreakwater are either -1 or at least 1, so the "> 0" test
        ' here and the "< 0" tests below separate the same two cases.
        o.SOIL_INDEX = GetCBXSoilMaterialBreakwater(CBX_SOIL_TYPE)
        o.TOP_WIDTH = TXT_Width.Text
        o.TOE_BERM_SLOPE = TXT_TOE_BERM_SLOPE.Text
        If o.SOIL_INDEX > 0 Then
            o.SOIL_TAG_CORE = LSOIL.Item(o.SOIL_INDEX).TAG
        Else
            o.SOIL_TAG_CORE = ""
        End If
        o.FilterLayer.SOIL_Index = GetCBXSoilMaterialBreakwater(CBX_FilterSoil)
        If o.FilterLayer.SOIL_Index < 0 Then
            o.FilterLayer.SOIL_TAG = ""
        Else
            o.FilterLayer.SOIL_TAG = LSOIL.Item(o.FilterLayer.SOIL_Index).TAG
        End If
        o.UseRTwall = CHK_UseWall.Checked
        Dim L As Integer = GetCBXSoilMaterialBreakwater(CBX_ToeBermMaterial)
        If L < 0 Then
            o.SOIL_TAG_TOE_BERM = ""
        Else
            o.SOIL_TAG_TOE_BERM = LSOIL.Item(L).TAG
        End If

        ' UseWall and UseRTwall are kept equal.
        o.UseWall = o.UseRTwall
        o.IsRevetment = CHK_IsRevetment.Checked
        ' Reverses the zero-based combo index; with no selection (-1) the type still becomes 1.
        o.TYPE = Math.Max(CBX_BreakwaterType.SelectedIndex + 1, 1)
        o.RT_WallIndex = CBX_RT_Wall.SelectedIndex - 1
        o.SubgradeElevation = TXT_Subgrade.Text
        o.SubGradeElevationMode = CBX_SubgradeMode.SelectedIndex
        o.SPECIFY_CORE_EXTENSION_RIGHT = CHK_ExtendCoreRight.Checked
        o.SPECIFY_TOE_ON_RIGHT = CHK_ToeRight.Checked
        o.TOE_CORE_HEIGHT_RIGHT = TXT_CORE_R_H.Text
        o.TOE_CORE_EXTENSION_RIGHT = TXT_CORE_R_L.Text
    End Sub

    ''' <summary>
    ''' Rows are added in list order, so grid row i always shows ArmorLayers(i). The delete,
    ''' validate and edit handlers depend on that match.
    ''' </summary>
    Private Sub UpdateArmorDGV(ByRef L As List(Of ArmorLayer), ByRef D As DataGridView)
        D.Rows.Clear()
        Dim iROW As Integer = -1
        For Each o In L
            D.Rows.Add()
            iROW += 1
            UpdateArmorDGVrow(o, D, iROW)
        Next
    End Sub
    Private Sub UpdateArmorDGVrow(ByRef o As ArmorLayer, ByRef D As DataGridView, ByRef iROW As Integer)
        D.Item(0, iROW).Value = o.Thickness
        ' COL_Extends items are offset by one from Side, so Side -1 shows item 0; CellValidating
        ' subtracts the one again.
        D.Item(1, iROW).Value = COL_Extends.Items.Item(o.Side + 1)
        Dim i As Integer = SelectCBXSoilMaterialBreakwater(o.ArmorType, LSOIL, o.SOIL_TAG)
        ' Keeps the material position from going below 0 before it indexes the column items.
        i = Math.Max(i, 0)
        D.Item(2, iROW).Value = COL_MAT.Items.Item(i)
        ' Column 3 is the edit button that DGV_ARMORS_CellContentClick responds to.
        D.Item(3, iROW).Value = "Edit"

    End Sub


    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetVals = True

        ' Hiding ends ShowDialog in the constructor, which then reads GetVals.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor discards the edits.
        Me.Hide()
    End Sub

    Private Sub BTN_ADD_ARMOR_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ADD_ARMOR.Click
        Dim O As New ArmorLayer
        Dim D As Double = 5
        ' Default thickness is 5, or 1.5 when UnitSystem is above 1. ArmorType 4 with no soil tag
        ' falls back to list position 3 ("Rip rap"), and Side 0 shows COL_Extends item 1.
        If Project3D.GeneralInfo.UnitSystem > 1 Then D = 1.5
        O.Thickness = D
        O.ArmorType = 4
        O.Side = 0
        ' The layer and its grid row are appended together, so row and list positions stay
        ' matched.
        B.ArmorLayers.Add(O)
        DGV_ARMORS.Rows.Add()
        UpdateArmorDGVrow(O, DGV_ARMORS, DGV_ARMORS.Rows.Count - 1)
    End Sub

    Private Sub BTN_GEN_DEF_Click(sender As System.Object, e As System.EventArgs) Handles BTN_GEN_DEF.Click
        ' Replaces the clone's armor layers and then rebuilds the whole grid from them.
        B.SetDefaultArmorLayers(Project3D.GeneralInfo)
        UpdateArmorDGV(B.ArmorLayers, DGV_ARMORS)
    End Sub


    Private Sub DGV_ArmorsDeletingRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGV_ARMORS.UserDeletingRow
        Dim iROW As Integer = e.Row.Index
        If iROW < 0 Then Exit Sub
        Try
            ' Removes the matching layer before the grid removes the row. Errors are ignored, so a
            ' row without a layer can still be deleted.
            B.ArmorLayers.RemoveAt(iROW)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGV_CellValidating(sender As System.Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV_ARMORS.CellValidating
        Dim iRow As Integer = e.RowIndex
        If iRow < 0 Then Exit Sub
        ' Rows past the list, such as the grid's new-row placeholder, have no layer to update.
        If iRow >= B.ArmorLayers.Count Then Exit Sub
        Try
            Dim ARM As ArmorLayer = B.ArmorLayers.Item(iRow)
            Select Case e.ColumnIndex
                Case 0
                    ' Cancelling keeps the cell in edit mode until the text parses as a number.
                    If Not Double.TryParse(e.FormattedValue, ARM.Thickness) Then
                        e.Cancel = True
                    End If
                Case 1
                    Dim i As Integer = COL_Extends.Items.IndexOf(e.FormattedValue)
                    ' An unmatched value gives IndexOf -1, so Side becomes -2.
                    ARM.Side = i - 1

                Case 2
                    Dim i As Integer = COL_MAT.Items.IndexOf(e.FormattedValue)
                    ' Fixed armor entries set the armor type as position + 1 (for example "Rocks"
                    ' at position 2 gives type 3) and clear the soil link. A soil entry at
                    ' position 7 stores soil index 2 and that soil's tag from LSOIL.
                    If i < SoilStartIndex Then
                        ARM.ArmorType = i + 1
                        ARM.SOIL_TAG = ""
                        ARM.SOIL_Index = -1
                    Else
                        Dim L As Integer = i - SoilStartIndex + 1
                        ARM.SOIL_Index = L
                        ARM.SOIL_TAG = LSOIL.Item(ARM.SOIL_Index).TAG
                    End If


            End Select
        Catch ex As Exception
            ' Any failure, such as a soil index outside LSOIL, rejects the edit instead of letting
            ' it through.
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Index 1 shows the panel for entering a subgrade elevation; index 0 hides it.
    ''' </summary>
    Private Sub CBX_SubgradeMode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_SubgradeMode.SelectedIndexChanged
        Select Case CBX_SubgradeMode.SelectedIndex
            Case 0
                PAN_SUBGRADE.Visible = False
            Case 1
                PAN_SUBGRADE.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Handles Click, not CheckedChanged, so it reacts only to the user. UpdateFRM sets the same
    ''' visibility itself.
    ''' </summary>
    Private Sub CHK_UseWall_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_UseWall.Click
        GRB_CROWN_WALL.Visible = CHK_UseWall.Checked
        GroupBox6.Visible = CHK_UseWall.Checked
        If CHK_UseWall.Checked = False Then
            ' Index 0 is "none"; its own handler then hides both harbor-side panels.
            CBX_HarborSide_SurfaceMode.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Hides GroupBox2, GroupBox7 and GRB_TOE_RIGHT while the template is a revetment.
    ''' </summary>
    Private Sub CHK_IsRevetment_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_IsRevetment.CheckedChanged
        If CHK_IsRevetment.Checked Then
            GroupBox2.Visible = False
            GroupBox7.Visible = False
            GRB_TOE_RIGHT.Visible = False

        Else
            GroupBox2.Visible = True
            GroupBox7.Visible = True
            GRB_TOE_RIGHT.Visible = True
        End If
    End Sub

    Private Sub CHK_IsRevetment_Click(sender As Object, e As System.EventArgs) Handles CHK_IsRevetment.Click
        ' Rebuilds the tabs so the revetment or non-revetment page for the current type is shown.
        UpdateBreakwaterType(CBX_BreakwaterType.SelectedIndex + 1)
        If Me.CHK_IsRevetment.Checked Then
            Me.CBX_HarborSide_SurfaceMode.SelectedIndex = 0
        End If
    End Sub

    Private Sub DGV_ARMORS_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_ARMORS.CellContentClick
        Dim iROW As Integer = e.RowIndex
        If iROW < 0 Then Exit Sub
        If iROW >= B.ArmorLayers.Count Then Exit Sub
        Dim iCOL As Integer = e.ColumnIndex
        Select Case iCOL
            Case 3
                ' Constructs the advanced editor for this row's layer. The empty With block adds
                ' nothing, so any effect comes from the form's constructor.
                With New FRM_ArmorLayerAdvaned(B.ArmorLayers(iROW))
                End With
        End Select

    End Sub


    Private Sub CHK_ExtendCoreRight_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ExtendCoreRight.CheckedChanged
        ' The right-side core extension inputs are shown only while the option is checked.
        PAN_CORE_RIGHT.Visible = CHK_ExtendCoreRight.Checked
    End Sub
End Class
End Namespace
