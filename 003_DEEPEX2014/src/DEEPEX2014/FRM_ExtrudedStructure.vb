' Runs a modal dialog that edits one extruded structure. The editing constructor copies the
' structure into the controls through UpdateFRM and shows the form. If OK validated the input, it
' writes the values back through GetFRM, recolours every structure, and can also regenerate walls
' and run a damage assessment. The field ext refers to the same structure, so grid edits, colour
' picks, class-profile edits and limit generation change it at once, and Cancel does not undo
' them. ExtWallMatCritIndex holds a material choice that stays pending until GetFRM pushes it to
' the walls.
Namespace DEEPEX2014
Public Class FRM_ExtrudedStructure
    ''' <summary>
    ''' Set to True only by BTNOk_Click after every numeric box parses; the editing constructor
    ''' reads it after ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Base elevation captured at load, written back into TXT_BaseEL whenever moving the base is
    ''' switched off.
    ''' </summary>
    Dim OriginalEL As Double
    ''' <summary>
    ''' Pending critical-material index; GetFRM compares it with the structure's value to decide
    ''' whether all walls must be updated.
    ''' </summary>
    Dim ExtWallMatCritIndex As Integer
    Dim P3 As Project3D_Deep
    Dim ext As ExtrudedStructure
    Dim MyIndx As Integer

    ''' <summary>
    ''' Builds the controls and registers them in the XML document only; no structure is loaded, so
    ''' P3 and ext stay Nothing.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call InitFormLocale(Me)
        Call AddControlFormToXml(Me, xDoc, node)



    End Sub

    ''' <summary>
    ''' The editing entry point: o must be an ExtrudedStructure for UpdateFRM and GetFRM to bind,
    ''' and this constructor blocks on ShowDialog until OK or Cancel hides the form.
    ''' </summary>
    Public Sub New(ByRef o As Object, ByRef Indx As Object)
        InitializeComponent()
        Call InitFormLocale(Me)
        P3 = Project3D
        Call Update_DesignSectionList(CBX_DSindex, P3.DesignSections)
        Call UpdateFormUnits(P3.GeneralInfo)
        Call Update_DesignSectionList(CBX_DSindex, P3.DesignSections)
        ' UpdateFRM also clamps the structure's DSindex and stores the structure in ext, which the
        ' button and grid handlers depend on.
        Call UpdateFRM(o, P3)

        ' Stored before ShowDialog so BTN_ViewDamageResults_Click can use it while the dialog is
        ' open.
        MyIndx = Indx

        Me.ShowDialog()

        If GetVals Then
            Call GetFRM(o)
            ' Runs after GetFRM so the colouring works on the updated values, including
            ' ExtrudedStructure.qMax, which GetFRM may have raised.
            Call ExtrudedStructure.SetColoringAllTrianglesForAll(Project3D.ExtrudedStructures, Project3D.GeneralInfo)
            If CHK_RegenWalls.Checked = True Then
                For Each ES As ExtrudedStructure In Project3D.ExtrudedStructures
                    ' Each structure is regenerated in its own Try, so a failure on one is
                    ' swallowed and the loop continues with the rest.
                    Try
                        Call ES.GenerateExtudedWalls(Project3D.GeneralInfo)  'RECALCULATE WALLS AS WELL
                    Catch ex As Exception
                    End Try

                Next
            End If
            If CHK_PERFORM_DAMAGE.Checked = True Then
                ' The assessment runs on the structure as just saved, and its results are then
                ' opened with the same index.
                Call PerformDamageAssesment(o, Indx)

                Dim A As New FRM_BuildingDamageResults(o, Indx, False)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Copies unit strings from the project info onto the labels; the values in the boxes are shown
    ''' as stored, with no conversion.
    ''' </summary>
    Private Sub UpdateFormUnits(ByRef MyI As ProjectInformation)
        LAB_G1.Text = MyI.UnitgMat
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_S1.Text = MyI.UnitS
        LAB_S2.Text = MyI.UnitS
        LAB_S3.Text = MyI.UnitS
        LAB_S4.Text = MyI.UnitS
        LAB_L8.Text = MyI.UnitL
    End Sub


    ''' <summary>
    ''' Loads every editable value into the controls; it writes to the structure only when it clamps
    ''' DSindex.
    ''' </summary>
    Private Sub UpdateFRM(ByRef e As ExtrudedStructure, ByRef p3 As Project3D_Deep)

        TXT_Name.Text = e.Name
        TXT_GoogleID.Text = e.GoogleID
        TXT_Hfloor.Text = e.Hfloor
        TXT_BasementH.Text = e.BasementH
        TXT_qDL.Text = e.qDL
        TXT_qLL.Text = e.qLL
        TXT_TopEL.Text = e.TopEL
        TXT_BaseEL.Text = e.BaseEL
        OriginalEL = e.BaseEL
        TXT_Twall.Text = e.tWall
        TXT_gWall.Text = e.gWall
        TXT_Tslab.Text = e.Tslab
        CHK_FOOTING_PRESSURE_USER.Checked = e.UseUserSpecifiedFootingPressure
        CHK_USER_PRESS_TRIANGLES.Checked = e.UseUserSpecifiedSlabPressure
        TXT_qFOOT.Text = e.qFOOT
        TXT_qSLAB.Text = e.qSLAB
        ExtWallMatCritIndex = e.ExtWallCritMatIndex
        CBX_BuildingType.SelectedIndex = e.BuildingType
        CBX_DamageMode.SelectedIndex = e.DamageAnalysisMode
        ' Clamps into the design-section range, e.g. DSindex 5 with upper bound 2 becomes 2, and
        ' -1 becomes 0; the clamped value stays on the structure even if the dialog is cancelled.
        e.DSindex = Math.Min(e.DSindex, p3.DesignSections.GetUpperBound(0))
        e.DSindex = Math.Max(e.DSindex, 0)
        CBX_DSindex.SelectedIndex = e.DSindex
        TXT_eCrit.Text = e.eCrit
        Call UpdateBuildingDamageClassProfiles(CBX_BuildingClassProfile, p3.BuildingDamageClassProfiles)
        ' Combo item 0 is "Not selected", so profile index -1 maps to item 0 and profile 0 maps to
        ' item 1.
        CBX_BuildingClassProfile.SelectedIndex = e.CategoryScore.UseProfile + 1
        TXT_OverallScore.Text = e.CategoryScore.OverallScore
        TXT_InitialScore.Text = e.CategoryScore.InitialDamageScore

        ' Unit system 1 labels the settlement column in inches; any other value uses millimetres.
        Select Case p3.GeneralInfo.UnitSystem
            Case 1
                COL_MaxSettlement.HeaderText = COL_MaxSettlement.HeaderText & " (inch)"
            Case Else
                COL_MaxSettlement.HeaderText = COL_MaxSettlement.HeaderText & " (mm)"
        End Select
        Call UpdateDGVbasicLimits(DGV_BASICS, e.BasicDisplacementLimits)
        Call UpdateDGVstrainLimits(DGV_STRAINS, e.StrainActionLimits)
        ext = e
    End Sub
    ''' <summary>
    ''' Writes the controls back to e; it relies on BTNOk_Click having checked that each converted
    ''' box parses.
    ''' </summary>
    Private Sub GetFRM(ByRef e As ExtrudedStructure)
        Dim sed As Double
        ' Elevations are shifted by the difference before BaseEL is overwritten, e.g. base 10
        ' typed as 12 gives sed 2, MoveElevations(2), then BaseEL 12.
        If CHK_MOVE_BASE_EL.Checked = True Then
            sed = CType(TXT_BaseEL.Text, Double)
            sed = sed - e.BaseEL
            Call e.MoveElevations(sed)
            e.BaseEL = CType(TXT_BaseEL.Text, Double)

        End If

        e.Name = TXT_Name.Text
        e.Hfloor = CType(TXT_Hfloor.Text, Double)
        e.BasementH = CType(TXT_BasementH.Text, Double)
        e.qDL = CType(TXT_qDL.Text, Double)
        e.qLL = CType(TXT_qLL.Text, Double)
        e.tWall = CType(TXT_Twall.Text, Double)
        e.gWall = CType(TXT_gWall.Text, Double)
        e.Tslab = CType(TXT_Tslab.Text, Double)
        e.qFOOT = CType(TXT_qFOOT.Text, Double)
        e.qSLAB = CType(TXT_qSLAB.Text, Double)
        e.UseUserSpecifiedFootingPressure = CHK_FOOTING_PRESSURE_USER.Checked
        e.UseUserSpecifiedSlabPressure = CHK_USER_PRESS_TRIANGLES.Checked
        e.BuildingType = CBX_BuildingType.SelectedIndex
        e.DamageAnalysisMode = CBX_DamageMode.SelectedIndex
        e.DSindex = CBX_DSindex.SelectedIndex
        e.eCrit = CType(TXT_eCrit.Text, Double)
        ' A SelectedIndex of -1 keeps the stored profile; item 0 stores -1, meaning no profile.
        If CBX_BuildingClassProfile.SelectedIndex >= 0 Then
            e.CategoryScore.UseProfile = CBX_BuildingClassProfile.SelectedIndex - 1
        End If
        e.CategoryScore.OverallScore = CDbl(TXT_OverallScore.Text)
        e.CategoryScore.InitialDamageScore = CDbl(TXT_InitialScore.Text)
        ' Walls get the new material index and eCrit only when the material changed; editing
        ' TXT_eCrit alone leaves each wall's eCrit as it was.
        If ExtWallMatCritIndex <> e.ExtWallCritMatIndex Then
            'update all
            For Each W As ExtrudedWall In e.Walls

                W.MatCritIndex = ExtWallMatCritIndex
                W.eCrit = e.eCrit
            Next

        End If
        e.ExtWallCritMatIndex = ExtWallMatCritIndex
        ' qMax is shared by all structures and is only ever raised here, never lowered.
        If e.UseUserSpecifiedFootingPressure Then
            ExtrudedStructure.qMax = Math.Max(ExtrudedStructure.qMax, e.qFOOT)
        End If
        If e.UseUserSpecifiedSlabPressure Then
            ExtrudedStructure.qMax = Math.Max(ExtrudedStructure.qMax, e.qSLAB)
        End If
        If CHK_Recalc.Checked = True Then
            Call e.RecalculateWallLoadsAndElevations(Project3D.GeneralInfo)
        End If
        Call e.SetAverageLocationAndRadius()
        ' ext is the structure loaded in UpdateFRM, so the limit sets edited through the grids and
        ' generated by BTN_GEN_REC_LIMITS end up on e.
        e.BasicDisplacementLimits = ext.BasicDisplacementLimits
        e.StrainActionLimits = ext.StrainActionLimits
    End Sub

    ''' <summary>
    ''' Moves focus to the first box that fails to parse and keeps the dialog open; the base
    ''' elevation is checked only when it is being moved.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim d As Double
        If CHK_MOVE_BASE_EL.Checked = True AndAlso Not Double.TryParse(TXT_BaseEL.Text, d) Then
            TXT_BaseEL.Focus()
            Return
        End If
        For Each T As Control In New Control() {TXT_Hfloor, TXT_BasementH, TXT_qDL, TXT_qLL, TXT_Twall, TXT_gWall, TXT_Tslab, TXT_qFOOT, TXT_qSLAB, TXT_eCrit, TXT_OverallScore, TXT_InitialScore}
            If Not Double.TryParse(T.Text, d) Then
                T.Focus()
                Return
            End If
        Next
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Leaves GetVals False, so the constructor skips GetFRM; in-place edits already made to ext
    ''' and P3 remain.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Wired to Click, so it runs after the tick has toggled; unticking makes the box read-only and
    ''' restores the loaded elevation.
    ''' </summary>
    Private Sub CHK_MOVE_BASE_EL_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_MOVE_BASE_EL.Click
        If CHK_MOVE_BASE_EL.Checked = True Then

            TXT_BaseEL.ReadOnly = False
        Else
            TXT_BaseEL.ReadOnly = True

            TXT_BaseEL.Text = CStr(Me.OriginalEL)
        End If
    End Sub

    Private Sub CHK_FOOTING_PRESSURE_USER_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FOOTING_PRESSURE_USER.CheckedChanged
        PAN_Q_FOOT.Visible = CHK_FOOTING_PRESSURE_USER.Checked
    End Sub

    Private Sub CHK_USER_PRESS_TRIANGLES_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_USER_PRESS_TRIANGLES.CheckedChanged
        PAN_Q_SLAB.Visible = CHK_USER_PRESS_TRIANGLES.Checked
    End Sub


    ''' <summary>
    ''' The design-section panel is shown only for damage mode index 1.
    ''' </summary>
    Private Sub CBX_DamageMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DamageMode.SelectedIndexChanged
        If CBX_DamageMode.SelectedIndex = 1 Then
            PAN_DS.Visible = True
        Else
            PAN_DS.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' The selector gets a copy of the index; on acceptance the index is kept as pending and eCrit
    ''' is filled from that profile, rounded to six decimals.
    ''' </summary>
    Private Sub BTN_BaseCrit_Select_Click(sender As Object, e As EventArgs) Handles BTN_BaseCrit_Select.Click
        Dim mi As Integer = ExtWallMatCritIndex
        Dim ff As New FRM_CriticalCrackStrainProfile(mi)
        If ff.getVals Then
            ExtWallMatCritIndex = mi
            Dim e0 As Double = CriticalCrackingStrainProfile.Get_eCritical(CriticalCrackingStrainProfiles, mi)
            TXT_eCrit.Text = Math.Round(e0, 6)
        End If

    End Sub

    ''' <summary>
    ''' Builds a calculator using the global damage methods, passes one terrain model per stage
    ''' settlement in stage order, and calculates for this structure only.
    ''' </summary>
    Private Sub PerformDamageAssesment(ByRef e As ExtrudedStructure, ByRef BuildingIndx As Integer)

        Dim BC As New BuildingDamageCalculator
        BC.DamageMethods.Clear()
        BC.DamageMethods.AddRange(BuildingDamageCalc.DamageMethods)
        Dim myT As New List(Of ValriLix.Dtm.sDtm)
        For Each ST As StageGlobalSettlement In GlobalSettlements3D.StageSettl
            myT.Add(ST.ReturnDTM)
        Next
        Call BC.CalculateSingleExtrudedStructure(e, Project3D.DesignSections, GlobalSettlements3D, Project3D.WallPerimeters, Project3D, myT, BuildingIndx)
    End Sub

    ''' <summary>
    ''' Replaces three project-wide profile sets with presets at once, affecting every structure;
    ''' refilling the combo clears its current selection.
    ''' </summary>
    Private Sub BTN_AttikoMetroStandards_Click(sender As Object, e As EventArgs) Handles BTN_AttikoMetroStandards.Click
        P3.BuildingDamageClassProfiles.Clear()
        P3.BuildingDamageClassProfiles = BuildingDamageClassProfile.SetAttikoMetro
        Call UpdateBuildingDamageClassProfiles(CBX_BuildingClassProfile, P3.BuildingDamageClassProfiles)
        P3.BuildingScoreDisplacementLimitProfiles.Clear()
        P3.BuildingScoreDisplacementLimitProfiles = BuildingScoreDisplacementLimitProfile.SetAttikoMetroRecommendations(P3.GeneralInfo.UnitSystem)
        P3.StrainRecommendationMonitoringCategoryLists = StrainRecommendationMonitoringCategoryList.SetAttikoMetroSets
    End Sub

    ''' <summary>
    ''' Puts "Not selected" first and then the descriptions in list order, so combo index equals
    ''' list index plus one.
    ''' </summary>
    Private Sub UpdateBuildingDamageClassProfiles(ByRef c As ComboBox, ByRef L As List(Of BuildingDamageClassProfile))
        Call c.Items.Clear()
        Call c.Items.Add("Not selected")
        For Each B3 As BuildingDamageClassProfile In L
            Call c.Items.Add(B3.Description)
        Next

    End Sub

    ''' <summary>
    ''' Needs a real profile selected; the scores that parse are saved to ext first, so the editor
    ''' starts from what is typed, and the edited scores are shown again on acceptance.
    ''' </summary>
    Private Sub BTN_EditBuildingClass_Click(sender As Object, e As EventArgs) Handles BTN_EditBuildingClass.Click
        If CBX_BuildingClassProfile.SelectedIndex <= 0 Then Return
        ext.CategoryScore.UseProfile = CBX_BuildingClassProfile.SelectedIndex - 1
        Dim Score As Double
        If Double.TryParse(TXT_OverallScore.Text, Score) Then ext.CategoryScore.OverallScore = Score
        If Double.TryParse(TXT_InitialScore.Text, Score) Then ext.CategoryScore.InitialDamageScore = Score
        Dim Form1 As FRM_BuildingDamageClassProfile
        Dim NewBuildingTypr As Integer

        NewBuildingTypr = CBX_BuildingType.SelectedIndex
        Dim originalList As Integer = ext.CategoryScore.UseProfile
        Form1 = New FRM_BuildingDamageClassProfile(ext.CategoryScore, P3.BuildingDamageClassProfiles(originalList), NewBuildingTypr)
        If Form1.GetVals Then
            TXT_OverallScore.Text = ext.CategoryScore.OverallScore
            TXT_InitialScore.Text = ext.CategoryScore.InitialDamageScore
        End If


    End Sub

    ''' <summary>
    ''' Recomputes both limit sets in place from the current scores and building type, then
    ''' refreshes both grids from them.
    ''' </summary>
    Private Sub BTN_GEN_REC_LIMITS_Click(sender As Object, e As EventArgs) Handles BTN_GEN_REC_LIMITS.Click
        Dim Score As Double
        If Double.TryParse(TXT_OverallScore.Text, Score) Then ext.CategoryScore.OverallScore = Score
        If Double.TryParse(TXT_InitialScore.Text, Score) Then ext.CategoryScore.InitialDamageScore = Score
        Call BuildingDamageClassProfileCalculator.SetActionLimits(ext.CategoryScore, CBX_BuildingType.SelectedIndex, ext.BasicDisplacementLimits, ext.StrainActionLimits, P3.BuildingScoreDisplacementLimitProfiles, P3.StrainRecommendationMonitoringCategoryLists)

        Call UpdateDGVbasicLimits(DGV_BASICS, ext.BasicDisplacementLimits)
        Call UpdateDGVstrainLimits(DGV_STRAINS, ext.StrainActionLimits)


    End Sub

    ''' <summary>
    ''' Rebuilds the rows from the limit list in order; percentages are shown times 100, e.g. a
    ''' stored 0.25 appears as 25.
    ''' </summary>
    Private Sub UpdateDGVbasicLimits(ByRef D As DataGridView, ByRef B As BuildingDamageActionLevelLimitSet)
        D.Rows.Clear()
        Dim cnt As Integer = -1
        For Each L As BuildingDamageActionLevelLimit In B.LIMITS
            D.Rows.Add()
            cnt += 1
            D.Item(0, cnt).Value = L.CAT
            D.Item(1, cnt).Value = L.Description
            D.Item(2, cnt).Style.BackColor = L.MyColor
            D.Item(3, cnt).Value = L.PercentMin * 100
            D.Item(4, cnt).Value = L.PercentMax * 100
            D.Item(5, cnt).Value = L.SettlementLimits.ValMin
            D.Item(6, cnt).Value = L.SettlementLimits.ValMax
            D.Item(7, cnt).Value = L.DistortionLimits.ValMin
            D.Item(8, cnt).Value = L.DistortionLimits.ValMax

        Next
    End Sub
    ''' <summary>
    ''' Writes each edited cell straight back to the matching limit; percent columns are divided by
    ''' 100, so typing 25 stores 0.25, and the colour column is ignored.
    ''' </summary>
    Private Sub DGV_Basic_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_BASICS.CellValidating
        Try
            Dim MyRW As Integer = e.RowIndex
            Select Case e.ColumnIndex
                Case 0
                    ext.BasicDisplacementLimits.LIMITS(MyRW).CAT = e.FormattedValue

                Case 1
                    ext.BasicDisplacementLimits.LIMITS(MyRW).Description = e.FormattedValue

                Case 2

                Case 3
                    ext.BasicDisplacementLimits.LIMITS(MyRW).PercentMin = e.FormattedValue
                    ext.BasicDisplacementLimits.LIMITS(MyRW).PercentMin *= 0.01
                Case 4
                    ext.BasicDisplacementLimits.LIMITS(MyRW).PercentMax = e.FormattedValue
                    ext.BasicDisplacementLimits.LIMITS(MyRW).PercentMax *= 0.01
                Case 5
                    ext.BasicDisplacementLimits.LIMITS(MyRW).SettlementLimits.ValMin = e.FormattedValue
                Case 6
                    ext.BasicDisplacementLimits.LIMITS(MyRW).SettlementLimits.ValMax = e.FormattedValue
                Case 7
                    ext.BasicDisplacementLimits.LIMITS(MyRW).DistortionLimits.ValMin = e.FormattedValue
                Case 8
                    ext.BasicDisplacementLimits.LIMITS(MyRW).DistortionLimits.ValMax = e.FormattedValue

            End Select


        Catch ex As Exception
            ' A value that cannot be converted cancels validation, so the cell keeps focus until
            ' it holds a valid entry.
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Fills the strain grid in list order; unlike the basic grid, values are shown unscaled.
    ''' </summary>
    Private Sub UpdateDGVstrainLimits(ByRef D As DataGridView, ByRef B As StrainRecommendationMonitoringCategoryList)
        D.Rows.Clear()
        Dim cnt As Integer = -1
        For Each L As StrainRecommendationMonitoringCategory In B.LIMITS

            D.Rows.Add()
            cnt += 1
            D.Item(0, cnt).Value = L.CAT
            D.Item(1, cnt).Value = L.Description
            D.Item(2, cnt).Style.BackColor = L.MyColor
            D.Item(3, cnt).Value = L.ValMin
            D.Item(4, cnt).Value = L.ValMax

        Next
    End Sub


    ''' <summary>
    ''' Only the strain grid's colour column opens a picker; the chosen colour goes to both the
    ''' limit and the cell.
    ''' </summary>
    Private Sub DGV_STRAINS_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_STRAINS.CellContentClick
        Select Case e.ColumnIndex
            Case 2 'COLOR
                Dim c As New ColorDialog
                If c.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim iii As Integer = e.RowIndex
                    ext.StrainActionLimits.LIMITS(iii).MyColor = c.Color
                    DGV_STRAINS.Item(2, iii).Style.BackColor = c.Color
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Does nothing without a site; it builds a type-3 connector tagged with the ID text and adds
    ''' it only when accepted, so each accepted click adds another connector.
    ''' </summary>
    Private Sub BTN_ConnectSensors_Click(sender As Object, e As EventArgs) Handles BTN_ConnectSensors.Click
        Try

            If MySite Is Nothing Then Exit Sub
            Dim C As New SensorToSupportConnector
            C.SiteID = MySite.Id
            C.TYPE = 3
            C.ITEM_TAG = TXT_GoogleID.Text
            Dim FORME As New FRM_SensorToSupportConnection(C, MySite, P3, C.ITEM_TAG)

            If FORME.GetVals Then
                P3.SensorBuildingConnectors.Add(C)

            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Reuses an existing type-3 connector with the same tag and edits it in place; a new one is
    ''' added to the project only when accepted.
    ''' </summary>
    Private Sub BTN_ConnectTopo_Click(sender As Object, e As EventArgs) Handles BTN_ConnectTopo.Click
        Try
            If MySite Is Nothing Then Exit Sub
            Dim C As TopoPointConnectorContainer = TopoPointConnectorContainer.GetItemForTypeAndTag(TXT_GoogleID.Text, 3, P3.TopoPointConnectionConnectors)
            If C Is Nothing Then
                C = New TopoPointConnectorContainer

                C.SiteID = MySite.Id
                C.TYPE = 3
                C.ITEM_TAG = TXT_GoogleID.Text
                Dim FORME As New FRM_TopoPointConnector(MySite, C)

                If FORME.GetVals Then
                    P3.TopoPointConnectionConnectors.Add(C)

                End If
            Else

                Dim FORME As New FRM_TopoPointConnector(MySite, C)
            End If

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Opens the stored results for this structure and index without recalculating anything.
    ''' </summary>
    Private Sub BTN_ViewDamageResults_Click(sender As Object, e As EventArgs) Handles BTN_ViewDamageResults.Click
        Try
            Dim A As New FRM_BuildingDamageResults(ext, MyIndx, False)
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Regenerates only this structure's walls and reports any error in a message box.
    ''' </summary>
    Private Sub BTN_REGEN_WALLS_Click(sender As Object, e As EventArgs) Handles BTN_REGEN_WALLS.Click
        Try
            Call ext.GenerateExtudedWalls(Project3D.GeneralInfo)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkCancel, ModMain.MyProgName & ": Error Wall Gen")
        End Try

    End Sub

End Class
End Namespace
