' Builds the state of one slice of a sliding mass and sums the forces acting on it.
' SetSliceParameters runs first. It fixes the slice's top and base geometry and adjusts the top
' for any wall the slice spans. It then samples water pressures, vertical stress and soil or rock
' strength at the left and right base corners, and optionally the side strengths.
' CalculateWeightAndAverageParameters turns those corner values into averaged strength, weight and
' water forces, which SetSumFy and SetSumFx combine with support, surcharge, FEQ_X and wave terms
' into rounded sums. SetRadius and CopyTo work on the geometry and copy fields.
Imports System.Dynamic
Imports System.Net.Security
Imports System.Security.Claims
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_HoekBrown
Imports DEEPEX2014.MOD_SlopeDefinition
Imports MathNet.Numerics
Imports MathNet.Numerics.Optimization.LineSearch
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlopeSlice
        'Geometry
        Public Narm As Double 'length of normal for moment calculations
        ''' <summary>
        ''' Set to the chord length sqrt(DX^2 + (ZT1 - ZT2)^2), or to DX when a wall flattens the
        ''' top; CalculateWeightAndAverageParameters multiplies the mean top water pressure by it to
        ''' get UtF.
        ''' </summary>
        Public Lt As Double 'length of slope top

        'wall cross section data
        Public TpTiebacks As Double 'T-Prestress Load with safety factor
        Public nTiebacks As Double 'number of tiebacks intersection

        'soil parameters
        'side 1 left side
        'side 2

        'water data
        'supports
        Public ZeiL As Double
        Public ZeiR As Double
        'equivalent forces from earthquake loading
        Public SFY As Double 'initial failure mass equilibrum in y-direction

        'vertical soil stresses
        Public svtL As Double
        ''' <summary>
        ''' svtL and svtR are the total vertical stresses that SVE returns just inside the left and
        ''' right base corners; they feed the effective stresses sveL/sveR and the slice weight Wn.
        ''' </summary>
        Public svtR As Double
        'variables for wall interaction
        Public WallIndex As Integer
        ''' <summary>
        ''' Set only when the slice spans a non-type-7 wall exactly; true when the higher base
        ''' corner is at or above the wall's active bottom.
        ''' </summary>
        Public WallIntersected As Boolean 'indicates intersection with slope
        'force back calculations
        Public Hi As Double

        'nails
        '--------------------------------------------------------------------------------------------
        Public Sub SetSliceParameters(ByRef DS As DesignSection, ByRef MyB As Boring, ByVal MyN As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef tempEcho As String, ByVal OptionSetCoordinates As Boolean,
                                           ByRef OptionSetLeftSide As Boolean, ByRef OptionSetRightSide As Boolean, ByRef OptionIncludeWaterOnSides As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean,
                                           ByRef SS As SlidingSurface, ByRef Xground() As Double, ByRef Zground() As Double, ByRef OptionExamineZground As Boolean, ByRef OptionSetSideStrengths As Boolean, ByRef DIV_SIDE As Double, ByRef P3 As Project3D_Deep, ByRef UseRu As Boolean, ByRef Ru As Double, ByRef MyHoekBrownMethod As Integer, ByRef SLS As SlopeSearch, Optional ByVal IncludeRTwall As Boolean = True)
            ' A fresh soil that each SoilAt_XYZ call below replaces; the right-side Hoek-Brown
            ' calls reuse whichever soil MyS last holds.
            Dim MyS As New Soil(False)
            '------------------------------- SLICE PARAMETERS ---------------------------------
            'variables named from the point of view of each slide looking up slope. Left side, Right side

            tempEcho = "1: Set elevations"
            ' Reset on every call, so any FEQ_X or FEQ_Y that SetSumFx should see must be assigned
            ' after this method runs.
            FEQ_X = 0
            FEQ_Y = 0
            Dim WaterSideL As Integer
            Dim WaterSideR As Integer
            '------------Set X,Y coordinates for base and top of slice -------------
            If OptionSetCoordinates Then
                '---find elevation of surface from section
                Dim LW As Double
                'First find left side
                Dim IsFixLeft As Boolean = False
                Dim IsFixRight As Boolean = False
                'set boundaries for just inside the finite surface
                LW = Math.Abs(Xs2 - Xs1) / 1000
                ZT1 = Y_SurfaceGeneral(MyN, Xs1 + LW, DS, P3)
                ZT2 = Y_SurfaceGeneral(MyN, Xs2 - LW, DS, P3)
                If OptionExamineZground Then
                    If Not (Xground Is Nothing) Then
                        ' Searches the ground polyline for a vertical step (two vertices with the
                        ' same X) at Xs1, rounded to 4 decimals, and takes the higher of the two
                        ' elevations. The loop starts at 1 so that I - 1 is always valid. DR_Side
                        ' decides whether the first match is found from the start or the end of
                        ' the polyline.
                        If DR_Side <= 0 Then
                            Dim I As Integer
                            For I = 1 To Xground.GetUpperBound(0)
                                If Math.Round(Xground(I), 4) = Math.Round(Xs1, 4) Then
                                    If Xground(I) = Xground(I - 1) Then
                                        ZT1 = Math.Max(Zground(I), Zground(I - 1))
                                        Exit For
                                    End If
                                End If
                            Next I
                        Else
                            Dim I As Integer
                            For I = Xground.GetUpperBound(0) To 1 Step -1
                                If Math.Round(Xground(I), 4) = Math.Round(Xs1, 4) Then
                                    If Xground(I) = Xground(I - 1) Then
                                        ZT1 = Math.Max(Zground(I), Zground(I - 1))
                                        IsFixLeft = True
                                        Exit For
                                    End If
                                End If
                            Next I
                        End If


                        ' The same vertical-step check for the right edge Xs2. It runs only when
                        ' the right side is requested.
                        If OptionSetRightSide Then
                            If DR_Side <= 0 Then
                                Dim I As Integer
                                For I = 1 To Xground.GetUpperBound(0)
                                    If Math.Round(Xground(I), 4) = Math.Round(Xs2, 4) Then
                                        If Xground(I) = Xground(I - 1) Then
                                            ZT2 = Math.Max(Zground(I), Zground(I - 1))
                                            IsFixRight = True
                                            Exit For
                                        End If
                                    End If
                                Next I
                            Else
                                Dim I As Integer
                                For I = Xground.GetUpperBound(0) To 1 Step -1
                                    If Math.Round(Xground(I), 4) = Math.Round(Xs2, 4) Then
                                        If Xground(I) = Xground(I - 1) Then
                                            ZT2 = Math.Max(Zground(I), Zground(I - 1))
                                            Exit For
                                        End If
                                    End If
                                Next I
                            End If


                        End If
                    End If
                End If
                ' DX is the absolute width, so the signs of an and aT come only from Zs1 - Zs2 and
                ' ZT1 - ZT2. Example: Zs1 = 5, Zs2 = 4 and DX = 2 give an = atan(0.5), about 0.464
                ' rad.
                DX = Math.Abs(Xs1 - Xs2)
                an = Math.Atan((Zs1 - Zs2) / DX)
                aT = Math.Atan((ZT1 - ZT2) / DX)
                ' An Integer used as a condition is true for any nonzero value. With DR_Side = 1
                ' the directed angles become -an and -aT. With DR_Side = 0 they equal an and aT.
                If DR_Side Then
                    anDIR = -DR_Side * an
                    aTdir = -DR_Side * aT
                Else
                    anDIR = an
                    aTdir = aT
                End If

                L = Math.Sqrt(DX ^ 2 + (Zs1 - Zs2) ^ 2)
                Lt = Math.Sqrt(DX ^ 2 + (ZT1 - ZT2) ^ 2)
                '--------------- set slice's wall parameters and intersection with tempSlope ------------------

                tempEcho = "2: Set wall slice"

                Dim W As Integer
                ' The loop runs from 0 up to and including the value GetNumberOfWalls returns.
                For W = 0 To DS.GetNumberOfWalls()
                    If DS.Staging(W).MyWall.WallType <> 7 Then
                        ' A slice belongs to a wall only when its edges match the wall's X and X
                        ' plus the section width, both rounded to 3 decimals.
                        If Math.Round(Xs1, 3) = Math.Round(DS.Staging(W).MyWall.X, 3) And Math.Round(Xs2, 3) = Math.Round(DS.Staging(W).MyWall.X + DS.GetWallSection(W, P3).GetSectionWidth, 3) Then
                            If DS.WallIsActive(MyN, W) Then
                                Dim TempWEL As Double
                                'find highest elevation between sides next to the wall.
                                TempWEL = Math.Max(DS.Staging(W).S(MyN).SurfaceL(DS.Staging(W).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(W).S(MyN).SurfaceR(0).Y)
                                TempWEL = Math.Max(TempWEL, DS.Staging(W).S(MyN).WallTopActive)

                                ' The top becomes flat at the highest of the ground beside the
                                ' wall and the active wall top. aT and Lt are reset to match the
                                ' flat top.
                                ZT1 = TempWEL
                                ZT2 = TempWEL
                                aT = 0
                                aTdir = 0
                                Lt = DX
                                WallIndex = W
                                Dim WYbase = DS.Staging(W).S(MyN).WallBottomActive
                                ' Only the higher of the two base corners is compared with the
                                ' active wall bottom.
                                If Math.Max(Zs1, Zs2) >= WYbase Then
                                    WallIntersected = True
                                Else
                                    WallIntersected = False
                                End If
                                ' Only the first matching active wall is used; any later walls,
                                ' including type 7 walls, are not examined for this slice.
                                Exit For
                            End If
                        End If
                    Else
                        If DS.WallIsActive(MyN, W) Then
                            '------------------------------ Get intersection of the retained sides of the wall
                            With DS.Staging(W).RT_Wal
                                ' For a type 7 wall, the top is raised to the highest point where
                                ' the wall's closed outline crosses an edge. This happens only for
                                ' an edge strictly inside the outline's X range.
                                Dim WX1 = Array_FindMin(.x)
                                Dim WX2 = Array_FindMax(.x)
                                Dim ZW, ZW2 As Double()
                                If Xs1 > WX1 And Xs1 < WX2 Then
                                    Inter_ClosedPath_MultiYatX(.x, .y, ZW, Xs1, False)
                                    ZT1 = Math.Max(ZT1, Array_FindMax(ZW))
                                End If
                                If Xs2 > WX1 And Xs2 < WX2 Then
                                    Inter_ClosedPath_MultiYatX(.x, .y, ZW2, Xs2, False)
                                    ZT2 = Math.Max(Array_FindMax(ZW2), ZT2)
                                End If
                                ' This is called for every active type 7 wall, whether or not
                                ' either edge falls inside its outline.
                                Adjust_RTwallIntersection(DS.Staging(W).RT_Wal, P3.Concrete, DS.ProjectInfo)
                            End With
                        End If
                    End If
                Next W
                'compute Center of weight of block Zcw
                Zcw = (ZT1 + ZT2 - Zs1 - Zs2) / 4 + (Zs1 + Zs2) / 2

                'compute average height of slice
                Hi = 0.5 * (ZT1 + ZT2) - 0.5 * (Zs1 + Zs2)
            End If
            ' Uses the signed width, unlike an, and is computed even when coordinates are not
            ' reset; it is passed to SoilAt_XYZ for both corners.
            Dim AngleMat As Double = Math.Atan((Zs2 - Zs1) / (Xs2 - Xs1))
            ' The sign follows DR_Side, but only its absolute value is used below. When DR_Side is
            ' 0 the sample points sit exactly on the slice edges.
            Dim ALITTLE = 0.00001 * DR_Side

            '-------------- set water elevations and pressures, on base and sides, and top for left side -------------------------

            'do the left side
            If OptionSetLeftSide Then
                tempEcho = "3.A: Set water elevations and pressures, on base and sides, and top for left side"
                YWL_EL = Water_EL(MyN, Xs1, DS, WaterSideL, DS.Staging(0).S(MyN))
                'uplift pressure at intersection 1
                If Zs1 < YWL_EL Then
                    ubL = Water_UatXYZ(MyN, DS, Xs1, Zs1, 0, DS.ProjectInfo)
                    If OptionIncludeWaterOnSides Then
                        ULF = Water_LineF(MyN, Xs1, Zs1, Math.Min(YWL_EL, ZT1), 1, DS, DS.ProjectInfo, P3)
                    End If

                    If ZT1 < YWL_EL Then
                        'top slice angles to exclude ....
                        utL = Water_UatXYZ(MyN, DS, Xs1, ZT1, 0, DS.ProjectInfo)
                        Yul = TrapezoidRight_Center(ZT1 - Zs1, utL, ubL)
                    Else
                        utL = 0
                        ' With the top above the water line, the side water resultant is placed
                        ' one third of the way from the base to the water line. Example: Zs1 = 2
                        ' and YWL_EL = 8 give Yul = 4.
                        Yul = (YWL_EL - Zs1) / 3 + Zs1
                    End If
                Else
                    ' For a dry corner the base pressure and side force are zeroed, but utL is
                    ' left as it was.
                    Yul = Zs1
                    ubL = 0
                    ULF = 0
                End If
                tempEcho = "4.A: get soil properties at bottom left side"
                Dim UsesWaste As Boolean = SS.UseSoilMassParameters(Xs1, Zs1)

                Dim YWL_Elev_pvert = YWL_EL

                ' With wave pressures on, a wave-specific water elevation replaces YWL_EL only for
                ' the vertical stress call. The pore pressures above keep the ordinary water line.
                If SLS.UseWavePressuresOnSurface And DS.Staging(0).S(MyN).WaveSettings.DesignMethod > 0 Then
                    YWL_Elev_pvert = DS.FindApplicableWaterElevationForWave(Xs1, MyN, YWL_Elev_pvert, True)
                End If
                tempEcho = "5.A: get vertical stresses at bottom point 1"
                'X, Z, YW
                svtL = SVE(P3.Slabs, MyN, Xs1 + (Math.Abs(ALITTLE)), Zs1, YWL_Elev_pvert, 0, MyB, False, DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)
                ' The pore pressure ratio overrides the water-table pressures. Example: Ru = 0.25
                ' and svtL = 100 give ubL = 25, utL = 0 and sveL = 75.
                If UseRu Then
                    ubL = Ru * svtL
                    utL = 0
                End If

                sveL = svtL + utL - ubL
                'First find id slice is in a wall
                tempEcho = "5.b: get vertical stresses at bottom point 1"
                ' Base strengths are read only when IntersectsRTwall is false or type 7 walls are
                ' excluded; otherwise FR1, c1 and the rock values keep their previous contents.
                If IntersectsRTwall = False Or IncludeRTwall = False Then
                    Dim xxx = Xs1 + System.Math.Abs(ALITTLE)
                    ' The sample point moves inward by |ALITTLE| and shifts vertically by the
                    ' base's slope (tan an), so it stays near the base line and the strength
                    ' belongs to this slice's own soil.
                    Dim zzz = Zs1 - System.Math.Abs(ALITTLE) * Math.Tan(an)

                    MyS = SoilAt_XYZ(MyN, xxx, zzz, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, UsesWaste, P3.Slabs, P3, AngleMat)
                    'and base
                    FR1 = MyS.FR
                    c1 = MyS.c * DS.ProjectInfo.ConvC
                    SoilType1 = MyS.SoilType
                    HB_StrengthModel1 = MyS.RockStrengthModel
                    ' The rock strength Qu is divided by the F_Su factor of the first code entry.
                    ' The Hoek-Brown shear strength below is scaled the same way.
                    Qu1 = MyS.RockQu / (tempUserCode.S(0).F_Su)

                    GSI_1 = MyS.GSI
                    a_hb1 = HoekBrownConverter.Return_ahb(MyS.RockStrengthModel, MyS.GSI)
                    m_hb1 = MyS.m_HB
                    s_hb1 = MyS.s_HB
                    mi1 = MyS.mi
                    dhb1 = MyS.Dhb
                    ' For SoilType 1 with UndrainedAnalysis = 3, the pore pressures are dropped
                    ' after sveL was formed, so the effective stress becomes the total vertical
                    ' stress.
                    If SoilType1 = 1 And DS.Staging(0).S(MyN).UndrainedAnalysis = 3 Then
                        ubL = 0
                        utL = 0
                        sveL = svtL
                    End If
                    ' For SoilType 5 with a strength model of 1 or more, FR1 and c1 are replaced.
                    ' A BishopMinimum search converts with sveL directly. Other searches use S3 =
                    ' sveL * cos|anDIR|. Method 0 derives an equivalent friction and cohesion.
                    ' Method 1 puts all the strength into cohesion with zero friction. Any other
                    ' method value keeps the soil's own FR1 and c1.
                    If SoilType1 = 5 Then 'Rock?
                        If Not HB_StrengthModel1 < 1 Then 'does not apply hoek brown criteria
                            If SLS.Type = SearchType.BishopMinimum Then
                                HoekBrownConverter.SetMohrCoulombForSlopeBishop(FR1, c1, a_hb1, m_hb1, s_hb1, Qu1, sveL, mi1)
                            Else
                                Dim S3 = sveL * Math.Cos(System.Math.Abs(anDIR))
                                Select Case MyHoekBrownMethod
                                    Case 0
                                        HoekBrownConverter.SetMohrCoulombFromS3(FR1, c1, S3, MyS)
                                    Case 1
                                        c1 = HoekBrownConverter.ReturnShearStrength(MyS, S3)
                                        c1 = c1 / (tempUserCode.S(0).F_Su)
                                        FR1 = 0
                                End Select
                            End If
                        End If
                    End If
                End If
            End If
            '-------------- set water elevations and pressures, on base and sides, and top for right side .... get other side properties ------------------------------------------

            'do the right side
            If OptionSetRightSide Or WallIndex >= 0 Then
                tempEcho = "3.B: Set water elevations and pressures, on base and sides, and top for left side"
                YWR_EL = Water_EL(MyN, Xs2, DS, WaterSideR, DS.Staging(0).S(MyN))
                If Zs2 < YWR_EL Then
                    ubR = Water_UatXYZ(MyN, DS, Xs2, Zs2, 0, DS.ProjectInfo)
                    If OptionIncludeWaterOnSides Then
                        URF = Water_LineF(MyN, Xs2, Zs2, Math.Min(YWR_EL, ZT2), 1, DS, DS.ProjectInfo, P3)
                    End If
                    If ZT2 < YWR_EL Then
                        utR = Water_UatXYZ(MyN, DS, Xs2, ZT2, 0, DS.ProjectInfo)
                        Yur = TrapezoidRight_Center(ZT2 - Zs2, utR, ubR)
                    Else
                        utR = 0
                        Yur = (YWR_EL - Zs2) / 3 + Zs2
                    End If
                Else
                    Yur = Zs2
                    ubR = 0
                    URF = 0
                End If
                tempEcho = "4.B: get soil properties at bottom left side"
                Dim UsesWaste As Boolean = SS.UseSoilMassParameters(Xs2, Zs2)
                ' The same guard as on the left side, but here the undrained and rock adjustments
                ' below run outside it. Those adjustments then use whatever SoilType2 and strength
                ' values the slice already holds.
                If IntersectsRTwall = False Or IncludeRTwall = False Then
                    'on base
                    MyS = SoilAt_XYZ(MyN, Xs2 - Math.Abs(ALITTLE), Zs2 + Math.Abs(ALITTLE) * Math.Tan(an), DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, UsesWaste, P3.Slabs, P3, AngleMat)
                    FR2 = MyS.FR
                    c2 = MyS.c * DS.ProjectInfo.ConvC
                    SoilType2 = MyS.SoilType
                    HB_StrengthModel2 = MyS.RockStrengthModel
                    Qu2 = MyS.RockQu / (tempUserCode.S(0).F_Su)
                    GSI_2 = MyS.GSI
                    a_hb2 = HoekBrownConverter.Return_ahb(MyS.RockStrengthModel, MyS.GSI)
                    m_hb2 = MyS.m_HB
                    s_hb2 = MyS.s_HB
                    mi2 = MyS.mi
                    dhb2 = MyS.Dhb
                End If
                tempEcho = "5.B: get vertical stresses at bottom point 1"
                Dim YWR_Elev_pvert = YWR_EL
                If SLS.UseWavePressuresOnSurface Then
                    If DS.Staging(0).S(MyN).WaveSettings.DesignMethod > 0 Then
                        YWR_Elev_pvert = DS.FindApplicableWaterElevationForWave(Xs2, MyN, YWR_Elev_pvert, True)
                    End If
                End If

                ' Unlike the left side, the vertical stress here is taken after the soil
                ' properties.
                svtR = SVE(P3.Slabs, MyN, Xs2 - (Math.Abs(ALITTLE)), Zs2, YWR_Elev_pvert, 0, MyB, False, DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)
                If UseRu Then
                    ubR = Ru * svtR
                    utR = 0
                End If
                sveR = svtR + utR - ubR

                If SoilType2 = 1 And DS.Staging(0).S(MyN).UndrainedAnalysis = 3 Then
                    ubR = 0
                    utR = 0
                    sveR = svtR
                End If

                If SoilType2 = 5 Then 'Rock?
                    If Not HB_StrengthModel2 < 1 Then 'does not apply hoek brown criteria
                        ' S3 is computed before the search-type check but is used only by the
                        ' non-Bishop methods.
                        Dim S3 = sveR * Math.Cos(System.Math.Abs(anDIR))
                        If SLS.Type = SearchType.BishopMinimum Then
                            HoekBrownConverter.SetMohrCoulombForSlopeBishop(FR2, c2, a_hb2, m_hb2, s_hb2, Qu2, sveR, mi2)
                        Else
                            Select Case MyHoekBrownMethod
                                Case 0
                                    HoekBrownConverter.SetMohrCoulombFromS3(FR2, c2, S3, MyS)
                                Case 1
                                    c2 = HoekBrownConverter.ReturnShearStrength(MyS, S3)
                                    c2 = c2 / (tempUserCode.S(0).F_Su)
                                    FR2 = 0
                            End Select
                        End If
                    End If
                End If
            End If

            '-----------------------Set Side Strengths -------------------------------------------------------
            If OptionSetSideStrengths Then
                ' The left call passes True and the right call passes False. Both receive the same
                ' local copy of DIV_SIDE.
                Dim iscompute As Boolean
                Dim DIV_SIDE1 As Double = DIV_SIDE
                If OptionSetLeftSide Then
                    iscompute = True
                    SetSideSoilProperties(iscompute, DIV_SIDE1, SideL_FR, SideL_c, SideL_Z, SideL_SVE, SideL_Ko, DS, MyN, MyB, tempUserCode, MySoils, P3)
                End If
                If OptionSetRightSide Then
                    iscompute = False
                    SetSideSoilProperties(iscompute, DIV_SIDE1, SideR_FR, SideR_c, SideR_Z, SideR_SVE, SideR_Ko, DS, MyN, MyB, tempUserCode, MySoils, P3)
                End If
            End If
        End Sub

        '---------------------------------------------------------------------------------
        Public Sub CalculateWeightAndAverageParameters(ByRef S As SlopeSlice)
            ' Slices formed by split top, middle, bottom

            '---------- Friction coefficients ------------------
            S.FR = 0.5 * (S.FR1 + S.FR2)
            '---------- Cohesion coefficients ------------------
            S.c = 0.5 * (S.c1 + S.c2)
            '-----------Average of the side forces

            '----------------------- NORMAL and tangent FORCES-------------------------
            'computed vertically
            S.Wn = 0.5 * (S.svtL + S.svtR) * S.DX
            S.UbF = 0.5 * (S.ubL + S.ubR) * S.L
            ' adjust for one side above the corresponding watertable
            If S.UbF > 0 Then
                ' When one base corner is above its water line and the base is not level, only the
                ' submerged part of the base carries pressure. It is taken as the other corner's
                ' pressure times L, scaled by the submerged vertical extent over the full drop.
                ' Example: Zs1 = 6, YWL_EL = 4, Zs2 = 2, ubR = 20 and L = 5 give UbF = 0.5 * 20 *
                ' 5 * 2 / 4 = 25. A level base keeps the plain average.
                If S.Zs1 > S.YWL_EL Or S.Zs2 > S.YWR_EL Then
                    If Not S.Zs1 = S.Zs2 Then
                        If S.Zs1 > S.YWL_EL Then
                            S.UbF = 0.5 * S.ubR * S.L * Math.Abs(S.YWL_EL - S.Zs2) / Math.Abs(S.Zs1 - S.Zs2)
                        Else
                            S.UbF = 0.5 * S.ubL * S.L * Math.Abs(S.YWR_EL - S.Zs1) / Math.Abs(S.Zs1 - S.Zs2)
                        End If
                    End If
                End If
            End If

            ' The top water force uses the top chord length Lt, not the base length L.
            S.UtF = 0.5 * (S.utL + S.utR) * S.Lt

        End Sub
        ''' <summary>
        ''' Takes the mean of the distances from the centre to the two base corners. Example: centre
        ''' (0, 0) with corners (3, 4) and (6, 8) gives R = (5 + 10) / 2 = 7.5.
        ''' </summary>
        Public Sub SetRadius(ByRef Xc1 As Double, ByRef Zc1 As Double)
            R = 0.5 * (Math.Sqrt((Xc1 - Xs1) ^ 2 + (Zc1 - Zs1) ^ 2) + Math.Sqrt((Xc1 - Xs2) ^ 2 + (Zc1 - Zs2) ^ 2))
        End Sub
        ''' <summary>
        ''' The vertical sum subtracts the base water force's vertical part and adds the top water
        ''' and wave force's vertical part, both through absolute cosines. It is rounded to 8
        ''' decimal places and stored in SUM_FY.
        ''' </summary>
        Public Sub SetSumFy()
            SUM_FY = Math.Round(FsupY + Wn * (1 - Az) + QsurY - UbF * Math.Abs(Math.Cos(an)) + (UtF + uTwave) * Math.Abs(Math.Cos(aT)), 8)
        End Sub
        ''' <summary>
        ''' The same vertical sum without FsupY or UbF; it is returned, not stored.
        ''' </summary>
        Public Function SumFyNoBottomWaterNoSupports() As Double
            Return Math.Round(Wn * (1 - Az) + QsurY + (UtF + uTwave) * System.Math.Abs(Math.Cos(aT)), 8)
        End Function
        ''' <summary>
        ''' The same as SetSumFy but without the base water force; it is returned, not stored.
        ''' </summary>
        Public Function SumFyNoBottomWater() As Double
            Return Math.Round(FsupY + Wn * (1 - Az) + QsurY + (UtF + uTwave) * System.Math.Abs(Math.Cos(aT)), 8)
        End Function

        ''' <summary>
        ''' The horizontal sum uses a signed sin(aT) for the top water and wave force. It adds the
        ''' left side water force and subtracts the right one, then rounds to 8 decimal places and
        ''' stores the result in SUM_FX.
        ''' </summary>
        Public Sub SetSumFx()
            SUM_FX = Math.Round(FsupX + FEQ_X + QsurX + UbF * SinAn - (UtF + uTwave) * Math.Sin(aT) + ULF - URF, 8)
        End Sub
        ''' <summary>
        ''' Writes the same SUM_FX field as SetSumFx but leaves out FsupX, so whichever of the two
        ''' runs last wins.
        ''' </summary>
        Public Sub SetSumFxNoSupports()
            SUM_FX = Math.Round(FEQ_X + QsurX + UbF * SinAn - (UtF + uTwave) * Math.Sin(aT) + ULF - URF, 8)
        End Sub
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double) 'real coordinates of zero reference point

        End Sub
        ''' <summary>
        ''' Copies the listed fields into an existing slice. Fields not listed, such as Hi, anDIR,
        ''' aTdir, SoilType1/2, GSI, the side strengths and the Hoek-Brown a, mi and D values, keep
        ''' whatever S already holds.
        ''' </summary>
        Public Sub CopyTo(ByRef S As SlopeSlice)
            S.Index = Me.Index
            S.DR_Side = Me.DR_Side
            S.Xs1 = Me.Xs1
            S.Xs2 = Me.Xs2
            S.Zs1 = Me.Zs1
            S.Zs2 = Me.Zs2
            S.an = Me.an
            S.R = Me.R
            S.Narm = Me.Narm
            S.DX = Me.DX
            S.L = Me.L
            S.Lt = Me.Lt
            S.ZT1 = Me.ZT1
            S.ZT2 = Me.ZT2
            S.aT = Me.aT
            S.Wn = Me.Wn
            S.Zcw = Me.Zcw
            S.N = Me.N
            S.UbF = Me.UbF
            S.UtF = Me.UtF
            S.tB = Me.tB
            S.tBtiebacks = Me.tBtiebacks
            S.nTiebacks = Me.nTiebacks
            S.TpTiebacks = Me.TpTiebacks
            S.FR = Me.FR
            S.c = Me.c
            S.FR1 = Me.FR1

            S.Qu1 = Me.Qu1
            S.HB_StrengthModel1 = Me.HB_StrengthModel1
            S.m_hb1 = Me.m_hb1
            S.s_hb1 = Me.s_hb1

            S.c1 = Me.c1
            S.FR2 = Me.FR2
            S.c2 = Me.c2
            S.HB_StrengthModel2 = Me.HB_StrengthModel2
            S.Qu2 = Me.Qu2
            S.m_hb2 = Me.m_hb2
            S.s_hb2 = Me.s_hb2
            S.ULF = Me.ULF
            S.YWL_EL = Me.YWL_EL
            S.YWR_EL = Me.YWR_EL
            S.Yul = Me.Yul
            S.URF = Me.URF
            S.Yur = Me.Yur
            S.QsurY = Me.QsurY
            S.QsurX = Me.QsurX
            S.FsupY = Me.FsupY
            S.FsupX = Me.FsupX
            S.EiL = Me.EiL
            S.EiR = Me.EiR
            S.DELTA_FEx = Me.DELTA_FEx
            S.ZeiL = Me.ZeiL
            S.ZeiR = Me.ZeiR
            S.TL = Me.TL
            S.TR = Me.TR
            S.SFX = Me.SFX
            S.SFY = Me.SFY
            S.MFX = Me.MFX
            S.Ax = Me.Ax
            S.Az = Me.Az
            S.sveL = Me.sveL
            S.sveR = Me.sveR
            S.svtL = Me.svtL
            S.svtR = Me.svtR
            S.ubL = Me.ubL
            S.ubR = Me.ubR
            S.utL = Me.utL
            S.utR = Me.utR
            S.uWaveTL = Me.uWaveTL
            S.uWaveTR = Me.uWaveTR
            S.uTwave = Me.uTwave
            S.FEQ_X = Me.FEQ_X
            S.FEQ_Y = Me.FEQ_Y
            S.WallIndex = Me.WallIndex
            S.WallIntersected = Me.WallIntersected
            S.MP_F_xL = Me.MP_F_xL
            S.MP_F_xR = Me.MP_F_xR
            S.SUM_FY = Me.SUM_FY
            ' Nnails, FrNail and tBnails are read from this slice (Me) like the fields above,
            ' without the explicit prefix.
            S.Nnails = Nnails
            S.FrNail = FrNail
            S.tBnails = tBnails
        End Sub


    End Class
End Module
End Namespace
