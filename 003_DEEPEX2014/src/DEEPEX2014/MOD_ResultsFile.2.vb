' Reads two blocks of a wall's results from an open text file into W.RES, one line at a time. Both
' readers share a cursor. ReadFileLineAndResetN loads the next line of file nFILE into e and
' resets nC. Each GetTextToCharNew call then takes the text up to delimiter D, or up to vbCr for a
' line's last field. Each reader consumes a fixed pattern of lines, so the calls must follow the
' file's order. MyVER is passed in but not read here.
Namespace DEEPEX2014
Partial Module MOD_ResultsFile
    Partial Public Class ResultsFile
        Public Sub ReadWallTableSummaryItems(ByRef W As MOD_WallResults.WallResults, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            ' The block's description line is read and discarded.
            ReadFileLineAndResetN(e, nFILE, nC)
            Dim SDescript As String = GetTextToCharNew(e, nC, vbCr)
            Dim numlocations As Integer
            Try
                'Number of locations
                ReadFileLineAndResetN(e, nFILE, nC)
                ' The text is converted to Integer implicitly, so a non-numeric count throws and
                ' lands in the handler below.
                numlocations = GetTextToCharNew(e, nC, vbCr)
                ' A negative count is sent to the same handler as a parse failure.
                If numlocations < 0 Then Throw New Exception
                'Skip the header line
                ReadFileLineAndResetN(e, nFILE, nC)
                SDescript = GetTextToCharNew(e, nC, vbCr)

                Dim l As Integer
                ' Only these four arrays are resized. The other W.RES arrays written in the loop
                ' must already hold at least numlocations + 1 elements, or the loop throws into
                ' the handler.
                ReDim W.RES.MmaxST(numlocations)
                ReDim W.RES.MminST(numlocations)
                ReDim W.RES.VmaxST(numlocations)
                ReDim W.RES.VminST(numlocations)
                ' The bounds are inclusive, so a count of 3 reads four rows, with indices 0 to 3.
                For l = 0 To numlocations
                    ReadFileLineAndResetN(e, nFILE, nC)
                    'Location description
                    SDescript = GetTextToCharNew(e, nC, D)
                    W.RES.iExc(l) = GetTextToCharNew(e, nC, D)
                    W.RES.iSUR(l) = GetTextToCharNew(e, nC, D)
                    W.RES.MmaxST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.MminST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.VmaxST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.VminST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.PmaxST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.PminST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.STRmaxMST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.STRmaxVST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.STRmaxST(l) = GetTextToCharNew(e, nC, D)
                    W.RES.HoopMax(l) = GetTextToCharNew(e, nC, D)
                    W.RES.HoopMin(l) = GetTextToCharNew(e, nC, D)
                    W.RES.HoopMaxSigma(l) = GetTextToCharNew(e, nC, D)
                    W.RES.HoopMinSigma(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagPressure(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagMcap(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagVcap(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagM(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagV(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagFSv(l) = GetTextToCharNew(e, nC, D)
                    W.RES.LagFSm(l) = GetTextToCharNew(e, nC, D)
                    ' This is the row's last field, so it ends at vbCr instead of D.
                    W.RES.LagP(l) = GetTextToCharNew(e, nC, vbCr)
                Next

            Catch ex As Exception
                ' On any failure, one more line is consumed and the error is not passed to the
                ' caller.
                numlocations = -1
                ReadFileLineAndResetN(e, nFILE, nC)
                SDescript = GetTextToCharNew(e, nC, vbCr)

            End Try

        End Sub
        Public Sub ReadWallShearRequirements(ByRef W As MOD_WallResults.WallResults, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            'Shear Reinforcement and check of whether reinforcement is needed
            ReadFileLineAndResetN(e, nFILE, nC)
            Dim WriteOut As String = GetTextToCharNew(e, nC, vbCr)
            ' The two lines before the data row are read and discarded.
            ReadFileLineAndResetN(e, nFILE, nC)
            WriteOut = GetTextToCharNew(e, nC, vbCr)
            ReadFileLineAndResetN(e, nFILE, nC)
            ' The eight values below come in order from a single delimited line.
            W.RES.Shear_ReinforcementIsChecked = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MeetsMinArea = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MinShearAreaCode = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MaxSpaceV = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MinSpaceV = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MeetsSpacing = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MinSize = GetTextToCharNew(e, nC, D)
            W.RES.Shear_MeetsMinSize = GetTextToCharNew(e, nC, vbCr)

        End Sub


    End Class
End Module
End Namespace
