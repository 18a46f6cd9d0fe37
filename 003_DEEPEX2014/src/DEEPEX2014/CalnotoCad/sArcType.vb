' Arc entity stored as a center vertex, a radius, and start and end angles in degrees. The angles
' run counterclockwise from −X: west is 0, south 90, east 180 and north 270.
' definebyCenterAndPoints derives the angles from two end points through ThemBproper azimuths.
' draw turns them into a GDI+ start and sweep inside the full-circle box from getBoundBox, with Y
' negated for the screen. move and rotateDeg change the center and the angles and set cacheDirty.
Option Explicit On
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014.CalnotoCad
Public Class sArcType

    Inherits sEntityGeneric
    Friend center As New sVertexType
    Friend radius As Double
    Friend startAngle As Double
    Friend endAngle As Double
    Friend clockwise As Boolean = True
    Friend cacheDirty As Boolean = True

    ''' <summary>
    ''' classico metodo di definizione di un arco a partire da centro e 2 punti
    ''' </summary>
    ''' <param name="centerPt">coordinate centro dell'arco</param>
    ''' <param name="arcRadius">raggio dell'arco</param>
    ''' <param name="p1">estremo 1 dell'arco</param>
    ''' <param name="p2">estremo 2 dell'arco</param>
    ''' <param name="keeporder">default false: mantiene il verso di percorrenza dell'arco. Facendo un giro completo in senso antiorario senza considerare il punto di partenza</param>
    ''' <remarks></remarks>
    Friend Sub definebyCenterAndPoints(ByVal centerPt As sVertexType, ByVal arcRadius As Double, ByVal p1 As sVertexType, ByVal p2 As sVertexType, ByVal keeporder As Boolean)
        ' These locals hide the fields of the same names, so only the Me.-prefixed assignments
        ' below store anything on the arc.
        Dim startAngle As Double
        Dim endAngle As Double
        Dim deltaAngle As Double
        Dim a As Double

        With centerPt
            Dim shift = -90
            ' The azimuth (clockwise from +Y) becomes (630 − az) Mod 360: az 0 gives 270, az 90
            ' gives 180, az 270 gives 0.
            startAngle = ((720.0 - centerPt.ThemBproper(p1).getAngleDeg() + shift) Mod 360)
            endAngle = ((720.0 - centerPt.ThemBproper(p2).getAngleDeg() + shift) Mod 360)

            ' Without keeporder the smaller angle becomes the start, e.g. 270 and 180 swap to
            ' start 180, end 270.
            If keeporder = False Then
                If endAngle < startAngle Then
                    a = startAngle
                    startAngle = endAngle
                    endAngle = a
                End If
            End If

            deltaAngle = Math.Abs(startAngle - endAngle)
        End With
        ' The caller's vertex object is kept, not copied, so a later move or rotateDeg on the arc
        ' also changes that vertex.
        Me.center = centerPt
        Me.radius = arcRadius
        ' With start 100, end 300 and delta 200 the sum exceeds 360, so end becomes −100, which
        ' wraps to 260 below; start 180, end 270 keeps end 270.
        If endAngle + deltaAngle > 360 Then
            'Antioraria
            Me.startAngle = startAngle
            Me.endAngle = startAngle - deltaAngle
        Else
            'Antioraria
            Me.startAngle = startAngle
            Me.endAngle = startAngle + deltaAngle
        End If
        Me.startAngle = (360.0 + Me.startAngle) Mod 360.0
        Me.endAngle = (360.0 + Me.endAngle) Mod 360.0
    End Sub

    Sub New()
        MyBase.New("0", "ByLayer")
    End Sub
    Sub New(ByVal centerPt As sVertexType, ByVal radiusArc As Double, ByVal startAng As Double, ByVal endAng As Double)
        MyBase.New("0", "ByLayer")
        Me.center.x = centerPt.x
        Me.center.y = centerPt.y
        Me.radius = radiusArc
        Me.startAngle = startAng
        Me.endAngle = endAng
    End Sub

    Public Overrides Function getBoundBox() As RectangleF
        ' The box spans the whole circle, not only the arc, and its Y is the top edge in world
        ' coordinates.
        If Me.boundBox = Nothing Or Me.cacheDirty = True Then Me.boundBox = New RectangleF(center.x - radius, center.y + radius, radius * 2.0, radius * 2.0)
        Return boundBox
    End Function

    Friend Overrides Function draw(ByRef surf As System.Drawing.Graphics, ByRef caller As CalnotoCad.classEntitiesCollection, ByRef scale As Double) As Boolean
        'contorno arco
        Dim myPen = caller.getPenFromAttributes(Me, scale)
        ' Example: start 300 and end 30 give a draw start of −120 → 240 and a sweep of −270 → 90.
        Dim drawStartAngle As Single = 180.0 - Me.startAngle
        Dim sweepAngle As Single = Me.endAngle - Me.startAngle
        If drawStartAngle < 0 Then drawStartAngle += 360.0
        If sweepAngle < 0 Then sweepAngle += 360.0
        Dim bbox = Me.getBoundBox()
        Try
            surf.DrawArc(myPen, bbox.X, -bbox.Y, bbox.Width, bbox.Height, drawStartAngle, sweepAngle)
        Catch ex As Exception

        End Try
    End Function

    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        Me.center.move(dx, dy, dz)
        Me.cacheDirty = True
    End Sub
    Friend Overrides Sub rotateDeg(angleDeg As Double)
        Me.center.rotateDeg(angleDeg)
        ' Angles are not renormalized here, so they can drop below 0.
        Me.startAngle -= angleDeg
        Me.endAngle -= angleDeg
        Me.cacheDirty = True
    End Sub
End Class
End Namespace
