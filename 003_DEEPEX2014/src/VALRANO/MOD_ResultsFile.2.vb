' Turns one wall's computed results into delimited text tables for a results file. The envelope
' writer appends a table with one row per node and a one-row table of maxima to a string the
' caller owns. The soil spring writer prints one table per stage straight to an open file number
' and advances a progress bar as it goes. Both follow the class's OptionWriteStartEnd flag: when
' it is set, sections are framed with START/END markers and TABLE/NODES headers from
' WriteTableHeader; when it is clear, only bare counts come before the tables. Counts are written
' as array upper bounds, and a failure is written as -1 counts with a message line instead of
' rows.
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_WallResults

Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Class ResultsFile

#Region "WALL ENVELOPE RESULTS"
        ''' <summary>
        ''' Appends to e instead of returning a string, and D is the delimiter placed between
        ''' fields. The node count comes from the first dimension of RES.M. Only the signs of the
        ''' upper bounds are checked, so every per-node array read below must hold at least nN+1
        ''' entries. Any exception in the Try becomes the -1 marker, including one from a null or
        ''' short array. Text already appended to e before the exception stays in place ahead of
        ''' that marker.
        ''' </summary>
        Public Sub WriteWallEnvelopeResultsToText(ByRef MyW As MOD_WallResults.WallResults, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim i As Integer, j As Integer, nN As Integer
            Dim UF As String, UM As String, UD As String, US As String, UFL As String, UL As String
            UF = MyI.UnitF
            UM = MyI.UnitM
            UD = MyI.UnitD
            US = MyI.UnitS
            UFL = MyI.UnitF & "/" & MyI.UnitL
            UL = MyI.UnitL

            If OptionWriteStartEnd = True Then
                e += "START: WALL_ENVELOPE_RESULTS" & vbNewLine
            End If
            e += "* Wall " & MyWi.Name & ", Envelope and other results for wall spacing " & MyW.S & vbNewLine
            Try
                ' These are upper bounds, not lengths. For example, 25 nodes and 6 stages give nN
                ' = 24 and i = 5. An empty dimension gives -1, which the next line sends to the
                ' Catch.
                nN = MyW.RES.M.GetUpperBound(0)
                i = MyW.RES.M.GetUpperBound(1)
                If i < 0 Or nN < 0 Then Throw New Exception
                ' Plain mode writes the bare upper bound on its own line. Framed mode writes the
                ' same number after NODES: in a table header. In both cases a reader gets the row
                ' count by adding one to the value.
                If OptionWriteStartEnd = False Then
                    e += nN & vbNewLine
                Else
                    e += WriteTableHeader("ENVELOPE", 1, nN)
                End If

                ' This header row holds 22 names. Their order must match the value order in the
                ' row loop, because only position ties a value to its name.
                e += "EL" & D
                e += "MenvN" & D
                e += "MenvP" & D
                e += "MenvNglobal" & D
                e += "MenvPglobal" & D
                e += "Mcrack" & D
                e += "VIenvN" & D
                e += "VJenvN" & D
                e += "VIenvP" & D
                e += "VJenvP" & D
                e += "VIenvGlobalN" & D
                e += "VJenvGlobalN" & D
                e += "VIenvGlobalP" & D
                e += "VJenvGlobalP" & D
                e += "DXenvN" & D
                e += "DXenvP" & D
                e += "DXenvGlobalN" & D
                e += "DXenvGlobalP" & D
                e += "nPoissonI" & D
                e += "nPoissonJ" & D
                e += "BetaL(rad)" & D
                e += "BetaR(rad)" & vbNewLine

                ' BL and BR are extended to at least nN+1 entries so the rows below can index them.
                ' A longer array is left as it is, and an extension stays in MyW.
                ' Example: 24 entries (upper bound 23) with nN = 24 gives 25 entries, with BL(24)
                ' copied from BL(23). With nN = 0 the copy reads index -1 and lands in the Catch.
                If MyW.BL.GetUpperBound(0) < nN Then
                    ReDim Preserve MyW.BL(nN)
                    MyW.BL(nN) = MyW.BL(nN - 1)
                End If
                If MyW.BR.GetUpperBound(0) < nN Then
                    ReDim Preserve MyW.BR(nN)
                    MyW.BR(nN) = MyW.BR(nN - 1)
                End If

                ' Writes one row per node from index 0 to nN, mixing arrays read through MyW.RES
                ' with arrays held directly on MyW. Of these, only BL and BR are length-checked.
                ' If any other array is shorter, it throws partway through, and the rows already
                ' built stay in e.
                For j = 0 To nN
                    e += MyW.RES.EL(j) & D
                    e += MyW.RES.MenvN(j) & D
                    e += MyW.RES.MenvP(j) & D
                    e += MyW.RES.MenvNglobal(j) & D
                    e += MyW.RES.MenvPglobal(j) & D
                    e += MyW.RES.Mcrack(j) & D
                    e += MyW.RES.VIenvN(j) & D
                    e += MyW.RES.VJenvN(j) & D
                    e += MyW.RES.VIenvP(j) & D
                    e += MyW.RES.VJenvP(j) & D
                    e += MyW.RES.VIenvGlobalN(j) & D
                    e += MyW.RES.VJenvGlobalN(j) & D
                    e += MyW.RES.VIenvGlobalP(j) & D
                    e += MyW.RES.VJenvGlobalP(j) & D
                    e += MyW.DXenvN(j) & D
                    e += MyW.DXenvP(j) & D
                    e += MyW.DXenvNglobal(j) & D
                    e += MyW.DXenvPglobal(j) & D
                    e += MyW.nPoissonI(j) & D
                    e += MyW.nPoissonJ(j) & D
                    e += MyW.BL(j) & D
                    e += MyW.BR(j) & vbNewLine
                Next
                ' Framed mode closes the node table and opens the maxima table with NODES: 0. By
                ' the upper-bound rule, 0 means the single row written below.
                If OptionWriteStartEnd = True Then
                    e += "END: TABLE" & vbNewLine
                    e += WriteTableHeader("MAX_VALUES", 1, 0)
                End If
                ' Writes one line of 22 names, then one line of 22 values, matched by position.
                e += "MmaxN " & D
                e += "MmaxP " & D
                e += "MmaxNglobal " & D
                e += "MmaxPglobal " & D
                e += "McapCritL " & D
                e += "McapCritR " & D
                e += "VmaxN " & D
                e += "VmaxP " & D
                e += "VmaxGlobal " & D
                e += "VminGlobal " & D
                e += "VcapCritL " & D
                e += "VcapCritR " & D
                e += "STRmax " & D
                e += "STRmaxM " & D
                e += "STRmaxV " & D
                e += "HoopMaxALL" & D
                e += "HoopMinAll" & D
                e += "HoopMaxSigmaALL" & D
                e += "HoopMinSigmaAll" & D
                e += "i_STRmax " & D
                e += "i_STRmaxM " & D
                e += "i_STRmaxV" & vbNewLine
                e += MyW.RES.MmaxN & D
                e += MyW.RES.MmaxP & D
                e += MyW.RES.MmaxNglobal & D
                e += MyW.RES.MmaxPglobal & D
                e += MyW.RES.McapCritL & D
                e += MyW.RES.McapCritR & D
                e += MyW.RES.VmaxN & D
                e += MyW.RES.VmaxP & D
                e += MyW.RES.VmaxGlobal & D
                e += MyW.RES.VminGlobal & D
                e += MyW.RES.VcapCritL & D
                e += MyW.RES.VcapCritR & D
                e += MyW.RES.STRmax & D
                e += MyW.RES.STRmaxM & D
                e += MyW.RES.STRmaxV & D
                e += MyW.RES.HoopMaxALL & D
                e += MyW.RES.HoopMinAll & D
                e += MyW.RES.HoopMaxSigmaALL & D
                e += MyW.RES.HoopMinSigmaAll & D
                e += MyW.RES.i_STRmax & D
                e += MyW.RES.i_STRmaxM & D
                e += MyW.RES.i_STRmaxV & vbNewLine
                If OptionWriteStartEnd = True Then
                    e += "END: TABLE" & vbNewLine
                End If
            Catch ex As Exception
                ' On failure nN becomes -1, so a reader that adds one finds zero rows. Framed mode
                ' writes a bare NODES line here without a TABLE line before it.
                nN = -1
                If OptionWriteStartEnd = False Then
                    e += nN & vbNewLine
                Else
                    e += "NODES: " & nN & vbNewLine
                End If
                e += "* results for this wall do not exist." & vbNewLine
            End Try
            If OptionWriteStartEnd = True Then
                e += "END: WALL_ENVELOPE" & vbNewLine
            End If
        End Sub
        ''' <summary>
        ''' Builds the three header lines that start each framed table. Callers pass NodeN as a row
        ''' upper bound, so 0 means one row. NodeN is passed ByRef but is only read.
        ''' </summary>
        Private Function WriteTableHeader(ByVal Title As String, ByVal HeaderRowN As Integer, ByRef NodeN As Integer) As String
            Dim o As String
            o = "TABLE: " & Title & vbNewLine
            o += "TABLE_HEADER_ROWS: " & HeaderRowN & vbNewLine
            o += "NODES: " & NodeN & vbNewLine
            WriteTableHeader = o
        End Function
#End Region

#Region "WALL SOIL SPRING RESULTS"
        ''' <summary>
        ''' Prints straight to file number nFILE through PrintLine, which ends each call with a line
        ''' break. The local e only buffers the current line or group of lines and is cleared after
        ''' each print. The node count comes from SpLI and the stage count from the second dimension
        ''' of RES.M. SpLJ, SpRI, SpRJ and RES.EL must reach the same node index, and every spring
        ''' field array must reach the same stage index. PVAL is ByRef, so the caller's progress
        ''' count carries on after this call.
        ''' </summary>
        Sub WriteWallSoilSpringResultsToText(ByRef MyW As MOD_WallResults.WallResults, ByRef MyVER As Double, ByRef D As String, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim e As String = ""
            Dim i As Integer, nST As Integer, j As Integer, nN As Integer
            Dim UF As String, UM As String, UD As String, US As String, UFL As String, UL As String
            UF = MyI.UnitF
            UM = MyI.UnitM
            UD = MyI.UnitD
            US = MyI.UnitS
            UFL = MyI.UnitF & "/" & MyI.UnitL
            UL = MyI.UnitL

            If OptionWriteStartEnd = True Then
                e += "START: SOIL_SPRING_RESULTS" & vbNewLine
            End If
            ' The optional START marker and the title go out in one PrintLine, so they land on
            ' consecutive lines.
            e += "* Wall " & MyWi.Name & ", table of soil spring data and results"
            PrintLine(nFILE, e)
            e = ""
            Try
                nN = MyW.SpLI.GetUpperBound(0)
                nST = MyW.RES.M.GetUpperBound(1)
                If nST < 0 Or nN < 0 Then Throw New Exception
                ' Plain mode puts both upper bounds on one line, stages first, separated by D.
                ' Framed mode takes STAGES from Me.nST, the class member, and NODES from the local
                ' count.
                If OptionWriteStartEnd = False Then
                    e += nST & D & nN
                Else
                    e += "STAGES: " & Me.nST & vbNewLine
                    e += "NODES: " & nN
                End If
                PrintLine(nFILE, e)
                e = ""
                ' Writes one table per stage i, with one row per node j. Each field is therefore
                ' the stage-indexed entry of node j's spring. For example, SpLI(3).R(2) is column
                ' LI.R in row 3 of the stage 2 table.
                For i = 0 To nST
                    If OptionWriteStartEnd = True Then
                        e += "STAGE: " & i & vbNewLine
                        e += WriteTableHeader("SOIL_SPRINGS_STAGE " & i, 1, nN)
                    End If
                    e += "* Wall Soil Spring Results: " & MyWi.Name & ", Stage " & i & vbNewLine
                    ' Writes 85 column names: elevation, then the same 21 fields for each of the
                    ' spring sets LI, LJ, RI and RJ. The last name has no delimiter after it,
                    ' because PrintLine ends the line.
                    e += "Elev." & D
                    e += "LI.Fr" & D
                    e += "LI.c" & D
                    e += "LI.b" & D
                    e += "LI.bA" & D
                    e += "LI.bP" & D
                    e += "LI.IsActive" & D
                    e += "LI.IsSubmerged" & D
                    e += "LI.R" & D
                    e += "LI.Rmin" & D
                    e += "LI.R0" & D
                    e += "LI.Rmax" & D
                    e += "LI.Sa" & D
                    e += "LI.So" & D
                    e += "LI.Sp" & D
                    e += "LI.Sv" & D
                    e += "LI.Sht" & D
                    e += "LI.x" & D
                    e += "LI.x0" & D
                    e += "LI.xMin" & D
                    e += "LI.xMax" & D
                    e += "LI.OCR" & D
                    e += "LJ.Fr" & D
                    e += "LJ.c" & D
                    e += "LJ.b" & D
                    e += "LJ.bA" & D
                    e += "LJ.bP" & D
                    e += "LJ.IsActive" & D
                    e += "LJ.IsSubmerged" & D
                    e += "LJ.R" & D
                    e += "LJ.Rmin" & D
                    e += "LJ.R0" & D
                    e += "LJ.Rmax" & D
                    e += "LJ.Sa" & D
                    e += "LJ.So" & D
                    e += "LJ.Sp" & D
                    e += "LJ.Sv" & D
                    e += "LJ.Sht" & D
                    e += "LJ.x" & D
                    e += "LJ.x0" & D
                    e += "LJ.xMin" & D
                    e += "LJ.xMax" & D
                    e += "LJ.OCR" & D
                    e += "RI.Fr" & D
                    e += "RI.c" & D
                    e += "RI.b" & D
                    e += "RI.bA" & D
                    e += "RI.bP" & D
                    e += "RI.IsActive" & D
                    e += "RI.IsSubmerged" & D
                    e += "RI.R" & D
                    e += "RI.Rmin" & D
                    e += "RI.R0" & D
                    e += "RI.Rmax" & D
                    e += "RI.Sa" & D
                    e += "RI.So" & D
                    e += "RI.Sp" & D
                    e += "RI.Sv" & D
                    e += "RI.Sht" & D
                    e += "RI.x" & D
                    e += "RI.x0" & D
                    e += "RI.xMin" & D
                    e += "RI.xMax" & D
                    e += "RI.OCR" & D
                    e += "RJ.Fr" & D
                    e += "RJ.c" & D
                    e += "RJ.b" & D
                    e += "RJ.bA" & D
                    e += "RJ.bP" & D
                    e += "RJ.IsActive" & D
                    e += "RJ.IsSubmerged" & D
                    e += "RJ.R" & D
                    e += "RJ.Rmin" & D
                    e += "RJ.R0" & D
                    e += "RJ.Rmax" & D
                    e += "RJ.Sa" & D
                    e += "RJ.So" & D
                    e += "RJ.Sp" & D
                    e += "RJ.Sv" & D
                    e += "RJ.Sht" & D
                    e += "RJ.x" & D
                    e += "RJ.x0" & D
                    e += "RJ.xMin" & D
                    e += "RJ.xMax" & D
                    e += "RJ.OCR"
                    PrintLine(nFILE, e)
                    e = ""
                    ' Each node row is printed as soon as it is built, so only one row's text is
                    ' held at a time.
                    For j = 0 To nN
                        e += MyW.RES.EL(j) & D
                        e += MyW.SpLI(j).Fr(i) & D
                        e += MyW.SpLI(j).c(i) & D
                        e += MyW.SpLI(j).b(i) & D
                        e += MyW.SpLI(j).bA(i) & D
                        e += MyW.SpLI(j).bP(i) & D
                        e += MyW.SpLI(j).IsActive(i) & D
                        e += MyW.SpLI(j).IsSubmerged(i) & D
                        e += MyW.SpLI(j).R(i) & D
                        e += MyW.SpLI(j).Rmin(i) & D
                        e += MyW.SpLI(j).R0(i) & D
                        e += MyW.SpLI(j).Rmax(i) & D
                        e += MyW.SpLI(j).Sa(i) & D
                        e += MyW.SpLI(j).So(i) & D
                        e += MyW.SpLI(j).Sp(i) & D
                        e += MyW.SpLI(j).Sv(i) & D
                        e += MyW.SpLI(j).Sht(i) & D
                        e += MyW.SpLI(j).x(i) & D
                        e += MyW.SpLI(j).x0(i) & D
                        e += MyW.SpLI(j).xMin(i) & D
                        e += MyW.SpLI(j).xMax(i) & D
                        e += MyW.SpLI(j).OCR(i) & D
                        e += MyW.SpLJ(j).Fr(i) & D
                        e += MyW.SpLJ(j).c(i) & D
                        e += MyW.SpLJ(j).b(i) & D
                        e += MyW.SpLJ(j).bA(i) & D
                        e += MyW.SpLJ(j).bP(i) & D
                        e += MyW.SpLJ(j).IsActive(i) & D
                        e += MyW.SpLJ(j).IsSubmerged(i) & D
                        e += MyW.SpLJ(j).R(i) & D
                        e += MyW.SpLJ(j).Rmin(i) & D
                        e += MyW.SpLJ(j).R0(i) & D
                        e += MyW.SpLJ(j).Rmax(i) & D
                        e += MyW.SpLJ(j).Sa(i) & D
                        e += MyW.SpLJ(j).So(i) & D
                        e += MyW.SpLJ(j).Sp(i) & D
                        e += MyW.SpLJ(j).Sv(i) & D
                        e += MyW.SpLJ(j).Sht(i) & D
                        e += MyW.SpLJ(j).x(i) & D
                        e += MyW.SpLJ(j).x0(i) & D
                        e += MyW.SpLJ(j).xMin(i) & D
                        e += MyW.SpLJ(j).xMax(i) & D
                        e += MyW.SpLJ(j).OCR(i) & D
                        e += MyW.SpRI(j).Fr(i) & D
                        e += MyW.SpRI(j).c(i) & D
                        e += MyW.SpRI(j).b(i) & D
                        e += MyW.SpRI(j).bA(i) & D
                        e += MyW.SpRI(j).bP(i) & D
                        e += MyW.SpRI(j).IsActive(i) & D
                        e += MyW.SpRI(j).IsSubmerged(i) & D
                        e += MyW.SpRI(j).R(i) & D
                        e += MyW.SpRI(j).Rmin(i) & D
                        e += MyW.SpRI(j).R0(i) & D
                        e += MyW.SpRI(j).Rmax(i) & D
                        e += MyW.SpRI(j).Sa(i) & D
                        e += MyW.SpRI(j).So(i) & D
                        e += MyW.SpRI(j).Sp(i) & D
                        e += MyW.SpRI(j).Sv(i) & D
                        e += MyW.SpRI(j).Sht(i) & D
                        e += MyW.SpRI(j).x(i) & D
                        e += MyW.SpRI(j).x0(i) & D
                        e += MyW.SpRI(j).xMin(i) & D
                        e += MyW.SpRI(j).xMax(i) & D
                        e += MyW.SpRI(j).OCR(i) & D
                        e += MyW.SpRJ(j).Fr(i) & D
                        e += MyW.SpRJ(j).c(i) & D
                        e += MyW.SpRJ(j).b(i) & D
                        e += MyW.SpRJ(j).bA(i) & D
                        e += MyW.SpRJ(j).bP(i) & D
                        e += MyW.SpRJ(j).IsActive(i) & D
                        e += MyW.SpRJ(j).IsSubmerged(i) & D
                        e += MyW.SpRJ(j).R(i) & D
                        e += MyW.SpRJ(j).Rmin(i) & D
                        e += MyW.SpRJ(j).R0(i) & D
                        e += MyW.SpRJ(j).Rmax(i) & D
                        e += MyW.SpRJ(j).Sa(i) & D
                        e += MyW.SpRJ(j).So(i) & D
                        e += MyW.SpRJ(j).Sp(i) & D
                        e += MyW.SpRJ(j).Sv(i) & D
                        e += MyW.SpRJ(j).Sht(i) & D
                        e += MyW.SpRJ(j).x(i) & D
                        e += MyW.SpRJ(j).x0(i) & D
                        e += MyW.SpRJ(j).xMin(i) & D
                        e += MyW.SpRJ(j).xMax(i) & D
                        e += MyW.SpRJ(j).OCR(i)
                        PrintLine(nFILE, e)
                        e = ""
                    Next
                    ' END: TABLE is not printed here. It stays in e and goes out ahead of the next
                    ' stage's STAGE line. After the last stage, it goes out with the closing
                    ' marker through the Print at the end.
                    If OptionWriteStartEnd = True Then
                        e += "END: TABLE" & vbNewLine
                    End If
                    ' Adds one progress step per stage written. Refresh repaints the bar at once.
                    PVAL += 1
                    MOD_DesignSections.UpdateProgressBar(PG, PVAL)
                    PG.Refresh()
                Next
            Catch ex As Exception
                ' These -1 values go to the local variables and are written in both modes.
                nST = -1 : nN = -1
                ' Framed mode writes NODES before STAGES here, the reverse of the order in the
                ' Try. A failure in a later stage leaves the earlier stage tables already in the
                ' file. Any part of a row still in e is printed ahead of these markers.
                If OptionWriteStartEnd = False Then
                    e += nST & D & nN & vbNewLine
                Else
                    e += "NODES: " & nN & vbNewLine
                    e += "STAGES: " & nST & vbNewLine
                End If
                e += "* Soil spring results for this wall do not exist."
                PrintLine(nFILE, e)
                e = ""
                ' Progress jumps by Me.nST + 1, computed from the class member. This comes on top
                ' of any per-stage steps made before the failure.
                PVAL += Me.nST + 1
                MOD_DesignSections.UpdateProgressBar(PG, PVAL)
                PG.Refresh()
            End Try
            If OptionWriteStartEnd = True Then
                e += "END: SOIL_SPRING_RESULTS" & vbNewLine
            End If
            ' Print adds no line break, which suits e here because everything appended to it ends
            ' in vbNewLine. In plain mode e is empty at this point, so nothing is written.
            If e <> "" Then
                Print(nFILE, e)
            End If

        End Sub
#End Region

    End Class
End Module
End Namespace
