' Computes bearing-capacity load-inclination factors by one of four formulas. It transfers a
' footing's vertical load onto a wall as a CIRIA-style linearly varying vertical stress, and it
' manages the footing's piles, slab springs, load groups and plan geometry. In CIRIA_METHOD,
' SetCloserSideToWallLine picks the footing edge nearest the wall point and gives the effective
' width, the CIRIA_METHOD_depth functions set the top and bottom elevations, CIRIA_Pn_Footing_Svo
' gives the peak stress, and CIRIA_SetSVinc spreads it over the wall result elevations before
' SurchargeApplyLateralFromVertical applies it. The pile placement routines store only local
' offsets; ResetPileXYZ later rotates them by THETA about the footing centre (x, y) to set global
' pile positions.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_CLASS_MICROPILES
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_Footings

    Partial Public Class Footing

        ''' <summary>
        ''' Returns the inclination factor Fgi, picking the formula with MyCase: 1 Meyerhof, 0
        ''' Vesic, 2 Hansen, 3 Osman. When FR is zero or less, or MyCase matches no case, the factor
        ''' stays 1. Each branch writes its intermediate values to MyXML for the report.
        ''' </summary>
        Function FOOT_Fgi(ByVal MyCase As Integer, ByRef Bdeg As Double, ByVal FR As Double, ByRef B As Double, ByRef L As Double, ByRef THloadRAD As Double, ByRef Fx As Double, ByRef Nres As Double, ByRef acCotPHI As Double, ByRef MyXML As MyXML_Result) As Double

            Dim Fgi As Double = 1
            If FR > 0 Then

                Select Case MyCase
                    Case 1  'Meyerhof 1963
                        ' Bdeg and FR must be in the same angle unit; for example Bdeg = 10 and FR
                        ' = 30 give (1 - 1/3)^2 = 0.444.
                        Fgi = (1 - Bdeg / FR) ^ 2 'Fgi # MEyerhof 1963                    

                        MyXML.Add_SimpleEqual("F", "qi", "(1 - " & GREEK_BETA & "/" & GREEK_PHI & ")^2= " & Math.Round(Fgi, 3), " Meyerhof 1963")

                    Case 0 'Vesic 1973
                        ' m depends only on the plan ratio; for B = 2 and L = 4, m = 2.5 / 1.5 =
                        ' 1.667, so the exponent is 2.667.
                        Dim m As Double = (2 + B / L) / (1 + B / L)
                        ' A vertical load (THloadRAD = 0) gives tan = 0 and Fgi = 1.
                        Fgi = (1 - Math.Tan(THloadRAD)) ^ (m + 1) 'Fgi # Vesic 1973                        
                        MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)= " & Math.Round(m, 3), " Vesic 1973")
                        MyXML.Add_SimpleEqual("F", "gi", "(1 - tan(" & GREEK_THETA & ".load))^(m+1)," & "= " & Math.Round(Fgi, 3), " Vesic 1973")

                    Case 2 ' Hansen 1970
                        Dim m As Double = (2 + B / L) / (1 + B / L)
                        ' (2 + r) / (1 + r) lies between 1 and 2 for positive r, so for positive B
                        ' and L this clamp sets m to 2; a square base gives m = 1.5, raised to 2,
                        ' and the exponent becomes 3.
                        m = Math.Min(Math.Max(m, 2), 5)
                        MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)= " & Math.Round(m, 3), " Hansen 1970 (but between 2 and 5)")
                        ' The 0.7 multiplier softens the effect of the load angle compared with
                        ' the Vesic branch.
                        Fgi = (1 - 0.7 * Math.Tan(THloadRAD)) ^ (m + 1)
                        MyXML.Add_SimpleEqual("F", "gi", "(1 - 0.7 tan(" & GREEK_THETA & ".load))^(m+1)," & "= " & Math.Round(Fgi, 3), " Hansen 1970")

                    Case 3 'Osman 2007
                        Try
                            Dim m As Double = (2 + B / L) / (1 + B / L)
                            MyXML.Add_SimpleEqual("m", "", "(2 + B / L) / (1 + B / L)= " & Math.Round(m, 3), " EC7")
                            ' Uses forces, not angles: Fx = 20, Nres = 100, acCotPHI = 0 and a
                            ' square base (m = 1.5) give 0.8^2.5 = 0.572. Any exception raised in
                            ' this block sets Fgi to 0.
                            Fgi = (1 - Math.Abs(Fx) / (Math.Abs(Nres) + acCotPHI)) ^ (m + 1) 'Fgi # Osman 2007
                            MyXML.Add_SimpleEqual("F", "gi", "[(1-|Fx|)/(|Nres| + " & GREEK_ALPHA & ".c.COTPHI)]^(m+1) = " & Math.Round(Fgi, 3), " EC7")
                        Catch ex As Exception
                            Fgi = 0
                        End Try
                End Select

                ' Floors a negative result at zero, so the factor never drives capacity below
                ' zero.
                Fgi = Math.Max(Fgi, 0)

            Else
                MyXML.Add_SimpleEqual("F", "gi", "1", " for zero friction angle")
            End If

            FOOT_Fgi = Fgi

        End Function

        ''' <summary>
        ''' Adds the lateral effect of this footing's load to the wall MyW at stage MyN1. It exits
        ''' without changing anything when the chosen wall point lies farther from the near edge's
        ''' midpoint than the footing centre projected on the wall line.
        ''' </summary>
        Sub CIRIA_METHOD(ByRef MyW As WallResults, ByRef MyN1 As Integer, ByRef ST As Stage, ByRef DS As DesignSection,
                         ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef LF As Double,
                         ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

            ' Caps the stage index at the last entry of P, so P(ISAFE) and z(ISAFE) stay in range
            ' when MyN1 exceeds the stored stages.
            Dim ISAFE As Integer = Math.Min(MyN1, P.GetUpperBound(0))
            Dim Side As Integer = DS.PointIsOnSide(ISAFE, x, y, Windex)
            '1. GET DISTANCE FROM X LOCALWALL
            Dim PP1 As sNode : PP1 = New sNode 'first point of footing in wall line
            Dim PP2 As sNode : PP2 = New sNode 'second point of footing in wall line
            Dim P_proj As sNode : P_proj = New sNode
            P_proj.x = MyWi.GlobalXY(0).X
            P_proj.y = MyWi.GlobalXY(0).Y
            ' The footing centre's side of the design section picks which wall end point (index 0
            ' or 1) serves as the reference point.
            If Side = 1 Then
                P_proj.x = MyWi.GlobalXY(1).X
                P_proj.y = MyWi.GlobalXY(1).Y
            End If

            Dim B1 As Double
            With P_proj
                ' Fills PP1 and PP2 with the corners of the footing edge nearest the reference
                ' point, and B1 with the footing's extent across the wall line.
                SetCloserSideToWallLine(.x, .y, RAD(DS.AngleFromY + 90), PP1, PP2, B1)
                Dim DISTANCE As Double = FindDiststanceToWallLine(.x, .y, RAD(DS.AngleFromY + 90), PP1, PP2)

                '3. DEFINE Beffective
                Dim Dwall As Double = Math.Sqrt((PP1.x - PP2.x) ^ 2 + (PP1.y - PP2.y) ^ 2)
                ' Effective width is the near-edge length plus twice the offset; for example,
                ' Dwall = 2 and DISTANCE = 1 give Beff = 4.
                Dim Beff As Double = Dwall + 2 * DISTANCE


                'Projected Footing Center on Wall Line
                Dim DistancePPcenter As Double = Math.Sqrt(DISTANCE ^ 2 + (Dwall * 0.5 + DISTANCE) ^ 2)
                ' With the same numbers, DistancePPcenter = sqrt(1 + 4) = 2.236, the limit used by
                ' the exit test below.
                Dim Distance_P_to_Ppc As Double = Math.Sqrt((.x - 0.5 * (PP1.x + PP2.x)) ^ 2 + (.y - 0.5 * (PP1.y + PP2.y)) ^ 2)
                If Distance_P_to_Ppc > DistancePPcenter Then Exit Sub

                '2. qlocal
                Dim qL As Double = P(ISAFE) / (B1 * Beff)

                '4. CIRIA PRESSURES WITH FICITIOUS soil density

                Dim global_trans As Vertex = GetTransformedCoordinates(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY)

                ' Soil is sampled at the footing's x position in the section frame, 0.01 below the
                ' footing elevation, so the layer directly under the base is used.
                Dim SO As Soil = DS.SoilAt_XYZ_DS(ISAFE, global_trans.x, z(ISAFE) - 0.01, MySoils, tempUserCode, True, False, False, P3.Slabs, P3.Borings, P3)
                ' For DISTANCE = 1 and FR = 30 degrees, a1 = 0.577 and cd1 = 1.732 + 3.464 =
                ' 5.196. The stress therefore starts 0.577 and ends 5.196 below z(ISAFE).
                Dim a1 As Double = CIRIA_METHOD_depthA(DISTANCE, SO.FR)
                Dim cd1 As Double = CIRIA_METHOD_depthCD(DISTANCE, B1, SO.FR)
                ' B1 is passed as the z1 argument, so a zero footing width would divide by zero in
                ' CIRIA_Pn_Footing.
                Dim P_nfnt As Double = CIRIA_Pn_Footing_Svo(qL, DISTANCE, B1, a1, cd1, SO.FR)
                '5. LOAD FACTOR from XML
                If LF = 1 Then
                Else
                    ' The load factor scales the peak stress only when it differs from 1.
                    P_nfnt *= LF
                End If

                Dim WA As Double = DS.GroundElev(ISAFE, Side)
                Dim Za1 As Double = z(ISAFE) - a1
                Dim Zcd1 As Double = z(ISAFE) - cd1

                '6. Setup section of wall below datum
                Dim j1 As Integer = MyW.RES.EL.GetUpperBound(0)
                ' The arrays are sized to the wall result elevations. Only one pair is filled,
                ' chosen by Side; the other pair is passed on as zeros.
                Dim svEep1(j1) As Double
                Dim svEep2(j1) As Double
                Dim svEap1(j1) As Double
                Dim svEap2(j1) As Double
                If Not Side > 0 Then
                    CIRIA_SetSVinc(MyW, svEep1, svEep2, Za1, Zcd1, P_nfnt)
                Else
                    CIRIA_SetSVinc(MyW, svEap1, svEap2, Za1, Zcd1, P_nfnt)
                End If
                '7. APPLY stress
                Call SurchargeApplyLateralFromVertical(MyW, MyN1, ST, svEep1, svEep2, svEap1, svEap2, MyWi)
            End With
        End Sub

        ''' <summary>
        ''' Depth below the footing where the stress starts: offset times tan of the friction angle,
        ''' in radians.
        ''' </summary>
        Function CIRIA_METHOD_depthA(ByRef x1 As Double, ByRef FRrad As Double) As Double
            Return x1 * Math.Tan(FRrad)
        End Function

        ''' <summary>
        ''' Depth where the stress ends: offset plus footing width, each divided by tan(45 degrees -
        ''' FR/2), all in radians.
        ''' </summary>
        Function CIRIA_METHOD_depthCD(ByRef x1 As Double, ByRef FoootWidth1 As Double, ByRef FRrad As Double)
            Dim d1 As Double = x1 / Math.Tan(Math.PI / 4 - FRrad / 2)
            Dim d2 As Double = FoootWidth1 / Math.Tan(Math.PI / 4 - FRrad / 2)
            Return d1 + d2
        End Function

        ''' <summary>
        ''' Builds the four rotated corners of the rectangular footing and the midpoints of its
        ''' edges. It then measures each midpoint against the wall line through (xp, yp) at
        ''' THETAwallRAD. P1 and P2 become the corners of the edge with the smallest measure, and
        ''' Beffect the spread between the smallest and largest measures.
        ''' </summary>
        Private Sub SetCloserSideToWallLine(ByRef xp As Double, ByRef yp As Double, ByRef THETAwallRAD As Double,
                                            ByRef P1 As sNode, ByRef P2 As sNode, ByRef Beffect As Double)

            Dim ff(0 To 3) As Integer
            Dim nff(0 To 3) As Integer

            Dim Xff(3) As Double, Yff(3) As Double
            Dim i As Integer

            ' Corners run (+Bx/2, -By/2), (-Bx/2, -By/2), (-Bx/2, +By/2), (+Bx/2, +By/2) about the
            ' centre; edge k joins corner k to corner k+1.
            Xff(0) = x + Bx / 2
            Xff(1) = x - Bx / 2
            Xff(2) = Xff(1)
            Xff(3) = Xff(0)
            Yff(0) = y - By / 2
            Yff(1) = Yff(0)
            Yff(2) = y + By / 2
            Yff(3) = Yff(2)


            If Not THETA = 0 Then
                ' Rotates the corners about the footing centre by THETA, which is in degrees.
                Rotate_CoordinatesMult(Xff, Yff, x, y, THETA * System.Math.PI / 180)
            End If

            Dim ps(0 To 3) As sNode

            For i = 0 To 2
                ps(i) = New sNode
                ps(i).x = (Xff(i) + Xff(i + 1)) * 0.5
                ps(i).y = (Yff(i) + Yff(i + 1)) * 0.5
            Next i
            ' Edge 3 closes the outline from corner 3 back to corner 0.
            i = 3
            ps(i).x = (Xff(i) + Xff(0)) * 0.5
            ps(i).y = (Yff(i) + Yff(0)) * 0.5

            Dim Distance(3) As Double
            Dim Pcurr As New sNode

            Pcurr.x = xp
            Pcurr.y = yp
            For i = 0 To 3
                Distance(i) = FindDistance_ProjectionPointofpointinline_to_point(Pcurr, THETAwallRAD, ps(i))
            Next i

            Dim dmin As Double = Distance(0), dmax As Double = Distance(0)
            ' nmin starts at 0 and the test is strict, so on a tie the lower edge index wins.
            Dim nmin As Integer
            For i = 1 To 3
                If Distance(i) < dmin Then
                    dmin = Distance(i)
                    nmin = i
                End If
                dmax = Math.Max(Distance(i), dmax)
            Next i
            Beffect = Math.Abs(dmax - dmin)

            ' Edge 3 wraps to corner 0, since index 4 does not exist.
            Select Case nmin
                Case 3
                    P1.x = Xff(nmin)
                    P1.y = Yff(nmin)
                    P2.x = Xff(0)
                    P2.y = Yff(0)
                Case Else
                    P1.x = Xff(nmin)
                    P1.y = Yff(nmin)
                    P2.x = Xff(nmin + 1)
                    P2.y = Yff(nmin + 1)
            End Select
        End Sub

        ''' <summary>
        ''' Projects (xp, yp) onto the line through the midpoint of P1-P2 at angle THETAwallRAD and
        ''' returns the foot of that projection.
        ''' </summary>
        Function FindProjectionPointOnWallLine(ByRef xp As Double,
                                               ByRef yp As Double, ByRef THETAwallRAD As Double,
                                               ByRef P1 As sNode, ByRef P2 As sNode) As sNode
            Dim Pm As New sNode
            Dim Pintersec As New sNode
            Pm.x = (P1.x + P2.x) * 0.5
            Pm.y = (P1.y + P2.y) * 0.5
            Call FindProjectionPointToLine(xp, yp, THETAwallRAD, Pm.x, Pm.y, Pintersec.x, Pintersec.y)
            Return Pintersec
        End Function

        ''' <summary>
        ''' Returns the distance measure between (xp, yp) and the P1-P2 midpoint relative to the
        ''' wall direction. CIRIA_METHOD uses it as the footing's offset from the wall.
        ''' </summary>
        Function FindDiststanceToWallLine(ByRef xp As Double,
                                          ByRef yp As Double, ByRef THETAwallRAD As Double,
                                          ByRef P1 As sNode, ByRef P2 As sNode) As Double
            Dim Pm As New sNode
            Dim Pcurr As New sNode
            Pcurr.x = xp
            Pcurr.y = yp

            Pm.x = (P1.x + P2.x) * 0.5
            Pm.y = (P1.y + P2.y) * 0.5
            Return FindDistance_ProjectionPointofpointinline_to_point(Pcurr, THETAwallRAD, Pm)
        End Function


        ''' <summary>
        ''' Peak CIRIA pressure: 4 qL Ka^2 / (2 + (1 + Ka^2) x1 / z1). If Rankine_Ka returns 0.333,
        ''' then qL = 50, x1 = 1 and z1 = 2 give 22.22 / 2.556 = 8.70. The a1 and cd1 arguments do
        ''' not enter the formula.
        ''' </summary>
        Function CIRIA_Pn_Footing(ByRef qL As Double, ByRef x1 As Double, ByRef z1 As Double, ByRef a1 As Double, ByRef cd1 As Double, ByRef FRrad As Double) As Double

            Dim Ka As Object = Rankine_Ka(FRrad, True)
            CIRIA_Pn_Footing = (4 * qL * Ka ^ 2) /
                    (2 + (1 + Ka ^ 2) * x1 / (z1))

        End Function

        ''' <summary>
        ''' Turns the horizontal pressure into an equivalent vertical stress by dividing by Ka; the
        ''' example above gives 8.70 / 0.333 = 26.1.
        ''' </summary>
        Function CIRIA_Pn_Footing_Svo(ByRef qL As Double, ByRef x1 As Double, ByRef z1 As Double, ByRef a1 As Double, ByRef cd1 As Double, ByRef FRrad As Double) As Double
            Dim P1 As Double = CIRIA_Pn_Footing(qL, x1, z1, a1, cd1, FRrad)
            Return P1 / Rankine_Ka(FRrad, True)

        End Function

        ''' <summary>
        ''' Adds a stress that rises linearly from 0 at ELbot to svTOP at ELtop, on every result
        ''' elevation in (ELbot, ELtop]. svlj receives the running total, not just the increment.
        ''' When ELtop equals ELbot, no elevation passes the tests, so Hside is never used as a
        ''' divisor.
        ''' </summary>
        Sub CIRIA_SetSVinc(ByRef MyW As WallResults, ByRef svli() As Double, ByRef svlj() As Double,
                               ByRef ELtop As Double, ByRef ELbot As Double, ByRef svTOP As Double)

            Dim Hside As Double = ELtop - ELbot
            Dim svLinc As Double
            Dim i As Integer
            For i = 0 To MyW.RES.EL.GetUpperBound(0)
                If MyW.RES.EL(i) > ELtop Then
                ElseIf MyW.RES.EL(i) <= ELbot Then
                Else
                    ' Example: ELtop = -0.577, ELbot = -5.196 and EL = -2.887 lie halfway, so half
                    ' of svTOP is added.
                    svLinc = svTOP * (MyW.RES.EL(i) - ELbot) / Hside
                    svli(i) += svLinc
                    svlj(i) = svli(i)
                End If
            Next i
            ' Zeroes svli only at the node found at ELtop, with a negative index floored to 0.
            ' svlj keeps its value there, so the two arrays differ only at that node.
            Dim iL As Integer = Find_iAtEL(MyW.RES.EL, ELtop)
            iL = Math.Max(iL, 0)
            svli(iL) = 0
        End Sub

        ''' <summary>
        ''' Same linear profile, further scaled by 1 + qi (ELtop - EL) / (ELtop - ELbot), where qi =
        ''' (q2 - q1) / height. The factor is 1 at ELtop and nears 1 + qi toward ELbot.
        ''' </summary>
        Sub CIRIA_SetSVinc(ByRef MyW As WallResults, ByRef svli() As Double, ByRef svlj() As Double,
                ByRef ELtop As Double, ByRef ELbot As Double, ByRef svTOP As Double, ByRef q1 As Double, ByRef q2 As Double)

            Dim Hside As Double = ELtop - ELbot
            Dim svLinc As Double
            Dim qi As Double = (q2 - q1) / (ELtop - ELbot)
            Dim i As Integer

            For i = 0 To MyW.RES.EL.GetUpperBound(0)
                If MyW.RES.EL(i) > ELtop Then
                ElseIf MyW.RES.EL(i) <= ELbot Then
                Else
                    svLinc = svTOP * (MyW.RES.EL(i) - ELbot) / Hside
                    svLinc *= 1 + qi * (ELtop - MyW.RES.EL(i)) / (ELtop - ELbot)
                    svli(i) += svLinc
                    svlj(i) = svli(i)
                End If
            Next i
            Dim iL As Integer = Find_iAtEL(MyW.RES.EL, ELtop)
            iL = Math.Max(iL, 0)
            svli(iL) = 0
        End Sub

        ''' <summary>
        ''' Transforms the footing centre into the frame of the wall result, whose axis angle is
        ''' converted from radians to degrees, and returns the local x.
        ''' </summary>
        Function GetProjectedXCoordinateToDSlocalXaxis(ByRef Wres As WallResults) As Double
            Dim Global_Coords As New Vertex
            Global_Coords = GetTransformedCoordinates(Wres.RES.x, Wres.RES.y, DEG(Wres.RES.xAxisRAD))
            Return Global_Coords.x
        End Function

        ''' <summary>
        ''' Same transform using the first staging wall position and the section angle AngleFromY.
        ''' </summary>
        Function GetProjectedXCoordinateToDSlocalXaxis(ByRef DS As DesignSection) As Double
            Dim Global_Coords As New Vertex
            Global_Coords = GetTransformedCoordinates(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY)
            Return Global_Coords.x
        End Function
        ''' <summary>
        ''' New piles are named "P" plus the current count plus 1. The first pile gets one default
        ''' length section: 30 with unit code m, or 10 when UnitSystem ranks above MKS. Later piles
        ''' copy the last pile's data, and their name is set again after Copy.
        ''' </summary>
        Sub AddPile(ByRef P3 As Project3D_Deep)

            Dim NP As New FootingPile

            Dim i As Integer = Piles.Count - 1
            NP.MyPile.MyPile.Name = "P" & i + 2
            NP.MyPile.MyPile.Type = 1
            NP.MyPile.MyPile.isHelical = False
            NP.MyPile.MyPile.Angle = 90

            If Piles.Count > 0 Then
                Piles(i).Copy(NP)
                NP.MyPile.MyPile.Name = "P" & i + 2
            Else
                Dim L1 As Double = 30
                If P3.GeneralInfo.UnitSystem > UNIT_SYSTEM_TYPE.MKS Then L1 = 10
                Dim L As New Lsection(L1, UNIT_CODE_TYPE.m)
                NP.MyPile.MyPile.Li.Add(L)
            End If
            NP.ResetDetailedSection(P3)
            Piles.Add(NP)

        End Sub


        ''' <summary>
        ''' Rotates each pile's local offset about the origin by THETA degrees, adds the footing
        ''' centre, sets z to z(0), and refreshes the detailed section. It does nothing when there
        ''' are no piles.
        ''' </summary>
        Sub ResetPileXYZ(ByRef P3 As Project3D_Deep)

            If Piles.Count = 0 Then Exit Sub
            Dim i As Integer
            For i = 0 To Piles.Count - 1
                Dim THETArad = RAD(THETA)
                Dim xloc As Double = Piles(i).localX
                Dim yloc As Double = Piles(i).localY
                If Not THETA = 0 Then
                    Rotate_Coordinates(xloc, yloc, 0, 0, THETArad)
                End If

                Piles(i).MyPile.MyPile.x = x + xloc
                Piles(i).MyPile.MyPile.y = y + yloc
                Piles(i).MyPile.MyPile.z = z(0)
                Piles(i).ResetDetailedSection(P3)
            Next i
        End Sub

        Sub ResetPileDetailedSection(ByRef P3 As Project3D_Deep)
            Dim i As Integer
            For i = 0 To Piles.Count - 1
                Piles(i).ResetDetailedSection(P3)
            Next i
        End Sub

        ''' <summary>
        ''' Draws each pile's side view, passing THETA so each pile can account for the footing's
        ''' rotation.
        ''' </summary>
        Sub DrawSideViewPiles(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal MyN As Integer, ByVal Xo As Double,
                                  ByVal Yo As Double, ByRef MyI As ProjectInformation, ByRef NHsections As List(Of Object),
                                  ByRef HA As Helical_Anchor(), ByVal ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                                  ByRef MyFont As Font, ByRef ResultOpt As Integer)

            Dim i As Integer
            For i = 0 To Piles.Count - 1
                Piles(i).DrawSide(g, MyG, MyN, Xo, Yo, MyI, NHsections, HA, ShowTransparentB, TranLevel,
                                      MyFont, ResultOpt, True, THETA)
            Next i

        End Sub

        ''' <summary>
        ''' Lists stage indices up to nStages whose IsActive flag is set. If nStages is past the
        ''' array's end and the last flag is set, every later index through nStages is added. For
        ''' example, IsActive = {False, True, True} and nStages = 4 give {1, 2, 3, 4}.
        ''' </summary>
        Public Function ReturnListOfActiveStages(ByVal nStages) As List(Of Integer)

            Dim MyList As New List(Of Integer)
            Dim i As Integer
            Dim nmax As Integer = IsActive.GetUpperBound(0)
            For i = 0 To nmax
                If i <= nStages Then
                    If IsActive(i) Then MyList.Add(i)
                End If
            Next i
            If nStages > nmax And IsActive(nmax) Then
                For i = nmax + 1 To nStages
                    MyList.Add(i)
                Next
            End If

            Return MyList
        End Function

        ''' <summary>
        ''' True when any rotated footing corner lies in the strip bounded by offsets +PlusZone and
        ''' -MinusZone normal to the wall. Otherwise it is True when the wall line, taken 1000 units
        ''' each way from (xWall, yWall), crosses the footing outline; crossings beyond that length
        ''' return False.
        ''' </summary>
        Function IsWithinZone(ByRef xWall As Double, ByRef yWall As Double, ByRef THETAdeg As Double,
                               ByRef PlusZone As Double, ByRef MinusZone As Double) As Boolean
            Dim strP As Node3D = OffSetNode(xWall, yWall, 0, PlusZone, THETAdeg + 90, 0)
            Dim strn As Node3D = OffSetNode(xWall, yWall, 0, -MinusZone, THETAdeg + 90, 0)
            'Does the footing contain which projection of end nodes of the strip
            Dim AL As List(Of Node3D) = ReturnPlanNodeList(0)
            Dim THRAD As Double = RAD(THETAdeg)
            Dim i As Integer
            For i = 0 To AL.Count - 1
                If PointIsWithinStrip(strP, strn, THRAD, AL(i)) Then
                    Return True
                End If
            Next i
            'is it the case that the wall line remains outside the footing but 
            'within the strip
            AL.Add(AL(0))
            Dim xl(0 To 1) As Double
            Dim yl(0 To 1) As Double
            xl(0) = xWall - 1000 * Math.Cos(RAD(THETAdeg))
            xl(1) = xWall + 1000 * Math.Cos(RAD(THETAdeg))
            yl(0) = yWall - 1000 * Math.Sin(RAD(THETAdeg))
            yl(1) = yWall + 1000 * Math.Sin(RAD(THETAdeg))
            Dim Px() As Double, Py() As Double
            Dim VA As List(Of Vertex) = ReturnPlanVertexList(0)
            ' Repeats the first vertex so the outline closes for the segment intersection test.
            VA.Add(VA(0).Clone)
            If Not Path_Segment_Intersect_List(VA, xl(0), yl(0), xl(1), yl(1), Px, Py) Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Corners in the order (+,-), (+,+), (-,+), (-,-) about (x, y), at elevation z(MyN),
        ''' rotated by THETA. This order differs from the one in SetCloserSideToWallLine.
        ''' </summary>
        Function ReturnPlanNodeList(ByRef MyN As Integer) As List(Of Node3D)

            Dim AL As New List(Of Node3D)
            AL.Add(New Node3D With {.X = x + Bx / 2,
                                                      .Y = y - By / 2,
                                                      .Z = z(MyN)})
            AL.Add(New Node3D With {.X = x + Bx / 2,
                                                      .Y = y + By / 2,
                                                      .Z = z(MyN)})
            AL.Add(New Node3D With {.X = x - Bx / 2,
                                                      .Y = y + By / 2,
                                                      .Z = z(MyN)})
            AL.Add(New Node3D With {.X = x - Bx / 2,
                                                      .Y = y - By / 2,
                                                      .Z = z(MyN)})

            Rotate_CoordinatesMult(AL, x, y, RAD(THETA))
            Return AL
        End Function

        ''' <summary>
        ''' Same corners as Vertex objects, for routines that take vertex lists.
        ''' </summary>
        Function ReturnPlanVertexList(ByRef MyN As Integer) As List(Of Vertex)
            Dim AL As New List(Of Node3D)
            AL = ReturnPlanNodeList(MyN)
            Dim VL As New List(Of Vertex)
            Dim i As Integer
            For i = 0 To AL.Count - 1
                VL.Add(New Vertex With {.x = AL(i).X,
                                                      .y = AL(i).Y,
                                                      .z = z(MyN)})
            Next

            Return VL
        End Function
        ''' <summary>
        ''' A rectangle gives Bx times By, and a circle uses Bx as its diameter (Bx = 2 gives
        ''' 3.1416); any other shape returns 1.
        ''' </summary>
        Function [Area]() As Double
            If IsRectangular() Then
                Return Bx * By
            ElseIf IsCircular() Then
                Return PI * Bx ^ 2 / 4
            End If
            Return 1
        End Function

        ''' <summary>
        ''' Returns -1 when no stage is active.
        ''' </summary>
        Function GetFirstActiveStage() As Integer
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                If IsActive(i) Then
                    Return i
                End If
            Next
            Return -1
        End Function


        ''' <summary>
        ''' Transforms the footing centre (x, y) relative to a wall point and angle in degrees.
        ''' Single-element arrays are used because TransformCoordinatesXref works on arrays.
        ''' </summary>
        Function GetTransformedCoordinates(ByRef xwall As Double, ByRef yWall As Double, ByRef THETAdeg As Double) As Vertex


            Dim x1(0 To 0) As Double, y1(0 To 0) As Double
            x1(0) = x : y1(0) = y

            Call TransformCoordinatesXref(x1, y1, xwall, yWall, THETAdeg, False)

            Dim global_trans As New Vertex
            global_trans.x = x1(0)
            global_trans.y = y1(0)

            Return global_trans

        End Function

        ''' <summary>
        ''' Replaces all piles with an nX by nY grid centred on the footing, starting at the +x, +y
        ''' extreme. For example, nX = 3 and STEP_X = 1.5 give localX values of 1.5, 0 and -1.5.
        ''' Only local offsets are set; ResetPileXYZ gives the global positions.
        ''' </summary>
        Sub GenerateRectPileCap(ByRef nX As Integer, ByRef nY As Integer, ByRef STEP_X As Double, ByRef STEP_Y As Double,
                                    ByRef PILE_L As Double, ByRef PROTOTYPE_PILE As Helical_Pile)

            Piles.Clear()

            Dim extremeR As Double = STEP_X * (nX - 1) / 2
            Dim extremeU As Double = STEP_Y * (nY - 1) / 2
            Dim rr As Double = extremeR, uu As Double = extremeU
            Dim i As Integer, j As Integer
            For i = 1 To nX
                rr = extremeR - (i - 1) * STEP_X
                For j = 1 To nY
                    uu = extremeU - (j - 1) * STEP_Y
                    Dim FPILE As New FootingPile With {.localX = rr, .localY = uu}
                    PROTOTYPE_PILE.Copy(FPILE.MyPile.MyPile)
                    FPILE.MyPile.MyPile.Name = "P" & i & "-" & j
                    Piles.Add(FPILE)
                Next
            Next
        End Sub


        ''' <summary>
        ''' Naming continues from iP1, so the first new pile is "P" plus iP1 + 1. Because iP1 is
        ''' passed ByRef and incremented for each pile, the caller's counter advances with each
        ''' pile.
        ''' </summary>
        Sub AddListOfPilesAtPositions(ByRef localPOS As List(Of Node3D), ByRef PROTOTYPE_PILE As Helical_Pile, ByRef iP1 As Integer)

            Dim ir As Integer = iP1
            For Each r As Node3D In localPOS
                Dim FPILE As New FootingPile With {.localX = r.X, .localY = r.Y}
                ir += 1
                PROTOTYPE_PILE.Copy(FPILE.MyPile.MyPile)
                FPILE.MyPile.MyPile.Name = "P" & ir
                Piles.Add(FPILE)
                iP1 += 1
            Next
        End Sub

        ''' <summary>
        ''' Places one pile per angle on a circle of radius r1 around the local centre; for example,
        ''' r1 = 2 and angles 0 and pi/2 give offsets (+2, 0) and (0, +2). A Nothing angle array
        ''' adds no piles.
        ''' </summary>
        Sub AddListOfPilesAtAngularIntervals(ByRef localXcenter As Double, ByRef localYcenter As Double,
                                                 ByRef AngRad() As Double, ByRef r1 As Double, ByRef PROTOTYPE_PILE As Helical_Pile, ByRef iP1 As Integer)

            If AngRad Is Nothing Then Exit Sub
            Dim ir As Integer = iP1
            Dim i As Integer
            For i = 0 To AngRad.Count - 1
                Dim FPILE As New FootingPile
                ir += 1

                FPILE.localX = localXcenter + r1 * Math.Cos(AngRad(i))
                FPILE.localY = localYcenter + r1 * Math.Sin(AngRad(i))
                PROTOTYPE_PILE.Copy(FPILE.MyPile.MyPile)
                FPILE.MyPile.MyPile.Name = "P" & ir
                Piles.Add(FPILE)
                iP1 += 1
            Next

        End Sub

        ''' <summary>
        ''' Names come from the current count, so the first spring is "Spring1".
        ''' </summary>
        Sub AddSlabSpring()
            Dim NSl As New slabSpring
            Dim i As Integer = RestrainSlabSprings.Count
            NSl.name = "Spring" & i + 1
            RestrainSlabSprings.Add(NSl)

        End Sub

        ''' <summary>
        ''' Names come from the current count, so the first group is "LG1".
        ''' </summary>
        Sub AddLoadGroup()

            Dim NLG As New LoadGroup
            Dim i As Integer = MyLoads.Count
            NLG.Name = "LG" & i + 1
            MyLoads.Add(NLG)

        End Sub

    End Class

End Module
End Namespace
