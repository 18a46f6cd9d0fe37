' Builds closed GraphicsPath outlines around load symbols in the drawing: an arrow leader with a
' label box for line loads, and a polygon for surcharges. Model coordinates become screen pixels
' as Xo + (x - Xmin)·ScaleX and Yo + (Ymax - z)·ScaleY, so screen Y grows downward as elevation
' falls. Each generator refills the shared point array PTS and resets the shared path GRP, so the
' path holds only the last outline built. GenerateFromLineLoad delegates to GenerateFromLeader,
' and GenerateFromSurcharge routes to the surface or wall variant. Errors inside the Try blocks
' are swallowed without reporting.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_LineLoads
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions

    Partial Public Class DetectionPath

#Region "Loads"

        ''' <summary>
        ''' Outlines an arrow whose tip sits MyOffset back from (x1,y1) along THETA1, with a label
        ''' box at the tail, using a 2-pixel margin. DP is not read or written here.
        ''' </summary>
        Public Sub GenerateFromLeader(ByRef g As Graphics, ByVal x1 As Double, ByVal y1 As Double, ByVal MyLength As Double, ByVal THETA1 As Double, ByVal MyTick As Double, ByVal MyOffset As Double, ByVal MyText As String, ByRef DP As DetectionPath)

            Dim xf, yf, xfp, yfp, x2, y2, xt, yt, xn, yn, xh, yh As Double
            Dim P1, P2, P3, P4, P5, P6 As Point
            Dim MinXYbox As PointF = New PointF()
            Dim MaxXYbox As PointF = New PointF()

            Dim TextSize As Integer
            TextSize = 8
            Dim myfont As Font
            myfont = New Font("Arial", TextSize)

            Dim delta As Double
            ' Half the tick is the arrowhead half-width, and also its depth along the shaft.
            delta = MyTick / 2

            Try

                ' The foot (xf,yf) is the arrow tip. The tail (xh,yh) is MyLength behind it,
                ' against the direction THETA1.
                xf = x1 - MyOffset * Math.Cos(THETA1)
                yf = y1 - MyOffset * Math.Sin(THETA1)


                ' cos(π/2-θ) equals sinθ and sin(π/2-θ) equals cosθ, so (sinθ,-cosθ) is the unit
                ' normal to the shaft. P2 and P4 are the tip shifted delta to either side of the
                ' shaft.
                xfp = xf + delta * Math.Cos((Math.PI / 2) - THETA1)
                yfp = yf - delta * Math.Sin((Math.PI / 2) - THETA1)


                x2 = xf - delta * Math.Cos((Math.PI / 2) - THETA1)
                y2 = yf + delta * Math.Sin((Math.PI / 2) - THETA1)

                ' P3 and P5 move P2 and P4 back by delta along the shaft, giving the two base
                ' corners of the arrowhead triangle whose apex is P1.
                xt = xfp - delta * Math.Cos(THETA1)
                yt = yfp - delta * Math.Sin(THETA1)

                xn = x2 - delta * Math.Cos(THETA1)
                yn = y2 - delta * Math.Sin(THETA1)

                xh = xf - MyLength * Math.Cos(THETA1)
                yh = yf - MyLength * Math.Sin(THETA1)


                ' Point holds integers, so the Double coordinates are rounded to whole pixels
                ' here.
                P1.X = xf
                P1.Y = yf

                P2.X = xfp
                P2.Y = yfp

                P3.X = xt
                P3.Y = yt

                P4.X = x2
                P4.Y = y2

                P5.X = xn
                P5.Y = yn

                P6.X = xh
                P6.Y = yh


                Dim hsz, bxsz, Uy, Ux, ScaleY, dt, dtx, dty As Double
                Dim L2 As Integer

                Dim aa As SizeF

                ' Label size in pixels for the 8-point font. If g is Nothing, this throws, the
                ' Catch swallows it, and GRP is left untouched.
                aa = g.MeasureString(MyText, myfont)

                ' hsz is half the text width plus 2 and bxsz is the text height. For a 30×12
                ' label, hsz = 17 and bxsz = 12.
                hsz = aa.ToPointF().X * 0.5 + 2
                bxsz = aa.ToPointF().Y
                ' A vertical leader (xf = xh) skips the slope test, which would divide by zero.
                ' The rounded comparison below handles that case.
                If xf = xh Then
                Else
                    Uy = (yf - yh) / (xf - xh)
                    ' A slope between -1 and 1 means the shaft is nearer horizontal than vertical.
                    If Uy < 1 And Uy > -1 Then
                        ' xf > xh means the tail lies left of the tip. L2 = 1 then places the
                        ' label box to the left of the tail, centred vertically on it.
                        If xf > xh Then ' Loads to the left
                            Ux = xh - MyTick / 2 - hsz
                            ScaleY = yh - bxsz / 2
                            dt = xh + hsz
                            dty = yh + bxsz * 2
                            L2 = 1
                        Else
                            Ux = xh + MyTick / 2
                            ScaleY = yh - bxsz / 2
                            dt = xh + hsz
                            dty = yh + bxsz * 2
                        End If


                    End If
                    ' For steep shafts, L2 keeps its default 0, so the box sits above the tail.
                    If Math.Abs(Uy) >= 1 Then
                        If yf >= yh Then
                            Ux = xh - hsz / 2
                            ScaleY = yh - delta - bxsz
                            dt = Ux + hsz
                            dty = dtx + bxsz * 2
                        Else
                            Ux = xh - hsz / 2
                            ScaleY = yh - delta - bxsz
                            dt = Ux + hsz
                            dty = dtx + bxsz * 2
                        End If
                    End If
                End If
                ' Tips and tails within 0.005 pixel horizontally are treated as vertical and take
                ' the same above-or-below layout.
                If Math.Round(xf, 2) = Math.Round(xh, 2) Then

                    If yf >= yh Then
                        Ux = xh - hsz / 2
                        ScaleY = yh - delta - bxsz
                        dt = Ux + hsz
                        dty = dtx + bxsz * 2
                    Else
                        Ux = xh - hsz / 2
                        ScaleY = yh + delta
                        dt = Ux + hsz
                        dty = dtx + bxsz * 2
                    End If
                End If

                MinXYbox.X = Ux
                MinXYbox.Y = ScaleY

                MaxXYbox.X = dt
                MaxXYbox.Y = dty

                ' dt is reused here as the box width, the text width plus 2. For 30-pixel text the
                ' box is 32 pixels wide.
                dt = aa.ToPointF().X + 2


                ' Eleven vertices walk once around the arrow: tip, one side of the head and shaft,
                ' around the label box, then back along the other side.
                ReDim PTS(10)
                Dim PD1 As Double = 2
                ' PTS(0) lies 2 pixels beyond the tip along the shaft direction.
                PTS(0).X = P1.X + PD1 * Math.Cos(THETA1)
                PTS(0).Y = P1.Y + PD1 * Math.Sin(THETA1)

                ' PTS(1) is the P5 base corner pushed 2 pixels further out, perpendicular to the
                ' shaft.
                PTS(1).X = P5.X - (PD1) * Math.Sin(THETA1)
                PTS(1).Y = P5.Y + (PD1) * Math.Cos(THETA1)

                ' Moving P5 back toward the axis by delta-2 leaves PTS(2) 2 pixels from the shaft
                ' centre line. This gives the shaft outline a half-width of 2.
                PTS(2).X = P5.X + (delta - 2) * Math.Sin(THETA1)
                PTS(2).Y = P5.Y - (delta - 2) * Math.Cos(THETA1)

                ' L2 = 0 is the default for steep or leftward-pointing leaders. L2 = 1 is set only
                ' for shallow leaders whose tail lies left of the tip.
                Select Case L2

                    ' The box rises bxsz+2 pixels above the tail's row and spans 2·hsz pixels from
                    ' Ux-5. The shaft crosses into it at P6 ± 2·sinθ horizontally.
                    Case 0
                        PTS(3).X = P6.X - (PD1) * Math.Sin(THETA1)
                        PTS(3).Y = P6.Y
                        PTS(4).X = Ux - 5
                        PTS(4).Y = PTS(3).Y
                        PTS(5).X = PTS(4).X
                        PTS(5).Y = PTS(4).Y - bxsz - (PD1)
                        PTS(6).X = PTS(5).X + 2 * hsz
                        PTS(6).Y = PTS(5).Y
                        PTS(7).X = PTS(6).X
                        PTS(7).Y = PTS(3).Y
                        PTS(8).X = P6.X + (PD1) * Math.Sin(THETA1)
                        PTS(8).Y = PTS(3).Y

                    ' The box spans ScaleY to ScaleY+bxsz vertically and extends dt pixels left of
                    ' the tail. The shaft enters it at P6 ± 2·cosθ vertically.
                    Case 1
                        PTS(3).X = P6.X
                        PTS(3).Y = P6.Y + (PD1) * Math.Cos(THETA1)
                        PTS(4).X = PTS(3).X
                        PTS(4).Y = ScaleY + bxsz
                        PTS(5).X = PTS(4).X - dt
                        PTS(5).Y = PTS(4).Y
                        PTS(6).X = PTS(5).X
                        PTS(6).Y = ScaleY
                        PTS(7).X = PTS(3).X
                        PTS(7).Y = PTS(6).Y
                        PTS(8).X = PTS(3).X
                        PTS(8).Y = P6.Y - (PD1) * Math.Cos(THETA1)
                End Select

                ' PTS(10) is the P3 base corner pushed 2 pixels outward. PTS(9) steps back delta
                ' toward the axis, so it mirrors PTS(2) at 2 pixels on the other side of the
                ' shaft.
                PTS(10).X = P3.X + (PD1) * Math.Sin(THETA1)
                PTS(10).Y = P3.Y - (PD1) * Math.Cos(THETA1)
                PTS(9).X = PTS(10).X - delta * Math.Sin(THETA1)
                PTS(9).Y = PTS(10).Y + delta * Math.Cos(THETA1)
                ' Reset discards the previous figure, so GRP holds only this leader's outline.
                GRP.Reset()
                GRP.AddLines(PTS)
                GRP.CloseFigure()


            Catch ex As Exception
            End Try
            ' The font is disposed after the Try even when an exception occurred, because the
            ' Catch swallows it.
            myfont.Dispose()

        End Sub

        ''' ********************************************************************************
        '''   Drawing a surcharge: GENERATEFROMSURCHARGE triggers the appropriate function depending on whether the surcharge is applied to the surface or to the wall
        ''' </summary>
        ''' <param name="MySU">Surcharge parameters</param>
        ''' <param name="ST">Wall parameters</param>
        ''' <param name="MyStage">Stage number</param>
        ''' <param name="MyG">Parameters related to the graphic display</param>
        ''' <param name="MyI">Project parameters (not used)</param>
        ''' <param name="SCLload">Scaling factor for the surcharge pressure/loading</param>
        ''' <param name="Xo">X coordinate of the origin</param>
        ''' <param name="Yo">Y coordinate of the origin</param>
        ''' <param name="DP">Array containing the coordinates of the polygon defining the surcharge on the display</param>
        ''' <param name="SCLLOADx">Scaling factor for the horizontal surcharge loading (if the surcharge is exerted on the wall)</param>
        ''' *********************************************************************************
        Public Sub GenerateFromSurcharge(ByRef MySU As Surcharge, ByRef ST As List(Of Stage), ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByVal SCLload As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath, ByRef SCLLOADx As Double)
            ' Surface surcharges follow the ground profile. All others use only their two end
            ' points. Any exception from either routine is discarded here.
            Try
                If MySU.IsSurface Then
                    GenerateFromSurfaceSurcharge(MySU, ST, MyStage, MyG, MyI, SCLload, Xo, Yo, DP)
                Else

                    GenerateFromSurchargeGeneral(MySU, ST, MyStage, MyG, MyI, SCLload, Xo, Yo, DP, SCLLOADx)
                End If
            Catch ex As Exception

            End Try

        End Sub

        ''' ********************************************************************************
        '''  Drawing a surcharge applied to the surface
        ''' </summary>
        ''' <param name="MySU">Surcharge parameters</param>
        ''' <param name="ST">Wall parameters</param>
        ''' <param name="MyStage">Stage number</param>
        ''' <param name="MyG">Parameters related to the graphic display</param>
        ''' <param name="MyI">Project parameters (not used)</param>
        ''' <param name="SCLload">Scaling factor for the surcharge pressure</param>
        ''' <param name="Xo">X coordinate of the origin</param>
        ''' <param name="Yo">Y coordinate of the origin</param>
        ''' <param name="DP">Array containing the coordinates of the polygon defining the surcharge on the display</param>
        ''' *********************************************************************************
        Public Sub GenerateFromSurfaceSurcharge(ByRef MySU As Surcharge, ByRef ST As List(Of Stage), ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByVal SCLload As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath)
            ' The s1, s2 sign factors and the xx, yy values are not used to build the path below.
            Dim u, up As Integer
            Dim scal1 As Double = MyG.ScaleX
            Dim scal2 As Double = MyG.ScaleY
            Dim s1, s2 As Integer
            Dim X1, Y1 As Double
            Dim cont As Integer = 0
            s1 = 1
            X1 = MyG.Xmin
            s2 = -1
            Y1 = MyG.Ymax
            Dim xx1 As Double
            Dim yy1 As Double
            Dim xx, yy As Integer
            Dim Xtop, Ytop, XPtop, YPtop As Double()
            Dim Xtop1, Ytop1, XPtop1, YPtop1 As Integer()

            xx = CInt(Xo + (MySU.x(0) - X1) * s1 * scal1)
            yy = CInt(Yo + (MySU.z(0, 0) - Y1) * s2 * scal2)

            ReDim Preserve Xtop(0)
            ReDim Preserve Ytop(0)
            ReDim Preserve XPtop(0)
            ReDim Preserve YPtop(0)

            ' When reached through GenerateFromSurcharge this test is always true. A non-surface
            ' surcharge passed in directly leaves GRP and DP unchanged.
            If MySU.IsSurface Then


                Xtop(0) = MySU.x(0)
                Ytop(0) = MySU.z(0, MyStage)
                XPtop(0) = MySU.Qx(0, MyStage)
                YPtop(0) = MySU.Qz(0, MyStage)

                ' The left ground profile is used only for a left-side surcharge with a
                ' non-negative WallIndex. Every other case uses SurfaceR.
                If MySU.IsAtLeft = True And MySU.WallIndex >= 0 Then
                    Dim Up1 As Integer
                    Dim Bs, Cs As Double

                    Up1 = ST(MyStage).SurfaceL.GetUpperBound(0)

                    ' Bs and Cs are the slopes of the vertical and horizontal load along x between
                    ' the two end points. They fall back to 0 if the division throws.
                    Try
                        Bs = (MySU.Qz(1, MyStage) - MySU.Qz(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        Bs = 0
                    End Try
                    Try
                        Cs = (MySU.Qx(1, MyStage) - MySU.Qx(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        Cs = 0
                    End Try

                    ' Profile vertices from index 0 to one below the upper bound are kept when
                    ' their X lies within [x(0), x(1)]. Their loads are interpolated linearly.
                    ' With Qz going from 10 at x=0 to 20 at x=10, a vertex at x=4 gets 14.
                    For u = 0 To Up1 - 1
                        xx1 = ST(MyStage).SurfaceL(u).X
                        yy1 = ST(MyStage).SurfaceL(u).Y
                        ' Each kept vertex grows all four arrays by one slot. This keeps index
                        ' cont aligned across ground X, ground Y and the two load components.
                        If xx1 >= MySU.x(0) And xx1 <= MySU.x(1) Then
                            cont = cont + 1
                            ReDim Preserve Xtop(cont)
                            ReDim Preserve Ytop(cont)
                            ReDim Preserve XPtop(cont)
                            ReDim Preserve YPtop(cont)
                            Xtop(cont) = xx1
                            Ytop(cont) = yy1
                            YPtop(cont) = MySU.Qz(0, MyStage) + Bs * (xx1 - MySU.x(0))
                            XPtop(cont) = MySU.Qx(0, MyStage) + Cs * (xx1 - MySU.x(0))
                        End If
                    Next
                Else
                    Dim Up2 As Integer
                    Dim Bsx, Csx As Double

                    ' This branch mirrors the left-side one above, but takes vertices from
                    ' SurfaceR.
                    Up2 = ST(MyStage).SurfaceR.GetUpperBound(0)

                    Try
                        Bsx = (MySU.Qz(1, MyStage) - MySU.Qz(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        Bsx = 0
                    End Try
                    Try
                        Csx = (MySU.Qx(1, MyStage) - MySU.Qx(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        Csx = 0
                    End Try

                    For u = 0 To Up2 - 1
                        xx1 = ST(MyStage).SurfaceR(u).X
                        yy1 = ST(MyStage).SurfaceR(u).Y
                        If xx1 >= MySU.x(0) And xx1 <= MySU.x(1) Then
                            cont = cont + 1
                            ReDim Preserve Xtop(cont)
                            ReDim Preserve Ytop(cont)
                            ReDim Preserve XPtop(cont)
                            ReDim Preserve YPtop(cont)
                            Xtop(cont) = xx1
                            Ytop(cont) = yy1

                            YPtop(cont) = MySU.Qz(0, MyStage) + Bsx * (xx1 - MySU.x(0))
                            XPtop(cont) = MySU.Qx(0, MyStage) + Csx * (xx1 - MySU.x(0))
                        End If
                    Next
                End If
                ' The end point x(1) is appended last, so entries 0 and cont are always the
                ' surcharge's own end points. The intermediate profile vertices lie between them.
                cont = cont + 1
                ReDim Preserve Xtop(cont)
                ReDim Preserve Ytop(cont)
                ReDim Preserve XPtop(cont)
                ReDim Preserve YPtop(cont)

                Xtop(cont) = MySU.x(1)
                Ytop(cont) = MySU.z(1, MyStage)
                YPtop(cont) = MySU.Qz(1, MyStage)
                XPtop(cont) = MySU.Qx(1, MyStage)
                ReDim Xtop1(cont)
                ReDim Ytop1(cont)
                ReDim XPtop1(cont)
                ReDim YPtop1(cont)
                ' Worked example: with Xo=50, Xmin=0, ScaleX=10 and x=3, the screen X is 80. With
                ' Ymax=5, ScaleY=10 and z=2, the screen Y is Yo+30.
                For u = 0 To cont
                    Xtop1(u) = CInt(Xo + (Xtop(u) - X1) * scal1)
                    Ytop1(u) = CInt(Yo + (Y1 - Ytop(u)) * scal2)
                    ' The load top is offset from the ground point by the load times SCLload. Qz=5
                    ' with SCLload=4 puts the top 20 pixels higher on screen.
                    XPtop1(u) = CInt(Xtop1(u) - XPtop(u) * SCLload)
                    YPtop1(u) = CInt(Ytop1(u) - YPtop(u) * SCLload)
                    ' A zero load would give a zero-area polygon. The top is nudged 2 pixels up so
                    ' the outline still has some height.
                    If XPtop1(u) = Xtop1(u) And YPtop1(u) = Ytop1(u) Then
                        YPtop1(u) = Ytop1(u) - 2
                    End If
                Next
                ' PTS holds 2·(cont+1) points: the ground points left to right, then the load tops
                ' right to left.
                ReDim PTS(cont * 2 + 1)
                For u = 0 To cont
                    PTS(u).X = Xtop1(u)
                    PTS(u).Y = Ytop1(u)
                Next


                ' up=cont goes to slot cont+1 and up=0 goes to slot 2·cont+1. With cont=2, PTS(3)
                ' is the top above the last ground point and PTS(5) the top above the first.
                For up = cont To 0 Step -1
                    PTS(cont + cont + 1 - up).X = XPtop1(up)
                    PTS(cont + cont + 1 - up).Y = YPtop1(up)

                Next

                ' CloseFigure joins the first load top back to the first ground point, closing the
                ' band.
                GRP.Reset()
                GRP.AddLines(PTS)
                GRP.CloseFigure()

                ' The handle is the first end point in pixels. ActualX and ActualY record the same
                ' point in model units.
                DP.Handle.X = Xtop1(0)
                DP.Handle.Y = Ytop1(0)
                DP.ActualX = MySU.x(0)
                DP.ActualY = MySU.z(0, MyStage)


            End If

        End Sub

        ''' ********************************************************************************
        '''  Drawing a surcharge applied to the wall
        ''' </summary>
        ''' <param name="MySU">Surcharge parameters</param>
        ''' <param name="ST">Wall parameters</param>
        ''' <param name="MyStage">Stage number</param>
        ''' <param name="MyG">Parameters related to the graphic display</param>
        ''' <param name="MyI">Project parameters (not used)</param>
        ''' <param name="SCLload">Scaling factor for the surcharge pressure</param>
        ''' <param name="Xo">X coordinate of the origin</param>
        ''' <param name="Yo">Y coordinate of the origin</param>
        ''' <param name="DP">Array containing the coordinates of the polygon defining the surcharge on the display</param>
        ''' <param name="SCLLOADx">Scaling factor for the horizontal surcharge loading (if the surcharge is exerted on the wall)</param>
        ''' *********************************************************************************
        Public Sub GenerateFromSurchargeGeneral(ByRef MySU As Surcharge, ByRef ST As List(Of Stage), ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByVal SCLload As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath, ByRef SCLLOADx As Double)

            Dim u, up As Integer
            ' SCLloadH scales the horizontal load offsets. It stays SCLload unless the surcharge
            ' is on the wall.
            Dim SCLloadH As Double = SCLload
            Dim scal1 As Double = MyG.ScaleX
            Dim scal2 As Double = MyG.ScaleY
            Dim s1, s2 As Integer
            Dim X1, Y1 As Double
            Dim cont As Integer = 0

            s1 = 1 ' + 1 condition 
            X1 = MyG.Xmin
            s2 = -1
            Y1 = MyG.Ymax


            Dim Xtop1(), Ytop1(), XPtop1(), YPtop1() As Double
            Dim Surchargex1(), Surchargey1(), SurchargePx1(), SurchargePy1() As Integer


            Dim xx, yy As Integer
            xx = CInt(Xo + (MySU.x(0) - X1) * s1 * scal1)
            yy = CInt(Yo + (MySU.z(0, 0) - Y1) * s2 * scal2)
            If MySU.IsActive(MyStage) = True Then

            End If

            ReDim Xtop1(1)
            ReDim Ytop1(1)
            ReDim XPtop1(1)
            ReDim YPtop1(1)
            ' Only the two end points are used here, with no ground-profile vertices in between.
            ' Through GenerateFromSurcharge, IsSurface is always false here, so the arrays are
            ' always filled.
            If MySU.IsOnWall Or MySU.IsSurface = False Then

                Xtop1(0) = MySU.x(0)
                Ytop1(0) = MySU.z(0, MyStage)
                XPtop1(0) = MySU.Qx(0, MyStage)
                YPtop1(0) = MySU.Qz(0, MyStage)


                Dim Up3 As Integer = ST(MyStage).SurfaceL.GetUpperBound(0)


                Xtop1(1) = MySU.x(1)
                Ytop1(1) = MySU.z(1, MyStage)
                YPtop1(1) = MySU.Qz(1, MyStage)
                XPtop1(1) = MySU.Qx(1, MyStage)

            End If

            cont = 1
            ' Wall surcharges use SCLLOADx for the horizontal offset. The vertical offset still
            ' uses SCLload.
            If MySU.IsOnWall = True Then
                SCLloadH = SCLLOADx
            End If

            ReDim Surchargex1(cont)
            ReDim Surchargey1(cont)
            ReDim SurchargePx1(cont)
            ReDim SurchargePy1(cont)

            ' Uses the same model-to-pixel mapping as the surface routine.
            For u = 0 To cont

                Surchargex1(u) = CInt(Xo + (Xtop1(u) - X1) * scal1)
                Surchargey1(u) = CInt(Yo + (Y1 - Ytop1(u)) * scal2)
                SurchargePx1(u) = CInt(Surchargex1(u) - XPtop1(u) * SCLloadH)
                ' For a wall surcharge with Qx=3 and SCLLOADx=5, the top sits 15 pixels left of
                ' the wall point. A negative Qx moves it to the right.
                SurchargePy1(u) = CInt(Surchargey1(u) - YPtop1(u) * SCLload)
                If SurchargePx1(u) = Surchargex1(u) And SurchargePy1(u) = Surchargey1(u) Then
                    SurchargePy1(u) = Surchargey1(u) - 2
                End If
            Next

            ' Four points: the two base points, then the two load tops in reverse order. The
            ' result is a quadrilateral.
            ReDim PTS(cont * 2 + 1)
            For u = 0 To cont
                PTS(u).X = Surchargex1(u)
                PTS(u).Y = Surchargey1(u)
            Next


            ' Reversing the tops stops the closed outline from crossing itself.
            For up = cont To 0 Step -1
                PTS(cont + cont + 1 - up).X = SurchargePx1(up)
                PTS(cont + cont + 1 - up).Y = SurchargePy1(up)
            Next

            ' Only GRP is changed here. DP's handle and coordinates are not set by this routine.
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()

        End Sub


        ''' <summary>
        ''' Locates a point load on screen and computes its resultant magnitude and direction. It
        ''' records the handle on DP and has GenerateFromLeader build the arrow outline.
        ''' </summary>
        Public Sub GenerateFromLineLoad(ByRef g As Graphics, MyL As LineLoad, ByVal MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
ByVal SCLLOAD As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef DP As DetectionPath)
            Dim MyliNEload As Double
            Dim SCLLOAD2 As Double = SCLLOAD
            Dim DSF As Integer = 8

            Dim PN As New Pen(Color.DimGray)
            Dim AR As New SolidBrush(Color.Red)

            Dim Xload As Integer
            Dim Yload As Integer
            Dim scal1 As Double = MyG.ScaleX
            Dim scal2 As Double = MyG.ScaleY
            Dim left As Integer = 0
            PN.Width = 1

            ' The load point in pixels. It becomes both DP's handle and the arrow tip, because the
            ' leader offset passed below is 0.
            Xload = CInt(Xo + (MyL.X - MyG.Xmin) * scal1)
            Yload = CInt(Yo + (MyG.Ymax - MyL.Z(MyStage)) * scal2)

            PN.Color = Color.Red
            Dim THETA1 As Double
            ' If FindAnglefromX throws, THETA1 stays 0. The leader then lies horizontal with its
            ' tail to the left of the load point.
            Try
                THETA1 = FindAnglefromX(MyL.Px(MyStage), MyL.Pz(MyStage), 0, 0)
            Catch ex As Exception

            End Try

            If MyL.Pz(MyStage) = 0 Then
                If MyL.Px(MyStage) >= 0 Then
                Else
                End If
            End If
            ' The resultant magnitude is rounded to 3 decimals. For Px=3 and Pz=4 it is 5.
            MyliNEload = Math.Round((MyL.Px(MyStage) ^ 2 + MyL.Pz(MyStage) ^ 2) ^ 0.5, 3)
            DP.ActualX = MyL.X
            DP.ActualY = MyL.Z(MyStage)

            DP.Handle.X = Xload
            DP.Handle.Y = Yload
            ' The leader length is the magnitude times SCLLOAD, the tick is 8 pixels, and the
            ' label is the magnitude as text. A magnitude of 5 with SCLLOAD 2 gives a 10-pixel
            ' shaft labelled "5".
            GenerateFromLeader(g, Xload, Yload, MyliNEload * SCLLOAD2, THETA1, DSF, 0, CStr(MyliNEload), DP)
            PN.Dispose()
            AR.Dispose()

        End Sub

#End Region

    End Class

End Module
End Namespace
