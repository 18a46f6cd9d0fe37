' Sides a load applies to, named by the PARATIE writer and held by no file; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    Public Enum AppliedToSide
        UPPER
        BOTH
        LOWER
    End Enum
End Module
End Namespace
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' The file form of PAR_ToPARAM_upTo8: reads rows from the open file nFILE, each with up to
    ''' nPARAM numbers separated by spaces, until a line that is exactly "\END". PAR1 takes the
    ''' first column; a further column is kept only where its Redim flag is set, and the flagged
    ''' arrays are sized to the rows read (one element when the table is empty).
    ''' A wall with user beams is written to the solver as one beam per user beam (Wall_0,
    ''' Wall_1, ..., PAR_GENERATE_USERBEAMS), each with its own result table. With ReadUserBeams
    ''' the tables of the further nUserBeams beams (UserBeams' upper bound) are read on after the
    ''' first one and appended, so the arrays hold the whole wall from top to bottom; before each
    ''' of them the block's header lines are passed over, up to nHeaderLines of them or to the
    ''' line "\START" that opens the rows.
    ''' </summary>
    Public Sub PAR_ToPARAM_upTo8_NEW(ByRef PAR1() As Double, ByRef PAR2() As Double, ByRef PAR3() As Double, ByRef PAR4() As Double, ByRef PAR5() As Double, ByRef PAR6() As Double, ByRef PAR7() As Double, ByRef PAR8() As Double, ByVal Redim1 As Boolean, ByVal Redim2 As Boolean, ByVal Redim3 As Boolean, ByVal Redim4 As Boolean, ByVal Redim5 As Boolean, ByVal Redim6 As Boolean, ByVal Redim7 As Boolean, ByVal Redim8 As Boolean, ByVal nPARAM As Integer, ByRef nFILE As Integer, Optional ByVal ReadUserBeams As Boolean = False, Optional ByVal nUserBeams As Integer = 0, Optional ByVal nHeaderLines As Integer = 0)
        Dim P()() As Double = {PAR1, PAR2, PAR3, PAR4, PAR5, PAR6, PAR7, PAR8}
        PAR_FileTableToColumns(P, {Redim1, Redim2, Redim3, Redim4, Redim5, Redim6, Redim7, Redim8}, nPARAM, nFILE, ReadUserBeams, nUserBeams, nHeaderLines)
        PAR1 = P(0) : PAR2 = P(1) : PAR3 = P(2) : PAR4 = P(3) : PAR5 = P(4) : PAR6 = P(5) : PAR7 = P(6) : PAR8 = P(7)
    End Sub

    ''' <summary>The ten-column form of PAR_ToPARAM_upTo8_NEW (the spring tables: PAR9 and PAR10 the shear columns).</summary>
    Public Sub PAR_ToPARAM_upTo10_NEW(ByRef PAR1() As Double, ByRef PAR2() As Double, ByRef PAR3() As Double, ByRef PAR4() As Double, ByRef PAR5() As Double, ByRef PAR6() As Double, ByRef PAR7() As Double, ByRef PAR8() As Double, ByRef PAR9() As Double, ByRef PAR10() As Double, ByVal Redim1 As Boolean, ByVal Redim2 As Boolean, ByVal Redim3 As Boolean, ByVal Redim4 As Boolean, ByVal Redim5 As Boolean, ByVal Redim6 As Boolean, ByVal Redim7 As Boolean, ByVal Redim8 As Boolean, ByVal Redim9 As Boolean, ByVal Redim10 As Boolean, ByVal nPARAM As Integer, ByRef nFILE As Integer)
        Dim P()() As Double = {PAR1, PAR2, PAR3, PAR4, PAR5, PAR6, PAR7, PAR8, PAR9, PAR10}
        PAR_FileTableToColumns(P, {Redim1, Redim2, Redim3, Redim4, Redim5, Redim6, Redim7, Redim8, Redim9, Redim10}, nPARAM, nFILE, False, 0, 0)
        PAR1 = P(0) : PAR2 = P(1) : PAR3 = P(2) : PAR4 = P(3) : PAR5 = P(4) : PAR6 = P(5) : PAR7 = P(6) : PAR8 = P(7) : PAR9 = P(8) : PAR10 = P(9)
    End Sub

    ' Reads the table (and, with ReadUserBeams, the further user-beam tables) into the columns P.
    Private Sub PAR_FileTableToColumns(ByRef P()() As Double, ByVal Flags() As Boolean, ByVal nPARAM As Integer, ByRef nFILE As Integer, ByVal ReadUserBeams As Boolean, ByVal nUserBeams As Integer, ByVal nHeaderLines As Integer)
        Dim Rows As New List(Of String())
        Dim nTables As Integer = 1
        If ReadUserBeams Then nTables += Math.Max(nUserBeams, 0)
        For tb As Integer = 1 To nTables
            If tb > 1 Then
                For h As Integer = 1 To nHeaderLines
                    If LineInput(nFILE) = "\START" Then Exit For
                Next
            End If
            Do
                Dim T As String = LineInput(nFILE)
                If T = "\END" Then Exit Do
                Rows.Add(T.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
            Loop
        Next
        Dim u As Integer = Math.Max(Rows.Count - 1, 0)
        For k As Integer = 0 To P.Length - 1
            If Flags(k) And nPARAM >= k + 1 Then ReDim Preserve P(k)(u)
        Next
        ' P(k) for k >= 1 may be one array passed for several unflagged columns: those are skipped.
        For r As Integer = 0 To Rows.Count - 1
            Dim V() As String = Rows(r)
            For k As Integer = 0 To Math.Min(nPARAM, Math.Min(V.Length, P.Length)) - 1
                If k > 0 And Not Flags(k) Then Continue For
                P(k)(r) = CDbl(V(k))
            Next
        Next
    End Sub
End Module
End Namespace
