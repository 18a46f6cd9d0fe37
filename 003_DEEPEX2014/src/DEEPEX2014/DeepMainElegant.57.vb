' Event handlers for the main form's ribbon controls: earth-pressure searches, passive-resistance
' and arching options, design settings, wall friction toggles, 3D frame and DXF viewing. The
' dialog handlers follow a shared order. They resolve the design section with GetMyDSparent, read
' the current stage and the wall picked in CHK_UseWall, open a modal options form, and call
' ExamineAllLinks when its GetVals returns True. Most handlers then call refreshViews. The simple
' toggles instead pass a fixed command number and the button's state to ApplyUpdateCommandWithAsk.
' All of them share nDesignSection, Project3D, DrawMyResults and tabFormHash.
Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports System.Data.OleDb
Imports System.Net.Http
Imports System.Text.Json
Imports DeepEx.CloudIntegration
Imports DevExpress.XtraRichEdit
Imports Networker
Imports Elegant.Ui
Imports DevExpress.XtraPrinting.Native.ControlDesigners
Imports DevExpress.XtraReports.UI
Imports DevExpress.Data.Find
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraRichEdit.Model
Imports Newtonsoft.Json
Imports DevExpress.XtraPrinting.Native

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the automatic active-thrust search for the current stage of nDesignSection and shows
    ''' one report line per trial surface in a message box.
    ''' </summary>
    Private Sub BTN_Test_AutoSearchPressures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BTN_Test_AutoSearchPressures.Click
        ' The scratch writer is opened before the Try and closed after it. Because the Catch
        ' swallows every error, CloseFile is reached whether the search finishes, is cancelled or
        ' throws.
        Dim myScratchWriter As ScratchWriter = New ScratchWriter
        myScratchWriter.StartFile(nDesignSection)
        Try
            Dim ActiveThrustReport As String = ""
            Dim Msg2 As String = ""
            ' Both the design section and its current stage must be calculated. Otherwise the
            ' report text becomes the localized refusal message, no analysis runs, and that
            ' message is what the box at the end shows.
            If (Project3D.DesignSections(nDesignSection).IsCalculated = False) Or _
               (Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).IsCalculated = False) Then
                ActiveThrustReport = lstr(5241) 'Sorry, you need MOST of the model built and calculated before this report:
                Msg2 = lstr(5242) 'Invalid time for report
            Else
                Dim AFRM As New FRM_ActiveSearchTest(True)
                Dim SIDE = AFRM.MySide
                ' On cancel nothing is analysed, and no box or result toggle follows.
                If AFRM.GetVals = True Then
                    Dim mySS As New SlidingSurface
                    If (Not (myScratchWriter Is Nothing)) Then myScratchWriter.WriteMSG(lstr(5243) & nDesignSection)
                    Dim iStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
                    Dim BI As Integer = Project3D.DesignSections(nDesignSection).BoringIndex
                    Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).SlopeSur = New SlidingSurface 'This will ignore the Passive Removal Factor
                    ' The calculator is created only when the stage has none, so later clicks
                    ' reuse the same object and its settings for that stage.
                    If Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS Is Nothing Then Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS = _
                        New ActivePassivePressureCalculator(Project3D.GeneralInfo)

                    ' The tolerance, starting step and point count from the dialog are copied onto
                    ' the calculator before AnalyzeWallThrustsActive runs, because the search
                    ' reads them from the calculator.
                    Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.DXtol = AFRM.DXtol
                    Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.DXstart = AFRM.DXi
                    Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.nP = AFRM.Np
                    Try
                        ' If the selected tab has no entry in tabFormHash, this throws, so no
                        ' form draws during the search. Otherwise only the selected tab's form
                        ' does.
                        DrawOnlySelectedViewDuringSearch()
                    Catch ex As Exception

                    End Try
                    ' Looking up the selected tab in tabFormHash throws if the tab has no entry.
                    ' Any exception from the analysis reaches the outer Catch, which shows the
                    ' full exception text instead of the report.
                    Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.AnalyzeWallThrustsActive(iStage,
                                                                                                                     Project3D.DesignSections(nDesignSection).Staging(0).Wres, SIDE,
                                                                                                                     Project3D.DesignSections(nDesignSection).Staging(0).S(iStage),
                                                                                                                     Project3D.DesignSections(nDesignSection),
                                                                                                                     Project3D.Borings(BI), Project3D.Soils,
                                                                                                                     TXT_Anal_PRG, Me.tabFormHash(TabControlDesignSection.SelectedTab),
                                                                                                                     False, True,
                                                                                                                     Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).EQ_Use,
                                                                                                                     True, myScratchWriter, True, Project3D, 0)

                    ' The per-surface listing is built for every language, as the passive search's result is.
                        ActiveThrustReport = ""
                        ' The loop reads every element of MyCFS. If the analysis left MyCFS as
                        ' Nothing, GetUpperBound throws and the outer Catch reports it.
                        For i = 0 To (Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS.GetUpperBound(0))
                            ' Each line joins six values rounded to three decimals, and only the
                            ' last one carries the force unit. For example, a surface with base Y
                            ' 12.3456 and FX 40.12345 gives a line that starts "EL= 12.346, " and
                            ' ends "FXactive= 40.123" followed by UnitF.
                            ActiveThrustReport = ActiveThrustReport & "EL= " & Round(Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS(i).PTbase.Y, 3) & ", "
                            ActiveThrustReport = ActiveThrustReport & "Xmin= " & Round(Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS(i).XlimitMIN, 3) & ", "
                            ActiveThrustReport = ActiveThrustReport & "Xmax= " & Round(Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS(i).XlimitMAX, 3) & ", "
                            ActiveThrustReport = ActiveThrustReport & "DXstart= " & Round(Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS(i).MyDXstart, 3) & ", "
                            ActiveThrustReport = ActiveThrustReport & "DXtol= " & Round(Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS(i).MyDXtol, 3) & ", "
                            ActiveThrustReport = ActiveThrustReport _
                                & "FXactive= " & Round(Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).ActiveCFS.MyCFS(i).FX, 3) _
                                & Project3D.GeneralInfo.UnitF & vbCrLf
                        Next
                        Msg2 = lstr(5244)
                    ' Setting this flag marks the stage's slope-stability results as present, so
                    ' they can be shown when result slot 18 is enabled below.
                    Project3D.DesignSections(nDesignSection).Staging(0).S(iStage).SlopeStabIsCalculated = True


                Else
                    Exit Try
                End If
            End If

            MsgBox(ActiveThrustReport, MsgBoxStyle.OkOnly, Msg2)
            ' These two lines run after the message box on every path that is not cancelled,
            ' including the path where the model is not yet calculated.
            Me.RBTN_Results_Global.Pressed = True
            DrawMyResults(18) = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        myScratchWriter.CloseFile()

        ' Clears DrawDuringAutoSearch on the selected tab's form and then on every form in
        ' tabFormHash. Errors are swallowed so that refreshViews still runs.
        Try
            Me.tabFormHash(TabControlDesignSection.SelectedTab).DrawDuringAutoSearch = False
            For Each MYFORM As FormMainNew In Me.tabFormHash.Values
                MYFORM.DrawDuringAutoSearch = False
            Next
        Catch ex As Exception

        End Try
        refreshViews()

    End Sub

    ''' <summary>
    ''' Opens the passive-over-depth options dialog for the parent design section and the current
    ''' stage.
    ''' </summary>
    Private Sub BTN_IgnorePassiveOverDepth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BTN_IgnorePassiveOverDepth.Click
        Dim iUseWall As Integer = -1
        Dim nUseWall As Integer = -1
        Dim nDS = nDesignSection
        ' The dialog edits the parent section, but the stage number is read from the section that
        ' is shown. It is raised to at least 0 so that an unset stage of -1 does not reach the
        ' dialog.
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim StageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        StageCur = Math.Max(StageCur, 0)
        'get wall index here
        Try
            ' The wall index comes from the list's selection and is clamped to the range 0 to
            ' GetNumberOfWalls. For example, no selection (-1) becomes 0, and an index of 3 with
            ' two walls becomes 2.
            iUseWall = CHK_UseWall.SelectedIndex
            If iUseWall > Project3D.DesignSections(nDS).GetNumberOfWalls Then iUseWall = Project3D.DesignSections(nDS).GetNumberOfWalls
            iUseWall = Math.Max(iUseWall, 0)
            ' With a right wall in use, checking both of the first two entries passes -1 to the
            ' dialog instead of a single wall index.
            If Project3D.DesignSections(nDS).UseRightWall = True Then
                If (CHK_UseWall.GetItemCheckState(0) = CheckState.Checked) And (CHK_UseWall.GetItemCheckState(1) = CheckState.Checked) Then
                    iUseWall = -1
                End If
            End If
        Catch ex As Exception

        End Try
        Dim myForm As New FRM_IngorePassiveOptions(nDS, StageCur, iUseWall)

        If myForm.GetVals = True Then ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews() : Me.Invalidate()

    End Sub

    Private Sub RBTN_Kp_USER_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles RBTN_Kp_USER.Click
        RES_Kp_User_Click()
    End Sub

    ''' <summary>
    ''' Repeats BTN_IgnorePassiveOverDepth_Click step for step: the same parent section, stage
    ''' clamp, wall selection and dialog. A change to one should usually be made to both.
    ''' </summary>
    Private Sub Handle_RESIST_PassiveSlopeOptions()
        Dim iUseWall As Integer = -1
        Dim nUseWall As Integer = -1
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim StageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        StageCur = Math.Max(StageCur, 0)
        'get wall index here
        Try
            iUseWall = CHK_UseWall.SelectedIndex
            If iUseWall > Project3D.DesignSections(nDS).GetNumberOfWalls Then iUseWall = Project3D.DesignSections(nDS).GetNumberOfWalls
            iUseWall = Math.Max(iUseWall, 0)
            If Project3D.DesignSections(nDS).UseRightWall = True Then
                If (CHK_UseWall.GetItemCheckState(0) = CheckState.Checked) And (CHK_UseWall.GetItemCheckState(1) = CheckState.Checked) Then
                    iUseWall = -1
                End If
            End If
        Catch ex As Exception

        End Try
        Dim myForm As New FRM_IngorePassiveOptions(nDS, StageCur, iUseWall)

        If myForm.GetVals = True Then ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews() : Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Rebuilds wall-to-wall connections and the project-plan view after the user confirms. Without
    ''' WallPerimeters it only shows a notice.
    ''' </summary>
    Private Sub BTN_3D_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BTN_3D_Refresh.Click
        If (Project3D.WallPerimeters IsNot Nothing) Then
            Dim ResponseStr = lstr(5249) 'You have made changes to the model.  Do you want to force the wall-to-wall connections?
            ' Style 4 is a Yes/No box. Answering No skips the rebuild, but the views are still
            ' refreshed.
            If (MsgBox(ResponseStr, 4, lstr(5250)) = MsgBoxResult.Yes) Then
                WallPerimeter.RefreshStagesForConnectedItems(Project3D.DesignSections, Project3D.WaleSegments, Project3D.Anchors3D, Project3D.Struts3D, Project3D.Surfaces3D, Project3D.Perimeters3D, Project3D.WallPerimeters)
                ' Clearing Frame3DisCalculated makes the 3D frame results count as stale after the
                ' connected stages are refreshed.
                Project3D.Frame3DisCalculated = False
                For Each tabi As TabPage In TabControlDesignSection.TabPages
                    ' The old view tab is found by its caption text. A different caption would
                    ' leave it in place, and Add_Frame3D_ViewTab would then add a second one.
                    If tabi.Text = "Project Plan" Then
                        TabControlDesignSection.TabPages.Remove(tabi)
                    End If
                Next

                Add_Frame3D_ViewTab()
            End If
            refreshViews() : Me.Invalidate()
        Else
            MsgBox(lstr(5251), 0, lstr(5252)) 'Sorry, no defined Project Plan
        End If
    End Sub
    Private Sub TOG_HideWallElementResults_PressedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_HideWallElementResults.PressedChanged
        ' Stores the toggle state in the form-wide option before redrawing, so that every view
        ' reads the new value.
        OptionHideWallElementResutls = TOG_HideWallElementResults.Pressed
        refreshViews()
    End Sub

    ''' <summary>
    ''' Opens the design settings dialog for the parent section and the current stage, then calls
    ''' ExamineAllLinks if the user accepts.
    ''' </summary>
    Private Sub BTN_CALTRANS_SETTINGS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CALTRANS_SETTINGS.Click


        Dim COMM_ID As Int32 = sender.Tag

        Dim nDS As Integer
        Dim iStage As Integer
        Dim nUseWall As Integer
        Dim nUseWallSearch As Integer = -1
        Try

            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            iStage = Project3D.DesignSections(nDesignSection).StageCur


            nUseWall = 0
            ' The wall index is set twice. The inner Try repeats the selection, clamps it against
            ' the wall count of the shown section (not the parent), and applies the both-walls
            ' rule that gives -1.
            nUseWall = CHK_UseWall.SelectedIndex
            nUseWall = Math.Max(nUseWall, 0)
            Try
                nUseWall = CHK_UseWall.SelectedIndex
                If nUseWall > Project3D.DesignSections(nDesignSection).GetNumberOfWalls Then nUseWall = Project3D.DesignSections(nDesignSection).GetNumberOfWalls
                nUseWall = Math.Max(nUseWall, 0)
                If Project3D.DesignSections(nDesignSection).UseRightWall = True Then
                    If (CHK_UseWall.GetItemCheckState(0) = CheckState.Checked) And (CHK_UseWall.GetItemCheckState(1) = CheckState.Checked) Then
                        nUseWall = -1
                    End If
                End If
            Catch ex As Exception

            End Try
            Dim EQCIRT As String
            Dim EQCIRTunit As String
            EQCIRT = lstr(5123) 'Equivalent Circular Pile:
            EQCIRTunit = lstr(5000)
            Dim myForm As New FRM_CALTRANS_OPTIONS(nDS, iStage, nUseWall)
            ' Any failure here, including in the dialog, is swallowed by the outer Catch, and
            ' refreshViews still runs afterwards.
            If myForm.GetVals = True Then ExamineAllLinks(nDS, Project3D.DesignSections)
        Catch ex As Exception

        End Try
        refreshViews()
    End Sub
    Private Sub TOG_Show_Ka_Kp_Searches_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_Show_Ka_Kp_Searches.Click

        Dim dnum As Integer = 38 ' ScratchWriter
        ' Result slot 38 follows the toggle's pressed state directly, so pressing it again turns
        ' the display off.
        DrawMyResults(dnum) = TOG_Show_Ka_Kp_Searches.Pressed
        refreshViews()


    End Sub

    ''' <summary>
    ''' Declared WithEvents so that myFormDXFview_closing can handle its FormClosing event.
    ''' </summary>
    Private WithEvents myFormDXFview As FRM_DXFview
    Private Sub BTN_DXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DXF.Click, BTN_DXF2.Click
        ' When Enable_DXF is False, the handler shows a warning and returns without creating the
        ' viewer.
        If Enable_DXF = False Then
            Dim msg5 = "DXF Module not enabled. Please purchase from www.vendor.example"
            MsgBox(msg5, vbOKOnly, MyProgName & ":  Warning")
            Return
        End If
        ' A viewer is created only when none is held. ShowDialog blocks until it closes, and the
        ' closing handler then resets the field so that the next click opens a new one.
        If IsNothing(myFormDXFview) = True Then
            myFormDXFview = New FRM_DXFview
            myFormDXFview.ShowDialog()
        End If

    End Sub
    Sub myFormDXFview_closing() Handles myFormDXFview.FormClosing
        myFormDXFview = Nothing
    End Sub
    Private Sub btnDrawWalerBeam2_PressedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDrawWalerBeam2.PressedChanged

    End Sub
    ''' <summary>
    ''' Three buttons share this handler, and each one's Tag is converted to the seismic two-wall
    ''' mode number that is stored on the parent section.
    ''' </summary>
    Private Sub TOG_EQ_2_AUTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_EQ_2_AUTO.Click, TOG_EQ_2RIGHT.Click, TOG_EQ_2_LEFT.Click
        Dim ID As Int32 = sender.Tag
        Dim msg2 As String = ""
        Dim nDS As Integer
        nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            Project3D.DesignSections(nDS).EQ_SeismicModeTwoWalls = ID
        Catch ex As Exception

        End Try

        ' The dropdown caption is rebuilt from the dropdown's own Tag text, whichever of the three
        ' buttons was clicked.
        Me.DRP_EQ_Mode_TwoWalls.Text = DRP_EQ_Mode_TwoWalls.Tag.ToString & " " & msg2

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews() : Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Opens the arching options for the parent section. The dialog takes the stage first and the
    ''' section second, the reverse of the other option dialogs here.
    ''' </summary>
    Private Sub SPLT_NL_Arching_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles SPLT_NL_Arching.ButtonClick
        Dim nDS As Integer
        Dim StageCur As Integer
        Dim iUseWall As Integer
        Dim nUseWall As Integer = -1
        'get wall index here
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            StageCur = Project3D.DesignSections(nDesignSection).StageCur
            iUseWall = 0
            iUseWall = CHK_UseWall.SelectedIndex
            iUseWall = Math.Max(iUseWall, 0)
            Try
                iUseWall = CHK_UseWall.SelectedIndex
                ' The wall count used for clamping comes from the shown section, not the parent,
                ' as in the design settings handler.
                If iUseWall > Project3D.DesignSections(nDesignSection).GetNumberOfWalls Then iUseWall = Project3D.DesignSections(nDesignSection).GetNumberOfWalls
                iUseWall = Math.Max(iUseWall, 0)
                If Project3D.DesignSections(nDesignSection).UseRightWall = True Then
                    If (CHK_UseWall.GetItemCheckState(0) = CheckState.Checked) And (CHK_UseWall.GetItemCheckState(1) = CheckState.Checked) Then
                        iUseWall = -1
                    End If
                End If
            Catch ex As Exception

            End Try
            Dim myform As New FRM_ArchingOptions(StageCur, nDS, iUseWall)
            ' No refreshViews call follows here, so views redraw only when something else triggers
            ' it.
            If myform.GetVals Then
                ExamineAllLinks(nDS, Project3D.DesignSections)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Yes and No buttons share this handler. The clicked button's Tag is converted to the
    ''' Boolean sent as command 63.
    ''' </summary>
    Private Sub TOG_NL_ARCH_YES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_NL_ARCH_YES.Click, TOG_NL_ARCH_NO.Click
        Dim VAL_TO_APPLY As Boolean = True
        Dim COMM_ID = 63
        Try
            Dim OPTION_VAL As Boolean = sender.tag
            Dim myList As List(Of Integer)
            Dim msg2 As String : Dim msg5 As String
            myList = DeepCommandCenters.ListOfCheckedItemsFromCheckListBox(CHK_UseWall)

            msg2 = lstr(5123) 'Equivalent Circular Pile:
            msg5 = lstr(5000)
            ApplyUpdateCommandWithAsk(COMM_ID, False, True, False, 0, OPTION_VAL, 0, msg5, msg2)

            ' The split button copies the small and large images of the clicked choice, so its
            ' face shows which arching option is now applied.
            If OPTION_VAL = False Then
                SPLT_NL_Arching.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, TOG_NL_ARCH_NO.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
                SPLT_NL_Arching.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, TOG_NL_ARCH_NO.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            ElseIf OPTION_VAL = VAL_TO_APPLY Then
                SPLT_NL_Arching.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, TOG_NL_ARCH_YES.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
                SPLT_NL_Arching.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, TOG_NL_ARCH_YES.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
            End If
        Catch ex As Exception

        End Try

        refreshViews()
    End Sub

    Private Sub ToggleButton1_PressedChanged(sender As Object, e As EventArgs) Handles TOG_WallDeltaDifferentDrive2.PressedChanged
        RTXT_Wall1_Ddrive.Visible = TOG_WallDeltaDifferentDrive1.Pressed
    End Sub

    ''' <summary>
    ''' Sets the separate active wall-friction option for the first wall and shows or hides its
    ''' input box.
    ''' </summary>
    Private Sub TOG_WallDeltaDifferentDrive1_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_WallDeltaDifferentDrive1.Click
        Dim nDS As Integer = nDesignSection
        ' When friction is linked, which is the default, the option is written to the parent
        ' section and then mirrored to the shown section, keeping the two in step. When
        ' DoNotLinkWallFriction is True, only the shown section changes.
        If Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction = False Then nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            Dim opt As Boolean = TOG_WallDeltaDifferentDrive1.Pressed
            Project3D.DesignSections(nDS).Staging(0).MyWall.OptUseDifferentActiveDelta = opt
            Me.RTXT_Wall1_Ddrive.Visible = opt

            If nDesignSection <> nDS Then
                Project3D.DesignSections(nDesignSection).Staging(0).MyWall.OptUseDifferentActiveDelta = opt
            End If

        Catch ex As Exception

        End Try


        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews() : Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Works like the first-wall handler, but applies the option to every wall index that
    ''' GenerateWallListForSecondWall returns. It writes through the section's MyWall(index) rather
    ''' than Staging(0).MyWall.
    ''' </summary>
    Private Sub TOG_WallDeltaDifferentDrive2_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_WallDeltaDifferentDrive2.Click
        Dim nDS As Integer = nDesignSection
        If Project3D.DesignSections(nDesignSection).DoNotLinkWallFriction = False Then nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            Dim opt As Boolean = TOG_WallDeltaDifferentDrive2.Pressed

            Dim WallNumbers = GenerateWallListForSecondWall()


            For i As Integer = 0 To WallNumbers.Count - 1
                Project3D.DesignSections(nDS).MyWall(WallNumbers(i)).OptUseDifferentActiveDelta = opt
            Next

            Me.RTXT_Wall2_Drive.Visible = opt

            ' The same wall indices are mirrored to the shown section only when it differs from
            ' the section edited above.
            If nDesignSection <> nDS Then
                For i As Integer = 0 To WallNumbers.Count - 1
                    Project3D.DesignSections(nDesignSection).MyWall(WallNumbers(i)).OptUseDifferentActiveDelta = opt
                Next
            End If

        Catch ex As Exception

        End Try


        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews() : Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Sends command 64 with the toggle's new pressed state through the same confirmation path as
    ''' the other option toggles.
    ''' </summary>
    Private Sub TOG_UseRowesMethod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_UseRowesMethod.Click
        Dim COMM_ID = 64
        Try
            Dim OPTION_VAL As Boolean = TOG_UseRowesMethod.Pressed
            Dim msg2 As String : Dim msg5 As String

            msg2 = lstr(5123) 'Equivalent Circular Pile:
            msg5 = lstr(5000)
            ApplyUpdateCommandWithAsk(COMM_ID, False, True, False, 0, OPTION_VAL, 0, msg5, msg2)


        Catch ex As Exception

        End Try

        refreshViews()
    End Sub
    ''' <summary>
    ''' Opens the corrosion dialog for the parent section and the current stage. Unlike most
    ''' handlers here, the views are refreshed only when the dialog is accepted.
    ''' </summary>
    Private Sub BTN_SheetPileCorrosion_Click(sender As Object, e As EventArgs) Handles BTN_SheetPileCorrosion.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim iStage = Project3D.DesignSections(nDesignSection).StageCur
        Dim myform As New FRM_SheetPileCorrosion(nDS, iStage)
        If myform.GetVALS Then
            ExamineAllLinks(nDS, Project3D.DesignSections)
            refreshViews()
        End If

    End Sub
    ''' <summary>
    ''' Sends command 73 with the toggle's pressed state. Errors are swallowed and the views are
    ''' refreshed afterwards.
    ''' </summary>
    Private Sub TOG_Drive_Use3D_Click(sender As Object, e As EventArgs) Handles TOG_Drive_Use3D.Click
        Dim COMM_ID As Int32 = 73
        Try
            Dim msg2 As String : Dim msg5 As String
            Dim VAL_TO_APPLY As Boolean

            msg2 = lstr(5123) 'Equivalent Circular Pile:
            msg5 = lstr(5000)
            VAL_TO_APPLY = TOG_Drive_Use3D.Pressed
            ApplyUpdateCommandWithAsk(COMM_ID, False, True, False, 0, VAL_TO_APPLY, 0, msg5, msg2)
        Catch ex As Exception
        End Try
        refreshViews()
    End Sub
    ''' <summary>
    ''' Sends command 74 with the toggle's pressed state, following the same pattern as command 73
    ''' above.
    ''' </summary>
    Private Sub TOG_3D_PassWedge_Click(sender As Object, e As EventArgs) Handles TOG_3D_PassWedge.Click
        Dim COMM_ID As Int32 = 74
        Try
            Dim msg2 As String : Dim msg5 As String
            Dim VAL_TO_APPLY As Boolean

            msg2 = lstr(5123) 'Equivalent Circular Pile:
            msg5 = lstr(5000)
            VAL_TO_APPLY = TOG_3D_PassWedge.Pressed
            ApplyUpdateCommandWithAsk(COMM_ID, False, True, False, 0, VAL_TO_APPLY, 0, msg5, msg2)
        Catch ex As Exception
        End Try
        refreshViews()
    End Sub
End Class
End Namespace
