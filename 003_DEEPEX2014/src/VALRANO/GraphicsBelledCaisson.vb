' Draws a belled caisson outline on the inherited Graphics2D surface, with dimension lines, or
' only the outline when set up for a pile side view. inputDrawdata must be called before draw,
' because it stores the four sizes and the scales that draw reads. A scale left at 0 is filled in
' by draw.
Imports System.Drawing
Namespace DEEPEX2014
Public Class GraphicsBelledCaisson
    Inherits Graphics2D

    Public H, Ho, W, Wo As Single
    Public Sub New()

    End Sub

    Private scalex As Single
    Private scaley As Single
    Private yo As Single
    Private drawPileSide As Boolean
    Private maxDiameter As Single

    Private pen As New Pen(Brushes.Black, 1)
    Private pen2 As New Pen(Brushes.DimGray, 1)

    Public Sub inputDrawdata(Ho, H, W, Wo,
                             Optional scalex = 0,
                             Optional scaley = 0,
                             Optional PileSide = False,
                             Optional yo = 0)

        Me.H = CSng(H)
        Me.Ho = CSng(Ho)
        Me.Wo = CSng(Wo)
        Me.W = CSng(W)

        Me.scalex = CSng(scalex)
        Me.scaley = CSng(scaley)
        Me.yo = CSng(yo)
        Me.drawPileSide = CBool(PileSide)


    End Sub
    Overrides Sub draw()

        ' Nothing is drawn unless the base W and height H are at least the shaft sizes Wo and Ho.
        If W >= Wo And H >= Ho Then

            ' The automatic scale keeps the shape within 70% of the surface. For example, width
            ' 400, height 300, W 2 and H 5 give min(200, 66) = 66, so the scale is 46.2. It is
            ' written back into the fields, so later draws keep it.
            Dim scaleasafe As Single = 0.7 * Math.Min(width / W, height / H * 1.1)
            If scalex = 0 Then scalex = scaleasafe
            If scaley = 0 Then scaley = scaleasafe

            'belled caisson
            If Not drawPileSide Then

                ' DH2 is the free space between the 1.1·H frame and the surface edge, in drawing
                ' units. The W dimension sits halfway into that space below the shape, and the Wo
                ' dimension sits halfway into it above.
                Dim DH2 As Object = (height / 2 / scaley - H * 1.1 / 2)

                drawHorizontalDimensions(pen, -W / 2, W / 2, -(H * 1.1 / 2 + DH2 * 1 / 2),
                                     -(H * 1.1 / 2 + DH2 * 1 / 2), Math.Round(W, 2) & Project3D.GeneralInfo.UnitL, scalex, scaley)
                drawHorizontalDimensions(pen, -Wo / 2, Wo / 2, H * 1.1 / 2 + DH2 * 1 / 2,
                                         H * 1.1 / 2 + DH2 * 1 / 2, Math.Round(Wo, 2) & Project3D.GeneralInfo.UnitL, scalex, scaley)


                ' DW3 is the horizontal margin to the right of the caisson. The H dimension is
                ' placed at 3/4 of it and Ho at 1/4, so the two lines stay apart.
                Dim DW3 As Object = width / 2 / scalex - W / 2
                drawVerticalDimensions(pen, W / 2 + DW3 * 3 / 4, W / 2 + DW3 * 3 / 4, -H * 1.1 / 2, H - H * 1.1 / 2,
                                 Math.Round(H, 2) & Project3D.GeneralInfo.UnitL, scalex, scaley)

                drawVerticalDimensions(pen, W / 2 + DW3 * 1 / 4, W / 2 + DW3 * 1 / 4, -H * 1.1 / 2, Ho - H * 1.1 / 2,
                                 Math.Round(Ho, 2) & Project3D.GeneralInfo.UnitL, scalex, scaley)



                drawBelledCaisson(pen, Brushes.LightGray, True, H, W, Ho, Wo, scalex, scaley)

            Else

                drawBelledCaisson(pen, Brushes.LightGray, False, H, W, Ho, Wo, scalex, scaley, , yo)

            End If

        End If

    End Sub

End Class
End Namespace
