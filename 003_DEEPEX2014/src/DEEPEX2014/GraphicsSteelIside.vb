Namespace DEEPEX2014
Public Class GraphicsSteelIside
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public Hw, tw, tf, bf, D, hc, Nlong, Dlong, Nbundle As Single
    Public StrongAxis As Boolean
    Public HasGrouting As Boolean
    Public hasReinforcement As Boolean
    Public externalcasing As Boolean = False
    Public tfex, Dex As Single
    Public scalex, scaley As Single
    Public L, DL, li, pointofaxis As Single
    Private MaxDiameter As Single
    Private pen As Pen = New Pen(Brushes.Black, 1)
    Private dashPen As Pen = New Pen(Color.Black, 1)

    Public Sub inputDrawdata(Pilelength, DL, Li, pointofaxis, Hw, tw, bf, tf, strongaxis, hasgrouting, D, externalcasing, tfex, dex, scaleX, ScaleY)
        Me.scalex = scaleX
        Me.scaley = ScaleY
        L = Pilelength
        Me.DL = DL


        Me.li = Li
        Me.pointofaxis = pointofaxis

        Dim dashV As Single() = New Single() {5, 5}
        dashPen.DashPattern = dashV

        Me.Hw = Hw
        Me.tw = tw
        Me.bf = bf
        Me.tf = tf
        Me.StrongAxis = strongaxis
        Me.HasGrouting = hasgrouting

        If hasgrouting Then
            Me.D = D
            hc = hc
        End If


        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        ' Seen from the side, the visible steel width is Hw + 2*tf in strong-axis orientation and
        ' bf otherwise, so MaxDiameter takes the applicable width together with D and Dex. Fields
        ' not assigned keep their earlier value, which is zero at first.
        If strongaxis Then
            MaxDiameter = Math.Max(Me.D, Math.Max(Me.Hw + 2 * Me.tf, Me.Dex))
        Else
            MaxDiameter = Math.Max(Me.D, (Math.Max(Me.bf, Me.Dex)))
        End If
    End Sub

    Public Overrides Sub draw()

        ' In strong-axis orientation, the flanges appear as strips tf wide at ±(Hw/2 + tf/2)
        ' beside a web strip Hw wide. In weak-axis orientation, a single strip bf wide is drawn.
        ' All strips are DL long and centred at L/2 - li - DL/2.
        If StrongAxis Then
            DrawFillRectangular(pen, Brushes.Gray, tf, DL, scalex, scaley, -Hw / 2 - tf / 2, L / 2 - li - DL / 2)
            DrawFillRectangular(pen, Brushes.Gray, Hw, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
            DrawFillRectangular(pen, Brushes.Gray, tf, DL, scalex, scaley, Hw / 2 + tf / 2, L / 2 - li - DL / 2)
        Else
            DrawFillRectangular(pen, Brushes.Gray, bf, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        End If

        ' The grout and casing strips are painted after the steel, each across its full width D or
        ' Dex, so where present they cover the steel strips.
        If D > 0 And HasGrouting Then
            DrawFillRectangular(pen, Brushes.LightGray, D, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        End If

        If tfex > 0 And externalcasing Then
            DrawFillRectangular(pen, Brushes.Gray, Dex, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        End If

        ' L - pointofaxis*L must fall in li..li+DL, which puts the cut at -L/2 + pointofaxis*L
        ' inside the painted segment. Example: L=12, pointofaxis=0.5, li=4 and DL=3 give 6 in [4,
        ' 7], and the cut at 0 lies inside the segment's -1..2.
        If L - pointofaxis * L >= li And L - pointofaxis * L <= li + DL Then
            ' toAddx is half the free horizontal margin in model units, measured from MaxDiameter,
            ' so the cut line extends past the widest layer. toAddy sets the leg length below the
            ' cut in the same way, vertically.
            Dim toAddx As Single = (Midwidth * 2 - MaxDiameter * scalex) / 2 / scalex
            Dim toAddy As Single = (Midheight * 2 - L * scaley) / 2 / scaley

            DrawLine(dashPen, -(MaxDiameter / 2 + toAddx / 2), MaxDiameter / 2 + toAddx / 2, -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L, scalex, scaley)
            DrawLine(dashPen, -(MaxDiameter / 2 + toAddx / 2), -(MaxDiameter / 2 + toAddx / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + toAddy / 2, scalex, scaley)
            DrawLine(dashPen, MaxDiameter / 2 + toAddx / 2, MaxDiameter / 2 + toAddx / 2, -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + toAddy / 2, scalex, scaley)
            DrawText("A", -(MaxDiameter / 2 + toAddx / 2) - 4 / scalex, -L / 2 + pointofaxis * L + toAddy / 2 + 12 / scaley, scalex, scaley)
            DrawText("A'", (MaxDiameter / 2 + toAddx / 2) - 4 / scalex, -L / 2 + pointofaxis * L + toAddy / 2 + 12 / scaley, scalex, scaley)
        End If

    End Sub


End Class
End Namespace
