Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the summed passive resistance along the straight line from the PLF point (X0, Y) to
    ''' PT, never below 0. MyDIR reports the outcome: 2 for zero DX, -1 for an invalid slip surface,
    ''' otherwise the positive/negative slice count.
    ''' </summary>
    Public Function Rx_Pass_PT(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef GWT As MODwater.GroundWaterStageData, ByRef R_Side As Integer, ByVal Y As Double, ByVal X0 As Double, ByVal PT As ModMain.Dpoint, ByRef MyST As MOD_StageClass.Stage, ByRef MySTF As MOD_StageClass.Stage, ByRef MyB As MOD_BoringClass.Boring, ByVal Pwater As Double, ByVal DX As Double, ByVal MyD As Double, ByRef MyDIR As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        'This function calculates the passive resistance acting on the front side of a wall.  The passive resistance acts up to the point PT, defined as Dpoint with X, Y and Z values.

        'X0, Y is the PLF point
        'myN is the stage number
        'DX is the slice width
        'MyD is unused

        Dim N_Slices As Integer 'Number of slices for integration
        Dim I As Integer      'generic index
        Dim AA As Double, BB As Double 'temporary variables
        Dim LineSlope As Double 'slope of the line between the PLF point and PT
        Dim X() As Double   'array of x values representing slice nodes (n_slice+1)
        Dim Y_Slice() As Double   'array of y values along the line (n_slice + 1)
        Dim YS() As Double 'soil surface elevations (calc for each X)
        Dim U_center() As Double   'pore pressures along the line (n_slice+1)
        Dim U_surface() As Double 'array of pore pressures (n_slice+1)
        Dim Ub() As Double 'pore pressures at the soil surface (n_slice+1)
        Dim MySoilAT() As MODsoils.Soil  'array of soils at each point  (n_slice+1)
        Dim FR() As Double      'array of friction angles at each point  (n_slice+1)
        Dim c() As Double       'array of cohesions at each point (n_slice + 1)
        Dim ANArr() As Boolean  'true if the point is in rock handled with the Hoek-Brown model
        Dim CHPHI() As Double   'water elevations at each point (n_slice + 1)
        Dim W() As Double
        Dim BW() As Double
        Dim LENGTH() As Double 'length
        Dim DeltaYS() As Double
        Dim Theta2() As Double, Theta_s() As Double
        Dim AVE_P() As Double, PW() As Double
        Dim HydroHead() As Double, Hhatarr() As Double
        Dim U1() As Double, U2() As Double
        Dim Wu_RES_Side() As Double
        Dim TC() As Double, TFR() As Double
        Dim D_Slope As Double
        Dim XHold As Double
        Dim HDIPANG As Double
        Dim I_vert_seis_factor As Double
        Dim Units As Integer
        Dim DconStr_to_iter As Double
        Dim UseStressConsTypeStr As Double
        Dim Dconst_par As Double
        Dim HasRockF As Boolean
        Dim A1 As Double
        Dim AA1 As Double
        Dim SLIPVRESISTW As Double
        Dim KCounter As Integer, counter2 As Integer
        Dim BBB As Double

        ' A zero slice width would divide by zero below. It returns 0 with MyDIR = 2 to mark this
        ' case.
        If DX = 0 Then
            DX = 0.1
            Rx_Pass_PT = 0
            MyDIR = 2
            Exit Function
        End If
        ' With seismic loading, slice weights are scaled by 1/(1 + ay), e.g. ay = 0.1 gives 0.909.
        ' The horizontal factor is kept only when ax and R_Side have the same sign, e.g. ax = 0.2
        ' with R_Side = -1 gives 0.
        If MyST.EQ_Use Then
            DconStr_to_iter = 1 / (1 + MyST.EQ_ay)
            UseStressConsTypeStr = Math.Max(MyST.EQ_ax * R_Side, 0)
        Else
            DconStr_to_iter = 1
            UseStressConsTypeStr = 0
        End If

        'divide the space between the horizontal location of the toe of the wall and passive pressure line
        'by the slice width to get the number of slices
        N_Slices = CInt(Math.Round(Math.Abs(PT.X - X0) / DX, 0))
        ' At least 5 slices are used, and DX is recomputed so the slices span exactly from X0 to
        ' PT.X. For a span of 2.3 and DX 0.5, round(4.6) = 5 slices of 0.46. DX is negative when
        ' PT.X < X0, so nodes step leftward.
        N_Slices = Math.Max(N_Slices, 5)
        're-dim arrays by redefining n_slices based on the total length and slice width
        DX = (PT.X - X0) / N_Slices

        ' Node arrays hold N_Slices + 1 entries; per-slice arrays hold N_Slices entries, indexed 0
        ' to N_Slices - 1.
        ReDim X(N_Slices), Y_Slice(N_Slices), YS(N_Slices), c(N_Slices), FR(N_Slices), U_surface(N_Slices),
            Ub(N_Slices), U_center(N_Slices), W(N_Slices), MySoilAT(N_Slices), ANArr(N_Slices),
            LENGTH(N_Slices - 1), DeltaYS(N_Slices - 1), Theta2(N_Slices - 1), Theta_s(N_Slices - 1),
            AVE_P(N_Slices - 1), PW(N_Slices - 1), HydroHead(N_Slices - 1), Hhatarr(N_Slices - 1),
            U2(N_Slices - 1), U1(N_Slices - 1), Wu_RES_Side(N_Slices - 1), BW(N_Slices - 1),
            TC(N_Slices - 1), TFR(N_Slices - 1), CHPHI(N_Slices)

        ' Dividing by 1/ConvC multiplies cohesion by ConvC.
        I_vert_seis_factor = 1 / DS.ProjectInfo.ConvC
        Units = DS.ProjectInfo.UnitSystem

        Y_Slice(N_Slices) = PT.Y
        X(N_Slices) = PT.X
        HDIPANG = Math.Atan((Y - Y_Slice(N_Slices)) / (X0 - X(N_Slices)))

        'get the soil at the end point
        MySoilAT(N_Slices) = SoilAt_XYZ(MyN, X(N_Slices), Y_Slice(N_Slices) - 0.1, MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, HDIPANG)

        c(N_Slices) = MySoilAT(N_Slices).c / I_vert_seis_factor     'cohesion
        FR(N_Slices) = MySoilAT(N_Slices).FR * Math.PI / 180   'friction angle (radians)

        CHPHI(N_Slices) = Water_EL(MyN, GWT, X(N_Slices), MyW.RES.x, DS.Staging(0).S(MyN))
        U_center(N_Slices) = SVE(P3.Slabs, MyN, X(N_Slices), Y_Slice(N_Slices), CHPHI(N_Slices), 0, MyST, MyB, MyWinst, False, Units, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
        ' XHold is the outer end of the surface profile on the side toward PT. Water lookups clamp
        ' x to it so they never go past the defined surface.
        If PT.X >= X0 Then
            XHold = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            U_surface(N_Slices) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(X(N_Slices), XHold), Y_Slice(N_Slices), 0, Units, DS.ProjectInfo, DS, MyW, P3)
        Else
            XHold = MyST.SurfaceL(0).X
            U_surface(N_Slices) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(X(N_Slices), XHold), Y_Slice(N_Slices), 0, Units, DS.ProjectInfo, DS, MyW, P3)
        End If
        'assign the soil surface elevation
        YS(N_Slices) = Y_Surface(MyN, X(N_Slices), MyST, MyWinst, P3, False)

        If PT.X >= X0 Then
            Ub(N_Slices) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(X(N_Slices), XHold), YS(N_Slices), 0, Units, DS.ProjectInfo, DS, MyW, P3))
        Else
            Ub(N_Slices) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(X(N_Slices), XHold), YS(N_Slices), 0, Units, DS.ProjectInfo, DS, MyW, P3))
        End If

        ' For rock with a strength model, friction and cohesion come from Hoek-Brown using
        ' U_center - U_surface as the confining value. The slice loop below iterates them again.
        If MySoilAT(N_Slices).SoilType = 5 Then   'calculate the equivalent HB friction angle based on the confining pressure
            If MySoilAT(N_Slices).RockStrengthModel > 0 Then
                HasRockF = True
                ANArr(N_Slices) = True
                MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoilAT(N_Slices), U_center(N_Slices) - U_surface(N_Slices), tempUserCode.S(0).F_Su, FR(N_Slices), c(N_Slices))
            End If
        End If

        'Now do the slice at the PLF point
        Y_Slice(0) = Y
        X(0) = X0

        MySoilAT(0) = SoilAt_XYZ(MyN, X(0), Y_Slice(0), MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, HDIPANG)
        c(0) = MySoilAT(0).c / I_vert_seis_factor        'cohesion
        FR(0) = MySoilAT(0).FR * Math.PI / 180  'friction angle (radians)

        CHPHI(0) = Water_EL(MyN, GWT, X(0), MyW.RES.x, DS.Staging(0).S(MyN))

        'surcharge is zero in this case
        U_center(0) = SVE(P3.Slabs, MyN, X(0), Y_Slice(0), CHPHI(0), 0, MyST, MyB, MyWinst, False, Units, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
        U_surface(0) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, X(0), Y_Slice(0), 0, Units, DS.ProjectInfo, DS, MyW, P3)

        'determine the slope of the line between the two nodes
        LineSlope = (Y_Slice(N_Slices) - Y_Slice(0)) / (X(N_Slices) - X(0))
        YS(0) = Y_Surface(MyN, X(0), MyST, MyWinst, P3, False)
        Ub(0) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, X(0), YS(0), 0, Units, DS.ProjectInfo, DS, MyW, P3))

        HydroHead(0) = Water_LineF(MyN, GWT, MyWinst, MyST, X(0), Y_Slice(0), X(0), YS(0), 1, Units, DS.ProjectInfo, DS, MyW, P3, MySTF)

        If MySoilAT(0).SoilType = 5 Then   'calculate the equivalent HB friction angle based on the confining pressure
            If MySoilAT(0).RockStrengthModel > 0 Then
                HasRockF = True
                ANArr(0) = True
                MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoilAT(0), U_center(0) - U_surface(0), tempUserCode.S(0).F_Su, FR(0), c(0))
            End If
        End If

        ' Interior nodes 1 to N_Slices - 1 are filled here, and each pass completes slice I - 1.
        ' Node N_Slices was set above, so the last slice is finished after the loop.
        For I = 1 To N_Slices - 1
            'subdivide into a series of slices
            X(I) = X(0) + DX * I
            Y_Slice(I) = Y_Slice(0) + (X(I) - X(0)) * LineSlope

            CHPHI(I) = Water_EL(MyN, GWT, X(I), MyW.RES.x, DS.Staging(0).S(MyN))

            'get the soil at the slice point
            MySoilAT(I) = SoilAt_XYZ(MyN, X(I), Y_Slice(I), MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, HDIPANG)

            c(I) = MySoilAT(I).c / I_vert_seis_factor          'cohesion
            FR(I) = MySoilAT(I).FR * Math.PI / 180     'friction angle (radians)

            U_center(I) = SVE(P3.Slabs, MyN, X(I), Y_Slice(I), CHPHI(I), 0, MyST, MyB, MyWinst, False, Units, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
            If PT.X >= X0 Then
                U_surface(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(X(I), XHold), Y_Slice(I), 0, Units, DS.ProjectInfo, DS, MyW, P3)
            Else
                U_surface(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(X(I), XHold), Y_Slice(I), 0, Units, DS.ProjectInfo, DS, MyW, P3)
            End If

            If MySoilAT(I).SoilType = 5 Then   'calculate the equivalent HB friction angle based on the confining pressure
                If MySoilAT(I).RockStrengthModel > 0 Then
                    HasRockF = True
                    ANArr(I) = True
                    MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoilAT(I), U_center(I) - U_surface(I), tempUserCode.S(0).F_Su, FR(I), c(I))
                End If
            End If

            YS(I) = Y_Surface(MyN, X(I), MyST, MyWinst, P3, False)
            If PT.X >= X0 Then
                ' Surface pore pressure is floored at 0, so suction never adds to the water terms.
                Ub(I) = Math.Max(0, Water_U(MyN, GWT, Math.Min(X(I), XHold), YS(I), MyW.RES.x, Units, DS.ProjectInfo, DS))
            Else
                Ub(I) = Math.Max(0, Water_U(MyN, GWT, Math.Max(X(I), XHold), YS(I), MyW.RES.x, Units, DS.ProjectInfo, DS))
            End If

            'faster to calculate the length directly
            LENGTH(I - 1) = Math.Sqrt((X(I) - X(I - 1)) ^ 2 + (Y_Slice(I) - Y_Slice(I - 1)) ^ 2)
            DeltaYS(I - 1) = Math.Sqrt((X(I) - X(I - 1)) ^ 2 + (YS(I) - YS(I - 1)) ^ 2)
            D_Slope = X(I) - X(I - 1) 'delta x
            Theta2(I - 1) = Math.Atan((Y_Slice(I) - Y_Slice(I - 1)) / D_Slope)
            Theta_s(I - 1) = Math.Atan((YS(I) - YS(I - 1)) / D_Slope)
            If PT.X >= X0 Then
                HydroHead(I) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Min(X(I), XHold), Y_Slice(I), Math.Min(X(I), XHold), YS(I), 1, Units, DS.ProjectInfo, DS, MyW, P3, MySTF)
            Else
                HydroHead(I) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Max(X(I), XHold), Y_Slice(I), Math.Max(X(I), XHold), YS(I), 1, Units, DS.ProjectInfo, DS, MyW, P3, MySTF)
            End If
            ' Each slice pairs the head at its far node (Hhatarr) with the head at its near node
            ' (HydroHead(I - 1)). Their difference enters SLIPVRESISTW below.
            Hhatarr(I - 1) = HydroHead(I)

            ' Trapezoid rule: U2 is the water force on the ground surface segment, and U1 is the
            ' water force along the slip line. For example, Ub of 10 and 20 over DeltaYS 0.5 gives
            ' U2 = 7.5.
            U2(I - 1) = (Ub(I) + Ub(I - 1)) * DeltaYS(I - 1) / 2
            U1(I - 1) = (U_surface(I) + U_surface(I - 1)) * LENGTH(I - 1) / 2

            ' Slice weight is the SVE average times |dx|. The Ub terms are multiplied by zero, so
            ' only SVE counts.
            Wu_RES_Side(I - 1) = (U_center(I) + U_center(I - 1) - 0 * Ub(I) - 0 * Ub(I - 1)) * Math.Abs(X(I) - X(I - 1)) / 2
            Wu_RES_Side(I - 1) *= DconStr_to_iter

            ' TFR is in radians, like FR.
            TFR(I - 1) = (FR(I) + FR(I - 1)) / 2 'the average friction over the slice
            TC(I - 1) = (c(I) + c(I - 1)) / 2
        Next
        'Make sure the values are defined at the last point
        I = N_Slices

        LENGTH(I - 1) = Math.Sqrt((X(I) - X(I - 1)) ^ 2 + (Y_Slice(I) - Y_Slice(I - 1)) ^ 2)
        DeltaYS(I - 1) = Math.Sqrt((X(I) - X(I - 1)) ^ 2 + (YS(I) - YS(I - 1)) ^ 2)

        If PT.X >= X0 Then
            HydroHead(I - 1) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Min(X(I - 1), XHold), Y_Slice(I - 1), Math.Min(X(I - 1), XHold), YS(I - 1), 1, Units, DS.ProjectInfo, DS, MyW, P3, MySTF)
        Else
            HydroHead(I - 1) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Max(X(I - 1), XHold), Y_Slice(I - 1), Math.Max(X(I - 1), XHold), YS(I - 1), 1, Units, DS.ProjectInfo, DS, MyW, P3, MySTF)
        End If
        ' The last slice has no far-side head, so only the near-node head HydroHead(N_Slices - 1)
        ' enters its water term.
        Hhatarr(I - 1) = 0
        If PT.X >= X0 Then
            U_surface(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(X(I), XHold), Y_Slice(I), 0, Units, DS.ProjectInfo, DS, MyW, P3)
        Else
            U_surface(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(X(I), XHold), Y_Slice(I), 0, Units, DS.ProjectInfo, DS, MyW, P3)
        End If

        CHPHI(I) = Water_EL(MyN, GWT, X(I), MyW.RES.x, DS.Staging(0).S(MyN))

        U2(I - 1) = (Ub(I) + Ub(I - 1)) * DeltaYS(I - 1) / 2
        U1(I - 1) = (U_surface(I) + U_surface(I - 1)) * LENGTH(I - 1) / 2

        D_Slope = X(I) - X(I - 1) 'delta x
        Theta2(I - 1) = Math.Atan((Y_Slice(I) - Y_Slice(I - 1)) / D_Slope)
        Theta_s(I - 1) = Math.Atan((YS(I) - YS(I - 1)) / D_Slope)

        Wu_RES_Side(I - 1) = (U_center(I) + U_center(I - 1) - 0 * Ub(I) - 0 * Ub(I - 1)) * Math.Abs(X(I) - X(I - 1)) / 2
        Wu_RES_Side(I - 1) *= DconStr_to_iter

        TFR(I - 1) = (FR(I) + FR(I - 1)) / 2
        TC(I - 1) = (c(I) + c(I - 1)) / 2

        ' On the left side, slice angles are made positive so the same equilibrium terms apply as
        ' on the right.
        If R_Side = -1 Then
            For I = 0 To N_Slices - 1
                Theta2(I) = Math.Abs(Theta2(I))
            Next
        End If
        MyDIR = 0
        Dconst_par = 1
        If HasRockF = False Then
            For I = 0 To N_Slices - 1
                ' BB = cos(theta) - tan(phi)*sin(theta) is the denominator of the normal force.
                ' For theta = 60 and phi = 40 degrees, BB = 0.5 - 0.839*0.866 = -0.227, so the
                ' whole surface is rejected with MyDIR = -1 and a result of 0.
                BB = Math.Cos(Theta2(I)) - Math.Tan(TFR(I)) * Math.Sin(Theta2(I))
                'test for slip surface NOT valid
                If BB < 0 Then
                    MyDIR = -1
                    Rx_Pass_PT = 0
                    Exit Function
                End If

                AA = W(I) + BW(I) + Wu_RES_Side(I) - U1(I) * Math.Abs(Math.Cos(Theta2(I))) + U2(I) * Math.Abs(Math.Cos(Theta_s(I))) + Dconst_par * TC(I) * LENGTH(I) * Math.Sin(Theta2(I))
                AVE_P(I) = AA / BB
                ' Horizontal seismic force adds to the normal force through sin(theta) and reduces
                ' shear through cos(theta) below.
                AVE_P(I) += Wu_RES_Side(I) * UseStressConsTypeStr * Math.Abs(Math.Sin(Theta2(I)))

                ' MyDIR ends as the number of slices with positive normal force minus those with
                ' negative force. Negative normal forces are zeroed so tension gives no friction;
                ' a zero force changes neither.
                If AVE_P(I) > 0 Then MyDIR = MyDIR + 1
                If AVE_P(I) < 0 Then
                    AVE_P(I) = 0
                    MyDIR -= 1
                End If

                ' Shear resistance is N*tan(phi) + c*L on the slice base.
                PW(I) = AVE_P(I) * Math.Tan(TFR(I)) + TC(I) * LENGTH(I)
                PW(I) += -Wu_RES_Side(I) * UseStressConsTypeStr * Math.Abs(Math.Cos(Theta2(I)))
                'Sum all the passive forces
                AA1 = AVE_P(I) * Math.Sin(Theta2(I)) + PW(I) * Math.Cos(Theta2(I))

                ' Rounded to 8 decimals so tiny residues from the water terms do not flip the sign
                ' tests below.
                SLIPVRESISTW = Math.Round(Hhatarr(I) + U1(I) * Math.Sin(Theta2(I)) - HydroHead(I) - U2(I) * Math.Sin(Theta_s(I)) * R_Side, 8)
                AA1 += SLIPVRESISTW
                ' On the right side, negative slice contributions are dropped; on the left,
                ' magnitudes are taken. Other R_Side values pass AA1 through unchanged.
                If R_Side = 1 Then
                    AA1 = Math.Max(AA1, 0)
                ElseIf R_Side = -1 Then
                    AA1 = Math.Abs(AA1)
                End If
                BBB += AA1
            Next
        Else
            For I = 0 To N_Slices - 1
                BB = Math.Cos(Theta2(I)) - Math.Tan(TFR(I)) * Math.Sin(Theta2(I))
                'test for slip surface NOT valid
                If BB < 0 Then
                    MyDIR = -1
                    Rx_Pass_PT = 0
                    Exit Function
                End If

                If ANArr(I) = False Then
                    AA = W(I) + BW(I) + Wu_RES_Side(I) - U1(I) * Math.Abs(Math.Cos(Theta2(I))) + U2(I) * Math.Abs(Math.Cos(Theta_s(I))) + Dconst_par * TC(I) * LENGTH(I) * Math.Sin(Theta2(I))
                    AVE_P(I) = AA / BB
                    AVE_P(I) += Wu_RES_Side(I) * UseStressConsTypeStr * Math.Abs(Math.Sin(Theta2(I)))
                Else
                    AA = W(I) + BW(I) + Wu_RES_Side(I) - U1(I) * Math.Abs(Math.Cos(Theta2(I))) + U2(I) * Math.Abs(Math.Cos(Theta_s(I))) + Dconst_par * TC(I) * LENGTH(I) * Math.Sin(Theta2(I))
                    AVE_P(I) = AA / BB
                    AVE_P(I) += Wu_RES_Side(I) * UseStressConsTypeStr * Math.Abs(Math.Sin(Theta2(I)))

                    ' Hoek-Brown slices are solved by fixed-point iteration: each pass resets
                    ' TFR(I) and TC(I) from the normal stress AVE_P(I)/LENGTH(I) and recomputes
                    ' AVE_P(I). It stops after 12 passes at most, or once the change is within 5%
                    ' of the previous estimate. A previous estimate of 0 needs an exact repeat to
                    ' stop early.
                    KCounter = 10
                    counter2 = 0
                    Do
                        A1 = AVE_P(I)

                        'set the friction and cohesion based upon the current estimate of the normal pressure
                        MOD_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(MySoilAT(I), AVE_P(I) / LENGTH(I), tempUserCode.S(0).F_Su, TFR(I), TC(I))

                        AA = W(I) + BW(I) + Wu_RES_Side(I) - U1(I) * Math.Abs(Math.Cos(Theta2(I))) + U2(I) * Math.Abs(Math.Cos(Theta_s(I))) + Dconst_par * TC(I) * LENGTH(I) * Math.Sin(Theta2(I))
                        AVE_P(I) = AA / BB
                        AVE_P(I) += Wu_RES_Side(I) * UseStressConsTypeStr * Math.Abs(Math.Sin(Theta2(I)))

                        If counter2 > KCounter Then Exit Do
                        If Mod_Math.VAL_IsWithinTolerance(AVE_P(I), A1, Math.Abs(0.05 * A1)) Then Exit Do

                        counter2 = counter2 + 1
                    Loop
                End If

                If AVE_P(I) > 0 Then MyDIR = MyDIR + 1
                If AVE_P(I) < 0 Then
                    AVE_P(I) = 0
                    MyDIR -= 1
                End If

                PW(I) = AVE_P(I) * Math.Tan(TFR(I)) + TC(I) * LENGTH(I)
                PW(I) += -Wu_RES_Side(I) * UseStressConsTypeStr * Math.Abs(Math.Cos(Theta2(I)))
                'Sum all the passive forces
                AA1 = AVE_P(I) * Math.Sin(Theta2(I)) + PW(I) * Math.Cos(Theta2(I))

                SLIPVRESISTW = Math.Round(Hhatarr(I) + U1(I) * Math.Sin(Theta2(I)) - HydroHead(I) - U2(I) * Math.Sin(Theta_s(I)) * R_Side, 8)
                AA1 += SLIPVRESISTW
                If R_Side = 1 Then
                    AA1 = Math.Max(AA1, 0)
                ElseIf R_Side = -1 Then
                    AA1 = Math.Abs(AA1)
                End If
                BBB += AA1
            Next
        End If

        ' The total is floored at 0.
        If BBB < 0 Then BBB = 0

        'return the value of the passive resistance
        Rx_Pass_PT = BBB
    End Function

    ''' <summary>
    ''' FR and Fwall are in radians. When UseWallFRP is off, the Rankine value is returned and Ax
    ''' and Ay are ignored. Ax and Ay are only used by the case 3 method.
    ''' </summary>
    Public Function ReturnKP_LevelGround(ByRef FR As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyST As MOD_StageClass.Stage, ByRef Ax As Double, ByRef Ay As Double) As Double
        'calculates the Kp for level ground
        Dim Fwall As Double

        'Rankine solution
        ReturnKP_LevelGround = (1 + Math.Sin(FR)) / (1 - Math.Sin(FR))

        If MyST.UseWallFRP Then
            ' Any other DFrictionType leaves Fwall at 0.
            Select Case MyW.DFrictionType
                Case 0
                    Fwall = 0.0#
                Case 1
                    'Assigned as percent
                    Fwall = MyW.DFRP * FR / 100
                Case 2
                    'Assigned in degrees
                    Fwall = MyW.DFR * Math.PI / 180
            End Select

            Select Case MyST.RESIST_KP_EQUATION_DFR
                Case 3
                    ReturnKP_LevelGround = MODsoils.Lancellota_Kp(FR, 0, Fwall, True, True, Ax, Ay)
                Case 1
                    ReturnKP_LevelGround = MODsoils.Kp_ButteeTable(0, Fwall, FR, True, True)
                Case 2
                    ReturnKP_LevelGround = MODsoils.Kp_CaquotKerisel(FR, Fwall, 0.0#, True, True)
                Case 4
                    ReturnKP_LevelGround = MODsoils.EC7_Kp(FR, 0, Math.PI / 2, Fwall, True, True)
                Case 5
                    ReturnKP_LevelGround = MODsoils.EC7_Kp_Orr(FR, 0, Math.PI / 2, Fwall, True, True)
                Case Else
                    ' Coulomb Kp for a vertical wall and level ground, times cos(Fwall). With
                    ' Fwall = 0 it reduces to the Rankine value above.
                    ReturnKP_LevelGround = (Math.Cos(FR) * Math.Cos(FR)) / (Math.Cos(Fwall) * Math.Pow(1 - Math.Sqrt((Math.Sin(Fwall + FR) * Math.Sin(FR)) / Math.Cos(Fwall)), 2)) * Math.Cos(Fwall)
            End Select

        End If
    End Function

    Public Function ReturnPassiveDFR(ByRef FR As Double, ByRef MyST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance) As Double
        'returns the effective DFR value.  This could be determined by logic either by the stage information or wall information
        Return Return_WallFriction(FR, MyW, Math.PI / 2, 0, MyST.UseWallFRP, False)
    End Function
End Module
End Namespace
