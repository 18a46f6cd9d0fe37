' Builds a closed band a few pixels wide around a plotted polyline, whose values are drawn
' horizontally against Y positions. It also keeps each point's pixel position and value, so a
' mouse position can be mapped back to a data index. The SetFromGraph overloads turn values into
' pixels, record the centreline points in Xpixel, Ypixel and TrackVal, and hand the band to
' MyDetect through ResetFromGraphicsPath. The SetFromDouble methods first merge two value sets
' into one doubled series and pass it to the two-dimensional SetFromGraph. The SetFromRotatedGraph
' overloads trace a band along an inclined baseline into a path the caller supplies. A SetFrom
' call must come before the Return_IndexAt lookups, which read the arrays it fills.
Namespace DEEPEX2014
Module MOD_TrackGraph
    Public Class TrackGraph
        Public Name As String
        ''' <summary>
        ''' Holds the band outline in its GRP path; the SetFromGraph overloads replace that path
        ''' through ResetFromGraphicsPath.
        ''' </summary>
        Public MyDetect As DetectionPath
        Public IsActive As Boolean
        Public InitStateDetect As Boolean


        Public Sub New(ByRef MyName As String)
            Me.Name = MyName

            ' MyDetect must exist before any SetFromGraph call, because ResetFromGraphicsPath
            ' writes into MyDetect.GRP without checking it.
            MyDetect = New DetectionPath(0, 0, 0, 0)
        End Sub
        Public Sub ResetFromGraphicsPath(ByRef GRP As Drawing2D.GraphicsPath, ByRef MyWidth As Integer)
            ' Reset discards the previous outline, so each call replaces the band rather than
            ' adding to it.
            MyDetect.GRP.Reset()
            ' AddPath copies the caller's figures with connect set to False, so the caller may
            ' dispose its own path afterwards, as SetFromGraph does.
            MyDetect.GRP.AddPath(GRP, False)
            ' Joins the last point back to the first, so the forward and return runs form one
            ' closed outline.
            MyDetect.GRP.CloseFigure()


        End Sub
        ''' <summary>
        ''' TrackVal holds each point's value after division by DIV. TrackY holds the Y value; the
        ''' one-dimensional SetFromGraph fills every slot, and the unit-shift overloads write only
        ''' the odd slots.
        ''' </summary>
        Public TrackVal(), TrackY() As Double
        ''' <summary>
        ''' Ypixel and Xpixel hold the centreline pixel of each point; the Return_IndexAt functions
        ''' search these arrays.
        ''' </summary>
        Public Ypixel() As Integer
        Public Xpixel() As Integer
        ''' <summary>
        ''' ReDim with upper bound n gives n+1 zeroed slots (0 to n) and drops any earlier contents.
        ''' </summary>
        Public Sub ResetPoints(ByVal n As Integer)
            ReDim TrackVal(n)
            ReDim TrackY(n)
            ReDim Ypixel(n)
            ReDim Xpixel(n)
        End Sub
        ''' <summary>
        ''' Reads column MyN of VAL, row by row, against the matching Yval entries; Yval's upper
        ''' bound sets the point count, so VAL needs at least that many rows.
        ''' </summary>
        Public Sub SetFromGraph(ByRef VAL(,) As Double, ByRef DIV As Double, ByRef Yval() As Double, ByRef MyN As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xplot As Double, ByRef MyG As GraphSetting, ByRef MyGS As GraphSetting, ByRef SCLx As Double, ByRef SCLy As Double, ByRef SCLdraw As Double)
            Dim GRP As New Drawing2D.GraphicsPath
            Dim i, x0, y0, x1, y1 As Integer
            ' i0 is the pixel column of the value-zero baseline: Xplot measured from MyG.Xmin and
            ' scaled by SCLx. For example, Xo=50, Xplot=0, Xmin=-10, SCLx=2 gives i0=70.
            Dim i0 As Integer = Xo + (Xplot - MyG.Xmin) * SCLx
            ' A custom zero location replaces the computed baseline column outright.
            If MyGS.CustomLocateZeroX = True Then i0 = MyGS.CustomLocation.X

            GRP.Reset()
            Dim y2, x2 As Integer
            ' j is the half-width in pixels: the forward run is drawn j to the left of the curve
            ' and the return run j to the right, giving a band 6 pixels wide.
            Dim j As Integer = 3
            Try
                Dim n As Integer = Yval.GetUpperBound(0)
                ResetPoints(n)
                x0 = i0
                y0 = y2
                i = 0
                ' Screen Y grows downward, so Ymax maps to Yo. For example, Yo=10, Ymax=100,
                ' Yval=80, SCLy=2 gives y=50; each Double result is rounded when stored in an
                ' Integer.
                y0 = Yo + (MyG.Ymax - Yval(i)) * SCLy
                ' Value pixels are the baseline plus VAL/DIV scaled by SCLdraw. For example,
                ' i0=70, VAL=5, DIV=1, SCLdraw=4 gives x=87 on the left edge, and the centre
                ' stored next is 90.
                x0 = i0 + VAL(i, MyN) / DIV * SCLdraw - j
                Xpixel(i) = x0 + j
                Ypixel(i) = y0
                ' Forward run along the left edge; the centreline pixel of each point is saved for
                ' hit testing.
                For i = 1 To n
                    y1 = Yo + (MyG.Ymax - Yval(i)) * SCLy
                    x1 = i0 + VAL(i, MyN) / DIV * SCLdraw - j
                    Ypixel(i) = y1
                    Xpixel(i) = x1 + j
                    GRP.AddLine(x0, y0, x1, y1)
                    x0 = x1
                    y0 = y1
                Next i
                ' Return run along the right edge, from the last point back to the first. Its
                ' first segment is the horizontal cap at the last point, and CloseFigure later
                ' adds the cap at the first point.
                For i = n To 0 Step -1
                    y1 = Yo + (MyG.Ymax - Yval(i)) * SCLy
                    x1 = i0 + VAL(i, MyN) / DIV * SCLdraw + j
                    GRP.AddLine(x0, y0, x1, y1)
                    x0 = x1
                    y0 = y1
                Next i
                ' Runs only if the band was built without an exception; an exception earlier
                ' leaves MyDetect's previous outline in place, with the point arrays already
                ' resized.
                For i = 0 To Yval.GetUpperBound(0)
                    TrackVal(i) = VAL(i, MyN) / DIV
                Next
                ResetFromGraphicsPath(GRP, 2)
            Catch ex As Exception

            End Try
            ' The local path can be disposed because ResetFromGraphicsPath has already copied its
            ' figures.
            GRP.Dispose()

        End Sub

        ''' <summary>
        ''' Same band construction as the two-dimensional overload, but it reads a one-dimensional
        ''' VAL and also copies the Y values into TrackY.
        ''' </summary>
        Public Sub SetFromGraph(ByRef VAL() As Double, ByRef DIV As Double, ByRef Yval() As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xplot As Double, ByRef MyG As GraphSetting, ByRef MyGS As GraphSetting, ByRef SCLx As Double, ByRef SCLy As Double, ByRef SCLdraw As Double)
            Dim GRP As New Drawing2D.GraphicsPath
            Dim i, x0, y0, x1, y1 As Integer
            Dim i0 As Integer = Xo + (Xplot - MyG.Xmin) * SCLx
            If MyGS.CustomLocateZeroX = True Then i0 = MyGS.CustomLocation.X

            GRP.Reset()
            Dim y2, x2 As Integer
            Dim j As Integer = 3
            Try
                Dim n As Integer = Yval.GetUpperBound(0)
                ReDim TrackVal(n)
                ReDim TrackY(n)
                ReDim Ypixel(n)
                ReDim Xpixel(n)
                x0 = i0
                y0 = y2
                i = 0
                y0 = Yo + (MyG.Ymax - Yval(i)) * SCLy
                x0 = i0 + VAL(i) / DIV * SCLdraw - j
                Xpixel(i) = x0 + j
                Ypixel(i) = y0
                For i = 1 To n
                    y1 = Yo + (MyG.Ymax - Yval(i)) * SCLy
                    x1 = i0 + VAL(i) / DIV * SCLdraw - j
                    Ypixel(i) = y1
                    Xpixel(i) = x1 + j
                    GRP.AddLine(x0, y0, x1, y1)
                    x0 = x1
                    y0 = y1
                Next i
                For i = n To 0 Step -1
                    y1 = Yo + (MyG.Ymax - Yval(i)) * SCLy
                    x1 = i0 + VAL(i) / DIV * SCLdraw + j
                    GRP.AddLine(x0, y0, x1, y1)
                    x0 = x1
                    y0 = y1
                Next i
                For i = 0 To Yval.GetUpperBound(0)
                    TrackY(i) = Yval(i)
                    TrackVal(i) = VAL(i) / DIV
                Next
                ResetFromGraphicsPath(GRP, 2)
            Catch ex As Exception

            End Try
            GRP.Dispose()

        End Sub

        ''' <summary>
        ''' Merges the I-end and J-end values of each station into one series, so the band steps
        ''' from one end value to the other at the same Y.
        ''' </summary>
        Public Sub SetFromDoubleGraph(ByRef VALI(,) As Double, ByRef VALJ(,) As Double, ByRef DIV As Double, ByRef YVAL() As Double, ByRef MyN As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xplot As Double, ByRef MyG As GraphSetting, ByRef MyGS As GraphSetting, ByRef SCLx As Double, ByRef SCLy As Double, ByRef SCLdraw As Double)
            Dim nY As Integer = YVAL.GetUpperBound(0)

            ' nV is the upper bound, so the merged arrays hold 2*(nY+1) entries. For example, nY=2
            ' gives six rows ordered I0,J0,I1,J1,I2,J2, with Y values Y0,Y0,Y1,Y1,Y2,Y2.
            Dim nV As Integer = 2 * nY + 1
            Dim VAL(nV, 0) As Double
            Dim YN(nV) As Double
            For i = 0 To nY
                Dim j As Integer = 2 * i
                VAL(j, 0) = VALI(i, MyN)
                VAL(j + 1, 0) = VALJ(i, MyN)
                YN(j) = YVAL(i)
                YN(j + 1) = YVAL(i)
            Next

            ' The merged data has one column, so column 0 is passed in place of MyN.
            SetFromGraph(VAL, DIV, YN, 0, Xo, Yo, Xplot, MyG, MyGS, SCLx, SCLy, SCLdraw)
        End Sub
        ''' <summary>
        ''' One-dimensional form of the merge: VALI and VALJ are indexed directly, and the merged
        ''' series goes to the same two-dimensional SetFromGraph.
        ''' </summary>
        Public Sub SetFromDoubleGraph(ByRef VALI() As Double, ByRef VALJ() As Double, ByRef DIV As Double, ByRef YVAL() As Double, ByRef MyN As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xplot As Double, ByRef MyG As GraphSetting, ByRef MyGS As GraphSetting, ByRef SCLx As Double, ByRef SCLy As Double, ByRef SCLdraw As Double)
            Dim nY As Integer = YVAL.GetUpperBound(0)

            Dim nV As Integer = 2 * nY + 1
            Dim VAL(nV, 0) As Double
            Dim YN(nV) As Double
            For i = 0 To nY
                Dim j As Integer = 2 * i
                VAL(j, 0) = VALI(i)
                VAL(j + 1, 0) = VALJ(i)
                YN(j) = YVAL(i)
                YN(j + 1) = YVAL(i)
            Next

            SetFromGraph(VAL, DIV, YN, 0, Xo, Yo, Xplot, MyG, MyGS, SCLx, SCLy, SCLdraw)
        End Sub
        Public Sub SetFromDoubleNodeSpring(ByRef SPI() As SoilSpring, ByRef SPJ() As SoilSpring, ByRef DIV As Double, ByRef CASE_TYPE As Integer, ByRef YVAL() As Double, ByRef MyN As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xplot As Double, ByRef MyG As GraphSetting, ByRef MyGS As GraphSetting, ByRef SCLx As Double, ByRef SCLy As Double, ByRef SCLdraw As Double)
            Dim VALI(), VALJ() As Double
            Dim nY As Integer = YVAL.GetUpperBound(0)

            Dim nV As Integer = 2 * nY + 1
            Dim VAL(nV, 0) As Double
            Dim YN(nV) As Double
            ReDim VALI(nY)
            ReDim VALJ(nY)
            ' CASE_TYPE picks which per-spring array is read at index MyN. Any other value leaves
            ' VALI and VALJ at the zeros from ReDim, so the band lies on the baseline.
            Select Case CASE_TYPE
                Case 0
                    For i = 0 To nY
                        VALI(i) = SPI(i).R(MyN)
                        VALJ(i) = SPJ(i).R(MyN)
                    Next
                Case 36
                    For i = 0 To nY
                        VALI(i) = SPI(i).Tshear_A(MyN)
                        VALJ(i) = SPJ(i).Tshear_A(MyN)
                    Next
                Case 37
                    For i = 0 To nY
                        VALI(i) = SPI(i).Tshear_P(MyN)
                        VALJ(i) = SPJ(i).Tshear_P(MyN)
                    Next

            End Select


            ' Same I/J merge as SetFromDoubleGraph, using the values just taken from the springs.
            For i = 0 To nY
                Dim j As Integer = 2 * i
                VAL(j, 0) = VALI(i)
                VAL(j + 1, 0) = VALJ(i)
                YN(j) = YVAL(i)
                YN(j + 1) = YVAL(i)
            Next

            SetFromGraph(VAL, DIV, YN, 0, Xo, Yo, Xplot, MyG, MyGS, SCLx, SCLy, SCLdraw)
        End Sub


        Public Sub SetFromRotatedGraph(ByRef grp As System.Drawing.Drawing2D.GraphicsPath, _
                                       ByRef x1() As Double, ByRef z1() As Double, _
                                       ByVal MyG As modgraphs.GraphSetting, _
                                       ByVal SCLDraw As Double, _
                                       ByVal Xo As Double, ByVal Yo As Double, _
                                       ByRef Offset As Double, _
                                       ByRef TrackWidth As Integer, _
                                        ByRef VALI() As Double, ByRef VALJ() As Double)
            Dim MyFont As New Font("Arial", 8, FontStyle.Regular)
            Dim SCLx As Double = MyG.ScaleX, SCLy As Double = MyG.ScaleY

            grp.Reset()

            Try
                Dim n As Integer = VALI.GetUpperBound(0)

                ResetPoints(2 * n + 1)
                ' Theta is the angle that Mod_Math.FindAnglefromX gives for the end stations,
                ' turned a quarter turn; values and Offset are shifted along this direction.
                Dim Theta As Double = Mod_Math.FindAnglefromX(x1(n), z1(n), x1(0), z1(0))
                Theta += Math.PI / 2
                ' pX and pY move a point TrackWidth pixels along the rotated direction. The
                ' forward run uses one sign and the return run the opposite, so the two copies of
                ' the diagram frame a band 2*TrackWidth wide.
                Dim pY As Double = TrackWidth * Math.Sin(Theta)
                Dim pX As Double = TrackWidth * Math.Cos(Theta)

                Dim i As Integer = 0
                Dim y1, x2, x1i, y1i As Integer
                ' Starting point is the baseline at station 0, moved by Offset in world units
                ' (hence the SCLx/SCLy factors) and by the band half-width.
                Dim y0 As Integer = Yo + (MyG.Ymax - z1(i)) * SCLy + Offset * Math.Sin(Theta) * SCLy + pY
                Dim x0 As Integer = Xo + (x1(i) - MyG.Xmin) * SCLx - Offset * Math.Cos(Theta) * SCLx - pX
                TrackVal(i) = VALI(i)
                Xpixel(i) = x0 + pX : Ypixel(i) = y0 - pY


                For i = 0 To n
                    y1i = Yo + (MyG.Ymax - z1(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(Theta) + Offset * Math.Sin(Theta) * SCLy + pY

                    x1i = Xo + (x1(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(Theta) - Offset * Math.Cos(Theta) * SCLx - pX
                    Dim j As Integer = 2 * i

                    TrackVal(j) = VALI(i)
                    Xpixel(j) = x1i + pX : Ypixel(j) = y1i - pY


                    grp.AddLine(x0, y0, x1i, y1i)

                    y1 = Yo + (MyG.Ymax - z1(i)) * SCLy + VALJ(i) * SCLDraw * Math.Sin(Theta) + Offset * Math.Sin(Theta) * SCLy + pY
                    x2 = Xo + (x1(i) - MyG.Xmin) * SCLx - VALJ(i) * SCLDraw * Math.Cos(Theta) - Offset * Math.Cos(Theta) * SCLx - pX

                    grp.AddLine(x1i, y1i, x2, y1)
                    j += 1
                    TrackVal(j) = VALJ(i)
                    TrackY(j) = z1(i)
                    Xpixel(j) = x2 + pX : Ypixel(j) = y1 - pY


                    x0 = x2
                    y0 = y1
                Next
                i = n
                ' After the last J value the outline drops back to the baseline at station n
                ' before the return run starts.
                y0 = Yo + (MyG.Ymax - z1(i)) * SCLy + Offset * Math.Sin(Theta) * SCLy + pY
                x0 = Xo + (x1(i) - MyG.Xmin) * SCLx - Offset * Math.Cos(Theta) * SCLx - pX
                grp.AddLine(x2, y1, x0, y0)
                For i = n To 0 Step -1
                    y1 = Yo + (MyG.Ymax - z1(i)) * SCLy + VALJ(i) * SCLDraw * Math.Sin(Theta) + Offset * Math.Sin(Theta) * SCLy - pY
                    x2 = Xo + (x1(i) - MyG.Xmin) * SCLx - VALJ(i) * SCLDraw * Math.Cos(Theta) - Offset * Math.Cos(Theta) * SCLx + pX

                    grp.AddLine(x0, y0, x2, y1)
                    y1i = Yo + (MyG.Ymax - z1(i)) * SCLy + VALI(i) * SCLDraw * Math.Sin(Theta) + Offset * Math.Sin(Theta) * SCLy - pY
                    x1i = Xo + (x1(i) - MyG.Xmin) * SCLx - VALI(i) * SCLDraw * Math.Cos(Theta) - Offset * Math.Cos(Theta) * SCLx + pX
                    grp.AddLine(x2, y1, x1i, y1i)
                    x0 = x1i : y0 = y1i

                Next
                grp.CloseFigure()

                i = n

            Catch ex As Exception

            End Try
            MyFont.Dispose()

        End Sub
        ''' <summary>
        ''' Single-value form of the rotated band: one point per station, so the arrays hold n+1
        ''' slots and each index matches its station.
        ''' </summary>
        Public Sub SetFromRotatedGraph(ByRef grp As System.Drawing.Drawing2D.GraphicsPath, ByRef x1() As Double, ByRef _
                          z1() As Double, _
                         ByVal MyG As modgraphs.GraphSetting, _
                           ByVal SCLDraw As Double, _
                           ByVal Xo As Double, ByVal Yo As Double, _
                           ByRef Offset As Double, ByRef TrackWidth As Integer, _
                            ByRef VAL() As Double)
            Dim SCLx As Double = MyG.ScaleX, SCLy As Double = MyG.ScaleY
            Try
                grp.Reset()

                Dim n As Integer = VAL.GetUpperBound(0)

                ReDim TrackVal(n)
                ReDim TrackY(n)
                ReDim Ypixel(n)
                ReDim Xpixel(n)

                Dim Theta As Double = Mod_Math.FindAnglefromX(x1(n), z1(n), x1(0), z1(0))
                Theta += Math.PI / 2
                Dim pY As Double = TrackWidth * Math.Sin(Theta)
                Dim pX As Double = TrackWidth * Math.Cos(Theta)

                Dim i As Integer = 0
                Dim y0 As Integer = Yo + (MyG.Ymax - z1(i)) * SCLy + Offset * Math.Sin(Theta) * SCLy + pY
                Dim x0 As Integer = Xo + (x1(i) - MyG.Xmin) * SCLx - Offset * Math.Cos(Theta) * SCLx - pX

                TrackVal(i) = VAL(i)
                Xpixel(i) = x0 + pX : Ypixel(i) = y0 - pY


                Dim y1, x2 As Integer
                ' Forward run on the +pY/−pX side; the centreline pixel saved adds pX and
                ' subtracts pY to undo the half-width shift.
                For i = 1 To n
                    y1 = Yo + (MyG.Ymax - z1(i)) * SCLy + VAL(i) * SCLDraw * Math.Sin(Theta) + Offset * Math.Sin(Theta) * SCLy + pY
                    x2 = Xo + (x1(i) - MyG.Xmin) * SCLx - VAL(i) * SCLDraw * Math.Cos(Theta) - Offset * Math.Cos(Theta) * SCLx - pX

                    TrackVal(i) = VAL(i)
                    Xpixel(i) = x2 + pX : Ypixel(i) = y1 - pY

                    grp.AddLine(x0, y0, x2, y1)


                    x0 = x2 : y0 = y1
                Next
                i = n
                y0 = Yo + (MyG.Ymax - z1(i)) * SCLy + Offset * Math.Sin(Theta) * SCLy + pY
                x0 = Xo + (x1(i) - MyG.Xmin) * SCLx - Offset * Math.Cos(Theta) * SCLx - pX
                grp.AddLine(x2, y1, x0, y0)
                ' Return run on the opposite side; it starts from the baseline at station n, where
                ' the forward run ended.
                For i = n To 0 Step -1
                    y1 = Yo + (MyG.Ymax - z1(i)) * SCLy + VAL(i) * SCLDraw * Math.Sin(Theta) + Offset * Math.Sin(Theta) * SCLy - pY
                    x2 = Xo + (x1(i) - MyG.Xmin) * SCLx - VAL(i) * SCLDraw * Math.Cos(Theta) - Offset * Math.Cos(Theta) * SCLx + pX
                    grp.AddLine(x0, y0, x2, y1)
                    x0 = x2 : y0 = y1
                Next
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Returns the first index, in array order, whose centreline pixel lies within TrackWidth
        ''' of the point, or -1 if none does.
        ''' </summary>
        Public Function Return_IndexAtPixelXY(ByRef MyX As Integer, ByRef MyY As Integer, ByRef TrackWidth As Integer) As Integer
            Dim mv As Integer = -1
            Dim d, dm As Double
            For i As Integer = 0 To Me.Ypixel.GetUpperBound(0)
                d = Math.Sqrt(Math.Pow(MyX - Xpixel(i), 2) + Math.Pow(MyY - Ypixel(i), 2))
                ' The first match wins even if a later point is nearer. For example, with points
                ' (10,10) and (12,10), a click at (11,10) and width 2, index 0 is returned
                ' although both are 1 pixel away.
                If d <= TrackWidth Then mv = i : GoTo 1
            Next
            dm = 2000
            Dim iv As Integer = -1
            For i As Integer = 0 To Me.Ypixel.GetUpperBound(0) - 1
                d = Math.Sqrt(Math.Pow(MyX - Xpixel(i), 2) + Math.Pow(MyY - Ypixel(i), 2))
                If d <= dm Then iv = i
            Next
            If iv >= 0 Then
            End If


1:          Return mv

        End Function
        ''' <summary>
        ''' Requires Ypixel to be filled and ascending; it returns -1 above the first or below the
        ''' last pixel row.
        ''' </summary>
        Public Function Return_IndexAtPixelY(ByRef MyY As Integer) As Integer
            Dim mv As Integer = -1

            ' Ypixel must already be allocated by a SetFrom call or ResetPoints, since element 0
            ' is read without a check.
            If MyY < Ypixel(0) Then Return mv
            Dim N As Integer = Me.Ypixel.GetUpperBound(0)
            If MyY > Ypixel(N) Then Return mv
            For i As Integer = 0 To N
                If MyY = Ypixel(i) Then
                    mv = i : Exit For
                ElseIf MyY > Ypixel(i) And MyY < Ypixel(Math.Min(i + 1, N)) Then
                    mv = i + 1 : Exit For
                End If
            Next
            Return mv

        End Function
    End Class

End Module
End Namespace
