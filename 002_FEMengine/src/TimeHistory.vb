''' <summary>
''' Gives a load history's value at time ti, either interpolated from user points (t, V) or taken
''' from a sine; the constructor used fixes type, and getV branches on it.
''' </summary>
Public Class TimeHistory
    ''''' Name
    Public name As String
    '''''id
    Public id As Integer
    ''' ''' ''timehist definitions'''''
    Public type As Integer = 0
    Public type_Harmonic As Integer = 0
    Public type_user As Integer = 1
    ''''  values for type user define
    Public t As New List(Of Double)
    Public V As New List(Of Double)
    ''''for function
    Public fo As Double
    Public A As Double
    Public phi As Double
    ''' <summary>
    ''' Selects the user-point mode; id comes in as a String and is converted to Integer when
    ''' assigned.
    ''' </summary>
    Public Sub New(name As String, id As String, t As List(Of Double), V As List(Of Double))
        Me.type = type_user
        Me.t = t
        Me.V = V
        Me.name = name
        Me.id = id
    End Sub
    Public Sub New(name As String, id As String, fo As Double, phi As Double, A As Double)
        Me.type = type_Harmonic
        Me.fo = fo
        Me.A = A
        Me.phi = phi
        Me.name = name
        Me.id = id
    End Sub
    Public Function getV(ti As Double)
        If Me.type = Me.type_user Then
            If t.Count = 0 Then
                Return 0
            Else
                ' An empty list gives 0, and so does a ti before the first point or after the
                ' last.
                If ti >= Me.t(0) And ti <= Me.t.Last Then
                    For i = 0 To t.Count - 2
                        If ti = t(i) Then
                            Return V(i)
                        End If
                        If ti = t(i + 1) Then
                            Return V(i + 1)
                        End If
                        ' Linear interpolation: with t = {0, 2}, V = {0, 10} and ti = 0.5 this
                        ' gives 0 + 10·0.5/2 = 2.5.
                        If ti > t(i) And ti < t(i + 1) Then
                            Return V(i) + CDbl(V(i + 1) - V(i)) * CDbl(ti - t(i)) / CDbl(t(i + 1) - t(i))
                        End If
                    Next
                    Return 0
                Else
                    Return 0
                End If
            End If
        ElseIf (Me.type = type_Harmonic) Then
            Dim ret As Double
            ' fo is in cycles per unit of ti and phi is in radians; A = 2, fo = 1, phi = 0 at ti =
            ' 0.25 gives 2.
            ret = A * Math.Sin(ti * 2 * Math.PI * fo + phi)
            Return ret
        End If
    End Function

End Class
