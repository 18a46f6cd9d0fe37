' Keeps the slope analysis options dialog consistent by showing, hiding, enabling and locking
' dependent controls as check boxes, radio buttons and a combo box change. Many handlers set other
' controls' Checked state, which fires those controls' own CheckedChanged handlers, so one click
' can cascade: choosing Bishop or Ordinary unchecks CHK_AutoUse, which then rebuilds the tab
' pages. The Click handlers keep the single, exact and coordinate radius options mutually
' exclusive, while the CheckedChanged handlers set the matching group visibility. The OK button
' records that the values should be read, refreshes the section bitmaps and hides the form rather
' than closing it.
Namespace DEEPEX2014
Partial Public Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form
    Private WithEvents CHK_UseTensionCrack As Elegant.Ui.CheckBox
    Private WithEvents TXT_CrackD As Elegant.Ui.TextBox
    Private WithEvents LAB_CrackD As Elegant.Ui.Label

    ''' <summary>
    ''' Hide keeps the form instance and its control values alive, unlike closing; getmyvals marks
    ''' the dialog as confirmed, and the bitmaps for the current section are refreshed before the
    ''' form disappears.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        getmyvals = True

        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The Y-range boxes can be edited only while the within option is selected.
    ''' </summary>
    Private Sub RB_3D_WITHIN_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_3D_WITHIN.CheckedChanged
        If RB_3D_WITHIN.Checked Then
            TXT_3D_Ymin.Enabled = True
            TXT_3D_Yplus.Enabled = True
        Else
            TXT_3D_Ymin.Enabled = False
            TXT_3D_Yplus.Enabled = False
        End If
    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' Checking the single radius clears the exact-radius and coordinate options so only one radius
    ''' mode is active; unchecking it leaves the other two boxes as they are.
    ''' </summary>
    Private Sub CHK_UseSingleRadius_Click(sender As System.Object, e As System.EventArgs) Handles CHK_UseSingleRadius.Click
        Dim RadiusGroupsVisible As Boolean = True
        If CHK_UseSingleRadius.Checked Then
            CHK_UseExactRadius.Checked = False
            CHK_SpecifyRcoordinates.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' A single radius replaces the three radius range groups: when checked, GroupBox3 to GroupBox5
    ''' are hidden and disabled and the single-radius box with its label is shown; when unchecked,
    ''' the reverse happens.
    ''' </summary>
    Private Sub CHK_UseSingleRadius_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseSingleRadius.CheckedChanged
        Dim RadiusGroupsVisible As Boolean = True
        If CHK_UseSingleRadius.Checked Then
            RadiusGroupsVisible = False
            LAB_D14.Visible = True
            TXT_rSingle.Visible = True
            TXT_rSingle.Enabled = True

        Else
            TXT_rSingle.Visible = False
            TXT_rSingle.Enabled = False
            LAB_D14.Visible = False
        End If
        GroupBox3.Visible = RadiusGroupsVisible
        GroupBox4.Visible = RadiusGroupsVisible
        GroupBox5.Visible = RadiusGroupsVisible
        GroupBox3.Enabled = RadiusGroupsVisible
        GroupBox4.Enabled = RadiusGroupsVisible
        GroupBox5.Enabled = RadiusGroupsVisible

    End Sub

    ''' <summary>
    ''' The force-corrections group follows the same rule as
    ''' CHK_UseAvailableResistance_CheckedChanged, hidden while available resistance is used; on
    ''' deselection only GroupBox16 is disabled.
    ''' </summary>
    Private Sub RB_Morgensten_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Morgensten.CheckedChanged

        GroupBox16.Enabled = RB_Morgensten.Checked
        If RB_Morgensten.Checked Then
            GRB_ForceCorrections.Visible = Not (CHK_UseAvailableResistance.Checked)
            CHK_UseAvailableResistance.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' GroupBox3 and GroupBox4 stay hidden while either the exact-radius or the coordinate option
    ''' is checked; GroupBox5 is set only by the single-radius handler.
    ''' </summary>
    Private Sub CHK_UseExactRadius_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseExactRadius.CheckedChanged
        GRB_ExactRadii.Visible = (CHK_UseExactRadius.Checked)
        Dim ShowTheRadiusgroups As Boolean = True

        If CHK_UseExactRadius.Checked Then ShowTheRadiusgroups = False


        If CHK_SpecifyRcoordinates.Checked Then ShowTheRadiusgroups = False


        GroupBox3.Visible = ShowTheRadiusgroups
        GroupBox4.Visible = ShowTheRadiusgroups

    End Sub

    ''' <summary>
    ''' Unchecking the other two options fires their CheckedChanged handlers, which can show
    ''' GroupBox3 and GroupBox4 again, so the groups are hidden after those calls. For example, with
    ''' coordinates checked, clicking exact radius unchecks coordinates, that handler sets both
    ''' groups visible, and the last two lines hide them again.
    ''' </summary>
    Private Sub CHK_UseExactRadius_Click(sender As System.Object, e As System.EventArgs) Handles CHK_UseExactRadius.Click
        If CHK_UseExactRadius.Checked Then
            CHK_UseSingleRadius.Checked = False
            CHK_SpecifyRcoordinates.Checked = False
            GroupBox3.Visible = False
            GroupBox4.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Coordinates take priority over exact radii: while this box is checked, GRB_ExactRadii is
    ''' hidden even if CHK_UseExactRadius is checked, and on uncheck it is restored to match that
    ''' box.
    ''' </summary>
    Private Sub CHK_SpecifyRcoordinates_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_SpecifyRcoordinates.CheckedChanged
        GRB_CoordinateR.Visible = (CHK_SpecifyRcoordinates.Checked)
        Dim ShowTheRadiusgroups As Boolean = True
        If CHK_SpecifyRcoordinates.Checked Then
            ShowTheRadiusgroups = False
            GRB_ExactRadii.Visible = ShowTheRadiusgroups
        Else
            If CHK_UseExactRadius.Checked Then
                GRB_ExactRadii.Visible = True
            Else
                GRB_ExactRadii.Visible = False
            End If
        End If
        GroupBox3.Visible = ShowTheRadiusgroups
        GroupBox4.Visible = ShowTheRadiusgroups
    End Sub

    ''' <summary>
    ''' As in CHK_UseExactRadius_Click, the groups are hidden after the unchecks because those
    ''' handlers may have shown them.
    ''' </summary>
    Private Sub CHK_SpecifyRcoordinates_Click(sender As System.Object, e As System.EventArgs) Handles CHK_SpecifyRcoordinates.Click
        If CHK_SpecifyRcoordinates.Checked Then
            CHK_UseSingleRadius.Checked = False
            CHK_UseExactRadius.Checked = False
            GroupBox3.Visible = False
            GroupBox4.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' This handles only RB_CrackAuto, and it runs on both check and uncheck. The depth fields show
    ''' only while RB_CrackAuto is not checked.
    ''' </summary>
    Private Sub RB_CrackUser_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_CrackAuto.CheckedChanged
        Dim Crackvisible As Boolean = Not RB_CrackAuto.Checked

        LAB_L30.Visible = Crackvisible
        TXT_CrackD.Visible = Crackvisible
        LAB_CrackD.Visible = Crackvisible
    End Sub

    Private Sub CHK_UseTensionCrack_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseTensionCrack.CheckedChanged
        ' Only enables or disables the tension crack group; it stays visible either way, unlike
        ' most toggles here, which change Visible.
        GRB_TensionCrack.Enabled = CHK_UseTensionCrack.Checked

    End Sub

    Private Sub CHK_UseBlockAnalysis_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseBlockAnalysis.CheckedChanged
        GRB_Block.Visible = CHK_UseBlockAnalysis.Checked

        ' Checking both angle boxes runs CHK_ActAngle_CheckedChanged and
        ' CHK_PassAngle_CheckedChanged, which enable the angle text boxes and sweep options. The
        ' boxes are then locked so the user cannot clear either one while block analysis is on.
        If CHK_UseBlockAnalysis.Checked Then
            'If this is a block analysis slope, probably want to default to both active and passive.
            CHK_ActAngle.Checked = True
            CHK_PassAngle.Checked = True
            CHK_ActAngle.Enabled = False
            CHK_PassAngle.Enabled = False
            CHK_SweepActiveAngle.Enabled = True
            CHK_SweepPassiveAngle.Enabled = True

        Else
            ' Leaving block mode only unlocks the angle boxes; they stay checked as block mode set
            ' them.
            CHK_ActAngle.Enabled = True
            CHK_PassAngle.Enabled = True
            CHK_SweepActiveAngle.Enabled = True
            CHK_SweepPassiveAngle.Enabled = True

        End If
    End Sub

    Private Sub CHK_SweepActiveAngle_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_SweepActiveAngle.CheckedChanged
        ' The sweep panel is shown and enabled together, so hidden sweep inputs are also inactive.
        PANEL_SWEEP_ACT.Visible = CHK_SweepActiveAngle.Checked
        PANEL_SWEEP_ACT.Enabled = CHK_SweepActiveAngle.Checked
    End Sub

    Private Sub CHK_SweepPassiveAngle_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_SweepPassiveAngle.CheckedChanged
        PANEL_SWEEP_PAS.Visible = CHK_SweepPassiveAngle.Checked
        PANEL_SWEEP_PAS.Enabled = CHK_SweepPassiveAngle.Checked
    End Sub

    ''' <summary>
    ''' The sweep panel needs both the angle and its sweep box. With both on, PANEL_SWEEP_ACT shows;
    ''' unchecking the angle hides the panel and the sweep box but leaves the sweep box checked, so
    ''' rechecking the angle brings the panel back.
    ''' </summary>
    Private Sub CHK_ActAngle_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ActAngle.CheckedChanged
        Dim ActAngleChecked As Boolean = CHK_ActAngle.Checked
        Dim SweepActAngleChecked As Boolean = CHK_SweepActiveAngle.Checked
        TXT_Aact.Enabled = ActAngleChecked
        CHK_SweepActiveAngle.Enabled = ActAngleChecked
        CHK_SweepActiveAngle.Visible = ActAngleChecked
        If Not ActAngleChecked Then SweepActAngleChecked = False
        PANEL_SWEEP_ACT.Visible = SweepActAngleChecked
        PANEL_SWEEP_ACT.Enabled = SweepActAngleChecked

    End Sub

    ''' <summary>
    ''' Same logic as CHK_ActAngle_CheckedChanged, for the passive angle and its sweep panel.
    ''' </summary>
    Private Sub CHK_PassAngle_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_PassAngle.CheckedChanged
        Dim PasAngleChecked As Boolean = CHK_PassAngle.Checked
        Dim SweepPasAngleChecked As Boolean = CHK_SweepPassiveAngle.Checked
        TXT_Apas.Enabled = PasAngleChecked
        CHK_SweepPassiveAngle.Enabled = PasAngleChecked
        CHK_SweepPassiveAngle.Visible = PasAngleChecked
        If Not PasAngleChecked Then SweepPasAngleChecked = False
        PANEL_SWEEP_PAS.Visible = SweepPasAngleChecked
        PANEL_SWEEP_PAS.Enabled = SweepPasAngleChecked
    End Sub

    Private Sub CHK_SoilNailMob_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_SoilNailMob.CheckedChanged
        GRB_SoilNailMob.Visible = CHK_SoilNailMob.Checked

    End Sub

    ''' <summary>
    ''' The tab set is rebuilt from scratch so the order is fixed. When checked it is TabPage1,
    ''' TAB_Auto, then TabPage5 to TabPage8, with TAB_Auto taking the place of TabPage2 to TabPage4.
    ''' When unchecked it is TabPage1 to TabPage8 without TAB_Auto.
    ''' </summary>
    Private Sub CHK_AutoUse_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_AutoUse.CheckedChanged

        'Add or subtract the analysis tab.
        If CHK_AutoUse.Checked Then
            'Because the Auto tab is within the group of the six regular tabs, this is more involved.

            TabControl1.TabPages.Clear()
            TabControl1.TabPages.Add(TabPage1)
            If Not TabControl1.TabPages.Contains(TAB_Auto) Then TabControl1.TabPages.Add(TAB_Auto)

            TabControl1.TabPages.Add(TabPage5)
            TabControl1.TabPages.Add(TabPage6)
            TabControl1.TabPages.Add(TabPage7)
            TabControl1.TabPages.Add(TabPage8)

        Else
            TabControl1.TabPages.Clear()
            TabControl1.TabPages.Add(TabPage1)
            TabControl1.TabPages.Add(TabPage2)
            TabControl1.TabPages.Add(TabPage3)
            TabControl1.TabPages.Add(TabPage4)


            TabControl1.TabPages.Add(TabPage5)
            TabControl1.TabPages.Add(TabPage6)
            TabControl1.TabPages.Add(TabPage7)
            TabControl1.TabPages.Add(TabPage8)

        End If

        'Set all tabs for this theme color.
        For Each MyTab As TabPage In TabControl1.TabPages
            ' Each pass recolours every page now in the control to the form's back colour, which
            ' covers pages that were just added back.
            MyTab.BackColor = Me.BackColor

        Next

        ' The multi-search and algorithm controls are shown only while automatic search is on.
        CHK_MultiSearch.Visible = CHK_AutoUse.Checked
        CBX_AutoAlgorithm.Visible = CHK_AutoUse.Checked
    End Sub

    Private Sub CHK_ForceTolerance_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ForceTolerance.CheckedChanged
        PAN_ForceTolerance.Visible = (CHK_ForceTolerance.Checked)
    End Sub

    Private Sub RB_Spencer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Spencer.CheckedChanged
        ' Spencer shows the force-corrections group even when available resistance is checked; the
        ' group is hidden again only when that box or another method changes it.
        If RB_Spencer.Checked Then
            GRB_ForceCorrections.Visible = True
            CHK_UseAvailableResistance.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Wired to both Bishop and Ordinary, so it runs for each button as one is deselected and the
    ''' other selected. It reads both buttons, so the last run sets the state. Unchecking
    ''' CHK_AutoUse fires its handler, which restores the standard tabs and hides the search
    ''' controls.
    ''' </summary>
    Private Sub RB_Bishop_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Ordinary.CheckedChanged, RB_Bishop.CheckedChanged
        If RB_Bishop.Checked Or RB_Ordinary.Checked Then
            GRB_ForceCorrections.Visible = False
            CHK_AutoUse.Checked = False
            CHK_AutoUse.Visible = False
            CHK_UseAvailableResistance.Visible = False
        Else
            CHK_AutoUse.Visible = True
        End If
        ' The tolerance panel is hidden only for Ordinary; deselecting Ordinary shows it again.
        If RB_Ordinary.Checked Then
            PAN_TOL.Visible = False
        Else
            PAN_TOL.Visible = True
        End If
    End Sub

    Private Sub CBX_CenterMethod_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_CenterMethod.SelectedIndexChanged
        ' Both flags start False, so each case sets only what it shows. Index 0 shows the DX/DY
        ' panel with GroupBox1, 2 and 12 and the exact-center group; 1 shows only the exact-center
        ' group; 2 shows only the DX/DY controls; any other index, such as -1 with no selection,
        ' hides them all.
        Dim ShowPanDXDY As Boolean
        Dim ShowMyStuff As Boolean
        Select Case CBX_CenterMethod.SelectedIndex
            Case 0
                'Both PanDXDY and MyStuff are visible
                ShowPanDXDY = True
                ShowMyStuff = True

            Case 1
                'Just MyStuff is visible
                ShowMyStuff = True

            Case 2
                'just PAnDXDY is visible
                ShowPanDXDY = True
        End Select
        PAN_RECT_DXDY.Visible = ShowPanDXDY
        GRB_ExactCenter.Visible = ShowMyStuff
        GroupBox1.Visible = ShowPanDXDY
        GroupBox2.Visible = ShowPanDXDY
        GroupBox12.Visible = ShowPanDXDY
    End Sub

    Private Sub CHK_UseAdjustTiebackShear_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseAdjustTiebackShear.CheckedChanged
        PAN_TiebShearAdjust.Visible = CHK_UseAdjustTiebackShear.Checked
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is set here and whenever the form is shown, and cleared whenever the form is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load

        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        VoiceOffForForm = Visible

    End Sub

    Private Sub CHK_IncludeTiebackOnSliceShear_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_IncludeTiebackOnSliceShear.CheckedChanged
        ' The option to ignore the tieback at the wall is offered only while tiebacks are included
        ' in slice shear.
        CHK_IgnoreTBYatWall.Visible = CHK_IncludeTiebackOnSliceShear.Checked
    End Sub

    Private Sub CHK_UseAvailableResistance_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseAvailableResistance.CheckedChanged
        ' Available resistance replaces the force-correction inputs, so that group shows only
        ' while this box is unchecked.
        GRB_ForceCorrections.Visible = Not (CHK_UseAvailableResistance.Checked)
    End Sub

    Private Sub CHK_LimitNegativeAngles_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_LimitNegativeAngles.CheckedChanged
        PanelNegAngle.Visible = CHK_LimitNegativeAngles.Checked
    End Sub

    Private Sub CHK_UseRu_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseRu.CheckedChanged
        PAN_Ru.Visible = CHK_UseRu.Checked
    End Sub

    Private Sub CHK_LimiPosAngle_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_LimiPosAngle.CheckedChanged
        PAN_POS_ANG.Visible = CHK_LimiPosAngle.Checked
    End Sub

    Private Sub CHK_WaveGround_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_WaveGround.CheckedChanged
        PAN_WAVE_ADJUST.Visible = CHK_WaveGround.Checked
    End Sub
End Class
End Namespace
