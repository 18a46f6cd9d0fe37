' Computes stage results for a retaining wall with a base line and a heel: resisting base shear
' from adhesion and interface friction, pseudo-static seismic forces, retained-soil area and
' centroid, seismic force and overturning moment from pressure profiles, and heel bending moment
' and shear. Every routine reads one stage column MyN of the two-dimensional per-point arrays (sy,
' st, up, qy, EQy, QLy) held on each line in R.RL. Results go back through ByRef arguments or the
' return value. Most routines catch exceptions and keep whatever totals were reached. The factored
' heel routine first rebuilds a copy of the wall with surcharge recomputed under a soil code, then
' repeats the same heel procedure as Calc_RT_HeelMV with load factors applied.
Option Explicit On
Imports DEEPEX2014.MOD_StageClass
Imports Deepex2014.MOD_GeoMatrix
Imports Deepex2014
Imports DeepEx2014.MODprojectInfo
Imports DEEPEXCLOUD.DeepExWebAPP
Imports TopoMark.Deepex2014

Namespace DEEPEX2014
Partial Module MOD_RT_WALL


    ''' <summary>
    ''' Sums the resisting force over every base segment flagged IsAtBot. Adhesion is segment length
    ''' × mean cohesion × Alpha, and friction is length × mean stress × tan(friction angle ×
    ''' Dpercent) when that product is positive. The adjustment factors are also written as report
    ''' lines to ST.MyXML.
    ''' </summary>
    Public Function Calc_RT_Wall_BaseShear(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef ST As Stage, ByVal FromNormalStress As Boolean, ByRef MyW As WallInstance) As Double


        Dim i As Integer, h As Integer, j As Integer
        Dim Len As Double, angle As Double, Total As Double = Nothing, TotalForce As Double, Term2 As Double, TanDelta As Double, LenH As Double
        Dim Force As Double, Stress As Double
        Dim PTLIST As String = ""
        ' Percent to fraction, e.g. 50 becomes 0.5.
        Dim Alpha As Double = MyW.adhesionPer / 100


        ' This fraction later scales the friction angle itself, not its tangent.
        Dim Dpercent As Double = MyW.BaseDeltaPercent / 100

        ' For pier walls, adhesion and friction are both scaled by m = width / spacing. For
        ' example, width 2 and spacing 8 give m = 0.25, so 50% adhesion becomes 12.5%.
        If R.GeneralType = RT_Wall_General_S_Pier Then
            With ST.MyXML
                .Add_FractionSimple("Pier wall defined adjustment factor m",, "pier width",, "pier spacing",, Math.Round(R.WidthH / R.SpaceH, 3),)
            End With

            Alpha = Alpha * (R.WidthH / R.SpaceH)
            Dpercent = Dpercent * (R.WidthH / R.SpaceH)


            With ST.MyXML
                .Add_TwoParameterMultiply("Base adhesion percent c", "per", "m",, MyW.adhesionPer & "%",, Math.Round(Alpha * 100, 2), "% (cohesion considered only where soil is in contact with wall)")
            End With

            With ST.MyXML
                .Add_TwoParameterMultiply("Interface friction percent " & GREEK_DELTA, "per", "m",, MyW.BaseDeltaPercent,, Math.Round(Dpercent * 100, 3), "% (friction considered only where soil is in contact with wall)")
            End With
        Else

            With ST.MyXML
                .Add_SimpleEqual("Base adhesion percent c", "per", MyW.adhesionPer, "% (cohesion considered only where soil is in contact with wall)")
            End With
            With ST.MyXML
                .Add_SimpleEqual("Interface friction percent " & GREEK_DELTA, "per", MyW.BaseDeltaPercent, "% (friction considered only where soil is in contact with wall)")
            End With

        End If

        ' With user points, the inclined segment length and the normal stress st are used.
        ' Otherwise the horizontal projected length and the vertical stress sy are used.
        If R.useUserPTS = True Then


            'finds total friction force
            Try
                ' Lines with no coordinates or no bottom flags add nothing.
                For i = 0 To R.RL.GetUpperBound(0)
                    If R.RL(i).xp Is Nothing = True Then Continue For
                    If R.RL(i).IsAtBot Is Nothing = True Then Continue For
                    h = R.RL(i).xp.GetUpperBound(0)

                    ' The base slope is taken from the first point to the last point of
                    ' the line, not from each segment.
                    angle = Mod_Math.FindAnglefromX(R.RL(i).xp(h), R.RL(i).yp(h), R.RL(i).xp(0), R.RL(i).yp(0))
                    ' LenH is 1 only for a horizontal base line, and it serves below as the test
                    ' for a sloped base.
                    LenH = Math.Abs(Math.Cos(angle))


                    For j = 0 To R.RL(i).xp.GetUpperBound(0) - 1
                        If R.RL(i).IsAtBot(j) = True Then
                            ' Despite its name, TanDelta holds the mean cohesion, taking ci at the
                            ' segment start and cj at its end.
                            TanDelta = 0.5 * (R.RL(i).ci(j) + R.RL(i).cj(j + 1))
                            ' Math.Tan works in radians, so the averaged fri/frj values are taken
                            ' as angles in radians before the Dpercent scaling.
                            Term2 = 0.5 * (R.RL(i).fri(j) + R.RL(i).frj(j + 1))
                            Term2 = Term2 * Dpercent
                            Len = Math.Abs(Math.Sqrt((R.RL(i).xp(j) - R.RL(i).xp(j + 1)) ^ 2 + (R.RL(i).yp(j) - R.RL(i).yp(j + 1)) ^ 2))
                            Force = 0
                            ' When FromNormalStress is set, adhesion counts only if the stress is
                            ' positive at both ends (soil in contact). Otherwise it always counts.
                            If FromNormalStress = True Then
                                If R.RL(i).st(j, MyN) > 0 And R.RL(i).st(j + 1, MyN) > 0 Then
                                    Force = Len * TanDelta * Alpha
                                End If
                            Else
                                Force = Len * TanDelta * Alpha

                            End If

                            Stress = 0.5 * (R.RL(i).st(j, MyN) + R.RL(i).st(j + 1, MyN)) * Math.Tan(Term2)  'asumes phi = intr friction with wall
                            ' A non-positive mean stress adds no friction, only adhesion.
                            If Stress > 0 Then
                                Force = Force + Len * Stress
                            End If


                            TotalForce = TotalForce + Force

                            ' On a sloped base, the mean normal stress × sin(angle) × length is
                            ' added, signed by ST.DR_Side. For example, angle 0.1, mean stress 10,
                            ' length 2 and DR_Side 1 add about 2 × 10 × 0.0998 ≈ 2.0.
                            If LenH <> 1 Then
                                Stress = 0.5 * (R.RL(i).st(j, MyN) + R.RL(i).st(j + 1, MyN)) * Math.Sin(angle)
                                Force = Len * Stress * ST.DR_Side
                                TotalForce = TotalForce + Force

                            End If

                        End If
                    Next
                Next

                ' Total is set only after all lines are done, so an exception part way through
                ' returns 0.
                Total = TotalForce
            Catch ex As Exception

            End Try
        Else

            'If it has userpts assume that one line using calod is replacing 1 or more line using ponepts with similar coordinates

            Try
                For i = 0 To R.RL.GetUpperBound(0)
                    If R.RL(i).xp Is Nothing = True Then Continue For
                    If R.RL(i).IsAtBot Is Nothing = True Then Continue For

                    For j = 0 To R.RL(i).xp.GetUpperBound(0) - 1
                        If R.RL(i).IsAtBot(j) = True Then
                            TanDelta = 0.5 * (R.RL(i).ci(j) + R.RL(i).cj(j + 1))
                            Term2 = 0.5 * (R.RL(i).fri(j) + R.RL(i).frj(j + 1))
                            Term2 = Term2 * Dpercent
                            ' Only the horizontal projection of the segment is used here.
                            Len = Math.Abs(R.RL(i).xp(j) - R.RL(i).xp(j + 1))
                            Force = 0
                            If FromNormalStress = True Then
                                If R.RL(i).sy(j, MyN) > 0 And R.RL(i).sy(j + 1, MyN) > 0 Then
                                    Force = Len * TanDelta * Alpha
                                End If
                            Else
                                Force = Len * TanDelta * Alpha

                            End If

                            Stress = 0.5 * (R.RL(i).sy(j, MyN) + R.RL(i).sy(j + 1, MyN)) * Math.Tan(Term2) 'asumes phi = intr friction with wall
                            If Stress > 0 Then
                                Force = Force + Len * Stress
                            End If


                            TotalForce = TotalForce + Force


                        End If
                    Next
                Next
                Total = TotalForce
            Catch ex As Exception

            End Try

        End If
        Return Total

    End Function
    ''' <summary>
    ''' Pseudo-static inertia of weight W from coefficients Ax and Az. When ST.EQ_Use is off, the
    ''' ByRef outputs are left as the caller passed them.
    ''' </summary>
    Public Sub Calc_RT_Wall_EQ(ByRef ST As Stage, ByRef Xc As Double, ByRef Yc As Double, ByRef W As Double, ByRef XcWall As Double, ByRef YcWall As Double, ByRef DR_SIDE As Integer, ByVal Ax As Double, ByVal Az As Double, ByRef FX_DReq As Double, ByRef FY_EQ As Double, ByRef MDR_EQ As Double)
        If ST.EQ_Use = False Then Exit Sub

        ' The horizontal coefficient acts against the DR_SIDE direction. For example, Ax 0.2 and
        ' DR_SIDE 1 give -0.2, so W 100 gives FX -20.
        Dim KhTemp As Double = Ax * -DR_SIDE


        FX_DReq = W * KhTemp
        FY_EQ = W * Az

        ' The moment is taken about (Xc, Yc) of the forces at the mass centroid (XcWall, YcWall).
        MDR_EQ = FX_DReq * (YcWall - Yc)
        ' Both components act at (XcWall, YcWall), so the vertical force uses a horizontal lever
        ' arm of Xc - XcWall.
        MDR_EQ = MDR_EQ + FY_EQ * (Xc - XcWall)
    End Sub
    ''' <summary>
    ''' Integrates sy + up as trapezoid areas along every line not starting at the base, giving an
    ''' area-weighted total and centroid.
    ''' </summary>
    Public Sub Calc_RT_Wall_RETmass(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef M As Double, ByRef Xm As Double, ByRef Ym As Double, ByRef Zratio As Double, ByRef P3 As Project3D_Deep)  ' returns the retained mass and its centroid

        Dim i As Integer, h As Integer

        Dim j As Integer

        Dim Yb As Double, Yt As Double, x2 As Double, Y2 As Double, Ycg As Double
        Dim temp As Object

        Dim Total As Double, TotalX As Double, TotalY As Double
        Try
            For i = 0 To R.RL.GetUpperBound(0)
                ' Lines whose first point is at the base are base lines, not retained soil, so
                ' they are skipped.
                If R.RL(i).IsAtBot IsNot Nothing AndAlso R.RL(i).IsAtBot(0) = True Then Continue For
                If R.RL(i).xp Is Nothing = True Then Continue For

                h = R.RL(i).xp.GetUpperBound(0)


                For j = 0 To h - 1
                    ' Yt and Yb are the load intensities (soil plus up) at the segment start and
                    ' end, not elevations.
                    Yt = R.RL(i).sy(j, MyN) + R.RL(i).up(j, MyN)
                    Yb = R.RL(i).sy(j + 1, MyN) + R.RL(i).up(j + 1, MyN)

                    x2 = R.RL(i).xp(j)
                    ' Y2 holds the segment's second x coordinate.
                    Y2 = R.RL(i).xp(j + 1)
                    ' Segments with no positive end value or with zero width contribute nothing.
                    If Yt <= 0 And Yb <= 0 Then Continue For
                    If x2 = Y2 Then Continue For

                    ' The horizontal centroid is the trapezoid of width Y2 - x2 with end heights
                    ' Yt and Yb, measured from x2.
                    Dim CgX As Double = Mod_Math.TrapezoidRight_Center(Y2 - x2, Yt, Yb)
                    Dim XcgTemp As Double = x2 + CgX


                    Dim YcgGround As Double = R.RL(i).yp(j)
                    Dim Ycg2ground As Double = R.RL(i).yp(j + 1)

                    Dim YcgBot As Double = Y_Surface(MyN, x2, ST, MyW, P3, False)
                    Dim YcgBot2 As Double = Y_Surface(MyN, Y2, ST, MyW, P3, False)

                    ' At each end, the elevation is interpolated between the line point yp (Zratio
                    ' 0) and the surface Y_Surface (Zratio 1). The two ends are then weighted by
                    ' Yt and Yb, so equal end values give the plain average.
                    Dim YcgTemp As Double = (Yt * (YcgGround + zRatio * (YcgBot - YcgGround)) + Yb * (Ycg2ground + zRatio * (YcgBot2 - Ycg2ground))) / (Yt + Yb)


                    ' Trapezoid area is width × mean end value, used as the weight for both
                    ' centroid sums.
                    temp = Math.Abs(Y2 - x2) * (Yb + Yt) * 0.5

                    Total += temp
                    TotalX += temp * XcgTemp
                    TotalY += YcgTemp * temp

                Next
            Next

            ' If no positive area was found, M, Xm and Ym keep the caller's values.
            If Total > 0 Then
                M = Total
                Xm = TotalX / M
                Ym = TotalY / M
            End If


        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Integrates the seismic pressure between successive elevations EL(i) and EL(i+1), using EQJ
    ''' at the top of each interval and EQI at the bottom. Returns the total force and sets MdrEQ to
    ''' the sum of force × (centroid elevation − Yc).
    ''' </summary>
    Public Function Calc_RT_wall_EQFX(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef Yc As Double, ByRef MdrEQ As Double, ByVal OptUseCustomBaseEL As Boolean, ByRef ELbase As Double) As Double ' returnts total force
        Dim i As Integer, j As Integer

        Dim DistsA As Double = Nothing
        Dim TotalMomentA As Double = Nothing

        Dim Len As Double, Force As Double, L1 As Double, L2 As Double, Fbar As Double, Ybar As Double, DistOld As Double
        Dim Mind As Integer

        If OptUseCustomBaseEL = True Then
            ' With a custom base, integration stops at the index Find_iAtEL returns for ELbase.
            ' Otherwise it stops one short of the last index so that j = i + 1 stays in range.
            Mind = Find_iAtEL(MyW.RES.EL, ELbase)

        Else
            Mind = MyW.EQI.GetUpperBound(0) - 1

        End If

        For i = 0 To Mind
            j = i + 1

            ' Elevations are expected to descend, so Len is positive and Ybar is measured down
            ' from EL(i).
            Len = MyW.RES.EL(i) - MyW.RES.EL(j)
            L1 = MyW.EQJ(i, MyN)
            L2 = MyW.EQI(j, MyN)

            Ybar = (MyW.RES.EL(i) - TrapezoidRight_Center(Len, L1, L2))
            ' For example, EL 10 to 8 with L1 = 2 and L2 = 4 gives Len 2 and Fbar = 0.5 × 6 × 2 =
            ' 6.
            Fbar = 0.5 * (L1 + L2) * Len
            'FOR THE FORCE RESULTS
            DistsA = DistsA + Fbar

            'FOR THE OVERTURNINGMOMENT
            DistOld = Fbar * (Ybar - Yc)
            TotalMomentA = TotalMomentA + DistOld


        Next

        MdrEQ = TotalMomentA
        Return DistsA
    End Function
    Public Function Calc_RT_HeelMV(ByVal MyN As Integer, ByRef R As RT_Wall, ByRef gConc As Double, ByRef M As Double, ByRef V As Double, ByRef FZend As Double, ByRef LookV_Dhalf As Boolean, ByRef MyU As Integer, ByRef SP As List(Of Support), ByRef Windex As Integer, ByRef MyI As ProjectInformation, Optional ByVal IgnoreBaseReaction As Boolean = False) As Boolean  'returns true if OK

        Dim i As Integer
        Dim j As Integer
        Dim Len As Double
        Dim Heel As Integer
        Dim NofPts As Integer
        Dim Vtrib1 As Double
        Dim Vtrib2 As Double
        Dim Vplusminus As Double
        Dim X1 As Double
        Dim X2 As Double
        Dim Xmhalf As Double
        Dim XmhalfTotal As Double
        Dim XmV As Double
        Dim Force As Double

        Dim MomentTotalV As Double = Nothing
        Dim VTotalV As Double = Nothing

        Dim VTemp As Double = Nothing
        Dim MTemp As Double = Nothing

        Dim Vi As Double
        Dim Vj As Double
        Dim Fac As Double = Nothing
        Dim Fac2 As Double
        ' Divides the rebar cover REB_C into wall units: 12 for MyU below 2, otherwise the
        ' project's ConvLD.
        Dim UnitConv As Object = 12  'default works for a wall by itself

        M = 0
        V = 0

        Calc_RT_HeelMV = False

        If MyU >= 2 Then

            UnitConv = MyI.ConvLD
        End If


        Try
            If R.UseHeel = True Then
                Heel = 1

                If R.RL(Heel).xp Is Nothing = True Then Exit Function
                NofPts = R.RL(Heel).xp.GetUpperBound(0)
                XmhalfTotal = R.RL(Heel).xp(NofPts)

                If LookV_Dhalf = True Then
                    ' The shear section lies half of (thickness − last rebar set cover) in from
                    ' the heel end. For example, Th 2, cover 3 and UnitConv 12 give XmV = end −
                    ' 0.875.
                    XmV = XmhalfTotal - ((R.Th - R.REB_C(R.RebarSets.Count - 1) / UnitConv) / 2)
                Else
                    XmV = XmhalfTotal
                End If
                ' A section at or before the wall's x(0) is moved to x(2).
                If XmV <= R.x(0) Then XmV = R.x(2)

                For i = 0 To NofPts - 1
                    j = i + 1
                    Len = Math.Abs(R.RL(Heel).xp(j) - R.RL(Heel).xp(i))

                    ' Net downward intensity is soil plus surcharge plus up, minus the seismic
                    ' vertical EQy.
                    Vi = R.RL(Heel).sy(i, MyN) + R.RL(Heel).qy(i, MyN) + R.RL(Heel).up(i, MyN) - R.RL(Heel).EQy(i, MyN)
                    Vj = R.RL(Heel).sy(j, MyN) + R.RL(Heel).qy(j, MyN) + R.RL(Heel).up(j, MyN) - R.RL(Heel).EQy(j, MyN)

                    VTemp = 0.5 * Len * (Vi + Vj)


                    X1 = Mod_Math.TrapezoidRight_Center(Len, Vi, Vj) + R.RL(Heel).xp(i)

                    ' The lever arm runs from each trapezoid's centroid to the heel end.
                    MTemp = VTemp * Math.Abs(XmhalfTotal - X1)
                    MomentTotalV = MomentTotalV + MTemp

                    ' Shear collects only segments that start at or before the section XmV.
                    If R.RL(Heel).xp(i) <= XmV Then
                        VTotalV = VTotalV + VTemp
                    End If
                Next


                Dim tempB As Double = 1

                ' IgnoreBaseReaction removes the soil term sy from base reactions but keeps up.
                If IgnoreBaseReaction = True Then tempB = 0

                'allows for reactions at base because negative pressure will be calculated
                For Heel = 0 To R.RL.GetUpperBound(0)
                    If R.RL(Heel).xp Is Nothing = True Then Continue For
                    NofPts = R.RL(Heel).xp.GetUpperBound(0)


                    If R.RL(Heel).IsAtBot Is Nothing = False Then
                        If R.RL(Heel).IsAtBot(0) = True Then
                            ' Base pressure lines are those whose first point is at the bottom and
                            ' which have some horizontal extent.
                            If R.RL(Heel).xp(0) <> R.RL(Heel).xp(R.RL(Heel).xp.GetUpperBound(0)) Then


                                For i = 0 To NofPts - 1
                                    j = i + 1
                                    Len = Math.Abs(R.RL(Heel).xp(j) - R.RL(Heel).xp(i))
                                    If R.RL(Heel).xp(j) <= XmhalfTotal Then

                                        Vi = R.RL(Heel).sy(i, MyN) * tempB + R.RL(Heel).up(i, MyN)
                                        Vj = R.RL(Heel).sy(j, MyN) * tempB + R.RL(Heel).up(j, MyN)

                                        Force = 0.5 * Len * (Vi + Vj)


                                        X1 = Mod_Math.TrapezoidRight_Center(Len, Vi, Vj) + R.RL(Heel).xp(i)

                                        Fac = Fac + Force * Math.Abs(XmhalfTotal - X1)

                                        'aDDS pressures
                                    End If
                                    If R.RL(Heel).xp(j) <= XmV Then
                                        Fac2 = Fac2 + Force
                                    End If
                                Next


                            End If
                        End If
                    End If
                Next

                ' Base reactions act upward, opposite to the heel loads, so they are subtracted.
                VTotalV = VTotalV - Fac2
                MomentTotalV = MomentTotalV - Fac

                'adds in vert force from the top of the wall


                Heel = 1
                NofPts = R.RL(Heel).xp.GetUpperBound(0)


                ' QLy are concentrated loads at each heel node. All of them add moment about the
                ' heel end, but only nodes up to XmV add shear.
                For i = 0 To NofPts
                    Vtrib1 = R.RL(Heel).QLy(i, MyN)
                    Vplusminus = Vtrib1
                    Xmhalf = R.RL(Heel).xp(i)

                    MomentTotalV = MomentTotalV + Vplusminus * Math.Abs(XmhalfTotal - Xmhalf)
                    If R.RL(Heel).xp(i) <= XmV Then VTotalV = VTotalV + Vplusminus
                Next

                'adds the self weight of the heel portion of the footing
                Vplusminus = R.Th * Math.Abs(XmhalfTotal - R.x(0)) * gConc
                MomentTotalV = MomentTotalV + Vplusminus * 0.5 * Math.Abs(XmhalfTotal - R.x(0))
                Vplusminus = R.Th * Math.Abs(XmV - R.x(0)) * gConc
                VTotalV = VTotalV + Vplusminus

                ' FZend is added in full to shear and acts at XmV for the moment.
                VTotalV = VTotalV + FZend
                MomentTotalV = MomentTotalV + FZend * Math.Abs(XmhalfTotal - XmV)

                Try
                    For i = 0 To SP.Count - 1

                        ' Only supports of this wall that are active in this stage, lie within the
                        ' footing thickness and lie between x(0) and the heel end count. Their
                        ' vertical part is −(Fx/S)·sin(angle in degrees), with a signed lever arm.
                        If SP(i).IsActive(MyN) = True And SP(i).WallIndex = Windex Then
                            If SP(i).Z <= R.y(0) + R.Th And SP(i).Z >= R.y(0) Then
                                If SP(i).X >= R.x(0) And SP(i).X <= XmhalfTotal Then
                                    'assumes postive is upward and does  not add the dr side.
                                    Vplusminus = -(SP(i).Fx(MyN) / SP(i).S) * Math.Sin(SP(i).Angle * Math.PI / 180)
                                    VTotalV = VTotalV + Vplusminus


                                    MomentTotalV = MomentTotalV + Vplusminus * (XmhalfTotal - SP(i).X)
                                End If
                            End If
                        End If

                    Next
                Catch ex As Exception

                End Try

            End If
            Calc_RT_HeelMV = True
        Catch ex As Exception
            Calc_RT_HeelMV = False
        End Try

        ' M and V are assigned after the Try, so partial totals are returned even when the
        ' function returns False.
        M = MomentTotalV
        V = VTotalV




    End Function

    ''' <summary>
    ''' Same procedure as Calc_RT_HeelMV, but soil and surcharge come from a copy of the wall
    ''' recomputed under tempUserCode. Heel soil sy is multiplied by the code's backfill factor, and
    ''' self weight by its gravity-wall factor, both from S(0).
    ''' </summary>
    Public Function Calc_RT_HeelMV_GeneralSoilCodeFactored(ByVal MyN As Integer, ByRef R1 As RT_Wall, ByRef gConc As Double, ByRef M As Double, ByRef V As Double, ByRef FZend As Double, ByRef LookV_Dhalf As Boolean, ByRef MyU As Integer, ByRef SP As List(Of Support), ByRef Windex As Integer, ByRef MyI As ProjectInformation, ByRef tempUserCode As General_SoilCode, ByRef W As WallInstance, ByRef MySoils As List(Of Soil), ByRef ST As Stage, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef MyB As Boring, ByRef GWT As GroundWaterStageData, Optional ByVal IngoreBaseSoilReaction As Boolean = False) As Boolean  'returns true if OK

        Dim i As Integer
        Dim j As Integer
        Dim Len As Double
        Dim Heel As Integer
        Dim NofPts As Integer
        Dim Vtrib1 As Double
        Dim Vtrib2 As Double
        Dim Vplusminus As Double
        Dim X1 As Double
        Dim X2 As Double
        Dim Xmhalf As Double
        Dim XmhalfTotal As Double
        Dim XmV As Double
        Dim Force As Double

        Dim MomentTotalV As Double = Nothing
        Dim VTotalV As Double = Nothing

        Dim VTemp As Double = Nothing
        Dim MTemp As Double = Nothing

        Dim Vi As Double
        Dim Vj As Double
        Dim Fac As Double = Nothing
        Dim Fac2 As Double
        Dim UnitConv As Object = 12  'default works for a wall by itself

        M = 0
        V = 0

        Calc_RT_HeelMV_GeneralSoilCodeFactored = False

        If MyU >= 2 Then

            UnitConv = MyI.ConvLD
        End If


        Try
            If R1.UseHeel = True Then
                Dim FacBog As Double = 1
                FacBog = tempUserCode.S(0).ReturnBackFillFactor



                Dim FacWallGravity As Double = 1
                FacWallGravity = tempUserCode.S(0).ReturnGravityWallFactor

                Dim R As New RT_Wall
                ' Working on copy R means Calc_RT_Wall_Sur below is given R rather than R1.
                Copy_RT_Wall(R1, R)

                Heel = R1.RL.GetUpperBound(0)
                ' ReDim without Preserve sets R.RL to the size of R1.RL before each line is copied
                ' in.
                ReDim R.RL(Heel)

                'moves all verticals of soil unfactored  before getting soils with General
                For i = 0 To R1.RL.GetUpperBound(0)
                    R1.Copy_RT_LineBasic(R1.RL(i), R.RL(i))  'includes the sur and QLy
                    R1.Copy_RT_LineResults(R1.RL(i), R.RL(i))
                    ' qy is cleared so that surcharge on the copy comes only from the
                    ' recalculation below.
                    DoubleArraySetVal(R.RL(i).qy, 0)
                Next

                Calc_RT_Wall_Sur(MyN, R, W, W.X, W.Y, ST, GWT, MyB, MyU, MySoils, DS, tempUserCode, P3, True)  'This should get sy and sp for the heel

                Heel = 1

                If R.RL(Heel).xp Is Nothing = True Then Exit Function
                NofPts = R.RL(Heel).xp.GetUpperBound(0)
                XmhalfTotal = R.RL(Heel).xp(NofPts)

                If LookV_Dhalf = True Then
                    XmV = XmhalfTotal - ((R.Th - R.REB_C(R.RebarSets.Count - 1) / UnitConv) / 2)
                Else
                    XmV = XmhalfTotal
                End If
                If XmV <= R.x(0) Then XmV = R.x(2)

                For i = 0 To NofPts - 1
                    j = i + 1
                    Len = Math.Abs(R.RL(Heel).xp(j) - R.RL(Heel).xp(i))

                    ' Only the soil term is factored; surcharge, up and EQy enter unfactored.
                    Vi = R.RL(Heel).sy(i, MyN) * FacBog + R.RL(Heel).qy(i, MyN) + R.RL(Heel).up(i, MyN) - R.RL(Heel).EQy(i, MyN)
                    Vj = R.RL(Heel).sy(j, MyN) * FacBog + R.RL(Heel).qy(j, MyN) + R.RL(Heel).up(j, MyN) - R.RL(Heel).EQy(j, MyN)

                    VTemp = 0.5 * Len * (Vi + Vj)


                    X1 = Mod_Math.TrapezoidRight_Center(Len, Vi, Vj) + R.RL(Heel).xp(i)

                    MTemp = VTemp * Math.Abs(XmhalfTotal - X1)
                    MomentTotalV = MomentTotalV + MTemp

                    If R.RL(Heel).xp(i) <= XmV Then
                        VTotalV = VTotalV + VTemp
                    End If
                Next

                Dim tempB As Double = 1

                If IngoreBaseSoilReaction = True Then tempB = 0

                'allows for reactions at base because negative pressure will be calculated
                For Heel = 0 To R.RL.GetUpperBound(0)
                    If R.RL(Heel).xp Is Nothing = True Then Continue For
                    NofPts = R.RL(Heel).xp.GetUpperBound(0)


                    If R.RL(Heel).IsAtBot Is Nothing = False Then
                        If R.RL(Heel).IsAtBot(0) = True Then
                            If R.RL(Heel).xp(0) <> R.RL(Heel).xp(R.RL(Heel).xp.GetUpperBound(0)) Then


                                For i = 0 To NofPts - 1
                                    j = i + 1
                                    Len = Math.Abs(R.RL(Heel).xp(j) - R.RL(Heel).xp(i))
                                    If R.RL(Heel).xp(j) <= XmhalfTotal Then

                                        Vi = R.RL(Heel).sy(i, MyN) * tempB + R.RL(Heel).up(i, MyN)
                                        Vj = R.RL(Heel).sy(j, MyN) * tempB + R.RL(Heel).up(j, MyN)

                                        Force = 0.5 * Len * (Vi + Vj)


                                        X1 = Mod_Math.TrapezoidRight_Center(Len, Vi, Vj) + R.RL(Heel).xp(i)

                                        Fac = Fac + Force * Math.Abs(XmhalfTotal - X1)

                                        'aDDS pressures
                                    End If
                                    If R.RL(Heel).xp(j) <= XmV Then
                                        Fac2 = Fac2 + Force
                                    End If
                                Next


                            End If
                        End If
                    End If
                Next

                VTotalV = VTotalV - Fac2
                MomentTotalV = MomentTotalV - Fac

                'adds in vert force from the top of the wall


                Heel = 1
                NofPts = R.RL(Heel).xp.GetUpperBound(0)


                For i = 0 To NofPts
                    Vtrib1 = R.RL(Heel).QLy(i, MyN)
                    Vplusminus = Vtrib1
                    Xmhalf = R.RL(Heel).xp(i)

                    MomentTotalV = MomentTotalV + Vplusminus * Math.Abs(XmhalfTotal - Xmhalf)
                    If R.RL(Heel).xp(i) <= XmV Then VTotalV = VTotalV + Vplusminus
                Next

                'adds the self weight of the heel portion of the footing
                Vplusminus = R.Th * Math.Abs(XmhalfTotal - R.x(0)) * gConc * FacWallGravity
                MomentTotalV = MomentTotalV + Vplusminus * 0.5 * Math.Abs(XmhalfTotal - R.x(0))
                Vplusminus = R.Th * Math.Abs(XmV - R.x(0)) * gConc * FacWallGravity
                VTotalV = VTotalV + Vplusminus

                VTotalV = VTotalV + FZend
                MomentTotalV = MomentTotalV + FZend * Math.Abs(XmhalfTotal - XmV)

                Try
                    For i = 0 To SP.Count - 1

                        If SP(i).IsActive(MyN) = True And SP(i).WallIndex = Windex Then
                            If SP(i).Z <= R.y(0) + R.Th And SP(i).Z >= R.y(0) Then
                                If SP(i).X >= R.x(0) And SP(i).X <= XmhalfTotal Then
                                    'assumes postive is upward and does  not add the dr side.
                                    Vplusminus = -(SP(i).Fx(MyN) / SP(i).S) * Math.Sin(SP(i).Angle * Math.PI / 180)
                                    VTotalV = VTotalV + Vplusminus


                                    MomentTotalV = MomentTotalV + Vplusminus * (XmhalfTotal - SP(i).X)
                                End If
                            End If
                        End If

                    Next
                Catch ex As Exception

                End Try

            End If
            ' The result is also True when UseHeel is off, with M and V left at 0.
            Calc_RT_HeelMV_GeneralSoilCodeFactored = True
        Catch ex As Exception
            Calc_RT_HeelMV_GeneralSoilCodeFactored = False
        End Try

        M = MomentTotalV
        V = VTotalV


    End Function
End Module
End Namespace
