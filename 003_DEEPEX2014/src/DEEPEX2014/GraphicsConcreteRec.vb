' Draws a scaled cross-section of a rectangular concrete member on a Graphics2D canvas: the gross
' outline, the stirrup outline inset from the faces, the bars, any positioned steel beams, and
' dimension lines. inputDrawdata only copies its arguments into fields, so it has to run before
' draw, which reads nothing else about the section. Geometry is in model units centred on the
' origin, with positive y at the top. Every Graphics2D call gets the same scale on both axes, so
' the section keeps its proportions.
Namespace DEEPEX2014
Public Class GraphicsConcreteRec
    Inherits Graphics2D

    ''' <summary>
    ''' W and H are the gross width and height; hcW and hcH are how far the stirrup outline is inset
    ''' from the vertical and horizontal faces.
    ''' </summary>
    Public W As Single, H As Single, hcH As Single, hcW As Single
    Public NlongTop As Single, NlongBottom As Single, NlongLeft As Single, NlongRight As Single
    Public DlongTop As Single, DlongBottom As Single, DlongRight As Single, DlongLeft As Single
    Public Atrans As Single, Strans As Single, Nstirrups As Integer
    Private hasexternalcasing As Boolean, tfex As Single
    Private pen As New Pen(Brushes.Black, 1), pen2 As New Pen(Brushes.DimGray, 1)
    Private positionedBeams As List(Of MOD_ConcreteSections.PositionedSteelBeam)
    Private userreinforcement As List(Of MOD_ConcreteSections.ReinforcementLayer)
    Private hasSTeelBeams As Boolean
    Private hasUserRebars As Boolean

    ''' <summary>
    ''' Parameters are untyped, so each value is converted to its field's type on assignment. The
    ''' beam and rebar lists are kept only when their flag is True; otherwise the fields keep
    ''' whatever an earlier call left, and draw reads each list only under its flag.
    ''' </summary>
    Public Sub inputDrawdata(ByVal W, ByVal H, ByVal hcW, ByVal hcH, ByVal DlongTop, ByVal DlongBottom, ByVal DlongLeft, ByVal DlongRight, ByVal nlongTop, ByVal NlongBottom, ByVal NlongLeft, ByVal NlongRight, Nstirrups, ByRef PositionedSteelBeams, ByRef hasSteelBeams, ByRef hasUserReinforcement, ByRef ReinforcementLayers)
        Me.W = W
        Me.H = H
        Me.hcW = hcW
        Me.hcH = hcH
        Me.DlongTop = DlongTop
        Me.DlongBottom = DlongBottom
        Me.DlongLeft = DlongLeft
        Me.DlongRight = DlongRight
        Me.NlongTop = nlongTop
        Me.NlongBottom = NlongBottom
        Me.NlongLeft = NlongLeft
        Me.NlongRight = NlongRight
        Me.Nstirrups = Nstirrups
        Me.hasSTeelBeams = hasSteelBeams
        hasUserRebars = hasUserReinforcement
        If hasSteelBeams Then positionedBeams = PositionedSteelBeams
        If hasUserReinforcement Then userreinforcement = ReinforcementLayers
    End Sub
    Public Overrides Sub draw()
        ' Fits the section into 70 percent of the canvas along its tighter axis. Example: a 400 by
        ' 300 canvas and a 0.4 by 0.6 section give min(1000, 500) = 500, so the scale is 350
        ' pixels per unit and the section is drawn 140 by 210 pixels.
        Dim scale As Single = 0.7 * Math.Min(width / W, height / H)
        If W > 0 And H > 0 Then
            drawFillRectangular(pen, Brushes.LightGray, W, H, scale, scale)
            ' Stirrups and bars are drawn only when both insets are non-negative; a negative inset
            ' still leaves the outline, beams and dimensions.
            If hcH >= 0 And hcW >= 0 Then
                If Nstirrups = 2 Then
                    drawRectangular(pen, Brushes.LightGray, W - 2 * hcW, H - 2 * hcH, scale, scale)
                Else
                    ' With any stirrup count other than two, a second rectangle a third of the
                    ' inner width and the full inner height is drawn as well.
                    drawRectangular(pen, Brushes.LightGray, W - 2 * hcW, H - 2 * hcH, scale, scale)
                    drawRectangular(pen, Brushes.LightGray, (W - 2 * hcW) / 3, H - 2 * hcH, scale, scale)
                End If
                If hasUserRebars Then
                    For i = 1 To userreinforcement.Count
                        For ii = 1 To userreinforcement(i - 1).nBars
                            ' Bars are spaced evenly from (X1, Y1) to (X2, Y2), ends included;
                            ' Math.Max stops a one-bar layer from dividing by zero and puts that
                            ' bar at (X1, Y1). Example: 3 bars from X1 = 0 to X2 = 0.2 sit at 0,
                            ' 0.1 and 0.2.
                            Dim xii As Single = userreinforcement(i - 1).X1 + (ii - 1) / Math.Max(1, userreinforcement(i - 1).nBars - 1) * (userreinforcement(i - 1).X2 - userreinforcement(i - 1).X1)
                            Dim yii As Single = userreinforcement(i - 1).Y1 + (ii - 1) / Math.Max(1, userreinforcement(i - 1).nBars - 1) * (userreinforcement(i - 1).Y2 - userreinforcement(i - 1).Y1)
                            drawFillCircle(pen, Brushes.Black, userreinforcement(i - 1).R.D, scale, xii, yii)
                        Next
                    Next
                Else
                    Dim Di As Single
                    'mial longitudinals
                    Di = DlongTop
                    For ii As Integer = 1 To NlongTop
                        If NlongTop > 1 Then
                            ' Top bar centres run from the left to the right inside face, inset by
                            ' half a bar so each end bar touches the stirrup outline. Example: W =
                            ' 0.4, hcW = 0.05, Di = 0.02 and 3 bars give a first x of -0.14 and a
                            ' step of 0.28 / 2 = 0.14, so the bars sit at -0.14, 0 and 0.14.
                            drawFillCircle(pen, Brushes.Black, Di, scale, -(W / 2 - hcW - Di / 2) + (ii - 1) / (NlongTop - 1) * (W - 2 * hcW - Di), H / 2 - hcH - Di / 2)
                        End If
                        If NlongTop = 1 Then
                            ' A single top bar is placed at mid-width.
                            drawFillCircle(pen, Brushes.Black, Di, scale, 0, H / 2 - hcH - Di / 2)
                        End If
                    Next
                    Di = DlongBottom
                    For ii As Integer = 1 To NlongBottom
                        If NlongBottom > 1 Then
                            ' The bottom row mirrors the top row about y = 0, using its own count
                            ' and diameter.
                            drawFillCircle(pen, Brushes.Black, Di, scale, -(W / 2 - hcW - Di / 2) + (ii - 1) / (NlongBottom - 1) * (W - 2 * hcW - Di), -(H / 2 - hcH - Di / 2))
                        End If
                        If NlongBottom = 1 Then
                            drawFillCircle(pen, Brushes.Black, Di, scale, 0, -(H / 2 - hcH - Di / 2))
                        End If
                    Next
                    Di = DlongLeft
                    For ii As Integer = 1 To NlongLeft
                        If NlongLeft > 1 Then
                            ' Side bars use ii / (N + 1), so they fall strictly between the
                            ' corners, which the top and bottom rows already fill. Example: 2 bars
                            ' over a span of 0.48 sit at 1/3 and 2/3 of it, 0.16 apart.
                            drawFillCircle(pen, Brushes.Black, Di, scale, -(W / 2 - hcW - Di / 2), -(H / 2 - hcH - Di / 2) + ii / (NlongLeft + 1) * (H - 2 * hcH - Di))
                        End If
                        If NlongLeft = 1 Then
                            drawFillCircle(pen, Brushes.Black, Di, scale, -(W / 2 - hcW - Di / 2), 0)
                        End If
                    Next
                    Di = DlongRight
                    For ii As Integer = 1 To NlongRight
                        If NlongRight > 1 Then
                            ' The right column mirrors the left column about x = 0.
                            drawFillCircle(pen, Brushes.Black, Di, scale, W / 2 - hcW - Di / 2, -(H / 2 - hcH - Di / 2) + ii / (NlongRight + 1) * (H - 2 * hcH - Di))
                        End If
                        If NlongRight = 1 Then
                            drawFillCircle(pen, Brushes.Black, Di, scale, W / 2 - hcW - Di / 2, 0)
                        End If
                    Next
                End If
            End If
        End If
        ' Steel beams are drawn outside the W and H check, so they appear even when the concrete
        ' outline is skipped.
        If hasSTeelBeams Then
            For i = 1 To positionedBeams.Count
                drawSteelBeam(Me.positionedBeams(i - 1), Brushes.Gray, pen, scale, scale)
            Next
        End If

        ' scalediv is the free space, in model units, between the section's top edge and the top
        ' of the canvas. The overall width is dimensioned at 75 percent of that space, and the
        ' insets and clear width at 25 percent.
        Dim dim_max As Object = H, scalediv As Object = Me.height / 2 / scale - H / 2
        drawHorizontalDimensions(pen, -W / 2, W / 2, dim_max / 2 + scalediv * 0.75, dim_max / 2 + scalediv * 0.75, Math.Round(W, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scale, scale)
        ' The 25 percent row splits the width into the right inset, the left inset and the clear
        ' inner width W - 2 * hcW, each labelled with the distance unit.
        drawHorizontalDimensions(pen, W / 2 - hcW, W / 2, dim_max / 2 + scalediv * 0.25, dim_max / 2 + scalediv * 0.25, Math.Round(hcW, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scale, scale)
        drawHorizontalDimensions(pen, -W / 2 + hcW, -W / 2, dim_max / 2 + scalediv * 0.25, dim_max / 2 + scalediv * 0.25, Math.Round(hcW, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scale, scale)
        drawHorizontalDimensions(pen, -W / 2 + hcW, W / 2 - hcW, dim_max / 2 + scalediv * 0.25, dim_max / 2 + scalediv * 0.25, Math.Round(W - 2 * hcW, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scale, scale)
        drawHorizontalDimensions(pen, -W / 2, W / 2, dim_max / 2 + scalediv * 0.75, dim_max / 2 + scalediv * 0.75, Math.Round(W, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scale, scale)

        ' dim_vmax is the free space to the right of the section, and the height dimension sits
        ' halfway across it.
        Dim dim_vmax As Object = Me.width / 2 / scale - W / 2
        drawVerticalDimensions(pen, W / 2 + dim_vmax * 0.5, W / 2 + dim_vmax * 0.5, -H / 2, H / 2, Math.Round(H, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, scale, scale)
        ' drawCg marks the origin, the centre of the gross rectangle; it is skipped when user
        ' layers are drawn.
        If Not hasUserRebars Then drawCg(0, 0)
    End Sub

End Class
End Namespace
