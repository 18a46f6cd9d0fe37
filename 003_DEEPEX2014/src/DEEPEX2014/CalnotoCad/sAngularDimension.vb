' Builds and draws an angular dimension from a vertex and two ray points. render turns those three
' points into cached lines, one arc and one text entity, and draw paints the cache. The cache is
' rebuilt only when cacheDirty is set: move and rotateDeg set it after shifting the three points,
' and render clears it once every part is built. The arc runs at radius dimOffset around the
' vertex, the text sits on the arc's bisector, and short strokes mark each ray where it crosses
' the arc.
Namespace DEEPEX2014.CalnotoCad
Public Class sAngularDimension
    Inherits sEntityGeneric

#Region "Constants"

    Friend Const LD_endType_NONE As Integer = 0
    Friend Const LD_endType_ARROW As Integer = 1
    Friend Const LD_endType_TICK As Integer = 2
    Friend Const LD_endType_CIRCLE As Integer = 3

    Friend Const AD_orientation_CLOCKWISE As Integer = 0
    Friend Const AD_orientation_COUNTERCLOCKWISE As Integer = 1

#End Region

#Region "Properties"

    Friend angleVertex As sVertexType
    Friend ray1Vertex As sVertexType
    Friend ray2Vertex As sVertexType

    Friend dimOffset As Double = 1

    Friend textHeight As Double = 0.5
    Friend textOverride As String
    Friend textRotation As Double = 0
    Friend textAlligned As Boolean = True
    Friend textDecimals As Integer = 2
    Friend unit As Integer = 0

    Friend orientation As Integer = 0
    Friend arrowStyle As Integer = 1
    Friend arrowSize As Double = 0.5

    Friend useExtLines As Boolean = True

    'Entities that compose the dimension
    Friend lines As New List(Of slineType)
    Friend arcs As New List(Of sArcType)
    Friend textEnt As sTextType

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Any orient other than 0 or 1 becomes AD_orientation_CLOCKWISE. The base is built with layer
    ''' "0" and "ByLayer", and the lay and col arguments then overwrite them.
    ''' </summary>
    Public Sub New(angleVert As sVertexType, startRayPt As sVertexType, endRayPt As sVertexType, orient As Integer, offset As Double, Optional lay As String = "0", Optional col As String = "ByLayer")
        MyBase.New("0", "ByLayer")

        angleVertex = angleVert
        ray1Vertex = startRayPt
        ray2Vertex = endRayPt

        layer = lay
        color = col

        If orient > 1 Or orient < 0 Then orient = 0

        orientation = orient
        dimOffset = offset

    End Sub

#End Region

    ''' <summary>
    ''' Entities are drawn from the cache that render builds. If any step throws, render runs again
    ''' so the next call draws rebuilt parts, and nothing more is drawn in the failing call.
    ''' </summary>
    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean

        Try 'Try To programatically draw the dimension
            If cacheDirty Then render()
            For Each l As slineType In lines
                l.draw(surf, caller, scale)
            Next
            For Each a As sArcType In arcs
                a.draw(surf, caller, scale)
            Next
            textEnt.draw(surf, caller, scale)
        Catch ex As Exception
            render()
        End Try

    End Function

    Private Sub render()

        ' Both lists are emptied so that a repeated render replaces the entities rather than
        ' adding to them; textEnt is replaced further down.
        lines.Clear()
        arcs.Clear()

        'Assemble dimension arc
        Dim dimArc As New sArcType With {.color = color, .layer = layer}
        ' Orientation only swaps which ray point starts the arc: clockwise goes from ray1Vertex to
        ' ray2Vertex, and counterclockwise goes the other way.
        dimArc.definebyCenterAndPoints(angleVertex, dimOffset, If(orientation = AD_orientation_CLOCKWISE, ray1Vertex, ray2Vertex), If(orientation = AD_orientation_CLOCKWISE, ray2Vertex, ray1Vertex), True)
        arcs.Add(dimArc)

        'Assemble dimension text
        Dim dimText As String
        Dim arcLength As Double = dimArc.endAngle - dimArc.startAngle
        ' The sweep is wrapped into 0..360 when the arc crosses zero. For example, a start of 350
        ' and an end of 20 give -330, which is stored as 30.
        If arcLength < 0 Then arcLength = arcLength + 360

        If textOverride IsNot Nothing Then
            dimText = textOverride
        Else
            ' The value is rounded to textDecimals and shown with that many decimals. For example,
            ' 30.456 with 2 decimals becomes 30.46 and displays as "30.46°".
            dimText = String.Format("{0:F" & textDecimals & "}°", Math.Round(arcLength, textDecimals))
        End If

        Dim dimTextPt As sVertexType
        Dim dimTextAngle As Double

        If dimArc.startAngle < dimArc.endAngle Then
            dimTextAngle = (90 + dimArc.startAngle + arcLength) Mod 360
        Else
            dimTextAngle = (90 + dimArc.startAngle + (arcLength / 2)) Mod 360
        End If

        dimTextPt = angleVertex.themA_deg(dimTextAngle, dimOffset + textHeight)

        Dim ray1Angle As Double = angleVertex.ThemBproper(ray1Vertex).getAngleDeg()
        Dim ray2Angle As Double = angleVertex.ThemBproper(ray2Vertex).getAngleDeg()
        ' The bisector is the azimuth halfway along the dimension arc, which runs clockwise from
        ' the azimuth 270 - startAngle. For example, rays at 30 and 90 give 60, and rays at 350
        ' and 10 give 0.
        Dim bisectorAngleDeg As Double = (630 - dimArc.startAngle + arcLength / 2) Mod 360

        ' Text rotation follows the bisector. For bisectors strictly between 90 and 270, the text
        ' is turned a further 180 and pushed one textHeight further out. For example, bisector 60
        ' gives rotation 300 at dimOffset + 0.3·textHeight, and bisector 180 gives rotation 0 at
        ' dimOffset + 1.3·textHeight.
        Dim dimTextRotation = 360 - bisectorAngleDeg
        Dim dimTextOffset As Double = dimOffset + (0.3 * textHeight)
        If bisectorAngleDeg > 90 And bisectorAngleDeg < 270 Then
            dimTextRotation = dimTextRotation - 180
            dimTextOffset = dimTextOffset + (textHeight)
        End If

        dimTextPt = angleVertex.themA_deg(bisectorAngleDeg, dimTextOffset)

        ' These are the points where each ray crosses the arc radius. The extension lines, the
        ' arrow strokes and the chord used for the fit test all start from them.
        Dim ext1Pt As sVertexType = angleVertex.themA_deg(ray1Angle, dimOffset)
        Dim ext2Pt As sVertexType = angleVertex.themA_deg(ray2Angle, dimOffset)

        Dim tHt As Double = textHeight

        ' Each extension line is centred on its arc point and runs along its ray, 1.5 text heights
        ' to each side.
        Dim extLine1 As New slineType(ext1Pt.themA_deg(ray1Angle - 180, tHt * 1.5), ext1Pt.themA_deg(ray1Angle, tHt * 1.5), "DIMENSIONS", "ByLayer")
        Dim extLine2 As New slineType(ext2Pt.themA_deg(ray2Angle - 180, tHt * 1.5), ext2Pt.themA_deg(ray2Angle, tHt * 1.5), "DIMENSIONS", "ByLayer")
        lines.Add(extLine1)
        lines.Add(extLine2)

        ' Short marks at the vertex along each ray, one text height long in total.
        Dim tickLine1 As New slineType(angleVertex.themA_deg(ray1Angle - 180, tHt / 2), angleVertex.themA_deg(ray1Angle, tHt / 2), "DIMENSIONS", "ByLayer")
        Dim tickLine2 As New slineType(angleVertex.themA_deg(ray2Angle - 180, tHt / 2), angleVertex.themA_deg(ray2Angle, tHt / 2), "DIMENSIONS", "ByLayer")
        lines.Add(tickLine1)
        lines.Add(tickLine2)

        Dim textLine As New slineType(ext1Pt, ext2Pt, "0", "ByLayer")
        Dim dimExtLinesAutoRotAngle As Double = 45
        Dim dimTextHJustify As Integer = 10
        Dim dimTextXOffset As Double = 0
        Dim dimTextYOffset As Double = 0

        ' The chord between the two arc points decides whether the text fits. At height 0.5,
        ' "30.00°" is estimated at 6 × 0.5 × 0.7 = 2.1, while a 30° angle at radius 1 has a chord
        ' of about 0.52. In that case the text turns horizontal and left-justified, drops half a
        ' height, and shifts one text width left when the bisector is past 180. The arrow strokes
        ' also flip.
        If textLine.length < dimText.Length * textHeight * 0.7 Then
            dimTextHJustify = 1
            dimTextYOffset = textHeight / 2
            If bisectorAngleDeg > 180 Then dimTextXOffset = dimText.Length * textHeight * 0.7
            dimTextRotation = 0
            dimExtLinesAutoRotAngle = -dimExtLinesAutoRotAngle
        End If

        textEnt = New sTextType(dimText, dimTextPt.x - dimTextXOffset, dimTextPt.y - dimTextYOffset, textHeight, dimTextRotation, layer, color)
        textEnt.alignment = dimTextHJustify

        ' Two strokes, each one text height long, sit at each arc point 45 degrees off the ray.
        ' The sign of dimExtLinesAutoRotAngle chosen above decides which way they open.
        Dim extLine1Line As New slineType(ext1Pt, ext1Pt.themA_deg(ray1Angle - 180 - dimExtLinesAutoRotAngle, tHt), "DIMENSIONS", "ByLayer")
        Dim extLine2Line As New slineType(ext1Pt, ext1Pt.themA_deg(ray1Angle + dimExtLinesAutoRotAngle, tHt), "DIMENSIONS", "ByLayer")
        lines.Add(extLine1Line)
        lines.Add(extLine2Line)

        Dim extLine3Line As New slineType(ext2Pt, ext2Pt.themA_deg(ray2Angle - 180 + dimExtLinesAutoRotAngle, tHt), "DIMENSIONS", "ByLayer")
        Dim extLine4Line As New slineType(ext2Pt, ext2Pt.themA_deg(ray2Angle - dimExtLinesAutoRotAngle, tHt), "DIMENSIONS", "ByLayer")
        lines.Add(extLine3Line)
        lines.Add(extLine4Line)


        ' The flag is cleared only after every entity is built, so a throw part way through leaves
        ' the cache dirty.
        cacheDirty = False
    End Sub

    ''' <summary>
    ''' All three defining points move together, and the cache is marked for rebuild. The built
    ''' entities themselves are not moved.
    ''' </summary>
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)

        ray1Vertex.move(dx, dy, dz)
        ray2Vertex.move(dx, dy, dz)
        angleVertex.move(dx, dy, dz)
        cacheDirty = True

    End Sub

    ''' <summary>
    ''' The three defining points are rotated by the same angle, and render rebuilds the parts on
    ''' the next draw.
    ''' </summary>
    Friend Overrides Sub rotateDeg(angleDeg As Double)

        ray1Vertex.rotateDeg(angleDeg)
        ray2Vertex.rotateDeg(angleDeg)
        angleVertex.rotateDeg(angleDeg)
        cacheDirty = True

    End Sub

End Class
End Namespace
