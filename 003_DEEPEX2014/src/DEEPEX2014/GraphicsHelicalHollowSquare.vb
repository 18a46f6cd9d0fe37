' Draws the cross section of a hollow square steel tube, optionally inside a grout circle and
' within an external pipe, with a centroid mark at the origin. inputDrawdata stores the sizes, and
' draw derives one scale from DforScale so the whole picture fits the panel at any tube size. The
' dimensions are stacked above the section.
Namespace DEEPEX2014
Public Class GraphicsHelicalHollowSquare
    Inherits Graphics2D

    Private SSwidth As Single
    Private hc As Single
    Private Dgrout As Single
    Private Dex As Single
    Private ThEx As Single
    Private pen As Pen = New Pen(Brushes.Black, 1)
    Private pen2 As Pen = New Pen(Brushes.DimGray, 1)
    Private dforscale As Single
    Private backSteelBrush As New SolidBrush(Color.FromArgb(126, 126, 126))
    Private frontSteelBrush As New SolidBrush(Color.FromArgb(102, 102, 102))
    Private th As Single

    Public Sub inputDrawdata(DforScale, SSwidth, th, Optional Dgrout = 0, Optional Dex = 0, Optional ThEx = 0)

        Me.SSwidth = SSwidth

        Me.Dgrout = Dgrout
        Me.Dex = Dex
        Me.ThEx = ThEx
        Me.dforscale = DforScale
        Me.th = th
    End Sub

    Public Overrides Sub draw()

        ' Both axes use one scale, so the reference size DforScale takes 70% of the shorter panel
        ' side. availableH is the model-unit room above that size: height 300, width 400 and
        ' DforScale 0.5 give scale 420 and availableH 150/420 - 0.25 ≈ 0.107.
        Dim maxScale As Single = 0.7 * Math.Min(width, height) / dforscale
        Dim availableH = height / 2 / maxScale - dforscale / 2
        ' The grout disc is painted first, so the tube drawn after it covers its middle. Its
        ' dimension sits highest, at 75% of availableH.
        If Dgrout > 0 Then
            DrawFillCircle(pen, Brushes.LightGray, Dgrout, maxScale, 0, 0)
            DrawHorizontalDimensions(pen, -Dgrout / 2, Dgrout / 2, dforscale / 2 + availableH * 0.75, dforscale / 2 + availableH * 0.75, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, maxScale, maxScale)
        End If

            ' The wall is four rectangles of thickness th. The top and bottom span the full width,
            ' while the sides fill only the SSwidth - 2*th between them, so the corners are not
            ' painted twice.
            DrawFillRectangular(pen, Brushes.Gray, SSwidth, th, maxScale, maxScale, 0, -(SSwidth / 2 - th / 2))
            DrawFillRectangular(pen, Brushes.Gray, SSwidth, th, maxScale, maxScale, 0, SSwidth / 2 - th / 2)
            DrawFillRectangularNB(pen, Brushes.Gray, th, SSwidth - 2 * th, maxScale, maxScale, -(SSwidth / 2 - th / 2), 0)
            DrawFillRectangularNB(pen, Brushes.Gray, th, SSwidth - 2 * th, maxScale, maxScale, SSwidth / 2 - th / 2, 0)

            ' These vertical lines trace the outer and inner edges of the two side walls, running
            ' between the top and bottom walls.
            DrawLine(pen, -SSwidth / 2, -SSwidth / 2, -(SSwidth / 2 - th), (SSwidth / 2 - th), maxScale, maxScale)
            DrawLine(pen, -(SSwidth / 2 - th), -(SSwidth / 2 - th), -(SSwidth / 2 - th), (SSwidth / 2 - th), maxScale, maxScale)
            DrawLine(pen, SSwidth / 2, SSwidth / 2, -(SSwidth / 2 - th), (SSwidth / 2 - th), maxScale, maxScale)
            DrawLine(pen, (SSwidth / 2 - th), (SSwidth / 2 - th), -(SSwidth / 2 - th), (SSwidth / 2 - th), maxScale, maxScale)

            DrawHorizontalDimensions(pen, -SSwidth / 2, SSwidth / 2, dforscale / 2 + availableH * 0.25, dforscale / 2 + availableH * 0.25, Math.Round(SSwidth, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, maxScale, maxScale)


            ' The pipe's dimension is placed at 55% of availableH, between the tube's at 25% and
            ' the grout's at 75%.
            If Dex > 0 Then

                DrawfillPipe(pen, Brushes.Gray, Dex, ThEx, maxScale, 0, 0)
                DrawHorizontalDimensions(pen, -Dex / 2, Dex / 2, dforscale / 2 + availableH * 0.55, dforscale / 2 + availableH * 0.55, Math.Round(Dex, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, maxScale, maxScale)

            End If

            DrawCg(0, 0)
    End Sub

End Class
End Namespace
