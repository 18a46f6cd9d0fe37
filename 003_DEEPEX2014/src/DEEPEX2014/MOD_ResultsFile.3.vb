' Reads the wall envelope section of a delimited text results file into a WallResults structure.
' ReadFileLineAndResetN loads the next file line into e and resets the cursor nC, and
' GetTextToCharNew then takes fields from e up to the delimiter D or a carriage return. The
' section is laid out as a title line, an element count, a column header, one row per element, a
' summary header and one summary row. A negative count, or any exception inside the Try, sends
' control to the catch, which reads one further line before returning.
Imports DEEPEX2014.MOD_UsersAndGroups

Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile

        ''' <summary>
        ''' e, nC and nFILE are the shared read position, passed ByRef so the caller continues from
        ''' wherever this method stops.
        ''' </summary>
        Public Sub ReadWallEnvelopeResultsToText(ByRef MyW As WallResults, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim i As Integer
            Dim nEL As Integer
            Dim dum As String

            ' ***************************************************************************************************
            ' ********************** WALL ENVELOPE RESULTS ( 21 ) ***********************************************
            ' ***************************************************************************************************
            ReadFileLineAndResetN(e, nFILE, nC)
            ' The section title line is read and discarded.
            dum = GetTextToCharNew(e, nC, ControlChars.Cr)

            Try

                ReadFileLineAndResetN(e, nFILE, nC)
                ' nEL is an upper bound, not a count: nEL = 2 gives rows 0, 1 and 2. Non-numeric
                ' text makes CInt throw, which is handled the same way as a negative value.
                nEL = CInt(GetTextToCharNew(e, nC, ControlChars.Cr))
                'IF nEL IS NEGATIVE MEANS NO WALL SEGMENTS ARE PRESENT: GOTO NEXT SHEET!
                If nEL < 0 Then Throw New Exception

                ' Column header line, discarded.
                ReadFileLineAndResetN(e, nFILE, nC)
                dum = GetTextToCharNew(e, nC, ControlChars.Cr)

                ' ReDim without Preserve discards earlier contents, giving each array nEL + 1
                ' slots. MenvN, MenvP, Mcrack, nPoissonI, nPoissonJ, BL and BR are not resized
                ' here, so they must already hold at least nEL + 1 entries. Otherwise an index
                ' error lands in the catch.
                ReDim MyW.RES.EL(nEL)
                ReDim MyW.RES.MenvNglobal(nEL)
                ReDim MyW.RES.MenvPglobal(nEL)
                ReDim MyW.RES.VIenvN(nEL)
                ReDim MyW.RES.VJenvN(nEL)
                ReDim MyW.RES.VIenvP(nEL)
                ReDim MyW.RES.VJenvP(nEL)
                ReDim MyW.RES.VIenvGlobalN(nEL)
                ReDim MyW.RES.VJenvGlobalN(nEL)
                ReDim MyW.RES.VIenvGlobalP(nEL)
                ReDim MyW.RES.VJenvGlobalP(nEL)
                ReDim MyW.DXenvN(nEL)
                ReDim MyW.DXenvP(nEL)
                ReDim MyW.DXenvNglobal(nEL)
                ReDim MyW.DXenvPglobal(nEL)

                ' Each element occupies exactly one line, with its fields in this fixed order. The
                ' string results are converted implicitly to each field's type.
                For i = 0 To nEL
                    ReadFileLineAndResetN(e, nFILE, nC)
                    MyW.RES.EL(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.MenvN(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.MenvP(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.MenvNglobal(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.MenvPglobal(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.Mcrack(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VIenvN(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VJenvN(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VIenvP(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VJenvP(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VIenvGlobalN(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VJenvGlobalN(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VIenvGlobalP(i) = GetTextToCharNew(e, nC, D)
                    MyW.RES.VJenvGlobalP(i) = GetTextToCharNew(e, nC, D)
                    MyW.DXenvN(i) = GetTextToCharNew(e, nC, D)
                    MyW.DXenvP(i) = GetTextToCharNew(e, nC, D)
                    MyW.DXenvNglobal(i) = GetTextToCharNew(e, nC, D)
                    MyW.DXenvPglobal(i) = GetTextToCharNew(e, nC, D)
                    MyW.nPoissonI(i) = GetTextToCharNew(e, nC, D)
                    MyW.nPoissonJ(i) = GetTextToCharNew(e, nC, D)
                    MyW.BL(i) = GetTextToCharNew(e, nC, D)
                    ' The last field on a row ends at the carriage return rather than at D.
                    MyW.BR(i) = GetTextToCharNew(e, nC, ControlChars.Cr)

                Next i

                ' A header line separates the element rows from the single summary row.
                ReadFileLineAndResetN(e, nFILE, nC)
                dum = GetTextToCharNew(e, nC, ControlChars.Cr)
                ReadFileLineAndResetN(e, nFILE, nC)
                ' All summary maxima, capacities, hoop values and indices below are read from this
                ' one line.
                MyW.RES.MmaxN = GetTextToCharNew(e, nC, D)
                MyW.RES.MmaxP = GetTextToCharNew(e, nC, D)
                MyW.RES.MmaxNglobal = GetTextToCharNew(e, nC, D)
                MyW.RES.MmaxPglobal = GetTextToCharNew(e, nC, D)
                MyW.RES.McapCritL = GetTextToCharNew(e, nC, D)
                MyW.RES.McapCritR = GetTextToCharNew(e, nC, D)

                MyW.RES.VmaxN = GetTextToCharNew(e, nC, D)
                MyW.RES.VmaxP = GetTextToCharNew(e, nC, D)
                MyW.RES.VmaxGlobal = GetTextToCharNew(e, nC, D)
                MyW.RES.VminGlobal = GetTextToCharNew(e, nC, D)
                MyW.RES.VcapCritL = GetTextToCharNew(e, nC, D)
                MyW.RES.VcapCritR = GetTextToCharNew(e, nC, D)
                MyW.RES.STRmax = GetTextToCharNew(e, nC, D)
                MyW.RES.STRmaxM = GetTextToCharNew(e, nC, D)
                MyW.RES.STRmaxV = GetTextToCharNew(e, nC, D)
                MyW.RES.HoopMaxALL = GetTextToCharNew(e, nC, D)
                MyW.RES.HoopMinAll = GetTextToCharNew(e, nC, D)
                MyW.RES.HoopMaxSigmaALL = GetTextToCharNew(e, nC, D)
                MyW.RES.HoopMinSigmaAll = GetTextToCharNew(e, nC, D)

                ' These index values are read as text and converted to the field types in the same
                ' way.
                MyW.RES.i_STRmax = GetTextToCharNew(e, nC, D)
                MyW.RES.i_STRmaxM = GetTextToCharNew(e, nC, D)
                MyW.RES.i_STRmaxV = GetTextToCharNew(e, nC, ControlChars.Cr)
            Catch ex As Exception
                ' With a negative count, the line after the count is consumed here. After any
                ' other failure, whichever line comes next is consumed instead.
                ReadFileLineAndResetN(e, nFILE, nC)
                dum = GetTextToCharNew(e, nC, ControlChars.Cr)
            End Try

        End Sub


    End Class

End Module
End Namespace
