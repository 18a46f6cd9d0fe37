Imports DEEPEX2014

''' <summary>
''' The program's development start, run as its own process by MainWindowTests: behind the licence
''' check (VersionRelease False, as the development build sets it), the program's Sub Main builds the
''' main window, which shows itself modally. A timer answers the first start's dialogs as a user
''' does (the country settings and the analysis method with their defaults, the getting-started
''' choice closed), then reads what the main window shows (each ribbon tab it offers: its groups and
''' buttons), prints it and closes it (not saving the
''' new project when asked); the program then ends by itself. Any other window that comes up is
''' printed and ends the run with exit code 2.
''' </summary>
Module MainWindowRun

    Private WithEvents Probe As New Timer With {.Interval = 1000}
    Private Const WindowWidth = 1280
    Private Answer As Threading.Timer
    Private Closing As Boolean
    ' the start settings answered with USA; the main window's concrete materials printed, and it closed
    Private ReadOnly USA As Boolean = Environment.GetCommandLineArgs().Contains("usa")

    <STAThread()>
    Sub Main()
        If Environment.GetCommandLineArgs().Contains("saveopen") Then SaveOpenRun.Run() : Return
        ModMain.VersionRelease = False
        Probe.Start()
        DeepMainElegant.Main(New String() {})
    End Sub

    Private Sub Probe_Tick(sender As Object, e As EventArgs) Handles Probe.Tick
        Dim Shown = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
        For Each F In Shown
            If TypeOf F Is FRM_StartSettings Then
                If USA Then CType(F.Controls.Find("TOG_USA", True)(0), Elegant.Ui.ToggleButton).Pressed = True
                CType(F.Controls.Find("BTNOk", True)(0), Button).PerformClick()
                Return
            ElseIf TypeOf F Is FRM_StartAnalysisMethod Then
                CType(F.Controls.Find("BTN_OK", True)(0), Button).PerformClick()
                Return
            ElseIf TypeOf F Is FRM_GetStartedDeepEX Then
                F.Close()
                Return
            ElseIf TypeOf F Is SplashScreenQuayWalls OrElse TypeOf F Is SplashScreen2 Then
                ' on a slow machine the first tick comes while the start shows its splash screen,
                ' which it closes itself
                Return
            ElseIf Not TypeOf F Is DeepMainElegant Then
                Console.WriteLine("DIALOG {0} {1}: {2}", F.GetType().Name, F.Text,
                                  String.Join(" | ", Descendants(F).Select(Function(c) c.Text).Where(Function(t) t <> "")))
                Environment.Exit(2)
            End If
        Next
        Dim W = Shown.OfType(Of DeepMainElegant)().FirstOrDefault()
        If W Is Nothing Then Return
        Probe.Stop()
        If USA Then
            Console.WriteLine("CONCRETE " & String.Join(",", MOD_3D_Project.Project3D.Concrete.Select(Function(M) M.Name)))
            Answer = New Threading.Timer(Sub() W.BeginInvoke(New Action(AddressOf AnswerSaveQuestion)), Nothing, 1000, 1000)
            W.Close()
            Return
        End If
        Dim Ribbon = CType(W.Controls.Find("Ribbon1", True)(0), TabControl)
        Dim All = Descendants(Ribbon).ToList()
        Dim Tree = W.Controls.Find("TREE_ALL", True)(0)
        Dim Drawing = W.Controls.Find("TabControlDesignSection", True)(0)
        Console.WriteLine("MAINWINDOW tabs={0} groups={1} buttons={2} tree={3} treenodes={4} drawing={5}",
                          Ribbon.TabPages.Count, All.OfType(Of Elegant.Ui.RibbonGroup)().Count(),
                          All.OfType(Of ButtonBase)().Count(), Tree.Created And Tree.Visible,
                          CType(Tree, TreeView).GetNodeCount(True), Drawing.Created And Drawing.Visible)
        Dim Ids = IdsTheSourcesRead()
        Console.WriteLine("STRINGS language={0} ids={1} missing={2}", ModMain.CurrentLanguage.name, Ids.Count,
                          String.Join(",", Ids.Where(Function(Id) Reports.lstr(Id).Trim() = "")))
        ' each tab the ribbon offers, as a user opens it: its groups and the buttons of those that
        ' show, and how many of those buttons (and its own tab) lie outside the window at its size
        For Each Page As TabPage In Ribbon.TabPages
            Ribbon.SelectedTab = Page
            Page.PerformLayout()
            Dim Groups = Page.Controls.OfType(Of Elegant.Ui.RibbonGroup)().Where(Function(g) g.Visible).ToList()
            For Each G In Groups
                G.PerformLayout()
            Next
            Dim Buttons = Groups.SelectMany(Function(g) Reachable(g).
                                             Select(Function(b) Page.RectangleToClient(b.RectangleToScreen(b.ClientRectangle)))).ToList()
            ' the page as wide as it is at the window's own size (1280 wide), which a smaller screen clips
            Dim Area = Page.ClientRectangle
            Area.Width += WindowWidth - W.Width
            Dim Header = Ribbon.GetTabRect(Ribbon.TabPages.IndexOf(Page))
            Console.WriteLine("RIBBONTAB {0}|groups={1}|buttons={2}|cut={3}|captions={4}|width={5}/{6}", Page.Text, Groups.Count, Buttons.Count,
                              Buttons.Where(Function(r) Not Area.Contains(r)).Count() + If(Header.Right > Ribbon.Width + WindowWidth - W.Width, 1, 0),
                              String.Join(",", Groups.Select(Function(g) g.Text & ":" & g.Width)),
                              Groups.Select(Function(g) g.Right).DefaultIfEmpty(0).Max(), Area.Width)
        Next
        ' the drawing's toolbar, each button clicked as a user does: those that switch a command on
        Dim Tools = CType(W.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items.OfType(Of ToolStripButton)().ToList()
        Console.WriteLine("TOOLBAR on=" & String.Join(",", Tools.Where(Function(t)
                                                                         t.PerformClick()
                                                                         Return DeepCommandManager.IsDrawButtonPushed()
                                                                     End Function).Select(Function(t) t.Text).ToList()))
        DeepCommandManager.ResetAllCommand()
        ' the start's default project (TXTdata\Default.QUAY, the quay-wall edition's), calculated as
        ' Calc All calculates a design section: every stage, and the wall's overturning factor
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Try
            ' with the slope analysis of stage 1 (Operating) on, as the Slope tab's "Slope Use" sets it
            ' on the stage shown (the section's stage, which Stages() reads, when it has no second wall)
            DS.Stages(1).AnalyzeSlopeStability = True
            ' into the side panel's log and messages boxes, its Messages tab shown with the progress bar, as Calc All does
            Dim Side = CType(W.Controls.Find("TabControl4", True)(0), TabControl), Bar = W.Controls.Find("ProgressBar1", True)(0)
            Side.SelectedIndex = 1
            Bar.Visible = True
            Dim Log = CType(W.Controls.Find("TXT_Anal_PRG", True)(0), TextBox), Messages = CType(W.Controls.Find("TXT_CalgMSG", True)(0), TextBox)
            MOD_DeepCalculator.DeepCalculator.CalculateALLnew(MOD_3D_Project.Project3D, Nothing, DS, Log, Messages, 0, Nothing, 0, Nothing, False, False, False)
            ' the lines the Messages box holds, how many it shows at its size, and the tab's controls lying over another;
            ' then whether the box keeps its size when the run's end shows the Analysis Log and hides the progress bar and
            ' the Messages tab is clicked again
            Dim Parts = Side.TabPages(1).Controls.Cast(Of Control)().Where(Function(C) C.Visible).ToList()
            Dim Size = Messages.Size
            Side.SelectedIndex = 0
            Bar.Visible = False
            Side.SelectedIndex = 1
            Console.WriteLine("MESSAGES lines={0} rows={1} overlaps={2} kept={3}", Messages.Lines.Length, Messages.ClientSize.Height \ Messages.Font.Height,
                              Parts.Sum(Function(A) Parts.Where(Function(B) B IsNot A AndAlso A.Bounds.IntersectsWith(B.Bounds)).Count()) \ 2, Messages.Size = Size)
            Dim Stages = Enumerable.Range(0, DS.GetNumberOfStages() + 1).Select(Function(i) DS.Staging(0).S(i)).ToList()
            Console.WriteLine("DEFAULTPROJECT rtwall={0} stages={1} calculated={2} toefsrot={3}", DS.Staging(0).MyWall.UseRT_Wall,
                              Stages.Count, Stages.Where(Function(S) S.IsCalculated).Count(), Stages.Last().ToeFSrot)
            Console.WriteLine("SLOPE calculated={0} fsrot={1} r={2}", Stages(1).SlopeStabIsCalculated, Stages(1).SLPcrit.FSrot, Stages(1).SlopeSur.R)
        Catch ex As Exception
            Console.WriteLine("DEFAULTPROJECT failed " & ex.ToString().Replace(vbLf, " "))
        End Try
        ' its cost estimate (English units) as EstimateCost makes it, with "Cost Calc" ticked and
        ' backfill at $15 material and $5 installation per CY: the last stage's backfill and total
        Try
            MOD_3D_Project.Project3D.DEEP_COST(0).C_EXC.B_M = 15
            MOD_3D_Project.Project3D.DEEP_COST(0).C_EXC.B_L = 5
            DS.Staging(0).S(0).UseCost = True
            MOD_COST.COST_PerformAllCalculationsForDesignSection(DS, New TextBox, New TextBox, Nothing, MOD_3D_Project.Project3D.Soils, Nothing, MOD_3D_Project.Project3D)
            Dim Last = DS.Staging(0).S(DS.GetNumberOfStages()).Cost_S
            Console.WriteLine("DEFAULTCOST backfill={0} total={1}", Last.Vexc_BackT.ToString(Globalization.CultureInfo.InvariantCulture),
                              Last.C_Total.ToString(Globalization.CultureInfo.InvariantCulture))
        Catch ex As Exception
            Console.WriteLine("DEFAULTCOST failed " & ex.ToString().Replace(vbLf, " "))
        End Try
        ' the same project in the first start's analysis level 2 (non-linear, as the start applies
        ' its answer 901), calculated again: the calculation log that Calc All fills
        Try
            DeepCommandCenter.Apply_AnalysisMode(MOD_3D_Project.Project3D.DesignSections, 901)
            Dim Log As New TextBox With {.Multiline = True}
            MOD_DeepCalculator.DeepCalculator.CalculateALLnew(MOD_3D_Project.Project3D, Nothing, DS, Nothing, Log, 0, Nothing, 0, Nothing, False, False, False)
            For Each L In Log.Lines.Where(Function(x) x.StartsWith("NL Analysis,"))
                Console.WriteLine("NLLOG " & L)
            Next
        Catch ex As Exception
            Console.WriteLine("NLLOG failed " & ex.ToString().Replace(vbLf, " "))
        End Try
        ' The questions below (apply to all stages?) and on closing (save the project?) come in message
        ' boxes that run inside this tick: No is posted to the window's thread.
        Answer = New Threading.Timer(Sub() W.BeginInvoke(New Action(AddressOf AnswerSaveQuestion)), Nothing, 1000, 1000)
        ' two option buttons whose shared click handlers take the option from the clicked button's Tag:
        ' the gravity wall's third support-moment toggle (K0 and Ka) and the US LRFD structural code
        ' (both are items of drop-down menus, not children of the window: taken from the window's fields)
        Dim Item = Function(Name As String) CType(GetType(DeepMainElegant).GetProperty(Name, Reflection.BindingFlags.NonPublic Or
                                              Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(W), Control)
        Dim Toggle = Item("TOG_GRV_SUP_2")
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Toggle, {EventArgs.Empty})
        CType(Item("BTN_STRC_US_LRFD"), Button).PerformClick()
        Console.WriteLine("TAGS supportmoments={0} steelcode={1}", CInt(DS.Staging(0).S(DS.StageCur).GravityWallSupportMoments),
                          MOD_3D_Project.Project3D.DesignSections(0).SteelCodeIndex)
        ' the Non-linear tab after Analysis > Thrust > Auto Thrust: the labels shown in the wall's friction panel, whether
        ' a second wall's drive box shows with one wall, and the drive box left with 40 typed (a percentage of phi)
        Ribbon.SelectedTab = Ribbon.TabPages.Cast(Of TabPage)().First(Function(P) P.Text = "Non-linear")
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Item("TOG_THRUST_AUTO"), {EventArgs.Empty})
        Dim Drive = Item("RTXT_Wall1_Ddrive")
        Drive.Focus()
        Drive.Text = "40"
        Item("RTXT_Wall1_D").Focus()
        Dim Stored = DS.Staging(0).MyWall.DFR_AP
        ' then "abc" typed there: the box puts back the drive value
        Drive.Focus()
        Drive.Text = "abc"
        Item("RTXT_Wall1_D").Focus()
        Console.WriteLine("WALLDELTA labels={0} wall2={1} drive={2} abc={3}:{4}", String.Join(",", Item("PAN_WALL_DELTA_DRIVE1").Controls.OfType(Of Label)().Where(Function(L) L.Visible).Select(Function(L) L.Text)),
                          Item("RTXT_Wall2_Drive").Visible, Stored, Drive.Text, DS.Staging(0).MyWall.DFR_AP)
        ' typed into the Seismic tab's Ax and Az boxes and left with Tab, as a user does: kh 1.5 (refused; then a
        ' mouse move over the drawing leaves the box (twice) for the command line), 0.35 (Yes to 0.3 g), 0 (one
        ' key); kv -1.2 (refused), 0
        Ribbon.SelectedTab = Ribbon.TabPages.Cast(Of TabPage)().First(Function(P) P.Text = "Seismic")
        Dim Command = W.Controls.Find("MTXT_Command", True).First(Function(C) C.Visible)
        Console.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "SEISMICBOX held ax={0} az={1}", DS.Stages(DS.StageCur).EQ_ax, DS.Stages(DS.StageCur).EQ_ay))
        For Each Entry In {"RTXT_EQ_Ax 1.5", "RTXT_EQ_Ax 0.35", "RTXT_EQ_Ax 0", "RTXT_EQ_Az -1.2", "RTXT_EQ_Az 0"}
            Dim Box = CType(W.Controls.Find(Entry.Split(" "c)(0), True)(0), NumericUpDown)
            Dim Edit = Box.Controls.OfType(Of TextBox)().First()
            Box.Focus()
            Edit.Text = Entry.Split(" "c)(1)
            ' the Tab key as the box's editor takes it from the key's message
            GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Edit, {Keys.Tab})
            If Entry.EndsWith("1.5") Then Command.Focus() : Command.Focus()
            Console.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "SEISMICBOX {0} ax={1} az={2} box={3}",
                                            Entry, DS.Stages(DS.StageCur).EQ_ax, DS.Stages(DS.StageCur).EQ_ay, Box.Text))
        Next
        ' Project > Add Section, then File > New (OK, and No to the default project): the drawing's section tabs
        Ribbon.SelectedTab = Ribbon.TabPages.Cast(Of TabPage)().First(Function(P) P.Text = "Project")
        Dim Sections = CType(W.Controls.Find("TabControlDesignSection", True)(0), TabControl)
        CType(W.Controls.Find("btnDesignSectionAdd", True)(0), Button).PerformClick()
        Dim Before = Sections.TabCount
        CType(Item("ButtonNew"), Button).PerformClick()
        Console.WriteLine("NEWPROJECT before={0} tabs={1} selected={2}", Before, String.Join(",", Sections.TabPages.Cast(Of TabPage)().Select(Function(P) P.Text)), Sections.SelectedTab?.Text)
        AddHandler W.FormClosed, Sub() Console.WriteLine("MAINWINDOW closed")
        ' closed as its close box and File > Exit close it; each question it asks then is printed
        Closing = True
        W.Close()
    End Sub

    ''' <summary>No, as a user leaving a new project without saving it (or keeping an option to the stage shown); OK to a refusal; Yes to a kh of 0.3 g.</summary>
    Private Sub AnswerSaveQuestion()
        For Each F In Application.OpenForms.Cast(Of Form)().Where(Function(M) M.Visible AndAlso M.GetType().Name = "MessageBoxForm").ToList()
            If Closing Then Console.WriteLine("CLOSINGQUESTION " & F.Text)
            Dim Buttons = Descendants(F).OfType(Of Button)().ToList()
            ' a message with OK alone: a refusal
            If Buttons.Count = 1 Then Console.WriteLine("REFUSAL " & F.Text)
            ' Yes to the Ax question, OK where there is no No (File > New's question whether to close the project)
            Dim Choice = If(F.Text.StartsWith("Horizontal seismic"), "Yes", If(Buttons.Any(Function(B) B.Text.Replace("&", "") = "No"), "No", "OK"))
            Buttons.First(Function(B) Buttons.Count = 1 OrElse B.Text.Replace("&", "") = Choice).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' The ids that part 003's sources read with Reports.lstr as literals (lstr(5000), Lstr(5093), lstr("Str314")), taken
    ''' from the sources beside the test project; the monitoring part's SiteMasterLangFile.lstr reads a file
    ''' of its own.
    ''' </summary>
    Private Function IdsTheSourcesRead() As SortedSet(Of Integer)
        Dim Src = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src"))
        Dim Read As New Text.RegularExpressions.Regex("(?<!SiteMasterLangFile\.)\blstr\(\s*(?:""Str)?(\d+)""?\s*\)", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim Ids As New SortedSet(Of Integer)
        For Each F In IO.Directory.GetFiles(Src, "*.vb", IO.SearchOption.AllDirectories)
            For Each L In IO.File.ReadLines(F).Where(Function(Line) Not Line.TrimStart().StartsWith("'"))
                For Each M As Text.RegularExpressions.Match In Read.Matches(L)
                    Ids.Add(CInt(M.Groups(1).Value))
                Next
            Next
        Next
        Return Ids
    End Function

    ''' <summary>
    ''' The buttons of a group that a user reaches: those it shows, or the one button of a group
    ''' folded for want of room (as the ribbon library folds them), which opens it.
    ''' </summary>
    Private Function Reachable(G As Control) As IEnumerable(Of ButtonBase)
        Dim Fold = G.Controls.OfType(Of Button)().Where(Function(b) b.Visible AndAlso b.Text = G.Text & " " & ChrW(&H25BE)).ToList()
        If Fold.Count > 0 Then Return Fold
        Return Descendants(G).OfType(Of ButtonBase)().Where(Function(b) b.Visible)
    End Function

    Friend Iterator Function Descendants(C As Control) As IEnumerable(Of Control)
        For Each Child As Control In C.Controls
            Yield Child
            For Each D In Descendants(Child)
                Yield D
            Next
        Next
    End Function

End Module
