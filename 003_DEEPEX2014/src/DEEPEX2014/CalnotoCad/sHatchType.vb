' A closed polyline that fills its interior, either with a solid colour at a chosen alpha or with
' a texture brush built by the owning entities collection. It can also stroke its outline through
' the base polyline drawing. The fill reuses the polyline's cached path and rebuilds it first when
' it is marked dirty.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014.CalnotoCad
Public Class sHatchType
    Inherits sPolylineType
    Friend drawBoundary As Boolean = False
    Friend fillColor As String = "ByLayer"
    Friend fillAlpha As Integer = 255
    Friend isSolid As Boolean = True
    Friend pattern As String = "ANSI31"
    Friend textureScale As Double = 1.0
    Friend fixedScale As Boolean = True

    Sub New(Optional _layer As String = "0", Optional _color As String = "ByLayer")
        layer = _layer
        color = _color
        MyBase.closed = True
    End Sub
    Sub New(ByRef poly As sPolylineType)
        color = poly.color
        layer = poly.layer
        For Each v As sPolylineVertexType In poly.vertex
            ' Vertices are cloned, so the hatch shares none with the source polyline.
            addVertex(v.clone)
        Next
        MyBase.closed = True
    End Sub
    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef baseScale As Double) As Boolean
        Try
            If vertex.Count > 0 Then
                If cacheDirty Then render()

                If isSolid Then
                    Dim bsh As SolidBrush = caller.getBrushFromColor(fillColor, layer, fillAlpha)
                    surf.FillPath(bsh, polylinePath)

                Else
                    Dim hatch As TextureBrush = caller.getTextureBrushFromAttributes(Me, baseScale)
                    surf.FillPath(hatch, polylinePath)
                End If
                If drawBoundary Then MyBase.draw(surf, caller, baseScale)
            End If

        Catch exx As Exception
            ' Any failure while filling is absorbed by rebuilding the cached path.
            render()
        End Try
    End Function
    ''' <summary>
    ''' Draws only the outline, with no fill.
    ''' </summary>
    Friend Function drawAsPolyline(ByRef surf As Graphics, caller As classEntitiesCollection, baseScale As Double) As Boolean
        MyBase.draw(surf, caller, baseScale)
    End Function
End Class
End Namespace
