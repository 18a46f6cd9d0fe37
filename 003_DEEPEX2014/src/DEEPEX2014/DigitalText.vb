' Builds wireframe graphics for a string placed in 3D. The constructor steps a start point along
' the direction nh by 1.5*ls per character and stores one graphics object per character.
' renderGraphics draws each stored object as wires. Every character, whatever its value, maps
' through GetGraphicsWord to the same rectangle outline from getGraphicsZero, ls long along nh and
' 2*ls long along nv.
Namespace DEEPEX2014
Public Class DigitalText
    Dim graphics As List(Of GraphicsObjectInt) = New List(Of GraphicsObjectInt)
    Public Sub New(ByRef word As String, ByRef ls As Double, ByRef ni As Double(), ByRef nh As Double(), ByRef nv As Double())
        Dim offset As Double = 0
        For Each c As Char In word
            ' Each glyph is ls wide, so a 1.5*ls step leaves a 0.5*ls gap; with ni=(0,0,0),
            ' nh=(1,0,0) and ls=2, the third character starts at (6,0,0).
            Dim niBis As Double() = {ni(0) + offset * nh(0), ni(1) + offset * nh(1), ni(2) + offset * nh(2)}
            graphics.Add(GetGraphicsWord(c, ls, niBis, nh, nv))
            offset += 1.5 * ls
        Next
    End Sub
    Public Sub renderGraphics()
        For i As Integer = 0 To graphics.Count - 1
            graphics(i).drawWire()
        Next
    End Sub
    Public Function GetGraphicsWord(ByRef c As Char, ByRef ls As Double, ByRef ni As Double(), ByRef nh As Double(), ByRef nv As Double()) As GraphicsObjectInt
        Select Case c
            Case "0"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "1"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "2"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "3"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "4"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "5"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "6"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "7"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "8"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case "9"
                Return getGraphicsZero(ls, ni, nh, nv)
            Case Else
                Return getGraphicsZero(ls, ni, nh, nv)
        End Select
    End Function
    Public Function getGraphicsZero(ByRef ls As Double, ByRef ni As Double(), ByRef nh As Double(), ByRef nv As Double()) As GraphicsObjectInt
        Dim graphicsResult As New GraphicsObjectInt
        ' Four corners as xyz triples, in loop order: ni, ni+ls*nh, ni+ls*nh+2*ls*nv, ni+2*ls*nv;
        ' the Double results are narrowed to Single.
        graphicsResult.Wirevertices = New Single() {ni(0), ni(1), ni(2), ni(0) + ls * nh(0), ni(1) + ls * nh(1), ni(2) + ls * nh(2),
                                                        ni(0) + ls * nh(0) + 2 * ls * nv(0), ni(1) + ls * nh(1) + 2 * ls * nv(1), ni(2) + ls * nh(2) + 2 * ls * nv(2),
                                                                                  ni(0) + 2 * ls * nv(0), ni(1) + 2 * ls * nv(1), ni(2) + 2 * ls * nv(2)}
        ' Wirecolors has one entry per vertex component (upper bound 11, so 12 entries), all left
        ' at zero.
        graphicsResult.Wirecolors = New Single(graphicsResult.Wirevertices.GetUpperBound(0)) {}
        ' Index pairs give four segments, 0-1, 1-2, 2-3 and 3-0, closing the rectangle.
        graphicsResult.Wireindices = {0, 1, 1, 2, 2, 3, 3, 0}
        Return graphicsResult
    End Function
End Class
End Namespace
