' Extends the Inclino class with routines that pick readings, compute displacements and draw the
' instrument on a plan view. Reading lookups scan Readings from the newest index downward. They
' skip disregarded readings and can be limited to readings taken up to a date.
' DetermineIncrementalDisplacements pairs each reading with its previous valid reading through
' ReturnLastPreviousValidReadingIndex, then fills the Delta arrays either index by index or
' aligned by starting elevation. The drawing routines place a marker and a polar displacement
' trail (ZN.MyPolar X/Y/MyDate from index 1) either from site coordinates or pixels, or from
' LAT/LON projected by a GMap control, and each marker draw rebuilds the shared DetectPath.
Option Explicit On

Imports GMap.NET
Imports GMap.NET.WindowsForms

Namespace DEEPEX2014
Module MOD_InclinoViewer

    Partial Public Class Inclino


        ''' <summary>
        ''' Regenerates every zone's displacement graphs first and its rate graphs second, handing
        ''' each graph the zone index and this Inclino. Zones whose graph arrays are Nothing are
        ''' skipped, and a Nothing zone array makes this a no-op.
        ''' </summary>
        Public Sub GenerateTimeGraphs()
            'generate delta vs. time graphs for each zone filled with columns
            If MyZones Is Nothing Then Exit Sub
            Dim I As Integer, J As Integer
            For I = 0 To MyZones.GetUpperBound(0)
                If MyZones(I).MyGraphs IsNot Nothing Then
                    For J = 0 To MyZones(I).MyGraphs.GetUpperBound(0)
                        MyZones(I).MyGraphs(J).GenerateFromInclinometerZone(I, Me)
                    Next J
                End If
            Next I

            For I = 0 To MyZones.GetUpperBound(0)
                If MyZones(I).MyRateGraphs IsNot Nothing Then
                    For J = 0 To MyZones(I).MyRateGraphs.GetUpperBound(0)
                        MyZones(I).MyRateGraphs(J).GenerateFromInclinometerZone(I, Me)
                    Next J
                End If
            Next I
        End Sub
        ''' <summary>
        ''' Returns the last valid reading.  Returns the first reading if there is no valid reading.
        ''' </summary>
        Public Function ReturnLastValidReadingIndex() As Integer
            Dim I As Integer
            ' Runtime errors in the scan are not raised to the caller; the function returns
            ' whatever index was last assigned.
            On Error Resume Next

            ' Example: readings 0..4 with 3 and 4 disregarded gives 2; if all five are disregarded
            ' the loop finds nothing and this 0 stands.
            ReturnLastValidReadingIndex = 0

            ' Scanning from the highest index down means the first non-disregarded reading met is
            ' the latest one, and the loop stops there.
            For I = Me.Readings.GetUpperBound(0) To 0 Step -1
                If Me.Readings(I).disregardReading = False Then
                    ReturnLastValidReadingIndex = I
                    Exit For
                End If
            Next I
        End Function

        ''' <summary>
        ''' Returns the last valid reading based on the date.  Returns -1 if 
        ''' there is no valid reading up to DT.
        ''' </summary>
        Public Function ReturnLastValidReadingIndex(ByRef DT As Date) As Integer
            Dim I As Integer
            On Error Resume Next

            ' -1 is the "nothing qualifies" result that DrawInclinometerTopViewReadingGMP tests
            ' for before drawing.
            ReturnLastValidReadingIndex = -1

            For I = Me.Readings.GetUpperBound(0) To 0 Step -1
                If Me.Readings(I).disregardReading = False Then
                    ' The comparison uses full OLE Automation dates, so time of day counts and a
                    ' reading exactly at DT qualifies. Example: valid readings on days 10, 20 and
                    ' 30 with DT on day 25 give the index of the day-20 reading.
                    If Me.Readings(I).MyDate.ToOADate <= DT.ToOADate Then
                        ReturnLastValidReadingIndex = I
                        Exit For
                    End If
                End If
            Next I
        End Function


        ''' <summary>
        ''' Returns the last previous valid reading.  Returns the first reading if there is no valid reading.
        ''' </summary>
        Public Function ReturnLastPreviousValidReadingIndex(ByVal iCurrent As Integer) As Integer
            Dim I As Integer
            On Error Resume Next

            ReturnLastPreviousValidReadingIndex = 0

            ' The scan starts below iCurrent, so the current reading is never returned. With
            ' iCurrent = 0 the loop does not run and 0 is returned. Example: iCurrent = 5 with
            ' reading 4 disregarded and 3 valid gives 3.
            For I = iCurrent - 1 To 0 Step -1
                If Me.Readings(I).disregardReading = False Then
                    ReturnLastPreviousValidReadingIndex = I
                    Exit For
                End If
            Next I
        End Function


        ''' <summary>
        ''' Finds the highest index whose isIncluded flag is set. It returns -1 only when Readings
        ''' is Nothing or empty; otherwise a series with no included reading yields 0 because of the
        ''' clamp at the end.
        ''' </summary>
        Public Function ReturnLastIncludedIndex() As Integer
            Dim I As Integer

            Dim J As Integer

            ReturnLastIncludedIndex = -1
            If Readings Is Nothing Then Exit Function
            J = Readings.GetUpperBound(0)

            If J < 0 Then Exit Function
            For I = J To 0 Step -1
                If Readings(I).isIncluded Then
                    ReturnLastIncludedIndex = I
                    Exit For
                End If
            Next I

            ' Math.Max lifts the "not found" -1 to 0, so callers get the first reading rather than
            ' a sentinel once any readings exist.
            ReturnLastIncludedIndex = Math.Max(ReturnLastIncludedIndex, 0)
        End Function

        ''' <summary>
        ''' Computes incremental displacements: each reading from index 1 up is differenced against
        ''' its nearest earlier non-disregarded reading, not against reading 0. Reading 0 is the
        ''' base and is left untouched. Disregarded readings still get deltas, so with reading 1
        ''' disregarded both 1 and 2 are compared to 0.
        ''' </summary>
        Public Sub DetermineIncrementalDisplacements()
            Dim I As Integer
            Dim iPrev As Integer
            Dim iDepthCode As Integer
            ' An error while filling one reading's deltas abandons the rest of that call, and
            ' execution resumes at the next statement, so later readings are still processed.
            On Error Resume Next
            If Me.Readings Is Nothing Then Exit Sub
            ' A single reading has nothing earlier to compare with, so at least two are needed.
            If Me.Readings.GetUpperBound(0) < 1 Then Exit Sub
            For I = 1 To Me.Readings.GetUpperBound(0)
                Me.Readings(I).ResetDeltas()
                iPrev = Me.ReturnLastPreviousValidReadingIndex(I)
                ' UseDifferentElevations selects elevation-aligned pairing, for readings whose
                ' depth positions start at different top elevations; otherwise depths are paired
                ' by array index.
                If Me.UseDifferentElevations = False Then
                    GenerateDeltas(iPrev, I)
                Else
                    iDepthCode = Return_Effective_DepthDiffType(Readings(I))
                    'generate deltas based upon different initial elevations
                    GenerateDeltasDifferentElevations(iPrev, I)
                End If

            Next I
        End Sub

        Public Sub GenerateDeltas(ByRef iR1 As Integer, ByRef iR2 As Integer)
            Dim I As Integer
            Dim J As Integer
            ' The loop bound comes from the later reading's EL array. The earlier reading's arrays
            ' and the later reading's Delta arrays must reach at least that index.
            J = Readings(iR2).EL.GetUpperBound(0)
            For I = 0 To J
                Me.Readings(iR2).DeltaA(I) = Me.Readings(iR2).CumA(I) - Me.Readings(iR1).CumA(I)
                Me.Readings(iR2).DeltaB(I) = Me.Readings(iR2).CumB(I) - Me.Readings(iR1).CumB(I)
                Me.Readings(iR2).DeltaROTA(I) = Me.Readings(iR2).RotA(I) - Me.Readings(iR1).RotA(I)
                Me.Readings(iR2).DeltaROTB(I) = Me.Readings(iR2).RotB(I) - Me.Readings(iR1).RotB(I)
            Next I
        End Sub


        ''' <summary>
        ''' Aligns the two readings by their first elevation, rounded to 3 decimals, before
        ''' differencing. Positions are then paired one to one from that matched point, so both
        ''' readings are expected to share the same depth spacing.
        ''' </summary>
        Public Sub GenerateDeltasDifferentElevations(ByRef iR1 As Integer, ByRef iR2 As Integer)
            Dim I As Integer
            Dim J As Integer
            Dim Jprev As Integer
            Dim iPrev As Integer
            Dim iDepthCode As Integer
            J = Readings(iR2).EL.GetUpperBound(0)
            Jprev = Readings(iR1).EL.GetUpperBound(0)
            Dim K As Integer
            'find elevation that start at the same initial elevation (which may be lower or higher after replacement)
            If Math.Round(Readings(iR2).EL(0), 3) >= Math.Round(Readings(iR1).EL(0), 3) Then 'previous elevation is higher so lets step through i previous until we find the correct i2 index
                K = Readings(iR2).Find_exactIpoint_At_EL(Math.Round(Readings(iR1).EL(0), 3))
                ' Starting at -1 makes the first increment inside the loop pair index K with
                ' earlier index 0.
                iPrev = -1
                For I = K To J
                    iPrev = iPrev + 1
                    Me.Readings(iR2).DeltaA(I) = Me.Readings(iR2).CumA(I) - Me.Readings(iR1).CumA(iPrev)
                    Me.Readings(iR2).DeltaB(I) = Me.Readings(iR2).CumB(I) - Me.Readings(iR1).CumB(iPrev)
                    Me.Readings(iR2).DeltaROTA(I) = Me.Readings(iR2).RotA(I) - Me.Readings(iR1).RotA(iPrev)
                    Me.Readings(iR2).DeltaROTB(I) = Me.Readings(iR2).RotB(I) - Me.Readings(iR1).RotB(iPrev)
                Next I
            Else 'the previous elevation is lower so lets step through I2 in an increment way.
                K = Readings(iR1).Find_exactIpoint_At_EL(Math.Round(Readings(iR2).EL(0), 3))
                iPrev = K
                For I = 0 To J
                    Me.Readings(iR2).DeltaA(I) = Me.Readings(iR2).CumA(I) - Me.Readings(iR1).CumA(iPrev)
                    Me.Readings(iR2).DeltaB(I) = Me.Readings(iR2).CumB(I) - Me.Readings(iR1).CumB(iPrev)
                    Me.Readings(iR2).DeltaROTA(I) = Me.Readings(iR2).RotA(I) - Me.Readings(iR1).RotA(iPrev)
                    Me.Readings(iR2).DeltaROTB(I) = Me.Readings(iR2).RotB(I) - Me.Readings(iR1).RotB(iPrev)
                    ' iPrev is advanced after the subtraction, so the first pair uses K itself.
                    iPrev = iPrev + 1
                Next I
            End If
        End Sub


        ''' <summary>
        ''' Converts cumulative A/B displacements into plan X/Y offsets and polar magnitude and
        ''' angle, using alpha in degrees. The A axis points at 90° - alpha from +X, and the B axis
        ''' is 90° clockwise from A. Example: alpha = 0 maps A to +Y and B to +X, so CumA 3 and CumB
        ''' 4 give X 4, Y 3 and PolarDX 5. With alpha = 90, A maps to +X and B to -Y.
        ''' </summary>
        Public Sub GenerateXYpositions(ByRef R As Reading)
            Dim I As Integer
            Dim Jmax As Integer
            Dim ROT As Double
            Dim ALPHARot As Double
            Dim COSROT As Double
            Dim SINROT As Double
            Dim COSALPHA As Double
            Dim SINALPHA As Double
            ROT = (Math.PI / 2.0#) - alpha * Math.PI / 180.0#
            ALPHARot = ROT - (Math.PI / 2.0#)
            COSROT = Math.Cos(ROT)
            SINROT = Math.Sin(ROT)
            COSALPHA = Math.Cos(ALPHARot)
            SINALPHA = Math.Sin(ALPHARot)

            Jmax = R.EL.GetUpperBound(0)
            ' ReDim without Preserve sizes Xpos, Ypos and PolarDX afresh to one slot per
            ' elevation. PolarROT is not resized here, so it must already hold Jmax + 1 entries.
            ReDim R.Xpos(Jmax)
            ReDim R.Ypos(Jmax)
            ReDim R.PolarDX(Jmax)

            For I = 0 To Jmax
                R.Xpos(I) = (R.CumA(I) * COSROT) + (R.CumB(I) * COSALPHA)
                R.Ypos(I) = (R.CumA(I) * SINROT) + (R.CumB(I) * SINALPHA)
                R.PolarDX(I) = Math.Sqrt((R.CumA(I) ^ 2) + (R.CumB(I) ^ 2))
                ' The angle of each plan point relative to the origin from FindAnglefromX is
                ' scaled by 180/π and rounded to 3 decimals.
                R.PolarROT(I) = FindAnglefromX(R.Ypos(I), R.Xpos(I), 0.0#, 0.0#) * 180.0# / Math.PI
                R.PolarROT(I) = Math.Round(R.PolarROT(I), 3)
            Next I
            ' A zero resultant at the last position has no meaningful direction, so it borrows the
            ' angle of the position before it; this needs at least two positions.
            If R.PolarDX(Jmax) = 0.0# Then
                R.PolarROT(Jmax) = R.PolarROT(Jmax - 1)
            End If
        End Sub
        ''' <summary>
        ''' Draws an inclinometer on a plan view of the site
        ''' </summary>
        Public Sub DrawInclinometerPlan(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                    ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                    ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer,
                                   ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer)

            Dim N As Integer
            Dim M As Integer
            Dim P1 As New Point
            Dim P2 As New Point


            Dim MySolidbrush As Brush

            Dim MyPen As Pen

            ' Site coordinates are shifted by the reference point, scaled and rotated by AxAngle
            ' in radians, with screen Y flipped because it grows downward. Example: AxAngle 0,
            ' Scale 2, X_Point - Xref = 10, Y_Point - Yref = 5, Xo = 100 and Yo = 200 give P1 =
            ' (120, 190).
            If OptUsePixels = False Then
                P1.X = Xo + (Me.X_Point - Xref) * Scale * Math.Cos(AxAngle) + (Yref - Me.Y_Point) * Scale * Math.Sin(AxAngle)
                P1.Y = Yo - (Me.X_Point - Xref) * Scale * Math.Sin(AxAngle) + (Yref - Me.Y_Point) * Scale * Math.Cos(AxAngle)
            Else
                ' In pixel mode the stored pixel position is only scaled and offset; AxAngle is
                ' not applied.
                P1.X = Xo + (Xpixel1 * Scale)
                P1.Y = Yo + (Ypixel1 * Scale)
            End If

            MySolidbrush = New SolidBrush(Color.Black)

            MyPen = New Pen(Me.MyColor, 3)
            If OptBlack Then MyPen.Color = Color.Black

            Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim S2 As Integer
            S2 = 2 * MarkSize
            ' A circle of radius MarkSize centred on P1. The same path is used for the fill and
            ' for DetectPath.
            MyPath.AddArc(P1.X - MarkSize, P1.Y - MarkSize, S2, S2, 0, 360)

            ' DetectPath is created on first use and rebuilt from the circle on every draw, so it
            ' follows the marker's latest screen position.
            If DetectPath Is Nothing Then DetectPath = New DetectionPath

            DetectPath.GenerateFromPath(MyPath)

            ' The marker is filled yellow and outlined in the inclinometer colour, or in black
            ' when OptBlack is set.
            g.FillPath(Brushes.Yellow, MyPath)

            g.DrawArc(MyPen, P1.X - MarkSize, P1.Y - MarkSize, S2, S2, 0, 360)

            ' The 2-pixel tick points along the A axis at 90° - alpha plus the view rotation,
            ' matching ROT in GenerateXYpositions; Y is subtracted for screen orientation.
            ' Example: alpha 0 and AxAngle 0 give a tick straight up.
            P2.X = P1.X + MarkSize * Math.Cos((Math.PI / 2.0#) - Me.alpha * Math.PI / 180.0# + AxAngle)
            P2.Y = P1.Y - MarkSize * Math.Sin((Math.PI / 2.0#) - Me.alpha * Math.PI / 180.0# + AxAngle)
            MyPen.Width = 2
            g.DrawLine(MyPen, P1, P2)


            ' The 1-pixel tick points along the B axis at -alpha, 90° clockwise from A. With alpha
            ' 0 it points right.
            P2.X = P1.X + MarkSize * Math.Cos(-Me.alpha * Math.PI / 180.0# + AxAngle)
            P2.Y = P1.Y - MarkSize * Math.Sin(-Me.alpha * Math.PI / 180.0# + AxAngle)
            MyPen.Width = 1
            g.DrawLine(MyPen, P1, P2)

            ' The name label sits 25 pixels right and 5 pixels below the centre. MyFontLarge is
            ' not created here and is not disposed here.
            g.DrawString(Me.Name, MyFontLarge, MySolidbrush, P1.X + 25, P1.Y + 5)
            MySolidbrush.Dispose()
            MyPen.Dispose()
            MyPath.Dispose()
        End Sub


        ''' <summary>
        ''' Draws an inclinometer in GMP mode and draws a circle at the location
        ''' </summary>
        Public Sub DrawInclinometerPlanGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                    ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                    ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer,
                                   ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer,
                                    ByRef GMP As GMap.NET.WindowsForms.GMapControl)


            ' Draws the same marker, ticks and label as DrawInclinometerPlan, but the centre comes
            ' from LAT/LON projected by the map control into its local pixel space.
            Dim Xloc As Integer
            Dim Yloc As Integer

            Dim myLocation As New GPoint
            Dim myPoint As New PointLatLng
            Dim MySolidbrush As Brush

            Dim MyPen As Pen
            myPoint.Lat = Me.LAT
            myPoint.Lng = Me.LON

            ' FromLatLngToLocal gives control-relative pixels for the current map view, so the
            ' marker moves with panning and zooming on each redraw.
            myLocation = GMP.FromLatLngToLocal(myPoint)

            Xloc = myLocation.X
            Yloc = myLocation.Y

            MySolidbrush = New SolidBrush(Color.Black)

            MyPen = New Pen(Me.MyColor, 3)
            If OptBlack Then MyPen.Color = Color.Black

            Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
            Dim S2 As Integer
            S2 = 2 * MarkSize
            MyPath.AddArc(Xloc - MarkSize, Yloc - MarkSize, S2, S2, 0, 360)

            ' As in the plan view, the shared DetectPath is rebuilt from this draw's circle.
            If DetectPath Is Nothing Then DetectPath = New DetectionPath

            DetectPath.GenerateFromPath(MyPath)

            g.FillPath(Brushes.Yellow, MyPath)

            g.DrawArc(MyPen, Xloc - MarkSize, Yloc - MarkSize, S2, S2, 0, 360)
            Dim XLine As Integer, YLine As Integer

            ' The tick directions use the same A/B angles as the plan view, and AxAngle is still
            ' added on top of the map projection.
            XLine = Xloc + MarkSize * Math.Cos((Math.PI / 2.0#) - Me.alpha * Math.PI / 180.0# + AxAngle)
            YLine = Yloc - MarkSize * Math.Sin((Math.PI / 2.0#) - Me.alpha * Math.PI / 180.0# + AxAngle)
            MyPen.Width = 2
            g.DrawLine(MyPen, Xloc, Yloc, XLine, YLine)


            XLine = Xloc + MarkSize * Math.Cos(-Me.alpha * Math.PI / 180.0# + AxAngle)
            YLine = Yloc - MarkSize * Math.Sin(-Me.alpha * Math.PI / 180.0# + AxAngle)
            MyPen.Width = 1
            g.DrawLine(MyPen, Xloc, Yloc, XLine, YLine)

            g.DrawString(Me.Name, MyFontLarge, MySolidbrush, Xloc + 25, Yloc + 5)
            MySolidbrush.Dispose()
            MyPen.Dispose()
            MyPath.Dispose()
        End Sub
        ''' <summary>
        ''' Draws the inclinometer polar graph
        ''' </summary>
        Public Sub DrawInclinometerPolar(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                    ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                    ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef ZN As MaxMin_Zone,
                                    ByRef SCALER As Double, ByRef OptUsePixels As Boolean, ByRef Xpixel1 As Integer, ByRef Ypixel1 As Integer)


            ' Draws the zone's polar displacement trail as connected segments starting at the
            ' instrument. Each vertex is the P1 position plus the scaled and rotated point M, not
            ' an offset from the previous vertex. Index 0 is never a vertex, because the first
            ' segment runs from P1 to point 1.
            Dim N As Integer
            Dim M As Integer
            Dim N2 As Integer

            Dim P1 As New Point
            Dim P2 As New Point


            Dim MySolidbrush As Brush

            Dim MyPen As Pen
            Dim Transparency As Integer

            ' Any runtime error jumps to L0, which disposes whatever GDI objects exist.
            On Error GoTo L0

            ' Without polar data the method returns before creating any pen or brush.
            If ZN.MyPolar Is Nothing Then Exit Sub

            MyPen = New Pen(Me.MyColor, 2)
            'transparency changes from 50 to 250 over the length of the point
            Dim TT As Double

            ' Spreads 200 alpha steps over the point count so later segments are more opaque.
            ' Example: upper bound 9 (10 points) gives TT = 20, so M = 1 has alpha 50 and M = 9
            ' has alpha 210. Alpha stays under 250.
            TT = 200 / (ZN.MyPolar.X.GetUpperBound(0) + 1)

            Transparency = Me.MyColor.A
            MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)
            If OptUsePixels = False Then
                P1.X = Xo + (Me.X_Point - Xref) * Scale * Math.Cos(AxAngle) + (Yref - Me.Y_Point) * Scale * Math.Sin(AxAngle)
                P1.Y = Yo - (Me.X_Point - Xref) * Scale * Math.Sin(AxAngle) + (Yref - Me.Y_Point) * Scale * Math.Cos(AxAngle)
            Else
                P1.X = Xo + (Xpixel1 * Scale)
                P1.Y = Yo + (Ypixel1 * Scale)
            End If

            ' P2 holds the previous vertex so each segment chains on from the last one.
            P2 = P1



            For M = 1 To ZN.MyPolar.X.GetUpperBound(0)

                Transparency = 50 + (M - 1) * TT
                MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

                ' SCALER converts displacement to pixels and AxAngle rotates it with the view,
                ' with Y subtracted for screen orientation. Example: AxAngle 0, SCALER 2, X = 3
                ' and Y = 4 give a vertex 6 pixels right and 8 pixels up from P1.
                N = P1.X + ZN.MyPolar.X(M) * SCALER * Math.Cos(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Sin(AxAngle)
                N2 = P1.Y - ZN.MyPolar.X(M) * SCALER * Math.Sin(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Cos(AxAngle)
                g.DrawLine(MyPen, P2.X, P2.Y, N, N2)
                P2.X = N
                P2.Y = N2

            Next M


            Dim MyFont1 As Font
            'the last number will be the present displacement
            MySolidbrush = New SolidBrush(Color.Black)
            MyFont1 = New Font("Symbol", 10, FontStyle.Bold)
            If ZN.MyPolar.X Is Nothing = False Then
                M = ZN.MyPolar.X.GetUpperBound(0)
                ' The label shows the magnitude of the last point, rounded to a whole number and
                ' placed at the final vertex. Example: X 3 and Y 4 give "D=5".
                Dim KK As String = "D=" & Math.Round((ZN.MyPolar.X(M) ^ 2 + ZN.MyPolar.Y(M) ^ 2) ^ 0.5)
                g.DrawString(KK, MyFont1, MySolidbrush, P2.X, P2.Y)
            End If
' Reached both after normal completion and from the error handler, so cleanup runs on either path.
L0:
            If MyPen IsNot Nothing Then MyPen.Dispose()
            If MySolidbrush IsNot Nothing Then MySolidbrush.Dispose()
            If MyFont1 IsNot Nothing Then MyFont1.Dispose()
        End Sub
        ''' <summary>
        ''' Draws the polar vectors up until a time limit
        ''' </summary>
        Public Sub DrawInclinometerPolarWithTimeLimit(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                   ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                   ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef ZN As MaxMin_Zone,
                                   ByRef SCALER As Double, ByRef TimeLimitMax As Date, ByRef OptUsePixels As Boolean,
                                   ByRef Xpixel1 As Integer, ByRef Ypixel1 As Integer)

            ' Works like DrawInclinometerPolar but stops the trail at a date limit. LastM records
            ' the last point actually drawn, so the end marker and label sit at the cutoff rather
            ' than at the newest point.
            Dim N As Integer
            Dim M As Integer
            Dim N2 As Integer

            Dim LastM As Integer = -1
            Dim P1 As New Point
            Dim P2 As New Point


            Dim MySolidbrush As Brush

            Dim MyPen As Pen
            Dim Transparency As Integer

            On Error GoTo L0

            If ZN.MyPolar Is Nothing Then Exit Sub

            MyPen = New Pen(Me.MyColor, 2)
            'transparency changes from 50 to 250 over the length of the point
            Dim TT As Double

            TT = 200 / (ZN.MyPolar.X.GetUpperBound(0) + 1)

            Transparency = Me.MyColor.A
            MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

            If OptUsePixels = False Then
                P1.X = Xo + (Me.X_Point - Xref) * Scale * Math.Cos(AxAngle) + (Yref - Me.Y_Point) * Scale * Math.Sin(AxAngle)
                P1.Y = Yo - (Me.X_Point - Xref) * Scale * Math.Sin(AxAngle) + (Yref - Me.Y_Point) * Scale * Math.Cos(AxAngle)
            Else
                P1.X = Xo + (Xpixel1 * Scale)
                P1.Y = Yo + (Ypixel1 * Scale)
            End If

            P2 = P1

            For M = 1 To ZN.MyPolar.X.GetUpperBound(0)


                ' Only calendar days are compared, so a point later on the same day as the limit
                ' is still drawn. The loop stops at the first point past the limit, so nothing
                ' after it is drawn.
                If ZN.MyPolar.MyDate(M).Date.ToOADate > TimeLimitMax.Date.ToOADate Then Exit For

                Transparency = 50 + (M - 1) * TT
                MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

                N = P1.X + ZN.MyPolar.X(M) * SCALER * Math.Cos(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Sin(AxAngle)
                N2 = P1.Y - ZN.MyPolar.X(M) * SCALER * Math.Sin(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Cos(AxAngle)
                g.DrawLine(MyPen, P2.X, P2.Y, N, N2)
                LastM = M
                P2.X = N
                P2.Y = N2

            Next M


            Dim MyFont1 As Font
            'the last number will be the present displacement
            MySolidbrush = New SolidBrush(Color.Black)
            MyFont1 = New Font("Symbol", 10, FontStyle.Bold)
            If ZN.MyPolar.X Is Nothing = False Then
                ' LastM stays -1 when even point 1 is past the limit. In that case no end circle
                ' or label is drawn.
                If LastM > 0 Then

                    M = LastM

                    Dim R As Integer = 5

                    Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
                    Dim S2 As Integer
                    S2 = 2 * R
                    MyPath.AddArc(P2.X - R, P2.Y - R, S2, S2, 0, 360)

                    g.FillPath(Brushes.Yellow, MyPath)

                    ' The outline uses the pen as left by the last segment, so it carries that
                    ' segment's transparency.
                    g.DrawArc(MyPen, P2.X - R, P2.Y - R, S2, S2, 0, 360)

                    Dim KK As String = "D=" & Math.Round((ZN.MyPolar.X(M) ^ 2 + ZN.MyPolar.Y(M) ^ 2) ^ 0.5)
                    g.DrawString(KK, MyFont1, MySolidbrush, P2.X, P2.Y)
                    MyPath.Dispose()

                End If
            End If
L0:
            If MyPen IsNot Nothing Then MyPen.Dispose()
            If MySolidbrush IsNot Nothing Then MySolidbrush.Dispose()
            If MyFont1 IsNot Nothing Then MyFont1.Dispose()
        End Sub
        ''' <summary>
        ''' Draws the polar vectors up until a time limit in GMAP mode
        ''' </summary>
        Public Sub DrawInclinometerPolarWithTimeLimitGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                   ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                   ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef ZN As MaxMin_Zone,
                                   ByRef SCALER As Double, ByRef TimeLimitMax As Date, ByRef OptUsePixels As Boolean,
                                   ByRef Xpixel1 As Integer, ByRef Ypixel1 As Integer, ByRef GMP As GMap.NET.WindowsForms.GMapControl)

            ' Combines the date-limited trail with the map projection: the trail starts at the
            ' instrument's LAT/LON position on the GMap control.
            Dim N As Integer
            Dim M As Integer
            Dim LastM As Integer = -1
            Dim N2 As Integer

            Dim P1 As New Point
            Dim P2 As New Point


            Dim MySolidbrush As Brush
            Dim MinTransparency As Integer = 100
            Dim MyPen As Pen
            Dim Transparency As Integer

            On Error GoTo L0

            If ZN.MyPolar Is Nothing Then Exit Sub

            MyPen = New Pen(Me.MyColor, 2)
            'transparency changes from 100 to 250 over the length of the point
            Dim TT As Double

            ' The ramp runs from MinTransparency toward 250. Example: upper bound 9 gives TT = 15,
            ' so M = 1 has alpha 100 and M = 9 has alpha 220.
            TT = (250 - MinTransparency) / (ZN.MyPolar.X.GetUpperBound(0) + 1)

            Transparency = MinTransparency
            MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

            Dim Xloc As Integer
            Dim Yloc As Integer

            Dim myLocation As New GPoint
            Dim myPoint As New PointLatLng

            myPoint.Lat = Me.LAT
            myPoint.Lng = Me.LON

            myLocation = GMP.FromLatLngToLocal(myPoint)

            Xloc = myLocation.X
            Yloc = myLocation.Y

            P1.X = Xloc
            P1.Y = Yloc
            P2 = P1

            For M = 1 To ZN.MyPolar.X.GetUpperBound(0)


                ' The same day-only cutoff as the non-map version; drawing stops at the first
                ' point dated after the limit.
                If ZN.MyPolar.MyDate(M).Date.ToOADate > TimeLimitMax.Date.ToOADate Then Exit For

                Transparency = MinTransparency + (M - 1) * TT
                MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

                N = P1.X + ZN.MyPolar.X(M) * SCALER * Math.Cos(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Sin(AxAngle)
                N2 = P1.Y - ZN.MyPolar.X(M) * SCALER * Math.Sin(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Cos(AxAngle)
                g.DrawLine(MyPen, P2.X, P2.Y, N, N2)
                LastM = M
                P2.X = N
                P2.Y = N2

            Next M


            Dim MyFont1 As Font
            'the last number will be the present displacement
            MySolidbrush = New SolidBrush(Color.Black)
            MyFont1 = New Font("Symbol", 10, FontStyle.Bold)
            If ZN.MyPolar.X Is Nothing = False Then
                ' The yellow end circle (radius 5) and "D=" label appear only when at least one
                ' segment was drawn.
                If LastM > 0 Then

                    M = LastM

                    Dim R As Integer = 5

                    Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
                    Dim S2 As Integer
                    S2 = 2 * R
                    MyPath.AddArc(P2.X - R, P2.Y - R, S2, S2, 0, 360)

                    g.FillPath(Brushes.Yellow, MyPath)

                    g.DrawArc(MyPen, P2.X - R, P2.Y - R, S2, S2, 0, 360)

                    Dim KK As String = "D=" & Math.Round((ZN.MyPolar.X(M) ^ 2 + ZN.MyPolar.Y(M) ^ 2) ^ 0.5)
                    g.DrawString(KK, MyFont1, MySolidbrush, P2.X, P2.Y)
                    MyPath.Dispose()

                End If
            End If
L0:
            If MyPen IsNot Nothing Then MyPen.Dispose()
            If MySolidbrush IsNot Nothing Then MySolidbrush.Dispose()
            If MyFont1 IsNot Nothing Then MyFont1.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the polar vectors in GMAP mode
        ''' </summary>
        Public Sub DrawInclinometerPolarGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer,
                                    ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                    ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef ZN As MaxMin_Zone,
                                    ByRef SCALER As Double, ByRef OptUsePixels As Boolean,
                                   ByRef Xpixel1 As Integer, ByRef Ypixel1 As Integer, ByRef GMP As GMap.NET.WindowsForms.GMapControl)


            ' Draws the full polar trail with no date limit, starting at the instrument's
            ' projected map position. The transparency ramp runs from 50, as in
            ' DrawInclinometerPolar.
            Dim N As Integer
            Dim M As Integer
            Dim N2 As Integer

            Dim P1 As New Point
            Dim P2 As New Point


            Dim MySolidbrush As Brush

            Dim MyPen As Pen
            Dim Transparency As Integer

            On Error GoTo L0

            If ZN.MyPolar Is Nothing Then Exit Sub

            MyPen = New Pen(Me.MyColor, 2)
            'transparency changes from 50 to 250 over the length of the point
            Dim TT As Double

            TT = 200 / (ZN.MyPolar.X.GetUpperBound(0) + 1)

            Transparency = 200
            MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

            Dim Xloc As Integer
            Dim Yloc As Integer

            Dim myLocation As New GPoint
            Dim myPoint As New PointLatLng

            myPoint.Lat = Me.LAT
            myPoint.Lng = Me.LON

            myLocation = GMP.FromLatLngToLocal(myPoint)

            Xloc = myLocation.X
            Yloc = myLocation.Y

            P1.X = Xloc
            P1.Y = Yloc

            P2 = P1

            ' Vertex construction matches the plan version: each point is offset from the
            ' projected origin, scaled by SCALER and rotated by AxAngle.
            For M = 1 To ZN.MyPolar.X.GetUpperBound(0)

                Transparency = 50 + (M - 1) * TT
                MyPen.Color = Color.FromArgb(Transparency, Me.MyColor.R, Me.MyColor.G, Me.MyColor.B)

                N = P1.X + ZN.MyPolar.X(M) * SCALER * Math.Cos(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Sin(AxAngle)
                N2 = P1.Y - ZN.MyPolar.X(M) * SCALER * Math.Sin(AxAngle) - ZN.MyPolar.Y(M) * SCALER * Math.Cos(AxAngle)
                g.DrawLine(MyPen, P2.X, P2.Y, N, N2)
                P2.X = N
                P2.Y = N2

            Next M


            Dim MyFont1 As Font
            'the last number will be the present displacement
            MySolidbrush = New SolidBrush(Color.Black)
            MyFont1 = New Font("Symbol", 10, FontStyle.Bold)
            If ZN.MyPolar.X Is Nothing = False Then
                ' The label always uses the final point in the array, since no date limit applies
                ' here.
                M = ZN.MyPolar.X.GetUpperBound(0)
                Dim KK As String = "D=" & Math.Round((ZN.MyPolar.X(M) ^ 2 + ZN.MyPolar.Y(M) ^ 2) ^ 0.5)
                g.DrawString(KK, MyFont1, MySolidbrush, P2.X, P2.Y)
            End If
L0:
            If MyPen IsNot Nothing Then MyPen.Dispose()
            If MySolidbrush IsNot Nothing Then MySolidbrush.Dispose()
            If MyFont1 IsNot Nothing Then MyFont1.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the reading in force at DT, meaning the latest non-disregarded reading dated at or
        ''' before it, by passing that reading and DT to
        ''' DrawInclinometerTopViewReadingGMPIndividual.
        ''' </summary>
        Public Sub DrawInclinometerTopViewReadingGMP(ByRef g As Graphics, ByRef DT As Date, ByRef Xo As Integer, ByRef Yo As Integer,
                                    ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double,
                                    ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef ZN As MaxMin_Zone,
                                    ByRef SCALER As Double, ByRef OptUsePixels As Boolean, ByRef Xpixel1 As Integer, ByRef Ypixel1 As Integer, ByRef GMP As GMap.NET.WindowsForms.GMapControl)

            Dim I As Integer

            I = Me.ReturnLastValidReadingIndex(DT)

            ' -1 means no valid reading exists up to DT, so nothing is drawn.
            If I < 0 Then Exit Sub
            If Me.Readings Is Nothing Then Exit Sub
            If Me.Readings.Length < 1 Then Exit Sub

            ' The selected reading and the view parameters are passed by reference.
            DrawInclinometerTopViewReadingGMPIndividual(g, Readings(I), Xo, Yo, Xref, Yref, Scale, AxAngle, OptBlack,
                                               ZN, SCALER, OptUsePixels, Xpixel1, Ypixel1, GMP, DT)

        End Sub

    End Class

End Module
End Namespace
