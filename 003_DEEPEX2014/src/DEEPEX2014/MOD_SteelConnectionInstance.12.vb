' Draws a steel connection's base plate welds onto a GDI+ surface, optionally coloured by a weld
' stress ratio, and builds weld notation symbols made of a leader, a field-weld flag, a fillet
' triangle and size text. DrawBasePlateWelds checks whether stress results exist for the stage,
' then DrawBasePlateWeldsRes hands each weld polygon to DrawWeld and adds it to a caller-owned
' GraphicsPath. SetFromWeldAndPath builds a notation from a weld's vertex average plus an offset,
' and Draw renders it. Model points map to screen as X = Xo + (x - Xmin)*ScaleX and Y = Yo + (Ymax
' - y)*ScaleY, so Y is flipped.
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_SteelConnectionData
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_SteelConnectionDeep

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance

    Partial Class SteelConnectionDraw
        ''' <summary>
        ''' Finds the stage's results and passes them on, switching stress colouring off when there
        ''' are none for stage MyN.
        ''' </summary>
        Shared Sub DrawBasePlateWelds(ByRef C As SteelConnectionInstance,
                               ByRef IsActive As Boolean,
                               ByRef g As Graphics,
                               ByRef MyG As GraphSetting,
                               ByRef Xo As Integer,
                               ByRef Yo As Integer,
                               ByRef GRP As Drawing2D.GraphicsPath,
                               ByRef ShowStressChecks As Boolean,
                               ByRef MyN As Integer,
                               ByRef Frame3DisCalculated As Boolean)
            Dim dummy As SteelConnectionDeepResults = Nothing

            Dim ShowStressChecksLC As Boolean = ShowStressChecks
            ' Results are looked up only when the frame is calculated and stress checks were asked
            ' for; otherwise dummy stays Nothing.
            If Frame3DisCalculated And ShowStressChecks Then
                dummy = SteelConnectionDeepResults.ReturnBasedOnStageNumber(C.RES, MyN)
            End If
            ' Turning the flag off here keeps DrawBasePlateWeldsRes from reading RES.RES when RES
            ' is Nothing.
            If dummy Is Nothing Then
                ShowStressChecksLC = False
            End If

            DrawBasePlateWeldsRes(C, IsActive, g, MyG, Xo, Yo, GRP, ShowStressChecksLC, dummy)



        End Sub

        Shared Sub DrawBasePlateWeldsRes(ByRef C As SteelConnectionInstance,
                               ByRef IsActive As Boolean,
                               ByRef g As Graphics,
                               ByRef MyG As GraphSetting,
                               ByRef Xo As Integer,
                               ByRef Yo As Integer,
                               ByRef GRP As Drawing2D.GraphicsPath,
                               ByRef ShowStressChecks As Boolean,
                               ByRef RES As SteelConnectionDeepResults)

            Dim FillColorO As Color = Color.Violet
            Dim Border As Color = Color.Violet
            ' With stress checks, every weld shares one fill derived from the connection's weld
            ' stress ratio; otherwise the fill is violet.
            If ShowStressChecks Then FillColorO = interpolatedColor(RES.RES.WeldsStressRatio)

            For Each w As Weld In C.BasePlateWelds
                ' Each weld gets its own temporary path, so CloseFigure in DrawWeld closes only
                ' that polygon. It is copied into GRP unconnected and then disposed.
                Dim GRPA As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
                ' Polygons with fewer than three points are skipped.
                If (w.Path.Count > 2) Then
                    DrawWeld(w, IsActive, g, MyG, Xo, Yo, GRPA, FillColorO)
                    GRP.AddPath(GRPA, False)
                End If
                GRPA.Dispose()
            Next

        End Sub
        ''' <summary>
        ''' Maps a weld polygon to screen points, adds it to GRP as a closed figure, then fills and
        ''' outlines it.
        ''' </summary>
        Shared Sub DrawWeld(ByRef c As MOD_SteelConnectionData.Weld,
                               ByRef IsActive As Boolean,
                               ByRef g As Graphics,
                               ByRef MyG As GraphSetting,
                               ByRef Xo As Integer,
                               ByRef Yo As Integer,
                               ByRef GRP As Drawing2D.GraphicsPath, FillColor As Color)

            Dim mypen As Pen = New Pen(Color.Black)

            Dim size As Integer = c.Path.Count - 1
            Dim myC As New SolidBrush(FillColor)
            ' The pen and brush are disposed before the early exit, because a polygon needs at
            ' least three points.
            If (size + 1) < 3 Then mypen.Dispose() : myC.Dispose() : Exit Sub
            Dim p(size) As Point

            For n As Integer = 0 To size
                ' Point holds integers, so results are rounded. Example: Xo=10, Xmin=0, ScaleX=20,
                ' x=1.5 gives 40; Yo=0, Ymax=5, y=2, ScaleY=20 gives 60.
                p(n).X = Xo + (c.Path(n).X - MyG.Xmin) * MyG.ScaleX
                p(n).Y = Yo + (MyG.Ymax - c.Path(n).Y) * MyG.ScaleY
            Next
            GRP.AddLines(p)
            GRP.CloseFigure()

            ' Active welds are filled and outlined in black. Inactive ones are not filled and get
            ' a grey dashed outline.
            If IsActive Then
                g.FillPath(myC, GRP)
            Else
                mypen.Color = Color.Gray
                mypen.DashStyle = Drawing2D.DashStyle.Dash
            End If

            g.DrawPath(mypen, GRP)
            mypen.Dispose()
            myC.Dispose()

        End Sub
    End Class

    ''' <summary>
    ''' Weld symbol: a leader through the NL nodes, a horizontal tail, an optional field flag, and
    ''' fillet triangles with the SIZE text.
    ''' </summary>
    Class WeldNotation
        Public NL As List(Of NODE) = New List(Of NODE)
        Public TYPE As Integer
        Public Const TYPE_FILLET As Integer = 0
        Public Const TYPE_FILLET_BOTHSIDES As Integer = 1
        Public SIZE As String
        Public IsField As Boolean = True
        ''' <summary>
        ''' Either +1 or -1 (SetFromWeldAndPath sets -1 for a negative horizontal offset). It
        ''' multiplies every horizontal distance, so the symbol extends right or left.
        ''' </summary>
        Public HOR_ALIGNMENT As Integer = 1
        Public HOR_LINE As Double = 2
        Public HSIZE As Double = 0.5

        ''' <summary>
        ''' Each length below is in model units times ScaleX or ScaleY, so the symbol scales with
        ''' the view.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics,
                      ByRef MyG As GraphSetting,
                      ByRef Xo As Integer, ByRef Yo As Integer,
                      ByRef MyPen As Pen)

            Dim lastIndex As Integer = NL.Count - 1
            ' One slot more than NL, for the horizontal tail point.
            Dim p(lastIndex + 1) As PointF

            For n As Integer = 0 To lastIndex
                p(n).X = Xo + (NL(n).X - MyG.Xmin) * MyG.ScaleX
                p(n).Y = Yo + (MyG.Ymax - NL(n).Y) * MyG.ScaleY
            Next

            ' Example: HOR_LINE=2, ScaleX=20, HOR_ALIGNMENT=-1 puts the tail end 40 px left of the
            ' last leader node.
            p(lastIndex + 1).X = p(lastIndex).X + HOR_ALIGNMENT * HOR_LINE * MyG.ScaleX
            p(lastIndex + 1).Y = p(lastIndex).Y

            Dim GRP As New Drawing2D.GraphicsPath
            GRP.AddLines(p)
            g.DrawLines(MyPen, p)
            Dim offs As Double = 0.25

            ' The field flag is a filled pennant on a pole rising from the last leader node. With
            ' HSIZE=0.5 and ScaleY=20, the pole top is 10 px up, the tip is 2.5 px across and 2.5
            ' px down, and the flag closes 5 px up.
            If IsField Then
                Dim xx(3) As PointF
                xx(0).X = p(lastIndex).X
                xx(0).Y = p(lastIndex).Y
                xx(1).X = p(lastIndex).X
                xx(1).Y = p(lastIndex).Y - HSIZE * MyG.ScaleY

                xx(2).X = xx(1).X + HOR_ALIGNMENT * offs * HSIZE * MyG.ScaleX
                xx(2).Y = xx(1).Y + offs * HSIZE * MyG.ScaleY

                xx(3).X = xx(0).X
                xx(3).Y = xx(1).Y + 2 * offs * HSIZE * MyG.ScaleY

                ' GRP is reused for each shape, so the previous path is disposed before
                ' replacement.
                GRP.Dispose()
                GRP = New Drawing2D.GraphicsPath
                GRP.AddLines(xx)

                GRP.CloseFigure()
                g.FillPath(Brushes.Black, GRP)
                g.DrawLines(MyPen, xx)
            End If
            Dim xi As Double = 1
            Dim topThick As Boolean
            Dim BotThick As Boolean
            ' A TYPE other than the two constants draws no triangle and no text.
            Select Case TYPE
                Case TYPE_FILLET
                    topThick = True
                Case TYPE_FILLET_BOTHSIDES
                    topThick = True
                    BotThick = True
            End Select

            ' Font size is 80% of the flag offset. Example: 0.25*0.5*20*0.8 = 2.
            Dim offstr As Single = (offs * HSIZE * MyG.ScaleY) * 0.8
            Dim myf As New Font("Calibri", offstr)

            If topThick Then

                ' A right triangle on the tail, starting xi*HSIZE from the node and offs*HSIZE
                ' wide, with its vertical leg pointing up. Example: HSIZE=0.5, ScaleX=20 gives a
                ' start 10 px along and a width of 2.5 px.
                Dim pp(2) As PointF
                pp(0).X = p(lastIndex).X + HOR_ALIGNMENT * xi * HSIZE * MyG.ScaleX
                pp(0).Y = p(lastIndex).Y
                pp(1).X = p(lastIndex).X + HOR_ALIGNMENT * (xi + offs) * HSIZE * MyG.ScaleX
                pp(1).Y = p(lastIndex).Y
                pp(2).X = pp(1).X
                pp(2).Y = p(lastIndex).Y - offs * HSIZE * MyG.ScaleY
                GRP.Dispose()
                GRP = New Drawing2D.GraphicsPath
                GRP.AddLines(pp)
                GRP.CloseFigure()
                g.DrawPath(MyPen, GRP)
                ' Text begins just past the triangle. When leftward, it is shifted back by its
                ' measured width, so it grows away from the tail end.
                If HOR_ALIGNMENT > 0 Then
                    pp(0).X = pp(1).X + offs * HSIZE * MyG.ScaleX
                Else
                    pp(0).X = pp(1).X + offs * HSIZE * MyG.ScaleX
                    Dim w As Integer = g.MeasureString(SIZE, myf).Width
                    pp(0).X -= w
                End If
                ' The text's top-left corner is placed slightly above the triangle's apex.
                pp(0).Y = pp(2).Y - 0.1 * HSIZE * MyG.ScaleY
                g.DrawString(SIZE, myf, Brushes.Black, pp(0))
            End If

            ' Mirror of the top triangle, with its leg pointing below the tail.
            If BotThick Then

                Dim pp(2) As PointF
                pp(0).X = p(lastIndex).X + HOR_ALIGNMENT * xi * HSIZE * MyG.ScaleX
                pp(0).Y = p(lastIndex).Y
                pp(1).X = p(lastIndex).X + HOR_ALIGNMENT * (xi + offs) * HSIZE * MyG.ScaleX
                pp(1).Y = p(lastIndex).Y
                pp(2).X = pp(1).X
                pp(2).Y = p(lastIndex).Y + offs * HSIZE * MyG.ScaleY
                GRP.Dispose()
                GRP = New Drawing2D.GraphicsPath
                GRP.AddLines(pp)
                GRP.CloseFigure()
                g.DrawPath(MyPen, GRP)
                If HOR_ALIGNMENT > 0 Then
                    pp(0).X = pp(1).X + offs * HSIZE * MyG.ScaleX
                Else
                    pp(0).X = pp(1).X + offs * HSIZE * MyG.ScaleX
                    Dim w As Integer = g.MeasureString(SIZE, myf).Width
                    pp(0).X -= w
                End If
                pp(0).Y = pp(1).Y + 0.1 * HSIZE * MyG.ScaleY
                ' For both-sides welds the size is drawn only once, above.
                If Not topThick Then g.DrawString(SIZE, myf, Brushes.Black, pp(0))
            End If
            GRP.Dispose()
            myf.Dispose()

        End Sub

        ''' <summary>
        ''' Needs a weld path with at least one point, because Path(0) is read first. The leader
        ''' runs from the vertex average to that point plus the offset.
        ''' </summary>
        Shared Function SetFromWeldAndPath(ByRef OffSetH As Double, ByRef OffsetV As Double,
                                   ByRef w As Weld,
                                                ByRef MyI As MODprojectInfo.ProjectInformation, optLimitY As Boolean, LimitYmax As Double, LimitYmin As Double, IsDoubleSide As Boolean) As WeldNotation
            Dim myRes As New WeldNotation
            ' Otherwise TYPE stays 0, a one-sided fillet.
            If IsDoubleSide Then myRes.TYPE = WeldNotation.TYPE_FILLET_BOTHSIDES
            Dim pic As New NODE(False)
            pic.X = w.Path(0).X
            pic.Y = w.Path(0).Y
            For n As Integer = 1 To w.Path.Count - 1
                pic.X += w.Path(n).X
                pic.Y += w.Path(n).Y
            Next
            ' Example: vertices (0,0),(4,0),(4,2),(0,2) give (2,1).
            pic.X /= w.Path.Count
            pic.Y /= w.Path.Count
            myRes.NL.Add(pic)
            Dim pict As New NODE(False)
            pict.X = pic.X + OffSetH
            pict.Y = pic.Y + OffsetV
            ' Min is applied before Max, so if LimitYmin exceeds LimitYmax the result is
            ' LimitYmin.
            If optLimitY Then
                pict.Y = Math.Min(pict.Y, LimitYmax)
                pict.Y = Math.Max(pict.Y, LimitYmin)
            End If
            myRes.NL.Add(pict)
            If OffSetH < 0 Then myRes.HOR_ALIGNMENT = -1


            ' With unit system 1, thickness is written in sixteenths: t=0.25 gives "4/16".
            ' Otherwise t*10 is rounded to two decimals, so t=0.8 gives "8".
            If MyI.UnitSystem = 1 Then
                Dim k As Double = Math.Round(w.t / 0.0625, 1)
                myRes.SIZE = k & "/16"
            Else
                myRes.SIZE = Math.Round(w.t * 10, 2)
            End If

            Return myRes


        End Function


    End Class


End Module

End Namespace
