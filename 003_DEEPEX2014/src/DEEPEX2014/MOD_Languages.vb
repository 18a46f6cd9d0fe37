' Loads a tab-separated language table from TXTdata\DEEP_LANGUAGE.txt into a two-row array and
' looks words up in it. Open_LanguageFile must fill the array first: row 0 holds each line's key,
' and row 1 holds the text in language column nL.
Namespace DEEPEX2014
Module MOD_Languages

    Public Sub Open_LanguageFile(ByRef T(,) As String, ByVal nL As Integer)

        Dim i, L, j, n As Integer
        Dim STR_File As String
        L = 0 : n = 8

        STR_File = ParentDirectory
        STR_File = STR_File + "TXTdata\DEEP_LANGUAGE.txt"

        ' If file number 11 is already open, this open fails, so the file is closed and opened
        ' once more; a second failure is rethrown.
        Try : FileOpen(11, STR_File, OpenMode.Input)
        Catch ex As Exception
            Try
                FileClose(11)
                FileOpen(11, STR_File, OpenMode.Input)
            Catch ex1 As Exception
                Throw
            End Try
        End Try

        Dim STR As String, STR_Total As String = "", k As Integer = 0, nn As Integer
        Do Until EOF(11)
            STR = LineInput(11)
            L = L + 1
            STR_Total = STR_Total + STR + Chr(13) + Chr(10)
        Loop
        Try : FileClose(11)
        Catch ex As Exception
        End Try

        ' The first line is a header and is skipped: nn starts after its CRLF, and T gets one
        ' entry for each remaining line.
        nn = STR_Total.IndexOf(Chr(13) + Chr(10), 0)
        STR_File = STR_Total.Substring(0, nn)
        nn = nn + 2

        ReDim T(1, L - 2)

        For i = 0 To L - 2
            k = STR_Total.IndexOf(Chr(9), nn)
            STR_File = STR_Total.Substring(nn, k - nn)
            T(0, i) = STR_File
            nn = nn + STR_File.Length + 1

            ' For nL below 8, field nL after the key is taken and must be followed by a tab. With
            ' nL=2, the line KEY, A, B, C gives B.
            If nL < n Then
                For j = 1 To nL
                    k = STR_Total.IndexOf(Chr(9), nn)
                    If j = nL Then
                        STR_File = STR_Total.Substring(nn, k - nn)
                        T(1, i) = STR_File
                        nn = nn + STR_File.Length + 1
                        k = STR_Total.IndexOf(Chr(13) + Chr(10), nn)
                        k = k + 2 : nn = k
                        Exit For
                    Else
                        nn = k + 1
                    End If
                Next j

            Else
                ' From nL = 8 on, nL-1 tabs are skipped and the rest of the line is taken.
                For j = 1 To nL - 1
                    k = STR_Total.IndexOf(Chr(9), nn)
                    nn = k + 1
                Next
                k = STR_Total.IndexOf(Chr(13) + Chr(10), nn)
                STR_File = STR_Total.Substring(nn, k - nn)
                T(1, i) = STR_File
                nn = k + 2

            End If

        Next i

        k = k
    End Sub
    ''' <summary>
    ''' Keys are compared case-insensitively and the first match wins. A single space is returned
    ''' when S is not found.
    ''' </summary>
    Public Function Get_LanguageWord(ByRef S As String, ByRef TS(,) As String) As String
        Dim i, M As Integer
        Dim STR As String = " "

        M = TS.GetUpperBound(1)
        For i = 0 To M
            If TS(0, i).ToUpper = S.ToUpper Then

                STR = TS(1, i)
                Exit For
            End If
        Next
        Return STR
    End Function

End Module
End Namespace
