' Event handlers on the main form that change the current design section's slope settings, custom
' soil layer lines, soil nails and CPT data, then redraw. Most handlers pass the index through
' GetMyDSparent, apply the change to that entry of Project3D.DesignSections, and then call
' ExamineAllLinks or ExamineAllLinksSlope before refreshViews and Invalidate, so linked sections
' and the views pick up the edit. Any exception inside a handler's Try is discarded, so this
' propagate-and-redraw tail still runs when the edit itself fails. Dialog forms are built from the
' section index and the current stage, and some are asked for a result right after construction.
' Stage numbers come from the displayed section (nDesignSection) even where the edited data
' belongs to the resolved parent.
Imports System.IO
Imports System.Runtime.InteropServices
Imports My.Resources
Imports Elegant.Ui
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form
#Region "variables"

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on CHK_SoilNailTestQskin_PressedChanged can bind
    ''' to its Click event.
    ''' </summary>
    Friend WithEvents CHK_SoilNailTestQskin As Elegant.Ui.CheckBox


#End Region
#Region "--------- Events ----------------"

    ''' <summary>
    ''' Writes the checkbox state into the first slope record of the displayed section, not of the
    ''' GetMyDSparent result used elsewhere.
    ''' </summary>
    Private Sub CHK_UseSlopeCode_Click(sender As Object, e As EventArgs) Handles CHK_UseSlopeCode.Click
        Dim nDS = nDesignSection
        Try
            Project3D.DesignSections(nDS).SlopeSR(0).UseCustomSoilCode = CHK_UseSlopeCode.Checked
        Catch ex As Exception

        End Try
        ' Runs outside the Try, so stored slope results are reset even when the assignment above
        ' threw.
        ResetCalculatedDesignSectionSlope(Project3D.DesignSections(nDS))
        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Opens FRM_QuickCalcOptions with option 18 and a boring index of -1 for the current stage,
    ''' then resets the section's slope results.
    ''' </summary>
    Private Sub BTN_SelectSlopeCode_Click(sender As Object, e As EventArgs) Handles BTN_SelectSlopeCode.Click
        Dim nDS = nDesignSection
        Try

            Dim nst As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim nb As Integer = -1
            Dim frmQuick As FRM_QuickCalcOptions = New FRM_QuickCalcOptions(nst, nb, nDS, 18)
            ResetCalculatedDesignSectionSlope(Project3D.DesignSections(nDS))
        Catch ex As Exception

        End Try
        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Chooses what to edit from the parent section's slope flags. With a user surface it edits
    ''' that stage's last custom surface line; otherwise it opens FRM_SlopeOptions with a mode value
    ''' worked out below.
    ''' </summary>
    Private Sub BTN_SlopeSurfaceType_ButtonClick(sender As Object, e As EventArgs) Handles BTN_SlopeSurfaceType.ButtonClick
        Dim nDS As Integer
        Try


            nDS = nDesignSection
            Dim nst As Integer
            Dim nUseSurLin = 2
            ' From here on nDS is the parent index, but StageCur on the next lines is still read
            ' from the displayed section.
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            If Project3D.DesignSections(nDS).SlopeSR(0).UseUserSurface Then
                nst = Project3D.DesignSections(nDesignSection).StageCur
                ' An empty CustomSlopeSurface list would make Count - 1 equal -1, so the user gets
                ' a warning message instead of the editor.
                If (Project3D.DesignSections(nDS).Staging(0).S(nst).CustomSlopeSurface.Count <> 0) Then

                    Dim FRM_Edit As FRM_EditSurfaceLine = New FRM_EditSurfaceLine(
                            Project3D.DesignSections(nDS).Staging(0).S(nst).CustomSlopeSurface(Project3D.DesignSections(nDS).Staging(0).S(nst).CustomSlopeSurface.Count - 1),
                            Project3D.DesignSections(nDS), nDS, nst)
                Else
                    Dim sEr As String = lstr(5202)       'NO SURFACE HAS BEEN DEFINED
                    Dim sTitle As String = lstr(5000)
                    MsgBox(sEr, , sTitle)
                End If
            Else
                ' The mode passed to FRM_SlopeOptions starts at 2 and becomes 3 under block
                ' analysis or when either IncludeAct or IncludePas is set; for example,
                ' UseBlockAnalysis False with IncludeAct True gives 3.
                If Project3D.DesignSections(nDS).SlopeSR(0).UseBlockAnalysis Then
                    nUseSurLin = 3
                Else
                    If Project3D.DesignSections(nDS).SlopeSR(0).IncludeAct Or
                        Project3D.DesignSections(nDS).SlopeSR(0).IncludePas Then
                        nUseSurLin = 3
                    End If


                End If

                Dim frmSlope As FRM_SlopeOptions = New FRM_SlopeOptions(Project3D.DesignSections(nDS).SlopeSR(0), nDS, nUseSurLin)
                ' Exit Try only leaves the Try block, so ExamineAllLinksSlope and the redraw below
                ' still run when getmyvals is False.
                If frmSlope.getmyvals = False Then
                    'constrained design section is the parent
                    Exit Try
                End If

            End If
        Catch ex As Exception

        End Try

        ' Uses the parent index, so links are checked from the section that owns the slope data.
        Project3D.ExamineAllLinksSlope(nDS)


        refreshViews()
        Invalidate()


    End Sub

    ''' <summary>
    ''' Same flow as the surface-type button, but the mode is 0 with a user surface and 2 otherwise;
    ''' block analysis and the active/passive flags are not consulted here.
    ''' </summary>
    Private Sub BTN_SLP_CENTER_OPT_ButtonClick(sender As Object, e As EventArgs) Handles BTN_SLP_CENTER_OPT.ButtonClick
        Dim nDS As Integer
        Try


            nDS = nDesignSection
            Dim nUseSurLin As Integer = 2
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            If Project3D.DesignSections(nDS).SlopeSR(0).UseUserSurface Then
                nUseSurLin = 0
            Else
            End If


            Dim frmSlope As FRM_SlopeOptions = New FRM_SlopeOptions(Project3D.DesignSections(nDS).SlopeSR(0), nDS, nUseSurLin)
            If frmSlope.getmyvals = False Then 'constrained design section is the parent
                Exit Try
            End If
        Catch
        End Try

        Project3D.ExamineAllLinksSlope(nDS)


        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Uses the full mode choice: 0 with a user surface, otherwise 3 under block analysis or with
    ''' IncludeAct or IncludePas, otherwise 2.
    ''' </summary>
    Private Sub BTN_SLP_RAD_OPT_ButtonClick(sender As Object, e As EventArgs) Handles BTN_SLP_RAD_OPT.ButtonClick
        Dim nDS As Integer
        Try


            nDS = nDesignSection
            Dim nUseSurLin As Integer = 2
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            If Project3D.DesignSections(nDS).SlopeSR(0).UseUserSurface Then
                nUseSurLin = 0
            Else
                If Project3D.DesignSections(nDS).SlopeSR(0).UseBlockAnalysis Then
                    nUseSurLin = 3
                Else
                    If Project3D.DesignSections(nDS).SlopeSR(0).IncludeAct Or
                        Project3D.DesignSections(nDS).SlopeSR(0).IncludePas Then
                        nUseSurLin = 3
                    End If
                End If
            End If

            Dim frmSlope As FRM_SlopeOptions = New FRM_SlopeOptions(Project3D.DesignSections(nDS).SlopeSR(0), nDS, nUseSurLin)
            If frmSlope.getmyvals = False Then 'constrained design section is the parent
                Exit Try
            End If
        Catch
        End Try
        Project3D.ExamineAllLinksSlope(nDS)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The toggle's Pressed state becomes UseCustomLineMode on the parent section and also enables
    ''' or disables the draw-layer-line toggle.
    ''' </summary>
    Private Sub TOG_customLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_customLayers.Click
        Dim myval As Boolean
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            myval = TOG_customLayers.Pressed
            Project3D.DesignSections(nDS).UseCustomLineMode = myval
            TOG_DrawCustomLayerLine.Enabled = myval

            ' Layer lines are generated when none exist, whatever the toggle state; existing lines
            ' are only checked against the boring when the toggle is released.
            If (Project3D.DesignSections(nDS).LayerLines Is Nothing) Then

                Project3D.DesignSections(nDS).GenerateSurfaceLines(0, Project3D)
            Else
                If (myval) Then
                Else
                    Project3D.DesignSections(nDS).LayerLines(0).CheckBoringWhenCustomLayerIsDeselected(Project3D.DesignSections(nDS), Project3D, Project3D.Soils)
                End If
            End If

        Catch ex As Exception

        End Try

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' After a Yes/No warning that names the section's boring, regenerates the layer lines,
    ''' replacing any custom edits; No leaves them as they are, but links are re-examined and views
    ''' redrawn either way.
    ''' </summary>
    Private Sub BTN_ResetCustomLayers_Click(sender As Object, e As EventArgs) Handles BTN_ResetCustomLayers.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            Dim sTitle As String = lstr(5000)   'WARNING
            Dim sText As String = lstr(5203) & Project3D.Borings(Project3D.DesignSections(nDS).BoringIndex).Name & ControlChars.NewLine       'this will delete all the modifications of the original boring
            sText += lstr(5204)                 'do you want to proceed?
            Dim answer As Microsoft.VisualBasic.MsgBoxResult = MsgBox(sText, MsgBoxStyle.YesNo, sTitle)
            If (answer = MsgBoxResult.Yes) Then
                Project3D.DesignSections(nDS).GenerateSurfaceLines(0, Project3D)

            End If
        Catch ex As Exception

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub TOG_DrawCustomLayerLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TOG_DrawCustomLayerLine.Click
        ' Hands the pressed state to the command manager, which decides whether drawing mode
        ' starts or stops.
        DeepCommandManager.PushButton("PushDrawCustomLayer", TOG_DrawCustomLayerLine.Pressed)
    End Sub
    ''' <summary>
    ''' The editor opens only when custom line mode is on and layer lines exist for the displayed
    ''' section; if either check fails the user gets a warning message instead.
    ''' </summary>
    Private Sub BTN_CustomLayers_ButtonClick(sender As Object, e As EventArgs) Handles BTN_CustomLayers.ButtonClick
        Dim bOK As Boolean
        If Project3D.DesignSections(nDesignSection).UseCustomLineMode = False Then
            bOK = False
        Else
            If Project3D.DesignSections(nDesignSection).LayerLines Is Nothing Then
                bOK = False
            Else
                bOK = True
            End If
        End If
        If bOK Then
            Try
                Dim nStage = Project3D.DesignSections(nDesignSection).StageCur
                Dim nb As Integer = -1
                ' Option 23 with boring index -1 selects the layer-line editing view of
                ' FRM_QuickCalcOptions.
                Dim frmQuick As FRM_QuickCalcOptions = New FRM_QuickCalcOptions(nStage, nb, nDesignSection, 23)


            Catch ex As Exception

            End Try
            Invalidate()
        Else
            Dim sEr As String = lstr(5205)      '"YOU HAVE TO IMPORT LINE FROM DXF FILE IN .. PROJECT 3D TAB"
            Dim sTitle As String = lstr(5000)   '"WARNING "
            MsgBox(sEr, , sTitle)
        End If
    End Sub

    Private Sub btnAddUniformAreaLoad2_Click(sender As Object, e As EventArgs) Handles btnAdd3Dsurcharge.Click
        ' The command is pushed on both press and release, but the plan tab is looked for or
        ' created only on press.
        DeepCommandManager.PushButton("PushAddUniformAreaLoad", btnAdd3Dsurcharge.Pressed)

        If btnAdd3Dsurcharge.Pressed = True Then
            ' The match ignores case, so a tab titled "Project Plan" (lower-cased to "project
            ' plan") is reused, and a second press finds the tab the first press created.
            For Each tbp As TabPage In TabControlDesignSection.TabPages
                If tbp.Text.ToLower = "project plan" Then
                    TabControlDesignSection.SelectTab(tbp)
                    GoTo PlanTabFound
                End If
            Next
            Dim bUserIsDrawingIn3D As Boolean = False
            ' The plan form is told whether the project already holds 3D items.
            If (Project3D.Has3Ditems()) Then
                bUserIsDrawingIn3D = True
            End If
            Dim project3Dnew As FRM_DrawPlanNew = New FRM_DrawPlanNew(nDesignSection, bUserIsDrawingIn3D)
            Dim myTab As TabPage = New TabPage("Project Plan")
            myTab.Controls.Add(project3Dnew)
            TabControlDesignSection.TabPages.Add(myTab)
            TabControlDesignSection.SelectTab(myTab)
            ' Stores the new tab on the displayed section as its TabContainer.
            Project3D.DesignSections(nDesignSection).TabContainer = myTab
            project3Dnew.Dock = DockStyle.Fill
            project3Dnew.MTXT_Command.Focus()
' Jump target for the case where a plan tab already exists and only needs selecting.
PlanTabFound:
        End If
        Invalidate()

    End Sub

    ''' <summary>
    ''' The nail table form gets the parent index, that section's stage count and the displayed
    ''' section's current stage.
    ''' </summary>
    Private Sub BTN_TableSoilNails_Click(sender As Object, e As EventArgs) Handles BTN_TableSoilNails.ButtonClick
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim nSt = Project3D.DesignSections(nDesignSection).StageCur

        Dim nNOst = Project3D.DesignSections(nDS).GetNumberOfStages()

        Try


            Dim frmSN As FRM_SoilNailsTables = New FRM_SoilNailsTables(nDS, nNOst, nSt)
            refreshViews()
        Catch

        End Try


        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()

    End Sub

    ''' <summary>
    ''' ApplyShearOption is called on the first nail with the whole list, so an empty SoilNails list
    ''' throws here and only the refresh runs.
    ''' </summary>
    Private Sub BTN_NailsIncludeShear_Click(sender As Object, e As EventArgs) Handles BTN_NailsIncludeShear.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)

        Try
            Project3D.DesignSections(nDS).SoilNails(0).ApplyShearOption(Project3D.DesignSections(nDS).SoilNails, True)
        Catch

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()

    End Sub

    ''' <summary>
    ''' Same as the include-shear handler but passes False.
    ''' </summary>
    Private Sub BTN_NailsIgnoreShear_Click(sender As Object, e As EventArgs) Handles BTN_NailsIgnoreShear.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)

        Try
            Project3D.DesignSections(nDS).SoilNails(0).ApplyShearOption(Project3D.DesignSections(nDS).SoilNails, False)
        Catch

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Passes False to ApplyExternalInternalAnalyis; the internal button passes True.
    ''' </summary>
    Private Sub BTN_SoilNails_External_Click(sender As Object, e As EventArgs) Handles BTN_SoilNails_External.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)

        Try
            Project3D.DesignSections(nDS).SoilNails(0).ApplyExternalInternalAnalyis(Project3D.DesignSections(nDS).SoilNails, False)
        Catch

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub BTN_SoilNails_Internal_Click(sender As Object, e As EventArgs) Handles BTN_SoilNails_Internal.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)

        Try
            Project3D.DesignSections(nDS).SoilNails(0).ApplyExternalInternalAnalyis(Project3D.DesignSections(nDS).SoilNails, True)
        Catch

        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' The fourth argument of RepositionNails is left out, so its default applies.
    ''' </summary>
    Private Sub BTN_RepositionNails_Click(sender As Object, e As EventArgs) Handles BTN_RepositionNails.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)

        Try
            Project3D.DesignSections(nDS).SoilNails(0).RepositionNails(
                Project3D.DesignSections(nDS).SoilNails, Project3D.DesignSections(nDS),
                Project3D.DesignSections(nDesignSection).StageCur,, Project3D)

        Catch

        End Try

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Shared by the activate and deactivate buttons; each button's Tag is converted to Boolean to
    ''' say which action to apply at the current stage.
    ''' </summary>
    Private Sub BTN_NailsActivate_Click(sender As Object, e As EventArgs) Handles BTN_NailsActivate.Click, BTN_NailsDeactivate.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            Dim activate As Boolean = sender.Tag
            Dim nStage = Project3D.DesignSections(nDesignSection).StageCur
            Project3D.DesignSections(nDS).SoilNails(0).ApplyActivate(Project3D.DesignSections(nDS).SoilNails, nStage, activate)
        Catch
        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub BTN_NailsErase_Click(sender As Object, e As EventArgs) Handles BTN_NailsErase.Click
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        ' With no nails there is no prompt, but links are still re-examined and views redrawn.
        If Project3D.DesignSections(nDS).SoilNails.Count = 0 Then
        Else
            Dim sText As String = lstr(5206)    'ARE YOU SURE YOU WANT TO ERASE ALL THE SOIL NAILS FOR THIS PROJECT?"

            ' Style 3 is Yes/No/Cancel; only Yes clears the list, and No and Cancel both leave the
            ' nails in place.
            Dim res As Microsoft.VisualBasic.MsgBoxResult = MsgBox(sText, 3, lstr(5207))         'YES OR NO   DO YOU WANT TO ERASE THE SOIL NAILS
            If res = MsgBoxResult.Yes Then
                Project3D.DesignSections(nDS).SoilNails.Clear()
            End If
        End If
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub


    ''' <summary>
    ''' Despite its name this runs on Click and, like the slope-code checkbox, writes to the
    ''' displayed section rather than the parent.
    ''' </summary>
    Private Sub CHK_SoilNailTestQskin_PressedChanged(sender As Object, e As EventArgs) Handles CHK_SoilNailTestQskin.Click
        Dim nDS = nDesignSection
        Try
            Project3D.DesignSections(nDS).SlopeSR(0).SoilNails_UseQskinTests = CHK_SoilNailTestQskin.Checked
            ResetCalculatedDesignSectionSlope(Project3D.DesignSections(nDS))
        Catch
        End Try

        refreshViews()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Imports a DXF slope into the parent section using the project's soil list, then re-examines
    ''' links from that section.
    ''' </summary>
    Private Sub BTN_ImportDXF_ButtonClick(sender As Object, e As EventArgs) Handles BTN_ImportDXF.ButtonClick
        Dim nDS = nDesignSection
        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Try
            Dim myDXF As New ModBorings.ImportDXFslope

            myDXF.ImportToDesignSection(Project3D.DesignSections(nDS), Project3D.Soils)
            refreshViews()
        Catch
        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Invalidate()
    End Sub

    Private Sub BTN_ImportGeologismiki_Click(sender As Object, e As EventArgs) Handles BTN_ImportGeologismiki.Click
        Dim myCPT As MOD_ImportCPT.ImportCPT
        Try


            myCPT = New MOD_ImportCPT.ImportCPT
            ' The CPT form is built and the general tree rebuilt only when ImportFile reports
            ' success.
            Dim bOKgeol = myCPT.ImportFile(Project3D.CPTlogs, Project3D.GeneralInfo)
            If bOKgeol Then
                Dim cptForm As New FRM_CPT(0)
                Update_GenTree(TREE_ALL, Project3D.DesignSections, Project3D.Soils, Project3D.Borings, Project3D.Buildings, Project3D.Footings, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, False, 1, False, Project3D)

            End If

        Catch

        End Try
        refreshViews()
        Invalidate()
    End Sub

    Private Sub BTN_ExtractCPTtoBorings_Click(sender As Object, e As EventArgs) Handles BTN_ExtractCPTtoBorings.Click
        Try
            ' After the estimation form, the tree is updated twice with the tenth argument set to
            ' 1 and then 2, the boring list is rebuilt, and all design sections are reset before
            ' the result message.
            Dim frmEstimation As FRM_SoilEstimateEquations = New FRM_SoilEstimateEquations(nDesignSection, True)

            Update_GenTree(TREE_ALL, Project3D.DesignSections, Project3D.Soils, Project3D.Borings, Project3D.Buildings, Project3D.Footings, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, False, 1, False, Project3D)
            Update_GenTree(TREE_ALL, Project3D.DesignSections, Project3D.Soils, Project3D.Borings, Project3D.Buildings, Project3D.Footings, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, False, 2, False, Project3D)

            Update_BoringListElegant(ListBoringDS, Project3D.Borings)
            Project3D.ResetALLDesignSections()
            ' The note is shown only when the estimation form reports values through getVals.
            If frmEstimation.getVals Then
                Dim sEr As String = lstr(5208)    'Soil properties calculated'
                Dim sTitle1 As String = MyProgName & ":  Note"
                MsgBox(sEr, , sTitle1)
            End If
            ' Refreshes the design-section controls after the sections were reset above.
            UpdateNewGUIdesignSection()
        Catch

        End Try
        refreshViews()
        Invalidate()

    End Sub

    ''' <summary>
    ''' Serves both BTN_CPT and Button4; the error text is loaded before the form opens so the Catch
    ''' can show it if the form or the tree update throws.
    ''' </summary>
    Private Sub BTN_CPT_ButtonClick(sender As Object, e As EventArgs) Handles BTN_CPT.ButtonClick, Button4.Click
        Dim sEr As String = ""
        Dim sTitle As String = ""
        Try
            sEr = lstr(5209)
            sTitle = lstr(5210)
            Dim cptForm As New FRM_CPT(0)
            Update_GenTree(TREE_ALL, Project3D.DesignSections, Project3D.Soils, Project3D.Borings, Project3D.Buildings, Project3D.Footings, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, False, 1, False, Project3D)
            Update_GenTree(TREE_ALL, Project3D.DesignSections, Project3D.Soils, Project3D.Borings, Project3D.Buildings, Project3D.Footings, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, False, 2, False, Project3D)
        Catch
            MsgBox(sEr, , sTitle)
        End Try
    End Sub
#End Region

    Private Sub BTN_VisitGeologismiki_Click(sender As Object, e As EventArgs) Handles BTN_VisitGeologismiki.Click
        Dim webAddress As String = "http://www.geologismiki.gr"
        ' Hands the address to Process.Start, which opens it with the program registered for that
        ' kind of address; no exception handling surrounds this call.
        System.Diagnostics.Process.Start(webAddress)
    End Sub

End Class

End Namespace
