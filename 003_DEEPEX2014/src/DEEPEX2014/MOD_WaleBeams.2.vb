' Reads one wale beam's results table from a file the caller has already opened and positioned,
' and fills the arrays and summary fields of the WaleBeam passed in. ReadFileLineAndResetN brings
' each line into e, and GetTextToCharNew takes fields from e one after another, splitting on D,
' with vbCr ending the last field of a line. e, nC and nFILE are shared ByRef with the caller, so
' the read position carries on after this routine returns. The layout is a skipped title line, a
' row count, a layout type, per-row lines for layouts 0 and 1, and then fixed summary lines.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Paratie
Imports DEEPEX2014.MOD_WaleBeams

Namespace DEEPEX2014
Partial Module MOD_WaleBeams


    'LEGGE SU UN FILE GIÀ APERTO SICCHE' SOTTO ESISTE UN OBJECT/ARRAY DI WALEBEAMS
    '
    Sub ReadWalebeamResultsTable(ByRef MyW As WaleBeam, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)

        ' A holds the last row index, so A+1 row lines are read; TIPO selects which row layout
        ' follows.
        Dim A As Integer, i As Integer
        Dim C As String, TIPO As Integer


        ' Title line; its text goes into C and is not used.
        ReadFileLineAndResetN(e, nFILE, nC)

        C = GetTextToCharNew(e, nC, vbCr)

        ' VECCHIA RIGA DI COMANDO PER STRESS file 
        Try
            'n.Walebeam
            ReadFileLineAndResetN(e, nFILE, nC)
            A = GetTextToCharNew(e, nC, vbCr)
            ' A negative count goes straight to the Catch, so ResetResults is not called and no
            ' rows are read.
            If A < 0 Then Throw New System.Exception

            'TIPO DI STRESS STEPs
            ReadFileLineAndResetN(e, nFILE, nC)
            TIPO = GetTextToCharNew(e, nC, vbCr)
            ' ResetResults is called with A before any row value is stored.
            MyW.ResetResults(A)

            ' A TIPO other than 0 or 1 matches no case, so no row lines are read and parsing goes
            ' on at the summary lines after End Select.
            Select Case TIPO


                Case 0   ' MODELLO BEAM...le cartelle si copiano sulle precedenti senza shift a sx
                    'SOIL UPPER and LOWER REACTION


                    ReadFileLineAndResetN(e, nFILE, nC)
                    ' Two header lines come before the rows and are skipped.
                    C = GetTextToCharNew(e, nC, vbCr)

                    ReadFileLineAndResetN(e, nFILE, nC)
                    C = GetTextToCharNew(e, nC, vbCr)


                    'valori su ogni RIGA
                    For i = 0 To A


                        ' Each row is one line; for A = 2, three lines are read, for indices 0, 1
                        ' and 2.
                        ReadFileLineAndResetN(e, nFILE, nC)

                        ' The first field of each row goes into C and is dropped, so stored values
                        ' start from the second field.
                        C = GetTextToCharNew(e, nC, D)
                        MyW.P(i) = GetTextToCharNew(e, nC, D)
                        MyW.Mxx(i) = GetTextToCharNew(e, nC, D)
                        MyW.MxLLsup(i) = GetTextToCharNew(e, nC, D)
                        MyW.Myy(i) = GetTextToCharNew(e, nC, D)
                        MyW.MyLLsup(i) = GetTextToCharNew(e, nC, D)
                        MyW.Vxx(i) = GetTextToCharNew(e, nC, D)
                        MyW.Vyy(i) = GetTextToCharNew(e, nC, D)

                        'soil
                        MyW.PULT(i) = GetTextToCharNew(e, nC, D)
                        MyW.MxULT(i) = GetTextToCharNew(e, nC, D)
                        MyW.MyULT(i) = GetTextToCharNew(e, nC, D)

                        'stress  C in CASO E' FRA  '''''''maxx.asz e y asz & Vtot nel senso che VALUTA il modulo dei due
                        MyW.StressCheck(i) = GetTextToCharNew(e, nC, D)
                        MyW.StressCheckM(i) = GetTextToCharNew(e, nC, D)
                        ' The last field on the row is read up to vbCr, not D.
                        MyW.StressCheckV(i) = GetTextToCharNew(e, nC, vbCr)

                    Next


                Case 1   ' MODELLO SHELL da leggere + volte 


                    'SOIL UPPER and LOWER REACTION

                    ReadFileLineAndResetN(e, nFILE, nC)
                    C = GetTextToCharNew(e, nC, vbCr)
                    ReadFileLineAndResetN(e, nFILE, nC)
                    C = GetTextToCharNew(e, nC, vbCr)


                    'valori su ogni RIGA
                    For i = 0 To A


                        ' Same one-line-per-row scheme as case 0, with a longer field list between
                        ' the loads and the stress checks.
                        ReadFileLineAndResetN(e, nFILE, nC)

                        C = GetTextToCharNew(e, nC, D)
                        MyW.P(i) = GetTextToCharNew(e, nC, D)
                        MyW.Mxx(i) = GetTextToCharNew(e, nC, D)
                        MyW.MxLLsup(i) = GetTextToCharNew(e, nC, D)
                        MyW.Myy(i) = GetTextToCharNew(e, nC, D)
                        MyW.MyLLsup(i) = GetTextToCharNew(e, nC, D)
                        MyW.Vxx(i) = GetTextToCharNew(e, nC, D)
                        MyW.Vyy(i) = GetTextToCharNew(e, nC, D)


                        'soil
                        MyW.PULT(i) = GetTextToCharNew(e, nC, D)
                        MyW.PULT(i) = GetTextToCharNew(e, nC, D)

                        'ALL
                        MyW.MxALL(i) = GetTextToCharNew(e, nC, D)
                        MyW.MxALL(i) = GetTextToCharNew(e, nC, D)
                        MyW.MxALL(i) = GetTextToCharNew(e, nC, D)
                        MyW.MxALL(i) = GetTextToCharNew(e, nC, D)
                        MyW.VxULT(i) = GetTextToCharNew(e, nC, D)
                        MyW.VxULT(i) = GetTextToCharNew(e, nC, D)
                        MyW.MyFS(i) = GetTextToCharNew(e, nC, D)
                        MyW.MyFS(i) = GetTextToCharNew(e, nC, D)


                        'stress  C in CASO E' FRA  '''''''maxx.asz e y asz & Vtot nel senso che VALUTA il modulo dei due
                        MyW.StressCheck(i) = GetTextToCharNew(e, nC, D)
                        MyW.StressCheckM(i) = GetTextToCharNew(e, nC, D)
                        MyW.StressCheckV(i) = GetTextToCharNew(e, nC, vbCr)

                    Next

                    ' After its rows, this layout has one line to skip and then a line with
                    ' unbraced length and the three maximum stress checks.
                    ReadFileLineAndResetN(e, nFILE, nC)
                    C = GetTextToCharNew(e, nC, vbCr)

                    ReadFileLineAndResetN(e, nFILE, nC)
                    MyW.LunbracedY = GetTextToCharNew(e, nC, D)
                    MyW.StressCheckmax = GetTextToCharNew(e, nC, D)
                    MyW.StressCheckMmax = GetTextToCharNew(e, nC, D)
                    MyW.StressCheckVmax = GetTextToCharNew(e, nC, vbCr)


            End Select

            ReadFileLineAndResetN(e, nFILE, nC)
            C = GetTextToCharNew(e, nC, vbCr)

            ' This runs for every layout.
            ReadFileLineAndResetN(e, nFILE, nC)
            C = GetTextToCharNew(e, nC, vbCr)
            ' The whole line was just read into C up to vbCr; resetting nC to 0 rewinds to its
            ' start so the same line is parsed again field by field.
            nC = 0
            MyW.LunbracedY = GetTextToCharNew(e, nC, D)
            MyW.StressCheckmax = GetTextToCharNew(e, nC, D)
            MyW.StressCheckMmax = GetTextToCharNew(e, nC, D)
            MyW.StressCheckVmax = GetTextToCharNew(e, nC, vbCr)

            'valori max e posizione
            ReadFileLineAndResetN(e, nFILE, nC)
            C = GetTextToCharNew(e, nC, vbCr)
            nC = 0
            ' Positional fields: the stress-check index comes first, then the maxima of moments,
            ' shears and P.
            MyW.iSTmaxCHK = GetTextToCharNew(e, nC, D)
            MyW.MxxMax = GetTextToCharNew(e, nC, D)
            MyW.MyyMax = GetTextToCharNew(e, nC, D)
            MyW.VxxMax = GetTextToCharNew(e, nC, D)
            MyW.VyyMax = GetTextToCharNew(e, nC, D)
            MyW.Pmax = GetTextToCharNew(e, nC, vbCr)

            'valori max e posizione global
            ReadFileLineAndResetN(e, nFILE, nC)
            C = GetTextToCharNew(e, nC, vbCr)
            nC = 0
            ' Global maxima line, read with the same rewind pattern.
            MyW.MxxMaxGlobal = GetTextToCharNew(e, nC, D)
            MyW.MyyMaxGlobal = GetTextToCharNew(e, nC, D)
            MyW.VxxMaxGlobal = GetTextToCharNew(e, nC, D)
            MyW.VyyMaxGlobal = GetTextToCharNew(e, nC, D)
            MyW.PmaxGlobal = GetTextToCharNew(e, nC, vbCr)

            'valori verifica
            ReadFileLineAndResetN(e, nFILE, nC)
            C = GetTextToCharNew(e, nC, vbCr)
            nC = 0
            MyW.StressCheckmaxGlobal = GetTextToCharNew(e, nC, D)
            MyW.StressCheckMmaxGlobal = GetTextToCharNew(e, nC, D)
            MyW.StressCheckVmaxGlobal = GetTextToCharNew(e, nC, vbCr)

        Catch ex As Exception

            ' Any exception from the count check or from reading or converting a field lands here;
            ' A is local, and MyW keeps whatever was stored before the failure.
            A = -1

            ' One more line is consumed, so the file moves on one line from where parsing stopped.
            ReadFileLineAndResetN(e, nFILE, nC)
            C = GetTextToCharNew(e, nC, vbCr)

        End Try


    End Sub

End Module
End Namespace
