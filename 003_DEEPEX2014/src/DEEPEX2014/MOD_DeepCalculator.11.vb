' Estimates a force along a straight wedge base that runs from (X0, Y) up to the ground surface at
' X1, by cutting that chord into 5 to 150 slices. Rx_Pass first samples every chord point for
' soil, vertical stress from SVE, pore pressure at the base and at the surface, and water line
' force, passing rock points through the Hoek-Brown helper. It then turns each segment between two
' points into load, water-force and geometry terms. A second pass solves each segment's normal
' force N, adds friction and cohesion shear T, and sums N·sinβ + T·cosβ plus a water imbalance
' term. MyDIR returns 2 for zero spacing, -1 when a segment's denominator goes negative, and
' otherwise the net count of positive minus negative normal forces.
Imports DeepEx2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

#Region "RX Functions"

    ''' <summary>
    ''' Y is the base elevation at X0, and the far end is pinned to the surface at X1. DX is only a
    ''' requested spacing and is replaced by the actual one. R_Side = 1 floors each segment's
    ''' contribution at zero, -1 makes base angles and contributions positive, and other values
    ''' leave signs as computed.
    ''' </summary>
    Function Rx_Pass(MyN As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef GWT As MODwater.GroundWaterStageData, _
                      ByRef R_Side As Integer, _
                      ByVal Y As Double, ByVal X0 As Double, ByVal X1 As Double, ByRef MyST As MOD_StageClass.Stage, _
                      ByRef MySTF As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, _
                      ByVal Pwater As Double, ByVal DX As Double, ByVal MyD As Double, ByRef MyDIR As Integer, ByRef MyU As Integer, _
                      ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, _
                      ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, _
                      ByRef Wres As MOD_WallResults.WallResults, _
                      ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        Dim Myp As Double
        Dim RockUsed As Boolean
        Dim MySUM_R As Double, MyW_SUM As Double, MyU_SUM As Double
        Dim txt_shear_error_witout_R_Side_Direction_SUM As Double
        Dim K1_numerator As Double
        Dim MyW_From_Layer_Above As Double
        Dim MyN_Total As Double, MyT_Total As Double, MyR_Total As Double
        Dim MyZ As Integer = 1
        Dim I As Integer
        Dim Myp2 As Double
        ' MYNAX is the slice count. Point arrays run from 0 to MYNAX and segment arrays from 0 to
        ' MYNAX-1, so segment k lies between points k and k+1.
        Dim MYNAX As Integer = 2
        Dim EQ_Mult As Double, EQ_Add As Double
        Dim MyY() As Double
        Dim MyY_Surface() As Double
        Dim MyX() As Double
        Dim MyC_Friction() As Double
        Dim MyF_arc() As Double
        Dim MyU_TOE() As Double
        Dim MyU_SKIN() As Double
        Dim MyS() As Double
        Dim MyC_toe() As Double
        Dim MyW_Slice() As Double
        Dim MyF_toe() As Double
        Dim myfriction_arc() As Double
        Dim MySoil() As MODsoils.Soil
        Dim MyRockUsed() As Boolean
        Dim MyLN() As Double, My_bw() As Double
        Dim MyBeta() As Double
        Dim MytanB_SKIN() As Double
        Dim MyN_rad_excess() As Double
        Dim MyT_rad_excess() As Double
        Dim MyDeltaX As Double
        Dim txt_shear_error_witout_R_Side_Direction As Double
        Dim Mydeltas1() As Double
        Dim Mydeltas2() As Double
        Dim MytanB1() As Double
        Dim MytanB2() As Double
        Dim MyF2() As Double
        Dim MyR_Windex() As Double
        Dim MyNU_arc() As Double
        Dim MyW_base() As Double
        Dim MyR_size() As Double
        Dim MyCohR() As Double
        Dim MySlabWeight() As Double
        Dim MyC_skin() As Double
        Dim MyF_skin() As Double
        Dim MyY_Water() As Double
        Dim cutoffx As Double
        Dim Unitsyste As Double
        Dim MyBetaChord As Double
        Dim TotalMass As Double
        Dim MyK2_numerator As Double
        Dim MyIterations As Integer
        Dim Kattempts As Integer, KCon As Integer
        Dim MyliquidLimit As Double, MyrockFriction As Double

        ' A zero spacing would divide by zero when counting slices, so the function returns 0 at
        ' once with MyDIR = 2. DX is ByVal, so resetting it does not reach the caller.
        If DX = 0 Then
            DX = 0.1 'USE SAFE VALUE
            rx_pass = 0
            MyDIR = 2
            Exit Function
        End If

        EQ_Mult = 1.0

        EQ_Add = 0.0

        ' With earthquake loading on, vertical load is scaled by 1/(1 + EQ_ay), so EQ_ay = 0.25
        ' gives 0.8. EQ_Add keeps EQ_ax * R_Side only when it is positive, so R_Side = -1 with a
        ' positive EQ_ax gives 0.
        If MyST.EQ_Use Then
            EQ_Mult = 1 / (1 + MyST.EQ_ay)
            EQ_Add = Math.Max(MyST.EQ_ax * R_Side, 0)
        End If

        ' The span over the requested spacing is rounded (Math.Round defaults to half-to-even) and
        ' held to 5..150. A span of 10 with DX 0.5 gives 20 slices; a span of 2 with DX 1 gives 5,
        ' and DX becomes 0.4.
        MYNAX = CInt(Math.Round(Math.Abs(X1 - X0) / DX, 0))

        MYNAX = Math.Max(MYNAX, 5)

        If MYNAX > 150 Then MYNAX = 150

        ' DX is recomputed from the signed span so that point MYNAX falls exactly on X1. It is
        ' negative when X1 < X0.
        DX = (X1 - X0) / MYNAX
        ReDim MyY(MYNAX)
        ReDim MyY_Surface(MYNAX)
        ReDim MyX(MYNAX)
        ReDim MyC_Friction(MYNAX)
        ReDim MyF_arc(MYNAX)
        ReDim MyU_TOE(MYNAX)
        ReDim MyU_SKIN(MYNAX)
        ReDim MyS(MYNAX)
        ReDim MyC_toe(MYNAX)
        ReDim MyW_Slice(MYNAX)
        ReDim MyF_toe(MYNAX)
        ReDim myfriction_arc(MYNAX)

        ReDim MySoil(MYNAX)
        ReDim MyRockUsed(MYNAX)
        ReDim MyLN(MYNAX - 1), My_bw(MYNAX - 1)
        ReDim MyBeta(MYNAX - 1), MytanB_SKIN(MYNAX - 1)
        ReDim MyN_rad_excess(MYNAX - 1), MyT_rad_excess(MYNAX - 1)
        ReDim Mydeltas1(MYNAX - 1), Mydeltas2(MYNAX - 1)
        ReDim MytanB1(MYNAX - 1), MytanB2(MYNAX - 1)
        ReDim MyF2(MYNAX - 1), MyR_Windex(MYNAX - 1)
        ReDim MyNU_arc(MYNAX - 1)
        ReDim MyW_base(MYNAX - 1)
        ReDim MyR_size(MYNAX - 1)
        ReDim MyCohR(MYNAX - 1)
        ReDim MySlabWeight(MYNAX - 1)
        ReDim MyC_skin(MYNAX - 1), MyF_skin(MYNAX - 1)
        ReDim MyY_Water(MYNAX)

        ' Cohesion is divided by this value: 1000 when MyU is below 1, otherwise 1/ConvC, which
        ' amounts to multiplying cohesion by ConvC.
        Unitsyste = 1000
        Select Case MyU
            Case 1
                Unitsyste = 1 / DS.ProjectInfo.ConvC
            Case Is >= 2
                Unitsyste = 1 / DS.ProjectInfo.ConvC
        End Select

        ' The far end sits on the ground surface at X1. The chord angle from it back to (X0, Y) is
        ' passed to every soil lookup below.
        MyY(MYNAX) = Y_Surface(MyN, X1, MyST, MyW, P3, False)
        MyX(MYNAX) = X1
        MyBetaChord = Math.Atan((Y - MyY(MYNAX)) / (X0 - MyX(MYNAX)))

        ' At the surface point, soil is sampled 0.1 below the surface elevation rather than at it,
        ' and friction is converted to radians.
        MySoil(MYNAX) = SoilAt_XYZ(MyN, MyX(MYNAX), MyY(MYNAX) - 0.1, MyST, MyB, MyW, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, MyBetaChord)

        MyC_Friction(MYNAX) = MySoil(MYNAX).c / Unitsyste
        MyF_arc(MYNAX) = MySoil(MYNAX).FR * Math.PI / 180
        MyY_Water(MYNAX) = Water_EL(MyN, GWT, MyX(MYNAX), MyW.X, DS.Staging(0).S(MyN))

        MyS(MYNAX) = SVE(P3.Slabs, MyN, MyX(MYNAX), MyY(MYNAX), MyY(MYNAX), 0, MyST, MyB, MyW, False, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

        ' cutoffx is the last right-surface X when the wedge runs rightward, and the first
        ' left-surface X otherwise. Every later pressure lookup except those at point 0 clamps X
        ' to it, so points beyond the surface profile read pressure at its edge.
        If X1 >= X0 Then
            cutoffx = MyST.SurfaceR((MyST.SurfaceR.GetUpperBound(0))).X
            MyU_TOE(MYNAX) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Min(MyX(MYNAX), cutoffx), MyY(MYNAX), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
        Else
            cutoffx = MyST.SurfaceL(0).X
            MyU_TOE(MYNAX) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Max(MyX(MYNAX), cutoffx), MyY(MYNAX), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
        End If

        MyY_Surface(MYNAX) = Y_Surface(MyN, MyX(MYNAX), MyST, MyW, P3, False)

        ' Surface pressure is floored at zero, so a negative value read at ground level adds no
        ' load.
        If X1 >= X0 Then
            MyU_SKIN(MYNAX) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Min(MyX(MYNAX), cutoffx), MyY_Surface(MYNAX), 0, MyU, DS.ProjectInfo, DS, Wres, P3))
        Else
            MyU_SKIN(MYNAX) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Max(MyX(MYNAX), cutoffx), MyY_Surface(MYNAX), 0, MyU, DS.ProjectInfo, DS, Wres, P3))
        End If
        ' A rock point with a strength model gets friction and cohesion from the Hoek-Brown helper
        ' using effective stress (vertical stress minus base pore pressure). RockUsed then routes
        ' the force pass to the iterative branch.
        If MySoil(MYNAX).SoilType = 5 Then
            If MySoil(MYNAX).RockStrengthModel > 0 Then
                RockUsed = True
                MyRockUsed(MYNAX) = True
                MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoil(MYNAX), MyS(MYNAX) - MyU_TOE(MYNAX), tempUserCode.S(0).F_Su, MyF_arc(MYNAX), MyC_Friction(MYNAX))
            End If
        End If


        ' Point 0 is the given base point. Its pressures and line force are read without clamping
        ' to cutoffx.
        MyY(0) = Y
        MyX(0) = X0
        MySoil(0) = SoilAt_XYZ(MyN, MyX(0), MyY(0), MyST, MyB, MyW, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, MyBetaChord)

        MyC_Friction(0) = MySoil(0).c / Unitsyste
        MyF_arc(0) = MySoil(0).FR * Math.PI / 180
        MyY_Water(0) = Water_EL(MyN, GWT, MyX(0), MyW.X, DS.Staging(0).S(MyN))
        MyS(0) = SVE(P3.Slabs, MyN, MyX(0), MyY(0), MyY_Water(0), 0, MyST, MyB, MyW, False, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
        MyU_TOE(0) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, MyX(0), MyY(0), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
        ' Myp2 is the chord slope used to place the interior points; from (0, -5) to (10, 0) it is
        ' 0.5.
        Myp2 = (MyY(MYNAX) - MyY(0)) / (MyX(MYNAX) - MyX(0))

        MyY_Surface(0) = Y_Surface(MyN, MyX(0), MyST, MyW, P3, False)
        MyU_SKIN(0) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, MyX(0), MyY_Surface(0), 0, MyU, DS.ProjectInfo, DS, Wres, P3))

        ' MyF2 holds the water line force between base and surface at each point. Point 0's value
        ' is the left-hand force of segment 0.
        MyF2(0) = Water_LineF(MyN, GWT, MyW, MyST, MyX(0), MyY(0), MyX(0), MyY_Surface(0), 1, MyU, DS.ProjectInfo, DS, Wres, P3, MySTF)

        If MySoil(0).SoilType = 5 Then
            If MySoil(0).RockStrengthModel > 0 Then
                RockUsed = True
                MyRockUsed(0) = True
                MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoil(0), MyS(0) - MyU_TOE(0), tempUserCode.S(0).F_Su, MyF_arc(0), MyC_Friction(0))
            End If
        End If

        '****************************************************************
        '******************Multiple Slice Analysis ********************

        MyIterations = MYNAX - 1
        For I = 1 To MyIterations

            MyX(I) = MyX(0) + (DX * I)
            MyY(I) = MyY(0) + (MyX(I) - MyX(0)) * Myp2
            MyY_Water(I) = Water_EL(MyN, GWT, MyX(I), MyW.X, DS.Staging(0).S(MyN))
            MySoil(I) = SoilAt_XYZ(MyN, MyX(I), MyY(I), MyST, MyB, MyW, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, MyBetaChord)
            MyC_Friction(I) = MySoil(I).c / Unitsyste
            MyF_arc(I) = MySoil(I).FR * Math.PI / 180

            MyS(I) = SVE(P3.Slabs, MyN, MyX(I), MyY(I), MyY_Water(I), 0, MyST, MyB, MyW, False, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

            If X1 >= X0 Then
                MyU_TOE(I) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Min(MyX(I), cutoffx), MyY(I), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
            Else
                MyU_TOE(I) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Max(MyX(I), cutoffx), MyY(I), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
            End If

            If MySoil(I).SoilType = 5 Then
                If MySoil(I).RockStrengthModel > 0 Then
                    RockUsed = True
                    MyRockUsed(I) = True
                    MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoil(I), MyS(I) - MyU_TOE(I), tempUserCode.S(0).F_Su, MyF_arc(I), MyC_Friction(I))
                End If
            End If

            MyY_Surface(I) = Y_Surface(MyN, MyX(I), MyST, MyW, P3, False)
            If X1 >= X0 Then
                ' Interior surface pressures come from Water_U, while both end points use
                ' Water_UatXYZ.
                MyU_SKIN(I) = Math.Max(0, Water_U(MyN, GWT, Math.Min(MyX(I), cutoffx), MyY_Surface(I), MyW.X, MyU, DS.ProjectInfo, DS))
            Else
                MyU_SKIN(I) = Math.Max(0, Water_U(MyN, GWT, Math.Max(MyX(I), cutoffx), MyY_Surface(I), MyW.X, MyU, DS.ProjectInfo, DS))
            End If

            ' MyLN is the base segment length and My_bw the ground-surface segment length over the
            ' same dx. MyBeta and MytanB_SKIN hold their angles in radians.
            MyLN(I - 1) = Math.Sqrt((MyX(I) - MyX(I - 1)) ^ 2 + (MyY(I) - MyY(I - 1)) ^ 2)
            My_bw(I - 1) = Math.Sqrt((MyX(I) - MyX(I - 1)) ^ 2 + (MyY_Surface(I) - MyY_Surface(I - 1)) ^ 2)
            MyDeltaX = MyX(I) - MyX(I - 1)
            MyBeta(I - 1) = Math.Atan((MyY(I) - MyY(I - 1)) / MyDeltaX)
            MytanB_SKIN(I - 1) = Math.Atan((MyY_Surface(I) - MyY_Surface(I - 1)) / MyDeltaX)

            If X1 >= X0 Then
                MyF2(I) = Water_LineF(MyN, GWT, MyW, MyST, Math.Min(MyX(I), cutoffx), MyY(I), Math.Min(MyX(I), cutoffx), MyY_Surface(I), 1, MyU, DS.ProjectInfo, DS, Wres, P3, MySTF)
            Else
                MyF2(I) = Water_LineF(MyN, GWT, MyW, MyST, Math.Max(MyX(I), cutoffx), MyY(I), Math.Max(MyX(I), cutoffx), MyY_Surface(I), 1, MyU, DS.ProjectInfo, DS, Wres, P3, MySTF)
            End If
            ' Segment I-1 stores the line force at its right point, so MyR_Windex(k) - MyF2(k)
            ' later gives the change across segment k.
            MyR_Windex(I - 1) = MyF2(I)

            ' Surface and base water forces use the trapezoid rule: the mean of the two end
            ' pressures times the segment length. For example, pressures 10 and 14 over a length
            ' of 2 give 24.
            MyNU_arc(I - 1) = (MyU_SKIN(I) + MyU_SKIN(I - 1)) * My_bw(I - 1) / 2.0#
            MyU_SUM = MyU_SUM + MyNU_arc(I - 1)

            MyW_base(I - 1) = (MyU_TOE(I) + MyU_TOE(I - 1)) * MyLN(I - 1) / 2.0#
            MyW_SUM = MyW_SUM + MyW_base(I - 1)

            ' Vertical load is the mean vertical stress times horizontal width; the MyU_SKIN terms
            ' are multiplied by zero and add nothing. Stresses 100 and 120 over dx 0.5 give 55,
            ' which is then scaled by EQ_Mult.
            MyR_size(I - 1) = (MyS(I) + MyS(I - 1) - 0 * MyU_SKIN(I) - 0 * MyU_SKIN(I - 1)) * Math.Abs(MyX(I) - MyX(I - 1)) / 2.0#

            MyR_size(I - 1) *= EQ_Mult
            MySUM_R += MyR_size(I - 1)
            ' Segment strength is the average of its two end points' friction angle and cohesion.
            MyF_skin(I - 1) = (MyF_arc(I) + MyF_arc(I - 1)) / 2
            MyC_skin(I - 1) = (MyC_Friction(I) + MyC_Friction(I - 1)) / 2

        Next I

        ' The last segment is built outside the loop because point MYNAX was sampled earlier. MyF2
        ' has no entry for point MYNAX, so this segment's right-hand line force is set to 0.
        I = MYNAX

        MyLN(I - 1) = Math.Sqrt((MyX(I) - MyX(I - 1)) ^ 2 + (MyY(I) - MyY(I - 1)) ^ 2)
        My_bw(I - 1) = Math.Sqrt((MyX(I) - MyX(I - 1)) ^ 2 + (MyY_Surface(I) - MyY_Surface(I - 1)) ^ 2)

        If X1 >= X0 Then
            MyF2(I - 1) = Water_LineF(MyN, GWT, MyW, MyST, Math.Min(MyX(I - 1), cutoffx), MyY(I - 1), Math.Min(MyX(I - 1), cutoffx), MyY_Surface(I - 1), 1, MyU, DS.ProjectInfo, DS, Wres, P3, MySTF)
        Else
            MyF2(I - 1) = Water_LineF(MyN, GWT, MyW, MyST, Math.Max(MyX(I - 1), cutoffx), MyY(I - 1), Math.Max(MyX(I - 1), cutoffx), MyY_Surface(I - 1), 1, MyU, DS.ProjectInfo, DS, Wres, P3, MySTF)
        End If

        MyR_Windex(I - 1) = 0

        If X1 >= X0 Then
            MyU_TOE(I) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Min(MyX(I), cutoffx), MyY(I), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
        Else
            MyU_TOE(I) = Water_UatXYZ(MyN, GWT, MyW, MyST, MySTF, Math.Max(MyX(I), cutoffx), MyY(I), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
        End If
        MyY_Water(I) = Water_EL(MyN, GWT, MyX(I), MyW.X, DS.Staging(0).S(MyN))

        MyNU_arc(I - 1) = (MyU_SKIN(I) + MyU_SKIN(I - 1)) * My_bw(I - 1) / 2.0#
        MyU_SUM = MyU_SUM + MyNU_arc(I - 1)

        MyW_base(I - 1) = (MyU_TOE(I) + MyU_TOE(I - 1)) * MyLN(I - 1) / 2.0#
        MyW_SUM = MyW_SUM + MyW_base(I - 1)
        MyDeltaX = MyX(I) - MyX(I - 1)
        MyBeta(I - 1) = Math.Atan((MyY(I) - MyY(I - 1)) / MyDeltaX)
        MytanB_SKIN(I - 1) = Math.Atan((MyY_Surface(I) - MyY_Surface(I - 1)) / MyDeltaX)

        MyR_size(I - 1) = (MyS(I) + MyS(I - 1) - 0 * MyU_SKIN(I) - 0 * MyU_SKIN(I - 1)) * Math.Abs(MyX(I) - MyX(I - 1)) / 2.0#

        MyR_size(I - 1) *= EQ_Mult
        MySUM_R += MyR_size(I - 1)

        MyF_skin(I - 1) = (MyF_arc(I) + MyF_arc(I - 1)) / 2
        MyC_skin(I - 1) = (MyC_Friction(I) + MyC_Friction(I - 1)) / 2

        ' Taking absolute values makes sin β and tan β non-negative for every segment in the force
        ' pass below.
        If R_Side = -1 Then 'loop should be done after the previous work is completed.
            For I = 0 To MYNAX - 1
                MyBeta(I) = Math.Abs(MyBeta(I))
            Next I
        End If

        ' MyDIR counts +1 for each positive normal force and -1 for each negative one (which is
        ' then zeroed). A normal force of exactly zero leaves it unchanged.
        MyDIR = 0
        TotalMass = 1
        If RockUsed = False Then
            For I = 0 To MYNAX - 1
                ' K2 = cos β - tan φ·sin β is the normal-force denominator; a negative value
                ' aborts the whole pass with result 0 and MyDIR = -1. For β = 60° and φ = 45°, 0.5
                ' - 0.866 < 0, so the pass aborts.
                MyK2_numerator = Math.Cos(MyBeta(I)) - Math.Tan(MyF_skin(I)) * Math.Sin(MyBeta(I))
                If MyK2_numerator < 0 Then
                    MyDIR = -1
                    rx_pass = 0
                    GoTo cleanup
                End If
                ' K1 adds the slice and slab weights, the vertical load, the surface water force
                ' times |cos| of the surface angle, and cohesion c·L·sinβ. It subtracts the base
                ' water force times |cos β|, and N = K1 / K2.
                K1_numerator = MyW_Slice(I) + MySlabWeight(I) + MyR_size(I) - MyW_base(I) * Math.Abs(Math.Cos(MyBeta(I))) + MyNU_arc(I) * Math.Abs(Math.Cos(MytanB_SKIN(I))) + TotalMass * MyC_skin(I) * MyLN(I) * Math.Sin(MyBeta(I))
                MyN_rad_excess(I) = K1_numerator / MyK2_numerator

                'this takes into account EQ
                MyN_rad_excess(I) += MyR_size(I) * EQ_Add * Math.Abs(Math.Sin(MyBeta(I)))

                If MyN_rad_excess(I) > 0 Then MyDIR += 1
                If MyN_rad_excess(I) < 0 Then
                    MyN_rad_excess(I) = 0
                    MyDIR -= 1
                End If
                ' Shear is N·tanφ + c·L, less the seismic part. For N 100, φ 30° and c·L 10, T is
                ' 67.7; with β = 0 the segment contributes 67.7.
                MyT_rad_excess(I) = MyN_rad_excess(I) * Math.Tan(MyF_skin(I)) + MyC_skin(I) * MyLN(I)
                MyT_rad_excess(I) -= MyR_size(I) * EQ_Add * Math.Abs(Math.Cos(MyBeta(I)))

                Myp += MyN_rad_excess(I)

                MyW_From_Layer_Above = MyN_rad_excess(I) * Math.Sin(MyBeta(I)) + MyT_rad_excess(I) * Math.Cos(MyBeta(I))

                ' The imbalance adds the right-minus-left line force, the base water force times
                ' sin β, and the surface water force's sine part signed by R_Side. Rounding to 8
                ' places turns float noise into exactly 0.
                txt_shear_error_witout_R_Side_Direction = Math.Round(MyR_Windex(I) + MyW_base(I) * Math.Sin(MyBeta(I)) - MyF2(I) - MyNU_arc(I) * Math.Sin(MytanB_SKIN(I)) * R_Side, 8)

                If Not txt_shear_error_witout_R_Side_Direction = 0 Then
                    I = I
                End If

                txt_shear_error_witout_R_Side_Direction_SUM += txt_shear_error_witout_R_Side_Direction
                MyW_From_Layer_Above += txt_shear_error_witout_R_Side_Direction
                ' The clamp is applied per segment before the contribution joins the running
                ' total.
                If R_Side = 1 Then
                    MyW_From_Layer_Above = Math.Max(MyW_From_Layer_Above, 0)
                ElseIf R_Side = -1 Then
                    MyW_From_Layer_Above = Math.Abs(MyW_From_Layer_Above)
                End If

                Rx_Pass += MyW_From_Layer_Above
            Next I

        Else 'CLAY/ROCK INTERFACE EXISTS
            ' The loop repeats the plain pass, except that segments whose left point is rock
            ' refine their strength before the shear is formed.
            For I = 0 To MYNAX - 1
                MyK2_numerator = Math.Cos(MyBeta(I)) - Math.Tan(MyF_skin(I)) * Math.Sin(MyBeta(I))

                If MyK2_numerator < 0 Then
                    MyDIR = -1
                    rx_pass = 0
                    GoTo cleanup
                End If

                If Not MyRockUsed(I) Then
                    K1_numerator = MyW_Slice(I) + MySlabWeight(I) + MyR_size(I) - MyW_base(I) * Math.Abs(Math.Cos(MyBeta(I))) + MyNU_arc(I) * Math.Abs(Math.Cos(MytanB_SKIN(I))) + TotalMass * MyC_skin(I) * MyLN(I) * Math.Sin(MyBeta(I))
                    MyN_rad_excess(I) = K1_numerator / MyK2_numerator
                    MyN_rad_excess(I) += MyR_size(I) * EQ_Add * Math.Abs(Math.Sin(MyBeta(I)))
                Else
                    K1_numerator = MyW_Slice(I) + MySlabWeight(I) + MyR_size(I) - MyW_base(I) * Math.Abs(Math.Cos(MyBeta(I))) + MyNU_arc(I) * Math.Abs(Math.Cos(MytanB_SKIN(I))) + TotalMass * MyC_skin(I) * MyLN(I) * Math.Sin(MyBeta(I))
                    MyN_rad_excess(I) = K1_numerator / MyK2_numerator
                    MyN_rad_excess(I) += MyR_size(I) * EQ_Add * Math.Abs(Math.Sin(MyBeta(I)))

                    ' A rock segment feeds N per unit base length to the Hoek-Brown helper to
                    ' refresh its friction and cohesion, then recomputes N. It stops when the new
                    ' N is within 5% of the previous one (for example 100, then 103) or after
                    ' twelve recomputations.
                    Kattempts = 10
                    KCon = 0
                    Do
                        MyliquidLimit = MyN_rad_excess(I)
                        MyrockFriction = MyN_rad_excess(I) / MyLN(I)
                        MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoil(I), MyrockFriction, tempUserCode.S(0).F_Su, MyF_skin(I), MyC_skin(I))
                        K1_numerator = MyW_Slice(I) + MySlabWeight(I) + MyR_size(I) - MyW_base(I) * Math.Abs(Math.Cos(MyBeta(I))) + MyNU_arc(I) * Math.Abs(Math.Cos(MytanB_SKIN(I))) + TotalMass * MyC_skin(I) * MyLN(I) * Math.Sin(MyBeta(I))
                        MyN_rad_excess(I) = K1_numerator / MyK2_numerator
                        MyN_rad_excess(I) += MyR_size(I) * EQ_Add * Math.Abs(Math.Sin(MyBeta(I)))
                        If KCon > Kattempts Then Exit Do
                        If VAL_IsWithinTolerance(MyN_rad_excess(I), MyliquidLimit, Math.Abs(0.05 * MyliquidLimit)) Then Exit Do
                        KCon += 1
                    Loop
                End If

                If MyN_rad_excess(I) > 0 Then MyDIR += 1
                If MyN_rad_excess(I) < 0 Then
                    MyN_rad_excess(I) = 0
                    MyDIR -= 1
                End If
                ' For rock segments, friction and cohesion are the values from the last iteration.
                MyT_rad_excess(I) = MyN_rad_excess(I) * Math.Tan(MyF_skin(I)) + MyC_skin(I) * MyLN(I)
                MyT_rad_excess(I) -= MyR_size(I) * EQ_Add * Math.Abs(Math.Cos(MyBeta(I)))

                Myp += MyN_rad_excess(I)

                MyW_From_Layer_Above = MyN_rad_excess(I) * Math.Sin(MyBeta(I)) + MyT_rad_excess(I) * Math.Cos(MyBeta(I))

                txt_shear_error_witout_R_Side_Direction = Math.Round(MyR_Windex(I) + MyW_base(I) * Math.Sin(MyBeta(I)) - MyF2(I) - MyNU_arc(I) * Math.Sin(MytanB_SKIN(I)) * R_Side, 8)

                If Not txt_shear_error_witout_R_Side_Direction = 0 Then
                    I = I
                End If

                txt_shear_error_witout_R_Side_Direction_SUM += txt_shear_error_witout_R_Side_Direction
                MyW_From_Layer_Above += txt_shear_error_witout_R_Side_Direction
                If R_Side = 1 Then
                    MyW_From_Layer_Above = Math.Max(MyW_From_Layer_Above, 0)
                ElseIf R_Side = -1 Then
                    MyW_From_Layer_Above = Math.Abs(MyW_From_Layer_Above)
                End If

                Rx_Pass += MyW_From_Layer_Above
            Next I
        End If

        ' A whole-chord normal force, shear force and resultant are formed from the summed loads,
        ' using segment 0's angle, friction and cohesion.
        MyN_Total = ((MySUM_R + MyU_SUM - MyW_SUM * Math.Cos(MyBeta(0))) / (Math.Cos(MyBeta(0)) - Math.Tan(MyF_skin(0)) * Math.Sin(MyBeta(0))))

        MyT_Total = MyN_Total * Math.Tan(MyF_skin(0))

        MyR_Total = MyN_Total * Math.Sin(MyBeta(0)) + MyW_SUM * Math.Sin(MyBeta(0)) - MyF2(0) + MyT_Total * Math.Cos(MyBeta(0)) + MyC_skin(0) * 0.5 / (Math.Tan(MyBeta(0)) * Math.Cos(MyBeta(0)))
' Every exit from the force pass arrives here, and the returned sum is floored at zero.
cleanup:
        Rx_Pass = Math.Max(Rx_Pass, 0)

        Exit Function 'DO NOT DELETE

    End Function

#End Region

End Module
End Namespace
