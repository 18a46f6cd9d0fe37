' Holds one slope-stability slice: its geometry, the forces acting on it, and the intermediate
' values used by the iterative solver. GenerateSliceForcePolygon and
' GenerateSliceForcePolygonPathNew walk the same ordered chain of force vectors head to tail. The
' first draws each vector as a labelled curve; the second returns the vertex coordinates, which
' ForceXunbalance reads to measure how far the polygon fails to close horizontally. The MP_
' routines share the fields MP_F_xL, MP_F_xR, MP_Ri, MP_Ti and MP_PHi, so MP_SetFiX must run
' before MP_SetPHI, MP_FSmin and MP_SetPSIminus1. The Force_GenerateMomentsForcesToSlices
' overloads only add to FsupX, FsupY and MFX and never reset them. DR_Side flips most sign
' conventions: a value <= 0 takes one branch and a positive value the mirrored one.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlopeSlice

        '---index assigned at beginning of Slope Stability analysis
        Public Index As Integer
        '---start and end of slice Xs1 should be smaller than Xs2
        Public Xs1 As Double
        Public Xs2 As Double
        '----bottom elevation
        Public Zs1 As Double
        Public Zs2 As Double
        '---bottom slope angle
        Public an As Double    '---in Radiants
        ''' <summary>
        ''' The MP_ formulas read anDIR and aTdir, while the force polygon routines use an and aT.
        ''' </summary>
        Public anDIR As Double  '----in Radiants
        ''' <summary>
        ''' Enters the MP_ formulas only as the difference aTdir - anDIR, which is the tilt of the
        ''' top water force relative to the slice base.
        ''' </summary>
        Public aTdir As Double  '---in Radiants towards-away
        ''' <summary>
        ''' Multiplied by c in MP_SetRiTi and MP_CalculateN to give the cohesive resistance along
        ''' the base.
        ''' </summary>
        Public L As Double   '--length of bottom of slice
        '----top elevation topogram
        Public ZT1 As Double
        Public ZT2 As Double
        Public aT As Double  '-----top slope angle
        ''' <summary>
        ''' Both polygon routines start the chain with this vector, from (0, Wn) down to the origin,
        ''' so every later vector is placed relative to 0,0.
        ''' </summary>
        Public Wn As Double '----total weight
        Public N As Double '----normal force at bottoms
        Public UbF As Double '---bottom water force
        Public UtF As Double '---top water force

        '--the mobilized resistance at slice bottom for FS=FS_WANT use to find FS Horizontal
        Public tB As Double
        '--the tiebacks resistance at slice bottom for FS=FS_WANT use to find FS Horizontal !!!!!
        Public tBtiebacks As Double
        '----the mobilized resistance at slice bottom for FS=FS_WANT on regular wall
        Public tBwall As Double


        '-----average Soil Angle of Internal Friction-----
        Public FR As Double
        '----average cohesion at slice bottom
        Public c As Double
        '----Left ---
        Public ULF As Double
        ''' <summary>
        ''' Set to ZT1 by SetTensionSlice when the left edge is filled with water; YWR_EL is set to
        ''' ZT2 for the right edge.
        ''' </summary>
        Public YWL_EL As Double
        '----Right---
        Public YWR_EL As Double
        ''' <summary>
        ''' Yul and Yur are the heights MP_CalculateMXslice measures against the mean base elevation
        ''' to get lever arms for utL and utR.
        ''' </summary>
        Public Yul As Double
        Public URF As Double
        Public Yur As Double
        '------vertical support---------
        Public QsurY As Double
        '------horizontal support----
        Public QsurX As Double
        '----vertical
        Public FsupY As Double
        '---horizontal
        Public FsupX As Double
        ''' <summary>
        ''' Horizontal interslice forces: the polygon draws EiR toward -x and EiL toward +x.
        ''' </summary>
        Public EiL As Double
        Public EiR As Double
        ''' <summary>
        ''' When nonzero, the polygon's last vector is drawn back to x = 0, so its length comes from
        ''' the current x and not from this value.
        ''' </summary>
        Public DELTA_FEx As Double
        ''' <summary>
        ''' Interslice shear values: the polygon and MP_CalculateN multiply these by DR_Side, with
        ''' TL and TR taking opposite signs.
        ''' </summary>
        Public TL As Double
        Public TR As Double
        '----moment for Horizontal Earth are due to Interslice SHEAR FORCES dirved on the Pseudo Static Analysis
        Public MFX As Double

        '-----for Pseudo Static analysis
        Public Ax As Double
        ''' <summary>
        ''' Seismic coefficients: Az reduces the weight as Wn*(1-Az), and Ax adds a horizontal load
        ''' Wn*Ax in MP_SetRiTi (Abs(Ax) when DR_Side &gt; 0).
        ''' </summary>
        Public Az As Double
        Public FEQ_X As Double
        Public FEQ_Y As Double
        ''' <summary>
        ''' Edge forces whose moment about the mid-base height is computed in MP_CalculateMXslice.
        ''' </summary>
        Public utL As Double
        Public utR As Double
        '-----for SLB analsis
        Public uTwave As Double

        '---For Solver Janbu Simplified----
        Public MP_F_xL As Double
        ''' <summary>
        ''' Values of MP_FxSIN at the left and right slice ends, written by MP_SetFiX.
        ''' </summary>
        Public MP_F_xR As Double
        '------Direction of the Slice-----
        Public DR_Side As Integer
        ''' <summary>
        ''' MP_Ri and MP_Ti are written by MP_SetRiTi, and MP_PHi by MP_SetPHI.
        ''' </summary>
        Public MP_Ri As Double
        Public MP_Ti As Double
        Public MP_PHi As Double

        ''' <summary>
        ''' These two values appear only in the force polygon title, and only when nonzero.
        ''' </summary>
        Public Nnails As Double
        Public tBnails As Double


        ''' <summary>
        ''' Draws the polygon from the slice passed as S, not from Me. Each vector starts at the tip
        ''' of the previous one (xa(0)=xa(1)). Optional forces are skipped when zero, but N and tB
        ''' are always drawn. The legend text is built from the same values as the vector lengths.
        ''' </summary>
        Public Sub GenerateSliceForcePolygon(ByRef graph As correlationControl.CorrelationValuePicker, ByRef S As SlopeSlice, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim xa(1) As Double
            Dim ya(1) As Double
            Dim aT As Double
            Dim an As Double
            Dim it As Integer
            Dim curve As correlationControl.GraphCurve
            Dim strUnit As String

            ' Labels are force per length, so every vector is read per unit width of slope.
            strUnit = " " & MyI.UnitF & "/" & MyI.UnitL
            aT = S.aT
            an = S.an
            'Weight
            xa(0) = 0.0#
            ' With Wn=50 this first segment runs from (0,50) to (0,0).
            ya(0) = S.Wn
            xa(1) = 0.0#
            ya(1) = 0.0#
            curve = New correlationControl.GraphCurve("Weight= " & CStr(Math.Round(S.Wn, 3)) & strUnit, Color.Violet, xa, ya)
            curve.Width = 3
            graph.addCurve(curve)

            ' Drawn downward. For example, FsupY=10 moves the tip from (0,0) to (0,-10).
            If S.FsupY <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0)
                ya(1) = ya(0) - S.FsupY
                curve = New correlationControl.GraphCurve("Support force Y at slice base= " & CStr(Math.Round(S.FsupY, 3)) & strUnit, Color.DarkGreen, xa, ya)
                curve.Width = 2
                graph.addCurve(curve)
            End If
            ' Drawn toward -x, the opposite sign to QsurX later on.
            If S.FsupX <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) - S.FsupX
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Support Fx at slice base= " & CStr(Math.Round(S.FsupX, 3)) & strUnit, Color.DarkGreen, xa, ya)
                curve.Width = 2
                graph.addCurve(curve)
            End If

            'UtF
            If S.UtF <> 0.0# Then
                ' Starts at the tip of the previous vector, as in the path built by
                ' GenerateSliceForcePolygonPathNew.
                xa(0) = xa(1)
                ya(0) = ya(1)
                ' Projected with the top angle aT. With aT=0 the whole force points straight down.
                xa(1) = xa(0) - S.UtF * Math.Sin(aT)
                ya(1) = ya(0) - S.UtF * Math.Cos(aT)
                curve = New correlationControl.GraphCurve("Top water force= " & CStr(Math.Round(S.UtF, 3)) & strUnit, Color.Blue, xa, ya)
                graph.addCurve(curve)
            End If
            'uTwave
            If S.uTwave <> 0.0# Then
                ' Also starts at the tip of the previous vector.
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) - S.uTwave * Math.Sin(aT)
                ya(1) = ya(0) - S.uTwave * Math.Cos(aT)
                curve = New correlationControl.GraphCurve("Top wave force= " & CStr(Math.Round(S.uTwave, 3)) & strUnit, Color.BlueViolet, xa, ya)
                graph.addCurve(curve)
            End If


            ' Subtracting from xa(1) equals subtracting from xa(0), because the two were just made
            ' equal.
            If S.URF <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(1) - S.URF
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Right hor. water force= " & CStr(Math.Round(S.URF, 3)) & strUnit, Color.LightBlue, xa, ya)
                graph.addCurve(curve)
            End If


            If S.EiR <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) - S.EiR
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Right hor. Interslice force= " & CStr(Math.Round(S.EiR, 3)) & strUnit, Color.BurlyWood, xa, ya)
                graph.addCurve(curve)
            End If

            ' The vertical direction comes from DR_Side, and the label shows the signed value
            ' -TR*DR_Side.
            If S.TR <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0)
                ya(1) = ya(0) - S.TR * S.DR_Side
                curve = New correlationControl.GraphCurve("Right vertical Interslice Shear= " & CStr(Math.Round(-S.TR * S.DR_Side, 3)) & strUnit, Color.BurlyWood, xa, ya)
                graph.addCurve(curve)
            End If
            'N
            xa(0) = xa(1)
            ya(0) = ya(1)
            ' N is always drawn, tilted by the base angle. With N=100 and an=30°, the tip moves by
            ' dx=50 and dy=86.6.
            xa(1) = xa(0) + S.N * Math.Sin(S.an)
            ya(1) = ya(0) + S.N * Math.Cos(S.an)
            curve = New correlationControl.GraphCurve("Normal slice reaction= " & CStr(Math.Round(S.N, 3)) & strUnit, Color.Black, xa, ya)
            curve.Width = 2
            graph.addCurve(curve)

            If S.ULF <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) + S.ULF
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Left hor. water force= " & CStr(Math.Round(S.ULF, 3)) & strUnit, Color.Cyan, xa, ya)
                graph.addCurve(curve)
            End If

            If S.EiL <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) + S.EiL
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Left hor. Interslice force= " & CStr(Math.Round(S.EiL, 3)) & strUnit, Color.Brown, xa, ya)
                graph.addCurve(curve)
            End If

            ' Moves the opposite way to TR for the same DR_Side.
            If S.TL <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0)
                ya(1) = ya(0) + S.TL * S.DR_Side
                curve = New correlationControl.GraphCurve("Left vertical Interslice Shear= " & CStr(Math.Round(S.TL * S.DR_Side, 3)) & strUnit, Color.BurlyWood, xa, ya)
                graph.addCurve(curve)
            End If


            xa(0) = xa(1)
            ya(0) = ya(1)
            ' Abs on the horizontal part leaves DR_Side alone to set its x direction, while the
            ' vertical part keeps the sign of tB*sin(an). With tB=20, an=30° and DR_Side=1:
            ' dx=+17.32, dy=-10.
            xa(1) = xa(0) + Math.Abs(S.tB * Math.Cos(an)) * S.DR_Side
            ya(1) = ya(0) - S.tB * Math.Sin(an) * S.DR_Side
            curve = New correlationControl.GraphCurve("Bottom mobilized shear= " & CStr(Math.Round(S.tB, 3)) & strUnit, Color.Red, xa, ya)
            graph.addCurve(curve)

            it = it
            'UbF
            If S.UbF > 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) + S.UbF * Math.Sin(an)
                ya(1) = ya(0) + S.UbF * Math.Cos(an)
                curve = New correlationControl.GraphCurve("Bottom water force= " & CStr(Math.Round(S.UbF, 3)) & strUnit, Color.Blue, xa, ya)
                curve.Width = 2
                graph.addCurve(curve)
            End If

            If S.QsurY <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0)
                ya(1) = ya(0) - S.QsurY
                curve = New correlationControl.GraphCurve("Surcharge Z= " & CStr(Math.Round(S.QsurY, 3)) & strUnit, Color.Orange, xa, ya)
                graph.addCurve(curve)
            End If


            If S.QsurX <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) + S.QsurX
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Surcharge X= " & CStr(Math.Round(S.QsurX, 3)) & strUnit, Color.Orange, xa, ya)
                graph.addCurve(curve)
            End If


            If S.FEQ_X <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0) + S.FEQ_X
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Seismic X= " & CStr(Math.Round(S.FEQ_X, 3)) & strUnit, Color.DarkRed, xa, ya)
                graph.addCurve(curve)
            End If
            ' Drawn upward (added), whereas QsurY and FsupY are subtracted.
            If S.FEQ_Y <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                xa(1) = xa(0)
                ya(1) = ya(0) + S.FEQ_Y
                curve = New correlationControl.GraphCurve("Seismic Z= " & CStr(Math.Round(S.FEQ_Y, 3)) & strUnit, Color.DarkRed, xa, ya)
                graph.addCurve(curve)
            End If


            If S.DELTA_FEx <> 0.0# Then
                xa(0) = xa(1)
                ya(0) = ya(1)
                ' Ends on the weight line x=0. The drawn length is the remaining horizontal gap,
                ' and DELTA_FEx only appears in the label.
                xa(1) = 0.0#
                ya(1) = ya(0)
                curve = New correlationControl.GraphCurve("Delta Fx on Vertical ends= " & CStr(Math.Round(S.DELTA_FEx, 3)) & strUnit, Color.Green, xa, ya)
                graph.addCurve(curve)
            End If

            graph.XAxisTitle = "Horizontal Force" & strUnit
            graph.YAxisTitle = "Vertical Force" & strUnit
            Dim ti As String
            ' Converts the base angle an and the friction angle FR from radians to degrees for
            ' display.
            ti = "Slope Stability Slice " & CStr(S.Index) & ": Force Polygon, bot angle= " & CStr(Math.Round(an * 180 / Math.PI, 2)) & "deg." & vbCrLf & "Average FR= " & CStr(Math.Round(S.FR * 180 / Math.PI, 2)) & "deg, average c= " & CStr(Math.Round(S.c, 3)) & " " & MyI.UnitS
            If S.Nnails <> 0.0# Then
                ti = ti & ", Nsupports= " & CStr(Math.Round(S.Nnails, 3)) & strUnit
            End If
            If S.tBnails <> 0.0# Then
                ti = ti & ", tRes.Sup= " & CStr(Math.Round(S.tBnails, 3)) & strUnit
            End If
            graph.GraphTitle = ti

        End Sub

        ''' <summary>
        ''' Rebuilds Xv and yv with the same vertex sequence as GenerateSliceForcePolygon. Vertex 0
        ''' is (0,Wn), vertex 1 is the origin, and one vertex is appended for each nonzero optional
        ''' force plus the N and tB tips. With every optional force zero, the arrays end at index 3.
        ''' </summary>
        Public Sub GenerateSliceForcePolygonPathNew(ByRef S As SlopeSlice, ByRef Xv() As Double, ByRef yv() As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim aT As Double
            Dim an As Double
            Dim it As Integer
            Dim strUnit As String
            ' Discards whatever the caller's arrays held.
            ReDim Xv(1)
            ReDim yv(1)
            ' Index of the last vertex written. Each step grows both arrays with ReDim Preserve
            ' and builds on index cpt-1.
            Dim cpt As Integer = 1

            strUnit = " " & MyI.UnitF & "/" & MyI.UnitL
            aT = S.aT
            an = S.an
            'Weight
            Xv(0) = 0.0#
            yv(0) = S.Wn
            Xv(1) = 0.0#
            yv(1) = 0.0#

            If S.FsupY <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1)
                yv(cpt) = yv(cpt - 1) - S.FsupY
            End If
            If S.FsupX <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) - S.FsupX
                yv(cpt) = yv(cpt - 1)
            End If

            If S.UtF <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) - S.UtF * Math.Sin(aT)
                yv(cpt) = yv(cpt - 1) - S.UtF * Math.Cos(aT)
            End If
            'uTwave
            If S.uTwave <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) - S.uTwave * Math.Sin(aT)
                yv(cpt) = yv(cpt - 1) - S.uTwave * Math.Cos(aT)
            End If

            If S.URF <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) - S.URF
                yv(cpt) = yv(cpt - 1)
            End If

            If S.EiR <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) - S.EiR
                yv(cpt) = yv(cpt - 1)
            End If

            If S.TR <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1)
                yv(cpt) = yv(cpt - 1) - S.TR * S.DR_Side
            End If
            'N
            cpt = cpt + 1
            ReDim Preserve Xv(cpt)
            ReDim Preserve yv(cpt)
            Xv(cpt) = Xv(cpt - 1) + S.N * Math.Sin(S.an)
            yv(cpt) = yv(cpt - 1) + S.N * Math.Cos(S.an)

            If S.ULF <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) + S.ULF
                yv(cpt) = yv(cpt - 1)
            End If

            If S.EiL <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) + S.EiL
                yv(cpt) = yv(cpt - 1)
            End If

            If S.TL <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1)
                yv(cpt) = yv(cpt - 1) + S.TL * S.DR_Side
            End If

            cpt = cpt + 1
            ReDim Preserve Xv(cpt)
            ReDim Preserve yv(cpt)

            Xv(cpt) = Xv(cpt - 1) + Math.Abs(S.tB * Math.Cos(an)) * S.DR_Side
            yv(cpt) = yv(cpt - 1) - S.tB * Math.Sin(an) * S.DR_Side
            it = cpt
            'UbF
            If S.UbF > 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) + S.UbF * Math.Sin(an)
                yv(cpt) = yv(cpt - 1) + S.UbF * Math.Cos(an)
            End If

            If S.QsurY <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1)
                yv(cpt) = yv(cpt - 1) - S.QsurY
            End If


            If S.QsurX <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) + S.QsurX
                yv(cpt) = yv(cpt - 1)
            End If

            If S.FEQ_X <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1) + S.FEQ_X
                yv(cpt) = yv(cpt - 1)
            End If
            If S.FEQ_Y <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                Xv(cpt) = Xv(cpt - 1)
                yv(cpt) = yv(cpt - 1) + S.FEQ_Y
            End If

            If S.DELTA_FEx <> 0.0# Then
                cpt = cpt + 1
                ReDim Preserve Xv(cpt)
                ReDim Preserve yv(cpt)
                ' Matches the drawn polygon: the last point returns to x = 0 at the same height.
                Xv(cpt) = 0.0#
                yv(cpt) = yv(cpt - 1)
            End If
        End Sub


        ''' <summary>
        ''' Rejects points outside the slice's bounding box first, including bounds, then compares
        ''' Z1 with the top and base lines evaluated at X1. Points exactly on an edge count as
        ''' inside.
        ''' </summary>
        Public Function PointInSlice(ByRef X1 As Double, ByRef Z1 As Double) As Boolean
            Dim ZT_1 As Double
            Dim Zs1_ As Double
            PointInSlice = False
            If X1 < Xs1 Or X1 > Xs2 Then Exit Function
            If Z1 > Math.Max(ZT1, ZT2) Then Exit Function
            If Z1 < Math.Min(Zs1, Zs2) Then Exit Function
            ZT_1 = Mod_Math.Find_VALinBetweenX(X1, Xs1, ZT1, Xs2, ZT2)
            Zs1_ = Mod_Math.Find_VALinBetweenX(X1, Xs1, Zs1, Xs2, Zs2)
            If Z1 <= ZT_1 And Z1 >= Zs1_ Then PointInSlice = True
        End Function
        ''' <summary>
        ''' Fills the tension-crack edge with hydrostatic water. Wp is the pressure at the base and
        ''' Up the triangular resultant. For a depth of 3 and GWT.g*MyI.ConvG=10: Wp=30, Up=45.
        ''' DR_Side &lt;= 0 uses the left edge and sets ULF; otherwise the right edge sets URF.
        ''' </summary>
        Public Function SetTensionSlice(ByRef DR_Side As Integer, ByRef FillWithWater As Boolean, ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation) As Object
            Dim Wp As Double
            Dim Up As Double
            If DR_Side <= 0 Then
                Wp = (ZT1 - Zs1) * GWT.g * MyI.ConvG
                Up = Wp * (ZT1 - Zs1) / 2
                ULF = Up
                YWL_EL = ZT1
            Else
                Wp = (ZT2 - Zs2) * GWT.g * MyI.ConvG
                Up = Wp * (ZT2 - Zs2) / 2
                URF = Up
                YWR_EL = ZT2
            End If
        End Function

        ''' <summary>
        ''' Returns x of the first vertex (0) minus x of the last, so a horizontally closed polygon
        ''' gives 0. When DELTA_FEx is nonzero the last x is set to 0, so the result is also 0.
        ''' </summary>
        Public Function ForceXunbalance(ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            ForceXunbalance = 0.0#
            Dim xv() As Double
            Dim yv() As Double
            GenerateSliceForcePolygonPathNew(Me, xv, yv, MyI)
            ForceXunbalance = xv(0) - xv(xv.GetUpperBound(0))
        End Function

        ''' <summary>
        ''' Ri = (normal load on the base)*tan(FR) + c*L, where the normal load is V*cos(anDIR) -
        ''' H*sin(anDIR) plus the top water component, minus UbF. V = FsupY + QsurY + Wn*(1-Az), and
        ''' H is the net horizontal load. Ti is the component of the same loads along the base. The
        ''' DR_Side &gt; 0 branch mirrors the horizontal signs and also adds tBtiebacks to Ri.
        ''' </summary>
        Public Sub MP_SetRiTi()
            If DR_Side <= 0 Then
                MP_Ri = ((FsupY + QsurY + Wn * (1 - Az)) * Math.Cos(anDIR) _
                            - (-FsupX + QsurX + ULF - URF + Wn * Ax) * Math.Sin(anDIR) _
                            + (UtF + uTwave) * Math.Cos(aTdir - anDIR) - UbF) * Math.Tan(FR) + c * L + tBwall * 0
                MP_Ti = (FsupY + QsurY + Wn * (1 - Az)) * Math.Sin(anDIR) + (ULF - URF - FsupX + QsurX + Ax * Wn) * Math.Cos(anDIR) + -(UtF + uTwave) * Math.Sin(aTdir - anDIR)

            Else
                MP_Ri = ((FsupY + QsurY + Wn * (1 - Az)) * Math.Cos(anDIR) _
                            - (FsupX - QsurX - ULF + URF + Wn * Math.Abs(Ax)) * Math.Sin(anDIR) _
                            + (UtF + uTwave) * Math.Cos(aTdir - anDIR) - UbF) * Math.Tan(FR) + c * L + tBtiebacks + tBwall * 0
                MP_Ti = (FsupY + QsurY + Wn * (1 - Az)) * Math.Sin(anDIR) + (-ULF + URF + FsupX - QsurX + Math.Abs(Ax) * Wn) * Math.Cos(anDIR) + -(UtF + uTwave) * Math.Sin(aTdir - anDIR)

            End If
        End Sub

        ''' <summary>
        ''' Computes sin(pi*((x-a)/(b-a))^V)^M, because ^ binds tighter than *. With V=M=1 it is 0
        ''' at x=a, 1 at the midpoint and sin(pi) at x=b. x is expected within [a,b]: a negative
        ''' ratio with a non-integer V gives NaN, and b=a divides by zero.
        ''' </summary>
        Public Function MP_FxSIN(ByRef x As Double, ByRef a As Double, ByRef b As Double, ByRef M As Double, ByRef V As Double) As Double
            MP_FxSIN = (Math.Sin(Math.PI * ((x - a) / (b - a)) ^ V)) ^ M
        End Function
        ''' <summary>
        ''' Must run before MP_SetPHI, MP_FSmin and MP_SetPSIminus1, which read the two stored end
        ''' values.
        ''' </summary>
        Public Sub MP_SetFiX(ByRef M As Double, ByRef V As Double, ByRef Xmin As Double, ByRef Xmax As Double)
            MP_F_xL = MP_FxSIN(Xs1, Xmin, Xmax, M, V)
            MP_F_xR = MP_FxSIN(Xs2, Xmin, Xmax, M, V)
        End Sub

        ''' <summary>
        ''' Uses the right-end function value when DR_Side &lt;= 0 and the left-end value otherwise.
        ''' </summary>
        Public Sub MP_SetPHI(ByRef LAMDA As Double, ByRef FS As Double)
            If DR_Side <= 0 Then
                MP_PHi = (Math.Sin(anDIR) - LAMDA * MP_F_xR * Math.Cos(anDIR)) * Math.Tan(FR) + (Math.Cos(anDIR) + LAMDA * MP_F_xR * Math.Sin(anDIR)) * FS
            Else
                MP_PHi = (Math.Sin(anDIR) - LAMDA * MP_F_xL * Math.Cos(anDIR)) * Math.Tan(FR) + (Math.Cos(anDIR) + LAMDA * MP_F_xL * Math.Sin(anDIR)) * FS
            End If
        End Sub


        ''' <summary>
        ''' Gives the FS that makes the MP_SetPHI expression zero: solving A*tan(FR) + B*FS = 0
        ''' gives FS = -A*tan(FR)/B, with the same end selection by DR_Side.
        ''' </summary>
        Public Function MP_FSmin(ByRef LAMDA As Double) As Double
            If DR_Side <= 0 Then
                MP_FSmin = -(Math.Sin(anDIR) - LAMDA * MP_F_xR * Math.Cos(anDIR)) * Math.Tan(FR) / (Math.Cos(anDIR) + LAMDA * MP_F_xR * Math.Sin(anDIR))
            Else
                MP_FSmin = -(Math.Sin(anDIR) - LAMDA * MP_F_xL * Math.Cos(anDIR)) * Math.Tan(FR) / (Math.Cos(anDIR) + LAMDA * MP_F_xL * Math.Sin(anDIR))
            End If
        End Function

        ''' <summary>
        ''' Same expression as MP_SetPHI, but using the opposite slice end, divided by the previous
        ''' slice's PHI value.
        ''' </summary>
        Public Function MP_SetPSIminus1(ByRef LAMDA As Double, ByRef FS As Double, ByRef PHI_iPrevious As Double) As Double
            If DR_Side <= 0 Then
                MP_SetPSIminus1 = ((Math.Sin(anDIR) - LAMDA * MP_F_xL * Math.Cos(anDIR)) * Math.Tan(FR) + (Math.Cos(anDIR) + LAMDA * MP_F_xL * Math.Sin(anDIR)) * FS) / PHI_iPrevious
            Else
                MP_SetPSIminus1 = ((Math.Sin(anDIR) - LAMDA * MP_F_xR * Math.Cos(anDIR)) * Math.Tan(FR) + (Math.Cos(anDIR) + LAMDA * MP_F_xR * Math.Sin(anDIR)) * FS) / PHI_iPrevious
            End If
        End Function

        ''' <summary>
        ''' Solves vertical equilibrium N*cos(anDIR) + (c*L + N*tan(FR))*sin(anDIR)/FS = Val1 for N.
        ''' Val1 sums the vertical loads, interslice shears and water forces. uTwave is taken from
        ''' this instance; every other value comes from S.
        ''' </summary>
        Public Function MP_CalculateN(ByRef S As SlopeSlice, ByRef LAMDA As Double, ByRef FS As Double) As Double
            Dim Val1 As Double
            Val1 = (S.UtF + uTwave) * Math.Cos(S.aT) + S.Wn * (1.0# - S.Az) + S.QsurY + S.FsupY - S.DR_Side * S.TL + S.DR_Side * S.TR - S.UbF * Math.Cos(S.anDIR)
            MP_CalculateN = (Val1 - S.c * S.L * Math.Sin(S.anDIR) / FS) / (Math.Cos(S.anDIR) + Math.Tan(S.FR) * Math.Sin(S.anDIR) / FS)
        End Function

        ''' <summary>
        ''' Net moment of utL and utR about the mean base elevation y. The DR_Side branches return
        ''' the same magnitude with opposite sign.
        ''' </summary>
        Public Function MP_CalculateMXslice(ByRef S As SlopeSlice) As Double
            Dim y As Double
            y = 0.5 * (S.Zs1 + S.Zs2)
            If DR_Side <= 0 Then
                MP_CalculateMXslice = S.utL * (S.Yul - y) - S.utR * (S.Yur - y)
            Else
                MP_CalculateMXslice = S.utR * (S.Yur - y) - S.utL * (S.Yul - y)
            End If
        End Function

        '----for Pseudo Static Analysis----

        Public Sub Force_GenerateMomentsForcesToSlices(ByRef F As Double, ByRef X1 As Double, ByRef Z1 As Double, ByRef AngleRad As Double, ByRef DRside As Integer, ByRef GenerateMomentOnSliceB As Boolean)
            ' Adds to the totals without resetting them. The vertical part is F*sin(AngleRad) and
            ' the horizontal part is F*cos(AngleRad), so F=10 at angle 0 adds 10 to FsupX only.
            FsupY += F * Math.Sin(AngleRad)
            FsupX += F * Math.Cos(AngleRad)
            ' MFX takes the moment about the base midpoint (mean Xs, mean Zs), with the sign
            ' mirrored by DRside.
            If GenerateMomentOnSliceB Then
                If DRside <= 0 Then
                    MFX += (-F * Math.Cos(AngleRad) * (Z1 - (Zs2 + Zs1) * 0.5) + F * Math.Sin(AngleRad) * (X1 - 0.5 * (Xs1 + Xs2)))
                Else
                    MFX += (F * Math.Cos(AngleRad) * (Z1 - (Zs2 + Zs1) * 0.5) + F * Math.Sin(AngleRad) * (0.5 * (Xs1 + Xs2) - X1))
                End If
            End If
        End Sub

        ''' <summary>
        ''' With TurnABS, the component magnitudes are added, so F=-10 at angle 0 raises FsupX by 10
        ''' instead of lowering it. The MFX moment still uses the signed F.
        ''' </summary>
        Public Sub Force_GenerateMomentsForcesToSlices(ByRef F As Double, ByRef X1 As Double, ByRef Z1 As Double, ByRef AngleRad As Double, ByRef DRside As Integer, ByRef GenerateMomentOnSliceB As Boolean, ByVal TurnABS As Boolean)
            If TurnABS Then
                FsupY += Math.Abs(F * Math.Sin(AngleRad))
                FsupX += Math.Abs(F * Math.Cos(AngleRad))
                If GenerateMomentOnSliceB Then
                    If DRside <= 0 Then
                        MFX += (-F * Math.Cos(AngleRad) * (Z1 - (Zs2 + Zs1) * 0.5) + F * Math.Sin(AngleRad) * (X1 - 0.5 * (Xs1 + Xs2)))
                    Else
                        MFX += (F * Math.Cos(AngleRad) * (Z1 - (Zs2 + Zs1) * 0.5) + F * Math.Sin(AngleRad) * (0.5 * (Xs1 + Xs2) - X1))
                    End If
                End If
            Else
                FsupY += F * Math.Sin(AngleRad)
                FsupX += F * Math.Cos(AngleRad)
                If GenerateMomentOnSliceB Then
                    If DRside <= 0 Then
                        MFX += (-F * Math.Cos(AngleRad) * (Z1 - (Zs2 + Zs1) * 0.5) + F * Math.Sin(AngleRad) * (X1 - 0.5 * (Xs1 + Xs2)))
                    Else
                        MFX += (F * Math.Cos(AngleRad) * (Z1 - (Zs2 + Zs1) * 0.5) + F * Math.Sin(AngleRad) * (0.5 * (Xs1 + Xs2) - X1))
                    End If
                End If
            End If

        End Sub

    End Class

End Module
End Namespace
