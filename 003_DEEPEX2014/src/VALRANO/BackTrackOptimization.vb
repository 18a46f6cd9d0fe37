Imports System.IO
Namespace DEEPEX2014
Class BackTrackOptimization
    Public DS As MOD_DesignSectionClass.DesignSection
    Public dsindex As Integer
    Sub New(ByVal DS As MOD_DesignSectionClass.DesignSection, ByVal dsindex As Integer)

        Me.DS = DS
        Me.dsindex = dsindex

    End Sub
    Public Sub AnalyzeDS(ByRef DSi As MOD_DesignSectionClass.DesignSection)



        Dim sw As New MOD_ScratchWriter.ScratchWriter()
        sw.DestinationFile = MOD_ScratchWriter.ScratchWriter.CommonDestinationFolder


        sw.StartFile(0)

        sw.IgnoreWrite = True
        Dim sline As String = ""
        sline = "Analysis started " & Now.TimeOfDay.ToString & vbCrLf
        sline = sline & "For file " & MyProjectFilename & vbCrLf

        If (sw IsNot Nothing) Then
            sw.WriteMSG(sline)
            sw.IgnoreWrite = True
        End If
        Dim flag As Integer

        Try
            ' Any exception is shown and swallowed, so CloseFile below still runs and the caller
            ' gets no error.
            DeepCalculator.calculateALLnew(Project3D, sw, DSi, Nothing, Nothing, dsindex, Nothing, flag, Nothing, False, True, False)

        Catch spargakia As Exception
            MsgBox(spargakia.ToString(), MsgBoxStyle.OkOnly, MyProgName & ":  Multithread error ds " & dsindex)
        End Try

        sw.CloseFile()
    End Sub

    Public Sub prepareDS(ByRef DSi As MOD_DesignSectionClass.DesignSection, ByRef AnalId As Integer)

        'copy FEMfiles to another folder
        DSi.PrepareForFEM_parallel(dsindex, AnalId, DSi, Project3D.Soils)


    End Sub

    Public Sub RandomSampling(ByRef OptVariables As OptVarList, ByRef variables() As OptVarList)
        For i = 0 To variables.GetUpperBound(0)
            variables(i) = OptVariables.copyme_randomsamplign()
        Next


    End Sub

    Public Sub GridSampling(ByRef OptVariables As OptVarList, ByRef variables() As OptVarList)
        'creates the exhaustive grid of available simulations

        'define the dimenstion of the subdivisions
        Dim ExhNDIV, k3b, div As Integer
        Dim ind As Integer = 0

        For i = 0 To variables.GetUpperBound(0)
            variables(i) = OptVariables.copyMe
        Next

        ' Divisions per variable are the nvars-th root of the sample count, rounded to Integer: 27
        ' samples and 3 variables give 3. A complete grid needs NumFun = ExhNDIV^nvars, and
        ' ExhNDIV must be at least 2 because the interpolation divides by ExhNDIV - 1.
        ExhNDIV = (variables.GetUpperBound(0) + 1) ^ (1 / variables(0).vars.Count)


        For j = 0 To variables(0).vars.Count - 1

            ' Variable j moves one step every ExhNDIV^j samples, so variable 0 changes fastest:
            ' with 3 divisions it changes every sample and variable 1 every 3.
            Dim spacing As Integer = ExhNDIV ^ j
            ind = 0
            div = 0

            For k3b = 0 To variables.GetUpperBound(0)   'here is k3b generating the simulations

                ' "/" is floating division, so with min 10, max 30 and 3 divisions the values are
                ' 10, 20, 30.
                variables(k3b).vars(j).value = OptVariables.vars(j).valueMin + (ind / (ExhNDIV - 1)) * (OptVariables.vars(j).valueMax - OptVariables.vars(j).valueMin)  'interpolate between min and max of each variable
                'calculate spacing
                div += 1

                If div = spacing Then
                    ' After the last division the index wraps to min again, so the pattern repeats
                    ' across the samples.
                    If ind = ExhNDIV - 1 Then
                        ind = 0
                        div = 0
                    Else
                        ind += 1
                        div = 0
                    End If
                End If
            Next

        Next
    End Sub

    Public Sub GetVariablesAsLists(ByRef Variables() As OptVarList)

        Dim Val(Variables.GetUpperBound(0)) As Double
        Dim Vals(Variables(0).vars.Count - 1) As List(Of Double)
        For i = 0 To Variables(0).vars.Count - 1
            Vals(i) = New List(Of Double)
        Next


        'also record all simulations in a list and output the results..
        For i = 0 To Variables.GetUpperBound(0) 'loop for the simulations generated
            For k = 0 To Variables(0).vars.Count - 1   'loop for every variable that is explored
                Vals(k).Add(Variables(i).vars(k).value)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Blocks are written in order: one row per variable, one row per objective, then the dx values
    ''' of WallDisps(1). Each row holds one column per simulation. Row counts come from the first
    ''' entry, so every entry must have the same lengths. An existing file with the same name is
    ''' overwritten.
    ''' </summary>
    Public Sub OutputTxt(ByRef Variables() As OptVarList, ByRef results As OptObjectiveList(), ByRef stg As String)
        Dim f As String = "E:\Dropbox\1. NORTHWIND PROJECTS\TOOLS\(D) development of features\20. backtracking PSO measurements\example 1- berlin\OUTdisp" & stg & ".txt"
        Using mystream As New StreamWriter(f)
            For i = 0 To Variables(0).vars.Count - 1
                Dim line As String = ""
                For j = 0 To Variables.GetUpperBound(0)
                    line = line & " " & Variables(j).vars(i).value

                Next

                mystream.WriteLine(line)
            Next

            For i = 0 To results(0).Fobj_wallDisps.Count - 1
                Dim line As String = ""
                For j = 0 To results.GetUpperBound(0)
                    line = line & " " & results(j).Fobj_wallDisps(i)

                Next
                mystream.WriteLine(line)

            Next

            For i = 0 To results(0).WallDisps(1).dx.GetUpperBound(0)
                Dim line As String = ""
                For j = 0 To results.GetUpperBound(0)
                    line = line & " " & results(j).WallDisps(1).dx(i)
                Next

                mystream.WriteLine(line)
            Next
        End Using


    End Sub

    Public Sub runOptimization_BruteForce(ByRef OptVariables As OptVarList, ByRef OptObjectives As OptObjectiveList, ByRef NumFun As Integer)
        'set up data structures for simulations and results
        'generate the variables grid for simulation
        Dim variables(NumFun - 1) As OptVarList
        GridSampling(OptVariables, variables)
        GetVariablesAsLists(variables)


        'setup list to store results
        Dim res(NumFun - 1) As OptObjectiveList
        'also record all simulations in a list and output the results.. 
        For i = 0 To NumFun - 1
            res(i) = OptObjectives.copyme
        Next


        Dim strng As String
        Dim tim1 As Date

        'run sequential analysis for the variable list produced
        tim1 = Now
        For i = 0 To NumFun - 1

            ' DS is shared, so each sample must be applied, analysed and read before the next one
            ' overwrites it.
            variables(i).addToModel(DS)
            AnalyzeDS(DS)
            res(i).getAnalysisResults(DS)
            res(i).CalcObjectiveFun(OptObjectives)
        Next

        strng = "analysis:" & (Now.Subtract(tim1)).TotalSeconds

        ' The Integer is converted to the file-name suffix, so two files are written: one named
        ' after the stage count and one after 2.
        OutputTxt(variables, res, DS.Nstages)
        OutputTxt(variables, res, 2)
    End Sub

    Public Sub runOptimization_BruteForce_Parallel(ByRef OptVariables As OptVarList, ByRef OptObjectives As OptObjectiveList, ByRef NumFun As Integer)
        'set up data structures for simulations and results
        'generate the variables grid for simulation
        Dim variables(NumFun - 1) As OptVarList
        GridSampling(OptVariables, variables)
        GetVariablesAsLists(variables)


        'setup list to store results
        Dim res(NumFun - 1) As OptObjectiveList
        'also record all simulations in a list and output the results.. 
        For i = 0 To NumFun - 1
            res(i) = OptObjectives.copyme
        Next


        'run a single design section analysis to precompile
        Dim strng As String
        Dim tim1 As Date

        AnalyzeDS(DS)


        tim1 = Now


        Dim lineNum, Procnum, linesperproc As Integer
        Dim AnalRetCodes(NumFun - 1) As Integer


        'run an analysis

        For i = 0 To NumFun - 1
            ' Every sample is written to its own indexed folder before any solver starts; the
            ' workers only read those folders.
            variables(i).addToModel(DS)
            prepareDS(DS, i)
        Next


        lineNum = NumFun
        ' There are never more workers than runs, so no worker gets an empty range.
        Procnum = Math.Min(System.Environment.ProcessorCount, NumFun)
        ' This is integer division and the last worker also takes the remainder: 10 runs on 4
        ' workers give 2, 2, 2, 4.
        linesperproc = lineNum \ Procnum

        'create task counter
        Dim NtaskCnt As Integer = Procnum

        'create reset to monitor status when all threads stop
        Using resetEvent As New System.Threading.ManualResetEvent(False)

            For i = 0 To Procnum - 1

                ' Declared inside the loop, so each closure captures its own range and not the
                ' last iteration's.
                Dim startind, stopind As Object
                startind = i * linesperproc
                stopind = If(i <> Procnum - 1, startind + linesperproc, lineNum)

                'create tread
                'start the thread
                Dim antik As System.Threading.WaitCallback = Sub()
                                                                 For cnt As Integer = CInt(startind) To CInt(stopind - 1)
                                                                     ' Each worker writes only the indices in its own
                                                                     ' range, and those ranges do not overlap.
                                                                     AnalRetCodes(cnt) = RunParallelAnalysis(DS.FEMgetEngineFolder, DS.FEMgetModelFolder_parallel(cnt), DS.FEMgetRegultsFolder_parallel(cnt), DS.FEMgetSolutionsFolder_parallel(cnt))
                                                                 Next
                                                                 ' The worker that brings the counter to zero
                                                                 ' releases WaitOne.
                                                                 If System.Threading.Interlocked.Decrement(NtaskCnt) = 0 Then
                                                                     resetEvent.Set()
                                                                 End If

                                                             End Sub

                System.Threading.ThreadPool.QueueUserWorkItem(antik)
            Next 'loop for number of processors

            'wait for all processes to finish execution
            resetEvent.WaitOne()
        End Using


        'collect all results
        For i = 0 To NumFun - 1

            ' Results are imported one index at a time after all runs, because each import loads
            ' into the shared DS.
            DS.adjustReturnCode(AnalRetCodes(i), DS)
            DS.femInteractorSYS.ImportData(DS.FEMgetRegultsFolder_parallel(i), dsindex, DS)
            res(i).getAnalysisResults(DS)
            res(i).CalcObjectiveFun(OptObjectives)

        Next

        strng = "analysis: " & (Now.Subtract(tim1)).TotalSeconds


        'also record all simulations in a list and output the results.. 
        OutputTxt(variables, res, DS.Nstages)
        OutputTxt(variables, res, 2)
    End Sub


    Private Function RunParallelAnalysis(ByVal FemengineDir As String, ByVal modelurl As String, postprocessingurl As String, analysisurl As String)

        Dim pinf As New ProcessStartInfo

        pinf.FileName = (FemengineDir & "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' as systematicInteractor.RunAnalysis: under Mono a "\" in the path moves the engine's folder
        ' The algorithm is fixed at 2 and combinealgos at 0 for every parallel run.
        pinf.Arguments = """" & modelurl & """ """ & postprocessingurl & """ " & 2 & " " & 0

        pinf.WorkingDirectory = analysisurl.TrimEnd("\"c)
        pinf.WindowStyle = ProcessWindowStyle.Normal
        Using pr As Process = System.Diagnostics.Process.Start(pinf)
            pr.WaitForExit()
            Return pr.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux (its -1 arrives as 255)
        End Using

    End Function


End Class
End Namespace
