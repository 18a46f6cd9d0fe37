' Builds and draws a linear dimension between two points, measured aligned, vertically or
' horizontally. render turns the points into lines, polylines and one text entity held in
' entities, and draw paints that list, rendering first when cacheDirty is set. The dimension line
' is the measured segment projected for the chosen orientation and offset by dimOffset; the
' extension lines, arrows, optional jag and text are all placed from that offset line. move and
' rotateDeg shift the stored points, mark the cache for rebuild and clear the cached bounding box.
' Three settings read from the caller collection also steer the layout.
Namespace DEEPEX2014.CalnotoCad
Public Class sLinearDimension
    Inherits sEntityGeneric

#Region "Constants"

    Friend Const LD_endType_NONE As Integer = 0
    Friend Const LD_endType_ARROW As Integer = 1
    Friend Const LD_endType_TICK As Integer = 2
    Friend Const LD_endType_CIRCLE As Integer = 3

    Friend Const LD_orientation_ALLIGNED As Integer = 0
    Friend Const LD_orientation_VERTICAL As Integer = 1
    Friend Const LD_orientation_HORIZONTAL As Integer = 2

#End Region

#Region "Properties"

    Friend vertex(1) As sVertexType 'Vertex in ortogonal coords

    Friend dimOffset As Double = 1

    Friend textHeight As Double = 0.5
    Friend textOverride As String
    Friend textRotation As Double = 0
    Friend textAlligned As Boolean = True
    Friend textDecimals As Integer = 2
    Friend unit As Integer = 0

    Friend orientation As Integer = LD_orientation_ALLIGNED
    Friend arrowStyle As Integer = LD_endType_ARROW
    Friend arrowSize As Double = 0.5

    Friend useJagLine As Boolean = False
    Friend useExtLines As Boolean = True

    'Entities that compose the dimension
    Friend entities As New List(Of sEntityGeneric)
    Friend jagLine As sPolylineType

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The points are stored as clones, ordered so that vertex(0) has the smaller y; when the y
    ''' values are equal, ver2 comes first. An orient outside 0..2 becomes aligned. arrowSize is
    ''' tied to the text height, so txtHeight 0.5 gives 0.35.
    ''' </summary>
    Public Sub New(ver1 As sVertexType, ver2 As sVertexType, orient As Integer, offset As Double, txtHeight As Double, Optional lay As String = "0", Optional col As String = "ByLayer")
        MyBase.New("0", "ByLayer")


        If ver1.y < ver2.y Then
            vertex(0) = ver1.clone
            vertex(1) = ver2.clone
        Else
            vertex(0) = ver2.clone
            vertex(1) = ver1.clone
        End If

        layer = lay
        color = col

        If orient > 2 Or orient < 0 Then orient = LD_orientation_ALLIGNED

        orientation = orient
        dimOffset = offset
        textHeight = txtHeight

        arrowSize = txtHeight * 0.7

    End Sub

#End Region

    ''' <summary>
    ''' The box covers only the offset dimension line, not the text or extension lines. It is
    ''' computed only while boundBox is Nothing; after that the stored box is returned until the
    ''' dimension is moved or rotated.
    ''' </summary>
    Public Overrides Function getBoundBox() As RectangleF
        ' The projected segment is built the same way as in render. Vertical keeps each point's y
        ' and uses the midpoint x; horizontal keeps each x and uses the midpoint y. For example,
        ' (0,0) and (4,3) give (2,0)-(2,3) vertically and (0,1.5)-(4,1.5) horizontally.
        Dim a As Double = vertex(0).x, b As Double = vertex(0).y, c As Double = vertex(1).x, d As Double = vertex(1).y
        Dim d1Ver1, d1Ver2 As New sVertexType
        Dim midpt As sVertexType = getMidPoint()
        Dim extL1, extL2, dimL As slineType

        Select Case orientation
            Case LD_orientation_ALLIGNED 'Alligned
                d1Ver1.x = vertex(0).x
                d1Ver1.y = vertex(0).y

                d1Ver2.x = vertex(1).x
                d1Ver2.y = vertex(1).y

            Case LD_orientation_VERTICAL 'VERTICAL
                Dim tempVar As Double = midpt.x
                d1Ver1.x = tempVar
                d1Ver1.y = vertex(0).y

                d1Ver2.x = tempVar
                d1Ver2.y = vertex(1).y

            Case LD_orientation_HORIZONTAL 'HORIZONTAL
                Dim tempVar1 As Double = midpt.y
                d1Ver1.x = vertex(0).x
                d1Ver1.y = tempVar1

                d1Ver2.x = vertex(1).x
                d1Ver2.y = tempVar1

        End Select

        extL1 = New slineType(a, b, c, d, layer, "ByLayer")
        dimL = New slineType(d1Ver1, d1Ver2, layer, "ByLayer")
        extL2 = dimL.calcOffset(dimOffset)

        Dim rect As New RectangleF
        If boundBox = Nothing Then
            rect.X = Math.Min(extL2.vertex(0).x, extL2.vertex(1).x)
            rect.Y = Math.Min(extL2.vertex(0).y, extL2.vertex(1).y)
            rect.Width = Math.Abs(extL2.vertex(0).x - extL2.vertex(1).x)
            rect.Height = Math.Abs(extL2.vertex(0).y - extL2.vertex(1).y)
            boundBox = rect
        End If

        Return boundBox
    End Function

    ''' <summary>
    ''' Returns the straight distance between the two stored points whatever the orientation. The
    ''' label drawn by render uses the projected line instead, so for (0,0) and (4,3) this returns 5
    ''' while a vertical dimension reads 3.00.
    ''' </summary>
    Public Function length() As Double
        'Returns the lenght of the dimension line
        length = vertex(0).distanceToVertex(vertex(1))
    End Function

    ''' <summary>
    ''' The halfway point of the stored points, with z forced to 0. getBoundBox and render use its x
    ''' or y as the shared coordinate of vertical and horizontal dimension lines.
    ''' </summary>
    Public Function getMidPoint() As sVertexType
        'Returns the mid point of the dimension line
        getMidPoint = New sVertexType(vertex(0).x + (vertex(1).x - vertex(0).x) / 2, vertex(0).y + (vertex(1).y - vertex(0).y) / 2, 0)
    End Function

    ''' <summary>
    ''' boundBox is reset as well as the cache so that getBoundBox recomputes from the moved points.
    ''' </summary>
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)

        For Each v As sVertexType In vertex
            v.move(dx, dy, dz)
        Next

        boundBox = Nothing
        cacheDirty = True

    End Sub

    Friend Overrides Sub rotateDeg(angleDeg As Double)

        For Each v As sVertexType In vertex
            v.rotateDeg(angleDeg)
        Next

        boundBox = Nothing
        cacheDirty = True

    End Sub

    ''' <summary>
    ''' Sets dimOffset from a point the dimension line should pass, plus extraOffset, and returns
    ''' the value. For horizontal, a through y of 5, a midpoint y of 2 and extra 0.5 give 3.5. For
    ''' vertical, the value is midpoint x minus through x minus extra, for example 2 - 6 - 0.5 =
    ''' -4.5. For aligned, off keeps its initial 0, so dimOffset becomes 0.
    ''' </summary>
    Public Function setOffsetFromThroughPoint(ByRef throughVertex As sVertexType, extraOffset As Double) As Double

        Dim off As Double
        Dim midP As sVertexType = getMidPoint()

        Select Case orientation
            Case LD_orientation_ALLIGNED
            Case LD_orientation_VERTICAL
                off = midP.x - throughVertex.x - extraOffset
            Case LD_orientation_HORIZONTAL
                off = throughVertex.y - midP.y + extraOffset
        End Select

        dimOffset = off

        Return off

    End Function

    ''' <summary>
    ''' caller is passed to render because its settings steer the layout. A thrown exception
    ''' triggers a fresh render in place of drawing.
    ''' </summary>
    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean

        Try 'Try To programatically draw the dimension
            If cacheDirty Then render(caller)
            For Each e As sEntityGeneric In entities
                e.draw(surf, caller, scale)
            Next
        Catch ex As Exception
            render(caller)
        End Try


    End Function

    Friend Sub render(ByRef caller As classEntitiesCollection)

        Dim a As Double = vertex(0).x, b As Double = vertex(0).y, c As Double = vertex(1).x, d As Double = vertex(1).y
        Dim d1Ver1, d1Ver2 As New sVertexType

        ' entities is emptied so each render replaces the previous set. jagLine is reassigned only
        ' when a jag is built.
        entities.Clear()

        Dim midPt As sVertexType = getMidPoint()
        Dim extL1, extL2, dimL As slineType

        Select Case orientation
            Case LD_orientation_ALLIGNED 'Alligned
                d1Ver1.x = vertex(0).x
                d1Ver1.y = vertex(0).y

                d1Ver2.x = vertex(1).x
                d1Ver2.y = vertex(1).y

            Case LD_orientation_VERTICAL 'VERTICAL
                Dim tempVar As Double = midPt.x
                d1Ver1.x = tempVar
                d1Ver1.y = vertex(0).y

                d1Ver2.x = tempVar
                d1Ver2.y = vertex(1).y

            Case LD_orientation_HORIZONTAL 'HORIZONTAL
                Dim tempVar1 As Double = midPt.y
                d1Ver1.x = vertex(0).x
                d1Ver1.y = tempVar1

                d1Ver2.x = vertex(1).x
                d1Ver2.y = tempVar1

        End Select

        ' extL1 is the measured segment, and its ends anchor the extension lines. extL2 is the
        ' projected line offset by dimOffset, and the dimension line, arrows and text all go
        ' there.
        extL1 = New slineType(a, b, c, d, layer, "ByLayer")
        dimL = New slineType(d1Ver1, d1Ver2, layer, "ByLayer")

        extL2 = dimL.calcOffset(dimOffset)
        ' The direction of the projected line, from its first point to its second, drives every
        ' arrow, bar and jag, and also the aligned text rotation.
        Dim p1 As sPolar = dimL.vertex(0).ThemBproper(dimL.vertex(1))
        Dim rotationAngle As Double = p1.getAngleDeg

        Dim textString As String
        If textOverride IsNot Nothing Then
            textString = textOverride
        Else
            ' The label is the projected length rounded to textDecimals and padded to that many
            ' decimals, for example 3 with 2 decimals gives "3.00".
            textString = Math.Round(dimL.length, textDecimals).ToString("F" & textDecimals)
        End If

        Dim dimTextLength As Double = textHeight * textString.Length * 0.7 'aproximate length based on constant
        Dim dimLineSpaceforText As Double = (extL2.length - dimTextLength) / 2

        If dimLineSpaceforText >= 0 Then 'text fits between ext lines
            Dim dimL1, dimL2 As slineType
            ' dimL1 runs from the start toward the text, and dimL2 runs from the end back toward
            ' it. Each is as long as the free space.
            dimL1 = New slineType(extL2.vertex(0), extL2.vertex(0).themA_deg(rotationAngle, dimLineSpaceforText), layer, "ByLayer")
            dimL2 = New slineType(extL2.vertex(1), extL2.vertex(1).themA_deg(rotationAngle + 180, dimLineSpaceforText), layer, "ByLayer")

            ' With inline text the line is drawn as two halves with a gap for the text. Otherwise
            ' a single segment is drawn from the start to dimL2's first point, which is the end of
            ' extL2, so it spans the whole length.
            If caller.settingDimensionTextInline Then entities.Add(dimL2)

            If useJagLine Then
                'JagDimension
                Dim origin As sVertexType = dimL1.getMidPoint
                Dim angle As Double = rotationAngle + 90
                Dim jagSize As Double = textHeight * 0.8

                ' The jag breaks the first half of the line. J1v0 is jagSize back along the line
                ' from dimL1's middle and J2v0 is jagSize forward. Each gets a leg of
                ' 0.66·jagSize, at 60 and 240 degrees relative to the line, so the polyline
                ' zigzags across it.
                Dim J1v0 As sVertexType = origin.themA_deg(angle + 90, jagSize)
                Dim J1v2 As sVertexType = J1v0.themA_deg(angle - 30, jagSize * 0.66)

                Dim J2v0 As sVertexType = origin.themA_deg(angle - 90, jagSize)
                Dim J2v2 As sVertexType = J2v0.themA_deg(angle + 150, jagSize * 0.66)

                ' The drawn jag is on the DIMENSIONS layer. It ends at the text gap when the text
                ' is inline, or at the far end of the offset line otherwise.
                Dim jagL As New sPolylineType("DIMENSIONS", "ByLayer")
                jagL.addVertex(dimL1.vertex(0))
                jagL.addVertex(J1v0)
                jagL.addVertex(J1v2)
                jagL.addVertex(J2v2)
                jagL.addVertex(J2v0)
                If caller.settingDimensionTextInline Then
                    jagL.addVertex(dimL1.vertex(1))
                Else
                    jagL.addVertex(dimL2.vertex(0))
                End If



                ' jagLine keeps only the four zigzag points, on the dimension's own layer. It is
                ' stored on the field but not added to entities.
                Dim jagPl As New sPolylineType(layer, "ByLayer")
                jagPl.addVertex(J1v0)
                jagPl.addVertex(J1v2)
                jagPl.addVertex(J2v2)
                jagPl.addVertex(J2v0)
                jagLine = jagPl

                entities.Add(jagL)
            Else
                If caller.settingDimensionTextInline Then
                    entities.Add(dimL1)
                Else
                    entities.Add(New slineType(dimL1.vertex(0), dimL2.vertex(0), dimL1.layer, "ByLayer"))
                End If
            End If

        End If


        ' Dashed extension lines join each measured point to the matching end of the offset line.
        ' Without them, each end gets a bar across the line, 1.5 arrow sizes to each side.
        If useExtLines Then
            Dim extLine1 As New slineType(extL1.vertex(0), extL2.vertex(0), "0", "ByLayer") With {
                .lineType = "DASH",
                .layer = layer
            }
            Dim extLine2 As New slineType(extL1.vertex(1), extL2.vertex(1), "0", "ByLayer") With {
                .lineType = "DASH",
                .layer = layer
            }

            entities.Add(extLine1)
            entities.Add(extLine2)
        Else

            Dim prevLineOrigin As sVertexType = extL2.vertex(0)
            Dim prevLineTarget As sVertexType = extL2.vertex(1)

            Dim extLine1 As New slineType(prevLineOrigin.themA_deg(rotationAngle - 90, arrowSize * 1.5), prevLineOrigin.themA_deg(rotationAngle + 90, arrowSize * 1.5), layer, "ByLayer")
            Dim extLine2 As New slineType(prevLineTarget.themA_deg(rotationAngle - 90, arrowSize * 1.5), prevLineTarget.themA_deg(rotationAngle + 90, arrowSize * 1.5), layer, "ByLayer")

            entities.Add(extLine1)
            entities.Add(extLine2)

        End If

        Dim endHt As Double = arrowSize

        Select Case arrowStyle
            Case LD_endType_ARROW 'Arrow
                Dim prevLineOrigin As sVertexType = extL2.vertex(0)
                Dim prevLineTarget As sVertexType = extL2.vertex(1)

                ' Each arrowhead is two strokes of arrowSize at 30 degrees either side of the
                ' line, pointing inward from both ends. The tick, circle and none styles add
                ' nothing.
                Dim arrowTipSt1 As New slineType(prevLineOrigin, prevLineOrigin.themA_deg(rotationAngle + 30, endHt), layer, "ByLayer")
                Dim arrowTipSt2 As New slineType(prevLineOrigin, prevLineOrigin.themA_deg(rotationAngle - 30, endHt), layer, "ByLayer")
                entities.Add(arrowTipSt1)
                entities.Add(arrowTipSt2)

                Dim arrowTipEnd1 As New slineType(prevLineTarget, prevLineTarget.themA_deg(rotationAngle + 180 + 30, endHt), layer, "ByLayer")
                Dim arrowTipEnd2 As New slineType(prevLineTarget, prevLineTarget.themA_deg(rotationAngle + 180 - 30, endHt), layer, "ByLayer")

                entities.Add(arrowTipEnd1)
                entities.Add(arrowTipEnd2)

            Case LD_endType_TICK 'Tick
                'nothing for now

        End Select

        Dim dimTextVertex As New sVertexType
        Dim _dimL As slineType
        ' When the text does not fit or is not inline, it goes beside the line. It is offset by
        ' -textHeight/4 when rotationAngle is below 270, and by 1.2 heights otherwise. Inline text
        ' is offset half a height, in the gap. The insertion point is the middle of that offset
        ' copy.
        If dimLineSpaceforText < 0 Or Not caller.settingDimensionTextInline Then
            If (rotationAngle - 90) < 180 Then
                _dimL = extL2.calcOffset(-(textHeight) / 4)
            Else
                _dimL = extL2.calcOffset(textHeight * 1.2)
            End If
        Else
            _dimL = extL2.calcOffset(textHeight / 2)
        End If

        dimTextVertex = _dimL.getMidPoint

        Dim localTextRotation As Double

        ' Aligned text rotation is 90 minus the line's angle, so a line at 30 degrees gives 60.
        If textAlligned Then
            'Text to follow gcd line
            localTextRotation = 90 - p1.getAngleDeg
        Else
            'User defined angle
            localTextRotation = textRotation
        End If

        Dim dimTextYOffset As Double = 0

        ' Rotations beyond ±180 are turned back by 180, and the text is lowered by one height. For
        ' example, a line at -120 gives 210, which is stored as 30 with a y offset of textHeight.
        If localTextRotation > 180 Then
            localTextRotation = localTextRotation - 180
            dimTextYOffset = textHeight
        ElseIf localTextRotation < -180 Then
            localTextRotation = localTextRotation + 180
            dimTextYOffset = textHeight
        End If

        Dim textHorizontalAlignment As Integer = 10 'text jusitification is center by default

        Dim dimTextUyOffset As Double = 0

        Select Case orientation
            Case LD_orientation_ALLIGNED
                'Text to follow gcd line
            Case LD_orientation_VERTICAL
                ' This handles vertical text wider than its line. With auto-rotate, the text turns
                ' horizontal and left-justified and is nudged half a height in x and y. Either
                ' way, the whole offset line is added as one segment.
                If dimTextLength > dimL.length Then
                    If caller.settingVertTextAutoRotate Then
                        localTextRotation = 0

                        textHorizontalAlignment = 1 'left justified

                        dimTextUyOffset = textHeight / 2
                        dimTextYOffset = textHeight / 2
                    End If
                    entities.Add(New slineType(extL2.vertex(0), extL2.vertex(1), layer, "ByLayer"))

                End If

                ' Without auto-rotate, vertical text is either always horizontal or turned to 90.
                ' When horizontal and not inline, it is left-justified and nudged in x.
                If Not caller.settingVertTextAutoRotate Then
                    If caller.settingVertTextAlwaysHorizontal Then
                        localTextRotation = 0
                        If Not caller.settingDimensionTextInline Then
                            textHorizontalAlignment = 1 'left justified
                            dimTextUyOffset = textHeight / 2
                        End If

                    Else
                        localTextRotation = 90
                    End If
                End If

            Case LD_orientation_HORIZONTAL
                'nothing needs to be done here
        End Select

        ' dimTextUyOffset shifts x and dimTextYOffset lowers y. The text uses ByLayer colour, not
        ' the entity's colour.
        Dim dimText As New sTextType(textString, dimTextVertex.x + dimTextUyOffset, dimTextVertex.y - dimTextYOffset, textHeight, localTextRotation, layer, "ByLayer") With {
            .alignment = textHorizontalAlignment
        }

        entities.Add(dimText)

        cacheDirty = False

    End Sub

End Class
End Namespace
