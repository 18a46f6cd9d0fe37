' Handles the main window's ribbon and menu events and its lifecycle. Display handlers write
' drawing settings into DrawResultsSettings, the current design section
' (Project3D.DesignSections(nDesignSection)) or shared Show_* flags, then call refreshViews to
' redraw. Tab helpers keep TabControlDesignSection and tabFormHash (tab page to hosted
' FormMainNew) in step. Load and FormClosing persist the window bounds through My.Settings, and
' closing also saves the project, makes a backup copy and tears down the tabs. The
' load-combination controls keep the combo box in the same order as the LoadCombinations array, so
' a selected index is a combination index.
Imports DeepEx
Imports Elegant.Ui
Imports DeepEx.Entities
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTabbedMdi
Imports System.IO.Compression


Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The clicked item's text picks the fill mode: Lines gives no fill and CustomType 0, Shade
    ''' gives fill and 2, Gradient gives fill and 3. A text that matches none of them leaves False
    ''' and 0, the same as Lines. The same values go to entries 8 and 9 of DrawResultsSettings, and
    ''' arrows are turned off for both.
    ''' </summary>
    Public Sub MNU_DIS_MOM_SHEAR_MenuItemChanged(sender As Object, e As EventArgs) Handles MNU_DIS_M_Shade.Click, MNU_DIS_M_Gradient.Click, MNU_DIS_M_Lines.Click

        Dim val As Object
        Dim iid As Integer
        Dim val2 As Integer
        Dim GotType As Boolean

        val = sender.Text
        If val = MNU_DIS_M_Lines.Text Then
            GotType = False
            val2 = 0
        ElseIf val = MNU_DIS_M_Shade.Text Then
            GotType = True
            val2 = 2
        ElseIf val = MNU_DIS_M_Gradient.Text Then
            GotType = True
            val2 = 3
        End If
        ' If entry 8 throws, entry 9 is left unchanged, but the views are still redrawn below.
        Try
            iid = 8
            DrawResultsSettings(iid).FillSeries = GotType
            DrawResultsSettings(iid).ShowArrows = False
            DrawResultsSettings(iid).ArrowsPointOut = False
            DrawResultsSettings(iid).CustomType = val2
            iid = 9
            DrawResultsSettings(iid).FillSeries = GotType
            DrawResultsSettings(iid).ShowArrows = False
            DrawResultsSettings(iid).ArrowsPointOut = False
            DrawResultsSettings(iid).CustomType = val2
        Catch ex As Exception

        End Try
        refreshViews()

    End Sub

    ''' <summary>
    ''' The clicked text picks the stacking sides: LeftRight gives L=-1 and R=1, Left gives both -1,
    ''' Right gives both 1, and Over gives both 0. An unmatched text keeps the defaults of 0, the
    ''' same as Over.
    ''' </summary>
    Public Sub MNU_RDROP_DisplayResults_MenuItemChanged(sender As Object, e As EventArgs) Handles MNU_DIS_Right.Click, MNU_DIS_Over.Click, MNU_DIS_LeftRight.Click, MNU_DIS_Left.Click

        Dim val As Object
        Dim Ltype As Integer
        Dim Rtype As Integer

        val = sender.Text
        If val = MNU_DIS_LeftRight.Text Then
            Ltype = -1
            Rtype = 1
        ElseIf val = MNU_DIS_Left.Text Then
            Ltype = -1
            Rtype = -1
        ElseIf val = MNU_DIS_Right.Text Then
            Ltype = 1
            Rtype = 1
        ElseIf val = MNU_DIS_Over.Text Then
            Ltype = 0
            Rtype = 0
        End If


        ' Only the current design section gets the new stacking; other sections keep theirs.
        Try
            Project3D.DesignSections(nDesignSection).StackDiagramsTypeL = Ltype
            Project3D.DesignSections(nDesignSection).StackDiagramsTypeR = Rtype
        Catch ex As Exception
        End Try

        refreshViews()

    End Sub

    ''' <summary>
    ''' The level is stored on every change, but a redraw happens only while transparency is on and
    ''' the current section is calculated. Otherwise the stored level shows at the next redraw.
    ''' </summary>
    Private Sub Transparent_ScrollBarValueChanged(sender As Object, e As ScrollBarValueChangedEventArgs) Handles Transparent_HScrollBar1.ValueChanged

        Try

            ShowTransparentLevel = Transparent_HScrollBar1.Value
            If (ShowTransparentModel = True And Project3D.DesignSections(nDesignSection).IsCalculated = True) Then
                refreshViews()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub BTN_ModelTransparent_Clicked(sender As Object, e As EventArgs) Handles BTN_ShowTransparent.Click

        Try
            ' Switching transparency on or off redraws, but only for a calculated section.
            ShowTransparentModel = BTN_ShowTransparent.Pressed
            If Project3D.DesignSections(nDesignSection).IsCalculated Then refreshViews()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Saved bounds are used only when both saved coordinates are non-negative. A saved location
    ''' such as (-1200, 40), for example on a monitor left of the primary one, falls back to (0,0)
    ''' with the primary screen's working-area size. Size is restored only together with location.
    ''' </summary>
    Private Sub DeepMainElegant_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim WP As System.Drawing.Point
        WP = New System.Drawing.Point
        WP.X = 0
        WP.Y = 0

        If My.Settings.MainWindowLocation.X >= 0 And My.Settings.MainWindowLocation.Y >= 0 Then

            Me.Location = My.Settings.MainWindowLocation
            Me.Size = My.Settings.MainWindowSize
        Else

            Me.Location = WP
            Me.Size = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Size

        End If

        TimerGettingStarted.Start()
        ' A dialog that ends its ShowDialog with Hide (as most of the program's do) leaves, under
        ' Mono, the windows it disabled disabled; .NET enables them again. A window (this one, or a
        ' dialog such as the wizard that opened another) is enabled once no dialog opened after it
        ' is shown.
        AddHandler Application.Idle, Sub()
                                         ' Shown keeps the OpenForms order. With [main, wizard
                                         ' (modal)] the main form stays disabled. Once the wizard
                                         ' is hidden the list is [main], and main is enabled. The
                                         ' handler runs on every idle event for the rest of the
                                         ' session.
                                         Dim Shown = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList()
                                         For i = 0 To Shown.Count - 1
                                             If Not Shown(i).Enabled AndAlso Not Shown.Skip(i + 1).Any(Function(f) f.Modal) Then Shown(i).Enabled = True
                                         Next
                                     End Sub

    End Sub

    ''' <summary>
    ''' Removes every tab except the one titled "Batch testing dialog", then empties tabFormHash
    ''' completely. Any entry for the kept tab is dropped too.
    ''' </summary>
    Sub clearTabs()

        Dim tabPg As System.Windows.Forms.TabPage
        ' ToList copies the pages, so removing them inside the loop does not disturb the
        ' enumeration.
        For Each tabPg In TabControlDesignSection.TabPages.Cast(Of System.Windows.Forms.TabPage).ToList()
            If tabPg.Text = "Batch testing dialog" Then
            Else
                TabControlDesignSection.TabPages.Remove(tabPg)
            End If
        Next
        tabFormHash.Clear()

    End Sub


    ''' <summary>
    ''' Hosts a FormMainNew for the section at the array's lower bound in a new tab named after that
    ''' section. It selects the tab and registers the pair in tabFormHash. An empty array adds
    ''' nothing, and a Nothing array throws on Length and is caught.
    ''' </summary>
    Sub defaultTab()

        Try
            If Project3D.DesignSections.Length > 0 Then
                Dim dsForm As New FormMainNew(Project3D.DesignSections.GetLowerBound(0))
                Dim newTab As New Elegant.Ui.TabPage(Project3D.DesignSections(Project3D.DesignSections.GetLowerBound(0)).Name)

                newTab.Controls.Add(dsForm)
                TabControlDesignSection.TabPages.Add(newTab)
                TabControlDesignSection.SelectTab(newTab)

                dsForm.Dock = DockStyle.Fill
                dsForm.Refresh()
                tabFormHash.Add(newTab, dsForm)
            End If
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' A tab is closed only while more than one remains. The previous tab is selected first:
    ''' closing index 2 selects index 1, and closing index 0 selects index 0 before the page is
    ''' removed. The tabFormHash entry is dropped before the page goes.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click_1(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

        Dim ts As System.Windows.Forms.TabPage
        Dim indx As Integer
        Dim newInd As Integer
        Try
            If Me.TabControlDesignSection.TabPages.Count > 1 Then
                ts = Me.TabControlDesignSection.SelectedTab
                indx = Me.TabControlDesignSection.SelectedIndex

                tabFormHash.Remove(ts)
                newInd = Math.Max(indx - 1, 0)
                Me.TabControlDesignSection.SelectedIndex = newInd
                Me.TabControlDesignSection.TabPages.Remove(ts)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Sub finishWizard3D(ByRef wiz As FRM_3Dwizard)

        Try

            ' Update_TreeALL works on a local that refers to TREE_ALL and is then assigned back to
            ' the field. Any error while rebuilding the tree is ignored.
            Dim myARG1 As TreeView
            myARG1 = TREE_ALL
            Update_TreeALL(myARG1, True, 0, True)
            TREE_ALL = myARG1

        Catch ex As Exception
        End Try


    End Sub

    Private Sub LST_Sections_MouseUp(sender As Object, e As MouseEventArgs) Handles LST_Sections.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            ' e.X and e.Y are relative to the list, so they are converted to screen coordinates
            ' for the context menu.
            CNTM_Sections.Show(Me.LST_Sections.PointToScreen(New System.Drawing.Point(e.X, e.Y)))

        End If
    End Sub

    ''' <summary>
    ''' List item i is matched to design section i, so the list order must follow the array. A
    ''' calculated section shows its CalculationState as the image index. An uncalculated section,
    ''' or an item past the end of the array, gets image 0: with 3 items and 2 sections, item 2 gets
    ''' 0.
    ''' </summary>
    Sub updateSectionListImages()
        Try
            Dim i As Integer
            For i = 0 To LST_Sections.Items.Count - 1
                If i <= Project3D.DesignSections.GetUpperBound(0) Then
                    If Project3D.DesignSections(i).IsCalculated Then
                        LST_Sections.Items(i).ImageIndex = Project3D.DesignSections(i).CalculationState

                    Else
                        LST_Sections.Items(i).ImageIndex = 0
                    End If
                Else
                    LST_Sections.Items(i).ImageIndex = 0
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Refreshing the icons on every form paint and list click keeps them current without callers
    ''' having to do it.
    ''' </summary>
    Private Sub DeepMainElegant_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        updateSectionListImages()
    End Sub

    Private Sub LST_Sections_Click(sender As Object, e As EventArgs) Handles LST_Sections.Click
        updateSectionListImages()

    End Sub


    ''' <summary>
    ''' Each cleanup step has its own Try, so a failure in one still lets the next run.
    ''' Directory.Delete without recursion throws if subfolders remain, and that is caught here.
    ''' </summary>
    Private Sub DeepMainElegant_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If (System.IO.Directory.Exists(DEEPEX2014.Reports.xmlPath)) Then
                Dim files() As String
                files = System.IO.Directory.GetFiles(DEEPEX2014.Reports.xmlPath)
                For Each filee As String In files
                    IO.File.Delete(filee)
                Next
                System.IO.Directory.Delete(DEEPEX2014.Reports.xmlPath)
            End If
        Catch ex As Exception

        End Try

        Try
            tabFormHash.Clear()
        Catch ex As Exception

        End Try

        Try
            ' A cloud disconnect is attempted only in license mode 3 with a non-empty user name.
            If DXremote.LicenseMode = 3 Then
                If (DXremote.UserName <> "") Then DXremote.dcloud.Disconnect(DXremote.UserName, DXremote.Pass, DXremote.actCode)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RBTN_ShowDiagrams_Click(sender As Object, e As EventArgs) Handles RBTN_ShowDiagrams.Click
        ' Opens the diagrams dialog modally for the current section; Using disposes it when it
        ' closes.
        Using frm As New FRM_Diagrams(nDesignSection)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub BTN_CurrentSoilCodeSettings_Click(sender As Object, e As EventArgs) Handles LABEL_SOILCODE.DoubleClick
        Dim frm As New FRM_SoilCodeSummary(nDesignSection, False)
    End Sub


    ''' <summary>
    ''' Sets concrete code 4 on every design section, both as the section code and as the support
    ''' codes for ALL and ULT. The button caption then becomes its Tag, a space and
    ''' ConcreteCodes(4).Name, replacing the item text first held in param.
    ''' </summary>
    Private Sub RBTM_CONC_ITA2000_ULT_Click(sender As Object, e As EventArgs) Handles RBTM_CONC_ITA2000_ULT.Click

        Dim i As Integer
        Dim iid As Integer = 4


        Dim param As String = RBTM_CONC_ITA2000_ULT.Text


        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)

                Project3D.DesignSections(i).ConcCodeIndex = iid
                Project3D.DesignSections(i).MySupportConcCodeALL = iid
                Project3D.DesignSections(i).MySupportConcCodeULT = iid
            Next

            param = DEEPEX2014.ConcreteCodes(iid).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & " " & param


        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Same as the handler above but with code index 5, again applied to every section and shown as
    ''' Tag plus the code's name.
    ''' </summary>
    Private Sub RBTM_CONC_ITA2000_ALL_Click(sender As Object, e As EventArgs) Handles RBTM_CONC_ITA2000_ALL.Click

        Dim i As Integer
        Dim iid As Integer = 5


        Dim param As String = RBTM_CONC_ITA2000_ALL.Text


        Try
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)

                Project3D.DesignSections(i).ConcCodeIndex = iid
                Project3D.DesignSections(i).MySupportConcCodeALL = iid
                Project3D.DesignSections(i).MySupportConcCodeULT = iid


            Next

            param = DEEPEX2014.ConcreteCodes(iid).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & " " & param

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' The three ratio toggles act as a group that can be all off. Pressing one sets its flag and
    ''' clears the other two flags and buttons. Releasing it clears only its own flag.
    ''' </summary>
    Private Sub TOG_RAT_COMB_Clicked(sender As Object, e As EventArgs) Handles TOG_RAT_COMB.Click

        If (TOG_RAT_COMB.Pressed) Then

            Show_Ratio_Combined = True
            Show_Ratio_Moment = False
            Show_Ratio_Shear = False
            TOG_RAT_Moment.Pressed = False
            TOG_RAT_Shear.Pressed = False

        Else
            Show_Ratio_Combined = False
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Moment member of the ratio group; same rules as the combined toggle.
    ''' </summary>
    Private Sub TOG_RAT_Moment_Clicked(sender As Object, e As EventArgs) Handles TOG_RAT_Moment.Click

        If (TOG_RAT_Moment.Pressed) Then
            Show_Ratio_Combined = False
            Show_Ratio_Moment = True
            Show_Ratio_Shear = False
            TOG_RAT_COMB.Pressed = False
            TOG_RAT_Shear.Pressed = False

        Else
            Show_Ratio_Moment = False
        End If


        Try
            refreshViews()
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Shear member of the ratio group; same rules as the combined toggle.
    ''' </summary>
    Private Sub TOG_RAT_Shear_Clicked(sender As Object, e As EventArgs) Handles TOG_RAT_Shear.Click

        If (TOG_RAT_Shear.Pressed) Then

            Show_Ratio_Combined = False
            Show_Ratio_Moment = False
            Show_Ratio_Shear = True

            TOG_RAT_Moment.Pressed = False
            TOG_RAT_COMB.Pressed = False
        Else
            Show_Ratio_Shear = False
        End If

        Try
            refreshViews()
        Catch ex As Exception
        End Try


    End Sub

    Private Sub Me_KeyPressed(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim testStr As String = e.ToString
    End Sub

    ''' <summary>
    ''' Mono's Close validates every control of the window, the hidden ones too (whose Validated
    ''' handlers then ask to apply their setting to all stages), where Windows validates only the
    ''' active control: the close validates the active control, as on Windows (Mono's Validate
    ''' is not implemented and validates none).
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return Validate()
    End Function

    Private Sub Me_Close(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim str1 As String
        Dim str2 As String
        Dim response As Integer

        Try
            AppLog.CloseFile()
        Catch ex As Exception

        End Try

        Try

            str1 = Reports.lstr(5185)
            str2 = Reports.lstr(5186) & vbCrLf
            str2 = str2 & Reports.lstr(5187)

            ' MsgBoxResult and DialogResult share the numeric values Yes (6) and Cancel (2), so
            ' comparing the MsgBox result with DialogResult works. With No the handler returns at
            ' once, so the code below runs only after Yes, or if the prompt or save throws.
            response = CInt(MsgBox(str2, MsgBoxStyle.YesNoCancel, str1))
            If response = DialogResult.Yes Then

                SaveProject()

                ' save in the backup directory
                Dim ibs As Integer
                Dim tmpF As String

                ' This takes the name after the last backslash, so "dir\a.dex" gives "a.dex".
                ' BackUp_Directory must end with a separator. CopyFile overwrites an existing
                ' backup.
                ibs = MyProjectFilename.LastIndexOf("\")
                ' Takes the text after the last backslash. If there is none, ibs is -1 and the
                ' whole filename is used.
                tmpF = MyProjectFilename.Substring(ibs + 1, MyProjectFilename.Length - ibs - 1).ToString
                tmpF = BackUp_Directory & tmpF
                My.Computer.FileSystem.CopyFile(MyProjectFilename, tmpF, True)
            ElseIf response = DialogResult.Cancel Then
                e.Cancel = True
                Exit Sub
            Else
                Exit Sub
            End If

        Catch ex As Exception

        End Try

        ' When maximized, RestoreBounds is saved, so the next load gets the normal window bounds
        ' rather than the maximized ones.
        If WindowState = FormWindowState.Maximized Then
            My.Settings.MainWindowLocation = Me.RestoreBounds.Location
            My.Settings.MainWindowSize = Me.RestoreBounds.Size

        Else
            My.Settings.MainWindowLocation = Me.Location
            My.Settings.MainWindowSize = Me.Size
        End If

        My.Settings.Save()

        SaveRecentFileList()

        Try
            If DXremote.LicenseMode = 3 Then
                If (DXremote.UserName <> "") Then DXremote.dcloud.Disconnect(DXremote.UserName, DXremote.Pass, DXremote.actCode)
            End If
        Catch ex As Exception
        End Try


        ' Pulizia dei Tabs
        Try
            ' Sections lose their TabContainer reference before the tab pages holding their forms
            ' are cleared.
            For Each ds In Project3D.DesignSections
                ds.TabContainer = Nothing
            Next
        Catch ex As Exception
        End Try
        Try
            For Each tp As System.Windows.Forms.TabPage In TabControlDesignSection.TabPages
                tp.Controls.Clear()
            Next
            TabControlDesignSection.TabPages.Clear()
            wait(0.1)
            tabFormHash.Clear()
            wait(0.1)

        Catch ex As Exception
        End Try
        Try
            ' Removing from the last index down keeps the remaining indices valid while the
            ' collection shrinks.
            For i As Integer = Ribbon1.TabPages.Count - 1 To 0 Step -1
                Ribbon1.TabPages.RemoveAt(i)
            Next
        Catch ex As Exception
        End Try
        Try
            If Ribbon1 IsNot Nothing Then
                For Each ribbonPage As RibbonTabPage In Ribbon1.TabPages
                    If ribbonPage IsNot Nothing AndAlso ribbonPage.Parent IsNot Nothing Then
                        ribbonPage.Parent.Controls.Remove(ribbonPage)
                        ' Removing tab pages manually
                    End If
                Next
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine($"Error during tab cleanup: {ex.Message}")
        End Try

    End Sub
    ''' <summary>
    ''' Names are added in array order, so combo index i is LoadCombinations(i); the selection
    ''' handler relies on this. Nothing disables the checkbox and combo. An empty array gives an
    ''' empty combo with the checkbox enabled. A Nothing element throws on Name and disables
    ''' everything. The combo itself is enabled later, by CHK_UseLC_CheckedChanged.
    ''' </summary>
    Private Sub UpdateLoadCombList(ByRef LC() As LoadCombination, ByRef CBX As Elegant.Ui.ComboBox)

        If LC Is Nothing Then
            CHK_UseLC.Enabled = False
            CHK_UseLC.Checked = False
            CBX.Enabled = False
            Exit Sub
        End If

        Try
            Dim i As Integer
            Dim ub As Integer
            ub = LC.GetUpperBound(0)
            Try
                CBX.Items.Clear()
            Catch ex As Exception
            End Try
            For i = 0 To ub
                CBX.Items.Add(LC(i).Name)
            Next

            PANEL_LoadComb.Enabled = True
            CHK_UseLC.Enabled = True

        Catch ex As Exception

            CHK_UseLC.Enabled = False
            CHK_UseLC.Checked = False
            CBX.Enabled = False

        End Try

    End Sub

    ''' <summary>
    ''' The index is stored only while the checkbox is checked and an item is selected (index &gt;=
    ''' 0). The section's calculated state is then reset, since its results no longer match the
    ''' combination. The redraw runs in every case.
    ''' </summary>
    Private Sub CBX_LoadCombs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LoadCombs.SelectionChangeCommitted
        Dim ins As Integer
        Dim ids As Integer
        ids = nDesignSection

        Try
            ins = CBX_LoadCombs.SelectedIndex


            If CHK_UseLC.Checked = True Then
                If ins >= 0 Then
                    Project3D.DesignSections(ids).LoadCombinationIndex = ins
                    ResetCalculatedDesignSection(Project3D.DesignSections(ids), False)
                End If


            End If
        Catch ex As Exception
        End Try
        refreshViews()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The setting goes to the parent returned by GetMyDSparent, not to the current section.
    ''' ExamineAllLinks then runs for that parent even if storing the setting failed.
    ''' </summary>
    Private Sub TOG_AdjustKoWithFR_Paratie_UserClick(sender As Object, e As EventArgs) Handles TOG_AdjustKoWithFR.Click
        Dim chk1 As Boolean
        Dim ids As Integer

        ids = nDesignSection
        ids = GetMyDSparent(Project3D.DesignSections, ids)
        chk1 = False

        Try
            chk1 = TOG_AdjustKoWithFR.Pressed
            Project3D.DesignSections(ids).Auto_SoikKo_Paratie = chk1
        Catch ex As Exception
        End Try
        ExamineAllLinks(ids, Project3D.DesignSections)

        refreshViews()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' The panel and combo are enabled when LoadCombinations has at least one element. An empty
    ''' array (upper bound -1) leaves them as they were, and a Nothing array throws and disables
    ''' both. Unchecking does not disable them.
    ''' </summary>
    Private Sub CHK_UseLC_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseLC.CheckedChanged
        Try

            Dim iUb As Integer
            iUb = LoadCombinations.GetUpperBound(0)
            If iUb >= 0 Then
                PANEL_LoadComb.Enabled = True
                CBX_LoadCombs.Enabled = True
            End If
        Catch ex As Exception
            PANEL_LoadComb.Enabled = False
            CBX_LoadCombs.Enabled = False

        End Try
    End Sub

    Private Sub CHK_UseLC_Click(sender As Object, e As EventArgs) Handles CHK_UseLC.Click

        ' A disabled checkbox leaves the section's UseLoadCombination unchanged.
        If CHK_UseLC.Enabled = False Then Exit Sub

        Try
            Project3D.DesignSections(nDesignSection).UseLoadCombination = CHK_UseLC.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SPLT_LoadComb_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_LoadComb.ButtonClick, BTN_ShowLoadCombinations.Click, BTN_EditLoadCombs.Click
        Dim iub1 As Integer
        Dim iub2 As Integer

        Try
            ' The section count is taken before the editor is built, so a later comparison can
            ' tell whether the editor added sections. If it did, the section list and tabs are
            ' rebuilt for the current section.
            iub1 = Project3D.DesignSections.GetUpperBound(0)
            Dim frm As New FRM_LoadCombinations(0, nDesignSection)
        Catch ex As Exception

        End Try


        Try
            UpdateLoadCombList(LoadCombinations, CBX_LoadCombs)
        Catch ex As Exception

        End Try
        ' If the count above was never read because of an error, iub1 stays 0.
        iub2 = Project3D.DesignSections.GetUpperBound(0)
        If iub1 < iub2 Then
            UpdateDesignSectionListAndTabs(nDesignSection)
        End If

    End Sub

    ''' <summary>
    ''' Generates the permutations, opens the editor, refills the combo, and finally lets
    ''' LoadCombinations_ExamineDS check the sections against the new list. Each step is in its own
    ''' Try, so a failing one does not stop the later ones.
    ''' </summary>
    Private Sub BTN_GenerateLCpermutations_Click(sender As Object, e As EventArgs) Handles BTN_GenerateLCpermutations.Click

        Try

            Generate_LoadCombinationPermutations(Project3D.DesignSections, nDesignSection, LoadCombinations, 3, True)

        Catch ex As Exception

        End Try

        Try
            Dim frm As New FRM_LoadCombinations(0, nDesignSection)
        Catch ex As Exception

        End Try


        Try
            UpdateLoadCombList(LoadCombinations, CBX_LoadCombs)

        Catch ex As Exception

        End Try

        Try
            LoadCombinations_ExamineDS(Project3D.DesignSections, LoadCombinations)
        Catch ex As Exception

        End Try


    End Sub

End Class

End Namespace
