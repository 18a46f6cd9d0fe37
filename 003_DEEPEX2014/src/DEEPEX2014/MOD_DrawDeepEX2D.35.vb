' Draws the load symbols for one construction stage onto a GDI+ Graphics surface: two-point strip
' surcharges, surcharges flagged as on a wall, and point line loads. Every routine maps model
' coordinates to pixels the same way: the offset from the graph minimum (or maximum on a reversed
' axis), times a direction sign and the graph scale, plus the origin Xo/Yo. Load magnitudes become
' arrow lengths through a separate load scale factor, and arrows go through MODgraphs.DrawLeader.
' Loads inactive at the stage are drawn thin, dashed and dim gray. An optional alpha level is
' applied afterwards.
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D


#Region "DeepEX2D Drawing Routines"

        ''' <summary>
        ''' Draws a two-point surcharge as an arrow at each end, joined by a baseline through the
        ''' arrow heads and an envelope line through the tails. It draws only when IsSurface and
        ''' IsOnWall are both False. Otherwise it just creates and disposes its pen and brush.
        ''' </summary>
        Public Shared Sub DrawSurcharge(ByRef g As Graphics, ByRef MySU As MOD_StripSurcharges.Surcharge, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                                 ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, ByVal SCLLoad As Double,
                                  ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Drawing.Font, ByVal MyC As Color)

            ' xp0/yp0 and I/i2 hold the previous point's arrow tail and head, so each loop pass
            ' can connect back to the point before it.
            Dim xp0, yp0, x0, y0, x1, y1, I, i2 As Integer
            Dim PP As Double = SCLLoad
            Dim LC As Integer

            Dim Lwid As Double
            Dim theta As Double
            Dim LCL As Integer = 8

            Dim Myp As New Pen(Color.DimGray)
            Dim Myb As New SolidBrush(MyC)

            '////////////////////////////////////////////////////////////////

            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX : ScaleY = MyG.ScaleY


            Dim DirX, DirY As Integer
            Dim xmin, ymin As Double
            ' On a reversed axis the sign is -1 and distances are measured from the maximum edge.
            ' Example: Xmin 0, Xmax 10, ScaleX 20, reversed, x = 4 gives Xo + (4 - 10) * -1 * 20 =
            ' Xo + 120.
            If MyG.ReverseX = False Then DirX = 1 Else DirX = -1
            If MyG.ReverseY = False Then DirY = 1 Else DirY = -1

            If MyG.ReverseX = False Then xmin = MyG.Xmin Else xmin = MyG.Xmax
            If MyG.ReverseY = False Then ymin = MyG.Ymin Else ymin = MyG.Ymax

            Myp.Width = 1
            x1 = Xo + (MySU.x(0) - xmin) * DirX * ScaleX
            y1 = Yo + (MySU.z(0, 0) - ymin) * DirY * ScaleY
            Myp.Color = MyC

            If MySU.IsActive(MyStage) = False Then Myp.Color = Color.DimGray : Myb.Color = Color.DimGray


            If ShowTransparentB Then
                ' Only alpha is replaced and RGB is kept. Color.FromArgb throws if TranLevel is
                ' outside 0 to 255.
                Myp.Color = Color.FromArgb(TranLevel, Myp.Color.R, Myp.Color.G, Myp.Color.B)
                Myb.Color = Color.FromArgb(TranLevel, Myb.Color.R, Myb.Color.G, Myb.Color.B)
            End If

            '/////////////////////////////////
            If MySU.IsSurface = False And MySU.IsOnWall = False Then
                '///////////////////////////////////////////////////////////////////////////////////////////////
                '   this section draws surface surcharges
                '///////////////////////////////////////////////////////////////////////////////////////////////

                Dim XX(1) As Double
                Dim Z(1) As Double
                Dim Qx(1) As Double
                Dim QZ(1) As Double

                ' The x positions do not depend on the stage, while elevation and load components
                ' are read for MyStage.
                XX(0) = MySU.x(0)
                Z(0) = MySU.z(0, MyStage)
                Qx(0) = MySU.Qx(0, MyStage)
                QZ(0) = MySU.Qz(0, MyStage)

                XX(1) = MySU.x(1)
                Z(1) = MySU.z(1, MyStage)
                QZ(1) = MySU.Qz(1, MyStage)
                Qx(1) = MySU.Qx(1, MyStage)


                ' The previous point is seeded with the first end, so the first loop pass draws
                ' zero-length connecting lines.
                xp0 = Xo + (XX(0) - xmin) * DirX * ScaleX
                yp0 = Yo + (Z(0) - ymin) * DirY * ScaleY
                I = xp0
                i2 = yp0

                If MySU.IsActive(MyStage) Then
                    Myp.Color = MyC
                    Myp.Width = 2
                    Myp.DashStyle = Drawing2D.DashStyle.Solid
                Else
                    Myp.Color = Color.DimGray
                    Myp.Width = 1
                    Myp.DashStyle = Drawing2D.DashStyle.Dash

                End If
                ' Transparency is reapplied because the pen color was just reset.
                If ShowTransparentB Then Myp.Color = Color.FromArgb(TranLevel, Myp.Color.R, Myp.Color.G, Myp.Color.B)

                For LC = 0 To 1

                    ' The arrow head sits at the load point and the tail is set back by the load
                    ' components times PP. That offset uses neither ScaleX/ScaleY nor DirX/DirY.
                    x1 = Xo + (XX(LC) - xmin) * DirX * ScaleX
                    y1 = Yo + (Z(LC) - ymin) * DirY * ScaleY

                    x0 = x1 - Qx(LC) * PP
                    y0 = y1 - QZ(LC) * PP

                    ' When QZ is 0, the Double division gives ±Infinity and Atan gives ±π/2, so a
                    ' horizontal load is still drawn without an exception.
                    theta = Math.Atan(Qx(LC) / QZ(LC))

                    ' The magnitude, rounded to 3 decimals, sets both the arrow length and the
                    ' label. Example: Qx 3 and QZ 4 give 5, a length of 5 * PP and the label "5".
                    Lwid = Math.Round((Qx(LC) ^ 2 + QZ(LC) ^ 2) ^ 0.5, 3)

                    MODgraphs.DrawLeader(g, x1, y1, Lwid * PP, ((Math.PI / 2) - theta), LCL, 0, CStr(Lwid), Myp, MyFont)

                    ' The tail-to-tail segment forms the envelope line and the head-to-head
                    ' segment forms the baseline.
                    g.DrawLine(Myp, x0, y0, xp0, yp0)
                    g.DrawLine(Myp, x1, y1, I, i2)
                    xp0 = x0
                    yp0 = y0
                    I = x1
                    i2 = y1

                Next LC
                ' A uniform purely vertical load gets extra unlabeled arrows every 50 pixels
                ' between the ends. Example: ends at x 100 and 300 give arrows at 150, 200 and
                ' 250. If the second end lies left of the first, the positive-step loop runs zero
                ' times.
                If Qx(0) = 0 And Qx(1) = 0 Then
                    If Z(0) = Z(1) And QZ(0) = QZ(1) Then

                        LC = 0
                        x0 = Xo + (XX(LC) - xmin) * DirX * ScaleX
                        y0 = Yo + (Z(LC) - ymin) * DirY * ScaleY
                        theta = Math.Atan(Qx(LC) / QZ(LC))


                        xp0 = Xo + (XX(1) - xmin) * DirX * ScaleX
                        y1 = y0
                        Lwid = Math.Round((Qx(0) ^ 2 + QZ(0) ^ 2) ^ 0.5, 3)
                        For x1 = x0 + 50 To xp0 - 50 Step 50
                            MODgraphs.DrawLeader(g, x1, y1, Lwid * PP, ((Math.PI / 2) - theta), LCL, 0, "", Myp, MyFont)
                        Next x1

                    End If
                End If
            End If

            ' The pen and brush are created in this routine, so they are disposed here.
            Myp.Dispose()
            Myb.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a surcharge only when IsOnWall is set. Horizontal components are scaled by
        ''' SCLLOADx and vertical ones by SCLLOAD, so the two axes can have different load scales.
        ''' Active loads also get a filled yellow area under their arrows.
        ''' </summary>
        Public Shared Sub DrawWallSurcharge(ByRef g As Graphics, ByRef MySU As MOD_StripSurcharges.Surcharge, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                                 ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double,
                                  ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Drawing.Font, ByRef SCLLOADx As Double)

            Dim xp0, yp0, x0, y0, x1, y1, I, i2 As Integer
            Dim xL As Integer
            Dim PP As Double = SCLLOAD
            Dim QwxF As Double = SCLLOADx
            Dim LC As Integer

            Dim Lwid, LenL As Double
            Dim LCL As Integer = 8

            Dim Myp As New Pen(Color.DimGray)
            Dim Myb As New SolidBrush(Color.Red)

            '////////////////////////////////////////////////////////////////

            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX : ScaleY = MyG.ScaleY

            Dim DirX, DirY As Integer
            Dim xmin, ymin As Double
            If MyG.ReverseX = False Then DirX = 1 Else DirX = -1
            If MyG.ReverseY = False Then DirY = 1 Else DirY = -1

            If MyG.ReverseX = False Then xmin = MyG.Xmin Else xmin = MyG.Xmax
            If MyG.ReverseY = False Then ymin = MyG.Ymin Else ymin = MyG.Ymax

            Myp.Width = 1
            x1 = Xo + (MySU.x(0) - xmin) * DirX * ScaleX
            y1 = Yo + (MySU.z(0, 0) - ymin) * DirY * ScaleY
            Myp.Color = Color.Red

            If MySU.IsActive(MyStage) = False Then Myp.Color = Color.DimGray : Myb.Color = Color.DimGray


            If ShowTransparentB Then
                Myp.Color = Color.FromArgb(TranLevel, Myp.Color.R, Myp.Color.G, Myp.Color.B)
                Myb.Color = Color.FromArgb(TranLevel, Myb.Color.R, Myb.Color.G, Myb.Color.B)
            End If
            If MySU.IsOnWall Then
                '///////////////////////////////////////////////////////////////////////////////////////////////
                '   this section draws Wall Surcharges
                '///////////////////////////////////////////////////////////////////////////////////////////////
                Dim XX(0) As Double

                Dim Z(0) As Double
                Dim Qx(0) As Double
                Dim QZ(0) As Double
                XX(0) = MySU.x(0)
                Z(0) = MySU.z(0, MyStage)
                Qx(0) = MySU.Qx(0, MyStage)
                QZ(0) = MySU.Qz(0, MyStage)

                LC = 1
                ' ReDim Preserve grows the one-element arrays to two elements and keeps the first
                ' end's values.
                ReDim Preserve XX(LC), Z(LC), Qx(LC), QZ(LC)

                XX(LC) = MySU.x(1)
                Z(LC) = MySU.z(1, MyStage)
                QZ(LC) = MySU.Qz(1, MyStage)
                Qx(LC) = MySU.Qx(1, MyStage)

                xp0 = Xo + (XX(0) - xmin) * DirX * ScaleX
                yp0 = Yo + (Z(0) - ymin) * DirY * ScaleY
                I = xp0
                i2 = yp0

                If MySU.IsActive(MyStage) Then
                    Myp.Color = Color.Red
                    Myp.Width = 2
                    Myp.DashStyle = Drawing2D.DashStyle.Solid

                Else
                    Myp.Color = Color.DimGray
                    Myp.Width = 1
                    Myp.DashStyle = Drawing2D.DashStyle.Dash
                End If
                If ShowTransparentB Then Myp.Color = Color.FromArgb(TranLevel, Myp.Color.R, Myp.Color.G, Myp.Color.B)


                '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                If MySU.IsActive(MyStage) Then
                    ' The path starts at the first end's anchor, runs through each arrow tail and
                    ' then to the second end's anchor. CloseFigure joins it back to the start,
                    ' giving the area between the loaded line and the envelope.
                    Dim Mypath As New System.Drawing.Drawing2D.GraphicsPath()
                    Dim pxTEMP, PyTEMP As Integer
                    pxTEMP = xp0 : PyTEMP = yp0
                    For xL = 0 To LC

                        x1 = Xo + (XX(xL) - xmin) * DirX * ScaleX
                        y1 = Yo + (Z(xL) - ymin) * DirY * ScaleY

                        x0 = x1 - Qx(xL) * QwxF
                        y0 = y1 - QZ(xL) * PP

                        Mypath.AddLine(pxTEMP, PyTEMP, x0, y0) ' draw the new line
                        pxTEMP = x0 : PyTEMP = y0

                    Next

                    x0 = Xo + (XX(LC) - xmin) * DirX * ScaleX
                    y0 = Yo + (Z(LC) - ymin) * DirY * ScaleY

                    Mypath.AddLine(pxTEMP, PyTEMP, x0, y0) ' draw the new line


                    ' The fill alpha is TranLevel + 50, capped at 255. It is used even when
                    ' ShowTransparentB is False.
                    Dim Mycolor As Color = Color.FromArgb(Math.Min(TranLevel + 50, 255), Color.Yellow)
                    Dim FillB As Brush = New SolidBrush(Mycolor)

                    Mypath.CloseFigure()
                    g.FillPath(FillB, Mypath)
                    FillB.Dispose()
                    Mypath.Dispose()
                End If
                '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
                For xL = 0 To LC

                    x1 = Xo + (XX(xL) - xmin) * DirX * ScaleX
                    y1 = Yo + (Z(xL) - ymin) * DirY * ScaleY

                    x0 = x1 - Qx(xL) * QwxF
                    y0 = y1 - QZ(xL) * PP

                    ' The angle uses the scaled components, so the leader's direction matches the
                    ' drawn tail even when the axis scales differ. Example: Qx 2, QwxF 10, QZ 1,
                    ' PP 5 gives Atan(20 / 5).
                    Dim theta As Double = Math.Atan(Qx(xL) * QwxF / (QZ(xL) * PP))

                    ' LenL is the true magnitude used for the label, and Lwid is the pixel length
                    ' of the scaled vector. Example: Qx 3, QZ 4, QwxF = PP = 10 gives LenL 5 and
                    ' Lwid 50. Because Lwid is already in pixels, DrawLeader gets it without
                    ' another PP factor.
                    LenL = Math.Round((Qx(xL) ^ 2 + QZ(xL) ^ 2) ^ 0.5, 3)
                    Lwid = Math.Round(((Qx(xL) * QwxF) ^ 2 + (QZ(xL) * PP) ^ 2) ^ 0.5, 3)
                    MODgraphs.DrawLeader(g, x1, y1, Lwid, ((Math.PI / 2) - theta), LCL, 0, CStr(LenL), Myp, MyFont)

                    g.DrawLine(Myp, x0, y0, xp0, yp0)
                    g.DrawLine(Myp, x1, y1, I, i2)
                    xp0 = x0
                    yp0 = y0
                    I = x1
                    i2 = y1

                Next xL

                '/////////////////////////////////////////////////////////////////////////////////////////////////

            End If
            Myp.Dispose()
            Myb.Dispose()
        End Sub

        ''' <summary>
        ''' Each load is drawn separately. An exception from one load is swallowed, so the remaining
        ''' loads are still drawn.
        ''' </summary>
        Public Shared Sub DrawLineLoads(ByRef g As Graphics, ByRef MyL As List(Of MOD_LineLoads.LineLoad), ByVal MyStage As Integer,
                                      ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation,
                                      ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Drawing.Font)

            If MyL.Count = 0 Then Return
            Dim I As Integer

            For I = 0 To MyL.Count - 1
                Try
                    DrawLineLoad(g, MyL(I), MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont)

                Catch ex As Exception

                End Try
            Next I

        End Sub

        ''' <summary>
        ''' Draws one line load as a labeled arrow with a marker at (x, z(MyStage)).
        ''' </summary>
        Public Shared Sub DrawLineLoad(ByRef g As Graphics, ByRef MyL As MOD_LineLoads.LineLoad, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                               ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double,
                                ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Drawing.Font)

            Dim xW, yW As Integer
            Dim PP As Double = SCLLOAD
            Dim LCL As Integer = 8

            Dim Myp As New Pen(Color.DimGray)
            Dim Mycolor As Color = Color.Red
            Dim Lineweight As Integer = 2
            Dim Myb As SolidBrush

            Try
                ' A purely horizontal load is drawn green (dark violet for LineMoment), with
                ' weight 4 and leader parameter 12. If reading the components throws, the defaults
                ' of red, weight 2 and 8 remain.
                If MyL.Px(MyStage) <> 0 And MyL.Pz(MyStage) = 0 Then
                    Mycolor = Color.Green
                    If MyL.Type = LineLoadType.LineMoment Then Mycolor = Color.DarkViolet

                    Lineweight = 4
                    LCL = 12
                End If
            Catch ex As Exception

            End Try
            Myb = New SolidBrush(Mycolor)
            '////////////////////////////////////////////////////////////////
            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX : ScaleY = MyG.ScaleY


            Dim DirX, DirY As Integer
            Dim xmin, ymin As Double
            If MyG.ReverseX = False Then DirX = 1 Else DirX = -1
            If MyG.ReverseY = False Then DirY = 1 Else DirY = -1

            If MyG.ReverseX = False Then xmin = MyG.Xmin Else xmin = MyG.Xmax
            If MyG.ReverseY = False Then ymin = MyG.Ymin Else ymin = MyG.Ymax

            Myp.Width = 1
            xW = Xo + (MyL.x - xmin) * DirX * ScaleX
            yW = Yo + (MyL.z(MyStage) - ymin) * DirY * ScaleY
            Myp.Color = Mycolor

            Dim theta As Double

            Try
                ' If FindAnglefromX throws, theta keeps its default of 0.
                theta = FindAnglefromX(MyL.Px(MyStage), MyL.Pz(MyStage), 0.0, 0.0)
            Catch ex As Exception

            End Try

            ' Active and inactive markers share size 4 and style 4. The inactive one differs only
            ' in its dim gray color and the lack of a back fill.
            Dim Mymark As New MODgraphs.DataSeriesSettings
            Mymark.MarkSize = 3
            If MyL.IsActive(MyStage) Then
                Myp.Width = Lineweight
                Myp.Color = Mycolor
                Myp.DashStyle = Drawing2D.DashStyle.Solid
                Mymark.ForeColor = Mycolor
                Mymark.BackColor = Color.White
                Mymark.UseBackColor = True
                Mymark.MarkSize = 4
                Mymark.MarkStyle = 4

            Else
                Myp.Width = 1
                Myp.Color = Color.DimGray
                Myp.DashStyle = Drawing2D.DashStyle.Dash

                Mymark.ForeColor = Color.DimGray
                Mymark.BackColor = Color.White
                Mymark.UseBackColor = False

                Mymark.MarkSize = 4
                Mymark.MarkStyle = 4

            End If


            If ShowTransparentB Then
                Myp.Color = Color.FromArgb(TranLevel, Myp.Color.R, Myp.Color.G, Myp.Color.B)
                Myb.Color = Color.FromArgb(TranLevel, Myb.Color.R, Myb.Color.G, Myb.Color.B)
            End If

            Dim Pnrm As Double
            ' Example: Px 0 and Pz -10 give a magnitude of 10, an arrow length of 10 * PP and the
            ' label "10".
            Pnrm = Math.Round((MyL.Px(MyStage) ^ 2 + MyL.Pz(MyStage) ^ 2) ^ 0.5, 3)

            ' The leader is drawn first so that the marker is drawn over the load point.
            MODgraphs.DrawLeader(g, xW, yW, Pnrm * PP, theta, LCL, 0, CStr(Pnrm), Myp, MyFont)
            MODgraphs.DrawMark(g, xW, yW, Mymark)

            Myp.Dispose()
            Myb.Dispose()

        End Sub

#End Region

    End Class

End Module
End Namespace
