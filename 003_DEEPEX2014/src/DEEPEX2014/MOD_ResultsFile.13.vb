' Writes one wall element's result arrays to an open text file as delimited tables, and reads them
' back; a separate reader handles one slope design section's stages. WriteWallElementResults
' prints a header with the node and stage upper bounds, then four blocks in fixed order:
' envelopes, shear checks, per-stage summary and per-stage node tables. A "*  " line follows each
' block. ReadWallElementResults consumes the same header and blocks in the same order, so writer
' and reader must change together. Most block writers append to the shared string e and leave
' printing to the caller, while the per-stage table writer prints each line itself. The module
' flag OptionWriteStartEnd switches every block between a bare-number layout and a labelled
' START/END layout with table headers.
Namespace DEEPEX2014

Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile

        ''' <summary>
        ''' Reads one line, then reads stages 0 up to and including GetNumberOfStages, all from the
        ''' first staging entry of DS, then reads one more line. The lines read before and after the
        ''' loop are not parsed here.
        ''' </summary>
        Public Sub ReadSlopeOneDesignSection(ByRef DS As DesignSection, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim j As Integer
            ReadFileLineAndResetN(e, nFILE, nC)
            For j = 0 To DS.GetNumberOfStages
                ReadSlopeOneStage(DS.Staging(0).S(j), nC, e, MyVER, D, nFILE)
            Next
            ReadFileLineAndResetN(e, nFILE, nC)
        End Sub

        ''' <summary>
        ''' Writes a count header and then the four result blocks. PVAL advances by one after each
        ''' of the first three blocks, and the table writer adds its own steps. e serves as a line
        ''' buffer that is emptied after every PrintLine, so it is blank when the method returns.
        ''' </summary>
        Public Sub WriteWallElementResults(ByRef MyW As WallElement, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef Pg As ProgressBar, ByRef PVAL As Integer, ByRef nFile As Integer, ByRef MyI As ProjectInformation)
            Dim ELUB As Integer
            Dim ISUB As Integer
            ' GetUpperBound throws if EL or IsActive is Nothing, and that case drops into the
            ' Catch.
            Try
                ELUB = MyW.EL.GetUpperBound(0)
                ISUB = MyW.IsActive.GetUpperBound(0)

                If Not (OptionWriteStartEnd) Then
                    ' In the plain layout the node bound comes first, then the stage bound. For
                    ' example, 10 nodes and 3 stages give 9, D, 2, which ReadWallElementResults
                    ' parses in this order.
                    e = e & ELUB & D & ISUB
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & "NODES" & ELUB
                End If
            Catch ex As Exception
                If Not (OptionWriteStartEnd) Then
                    ' Writes the -1 marker that makes ReadWallElementResults stop before reading
                    ' any block.
                    e = e & "-1" & D & "-1"
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & "NODES" & ELUB
                End If

                ' The element ends here with no blocks and no progress steps, which matches the
                ' early exit in the reader.
                PrintLine(nFile, e) : e = ""
                Exit Sub
            End Try
            PrintLine(nFile, e)
            e = ""

            ' Each block's text ends with a newline, so the appended "*  " prints as a line of its
            ' own after the block.
            WriteWallElementEnvelopeResultsToText(MyW, e, MyVER, D, MyI)
            PVAL = PVAL + 1 : UpdateProgressBar(Pg, PVAL) : Pg.Refresh()
            e = e & "*  " : PrintLine(nFile, e) : e = ""

            WriteWallElementShearRequirements(MyW, e, MyVER, D)
            PVAL = PVAL + 1 : UpdateProgressBar(Pg, PVAL) : Pg.Refresh()
            e = e & "*  " : PrintLine(nFile, e) : e = ""

            WriteWallElementTableSummaryItems(MyW, e, MyVER, D, MyI)
            PVAL = PVAL + 1 : UpdateProgressBar(Pg, PVAL) : Pg.Refresh()
            e = e & "*  " : PrintLine(nFile, e) : e = ""

            ' This writer prints its own lines and adds one progress step per stage. It therefore
            ' takes the file number and progress bar instead of e.
            WriteWallElementTableResultsToText(MyW, MyVER, D, Pg, PVAL, nFile, MyI)
            e = e & "*  " : PrintLine(nFile, e) : e = ""


        End Sub
        ''' <summary>
        ''' For each stage, prints a table of per-node results read from two-dimensional arrays
        ''' indexed (node, stage). It uses a local buffer and writes every line straight to nFILE.
        ''' </summary>
        Public Sub WriteWallElementTableResultsToText(ByRef W As WallElement, ByRef MyVER As Double, ByRef D As String, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer, ByRef MyI As ProjectInformation)
            Dim e = "" : Dim i As Integer : Dim ISUB As Integer : Dim ELUB As Integer
            Dim UnitF = MyI.UnitF : Dim UnitM = MyI.UnitM : Dim UnitD = MyI.UnitD : Dim UnitS = MyI.UnitS
            Dim UnitSTR = MyI.UnitF & "/" & MyI.UnitL : Dim UnitL = MyI.UnitL
            If OptionWriteStartEnd Then e = e & "START: WALL_ELEMENT_TABLE_RESULTS" & vbNewLine
            ' The title line is printed even when the results are missing, so the reader always
            ' finds it.
            e = e & "* Wall element " & W.Name & ", table of results"
            PrintLine(nFILE, e) : e = ""
            Try
                ELUB = W.EL.GetUpperBound(0)
                ISUB = W.IsActive.GetUpperBound(0)
                ' An empty array has an upper bound of -1. Throwing sends that case to the Catch,
                ' the same as a Nothing array, where the -1 marker is written.
                If ISUB < 0 Or ELUB < 0 Then Throw New Exception ' all the wall element results do not exist if the last stage has not been ran

                If Not (OptionWriteStartEnd) Then
                    ' Here the stage bound comes before the node bound, the reverse of the header
                    ' in WriteWallElementResults.
                    e = e & ISUB & D & ELUB
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & "NODES: " & ELUB
                End If
                PrintLine(nFILE, e) : e = ""
                ' Each stage emits a comment line, a column-name line, a units line and ELUB+1
                ' data rows. For example, ISUB = 2 and ELUB = 9 give three tables of 10 rows and
                ' three progress steps.
                For i = 0 To ISUB
                    e = e & "* Wall element Results: " & W.Name & ", Stage " & i & vbNewLine
                    If OptionWriteStartEnd Then
                        e = e & "STAGE: " & i & vbNewLine
                        e = e & WriteTableHeader("WALL_ELEMENT_TABLE_STAGE " & i, 2, ELUB)
                    End If

                    e = e & "EL" & D
                    e = e & "MI" & D
                    e = e & "MJ" & D
                    e = e & "VI" & D
                    e = e & "VJ" & D
                    e = e & "P" & D
                    e = e & "MultL" & D
                    e = e & "MultR" & D
                    e = e & "VultL" & D
                    e = e & "VultR" & D
                    e = e & "STR" & D
                    e = e & "STRM" & D
                    e = e & "STRV" & D
                    e = e & "FIC" & D
                    e = e & "HOOPI" & D
                    e = e & "HOOPJ" & D
                    e = e & "FIS" & vbNewLine

                    ' The units line follows the column-name line so each table carries its own
                    ' units from MyI.
                    e = e & UnitL & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitF & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & UnitM & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-" & D
                    e = e & "-"
                    PrintLine(nFILE, e) : e = ""
                    ' j takes its type from the For statement. Every two-dimensional array is
                    ' indexed with the node first and the stage second.
                    For j = 0 To ELUB
                        e = e & W.EL(j) & D
                        e = e & W.MI(j, i) & D
                        e = e & W.MJ(j, i) & D
                        e = e & W.VI(j, i) & D
                        e = e & W.VJ(j, i) & D
                        e = e & W.P(j, i) & D
                        e = e & W.MultL(j, i) & D
                        e = e & W.MultR(j, i) & D
                        e = e & W.VultL(j, i) & D
                        e = e & W.VultR(j, i) & D
                        e = e & W.StressCheck(j, i) & D
                        e = e & W.StressCheckM(j, i) & D
                        e = e & W.StressCheckV(j, i) & D
                        e = e & W.FIC(j, i) & D
                        e = e & W.HoopI(j, i) & D
                        e = e & W.HoopJ(j, i) & D
                        e = e & W.FIS(j, i)
                        PrintLine(nFILE, e) : e = ""
                    Next
                    If OptionWriteStartEnd Then
                        e = "END: TABLE"
                        PrintLine(nFILE, e)
                    End If
                    PVAL = PVAL + 1 : UpdateProgressBar(PG, PVAL) : PG.Refresh()
                Next


            Catch ex As Exception
                ' Both bounds are set to -1 so the marker is the same whichever check failed.
                ISUB = -1 : ELUB = -1

                If OptionWriteStartEnd Then
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & "NODES: " & ELUB
                Else
                    e = e & ISUB & D & ELUB & vbNewLine
                End If
                e = e & "* results for this wall element do not exist."
                PrintLine(nFILE, e) : e = ""
                ' Advances the bar by nST + 1 in a single step, since the loop's per-stage steps
                ' did not run.
                PVAL = PVAL + nST + 1 : UpdateProgressBar(PG, PVAL) : PG.Refresh()
            End Try

            ' The closing label is written on both the normal and the failure path.
            If OptionWriteStartEnd Then
                e = "END: WALL_ELEMENT_TABLE_RESULTS"
                PrintLine(nFILE, e)
            End If
        End Sub

        ''' <summary>
        ''' Appends a per-stage summary table to e for the caller to print, with one row per stage
        ''' and 25 columns. Row i reads index i of each one-dimensional summary array, so every
        ''' array needs at least ISUB+1 entries.
        ''' </summary>
        Public Sub WriteWallElementTableSummaryItems(ByRef W As WallElement, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef MyI As ProjectInformation)
            Dim ISUB As Integer : Dim i As Integer

            Dim UnitF = MyI.UnitF : Dim UnitM = MyI.UnitM : Dim UnitD = MyI.UnitD : Dim UnitS = MyI.UnitS
            Dim UnitSTR = MyI.UnitF & "/" & MyI.UnitL : Dim UnitL = MyI.UnitL


            If OptionWriteStartEnd Then e = e & "START: WALL_ELEMENT_SUMMARY" & vbNewLine
            e = e & "* Wall " & W.Name & ", table of summary and other results" & vbNewLine
            Try
                ISUB = W.IsActive.GetUpperBound(0)

                ' A bound of -1 means IsActive is empty. The Catch then writes -1 as the stage
                ' count.
                If ISUB < 0 Then Throw New Exception ' wall results not available

                If Not (OptionWriteStartEnd) Then
                    ' In the plain layout only the stage bound is written, on its own line.
                    e = e & ISUB & vbNewLine
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & WriteTableHeader("WALL_ELEMENT_SUMMARY_TABLE", 1, ISUB)
                End If
                e = e & "Stage" & D
                e = e & "MmaxST" & D
                e = e & "MminST" & D
                e = e & "VmaxST" & D
                e = e & "VminST" & D
                e = e & "PmaxST" & D
                e = e & "PminST" & D
                e = e & "STRmaxMST" & D
                e = e & "STRmaxVST" & D
                e = e & "STRmaxST" & D
                e = e & "HoopMaxST" & D
                e = e & "HoopMinST" & D
                e = e & "HoopSigmaMax" & D
                e = e & "HoopSigmaMin" & D
                e = e & "FS_HoopBuck" & D
                e = e & "HasFS_Buckling_Hoop" & D
                e = e & "LagSpan" & D
                e = e & "LagPressure" & D
                e = e & "LagMcap" & D
                e = e & "LagVcap" & D
                e = e & "LagM" & D
                e = e & "LagV" & D
                e = e & "LagFSv" & D
                e = e & "LagFSm" & D
                e = e & "LagP" & vbNewLine

                ' Rows run from 0 to ISUB inclusive. For example, ISUB = 2 gives rows for stages
                ' 0, 1 and 2.
                For i = 0 To ISUB
                    e = e & i & D
                    e = e & W.MmaxST(i) & D
                    e = e & W.MminST(i) & D
                    e = e & W.VmaxST(i) & D
                    e = e & W.VminST(i) & D
                    e = e & W.PmaxST(i) & D
                    e = e & W.PminST(i) & D
                    e = e & W.STRmaxMST(i) & D
                    e = e & W.STRmaxVST(i) & D
                    e = e & W.STRmaxST(i) & D
                    e = e & W.HoopMax(i) & D
                    e = e & W.HoopMin(i) & D
                    e = e & W.HoopSigmaMAX(i) & D
                    e = e & W.HoopSigmaMIN(i) & D
                    e = e & W.FS_HoopBuck(i) & D
                    e = e & W.HasFS_Buckling_Hoop(i) & D
                    e = e & W.LagSpan(i) & D
                    e = e & W.LagPressure(i) & D
                    e = e & W.LagMcap(i) & D
                    e = e & W.LagVcap(i) & D
                    e = e & W.LagM(i) & D
                    e = e & W.LagV(i) & D
                    e = e & W.LagFSv(i) & D
                    e = e & W.LagFSm(i) & D
                    e = e & W.LagP(i) & vbNewLine
                Next
                If OptionWriteStartEnd Then e = e & "END: TABLE" & vbNewLine
            Catch ex As Exception
                ' The count -1 is written even when IsActive was Nothing, so every failure
                ' produces the same marker.
                ISUB = -1
                If Not (OptionWriteStartEnd) Then
                    e = e & ISUB & vbNewLine
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                End If
                e = e & "* results for this wall do not exist." & vbNewLine
            End Try

            If OptionWriteStartEnd Then e = e & "END: WALL_ELEMENT_SUMMARY" & vbNewLine
        End Sub

        ''' <summary>
        ''' Appends one row of shear-reinforcement check values per stage to e. There is no Try
        ''' here, so a Nothing IsActive makes GetUpperBound throw to the caller. An empty IsActive
        ''' writes -1 and the column-name line with no data rows.
        ''' </summary>
        Public Sub WriteWallElementShearRequirements(ByRef W As WallElement, ByRef e As String, ByRef MyVER As Double, ByRef D As String)
            Dim ISUB = W.IsActive.GetUpperBound(0) : Dim i As Integer
            If OptionWriteStartEnd Then
                e = e & "START: WALL_ELEMENT_SHEAR_REQUIREMENTS" & vbNewLine
                e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
            Else
                e = e & ISUB & vbNewLine
            End If
            e = e & "* Shear reinforcement check results, S= reinforcement spacing" & vbNewLine
            ' The labelled header comes after the comment line, while in the plain layout the
            ' count line comes first.
            If OptionWriteStartEnd Then e = e & WriteTableHeader("WALL_ELEMENT_SHEAR", 1, ISUB)
            e = e & "Checked" & D
            e = e & "MeetMinA" & D
            e = e & "MinACode" & D
            e = e & "MaxS_V" & D
            e = e & "MinS_V" & D
            e = e & "Meet_S" & D
            e = e & "MinSize" & D
            e = e & "Meet_MinSize" & vbNewLine
            ' Each row reads index i of the eight shear arrays, so each array needs at least
            ' ISUB+1 entries.
            For i = 0 To ISUB
                e = e & W.Shear_ReinforcementIsChecked(i) & D
                e = e & W.Shear_MeetsMinArea(i) & D
                e = e & W.Shear_MinShearAreaCode(i) & D
                e = e & W.Shear_MaxSpaceV(i) & D
                e = e & W.Shear_MinSpaceV(i) & D
                e = e & W.Shear_MeetsSpacing(i) & D
                e = e & W.Shear_MinSize(i) & D
                e = e & W.Shear_MeetsMinSize(i) & vbNewLine
            Next
            If OptionWriteStartEnd Then
                e = e & "END: TABLE" & vbNewLine
                e = e & "END: WALL_ELEMENT_SHEAR_REQUIREMENTS" & vbNewLine
            End If
        End Sub

        ''' <summary>
        ''' Appends two tables to e: a per-node envelope table and a one-row table of whole-element
        ''' maxima. In the plain layout only the node bound is written, because every envelope row
        ''' is indexed by node alone.
        ''' </summary>
        Public Sub WriteWallElementEnvelopeResultsToText(ByRef MyW As WallElement, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef MyI As ProjectInformation)
            Dim i As Integer : Dim ISUB As Integer : Dim ELUB As Integer
            Dim UnitF = MyI.UnitF : Dim UnitM = MyI.UnitM : Dim UnitD = MyI.UnitD : Dim UnitS = MyI.UnitS
            Dim UnitSTR = MyI.UnitF & "/" & MyI.UnitL : Dim UnitL = MyI.UnitL

            If OptionWriteStartEnd Then e = e & "START: WALL_ELEMENT_ENVELOPES" & vbNewLine
            e = e & "* Wall element" & MyW.Name & ", Envelope and other results " & vbNewLine
            Try
                ELUB = MyW.EL.GetUpperBound(0)
                ISUB = MyW.IsActive.GetUpperBound(0)

                ' An empty EL or IsActive is treated as missing results and handled like a Nothing
                ' array.
                If ISUB < 0 Or ELUB < 0 Then Throw New Exception ' all the wall element results do not exist if the last stage has not been ran

                If Not (OptionWriteStartEnd) Then
                    e = e & ELUB & vbNewLine
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & "NODES: " & ELUB & vbNewLine
                    e = e & WriteTableHeader("WALL_ELEMENT_SUMMARY", 1, ELUB)
                End If
                e = e & "EL" & D
                e = e & "MenvN" & D
                e = e & "MenvP" & D
                e = e & "MenvNglobal" & D
                e = e & "MenvPglobal" & D
                e = e & "VIenvN" & D
                e = e & "VJenvN" & D
                e = e & "VIenvP" & D
                e = e & "VJenvP" & D
                e = e & "VIenvGlobalN" & D
                e = e & "VJenvGlobalN" & D
                e = e & "VIenvGlobalP" & D
                e = e & "VJenvGlobalP" & vbNewLine
                ' Row i reads index i of every envelope array, so each array needs at least ELUB+1
                ' entries.
                For i = 0 To ELUB
                    e = e & MyW.EL(i) & D
                    e = e & MyW.MenvN(i) & D
                    e = e & MyW.MenvP(i) & D
                    e = e & MyW.MenvNglobal(i) & D
                    e = e & MyW.MenvPglobal(i) & D
                    e = e & MyW.VIenvN(i) & D
                    e = e & MyW.VJenvN(i) & D
                    e = e & MyW.VIenvP(i) & D
                    e = e & MyW.VJenvP(i) & D
                    e = e & MyW.VIenvGlobalN(i) & D
                    e = e & MyW.VJenvGlobalN(i) & D
                    e = e & MyW.VIenvGlobalP(i) & D
                    e = e & MyW.VJenvGlobalP(i) & vbNewLine
                Next
                If OptionWriteStartEnd Then e = e & "END: TABLE" & vbNewLine

                ' The header call gets 0 as its last argument, matching the single data row of
                ' element-wide values that follows.
                If OptionWriteStartEnd Then e = e & WriteTableHeader("WALL_ELEMENT_MAX_VALUES", 1, 0)
                e = e & "MmaxN " & D
                e = e & "MmaxP " & D
                e = e & "MmaxNglobal " & D
                e = e & "MmaxPglobal " & D
                e = e & "McapCritL " & D
                e = e & "McapCritR " & D
                e = e & "VmaxN " & D
                e = e & "VmaxP " & D
                e = e & "VmaxGlobal " & D
                e = e & "VminGlobal " & D
                e = e & "VcapCritL " & D
                e = e & "VcapCritR " & D
                e = e & "STRmax " & D
                e = e & "STRmaxM " & D
                e = e & "STRmaxV " & D
                e = e & "HoopMaxAll" & D
                e = e & "HoopMinAll" & D
                e = e & "i_STRmax " & D
                e = e & "i_STRmaxM " & D
                e = e & "i_STRmaxV" & vbNewLine
                ' These values are scalars on the element, so this row is written once, whatever
                ' the node or stage count.
                e = e & MyW.MmaxN & D
                e = e & MyW.MmaxP & D
                e = e & MyW.MmaxNglobal & D
                e = e & MyW.MmaxPglobal & D
                e = e & MyW.McapCritL & D
                e = e & MyW.McapCritR & D
                e = e & MyW.VmaxN & D
                e = e & MyW.VmaxP & D
                e = e & MyW.VmaxGlobal & D
                e = e & MyW.VminGlobal & D
                e = e & MyW.VcapCritL & D
                e = e & MyW.VcapCritR & D
                e = e & MyW.STRmax & D
                e = e & MyW.STRmaxM & D
                e = e & MyW.STRmaxV & D
                e = e & MyW.HoopMaxALL & D
                e = e & MyW.HoopMinALL & D
                e = e & MyW.i_STRmax & D
                e = e & MyW.i_STRmaxM & D
                e = e & MyW.i_STRmaxV & vbNewLine

                If OptionWriteStartEnd Then e = e & "END: TABLE" & vbNewLine
            Catch ex As Exception
                ' In the labelled layout ISUB keeps whatever it held when the failure happened:
                ' the bound already read, or 0 if reading EL's bound failed first.
                ELUB = -1
                If Not (OptionWriteStartEnd) Then
                    e = e & ELUB & vbNewLine
                Else
                    e = e & "NUMBER_STAGES: " & ISUB & vbNewLine
                    e = e & "NODES: " & ELUB & vbNewLine
                End If
                e = e & "* results for this wall do not exist." & vbNewLine
            End Try

            ' The closing label is written on both paths, so the block is always bracketed in the
            ' labelled layout.
            If OptionWriteStartEnd Then e = e & "END: WALL_ELEMENT_ENVELOPES" & vbNewLine
        End Sub

        ''' <summary>
        ''' Reads back what WriteWallElementResults wrote, in the same block order. The first line
        ''' gives the node bound, up to D, and the stage bound, up to the end of the line. If either
        ''' bound is negative, nothing more is read, matching the -1 marker. Otherwise
        ''' ResetResultElements is called with both bounds before the block readers run. DS and
        ''' Windex are not used here.
        ''' </summary>
        Public Sub ReadWallElementResults(ByRef MyW As WallElement, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef DS As DesignSection, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer, ByRef Windex As Integer)
            Dim j As Integer : Dim ELUB As Integer : Dim dummy As String
            ReadFileLineAndResetN(e, nFILE, nC)
            ELUB = GetTextToCharNew(e, nC, D) : j = GetTextToCharNew(e, nC, vbNewLine)
            If (ELUB < 0) Or (j < 0) Then Exit Sub
            MyW.ResetResultElements(ELUB, j)


            ' The envelope block directly follows the header line, so no separator is skipped
            ' before it.
            ReadWallElementEnvelopeResultsToText(MyW, nC, e, MyVER, D, nFILE)
            PVAL = PVAL + 1 : UpdateProgressBar(PG, PVAL) : PG.Refresh()

            ' Reads the next line and discards its text up to the newline. In the written layout
            ' this is the "*  " line that closes the previous block.
            ReadFileLineAndResetN(e, nFILE, nC) : dummy = GetTextToCharNew(e, nC, vbNewLine)
            ReadWallElementShearRequirements(MyW, nC, e, MyVER, D, nFILE)
            PVAL = PVAL + 1 : UpdateProgressBar(PG, PVAL) : PG.Refresh()

            ReadFileLineAndResetN(e, nFILE, nC) : dummy = GetTextToCharNew(e, nC, vbNewLine)
            ReadWallElementTableSummaryItems(MyW, nC, e, MyVER, D, nFILE)
            PVAL = PVAL + 1 : UpdateProgressBar(PG, PVAL) : PG.Refresh()

            ReadFileLineAndResetN(e, nFILE, nC) : dummy = GetTextToCharNew(e, nC, vbNewLine)
            ' This reader takes PG and PVAL, so the per-stage progress steps come from inside it
            ' rather than from here.
            ReadWallElementTableResultsToText(MyW, nC, e, MyVER, D, PG, PVAL, nFILE)
            ' Consumes the "*  " line written after the last block, leaving the file positioned
            ' after this element.
            ReadFileLineAndResetN(e, nFILE, nC) : dummy = GetTextToCharNew(e, nC, vbNewLine)
        End Sub

    End Class
End Module
End Namespace
