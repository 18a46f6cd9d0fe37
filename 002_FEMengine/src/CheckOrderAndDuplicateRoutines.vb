''' <summary>
''' Both functions test membership by linear scan: one compares HeadRestrain node ids and the other
''' compares plain integers. Each returns True at the first match and False when the list is empty
''' or holds no match.
''' </summary>
Module CheckOrderAndDuplicateRoutines
    Public Function AlreadyInListHead(ByRef Vlist As List(Of HeadRestrain), ByRef int As Integer)
        Dim i As Integer
        For i = 0 To Vlist.Count - 1
            If Vlist.Item(i).NodeId = int Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function AlreadyInList(ByRef Vlist As List(Of Integer), ByRef int As Integer)
        Dim i As Integer
        For i = 0 To Vlist.Count - 1
            If Vlist.Item(i) = int Then
                Return True
            End If
        Next
        Return False
    End Function

End Module
