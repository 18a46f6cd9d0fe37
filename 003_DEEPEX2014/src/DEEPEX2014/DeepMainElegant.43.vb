' Event handlers on the main form that change design-section settings and keep the list, tabs,
' tree and views in step. The design-section buttons regenerate the sections and then rebuild the
' list and tabs. The code-mode buttons push one code setting into every section. Each
' safety-factor text box clamps its input and compares it with the stored value, asks whether it
' applies to all stages, and writes it into the staging data of the index returned by
' GetMyDSparent. SpecialTXTboxIsValidating is shared by all these handlers. Edits that complete
' end with ExamineAllLinks, refreshViews and Invalidate, in that order.
Imports System.Windows.Forms
Imports GMap.NET.WindowsForms
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports DEEPEX2014.Reports
Imports Newtonsoft.Json
Imports DEEPEX2014.MOD_LoadCombinations
Imports DEEPEX2014.MOD_General_Functions2
Imports DEEPEX2014.DEEP_ELEGANT_GUI
Imports DEEPEX2014.DeepDXFExport
Imports Networker
Imports Clipper2Lib
Imports DEEPEX2014.DesignSectionClass
Imports System.Runtime.CompilerServices
Imports DEEPEX2014.Mod_Math
Imports System.Text.Json
Imports DeepExCloud
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports System.Security.Cryptography
Imports DEEPEX2014.Report_Templates
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tieback structural factor box: UpdateTiebackSTRstatus shows it only for modes above 0, and
    ''' TXT_TB_FS_STR_Validated stores what is typed into it.
    ''' </summary>
    Friend WithEvents TXT_Tieback_FS_STR As Elegant.Ui.TextBox

    ''' <summary>
    ''' Saves the selected index and regenerates all design sections from the load combinations. If
    ''' generation throws, its message is shown and the list and tabs are not rebuilt, so the form
    ''' keeps the old layout.
    ''' </summary>
    Private Sub BTN_GenerateAllDS_Click(sender As Object, e As EventArgs) Handles BTN_GenerateAllDS.Click
        Dim CurDS As Integer = nDesignSection
        Try
            LoadCombinations_GenerateAllDS(Project3D.DesignSections, CurDS, LoadCombinations, Project3D)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
            Exit Sub
        End Try
        UpdateDesignSectionListAndTabs(CurDS)
    End Sub
    ''' <summary>
    ''' Rebuilds the section UI. Each step has its own Try, so a failure in one step (for example no
    ''' design sections, which makes index 0 throw) is swallowed and the later steps still run.
    ''' </summary>
    Private Sub UpdateDesignSectionListAndTabs(ByRef nDES As Integer)
        Dim I As Integer
        Try
            ' The tab cache is cleared together with the tab pages, so the two stay in step.
            tabFormHash.Clear()
            TabControlDesignSection.TabPages.Clear()
        Catch ex As Exception

        End Try
        Try
            Update_DesignSectionElegant(LST_Sections, Project3D.DesignSections, Project3D)
        Catch ex As Exception

        End Try
        Try
            ' The detail panels are filled from the first design section and stage 0 of its first
            ' staging entry, whichever section is selected.
            UpdateNewGUIdesignSection(Project3D.DesignSections(0), Project3D.DesignSections(0).Staging(0).S(0))
        Catch ex As Exception

        End Try

        Try
            Update_TreeALL(TREE_ALL, True, 0, False)
        Catch ex As Exception

        End Try


        Try
            ' Tabs are cleared again after the list and tree updates, so only the view opened
            ' below remains.
            TabControlDesignSection.TabPages.Clear()
        Catch ex As Exception

        End Try
        Try
            ' The loop runs exactly once, with I = nDES, so a single design-section tab is opened.
            For I = nDES To nDES
                newDesignSectionView(I)
            Next I
        Catch ex As Exception
        End Try
        Try
            ' The stored index is set to nDES, but the list selection is reset to entry 0.
            nDesignSection = nDES
            LST_Sections.SelectedIndices.Clear()
            LST_Sections.SelectedIndices.Add(0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for all eight code buttons. The button's Tag holds the code mode, which is
    ''' applied to every design section with SS = -1; each section's results are then reset. The
    ''' parent index is used only for the link check afterwards.
    ''' </summary>
    Private Sub BTN_STRC_EUR_Click(sender As Object, e As EventArgs) Handles BTN_STRC_US_AASHTO.Click, BTN_STRC_US_LRFD.Click, BTN_STRC_US_ALLOW.Click, BTN_STRC_EUR.Click, BTN_STRC_EUR_ALLOW.Click, BTN_STRC_ITA.Click, BTN_CODEMODE_ASD1989.Click, BTN_STRC_IS800_2007.Click
        Dim I As Integer
        Dim nDS As Integer
        Dim CODEMODE As Integer
        nDS = nDesignSection

        nDS = GetMyDSparent(Project3D.DesignSections, nDS)
        Dim SS As Integer = -1
        Try
            ' Tag is read late-bound and converted to Integer. A non-numeric Tag throws here, so
            ' no section changes, but links and views are still refreshed.
            CODEMODE = sender.tag
            For I = 0 To Project3D.DesignSections.GetUpperBound(0)
                Project3D.DesignSections(I).PassStructuralCodeSettingsToDS(CODEMODE, True, SS, Project3D)
                ' An exception inside the loop stops it, so sections after the failing one keep
                ' their old code settings.
                ResetCalculatedDesignSection(Project3D.DesignSections(I), False)
            Next I
        Catch ex As Exception
        End Try

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Key value 46 is the Delete key. It removes the current design section and then redraws the
    ''' list images.
    ''' </summary>
    Private Sub ListDesignSections_KeyPressed(sender As Object, e As KeyEventArgs) Handles LST_Sections.KeyDown
        Dim DeleteKey As String

        Try
            DeleteKey = e.KeyValue.ToString
            If DeleteKey = "46" Then
                deleteDesignSection()
                updateSectionListImages()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub TOG_BoringSide_PressedChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Enables the custom tieback geotechnical factor box only while the custom option is checked.
    ''' </summary>
    Private Sub CHK_Use_Custom_FS_TBGEO_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Use_Custom_FS_TBGEO.CheckedChanged
        TXT_Tieback_FS_Geo.Enabled = CHK_Use_Custom_FS_TBGEO.Checked
    End Sub

    ''' <summary>
    ''' Asks for confirmation and backs up the project before applying command 31 with the checkbox
    ''' state. The stage-assumptions branch of the tree is then refreshed.
    ''' </summary>
    Private Sub CHK_Use_Custom_FS_TBGEO_Click(sender As Object, e As EventArgs) Handles CHK_Use_Custom_FS_TBGEO.Click
        Dim nDS, Stage, I As Integer
        Dim ThisCommID As Integer = 31
        Try
            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            ' The stage comes from the selected section, while the command targets the parent
            ' index nDS.
            Stage = Project3D.DesignSections(nDesignSection).StageCur
            Dim MyBoolVar As Boolean
            MyBoolVar = CHK_Use_Custom_FS_TBGEO.Checked
            I = 0
            Dim Msg, Caption As String
            Dim IsSure As Boolean
            Msg = lstr(5169)
            Caption = lstr(5124)
            ' IsSure becomes True only on Yes. A No answer still goes on to the backup and the
            ' command; IsSure, Caption and Msg are passed along for the command center to use.
            If MsgBox(Msg, MsgBoxStyle.YesNo, Caption) = MsgBoxResult.Yes Then
                IsSure = True
            End If
            ThisCommID = 31
            ' The backup is taken before the change and covers the sections returned by
            ' ListOfLinkedDS for the parent.
            MyBackUp.BackUpProject(Project3D, 1, MOD_DesignSectionClass.DesignSection.ListOfLinkedDS(Project3D.DesignSections, nDS))
            DeepCommandCenters.ApplyUpdateCommandWithAsk(Project3D, nDS, Stage, ThisCommID, MyBoolVar, 0, True, Nothing, 0, I, Caption, Msg, False, IsSure)
            Try
                ' A failure while refreshing the tree is swallowed here, so the link check and
                ' redraw below still run.
                Update_GenTreeStageAssumptions(nDS, Stage, Project3D.DesignSections, Me.TREE_ALL, Project3D)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Stores the MSE reinforcement structural factor. LostFocus and Validated both call it, and so
    ''' does Enter; the equality check below keeps a repeat call from prompting again.
    ''' </summary>
    Private Sub TXT_MSE_PHI_STR_Validated(sender As Object, e As EventArgs) Handles TXT_MSE_PHI_STR.LostFocus, TXT_MSE_PHI_STR.Validated
        Dim nDS, I, StartStage, EndStage, Answ, s, sc As Integer
        Const SS = -1
        Try
            ' The message box below takes focus, which raises LostFocus/Validated again. The flag
            ' makes those nested calls return at once.
            If SpecialTXTboxIsValidating = True Then Exit Sub

            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            sc = Project3D.DesignSections(nDesignSection).StageCur
            Dim Wall As Integer = 0
            Wall = Me.CHK_UseWall.SelectedIndex
            If Wall < 0 Then Wall = 0

            Dim Caption As String
            Dim Msg As String
            Dim DHbasedFS As Double
            ' Non-numeric text makes CDbl throw, and the outer Catch then restores the box from
            ' the stored value.
            DHbasedFS = CDbl(Me.TXT_MSE_PHI_STR.Text)
            ' The value is clamped to 0.05..0.95. For example, 1.2 becomes 0.95 and 0 becomes
            ' 0.05.
            DHbasedFS = Math.Min(DHbasedFS, 0.95)
            DHbasedFS = Math.Max(DHbasedFS, 0.05)
            Dim oldName As Double
            ' The old value is read from the selected section's current stage, while the writes
            ' below go to the parent index nDS.
            oldName = Project3D.DesignSections(nDesignSection).Stages(sc).PHI_MSE_REINF_STR
            ' An unchanged value leaves the sub before the prompt, so links and views are not
            ' refreshed.
            If DHbasedFS = oldName Then Exit Sub

            If Me.CHK_UseWall.Items.Count > 1 Then
                If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    Wall = 2
                End If
            End If

            Caption = lstr(5000)
            Msg = lstr(5122) + vbNewLine
            Msg = Msg + lstr(5123)
            SpecialTXTboxIsValidating = True
            Answ = MsgBox(Msg, MsgBoxStyle.YesNo, Caption)

            StartStage = Project3D.DesignSections(nDesignSection).StageCur
            EndStage = StartStage
            SpecialTXTboxIsValidating = False

            ' Yes widens the range to stage 0 through GetNumberOfStages inclusive; for example, 5
            ' gives s = 0..5. No keeps only the current stage.
            If Answ = vbYes Then
                StartStage = 0
                EndStage = Project3D.DesignSections(nDS).GetNumberOfStages
            End If

            ' If an index is out of range, this Catch ends the loop. Stages and walls written
            ' before the failure keep the new value.
            Try
                For s = StartStage To EndStage
                    ' With walls present, every Staging entry from 0 to GetNumberOfWalls inclusive
                    ' is written; for example, 1 wall count writes Staging(0) and Staging(1).
                    ' Otherwise only Staging(0) is written.
                    If Project3D.DesignSections(nDS).GetNumberOfWalls > 0 Then
                        For I = 0 To Project3D.DesignSections(nDS).GetNumberOfWalls
                            Project3D.DesignSections(nDS).Staging(I).S(s).PHI_MSE_REINF_STR = DHbasedFS
                        Next I
                    Else
                        Project3D.DesignSections(nDS).Staging(0).S(s).PHI_MSE_REINF_STR = DHbasedFS
                    End If
                Next s
            Catch ex As Exception

            End Try


            ' Shows the clamped value, so typing 1.2 leaves 0.95 in the box.
            Me.TXT_MSE_PHI_STR.Text = DHbasedFS

        Catch ex As Exception
            ' On failure the box goes back to the stored value. If that also fails, it shows 0.6.
            Try
                Me.TXT_MSE_PHI_STR.Text = Project3D.DesignSections(nDS).Stages(sc).PHI_MSE_REINF_STR
            Catch exx As Exception
                Me.TXT_MSE_PHI_STR.Text = 0.6
            End Try
        End Try

        ' Runs after success and after a caught error, but not after the early exits above.
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Enter (key value 13) stores the value at once through the validation handler, without
    ''' waiting for focus to leave.
    ''' </summary>
    Private Sub TXT_MSE_PHI_STR_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_MSE_PHI_STR.KeyDown
        Dim DeleteKey As String
        Try
            DeleteKey = e.KeyValue.ToString
            If DeleteKey = "13" Then
                TXT_MSE_PHI_STR_Validated(sender, Nothing)
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Stores the MSE geotechnical factor, using the same prompt-and-stage-range pattern as the
    ''' structural factor but with only a lower bound.
    ''' </summary>
    Private Sub TXT_MSE_FS_GEO_Validated(sender As Object, e As EventArgs) Handles TXT_MSE_FS_GEO.LostFocus, TXT_MSE_FS_GEO.Validated
        Dim nDS, I, StartStage, EndStage, Answ As Integer
        Dim s, sc As Integer
        Const SS = -1
        Try
            If SpecialTXTboxIsValidating = True Then Exit Sub

            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            sc = Project3D.DesignSections(nDesignSection).StageCur
            Dim Wall As Integer = 0
            Wall = Me.CHK_UseWall.SelectedIndex
            If Wall < 0 Then Wall = 0

            Dim Caption As String
            Dim Msg As String
            Dim DHbasedFS As Double
            DHbasedFS = CDbl(Me.TXT_MSE_FS_GEO.Text)
            ' Only a floor of 1 applies. For example, 0.8 becomes 1 and 2.5 stays 2.5. The box is
            ' updated before the comparison.
            DHbasedFS = Math.Max(DHbasedFS, 1)
            Me.TXT_MSE_FS_GEO.Text = DHbasedFS
            Dim oldName As Double
            oldName = Project3D.DesignSections(nDesignSection).Stages(sc).SoilReinforcementOpts.FS_GEO
            If DHbasedFS = oldName Then Exit Sub

            If Me.CHK_UseWall.Items.Count > 1 Then
                If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    Wall = 2
                End If
            End If

            Caption = lstr(5000)
            Msg = lstr(5184) + vbNewLine
            Msg = Msg + lstr(5092)
            SpecialTXTboxIsValidating = True
            Answ = MsgBox(Msg, MsgBoxStyle.YesNo, Caption)
            SpecialTXTboxIsValidating = False
            StartStage = Project3D.DesignSections(nDesignSection).StageCur
            EndStage = StartStage
            ' Yes covers stage 0 through GetNumberOfStages inclusive. Otherwise only the current
            ' stage is written.
            If Answ = vbYes Then
                StartStage = 0
                EndStage = Project3D.DesignSections(nDS).GetNumberOfStages
            End If
            Try
                For s = StartStage To EndStage
                    If Project3D.DesignSections(nDS).GetNumberOfWalls > 0 Then
                        ' Writes every Staging entry from 0 to GetNumberOfWalls inclusive.
                        For I = 0 To Project3D.DesignSections(nDS).GetNumberOfWalls
                            Project3D.DesignSections(nDS).Staging(I).S(s).SoilReinforcementOpts.FS_GEO = DHbasedFS
                        Next I
                    Else
                        Project3D.DesignSections(nDS).Staging(0).S(s).SoilReinforcementOpts.FS_GEO = DHbasedFS
                    End If
                Next s
            Catch ex As Exception

            End Try

        Catch ex As Exception
            Try
                ' Falls back to the stored factor, or to 1 if that read fails.
                Me.TXT_MSE_FS_GEO.Text = Project3D.DesignSections(nDS).Stages(sc).SoilReinforcementOpts.FS_GEO
            Catch exx As Exception
                Me.TXT_MSE_FS_GEO.Text = 1
            End Try
        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Enter (key value 13) runs the geotechnical factor validation directly.
    ''' </summary>
    Private Sub TXT_MSE_GEO_FS_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_MSE_FS_GEO.KeyDown
        Dim DeleteKey As String
        Try
            DeleteKey = e.KeyValue.ToString
            If DeleteKey = "13" Then
                TXT_MSE_FS_GEO_Validated(sender, Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores the tieback geotechnical factor with a floor of 1, using the same re-entry flag and
    ''' stage-range prompt as the MSE handlers.
    ''' </summary>
    Private Sub TXT_TB_FS_GEO_Validated(sender As Object, e As EventArgs) Handles TXT_Tieback_FS_Geo.LostFocus, TXT_Tieback_FS_Geo.Validated
        Dim nDS, I, StartStage, EndStage, Answ As Integer
        Dim s, sc As Integer
        Const SS = -1
        Try
            If SpecialTXTboxIsValidating = True Then Exit Sub

            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            sc = Project3D.DesignSections(nDesignSection).StageCur
            Dim Wall As Integer = 0
            Wall = Me.CHK_UseWall.SelectedIndex
            If Wall < 0 Then Wall = 0

            Dim Caption As String
            Dim Msg As String
            Dim DHbasedFS As Double
            DHbasedFS = CDbl(Me.TXT_Tieback_FS_Geo.Text)
            DHbasedFS = Math.Max(DHbasedFS, 1)
            Me.TXT_Tieback_FS_Geo.Text = DHbasedFS
            Dim oldName As Double
            oldName = Project3D.DesignSections(nDesignSection).Stages(sc).FS_TiebackGEO
            If DHbasedFS = oldName Then Exit Sub

            If Me.CHK_UseWall.Items.Count > 1 Then
                If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    Wall = 2
                End If
            End If

            Caption = lstr(5000)
            Msg = lstr(5184) + vbNewLine
            Msg = Msg + lstr(5092)
            SpecialTXTboxIsValidating = True
            Answ = MsgBox(Msg, MsgBoxStyle.YesNo, Caption)
            SpecialTXTboxIsValidating = False
            StartStage = Project3D.DesignSections(nDesignSection).StageCur
            EndStage = StartStage
            If Answ = vbYes Then
                StartStage = 0
                EndStage = Project3D.DesignSections(nDS).GetNumberOfStages
            End If
            Try
                For s = StartStage To EndStage
                    If Project3D.DesignSections(nDS).GetNumberOfWalls > 0 Then
                        ' When walls exist, exactly Staging(0) and Staging(1) are written,
                        ' whatever GetNumberOfWalls returns.
                        Project3D.DesignSections(nDS).Staging(0).S(s).FS_TiebackGEO = DHbasedFS
                        Project3D.DesignSections(nDS).Staging(1).S(s).FS_TiebackGEO = DHbasedFS

                    Else
                        Project3D.DesignSections(nDS).Staging(0).S(s).FS_TiebackGEO = DHbasedFS
                    End If
                Next s
            Catch ex As Exception

            End Try

        Catch ex As Exception
            Try
                ' Falls back to the stored tieback factor, or to 1.
                Me.TXT_Tieback_FS_Geo.Text = Project3D.DesignSections(nDS).Stages(sc).FS_TiebackGEO
            Catch exx As Exception
                Me.TXT_Tieback_FS_Geo.Text = 1
            End Try
        End Try
        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Enter (key value 13) runs the tieback geotechnical validation with an empty EventArgs.
    ''' </summary>
    Private Sub TXT_GEO_TB_FS_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_Tieback_FS_Geo.KeyDown
        Dim DeleteKey As String
        Try
            DeleteKey = e.KeyValue.ToString
            If DeleteKey = "13" Then
                TXT_TB_FS_GEO_Validated(sender, New EventArgs)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shared handler for the three tieback structural modes. The button's Tag gives the mode,
    ''' which command 38 applies. The label and box are then updated from the mode now stored in
    ''' Staging(0) of the selected section's current stage, not from the Tag itself.
    ''' </summary>
    Private Sub TOG_TB_STR_MODES_Click(sender As Object, e As EventArgs) Handles TOG_TB_STR_DEFAULT.Click, TOG_TB_STR_Custom.Click, TOG_TB_STR_CODE.Click
        Const ThisCommID As Integer = 38
        Dim TB_STRMODE As Integer
        Dim BBB As Boolean
        Try
            TB_STRMODE = sender.Tag
            ApplyUpdateCommandWithAsk(ThisCommID, True, True, False, 2, BBB, TB_STRMODE, "", "")
            Dim CurStage As Integer = Project3D.DesignSections(nDesignSection).StageCur
            UpdateTiebackSTRstatus(Project3D.DesignSections(nDesignSection).Staging(0).S(CurStage).TiebackSTRmode)
        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Modes 0, 1 and 2 set the label text. Any other value leaves it empty. The factor box is
    ''' visible for modes 1 and 2 and hidden for 0.
    ''' </summary>
    Private Sub UpdateTiebackSTRstatus(ByRef TB_STRMODE As Integer)
        Dim MSG As String = ""
        Select Case TB_STRMODE
            Case 0 : MSG = GREEK_ALPHA + "= From tieback"
            Case 1 : MSG = GREEK_ALPHA + "= User defined"
            Case 2 : MSG = GREEK_ALPHA + "= Steel code"
        End Select
        Me.SPLT_TIEBACK_STR_MODE.Text = MSG
        If TB_STRMODE > 0 Then
            Me.TXT_Tieback_FS_STR.Visible = True
        Else
            Me.TXT_Tieback_FS_STR.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Stores the tieback structural factor. Values above 0.95 trigger an extra prompt before the
    ''' clamp.
    ''' </summary>
    Private Sub TXT_TB_FS_STR_Validated(sender As Object, e As EventArgs) Handles TXT_Tieback_FS_STR.LostFocus, TXT_Tieback_FS_STR.Validated
        Dim nDS, I, StartStage, EndStage, Answ As Integer
        Dim s, sc As Integer
        Const SS = -1
        Try
            If SpecialTXTboxIsValidating = True Then Exit Sub

            nDS = nDesignSection
            nDS = GetMyDSparent(Project3D.DesignSections, nDS)
            sc = Project3D.DesignSections(nDesignSection).StageCur
            Dim Wall As Integer = 0
            Wall = Me.CHK_UseWall.SelectedIndex
            If Wall < 0 Then Wall = 0

            Dim Caption As String
            Dim Msg As String
            Dim DHbasedFS As Double
            DHbasedFS = CDbl(Me.TXT_Tieback_FS_STR.Text)
            Dim maxFsSTR As Double = 0.95
            ' Yes keeps the cap at 0.95. No raises it to 1. For example, 1.3 becomes 0.95 on Yes
            ' and 1 on No, while 0.9 skips the prompt.
            If DHbasedFS > 0.95 Then
                Msg = "Typical values are smaller than 0.95 for tendon structural strength. Would you like to use 0.95 (values above 1 will not be permitted)"
                ' The flag is raised around this prompt for the same re-entry reason as the second
                ' prompt below.
                SpecialTXTboxIsValidating = True
                If MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName + ": Potentially unsafe value") = MsgBoxResult.No Then
                    maxFsSTR = 1
                End If
                SpecialTXTboxIsValidating = False
            End If

            DHbasedFS = Math.Min(DHbasedFS, maxFsSTR)
            ' The floor is 0.05, so 0 or a negative entry becomes 0.05.
            DHbasedFS = Math.Max(DHbasedFS, 0.05)
            Dim oldName As Double
            oldName = Project3D.DesignSections(nDesignSection).Stages(sc).FS_TiebackSTR
            If DHbasedFS = oldName Then Exit Sub

            If Me.CHK_UseWall.Items.Count > 1 Then
                If Me.CHK_UseWall.GetItemCheckState(0) = CheckState.Checked And CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then
                    Wall = 2
                End If
            End If

            Caption = lstr(5000)
            Msg = lstr(5122) + vbNewLine
            Msg = Msg + lstr(5123)
            SpecialTXTboxIsValidating = True
            Answ = MsgBox(Msg, MsgBoxStyle.YesNo, Caption)

            StartStage = Project3D.DesignSections(nDesignSection).StageCur
            EndStage = StartStage
            SpecialTXTboxIsValidating = False

            If Answ = vbYes Then
                StartStage = 0
                ' Yes covers stage 0 through GetNumberOfStages inclusive.
                EndStage = Project3D.DesignSections(nDS).GetNumberOfStages
            End If

            Try
                For s = StartStage To EndStage
                    If Project3D.DesignSections(nDS).GetNumberOfWalls > 0 Then
                        ' will add to both walls!
                        Project3D.DesignSections(nDS).Staging(0).S(s).FS_TiebackSTR = DHbasedFS
                        Project3D.DesignSections(nDS).Staging(1).S(s).FS_TiebackSTR = DHbasedFS
                    Else
                        Project3D.DesignSections(nDS).Staging(0).S(s).FS_TiebackSTR = DHbasedFS
                    End If
                Next s
            Catch ex As Exception

            End Try


            ' Shows the clamped value, for example 0.95 after typing 1.3 and answering Yes.
            Me.TXT_Tieback_FS_STR.Text = DHbasedFS

        Catch ex As Exception
            Try
                ' Falls back to the stored value, or to 0.6.
                Me.TXT_Tieback_FS_STR.Text = Project3D.DesignSections(nDS).Stages(sc).FS_TiebackSTR
            Catch exx As Exception
                Me.TXT_Tieback_FS_STR.Text = 0.6
            End Try
        End Try

        ExamineAllLinks(nDS, Project3D.DesignSections)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Enter (key value 13) runs the tieback structural validation directly.
    ''' </summary>
    Private Sub TXT_TB_FS__STR_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_Tieback_FS_STR.KeyDown
        Dim DeleteKey As String
        Try
            DeleteKey = e.KeyValue.ToString
            If DeleteKey = "13" Then
                TXT_TB_FS_STR_Validated(sender, New EventArgs)
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
