' Represents a survey point with a position, name, code and flags, and lets position searches
' reach it through getPosition. toDXF writes its labels as DXF TEXT entities, one for the name and
' one for the elevation. getBoundBox caches a zero-size box at the position. move and rotateDeg
' update the position and reset that cache, so the next call rebuilds it.
Imports System.Drawing
Imports System.Globalization
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014.CalnotoCad
Public Class sTopoPointType
    Inherits sEntityGeneric
    Implements searchableByPosition

    Public Property position As New sVertexType
    Public Property name As String
    Public Property pcode As String
    Public Property isHT As Boolean
    Public Property is_Station
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Coordinates are copied into the position object created by the property initializer; the
    ''' vertex argument itself is not stored.
    ''' </summary>
    Public Sub New(ByVal vert As sVertexType)

        Me.position.x = vert.x
        Me.position.y = vert.y
        Me.position.z = vert.z
    End Sub
    ''' <summary>
    ''' Only these five members are set on the copy, so attributes inherited from sEntityGeneric
    ''' keep their defaults.
    ''' </summary>
    Public Function clone() As sTopoPointType
        Dim out As New sTopoPointType

        out.position = Me.position.clone
        out.name = Me.name
        out.pcode = Me.pcode
        out.isHT = Me.isHT
        out.is_Station = Me.is_Station

        Return out
    End Function
    Public Function toDXF() As String
        Dim crlf As String = System.Environment.NewLine
        Dim str As String = ""
        ' Writes two TEXT entities of height 0.5: the name on layer ONOM_SHM at the point, and the
        ' elevation on layer HT one unit lower in y. Coordinates use the invariant culture; the
        ' elevation text uses the current culture's ToString format.
        str += "  0" + crlf + "TEXT" + crlf
        str += "  8" + crlf + "ONOM_SHM" + crlf
        str += " 10" + crlf + Me.position.x.ToString(CultureInfo.InvariantCulture) + crlf
        str += " 20" + crlf + Me.position.y.ToString(CultureInfo.InvariantCulture) + crlf
        str += " 30" + crlf + Me.position.z.ToString(CultureInfo.InvariantCulture) + crlf
        str += " 40" + crlf + "0.5" + crlf
        ' A single space is written before the name.
        str += "  1" + crlf + " " + Me.name + crlf

        str += "  0" + crlf + "TEXT" + crlf
        str += "  8" + crlf + "HT" + crlf
        str += " 10" + crlf + Me.position.x.ToString(CultureInfo.InvariantCulture) + crlf
        ' For example, a point at y = 100 gets its elevation label at y = 99, under the name.
        str += " 20" + crlf + (Me.position.y - 1).ToString(CultureInfo.InvariantCulture) + crlf
        str += " 30" + crlf + Me.position.z.ToString(CultureInfo.InvariantCulture) + crlf
        str += " 40" + crlf + "0.5" + crlf
        str += "  1" + crlf + Me.position.z.ToString + crlf

        Return str
    End Function
    ''' <summary>
    ''' Clears the name and overwrites the coordinates of the existing position; pcode, isHT and
    ''' is_Station keep their values.
    ''' </summary>
    Friend Sub importVertex(ByRef pp As sVertexType)
        Me.name = ""
        Me.position.x = pp.x
        Me.position.y = pp.y
        Me.position.z = pp.z
    End Sub
    Public Overrides Function getBoundBox() As RectangleF
        ' The box is built once and then kept until move or rotateDeg below resets it.
        If Me.boundBox = Nothing Then
            Me.boundBox = New RectangleF(Me.position.x, Me.position.y, 0, 0)
        End If
        Return Me.boundBox
    End Function
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        Me.position.x += dx
        Me.position.y += dy
        Me.position.z += dz
        Me.boundBox = Nothing
    End Sub
    Friend Overrides Sub rotateDeg(angleDeg As Double)
        ' No text angle is stored, so rotation only moves the position.
        Me.position.rotateDeg(angleDeg)
        Me.boundBox = Nothing
    End Sub
    Public Function getPosition() As sVertexType Implements searchableByPosition.getPosition
        Return Me.position
    End Function
End Class
End Namespace
