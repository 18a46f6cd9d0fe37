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
    ''' </summary>
    Public Sub PAR_ToPARAM_upTo8_NEW(ByRef PAR1() As Double, ByRef PAR2() As Double, ByRef PAR3() As Double, ByRef PAR4() As Double, ByRef PAR5() As Double, ByRef PAR6() As Double, ByRef PAR7() As Double, ByRef PAR8() As Double, ByVal Redim1 As Boolean, ByVal Redim2 As Boolean, ByVal Redim3 As Boolean, ByVal Redim4 As Boolean, ByVal Redim5 As Boolean, ByVal Redim6 As Boolean, ByVal Redim7 As Boolean, ByVal Redim8 As Boolean, ByVal nPARAM As Integer, ByRef nFILE As Integer)
        Dim Rows As New List(Of String())
        Do
            Dim T As String = LineInput(nFILE)
            If T = "\END" Then Exit Do
            Rows.Add(T.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
        Loop
        Dim u As Integer = Math.Max(Rows.Count - 1, 0)
        Dim Flags() As Boolean = {Redim1, Redim2, Redim3, Redim4, Redim5, Redim6, Redim7, Redim8}
        For k As Integer = 0 To 7
            If Flags(k) And nPARAM >= k + 1 Then
                Select Case k
                    Case 0 : ReDim Preserve PAR1(u)
                    Case 1 : ReDim Preserve PAR2(u)
                    Case 2 : ReDim Preserve PAR3(u)
                    Case 3 : ReDim Preserve PAR4(u)
                    Case 4 : ReDim Preserve PAR5(u)
                    Case 5 : ReDim Preserve PAR6(u)
                    Case 6 : ReDim Preserve PAR7(u)
                    Case 7 : ReDim Preserve PAR8(u)
                End Select
            End If
        Next
        For r As Integer = 0 To Rows.Count - 1
            Dim V() As String = Rows(r)
            For k As Integer = 0 To Math.Min(nPARAM, V.Length) - 1
                If k > 0 And Not Flags(k) Then Continue For
                Dim x As Double = CDbl(V(k))
                Select Case k
                    Case 0 : PAR1(r) = x
                    Case 1 : PAR2(r) = x
                    Case 2 : PAR3(r) = x
                    Case 3 : PAR4(r) = x
                    Case 4 : PAR5(r) = x
                    Case 5 : PAR6(r) = x
                    Case 6 : PAR7(r) = x
                    Case 7 : PAR8(r) = x
                End Select
            Next
        Next
    End Sub
End Module
End Namespace
