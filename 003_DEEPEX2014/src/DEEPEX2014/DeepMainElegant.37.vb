' These ribbon click handlers on the main form switch the soil drainage mode, the water-pressure
' mode, the driving and resisting friction modes, and the wall friction of the first and second
' wall. Each handler hands the model change to a matching routine, then writes a short mode label
' after the drop-down's Tag so the ribbon shows the current choice, and finally calls
' refreshViews. The wall friction handlers first pick the design section to edit: the current
' nDesignSection, or the parent from GetMyDSparent when friction linking is on. They update that
' section, copy the change to the current section when the two differ, and then call
' ExamineAllLinks. The model is always changed before the views are refreshed, so the redraw shows
' the new state.
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The undrained-selection routine runs before the label is written and the views are redrawn,
    ''' so a failure in it leaves the label unchanged.
    ''' </summary>
    Private Sub RBTM_Drained_SelectUndrained_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drained_SelectUndrained.Click
        Dim myT As String
        ' LangNumber 1 gives the Italian label; any other value gives "Default".
        If LangNumber = 1 Then
            myT = "Dati terreno"
        Else
            myT = "Default"
        End If
        DRAIN_SelectedUndrainedToolStripMenuItem1_Click()
        ' The Tag holds the fixed prefix of the drop-down text, so the caption is the Tag, a
        ' space, then the mode. For example, a Tag of "Mode" gives "Mode Default".
        RibbonDrop_DrainedMode.Text = RibbonDrop_DrainedMode.Tag & " " & myT
        ' Errors from refreshViews are swallowed here, so the drainage mode stays applied even if
        ' redrawing fails.
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The "Total stress" label has no localized version, so both languages show the same text.
    ''' </summary>
    Private Sub RBTM_Drained_TOTALSTRESS_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drained_TOTALSTRESS.Click
        Dim myT As String
        myT = "Total stress"
        DRAIN_TotalStressUndrainedToolStripMenuItem1_Click()
        RibbonDrop_DrainedMode.Text = RibbonDrop_DrainedMode.Tag & " " & myT
        Try
            refreshViews()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Unlike the drainage handlers, the water-mode handlers call refreshViews without a Try, so a
    ''' redraw error leaves the click handler.
    ''' </summary>
    Private Sub RBTM_Water_Hydrostatic_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_Hydrostatic.Click
        WAT_HydrostaticToolStripMenuItem1()
        If LangNumber = 1 Then
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Idr."
        Else
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Hyd."
        End If
        refreshViews()
    End Sub
    Private Sub RBTM_Water_SimpleFlow_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_SimpleFlow.Click
        WAT_SimplifiedFlowToolStripMenuItem1()
        If LangNumber = 1 Then
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "1D"
        Else
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Simple"
        End If

        refreshViews()
    End Sub
    ''' <summary>
    ''' The balanced-flow labels are the same in every language.
    ''' </summary>
    Private Sub RBTM_Water_Balance_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_Balance.Click
        WAT_BalancedFlowToolStripMenuItem1()
        RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Balanced"
        refreshViews()
    End Sub
    Private Sub RBTM_Water_BalanceThick_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_BalanceThick.Click
        WAT_BalancedFlowWallThickToolStripMenuItem1()
        RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Balanced-T"
        refreshViews()
    End Sub
    Private Sub RBTM_Water_Flownet_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_Flownet.Click
        WAT_FullFlownetToolStripMenuItem()
        If LangNumber = 1 Then
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "2D"
        Else
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Flownet"
        End If
        refreshViews()
    End Sub
    Private Sub RBTM_Water_UserMode_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_UserMode.Click
        WAT_UserPressuresToolStripMenuItem()
        If LangNumber = 1 Then
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Tab."
        Else
            RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "User"
        End If
        refreshViews()
    End Sub
    Private Sub RBTM_Water_UnconfinedFlow_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_UnconfinedFlow.Click
        WAT_UnconfinedFlowToolStripMenuItem()
        RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Unconfined"
        refreshViews()
    End Sub
    Private Sub RBTM_Water_Transient_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Water_Transient.Click
        WAT_TransientPressuresToolStripMenuItem()
        RibbonDrop_WaterMode.Text = RibbonDrop_WaterMode.Tag & " " & "Transient"
        refreshViews()
    End Sub
    ''' <summary>
    ''' This turns first-wall friction off. The type is 0, and the value box is disabled and shows
    ''' "0", because there is no value to edit.
    ''' </summary>
    Private Sub RBTM_WALL1_D_No_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_WALL1_D_No.Click

        Dim val1 As String = "0"
        Dim myType As Integer = 0

        ' When the section links its wall friction, the edit goes to the parent section from
        ' GetMyDSparent, so every linked section follows it. With DoNotLinkWallFriction set, only
        ' the current section is edited.
        Dim pDS As Integer = nDesignSection
        If Not Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction Then
            pDS = GetMyDSparent(Project3D.DesignSections, pDS)
        End If

        val1 = "0"

        ' The selected item's normal-state small and large images are copied onto the drop-down,
        ' so its icon shows which friction mode is active.
        RibbonDrop_Wall1_D.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL1_D_No.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Wall1_D.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL1_D_No.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))

        RTXT_Wall1_D.Enabled = False
        RTXT_Wall1_D.Text = val1
        ' Only stage 0 carries the first wall here. When friction is off, ApplyWallFrictionUse
        ' gets (False, False); the percentage and set-value modes pass (True, True).
        Project3D.DesignSections(pDS).Staging(0).MyWall.DFrictionType = myType
        Project3D.DesignSections(pDS).Staging(0).ApplyWallFrictionUse(False, False)

        ' When the edit went to a parent, the current section gets the same type too. Errors there
        ' are swallowed, so the parent's change stays in place.
        If pDS <> nDesignSection Then
            Try
                Project3D.DesignSections(nDesignSection).Staging(0).MyWall.DFrictionType = myType
                Project3D.DesignSections(nDesignSection).Staging(0).ApplyWallFrictionUse(False, False)
            Catch ex As Exception

            End Try
        End If
        ' Links are checked from the edited section, pDS, after both updates, so sections tied to
        ' it can pick up the new type.
        ExamineAllLinks(pDS, Project3D.DesignSections)

        refreshViews()
        ' Invalidate repaints the form itself, after refreshViews has updated the views.
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' This sets the first-wall friction type to 1. The value box is enabled and filled from DFRP,
    ''' so the user can edit it.
    ''' </summary>
    Private Sub RBTM_WALL1_D_PerCent_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_WALL1_D_PerCent.Click

        Dim val1 As String = "0"
        Dim myType As Integer = 1

        Dim pDS As Integer = nDesignSection
        If Not Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction Then
            pDS = GetMyDSparent(Project3D.DesignSections, pDS)
        End If

        ' The value is read from pDS, not nDesignSection. A linked section therefore shows its
        ' parent's stored value.
        val1 = Project3D.DesignSections(pDS).Staging(0).MyWall.DFRP

        RibbonDrop_Wall1_D.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL1_D_PerCent.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Wall1_D.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL1_D_PerCent.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RTXT_Wall1_D.Enabled = True
        RTXT_Wall1_D.Text = val1
        Project3D.DesignSections(pDS).Staging(0).MyWall.DFrictionType = myType
        Project3D.DesignSections(pDS).Staging(0).ApplyWallFrictionUse(True, True)

        If pDS <> nDesignSection Then
            Try
                Project3D.DesignSections(nDesignSection).Staging(0).MyWall.DFrictionType = myType
                Project3D.DesignSections(nDesignSection).Staging(0).ApplyWallFrictionUse(True, True)
            Catch ex As Exception

            End Try
        End If
        ExamineAllLinks(pDS, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' This sets type 2. It mirrors the percentage handler, but the box shows DFR instead of DFRP.
    ''' </summary>
    Private Sub RBTM_WALL1_D_SetD_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_WALL1_D_SetD.Click

        Dim val1 As String = "0"
        Dim myType As Integer = 2


        Dim pDS As Integer = nDesignSection
        If Not Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction Then
            pDS = GetMyDSparent(Project3D.DesignSections, pDS)
        End If

        val1 = Project3D.DesignSections(pDS).Staging(0).MyWall.DFR
        RibbonDrop_Wall1_D.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL1_D_SetD.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Wall1_D.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL1_D_SetD.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RTXT_Wall1_D.Enabled = True
        RTXT_Wall1_D.Text = val1
        Project3D.DesignSections(pDS).Staging(0).MyWall.DFrictionType = myType
        Project3D.DesignSections(pDS).Staging(0).ApplyWallFrictionUse(True, True)
        If pDS <> nDesignSection Then
            Try
                Project3D.DesignSections(nDesignSection).Staging(0).MyWall.DFrictionType = myType
                Project3D.DesignSections(nDesignSection).Staging(0).ApplyWallFrictionUse(True, True)
            Catch ex As Exception

            End Try
        End If
        ExamineAllLinks(pDS, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' This turns driving friction off. The user is first asked yes or no, and the answer is passed
    ''' on as the flag that forces undrained behaviour.
    ''' </summary>
    Private Sub RBTM_DR_D_No_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_DR_D_No.Click
        Dim myType As String = "No friction"
        If LangNumber = 1 Then
            myType = "No attrito"
        End If
        Dim ForceToUndrained As Boolean = False
        ' The prompt text and its caption are looked up through lstr by index. No Yes answer,
        ' including closing the box, leaves the flag False.
        Dim mymsg As String = lstr(5169)
        Dim mycap As String = lstr(5124)
        If MsgBox(mymsg, MsgBoxStyle.YesNo, mycap) = MsgBoxResult.Yes Then
            ForceToUndrained = True

        End If
        ' The first argument False turns friction off. The 0 and the prompt answer go through
        ' unchanged.
        DriveFrictionToolStripButton14_Click(False, 0, ForceToUndrained)
        RibbonDrop_Drive_FrictionMode.Text = RibbonDrop_Drive_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Coulomb driving friction asks the same question and passes True as the first argument to
    ''' turn friction on.
    ''' </summary>
    Private Sub RBTM_DR_D_Coulomb_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_DR_D_Coulomb.Click
        Dim myType As String = "Coulomb"
        Dim ForceToUndrained As Boolean = False
        Dim mymsg As String = lstr(5169)
        Dim mycap As String = lstr(5124)
        If MsgBox(mymsg, MsgBoxStyle.YesNo, mycap) = MsgBoxResult.Yes Then
            ForceToUndrained = True

        End If
        DriveFrictionToolStripButton14_Click(True, 0, ForceToUndrained)
        RibbonDrop_Drive_FrictionMode.Text = RibbonDrop_Drive_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Resisting friction off does not ask the question. It always passes False as the last
    ''' argument.
    ''' </summary>
    Private Sub RBTM_RES_D_Ignore_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Ignore.Click
        Dim myType As String = "No friction"
        If LangNumber = 1 Then
            myType = "No attrito"
        End If
        TLSTR_ResFriction_Click(False, 0, False)
        RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Coulomb resisting friction first turns friction on through TLSTR_ResFriction_Click, then
    ''' calls the Caquot routine with False. AskUndrained is False at both calls, the default for an
    ''' unassigned Boolean local.
    ''' </summary>
    Private Sub RBTM_RES_D_Coulomb_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Coulomb.Click
        Dim myType As String = "Coulomb"
        Dim AskUndrained As Boolean

        TLSTR_ResFriction_Click(True, 0, AskUndrained)

        'se richiesto immissione dati...
        TLSTR_ResFrictionCaquot_Click(False, 0, False, AskUndrained)


        AskUndrained = True

        RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Caquot uses the same two-step order as Coulomb. The only change is that the Caquot routine
    ''' gets True as its first argument.
    ''' </summary>
    Private Sub RBTM_RES_D_Caquot_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Caquot.Click
        Dim AskUndrained As Boolean = False

        Dim myType As String = "Caquot"
        Dim checkcoulomb As Boolean = True
        TLSTR_ResFriction_Click(True, 0, AskUndrained)
        TLSTR_ResFrictionCaquot_Click(True, 0, False, AskUndrained)
        RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Lancellotta follows the same two-step order through its own routine, and also repaints the
    ''' form after refreshViews.
    ''' </summary>
    Private Sub RBTM_RED_D_Lancellotta_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RED_D_Lancellotta.Click
        Dim myType As String = "Lancellotta"

        Dim checkcoulomb As Boolean = True
        Dim AskUndrained As Boolean

        TLSTR_ResFriction_Click(True, 0, AskUndrained)
        TLSTR_ResFrictionLancellotta_Click(True, 0, False, AskUndrained)
        RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' This handler passes 0 as the second argument to both routines. The next handler passes 1 and
    ''' is otherwise the same.
    ''' </summary>
    Private Sub RBTM_RES_D_Coulomb_DAS_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Coulomb_DAS.Click
        Dim myType As String = "Coulomb-DAS"
        Dim checkcoulomb As Boolean = True
        Dim AskUndrained As Boolean
        TLSTR_ResFriction_Click(True, 0, AskUndrained)
        TLSTR_ResFrictionCoulombDAS_Click(False, 0, False, AskUndrained)
        AskUndrained = True
        RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The label is identical to the handler above, so the drop-down text does not show which of
    ''' the two variants is active. Only the 1 passed to both routines tells them apart.
    ''' </summary>
    Private Sub RBTM_RES_D_Coulomb_DAS2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Coulomb_DAS2.Click
        Dim myType As String = "Coulomb-DAS"
        Dim checkcoulomb As Boolean = True
        Dim AskUndrained As Boolean
        TLSTR_ResFriction_Click(True, 1, AskUndrained)
        TLSTR_ResFrictionCoulombDAS_Click(False, 1, False, AskUndrained)
        AskUndrained = True
        RibbonDrop_RES_FrictionMode.Text = RibbonDrop_RES_FrictionMode.Tag & " " & myType
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This turns second-wall friction off. Unlike the first wall, it updates every stage index
    ''' returned by GenerateWallListForSecondWall, not just stage 0.
    ''' </summary>
    Private Sub RBTM_WALL2_D_No_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_WALL2_D_No.Click


        Dim myType As Integer

        Dim pDS As Integer = nDesignSection
        If Not Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction Then
            pDS = GetMyDSparent(Project3D.DesignSections, pDS)
        End If
        Dim val1 As String = "0"
        val1 = "0"

        RibbonDrop_Wall2_D.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL2_D_No.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Wall2_D.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL2_D_No.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))

        RTXT_Wall2_D.Enabled = False
        myType = 0

        RTXT_Wall2_D.Text = val1
        Try
            ' The whole loop sits inside a Try. An error at any index stops the remaining updates
            ' and the copy to the current section. ExamineAllLinks and the redraw still run
            ' afterwards.
            Dim myList As List(Of Integer) = GenerateWallListForSecondWall()
            For jj As Integer = 0 To myList.Count - 1
                Project3D.DesignSections(pDS).Staging(myList(jj)).MyWall.DFrictionType = myType
                Project3D.DesignSections(pDS).Staging(myList(jj)).ApplyWallFrictionUse(False, False)
            Next

            ' When the edit went to a parent, the same stage indices are updated in the current
            ' section, inside the same Try.
            If pDS <> nDesignSection Then
                For jj As Integer = 0 To myList.Count - 1
                    Project3D.DesignSections(nDesignSection).Staging(myList(jj)).MyWall.DFrictionType = myType
                    Project3D.DesignSections(nDesignSection).Staging(myList(jj)).ApplyWallFrictionUse(False, False)
                Next
            End If

        Catch ex As Exception

        End Try

        ' Links are checked from pDS after the updates, as for the first wall.
        ExamineAllLinks(pDS, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' This sets second-wall friction to the percentage type, 1. The value box shows DFRP read from
    ''' stage 1 of the resolved section.
    ''' </summary>
    Private Sub RBTM_WALL2_D_PerCent_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_WALL2_D_PerCent.Click

        Dim pDS As Integer = nDesignSection
        If Not Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction Then
            pDS = GetMyDSparent(Project3D.DesignSections, pDS)
        End If
        Dim val1 As String = "0"
        val1 = Project3D.DesignSections(pDS).Staging(1).MyWall.DFRP
        RibbonDrop_Wall2_D.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL2_D_PerCent.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Wall2_D.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL2_D_PerCent.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))

        RTXT_Wall2_D.Enabled = True

        Dim myType As Integer

        myType = 1

        RTXT_Wall2_D.Text = val1


        ' This first loop is outside any Try, so an error in it leaves the handler. In that case
        ' the current section is not updated and the views are not refreshed.
        Dim myList As List(Of Integer) = GenerateWallListForSecondWall()
        For jj As Integer = 0 To myList.Count - 1
            Project3D.DesignSections(pDS).MyWall(myList(jj)).DFrictionType = myType
            Project3D.DesignSections(pDS).Staging(myList(jj)).ApplyWallFrictionUse(True, True)
        Next

        ' Only the copy to the current section is guarded here, so a failure there still lets the
        ' link check and the redraw run.
        Try
            If pDS <> nDesignSection Then
                For jj As Integer = 0 To myList.Count - 1
                    Project3D.DesignSections(nDesignSection).Staging(myList(jj)).MyWall.DFrictionType = myType
                    Project3D.DesignSections(nDesignSection).Staging(myList(jj)).ApplyWallFrictionUse(True, True)
                Next
            End If
        Catch ex As Exception

        End Try
        ' Linked sections are checked from pDS, then the views and the form are redrawn, in the
        ' same order as the other wall handlers.
        ExamineAllLinks(pDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
End Class
End Namespace
