Namespace DEEPEX2014.correlationControl
''' <summary>
''' One curve of a correlation graph: its name, colour and points, held as the ZedGraph line that
''' the picker draws.
''' </summary>
Public Class GraphCurve
    Public myCurve As ZedGraph.LineItem
    Public xValues As Double()
    Public yValues As Double()

    Public Sub New(ByVal name As String, ByVal color As System.Drawing.Color, ByVal x As Double(), ByVal y As Double())
        xValues = x
        yValues = y
        myCurve = New ZedGraph.LineItem(name, x, y, color, ZedGraph.SymbolType.None)
        myCurve.Symbol.Fill = New ZedGraph.Fill(color)
    End Sub

    Public Property CurveName As String
        Get
            Return myCurve.Label.Text
        End Get
        Set(value As String)
            myCurve.Label.Text = value
        End Set
    End Property

    Public Property CurveColor As System.Drawing.Color
        Get
            Return myCurve.Color
        End Get
        Set(value As System.Drawing.Color)
            myCurve.Color = value
            myCurve.Symbol.Fill = New ZedGraph.Fill(value)
        End Set
    End Property

    ''' <summary>Line width in points.</summary>
    Public Property Width As Single
        Get
            Return myCurve.Line.Width
        End Get
        Set(value As Single)
            myCurve.Line.Width = value
        End Set
    End Property

    ''' <summary>The marker drawn at each point when ShowMarker is on.</summary>
    Public Property Symbol As ZedGraph.SymbolType
        Get
            Return myCurve.Symbol.Type
        End Get
        Set(value As ZedGraph.SymbolType)
            myCurve.Symbol.Type = value
        End Set
    End Property

    Public Property ShowMarker As Boolean
        Get
            Return myCurve.Symbol.IsVisible AndAlso myCurve.Symbol.Type <> ZedGraph.SymbolType.None
        End Get
        Set(value As Boolean)
            myCurve.Symbol.IsVisible = value
            If value AndAlso myCurve.Symbol.Type = ZedGraph.SymbolType.None Then myCurve.Symbol.Type = ZedGraph.SymbolType.Circle
        End Set
    End Property

    ''' <summary>
    ''' The curve's y at x, by linear interpolation on the first segment that spans x, or Nothing
    ''' where no segment does.
    ''' </summary>
    Public Function ValueAt(ByVal x As Double) As Double?
        If xValues Is Nothing OrElse yValues Is Nothing Then Return Nothing
        Dim n As Integer = Math.Min(xValues.Length, yValues.Length)
        For i As Integer = 0 To n - 2
            Dim x0 As Double = xValues(i), x1 As Double = xValues(i + 1)
            If (x >= x0 AndAlso x <= x1) OrElse (x <= x0 AndAlso x >= x1) Then
                If x1 = x0 Then Return yValues(i)
                Return yValues(i) + (x - x0) / (x1 - x0) * (yValues(i + 1) - yValues(i))
            End If
        Next
        Return Nothing
    End Function
End Class
End Namespace
