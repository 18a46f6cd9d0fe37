' Keeps a step setting and a fixed-length set of boolean flags, with reads and writes that ignore
' out-of-range indexes.
Imports DEEPEX2014

Namespace DEEPEX2014
Public Class DetailResult
    Public useStep As Boolean
    Public steps As Integer
    Private details() As Boolean
    Public Sub New(ByVal useStep As Boolean, ByVal steps As Integer, ByVal detailCount As Integer)
        Me.useStep = useStep
        Me.steps = steps
        ' Upper bound detailCount-1 gives exactly detailCount slots; for example, 3 gives indexes
        ' 0 to 2.
        ReDim details(detailCount - 1) '0 to detailCount-1
        For i = 0 To detailCount - 1
            details(i) = False
        Next
    End Sub
    ''' <summary>
    ''' Leaves details as Nothing, so getDetail returns False, setDetail does nothing and count
    ''' returns 0.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Function getDetail(ByVal index As Integer) As Boolean
        If details IsNot Nothing Then
            If index >= details.GetLowerBound(0) And index <= details.GetUpperBound(0) Then
                Return details(index)
            End If
        End If
        Return False
    End Function
    Public Sub setDetail(ByVal index As Integer, ByVal value As Boolean)
        If details IsNot Nothing Then
            If index >= details.GetLowerBound(0) And index <= details.GetUpperBound(0) Then
                details(index) = value
            End If
        End If
    End Sub
    Public Function count() As Integer
        If details Is Nothing Then
            Return 0
        End If
        Return details.Length
    End Function
End Class
End Namespace
