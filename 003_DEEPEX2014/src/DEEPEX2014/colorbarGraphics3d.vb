' Draws a colour legend with OpenGL immediate mode. The colorbarGraphics3d constructor lays out
' eleven numeric labels and one description as text3D objects. renderColorbar draws ten outlined,
' coloured cells stacked along y from yo, and rendertext draws the labels as textured quads taken
' from a font3D glyph atlas. The Coloring module maps a value either to a
' blue-cyan-green-yellow-red colour over a 1020-step scale or to a 0-1 position. Labels and cells
' share cwidth, cheight and the 0.05*w margin, so changing one moves the other out of line.
Imports OpenTK.Graphics.OpenGL

Namespace DEEPEX2014
''' <summary>
''' Holds a word already converted to font glyph indices, plus its offset, and draws it as one quad
''' per glyph.
''' </summary>
Public Class text3D
    Public word As String
    Public x3d As Double
    Public y3d As Double
    Public z3d As Double
    Dim listofchars As New List(Of Integer)
    Dim font As font3D
    Public Sub New(ByRef font As font3D, ByVal x3d As Double, ByVal y3d As Double, ByVal z3d As Double, ByVal word As String)
        Me.font = font
        Me.word = word
        listofchars.Clear()
        For Each c In word
            ' The glyph indices are resolved once here, so drawGraphics only indexes the font's
            ' per-glyph tables.
            listofchars.Add(font.Dict(c))
        Next
        Me.x3d = x3d
        Me.y3d = y3d
        Me.z3d = z3d
    End Sub
    ''' <summary>
    ''' The parameters are late-bound Objects; color must expose R, G and B in 0-255, and lettersize
    ''' scales the glyph sizes taken from the font.
    ''' </summary>
    Sub drawGraphics(ByVal xo As Object, ByVal yo As Object, ByVal lettersize As Object, ByVal color As Object)
        Dim letteri As Integer
        xo += x3d
        yo += y3d

        GL.BindTexture(TextureTarget.Texture2D, 0)
        GL.Begin(BeginMode.Quads)
        GL.Color4(color.R / 255, color.G / 255, color.B / 255, 1.0)

        For i = 0 To listofchars.Count - 1
            letteri = listofchars.Item(i)

            Dim w As Double = font.Cwidth(letteri) * lettersize
            Dim h As Double = font.Cheight(letteri) * lettersize

            Dim offsetHMasks As Integer = 0
            ' Only glyph index 13 is lifted, by half the height of glyph 16 minus 2; assigning the
            ' result to an Integer rounds it.
            If letteri = 13 Then
                offsetHMasks = (font.Cheight(16) / 2) - 2
            End If

            ' Glyph width and height are divided by 256 to turn atlas pixels into texture
            ' coordinates, while xi and yi are added unscaled; for example, a width of 16 spans
            ' 0.0625.
            GL.TexCoord2(font.xi(letteri), font.yi(letteri) + font.Cheight(letteri) / 256)
            GL.Vertex3(xo, yo + offsetHMasks, 0)
            GL.TexCoord2(font.xi(letteri) + font.Cwidth(letteri) / 256, font.yi(letteri) + font.Cheight(letteri) / 256)
            GL.Vertex3(xo + w, yo + offsetHMasks, 0)
            GL.TexCoord2(font.xi(letteri) + font.Cwidth(letteri) / 256, font.yi(letteri))
            GL.Vertex3(xo + w, yo + h + offsetHMasks, 1)
            GL.TexCoord2(font.xi(letteri), font.yi(letteri))

            GL.Vertex3(xo, yo + h + offsetHMasks, 1)

            ' Advancing by the scaled width makes successive glyphs touch with no spacing.
            xo += w
        Next
        GL.End()

    End Sub
End Class
Public Class colorbarGraphics3d
    Dim xo As Double
    Dim yo As Double
    Dim w As Double
    Dim h As Double
    Dim description As String
    Dim Valmin As Double
    Dim Valmax As Double
    ''' <summary>
    ''' Width and height of each legend cell; the label layout in the constructor uses the same
    ''' values.
    ''' </summary>
    Dim cwidth As Double = 30
    Dim cheight As Double = 20
    Dim textValues As List(Of text3D) = New List(Of text3D)

    Dim font As font3D
    Public reversebarvalues As Boolean = False
    Public Sub New(ByRef font As Object, ByVal description As Object, ByVal minval As Object,
                   ByVal maxval As Object, ByVal xo As Object, ByVal yo As Object, ByVal w As Object, ByVal h As Object)

        Me.description = description
        Me.xo = xo
        Me.yo = yo
        Me.w = w
        Me.h = h
        Me.font = font
        textValues.Clear()
        Dim ycursor As Double = yo
        For i As Integer = 1 To 11
            ' Label i is minval+(maxval-minval)*(i-1)/10, rounded to 3 decimals; for min 0 and max
            ' 5 this gives 0, 0.5, and so on up to 5, one label per cell boundary.
            Dim roundval As String = Math.Round((maxval - minval) * (i - 1) / 10 + minval, 3)
            ' The String is compared to 0 through late-bound conversion. Non-negative labels are
            ' shifted right by the width of glyph 13 and centred with cheightMax, while negative
            ' labels start further left and are centred with the height of glyph 16.
            If roundval >= 0 Then
                textValues.Add(New text3D(font, Me.font.Cwidth(13) + xo + 0.05 * w + cwidth + 6, (ycursor + 0.05 * w) - font.cheightMax / 2, 0, roundval))
            Else
                textValues.Add(New text3D(font, xo + 0.05 * w + cwidth + 6, (ycursor + 0.05 * w) - font.cheight(16) / 2, 0, roundval))
            End If
            ycursor += cheight
        Next
        ' After the loop ycursor is yo+11*cheight, so subtracting cheight gives the top of the
        ' tenth cell; the description sits 1.1*cheightMax above it.
        textValues.Add(New text3D(font, xo + 0.05 * w, (ycursor - cheight + 0.05 * w) + 1.1 * font.cheightMax, 0, description))
    End Sub

    Public Sub renderColorbar()
        Dim ycursor As Double = yo
        For i As Integer = 1 To 10
            GL.Color3(0, 0, 0)
            ' Lines mode pairs the vertices: bottom and top edges reach 3 units past the right
            ' edge as tick marks, then the right and left edges close the outline.
            GL.Begin(BeginMode.Lines)
            GL.Vertex3(xo + 0.05 * w, ycursor + 0.05 * w, 0)
            GL.Vertex3(xo + 0.05 * w + cwidth + 3, ycursor + 0.05 * w, 0)
            GL.Vertex3(xo + 0.05 * w + cwidth, ycursor + 0.05 * w, 0)
            GL.Vertex3(xo + 0.05 * w + cwidth, ycursor + 0.05 * w + cheight, 0)
            GL.Vertex3(xo + 0.05 * w + cwidth + 3, ycursor + 0.05 * w + cheight, 0)
            GL.Vertex3(xo + 0.05 * w, ycursor + 0.05 * w + cheight, 0)
            GL.Vertex3(xo + 0.05 * w, ycursor + 0.05 * w + cheight, 0)
            GL.Vertex3(xo + 0.05 * w, ycursor + 0.05 * w, 0)
            GL.End()
            ' The fraction (i-1)/9 runs from 0 to 1 over the ten cells, so unreversed the first
            ' cell is pure blue (0,0,255) and the last pure red (255,0,0).
            Dim color As color = getColor((i - 1) / 9, 0, 1, reversebarvalues)
            GL.Begin(BeginMode.Quads)
            GL.Color4(color.R / 255, color.G / 255, color.B / 255, 1.0)
            GL.Vertex3(xo + 0.05 * w, ycursor + 0.05 * w, 0)
            GL.Vertex3(xo + 0.05 * w + cwidth, ycursor + 0.05 * w, 0)
            GL.Vertex3(xo + 0.05 * w + cwidth, ycursor + 0.05 * w + cheight, 0)
            GL.Vertex3(xo + 0.05 * w, ycursor + 0.05 * w + cheight, 0)
            GL.End()
            ycursor += cheight
        Next
    End Sub
    Public Sub rendertext()
        For i As Integer = 0 To textValues.Count - 1
            ' The origin is passed as (0,0) because each text3D already stores its absolute
            ' position, and the scale is 1.
            textValues.Item(i).drawGraphics(0, 0, 1, Color.Black)
        Next

    End Sub
End Class
Module Coloring
    Sub getColorFromValue(ByVal Smax, ByVal Smin, ByVal S)

    End Sub
    ''' <summary>
    ''' Scales the value to 0-1020 and walks four 255-wide ramps. Example: value 0.5 in 0-1 gives
    ''' 510, which takes the second branch, 255-255=0, so the colour is (0,255,0) green. A zero
    ''' range is treated as 1 to avoid dividing by zero.
    ''' </summary>
    Friend Function getColor(ByVal value, ByVal min, ByVal max, Optional ByVal reverse = False)
        Dim iblue As Integer = 1020
        Dim color As System.Drawing.Color = New System.Drawing.Color
        Dim dl As Double = max - min
        If dl = 0 Then
            dl = 1
        End If
        Dim posicion = ((value - min) * iblue) / (dl)
        If reverse Then
            posicion = Math.Round(iblue - posicion, 3)
        End If
        ' Below-range positions are mirrored, not clamped: -100 becomes 100, while anything above
        ' 1020 is capped.
        If posicion < 0 Then posicion = -posicion
        If posicion > iblue Then posicion = iblue
        '0 - 255
        If posicion <= 255 Then
            ' The three-argument FromArgb uses alpha 255, and Int floors the fractional position.
            color = Color.FromArgb(0, Int(posicion), 255)
            '255 - 510
        ElseIf posicion <= 510 Then
            color = Color.FromArgb(0, 255, 255 - Int(posicion - 255))
            '510 - 765
        ElseIf posicion <= 765 Then
            color = Color.FromArgb(Int(posicion - 510), 255, 0)
            '765- 1020
        Else : color = Color.FromArgb(255, 255 - Int(posicion - 765), 0)
        End If
        Return color
    End Function
    ''' <summary>
    ''' Returns the unclamped fraction of the range, or 1 minus it when reversed; value 3 in 0-4
    ''' gives 0.75, or 0.25 reversed.
    ''' </summary>
    Friend Function getColorBarPosition(ByVal value, ByVal min, ByVal max, Optional ByVal reverse = False)
        Dim iblue As Integer = 1020
        Dim color As System.Drawing.Color = New System.Drawing.Color
        Dim dl As Double = max - min
        If dl = 0 Then
            dl = 1
        End If
        If reverse Then
            Return (1 - ((value - min) / (dl)))
        Else
            Return (((value - min) / (dl)))
        End If
    End Function
End Module
End Namespace
