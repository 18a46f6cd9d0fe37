' A rectangular viewport entity defined by a lower-left origin with width and height in drawing
' units, plus a separate position. The five-argument constructor and move keep origin and position
' in step, while the setViewport methods change only origin and size. Drawing flips y for the
' screen.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014.CalnotoCad
Public Class sViewport
    Inherits sEntityGeneric



    Property name As String
    Property origin As New sVertexType

    Property position As New sVertexType

    Property width As Double
    Property height As Double
    Property scale As Double = 1

    Property rotation As Double
    Property displayFilled As Boolean = False
    Property exportableAsLayout As Boolean = False
    Property displayName As Boolean = False


    Sub New(vPortName As String)
        MyBase.New("0", "ByLayer")
        name = vPortName
    End Sub


    Sub New(vPortName As String, Xpos As Double, Ypos As Double, vPortWidth As Double, vPortHeight As Double)
        MyBase.New("0", "ByLayer")
        name = vPortName
        position.x = Xpos
        position.y = Ypos
        origin.x = Xpos
        origin.y = Ypos
        width = vPortWidth
        height = vPortHeight
    End Sub

    Function getRatio() As Double
        Return height / width
    End Function

    Function getScale(pixelWidth As Integer, Optional pixelHeight As Integer = 0) As Double
        ' Without a pixel height, one is derived from the aspect ratio. The smaller fit factor is
        ' returned so the whole viewport fits: 800 by 300 pixels over 100 by 50 units gives min(8,
        ' 6) = 6.
        If pixelHeight = 0 Then pixelHeight = pixelWidth * getRatio()
        Dim scaleW As Double = pixelWidth / width
        Dim scaleH As Double = pixelHeight / height
        If scaleW < scaleH Then
            Return scaleW
        End If
        Return scaleH
    End Function

    Function getDrawRectF() As RectangleF
        ' The top edge is -origin.y - height, so the rectangle covers the flipped y range of the
        ' viewport.
        Dim rect As New RectangleF(origin.x, -origin.y - height, width, height)
        Return rect
    End Function

    Sub setViewportByPoints(p1 As sVertexType, p2 As sVertexType)
        ' Any two opposite corners work: (10,5) and (2,9) give origin (2,5), width 8 and height 4.
        origin.x = Math.Min(p1.x, p2.x)
        origin.y = Math.Min(p1.y, p2.y)
        width = Math.Abs(p2.x - p1.x)
        height = Math.Abs(p2.y - p1.y)
    End Sub


    Sub setViewportByPointAndSize(ByRef p1 As sVertexType, Width As Double, Height As Double)
        origin.x = p1.x
        origin.y = p1.y
        Me.width = Width
        Me.height = Height
    End Sub

    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean
        If displayFilled Then
            ' Alpha 30 makes the fill translucent.
            Dim bsh As SolidBrush = caller.getBrushFromColor(color, layer, 30)
            surf.FillRectangles(bsh, {getDrawRectF()})
        End If
        Dim pen = caller.getPenFromAttributes(Me, scale)
        surf.DrawRectangles(pen, {getDrawRectF()})
        If displayName Then
            Dim bkMatrix As Drawing2D.Matrix = surf.Transform
            ' Font size 12 and offset 18 are divided by scale, so at scale 2 the font is 6 drawing
            ' units.
            Dim fnt = caller.getFont(CSng(12 / scale))
            surf.TranslateTransform(0, -1)
            Dim bsh As SolidBrush = caller.getBrushFromColor(color, layer, 255)
            ' Errors from drawing the label are ignored, and the saved transform is restored
            ' afterwards.
            Try
                surf.DrawString(name, fnt, bsh, origin.x, -origin.y - 18 / scale)
            Catch ex As Exception

            End Try

            surf.Transform = bkMatrix
        End If
    End Function


    Friend Sub move(dx As Double, dy As Double, dz As Double)
        position.x += dx
        position.y += dy
        position.z += dz
        origin.x += dx
        origin.y += dy
        origin.z += dz
    End Sub

End Class
End Namespace
