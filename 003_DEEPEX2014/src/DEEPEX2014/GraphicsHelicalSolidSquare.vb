' Draws a cross-section of a solid square centred at the origin, with an optional grout circle
' behind it and an optional extraction pipe over it. Each drawn shape gets a horizontal dimension
' line. draw derives a single scale factor for both axes from dforscale.
Namespace DEEPEX2014
Public Class GraphicsHelicalSolidSquare
    Inherits Graphics2D

    ' set dimensions of pipe
    Dim SSwidth, hc, Dgrout, Dex, ThEx As Single
    Dim pen1 As New Pen(Brushes.Black, 1)
    Dim pen2 As New Pen(Brushes.DimGray, 1)

    Dim dforscale As Single
    Dim backSteelBrush As New SolidBrush(Color.FromArgb(126, 126, 126))
    Dim frontSteelBrush As New SolidBrush(Color.FromArgb(102, 102, 102))

    Public Sub inputDrawdata(DforScale As Object, SSwidth As Object, Optional Dgrout As Object = 0, Optional Dex As Object = 0, Optional ThEx As Object = 0)

        Me.SSwidth = SSwidth
        Me.hc = hc
        Me.Dgrout = Dgrout
        Me.Dex = Dex
        Me.ThEx = ThEx

        Me.dforscale = DforScale

    End Sub

    Public Overrides Sub draw()

        ' radius is the scale: 0.7 of the smaller canvas side fits dforscale, so width 400, height
        ' 300 and dforscale 1 give 210.
        Dim radius As Single = 0.7 * Math.Min(width, height) / dforscale
        ' This is the room between the figure edge and the canvas edge (150/210 - 0.5 ≈ 0.21
        ' above). The dimension lines use 25%, 55% and 75% of it, so they stack without
        ' overlapping.
        Dim StringOffset = height / 2 / radius - dforscale / 2

        'Grout
        If Dgrout > 0 Then
            ' create grout 
            drawFillCircle(pen1, Brushes.LightGray, Dgrout, radius, 0, 0)
            ' draw grout dimension
            drawHorizontalDimensions(pen1, -Dgrout / 2, Dgrout / 2, dforscale / 2 + StringOffset * 0.75, dforscale / 2 + StringOffset * 0.75, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, radius, radius)
        End If
        ' create pipe
        drawFillRectangular(pen1, frontSteelBrush, SSwidth, SSwidth, radius, radius, 0, 0)

        ' draw pipe dimension
        drawHorizontalDimensions(pen1, -SSwidth / 2, SSwidth / 2, dforscale / 2 + StringOffset * 0.25, dforscale / 2 + StringOffset * 0.25, Math.Round(SSwidth, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, radius, radius)

        If Dex > 0 Then
            drawfillPipe(pen1, Brushes.Gray, Dex, ThEx, radius, 0, 0)
            ' draw pipe dimension 
            drawHorizontalDimensions(pen1, -Dex / 2, Dex / 2, dforscale / 2 + StringOffset * 0.55, dforscale / 2 + StringOffset * 0.55, Math.Round(Dex, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, radius, radius)
        End If

        drawCg(0, 0)

    End Sub
End Class
End Namespace
