Imports DeepExLink
Namespace DEEPEX2014
''' <summary>
''' How a results graph is laid out in a drawing: point j lies at x = xAxis value j times xScale
''' (the position along the member) and y = yAxis value j times yScale times yFactor (the
''' result). Where before/after values are given, GetYvalueAfter is the value just past the
''' point. baseAxis, if given, is subtracted from the y values. Without renderNegative, results
''' are drawn by magnitude; flipX and flipY mirror the axes.
''' </summary>
Public Class GraphAttributes
    Private xAxis As GraphAxisDx
    Private yAxis As GraphAxisDx
    Private baseAxis As GraphAxisDx
    Private xScale As Double
    Private yScale As Double
    Private yFactor As Double
    Private flipX As Boolean
    Private renderNegative As Boolean
    Private flipY As Boolean

    Public Sub New(ByVal xAxis As GraphAxisDx, ByVal yAxis As GraphAxisDx, ByVal baseAxis As GraphAxisDx, ByVal xScale As Double, ByVal yScale As Double, ByVal yFactor As Double,
                   ByVal flipX As Boolean, ByVal renderNegative As Boolean, ByVal flipY As Boolean)
        Me.xAxis = xAxis
        Me.yAxis = yAxis
        Me.baseAxis = baseAxis
        Me.xScale = xScale
        Me.yScale = yScale
        Me.yFactor = yFactor
        Me.flipX = flipX
        Me.renderNegative = renderNegative
        Me.flipY = flipY
    End Sub

    Public Function GetXvalue(ByVal j As Integer) As Double
        Dim x As Double = xAxis.GetValue(j) * xScale
        Return If(flipX, -x, x)
    End Function
    Public Function GetLastXvalue() As Double
        Return GetXvalue(xAxis.Values.Count - 1)
    End Function
    Public Function GetYvalue(ByVal j As Integer) As Double
        Return ToY(yAxis.GetValue(j), j)
    End Function
    Public Function GetYvalueAfter(ByVal j As Integer) As Double
        Return ToY(yAxis.GetAfterValue(j), j)
    End Function

    Private Function ToY(ByVal v As Double, ByVal j As Integer) As Double
        If baseAxis IsNot Nothing Then v -= baseAxis.GetValue(j)
        If Not renderNegative Then v = Math.Abs(v)
        Dim y As Double = v * yScale * yFactor
        Return If(flipY, -y, y)
    End Function
End Class
End Namespace
