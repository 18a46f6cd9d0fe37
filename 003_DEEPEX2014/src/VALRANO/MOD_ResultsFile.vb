' Writes a wall's computed results as delimited text, in two ways: the per-node, per-stage table
' goes straight to an open file, while the per-stage summary and the shear reinforcement checks
' are appended to a string the caller passes in. Each writer first reads the array bounds of
' W.RES.M to learn the stage and node counts, then writes a header row followed by data rows
' separated by the delimiter D. When OptionWriteStartEnd is set, START/END markers and labelled
' counts wrap each block. The first two writers catch any failure while reading the results and
' write -1 counts plus a note in place of the table.
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallResults.FrictionResults

Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile


        ''' <summary>
        ''' Writes one block to file number nFILE, which must already be open, because PrintLine
        ''' sends each line as soon as it is built. For each stage it writes a title, a column-name
        ''' row, a unit row and one row per node, and it moves PVAL and the progress bar forward by
        ''' one per stage.
        ''' </summary>
        Public Sub WriteWallTableResultsToText(ByRef W As WallResults, ByRef MyVER As Double, ByRef D As String, ByRef PG As System.Windows.Forms.ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer, ByRef Wi As WallInstance, ByRef MyI As ProjectInformation)

            ' MS collects one output line at a time and is cleared after every PrintLine, so no
            ' text is carried into the next line.
            Dim MS As String = ""
            Dim k As Integer
            Dim nST As Integer
            Dim nN As Integer
            Dim i As Integer
            Dim UnitForce As String = MyI.UnitF
            Dim unitLength As String = MyI.UnitM
            Dim unitdistance As String = MyI.UnitD
            Dim unitstress As String = MyI.UnitS
            ' The angle unit is made by combining the force unit and MyI.UnitL, for example "kN"
            ' and "m" give "kN/m".
            Dim UnitAngle As String = (MyI.UnitF) & "/" & (MyI.UnitL)
            Dim UnitArea As String = MyI.UnitL

            ' This marker and the comment line below are written together as one PrintLine, joined
            ' by the embedded vbCrLf.
            If OptionWriteStartEnd = True Then MS = MS & "START: WALL_TABLE_RESULTS" & vbCrLf
            MS = MS & "* Wall " & Wi.Name & ", table of results"
            PrintLine(nFILE, MS)
            MS = ""
            ' The Do loop runs only once, because Exit Do follows the Try block. It serves only as
            ' a wrapper around the single pass.
            Do
                Try
                    ' Dimension 0 of M indexes nodes and dimension 1 indexes stages. Both values
                    ' are upper bounds, not counts.
                    nN = W.RES.M.GetUpperBound(0)
                    nST = W.RES.M.GetUpperBound(1)
                    ' An empty dimension gives an upper bound of -1, so throwing here sends the
                    ' no-results case to the Catch block. If M is Nothing, the call above throws
                    ' and ends up there as well.
                    If nST < 0 Or nN < 0 Then Throw New System.Exception
                    If OptionWriteStartEnd = False Then
                        ' The file stores upper bounds, so a reader must add one. For example, nST
                        ' = 1 and nN = 3 are written as "1" & D & "3" and mean 2 stages of 4 nodes
                        ' each.
                        MS = MS & nST & D & nN
                    Else
                        MS = MS & "STAGES: " & nST & vbCrLf
                        MS = MS & "NODES: " & nN
                    End If

                    PrintLine(nFILE, MS)
                    MS = ""

                    Dim yesSlave As Boolean
                    ' The slave displacement column appears only when dxSlave exists. The header,
                    ' unit and data rows below all test the same yesSlave flag, so their column
                    ' counts stay equal.
                    If W.dxSlave Is Nothing Then yesSlave = False Else yesSlave = True
                    ' The Boolean is written as its string form, True or False. In the unmarked
                    ' format a trailing delimiter follows it.
                    If OptionWriteStartEnd = False Then MS = MS & yesSlave & D Else MS = MS & "SLAVE_NODES: " & yesSlave
                    PrintLine(nFILE, MS)
                    MS = ""

                    'Add FIC and FIS for migration from OLD data to the NEW fic data
                    If W.RES.FIC.GetUpperBound(0) <> nN Then
                        ' FIC is replaced with a zero-filled (nN+1) by (nST+1) array when its node
                        ' bound does not match, so the row loop can index it. The change is made
                        ' on the caller's W, and only dimension 0 is compared.
                        W.RES.FIC = New Double(nN, nST) {}
                    End If
                    If W.RES.FIS.GetUpperBound(0) <> nN Then
                        ' FIS gets the same treatment as FIC. After replacement, every FIS value
                        ' written for this wall is 0.
                        W.RES.FIS = New Double(nN, nST) {}
                    End If
                    ' Each stage k produces its own titled table. Every table repeats the
                    ' column-name and unit rows.
                    For k = 0 To nST
                        If OptionWriteStartEnd = True Then
                            MS = MS & "STAGE: " & k & vbCrLf
                            ' The string returned by WriteTableHeader is added ahead of the
                            ' comment line, but only in the marked format.
                            MS = MS & WriteTableHeader("WALL_RESULTS_STAGE " & k, 2, nN)
                        End If

                        MS = MS & "* Wall Results: " & Wi.Name & ", Stage " & k & ", for wall spacing " & W.S & vbCrLf

                        ' Column names, units and data values are written in the same fixed order.
                        ' That gives 45 columns, or 46 with dxSlave, and any insertion must be
                        ' made at the same position in all three lists.
                        MS = MS & "EL" & D
                        MS = MS & "M" & D
                        MS = MS & "VI" & D
                        MS = MS & "VJ" & D
                        MS = MS & "dx" & D
                        If yesSlave = True Then MS = MS & "dxSlave" & D
                        MS = MS & "P" & D
                        MS = MS & "HTL" & D
                        MS = MS & "HTR" & D
                        MS = MS & "WpresL" & D
                        MS = MS & "WpresR" & D
                        MS = MS & "Wnet" & D
                        MS = MS & "iHydL" & D
                        MS = MS & "iHydR" & D
                        MS = MS & "TpresI" & D
                        MS = MS & "TpresJ" & D
                        MS = MS & "WpresL" & D
                        MS = MS & "WpresR" & D
                        MS = MS & "QpresI" & D
                        MS = MS & "QpresJ" & D
                        MS = MS & "SvL" & D
                        MS = MS & "SvR" & D
                        MS = MS & "SvTL" & D
                        MS = MS & "SvTR" & D
                        MS = MS & "EQI" & D
                        MS = MS & "EQJ" & D
                        MS = MS & "EQIw" & D
                        MS = MS & "EQJw" & D
                        MS = MS & "MultL" & D
                        MS = MS & "MultR" & D
                        MS = MS & "VultL" & D
                        MS = MS & "VultR" & D
                        MS = MS & "EI" & D
                        MS = MS & "EIeff" & D
                        MS = MS & "an" & D
                        MS = MS & "WI" & D
                        MS = MS & "WJ" & D
                        MS = MS & "WIL" & D
                        MS = MS & "WJL" & D
                        MS = MS & "STR" & D
                        MS = MS & "STRM" & D
                        MS = MS & "STRV" & D
                        MS = MS & "FIC" & D
                        MS = MS & "HOOPI" & D
                        MS = MS & "HOOPJ" & D
                        MS = MS & "FIS" & vbCrLf

                        ' The unit row lines up one entry with each name above it, using "-" for
                        ' quantities that have no unit.
                        MS = MS & UnitArea & D
                        MS = MS & unitLength & D
                        MS = MS & UnitForce & D
                        MS = MS & UnitForce & D
                        MS = MS & unitdistance & D
                        If yesSlave = True Then MS = MS & unitdistance & D
                        MS = MS & UnitForce & D
                        MS = MS & UnitArea & D
                        MS = MS & UnitArea & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & "-" & D
                        MS = MS & "-" & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitstress & D
                        MS = MS & unitLength & D
                        MS = MS & unitLength & D
                        MS = MS & unitLength & D
                        MS = MS & unitLength & D
                        MS = MS & "-" & D
                        MS = MS & "-" & D
                        MS = MS & "RAD" & D
                        MS = MS & UnitForce & D
                        MS = MS & UnitForce & D
                        MS = MS & UnitAngle & D
                        MS = MS & UnitAngle & D
                        MS = MS & "-" & D
                        MS = MS & "-" & D
                        MS = MS & "-" & D
                        MS = MS & "-" & D
                        MS = MS & UnitAngle & D
                        MS = MS & UnitAngle & D
                        ' The last unit and the last header name end without a delimiter, so the
                        ' column count matches the number of entries.
                        MS = MS & "-"

                        PrintLine(nFILE, MS)
                        MS = ""

                        ' One row is written per node i, from 0 to nN, for the current stage k.
                        For i = 0 To nN
                            ' EL is indexed only by node, so the same value repeats in every
                            ' stage's table. All other columns are indexed by node and stage.
                            MS = MS & W.RES.EL(i) & D
                            MS = MS & W.RES.M(i, k) & D
                            MS = MS & W.RES.VI(i, k) & D
                            MS = MS & W.RES.VJ(i, k) & D
                            MS = MS & W.dx(i, k) & D
                            If yesSlave = True Then MS = MS & W.dxSlave(i, k) & D
                            MS = MS & W.RES.P(i, k) & D
                            MS = MS & W.HTL(i, k) & D
                            MS = MS & W.HTR(i, k) & D
                            MS = MS & W.WpresL(i, k) & D
                            MS = MS & W.WpresR(i, k) & D
                            MS = MS & W.Wnet(i, k) & D
                            MS = MS & W.iHydL(i, k) & D
                            MS = MS & W.iHydR(i, k) & D
                            MS = MS & W.TpresI(i, k) & D
                            MS = MS & W.TpresJ(i, k) & D
                            MS = MS & W.WpresL(i, k) & D
                            MS = MS & W.WpresR(i, k) & D
                            MS = MS & W.QpresI(i, k) & D
                            MS = MS & W.QpresJ(i, k) & D
                            MS = MS & W.SvL(i, k) & D
                            MS = MS & W.SvR(i, k) & D
                            MS = MS & W.SvTL(i, k) & D
                            MS = MS & W.SvTR(i, k) & D
                            MS = MS & W.EQI(i, k) & D
                            MS = MS & W.EQJ(i, k) & D
                            MS = MS & W.EQIw(i, k) & D
                            MS = MS & W.EQJw(i, k) & D
                            MS = MS & W.RES.MultL(i, k) & D
                            MS = MS & W.RES.MultR(i, k) & D
                            MS = MS & W.RES.VultL(i, k) & D
                            MS = MS & W.RES.VultR(i, k) & D
                            MS = MS & W.EI(i, k) & D
                            MS = MS & W.EIeff(i, k) & D
                            MS = MS & W.an(i, k) & D
                            MS = MS & W.WI(i, k) & D
                            MS = MS & W.WJ(i, k) & D
                            MS = MS & W.WIL(i, k) & D
                            MS = MS & W.WJL(i, k) & D
                            MS = MS & W.RES.StressCheck(i, k) & D
                            MS = MS & W.RES.StressCheckM(i, k) & D
                            MS = MS & W.RES.StressCheckV(i, k) & D
                            ' If FIC or FIS was replaced above, these columns print 0 for every
                            ' node.
                            MS = MS & W.RES.FIC(i, k) & D
                            MS = MS & W.RES.HoopI(i, k) & D
                            MS = MS & W.RES.HoopJ(i, k) & D
                            MS = MS & W.RES.FIS(i, k)

                            PrintLine(nFILE, MS)
                            MS = ""
                        Next i

                        ' The END: TABLE marker closes each stage's table, matching the header
                        ' written at the start of the stage.
                        If OptionWriteStartEnd = True Then
                            MS = MS & "END: TABLE" & vbCrLf
                            PrintLine(nFILE, MS)
                            MS = ""
                        End If
                        ' Progress moves forward by one per completed stage, so a wall with nST =
                        ' 1 adds 2 to PVAL.
                        PVAL = PVAL + 1
                        UpdateProgressBar(PG, PVAL)
                        PG.Refresh()
                    Next k
                Catch ex As System.Exception
                    ' Both counts are forced to -1, which tells a reader that no table follows.
                    ' Lines already printed for earlier stages stay in the file.
                    nST = -1
                    nN = -1
                    If OptionWriteStartEnd = False Then
                        ' In the unmarked format this writes "-1" & D & "-1", followed by the note
                        ' line.
                        MS = MS & nST & D & nN & vbCrLf
                    Else
                        MS = MS & "STAGES: " & nST & vbCrLf
                        MS = MS & "NODES: " & nN
                    End If
                    MS = MS & "* results for this wall do not exist."

                    PrintLine(nFILE, MS)
                    MS = ""

                    ' This adds Me.nST + 1, using the class field rather than the local nST, which
                    ' has just been set to -1.
                    PVAL = PVAL + (Me.nST + 1)
                    UpdateProgressBar(PG, PVAL)
                    PG.Refresh()

                End Try
                Exit Do
            Loop
            ' The closing marker is written whether or not the results existed.
            If OptionWriteStartEnd = True Then
                MS = MS & "END: WALL_TABLE_RESULTS" & vbCrLf
                PrintLine(nFILE, MS)
                MS = ""
            End If

        End Sub

        ''' <summary>
        ''' Builds the per-stage summary table and appends it to e. Nothing is written to a file
        ''' here, so the caller receives the text through the ByRef e.
        ''' </summary>
        Public Sub WriteWallTableSummaryItems(ByRef W As WallResults, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef Wi As WallInstance, ByRef MyI As ProjectInformation)
            Dim nST As Integer, k As Integer
            Dim UnitForce As String = MyI.UnitF
            Dim unitLength As String = MyI.UnitM
            Dim unitdistance As String = MyI.UnitD
            Dim unitstress As String = MyI.UnitS
            Dim UnitAngle As String = (MyI.UnitF) & "/" & (MyI.UnitL)
            Dim UnitArea As String = MyI.UnitL

            ' Text is only appended to e, so anything already in it is kept at the front.
            If OptionWriteStartEnd = True Then e = e & "START: WALL_SUMMARY_RESULTS" & vbCrLf

            e = e & "* Wall " & Wi.Name & ", table of summary and other results" & vbCrLf
            Do

                Try
                    ' The stage count comes from dimension 1 of M, while the rows below read
                    ' one-dimensional per-stage arrays indexed by k. Each of those arrays must
                    ' therefore have at least nST + 1 entries, or the Catch block runs.
                    nST = W.RES.M.GetUpperBound(1)
                    If nST < 0 Then Throw New System.Exception
                    If OptionWriteStartEnd = False Then
                        ' In the unmarked format only the stage upper bound is written. For
                        ' example, "2" means rows for stages 0, 1 and 2 follow.
                        e = e & nST & vbCrLf
                    Else
                        e = e & WriteTableHeader("SUMMARY_TABLE", 1, nST)
                    End If

                    ' There are 24 columns, with the stage number first and LagP last. The row
                    ' loop below writes them in the same order.
                    e = e & "Stage" & D
                    e = e & "iExc" & D
                    e = e & "iSur" & D
                    e = e & "MmaxST" & D
                    e = e & "MminST" & D
                    e = e & "VmaxST" & D
                    e = e & "VminST" & D
                    e = e & "PmaxST" & D
                    e = e & "PminST" & D
                    e = e & "STRmaxMST" & D
                    e = e & "STRmaxVST" & D
                    e = e & "STRmaxST" & D
                    e = e & "HoopMax" & D
                    e = e & "HoopMin" & D
                    e = e & "HoopMaxSigma" & D
                    e = e & "HoopMinSigma" & D
                    e = e & "LagPressure" & D
                    e = e & "LagMcap" & D
                    e = e & "LagVcap" & D
                    e = e & "LagM" & D
                    e = e & "LagV" & D
                    e = e & "LagFSv" & D
                    e = e & "LagFSm" & D
                    e = e & "LagP" & vbCrLf

                    ' One row is written per stage, starting with the stage index k.
                    For k = 0 To nST
                        e = e & k & D
                        e = e & W.RES.iExc(k) & D
                        e = e & W.RES.iSUR(k) & D
                        e = e & W.RES.MmaxST(k) & D
                        e = e & W.RES.MminST(k) & D
                        e = e & W.RES.VmaxST(k) & D
                        e = e & W.RES.VminST(k) & D
                        e = e & W.RES.PmaxST(k) & D
                        e = e & W.RES.PminST(k) & D
                        e = e & W.RES.STRmaxMST(k) & D
                        e = e & W.RES.STRmaxVST(k) & D
                        e = e & W.RES.STRmaxST(k) & D
                        e = e & W.RES.HoopMax(k) & D
                        e = e & W.RES.HoopMin(k) & D
                        e = e & W.RES.HoopMaxSigma(k) & D
                        e = e & W.RES.HoopMinSigma(k) & D
                        e = e & W.RES.LagPressure(k) & D
                        e = e & W.RES.LagMcap(k) & D
                        e = e & W.RES.LagVcap(k) & D
                        e = e & W.RES.LagM(k) & D
                        e = e & W.RES.LagV(k) & D
                        e = e & W.RES.LagFSv(k) & D
                        e = e & W.RES.LagFSm(k) & D
                        e = e & W.RES.LagP(k) & vbCrLf
                    Next k
                    If OptionWriteStartEnd = True Then e = e & "END: TABLE" & vbCrLf

                Catch ex As System.Exception
                    ' If an array access failed partway through, the rows already appended stay in
                    ' e, and the -1 marker and note come after them.
                    nST = -1
                    If OptionWriteStartEnd = False Then
                        e = e & nST & vbCrLf
                    Else
                        e = e & "NODES: " & nST & vbCrLf
                    End If
                    e = e & "* results for this wall do not exist." & vbCrLf
                End Try

                Exit Do
            Loop

            ' As in the table writer, the closing marker is added in both the success and failure
            ' cases.
            If OptionWriteStartEnd = True Then e = e & "END: WALL_SUMMARY_RESULTS" & vbCrLf

        End Sub

        ''' <summary>
        ''' Appends a single header row and a single value row of shear reinforcement results to e.
        ''' There is no Try block here, so if W.RES is Nothing the exception reaches the caller.
        ''' </summary>
        Public Sub WriteWallShearRequirements(ByRef W As WallResults, ByRef e As String, ByRef MyVER As Double, ByRef D As String)

            If OptionWriteStartEnd = True Then e = e & "START: SHEAR_REINFORCEMENT_CHECKS" & vbCrLf

            e = e & "* Shear reinforcement check results, S= reinforcement spacing" & vbCrLf

            e = e & "Checked" & D
            e = e & "MeetMinA" & D
            e = e & "MinACode" & D
            e = e & "MaxS_V" & D
            e = e & "MinS_V" & D
            e = e & "Meet_S" & D
            e = e & "MinSize" & D
            e = e & "Meet_MinSize" & vbCrLf

            ' These are single values, not arrays, so the whole check takes exactly one data row.
            ' The eight values follow the eight names above in order.
            e = e & W.RES.Shear_ReinforcementIsChecked & D
            e = e & W.RES.Shear_MeetsMinArea & D
            e = e & W.RES.Shear_MinShearAreaCode & D
            e = e & W.RES.Shear_MaxSpaceV & D
            e = e & W.RES.Shear_MinSpaceV & D
            e = e & W.RES.Shear_MeetsSpacing & D
            e = e & W.RES.Shear_MinSize & D
            e = e & W.RES.Shear_MeetsMinSize & vbCrLf

            If OptionWriteStartEnd = True Then e = e & "END: SHEAR_REINFORCEMENT_CHECKS" & vbCrLf

        End Sub


    End Class
End Module
End Namespace
