''' <summary>
''' The main window, built by the program's start behind the licence check (MainWindowRun, run as
''' its own process because the window shows itself modally and the program keeps its state in modules).
''' </summary>
Public Class MainWindowTests

    ''' <summary>What the run printed, whether it ended, its exit code; run once for the tests of this class.</summary>
    Private Shared ReadOnly Run As New Lazy(Of Tuple(Of String, Boolean, Integer))(
        Function()
            ' a home of its own: the program keeps its first-start answers and temporary files in the
            ' user's documents folder
            Dim Home = IO.Path.Combine(IO.Path.GetTempPath(), "mainwindow-" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(Home)
            Dim Result = Start("", Home)
            IO.Directory.Delete(Home, True)
            Return Result
        End Function)

    ''' <summary>The start (MainWindowRun) given an argument and a home: what it printed, whether it ended, its exit code.</summary>
    Private Shared Function Start(Arg As String, Home As String) As Tuple(Of String, Boolean, Integer)
        Dim Info As New ProcessStartInfo("mono", "App.Tests.exe " & Arg) With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Info.EnvironmentVariables("HOME") = Home
        Using P = Process.Start(Info)
            Dim Output = P.StandardOutput.ReadToEndAsync()
            Dim Ended = P.WaitForExit(180000)
            If Not Ended Then P.Kill()
            Return Tuple.Create(Output.Result, Ended, If(Ended, P.ExitCode, -1))
        End Using
    End Function

    <Fact>
    Public Sub MainWindowShowsItsRibbonTreeAndDrawingAreaAndCloses()
        Dim Output = Run.Value.Item1
        Assert.True(Run.Value.Item2, "the main window did not close")
        Dim Line = Output.Split({vbLf}, StringSplitOptions.None).FirstOrDefault(Function(L) L.StartsWith("MAINWINDOW"))
        Assert.True(Line IsNot Nothing, Output)
        Dim V = Line.Split(" "c).Skip(1).ToDictionary(Function(S) S.Split("="c)(0), Function(S) S.Split("="c)(1).Trim())
        Assert.True(CInt(V("tabs")) > 0 AndAlso CInt(V("groups")) > 0 AndAlso CInt(V("buttons")) > 0, Line)
        Assert.Equal("True", V("tree"))
        Assert.True(CInt(V("treenodes")) > 0, Line)
        Assert.Equal("True", V("drawing"))
        ' the texts the code reads with lstr, from the strings file of a first start's language
        Dim Strings = Output.Split({vbLf}, StringSplitOptions.None).First(Function(L) L.StartsWith("STRINGS")).Trim()
        Assert.True(CInt(Strings.Split(" "c)(2).Split("="c)(1)) > 800, Strings)
        Assert.EndsWith("missing=", Strings)
        Assert.StartsWith("STRINGS language=English ", Strings)
        ' no tab a user is offered is empty, and every button it shows lies within the window
        Dim Tabs = Output.Split({vbLf}, StringSplitOptions.None).Where(Function(L) L.StartsWith("RIBBONTAB ")).ToList()
        Assert.Equal(CInt(V("tabs")), Tabs.Count)
        For Each T In Tabs
            Dim F = T.Trim().Split("|"c)
            Assert.True(CInt(F(1).Split("="c)(1)) > 0 AndAlso CInt(F(2).Split("="c)(1)) > 0, T)
            Assert.True(F(3) = "cut=0", T)
            Assert.DoesNotContain("RibbonTabPage", F(0))
        Next
        ' each button of the drawing's toolbar switches its command on (the start registers no command
        ' for AutoDesign, and DES Support has no click handler)
        Assert.Contains("TOOLBAR on=Select,Erase,Split,Tieback,Strut,Raker,Slab,Fixed Support,Spring,Surcharge,Surface Line Load,Wall Surcharge,Wall Line Load,Prescribed Load,Footing,Building,Excavate,Backfill" & vbLf, Output)
        ' the start's default quay wall is calculated through every stage
        Dim Def = Output.Split({vbLf}, StringSplitOptions.None).First(Function(L) L.StartsWith("DEFAULTPROJECT")).Trim()
        Dim D = Def.Split(" "c).Skip(1).Where(Function(S) S.Contains("=")).ToDictionary(Function(S) S.Split("="c)(0), Function(S) S.Split("="c)(1))
        Assert.True(D.ContainsKey("rtwall") AndAlso D("rtwall") = "True", Def)
        Assert.Equal(D("stages"), D("calculated"))
        Assert.True(CDbl(D("toefsrot")) > 0, Def)
        ' its backfill, 12,963.75 cu ft per foot of wall, is costed in cubic yards: 480.14 CY at
        ' $20, plus 5 + 15 + 20 % markups = $13,443.9
        Dim Cost = Output.Split({vbLf}, StringSplitOptions.None).First(Function(L) L.StartsWith("DEFAULTCOST")).Trim()
        Dim C = Cost.Split(" "c).Skip(1).Where(Function(S) S.Contains("=")).ToDictionary(Function(S) S.Split("="c)(0), Function(S) Double.Parse(S.Split("="c)(1), Globalization.CultureInfo.InvariantCulture))
        Assert.True(Math.Abs(C("backfill") - 12963.75 / 27) < 0.01, Cost)
        Assert.True(Math.Abs(C("total") - 13443.9) < 0.1, Cost)
        ' a toggle and a button of shared handlers store the option their Tag names (K0 and Ka = 2;
        ' the US LRFD code mode's steel code ASCE7_22_3A = 36)
        Assert.Contains("TAGS supportmoments=2 steelcode=36", Output)
        Assert.Contains("MAINWINDOW closed", Output)
        ' closing asks only whether to save the project, not the hidden boxes' apply-to-all-stages questions
        Assert.Equal({"CLOSINGQUESTION Exit"}, Output.Split({vbLf}, StringSplitOptions.None).Where(Function(L) L.StartsWith("CLOSINGQUESTION")).Select(Function(L) L.Trim()).ToArray())
        Assert.Equal(0, Run.Value.Item3)
    End Sub

    <Fact>
    Public Sub SeismicBoxLeftWithTabStoresWhatItTakesAndKeepsWhatItRefusesFromTheStage()
        Dim Output = Run.Value.Item1
        Dim Lines = Output.Split({vbLf}, StringSplitOptions.None).Select(Function(L) L.Trim())
        ' each refusal told once with the box's title, though the next mouse move validates the box again
        Assert.Equal({"REFUSAL Horizontal seismic coefficient Ax (kh)", "REFUSAL Vertical seismic coefficient Az"}, Lines.Where(Function(L) L.StartsWith("REFUSAL")).ToArray())
        ' a refused kh or kv stays out of the stage (the box keeps what was typed); Yes to 0.3 g stores 0.3; a 0
        ' typed (one key) is taken
        Assert.Equal({"SEISMICBOX held ax=0.1 az=0", "SEISMICBOX RTXT_EQ_Ax 1.5 ax=0.1 az=0 box=1.5", "SEISMICBOX RTXT_EQ_Ax 0.35 ax=0.3 az=0 box=0.300",
                      "SEISMICBOX RTXT_EQ_Ax 0 ax=0 az=0 box=0.000", "SEISMICBOX RTXT_EQ_Az -1.2 ax=0 az=0 box=-1.2", "SEISMICBOX RTXT_EQ_Az 0 ax=0 az=0 box=0.000"},
                     Lines.Where(Function(L) L.StartsWith("SEISMICBOX")).ToArray())
    End Sub

    <Fact>
    Public Sub NewProjectAfterAddSectionShowsItsOneSectionTab()
        ' File > New with two section tabs open: the new project's section, by its name, in the one tab left; no error box
        Dim Output = Run.Value.Item1
        Assert.Contains("NEWPROJECT before=2 tabs=Base model selected=Base model" & vbLf, Output)
        Assert.DoesNotContain("REFUSAL Error!", Output)
    End Sub

    <Fact>
    Public Sub MessagesTabShowsCalcAllsLinesWithNothingOverThemAndKeepsItsSizeAfterTheRun()
        ' the default project's calculation messages, several lines, in a box showing ten and more, no control over another;
        ' the box not resized while its tab is hidden (its lines would then wrap under its scroll bar)
        Dim Line = Run.Value.Item1.Split({vbLf}, StringSplitOptions.None).First(Function(L) L.StartsWith("MESSAGES "))
        Dim V = Line.Trim().Split(" "c).Skip(1).ToDictionary(Function(S) S.Split("="c)(0), Function(S) S.Split("="c)(1))
        Assert.True(CInt(V("lines")) > 3 AndAlso CInt(V("rows")) >= 10, Line)
        Assert.True(V("overlaps") = "0" AndAlso V("kept") = "True", Line)
    End Sub

    <Fact>
    Public Sub WallFrictionPanelLabelsItsDriveAndResistBoxesAndStoresTheDriveValue()
        ' auto thrust: the wall's drive and resist boxes beside their labels, no second wall's box with one wall;
        ' 40 typed in the drive box is the wall's drive friction (percent type); "abc" typed then puts back 40, not the resist value
        Assert.Contains("WALLDELTA labels=Drive,Resist wall2=False drive=40 abc=40:40" & vbLf, Run.Value.Item1)
    End Sub

    <Fact>
    Public Sub DefaultProjectsSlopeGetsTheBishopFactorOfItsCircle()
        ' Calc All with the slope analysis of stage 1 (Operating) on: the search's one centre (0, 0)
        ' and its largest radius, 80 ft, give the critical circle, through the fill, under the
        ' caisson (150 pcf) and out on the sea bed. By hand (Bishop, sand 120 pcf, phi 30, water
        ' 64 pcf at 0 behind and -5 in front, the 6 kips/ft mooring pull at (0, 9.98) resisting)
        ' on the chords the program slices: 4.785; on the exact arc: 4.637.
        Dim Line = Run.Value.Item1.Split({vbLf}, StringSplitOptions.None).First(Function(L) L.StartsWith("SLOPE "))
        Dim V = Line.Trim().Split(" "c).Skip(1).ToDictionary(Function(S) S.Split("="c)(0), Function(S) S.Split("="c)(1))
        Assert.True(V("calculated") = "True", Line)
        Assert.Equal(80.0, CDbl(V("r")))
        Assert.InRange(CDbl(V("fsrot")), 4.785 * 0.98, 4.785 * 1.02)
    End Sub

    <Fact>
    Public Sub DefaultProjectsNonLinearRunReportsEachStage()
        ' the non-linear engine's stand-in gives no results: Calc All's log says so for each stage
        Dim Lines = Run.Value.Item1.Split({vbLf}, StringSplitOptions.None).Where(Function(L) L.StartsWith("NLLOG ")).Select(Function(L) L.Trim()).ToList()
        Assert.Equal({"NLLOG NL Analysis, Stage Number 0 name: Initial did not converge - Results not available.",
                      "NLLOG NL Analysis, Stage Number 1 name: Operating did not converge - Results not available.",
                      "NLLOG NL Analysis, Stage Number 2 name: Low wave did not converge - Results not available.",
                      "NLLOG NL Analysis, Stage Number 3 name: Seismic did not converge - Results not available."}, Lines)
    End Sub

    <Fact>
    Public Sub SecondStartAfterUSAChosenSetsTheUSMaterials()
        ' the first start keeps its answer USA in the user's documents folder; the second start reads it
        ' back and sets the US (ACI 318) concretes of the concrete database, with no error box
        Dim Home = IO.Path.Combine(IO.Path.GetTempPath(), "usastart-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Home)
        Try
            Assert.Equal(0, Start("usa", Home).Item3)
            Dim Second = Start("usa", Home)
            Assert.True(Second.Item3 = 0, Second.Item1)
            Assert.Contains("CONCRETE Fc 3 ksi,Fc 4 ksi,Fc 5 ksi,Fc 6 ksi" & vbLf, Second.Item1)
        Finally
            IO.Directory.Delete(Home, True)
        End Try
    End Sub

End Class
