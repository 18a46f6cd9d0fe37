' Draws a text string as a row of coloured quads in 3D with OpenGL, one quad per character, using
' glyph sizes and texture positions held by a font3D. The constructor turns the string into glyph
' indices once. drawGraphics3D then walks a pen from the start point along the horizontal
' direction Nh, raising each quad along the vertical direction Nv. The font must be loaded before
' drawing so its size tables are filled.
Imports Microsoft.VisualBasic.FileIO
Imports DEEPEX2014.PublicClass
Imports OpenTK.Graphics.OpenGL
Imports OpenTK

Namespace DEEPEX2014
Public Class GenText3D
    Public word As String
    Public x3d As Double
    Public y3d As Double
    Public z3d As Double
    Public xo As Double
    Public yo As Double
    Public zo As Double
    ''' <summary>
    ''' Direction vectors with three components indexed 0 to 2. They are arrays, so the caller's
    ''' arrays are shared and later changes to them affect drawing.
    ''' </summary>
    Private Nh As Double()
    Private Nv As Double()
    Public lettersize As Double
    Public color As Color
    ''' <summary>
    ''' Glyph indices into the font tables, one per character of word, in string order.
    ''' </summary>
    Private listofchars As New List(Of Integer)
    Private font As font3D

    Public Sub New(ByRef font As font3D, ByVal x3d As Double, ByVal y3d As Double, ByVal z3d As Double, ByRef nh As Double(),
                   ByRef nv As Double(), ByVal word As String, ByRef lettersize As Double, ByRef color As Color)
        Me.font = font
        Me.word = word
        Me.lettersize = lettersize
        Me.color = color
        listofchars.Clear()
        ' A character missing from the font's Dict makes the indexer throw KeyNotFoundException,
        ' so only characters in the font's textbase can be used.
        For Each c As Char In word
            listofchars.Add(font.Dict(c))
        Next
        Me.x3d = x3d
        Me.y3d = y3d
        Me.z3d = z3d
        Me.Nh = nh
        Me.Nv = nv
    End Sub
    Public Sub drawGraphics3D()
        ' The pen restarts at the anchor on every draw, so repeated calls give the same result;
        ' afterwards xo, yo, zo hold the end of the text.
        xo = x3d
        yo = y3d
        zo = z3d
        GL.Enable(EnableCap.Texture2D)
        GL.BindTexture(TextureTarget.Texture2D, 0)

        GL.Begin(BeginMode.Quads)
        ' Byte colour channels are scaled to the 0 to 1 range; alpha is fixed at fully opaque.
        GL.Color4(color.R / 255.0, color.G / 255.0, color.B / 255.0, 1.0)

        Dim ic As Integer
        Dim w, h As Double
        For k As Integer = 0 To listofchars.Count - 1
            ic = listofchars(k)
            ' Pixel sizes from the font are scaled, so a lettersize of 0.5 turns a 20 by 14 glyph
            ' into a 10 by 7 quad.
            w = font.Cwidth(ic) * lettersize
            h = font.Cheight(ic) * lettersize
            Dim dch As Integer = 0
            ' For glyph index 13 only, the quad is shifted along z by half the height of glyph 16
            ' minus 2, truncated to an Integer.
            If ic = 13 Then dch = font.Cheight(16) / 2.0 - 2
            ' Texture coordinates divide pixel sizes by 256. The quad's lower corners take the
            ' glyph's yi plus its height, and its upper corners take yi.
            GL.TexCoord2(font.xi(ic), font.yi(ic) + font.Cheight(ic) / 256.0)
            GL.Vertex3(xo, yo, zo + dch)
            GL.TexCoord2(font.xi(ic) + font.Cwidth(ic) / 256.0, font.yi(ic) + font.Cheight(ic) / 256.0)
            GL.Vertex3(xo + w * Nh(0), yo + w * Nh(1), zo + w * Nh(2) + dch)
            GL.TexCoord2(font.xi(ic) + font.Cwidth(ic) / 256.0, font.yi(ic))
            GL.Vertex3(xo + h * Nv(0) + w * Nh(0), yo + h * Nv(1) + w * Nh(1), zo + w * Nh(2) + h * Nv(2) + dch)
            GL.TexCoord2(font.xi(ic), font.yi(ic))
            GL.Vertex3(xo + h * Nv(0), yo + h * Nv(1), zo + h * Nv(2) + dch)
            ' The pen moves along Nh by the glyph width, so the glyphs sit side by side with no
            ' extra spacing.
            xo += w * Nh(0)
            yo += w * Nh(1)
            zo += w * Nh(2)
        Next
        GL.End()
        GL.Disable(EnableCap.Texture2D)
    End Sub
End Class
End Namespace
