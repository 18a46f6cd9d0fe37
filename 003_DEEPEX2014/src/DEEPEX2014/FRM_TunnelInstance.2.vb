' Edits one tunnel instance of the current design section in a modal dialog. The constructor fills
' the grids and combo boxes from the passed instance and from Project3D. Most editing happens on
' copies: Ttemp for rings, fires, trains and line loads, and Val for the tunnel data. If GetVals
' is True once the dialog closes, the code shifts coupled rockbolts, writes Val back, and copies
' the controls into the instance through GetFRM. Stage rows are keyed by MyN, so UpdateStagesToFRM
' and GetStageGrid only read and replace that stage's entries. In them, area rows come first and
' lining rows follow on one shared ModelArea index.
Namespace DEEPEX2014
Partial Public Class FRM_TunnelInstance
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled in GetFRM with a Clone(True) of the instance taken before any field is overwritten,
    ''' so the old active-stage lists can be carried over after GenerateRegions rebuilds the models.
    ''' </summary>
    Friend t1 As New TunnelInstance
    ''' <summary>
    ''' Working copy of the passed instance. GetFRM copies its trains and internal line loads back
    ''' into the real instance.
    ''' </summary>
    Friend Ttemp As New TunnelInstance
    ''' <summary>
    ''' Stays False while the constructor fills the controls and becomes True just before the dialog
    ''' opens, marking the end of initial filling.
    ''' </summary>
    Friend UpdateOnchange As Boolean = False
    ''' <summary>
    ''' Copy of Project3D.TunnelData. The TBM profile combo indexes into Val.TBMPROFILES, and Val
    ''' replaces the project data only on OK.
    ''' </summary>
    Friend Val As New TunnelSegmentSectionHolder
    ''' <summary>
    ''' Runs parallel to COL_TRAIN_NAME.Items: combo entry k belongs to the train section whose tag
    ''' is TrainTgs(k).
    ''' </summary>
    Friend TrainTgs As New List(Of String)
    Friend Sub New(ByRef T As TunnelInstance, ByVal MyN1 As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Call InitFormLocale(Me)

        For Each t3 As TrainSection In Project3D.TrainSections
            ' A blank tag gets a fresh one, so every entry in the train combo has a tag to map
            ' back to.
            If t3.TAG = "" Then t3.TAG = TrainSection.GetNextTag()
            If t3.Name = "" Then t3.Name = ""
            TrainTgs.Add(t3.TAG)
            COL_TRAIN_NAME.Items.Add(t3.Name)
        Next
        Ttemp = T.Clone(False)
        MyN = MyN1
        ' Copied before UpdateFRM, which looks up the instance's TBM profile in Val.TBMPROFILES.
        Val = Project3D.TunnelData.Clone()
        UpdateTBMselection()
        LoadType.UpdateComboBox(COL_LOAD_TYPE)
        UpdateFRM(T)

        Dim ni As Integer = nDesignSection
        ' Stage count, stage columns and fire columns come from the parent design section returned
        ' here, not from nDesignSection itself.
        ni = GetMyDSparent(Project3D.DesignSections, nDesignSection)
        nSTDS = Project3D.DesignSections(ni).GetNumberOfStages
        UpdateStiffnessModeCBX()
        UpdateStageColumns(Project3D.DesignSections(ni))

        'Consolidation
        UpdateDGV_Consolidation(T, DGV_C)

        'Stiffness multiplier
        UpdateDGV_Stiffness(T, DGVS)

        UpdateRingCBX()
        UpdateRingDGV(DGV_RINGS, Ttemp)
        UpdateFireCBX(Project3D.DesignSections(ni))
        UpdateDVGfires(DGV_Fire, Ttemp.FireOptions, Project3D.DesignSections(ni).GetNumberOfStages())
        ' Set only after every grid has been filled.
        UpdateOnchange = True

        ' ShowDialog blocks here. Both buttons only hide the form, so control returns to this line
        ' on OK and on Cancel alike.
        ShowDialog()

        If GetVals = True Then
            ' Must run before GetFRM. It compares the text boxes with T.x and T.z, which GetFRM
            ' overwrites with those same box values.
            checkRockBolts(T)
            Project3D.TunnelData = Val.Clone()
            GetFRM(T)
            ' Each other unlinked design section has every tunnel's StageParam and
            ' ConsolidationParam replaced wholesale with T's lists, covering all stages and not
            ' only MyN.
            If CHK_PassDataOnAllDS.Checked = True Then
                Dim n As Integer = Project3D.DesignSections.GetUpperBound(0)
                For i = 0 To n
                    If i <> ni Then
                        If Project3D.DesignSections(i).LinkToDesignSection = False Then
                            If Project3D.DesignSections(i).TunnelInstances.Count > 0 Then
                                For Each t2 As TunnelInstance In Project3D.DesignSections(i).TunnelInstances
                                    t2.StageParam.Clear()
                                    t2.StageParam.AddRange(TunnelInstanceStageProperties.CloneList(T.StageParam))
                                    t2.ConsolidationParam.Clear()
                                    t2.ConsolidationParam.AddRange(TunnelInstanceStageProperties.CloneList(T.ConsolidationParam))
                                Next
                            End If

                        End If
                    End If

                Next

            End If
        End If
    End Sub
    ''' <summary>
    ''' Shifts support elements coupled to this tunnel by the coordinate change. For example, T.x =
    ''' 10 and TXT_x = 12.5 give dx = 2.5, so each matching element's StartNode.X and MySupport.X
    ''' grow by 2.5. It works on nDesignSection, not its parent, and CDbl throws if a box holds
    ''' non-numeric text.
    ''' </summary>
    Friend Sub checkRockBolts(ByRef T As TunnelInstance)
        Dim dx = CDbl(Me.TXT_x.Text) - T.x
        Dim dz = CDbl(Me.TXT_Z.Text) - T.z
        If dx <> 0.0# Or dz <> 0.0# Then
            Dim result = MsgBox("Adjust coupled rockbolts with tunnel change of coordinates?", MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                For j = 0 To Project3D.DesignSections(nDesignSection).SupportElements.Count - 1
                    ' Coupling is matched by the tunnel's Tag.
                    If Project3D.DesignSections(nDesignSection).SupportElements(j).coupledTunneInstance = T.Tag Then
                        Project3D.DesignSections(nDesignSection).SupportElements(j).StartNode.X += dx
                        Project3D.DesignSections(nDesignSection).SupportElements(j).StartNode.Z += dz
                        Project3D.DesignSections(nDesignSection).SupportElements(j).MySupport.X += dx
                        Project3D.DesignSections(nDesignSection).SupportElements(j).MySupport.Z += dz
                    End If
                Next
            End If


        End If
    End Sub
    ''' <summary>
    ''' Copies the instance into the controls and builds every result grid.
    ''' </summary>
    Private Sub UpdateFRM(ByRef t As TunnelInstance)
        If t.Name = "" Then t.Name = "New tunnel"
        Me.TXT_Name.Text = t.Name
        Me.TXT_x.Text = CStr(t.x)
        Me.TXT_Z.Text = CStr(t.z)
        Me.CBX_waterBoundaries.SelectedIndex = t.WaterBoundaries
        Me.CHK_CalculateCrackWidths.Checked = t.CalculateCrackWidths
        ' ctr keeps the combo index equal to the index in Project3D.TunnelSections, which GetFRM
        ' relies on when it maps SelectedIndex back to a tag.
        Dim ctr = -1
        For Each s1 As TunnelSection In Project3D.TunnelSections

            ctr += 1
            Me.CBX_SECTION.Items.Add(s1.Name)
            If s1.Tag = t.SectionTag Then Me.CBX_SECTION.SelectedIndex = ctr
        Next
        Me.LAB_DX2.Text = Project3D.GeneralInfo.UnitD
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L2.Text = Project3D.GeneralInfo.UnitL
        ' The unit is appended to the existing header text, so each call adds another suffix. The
        ' constructor calls this method once.
        COL_LOAD_OFFSET_Z.HeaderText += " (" & Project3D.GeneralInfo.UnitL & ")"
        COL_LOAD_DIST_WIDTH.HeaderText += " (" & Project3D.GeneralInfo.UnitL & ")"
        COL_LOAD_X.HeaderText += " (" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"

        ' UnitSystem 1 shows gasket offsets in inches; any other value shows millimetres.
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                COL_GASKET_OFF.HeaderText += " (in)"
                LAB_Offset1.Text = "in"
            Case Else
                COL_GASKET_OFF.HeaderText += " (mm)"
                LAB_Offset1.Text = "mm"

        End Select
        Me.CHK_Override_TrackRotatio.Checked = t.SpecifyTrackBaseRotation
        Me.TXT_TrackRotation.Text = CStr(t.UserDefinedTrackBaseRotation)

        UpdateStagesToFRM(t)
        UpdateSegRes(t)

        UpdateDGVcrackwidths(t, DGV_CrackW)
        UpdateGasketRes(t)
        UpdateGasketResBolts(t)
        UpdateErectionBoltRes(t)

        ' Combo entry 0 means no profile, so profile i sits at entry i + 1, and GetFRM subtracts 1
        ' again.
        Dim itbm = TBMprofile.ReturnIndexFromTag(Val.TBMPROFILES, t.TBM_PROFILE_TAG)
        CBX_TBM_Profile.SelectedIndex = itbm + 1
        Me.TXT_GasketRelaxPercent.Text = CStr(t.GasketRelaxationPercent)
        UpdateGasketDGV(DGV_GASKET_OFF, t)
        Call WriteTextBox(t.GasketMaxDXSLS, TXT_Gasket_MaxDX, 0.0#, True)
        Call WriteTextBox(t.MinSegmentOffsetDX, TXT_MinSegmentOffset, 0.0#, True)

        UpdateTrainTrackGrid(DGV, t.Trains)
        UpdateLineLoadGrid(t, DGV_LineLoads)
        UpdateDGVwaterInflows(t, DGV_WATER)
    End Sub
    Private Sub UpdateStiffnessModeCBX()
        COL_STIFFMODE.Items.Add("Use full section")
        COL_STIFFMODE.Items.Add("Specify multiplier")
        COL_STIFFMODE.Items.Add("Moir Wood segmental")

    End Sub
    ''' <summary>
    ''' Builds one area row per section area and one lining row per lining of each controllable
    ''' segment. Column 1 holds the internal pressure, column 2 the flag and column 3 the
    ''' percentage, which stays disabled until the flag is set.
    ''' </summary>
    Private Sub UpdateStagesToFRM(ByRef t As TunnelInstance)
        Dim nareas As Integer

        Me.DGV_areas.Rows.Clear()
        Me.DGV_linings.Rows.Clear()
        'need to determine how many areas there are
        Dim secx As TunnelSection = Nothing
        For i = 0 To Project3D.TunnelSections.Count - 1
            If Project3D.TunnelSections(i).Tag = t.SectionTag Then
                secx = Project3D.TunnelSections(i)
            End If
        Next
        ' If no tunnel section matches the instance's tag, both grids stay empty.
        If secx Is Nothing Then Exit Sub
        For i = 0 To secx.GenericSection.Areas.Count - 1
            DGV_areas.Rows.Add(t.Models(i).Description, CStr(0), CStr(0), "")
            Call DisableDGVcell(DGV_areas, 3, DGV_areas.Rows.Count - 1)
        Next
        nareas = secx.GenericSection.Areas.Count
        Dim nliners = 0
        For i = 0 To secx.GenericSection.ControlableSegmentsEx.Count - 1
            For k = 0 To secx.GenericSection.ControlableSegmentsEx(i).linings.Count - 1
                ' Lining models follow the area models in t.Models, so the first lining uses model
                ' index nareas.
                DGV_linings.Rows.Add(t.Models(nareas + nliners).Description, CStr(0), CStr(0), "")
                nliners += 1
                Call DisableDGVcell(DGV_linings, 3, DGV_linings.Rows.Count - 1)
            Next
        Next
        For i = 0 To t.StageParam.Count - 1
            If t.StageParam(i).MyN = MyN Then
                ' A ModelArea inside the area row range refers to an area. Larger values refer to
                ' a lining: with 3 areas, ModelArea 4 maps to lining row 4 − 3 = 1.
                If t.StageParam(i).ModelArea <= DGV_areas.Rows.Count - 1 Then
                    DGV_areas.Rows(t.StageParam(i).ModelArea).Cells(1).Value = t.StageParam(i).InternalPressure
                    If t.StageParam(i).hasPartialDeactivation = True Then
                        Call ActivateDGVcell(DGV_areas, 3, t.StageParam(i).ModelArea)

                        DGV_areas.Rows(t.StageParam(i).ModelArea).Cells(2).Value = 1
                        DGV_areas.Rows(t.StageParam(i).ModelArea).Cells(3).Value = t.StageParam(i).PercentDeactivation
                    End If
                Else
                    Dim r = t.StageParam(i).ModelArea - DGV_areas.Rows.Count
                    DGV_linings.Rows(r).Cells(1).Value = t.StageParam(i).InternalPressure
                    If t.StageParam(i).hasActivateContraction = True Then
                        Call ActivateDGVcell(DGV_linings, 3, r)
                        DGV_linings.Rows(r).Cells(2).Value = 1
                        ' SoilLossPercent is stored as a fraction and shown ×100, so 0.015
                        ' displays as 1.5. GetStageGrid divides by 100 on the way back.
                        DGV_linings.Rows(r).Cells(3).Value = t.StageParam(i).SoilLossPercent * 100.0#
                    End If

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' The grid is built only when the instance has joint results. Otherwise it is left untouched.
    ''' </summary>
    Private Sub UpdateSegRes(ByRef T As TunnelInstance)
        If T.JointResults.Count > 0 Then
            Dim strArr(,) As String = SegmentalJointResultHolder.GenerateResultsTable(Project3D.GeneralInfo, T.JointResults)
            If strArr Is Nothing Then Exit Sub
            GenerateGridFromStringNoRowHeader(DGV_SEG_RES, strArr, True)
            DGV_SEG_RES.Columns(0).Width = 150
        End If
    End Sub
    Private Sub UpdateGasketRes(ByRef T As TunnelInstance)
        If T.JointResults.Count > 0 Then
            Dim strArr(,) As String = SegmentalJointResultHolder.GenerateGasketResultsTable(Project3D.GeneralInfo, T.JointResults)
            If strArr Is Nothing Then Exit Sub
            GenerateGridFromStringNoRowHeader(DGV_GasketResults, strArr, True)
        End If

    End Sub
    Private Sub UpdateGasketResBolts(ByRef T As TunnelInstance)
        If T.JointResults.Count > 0 Then
            Dim strArr(,) As String = SegmentalJointResultHolder.GenerateGasketBoltResultsTable(Project3D.GeneralInfo, T.JointResults)
            If strArr Is Nothing Then Exit Sub
            GenerateGridFromStringNoRowHeader(DGV_GASKET_BOLT_RES, strArr, True)
        End If
    End Sub
    ''' <summary>
    ''' Gathers the erection bolt results of all joints into one list for a single table, skipping
    ''' joints whose list is Nothing or empty.
    ''' </summary>
    Private Sub UpdateErectionBoltRes(ByRef T As TunnelInstance)
        Dim oER As New List(Of TunnelTopPanelHangingBoltResults)
        For Each tc In T.JointResults
            If Not tc.ErectionBoltResults Is Nothing Then
                If tc.ErectionBoltResults.Count > 0 Then
                    oER.AddRange(tc.ErectionBoltResults)

                End If
            End If
        Next
        If oER.Count > 0 Then
            Dim strArr(,) As String = TunnelTopPanelHangingBoltResults.GenerateResultsTable(Project3D.GeneralInfo, oER)
            If strArr Is Nothing Then Exit Sub
            GenerateGridFromStringNoRowHeader(DGV_ERECTION_BOLT_RES, strArr, True)
        End If
    End Sub
    ''' <summary>
    ''' Writes the controls back into the instance, then rebuilds its regions, stage data, trains
    ''' and loads.
    ''' </summary>
    Private Sub GetFRM(ByRef t As TunnelInstance)
        t1 = t.Clone(True)
        t.Name = Me.TXT_Name.Text
        t.x = CDbl(Me.TXT_x.Text)
        t.z = CDbl(Me.TXT_Z.Text)
        t.WaterBoundaries = Me.CBX_waterBoundaries.SelectedIndex
        ' Relies on CBX_SECTION holding the tunnel sections in project order, as UpdateFRM fills
        ' it.
        t.SectionTag = Project3D.TunnelSections(Me.CBX_SECTION.SelectedIndex).Tag
        t.CalculateCrackWidths = CHK_CalculateCrackWidths.Checked
        t.SpecifyTrackBaseRotation = Me.CHK_Override_TrackRotatio.Checked
        t.UserDefinedTrackBaseRotation = CDbl(Me.TXT_TrackRotation.Text)

        Call GetRingDGV(Me.DGV_RINGS, t)
        If t.Rings.Count > 0 Then
            Dim myMsg As String = ""
            ' A True result means problems were found. myMsg then already describes them, and the
            ' user is asked whether matching sections should be generated.
            If SegmentalRingGenerator.CheckTunnelInstanceRingsForConsistency(t, Project3D, myMsg) = True Then
                myMsg += "Would you like us to create appropriate sections automatically?"
                Dim myAns = MsgBox(myMsg, MsgBoxStyle.YesNo, MyProgName & ": Consistency check")
                If myAns = MsgBoxResult.Yes Then SegmentalRingGenerator.GenerateProjectSectionsForTunnelInstanceRingsCnsistency(t, Project3D)
            End If

        End If


        Dim s As TunnelSection
        s = TunnelSection.ReturnBasedOnTag(t.SectionTag, Project3D.TunnelSections)
        ' Rebuilds t.Models for the chosen section, which clears their active-stage lists. The
        ' following block restores them from the snapshot in t1.
        t.GenerateRegions(s, Project3D.GeneralInfo, Project3D.Linings)
        ' With an unchanged section, each model keeps its own old list. After a section change,
        ' every new model gets the first old model's list.
        If t1.SectionTag = t.SectionTag Then
            For i = 0 To t1.Models.Count - 1
                t.Models(i).ListOfActiveStages.Clear()
                t.Models(i).ListOfActiveStages.AddRange(t1.Models(i).ListOfActiveStages)
            Next
        Else
            For i = 0 To t.Models.Count - 1
                t.Models(i).ListOfActiveStages.Clear()
                t.Models(i).ListOfActiveStages.AddRange(t1.Models(0).ListOfActiveStages)
            Next
        End If
        ' Runs after GenerateRegions, so the stage entries match the regenerated models.
        GetStageGrid(t)
        t.RemoveDuplicateStageParameters()
        Call GetDGV_Consolidation(t, DGV_C)
        Call GetDGV_Stiffness(t, DGVS)

        If Me.CBX_TBM_Profile.SelectedIndex <= 0 Then
            t.TBM_PROFILE_TAG = ""
        Else
            ' Undoes the offset for the leading no-profile entry.
            Dim i As Integer = Me.CBX_TBM_Profile.SelectedIndex - 1
            t.TBM_PROFILE_TAG = Val.TBMPROFILES(i).TAG
        End If
        t.GasketRelaxationPercent = CDbl(Me.TXT_GasketRelaxPercent.Text)
        t.GasketOffsets.Clear()
        Call GetGasketDGV(Me.DGV_GASKET_OFF, t)
        Call GetTextBox(TXT_Gasket_MaxDX, 0.0#, True, t.GasketMaxDXSLS, False)

        t.Trains.Clear()

        GetTrainSectionTags(Ttemp)
        Dim nSD As Integer = Project3D.DesignSections(GetMyDSparent(Project3D.DesignSections, nDesignSection)).GetNumberOfStages()
        ' Train stage arrays are sized to the parent design section's stage count.
        For Each oT In Ttemp.Trains
            ' Stage arrays are resized to the parent design section's stage count. Clones are
            ' added so that t does not share train objects with Ttemp.
            oT.ResetStages(nSD)
            t.Trains.Add(oT.Clone)
        Next
        ' Train positions are computed only after the full train list has been rebuilt.
        t.SetTrainActualPosition(Project3D)

        Call GetDGVfires(DGV_Fire, t.FireOptions)
        Call GetTextBox(TXT_MinSegmentOffset, 0.0#, True, t.MinSegmentOffsetDX, False)


        'lineloads..input
        t.InternalLineLoads.Clear()
        ' Line loads are cloned from Ttemp, so the instance shares no load objects with the
        ' working copy.
        For Each il As TunnelInternalLoad In Ttemp.InternalLineLoads
            t.InternalLineLoads.Add(il.Clone)
        Next
        t.PositionTunnelInternalXloads()

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Tells the constructor after ShowDialog to store the edits. Cancel leaves GetVals
        ' unchanged.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' First removes every StageParam entry for the current stage MyN. ctr only advances when
    ''' nothing was removed, because RemoveAt shifts the later entries down.
    ''' </summary>
    Private Sub GetStageGrid(ByRef t1 As TunnelInstance)
        Dim ctr As Integer = 0
        Do While ctr <= t1.StageParam.Count - 1
            If t1.StageParam(ctr).MyN = MyN Then
                t1.StageParam.RemoveAt(ctr)
            Else
                ctr += 1
            End If
        Loop

        ' Adds one entry per area row unless both pressure and flag are 0. A row with pressure 0
        ' and the flag set still produces an entry.
        For i = 0 To DGV_areas.Rows.Count - 1

            Dim d As New TunnelInstanceStageProperties
            d.MyN = MyN
            d.ModelArea = i

            If (DGV_areas.Rows(i).Cells(1).Value = 0 And DGV_areas.Rows(i).Cells(2).Value = 0) = False Then
                d.InternalPressure = CDbl(DGV_areas.Rows(i).Cells(1).Value)
                If DGV_areas.Rows(i).Cells(2).Value = 1 Then
                    d.hasPartialDeactivation = CBool(DGV_areas.Rows(i).Cells(2).Value)
                    d.PercentDeactivation = CDbl(DGV_areas.Rows(i).Cells(3).Value)
                End If


                t1.StageParam.Add(d)

            End If
        Next
        ' Lining entries continue the ModelArea numbering after the areas. With 3 area rows,
        ' lining row 0 becomes ModelArea 3.
        For i = 0 To DGV_linings.Rows.Count - 1
            Dim nareas = DGV_areas.Rows.Count
            Dim row = i + nareas
            Dim d As New TunnelInstanceStageProperties
            d.MyN = MyN
            d.ModelArea = row
            If (DGV_linings.Rows(i).Cells(1).Value = 0 And DGV_linings.Rows(i).Cells(2).Value = 0) = False Then
                d.InternalPressure = CDbl(DGV_linings.Rows(i).Cells(1).Value)
                If DGV_linings.Rows(i).Cells(2).Value = 1 Then
                    d.hasActivateContraction = CBool(DGV_linings.Rows(i).Cells(2).Value)
                    ' The grid shows a percentage; the model stores a fraction, so 1.5 becomes
                    ' 0.015.
                    d.SoilLossPercent = CDbl(DGV_linings.Rows(i).Cells(3).Value / 100)
                End If


                t1.StageParam.Add(d)

            End If
        Next


    End Sub
    ''' <summary>
    ''' A non-numeric cell value triggers a message and is reset to 0.
    ''' </summary>
    Public Sub validateCoordinate(ByVal dgv As DataGridView, ByVal row As Integer, ByVal column As Integer)
        If IsNumeric(dgv.Rows(row).Cells(column).Value) Then

        Else
            MsgBox("A numeric value is required", MsgBoxStyle.Critical)
            dgv.Rows(row).Cells(column).Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Greys the cell, locks it and blanks it, so any percentage typed earlier is lost.
    ''' </summary>
    Private Sub DisableDGVcell(ByRef dgv As DataGridView, ByRef cid As Integer, ByRef rowid As Integer)
        dgv.Rows(rowid).Cells(cid).Style.BackColor = SystemColors.Control
        dgv.Rows(rowid).Cells(cid).ReadOnly = True
        dgv.Rows(rowid).Cells(cid).Value = ""
    End Sub
    ''' <summary>
    ''' Unlocks the cell and resets it to 0. UpdateStagesToFRM calls this before writing the stored
    ''' percentage.
    ''' </summary>
    Private Sub ActivateDGVcell(ByRef dgv As DataGridView, ByRef cid As Integer, ByRef rowid As Integer)
        dgv.Rows(rowid).Cells(cid).Style.BackColor = Color.White
        dgv.Rows(rowid).Cells(cid).ReadOnly = False
        dgv.Rows(rowid).Cells(cid).Value = 0

    End Sub

    ''' <summary>
    ''' EditedFormattedValue gives the checkbox's new state before the edit is committed, so the
    ''' percentage cell follows the click immediately.
    ''' </summary>
    Private Sub DGV_areas_Cellclicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_areas.CellContentClick
        If IsNothing(DGV_areas.CurrentCell) = False Then
            If DGV_areas.CurrentCell.ColumnIndex = 2 Then
                If CBool(DGV_areas.CurrentCell.EditedFormattedValue) Then
                    Call ActivateDGVcell(DGV_areas, 3, DGV_areas.CurrentCell.RowIndex)
                Else
                    Call DisableDGVcell(DGV_areas, 3, DGV_areas.CurrentCell.RowIndex)
                End If
            End If
        End If

    End Sub


End Class
End Namespace
