Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Public Function Calculate_SZ_StripLoads_AtPoint(ByRef MyN As Integer, ByRef S As List(Of Surcharge), ByRef x As Double, ByRef y As Double, ByRef z As Double,
                                                    ByRef v As Double, ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef qPermCalculated As Double, ByRef IncludeFieldSurchargesB As Boolean, ByRef sc As SoilCodeCase, ByRef P3 As Project3D_Deep) As Double
        ' This function adds up all surcharge contributions in a point belonging to the plane perpendicular to the wall in i-th element

        If S.Count = 0 Then Exit Function

        Dim Q As Double = 0.0
        Dim Pest As Dpoint = Nothing
        Dim q1 As Dpoint, q2 As Dpoint
        Dim i As Integer
        Dim vEst As Double
        Dim g As Double, qk As Double

        ' The point is placed in the plane of the wall's section, with z as its vertical
        ' coordinate.
        Pest.X = x
        Pest.Y = z
        Try
            For i = 0 To S.Count - 1

                Dim dummyPsi As Double

                ' g is the load factor for this surcharge type under the soil code case, and every
                ' contribution is multiplied by it.
                SetSoilCaseLoadFactors(S(i).Type, sc, g, dummyPsi, False, False)

                If Not IncludeFieldSurchargesB Then
                    ' Field surcharges are not used in SOE analysis
                    If S(i).IsSurface And S(i).IsFieldSurcharge Then Continue For
                End If

                If DS.UseRightWall = False Then
                    ' Surcharges applied directly on a wall are skipped here and handled by
                    ' Calculate_WallSurcharges.
                    If S(i).IsActive(MyN) And S(i).IsOnWall = False Then
                        qk = SZ_StripLoad(S(i), MyN, Pest, v, S(i).IsSurface, ST, MyW, P3)
                        Q += qk * g
                        ' qPermCalculated is only ever added to here, so the caller must zero it
                        ' before the call. It collects the factored permanent part of Q.
                        If LoadType.IsPermanent(S(i).Type) Then qPermCalculated += qk * g
                    End If
                Else
                    If S(i).IsActive(MyN) And S(i).IsOnWall = False Then
                        If S(i).WallIndex <= 0 Then
                            qk = SZ_StripLoad(S(i), MyN, Pest, v, S(i).IsSurface, ST, MyW, P3)
                        Else
                            ' With a right wall, a surcharge tied to a wall index above zero is
                            ' evaluated with that wall's own stage at MyN.
                            qk = SZ_StripLoad(S(i), MyN, Pest, v, S(i).IsSurface, DS.Staging(S(i).WallIndex).S(MyN), MyW, P3)
                        End If

                        Q += qk * g
                        If LoadType.IsPermanent(S(i).Type) Then qPermCalculated += qk * g
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

        ' If any surcharge throws, the loop stops and only the sum built up to that point is
        ' returned.
        Return Q

    End Function
    Public Function SZ_StripLoad(ByRef MyS As Surcharge, ByVal MyN As Integer, ByVal P As Dpoint, ByVal v As Double, ByVal IsSurface As Boolean, ByRef MyST As Stage, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep) As Double

        Dim Pest1 As Dpoint, Pest2 As Dpoint
        Dim Qest1 As Dpoint, Qest2 As Dpoint
        Dim Qkstrip As Double = 0

        Dim Y As Double, LL As Double, HH As Double
        Dim Yx As Double, i As Double, iy As Double
        Dim i_x_l As Double, i_z_l As Double
        Dim qei As Double = 0 'initialize qe= 0

        'calculate mean surcharge over the slope if any

        Dim n As Integer = 50 'no.segment of surcharge must be >= 50 'To increase accuracy
        Dim s As Double

        LL = MyS.x(1) - MyS.x(0)
        iy = MyS.z(1, MyN) - MyS.z(0, MyN)
        Try
            If MyS.IsOnWall = False Then
                If MyS.IsSurface Then
                    s = LL / n
                    Pest1.X = MyS.x(0)
                    Pest1.Y = MyS.z(0, MyN)
                    Qest1.X = MyS.Qx(0, MyN)
                    Qest1.Y = MyS.Qz(0, MyN)

                    ' A zero-width surface strip contributes nothing.
                    If LL = 0 Then
                        Return 0.0
                    End If
                    Try
                        i = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / LL
                    Catch e1 As Exception
                        i = 0.0
                    End Try

                    Try
                        i_z_l = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / LL
                    Catch e1 As Exception
                        i_z_l = 0.0
                    End Try

                    ' A point lying exactly on the ground inside the strip takes the interpolated
                    ' vertical load directly instead of being integrated.
                    If ((P.Y = Y_Surface(MyN, P.X, MyST, MyW, P3, False) And P.X >= Pest1.X) And P.X <= MyS.x(1)) Then
                        Return i_z_l * (P.X - Pest1.X) + MyS.Qz(0, MyN) 'a must be changed if it is sloped
                    End If
                    ' The ends of each segment follow the ground profile at this stage, so a
                    ' surface load follows the terrain and not its stored elevations.
                    For Y = MyS.x(0) + s To MyS.x(1) + s / 2 Step s
                        'start calculation from the second segment
                        Pest1.X = Y - s
                        Pest1.Y = Y_Surface(MyN, Y - s, MyST, MyW, P3, False)
                        Pest2.X = Y
                        Pest2.Y = Y_Surface(MyN, Y, MyST, MyW, P3, False)

                        Qest2.X = MyS.Qx(0, MyN) + i * (Y - MyS.x(0)) 'Qh
                        Qest2.Y = MyS.Qz(0, MyN) + i_z_l * (Y - MyS.x(0))
                        qei = qei + DZ_StripLoad(Qest1, Qest2, Pest1, Pest2, P, v, IsSurface)
                        ' The right-end intensities become the left end of the next segment, which
                        ' gives a continuous piecewise-linear load along the strip.
                        Qest1 = Qest2
                    Next

                Else 'is Field

                    If MyS.x(0) <> MyS.x(1) Then
                        'Calculate mean surcharge over the slope if any
                        s = LL / n
                        Pest1.X = MyS.x(0)
                        Pest1.Y = MyS.z(0, MyN)
                        Qest1.X = MyS.Qx(0, MyN)
                        Qest1.Y = MyS.Qz(0, MyN)

                        Try
                            i_x_l = (MyS.z(1, MyN) - MyS.z(0, MyN)) / LL
                        Catch e1 As Exception
                            i_x_l = 0.0
                        End Try

                        Try
                            i_z_l = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / LL
                        Catch e1 As Exception
                            i_z_l = 0.0
                        End Try

                        Try
                            i = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / LL
                        Catch e1 As Exception
                            i = 0.0
                        End Try

                        If ((P.X >= Pest1.X) And P.X <= MyS.x(1)) Then
                            If (P.Y = (Pest1.Y + iy / LL * (P.X - Pest1.X))) Then
                                Return i_z_l * (P.X - Pest1.X) + MyS.Qz(0, MyN)
                            End If
                        End If

                        'If y coordinate is done by 2 separates calculation more accurate
                        For Y = MyS.x(0) + s To MyS.x(1) Step s
                            'start calculation from the second segment
                            Pest2.X = Y
                            HH = Y_Surface(MyN, Y, MyST, MyW, P3, False)
                            ' A field load's elevation is interpolated linearly between its two
                            ' end elevations.
                            Pest2.Y = MyS.z(0, MyN) + i_x_l * (Y - MyS.x(0)) 'EL
                            ' Segments above the ground at this stage carry no load. A segment
                            ' exactly on the ground is treated as a surface load, and one below as
                            ' buried.
                            If (Pest2.Y > HH) Then 'surcharge is invisible
                                Qest2.X = 0.0 : Qest2.Y = 0.0
                            Else
                                If (Pest2.Y = HH) Then
                                    Qest2.X = MyS.Qx(0, MyN) + i * (Y - MyS.x(0)) 'Qh
                                    Qest2.Y = MyS.Qz(0, MyN) + i_z_l * (Y - MyS.x(0))
                                    IsSurface = True
                                Else
                                    Qest2.X = MyS.Qx(0, MyN) + i * (Y - MyS.x(0)) 'Qh
                                    Qest2.Y = MyS.Qz(0, MyN) + i_z_l * (Y - MyS.x(0))
                                    IsSurface = False
                                End If
                            End If

                            qei = qei + DZ_StripLoad(Qest1, Qest2, Pest1, Pest2, P, v, IsSurface)
                            Pest1 = Pest2
                            Qest1 = Qest2
                        Next

                    Else ' Not inclined surcharge; not depending on x
                        ' With both ends at one x the strip is vertical, so the n segments run
                        ' along elevation instead of x.
                        If iy = 0 Then
                            Return 0.0
                        End If
                        s = iy / n
                        Pest1.X = MyS.x(0)
                        Pest1.Y = MyS.z(0, MyN)
                        Qest1.X = MyS.Qx(0, MyN)
                        Qest1.Y = MyS.Qz(0, MyN)
                        Try
                            i = (MyS.Qx(1, MyN) - MyS.Qx(0, MyN)) / iy
                        Catch e2 As Exception
                            i = 0.0
                        End Try
                        Try
                            i_z_l = (MyS.Qz(1, MyN) - MyS.Qz(0, MyN)) / iy
                        Catch e2 As Exception
                            i_z_l = 0.0
                        End Try

                        For Yx = MyS.z(0, MyN) + s To MyS.z(1, MyN) Step s
                            Pest2.X = Pest1.X
                            Pest2.Y = Yx
                            HH = Y_Surface(MyN, Pest2.X, MyST, MyW, P3, False)
                            ' Segments above the ground are skipped. The start point and the
                            ' intensities still move forward, so the next segment starts in the
                            ' right place.
                            Qest2.X = MyS.Qx(0, MyN) + i * (Yx - MyS.z(0, MyN)) 'Qh
                            Qest2.Y = MyS.Qz(0, MyN) + i_z_l * (Yx - MyS.z(0, MyN)) 'Qv
                            If HH >= Pest2.Y Then

                                qei = qei + DZ_StripLoad(Qest1, Qest2, Pest1, Pest2, P, v, IsSurface)
                            End If
                            ' Qest2 is computed for every segment, skipped or not.
                            Pest1 = Pest2 : Qest1 = Qest2
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any failure inside the integration makes the whole strip contribute zero.
            qei = 0.0
        End Try

        Return qei

    End Function

    Public Function DZ_StripLoad(ByVal q1 As Dpoint, ByVal q2 As Dpoint, ByVal P1 As Dpoint, ByVal P2 As Dpoint, ByVal P As Dpoint, ByVal v As Double, ByVal IsSurface As Boolean) As Double
        ' Returns the value of the contribution of a triangular strip load piece (let all in the same 'x' plane)
        ' to the vertical stress at point x,y,... on a plane 'x'
        ' P1, P2 are co-ordinates in plane 'x' of left and right ends of strip
        ' q1 is first amount of vertical load on the end closer to the origin, O, of the modified triangle
        ' q2 is second amount of vertical load on the other end closer to point P2

        Dim o As Dpoint
        Dim g As Double, w As Double ' modified stress resultant magnitudes
        Dim xco As Double, zco As Double ' local co-ordinates of strip load, w.r.t. origin, O, of modified triangle
        Dim modq As Double ' modified intensity of load

        DZ_StripLoad = 0.0

        Try
            Dim h, m As Double
            h = P2.X - P1.X
            m = P2.Y - P1.Y
            Dim D As Double = ((h ^ 2 + m ^ 2) ^ 0.5)

            ' These are the resultants of a trapezoidal load over the segment length D. For
            ' example, q1.Y=10, q2.Y=20 and D=2 give w=30.
            g = (q1.X + q2.X) * D / 2.0
            w = (q1.Y + q2.Y) * D / 2.0

            ' co-ordinates of extended triangle's origin, O
            ' Using a ratio/proportion geometrical argument, multiplicative factors will be 1/2 and 1/3
            ' and also applying principle of moments

            ' x co-ordinate of O
            If g = 0.0 Then
                o.X = (P1.X + P2.X) / 2.0
            Else
                ' When the resultant is nonzero, the reference origin O is moved from P1 along the
                ' strip by amounts weighted by each end intensity over the resultant. When it is
                ' zero, the midpoint is used.
                o.X = P1.X + q1.X / g * h * D / 2.0 + (q2.X - q1.X) / g * h * D / 3.0
            End If
            If w = 0.0 Then
                o.Y = (P1.Y + P2.Y) / 2.0
            Else
                o.Y = P1.Y + q1.Y / w * m * D / 2.0 + (q2.Y - q1.Y) / w * m * D / 3.0
            End If

            zco = Math.Abs(o.Y - P.Y)
            Dim modb As Double
            xco = Math.Abs(P.X - o.X)

            If P.X >= o.X Then
                modb = 1.0 ' Control variable which determines if P is to the right of the system origin, O
            Else
                modb = -1.0
            End If

            ' The segment is replaced by a line load of horizontal resultant g and vertical
            ' resultant w at O. Only the absolute offsets of P from O are passed on, and the
            ' side of P is carried by the sign of g.
            DZ_StripLoad = SZ_LineLoad(modb * g, w, v, zco, xco, IsSurface)

        Catch e As Exception
            DZ_StripLoad = 0.0
        End Try

    End Function

    Public Sub Calculate_WallSurcharges(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MySt As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyScratch As ScratchWriter)

        If DS.Surcharges.Count = 0 Then Exit Sub

        ' Calculates the contribution of new strip loads to the pressures ON THE WALL
        ' already present in the array Qpres. It therefore adds to those values

        Dim i As Integer, j As Integer, kk As Integer, kkk As Integer, li As Integer, lk As Integer, PR As Integer, NPR As Integer, l As Integer
        Dim S As Double = 1.0
        Dim s21 As String, t As String = vbTab & vbTab, kpr As Double, k As Integer

        Dim echo2 As String

        For l = 0 To DS.Surcharges.Count - 1
            ' The load factor goes back to 1 for every surcharge so that one surcharge's factor
            ' never carries over to the next.
            S = 1.0
            If DS.Surcharges(l).IsOnWall = True And DS.Surcharges(l).IsActive(MyN) Then
                ' Only active on-wall surcharges assigned to this wall change its pressures.
                If DS.Surcharges(l).WallIndex = Windex Then
                    If OptRecordXML Then
                        MyXML.Add_SimpleText(" ")
                        MyXML.Add_SimpleText("Examine  surcharge " & l & ": " & DS.Surcharges(l).Name & " applied directly on wall" & DS.Staging(Windex).MyWall.Name)
                        MyXML.Add_SimpleEqual("X", "1", Math.Round(DS.Surcharges(l).x(0), 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("X", "2", Math.Round(DS.Surcharges(l).x(1), 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("El.", "1", Math.Round(DS.Surcharges(l).z(0, MyN), 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("El.", "2", Math.Round(DS.Surcharges(l).z(1, MyN), 3), DS.ProjectInfo.UnitL)
                        MyXML.Add_SimpleEqual("q", "x.1", Math.Round(DS.Surcharges(l).Qx(0, MyN), 3), DS.ProjectInfo.UnitS & " (unfactored horizontal surcharge on 1st point)")
                        MyXML.Add_SimpleEqual("q", "x.2", Math.Round(DS.Surcharges(l).Qx(1, MyN), 3), DS.ProjectInfo.UnitS & " (unfactored horizontal surcharge on 2nd point)")
                    End If
                    s21 = ""
                    S = LoadFactor_StripSurcharge(MyN, DS.Surcharges(l), l, DS, MySt, TempUserCode, SoilCase1, s21, DR_Side, UseStandardFactorB, StandardFactor, t, OptRecordXML, MyXML)
                    EchoString = EchoString & s21


                    i = Find_iAtEL(MyW, DS.Surcharges(l).z(0, MyN))

                    j = Find_iAtEL(MyW, DS.Surcharges(l).z(1, MyN))
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG(t & s21)
                    'Prepare to calculate the slope


                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG(t & "Load Factor: LF= " & S)
                    If S <> 1 Then
                        MyXML.Add_SimpleEqual("q", "u.x.1", Math.Round(DS.Surcharges(l).Qx(0, MyN) * S, 3), DS.ProjectInfo.UnitS & " (factored horizontal surcharge on 1st point)")
                        MyXML.Add_SimpleEqual("q", "u.x.2", Math.Round(DS.Surcharges(l).Qx(1, MyN) * S, 3), DS.ProjectInfo.UnitS & " (factored horizontal surcharge on 2nd point)")

                    End If

                    If (i <> -1) And (j <> -1) Then
                        'Determine which element has data for EL, and whether this is the first (and lower) or the second (and higher)
                        If DS.Surcharges(l).z(0, MyN) >= DS.Surcharges(l).z(1, MyN) Then
                            li = 0
                            lk = 1
                        Else
                            li = 1
                            lk = 0
                        End If

                        If i = j And i = MyW.RES.EL.GetUpperBound(0) Then Continue For
                        'Adjust if the surcharge/effect is applied to one single element
                        If i = j Then
                            ' When both elevations fall in one element, the range is widened to
                            ' the next element so that EL(i)-EL(j) in the slope below is not zero.
                            j = i + 1
                        End If

                        'Make sure the order is correct
                        If i > j Then
                            k = i
                            i = j
                            j = k
                        End If

                        kpr = (DS.Surcharges(l).Qx(lk, MyN) - DS.Surcharges(l).Qx(li, MyN)) / (MyW.RES.EL(i) - MyW.RES.EL(j))
                        If Not MyScratch Is Nothing Then MyScratch.WriteMSG(t & "Pressure slope for load " & l & ": " & "Mq" & l & "= " & kpr & vbNewLine)
                        'Add contribution
                        For k = i To j
                            ' Each element from i to j gets the linearly interpolated factored
                            ' pressure at both ends. For example, Qx(li)=10, EL(i)=5, Qx(lk)=20
                            ' and EL(j)=3 give kpr=5, so a node at EL=4 gets S*15.
                            MyW.QpresI(k, MyN) = MyW.QpresI(k, MyN) + S * (DS.Surcharges(l).Qx(li, MyN) + kpr * (MyW.RES.EL(i) - MyW.RES.EL(k)))
                            MyW.QpresJ(k, MyN) = MyW.QpresJ(k, MyN) + S * (DS.Surcharges(l).Qx(li, MyN) + kpr * (MyW.RES.EL(i) - MyW.RES.EL(k)))
                        Next k

                        'Adjust for the start and end
                        MyW.QpresI(i, MyN) = MyW.QpresI(i, MyN) - DS.Surcharges(l).Qx(li, MyN) * S
                        MyW.QpresJ(j, MyN) = MyW.QpresJ(j, MyN) - DS.Surcharges(l).Qx(lk, MyN) * S

                    Else
                        ' An elevation that cannot be found on this wall skips this surcharge;
                        ' later surcharges on this wall are still added for this stage.
                        Continue For
                    End If
                End If
            End If
        Next l

    End Sub

    Public Sub Surcharge_WallIndexes(ByRef S As List(Of Surcharge), ByRef DS As DesignSection, ByVal UseRwall As Boolean)

        'if only one wall, we assign windex=0
        'if two wall (retaining wall), if it is only one wall(left or right) we assign windex = 0;
        'else windex=-1
        If S.Count = 0 Then Exit Sub

        Dim i As Integer
        Dim nwalls = DS.GetNumberOfWalls()
        Try
            ' When the section has no walls, every surcharge is given wall index 0 and the list
            ' {0}.
            If nwalls = 0 Then
                For i = 0 To S.Count - 1
                    S(i).WallIndex = 0
                    S(i).WallIndexList = New List(Of Integer)
                    S(i).WallIndexList.Add(0)
                Next
                Exit Sub
            ElseIf nwalls > 0 Then
                For i = 0 To S.Count - 1
                    ' Surcharges on a wall keep the wall index they already have.
                    If S(i).IsOnWall Then Continue For
                    S(i).WallIndexList = New List(Of Integer)
                    'we use this instead of getIndexWall for speed , we ignore the refine walls vector
                    Dim liLeft = DS.ListOfWallsAtX(S(i).x(0), 0)
                    Dim liRight = DS.ListOfWallsAtX(S(i).x(1), 0)

                    Dim isSameWallIndex As Boolean = True

                    ' Both ends must lie over the same walls in the same order. Otherwise the list
                    ' stays empty and WallIndex is left unchanged.
                    If liLeft.Count = liRight.Count And liLeft.Count > 0 Then
                        'maybe they are at the same x but with two separated walls,
                        'we should be sure are at the same indexes of list
                        For j As Integer = 0 To liLeft.Count - 1
                            'doubt a surcharge is on two different walls , dont want!
                            If liLeft(j) <> liRight(j) Then
                                isSameWallIndex = False
                            End If
                        Next
                    Else
                        isSameWallIndex = False
                    End If

                    If (isSameWallIndex) Then
                        S(i).WallIndexList.AddRange(liLeft)
                        ' WallIndex is set only when the section reports one wall. Two entries in
                        ' the list mean the surcharge lies over both sides and gets -1.
                        If DS.GetNumberOfWalls() = 1 Then
                            If S(i).WallIndexList.Count = 2 Then
                                'is a retaining wall system
                                S(i).WallIndex = -1
                            Else
                                S(i).WallIndex = S(i).WallIndexList(0)
                            End If
                        End If

                    End If
                Next

            End If


        Catch ex As Exception
        End Try

    End Sub

End Module
End Namespace
