Imports System.Globalization
Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The program's own save and open, run as its own process by SaveOpenTests (started as MainWindowRun
''' starts the main window, with the argument "saveopen"). A project made with the SOE wizard (metric
''' units, a caisson quay wall 13 m high dredged 8 m, sized by the wizard, a soil given values of
''' its own in the soil form the wizard opens); Calc All; Save As through the file dialog (results saved with the
''' project); the Open dialog cancelled; the file opened with Open through the file dialog (results
''' loaded); Calc All again. What the program holds at each step, and the results summary each Calc All
''' shows, are printed as lines.
''' </summary>
Module SaveOpenRun

    Private WithEvents Probe As New Timer With {.Interval = 300}
    Private W As DeepMainElegant
    Private Busy As Boolean
    Private Stage As Integer
    Private Closing As Boolean
    Private WallChosen, SoilsEdited As Boolean
    ''' <summary>What the next file dialog is given: a path, or Nothing for Cancel.</summary>
    Private FileToGive As String
    Private ProjectFile As String

    Sub Run()
        ModMain.VersionRelease = False
        ProjectFile = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "roundtrip")
        Probe.Start()
        DeepMainElegant.Main(New String() {})
    End Sub

    ''' <summary>A click as the user's, also on a control its container does not show.</summary>
    Private Sub ClickOn(C As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
    End Sub

    ''' <summary>Types the text and leaves the box as WinForms does: Validating, then Validated unless cancelled.</summary>
    Private Sub Enter(F As Form, Name As String, Text As String)
        Dim C = F.Controls.Find(Name, True)(0)
        C.Text = Text
        Dim A As New ComponentModel.CancelEventArgs
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {A})
        If Not A.Cancel Then GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
    End Sub

    ''' <summary>Answers the window on top as a user does, one action a tick; the main window's steps run when it is alone.</summary>
    Private Sub Probe_Tick(sender As Object, e As EventArgs) Handles Probe.Tick
        Dim Shown = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Reverse().ToList()
        For Each F In Shown
            Dim Buttons = MainWindowRun.Descendants(F).OfType(Of ButtonBase)().ToList()
            Dim Press = Sub(t As String) ClickOn(Buttons.First(Function(b) b.Text.Replace("&", "") = t))
            Dim PressNamed = Sub(n As String) ClickOn(F.Controls.Find(n, True)(0))
            ' a button that opens a dialog is clicked after this tick: the timer does not tick again inside it
            Dim PostNamed = Sub(n As String) F.BeginInvoke(New Action(Sub() ClickOn(F.Controls.Find(n, True)(0))))
            Select Case F.GetType().Name
                Case "FRM_StartSettings" : PressNamed("BTNOk") : Return
                Case "FRM_StartAnalysisMethod" : PressNamed("BTN_OK") : Return
                Case "FRM_GetStartedDeepEX" : F.Close() : Return
                Case "SplashScreenQuayWalls", "SplashScreen2" : Return
                Case "FRM_UnitsChange" : PressNamed("RB_Metric") : PressNamed("BTN_Previous") : Return
                Case "FRM_Wizard"
                    ' the wall type on the dimensions page, the soil types and the wall section edited
                    ' on their pages, then Next to the end
                    Select Case CType(F.Controls.Find("TBC_Wizard", True)(0), TabControl).SelectedIndex
                        Case 1 : If Not WallChosen Then Press("Caisson walls") : Enter(F, "TXT_D", "8") : Enter(F, "TXT_Hwall", "13") : WallChosen = True
                        Case 2 : If Not SoilsEdited Then SoilsEdited = True : PostNamed("BTN_EDIT_SOIL_TYPES") : Return
                    End Select
                    PostNamed("BTN_Next") : Return
                Case "FRM_WaveOptions" : PressNamed("BTNOk") : Return
                Case "FRM_SeismicNew" : PressNamed("BTN_ok") : Return
                Case "SoilData"
                    Enter(F, "TXTfr", "33.5") : Enter(F, "TXTgt", "19.25") : Enter(F, "TXTc", "3")
                    PressNamed("BTNOk") : Return
                Case "FRM_SummaryPage"
                    ' the results summary that Calc All shows, as the user reads it: the table of the page it opens on
                    Dim G = MainWindowRun.Descendants(CType(F.Controls.Find("TabControl1", True)(0), TabControl).SelectedTab).OfType(Of DataGridView)().First()
                    Console.WriteLine("SUMMARY " & String.Join(" ", G.Rows.Cast(Of DataGridViewRow)().SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))))
                    PressNamed("Button1") : Return
                Case "MessageBoxForm"
                    ' the wizard's unit questions, saving and loading the results with the project: Yes;
                    ' saving the project on close: No
                    If Buttons.Any(Function(b) b.Text.Replace("&", "") = "Yes") Then Press(If(Closing, "No", "Yes")) Else ClickOn(Buttons(0))
                    Return
                Case "DialogForm"
                    ' the file dialog, as a user types a name in it
                    If FileToGive Is Nothing Then Press("Cancel") : Return
                    MainWindowRun.Descendants(F).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileToGive
                    Press(If(Buttons.Any(Function(b) b.Text = "Open"), "Open", "Save"))
                    Return
                Case "DeepMainElegant"
                    W = CType(F, DeepMainElegant)
                Case Else
                    Console.WriteLine("DIALOG {0} {1}", F.GetType().Name, F.Text)
                    Environment.Exit(2)
            End Select
        Next
        If W Is Nothing OrElse Busy Then Return
        Busy = True
        W.BeginInvoke(New Action(AddressOf NextStep))
    End Sub

    ''' <summary>A click on a ribbon or menu button of the main window, as its handlers take it.</summary>
    Private Sub Click(name As String)
        ClickOn(CType(GetType(DeepMainElegant).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(W), Control))
    End Sub

    ''' <summary>The values the user gave, the wall's largest moments and the calculated flag.</summary>
    Private Function Held() As String
        Dim P = MOD_3D_Project.Project3D
        Dim R = P.DesignSections(0).Staging(0).Wres.RES
        Dim RT = P.DesignSections(0).Staging(0).RT_Wal
        Return String.Format(CultureInfo.InvariantCulture, "soilFR={0} soilgt={1} soilc={2} wallB={3} wallH={4} moments={5:0.###}/{6:0.###} calculated={7}",
                             P.Soils(1).FR, P.Soils(1).gt, P.Soils(1).c, RT.B, RT.H,
                             R.MmaxP, R.MmaxN, ModMain.IsCalculated)
    End Function

    Private Sub NextStep()
        Try
            Select Case Stage
                Case 0
                    Click("BTN_SOE_Wizard")
                    Click("btnCalcAll")
                    Console.WriteLine("SAVED " & Held())
                    FileToGive = ProjectFile & FileEXT
                    Click("ButtonSaveAs_")
                    Console.WriteLine("FILE " & IO.File.Exists(FileToGive) & " " & MyProjectFilename)
                Case 1
                    FileToGive = Nothing
                    Click("ButtonOpen")
                    Console.WriteLine("CANCELLED " & Held() & " file=" & MyProjectFilename)
                Case 2
                    FileToGive = ProjectFile & FileEXT
                    Click("ButtonOpen")
                    Console.WriteLine("OPENED " & Held())
                    Click("btnCalcAll")
                    Console.WriteLine("RECALCULATED " & Held())
                Case Else
                    Closing = True
                    W.DialogResult = DialogResult.Cancel
                    Return
            End Select
        Catch ex As Exception
            Console.WriteLine("EXCEPTION at step {0}: {1}", Stage, If(ex.InnerException, ex))
            Environment.Exit(3)
        End Try
        Stage += 1
        Busy = False
    End Sub

End Module
