' Event handlers of the concrete section editor that write user edits straight into the section at
' MyC1(LST_ConcreteSections.SelectedIndex) and then bring the drawing and grids back in line. Most
' handlers follow the same order: change the stored section, rebuild its detailed section
' (ResetDetailedSection or a new ConcreteDetailedSection), refresh the matching grid, then
' invalidate PIC_Draw1 and the form so they repaint. Text boxes use a Validating/Validated pair:
' Validating parses and stores the value or cancels with an ErrorProvider message, and Validated
' clears the message and rebuilds. ChangeTabs decides which tab pages show for steel, timber,
' plain concrete and prestressed sections. The user rebar and prestress grids share
' deletingRowIndex between their delete events.
Option Explicit On
Imports DEEPEX2014.INTERFACE_3D_OUTPUTS
Imports DEEPEX2014.INTERFACE_OUTPUT_WORLD
Imports DEEPEX2014.INTERFACE_OUTPUT_SECTION
Imports System.Math
Imports System.ComponentModel
Imports DEEPEX2014.MOD_PrestressedReinforcement
Imports DEEPEX2014.IndexedCollection(Of DEEPEX2014.MOD_PrestressedReinforcement.PrestressedReinforcement)
Imports Clipper2Lib


Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears every user rebar layer of the selected section, then refreshes the grid and rebuilds
    ''' the drawing; with On Error Resume Next, a missing selection (index -1) makes each failing
    ''' statement be skipped rather than stop the handler.
    ''' </summary>
    Private Sub BTN__Click(sender As Object, e As EventArgs) Handles BTN_.Click
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        MyC1(T).UserRebars.Clear()
        UpdateUserGrid(MyC1(T), DGV_User)
        ResetDetailedSection(T)
    End Sub
    Private Sub DGV_User_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_User.CellContentClick
        On Error Resume Next
        ' Only clicks in column 1 open the layer editor; clicks in any other column are ignored.
        Select Case e.ColumnIndex
            Case 1
                Dim T As Integer = LST_ConcreteSections.SelectedIndex
                Dim R As Integer = e.RowIndex
                ' The rebuild and grid refresh run right after the edit form is constructed on the
                ' clicked layer, so they pick up whatever the form left in that layer.
                Dim R1 As New FRM_ReinforcementLayerEdit(MyC1(T).UserRebars(R))
                ResetDetailedSection(T)
                UpdateUserGrid(MyC1(T), DGV_User)
                Me.Invalidate()
        End Select
    End Sub
    ' The index of the row being deleted, kept before the grid drops it, for the user rebar and
    ' prestress strand grids.
    Private deletingRowIndex As Integer = -1
    ''' <summary>
    ''' One handler serves both the user rebar grid and the prestress grid, so the field holds the
    ''' row from whichever grid last started a delete; in this code only DGV_User_RowDeleted reads
    ''' it.
    ''' </summary>
    Private Sub DGV_RowDeleting(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_User.UserDeletingRow, DGV_PrestressedBars.UserDeletingRow
        deletingRowIndex = e.Row.Index
    End Sub
    ''' <summary>
    ''' UserDeletedRow fires after the row is gone, when e.Row no longer gives the old position, so
    ''' the index saved while deleting is used to remove the matching layer from the section.
    ''' </summary>
    Private Sub DGV_User_RowDeleted(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_User.UserDeletedRow
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        MyC1(T).DeleteUserReinforcementLayer(deletingRowIndex)
        UpdateUserGrid(MyC1(T), DGV_User)
        PIC_Draw1.Invalidate()
    End Sub

    Private Sub CBX_ShowReinforcement_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ShowReinforcement.SelectedIndexChanged
        ' Any failure jumps to the label at the end, skipping the repaint calls.
        On Error GoTo recalcError
        CUR_SEC_VIEW = CBX_ShowReinforcement.SelectedIndex
        Dim T As Integer
        ' Every section is rebuilt, not only the selected one, because CUR_SEC_VIEW is a single
        ' view mode used for all detailed sections.
        For T = 0 To MyC1.GetUpperBound(0)
            DetailSec(T) = New ConcreteDetailedSection
            DetailSec(T).SetFromConcreteSection(MyC1(T), 0, True, False, True, CUR_SEC_VIEW, isBeam, MyRCsolver.GeneralMode, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
        Next
        PIC_Draw1.Invalidate()
        Me.Invalidate()
recalcError:
    End Sub

    Private Sub CBX_N_of_stirrup_legs_SelectedChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_N_of_stirrup_legs.SelectionChangeCommitted
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        ' CDbl throws on text that is not a number; On Error Resume Next then leaves
        ' N_stirrup_legs unchanged and goes on.
        MyC1(T).N_stirrup_legs = CDbl(CBX_N_of_stirrup_legs.Text)     'implements change in the number of stirrup legs
        ' Leg counts are copied into the reinforcement layers only when GeneralMode is 0; in other
        ' modes only N_stirrup_legs changes.
        If MyRCsolver.GeneralMode = 0 Then
            Select Case nWgeneral
                Case 0
                    MyC1(T).RSbot(0).N = MyC1(T).N_stirrup_legs
                    MyC1(T).RStop(0).N = MyC1(T).N_stirrup_legs
                Case 1
                    MyC1(T).RSbot(0).N = MyC1(T).N_stirrup_legs
                    MyC1(T).RStop(0).N = MyC1(T).N_stirrup_legs
                    ' With more than two legs, the extra legs go into one left and one right
                    ' layer, each with legs - 2 bars and the top layer's C and R; for example 4
                    ' legs gives 2 bars per side. Two legs or fewer drop the side layers.
                    If MyC1(T).N_stirrup_legs > 2 Then
                        ' ReDim makes each side array hold exactly one new element, discarding any
                        ' side layers that were there before.
                        ReDim MyC1(T).RSleft(0), MyC1(T).RSright(0)
                        MyC1(T).RSleft(0).N = MyC1(T).N_stirrup_legs - 2 : MyC1(T).RSright(0).N = MyC1(T).N_stirrup_legs - 2
                        MyC1(T).RSright(0).C = MyC1(T).RStop(0).C : MyC1(T).RSleft(0).C = MyC1(T).RStop(0).C
                        MyC1(T).RSleft(0).R = MyC1(T).RStop(0).R : MyC1(T).RSright(0).R = MyC1(T).RStop(0).R
                    Else
                        MyC1(T).RSleft = Nothing : MyC1(T).RSright = Nothing
                    End If
            End Select
        End If
        DetailSec(T) = New ConcreteDetailedSection
        DetailSec(T).SetFromConcreteSection(MyC1(T), 0, True, False, True, CUR_SEC_VIEW, isBeam, MyRCsolver.GeneralMode, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
        PIC_Draw1.Invalidate()
        Me.Invalidate()
    End Sub
    Private Sub ShowOrHideShearBarNumbers(ByRef MyC As ConcreteSection)
        Dim X As Boolean = True
        ' Section types 4, 7 and 8 hide the stirrup leg selector and its label; every other type
        ' shows them.
        If MyC.Type = 4 Or MyC.Type = 7 Or MyC.Type = 8 Then X = False
        CBX_N_of_stirrup_legs.Visible = X
        Label1.Visible = X
    End Sub
    Private Sub CBX_N_of_stirrup_legs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_N_of_stirrup_legs.SelectedIndexChanged
    End Sub

    Private Sub DGR_SteelBeams_CellContentClick(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles DGR_SteelBeams.CellContentClick
        On Error Resume Next
        ' Only column 1 opens the steel beam editor for the clicked row.
        Select Case e.ColumnIndex
            Case 1
                Dim T As Integer = LST_ConcreteSections.SelectedIndex
                Dim R As Integer = e.RowIndex
                Dim R1 As New FRM_PositionedSteelBeam(MyC1(T).SteelBMS(R))
                ResetDetailedSection(T)
                UpdateSteelSectionGrid(MyC1(T), DGR_SteelBeams)
                ' HasSteelBeams is turned on when at least one beam exists, but this handler never
                ' turns it off.
                If MyC1(T).SteelBMS.Count > 0 Then
                    CHK_HasSteelSections.Checked = True
                    MyC1(T).HasSteelBeams = True
                End If
                Me.Invalidate()
        End Select
    End Sub

    ''' <summary>
    ''' UserDeletingRow fires before the grid drops the row, so the index of the row being deleted
    ''' still matches SteelBMS.
    ''' </summary>
    Private Sub DGR_SteelBeams_RowDeleting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_SteelBeams.UserDeletingRow
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        Dim R As Integer = e.Row.Index
        ' The grid drops the row itself after this event, so only the section list is updated here
        ' and the steel grid is not refilled.
        MyC1(T).SteelBMS.RemoveAt(R)
        ResetDetailedSection(T)
        ' The drawing scale is recomputed from DetailSec(T) after the rebuild because removing a
        ' beam can change the section's extents.
        SCL = DetailSec(T).SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        Me.Invalidate() : PIC_Draw1.Invalidate()
    End Sub

    Private Sub BTN_EraseAllSteelSections_Click(sender As Object, e As EventArgs) Handles BTN_EraseAllSteelSections.Click
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        MyC1(T).SteelBMS.Clear()
        ResetDetailedSection(T)
        UpdateSteelSectionGrid(MyC1(T), DGR_SteelBeams)
        PIC_Draw1.Invalidate()
    End Sub
    ''' <summary>
    ''' Handles both the hollow bar button and the steel section button; either way the new beam
    ''' starts with Fy taken from Fb and E from the first steel material in Project3D.Steel.
    ''' </summary>
    Private Sub BTN_AddSteelSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_AddHollowBar.Click, BTN_AddSteelSection.Click
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        Dim SB As New PositionedSteelBeam
        SB.BM.Fy = Project3D.Steel(0).Fb
        SB.BM.E = Project3D.Steel(0).E
        Dim R1 As New FRM_PositionedSteelBeam(SB)
        ' The beam is added to the section after its edit form is constructed.
        MyC1(T).SteelBMS.Add(SB)
        UpdateSteelSectionGrid(MyC1(T), DGR_SteelBeams)
        If MyC1(T).SteelBMS.Count > 0 Then
            CHK_HasSteelSections.Checked = True
            MyC1(T).HasSteelBeams = True
        End If
        T = LST_ConcreteSections.SelectedIndex
        ResetDetailedSection(T)
        SCL = DetailSec(T).SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub
    ''' <summary>
    ''' CheckBox.Click is raised by user clicks and not by setting Checked in code, so setting
    ''' Checked elsewhere does not reach this handler. The scale is recomputed from the existing
    ''' DetailSec(T) without rebuilding it.
    ''' </summary>
    Private Sub CHK_HasSteelSections_Click(sender As Object, e As EventArgs) Handles CHK_HasSteelSections.Click
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        MyC1(T).HasSteelBeams = CHK_HasSteelSections.Checked
        T = LST_ConcreteSections.SelectedIndex
        SCL = DetailSec(T).SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub

    ''' <summary>
    ''' Works only on the first steel beam of the selected section, SteelBMS(0); the rotation text
    ''' is converted implicitly to the beam's Rotation before copySteelBeam is called with that
    ''' entry and bm.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim bm As SteelBeam = MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS(0).BM
        Dim FRMsb As New FRM_SteelBeam(bm, True, True, True, False)
        bm.Rotation = TXT_Rotation.Text
        copySteelBeam(MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS(0), bm)
        ' The name box is updated only when GetValues returns True.
        If FRMsb.GetValues Then TXT_SteelSectionName.Text = MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS(0).BM.DES
        ErrorProvider1.SetError(sender, "")
        With LST_ConcreteSections : Dim T = .SelectedIndex : ResetDetailedSection(T) : .SelectedIndex = T : End With
    End Sub

    ''' <summary>
    ''' The parameter named MyC1 hides the form's MyC1 array, so inside this method MyC1 is the
    ''' single section passed in. Type 9 leaves only the steel section tab, type 10 only the timber
    ''' tab, and any other type gets the concrete tabs.
    ''' </summary>
    Friend Sub ChangeTabs(ByVal MyC1 As ConcreteSection)

        If MyC1.Type = 9 Then
            GRB_UserRebars.Enabled = False
            If Not TabControl1.TabPages.Contains(TabSteelSection) Then TabControl1.TabPages.Add(TabSteelSection)
            If TabControl1.TabPages.Contains(TabProperties) Then TabControl1.TabPages.Remove(TabProperties)
            If TabControl1.TabPages.Contains(TabReinforcement) Then TabControl1.TabPages.Remove(TabReinforcement)
            If TabControl1.TabPages.Contains(TabSteelSectionsConc) Then TabControl1.TabPages.Remove(TabSteelSectionsConc)
            If TabControl1.TabPages.Contains(TabTimber) Then TabControl1.TabPages.Remove(TabTimber)
            If TabControl1.TabPages.Contains(TAB_PRESTRESSED) Then TabControl1.TabPages.Remove(TAB_PRESTRESSED)
            If TabControl1.TabPages.Contains(TAB_PRESTRESS_ADV) Then TabControl1.TabPages.Remove(TAB_PRESTRESS_ADV)
            PAN_PRESTRESS_TYPE.Visible = False
        ElseIf MyC1.Type = 10 Then
            GRB_UserRebars.Enabled = False
            If Not TabControl1.TabPages.Contains(TabTimber) Then TabControl1.TabPages.Add(TabTimber)
            If TabControl1.TabPages.Contains(TabProperties) Then TabControl1.TabPages.Remove(TabProperties)
            If TabControl1.TabPages.Contains(TabReinforcement) Then TabControl1.TabPages.Remove(TabReinforcement)
            If TabControl1.TabPages.Contains(TabSteelSectionsConc) Then TabControl1.TabPages.Remove(TabSteelSectionsConc)
            If TabControl1.TabPages.Contains(TabSteelSection) Then TabControl1.TabPages.Remove(TabSteelSection)
            If TabControl1.TabPages.Contains(TAB_PRESTRESSED) Then TabControl1.TabPages.Remove(TAB_PRESTRESSED)
            If TabControl1.TabPages.Contains(TAB_PRESTRESS_ADV) Then TabControl1.TabPages.Remove(TAB_PRESTRESS_ADV)
            PAN_PRESTRESS_TYPE.Visible = False
        Else
            ' TabPages.Add appends at the end, so the tab order shown depends on which pages were
            ' already present before this call.
            GRB_UserRebars.Enabled = True
            If TabControl1.TabPages.Contains(TabSteelSection) Then TabControl1.TabPages.Remove(TabSteelSection)
            If Not TabControl1.TabPages.Contains(TabProperties) Then TabControl1.TabPages.Add(TabProperties)
            If Not TabControl1.TabPages.Contains(TabReinforcement) Then TabControl1.TabPages.Add(TabReinforcement)
            If Not TabControl1.TabPages.Contains(TAB_PRESTRESSED) Then TabControl1.TabPages.Add(TAB_PRESTRESSED)
            If Not TabControl1.TabPages.Contains(TAB_PRESTRESS_ADV) Then TabControl1.TabPages.Add(TAB_PRESTRESS_ADV)
            If Not TabControl1.TabPages.Contains(TabSteelSectionsConc) Then TabControl1.TabPages.Add(TabSteelSectionsConc)
            If TabControl1.TabPages.Contains(TabTimber) Then TabControl1.TabPages.Remove(TabTimber)

            PAN_PRESTRESS_TYPE.Visible = True

            ' After all concrete tabs are added, PrestressType trims them: 2 keeps every page, 1
            ' removes the steel-in-concrete and reinforcement tabs, and 0 removes TAB_PRESTRESSED
            ' while keeping TAB_PRESTRESS_ADV. Any other value keeps every page.
            Select Case MyC1.PRS.PrestressType
                Case 2  ' Die Vorspannbewehrung wirkt im gesamten Betonquerschnitt
                Case 1 ' Die Vorspannbewehrung wirkt neben der üblichen Bewehrung

                    TabControl1.TabPages.Remove(TabSteelSectionsConc)
                    TabControl1.TabPages.Remove(TabReinforcement)
                Case 0 ' Keine Vorspannung
                    TabControl1.TabPages.Remove(TAB_PRESTRESSED)
            End Select

        End If

    End Sub
    Private Sub TXT_Rotation_Validated(sender As Object, e As EventArgs) Handles TXT_Rotation.Validated
        ErrorProvider1.SetError(sender, "")
        With LST_ConcreteSections : Dim T = .SelectedIndex : ResetDetailedSection(T) : .SelectedIndex = T : End With
    End Sub
    ''' <summary>
    ''' Rotation entered here applies only to the first steel beam, SteelBMS(0).
    ''' </summary>
    Private Sub TXT_Rotation_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Rotation.Validating
        Try
            ValidateNumber(sender)
            ' The implicit Double conversions throw on text that is not a number, which sends
            ' control to the Catch block; that cancels validation and keeps focus on the box with
            ' the message shown.
            Dim temp_ As Double = sender.Text, val As Double = TXT_Rotation.Text
            Dim PSB As PositionedSteelBeam = MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS(0)
            PSB.BM.Rotation = val
            ' PSB is written back into the list so the change also reaches the stored entry if
            ' PositionedSteelBeam is a value type.
            MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS(0) = PSB
        Catch ex As Exception
            e.Cancel = True : ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Assigns the rotation to the beam, and any exception from the assignment is caught and
    ''' ignored.
    ''' </summary>
    Private Sub SetBMrot(ByRef B As SteelBeam, ByRef val As Double)
        Try
            B.Rotation = val
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CHK_SteelSecHasConc_Click(sender As Object, e As EventArgs) Handles CHK_SteelSecHasConc.Click
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        ' GroupBox7 is shown only while the steel section is marked as having concrete.
        If CHK_SteelSecHasConc.Checked = True Then
            GroupBox7.Visible = True
        Else
            GroupBox7.Visible = False
        End If
        MyC1(T).SteelSecHasConc = CHK_SteelSecHasConc.Checked
        T = LST_ConcreteSections.SelectedIndex
        SCL = DetailSec(T).SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        Me.Invalidate()
        PIC_Draw1.Invalidate()
    End Sub

    Private Sub TXT_GroutDiameter_Validated(sender As Object, e As EventArgs) Handles TXT_GroutDiameter.Validated
        ErrorProvider1.SetError(sender, "")
        With LST_ConcreteSections : Dim T = .SelectedIndex : ResetDetailedSection(T) : .SelectedIndex = T : End With
    End Sub
    ''' <summary>
    ''' A valid grout diameter is copied to TXT_R and stored as the section's H; for example,
    ''' entering 25 sets H = 25 and TXT_R shows 25.
    ''' </summary>
    Private Sub TXT_GroutDiameter_Validating(sender As Object, e As CancelEventArgs) Handles TXT_GroutDiameter.Validating
        Try
            ValidateNumber(sender)
            Dim temp_ As Double = sender.Text
            TXT_R.Text = TXT_GroutDiameter.Text

            Dim temp_Groutdiameter As Double = TXT_GroutDiameter.Text
            MyC1(LST_ConcreteSections.SelectedIndex).H = temp_Groutdiameter

        Catch ex As Exception
            e.Cancel = True : ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Dtimber_Validated(sender As Object, e As EventArgs) Handles TXT_Dtimber.Validated
        ErrorProvider1.SetError(sender, "")
        With LST_ConcreteSections : Dim T = .SelectedIndex : ResetDetailedSection(T) : .SelectedIndex = T : End With
    End Sub

    ''' <summary>
    ''' Same pattern as the grout diameter: a valid timber diameter goes to TXT_R and to the
    ''' section's H.
    ''' </summary>
    Private Sub TXT_Dtimber_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Dtimber.Validating
        Try
            ValidateNumber(sender)
            Dim temp_ As Double = sender.Text
            TXT_R.Text = TXT_Dtimber.Text
            Dim temp_Dtimber As Double = TXT_Dtimber.Text
            MyC1(LST_ConcreteSections.SelectedIndex).H = temp_Dtimber

        Catch ex As Exception
            e.Cancel = True : ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the timber material index and shows that material's Fc in CBX_Fc; with no selection
    ''' (index -1) the indexing fails and On Error Resume Next skips the remaining lines.
    ''' </summary>
    Private Sub CBX_TimberMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TimberMat.SelectedIndexChanged
        On Error Resume Next
        MyC1(LST_ConcreteSections.SelectedIndex).TimberMatIndex = CBX_TimberMat.SelectedIndex
        CBX_Fc.Text = Project3D.Timber(MyC1(LST_ConcreteSections.SelectedIndex).TimberMatIndex).Fc
    End Sub

    Private Sub CHK_SteelSecHasConc_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SteelSecHasConc.CheckedChanged
    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub
    ''' <summary>
    ''' Builds the M-N interaction curve for the selected section: Copy is called on the stored
    ''' section with a new ConcreteSection(0), and the strength setup and envelope generation then
    ''' work on that copy.
    ''' </summary>
    Private Sub BTN_GEN_ENV_Click(sender As Object, e As EventArgs) Handles BTN_GEN_ENV.Click
        Try
            CVP.clearCurves()
            Dim dsc As New ConcreteDetailedSection
            Dim dummy As New ConcreteSection(0)
            MyC1(LST_ConcreteSections.SelectedIndex).Copy(dummy)
            ' The concrete design code comes from the first design section, DesignSections(0),
            ' whichever section is selected.
            Dim currCodeIndex As Integer = Project3D.DesignSections(0).ConcCodeIndex
            dummy.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
            dummy.Pass_Fcd_Fyd(ConcreteCodes(currCodeIndex))
            dsc.SetFromConcreteSection(dummy, 0, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
            Dim phiRcFrp As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)
            dsc.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, dummy, ConcreteCodes(currCodeIndex), phiRcFrp, Project3D.GeneralInfo, False, False, 0)
            CVP.XAxisTitle = "Moment M (" & Project3D.GeneralInfo.UnitM & ")"
            CVP.YAxisTitle = "Axial Load N(" & Project3D.GeneralInfo.UnitF & ")"
            ' Menv is plotted on the X axis and Nenv on the Y axis. If any step throws, the
            ' message box shows the error and the plot stays empty because the curves were already
            ' cleared.
            CVP.addCurve(New correlationControl.GraphCurve("M-N", Color.Red, dsc.Menv, dsc.Nenv))
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub CHK_UseGFRP_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseGFRP.CheckedChanged
        ' The GFRP panel and the rebar steel panel are always shown one at a time, following the
        ' checkbox.
        PAN_GFRP.Visible = CHK_UseGFRP.Checked
        PAN_RebarSteel.Visible = Not PAN_GFRP.Visible
    End Sub
    ''' <summary>
    ''' Setting Checked in code updates the panels through CheckedChanged but does not raise Click,
    ''' so the section's UseGFRP flag changes only on a user click.
    ''' </summary>
    Private Sub CHK_UseGFRP_Click(sender As Object, e As EventArgs) Handles CHK_UseGFRP.Click
        Dim sidx As Integer = LST_ConcreteSections.SelectedIndex
        MyC1(sidx).UseGFRP = CHK_UseGFRP.Checked
    End Sub
    Private Sub CBX_ConcSectionSubType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcSectionSubType.SelectedIndexChanged
        Dim sidx As Integer = LST_ConcreteSections.SelectedIndex
        If sidx < 0 Then Exit Sub
        ' The combo index is stored directly as PrestressType, so the combo order must match the
        ' values ChangeTabs checks: 0 none, 1 and 2 for the two prestress kinds.
        MyC1(sidx).PRS.PrestressType = CBX_ConcSectionSubType.SelectedIndex
        ChangeTabs(MyC1(sidx))
        ResetDetailedSection(sidx)
        Me.Invalidate()
    End Sub
    Private Sub CBX_MAT_TYPE_PRESTRESS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MAT_TYPE_PRESTRESS.SelectedIndexChanged
        Dim sidx As Integer = LST_ConcreteSections.SelectedIndex
        If sidx < 0 Then Exit Sub
        ' A missing selection (-1) is clamped to material 0.
        MyC1(sidx).PRS.PrestressBarIndex = Math.Max(CBX_MAT_TYPE_PRESTRESS.SelectedIndex, 0)
        ' Indices 0 and 1 map to ASTM416, 2 and 3 to DIN488, and 4 or higher to a user material;
        ' -1 falls into ASTM416 because it is less than 2.
        If CBX_MAT_TYPE_PRESTRESS.SelectedIndex < 2 Then
            MyC1(sidx).PRS.PrestressMatType = enumPrestressMaterialType.ASTM416
        ElseIf CBX_MAT_TYPE_PRESTRESS.SelectedIndex < 4 Then
            MyC1(sidx).PRS.PrestressMatType = enumPrestressMaterialType.DIN488
        Else
            MyC1(sidx).PRS.PrestressMatType = enumPrestressMaterialType.UserMat
        End If
        ' The prestress bars are reset from the material at the clamped index before the drawing
        ' is rebuilt.
        MyC1(sidx).PRS.ResetUserBars(PrestressedReinforcements(MyC1(sidx).PRS.PrestressBarIndex))
        ResetDetailedSection(sidx)
        Me.Invalidate()
    End Sub
    Private Sub CBX_PrestressLayout_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PrestressLayout.SelectedIndexChanged
        Dim PanedVisible As Boolean = True, PanbVisible As Boolean, GridVisible As Boolean
        Dim PanDVisible As Boolean = True
        ' Layouts 0, 1 and any unlisted index keep the defaults: D panel and dimension group
        ' shown, B panel and strand grid hidden. Layout 3 hides both dimension panels and shows
        ' the strand grid. Layout 2 shows both the D and B panels.
        Select Case CBX_PrestressLayout.SelectedIndex
            Case 0
            Case 1
            Case 3

                PanedVisible = False
                GridVisible = True
                PanDVisible = False
            Case 2
                PanbVisible = True
        End Select
        ' Panel visibility is set before the selection check, so it follows the combo even when no
        ' section is selected.
        PAN_PRESTRESS_DIM_D.Visible = PanedVisible
        PAN_PRESTRESS_DIM_B.Visible = PanbVisible
        GRB_PrestressBars.Visible = GridVisible
        GRB_PRESTRESS_DIM.Visible = PanDVisible

        Dim sidx As Integer = LST_ConcreteSections.SelectedIndex
        If sidx < 0 Then Exit Sub
        MyC1(sidx).PRS.PrestressBarLayout = CBX_PrestressLayout.SelectedIndex
        With LST_ConcreteSections : Dim T = .SelectedIndex : ResetDetailedSection(T) : .SelectedIndex = T : End With
        Me.Invalidate()
    End Sub
    Private Sub CBX_PrestressLayout_Validated(sender As Object, e As EventArgs) Handles CBX_PrestressLayout.Validated
        With LST_ConcreteSections : Dim T = .SelectedIndex : ResetDetailedSection(T) : .SelectedIndex = T : End With
        Me.Invalidate()
    End Sub
    Private Sub BTN_PrestressReset_Click(sender As Object, e As EventArgs) Handles BTN_PrestressReset.Click
        Dim sidx As Integer = LST_ConcreteSections.SelectedIndex
        If sidx < 0 Then Exit Sub
        ' Appends one empty strand layer to the selected section's prestress strands and refills
        ' the prestress grid.
        Dim N As Integer = MyC1(sidx).PRS.PrestressStrands.Count
        Dim nL As New ReinforcementLayer
        ' The new strand layer takes its bar R from the material selected in the combo, or from
        ' the first material when none is selected.
        nL.R = PrestressedReinforcements(Math.Max(CBX_MAT_TYPE_PRESTRESS.SelectedIndex, 0)).R
        MyC1(sidx).PRS.PrestressStrands.Add(nL)
        UpdatePrestressUserGrid(MyC1(sidx), DGV_PrestressedBars)
    End Sub

    ''' <summary>
    ''' Removes every prestress strand of the selected section, then refreshes the grid and rebuilds
    ''' the drawing.
    ''' </summary>
    Private Sub BTN_PrestressErase_Click(sender As Object, e As EventArgs) Handles BTN_PrestressErase.Click
        On Error Resume Next
        Dim T As Integer = LST_ConcreteSections.SelectedIndex
        MyC1(T).PRS.PrestressStrands.Clear()
        UpdatePrestressUserGrid(MyC1(T), DGV_PrestressedBars)
        ResetDetailedSection(T)
    End Sub
End Class
End Namespace
