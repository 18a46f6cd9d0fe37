' Draws a circular concrete section: a filled disk, its bars, any positioned steel beams, and
' dimension lines for the diameter and the cover. The bars are either user-defined layers or an
' even ring at cover depth. inputDrawdata fills the fields that draw reads. The beam list and the
' user bar list are kept only when their flags are set, and draw reaches them only under those
' same flags.
Imports System.Drawing
Namespace DEEPEX2014
Public Class GraphicsConcreteCircular
    Inherits Graphics2D

    Private diameter, hc As Single
    Private numberofbundles As Integer
    Private Dbar As Single
    Private Nbars As Integer
    Private Nlayers As Single

    Private pen As New Pen(Brushes.Black, 1)
    Private pen2 As New Pen(Brushes.DimGray, 1)

    Private positionedBeams As List(Of PositionedSteelBeam)
    Private userreinforcement As List(Of ReinforcementLayer)
    Private showSteelBeams, hasUserRebars As Boolean
    Public Sub New()

    End Sub
    Public Sub inputDrawdata(diameter, hc, numberofbundles, nlong, dlong, Nlayers,
                             ByRef PositionedSteelBeams, ByRef hasSteelBeams, ByRef hasUserReinforcement, ByRef ReinforcementLayers)
        Me.diameter = CSng(diameter)
        Me.hc = CSng(hc)
        Me.numberofbundles = CInt(numberofbundles)
        Me.Nbars = CInt(nlong)
        Me.Dbar = CSng(dlong)
        Me.Nlayers = CSng(Nlayers)
        Me.showSteelBeams = CBool(hasSteelBeams)
        Me.hasUserRebars = CBool(hasUserReinforcement)
        If CBool(hasSteelBeams) Then Me.positionedBeams = CType(PositionedSteelBeams, List(Of PositionedSteelBeam))
        If CBool(hasUserReinforcement) Then Me.userreinforcement = CType(ReinforcementLayers, List(Of ReinforcementLayer))

    End Sub

    Overrides Sub draw()

        ' One scale serves both axes, so the circle stays round and fills 70% of the smaller side.
        ' For example, a 300×200 surface with diameter 2 gives 70.
        Dim scalea As Single = 0.7 * Math.Min(width, height) / diameter

        'draw caisson
        If diameter > 0 Then

            'draw disk
            drawFillCircle(pen, Brushes.LightGray, diameter, scalea)


            If hasUserRebars = True Then
                ' Each layer spreads nBars bars from (X1, Y1) toward (X2, Y2) at fractions
                ' (i-1)/nBars, so the last bar stops short of the end point. With 4 bars, the bars
                ' sit at 0, 0.25, 0.5 and 0.75 of the way.
                For myj = 1 To userreinforcement.Count
                    For myi = 1 To userreinforcement(myj - 1).nBars
                        Dim x As Single = userreinforcement(myj - 1).X1 + CDbl(myi - 1) / userreinforcement(myj - 1).nBars * (userreinforcement(myj - 1).X2 - userreinforcement(myj - 1).X1)
                        Dim y As Single = userreinforcement(myj - 1).Y1 + CDbl(myi - 1) / userreinforcement(myj - 1).nBars * (userreinforcement(myj - 1).Y2 - userreinforcement(myj - 1).Y1)
                        drawFillCircle(pen, Brushes.Black, userreinforcement(myj - 1).R.D, scalea, x, y)
                    Next
                Next
            Else
                'draw cover
                If hc <> 0 Then
                    ' This circle touches the outer face of the bars, whose centres lie on a
                    ' circle of diameter - 2 * hc.
                    drawCircle(pen2, diameter - 2 * hc + Dbar, scalea)
                End If

                'draw rebars
                Dim x, y, theta As Single
                ' Bar centres lie on a circle of radius (diameter - 2·hc)/2, spaced 360/Nbars
                ' degrees apart. Using sin for x and cos for y puts the first bar at (0, radius);
                ' 8 bars, for example, fall every 45°.
                For mynlong = 1 To Nbars
                    theta = CSng(2 * Math.PI * CDbl(mynlong - 1) / CDbl(Nbars))
                    x = CSng((diameter - 2 * hc) / 2 * Math.Sin(theta))
                    y = CSng((diameter - 2 * hc) / 2 * Math.Cos(theta))
                    drawFillCircle(pen, Brushes.Black, Dbar, scalea, x, y)
                Next mynlong
            End If

        End If

        If showSteelBeams = True Then
            For i = 1 To positionedBeams.Count
                drawSteelBeam(positionedBeams(i - 1), Brushes.Gray, pen, scalea, scalea)
            Next
        End If


        ' This is the free space between the disk edge and the surface edge, in drawing units. The
        ' diameter dimension sits at 3/4 of it and the cover row at 1/4.
        Dim scaler As Object = (height / 2 / scalea - diameter / 2)

        'draw dimensions
        drawHorizontalDimensions(pen, -diameter / 2, diameter / 2, diameter / 2 + scaler * 3 / 4,
                                 diameter / 2 + scaler * 3 / 4, Math.Round(diameter, 2) & Project3D.GeneralInfo.UnitD, scalea, scalea)
        ' The cover row shows the right cover, the left cover and the bar-centre span diameter -
        ' 2·hc, all at one height.
        drawHorizontalDimensions(pen, diameter / 2 - hc, diameter / 2, diameter / 2 + scaler * 1 / 4,
                                         diameter / 2 + scaler * 1 / 4, Math.Round(hc, 2) & Project3D.GeneralInfo.UnitD, scalea, scalea)

        drawHorizontalDimensions(pen, -diameter / 2 + hc, -diameter / 2, diameter / 2 + scaler * 1 / 4,
                                         diameter / 2 + scaler * 1 / 4, Math.Round(hc, 2) & Project3D.GeneralInfo.UnitD, scalea, scalea)
        drawHorizontalDimensions(pen, -diameter / 2 + hc, diameter / 2 - hc, diameter / 2 + scaler * 1 / 4,
                                         diameter / 2 + scaler * 1 / 4, Math.Round(diameter - 2 * hc, 2) & Project3D.GeneralInfo.UnitD, scalea, scalea)

        ' The centroid mark at the origin is drawn only for the symmetric default ring, not for
        ' user bar layouts.
        If hasUserRebars = False Then
            drawCG(0, 0)
        End If

    End Sub

End Class
End Namespace
