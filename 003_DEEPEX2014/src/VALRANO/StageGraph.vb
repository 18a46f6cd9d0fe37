Namespace DEEPEX2014
Public Class StageGraph
    Public print As Boolean
    Public title As String
    Public descr As String
    'graphs = (from 0 to 3)=velocity, (from 4 to 6)=SecVel, displacement, acceleration, 7=Energy Dissipated*ConCoeff/dt, 8=timeHistory, 9=Response Spectra, 10=Polar
    'if graphs false dont print a graph,but in some program blocks it is not possible to take important results without using all graphs(for example Quay response), so especify wich of the graph we need to print
    Private graphs() As Boolean
    Public Sub New(ByRef title As String, ByVal graphCount As Integer)
        print = True
        Me.title = title
        Me.descr = ""
        ReDim Me.graphs(graphCount - 1)
        For i = 0 To graphCount - 1
            graphs(i) = False
        Next
    End Sub
    Public Sub New(ByVal print As Boolean, ByRef title As String, ByRef description As String, ByVal graphCount As Integer)
        Me.print = print
        Me.title = title
        Me.descr = description
        ReDim Me.graphs(graphCount - 1)
        For i = 0 To graphCount - 1
            graphs(i) = False
        Next
    End Sub
    Public Function getGraph(ByVal index As Integer) As Boolean
        If graphs IsNot Nothing Then
            If index >= Me.graphs.GetLowerBound(0) And index <= Me.graphs.GetUpperBound(0) Then
                Return Me.graphs(index)
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Clearing is always accepted, but setting True may be refused, and the value returned is the
    ''' one applied. Only the requested graph is checked, and graphs already set are never cleared.
    ''' </summary>
    Public Function setGraph(ByVal index As Integer, ByVal value As Boolean) As Boolean
        If value Then
            'If i want to set true one of the graph0 to graph3 the others must be false
            If index = 0 Or index = 1 Or index = 2 Or index = 3 Or index = 7 Then
                ' Refused when any of graphs 4 to 6 is set, while graphs 8 and 9 do not block it.
                ' For example, with graph 5 set, setGraph(2, True) returns False.
                If getGraph(4) Or getGraph(5) Or getGraph(6) Then value = False
            End If
            'If i want to set true one of the grap4 to graph6 all the other of the range must be false
            If index = 4 Then
                ' Graph 4 may only share with graph 8. Only indexes 0 to 9 are checked, and
                ' indexes past the array read as False.
                For i = 0 To 9
                    If getGraph(i) And i <> index And i <> 8 Then
                        value = False
                        Exit For
                    End If
                Next
            End If
            If index = 5 Then
                ' Graph 5 may only share with graph 9.
                For i = 0 To 9
                    If getGraph(i) And i <> index And i <> 9 Then
                        value = False
                        Exit For
                    End If
                Next
            End If
            If index = 6 Then
                ' Graph 6 must be the only graph set.
                For i = 0 To 9
                    If getGraph(i) And i <> index Then
                        value = False
                        Exit For
                    End If
                Next
            End If
            'If i want to set true one of the grap8 and 9 all the other of the range must be false
            If index = 8 Then
                ' Graph 8 may only share with graph 4.
                For i = 0 To 9
                    If getGraph(i) And i <> index And i <> 4 Then
                        value = False
                        Exit For
                    End If
                Next
            End If
            If index = 9 Then
                ' Graph 9 may only share with graph 5.
                For i = 0 To 9
                    If getGraph(i) And i <> index And i <> 5 Then
                        value = False
                        Exit For
                    End If
                Next
            End If
        End If
        ' An index outside the array is not stored, but the accepted value is still returned.
        If graphs IsNot Nothing Then
            If index >= Me.graphs.GetLowerBound(0) And index <= Me.graphs.GetUpperBound(0) Then
                Me.graphs(index) = value
            End If
        End If
        Return value
    End Function
    Public Function graphCount() As Integer
        Return Me.graphs.Length
    End Function
End Class
End Namespace
