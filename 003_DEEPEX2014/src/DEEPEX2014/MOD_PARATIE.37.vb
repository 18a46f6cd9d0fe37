' Computes the horizontal force that soil and water exert along a straight trial failure line by
' cutting the line into slices and summing each slice's horizontal equilibrium. The line runs from
' (X0, Y) to the ground surface above X1. Each point gets its soil strength, vertical stress and
' pore pressures from the module's soil and water helpers, and each segment gets
' trapezoid-averaged loads and strengths. The returned value uses the plain friction angle and
' cohesion. When UseClayRXB is set, two more passes fill RX_cv and RX_pk from the constant-volume
' and peak angles; otherwise both take the returned value.
Option Strict Off
Option Explicit On

Imports DeepEx2014.MOD_DeepCalculator
Imports netDxf
Imports netDxf.Units


Namespace DEEPEX2014
Partial Module MOD_PARATIE
    'Dichiarazioni delle variabili
    '-----------------------------
    Public Function Rx_Active_NEW(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef GWT As MODwater.GroundWaterStageData, _
                                  ByRef DR_Side As Integer, _
                                        ByVal Y As Double, ByVal X0 As Double, ByVal X1 As Double, ByRef MyST As MOD_StageClass.Stage, _
                                  ByRef MySTF As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, ByVal Pwater As Double, _
                                        ByVal DX As Double, ByVal MyD As Double _
                                  , ByRef MyDIR As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, _
                                  ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef DoNotAllowNegative As Boolean, ByRef UseClayRXB As Boolean, _
                                  ByRef RX_cv As Double, ByRef RX_pk As Double, ByRef MyDIRcv As Integer, ByRef MyDIRpk As Integer, ByRef MyWi As MOD_WallTemplate.WallInstance, _
                                   ByRef P3 As MOD_3D_Project.Project3D_Deep _
                          ) As Double
        'Azzero le variabili
        '-------------------
        Dim I, Count, Rx_Max As Integer
        Dim A, Nbar As Integer
        Dim alpha_Muro As Double

        Count = 2
        ' The horizontal span is split into about DX-wide slices, with never fewer than 5. For
        ' example, X0=0, X1=10 and DX=3 give 3.33, which rounds to 3 and is raised to 5.
        ' Math.Round uses banker's rounding, so 2.5 becomes 2.
        Count = Math.Round(Math.Abs(X1 - X0) / DX, 0)
        Count = Math.Max(Count, 5)
        ' DX is recomputed so that exactly Count slices fill the span. It keeps the sign of X1-X0,
        ' so the points step leftward when X1 < X0.
        DX = (X1 - X0) / Count

        Dim bNegative As Boolean
        ' Point arrays hold Count+1 entries (indexes 0..Count). X stores the elevation of each
        ' point and Yterreno its horizontal position.
        Dim X(Count), Ywater(Count), Yterreno(Count), c(Count), c_Clay(Count), FR(Count), FRcv(Count), FRpeak(Count), AreSlab(Count), U(Count), Uwater(Count), SVE(Count) As Double
        Dim dX_i(Count), SVE_Sum_elements(Count), dY_i(Count), dZ_i(Count) As Double
        ' Segment arrays run 0..Nbar, one entry per slice between point A and point A+1.
        Nbar = Count - 1
        Dim SoilC As MODsoils.Soil, SoilCode As Integer
        Dim dUn(Nbar), dUFalda(Nbar), alpha_Soil(Nbar), beta_Soil(Nbar) As Double
        Dim DX_medio As Double
        Dim Pactive(Nbar), dFa_Soil(Nbar), dFa_Falda(Nbar) As Double
        Dim alpha_Soil_cv(Nbar), alpha_Soil_peak(Nbar), WGT_Sum(Nbar) As Double
        Dim dUn_Before(Nbar), Wn(Nbar), PFalda(Nbar), U_Sum(Nbar), dSpinta(Nbar) As Double
        Dim SoilPressure_cv_Sum(Count - 1), dQfalda(Nbar), c_Sum(Count - 1), FR_Sum(Nbar), c_Clay_Sum(Count - 1), FRcv_Sum(Nbar), FRpeak_Sum(Nbar) As Double
        Dim QuotaFalda(Count) As Double
        Dim SVE_additional_total, uw, Fwater, temp_Y_surf_R As Double

        Dim UnitDivider As Double
        Dim Rx_i, fasi, Hi, Rx_cv_i, Rx_MAX_LOC, Rx_pk_i, PL, DY As Double

        ' Cohesion is divided by this value. For MyU of 1 or more it is the inverse of the project
        ' conversion factor; for MyU of 0 or less the default of 1000 is kept.
        UnitDivider = 1000
        Select Case MyU
            Case 1
                UnitDivider = 1 / P3.GeneralInfo.ConvC
            Case Is >= 2
                UnitDivider = 1 / P3.GeneralInfo.ConvC
        End Select

        'inserisco i dati relativamente all'ultimo punto
        X(Count) = Y_Surface(MyN, X1, MyST, MyWi, P3)
        ' The end point lies on the ground surface at X1, so the failure line always ends at
        ' ground level.
        Yterreno(Count) = X1

        ' The soil is sampled 0.1 below the surface point, so the end point reads the layer
        ' beneath the ground rather than the boundary itself.
        SoilC = ModMain.SoilAt_XYZ(MyN, Yterreno(Count), X(Count) - 0.1, MyST, MyB, MyWi, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
        c(Count) = SoilC.c / UnitDivider
        ' c_Clay is zero in both branches. As a result, the clay passes further down carry no
        ' cohesion term.
        If SoilC.SoilType = 1 Then
            c_Clay(Count) = 0
        Else
            c_Clay(Count) = 0
        End If
        ' Friction angles are converted to radians because every later use goes through Math.Tan.
        FR(Count) = SoilC.FR * Math.PI / 180
        ' Only soils of type 1 carry separate constant-volume and peak angles. Every other soil
        ' reuses FR, so its three passes give identical results.
        If SoilC.SoilType = 1 Then
            FRcv(Count) = SoilC.FRcv * Math.PI / 180
            FRpeak(Count) = SoilC.FRpeak * Math.PI / 180
        Else
            FRcv(Count) = FR(Count)
            FRpeak(Count) = FR(Count)
        End If
        AreSlab(Count) = 0
        If SoilC.SoilType = 1 Then
            AreSlab(Count) = -1
        End If

        QuotaFalda(Count) = Water_EL(MyN, GWT, Yterreno(Count), MyW.RES.x, DS.Staging(0).S(MyN))
        SVE(Count) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, Yterreno(Count), X(Count), QuotaFalda(Count), 0, MyST, MyB, MyWi, False, MyU, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)

        ' temp_Y_surf_R clamps horizontal positions to the end of the surface profile: the last
        ' right-side point when moving right, the first left-side point when moving left. It is
        ' set only here and is reused for every later point.
        If X1 >= X0 Then
            temp_Y_surf_R = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            U(Count) = MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Min(Yterreno(Count), temp_Y_surf_R), X(Count), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        Else
            temp_Y_surf_R = MyST.SurfaceL(0).x
            U(Count) = Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Max(Yterreno(Count), temp_Y_surf_R), X(Count), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        End If

        ' Ywater is the ground elevation above each point. Uwater is the water pressure at that
        ' elevation, floored at zero so that suction adds no load.
        Ywater(Count) = Y_Surface(MyN, Yterreno(Count), MyST, MyWi, P3)
        If X1 >= X0 Then
            Uwater(Count) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Min(temp_Y_surf_R, Yterreno(Count)), Ywater(Count), 0, MyU, DS.ProjectInfo, DS, MyW, P3))
        Else
            Uwater(Count) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Max(temp_Y_surf_R, Yterreno(Count)), Ywater(Count), 0, MyU, DS.ProjectInfo, DS, MyW, P3))
        End If
        'inserisco i dati relativamente al primo punto, che deve essere a p.c.
        '-----------------------------------------------------------------
        X(0) = Y
        ' The start point is the caller's (X0, Y). It is not forced onto the surface, and its
        ' horizontal position is not clamped to the surface profile.
        Yterreno(0) = X0
        SoilC = ModMain.SoilAt_XYZ(MyN, Yterreno(0), X(0), MyST, MyB, MyWi, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
        c(0) = SoilC.c / UnitDivider
        If SoilC.SoilType = 1 Then
            c_Clay(0) = 0
        Else
            c_Clay(0) = 0
        End If
        FR(0) = SoilC.FR * Math.PI / 180
        If SoilC.SoilType = 1 Then
            FRcv(0) = SoilC.FRcv * Math.PI / 180
            FRpeak(0) = SoilC.FRpeak * Math.PI / 180
        Else
            FRcv(0) = FR(0)
            FRpeak(0) = FR(0)
        End If
        AreSlab(Count) = 0
        If SoilC.SoilType = 1 Then
            AreSlab(Count) = -1
        End If

        QuotaFalda(0) = Water_EL(MyN, GWT, Yterreno(0), MyW.RES.x, DS.Staging(0).S(MyN))
        SVE(0) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, Yterreno(0), X(0), QuotaFalda(0), 0, MyST, MyB, MyWi, False, MyU, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)
        U(0) = Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Yterreno(0), X(0), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        'calcolo la pendenza della linea di rottura
        '------------------------------------------
        alpha_Muro = (X(Count) - X(0)) / (Yterreno(Count) - Yterreno(0))

        'Calcolo i parametri per la spinta iniziale
        '------------------------------------------
        Ywater(0) = Y_Surface(MyN, Yterreno(0), MyST, MyWi, P3)
        Uwater(0) = Math.Max(0, MODwater.Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Yterreno(0), Ywater(0), 0, MyU, DS.ProjectInfo, DS, MyW, P3))

        'Calcolo i sovraccarichi idraulici (sotto falda)
        '-----------------------------------------------
        dUn_Before(0) = Water_LineF(MyN, GWT, MyWi, MyST, Yterreno(0), X(0), Yterreno(0), Ywater(0), 1.0#, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)

        'calcolo tutti i punti intermedi
        Dim CambiataPendenza, is_After_modification As Boolean

        ' Interior points lie on the straight line between the two end points. The slope
        ' alpha_Muro (elevation change per unit horizontal distance) is applied to each point's
        ' horizontal offset.
        For I = 1 To Count - 1
            A = I - 1
            Yterreno(I) = Yterreno(0) + DX * I
            ' For example, Y=-5, a surface at 0 above X1, X0=0 and X1=10 give alpha_Muro=0.5. With
            ' DX=2, point 1 sits at horizontal 2 and elevation -4.
            X(I) = X(0) + (Yterreno(I) - Yterreno(0)) * alpha_Muro
            QuotaFalda(I) = Water_EL(MyN, GWT, Yterreno(I), MyW.RES.x, DS.Staging(0).S(MyN))

            SoilC = ModMain.SoilAt_XYZ(MyN, Yterreno(I), X(I), MyST, MyB, MyWi, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
            c(I) = SoilC.c / UnitDivider
            If SoilC.SoilType = 1 Then
                c_Clay(I) = 0
                bNegative = True
            Else
                c_Clay(I) = 0
            End If
            FR(I) = SoilC.FR * Math.PI / 180
            If SoilC.SoilType = 1 Then
                FRcv(I) = SoilC.FRcv * Math.PI / 180
                FRpeak(I) = SoilC.FRpeak * Math.PI / 180
            Else
                FRcv(I) = FR(I)
                FRpeak(I) = FR(I)
            End If
            AreSlab(I) = 0
            If SoilC.SoilType = 1 Then
                AreSlab(I) = -1
            End If

            SVE(I) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, Yterreno(I), X(I), QuotaFalda(I), 0, MyST, MyB, MyWi, False, MyU, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)
            'Calcolo U(I)
            If X1 >= X0 Then
                U(I) = Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Min(Yterreno(I), temp_Y_surf_R), X(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
            Else
                U(I) = Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Max(Yterreno(I), temp_Y_surf_R), X(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
            End If

            ' Interior points read the surface with the extra False argument, and their surface
            ' water pressure comes from Water_U rather than Water_UatXYZ as at the two end points.
            Ywater(I) = Y_Surface(MyN, Yterreno(I), MyST, MyWi, P3, False)
            If X1 >= X0 Then
                Uwater(I) = Math.Max(0, Water_U(MyN, GWT, Math.Min(Yterreno(I), temp_Y_surf_R), Ywater(I), MyW.RES.x, MyU, DS.ProjectInfo, DS))
            Else
                Uwater(I) = Math.Max(0, Water_U(MyN, GWT, Math.Max(Yterreno(I), temp_Y_surf_R), Ywater(I), MyW.RES.x, MyU, DS.ProjectInfo, DS))
            End If

            ' dUn is the length of the slice base along the failure line, and dUFalda is the
            ' length of the ground surface above the slice. alpha_Soil and beta_Soil are the
            ' inclinations of those two segments, measured from the horizontal step DX_medio.
            dUn(A) = Math.Sqrt((Yterreno(I) - Yterreno(A)) ^ 2 + (X(I) - X(A)) ^ 2)
            dUFalda(A) = Math.Sqrt((Yterreno(I) - Yterreno(A)) ^ 2 + (Ywater(I) - Ywater(A)) ^ 2)
            DX_medio = Yterreno(I) - Yterreno(A)
            alpha_Soil(A) = Math.Atan((X(I) - X(A)) / DX_medio)
            beta_Soil(A) = Math.Atan((Ywater(I) - Ywater(A)) / DX_medio)

            'Calcolo i sovraccarichi idraulici (sotto falda)
            '-----------------------------------------------
            If X1 >= X0 Then
                dUn_Before(I) = Water_LineF(MyN, GWT, MyWi, MyST, Math.Min(Yterreno(I), temp_Y_surf_R), X(I), Math.Min(Yterreno(I), temp_Y_surf_R), Ywater(I), 1.0#, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
            Else
                dUn_Before(I) = Water_LineF(MyN, GWT, MyWi, MyST, Math.Max(Yterreno(I), temp_Y_surf_R), X(I), Math.Max(Yterreno(I), temp_Y_surf_R), Ywater(I), 1.0#, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
            End If
            Wn(A) = dUn_Before(I)
            ' Surface water force on the slice is the trapezoid of the two end pressures times the
            ' surface length. The same rule gives U_Sum, the pore water force on the slice base.
            PFalda(A) = (Uwater(I) + Uwater(A)) * dUFalda(A) / 2
            Fwater = Fwater + PFalda(A)
            U_Sum(A) = (U(I) + U(A)) * dUn(A) / 2
            uw = uw + U_Sum(A)
            ' Vertical load on the slice is the trapezoid of SVE over the horizontal width. For
            ' example, SVE values of 20 and 30 over a width of 2 give 50. The Uwater terms are
            ' multiplied by zero and add nothing.
            dSpinta(A) = (SVE(I) + SVE(A) - 0 * Uwater(I) - 0 * Uwater(A)) * Math.Abs(Yterreno(I) - Yterreno(A)) / 2
            SVE_additional_total = SVE_additional_total + dSpinta(A)
            ' Strength parameters of the slice are the plain averages of the values at its two end
            ' points.
            FR_Sum(A) = (FR(I) + FR(A)) / 2
            c_Sum(A) = (c(I) + c(A)) / 2
            FRcv_Sum(A) = (FRcv(I) + FRcv(A)) / 2
            FRpeak_Sum(A) = (FRpeak(I) + FRpeak(A)) / 2
            c_Clay_Sum(A) = (c_Clay(I) + c_Clay(A)) / 2
        Next I

        'assegno l'ultimo punto
        '----------------------
        I = Count
        ' The last slice is closed here with the same rules as the loop. U(Count) is recomputed
        ' with the same clamped position used earlier.
        A = I - 1

        dUn(A) = Math.Sqrt((Yterreno(I) - Yterreno(A)) ^ 2 + (X(I) - X(A)) ^ 2)
        dUFalda(A) = Math.Sqrt((Yterreno(I) - Yterreno(A)) ^ 2 + (Ywater(I) - Ywater(A)) ^ 2)

        'Calcolo i sovraccarichi idraulici (sotto falda)
        '-----------------------------------------------
        If X1 >= X0 Then
            dUn_Before(A) = Water_LineF(MyN, GWT, MyWi, MyST, Math.Min(Yterreno(A), temp_Y_surf_R), X(A), Math.Min(Yterreno(A), temp_Y_surf_R), Ywater(A), 1.0#, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
        Else
            dUn_Before(A) = Water_LineF(MyN, GWT, MyWi, MyST, Math.Max(Yterreno(A), temp_Y_surf_R), X(A), Math.Max(Yterreno(A), temp_Y_surf_R), Ywater(A), 1.0#, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
        End If

        ' The last segment's Wn is set to zero instead of taking a hydraulic line value.
        Wn(A) = 0
        If X1 >= X0 Then
            U(I) = Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Min(Yterreno(I), temp_Y_surf_R), X(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        Else
            U(I) = Water_UatXYZ(MyN, GWT, MyWi, MyST, MySTF, Math.Max(Yterreno(I), temp_Y_surf_R), X(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        End If
        QuotaFalda(I) = Water_EL(MyN, GWT, Yterreno(I), MyWi.X, DS.Staging(0).S(MyN))
        PFalda(A) = (Uwater(I) + Uwater(A)) * dUFalda(A) / 2
        Fwater = Fwater + PFalda(A)
        U_Sum(A) = (U(I) + U(A)) * dUn(A) / 2
        uw = uw + U_Sum(A)
        DX_medio = Yterreno(I) - Yterreno(A)
        alpha_Soil(A) = Math.Atan((X(I) - X(A)) / DX_medio)
        beta_Soil(A) = Math.Atan((Ywater(I) - Ywater(A)) / DX_medio)
        dSpinta(A) = (SVE(I) + SVE(A) - 0 * Uwater(I) - 0 * Uwater(A)) * Math.Abs(Yterreno(I) - Yterreno(A)) / 2
        SVE_additional_total = SVE_additional_total + dSpinta(A)
        FR_Sum(A) = (FR(I) + FR(A)) / 2
        c_Sum(A) = (c(I) + c(A)) / 2
        FRcv_Sum(A) = (FRcv(I) + FRcv(A)) / 2
        FRpeak_Sum(A) = (FRpeak(I) + FRpeak(A)) / 2
        c_Clay_Sum(A) = (c_Clay(I) + c_Clay(A)) / 2

        ' Inclinations are made positive, so slices along a line running left and one running
        ' right are treated alike by the sin and cos terms below.
        For I = 0 To Count - 1
            alpha_Soil(I) = Math.Abs(alpha_Soil(I))
        Next I

        ' The ByRef counters are reset here because they only count upward in the passes below.
        Rx_Max = 1
        MyDIR = 0
        MyDIRcv = 0
        MyDIRpk = 0
        DY = 0
        ' PL scales the cohesion term in the vertical balance and is fixed at 1.
        PL = 1
        Rx_MAX_LOC = 0

        Dim Rx_cv_MAX_LOC, Rx_pk_MAX_LOC As Double

        ' The first pass in each branch is the same, so the returned value does not depend on
        ' UseClayRXB.
        If UseClayRXB = False Then
            For I = 0 To Count - 1
                ' Vertical balance of the slice: load plus surface water, minus the vertical part
                ' of base water force, minus the vertical part of cohesion.
                Rx_i = SVE_Sum_elements(I) + dQfalda(I) + dSpinta(I) - U_Sum(I) * Math.Cos(alpha_Soil(I)) + PFalda(I) * Math.Abs(Math.Cos(beta_Soil(I))) - PL * c_Sum(I) * dUn(I) * Math.Sin(alpha_Soil(I))
                ' The base normal force N comes from W' = N·cosα + (N·tanφ + c·L)·sinα, solved for
                ' N once the cohesion part has been moved into Rx_i. Slices with N > 0 are counted
                ' in MyDIR.
                Pactive(I) = Rx_i / (Math.Cos(alpha_Soil(I)) + Math.Tan(FR_Sum(I)) * Math.Sin(alpha_Soil(I)))
                If Pactive(I) > 0 Then
                    MyDIR = MyDIR + 1
                End If
                ' dFa_Soil is the full Mohr-Coulomb shear resistance of the base: N·tanφ + c·L.
                dFa_Soil(I) = Pactive(I) * Math.Tan(FR_Sum(I)) + c_Sum(I) * dUn(I)
                ' The horizontal force is N·sinα − T·cosα. For example, with α=φ=30° and c=0,
                ' Rx_i=100 gives N≈86.6 and T=50, so the force is 43.3−43.3=0. A base steeper than
                ' φ pushes positive.
                Rx_cv_i = Pactive(I) * Math.Sin(alpha_Soil(I)) - dFa_Soil(I) * Math.Cos(alpha_Soil(I))
                ' When the flag is set, a slice whose resistance outweighs its push adds zero
                ' instead of reducing the total.
                If DoNotAllowNegative Then
                    Rx_cv_i = Math.Max(Rx_cv_i, 0)
                End If
                Rx_MAX_LOC = Rx_MAX_LOC + Rx_cv_i
            Next
            ' Without the clay option, the constant-volume and peak outputs simply copy the main
            ' result.
            RX_cv = Rx_MAX_LOC
            RX_pk = Rx_MAX_LOC
        Else
            For I = 0 To Count - 1
                Rx_i = SVE_Sum_elements(I) + dQfalda(I) + dSpinta(I) - U_Sum(I) * Math.Cos(alpha_Soil(I)) + PFalda(I) * Math.Abs(Math.Cos(beta_Soil(I))) - PL * c_Sum(I) * dUn(I) * Math.Sin(alpha_Soil(I))
                Pactive(I) = Rx_i / (Math.Cos(alpha_Soil(I)) + Math.Tan(FR_Sum(I)) * Math.Sin(alpha_Soil(I)))
                If Pactive(I) > 0 Then
                    MyDIR = MyDIR + 1
                End If
                dFa_Soil(I) = Pactive(I) * Math.Tan(FR_Sum(I)) + c_Sum(I) * dUn(I)
                Rx_cv_i = Pactive(I) * Math.Sin(alpha_Soil(I)) - dFa_Soil(I) * Math.Cos(alpha_Soil(I))
                If DoNotAllowNegative Then
                    Rx_cv_i = Math.Max(Rx_cv_i, 0)
                End If
                Rx_MAX_LOC = Rx_MAX_LOC + Rx_cv_i
            Next
            For I = 0 To Count - 1
                ' The constant-volume pass swaps in FRcv and the c_Clay cohesion. It counts
                ' positive normal forces in MyDIRcv.
                Rx_i = SVE_Sum_elements(I) + dQfalda(I) + dSpinta(I) - U_Sum(I) * Math.Cos(alpha_Soil(I)) + PFalda(I) * Math.Abs(Math.Cos(beta_Soil(I))) - PL * c_Clay_Sum(I) * dUn(I) * Math.Sin(alpha_Soil(I))
                Pactive(I) = Rx_i / (Math.Cos(alpha_Soil(I)) + Math.Tan(FRcv_Sum(I)) * Math.Sin(alpha_Soil(I)))
                If Pactive(I) > 0 Then
                    MyDIRcv = MyDIRcv + 1
                End If
                dFa_Soil(I) = Pactive(I) * Math.Tan(FRcv_Sum(I)) + c_Clay_Sum(I) * dUn(I)
                Rx_cv_i = Pactive(I) * Math.Sin(alpha_Soil(I)) - dFa_Soil(I) * Math.Cos(alpha_Soil(I))
                If DoNotAllowNegative Then
                    Rx_cv_i = Math.Max(Rx_cv_i, 0)
                End If
                Rx_cv_MAX_LOC = Rx_cv_MAX_LOC + Rx_cv_i
            Next
            For I = 0 To Count - 1
                ' The peak pass repeats the same balance with FRpeak and counts into MyDIRpk. Its
                ' loop variable reuses Rx_cv_i but accumulates into Rx_pk_MAX_LOC.
                Rx_i = SVE_Sum_elements(I) + dQfalda(I) + dSpinta(I) - U_Sum(I) * Math.Cos(alpha_Soil(I)) + PFalda(I) * Math.Abs(Math.Cos(beta_Soil(I))) - PL * c_Clay_Sum(I) * dUn(I) * Math.Sin(alpha_Soil(I))
                Pactive(I) = Rx_i / (Math.Cos(alpha_Soil(I)) + Math.Tan(FRpeak_Sum(I)) * Math.Sin(alpha_Soil(I)))
                If Pactive(I) > 0 Then
                    MyDIRpk = MyDIRpk + 1
                End If
                dFa_Soil(I) = Pactive(I) * Math.Tan(FRpeak_Sum(I)) + c_Clay_Sum(I) * dUn(I)
                Rx_cv_i = Pactive(I) * Math.Sin(alpha_Soil(I)) - dFa_Soil(I) * Math.Cos(alpha_Soil(I))
                If DoNotAllowNegative Then
                    Rx_cv_i = Math.Max(Rx_cv_i, 0)
                End If
                Rx_pk_MAX_LOC = Rx_pk_MAX_LOC + Rx_cv_i
            Next
            RX_cv = Rx_cv_MAX_LOC
            RX_pk = Rx_pk_MAX_LOC

        End If
        ' The return value is always the sum from the plain FR and c pass. The cv and peak totals
        ' leave only through RX_cv and RX_pk.
        Return Rx_MAX_LOC
    End Function
End Module
End Namespace
