' Loads per-stage soil spring results for one wall from an open text results file into the
' WallResults object passed in, and advances a progress bar as it goes. Each line is fetched into
' e from file nFILE, then split field by field with GetTextToCharNew, which moves the position nC
' along e. The file must hold a title line, then a count line, then one block per stage. The
' caller keeps ownership of the file handle and the progress value, which come back moved on.
Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile


        ''' <summary>
        ''' D is the field delimiter inside a line, and each line's final field ends at a carriage
        ''' return. MyW's arrays must already be sized to hold indices 0..Ns for springs and
        ''' 0..NstRead for stages, or the writes below fail.
        ''' </summary>
        Public Sub ReadWallSoilSpringResultsToText(ByRef MyW As MOD_WallResults.WallResults, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer)
            Dim i As Integer, j As Integer, NstRead As Integer, Ns As Integer, ST As String
            ' Consumes the section's title line outside the Try, so a failure here goes to the
            ' caller rather than the Catch below.
            ReadFileLineAndResetN(e, nFILE, nC)
            ST = GetTextToCharNew(e, nC, ControlChars.Cr)
            Try
                ReadFileLineAndResetN(e, nFILE, nC)
                ' The count line holds two values, NstRead then Ns, and both loops below treat
                ' them as inclusive upper bounds. For example, a line of "2" D "10" means stages
                ' 0..2 and springs 0..10.
                NstRead = GetTextToCharNew(e, nC, D)
                Ns = GetTextToCharNew(e, nC, ControlChars.Cr)
                ' A negative count is rejected by jumping straight to the Catch.
                If NstRead < 0 Or Ns < 0 Then Throw New System.Exception
                ' With NstRead=2 and Ns=10, this reads 3 × (2 + 11) = 39 lines and moves the
                ' progress value up by 3.
                For i = 0 To NstRead
                    ReadFileLineAndResetN(e, nFILE, nC)
                    ST = GetTextToCharNew(e, nC, ControlChars.Cr)
                    ' Each stage block starts with two lines that are read and discarded.
                    ReadFileLineAndResetN(e, nFILE, nC)
                    ST = GetTextToCharNew(e, nC, ControlChars.Cr)
                    ' Each spring line holds 85 values: the elevation, then the same 21 values,
                    ' from Fr to OCR, for each of SpLI, SpLJ, SpRI and SpRJ in that order.
                    ' Reordering any assignment below shifts every later value into the wrong
                    ' field.
                    For j = 0 To Ns
                        ReadFileLineAndResetN(e, nFILE, nC)
                        ' Elevation is indexed by spring only, so each stage writes it again and
                        ' the last stage read is the one kept.
                        MyW.RES.EL(j) = GetTextToCharNew(e, nC, D)
                        ' Spring-set values are stored as SpXX(j).Field(i), spring first and stage
                        ' second.
                        MyW.SpLI(j).Fr(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).c(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).b(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).bA(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).bP(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).IsActive(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).IsSubmerged(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).R(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).Rmin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).R0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).Rmax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).Sa(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).So(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).Sp(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).Sv(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).Sht(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).x(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).x0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).xMin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).xMax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLI(j).OCR(i) = GetTextToCharNew(e, nC, D)
                        ' Second group of 21 values on the line, SpLJ, in the same field order as
                        ' SpLI.
                        MyW.SpLJ(j).Fr(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).c(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).b(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).bA(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).bP(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).IsActive(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).IsSubmerged(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).R(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).Rmin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).R0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).Rmax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).Sa(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).So(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).Sp(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).Sv(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).Sht(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).x(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).x0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).xMin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).xMax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpLJ(j).OCR(i) = GetTextToCharNew(e, nC, D)
                        ' Third group, SpRI, same field order.
                        MyW.SpRI(j).Fr(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).c(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).b(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).bA(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).bP(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).IsActive(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).IsSubmerged(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).R(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).Rmin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).R0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).Rmax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).Sa(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).So(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).Sp(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).Sv(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).Sht(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).x(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).x0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).xMin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).xMax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRI(j).OCR(i) = GetTextToCharNew(e, nC, D)
                        ' Fourth and last group, SpRJ, same field order.
                        MyW.SpRJ(j).Fr(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).c(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).b(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).bA(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).bP(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).IsActive(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).IsSubmerged(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).R(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).Rmin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).R0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).Rmax(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).Sa(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).So(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).Sp(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).Sv(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).Sht(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).x(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).x0(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).xMin(i) = GetTextToCharNew(e, nC, D)
                        MyW.SpRJ(j).xMax(i) = GetTextToCharNew(e, nC, D)
                        ' The last field of the line ends at the carriage return rather than at D.
                        MyW.SpRJ(j).OCR(i) = GetTextToCharNew(e, nC, ControlChars.Cr)
                    Next
                    ' Progress moves on by one per stage, after all of that stage's spring lines
                    ' are read.
                    PVAL = PVAL + 1
                    UpdateProgressBar(PG, PVAL)
                    PG.Refresh()
                Next
            Catch ex As Exception
                ' On any exception inside the Try, one more line is read and discarded. Values
                ' already stored in MyW before the failure are kept.
                ReadFileLineAndResetN(e, nFILE, nC)
                ST = GetTextToCharNew(e, nC, ControlChars.Cr)
                ' Progress moves on by one plus nST in a single step, in place of the per-stage
                ' steps that were not taken.
                PVAL = PVAL + (1 + nST)
                UpdateProgressBar(PG, PVAL)
                PG.Refresh()
            End Try

        End Sub


    End Class

End Module
End Namespace
