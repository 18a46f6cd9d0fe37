' Reads one wall's analysis results back from a sequential text file, section by section in a
' fixed order. ReadWallResults reads the stage and station counts, sizes the WallResults arrays,
' then passes the shared line buffer E, position nC and file number to each section reader in
' turn, skipping one header line between sections. ReadWallTableResultsToText fills the per-stage,
' per-station arrays, one file line per station. Each reader starts on the line where the previous
' one stopped, so the call order cannot change. Both methods advance the caller's progress counter
' PVAL.
Option Strict Off
Option Explicit On
Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile

        ''' <summary>
        ''' Every argument is ByRef, so E, nC and PVAL carry forward from one section reader to the
        ''' next; this method itself adds three to PVAL, and the table and spring readers add more.
        ''' </summary>
        Public Sub ReadWallResults(ByRef MyW As MOD_WallResults.WallResults, ByRef nC As Integer, ByRef E As String, ByRef MyVER As Double, ByRef D As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer, ByRef Windex As Integer)


            Dim nTA, nST As Integer
            Dim nC0 As String
            '---------------------------
            'read the wall envelope Design Results from Text
            '---------------------------
            ReadFileLineAndResetN(E, nFILE, nC)

            'READ Wall Results
            nST = GetTextToCharNew(E, nC, D)
            ' The count line holds nST before the delimiter D and nTA after it, which is the
            ' reverse of the order ReadWallTableResultsToText uses for its own count line.
            nTA = GetTextToCharNew(E, nC, Chr(13))
            ' A negative count ends the read with nothing sized or filled, and the file is left
            ' just past the count line.
            If nST < 0 Or nTA < 0 Then Exit Sub

            MyW.RedimWallResults(nTA, nST)

            Call ReadWallEnvelopeResultsToText(MyW, nC, E, MyVER, D, nFILE)

            PVAL = PVAL + 1
            Call UpdateProgressBar(PG, PVAL)
            PG.Refresh()
            ' Loads the header line that separates sections; the text parsed into nC0 below is
            ' discarded.
            ReadFileLineAndResetN(E, nFILE, nC)

            nC0 = GetTextToCharNew(E, nC, Chr(13))

            '---------------------------
            'read the wall shear requirements from Text
            '---------------------------
            Call ReadWallShearRequirements(MyW, nC, E, MyVER, D, nFILE)

            PVAL = PVAL + 1
            Call UpdateProgressBar(PG, PVAL)
            PG.Refresh()

            '---------------------------
            'read the wall envelope Summary table of results text
            '---------------------------
            ReadFileLineAndResetN(E, nFILE, nC)

            nC0 = GetTextToCharNew(E, nC, Chr(13))

            Call ReadWallTableSummaryItems(MyW, nC, E, MyVER, D, nFILE)

            PVAL = PVAL + 1
            Call UpdateProgressBar(PG, PVAL)
            PG.Refresh()

            '---------------------------
            'read the wall  Design Results from Text
            '---------------------------
            ReadFileLineAndResetN(E, nFILE, nC)

            nC0 = GetTextToCharNew(E, nC, Chr(13))

            Call ReadWallTableResultsToText(MyW, nC, E, MyVER, D, PG, PVAL, nFILE)

            '------------------------
            'Read the Soil spring constants from text
            ReadFileLineAndResetN(E, nFILE, nC)

            nC0 = GetTextToCharNew(E, nC, Chr(13))

            Call ReadWallSoilSpringResultsToText(MyW, nC, E, MyVER, D, PG, PVAL, nFILE)

            ' Consumes one trailing line after the spring section, so the next reader starts on a
            ' fresh line.
            ReadFileLineAndResetN(E, nFILE, nC)
            nC0 = GetTextToCharNew(E, nC, Chr(13))

        End Sub

        ''' <summary>
        ''' Expects a header line, a count line (nTA then nST), a flag line, then for each of nTA+1
        ''' stages three header lines followed by nST+1 data lines; for example, nTA=2 and nST=3
        ''' give 3×(3+4)=21 lines after the flag.
        ''' </summary>
        Public Sub ReadWallTableResultsToText(ByRef W As MOD_WallResults.WallResults, ByRef nC As Integer, ByRef E As String, ByRef MyVER As Double, ByRef D As String, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer)

            Dim I, J, nTA, nST As Integer
            Dim nC0 As String
            '---------------------------
            'read the wall table Results from TExt
            '---------------------------
            ReadFileLineAndResetN(E, nFILE, nC)
            nC0 = GetTextToCharNew(E, nC, Chr(13))

            Try
                ReadFileLineAndResetN(E, nFILE, nC)
                nTA = GetTextToCharNew(E, nC, D)
                nST = GetTextToCharNew(E, nC, Chr(13))
                ' Negative counts are routed to the Catch block instead of returning, so the same
                ' recovery read applies.
                If nTA < 0 Or nST < 0 Then Throw New System.Exception
                ReadFileLineAndResetN(E, nFILE, nC)
                nC0 = GetTextToCharNew(E, nC, D)
                ' CBool on the first field of the flag line decides whether each data line carries
                ' an extra dxSlave column; text that CBool cannot convert throws and lands in the
                ' Catch block.
                Dim tempBool As Boolean = CBool(nC0)
                If tempBool Then
                    ' dxSlave is dimensioned station by stage, matching the (I, J) indexing below.
                    ReDim W.dxSlave(nST, nTA)
                Else
                    W.dxSlave = Nothing
                End If
                For J = 0 To nTA

                    ReadFileLineAndResetN(E, nFILE, nC)
                    nC0 = GetTextToCharNew(E, nC, Chr(13))

                    ReadFileLineAndResetN(E, nFILE, nC)
                    nC0 = GetTextToCharNew(E, nC, Chr(13))

                    ReadFileLineAndResetN(E, nFILE, nC)
                    nC0 = GetTextToCharNew(E, nC, Chr(13))

                    For I = 0 To nST
                        ReadFileLineAndResetN(E, nFILE, nC)
                        ' The first field of each data line is skipped.
                        nC0 = GetTextToCharNew(E, nC, D)
                        ' Fields must be read in exactly this order, because an added or removed
                        ' read shifts every later value into the wrong array; the optional dxSlave
                        ' field sits between dx and P.
                        W.RES.M(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.VI(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.VJ(I, J) = GetTextToCharNew(E, nC, D)
                        W.dx(I, J) = GetTextToCharNew(E, nC, D)
                        If tempBool Then
                            W.dxSlave(I, J) = GetTextToCharNew(E, nC, D)
                        End If
                        W.RES.P(I, J) = GetTextToCharNew(E, nC, D)
                        W.HTL(I, J) = GetTextToCharNew(E, nC, D)
                        W.HTR(I, J) = GetTextToCharNew(E, nC, D)
                        W.WpresL(I, J) = GetTextToCharNew(E, nC, D)
                        W.WpresR(I, J) = GetTextToCharNew(E, nC, D)
                        W.Wnet(I, J) = GetTextToCharNew(E, nC, D)
                        W.iHydL(I, J) = GetTextToCharNew(E, nC, D)
                        W.iHydR(I, J) = GetTextToCharNew(E, nC, D)
                        W.TpresI(I, J) = GetTextToCharNew(E, nC, D)
                        W.TpresJ(I, J) = GetTextToCharNew(E, nC, D)
                        ' WpresL and WpresR are read again here, and these later values are the
                        ' ones kept.
                        W.WpresL(I, J) = GetTextToCharNew(E, nC, D)
                        W.WpresR(I, J) = GetTextToCharNew(E, nC, D)
                        W.QpresI(I, J) = GetTextToCharNew(E, nC, D)
                        W.QpresJ(I, J) = GetTextToCharNew(E, nC, D)
                        W.SvL(I, J) = GetTextToCharNew(E, nC, D)
                        W.SvR(I, J) = GetTextToCharNew(E, nC, D)
                        W.SvTL(I, J) = GetTextToCharNew(E, nC, D)
                        W.SvTR(I, J) = GetTextToCharNew(E, nC, D)
                        W.EQI(I, J) = GetTextToCharNew(E, nC, D)
                        W.EQJ(I, J) = GetTextToCharNew(E, nC, D)
                        W.EQIw(I, J) = GetTextToCharNew(E, nC, D)
                        W.EQJw(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.MultL(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.MultR(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.VultL(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.VultR(I, J) = GetTextToCharNew(E, nC, D)
                        W.EI(I, J) = GetTextToCharNew(E, nC, D)
                        W.EIeff(I, J) = GetTextToCharNew(E, nC, D)
                        W.an(I, J) = GetTextToCharNew(E, nC, D)
                        W.WI(I, J) = GetTextToCharNew(E, nC, D)
                        W.WJ(I, J) = GetTextToCharNew(E, nC, D)
                        W.WIL(I, J) = GetTextToCharNew(E, nC, D)
                        W.WJL(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.StressCheck(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.StressCheckM(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.StressCheckV(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.FIC(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.HoopI(I, J) = GetTextToCharNew(E, nC, D)
                        W.RES.HoopJ(I, J) = GetTextToCharNew(E, nC, D)
                        ' The last field is ended by Chr(13) rather than D.
                        W.RES.FIS(I, J) = GetTextToCharNew(E, nC, Chr(13))
                    Next
                    ' Adds one progress step per stage.
                    PVAL = PVAL + 1
                    Call UpdateProgressBar(PG, PVAL)
                    PG.Refresh()
                Next
            Catch ex As Exception
                ' Any failure in the Try block leads here; one line is read and discarded, and
                ' PVAL advances by the class field nST plus one rather than by the local count, so
                ' where the file is left depends on how far the loop had got.
                ReadFileLineAndResetN(E, nFILE, nC)
                nC0 = GetTextToCharNew(E, nC, Chr(13))
                PVAL = PVAL + (Me.nST + 1)
                Call UpdateProgressBar(PG, PVAL)
                PG.Refresh()
            End Try
        End Sub


    End Class

End Module
End Namespace
