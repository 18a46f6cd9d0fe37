' Saves and loads the results of a set of design sections in a .DEEPR results file and,
' separately, FEM status flags and FEM result text files in a companion file. SaveToFile checks
' ResultsExist, picks a file name and hands VB file number 151 to GenerateResultsAll, which sizes
' the progress bar through ProgressBarMax and calls GenerateResultsOneDesignSection for each
' calculated section. Every block is written straight to the open file with PrintLine, in a fixed
' order. OptionWriteStartEnd switches between a tagged START/END layout and a separator-delimited
' layout, and MyVER gates the newer blocks. OpenFile and OpenFileFEMonly read both files back
' through ReadResultsStringAllDS and ReadResultsFEM.
Imports System.Reflection.Emit
Imports MathNet.Numerics.RootFinding
Imports Newtonsoft.Json.Linq
Imports OpenTK.Platform
Imports DEEPEX2014.ModMain
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile
        Public nW As Integer = 0 'nw is the number of walls of the design section
        Public nST As Integer = 0 'nst is the number of stages of the design section
        Public nSUP As Integer = -1  'nsup is the number of supports of the design section
        Public IsCalculated As Boolean = False

        ''' <summary>
        ''' tempFileName is ByRef, so a name chosen in the dialog goes back to the caller. Nothing
        ''' is written and no dialog is shown when ResultsExist finds no results. response is filled
        ''' by GenerateResultsAll but not used here, because all output goes to file 151 as it is
        ''' built.
        ''' </summary>
        Public Sub SaveToFile(ByRef tempFileName As String, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DIVchar As String, ByRef MyVER As Double, ByRef MyTime As String, ByRef PG As ProgressBar, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim response As String
            ' The same fixed file number 151 is used by OpenFile. It is closed first in case an
            ' earlier call left it open; the error raised when it is not open is ignored.
            Dim nFile As Integer = 151

            Dim n As Integer
            Try
                FileClose(nFile)
            Catch ex As Exception
                Exit Try
            End Try

            If ResultsExist(DS) = False Then

                Exit Sub

            End If

            If tempFileName = "" Then
                Dim fd As SaveFileDialog = New SaveFileDialog
                fd.Filter = "DeepEX Results File (*.DEEPR)|*.DEEPR"
                If (fd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    tempFileName = fd.FileName
                Else
                    Exit Sub
                End If
            End If

            ' Any failure while writing is reported in a message box rather than passed to the
            ' caller. The file may then hold only the part written before the error.
            Try
                FileOpen(nFile, tempFileName, OpenMode.Output)
                response = GenerateResultsAll(DS, DIVchar, MyVER, MyTime, PG, nFile, P3)
                FileClose(nFile)
            Catch ex As Exception
                MsgBox(ex.ToString, , "ERROR: Writing results file.")
            End Try

            ' Closes the file again for the case where the exception skipped the FileClose inside
            ' the first Try.
            Try
                FileClose(nFile)
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Writes a plain-text companion file. It holds one "DS j STG i calculated available" line
        ''' per stage of each FE-enabled section, then one "FEM3D STG i flag" line per 3D stage.
        ''' After these comes a copy of every *.txt result file, wrapped as "File DS i name" or
        ''' "File3D name" … "EndFile", so the reader can split the copies apart again.
        ''' </summary>
        Public Sub SaveToFileFEM(ByRef tempFileName As String, ByRef DS() As MOD_DesignSectionClass.DesignSection)
            ' Create or open a file for writing
            Using writer As New System.IO.StreamWriter(tempFileName)

            'Write FEM status flags for each design section
            For j = 0 To DS.GetUpperBound(0)
                ' Stage flags come from Staging(0) only. The loop is inclusive, so a section
                ' reporting 2 stages writes lines for stages 0, 1 and 2.
                If DS(j).UseFE And Enable_FEM Then
                    For i = 0 To DS(j).GetNumberOfStages
                        writer.WriteLine("DS " & j & " STG " & i & " " & DS(j).Staging(0).S(i).FEM_IsCalculated & " " & DS(j).Staging(0).S(i).FEM_ResultsAvailable)
                    Next
                End If
            Next

            If Enable_FEM3D = True And IsNothing(Project3D.systematic3d) = False Then
                For i = 0 To Project3D.systematic3d.IsCalculated.GetUpperBound(0)
                    writer.WriteLine("FEM3D STG " & i & " " & Project3D.systematic3d.IsCalculated(i))
                Next
            End If

            'Write FEM files for each design section
            For i = 0 To DS.GetUpperBound(0)
                If DS(i).UseFE And Enable_FEM Then
                    ' The dialog is never shown; only its SelectedPath is used to hold the folder
                    ' DS<i>\results under FEMsolutionsDirectory.
                    Dim f As FolderBrowserDialog = New FolderBrowserDialog()
                    f.SelectedPath = FEMsolutionsDirectory & "DS" & i & "\results"
                    Dim mydir As System.IO.DirectoryInfo
                    Dim fl As System.IO.FileInfo()
                    Dim Ifl As System.IO.FileInfo
                    mydir = New IO.DirectoryInfo(f.SelectedPath)
                    fl = mydir.GetFiles("*.txt")
                    For Each Ifl In fl
                        writer.WriteLine("File DS " & i & " " & Ifl.Name)
                        ' Each result file is copied line by line between the header and EndFile,
                        ' so its content keeps its line structure inside the companion file.
                        Dim reader As New System.IO.StreamReader(Ifl.FullName)
                        Do While Not reader.EndOfStream
                            writer.WriteLine(reader.ReadLine())
                        Loop
                        reader.Dispose()
                        writer.WriteLine("EndFile")
                    Next
                End If
                ' The 3D results are copied inside the i = 0 pass so that they are written once.
                ' As a result they are written only when DS has at least one element.
                If i = 0 And Enable_FEM3D = True And IsNothing(Project3D.systematic3d) = False Then
                    If My.Computer.FileSystem.DirectoryExists(FEMsolutionsDirectory & "FEM3D\results") Then
                        Dim f As FolderBrowserDialog = New FolderBrowserDialog()
                        f.SelectedPath = FEMsolutionsDirectory & "FEM3D\results"
                        ' The 3D folder is checked for existence first. Any error while copying is
                        ' swallowed, so the file keeps whatever 3D blocks were written before the
                        ' error.
                        Try
                            Dim mydir As System.IO.DirectoryInfo
                            Dim fl As System.IO.FileInfo()
                            Dim Ifl As System.IO.FileInfo
                            mydir = New IO.DirectoryInfo(f.SelectedPath)
                            fl = mydir.GetFiles("*.txt")
                            For Each Ifl In fl
                                writer.WriteLine("File3D " & Ifl.Name)
                                Dim reader As New System.IO.StreamReader(Ifl.FullName)
                                Do While Not reader.EndOfStream
                                    writer.WriteLine(reader.ReadLine())
                                Loop
                                reader.Dispose()
                                writer.WriteLine("EndFile")
                            Next
                        Catch ex As Exception
                            Exit Try
                        End Try
                    End If
                End If
            Next
            End Using
        End Sub
        ''' <summary>
        ''' Writes one calculated design section to nFile. It writes wall results per wall, wall
        ''' elements, supports, wales, stage results, settlements, flownets, slopes, soil nails,
        ''' heel blocks and tunnel data, separating the blocks with "* " lines. PGv starts from the
        ''' bar's current value and is advanced after each block. Everything goes to the file
        ''' through PrintLine. On every path response has been reset, so the returned string is
        ''' empty.
        ''' </summary>
        Public Function GenerateResultsOneDesignSection(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ByRef D As String, ByRef MyVER As Double, ByRef PG As ProgressBar, ByRef nFile As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            Dim response As String
            Dim i As Integer
            Dim n As Integer
            Dim PGv As Integer
            PGv = PG.Value
            response = "* Results for Design Section " + CStr(DSindex) + ": " + DS.Name + ". On next line calculation state" & vbCrLf

            '**************************************************************************************************************************
            'Wall Results Loop   
            '**************************************************************************************************************************
            n = DS.GetNumberOfWalls

            ' In the untagged layout the calculation state is a bare value and the labels are
            ' joined to values by the separator D. The tagged layout instead uses "KEY: value"
            ' lines and also records the stage count. PrintLine adds the final line break, so the
            ' last line needs no vbCrLf.
            If OptionWriteStartEnd = False Then
                response += CStr(DS.CalculationState) & vbCrLf
                response += "Number of walls" + D + CStr(n)

            Else

                response += "CALCULATIONSTATE: " & CStr(DS.CalculationState) & vbCrLf
                response += "NUMBER_WALLS: " + CStr(n) & vbCrLf

                response += "NUMBER_STAGES: " + CStr(DS.GetNumberOfStages)

            End If

            PrintLine(nFile, response)

            response = ""
            ' n comes from GetNumberOfWalls and is used as an inclusive upper index, so a value of
            ' 1 writes Staging(0) and Staging(1). Each Staging entry carries one wall's results
            ' and wall definition.
            For i = 0 To n
                WriteWallResults(DS.Staging(i).Wres, response, MyVER, D, PG, PGv, nFile, i, DS.Staging(i).MyWall, DS.ProjectInfo)
            Next

            '**************************************************************************************************************************
            'Wall Element Loop 
            '**************************************************************************************************************************

            Dim NumOfWEs As Integer

            ' When WallElements cannot be counted, for example when the collection is Nothing, -1
            ' is written as the count and the element loop is skipped.
            Try
                NumOfWEs = DS.WallElements.Count - 1
            Catch ex As Exception
                NumOfWEs = -1 'there are no wall elements
            End Try

            If Not OptionWriteStartEnd Then

                response += "Number of wall elements" + D + CStr(NumOfWEs)

            Else

                response += "START: WALL_ELEMENTS" + vbCrLf
                response += "NUMBER_WALL_ELEMENTS: " + CStr(NumOfWEs)

            End If

            PrintLine(nFile, response)
            response = ""

            If NumOfWEs >= 0 Then
                For i = 0 To NumOfWEs
                    ' In the tagged layout each element is bracketed by START/INDEX and END lines,
                    ' so the reader can match elements by index.
                    If OptionWriteStartEnd Then
                        response += "START: WALL_ELEMENT" + vbCrLf
                        response += "INDEX: " + CStr(i) + vbCrLf
                    End If

                    WriteWallElementResults(DS.WallElements(i), response, MyVER, D, PG, PGv, nFile, DS.ProjectInfo)

                    If OptionWriteStartEnd Then
                        response = "END: WALL_ELEMENT" + vbCrLf
                        PrintLine(nFile, response)
                    End If
                Next
            End If

            If OptionWriteStartEnd Then
                response = "END: WALL_ELEMENTS"
                PrintLine(nFile, response)
            End If
            response = ""

            '**************************************************************************************************************************
            'Write Wall Vertial Support Results 
            '**************************************************************************************************************************

            response = response + "* " + vbCrLf

            ' The support block is appended to response and printed together with the closing "* "
            ' marker.
            WriteSupportResults(DS.Supports, response, MyVER, D, DS.ProjectInfo)

            ' The progress bar is advanced by one step after the supports and redrawn at once, so
            ' the bar moves while the long write runs.
            PGv = PGv + 1
            MOD_DesignSections.UpdateProgressBar(PG, PGv)
            PG.Refresh()

            response += "* "
            PrintLine(nFile, response)
            response = ""

            '**************************************************************************************************************************
            '*WALE Results 
            '**************************************************************************************************************************

            If Not OptionWriteStartEnd Then


                response = response + "* "
                PrintLine(nFile, response)

                ' Wale results are written only in the untagged layout, using the wale sections
                ' held by the 3D project P3.
                WriteWaleBeam_Results(DS, MyVER, D, PG, PGv, nFile, P3.WaleSections)
                PGv += 1
                MOD_DesignSections.UpdateProgressBar(PG, PGv)
                PG.Refresh()

                response += "* "
                PrintLine(nFile, response)
                response = ""

            End If

            '**************************************************************************************************************************
            'Wall Stage and Loop Generation Results
            '**************************************************************************************************************************
            WriteStageResultsDS(DS, response, MyVER, D)

            PGv = PGv + 1
            MOD_DesignSections.UpdateProgressBar(PG, PGv)
            PG.Refresh()

            response = response + "* "
            PrintLine(nFile, response)
            response = ""

            '**************************************************************************************************************************
            'Wall 1 (Left) Settlement Results
            '**************************************************************************************************************************

            response += "*1ST WALL (LEFT) SETTLEMENT RESULTS, IF ANY" + vbCrLf
            ' Settlements are written first for wall 0 and then for walls 1 to GetNumberOfWalls,
            ' each under its own "*" heading line. The bar is advanced once per wall.
            WriteStageSettlementResults(DS.Staging(0).S, response, MyVER, D, 0, DS.ProjectInfo)
            PGv = PGv + 1
            MOD_DesignSections.UpdateProgressBar(PG, PGv)
            PG.Refresh()
            If DS.GetNumberOfWalls > 0 Then
                For i = 1 To DS.GetNumberOfWalls
                    response += "*- WALL SETTLEMENT RESULTS, IF ANY" + vbCrLf
                    WriteStageSettlementResults(DS.Staging(i).S, response, MyVER, D, i, DS.ProjectInfo)
                    PGv = PGv + 1
                    MOD_DesignSections.UpdateProgressBar(PG, PGv)
                    PG.Refresh()
                Next
            End If

            response += "*"
            PrintLine(nFile, response)
            response = ""

            ' Flownet, slope, soil nail and heel block blocks exist only in the untagged layout. A
            ' file written in the tagged layout therefore carries none of them.
            If Not OptionWriteStartEnd Then

                '**************************************************************************************************************************
                'Wall 1 (Left) Flownet Results
                '**************************************************************************************************************************

                response += "*1ST WALL (LEFT) FLOWNET RESULTS, IF ANY"
                PrintLine(nFile, response)
                response = ""

                WriteFlownetResults(DS.Staging(0).S, MyVER, D, nFile, DS.ProjectInfo)
                PGv = PGv + 1
                MOD_DesignSections.UpdateProgressBar(PG, PGv)
                PG.Refresh()

                If DS.GetNumberOfWalls > 0 Then
                    For i = 1 To DS.GetNumberOfWalls

                        '**************************************************************************************************************************
                        'Wall 2 (Right) Flownet  Results
                        '**************************************************************************************************************************

                        response += "*2ND WALL (RIGHT) FLOWNET RESULTS, IF ANY"
                        PrintLine(nFile, response)
                        response = ""
                        WriteFlownetResults(DS.Staging(i).S, MyVER, D, nFile, DS.ProjectInfo)
                        PGv = PGv + 1
                        MOD_DesignSections.UpdateProgressBar(PG, PGv)
                        PG.Refresh()

                    Next
                End If

                response += "*"
                PrintLine(nFile, response)
                response = ""

            End If

            If Not OptionWriteStartEnd Then

                'write slopes
                response = response + "* "
                PrintLine(nFile, response)

                WriteSlopeOneDesignSection(DS, MyVER, D, nFile)

                response += "* "
                PrintLine(nFile, response)
                response = ""

            End If

            '**************************************************************************************************************************
            ' write soil nail results for each design section
            '**************************************************************************************************************************

            If Not OptionWriteStartEnd Then

                response += "* "
                PrintLine(nFile, response)

                WriteSoiNailsOneDS(MyVER, D, nFile, DS)

                response += "* "
                PrintLine(nFile, response)
                response = ""

            End If

            '**************************************************************************************************************************
            ' write heel block results for each design section
            '**************************************************************************************************************************
            If Not OptionWriteStartEnd Then
                ' Heel block data is written only for MyVER 10.011 or later. Keeping this gate
                ' lets a file stamped with an older version keep the older block sequence.
                If (MyVER >= 10.011) Then   ' If the version is at least 10.011, then write the heel block data, else do not write heel block data
                    response = response + "* "
                    PrintLine(nFile, response)

                    WriteHeelBlock_Results(DS, MyVER, D, PG, PGv, nFile)

                    response += "* "
                    PrintLine(nFile, response)
                    response = ""

                End If
            End If

            ' Tunnel settlement results are written from MyVER 22.02 and tunnel instance results
            ' from MyVER 23.2, in both layouts. Each block is framed by "* " lines.
            If MyVER >= 22.02 Then
                response += "* "
                PrintLine(nFile, response)

                WriteTunnelSettlementResults(DS, response, MyVER)

                response += "* "
                PrintLine(nFile, response)
                response = ""
            End If
            If MyVER >= 23.2 Then
                response += "* "
                PrintLine(nFile, response)

                WriteTunnelInstanceResults(DS, response, MyVER)

                response += "* "
                PrintLine(nFile, response)
                response = ""
            End If

            Return response

        End Function
        ''' <summary>
        ''' Writes the file header, then one block per design section, then the slab section
        ''' envelopes. ProgressBarMax fills PartialPG with the cumulative bar value reached after
        ''' each section. Each section block starts with a "BarValue:" line, so a reader can set the
        ''' same bar positions while reading.
        ''' </summary>
        Public Function GenerateResultsAll(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef D As String, ByRef MyVER As Double, ByRef MyTime As String, ByRef PG As ProgressBar, ByRef nFile As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            Dim response As String
            Dim i As Integer
            Dim nDS As Integer
            Dim PartialPG() As Integer
            Dim TotalPG As Integer
            response = ""
            ' PartialPG is sized to match DS. ProgressBarMax receives it ByRef, resizes it to the
            ' same size again and fills it.
            ReDim PartialPG(DS.GetUpperBound(0))
            TotalPG = ProgressBarMax(DS, PartialPG)
            PG.Maximum = TotalPG
            MOD_DesignSections.UpdateProgressBar(PG, 0)
            PG.Refresh()
            nDS = DS.GetUpperBound(0)

            ' nDS is the upper bound of DS, one less than the number of sections. The loop below
            ' therefore runs 0 To nDS inclusive.
            response = response + "* Results file for " + CStr(nDS) + " design sections (Version " + My.Application.Info.Version.ToString + ")" + vbCrLf
            response = response + "* Version:" + D + CStr(MyVER) + vbCrLf
            response = response + "*Created:" + D + MyTime + vbCrLf
            ' The total bar count is stored in the header so that loading can size its progress
            ' bar before reading any section.
            response = response + "Bar Items: " + D + CStr(TotalPG)

            PrintLine(nFile, response)
            response = ""

            For i = 0 To nDS

                response = ""

                response = response + "BarValue: " + D + CStr(PartialPG(i)) + vbCrLf

                If OptionWriteStartEnd Then
                    response += "START: DESIGNSECTION" + vbCrLf
                    response += "INDEX: " + CStr(i) + vbCrLf
                    ' In the tagged layout the flag is written as IS_CALCULATED; in the untagged
                    ' layout it follows the "Results exist/do not exist" comment line as a bare
                    ' Boolean.
                    response += "IS_CALCULATED: " + CStr(DS(i).IsCalculated) + vbCrLf

                End If


                If DS(i).IsCalculated Then

                    response = response + "* Results exist for Design section " + CStr(i) + ": " & DS(i).Name + vbCrLf

                    If Not OptionWriteStartEnd Then

                        response += CStr(DS(i).IsCalculated)

                    End If

                    PrintLine(nFile, response)
                    response = ""
                    ' Only calculated sections get a full results block; for the others only the
                    ' comment line and flag are written.
                    GenerateResultsOneDesignSection(DS(i), i, D, MyVER, PG, nFile, P3)

                Else

                    response = response + "* Results do not exist for Design section " + CStr(i) + ": " + DS(i).Name & vbCrLf
                    If Not OptionWriteStartEnd Then

                        response += CStr(DS(i).IsCalculated)

                    End If
                    PrintLine(nFile, response)
                    response = ""
                End If

                If OptionWriteStartEnd Then
                    response += "END: DESIGNSECTION" + vbCrLf
                End If

                ' After each section the bar is set to that section's cumulative value. Any
                ' difference between the steps counted in ProgressBarMax and those taken inside
                ' GenerateResultsOneDesignSection is then corrected before the next section
                ' starts.
                MOD_DesignSections.UpdateProgressBar(PG, PartialPG(i))
                PG.Refresh()
            Next

            If Not OptionWriteStartEnd Then
                '*******************************************************************************************************
                ' Slab Section Results
                '******************************************************************************************************
                'The results of slab section are written in FEMDESIGN part. 


                response = ""

                response += "*" + vbCrLf

                ' Slab section envelopes come from P3.Slabs and are written only in the untagged
                ' layout, after all design sections. The bar is then set to its full total.
                WriteSlabSectionEnvelopes(P3.Slabs, response, D, MyVER)

                MOD_DesignSections.UpdateProgressBar(PG, TotalPG)
                PG.Refresh()

                response += "*"
                PrintLine(nFile, response)
            End If
            response = ""

            Return response

        End Function
        ''' <summary>
        ''' Returns True as soon as any design section has IsCalculated set. Otherwise it returns
        ''' True only when FEM3D is enabled and in use and the 3D systematic model is post-processed
        ''' as FEM_Calculated. Errors in either check, such as a Nothing array or Project3D member,
        ''' are caught and treated as no results from that check.
        ''' </summary>
        Public Shared Function ResultsExist(ByRef DS() As MOD_DesignSectionClass.DesignSection) As Boolean

            Dim ReturnValue As Boolean
            ReturnValue = False
            Dim i As Integer
            Try
                For i = 0 To DS.GetUpperBound(0)
                    If DS(i).IsCalculated = True Then
                        ReturnValue = True
                        Return ReturnValue
                    End If
                Next
            Catch ex As Exception
                Exit Try
            End Try

            Try

                If Enable_FEM3D = True And Project3D.FEM3D_modelproperties.UseFEM3D = True Then
                    If IsNothing(Project3D.systematic3d) = False Then

                        If Project3D.systematic3d.PostProcesstype = PostProcessTypes.FEM_Calculated Then
                            ReturnValue = True
                            Exit Try
                        End If
                    End If

                End If

            Catch ex As Exception
                Exit Try
            End Try

            Return ReturnValue

        End Function
        ''' <summary>
        ''' Computes the total progress bar length and fills Bar_Val with the running total after
        ''' each section. An uncalculated section counts 1. A calculated section counts 3·nw +
        ''' 2·ns·nw + 1 + 3·nw, where ns and nw are the stage and wall counts plus one. Example: 2
        ''' stages and 1 wall give ns = 3, nw = 2, so 6 + 12 + 1 + 6 = 25. Two sections, the first
        ''' uncalculated and the second like that, give Bar_Val = {1, 26} and a return of 27, the
        ''' final 1 being the slab step.
        ''' </summary>
        Public Function ProgressBarMax(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef Bar_Val() As Integer) As Integer
            Dim ds_count As Integer 'counter of design sections
            Dim NumberOfBarItems As Integer
            Dim ReturnValue As Integer
            ReturnValue = 0
            ' NumberOfBarItems first supplies the loop's upper bound, which For evaluates once. It
            ' is then reused as the per-section counter and reset at the start of each pass.
            NumberOfBarItems = DS.GetUpperBound(0)

            ReDim Bar_Val(NumberOfBarItems)

            For ds_count = 0 To NumberOfBarItems
                NumberOfBarItems = 0
                If DS(ds_count).IsCalculated = False Then
                    ReturnValue = ReturnValue + 1
                    Bar_Val(ds_count) = ReturnValue
                Else
                    '****************************************************************************************************
                    'You have calculated results
                    'Based on what you are going to write onto the file, find out how many bar items you need to have
                    'This depends on what information you write in file. The more you write, the more bar items you need
                    '****************************************************************************************************
                    Dim ns As Integer = DS(ds_count).GetNumberOfStages + 1
                    Dim nw As Integer = DS(ds_count).GetNumberOfWalls + 1

                    NumberOfBarItems = NumberOfBarItems + 3 * nw + 2 * ns * nw  'WallRes +Stage_res & Loop_Res
                    NumberOfBarItems = NumberOfBarItems + 1 'Support resutls

                    NumberOfBarItems = NumberOfBarItems + nw 'Settlements
                    NumberOfBarItems = NumberOfBarItems + nw  'FlowNet
                    NumberOfBarItems = NumberOfBarItems + nw  'Soil nail
                    ReturnValue = ReturnValue + NumberOfBarItems
                    Bar_Val(ds_count) = ReturnValue
                End If

            Next
            ReturnValue = ReturnValue + 1

            Return ReturnValue
        End Function
        ''' <summary>
        ''' Reads the results file and then the FEM companion file into DS and P3. IsCalculatedB is
        ''' cleared first, so it stays False if no file is chosen or the read fails before setting
        ''' it. ReadResultsFEM runs only if ReadResultsStringAllDS did not throw, since both calls
        ''' share one Try.
        ''' </summary>
        Public Sub OpenFile(ByRef tempFileName As String, ByRef tempfilenameFEM As String, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DIVchar As String, ByRef MyVER As Double, ByRef MyTime As String, ByRef PG As ProgressBar, ByRef IsCalculatedB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, OptVersionCheck As Boolean)
            '*****************************************************************************************************************************
            'IsCalculatedB is True if the IsCalculated flags for the DS or the systematic3d loaded are True at the end of this subroutine
            '*****************************************************************************************************************************


            Dim response As String = ""
            ' File number 151 is shared with SaveToFile and is closed before opening, with the
            ' error for an unopened file ignored.
            Dim nFile As Integer = 151
            IsCalculatedB = False

            Try
                FileClose(nFile)
            Catch ex As Exception
                Exit Try
            End Try

            ' An empty name opens a dialog limited to *.DEEPR. The chosen path is returned through
            ' the ByRef parameter, and cancelling leaves DS unchanged.
            If tempFileName = "" Then
                Dim fd As OpenFileDialog = New OpenFileDialog
                fd.Filter = "DeepEX Results File (*.DEEPR)|*.DEEPR"
                If (fd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    tempFileName = fd.FileName
                Else
                    Exit Sub
                End If
            End If

            Try
                FileOpen(nFile, tempFileName, OpenMode.Input)
                ReadResultsStringAllDS(DS, 0, response, DIVchar, MyVER, MyTime, PG, nFile, IsCalculatedB, P3, OptVersionCheck)
                ReadResultsFEM(DS, P3, tempfilenameFEM)
            Catch ex As Exception
                MsgBox(ex.ToString, , "ERROR: Opening results file.")
            End Try

            ' The file is closed again here so that it is released even when reading threw before
            ' the close.
            Try
                FileClose(nFile)
            Catch ex As Exception
                Exit Try
            End Try

        End Sub
        ''' <summary>
        ''' Loads only the FEM companion file, into the design sections held by P3 itself rather
        ''' than a separate array. Any error is reported in a message box.
        ''' </summary>
        Public Sub OpenFileFEMonly(ByRef tempfilenameFEM As String, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Try
                ReadResultsFEM(P3.DesignSections, P3, tempfilenameFEM)
            Catch ex As Exception
                MsgBox(ex.ToString, , "ERROR: Opening results file.")
            End Try
        End Sub
    End Class

End Module
End Namespace
