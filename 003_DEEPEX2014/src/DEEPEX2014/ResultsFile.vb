' Restores wall-element shear checks and force envelopes from a delimited text results file, and
' writes and reads the wale-beam results block. The readers share one cursor:
' ReadFileLineAndResetN loads the next line into e, and GetTextToCharNew takes the next field from
' position nC up to delimiter D, or up to vbCr for the last field. Fields carry no names, so they
' must be read in exactly the order they were written. Each array's upper bound is the count read
' before its rows, so count N gives N+1 rows.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile

#Region "SHEAR REQUIREMENTS AT EACH HEIGHT FOR THE WALL ELEMENT"
        ''' <summary>
        ''' Fills the shear-check arrays for one wall element, with one row per height. For example,
        ''' a count of 3 sizes every array to indices 0..3 and reads four row lines.
        ''' </summary>
        Public Sub ReadWallElementShearRequirements(ByRef W As MOD_WallElements.WallElement, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim i As Integer
            Dim dummy As Integer
            Dim DummyS As String
            ReadFileLineAndResetN(e, nFILE, nC)
            ' The count takes up the whole line. This method has no Try, so a non-numeric count
            ' makes CInt throw to the caller.
            DummyS = GetTextToCharNew(e, nC, vbCr)
            dummy = CInt(DummyS)
            ' Two lines are consumed here without being parsed before the rows begin.
            ReadFileLineAndResetN(e, nFILE, nC)
            ReadFileLineAndResetN(e, nFILE, nC)
            ' ReDim without Preserve clears any values the element already held.
            ReDim W.Shear_ReinforcementIsChecked(dummy)
            ReDim W.Shear_MaxSpaceV(dummy)
            ReDim W.Shear_MinSpaceV(dummy)
            ReDim W.Shear_MeetsSpacing(dummy)
            ReDim W.Shear_MeetsMinSize(dummy)
            ReDim W.Shear_MinSize(dummy)
            ReDim W.Shear_MinShearAreaCode(dummy)
            ReDim W.Shear_ShearAreaProvided(dummy)
            ReDim W.Shear_MeetsMinArea(dummy)
            For i = 0 To dummy
                ReadFileLineAndResetN(e, nFILE, nC)
                ' Each row holds eight fields in this order: checked flag, min-area value, code
                ' minimum area, max spacing, min spacing, spacing flag, min size and size flag.
                W.Shear_ReinforcementIsChecked(i) = CBool(GetTextToCharNew(e, nC, D))
                W.Shear_MeetsMinArea(i) = CDbl(GetTextToCharNew(e, nC, D))
                W.Shear_MinShearAreaCode(i) = CDbl(GetTextToCharNew(e, nC, D))
                W.Shear_MaxSpaceV(i) = CDbl(GetTextToCharNew(e, nC, D))
                W.Shear_MinSpaceV(i) = CDbl(GetTextToCharNew(e, nC, D))
                W.Shear_MeetsSpacing(i) = CBool(GetTextToCharNew(e, nC, D))
                W.Shear_MinSize(i) = CDbl(GetTextToCharNew(e, nC, D))
                W.Shear_MeetsMinSize(i) = CBool(GetTextToCharNew(e, nC, vbCr))
            Next i
        End Sub
#End Region
#Region "BEAM ELEMENT ENVELOPE RESULTS"
        ''' <summary>
        ''' Reads one label line and then an element count, so the header spans three lines before
        ''' the rows. A parse failure anywhere in the Try jumps to the Catch, which consumes one
        ''' more line and returns. Arrays that were already resized then stay partly filled.
        ''' </summary>
        Public Sub ReadWallElementEnvelopeResultsToText(ByRef MyW As MOD_WallElements.WallElement, ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            Dim i As Integer
            Dim Dummy As Integer
            Dim DummyS As String
            ReadFileLineAndResetN(e, nFILE, nC)
            DummyS = GetTextToCharNew(e, nC, vbCr)
            Try
                ReadFileLineAndResetN(e, nFILE, nC)
                Dummy = CInt(GetTextToCharNew(e, nC, vbCr))
                ' A negative count is rejected before any ReDim, so the element keeps its earlier
                ' arrays. For example, a count of -1 goes to the Catch, which skips one line.
                If Dummy < 0 Then Throw New System.Exception
                ReadFileLineAndResetN(e, nFILE, nC)
                DummyS = GetTextToCharNew(e, nC, vbCr)
                ReDim MyW.EL(Dummy)
                ReDim MyW.MenvN(Dummy)
                ReDim MyW.MenvP(Dummy)
                ReDim MyW.MenvNglobal(Dummy)
                ReDim MyW.MenvPglobal(Dummy)
                ReDim MyW.VIenvN(Dummy)
                ReDim MyW.VJenvN(Dummy)
                ReDim MyW.VIenvP(Dummy)
                ReDim MyW.VJenvP(Dummy)
                ReDim MyW.VIenvGlobalN(Dummy)
                ReDim MyW.VJenvGlobalN(Dummy)
                ReDim MyW.VIenvGlobalP(Dummy)
                ReDim MyW.VJenvGlobalP(Dummy)


                ' Every row has 13 fields: EL, then the local and global moment envelopes, then
                ' the I-end and J-end shear envelopes, local first and then global.
                For i = 0 To Dummy
                    ReadFileLineAndResetN(e, nFILE, nC)
                    MyW.EL(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.MenvN(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.MenvP(i) = CDbl(GetTextToCharNew(e, nC, D))

                    MyW.MenvNglobal(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.MenvPglobal(i) = CDbl(GetTextToCharNew(e, nC, D))

                    MyW.VIenvN(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.VJenvN(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.VIenvP(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.VJenvP(i) = CDbl(GetTextToCharNew(e, nC, D))


                    MyW.VIenvGlobalN(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.VJenvGlobalN(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.VIenvGlobalP(i) = CDbl(GetTextToCharNew(e, nC, D))
                    MyW.VJenvGlobalP(i) = CDbl(GetTextToCharNew(e, nC, vbCr))
                Next i
                ' One line between the rows and the summary is discarded. The next line holds 20
                ' summary values, and only the last one ends at vbCr.
                ReadFileLineAndResetN(e, nFILE, nC)
                DummyS = GetTextToCharNew(e, nC, vbCr)
                ReadFileLineAndResetN(e, nFILE, nC)
                MyW.MmaxN = CDbl(GetTextToCharNew(e, nC, D))
                MyW.MmaxP = CDbl(GetTextToCharNew(e, nC, D))

                MyW.MmaxNglobal = CDbl(GetTextToCharNew(e, nC, D))
                MyW.MmaxPglobal = CDbl(GetTextToCharNew(e, nC, D))

                MyW.McapCritL = CDbl(GetTextToCharNew(e, nC, D))
                MyW.McapCritR = CDbl(GetTextToCharNew(e, nC, D))
                MyW.VmaxN = CDbl(GetTextToCharNew(e, nC, D))
                MyW.VmaxP = CDbl(GetTextToCharNew(e, nC, D))
                MyW.VmaxGlobal = CDbl(GetTextToCharNew(e, nC, D))
                MyW.VminGlobal = CDbl(GetTextToCharNew(e, nC, D))
                MyW.VcapCritL = CDbl(GetTextToCharNew(e, nC, D))
                MyW.VcapCritR = CDbl(GetTextToCharNew(e, nC, D))

                MyW.STRmax = CDbl(GetTextToCharNew(e, nC, D))
                MyW.STRmaxM = CDbl(GetTextToCharNew(e, nC, D))
                MyW.STRmaxV = CDbl(GetTextToCharNew(e, nC, D))

                MyW.HoopMaxALL = CDbl(GetTextToCharNew(e, nC, D))
                MyW.HoopMinALL = CDbl(GetTextToCharNew(e, nC, D))

                ' The last three summary values are parsed as integers, so text holding a decimal
                ' makes CInt throw into the Catch.
                MyW.i_STRmax = CInt(GetTextToCharNew(e, nC, D))
                MyW.i_STRmaxM = CInt(GetTextToCharNew(e, nC, D))
                MyW.i_STRmaxV = CInt(GetTextToCharNew(e, nC, vbCr))
            Catch ex As System.Exception
                ' Consumes one line, so later reads start past it, whatever point the failure
                ' happened at.
                ReadFileLineAndResetN(e, nFILE, nC)
                DummyS = GetTextToCharNew(e, nC, vbCr)
            End Try
        End Sub
#End Region

        ''' <summary>
        ''' The whole block is built in Message by WriteWalebeamResults, then the end marker is
        ''' appended and everything goes out in one PrintLine.
        ''' </summary>
        Public Sub WriteWaleBeam_Results(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyVER As Double, ByRef D As String, ByRef Pg As ProgressBar, ByRef PVAL As Integer, ByRef nFile As Integer, ByRef wls As List(Of WaleSection))
            Dim Message As String
            Message = ""
            WriteWalebeamResults(DS.WaleBeams, Message, MyVER, D, DS, wls)
            Message += "END WALE BEAM RESULTS"
            PrintLine(nFile, Message)
        End Sub

        ''' <summary>
        ''' Mirrors the writer: after ReadwalebeamResults, one more line is consumed to match the
        ''' END WALE BEAM RESULTS marker.
        ''' </summary>
        Public Sub ReadWaleBeam_Results(ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer)
            Dim DummyS As String
            ReadwalebeamResults(DS.WaleBeams, nC, e, MyVER, D, nFILE)
            ReadFileLineAndResetN(e, nFILE, nC)
            DummyS = GetTextToCharNew(e, nC, vbCr)
            ' Resetting nC leaves the cursor at a line start for the next reader.
            nC = 0
        End Sub

    End Class

End Module
End Namespace
