' Writes plain-text scratch and log files through Visual Basic file numbers, and compares two
' batch result files block by block. A ScratchWriter holds a file number and a destination path.
' One of the StartFile overloads opens that path for output, the WriteMSG, WriteStageNumber and
' WriteTableDataString methods print lines to that number, and CloseFile releases it, so a
' StartFile call must come before any writing. CompareBatchFiles reads <START>…<END> blocks from
' two files with BatchReadFromStartToEnd and parses blocks that differ into 28-column tables with
' BatchReadCalcString. It lists the changed result columns with BatchCompareResultTable and writes
' the report through a second ScratchWriter, which it then opens in Notepad.
Namespace DEEPEX2014
Public Module MOD_ScratchWriter
    ''' <summary>
    ''' Module-wide writer on file number 68; its DestinationFile is copied from
    ''' CommonDestinationFolder when this instance is constructed and is not re-read afterwards.
    ''' </summary>
    Public AppLog As New ScratchWriter(68)
    Public Class ScratchWriter
        Public MyFileNumber As Integer
        Public DestinationFolder As String
        ''' <summary>
        ''' Shared by every instance; the constructors and the per-section StartFile build paths
        ''' from it by plain concatenation, so it needs a trailing path separator.
        ''' </summary>
        Public Shared CommonDestinationFolder As String
        Public DestinationFile As String
        ''' <summary>
        ''' When set, the WriteMSG, WriteStageNumber, WriteTableDataString and
        ''' WriteSoilCodeCaseTable methods return at once; StartFile still opens and writes.
        ''' </summary>
        Public IgnoreWrite As Boolean
        ''' <summary>
        ''' Design section used by WriteStageNumber to look up stage names; SetDefaultApplog sets it
        ''' and STindex to -1.
        ''' </summary>
        Public DSindex As Integer
        Public STindex As Integer

        ''' <summary>
        ''' Uses file number 69, and DestinationFile is the shared folder path itself, so
        ''' CompareBatchFiles replaces it before calling StartFile.
        ''' </summary>
        Public Sub New()
            MyFileNumber = 69
            DestinationFile = CommonDestinationFolder
        End Sub

        Public Sub New(ByVal fnumber As Integer)
            MyFileNumber = fnumber
            DestinationFile = CommonDestinationFolder
        End Sub

        Public Sub New(ByVal fnumber As Integer, ByVal FNAME As String)
            MyFileNumber = fnumber
            DestinationFolder = CommonDestinationFolder
            ' The name is appended directly, e.g. folder "out\" and FNAME "a.txt" give
            ' "out\a.txt".
            DestinationFile = DestinationFolder + FNAME
        End Sub

        Public Sub SetDefault()
            MyFileNumber = 69
            DestinationFolder = WorkDirectory + "\ScratchFiles\"
            DestinationFile = ""
            DSindex = 0
            STindex = 0
        End Sub

        Public Sub SetDefaultApplog()
            ''this writes to Applog, to a startup log file in My Documents
            MyFileNumber = 212
            DestinationFolder = GetDeepEXDocumentsFolder() & "\" & ModMain.TemporaryFilesDirectory & "ScratchFiles\"
            DestinationFile = DestinationFolder & "Startup.TXT"
            ' An earlier startup log is deleted so each run starts fresh; a failed delete is
            ' ignored.
            Try
                If My.Computer.FileSystem.FileExists(DestinationFile) Then
                    My.Computer.FileSystem.DeleteFile(DestinationFile)
                End If
            Catch ex As Exception
            End Try
            ' -1 marks that no design section is selected.
            DSindex = -1
            STindex = -1
        End Sub

        ''' <summary>
        ''' Opens a per-design-section scratch file, e.g. section 3 gets file number 13 and DS3.TXT
        ''' in the shared folder, then writes a header with the section name and date; the index
        ''' must be valid in Project3D.DesignSections.
        ''' </summary>
        Sub StartFile(ByRef MyDSindex As Integer)
            DestinationFile = CommonDestinationFolder & "DS" & MyDSindex & ".TXT"
            DSindex = MyDSindex
            STindex = 0
            MyFileNumber = 10 + MyDSindex

            Dim myS As String
            Try
                ' Closing first releases anything still open on this number; errors from closing a
                ' number that is not open are ignored.
                FileClose(MyFileNumber)
            Catch ex As Exception
            End Try
            Try
                FileOpen(MyFileNumber, DestinationFile, OpenMode.Output)
            Catch ex As Exception
                'if file is open by another instance or something then we might get open issues and use a different file
                MyFileNumber = FreeFile()
                ' The FreeFile number also goes into the name, e.g. DS3_5.TXT when FreeFile
                ' returns 5, so the file in use is not reopened; this second open is not guarded,
                ' so its failure reaches the caller.
                DestinationFile = CommonDestinationFolder & "DS" & MyDSindex & "_" & MyFileNumber & ".TXT"
                FileOpen(MyFileNumber, DestinationFile, OpenMode.Output)
            End Try
            myS = "SCRATCH FILE FOR DESIGN SECTION " & Project3D.DesignSections(DSindex).Name
            PrintLine(MyFileNumber, myS)
            myS = "started generation at: " & Today()
            PrintLine(MyFileNumber, myS)
        End Sub

        ''' <summary>
        ''' Opens DestinationFile for output, which truncates it, and defaults to number 69 when
        ''' none is set; an open failure is shown in a message box instead of being thrown, which
        ''' leaves the number unopened.
        ''' </summary>
        Sub StartFile()
            If MyFileNumber = 0 Then
                MyFileNumber = 69
            End If
            Try
                FileClose(MyFileNumber)
            Catch ex As Exception
            End Try
            Try
                FileOpen(MyFileNumber, DestinationFile, OpenMode.Output)
            Catch ex As Exception
                MsgBox(ex.ToString, , "Error starting app log file")
            End Try
        End Sub

        ''' <summary>
        ''' Works like StartFile() but writes msg as the first line; the PrintLine sits outside the
        ''' Try, so it raises an error if the open failed.
        ''' </summary>
        Sub StartFile(ByVal msg As String)
            If MyFileNumber = 0 Then
                MyFileNumber = 69
            End If
            Try
                FileClose(MyFileNumber)
            Catch ex As Exception
            End Try
            Try
                FileOpen(MyFileNumber, DestinationFile, OpenMode.Output)
            Catch ex As Exception
                MsgBox(ex.ToString, , "Error starting app log file")
            End Try
            PrintLine(MyFileNumber, msg)
        End Sub

        Sub CloseFile()
            FileClose(MyFileNumber)
        End Sub

        ''' <summary>
        ''' Print errors, such as writing before StartFile, are caught and discarded, so a message
        ''' can be lost without notice.
        ''' </summary>
        Sub WriteMSG(ByRef s As String)
            If IgnoreWrite Then Exit Sub

            Try
                PrintLine(MyFileNumber, s)
            Catch ex As Exception
                Dim tempS As String = ex.ToString()
            End Try
        End Sub

        Sub WriteMSG(ByRef s As String, ByRef iST As Integer, ByRef P3 As Project3D_Deep)
            If IgnoreWrite Then Exit Sub

            ' Resume Next lets the message line still print when the stage lookup fails.
            On Error Resume Next

            WriteStageNumber(iST, P3)
            PrintLine(MyFileNumber, s)
        End Sub

        Sub WriteStageNumber(ByRef iST As Integer, ByRef P3 As Project3D_Deep)
            If IgnoreWrite Then Exit Sub

            On Error Resume Next

            ' Stage names come from staging set 0 of the section chosen by DSindex, so DSindex
            ' must be set first; e.g. iST 2 prints "Stage 2: " followed by that stage's name.
            PrintLine(MyFileNumber, "Stage " & iST & ": " & P3.DesignSections(DSindex).Staging(0).S(iST).Name)
        End Sub

        Sub WriteTableDataString(ByRef s(,) As String)
            If IgnoreWrite Then Exit Sub

            Dim i, j As Integer
            Dim tempS As String
            If s Is Nothing Then Exit Sub

            ' Each output line is one index of the second dimension, with the cells along the
            ' first dimension joined without separators; a (2,1) array prints two lines of three
            ' cells.
            Dim NumRows As Integer = s.GetUpperBound(0)
            Dim NumCols As Integer = s.GetUpperBound(1)
            For j = 0 To NumCols
                tempS = ""
                For i = 0 To NumRows
                    tempS = tempS & s(i, j)
                Next i
                PrintLine(MyFileNumber, tempS)
            Next j

        End Sub

        Sub WriteTableDataString(ByRef s(,) As String, ByVal colwidth As Integer, ByVal InitialSpace As String)
            If IgnoreWrite Then Exit Sub


            Dim i, j As Integer
            Dim tempS As String
            If s Is Nothing Then Exit Sub

            Dim NumRows As Integer = s.GetUpperBound(0)
            Dim NumCols As Integer = s.GetUpperBound(1)
            If colwidth > 0 Then
                Dim tempSS As String
                ' Holds 48 spaces of padding: each cell is padded and then cut to colwidth, so
                ' "Wall" at width 6 becomes "Wall  " and longer cells are truncated; a colwidth
                ' above the cell length plus 48 makes Substring throw.
                Dim myS As String = "                                                "
                For j = 0 To NumCols
                    tempS = InitialSpace
                    For i = 0 To NumRows
                        tempSS = s(i, j) & myS
                        tempSS = tempSS.Substring(0, colwidth)
                        tempS = tempS & tempSS
                    Next i
                    PrintLine(MyFileNumber, tempS)
                Next j
            Else
                For j = 0 To NumCols
                    tempS = InitialSpace
                    For i = 0 To NumRows
                        tempS = tempS & s(i, j)
                    Next i
                    PrintLine(MyFileNumber, tempS)
                Next j
            End If

        End Sub

        Sub WriteTableDataString(ByRef s(,) As String, ByVal SpaceChar As String)
            If IgnoreWrite Then Exit Sub


            Dim i, j As Integer
            Dim tempS As String
            If s Is Nothing Then Exit Sub

            Dim NumRows As Integer = s.GetUpperBound(0)
            Dim NumCols As Integer = s.GetUpperBound(1)

            tempS = ""
            For j = 0 To NumCols
                ' The separator follows every cell except the last, so "a","b","c" with "," give
                ' "a,b,c"; with a single cell along the first dimension only that cell is printed.
                For i = 0 To NumRows - 1
                    tempS = tempS & s(i, j) & SpaceChar
                Next i
                tempS = tempS & s(NumRows, j)
                PrintLine(MyFileNumber, tempS)
                tempS = ""
            Next j

        End Sub

        Public Sub WriteSoilCodeCaseTable(ByRef tempCode As General_SoilCode, ByVal codeIndex As Integer)
            If IgnoreWrite Then Exit Sub

            ' Errors are skipped; if TS is still Nothing, WriteTableDataString returns without
            ' writing.
            On Error Resume Next

            Dim TS(,) As String
            GenerateSoilCodeCaseTableVertical(TS, tempCode.S(codeIndex), True, tempCode.Name, True, True, True, True, False, True, True, Nothing)
            ' Columns are 25 characters wide, and each line is indented by a tab.
            WriteTableDataString(TS, 25, vbTab)
        End Sub

        Sub CompareBatchFiles(ByRef F1 As String, ByRef F2 As String, ByRef MyDIR1 As String)
            ''two batchfiles are compared and a differences file is written 
            ''in the project directory  


            Dim s1, s2 As String
            Dim i As Integer
            Dim tempB As Boolean = False
            Dim tempS As String

            ' Numbers 202 and 203 read the two batch files and 204 writes the report, so these
            ' numbers must be free during the comparison; each is closed first in case an earlier
            ' run left it open.
            FileClose(202)
            FileOpen(202, F1, OpenMode.Input)
            FileClose(203)
            Try
                FileOpen(203, F2, OpenMode.Input)
            Catch
                ' The first file is closed before the error is rethrown, so no handle is left
                ' open.
                FileClose(202)
                Throw
            End Try
            FileClose(204)

            Dim newLogFile As New ScratchWriter()
            With newLogFile
                .MyFileNumber = 204
                .DestinationFolder = MyDIR1
                ' MyDIR1 is concatenated directly, so it must end in a separator.
                .DestinationFile = MyDIR1 & "BATCHCOMPARE.TXT"
                .StartFile()
            End With
            With newLogFile
                .WriteMSG("* Batch file comparisson for files")
                .WriteMSG("Batch file 1: " & F1)
                .WriteMSG("Batch file 2: " & F2)

                Dim SS1(,) As String
                Dim SS2(,) As String
                Dim b1, b2 As Boolean
                Dim myF1, myF2 As String
                i = 0
                Try
                    ' Only the end of the first file stops the loop, and blocks are paired by
                    ' position, so block i of one file is compared with block i of the other.
                    Do While FileSystem.EOF(202) = False
                        s1 = BatchReadFromStartToEnd(202)
                        s2 = BatchReadFromStartToEnd(203)
                        i += 1
                        ' Blocks are compared as whole text; both are parsed only when they
                        ' differ, and the column comparison runs only when both are marked
                        ' <CALCULATED>.
                        If s1 <> s2 Then
                            BatchReadCalcString(s1, SS1, b1, myF1)
                            BatchReadCalcString(s2, SS2, b2, myF2)
                            .WriteMSG("* Issue is taking place on deep file " & i & ": " & myF1)
                            tempB = True
                            If b1 = True And b2 = True Then ''compare calculated results
                                tempS = BatchCompareResultTable(SS1, SS2)
                                .WriteMSG(tempS)
                            End If
                        Else
                            ' Matching blocks are parsed too, only to get the file name for the OK
                            ' line.
                            BatchReadCalcString(s1, SS1, b1, myF1)
                            .WriteMSG("* Deep File " & i & " batch test OK :" & myF1)
                        End If
                    Loop
                Catch ex As Exception
                    ' A read or parse error ends the comparison, but the report is still closed
                    ' and opened.
                    .WriteMSG("* Comparison stopped at deep file " & i & ": " & ex.Message)
                End Try
                .CloseFile()
            End With
            FileClose(202)
            FileClose(203)


            '' and finally, the diferences file is opened with notepad
            Dim p As New Process()
            ' Backslashes become forward slashes before the path is handed to Notepad.
            p.StartInfo = New ProcessStartInfo("notepad.exe", newLogFile.DestinationFile.Replace("\", "/"))
            p.Start()


        End Sub
        ''' <summary>
        ''' Runs the same comparison but writes to MyDIR1\DESfile, records pass or fail for each
        ''' block in B.CompletedB, and opens Notepad only after a difference or an error.
        ''' </summary>
        Sub CompareBatchFiles(ByRef F1 As String, ByRef F2 As String, ByRef MyDIR1 As String, ByRef B As BatchTestResult, ByRef DESfile As String)
            ''two batchfiles are compared and a differences file is written 
            ''in the project directory  


            Dim s1, s2 As String
            Dim i As Integer
            Dim tempB As Boolean = False
            Dim tempS As String


            FileClose(202)
            FileOpen(202, F1, OpenMode.Input)
            FileClose(203)
            Try
                FileOpen(203, F2, OpenMode.Input)
            Catch
                FileClose(202)
                Throw
            End Try
            FileClose(204)


            Dim newLogFile As New ScratchWriter()
            With newLogFile
                .MyFileNumber = 204
                .DestinationFolder = MyDIR1
                .DestinationFile = MyDIR1 & "\" & DESfile
                .StartFile()
            End With
            ''start writing to results file
            With newLogFile
                .WriteMSG("* Batch file comparisson for files")
                .WriteMSG("Batch file 1: " & F1)
                .WriteMSG("Batch file 2: " & F2)

                Dim SS1(,) As String
                Dim SS2(,) As String
                Dim b1, b2 As Boolean
                Dim myF1, myF2 As String
                Dim ib As Integer
                i = 0
                ' Results go into the last row of CompletedB's first dimension, and block i,
                ' counted from 1, goes in column i - 1, so the array needs a column for every
                ' block.
                ib = B.CompletedB.GetUpperBound(0)
                Try
                    Do While FileSystem.EOF(202) = False
                        s1 = BatchReadFromStartToEnd(202)
                        s2 = BatchReadFromStartToEnd(203)
                        i += 1
                        If s1 <> s2 Then
                            BatchReadCalcString(s1, SS1, b1, myF1)
                            BatchReadCalcString(s2, SS2, b2, myF2)
                            .WriteMSG("* Issue is taking place on deep file " & i & ": " & myF1)
                            B.CompletedB(ib, i - 1) = False
                            tempB = True
                            If b1 = True And b2 = True Then ''compare calculated results
                                tempS = BatchCompareResultTable(SS1, SS2)
                                .WriteMSG(tempS)
                            End If
                        Else
                            BatchReadCalcString(s1, SS1, b1, myF1)
                            .WriteMSG("* Deep File " & i & " batch test OK :" & myF1)
                            B.CompletedB(ib, i - 1) = True
                        End If
                    Loop
                Catch ex As Exception
                    .WriteMSG("* Comparison stopped at deep file " & i & ": " & ex.Message)
                    ' An aborted comparison counts as a difference, so the report is shown.
                    tempB = True
                End Try
                .CloseFile()
            End With
            FileClose(202)
            FileClose(203)


            '' and finally, the diferences file is opened with notepad
            If tempB Then
                Dim p As New Process()
                p.StartInfo = New ProcessStartInfo("notepad.exe", newLogFile.DestinationFile.Replace("\", "/"))
                p.Start()
            End If

        End Sub
        ''' <summary>
        ''' Skips lines until one starting with &lt;START&gt;, then gathers that line and each
        ''' following one, each ending in a newline, up to and including the first &lt;END&gt; line;
        ''' if the file ends first, the partial block is returned, or Nothing when no &lt;START&gt;
        ''' was found.
        ''' </summary>
        Public Function BatchReadFromStartToEnd(ByRef FNO As Integer) As String
            ''This function reads from batch file the complete Deep datablock 
            Dim s As String
            Dim tempS As String

            Do While FileSystem.EOF(FNO) = False
                tempS = LineInput(FNO)
                If tempS.StartsWith("<START>") Then
                    s = s & tempS & vbNewLine
                    Do While FileSystem.EOF(FNO) = False
                        tempS = LineInput(FNO)
                        s = s & tempS & vbNewLine
                        If tempS.StartsWith("<END>") Then
                            Return s
                        End If
                    Loop
                End If
            Loop

            Return s
        End Function
        ''' <summary>
        ''' Parses one block: &lt;FILE&gt; sets myFname, &lt;DS&gt; n sizes S to 28 columns by n + 1
        ''' rows, &lt;CALCULATED&gt; and &lt;NOCALC&gt; set tempB, and every other line fills the
        ''' next row with 28 tab-separated fields; only those two tags change tempB, so without them
        ''' it keeps the caller's value.
        ''' </summary>
        Public Sub BatchReadCalcString(ByRef e As String, ByRef S(,) As String, ByRef tempB As Boolean, ByRef myFname As String)
            ''This function reads from a calculated string the textian ArraySt that contains the 
            ''key results for express output
            Dim i, j, n, k As Integer
            Dim tempS As String
            Dim tempSS As String

            tempS = ""
            ' k starts at -1 so the first data line lands in row 0; more data lines than n + 1
            ' would overrun the array.
            k = -1
            i = 0
            Do While tempS.StartsWith("<END>") = False
                ' A tab is appended so the last field also ends in the tab that the field loop
                ' splits on; it also means myFname keeps a trailing tab.
                tempS = GetTextToCharNew(e, i, ControlChars.Cr) & vbTab
                If tempS.StartsWith("<START>") Then
                ElseIf tempS.StartsWith("<FILE>") Then
                    j = tempS.IndexOf(">") + 1
                    myFname = tempS.Substring(j, tempS.Length - j)
                ElseIf tempS.StartsWith("<DS>") Then
                    j = tempS.IndexOf(">") + 1
                    tempSS = tempS.Substring(j, tempS.Length - j)
                    n = CInt(tempSS)
                    ReDim S(27, n)
                ElseIf tempS.StartsWith("<CALCULATED>") Then
                    tempB = True
                ElseIf tempS.StartsWith("<NOCALC>") Then
                    tempB = False
                ElseIf tempS.StartsWith("<END>") Then
                    Exit Do
                Else
                    k += 1
                    j = 0
                    For iCol As Integer = 0 To 27
                        S(iCol, k) = GetTextToCharNew(tempS, j, ControlChars.Tab)
                    Next
                    j = j
                End If
            Loop

        End Sub
        ''' <summary>
        ''' Compares each design-section column j of S1 with S2 cell by cell and lists the titles of
        ''' changed fields; e.g. if only field 3 of section 0 differs, "DS: 0, " followed by a tab
        ''' and " SETTLEMENT" is added. Any error, such as S2 being smaller or a table being
        ''' Nothing, ends the walk, and what was gathered so far is returned.
        ''' </summary>
        Public Function BatchCompareResultTable(ByRef S1(,) As String, ByRef S2(,) As String) As String
            Const NumResults As Integer = 27

            ' Titles are indexed by field position 0 to 27, matching the 28 columns that
            ' BatchReadCalcString fills.
            Dim myResultTitles() As String = {" DS.NAME", " CALCULATION STATE", " WALL DX", " SETTLEMENT", " WALL M (per unit Length)", " WALL M (per element)",
            " WALL V", " WALL V (per element)", " STR Combined Wall Ratio", " STR Wall moment ratio", " STR Wall Shear Ratio",
            " FIC Wall Ratio for serviceability of concrete ", " FIS Wall Ratio for serviceability of reinforcement steel",
            " MAX SUPPORT REACTION / per unit length", " MAX SUPPORT REACTION ", " CRITICAL SUPPORT CHECK",
            " MAX STR RATIO", " MAX GEO CAP RATIO", " FS Basal", " FS Passive (Classic)", " FS Rotation (Classic)",
             " FS Length (Classic)", " Zcut", " FS Passive Mobilized", " FS True/Active", " FS HYD", " Qflow", " FS slope"}

            Dim tempB(,) As Boolean
            Dim tempS As String
            Dim tempBool As Boolean


            Dim i, j, n, k As Integer
            Dim MyChange As String
            Try

                ReDim tempB(NumResults, S1.GetUpperBound(1))
                For j = 0 To S1.GetUpperBound(1)
                    tempBool = False
                    MyChange = ""
                    For i = 0 To S1.GetUpperBound(0)
                        tempB(i, j) = False
                        If S1(i, j) <> S2(i, j) Then
                            tempB(i, j) = True
                            MyChange = MyChange & vbTab & myResultTitles(i)
                            tempBool = True
                        End If
                    Next
                    If tempBool = True Then
                        MyChange = "DS: " & j & ", " & MyChange & vbNewLine
                        tempS = tempS & vbNewLine & MyChange
                    End If
                Next j
            Catch ex As Exception
            End Try
            ' The header is added only when at least one difference was found.
            If tempS <> "" Then
                tempS = "   REPORTED DIFFERENCES IN FOLLOWING PARAMETERS:" & vbNewLine & tempS
            End If


            Return tempS
        End Function
    End Class


End Module
End Namespace
