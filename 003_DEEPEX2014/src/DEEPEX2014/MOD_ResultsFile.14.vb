' Parses two blocks of a delimited text results file back into a WallElement: per-stage, per-node
' force and check tables, and per-stage summary values. Both methods take the line buffer e, the
' cursor nC and the file number nFILE ByRef, so each call leaves the reader just past its block
' and the next read continues from there. Within a line, fields are split on the delimiter D, and
' the last field ends at Chr(13). On bad counts or unparsable values, each method catches the
' exception and consumes one more line instead of passing the error on.
Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile

        Public Sub ReadWallElementTableResultsToText(ByRef W As WallElement, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer)

            Dim ST, I, N As Integer
            Dim tmp As String
            ' Skips the block's title line.
            ReadFileLineAndResetN(e, nFILE, nC)
            tmp = GetTextToCharNew(e, nC, Chr(13))
            Try

                ReadFileLineAndResetN(e, nFILE, nC)
                tmp = GetTextToCharNew(e, nC, D)
                ST = CInt(tmp)
                N = CInt(GetTextToCharNew(e, nC, Chr(13)))
                ' Negative counts are treated as a malformed block and sent to the catch, as is
                ' any CInt or CDbl failure.
                If (ST < 0 Or N < 0) Then
                    Throw New System.Exception
                Else
                    For I = 0 To ST
                        ReadFileLineAndResetN(e, nFILE, nC)
                        tmp = GetTextToCharNew(e, nC, Chr(13))
                        ReadFileLineAndResetN(e, nFILE, nC)
                        tmp = GetTextToCharNew(e, nC, Chr(13))
                        ReadFileLineAndResetN(e, nFILE, nC)
                        tmp = GetTextToCharNew(e, nC, Chr(13))
                        For J = 0 To N
                            ReadFileLineAndResetN(e, nFILE, nC)
                            ' The first field of each row is discarded. The 16 values that follow
                            ' map by position, so this order must match the file's column order.
                            tmp = GetTextToCharNew(e, nC, D)
                            W.MI(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.MJ(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.VI(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.VJ(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.P(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.MultL(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.MultR(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.VultL(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.VultR(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.StressCheck(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.StressCheckM(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.StressCheckV(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.FIC(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.HoopI(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.HoopJ(J, I) = CDbl(GetTextToCharNew(e, nC, D))
                            W.FIS(J, I) = CDbl(GetTextToCharNew(e, nC, Chr(13)))
                        Next
                        ' Progress advances once per stage, after all of that stage's node rows
                        ' are read.
                        PVAL += 1
                        UpdateProgressBar(PG, PVAL)
                        PG.Refresh()
                    Next
                End If
            Catch ex As Exception


                ' After a failure, one more line is consumed and PVAL jumps by nST + 1 in one
                ' step, whatever number of stages had already been counted.
                ReadFileLineAndResetN(e, nFILE, nC)
                tmp = GetTextToCharNew(e, nC, Chr(13))
                PVAL = PVAL + nST + 1
                UpdateProgressBar(PG, PVAL)
                PG.Refresh()

            End Try

        End Sub

        ''' <summary>
        ''' Expects a title line, a line with N, a heading line, then N + 1 rows, one for each index
        ''' from 0 to N.
        ''' </summary>
        Public Sub ReadWallElementTableSummaryItems(ByRef W As WallElement, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

            Dim N, I As Integer
            Dim tmp As String
            ReadFileLineAndResetN(e, nFILE, nC)
            tmp = GetTextToCharNew(e, nC, Chr(13))
            Try

                ReadFileLineAndResetN(e, nFILE, nC)
                N = CInt(GetTextToCharNew(e, nC, Chr(13)))
                ' A negative N skips the allocation below, so the summary arrays already on W keep
                ' their contents.
                If (N < 0) Then
                    Throw New System.Exception
                End If
                ReadFileLineAndResetN(e, nFILE, nC)
                tmp = GetTextToCharNew(e, nC, Chr(13))

                ' Every summary array is replaced with a new array of length N + 1, filled with
                ' zeros (False for the flag array), before any row is read. A failure partway
                ' through therefore leaves the unread entries at these defaults.
                W.MmaxST = New Double(N) {}
                W.MminST = New Double(N) {}
                W.VmaxST = New Double(N) {}
                W.VminST = New Double(N) {}
                W.PmaxST = New Double(N) {}
                W.PminST = New Double(N) {}
                W.STRmaxMST = New Double(N) {}
                W.STRmaxVST = New Double(N) {}
                W.STRmaxST = New Double(N) {}
                W.HoopMax = New Double(N) {}
                W.HoopMin = New Double(N) {}
                W.HoopSigmaMAX = New Double(N) {}
                W.HoopSigmaMIN = New Double(N) {}
                W.FS_HoopBuck = New Double(N) {}
                W.HasFS_Buckling_Hoop = New Boolean(N) {}
                W.LagMcap = New Double(N) {}
                W.LagVcap = New Double(N) {}
                W.LagFSm = New Double(N) {}
                W.LagFSv = New Double(N) {}
                W.LagM = New Double(N) {}
                W.LagV = New Double(N) {}
                W.LagP = New Double(N) {}
                W.LagPressure = New Double(N) {}
                W.LagSpan = New Double(N) {}
                For I = 0 To N
                    ReadFileLineAndResetN(e, nFILE, nC)
                    ' The leading field is discarded. The Lag fields are read in the file's order
                    ' (span, pressure, the two capacities, M, V, FSv, FSm, P), which differs from
                    ' the allocation order above.
                    tmp = GetTextToCharNew(e, nC, D)
                    W.MmaxST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.MminST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.VmaxST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.VminST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.PmaxST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.PminST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.STRmaxMST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.STRmaxVST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.STRmaxST(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.HoopMax(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.HoopMin(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.HoopSigmaMAX(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.HoopSigmaMIN(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.FS_HoopBuck(I) = CDbl(GetTextToCharNew(e, nC, D))
                    ' CBool accepts True/False text or a number, where any non-zero number gives
                    ' True; other text throws and ends in the catch.
                    W.HasFS_Buckling_Hoop(I) = CBool(GetTextToCharNew(e, nC, D))
                    W.LagSpan(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagPressure(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagMcap(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagVcap(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagM(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagV(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagFSv(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagFSm(I) = CDbl(GetTextToCharNew(e, nC, D))
                    W.LagP(I) = CDbl(GetTextToCharNew(e, nC, Chr(13)))
                Next

            Catch ex As Exception
                N = -1
                ' Consumes one line so reading continues past the failure point; no progress is
                ' reported here.
                ReadFileLineAndResetN(e, nFILE, nC)
                tmp = GetTextToCharNew(e, nC, Chr(13))

            End Try

        End Sub

    End Class

End Module
End Namespace
