' Loads saved analysis results back into an array of design sections, restores finite-element
' flags and solution files, and writes one wall's results as text. ReadResultsStringAllDS checks
' the header lines and then walks the sections, handing each flagged section to ReadFileOneDS.
' ReadFileOneDS reads that section's blocks in a fixed order, with some blocks present only from
' certain file versions. After all sections are read, moment envelopes, the global summary and
' warnings are rebuilt from the loaded data. The line buffer e and the cursor nC are passed ByRef
' between all helpers, so each helper continues from where the previous one stopped.
Imports System.IO
Imports DeepEx_Wall

Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile


        ''' <summary>
        ''' When True, WriteWallResults writes labeled START, INDEX, NODES, STAGES and END lines;
        ''' when False, it writes only the two bounds joined by D.
        ''' </summary>
        Public OptionWriteStartEnd As Boolean

        ''' <summary>
        ''' Reads must follow the exact order in which the results were written. The method returns
        ''' before any section is touched if the version line differs while OptVersionCheck is set,
        ''' or if the user declines the time mismatch. isCalculatedB is set True as soon as any
        ''' section is loaded.
        ''' </summary>
        Sub ReadResultsStringAllDS(ByRef DS() As DesignSection, ByRef nC As Integer, ByRef e As String, _
                                    ByRef D As String, ByRef MyVER As Double, ByRef MyTime As String, ByRef PG As ProgressBar, ByRef nFILE As Integer, ByRef isCalculatedB As Boolean, ByRef P3 As Project3D_Deep, ByVal OptVersionCheck As Boolean)

            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            ' DSnumber is an upper bound, so the loops cover DSnumber + 1 sections and NsloopPG
            ' has one slot per section.
            Dim DSnumber As Integer = DS.GetUpperBound(0)
            Dim MyS As String
            Dim MyS2 As String

            Dim NsloopPG(DSnumber) As Integer
            Dim ReadDS As Boolean
            Dim MES As String
            Dim PGval As Integer

            ' The first header line is read and discarded; the second line must equal "* Version:"
            ' followed by D and MyVersion.
            ReadFileLineAndResetN(e, nFILE, nC)
            MyS = GetTextToCharNew(e, nC, cvbCr)

            ReadFileLineAndResetN(e, nFILE, nC)
            MyS = GetTextToCharNew(e, nC, cvbCr)

            MyS2 = "* Version:" + D & MyVersion
            If MyS <> MyS2 And OptVersionCheck Then
                MES = "Results were saved with a different version. Results cannot be retrieved." & vbCrLf
                MsgBox(MES, MsgBoxStyle.OkOnly, "Warning: File Created with a Different Version")
                Exit Sub
            End If

            ' On the third line the text after the first D is kept as the save time and compared
            ' with MyTime further down.
            ReadFileLineAndResetN(e, nFILE, nC)
            MyS = GetTextToCharNew(e, nC, D)
            MyS = GetTextToCharNew(e, nC, cvbCr)

            PG.Show()

            ' On the fourth line the value after D becomes the progress bar maximum through
            ' implicit string-to-integer conversion.
            ReadFileLineAndResetN(e, nFILE, nC)
            MyS2 = GetTextToCharNew(e, nC, D)

            PGval = GetTextToCharNew(e, nC, cvbCr)
            PG.Maximum = PGval
            UpdateProgressBar(PG, 0)

            PG.Refresh()

            ' This check runs after the progress bar is shown, so answering No leaves the bar
            ' visible.
            If MyS <> MyTime Then
                MES = "Results were not saved at the same time as the file" + vbCrLf
                MES = MES + "Would you like to still retrieve the results file?"
                If MsgBox(MES, MsgBoxStyle.YesNo, "Warning: Possible File Inconsistency") = vbNo Then
                    Exit Sub
                End If
            End If

            For k = 0 To DSnumber
                ReadFileLineAndResetN(e, nFILE, nC)
                MyS = GetTextToCharNew(e, nC, D)

                ' An empty first field is treated as a spare line, and the next line is read
                ' instead.
                If MyS = "" Then
                    ReadFileLineAndResetN(e, nFILE, nC)
                    MyS = GetTextToCharNew(e, nC, D)
                End If

                If NsloopPG.GetUpperBound(0) < k Then
                    ReDim Preserve NsloopPG(DSnumber)

                End If

                ' This section's progress value is read here; the bar is set to it once the
                ' section is done.
                NsloopPG(k) = GetTextToCharNew(e, nC, cvbCr)

                ' The next line is skipped, and the line after it gives the flag that says whether
                ' this section's result block follows.
                ReadFileLineAndResetN(e, nFILE, nC)
                MyS = GetTextToCharNew(e, nC, cvbCr)
                ReadFileLineAndResetN(e, nFILE, nC)
                ReadDS = GetTextToCharNew(e, nC, cvbCr)

                ' Only flagged sections are parsed. The stream must contain blocks for exactly
                ' those sections, or every later read falls out of step.
                If ReadDS = True Then

                    Call ReadFileOneDS(DS(k), nC, e, D, MyVER, PG, nFILE, P3)


                    isCalculated = True
                    DS(k).IsCalculated = True

                    Me.IsCalculated = True

                    isCalculatedB = True

                End If

                UpdateProgressBar(PG, NsloopPG(k))
                PG.Refresh()
                PG.Show()


            Next


            'slab section envelope
            ReadFileLineAndResetN(e, nFILE, nC)
            ' A header line is skipped before the slab envelopes, which are read into
            ' Project3D.Slabs rather than into P3.
            MyS = GetTextToCharNew(e, nC, cvbCr)

            Call ReadSlabSectionEnvelopes(Project3D.Slabs, nC, e, D, MyVER, nFILE)

            ReadFileLineAndResetN(e, nFILE, nC)
            MyS = GetTextToCharNew(e, nC, cvbCr)

            ' After the slab block the bar is moved one past the last section's value.
            UpdateProgressBar(PG, NsloopPG(DSnumber) + 1)
            PG.Refresh()

            ' For each section, one ScratchWriter is opened for index k and closed after every
            ' wall's moment envelope is recomputed. The wall index runs from 0 to
            ' GetNumberOfWalls, which matches the staging entries filled by ReadFileOneDS.
            For k = 0 To DS.GetUpperBound(0)

                Dim FS As ScratchWriter = New ScratchWriter
                FS.StartFile(k)

                For i = 0 To DS(k).GetNumberOfWalls


                    ' An exception on one wall is swallowed, so the other walls of the section are
                    ' still processed.
                    Try

                        Call DeepCalculator.Calculate_Menvelope(DS(k).Staging(i).Wres, DS(k), False, False, DS(k).Staging(i).S, DS(k).GetWallSection(i, P3), FS, i, P3)

                    Catch ex As Exception
                        ' catch incase stages are not in right order
                    End Try
                Next

                FS.CloseFile()


            Next

            For k = 0 To DS.GetUpperBound(0)

                ' Here the Try wraps the whole wall loop, so an exception skips only the remaining
                ' walls of that section.
                Try

                    For j = 0 To DS(k).GetNumberOfWalls

                        Call Calculate_MenvelopeGlobal(k, DS, j, P3)

                    Next

                Catch ex As Exception
                    ' catch incase stages are not in right order
                End Try

            Next

            ' The summary is cleared and rebuilt from all sections, after the envelopes above have
            ' been recomputed.
            Call GlobalResultSummary.Reset(GlobalResultSummary, P3.GeneralInfo)

            Call GlobalResultSummary.ExamineDesignSections(GlobalResultSummary, DS, P3.GeneralInfo, P3)


            'Perform post analysis checks:
            For k = 0 To DS.GetUpperBound(0)
                ' Warnings are cleared for every section but regenerated only for calculated ones,
                ' so sections that were not calculated end with an empty list.
                DS(k).MyWarnings.Clear()
                If DS(k).IsCalculated = True Then
                    Try
                        Call PerformPostAnalysisWarningChecks(DS(k), DS(k).MyWarnings, StandardWarnings, k, P3)
                    Catch ex As Exception
                        ' catch incase stages are not in right order
                    End Try
                End If
            Next

        End Sub

        ''' <summary>
        ''' The FEM data is loaded first for each section that uses FE and is calculated. The temp
        ''' file is then parsed line by line into tokens split on spaces or tabs, with words(0)
        ''' choosing the record type.
        ''' </summary>
        Sub ReadResultsFEM(ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep, ByRef tempfilenameFEM As String)
            If My.Computer.FileSystem.FileExists(tempfilenameFEM) Then
                For k As Integer = 0 To DS.GetUpperBound(0)
                    If DS(k).UseFE And DS(k).IsCalculated Then
                        DS(k).loadFEM(k, DS(k), P3.Soils, Nothing)
                    End If
                Next
                Dim OBJReader As New StreamReader(tempfilenameFEM)
                While OBJReader.EndOfStream = False
                    Dim words() As String = OBJReader.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                    Select Case words(0)
                        Case "DS"
                            ' A DS record gives the section in words(1), the stage in words(3) and
                            ' two flags in words(4) and words(5). For example, "DS 2 x 5 True
                            ' False" sets stage 5 of DS(2) to calculated with no results
                            ' available, and words(2) is not read.
                            DS(words(1)).Staging(0).S(words(3)).FEM_IsCalculated = words(4)
                            DS(words(1)).Staging(0).S(words(3)).FEM_ResultsAvailable = words(5)
                        Case "FEM3D"
                            ' A FEM3D record stores the flag in words(3) for the stage in
                            ' words(2), but only while 3D FEM is enabled and in use.
                            If Enable_FEM3D And Project3D.FEM3D_modelproperties.UseFEM3D Then
                                Project3D.systematic3d.IsCalculated(words(2)) = words(3)
                            End If
                        Case "File"
                            Dim newfile As StreamWriter = Nothing
                            ' The lines up to "EndFile" are copied to results\words(3) under the
                            ' folder "DS" + words(2). When a name fails the check, the block is
                            ' still read and discarded, so parsing stays in step.
                            If IsPlainFileName("DS" + words(2)) AndAlso IsPlainFileName(words(3)) Then
                                newfile = New StreamWriter(FEMsolutionsDirectory + "DS" + words(2) + "\results\" + words(3))
                            End If
                            Dim LINE As String
                            While OBJReader.EndOfStream = False
                                LINE = OBJReader.ReadLine()
                                If LINE = "EndFile" Then
                                    Exit While
                                End If
                                If newfile IsNot Nothing Then
                                    newfile.WriteLine(LINE)
                                End If
                            End While
                            If newfile IsNot Nothing Then
                                newfile.Dispose()
                            End If
                        Case "File3D"
                            Dim newfile As StreamWriter = Nothing
                            ' The same copy is done for 3D, with words(1) as the file name under
                            ' FEM3D\results.
                            If IsPlainFileName(words(1)) Then
                                newfile = New StreamWriter(FEMsolutionsDirectory + "FEM3D\results\" + words(1))
                            End If
                            While OBJReader.EndOfStream = False
                                Dim LINE As String = OBJReader.ReadLine()
                                If LINE = "EndFile" Then
                                    Exit While
                                End If
                                If newfile IsNot Nothing Then
                                    newfile.WriteLine(LINE)
                                End If
                            End While
                            If newfile IsNot Nothing Then
                                newfile.Dispose()
                            End If
                    End Select
                End While
                OBJReader.Dispose()
            End If
            ' This runs whether or not the temp file exists. When stage 0 is calculated, the mesh
            ' and model are rebuilt before ReadResultsFEM3D reads the stage results.
            If Enable_FEM3D And Project3D.FEM3D_modelproperties.UseFEM3D Then
                If Project3D.systematic3d.IsCalculated IsNot Nothing Then

                    If Project3D.systematic3d.IsCalculated(0) Then
                        Project3D.systematic3d.GenerateMesh()
                        Project3D.systematic3d.ConstructModel()
                        ReadResultsFEM3D()
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Rejects empty names, names containing any invalid file-name character (path separators
        ''' included) and the names "." and "..". Each accepted name is therefore a single entry
        ''' inside the results folder; for example, "..\x" fails because of the backslash.
        ''' </summary>
        Private Shared Function IsPlainFileName(ByVal name As String) As Boolean
            Return Not String.IsNullOrEmpty(name) AndAlso name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 _
                AndAlso name <> "." AndAlso name <> ".."
        End Function

        Sub ReadResultsFEM3D()

            Dim myc3D As New Calculator3D

            ' The link layer's database reference is pointed at the current global project
            ' database before any 3D results are processed.
            DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

            Try
                ' Failures while resetting anchors and struts are ignored, and loading continues.
                myc3D.ResetAnchors(Project3D.Anchors3D, Project3D)
                myc3D.ResetStruts(Project3D.Struts3D, Project3D)
            Catch ex As Exception

            End Try

            ' Stage 0 is passed first with True. Then each calculated stage from 0 to Nstages is
            ' read, passed with False and parsed, in that order.
            Project3D.systematic3d.PassGlobalResults(0, True)
            Project3D.systematic3d.prepareFor_Parse_DKClasses()
            For i As Integer = 0 To Project3D.systematic3d.Nstages
                If Project3D.systematic3d.IsCalculated(i) Then
                    Project3D.systematic3d.readResults(i)
                    Project3D.systematic3d.PassGlobalResults(i, False)
                    Project3D.systematic3d.Parse_DkClasses(i)
                End If
            Next

            ' Capacities are computed for all wall segments with -1 as the argument, and then the
            ' post-processing type is set to 2.
            Call MOD_WallSegmentStressCheckResults.WallPerimeterResultGenerator.CalculateCapacitieisForAllWallSegs3D(Project3D, -1)

            Project3D.systematic3d.PostProcesstype = 2

        End Sub

        ''' <summary>
        ''' Reads one section's block in a fixed order: calculation state, walls, wall elements,
        ''' supports, wale beams, stage results, settlements, flownet, slope, soil nails, then the
        ''' version-gated heel block and tunnel data. It finishes by building the apparent pressure
        ''' envelope.
        ''' </summary>
        Sub ReadFileOneDS(ByRef DS As DesignSection, ByRef nC As Integer, ByRef e As String, _
                        ByRef D As String, ByRef MyVER As Double, ByRef PG As ProgressBar, _
                        ByRef nFile As Integer, ByRef P3 As Project3D_Deep)

            Dim myS As String
            Dim j As Integer
            Dim i As Integer
            Dim Nb As Integer
            Dim c As Char
            Dim PGvalue As Integer

            ' PGvalue starts from the bar's current value and is passed ByRef to the helpers, so
            ' their increments add up with the ones made here.
            PGvalue = PG.Value

            c = ":"

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            ReadFileLineAndResetN(e, nFile, nC)
            DS.CalculationState = (GetTextToCharNew(e, nC, cvbCr))

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, D)

            Nb = GetTextToCharNew(e, nC, cvbCr)

            ' Nb is an upper bound, so walls 0 through Nb are read. Each result then takes its
            ' stage set and coordinates from the wall definition.
            For j = 0 To Nb
                Call ReadWallResults(DS.Staging(j).Wres, nC, e, MyVER, D, DS, PG, PGvalue, nFile, j)
                DS.Staging(j).Wres.S = DS.Staging(j).MyWall.S
                DS.Staging(j).Wres.RES.X = DS.Staging(j).MyWall.X
            Next


            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, D)

            Nb = GetTextToCharNew(e, nC, cvbCr)

            ' A count of -1 means there are no wall elements.
            If Nb >= 0 Then
                For j = 0 To Nb
                    Call ReadWallElementResults(DS.WallElements(j), nC, e, MyVER, D, DS, PG, PGvalue, nFile, j)
                Next
            End If

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)
            Call ReadSupportResults(DS.Supports, nC, e, MyVER, D, nFile, P3)

            ' Support end forces are passed on only when the section uses FE.
            If DS.UseFE Then
                PassSupportsFxSTFxEnd(DS.Supports)
            End If
            PGvalue = PGvalue + 1
            UpdateProgressBar(PG, PGvalue)
            PG.Refresh()

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            Call ReadWaleBeam_Results(nC, e, MyVER, D, DS, PG, PGvalue, nFile)

            PGvalue = PGvalue + 1
            UpdateProgressBar(PG, PGvalue)
            PG.Refresh()

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            ' nC is set to 0 so the stage-result reader starts at the beginning of the current
            ' line.
            nC = 0

            Call ReadStageResultsDS(DS, nC, e, MyVER, D, nFile)

            PGvalue = PGvalue + 1
            UpdateProgressBar(PG, PGvalue)
            PG.Refresh()

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)


            ' Settlements for staging 0 follow two skipped lines, and each wall from 1 to
            ' GetNumberOfWalls adds one more header line before its own block.
            Call ReadStageSettlementResults(DS.Staging(0).S, nC, e, MyVER, D, nFile)

            PGvalue = PGvalue + 1
            UpdateProgressBar(PG, PGvalue)
            PG.Refresh()


            If DS.GetNumberOfWalls > 0 Then
                For i = 1 To DS.GetNumberOfWalls

                    ReadFileLineAndResetN(e, nFile, nC)
                    myS = GetTextToCharNew(e, nC, cvbCr)

                    Call ReadStageSettlementResults(DS.Staging(i).S, nC, e, MyVER, D, nFile)
                    PGvalue = PGvalue + 1
                    UpdateProgressBar(PG, PGvalue)
                    PG.Refresh()

                Next
            End If

            'Flownet
            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)

            ' Flownet results follow the same layout: staging 0 first, then one header line and
            ' one block per additional wall.
            Call ReadFlownetResults(DS.Staging(0).S, nC, e, MyVER, D, nFile)

            PGvalue = PGvalue + 1
            UpdateProgressBar(PG, PGvalue)
            PG.Refresh()

            If DS.GetNumberOfWalls > 0 Then

                For i = 1 To DS.GetNumberOfWalls

                    ReadFileLineAndResetN(e, nFile, nC)
                    myS = GetTextToCharNew(e, nC, cvbCr)
                    Call ReadFlownetResults(DS.Staging(i).S, nC, e, MyVER, D, nFile)

                    PGvalue = PGvalue + 1
                    UpdateProgressBar(PG, PGvalue)
                    PG.Refresh()

                Next
            End If

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)
            j = j
            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)


            ' Slope and soil-nail blocks are each framed by a header line and a closing line, and
            ' nC is set to 0 after each one.
            Call ReadSlopeOneDesignSection(DS, nC, e, MyVER, D, nFile)

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)
            nC = 0

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)
            Call ReadSoilNailOneDS(DS, nC, e, MyVER, D, nFile)

            ReadFileLineAndResetN(e, nFile, nC)
            myS = GetTextToCharNew(e, nC, cvbCr)
            nC = 0

            ' Blocks depend on the file version. A file saved as 22.01, for example, reads the
            ' heel block but skips both tunnel blocks, and a file saved as 23.1 reads tunnel
            ' settlements but not the tunnel results.
            If MyVER >= 10.011 Then
                ReadFileLineAndResetN(e, nFile, nC)
                myS = GetTextToCharNew(e, nC, cvbCr)

                Call ReadHeelBlock_Results(nC, e, MyVER, D, DS, PG, PGvalue, nFile)

                ReadFileLineAndResetN(e, nFile, nC)
                myS = GetTextToCharNew(e, nC, cvbCr)
                nC = 0

            End If

            If MyVER >= 22.02 Then

                ReadFileLineAndResetN(e, nFile, nC)
                ' The tunnel readers take nFile, e and nC in that order, unlike the other readers.
                Call ReadTunnelSettlementResults(DS, nFile, e, nC)

                ReadFileLineAndResetN(e, nFile, nC)
                nC = 0
            End If

            If MyVER >= 23.2 Then

                ReadFileLineAndResetN(e, nFile, nC)
                Call ReadTunnelResults(DS, nFile, e, nC)
            End If


            ' The envelope is generated only after every block of the section has been loaded.
            Dim envel As New ApparentPressureEnvelope
            envel.GenerateForDS(DS)
        End Sub


        ''' <summary>
        ''' Writes one wall as a header line and then envelope, shear, summary, table and spring
        ''' sections, each closed by a "*  " line. PVAL is ByRef, so the progress count carries back
        ''' to the caller.
        ''' </summary>
        Public Sub WriteWallResults(ByRef MyW As WallResults, ByRef e As String, ByRef MyVER As Double, _
                                 ByRef D As String, ByRef Pg As ProgressBar, ByRef PVAL As Integer, ByRef nFile As Integer, ByRef WallIndex As Integer, ByRef MyWi As WallInstance, ByRef MyI As ProjectInformation)

            If OptionWriteStartEnd = True Then
                e = "START: WALL" + vbCrLf
                e = e + "INDEX: " & WallIndex & vbCrLf
            End If

            Dim Nrows, Ncols As Integer

            ' Nrows and Ncols are the upper bounds of M. If reading them throws, only the header
            ' line is written: "-1" D "-1" in bare mode, or in labeled mode whatever the two
            ' variables hold at that point (0 if unset).
            Try

                Nrows = MyW.RES.M.GetUpperBound(0)
                Ncols = MyW.RES.M.GetUpperBound(1)

                If OptionWriteStartEnd = False Then
                    ' In bare mode the text is appended to e, so anything the caller left in e
                    ' starts this line.
                    e = e & Nrows & D & Ncols
                Else
                    e = e + "NODES: " & Nrows & vbCrLf
                    e = e + "STAGES: " & Ncols
                End If

            Catch ex As Exception
                If OptionWriteStartEnd = False Then
                    e = e + "-1" & D & "-1"
                Else
                    e = e + "NODES: " & Nrows & vbCrLf
                    e = e + "STAGES: " & Ncols
                End If

                PrintLine(nFile, e)
                e = ""
                Exit Sub
            End Try
            PrintLine(nFile, e)

            e = ""

            ' The envelope helper appends to e, so its text and the "*  " marker are printed
            ' together.
            Call WriteWallEnvelopeResultsToText(MyW, e, MyVER, D, MyWi, MyI)

            PVAL = PVAL + 1
            UpdateProgressBar(Pg, PVAL)
            Pg.Refresh()

            e = e + "*  "
            PrintLine(nFile, e)
            e = ""

            Call WriteWallShearRequirements(MyW, e, MyVER, D)
            PVAL = PVAL + 1
            UpdateProgressBar(Pg, PVAL)
            Pg.Refresh()



            e = e + "*  "
            PrintLine(nFile, e)
            e = ""

            Call WriteWallTableSummaryItems(MyW, e, MyVER, D, MyWi, MyI)
            PVAL = PVAL + 1
            UpdateProgressBar(Pg, PVAL)
            Pg.Refresh()

            e = e + "*  "
            PrintLine(nFile, e)

            e = ""

            ' The table and spring helpers receive nFile and print their own lines, so e is empty
            ' and the separator line after each is just "*  ".
            Call WriteWallTableResultsToText(MyW, MyVER, D, Pg, PVAL, nFile, MyWi, MyI)

            e = e + "*  "
            PrintLine(nFile, e)
            e = ""


            Call WriteWallSoilSpringResultsToText(MyW, MyVER, D, Pg, PVAL, nFile, MyWi, MyI)


            e = e + "*  "
            PrintLine(nFile, e)
            e = ""

            ' The END marker is written only in labeled mode, matching the START lines at the top.
            If OptionWriteStartEnd = True Then
                e = "END: WALL"
                PrintLine(nFile, e)
                e = ""
            End If


        End Sub


    End Class
End Module
End Namespace
