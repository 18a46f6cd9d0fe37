' Computes a bearing-capacity safety factor for the reinforced soil mass behind a wall at one
' stage, and returns it with a rotational safety factor through FS_ROT. It builds an edge line
' beside the mass and integrates factored horizontal soil, water, surcharge and earthquake loads
' along it. It then builds a base line from the reference support to the foot of the edge line and
' adds line loads, external supports and footings to get total driving and resisting moments and
' the total vertical load. From these it derives the reaction arm, eccentricity, effective width
' and load inclination, and passes them to the bearing-capacity routine. Every intermediate value
' is written to MyXML, and both lines are appended to Wres.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Returns -1 when no support of codes 8, 9 or 10 exists, and 0 when the mass overturns,
        ''' the effective width is not positive, or the capacity is NaN or not positive. Returns 100
        ''' when the base-stress routine gives a non-positive value, and capacity divided by that
        ''' value otherwise. FS_ROT is set only once the rotational stage is reached. RT_SUR_Driving
        ''' and RT_BASE_Driving are changed in place and stored in Wres.
        ''' </summary>
        Public Shared Function MSE_BearingCapacityCheck( _
               ByRef MyN As Integer, _
        ByRef DS As MOD_DesignSectionClass.DesignSection, _
        ByRef MyI As MODprojectInfo.ProjectInformation, _
        ByRef ST As Stage, _
        ByRef Windex As Integer, _
        ByRef DR_SIDE As Integer, _
        ByRef P3 As Project3D_Deep, _
        ByRef MySoils As List(Of Soil), _
        ByRef tempUserCode As General_SoilCode, _
    ByRef GWT As GroundWaterStageData, _
    ByRef Wres As WallResults, _
        ByRef SoilCase1 As Integer, _
        ByRef UseStandardFactorB As Boolean, _
        ByRef StandardFactor As Double, ByRef MyXML As MyXML_Result, ByRef FS_ROT As Double) As Double

            ' The codes 8, 9 and 10 select which supports are returned. The same list object is
            ' cleared later and reused with code 0 to collect the external supports.
            Dim KittuKLoads As New List(Of Integer)
            KittuKLoads.Add(8)
            KittuKLoads.Add(9)
            KittuKLoads.Add(10)


            Dim KittuTopLoads As New List(Of Integer)
            ' The last element of this list becomes the reference support (index tindex). Its X
            ' ends the vertical friction integration, starts the base line and is passed to the
            ' footing routine.
            KittuTopLoads = DS.ReturnSupportList(Windex, KittuKLoads, MyN, True, True, DR_SIDE)

            ' Returns before any report text is written, so -1 means no qualifying support rather
            ' than a computed result.
            If KittuTopLoads.Count = 0 Then Return -1
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("MSE Wall Bearing Check for wall " & Windex & " and stage " & MyN)

            Dim RT_SUR_Driving As RT_LINE
            ' Fills the edge-line point arrays (xp, yp, An, Fri, Frj, ci, cj, sve, up and np) that
            ' every loop below reads. Point 0 serves as the x reference for surface lookups and
            ' lever arms.
            RT_SUR_Driving = MSE_SetRlineAtEdge(MyN, DS, MyI, ST, Windex, DR_SIDE, P3, MySoils, tempUserCode, GWT, Wres, SoilCase1, UseStandardFactorB, StandardFactor, False)

            'We use this for the compressive soil stress, FS bearing etc.
            ArraySetVal(RT_SUR_Driving.xDir, -DR_SIDE)

            ' The stage's active wall bottom is the elevation about which all moment arms are
            ' measured, for example Z - DepthBelowSurface for line loads and supports.
            Dim DepthBelowSurface As Double = ST.WallBottomActive

            ' Converts the section angle from degrees to radians for the 3D surcharge call inside
            ' the loop.
            Dim Ang1Ref As Double = DS.AngleFromY * Math.PI / 180

            Dim x1 As Double = RT_SUR_Driving.xp(0)
            Dim y1 As Double = Y_SurfaceGeneral(MyN, x1, DS, P3)

            Dim IsLeft As Boolean = True
            ' IsLeft is False only for a positive driving side, so 0 and negative sides both read
            ' the left surface.
            If DR_SIDE > 0 Then IsLeft = False

            Dim Sur_ang As Double = SurfaceAngle_AtX(MyN, DS.MyWall(Windex), ST, IsLeft, x1, P3)

            ' Output rounding uses two more decimals than the project setting.
            Dim Dplaces As Integer = MyI.RoundF + 2
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "sur", Math.Round(DEG(Sur_ang), 3), " deg. surface angle (or averaged)")

            Dim L_Dr As Integer = 1
            ' L_Dr is -1 only when DR_SIDE is exactly 1; 0 or -1 give +1. It is passed to the
            ' surcharge and water routines as a direction sign.
            If DR_SIDE = 1 Then L_Dr = -1

            ' With n = -1, Math.Max(-qSurface * n, 0) reduces to Math.Max(qSurface, 0), so
            ' negative surface pressures are cut to zero. For example, -3 becomes 0 and 5 stays 5.
            Dim n As Double = -1

            Dim KaS As New List(Of Double) 'active load 0.5 * sve^2 Ka(seismic)
            Dim KaE As New List(Of Double) 'active load 0.5 * sve^2 Ka 


            ' Wall friction angles are taken per point only when the stage uses wall friction.
            ' Otherwise they stay zero, which also leaves the matching qHus and qVus entries at
            ' zero.
            Dim KaDeltaMh As New List(Of Double)
            Dim KaDeltaMv As New List(Of Double)

            ' Sized (np, MyN), but only column MyN is written. Both arrays go to the vertical
            ' friction integration after the loop.
            Dim qHus(,) As Double = New Double(RT_SUR_Driving.np, MyN) {} 'surcharge pressures due to unfactored and unreduced strip loading
            Dim qVus(,) As Double = New Double(RT_SUR_Driving.np, MyN) {} 'surcharge pressures due to unfactored and unreduced strip loading


            ' Runs from 0 to np inclusive, once for each edge-line point.
            For i As Integer = 0 To RT_SUR_Driving.np


                If ST.UseWallFRA Then
                    KaDeltaMh.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), RT_SUR_Driving.Fri(i)))
                Else
                    KaDeltaMh.Add(0)
                End If

                If ST.UseWallFRA Then
                    KaDeltaMv.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), RT_SUR_Driving.Frj(i)))
                Else
                    KaDeltaMv.Add(0)
                End If

                ' The start x for surface-angle averaging is clipped to the surface edge on the
                ' driving side. For example, xp(0)=10 with a last left-surface X of 8 and
                ' DR_SIDE=-1 gives xLL=8.
                Dim xLL As Double = RT_SUR_Driving.xp(0)
                If DR_SIDE <= 0 Then
                    xLL = Math.Min(xLL, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X)
                Else
                    xLL = Math.Max(xLL, ST.SurfaceR(0).X)
                End If

                ' The averaging window extends on the driving side by half the depth from the top
                ' point to point i, with a 0.1 floor. A depth of 6 gives an offset of 3·DR_SIDE;
                ' at i=0 the offset is 0.05·DR_SIDE.
                Dim XL As Double = xLL + DR_SIDE * 0.5 * Math.Max(Math.Abs(RT_SUR_Driving.yp(0) - RT_SUR_Driving.yp(i)), 0.1)

                ' The step is the depth divided by i, with i floored at 1, so at i=0 the step is
                ' 0, because the depth there is zero.
                Dim DX As Double = Math.Abs(RT_SUR_Driving.yp(0) - RT_SUR_Driving.yp(i)) / Math.Max(i, 1)
                Dim Sur_ang_avg As Double = AverageSurfaceAngle_X1X2(MyN, xLL, XL, ST, DS.Staging(Windex).MyWall, P3, DX)
                ' The i-side coefficient pairs Fri(i) with An(i). The j-side coefficient pairs
                ' Frj(i) with the angle of the next point, clamped to np at the last point. Both
                ' use the same averaged surface angle.
                KaE.Add(Coulomb_Ka(RT_SUR_Driving.Fri(i), RT_SUR_Driving.An(i), Sur_ang_avg, KaDeltaMh(i), True, True))

                Dim IZp As Integer = Math.Min(i + 1, RT_SUR_Driving.np)
                KaS.Add(Coulomb_Ka(RT_SUR_Driving.Frj(i), RT_SUR_Driving.An(IZp), Sur_ang_avg, KaDeltaMv(i), True, True))


                ' Active stress is sve·Ka - 2c·√Ka, cut off at zero. For example, sve=100, Ka=0.3
                ' and c=10 give 30 - 10.95 = 19.05; a large cohesion gives 0.
                RT_SUR_Driving.sxi(i, MyN) = Math.Max(RT_SUR_Driving.sve(i, MyN) * KaE(i) - 2 * RT_SUR_Driving.ci(i) * Math.Sqrt(KaE(i)), 0)
                RT_SUR_Driving.sxj(i, MyN) = Math.Max(RT_SUR_Driving.sve(i, MyN) * KaS(i) - 2 * RT_SUR_Driving.cj(i) * Math.Sqrt(KaS(i)), 0)


                ' Multiplies the horizontal stress by cot(An - δ). For example, 19.05 with An - δ
                ' = 60° gives 19.05 × 0.577 ≈ 11.0.
                If KaDeltaMh(i) <> 0 Then
                    qHus(i, MyN) = RT_SUR_Driving.sxi(i, MyN) * Math.Cos(RT_SUR_Driving.An(i) - KaDeltaMh(i)) / Math.Sin(RT_SUR_Driving.An(i) - KaDeltaMh(i))
                End If
                If KaDeltaMv(i) <> 0 Then
                    qVus(i, MyN) = RT_SUR_Driving.sxj(i, MyN) * Math.Cos(RT_SUR_Driving.An(i) - KaDeltaMv(i)) / Math.Sin(RT_SUR_Driving.An(i) - KaDeltaMv(i))
                End If


                ' Picks the wall whose staging and surcharge govern at this x: the first wall
                ' listed for DR_SIDE <= 0 and the last otherwise. It keeps Windex when the list is
                ' Nothing or empty.
                Dim IndexLowerSuchargeered As Integer = Windex
                If DS.GetNumberOfWalls > 0 Then
                    Dim TempWallIndexList As List(Of Integer) = DS.ListOfWallsAtX(RT_SUR_Driving.xp(i), MyN)
                    If TempWallIndexList IsNot Nothing Then
                        If TempWallIndexList.Count > 0 Then
                            If DR_SIDE <= 0 Then
                                IndexLowerSuchargeered = TempWallIndexList(0)
                            Else
                                IndexLowerSuchargeered = TempWallIndexList(TempWallIndexList.Count - 1)
                            End If

                        End If
                    End If
                End If


                ' Evaluates the surface load pressure at the point's x and y, using the governing
                ' wall's stage data and the section angle in radians.
                Dim qSurface As Double = Calculate_SX3D_AtPoint(MyN, P3.Buildings, P3.Footings, DS.LineLoads, DS.Surcharges, RT_SUR_Driving.xp(i), DS.MyWall(Windex).Y, RT_SUR_Driving.yp(i), RT_SUR_Driving.v(i), DS.Staging(IndexLowerSuchargeered).S(MyN), DS.MyWall(IndexLowerSuchargeered), DS, L_Dr, Ang1Ref, tempUserCode, DR_SIDE, SoilCase1, UseStandardFactorB, StandardFactor, False, False, P3, 0)

                ' The clamped value is stored in qx, which later feeds the surcharge force and
                ' moment integration.
                qSurface = Math.Max(-qSurface * n, 0.0#)
                RT_SUR_Driving.qx(i, MyN) = qSurface

            Next

            ' The elevation of the last edge-line point is passed to each force and moment
            ' integration below.
            Dim Ys As Double = RT_SUR_Driving.yp(RT_SUR_Driving.yp.GetUpperBound(0))

            Dim SoilMom As Double
            Dim WaterMom As Double
            Dim SurchMom As Double
            Dim EQMom As Double

            ' The same integrator runs three times over the edge line. It returns the force and
            ' writes the moment into its ByRef argument: soil from both sxi and sxj, water from
            ' up, and surface load from qx.
            Dim _axial_strip_surcharge_ForceLF As Double = MSE_RTline_FX_MOM_FromValues(RT_SUR_Driving, MyN, 0, Ys, SoilMom, DepthBelowSurface, RT_SUR_Driving.sxi, RT_SUR_Driving.sxj)
            Dim _Water_End_Load As Double = MSE_RTline_FX_MOM_FromValues(RT_SUR_Driving, MyN, 0, Ys, WaterMom, DepthBelowSurface, RT_SUR_Driving.up)
            Dim _Cont_Strip_Load As Double = MSE_RTline_FX_MOM_FromValues(RT_SUR_Driving, MyN, 0, Ys, SurchMom, DepthBelowSurface, RT_SUR_Driving.qx)

            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F", "h.soil", Math.Round(_axial_strip_surcharge_ForceLF, Dplaces), MyI.UnitWL & " unfactored hor. soil force")
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F", "h.water", Math.Round(_Water_End_Load, Dplaces), MyI.UnitWL & " unfactored hor. water force")
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F", "h.surch", Math.Round(_Cont_Strip_Load, Dplaces), MyI.UnitWL & " factored surface force (pressures)")
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "h.soil", Math.Round(SoilMom, Dplaces), MyI.UnitM & " unfactored hor. soil moment")
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "h.water", Math.Round(WaterMom, Dplaces), MyI.UnitM & " unfactored hor. water moment")
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "h.surch", Math.Round(SurchMom, Dplaces), MyI.UnitM & " factored surface moment (pressures)")


            ' The soil load factor defaults to F_DriveEarth. It is replaced by FS_DriveActive when
            ' the custom flag is set, and both branches report it under the same key.
            Dim HorDrivePresFac As Double = tempUserCode.S(0).F_DriveEarth

            If tempUserCode.S(0).UseCustomFS_DriveActive Then

                HorDrivePresFac = tempUserCode.S(0).FS_DriveActive
                MyXML.Add_SimpleEqual("LF", "h.soil", Math.Round(HorDrivePresFac, 3), " load factor from active earth pressure factors")
            Else
                MyXML.Add_SimpleEqual("LF", "h.soil", Math.Round(HorDrivePresFac, 3), " load factor from driving earth pressures")
            End If


            ' Finds the index in the wall results at the base elevation and takes the water force
            ' and moment on the wall from there. These are subtracted from the edge-line water
            ' terms to give the net water load.
            Dim iat0 As Integer = Find_iAtEL(Wres.RES.EL, DepthBelowSurface)
            Dim ThisF As Double = WaterForceOnWallSide(Wres, MyN, 0, iat0, False, L_Dr, False, DepthBelowSurface)
            Dim ThisM As Double = WaterMomentOnWallSide(Wres, MyN, 0, iat0, False, L_Dr, False, DepthBelowSurface, DepthBelowSurface)

            MyXML.Add_SimpleEqual("F", "res.water", Math.Round(ThisF, Dplaces), MyI.UnitWL & " resisting water force")
            MyXML.Add_SimpleEqual("M", "res.water", Math.Round(ThisM, Dplaces), MyI.UnitM & " resisting water moment")

            ' _EQ_Force stays 0 unless earthquake is on and its factor is nonzero. That removes
            ' the earthquake terms from Hr and Mr and also skips the soil-mass seismic block,
            ' which tests _EQ_Force.
            Dim _EQ_P_ As String = ""
            Dim _EQ_Force As Double


            If ST.EQ_Use Then
                If tempUserCode.S(0).F_EQ <> 0.0# Then
                    ' The averaging window reaches 0.66 of the edge-line height, and the step is
                    ' twice that span over np. For example, height 9 and np=18 give an offset of
                    ' 5.94 and a step of 0.66.
                    Dim XL As Double = RT_SUR_Driving.xp(0) + DR_SIDE * 0.66 * Math.Abs(RT_SUR_Driving.yp(0) - RT_SUR_Driving.yp(RT_SUR_Driving.np))
                    Dim DX As Double = 2 * Math.Abs(XL - RT_SUR_Driving.xp(0)) / RT_SUR_Driving.np
                    Dim Sur_ang_avg As Double = AverageSurfaceAngle_X1X2(MyN, RT_SUR_Driving.xp(0), XL, ST, DS.Staging(Windex).MyWall, P3, DX)

                    _EQ_Force = CALC_EQ_R_MononobeEC8_RT_LINE(MyN, DR_SIDE, RT_SUR_Driving, ST, DS.Staging(Windex).Water, DS.ProjectInfo, ST.EQ_kFlag, Sur_ang_avg, _EQ_P_, vbTab, False, Nothing, DS.Staging(Windex).MyWall, MySoils)
                    ' Only the moment written to EQMom is kept from this call; it integrates the
                    ' edge line's EQx array.
                    MSE_RTline_FX_MOM_FromValues(RT_SUR_Driving, MyN, 0, Ys, EQMom, DepthBelowSurface, RT_SUR_Driving.EQx)

                    MyXML.Add_SimpleEqual("F", "h.EQ", Math.Round(_EQ_Force, Dplaces), MyI.UnitWL & " driving earthquake force")
                    MyXML.Add_SimpleEqual("LF", "EQ", Math.Round(tempUserCode.S(0).F_EQ, 3), " load factor for earthquake")

                End If
            End If


            MyXML.Add_SimpleEqual("LF", "water", Math.Round(tempUserCode.S(0).F_WaterDR, 3), " load factor for water")
            ' Net water force and moment are the edge-line water minus the resisting water taken
            ' from the wall results.
            MyXML.Add_TwoParameterSubtract("F", "water.net", GREEK_Sigma_CAP & ".F", "h.water", "F", "res.water", Math.Round(_Water_End_Load - ThisF, Dplaces), " net driving water force")
            MyXML.Add_TwoParameterSubtract("M", "water.net", GREEK_Sigma_CAP & ".M", "h.water", "M", "res.water", Math.Round(WaterMom - ThisM, Dplaces), " net driving water moment")

            ' Hr = LF_soil·F_soil + LF_water·(F_water - F_res) + F_surch + LF_EQ·F_EQ, and Mr has
            ' the same form with moments. For example, 100·1.5 + 15·1 + 10 + 0 = 175.
            Dim Hr As Double = ((_axial_strip_surcharge_ForceLF) * HorDrivePresFac + (_Water_End_Load - ThisF) * tempUserCode.S(0).F_WaterDR + _Cont_Strip_Load + (_EQ_Force) * tempUserCode.S(0).F_EQ)

            Dim Mr As Double = (SoilMom * HorDrivePresFac + (WaterMom - ThisM) * tempUserCode.S(0).F_WaterDR + SurchMom + EQMom * tempUserCode.S(0).F_EQ)

            MyXML.Add_FourParameterAdd(GREEK_Sigma_CAP & ".F", "x", "LF.soil " & GREEK_Sigma_CAP & ".F", "h.soil", "", "+", "LF.water " & GREEK_Sigma_CAP & ".F", "water.net", "", "+", GREEK_Sigma_CAP & ".F", "h.surch", "", "+", "LF.eq F", "h.eq", "", Math.Round(Hr, Dplaces), MyI.UnitWL)
            MyXML.Add_FourParameterAdd(GREEK_Sigma_CAP & ".M", "x", "LF.soil " & GREEK_Sigma_CAP & ".M", "h.soil", "", "+", "LF.water " & GREEK_Sigma_CAP & ".M", "water.net", "", "+", GREEK_Sigma_CAP & ".M", "h.surch", "", "+", "LF.eq M", "h.eq", "", Math.Round(Mr, Dplaces), MyI.UnitM)


            ' Index of the reference support within the support list.
            Dim tindex As Integer = KittuTopLoads.Count - 1

            'Get the RT-line forces and moments through the main section
            Dim _wbase_M As Double
            ' Integrates qHus and qVus along the edge line up to the reference support's X to get
            ' the vertical friction force. The moment is made positive because it counts as
            ' resisting.
            Dim _wbase As Double = MSE_RTline_FY_MOM_FromValues(RT_SUR_Driving, MyN, 0, Ys, _wbase_M, DS.Supports(KittuTopLoads(tindex)).X, qHus, qVus)

            _wbase_M = Math.Abs(_wbase_M)
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".F", "v.res.friction", Math.Round(_wbase, Dplaces), " total vertical friction resistance at MSE edge")
            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "v.res.friction", Math.Round(_wbase_M, Dplaces), " total vertical friction moment resistance at MSE edge")

            Dim RT_BASE_Driving As New RT_LINE
            Dim xAtBase As Double = RT_SUR_Driving.xp(RT_SUR_Driving.np)
            Dim dxBase As Double = Math.Abs(DS.Supports(KittuTopLoads(tindex)).X - xAtBase)
            Dim MseMesh As Double = DS.PARATIE_Mesh
            ' Counts mesh steps across the base, at least 1; CInt rounds half to even. For
            ' example, a gap of 7.3 with mesh 0.5 gives 14.6, which becomes 15. It indexes the far
            ' base point in the seismic polygon.
            Dim R_pt As Integer = CInt(Math.Max(dxBase / (MseMesh), 1))

            ' Builds the base line between the reference support X and the foot of the edge line
            ' at elevation Ys.
            RT_BASE_Driving = MSE_SetBaseRTline(MyN, DS.Supports(KittuTopLoads(tindex)).X, xAtBase, MseMesh, Ys, MySoils, DS, Windex, ST, GWT, tempUserCode, P3, Wres, DR_SIDE)

            ' Marks every base-line point with the flag value -1.
            ArraySetVal(RT_BASE_Driving.IsAtBot, -1)

            'Zero SLS seismic friction and EQ soil force.
            Dim _base_SLS_EQx As Double = 0
            Dim _base_SLS_EQy As Double = 0
            Dim _base_SLS_EQ_Friction As Double = 0
            Dim ___mom_Soil_SLS_RTBASE_EQ As Double = 0

            ' Runs only with a nonzero earthquake force. It outlines the soil block from the edge
            ' and base lines, slices it, and takes seismic sums and an overturning moment from the
            ' slices.
            If _EQ_Force <> 0.0# Then

                Dim tempSlidingSurface As New SlidingSurface
                Dim sl As New SurfaceLine
                Dim SL_NP As Integer = -1
                ' For DR_SIDE <= 0, edge points are added from the top only when x strictly
                ' increases, so repeated x values are skipped (10, 10, 10.5 gives 10, 10.5). The
                ' last point is then pinned to the base elevation and the far base corner is
                ' appended.
                If DR_SIDE <= 0 Then
                    sl.AddPoint(RT_SUR_Driving.xp(0), RT_SUR_Driving.yp(0))
                    SL_NP = SL_NP + 1
                    For i As Integer = 1 To RT_SUR_Driving.xp.GetUpperBound(0)
                        If RT_SUR_Driving.xp(i) > sl.PT(SL_NP).X Then
                            SL_NP = SL_NP + 1
                            sl.AddPoint(RT_SUR_Driving.xp(i), RT_SUR_Driving.yp(i))
                        End If
                    Next
                    SL_NP = sl.PT.GetUpperBound(0)

                    sl.PT(SL_NP).Y = RT_BASE_Driving.yp(0) 'fixes the bottom 
                    sl.AddPoint(Math.Max(RT_BASE_Driving.xp(0), RT_BASE_Driving.xp(R_pt)), RT_BASE_Driving.yp(0))
                Else

                    ' For a positive side, the outline starts with the two base points sorted by x
                    ' at base elevation. The edge line is then walked upward from its
                    ' second-to-last point, adding points whose x exceeds the current last point.
                    sl.PT = New Dpoint(1) {}
                    sl.PT(0).X = Math.Min(RT_BASE_Driving.xp(0), RT_BASE_Driving.xp(R_pt))
                    sl.PT(1).X = Math.Max(RT_BASE_Driving.xp(0), RT_BASE_Driving.xp(R_pt))
                    sl.PT(0).Y = RT_BASE_Driving.yp(0)
                    sl.PT(1).Y = RT_BASE_Driving.yp(0)
                    SL_NP = 1
                    For i As Integer = RT_SUR_Driving.xp.GetUpperBound(0) - 1 To 0 Step -1
                        If RT_SUR_Driving.xp(i) > sl.PT(SL_NP).X Then
                            SL_NP = SL_NP + 1
                            sl.AddPoint(RT_SUR_Driving.xp(i), RT_SUR_Driving.yp(i))
                        End If
                    Next

                End If

                Dim DumG As New SlopePoint
                Dim GroundSurfaceX() As Double
                Dim GroundSurfaceY() As Double
                SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundSurfaceX, GroundSurfaceY, True)

                Dim tempSoilProfile As New Boring(False, False)
                ' A new Boring receives the section's profile and is handed to the slicer together
                ' with the custom outline sl.
                Project3D.Borings(DS.BoringIndex).CopyTo(tempSoilProfile, False, False)
                tempSlidingSurface.SetSlicesCustomLimits(MyN, DR_SIDE, DS, tempSoilProfile, MySoils, DS.SlopeSR(0), DumG, 5.0#, Windex, tempUserCode, False, GroundSurfaceX, GroundSurfaceY, DS.UseCustomLineMode, sl, False, False, 0.5, True, P3, False)


                Dim _soil_SLS_base_EQx As Double = tempSlidingSurface.SumSliceHorizontalSeismicForce
                Dim _soil_SLS_EQx As Double = tempSlidingSurface.SumSliceUpSeismicForce

                MyXML.Add_SimpleEqual("F", "h.eq.mass.sls", Math.Round(_soil_SLS_base_EQx, Dplaces), " soil mass horizontal acceleration")
                MyXML.Add_SimpleEqual("t", "h.red.eq.mass.sls", Math.Round(_soil_SLS_EQx, Dplaces), " reduction in base friction due to vertical EQ acceleration")

                ' The horizontal, vertical and base-shear seismic sums are each scaled by F_EQ.
                ' They then feed Hr, the total vertical load and the base shear resistance
                ' respectively.
                _base_SLS_EQx = _soil_SLS_base_EQx * tempUserCode.S(0).F_EQ
                _base_SLS_EQy = _soil_SLS_EQx * tempUserCode.S(0).F_EQ

                _base_SLS_EQ_Friction = tempSlidingSurface.SumSliceSeismicBaseShearChangeOnFrictionHorizontal * tempUserCode.S(0).F_EQ

                MyXML.Add_TwoParameterMultiply("F", "h.eq.mass", "LF", "EQ", "F", "h.eq.mass.sls", Math.Round(_base_SLS_EQx, Dplaces), MyI.UnitWL)
                MyXML.Add_TwoParameterMultiply("t", "h.red.eq.mass", "LF", "EQ", "t", "h.red.eq.mass.sls", Math.Round(_base_SLS_EQy, Dplaces), MyI.UnitWL)


                Hr += _base_SLS_EQx
                MyXML.Add_TwoParameterAdd(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", "F", "h.eq.mass", Math.Round(Hr, Dplaces), MyI.UnitWL)


                ' The moment is taken about the outline's leftmost base point for a positive side,
                ' and about the appended far base corner otherwise.
                If DR_SIDE > 0 Then
                    ___mom_Soil_SLS_RTBASE_EQ = tempSlidingSurface.Mx_SeismicAboutPT(sl.PT(0), DR_SIDE)
                Else
                    ___mom_Soil_SLS_RTBASE_EQ = tempSlidingSurface.Mx_SeismicAboutPT(sl.PT(sl.PT.GetUpperBound(0)), DR_SIDE)
                End If

                MyXML.Add_SimpleEqual("M", "eq.soil.mass", Math.Round(___mom_Soil_SLS_RTBASE_EQ, Dplaces), MyI.UnitM & " overturning EQ moment about base point due to MSE soil mass")

            End If

            Dim _static_DS_LineLoads As Boolean = False

            ' Both lines receive surcharges with factor 1.0 before the base shear, weight and
            ' vertical line-load sums below read their qy and QLy arrays.
            MSE_PassSurchargesToRTline(RT_SUR_Driving, MyN, ST, DS.MyWall(Windex), DS, P3, 1.0#, Wres, Windex, GWT, MySoils, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, False, DR_SIDE, _static_DS_LineLoads)
            MSE_PassSurchargesToRTline(RT_BASE_Driving, MyN, ST, DS.MyWall(Windex), DS, P3, 1.0#, Wres, Windex, GWT, MySoils, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, False, DR_SIDE, _static_DS_LineLoads)

            ' This starts at zero and later serves as the ByRef accumulator for the weight
            ' moments. The shear resistance itself is summed in _base_RES_Rl_M.
            Dim _base_RES_Rl_net As Double = 0
            Dim _base_RES_Rl_M As Double

            ' A line load at the first base point adds QLy·tan φ; each segment in the loop adds
            ' the same for its end point.
            _base_RES_Rl_M += RT_BASE_Driving.QLy(0, MyN) * Math.Tan(RT_BASE_Driving.fri(0))

            For Zz As Integer = 1 To RT_BASE_Driving.np
                Dim LDHS As Double = Math.Abs(RT_BASE_Driving.xp(Zz) - RT_BASE_Driving.xp(Zz - 1))
                ' Each segment adds its length times the mean cohesion, plus a trapezoid of tan
                ' φ·max(sve+qy, 0). For example, L=1, c=5 at both ends, φ=30° and stresses of 100
                ' and 120 give 5 + 0.5·(57.7+69.3) = 68.5.
                _base_RES_Rl_M += LDHS * 0.5 * (RT_BASE_Driving.cj(Zz - 1) + RT_BASE_Driving.ci(Zz))
                _base_RES_Rl_M += 0.5 * LDHS * (Math.Tan(RT_BASE_Driving.frj(Zz - 1)) * Math.Max(RT_BASE_Driving.sve(Zz - 1, MyN) + RT_BASE_Driving.qy(Zz - 1, MyN), 0) + Math.Tan(RT_BASE_Driving.fri(Zz)) * Math.Max(RT_BASE_Driving.sve(Zz, MyN) + RT_BASE_Driving.qy(Zz, MyN), 0))
                _base_RES_Rl_M += RT_BASE_Driving.QLy(Zz, MyN) * Math.Tan(RT_BASE_Driving.fri(Zz))

                If RT_BASE_Driving.QLy(Zz, MyN) <> 0.0# Then
                    MyXML.Add_SimpleEqual("Base resistance increase due to line load Q", "ly", Math.Round(RT_BASE_Driving.QLy(Zz, MyN), Dplaces + 1), MyI.UnitWL & " at x=" & Math.Round(RT_BASE_Driving.xp(Zz), 3))

                End If


            Next

            ' The static shear resistance is divided by F_RES. The seismic friction change is
            ' added afterwards, so it is not reduced by F_RES.
            _base_RES_Rl_M *= 1 / tempUserCode.S(0).F_RES


            MyXML.Add_FractionSimple("t", "base", "", "t", "base", "", "", "FS", "sliding", "", "", Math.Round(_base_RES_Rl_M, Dplaces), MyI.UnitWL & " ")

            _base_RES_Rl_M += _base_SLS_EQ_Friction

            If _base_SLS_EQ_Friction <> 0.0# Then
                MyXML.Add_TwoParameterAdd("t", "base", "t", "base", "t", "h.red.eq.mass", Math.Round(_base_RES_Rl_M, Dplaces), MyI.UnitWL & " adjusted for vertical eq. base shear")
            End If

            Dim _base_net_area As Double = 0

            ' The soil-weight factor comes from F_LP, or from F_gBackFill_Bearing when custom
            ' gravity-wall factors are on.
            Dim LF_Soil_Gravity As Double = 1.0#
            If tempUserCode.S(0).UseCustomGravityWallFactors = False Then
                LF_Soil_Gravity = tempUserCode.S(0).F_LP
                MyXML.Add_SimpleEqual("LF", "LP", Math.Round(LF_Soil_Gravity, 3), " load factor on soil weight for bearing check")
            Else
                LF_Soil_Gravity = tempUserCode.S(0).F_gBackFill_Bearing
                MyXML.Add_SimpleEqual("LF", "gBackfillB", Math.Round(LF_Soil_Gravity, 3), " load factor on soil weight for bearing check")
            End If



            ' Floored at 1 so the weight is never reduced; for example, 0.9 becomes 1.0.
            LF_Soil_Gravity = Math.Max(LF_Soil_Gravity, 1)

            MyXML.Add_SimpleText("Calculate resising moments and loads from base and edge lines of MSE mass:")
            If LF_Soil_Gravity > 1.0# Then MyXML.Add_SimpleText("Following loads are factored with LF as shown above.")

            ' The first call accumulates base-line weight and moment from zero. Saving those
            ' values and subtracting them after the edge-line call, which adds to the same ByRef
            ' totals, isolates the edge contribution. Both calls take moments about the base
            ' line's first x.
            RT_LineCalculateWnetAndMoments(RT_BASE_Driving, MyN, RT_BASE_Driving.xp(0), _base_RES_Rl_net, _base_net_area, LF_Soil_Gravity)

            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & "F", "v.res.base", Math.Round(_base_net_area, Dplaces), MyI.UnitWDL & " resisting force on base line")
            MyXML.Add_SimpleEqual("M", "res.w.base", Math.Round(_base_RES_Rl_net, Dplaces), MyI.UnitM & " resisting moment on base line")

            Dim _edge_net_area As Double = _base_net_area
            Dim _edge_RES_Rl_net As Double = _base_RES_Rl_net

            RT_LineCalculateWnetAndMoments(RT_SUR_Driving, MyN, RT_BASE_Driving.xp(0), _base_RES_Rl_net, _base_net_area, LF_Soil_Gravity)



            _edge_net_area = _base_net_area - _edge_net_area
            _edge_RES_Rl_net = _base_RES_Rl_net - _edge_RES_Rl_net

            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & "F", "v.res.edge", Math.Round(_edge_net_area, Dplaces), MyI.UnitWDL & " resisting force on edge line")
            MyXML.Add_SimpleEqual("M", "res.w.edge", Math.Round(_edge_RES_Rl_net, Dplaces), MyI.UnitM & " resisting moment on edge line")

            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & "F", "v.res", Math.Round(_base_net_area, Dplaces), MyI.UnitWDL & " resisting force base and edge lines")
            MyXML.Add_SimpleEqual("M", "res.w", Math.Round(_base_RES_Rl_net, Dplaces), MyI.UnitM & " resisting moment on base and edge lines")

            Dim _v_resist_uld As Double = 0
            Dim _m_resist_uld As Double = 0

            ' Vertical line loads on both lines accumulate into one force and one moment. The edge
            ' line uses its own first x as the moment reference.
            RT_LineCalculateQYLinetForceAndMoments(RT_BASE_Driving, MyN, RT_BASE_Driving.xp(0), _m_resist_uld, _v_resist_uld)
            RT_LineCalculateQYLinetForceAndMoments(RT_SUR_Driving, MyN, RT_SUR_Driving.xp(0), _m_resist_uld, _v_resist_uld)

            MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & "F", "v.res.QLy", Math.Round(_v_resist_uld, Dplaces), MyI.UnitWDL & " resisting force due to vertical line loads within MSE mass")
            MyXML.Add_SimpleEqual("M", "res.QLy", Math.Round(_m_resist_uld, Dplaces), MyI.UnitM & " resisting moments due to vertical line loads within MSE mass")

            ' Flips the sign of qy and QLy on both lines after their resisting sums are taken.
            ' Every later call and the lines stored in Wres see the flipped signs.
            ArrayDouble_Multiply(RT_BASE_Driving.qy, -1)
            ArrayDouble_Multiply(RT_SUR_Driving.qy, -1)
            ArrayDouble_Multiply(RT_BASE_Driving.QLy, -1)
            ArrayDouble_Multiply(RT_SUR_Driving.QLy, -1)

            _base_RES_Rl_net = Math.Abs(_base_RES_Rl_net)

            Dim structural_LL_M As Double = 0
            Dim structural_LL_RES_M As Double = 0


            'My check for the LL Structural loads 
            If DS.LineLoads.Count > 0 Then
                Dim StrName As String
                For X_line As Integer = 0 To DS.LineLoads.Count - 1
                    If DS.LineLoads(X_line).IsActive(MyN) Then
                        ' Loads on another wall fall to the Else branch and count only when
                        ' PointIsWithinMSElines places them inside the mass.
                        If DS.LineLoads(X_line).IsOnWall = True And DS.LineLoads(X_line).WallIndex = Windex Then
                            Dim FX_LL As Double = LoadFactor_LineLoad(MyN, DS.LineLoads(X_line), X_line, DS, ST, tempUserCode, SoilCase1, StrName, DR_SIDE, UseStandardFactorB, StandardFactor, vbTab)
                            Dim mom_XX_LL As Double = 0
                            Hr += FX_LL * DS.LineLoads(X_line).Px(MyN)
                            MyXML.Add_ThreeParameterMerge(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", "", "+", "", "LF", "load", "", "", Math.Round(DS.LineLoads(X_line).Px(MyN), Dplaces), "", "", "", Math.Round(Hr, Dplaces), " from line load on wall " & DS.LineLoads(X_line).name)

                            mom_XX_LL = FX_LL * DS.LineLoads(X_line).Px(MyN) * (DS.LineLoads(X_line).Z(MyN) - DepthBelowSurface)

                            MyXML.Add_ThreeParameterAdd("M", "x.LL." & X_line, "LF", "load", "", "", "(" & Math.Round(DS.LineLoads(X_line).Px(MyN), Dplaces) & MyI.UnitWL, "", "", ")(", Math.Round(DS.LineLoads(X_line).Z(MyN), 3) & MyI.UnitL & " - " & Math.Round(DepthBelowSurface, 3) & MyI.UnitL & ")", "", "", Math.Round(mom_XX_LL, Dplaces), MyI.UnitM & " due to horizontal load on wall")
                            structural_LL_M += mom_XX_LL
                        Else
                            If PointIsWithinMSElines(DS.LineLoads(X_line).X, DS.LineLoads(X_line).Z(MyN), RT_SUR_Driving, RT_BASE_Driving, ST, DR_SIDE) = True Then

                                Dim FX_LL As Double = LoadFactor_LineLoad(MyN, DS.LineLoads(X_line), X_line, DS, ST, tempUserCode, SoilCase1, StrName, DR_SIDE, UseStandardFactorB, StandardFactor, vbTab)
                                Hr += FX_LL * DS.LineLoads(X_line).Px(MyN)
                                Dim loads_spanning_m As Double = 0


                                MyXML.Add_ThreeParameterMerge(GREEK_Sigma_CAP & ".F", "x", GREEK_Sigma_CAP & ".F", "x", "", "+", "", "LF", "load", "", "", Math.Round(DS.LineLoads(X_line).Px(MyN), Dplaces), "", "", "", Math.Round(Hr, Dplaces), " from line load on wall " & DS.LineLoads(X_line).name & " due to horizontal load in MSE mass")
                                loads_spanning_m = FX_LL * DS.LineLoads(X_line).Px(MyN) * (DS.LineLoads(X_line).Z(MyN) - DepthBelowSurface)
                                structural_LL_M += loads_spanning_m

                                MyXML.Add_ThreeParameterAdd("M", "x.LL." & X_line, "LF", "load", "", "", "(" & Math.Round(DS.LineLoads(X_line).Px(MyN), Dplaces) & MyI.UnitWL, "", "", ")(", Math.Round(DS.LineLoads(X_line).Z(MyN), 3) & MyI.UnitL & " - " & Math.Round(DepthBelowSurface, 3) & MyI.UnitL & ")", "", "", Math.Round(loads_spanning_m, Dplaces), MyI.UnitM & "due to horizontal load in MSE mass")

                                If DS.LineLoads(X_line).Pz(MyN) >= 0 Then
                                    loads_spanning_m = DS.LineLoads(X_line).Pz(MyN) * Math.Abs(DS.LineLoads(X_line).X - RT_SUR_Driving.xp(0)) 'resisting uplift moment from structural load

                                    MyXML.Add_ThreeParameterMerge("M", "res.LL." & X_line, "1", "", "", "", "(", Math.Round(DS.LineLoads(X_line).Px(MyN), Dplaces) & MyI.UnitWL & ")", "", "", "", "(" & Math.Round(DS.LineLoads(X_line).X, 3) & MyI.UnitL & "-" & Math.Round(RT_SUR_Driving.xp(0), 3) & MyI.UnitL & ")", "", "", "", Math.Round(loads_spanning_m, Dplaces), MyI.UnitM & " due to vertical resisting load in MSE mass (LF=1)")
                                    structural_LL_RES_M += loads_spanning_m
                                Else
                                    loads_spanning_m = FX_LL * DS.LineLoads(X_line).Pz(MyN) * Math.Abs(DS.LineLoads(X_line).X - RT_SUR_Driving.xp(0)) 'driving moment in MSE mass from structural load
                                    structural_LL_M += FX_LL * DS.LineLoads(X_line).Pz(MyN) * Math.Abs(DS.LineLoads(X_line).X - RT_SUR_Driving.xp(0)) 'driving moment in MSE mass from structural load

                                    MyXML.Add_ThreeParameterMerge("M", "res.LL." & X_line, Math.Round(FX_LL, 3), "", "", "", "(", Math.Round(DS.LineLoads(X_line).Px(MyN), Dplaces) & MyI.UnitWL & ")", "", "", "", "(" & Math.Round(DS.LineLoads(X_line).X, 3) & MyI.UnitL & "-" & Math.Round(RT_SUR_Driving.xp(0), 3) & MyI.UnitL & ")", "", "", "", Math.Round(loads_spanning_m, Dplaces), MyI.UnitM & " due to vertical overturning load in MSE mass (LF=1)")
                                End If

                            End If
                        End If



                    End If

                Next
                MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "dr.LL", Math.Round(structural_LL_M, Dplaces), MyI.UnitWL & " total overturning moment due to line loads")

                MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & ".M", "res.LL", Math.Round(structural_LL_RES_M, Dplaces), MyI.UnitWL & " total resisting moment due to line loads")

            End If

            Dim KittuTopSupports As New List(Of Integer)
            ' Reuses the code list to fetch supports of code 0 for the resisting support forces.
            KittuKLoads.Clear()

            KittuKLoads.Add(0)

            KittuTopSupports = DS.ReturnSupportList(Windex, KittuKLoads, MyN, True, True, DR_SIDE)

            Dim _base_RES_fx As Double
            Dim _base_RES_fy As Double
            Dim _moment_base_RES_Rl_M_supp As Double

            If KittuTopSupports IsNot Nothing Then
                If KittuTopSupports.Count > 0 Then


                    For Each SupIndex As Integer In KittuTopSupports
                        Dim D_Sup_F As Double = MSE_SoilMassBlock_ResistingForce(DS.Supports(SupIndex), RT_SUR_Driving, RT_BASE_Driving, MyN, DS, Windex, ST, DR_SIDE, MySoils, tempUserCode, _EQ_P_, P3, False, 0)
                        ' Splits each support force by its angle: horizontal = F·|cos| and
                        ' vertical = F·sin with its sign kept. For example, F=50 at 15° gives 48.3
                        ' and 12.9.
                        Dim fx_fy As Double = D_Sup_F * Math.Abs(Math.Cos(RAD(DS.Supports(SupIndex).Angle)))
                        Dim FY As Double = D_Sup_F * Math.Sin(RAD(DS.Supports(SupIndex).Angle))
                        MyXML.Add_SimpleEqual("F", "res.sup." & SupIndex, Math.Round(D_Sup_F, Dplaces), " resisting support force (tieback etc.)")
                        MyXML.Add_TwoParameterMultiply("F", "h.res.sup." & SupIndex, "F", "res.sup.", "cos(" & Math.Round(DS.Supports(SupIndex).Angle, 3) & ")", "", Math.Round(fx_fy, Dplaces), " resisting horizontal support force (tieback etc.)")
                        MyXML.Add_TwoParameterMultiply("F", "v.res.sup." & SupIndex, "F", "res.sup.", "sin(" & Math.Round(DS.Supports(SupIndex).Angle, 3) & ")", "", Math.Round(FY, Dplaces), " resisting vertical support force (tieback etc.)")
                        _base_RES_fx += fx_fy

                        _base_RES_fy += FY
                        ' The horizontal component acts about the base with arm Z -
                        ' DepthBelowSurface, and the result is summed into the resisting moment.
                        Dim mom As Double = fx_fy * (DS.Supports(SupIndex).Z - DepthBelowSurface)
                        MyXML.Add_ThreeParameterMerge("M", "x.res.sup" & SupIndex, "F", "h.res.sup." & SupIndex, "", "", "(", Math.Round(DS.Supports(SupIndex).Z, 3) & MyI.UnitL, "", "", "-", Math.Round(DepthBelowSurface, 3) & MyI.UnitL, "", "", ")", Math.Round(mom, Dplaces), MyI.UnitM & " due to external support")

                        _moment_base_RES_Rl_M_supp += mom
                    Next 'SupIndex

                End If
            End If

            ' The external support resistance reduces the net driving horizontal load.
            Hr += -_base_RES_fx
            If _base_RES_fx <> 0 Then
                MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & "F", "h.res.supports.ext", Math.Round(_base_RES_fx, Dplaces), MyI.UnitWL & " total external non MSE support resistance")

                MyXML.Add_TwoParameterSubtract(GREEK_Sigma_CAP & "F", "x.1", GREEK_Sigma_CAP & "M", "Fx", GREEK_Sigma_CAP & "F", "h.res.supports.ext", Math.Round(Hr, Dplaces), MyI.UnitWL & " driving horizontal load")
            Else
                MyXML.Add_SimpleEqual(GREEK_Sigma_CAP & "M", "fx.1", Math.Round(Mr, Dplaces), MyI.UnitWL & " driving horizontal load calculated up to this point")
            End If

            Dim footings_mm_fy As Double
            Dim footings_mm_dr As Double
            ' Returns the footings' horizontal force and writes their resisting and driving
            ' moments. The driving moment is added to Mr and the force to Hr below.
            Dim _moment_footings_dr_fx3D As Double = MSE_FootingLoadFxComponentsWithinAndMoment(RT_SUR_Driving, RT_BASE_Driving, DS, MyN, P3.Footings, DR_SIDE, ST, P3, Wres, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, DS.Supports(KittuTopLoads(tindex)).X, DepthBelowSurface, footings_mm_fy, footings_mm_dr)

            MyXML.Add_SimpleEqual("F", "x.Footings", Math.Round(_moment_footings_dr_fx3D, Dplaces), MyI.UnitWL & " horizontal factored force due to 3D footings")
            MyXML.Add_SimpleEqual("M", "res.Footings", Math.Round(footings_mm_fy, Dplaces), MyI.UnitWL & " resisting factored moment force due to 3D footings")
            MyXML.Add_SimpleEqual("M", "dr.Footings", Math.Round(footings_mm_dr, Dplaces), MyI.UnitWL & " overturning factored moment force due to 3D footings")

            ' Total resisting moment = weight moment + edge friction moment + resisting line-load
            ' moments + vertical line-load moments + support moments.
            Dim _moment_base_dr_fy As Double = _base_RES_Rl_net + _wbase_M + structural_LL_RES_M + _m_resist_uld + _moment_base_RES_Rl_M_supp
            MyXML.Add_FiveParameterAdd(GREEK_Sigma_CAP & "M", "res.tot", "M", "res.w", "", "+", GREEK_Sigma_CAP & ".M", "v.res.friction", "", "+", GREEK_Sigma_CAP & ".M", "res.LL", "", "+", "M", "res.QLy", "", "+", GREEK_Sigma_CAP & "M", "res", "", Math.Round(_moment_base_dr_fy, Dplaces), MyI.UnitWL & " resisting moment")

            ' Total vertical load = weight + edge friction + factored vertical seismic term +
            ' vertical line loads. It is both the divisor for the reaction arm and the normal load
            ' for bearing.
            Dim _total_V_resist As Double = _base_net_area + _wbase + _base_SLS_EQy + _v_resist_uld
            MyXML.Add_FourParameterAdd(GREEK_Sigma_CAP & "F", "z.tot", GREEK_Sigma_CAP & "M", "w.net", "", "+", GREEK_Sigma_CAP & ".F", "v.res.friction", "", "+", GREEK_Sigma_CAP & ".F", "EQ.z", "", "+", "F", "QLy", "", Math.Round(_total_V_resist, Dplaces), MyI.UnitWL & " total vertical resisting force")

            Mr += structural_LL_M

            Mr += footings_mm_dr


            MyXML.Add_ThreeParameterAdd(GREEK_Sigma_CAP & "M", "fx.total", GREEK_Sigma_CAP & "M", "fx.1", "", "+", GREEK_Sigma_CAP & "M", "dr.LL", "", "+", GREEK_Sigma_CAP & "M", "dr.footings", "", Math.Round(Mr, Dplaces), MyI.UnitM & " total driving moment")

            Hr += _moment_footings_dr_fx3D
            If _moment_footings_dr_fx3D <> 0.0# Then
                MyXML.Add_TwoParameterSubtract(GREEK_Sigma_CAP & "F", "x.1", GREEK_Sigma_CAP & ".F", "x.1", GREEK_Sigma_CAP & "F", "x.Footings", Math.Round(Hr, Dplaces), MyI.UnitWL & " total driving horizontal load")
            End If

            Dim Net_M_rot As Double = _moment_base_dr_fy - Mr
            ' FS_ROT is 100 when the driving moment is zero, and otherwise |resisting|/|driving|;
            ' for example, 900/300 = 3.
            Dim FS_ROTATIONAL As Double = 100
            If Mr <> 0 Then
                FS_ROTATIONAL = Math.Abs(_moment_base_dr_fy) / Math.Abs(Mr)
                MyXML.Add_FractionSimple("FS", "rot", "M", "res.total", "M", "drive", Math.Round(FS_ROTATIONAL, 3), " rotational FS for overall mass")
            End If

            FS_ROT = FS_ROTATIONAL

            ' The reaction arm is the net moment over the total vertical load, for example 600/200
            ' = 3. A negative arm means overturning, and the method returns 0.
            Dim XX_FU As Double = Net_M_rot / _total_V_resist
            MyXML.Add_TwoParameterSubtract("M", "net", GREEK_Sigma_CAP & "M", "res.total", GREEK_Sigma_CAP & "M", "fx.total", Math.Round(Net_M_rot, Dplaces), MyI.UnitM & " net moment")

            MyXML.Add_FractionSimple("x", "react.arm", "", "M", "net", "", "", GREEK_Sigma_CAP & "F", "z.tot", "", "", Math.Round(XX_FU, 3), MyI.UnitL & " distance to equivalent reaction from rotation point")

            If XX_FU < 0 Then
                MyXML.Add_SimpleText("Negative arm calculated, MSE wall is unstable for overturning and bearing capacity cannot be calculated.")
                Return 0
            End If


            Dim x_positive As Double = RT_BASE_Driving.xp(0) + DR_SIDE * XX_FU
            ' The base extents are sorted by x, and dxBase is reset to the full base width.
            Dim xLeft As Double = Math.Min(RT_BASE_Driving.xp(0), RT_BASE_Driving.xp(RT_BASE_Driving.np))
            Dim xRght As Double = Math.Max(RT_BASE_Driving.xp(0), RT_BASE_Driving.xp(RT_BASE_Driving.np))

            dxBase = Math.Abs(xRght - xLeft)

            'calculate the FS
            Dim qsur As Double = 0
            ' Its return value is the stress that divides the capacity at the end. The centre and
            ' effective length below use xLeft and xRght as they stand after this call.
            Dim Calc_FS As Double = Calc_RT_Wall_BaseStressesOnRTLine(MyN, RT_BASE_Driving, DR_SIDE, Mr, _moment_base_dr_fy, _total_V_resist, xLeft, xRght, qsur, dxBase, MyXML, DS.ProjectInfo)
            Dim x_eff As Double = 0.5 * (xRght + xLeft)
            MyXML.Add_SimpleEqual("x", "r.eff", Math.Round(x_eff, 3), MyI.UnitL & " (at center of base stresses)")

            Dim _b1_effective As Double = Math.Abs(xRght - xLeft)
            MyXML.Add_TwoParameterAdd("B", "eff", "X", "bsr_FU", "X", "bsl_FU", Math.Round(_b1_effective, 3), MyI.UnitL & " effective base length")


            ' A non-positive base stress returns 100 after the report line.
            If Calc_FS <= 0 Then
                MyXML.Add_SimpleText("Negative bearing stress or zero manually set FS.mse.bearing= 100")
                Return 100
            End If


            Dim tempBoring As New Boring(False, False)
            Project3D.Borings(DS.BoringIndex).CopyTo(tempBoring, False, False)

            'base bearing stress 
            Dim BaseBearing_V As Double = _total_V_resist

            ' Eccentricity is B/2 - M_net/V, and B' = B - 2e. For example, B=8, M_net=600 and
            ' V=200 give e=1 and B'=6.
            Dim x2dash As Double = _b1_effective / 2 - Net_M_rot / BaseBearing_V
            MyXML.Add_OneParameterMergeTwoParameterFraction("e", "xx.fu", "0.5 B", "eff", "-", "M", "net", "N", "r.base.FU", Math.Round(x2dash, 3), MyI.UnitL & " reaction eccentricity")

            'Get the effective width (B') for general bearing equation
            Dim B1prime As Double = _b1_effective - (2 * x2dash)
            MyXML.Add_TwoParameterSubtract("B", "eff.fu", "B", "eff", "2 e", "xx.fu", Math.Round(B1prime, 3), MyI.UnitL & " effective base width")


            ' A non-positive B' returns 0.
            If B1prime <= 0 Then
                MyXML.Add_SimpleText("Effective width is 0 or smaller FS.mse.bearing set to zero")
                Return 0
            End If

            Dim nr_MSE As Double

            If BaseBearing_V <> 0.0# Then
                ' Load inclination is atan(|H/V|) in degrees; for example, H=50 and V=200 give
                ' 14.04°. With zero vertical load it is set to 0.
                nr_MSE = Math.Atan(Math.Abs(Hr / BaseBearing_V)) * 180 / Math.PI
                MyXML.Add_OneParameterMergeTwoParameterFraction(GREEK_BETA, "nr.fu", "atan", "", "", GREEK_Sigma_CAP & "F", "x.tot", "N", "r.base.fu", Math.Round(nr_MSE, 3), "deg (load inclination angle)")
            Else
                nr_MSE = 0.0#
                MyXML.Add_SimpleEqual(GREEK_BETA, "nr.fu", "0", "deg")
            End If

            Dim x_FixedSS As Double

            ' The fixed x sits 0.01 beyond the surface edge on the side opposite the driving side.
            If DR_SIDE <= 0 Then
                x_FixedSS = ST.SurfaceR(0).X + 0.01
            Else
                x_FixedSS = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - 0.01
            End If

            ' Ultimate bearing pressure at the base centre, using the full and effective widths
            ' together with the factored H and V.
            Dim Res_MSE_bear_q As Double = RT_Line_BearingCapacity_qU( _
          MyN, _
          x_eff, _
          _b1_effective, _
          DepthBelowSurface, _
          x_FixedSS, _
          DS.MyWall(Windex), _
          RT_BASE_Driving, _
          0, _
          ST, _
          GWT, _
          MySoils, _
          tempBoring, _
          tempUserCode, _
          DS, _
          DS.UseCustomLineMode, _
          B1prime, _
          0.0#, _
          Hr, _
          BaseBearing_V, _
          MyXML, _
          P3)

            ' The capacity is divided by max(F_BearingMSE, 1), and only when the factor is not
            ' exactly 1. Factors below 1 therefore leave it unchanged, while 2.0 halves it.
            If tempUserCode.S(0).F_BearingMSE <> 1.0# Then
                Dim f As Double = Math.Max(tempUserCode.S(0).F_BearingMSE, 1)
                Res_MSE_bear_q *= 1 / f

                MyXML.Add_SimpleEqual("FS", "bearing.MSE", Math.Round(f, 3), " factor for bearing capacity")
                MyXML.Add_FractionSimple("q", "u.max", "", "q", "u.max", "", "", "FS", "bearing", "", "", Math.Round(Res_MSE_bear_q, MyI.RoundF + 1), MyI.UnitS)
            End If


            ' Stores the stage and both lines even when the final result is NaN or zero, but not
            ' after any of the earlier returns.
            Wres.MSE_HasLinesBearing.Add(MyN)
            Wres.MSE_BackLine_Bearing.Add(RT_SUR_Driving)
            Wres.MSE_BaseLine_Bearing.Add(RT_BASE_Driving)



            ' NaN returns 0. Otherwise the factor is capacity over base stress when both are
            ' positive, for example 600/200 = 3, and 0 in every other case.
            If Double.IsNaN(Res_MSE_bear_q) Then Return 0
            If Res_MSE_bear_q > 0 And Calc_FS > 0 Then

                MyXML.Add_FractionSimple("FS", "MSE.bearing", "", "q", "u.max", "", "", "q", "max", "", "", Math.Round(Res_MSE_bear_q / Calc_FS, 3), " safety factor for MSE bearing")

                Return Res_MSE_bear_q / Calc_FS
            Else

                MyXML.Add_SimpleEqual("FS", "MSE.bearing", "0", " bearing capacity zero")

                Return 0
            End If

        End Function

    End Class
End Module
End Namespace
