' Works on an RT_Line, a polyline of base points that carries soil values and per-stage load
' arrays for stage MyN. Routines here estimate bearing capacity below a point, add up net vertical
' load and its moment, and add up discrete line loads and their moment. Others build a horizontal
' base line with sampled soil, add strip-surcharge lateral load to qx, and search for a base
' reinforcement length. MSE_SetBaseRTline fills xp, yp, the soil arrays, up and sve, and the
' weight routine reads sve along with qy. The summing routines add into ByRef totals and never
' reset them, so callers must zero those totals first.
Imports DEEPEX2014.MODBoring
Imports DEEPEX2014.MOD_Passives
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MODcriticalArc
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Reinforcement
Imports DEEPEX2014.MOD_Wall
Imports DEEPEX2014.MOD_WallList
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODlayers
Imports DEEPEX2014.MOD_LAYERSURFACE
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODanchorSpring
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODmath
Imports DEEPEX2014.MOD_FiniteDifference
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_STRIPSURCHARGES
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_custLineclass
Imports DEEPEX2014.MOD_StripLoads
Imports DEEPEX2014.MOD_stripSeismic
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_Grid
Imports DEEPEX2014.MOD_WaterProperties
Imports DEEPEX2014.MOD_Surcharges
Imports DEEPEX2014.MOD_Supports
Imports Elegant.Ui
Imports DEEPEX2014.MOD_RockJoint
Imports DEEPEX2014.MODASD_SDS
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_measure
Imports DEEPEX2014.MODpile
Imports DEEPEX2014.MODsheet
Imports DEEPEX2014.MODtieback
Imports DEEPEX2014.MOD_FORMS
Imports DEEPEX2014.MOD_GEOGRAPHIC
Imports DEEPEX2014.Mod_Carlson
Imports DEEPEX2014.MOD_WaterProperties.WaterProperties
Imports DEEPEX2014.MOD_3D_Deep
Imports DEEPEX2014.MOD_ADVANCEDUSERCODE
Imports DEEPEX2014.MODgui
Imports DEEPEX2014.MOD_Utilities
Imports DEEPEX2014.MOD_NPV
Imports DEEPEX2014.MODUI_Ribbon
Imports DEEPEX2014.MOD_CustomLineBreakProperties
Imports DEEPEX2014.MODppointload
Imports DEEPEX2014.MODWritescratch
Imports DEEPEX2014.MOD_printout
Imports DEEPEX2014.MOD_WindowSplash
Imports DEEPEX2014.MOD_WindowoutputViz
Imports DEEPEX2014.MOD_WindowInputData
Imports DEEPEX2014.MOD_WallPressureEnvelope
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
Partial Public Class DeepCalculator
    Public Shared Function RT_Line_BearingCapacity_qU(ByVal MyN As Integer, ByRef X As Double, ByRef B As Double, ByRef Z As Double, ByVal xLOOK As Double, ByRef MyW As WallInstance, ByRef R As RT_Line, ByVal BetaDeg As Double, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MySoils As List(Of Soil), ByRef MyB1 As Boring, ByRef tempUsercode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Beff_bear As Double, ByRef baseTiltRad As Double, ByRef FX As Double, ByRef Nres As Double, ByRef MyScratch As MyXML_Result, ByRef P3 As Project3D_Deep)
        'SUMMARY: calculate the bearing capacity
        Dim tempB As New Boring(False, False)
        ' RB refers to the caller's boring and is copied into tempB. All later lookups here use
        ' tempB, so the custom-line regeneration below works on tempB.
        Dim RB As Boring = MyB1
        RB.CopyTo(tempB, False, False)
        Dim UnitSystem As Integer = DS.ProjectInfo.UnitSystem
        ' The value passed on as ANGLE_INCREMENT grows with B; for example, B = 2 gives 20.
        Dim ANGLE_INCREMENT As Double = 10.0# * B
        'correct boring for LINE DEFINITION
        If (UseCustomLineMode) Then
            ' In custom-line mode tempB is rebuilt at xLOOK before the surface and unit-weight
            ' lookups. It is rebuilt again at X before strength is sampled, so weights reflect
            ' xLOOK and strength reflects X.
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xLOOK, DS, tempB, MySoils, P3)
        End If
        'calculate Y_SURFACE at X
        Dim SurfEL As Double = Y_SurfaceGeneral(MyN, xLOOK, DS, P3)
        Dim YSOILTOP, YSOILBOTTOM As Double
        YSOILTOP = SVE_QUICK(MyN, xLOOK, Z, tempB, MySoils, DS, True, tempUsercode, P3)
        'ground surface above zB ?
        Dim LDIST As Double = SurfEL - Z
        ' Rounding to 10 decimals stops tiny floating error from turning a base that sits at the
        ' surface into a negative distance. A base above the surface gives a capacity of 0.
        LDIST = Math.Round(LDIST, 10)
        If LDIST < 0.0# Then 'we're not going to track line to surface
            Return 0.0#
        End If
        ' The gradient is the change in SVE over depth B. For example, SVE of 100 at Z and 140 at
        ' Z - B with B = 2 gives WG = 20.
        YSOILBOTTOM = SVE_QUICK(MyN, xLOOK, Z - B, tempB, MySoils, DS, True, tempUsercode, P3)
        'soil unit weight gradient wg  \(0)=wg+c\
        Dim WG As Double = (YSOILBOTTOM - YSOILTOP) / B
        Dim MyIntegrationCount As Double = 20
        Dim i As Integer
        Dim SumFR As Double = 0.0#
        Dim SumC As Double = 0.0#
        Dim tempS As New Soil(False)
        'correct boring for line definition
        If (UseCustomLineMode) Then
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X, DS, tempB, MySoils, P3)
        End If
        ' The first sample sits 1/1000 below Z so it is not taken exactly on the base elevation; Z
        ' = 10 samples at 9.999.
        Dim ZT As Double = Z - 1 / 1000.0#
        tempS = SoilAt_XYZ(MyN, X, ZT, ST, tempB, MyW, MySoils, tempUsercode, False, DS, False, False, False, P3.Slabs, P3, 0)
        SumFR += tempS.FR
        SumC += tempS.c
        ' Twenty more samples step down to Z - B; with B = 2 they fall at Z - 0.1 through Z - 2.
        ' Together with the first sample, 21 values are summed.
        For i = 1 To MyIntegrationCount
            ZT = Z - B * i / MyIntegrationCount
            tempS = SoilAt_XYZ(MyN, X, ZT, ST, tempB, MyW, MySoils, tempUsercode, False, DS, False, False, False, P3.Slabs, P3, 0)
            SumFR += tempS.FR
            SumC += tempS.c
        Next
        ' Only the cohesion sum is converted: divided by 1000 for English units, or scaled by
        ' ConvC for metric. Both sums are then divided by 21 to give averages.
        Select Case UnitSystem
            Case UnitsEN._English
                SumC = SumC / 1000.0#
            Case Is >= UnitsEN._Metric
                SumC = SumC * DS.ProjectInfo.ConvC
        End Select
        SumC = SumC / (MyIntegrationCount + 1)
        SumFR = SumFR / (MyIntegrationCount + 1)
        Dim MyFooting As New Footing(False)
        ' The cACotPHI term comes from the line R for this stage and is passed on to the footing
        ' equation.
        Dim cACOSPHI As Double = Calc_RT_Line_cACotPHI(MyN, R, ST, False, MyW, 1, 1)
        'bearing capacity calculations
        RT_Line_BearingCapacity_qU = MyFooting.BearingCapacityEquation_qU(MyScratch, Beff_bear, ANGLE_INCREMENT, True, False, LDIST, BetaDeg, WG, SumC, SumFR, YSOILTOP, baseTiltRad, cACOSPHI, FX, Nres, ST.Bearing_Capacity_Equation)
    End Function
    ''' <summary>
    ''' Each segment's load is the trapezoid of LF_SVE*sve + qy between its two ends. For example,
    ''' DL = 2 with end values 10 and 20 gives wnet = 30. Its moment is wnet times (xROT - XC),
    ''' where XC is the centroid x. The results are added to MRES_W and sumWNET.
    ''' </summary>
    Public Shared Sub RT_LineCalculateWnetAndMoments(ByRef rb As RT_Line, ByRef MyN As Integer, ByRef xROT As Double, ByRef MRES_W As Double, ByRef sumWNET As Double, Optional ByRef LF_SVE As Double = 1.0#)
        'compute effective soil scale to leave all other soil properties intact
        Dim SVE_EFF_i As Double
        Dim SVE_EFF_j As Double
        ' A line that starts and ends at the same x adds nothing, and the totals are left
        ' unchanged.
        If (rb.xp(0) = rb.xp(rb.np)) Then Exit Sub
        ' Points run left to right, so the centroid offset is added to xp(i-1).
        If (rb.xp(0) < rb.xp(rb.np)) Then
            For i As Integer = 1 To rb.np
                Dim DL As Double = Math.Abs(rb.xp(i) - rb.xp(i - 1))
                Dim wnet As Double = 0.5 * (LF_SVE * (rb.sve(i - 1, MyN) + rb.sve(i, MyN)) + rb.qy(i - 1, MyN) + rb.qy(i, MyN)) * DL
                SVE_EFF_i = LF_SVE * rb.sve(i - 1, MyN) + rb.qy(i - 1, MyN)
                SVE_EFF_j = LF_SVE * rb.sve(i, MyN) + rb.qy(i, MyN)
                Dim YC As Double = Mod_Math.TrapezoidRight_Center(DL, SVE_EFF_i, SVE_EFF_j)
                Dim XC As Double = rb.xp(i - 1) + YC
                MRES_W += wnet * (xROT - XC)
                sumWNET += wnet
            Next
        Else
            ' Points run right to left. The same start-then-end values are passed, and the offset
            ' is subtracted from xp(i-1) because x decreases along the line.
            For i As Integer = 1 To rb.np
                Dim DL As Double = Math.Abs(rb.xp(i) - rb.xp(i - 1))
                Dim wnet As Double = 0.5 * (LF_SVE * rb.sve(i - 1, MyN) + rb.qy(i - 1, MyN) + LF_SVE * rb.sve(i, MyN) + rb.qy(i, MyN)) * DL
                SVE_EFF_j = LF_SVE * rb.sve(i - 1, MyN) + rb.qy(i - 1, MyN)
                SVE_EFF_i = LF_SVE * rb.sve(i, MyN) + rb.qy(i, MyN)
                Dim YC As Double = Mod_Math.TrapezoidRight_Center(DL, SVE_EFF_j, SVE_EFF_i)
                Dim XC As Double = rb.xp(i - 1) - YC
                MRES_W += wnet * (xROT - XC)
                sumWNET += wnet
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every point's QLy is added to the force. Its moment uses the absolute lever |xROT - xp|, so
    ''' loads on either side of xROT add moment of the same sign.
    ''' </summary>
    Public Shared Sub RT_LineCalculateQYLinetForceAndMoments(ByRef rb As RT_Line, ByRef MyN As Integer, ByRef xROT As Double, ByRef MRES_QL As Double, ByRef sumFYQL As Double)
        'purpose is to track additional forces on base due to discrete line loads
        If rb.xp Is Nothing Then Exit Sub
        For i = 0 To rb.xp.GetUpperBound(0)
            sumFYQL += rb.QLy(i, MyN)
            MRES_QL += Math.Abs(xROT - rb.xp(i)) * rb.QLy(i, MyN)
        Next


    End Sub
    ''' <summary>
    ''' Builds a flat line at zB with about |xEND - xSTART| / DX segments, and at least 1. Each
    ''' point samples the soil, pore pressure and SVE for stage MyN.
    ''' </summary>
    Public Shared Function MSE_SetBaseRTline(ByRef MyN As Integer, ByRef xSTART As Double, ByRef xEND As Double, ByRef DX As Double, ByRef zB As Double, ByRef MySoils As List(Of Soil), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep, ByRef Wres As WallResults, ByRef DRside As Integer) As RT_Line
        'PURPOSE: Define base of MSE assuming all Horizontal 9/13/2023
        Dim RB As New RT_Line
        Dim Dif_len = Math.Abs(xSTART - xEND)
        RB.np = Math.Max(Dif_len / DX, 1)
        Redim_RT_Line(RB, MyN, True)
        Dim ktmp As Integer
        ' The boundaries are the last point of the left surface and the first point of the right
        ' surface.
        Dim X_left_boundary As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
        Dim X_right_boundary As Double = ST.SurfaceR(0).X
        For ktmp = 0 To RB.np
            RB.xp(ktmp) = xSTART + (xEND - xSTART) * ktmp / RB.np
            RB.yp(ktmp) = zB

            Dim tmpSoil As New Soil(False)

            Dim xT As Double = RB.xp(ktmp)

            ' The soil sampling x is clamped to the side's boundary. For example, with DRside <= 0
            ' and a left boundary at 5, a point at x = 8 samples soil at 5. Pore pressure still
            ' uses the unclamped xp.
            If DRside <= 0 Then
                xT = Math.Min(xT, X_left_boundary)
            Else
                xT = Math.Max(xT, X_right_boundary)
            End If
            Dim MyB = DS.BoringAtX(xT, MyN, MySoils, P3.Borings, P3, False) 'boring for line elements


            tmpSoil = SoilAt_XYZ(MyN, xT, RB.yp(ktmp), ST, MyB, DS.MyWall(Windex), MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)

            ' Friction is stored in radians and cohesion is scaled by ConvC. The i and j ends get
            ' equal values at each point.
            RB.fri(ktmp) = tmpSoil.FR * Math.PI / 180.0#
            RB.frj(ktmp) = RB.fri(ktmp)
            RB.ci(ktmp) = tmpSoil.c * DS.ProjectInfo.ConvC
            RB.cj(ktmp) = RB.ci(ktmp)
            RB.SoilType(ktmp) = tmpSoil.SoilType
            RB.Kx(ktmp) = tmpSoil.Kx
            RB.gd(ktmp) = tmpSoil.gd
            RB.gt(ktmp) = tmpSoil.gt

            Dim ELWATER_AT_X As Double = Water_EL(MyN, GWT, RB.xp(ktmp), DS.MyWall(Windex).X, DS.Staging(0).S(MyN))
            RB.up(ktmp, MyN) = Water_UatXYZ(MyN, GWT, DS.MyWall(Windex), ST, ST, RB.xp(ktmp), RB.yp(ktmp), 0, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS, Wres, P3)
            RB.sve(ktmp, MyN) = SVE_QUICK(MyN, xT, RB.yp(ktmp), MyB, MySoils, DS, True, tempUserCode, P3)
        Next
        ' Every IsAtBot entry is set to -1.
        ArraySetVal(RB.IsAtBot, -1)
        Return RB
    End Function
    ''' <summary>
    ''' Adds Ka times the vertical stress from surcharge sur to qx at each point of r, scaled by LF.
    ''' </summary>
    Public Shared Sub DistributeSurchargeOnRTlineKa(ByRef r As RT_Line, ByRef MyN1 As Integer, ByRef DS As DesignSection, ByRef sur As MOD_StripSurcharges.Surcharge, ByRef LF As Double, ByRef Windex As Integer, ByRef ST As Stage, ByVal OptDistributionApproach As Integer)
        'purpose is to apply lateral forces on the back of an RT_LINE due to loads from strip loads
        Dim MyN = Math.Min(MyN1, sur.IsActive.GetUpperBound(0))
        ' The method does nothing if the line has no points, if xDir(0) is 0, or if yDir(0) is 1.
        ' It also does nothing if the strip lies wholly on the far side of the line: at or beyond
        ' the largest x when xDir > 0, or left of the smallest x when xDir < 0.
        If r.xp Is Nothing Then Exit Sub
        Dim xdir As Double = r.xDir(0)
        If xdir = 0.0# Then Exit Sub
        If r.yDir(0) = 1 Then Exit Sub
        Dim MAXX As Double = Mod_Math.Array_FindMax(r.xp)
        Dim MINX As Double = Mod_Math.Array_FindMin(r.xp)
        If xdir > 0.0# Then
            If sur.x(0) >= MAXX Then Exit Sub
        Else
            If sur.x(1) < MINX Then Exit Sub
        End If
        Dim xLEFTp, xrightp As Double
        xLEFTp = DS.ProjectInfo.Left
        xrightp = DS.ProjectInfo.Right
        Dim DELPHU, DELPHL, delkpbU, delkpbL As New List(Of Double)
        Dim ELmaxstrip As Double = Math.Max(sur.z(0, MyN), sur.z(1, MyN))
        For i = 0 To r.xp.GetUpperBound(0)
            Dim PAY As Double = 0.0#
            Dim X1, x2 As Double
            ' The spreading window runs from the project's left edge to the point when xDir > 0,
            ' or from the point to the right edge when xDir < 0.
            If r.xDir(i) > 0 Then
                X1 = xLEFTp
                x2 = r.xp(i)
            ElseIf r.xDir(i) < 0 Then
                X1 = r.xp(i)
                x2 = xrightp
            End If
            ' Points above the higher strip elevation get no load.
            If r.yp(i) > ELmaxstrip Then Continue For
            Dim OMEGA_DEG As Double = 0.0#
            ' The spread angle defaults to 90 minus stage 0's STRIP_BETA. Option 3 replaces it
            ' with 45 + phi/2 from frj, so phi = 30° gives 60°.
            OMEGA_DEG = 90.0# - DS.Staging(0).S(0).STRIP_BETA
            Select Case OptDistributionApproach
                Case 1
                Case 2
                Case 3
                    OMEGA_DEG = 45 + DEG(r.frj(i)) / 2.0#
                Case 4
                Case 5
            End Select
            Dim OMEGA As Double = RAD(OMEGA_DEG)
            ' Only options 1 to 3 compute PAY. Options 4 and 5 leave it at 0, so nothing is added.
            Select Case OptDistributionApproach
                Case 1
                    PAY = DistributeVerticalSurchageAtXZspecial(sur, MyN, r.xp(i), r.yp(i), OMEGA, X1, x2)
                Case 2, 3
                    PAY = DistributeVerticalSurchageAtXZspecial(sur, MyN, r.xp(i), r.yp(i), OMEGA, X1, x2)
                Case 4
                Case 5
            End Select

            If ST.UseWallFRA Then
                'Wall Friction for Lateral Force Calcs
                DELPHU.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), r.FRi(i)))
            Else
                DELPHU.Add(0.0#)
            End If
            If ST.UseWallFRA Then
                'Wall Friction for Lateral Force Calcs
                DELPHL.Add(Return_ActiveWallFrictionDeltaRAD(DS.MyWall(Windex), r.frj(i)))
            Else
                DELPHL.Add(0.0#)
            End If
            ' The lower coefficient uses the next point's angle, capped at np so the last point
            ' reuses its own.
            Dim nextn = Math.Min(i + 1, r.np)
            delkpbU.Add(Coulomb_Ka(r.FRi(i), r.an(i), 0, DELPHU(DELPHU.Count - 1), True, True))
            delkpbL.Add(Coulomb_Ka(r.frj(i), r.an(nextn), 0, DELPHL(DELPHL.Count - 1), True, True))
            ' The larger of the two coefficients is applied. For example, Ka = 0.33, PAY = 100 and
            ' LF = 1 add 33 to qx.
            Dim DELPN = Math.Max(delkpbU(delkpbU.Count - 1), delkpbL(delkpbL.Count - 1)) * PAY * LF
            r.qx(i, MyN) += DELPN

        Next i

    End Sub
    ''' <summary>
    ''' Picks the stage with the lowest FS_Sliding_MSE among stages that have an active wall, base
    ''' supports and a sliding method above 0, then runs the overload for that stage. If the
    ''' overload solves, it lengthens all base supports step by step until the worst StressCheckGEO
    ''' falls below 1, and returns -1 at that point. Otherwise it returns 0.
    ''' </summary>
    Public Shared Function MSE_OptimizeReinfLength(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef Windex As Integer) As Double
        'PURPOSE: For a MSE system optimize the reinforcement length so that it meets 1.5 sliding factor of safety with connected reinfocements.
        Dim Sindex As Integer = -1
        ' The 10000 start value lets the first qualifying stage set the minimum. The loop includes
        ' GetNumberOfStages itself.
        Dim minFs As Double = 10000
        For s = 0 To DS.GetNumberOfStages()
            'Find loweset SLIDING FACTOR of safety from all the base supports.
            If DS.Staging(Windex).S(s).AnyWallIsActive Then
                Dim IndList_sBase As New List(Of Integer)
                IndList_sBase.Add(8)
                IndList_sBase.Add(9)
                IndList_sBase.Add(10)
                ' Base supports are those listed under codes 8, 9 and 10 on the stage's DR_Side.
                Dim IndSupport_base = DS.ReturnSupportList(Windex, IndList_sBase, s, 1, 1, DS.Staging(Windex).S(s).DR_Side)
                If IndSupport_base.Count > 0 Then
                    If DS.Staging(Windex).S(s).MSE_Sliding_METHOD > 0 Then
                        If DS.Staging(Windex).S(s).FS_Sliding_MSE < minFs Then
                            minFs = DS.Staging(Windex).S(s).FS_Sliding_MSE
                            Sindex = s
                        End If
                    End If

                End If
            End If
        Next
        ' No qualifying stage returns 0.
        If Sindex < 0 Then
            Return 0.0
        End If
        'Find critical base Sindex
        Dim tempUserCode As New General_SoilCode()
        Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
        ' tempUserCode is filled for the critical stage before the overload and the support checks
        ' use it.
        DS.Return_TempUserCode(Sindex, UserCodeIndex, tempUserCode)

        ' A target of 1.5 and a value of 2 are passed to the overload.
        Dim MSE_print_pile_final_FS As Double = 1.5
        Dim MSE_print_pile_max_reinforc_length As Double = 2
        Dim Solved = MSE_OptimizeReinfLength(Sindex, DS, DS.ProjectInfo, DS.Staging(Windex).S(Sindex), Windex, DS.Staging(Windex).S(Sindex).DR_Side, P3, P3.Soils, tempUserCode, DS.Staging(Windex).S(Sindex).Water, DS.Staging(Windex).Wres, UserCodeIndex, False, 0.0, MSE_print_pile_final_FS, MSE_print_pile_max_reinforc_length)
        If Solved Then
            Dim IndList_sBase As New List(Of Integer)
            IndList_sBase.Add(8)
            IndList_sBase.Add(9)
            IndList_sBase.Add(10)
            Dim IndSupport_base = DS.ReturnSupportList(Windex, IndList_sBase, Sindex, 1, 1, DS.Staging(Windex).S(Sindex).DR_Side)
            If IndSupport_base.Count = 0 Then
                Return 0.0
            End If
            Dim maxStress As Double = 0.0
            Dim maxLen As Double = 0.0
            Dim FEMmaxStage = DS.GetNumberOfStages()
            Dim GRID_DIVISION As Integer = 10
            Dim LenStep As Double = 1.0
            Dim CheckText As String
            For Each SPi In IndSupport_base
                ' Each base support's reinforcement elements are rebuilt and rechecked before
                ' StressCheckGEO and Linteresect are read for stage Sindex.
                DS.Supports(SPi).SetSoilReinfElementsAllStages(GRID_DIVISION, LenStep, FEMmaxStage, False)
                UpdateSingleSupportChecks(DS, Nothing, Windex, UserCodeIndex, tempUserCode, -1, DS.UseCustomLineMode, CheckText, vbTab, Nothing, P3, DS.Supports(SPi))
            Next
            maxStress = 0.0
            For Each SPi In IndSupport_base
                maxStress = Math.Max(maxStress, DS.Supports(SPi).StressCheckGEO(Sindex))
                maxLen = Math.Max(maxLen, DS.Supports(SPi).SoilReinfResults(Sindex).Linteresect)
            Next
            ' If the worst stress ratio is already below 1, the method returns -1 without changing
            ' any lengths.
            If maxStress < 1.0 Then
                Return -1.0
            End If

            ' The trial range depends on active wall height, so a zero height returns 0.
            Dim topBaseNetWall = DS.Staging(Windex).S(Sindex).WallTopActive - DS.Staging(Windex).S(Sindex).WallBottomActive
            If topBaseNetWall = 0 Then
                Return 0.0
            End If
            ' The length step is 1 for unit systems up to 1, and 0.5 otherwise.
            Dim DIVlenONhalf As Double = 1
            If DS.ProjectInfo.UnitSystem > 1 Then DIVlenONhalf = 0.5
            Dim LminADD = DS.Supports(IndSupport_base(0)).Lfix + DS.Supports(IndSupport_base(0)).Lfree
            LminADD = Math.Max(LminADD, maxLen)
            ' The first trial length is the largest of the first support's Lfix + Lfree and
            ' maxLen, taken as at least one step, plus one step. For example, 6 and 7 with step 1
            ' give 8.
            LminADD = Math.Max(LminADD, DIVlenONhalf) + DIVlenONhalf
            ' The upper limit is 1.5 times wall height, rounded, and at least 1.5 steps. For
            ' example, a height of 6 gives 9, so lengths 8 and 9 are tried.
            Dim LminAllowed = Math.Round(1.5 * topBaseNetWall, 0)
            LminAllowed = Math.Max(LminAllowed, 1.5 * DIVlenONhalf)
            ' If the starting length already exceeds the limit, the method returns 0.
            If LminADD > LminAllowed Then Return 0.0
            ' The element spacing passed to the rebuild comes from P3's unit system, not DS's.
            If P3.GeneralInfo.UnitSystem > 1 Then LenStep = 0.25
            'find step length to increase support as much as possible... Shorten
            For Li = LminADD To LminAllowed Step DIVlenONhalf
                For Each SPi In IndSupport_base
                    DS.Supports(SPi).Lfix = Li - DS.Supports(SPi).Lfree
                    DS.Supports(SPi).SetSoilReinfElementsAllStages(GRID_DIVISION, LenStep, FEMmaxStage, False)
                    UpdateSingleSupportChecks(DS, Nothing, Windex, UserCodeIndex, tempUserCode, -1, DS.UseCustomLineMode, CheckText, vbTab, Nothing, P3, DS.Supports(SPi))
                Next
                maxStress = 0.0
                For Each SPi In IndSupport_base
                    maxStress = Math.Max(maxStress, DS.Supports(SPi).StressCheckGEO(Sindex))
                Next
                If maxStress < 1.0 Then Return -1.0
            Next
            ' Running through every trial length without success returns 0.
            Return False
        End If
        ' This return is reached only when the overload did not solve, so it yields 0.
        Return Solved
    End Function

End Class
End Module
End Namespace
