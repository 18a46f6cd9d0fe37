' Loads slab support results from a text results file, prepares the loaded forces for later use,
' and writes slab section envelopes back out as text. ReadSupportResults reads an upper index and
' passes each support in the list to ReadSupportResultsTable. That method sizes the support's
' arrays through REDIM_Support_Results, skips header lines, and fills one row per entry from
' delimited fields. The readers share the line buffer e, the position nC, the file number nFILE
' and the delimiter D, so each call must consume exactly the lines the layout holds or the next
' reader starts on the wrong line. WriteSlabSectionEnvelopes appends a counted block, bracketed by
' marker lines, to e.
Imports DEEPEX2014.DEEPEX2014.MOD_SectionOutputData.SectionOutputData
Imports DEEPEX2014.MOD_Mapping
Imports DEEPEX2014.MOD_3D_Project
Imports System.Windows.Forms
Imports DeepEx2014_SmartX

Namespace DEEPEX2014

Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile

        '-----------------------------
        'SLAB SUPPORT RESULTS
        '-----------------------------
        Public Sub ReadSupportResultsTable(ByRef MySP As MOD_Supports.Support, ByRef nC As Integer, ByRef e As String,
                                  ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer, ByRef P3 As Project3D_Deep)

            Dim I, ISP As Integer
            Dim W As String

            ' The table opens with a header line; its text goes into W and is not used.
            ReadFileLineAndResetN(e, nFILE, nC)
            W = GetTextToCharNew(e, nC, vbCr)

            Try
                ReadFileLineAndResetN(e, nFILE, nC)
                ' The stored number is the upper array index, not a count: a value of 2 means rows
                ' 0, 1 and 2 follow.
                ISP = CInt(GetTextToCharNew(e, nC, vbCr))

                ' A negative index is treated like any parse failure and sent to the Catch block.
                If ISP < 0 Then Throw New System.Exception

                '-----------------------
                'REDIM ALL THE VARIABLES
                REDIM_Support_Results(ISP, MySP, False, P3.Slabs, P3.GeneralInfo)
                '------------------------

                ReadFileLineAndResetN(e, nFILE, nC)
                ' Two header lines sit between the index line and the first data row.
                W = GetTextToCharNew(e, nC, vbCr)
                ReadFileLineAndResetN(e, nFILE, nC)
                W = GetTextToCharNew(e, nC, vbCr)

                For I = 0 To ISP
                    ReadFileLineAndResetN(e, nFILE, nC)
                    ' Each row starts with a field that is skipped, then the values follow in a
                    ' fixed order separated by D, the last ending at vbCr; this order must match
                    ' the writer field for field.
                    W = GetTextToCharNew(e, nC, D)
                    MySP.MxALL(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MxULT(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MyALL(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MyULT(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.IsFixedatWall(I) = CBool(GetTextToCharNew(e, nC, D))
                    MySP.IsFixedatEnd(I) = CBool(GetTextToCharNew(e, nC, D))
                    MySP.IsActive(I) = CBool(GetTextToCharNew(e, nC, D))

                    MySP.Fx(I) = CDbl(GetTextToCharNew(e, nC, D))
                    ' Fields added in later file versions are read only when MyVER is high enough,
                    ' which keeps older rows aligned: a 9.049 file reads CapGEOcalc but neither
                    ' CapSTRcalc nor Rnormal.
                    If MyVER >= 10.011 Then
                        MySP.Rnormal(I) = CDbl(GetTextToCharNew(e, nC, D))
                    End If

                    MySP.FxST(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.FxEND(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.m(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.Flat(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.FS_ULT(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.FS_GEO(I) = CDbl(GetTextToCharNew(e, nC, D))

                    If MyVER >= 9.048 Then
                        MySP.CapGEOcalc(I) = GetTextToCharNew(e, nC, D)
                    End If
                    If MyVER >= 9.05 Then
                        MySP.CapSTRcalc(I) = GetTextToCharNew(e, nC, D)
                    End If
                    MySP.Pall(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.Pult(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.PallSTR(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.PallGEO(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.PultSTR(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.PultGEO(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.ResultsExist(I) = CBool(GetTextToCharNew(e, nC, D))

                    MySP.StressCheck(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.StressCheckGEO(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.StressCheckSTR(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.wL(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.ML(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MR(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MCFactored(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MLfactored(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MRfactored(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.MxULTtop(I) = CDbl(GetTextToCharNew(e, nC, D))

                    MySP.VL(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.VR(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.VLfactored(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.VRfactored(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.VultL(I) = CDbl(GetTextToCharNew(e, nC, D))
                    MySP.VultR(I) = CDbl(GetTextToCharNew(e, nC, vbCr))

                Next I

                ' One header line separates the rows from the single summary line of maxima and
                ' minima.
                ReadFileLineAndResetN(e, nFILE, nC)
                W = GetTextToCharNew(e, nC, vbCr)

                ReadFileLineAndResetN(e, nFILE, nC)
                MySP.StressCheckMax = CDbl(GetTextToCharNew(e, nC, D))
                MySP.StressCheckMaxGEO = CDbl(GetTextToCharNew(e, nC, D))
                MySP.StressCheckMaxSTR = CDbl(GetTextToCharNew(e, nC, D))
                MySP.StressCheckMaxGlobal = CDbl(GetTextToCharNew(e, nC, D))
                MySP.StressCheckMaxGEOGlobal = CDbl(GetTextToCharNew(e, nC, D))
                MySP.StressCheckMaxSTRGlobal = CDbl(GetTextToCharNew(e, nC, D))

                MySP.Rmax = CDbl(GetTextToCharNew(e, nC, D))
                MySP.Rmin = CDbl(GetTextToCharNew(e, nC, D))
                MySP.RmaxGlobal = CDbl(GetTextToCharNew(e, nC, D))
                MySP.RminGlobal = CDbl(GetTextToCharNew(e, nC, vbCr))

                'Base Slab Results
                MySP.BaseSlabResults = New MOD_BaseSlabResults.BaseSlabResults()
                ' Base slab results follow straight after, read from the same buffer, position and
                ' file.
                MySP.BaseSlabResults.FromString(e, nC, nFILE)


            Catch ex As System.Exception

                ' Any parse error stops here without reaching the caller: the index is set to -1
                ' and one further line is consumed.
                ISP = -1
                ReadFileLineAndResetN(e, nFILE, nC)
                W = GetTextToCharNew(e, nC, vbCr)

            End Try


        End Sub

        ''' <summary>
        ''' An index of 1 reads tables into MySP(0) and MySP(1), so the list must already hold at
        ''' least index + 1 supports.
        ''' </summary>
        Public Sub ReadSupportResults(ByRef MySP As List(Of MOD_Supports.Support), ByRef nC As Integer, ByRef e As String,
                                      ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer, ByRef P3 As Project3D_Deep)

            Dim I, ISP As Integer
            Dim W As String

            ReadFileLineAndResetN(e, nFILE, nC)
            W = GetTextToCharNew(e, nC, vbCr)

            ReadFileLineAndResetN(e, nFILE, nC)
            ISP = CInt(GetTextToCharNew(e, nC, vbCr))

            ' A negative index means no support tables follow, and nothing further is read.
            If ISP < 0 Then Exit Sub


            For I = 0 To ISP

                ReadSupportResultsTable(MySP(I), nC, e, MyVER, D, nFILE, P3)

            Next I

        End Sub

        Public Sub PassSupportsFxSTFxEnd(ByRef MySP As List(Of MOD_Supports.Support))

            For Each sp In MySP
                Try

                    ' Runs over each support's own Fx bounds; if Fx is Nothing or a target array
                    ' is shorter, the exception ends the copy for that support only and the outer
                    ' loop goes on.
                    For K As Integer = 0 To sp.Fx.GetUpperBound(0)
                        sp.FxBasic(K) = sp.Fx(K)
                        sp.FxST(K) = sp.Fx(K)
                        ' Example: Fx(0) = 12.5 with WallIndex 1 and WallIndexEnd 3 gives FxEND(0)
                        ' = -12.5; when WallIndexEnd is -1 or equals WallIndex, FxEND keeps its
                        ' value.
                        If sp.WallIndexEnd >= 0 And Not sp.WallIndex = sp.WallIndexEnd Then sp.FxEND(K) = -sp.Fx(K)
                    Next

                Catch ex As System.Exception


                End Try
            Next

        End Sub

        '-----------------------------
        'SLAB SECTION RESULTS
        '-----------------------------
        Public Sub WriteSlabSectionEnvelopes(ByRef SL() As MOD_ConcreteSections.ConcreteSection, ByRef e As String, ByRef d As String, ByRef MyVER As Double)

            Dim K, nSlabSect As Integer

            Try
                ' GetUpperBound throws on a Nothing array, and that case becomes -1 so the block
                ' is still written with no sections; an empty array also yields -1.
                nSlabSect = SL.GetUpperBound(0)
            Catch ex As System.Exception
                nSlabSect = -1

            End Try

            e = e & "* SLAB SECTION COMBINED ENVELOPES, IF CALCULATED" & vbCrLf
            ' As in the readers, the upper index is written rather than a count: three sections
            ' write 2.
            e = e & nSlabSect & vbCrLf
            For K = 0 To nSlabSect
                WriteSlabEnvelope(SL(K), K, e, d, MyVER)
            Next

            ' The closing marker and the lone asterisk line end the block.
            e = e & "* END SLAB SECTION COMBINED ENVELOPE RESULTS" & vbCrLf
            e = e & "*" & vbCrLf

        End Sub

    End Class


End Module
End Namespace
