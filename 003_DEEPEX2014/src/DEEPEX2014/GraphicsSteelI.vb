Namespace DEEPEX2014
Public Class GraphicsSteelI
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public Hw, tw, tf, bf As Single
    Public StrongAxis As Boolean
    Public HasGrouting As Boolean
    Public D, hc As Single
    Public hasReinforcement As Boolean
    Public Nlong, Dlong, Nbundle As Single
    Public externalcasing As Boolean = False
    Public tfex, Dex As Single
    Dim maxDiameter As Single

    Private pen As Pen = New Pen(Brushes.Black, 1)
    Private pen2 As Pen = New Pen(Brushes.DimGray, 1)

    Public Sub inputDrawdata(Hw, tw, bf, tf, strongaxis, hasgrouting, D, hc, hasreinforcement, nlong, along, nbundle, externalcasing, tfex, dex)
        Me.Hw = Hw
        Me.tw = tw
        Me.bf = bf
        Me.tf = tf
        Me.StrongAxis = strongaxis
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            Me.hc = hc
        End If
        Me.hasReinforcement = hasreinforcement

        If hasreinforcement Then
            Me.Nlong = nlong
            ' along is treated as a bar area and converted to the diameter of a circle with that
            ' area, so an area of π gives Dlong = 2.
            Me.Dlong = Math.Sqrt(4 * along / 3.141592653589793)
        End If
        Me.Nbundle = nbundle

        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        ' Fields not assigned above keep their earlier value, which is zero at first, so absent
        ' grout or casing do not enlarge maxDiameter.
        maxDiameter = Math.Max(Me.D, Math.Max(Me.Hw + 2 * Me.tf, Math.Max(Me.Dex, Me.bf)))
    End Sub

    Public Overrides Sub draw()

        ' This gives pixels per model unit, so the widest part fills 70% of the shorter side.
        ' Width 400, height 300 and maxDiameter 0.6 give a scale of 350.
        Dim scale As Single = 0.7 * Math.Min(width, height) / maxDiameter

        If Hw > 0 And bf > 0 And tf > 0 And tw > 0 Then

            If HasGrouting And D > 0 Then
                DrawFillCircle(pen, Brushes.LightGray, D, scale, 0, 0)
            End If

            If hc <> 0 And hasReinforcement Then
                Dim x, y As Single
                Dim Zanglestep As Single
                ' This circle has diameter D - hc + Dlong, so it touches the outside of the bars
                ' whose centres lie on diameter D - hc.
                DrawCircle(pen2, D - hc + Dlong, scale, 0, 0)
                For z As Integer = 1 To Nlong
                    ' Bars are spaced evenly from angle 0, and with x from Sin and y from Cos the
                    ' first bar sits on the y axis. With Nlong = 4 and r = (D - hc)/2, the bars
                    ' fall at (0,r), (r,0), (0,-r) and (-r,0). Nlong of 0 draws no bars.
                    Zanglestep = (6.283185307179586 * (z - 1) / Nlong)
                    x = (D - hc) / 2 * Math.Sin(Zanglestep)
                    y = (D - hc) / 2 * Math.Cos(Zanglestep)
                    DrawFillCircle(pen, Brushes.Black, Dlong, scale, x, y)
                Next
            End If


            If externalcasing And Dex > 0 Then
                DrawfillPipe(pen, Brushes.Gray, Dex, tfex, scale, 0, 0)

            End If
            ' In strong-axis orientation the flanges sit above and below the web at ±(Hw/2 +
            ' tf/2). The other branch draws the same shape turned 90 degrees. In both, the web
            ' edges are outlined with separate lines.
            If StrongAxis Then

                DrawFillRectangular(pen, Brushes.Gray, bf, tf, scale, scale, 0, -(Hw / 2 + tf / 2))
                DrawFillRectangular(pen, Brushes.Gray, bf, tf, scale, scale, 0, (Hw / 2 + tf / 2))
                DrawFillRectangularNB(pen, Brushes.Gray, tw, Hw, scale, scale, 0, 0)
                DrawLine(pen, -tw / 2, -tw / 2, -Hw / 2, Hw / 2, scale, scale)
                DrawLine(pen, tw / 2, tw / 2, -Hw / 2, Hw / 2, scale, scale)


            Else
                DrawFillRectangular(pen, Brushes.Gray, tf, bf, scale, scale, -(Hw / 2 + tf / 2), 0)
                DrawFillRectangular(pen, Brushes.Gray, tf, bf, scale, scale, (Hw / 2 + tf / 2), 0)
                DrawFillRectangularNB(pen, Brushes.Gray, Hw, tw, scale, scale, 0, 0)
                DrawLine(pen, -Hw / 2, Hw / 2, -tw / 2, -tw / 2, scale, scale)
                DrawLine(pen, -Hw / 2, Hw / 2, tw / 2, tw / 2, scale, scale)
            End If

            DrawCg(0, 0)
        End If
    End Sub


End Class
End Namespace
