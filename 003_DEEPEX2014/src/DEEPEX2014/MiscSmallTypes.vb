Namespace DEEPEX2014
''' <summary>Kinds of stages of a design section.</summary>
Public Class ProjectDefinition
    Public Enum DesignStageTypes
        Construction = 0
        Permanent = 1
        Seismic = 2
    End Enum
End Class

''' <summary>A point of the 2D plan drawing, in plan coordinates.</summary>
Public Class CPoint
    Public X As Double
    Public Y As Double
End Class

''' <summary>
''' Region of interest sent to the building extrusion service: a named polygon of GPS points
''' (X longitude, Y latitude).
''' </summary>
Public Class ROI
    Public X() As Single
    Public Y() As Single
    Public Name As String
    Public Sub New(ByVal x() As Single, ByVal y() As Single, ByVal names As String)
        Me.X = x
        Me.Y = y
        Me.Name = names
    End Sub
    ''' <summary>
    ''' "name|x1,y1|x2,y2|...", invariant numbers. It holds no ";", which the caller uses to
    ''' append the output folder.
    ''' </summary>
    Public Function getString() As String
        Dim sb As New System.Text.StringBuilder(Name)
        Dim ic As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        For i As Integer = 0 To Math.Min(X.GetUpperBound(0), Y.GetUpperBound(0))
            sb.Append("|").Append(X(i).ToString("R", ic)).Append(",").Append(Y(i).ToString("R", ic))
        Next
        Return sb.ToString
    End Function
End Class

''' <summary>Side of the pile toward which the soil drives: left (-1), none (0), right (1).</summary>
Public Enum driveside
    left = -1
    none = 0
    right = 1
End Enum
End Namespace
