' Draws the cross-section of a solid rectangular steel member, B wide and H high, optionally
' inside a circular grout body with a ring of longitudinal bars and an outer casing ring.
' inputDrawdata must run before draw, because draw reads the stored sizes and the largest outer
' dimension to fit the section into 70% of the smaller canvas side.
Namespace DEEPEX2014
Public Class GraphicsSteelSolidRec
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public H As Single, B As Single, HasGrouting As Boolean, D As Single, hc As Single, hasReinforcement As Boolean, Nlong As Single, Dlong As Single, Nbundle As Single
    Public externalcasing As Boolean = False, tfex As Single, Dex As Single
    Dim maxDiameter As Single
    Dim pen As New Pen(Brushes.Black, 1)
    Dim pen2 As New Pen(Brushes.DimGray, 1)
    Public Sub inputDrawdata(ByVal H, ByVal B, ByVal hasgrouting, ByVal D, ByVal hc, ByVal hasreinforcement, ByVal nlong, ByVal along, ByVal nbundle, ByVal externalcasing, ByVal tfex, ByVal dex)
        Me.H = H
        Me.B = B
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            Me.hc = hc
        End If
        Me.hasReinforcement = hasreinforcement
        If hasreinforcement Then
            Me.Nlong = nlong
            ' along is treated as one bar's area and turned into the diameter of a circle with
            ' that area: along = 3.1416 gives Dlong = 2.
            Me.Dlong = Math.Sqrt(4 * along / Math.PI)
        End If
        Me.Nbundle = nbundle
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        ' Fields behind a false flag are not overwritten, and this reads the fields rather than
        ' the arguments, so a D or Dex stored by an earlier call still counts.
        maxDiameter = Math.Max(Me.D, Math.Max(Me.H, Math.Max(Me.Dex, Me.B)))
    End Sub
    Public Overrides Sub draw()
        ' Example: a 400×300 canvas with maxDiameter 0.6 gives scale 0.7*300/0.6 = 350. After
        ' inputDrawdata, the H > 0 And B > 0 guard means maxDiameter is at least B, so any scale
        ' that is used is finite.
        Dim scale As Single = 0.7 * Math.Min(width, height) / maxDiameter
        Dim X, Y, alpha As Single
        If H > 0 And B > 0 Then
            If HasGrouting And D > 0 Then drawFillCircle(pen, Brushes.LightGray, D, scale)
            If hc <> 0 And hasReinforcement Then
                drawCircle(pen2, D - hc + Dlong, scale)
                For i As Integer = 1 To Nlong
                    ' Bars are spaced evenly, starting at angle 0 on the Y axis. With Nlong = 4
                    ' and r = (D - hc)/2 they sit at (0,r), (r,0), (0,-r) and (-r,0).
                    alpha = 2 * Math.PI * (i - 1) / Nlong
                    X = (D - hc) / 2 * Math.Sin(alpha)
                    Y = (D - hc) / 2 * Math.Cos(alpha)
                    drawFillCircle(pen, Brushes.Black, Dlong, scale, X, Y)
                Next
            End If
            If externalcasing And Dex > 0 Then drawfillPipe(pen, Brushes.Gray, Dex, tfex, scale)
            drawFillRectangular(pen, Brushes.Gray, B, H, scale, scale)
            drawCg(0, 0)
        End If
    End Sub
End Class
End Namespace
