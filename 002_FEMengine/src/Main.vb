' Runs a 2D finite element analysis from command-line arguments, or runs a soil test when the
' first argument is "SoilTest". Main_Shown reads the arguments and either starts BackgroundWorker1
' or shows the manual buttons. The worker's DoWork sets up a FemSolver from the model text files,
' runs RunMultistageAnalysis and reports timing lines. ProgressChanged appends each line to
' RichTextBox1 and keeps the result code. RunWorkerCompleted writes the text box to
' AnalysisReport.txt and exits the process with that code. The remaining public subs are
' standalone drivers that exercise single material models.
Imports System.ComponentModel
Imports System.IO
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Threading

Public Class Main
    Public appPath As String
    Dim AnalysisResults As Integer 'variable which takes the values returned from the FEM solver
    ''' <summary>
    ''' Filled from Environment.GetCommandLineArgs, so index 0 is the executable path and args(1) is
    ''' the first user argument.
    ''' </summary>
    Private args() As String
    ''' <summary>
    ''' Cleared in Main_Shown when fewer than three user arguments are given. DoWork then falls back
    ''' to appPath\model, and the report is written to appPath instead of args(2).
    ''' </summary>
    Private CorectArguments As Boolean = True
    ''' <summary>
    ''' Together with laststage, copied into the solver only in DoWork's fallback branch; in the
    ''' shown code they keep their initial values.
    ''' </summary>
    Private runfromstage As Boolean = False
    Private laststage As Integer = 0

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Button1 is visible only in the fallback case, so this starts the analysis with the
        ' appPath\model files. RunWorkerAsync throws InvalidOperationException if the worker is
        ' already busy.
        BackgroundWorker1.RunWorkerAsync() 'starts the execution of an analysis on a different thread.
    End Sub

    Private Sub Main_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load fires before Shown, so this call completes before any analysis can be started from
        ' Main_Shown or the buttons.
        parametrizeConstants()
    End Sub

    Private Sub Main_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text &= "(" & My.Application.Info.Version.ToString & ")"
        appPath = Application.StartupPath
        args = Environment.GetCommandLineArgs

        ' Must be set before RunWorkerAsync; otherwise every ReportProgress call in DoWork throws
        ' InvalidOperationException.
        BackgroundWorker1.WorkerReportsProgress = True
        Button1.Visible = False
        Button2.Visible = False
        Button4.Visible = False

        ' RunSoilTest reads args(3). Environment.Exit ends the process here, so the analysis
        ' branch below never runs in soil-test mode.
        If args.GetUpperBound(0) >= 1 Then
            If args(1) = "SoilTest" Then
                RunSoilTest(args)
                Environment.Exit(0)
            End If
        End If

        ' Example: "app.exe modelDir outDir 2" gives an upper bound of 3, so the analysis starts
        ' immediately with modelDir as the model folder and outDir as the output folder.
        If args.GetUpperBound(0) >= 3 Then 'The input arguments for running the fem analysis consist of 4 elements.
            BackgroundWorker1.RunWorkerAsync() 'Initiates the performance on a different thread of the background worker 1 properly
        Else
            CorectArguments = False
            RichTextBox1.Text += vbCr & vbLf & "Wrong number of Arguments."
            Button1.Visible = True
            Button2.Visible = True
            Button4.Visible = True
            ' Splitting on the CR and LF characters with RemoveEmptyEntries drops the empty
            ' entries the vbCr & vbLf separators would otherwise create.
            Dim lines = RichTextBox1.Text.Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            Dim filesavename As String = appPath & "/AnalysisReport.txt" 'when applications fail before beginning the analysis status messages they are saved in the application folder.
            FileOpen(1, filesavename, OpenMode.Output)
            For i = 0 To lines.GetUpperBound(0)
                PrintLine(1, lines(lines.GetUpperBound(0) - i))
            Next
            FileClose(1)
        End If

    End Sub

    Private Sub Close_Click(sender As Object, e As EventArgs) Handles Close.Click
        ' CancelAsync only raises CancellationPending. DoWork checks it once before building the
        ' solver, so a request made after that point does not stop RunMultistageAnalysis from this
        ' code.
        BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub backgroundProcessWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim startTime As Date
        startTime = Now
        If BackgroundWorker1.CancellationPending Then 'checks if the cancellation of the background worker is requested by the user.
            e.Cancel = True 'marks the e event as canceled.
        Else

            Dim url As String
            If CorectArguments Then 'if the correct number of input arguments is given by the user then the program perfomes the analysis with the given arguments.
                url = args(1) 'model url
                Dim solver As New FemSolver(BackgroundWorker1) 'creation of a new instent of the 2d Fem solver with the model given make the analysis.
                ' Optional fifth and sixth user arguments. For example, "m out 2 1 RunFromStage 3"
                ' sets runfromstage and converts args(6) into LastStage. Any other value of
                ' args(5) leaves both flags at the solver's defaults.
                If args.GetUpperBound(0) >= 5 Then
                    If args(5) = "runOnlyFlow" Then
                        solver.runonlyflow = True
                    ElseIf args(5) = "RunFromStage" Then
                        solver.runfromstage = True
                        solver.LastStage = args(6)
                    End If
                End If
                solver.addAnalysisUrl(appPath, args(2)) 'The second argument of the input arguments corresponds to the application path to where the analysis results will be saved.
                solver.SolverAlgorithm = args(3) 'This input argument corresponds to a code provided from the CyriNia team for the selection of the solving algorithm to be used.
                'if the fourth input argument is set to 1 then a different algorithm for defining the initial stiffness matrix growth and the displacement increment factor at each iteration is used
                If args.GetUpperBound(0) > 3 Then
                    ' Comparing a String with an Integer makes VB convert the string to a number,
                    ' so a non-numeric args(4) raises InvalidCastException. Values other than 0 or
                    ' 1 leave combineAlgorithms at the solver's default.
                    If args(4) = 0 Then
                        solver.combineAlgorithms = False
                    ElseIf args(4) = 1 Then
                        solver.combineAlgorithms = True
                    End If
                End If

                ' The files are read in the same order here, in the fallback branch, in Button2
                ' and in Button3, so the four solver builders stay consistent.
                solver.input2DNodesAndConstraints(url & "/nodes.txt", url & "/constraints.txt") 'Calls the fem solver input function to input the model information from a given set of url files.
                solver.inputMaterials(url & "/materials.txt")
                solver.inputUniaxialMats(url & "/uniaxialmaterials.txt")
                solver.input2DElements(url & "/elements.txt")
                solver.inputTimeHistories(url & "/timehistories.txt", url)
                solver.inputStages(url & "/stages.txt")
                solver.inputWaterStages(url & "/flowstages.txt")
                solver.inputModelOrderReduction(url & "/MOR.txt")
                ' The returned code travels as percentProgress in every ReportProgress call below.
                ' ProgressChanged copies it back into AnalysisResults, which keeps the exit code
                ' in step with what the worker saw.
                AnalysisResults = solver.RunMultistageAnalysis()
                Dim endTime As Date = Now
                Dim duration As TimeSpan = endTime.Subtract(startTime)
                Dim executionseconds As Double = duration.TotalSeconds
                ' Each percentage is the timer's share of the wall-clock time since startTime,
                ' which includes file input. Example: T_LSQ = 2.5 and executionseconds = 10 give
                ' "LSQ comp. time: 2.5sec percentage:25%".
                BackgroundWorker1.ReportProgress(AnalysisResults, "LSQ comp. time: " & Math.Round(solver.T_LSQ, 3) & "sec percentage:" & Math.Round((100 * solver.T_LSQ / executionseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Post Factorization solve comp. time: " & Math.Round(solver.t_SolveAdd, 3) & "sec percentage:" & Math.Round((100 * solver.t_SolveAdd / executionseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Factorization and solve comp. time: " & Math.Round(solver.t_FactSolve, 3) & "sec percentage:" & Math.Round((100 * solver.t_FactSolve / executionseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Assemble stiffness mat comp. time: " & Math.Round(solver.t_Kassembly, 3) & "sec percentage:" & Math.Round((100 * solver.t_Kassembly / executionseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Finternal call comp. time: " & Math.Round(solver.t_Fint, 3) & "sec percentage:" & Math.Round((100 * solver.t_Fint / executionseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Dynam. time: " & Math.Round(solver.t_Dyna, 3) & "sec percentage:" & Math.Round((100 * solver.t_Dyna / executionseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Elapsed seconds: " & Math.Round(executionseconds, 3) & "sec .")
            Else
                ' Used when the arguments were short. The model is read from appPath\model, and
                ' both output and report go to appPath. Windows accepts the mixed "\" and "/"
                ' separators in these paths.
                url = appPath & "\model"
                Dim solver As New FemSolver(BackgroundWorker1)
                solver.SolverAlgorithm = 2
                solver.combineAlgorithms = True
                solver.runfromstage = runfromstage
                solver.LastStage = laststage
                ' Only this branch sets analysiscurrentstage and passes the form's
                ' runfromstage/laststage values.
                solver.analysiscurrentstage = 1
                solver.addAnalysisUrl(appPath, appPath)
                solver.input2DNodesAndConstraints(url & "/nodes.txt", url & "/constraints.txt")
                solver.inputMaterials(url & "/materials.txt")
                solver.inputUniaxialMats(url & "/uniaxialmaterials.txt")
                solver.input2DElements(url & "/elements.txt")
                solver.inputTimeHistories(url & "/timehistories.txt", url)
                solver.inputStages(url & "/stages.txt")
                solver.inputWaterStages(url & "/flowstages.txt")
                solver.inputModelOrderReduction(url & "/MOR.txt")
                Dim endTime As Date = Now
                Dim duration As TimeSpan = endTime.Subtract(startTime)
                Dim executionseconds As Double = duration.TotalSeconds
                AnalysisResults = solver.RunMultistageAnalysis()
                ' Measured after RunMultistageAnalysis, so durationinseconds covers input plus
                ' analysis. All the reported percentages below divide by it.
                endTime = Now
                duration = endTime.Subtract(startTime)
                Dim durationinseconds As Double = duration.TotalSeconds
                BackgroundWorker1.ReportProgress(AnalysisResults, "LSQ comp. time: " & Math.Round(solver.T_LSQ, 3) & "sec percentage:" & Math.Round((100 * solver.T_LSQ / durationinseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Post Factorization solve comp. time: " & Math.Round(solver.t_SolveAdd, 3) & "sec percentage:" & Math.Round((100 * solver.t_SolveAdd / durationinseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Factorization and solve comp. time: " & Math.Round(solver.t_FactSolve, 3) & "sec percentage:" & Math.Round((100 * solver.t_FactSolve / durationinseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Assemble stiffness mat comp. time: " & Math.Round(solver.t_Kassembly, 3) & "sec percentage:" & Math.Round((100 * solver.t_Kassembly / durationinseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Finternal call comp. time: " & Math.Round(solver.t_Fint, 3) & "sec percentage:" & Math.Round((100 * solver.t_Fint / durationinseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Dynam. time: " & Math.Round(solver.t_Dyna, 3) & "sec percentage:" & Math.Round((100 * solver.t_Dyna / durationinseconds)) & "%")
                BackgroundWorker1.ReportProgress(AnalysisResults, "Elapsed seconds: " & Math.Round(durationinseconds, 3) & "sec .")
            End If

        End If
    End Sub

    Private Sub backgroundProcessWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' BackgroundWorker raises this event on the thread that started the worker, so
        ' RichTextBox1 can be updated here directly.
        AnalysisResults = e.ProgressPercentage
        RichTextBox1.Text += vbCr & vbLf & e.UserState.ToString
        ' Moving the caret to the end before ScrollToCaret keeps the newest line in view.
        RichTextBox1.SelectionStart = RichTextBox1.Text.Length
        RichTextBox1.ScrollToCaret()
    End Sub

    Private Sub backgroundprocessworker_Finished(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' RunWorkerCompleted fires after a normal finish, a cancel or an exception alike. An
        ' exception of the analysis is written to the report; every path writes it and exits.
        If e.Error IsNot Nothing Then RichTextBox1.Text += vbCr & vbLf & e.Error.ToString
        Dim lines = RichTextBox1.Text.Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
        Dim filesavename As String
        ' With valid arguments the report goes to the output folder given in args(2), the same one
        ' passed to addAnalysisUrl; otherwise it goes to the application folder.
        If CorectArguments Then
            filesavename = args(2) & "/AnalysisReport.txt"
        Else
            filesavename = appPath & "/AnalysisReport.txt"
        End If
        FileOpen(1, filesavename, OpenMode.Output)
        For i = 0 To lines.GetUpperBound(0)
            PrintLine(1, lines(i))
        Next
        FileClose(1)
        ' Ends the whole process, so a command-line run closes itself. After a cancel or an
        ' exception, the exit code is whatever AnalysisResults last held.
        Environment.Exit(AnalysisResults)
    End Sub

    ''' <summary>
    ''' Converts a dense matrix in a fixed text file into "row column value" triplets, skipping
    ''' zeros and using 1-based indices. Example: a first line "0 3.5" produces the single triplet
    ''' "1 2 3.5".
    ''' </summary>
    Public Sub read()
        Dim number As Integer = 1
        Dim x As New List(Of Integer)
        Dim y As New List(Of Integer)
        Dim z As New List(Of Double)
        Dim url As String = "C:\Users\Pelvavio\Dropbox\post doc era\PD-3 - application of LPs in trains\(1) Model creator\A.txt"
        Dim lrd As System.IO.StreamReader = New StreamReader(url)
        While (Not lrd.EndOfStream)
            Dim line As String() = lrd.ReadLine().Split(New String() {" ", ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            For i = 0 To line.Count - 1
                If CDbl(line(i)) <> 0 Then
                    x.Add(number)
                    y.Add(i + 1)
                    z.Add(CDbl(line(i)))
                End If
            Next
            number += 1
        End While
        lrd.Dispose()
        FileOpen(1, "C:\Users\Pelvavio\Dropbox\post doc era\PD-3 - application of LPs in trains\(1) Model creator\Atriplet.txt", OpenMode.Output)
        number = 0
        ' x, y and z always grow together, so z.Count bounds all three lists.
        While number <= z.Count - 1
            PrintLine(1, (x(number) & " " & y(number) & " " & z(number)))
            number += 1
        End While
        FileClose(1)

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click
        ExampleDM04()
    End Sub

    ''' <summary>
    ''' Builds a DM04Opt model with fixed parameters, wraps it in a SoilTest created with -100, and
    ''' runs a 3D triaxial test with tolerance 0.0025 and 1000 iterations. p and flag are passed as
    ''' variables starting at 0.
    ''' </summary>
    Public Sub ExampleDM04()
        Dim sandtype As Integer = 1 '0->sand , 1->clay


        Dim soil As New DM04Opt(sandtype,
                                       125.0, 0.05, 1.25,
                                       0.05, 15.0, 2.1, 0.704, 0.93,
                                       0.987, 0.019, 0.934, 0.7,
                                       1.25, 0.0)


        Dim T As New SoilTest(soil, -100)
        Dim tol As Double = 0.0025
        Dim iterations As Integer = 1000
        Dim p As Double = 0
        Dim flag As Integer = 0
        T.RunTriaxial3Dtest(tol, iterations, p, flag)
    End Sub

    Public Sub ExampleImposedStress_OC()

        Dim soil1 As New SmoothSoilHardening(0, 30000, 30000, 90000, 0.55, 100, 0.2, 5, 25 * pi / 180, 0, 0.9, 0, 0, False)


        ' Both stress states are imposed in sequence on the same instance, so the second call acts
        ' on the object as the first left it.
        soil1.imposeStressState3D({-164.3, -164.3, -328, 0, 0, 0})
        soil1.imposeStressState3D({-323, -323, -328, 0, 0, 0})

    End Sub

    Public Sub StrainImposedTest()

        Dim soil As New SandDafalias(1000, 1000)

        Dim Strain As Double() = New Double(5) {}

        Dim steps As Integer = 1000
        ' Each step applies Strain divided by steps per component, so after 1000 steps the
        ' accumulated increment equals Strain. For example, Strain(0) = 0.01 would give 0.00001
        ' per step.
        Dim targetStrain As Double() = {Strain(0) / steps, Strain(1) / steps, Strain(2) / steps, Strain(3) / steps, Strain(4) / steps, Strain(5) / steps}

        Dim Stress As Double() = New Double(5) {}
        Dim file As String = "firj.txt"

        Using writer As StreamWriter = New StreamWriter(file)

            For num = 1 To steps
                Dim sig As Double() = New Double(5) {}
                ' sig is recreated each step and filled by CalculationSn3D. update() follows every
                ' step before the next increment. The six components go to firj.txt in the current
                ' directory.
                soil.CalculationSn3D(targetStrain, sig)
                soil.update()
                writer.WriteLine(sig(0) & "| " & sig(1) & "| " & sig(2) & "| " & sig(3) & "| " & sig(4) & "| " & sig(5) & "| ")
            Next
        End Using

    End Sub

    Private Sub NewTriaxial()


    End Sub

    Public Sub eigenTest()


        Dim soil1 As New MohrCoulombOpt(0,
                                        40000,
                                        0.35,
                                        200000,
                                        30 * pi / 180,
                                        30 * pi / 180,
                                        0)

        ' s spans indices 0..1 and ev spans 0..3 by 0..1; both arrays are reused across all 100000
        ' spec2D calls, which are timed with wall-clock Now.
        Dim s(1) As Double, ev(3, 1) As Double
        Dim non As Boolean
        Dim t1 As Date = Now

        For i = 1 To 100000
            soil1.spec2D(100, 100, 0, s, ev, non)
        Next

        Dim elapsed As TimeSpan = Now() - t1
        Dim time As Double = elapsed.TotalSeconds

    End Sub

    Public Sub RunSoilTest(args() As String)
        Dim st As New AutoSoiltest
        st.readAndRun(args(3))
    End Sub

    Public Sub literatureSoilTests()

        ' Each block below creates its own material model and its own SoilTest, so no state
        ' carries between tests. The initial values differ: -100, -300 and -2.
        Dim soil As New MohrCoulombOpt(0,
                                       20000,
                                       0.35,
                                       10,
                                       30 * pi / 180,
                                       10 * pi / 180, 0)


        Dim t As New SoilTest(soil, -100)

        t.RunPushover(0.001, 60, -0.0001)

        Dim soil2 As New hardeningOpt(0,
                                      20000,
                                      60000,
                                      0.65,
                                      100,
                                      0.2,
                                      0.0,
                                      34 * pi / 180,
                                      0 * pi / 180, 0)
        Dim t2 As New SoilTest(soil2, -300)
        t2.RunPushover(0.0015, 100, -0.0001)

        Dim soil3 As New hardeningOpt(0,
                                             30000,
                                             90000,
                                             0.55,
                                             100,
                                             0.25,
                                             0.0,
                                             42 * pi / 180, 16 * pi / 180, 0.9)

        Dim s3 As New SoilTest(soil3, -100)

        s3.RunPushover(0.0001, 1000, -0.0001)
        Dim soil4 As New hardeningSmallStrain(0, 30000,
                                              90000,
                                              108000,
                                              0.0002,
                                              0.55, 100,
                                              0.25,
                                              0.0,
                                              42 * pi / 180, 16 * pi / 180, 0)

        Dim s4 As New SoilTest(soil4, -100)
        s4.RunPushover(0.0001, 1000, -0.0001)

        Dim oed As New SoilTest(New hardeningOpt(0,
                                                        30000,
                                                        90000,
                                                        0.55,
                                                        100,
                                                        0.25,
                                                        0.0,
                                                        42 * pi / 180, 16 * pi / 180, 0.9), -100)

        ' Builds an 80-value oedometer strain path: 30 loading steps to 0.004750517, 10 unloading
        ' to 0.003624711, 30 reloading to 0.00711, and 10 unloading to 0.00508154. Example: the
        ' first value is 0.004750517/30, about 0.000158351.
        Dim oedvals As New List(Of Double)
        For i = 1 To 30
            oedvals.Add(i / 30 * (0.004750517))
        Next
        For i = 1 To 10
            oedvals.Add((0.004750517) - i / 10 * (0.004750517 - 0.003624711))
        Next
        For i = 1 To 30
            oedvals.Add((0.003624711) + i / 30 * (0.00711 - 0.003624711))
        Next
        For i = 1 To 10
            oedvals.Add(0.00711 - i / 10 * (0.00711 - 0.00508154))
        Next

        ' Flips every value's sign, so the first entry becomes about -0.000158351. This matches
        ' the negative increments passed to the RunPushover calls above.
        For i = 0 To oedvals.Count - 1
            oedvals(i) = -oedvals(i)
        Next

        oed.RunOedometryTest(oedvals)

        Dim soil5 As New HoekBrown(0,
                                   26711.2,
                                   0.3,
                                   0.5,
                                   0.1,
                                   4.715,
                                   25,
                                   10 * pi / 180, 0)

        Dim s5 As New SoilTest(soil5, -2)

        s5.RunPushover(0.00002, 100, -0.0001)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim url As String
        url = appPath & "\model"
        ' Sets up the solver like the fallback branch but does not run it; the loaded model goes
        ' to the Diagnostic dialog, which is shown modally.
        Dim solver As New FemSolver(BackgroundWorker1)
        solver.SolverAlgorithm = 2
        solver.combineAlgorithms = True
        solver.addAnalysisUrl(appPath, appPath)
        solver.input2DNodesAndConstraints(url & "/nodes.txt", url & "/constraints.txt")
        solver.inputMaterials(url & "/materials.txt")
        solver.inputUniaxialMats(url & "/uniaxialmaterials.txt")
        solver.input2DElements(url & "/elements.txt")
        solver.inputTimeHistories(url & "/timehistories.txt", url)
        solver.inputStages(url & "/stages.txt")
        solver.inputWaterStages(url & "/flowstages.txt")
        solver.inputModelOrderReduction(url & "/MOR.txt")
        Dim d As New Diagnostic(solver)
        d.ShowDialog()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim url As String
        url = appPath & "\model"
        Dim t1 As Date = Now
        ' Runs on the UI thread with no BackgroundWorker, so the form is blocked until the
        ' analysis ends. No report file is written and the process does not exit. SolverAlgorithm
        ' and combineAlgorithms are not set, so the solver's own values apply.
        Dim solver As New FemSolver(Nothing)
        solver.addAnalysisUrl(appPath, appPath)
        solver.input2DNodesAndConstraints(url & "/nodes.txt", url & "/constraints.txt")
        solver.inputMaterials(url & "/materials.txt")
        solver.inputUniaxialMats(url & "/uniaxialmaterials.txt")
        solver.input2DElements(url & "/elements.txt")
        solver.inputTimeHistories(url & "/timehistories.txt", url)
        solver.inputStages(url & "/stages.txt")
        solver.inputWaterStages(url & "/flowstages.txt")
        solver.inputModelOrderReduction(url & "/MOR.txt")
        AnalysisResults = solver.RunMultistageAnalysis()
        Dim elapsed As TimeSpan = Now() - t1
        Dim time As Double = elapsed.TotalSeconds
        RichTextBox1.Text += vbCr & vbLf & "Elapsed seconds: " & Math.Round(time, 3) & "sec ."
    End Sub
End Class
