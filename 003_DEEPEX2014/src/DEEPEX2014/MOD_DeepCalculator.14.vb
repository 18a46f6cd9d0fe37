Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODgeneral
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the sum over slices of the positive part of the horizontal force imbalance. MyDIR is
    ''' reset here and counts the slices whose base normal force comes out positive. DX is only a
    ''' target spacing and is recomputed below. DR_Side sets the sign of the surface-water
    ''' horizontal term.
    ''' </summary>
    Function Rx_Active(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef GWT As GroundWaterStageData, ByRef DR_Side As Integer, ByVal Y As Double, ByVal X0 As Double, ByVal X1 As Double, ByRef MyST As Stage, ByRef MySTF As Stage, ByRef MyB As Boring, ByVal Pwater As Double, ByVal DX As Double, ByVal MyD As Double, ByRef MyDIR As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep) As Double

        Dim tempNX As Integer = 2, I As Integer

        ' Slice count comes from the target spacing and is at least 5. For example, X0=0, X1=3,
        ' DX=0.5 gives 6 slices with DX left at 0.5, while DX=1 rounds to 3, is raised to 5, and
        ' DX becomes 0.6.
        tempNX = CInt(Math.Round(Math.Abs(X1 - X0) / DX, 0))
        tempNX = Math.Max(tempNX, 5)
        ' DX keeps the sign of X1-X0, so when X1 < X0 the nodes run leftward from X0.
        DX = (X1 - X0) / tempNX

        Dim tempDX(tempNX) As Double

        tempDX(0) = X0
        tempDX(tempNX) = X1

        For I = 1 To tempNX - 1
            tempDX(I) = tempDX(0) + DX * I
        Next

        ' Surface vertices become extra nodes so that slope breaks fall on slice boundaries; the
        ' node count is then re-read from the array bound.
        InsertXSurfacePointsInArray(tempDX, MyST.SurfaceL)
        InsertXSurfacePointsInArray(tempDX, MyST.SurfaceR)
        tempNX = UBound(tempDX)

        ' Node arrays run from 0 to tempNX, and slice arrays from 0 to tempNX-1, where slice k
        ' lies between node k and node k+1.
        Dim tempYS(tempNX), tempYTC(tempNX), tempCu(tempNX), tempFI(tempNX), tempYG(tempNX), tempFW(tempNX), tempSVE(tempNX), tempUW(tempNX), tempΔT(tempNX), tempTOP(tempNX), tempSVW(tempNX) As Double
        Dim tempSOIL(tempNX) As Soil
        Dim tempLi(tempNX - 1), tempLj(tempNX - 1) As Double
        Dim tempAlpha(tempNX - 1), tempBeta(tempNX - 1), tempDeltaX As Double, tempDeltaY As Double
        Dim KAi(tempNX - 1), RAi(tempNX - 1), tempΔQvi(tempNX - 1), tempΔQvj(tempNX - 1), tempΔQwvi(tempNX - 1), tempΔQwvj(tempNX - 1) As Double
        Dim tempFFR(tempNX - 1), tempBFR(tempNX - 1), tempΔQsi(tempNX - 1), tempΔQsj(tempNX - 1), tempΔQv(tempNX - 1), tempΔG(tempNX - 1), tempΔE(tempNX - 1), tempAvgCu(tempNX - 1), tempAvgFI(tempNX - 1) As Double
        Dim Maxm As Double, pU_KN As Double 'reset after checking
        Dim tempA As Double, tempKa As Double, tempXmax As Double
        Dim RESDR As Double, RESDL As Double, RESD As Double, tempWP(tempNX) As Double
        Dim tempFFa As Double
        Dim HBExists As Boolean = Nothing


        pU_KN = 1000
        Dim tempOKhb(tempNX) As Boolean
        ' Cohesion values below are divided by this factor, which is the same as multiplying them
        ' by ConvC.
        pU_KN = 1 / DS.ProjectInfo.ConvC


        'right end
        tempYS(tempNX) = Y_Surface(MyN, X1, MyST, MyWinst, P3, False)
        ' The end nodes are set back to X1 here and to X0 below, so the plane ends stay pinned
        ' whatever the merge did.
        tempDX(tempNX) = X1
        ' Inclination of the line from (X0, Y) to the right-end surface point; the same angle is
        ' passed to every SoilAt_XYZ call.
        tempA = Math.Atan((Y - tempYS(tempNX)) / (X0 - tempDX(tempNX))) 'average xslope
        ' The right-end soil is sampled 0.1 below the surface elevation, not on the surface
        ' itself.
        tempSOIL(tempNX) = SoilAt_XYZ(MyN, tempDX(tempNX), tempYS(tempNX) - 0.1, MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, tempA)
        tempCu(tempNX) = tempSOIL(tempNX).c / pU_KN
        ' Friction angles are stored in radians from here on.
        tempFI(tempNX) = tempSOIL(tempNX).FR * Math.PI / 180
        tempWP(tempNX) = Water_EL(MyN, GWT, tempDX(tempNX), MyW.RES.X, DS.Staging(0).S(MyN))
        tempSVE(tempNX) = SVE(P3.Slabs, MyN, tempDX(tempNX), tempYS(tempNX), tempYS(tempNX), 0, MyST, MyB, MyWinst, False, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

        ' Water lookups clamp X to the outermost surface vertex on the side the plane runs toward:
        ' the last SurfaceR point when going right, the first SurfaceL point when going left.
        If X1 >= X0 Then
            tempXmax = MyST.SurfaceR(MyST.SurfaceR.GetUpperBound(0)).X
            tempYG(tempNX) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(tempDX(tempNX), tempXmax), tempYS(tempNX), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        Else
            tempXmax = MyST.SurfaceL(0).X
            tempYG(tempNX) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(tempDX(tempNX), tempXmax), tempYS(tempNX), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        End If

        If tempSOIL(tempNX).SoilType = SoilTypes.RockMass Then
            If tempSOIL(tempNX).RockStrengthModel > 0 Then ' update the friction angle and cohesion
                HBExists = True
                tempOKhb(tempNX) = True
                ' For rock masses with a strength model, the effective vertical stress (SVE minus
                ' pore pressure) is handed to the Hoek-Brown converter to set friction and
                ' cohesion for this node; HBExists then switches the force loop to its iterative
                ' branch.
                Call Mod_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(tempSOIL(tempNX), tempSVE(tempNX) - tempYG(tempNX), tempUserCode.S(0).F_Su, tempFI(tempNX), tempCu(tempNX))
            End If
        End If


        tempYTC(tempNX) = Y_Surface(MyN, tempDX(tempNX), MyST, MyWinst, P3, False)
        If X1 >= X0 Then
            tempFW(tempNX) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(tempXmax, tempDX(tempNX)), tempYTC(tempNX), 0, MyU, DS.ProjectInfo, DS, MyW, P3))
        Else
            tempFW(tempNX) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(tempXmax, tempDX(tempNX)), tempYTC(tempNX), 0, MyU, DS.ProjectInfo, DS, MyW, P3))
        End If

        'left end
        tempYS(0) = Y
        tempDX(0) = X0
        tempSOIL(0) = SoilAt_XYZ(MyN, tempDX(0), tempYS(0), MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, tempA)
        tempCu(0) = tempSOIL(0).c / pU_KN
        tempFI(0) = tempSOIL(0).FR * Math.PI / 180
        tempWP(0) = Water_EL(MyN, GWT, tempDX(0), MyW.RES.X, DS.Staging(0).S(MyN))
        tempSVE(0) = SVE(P3.Slabs, MyN, tempDX(0), tempYS(0), tempWP(0), 0, MyST, MyB, MyWinst, False, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)
        tempYG(0) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, tempDX(0), tempYS(0), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        ' Slope of the trial plane, used below to interpolate interior node elevations. For
        ' example, Y=-10 at X0=0 with the surface at 0 at X1=5 gives a slope of 2, so a node at
        ' X=2 lies at -6.
        tempFFa = (tempYS(tempNX) - tempYS(0)) / (tempDX(tempNX) - tempDX(0))

        tempYTC(0) = Y_Surface(MyN, tempDX(0), MyST, MyWinst, P3, False)
        tempFW(0) = Math.Max(0, Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, tempDX(0), tempYTC(0), 0, MyU, DS.ProjectInfo, DS, MyW, P3))
        ' Water line force at the left-end node, between the plane point and the surface above it.
        tempFFR(0) = Water_LineF(MyN, GWT, MyWinst, MyST, tempDX(0), tempYS(0), tempDX(0), tempYTC(0), 1, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)

        If tempSOIL(0).SoilType = SoilTypes.RockMass Then
            If tempSOIL(0).RockStrengthModel > 0 Then ' update the friction angle and cohesion
                HBExists = True
                tempOKhb(0) = True
                Call Mod_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(tempSOIL(0), tempSVE(0) - tempYG(0), tempUserCode.S(0).F_Su, tempFI(0), tempCu(0))
            End If
        End If

        For I = 1 To tempNX - 1

            tempYS(I) = tempYS(0) + (tempDX(I) - tempDX(0)) * tempFFa
            tempWP(I) = Water_EL(MyN, GWT, tempDX(I), MyW.RES.X, DS.Staging(0).S(MyN))
            tempSOIL(I) = SoilAt_XYZ(MyN, tempDX(I), tempYS(I), MyST, MyB, MyWinst, MySoils, tempUserCode, False, DS, UseCustomLineMode, False, False, P3.Slabs, P3, tempA)
            tempCu(I) = tempSOIL(I).c / pU_KN
            tempFI(I) = tempSOIL(I).FR * Math.PI / 180
            tempSVE(I) = SVE(P3.Slabs, MyN, tempDX(I), tempYS(I), tempWP(I), 0, MyST, MyB, MyWinst, False, MyU, MySoils, DS, True, UseCustomLineMode, tempUserCode, True, P3)

            If X1 >= X0 Then
                tempYG(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(tempDX(I), tempXmax), tempYS(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
            Else
                tempYG(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(tempDX(I), tempXmax), tempYS(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
            End If

            tempYTC(I) = Y_Surface(MyN, tempDX(I), MyST, MyWinst, P3, False)
            If X1 >= X0 Then
                tempFW(I) = Math.Max(0, Water_U(MyN, GWT, Math.Min(tempDX(I), tempXmax), tempYTC(I), MyW.RES.X, MyU, DS.ProjectInfo, DS))
            Else
                tempFW(I) = Math.Max(0, Water_U(MyN, GWT, Math.Max(tempDX(I), tempXmax), tempYTC(I), MyW.RES.X, MyU, DS.ProjectInfo, DS))
            End If

            If tempSOIL(I).SoilType = SoilTypes.RockMass Then
                If tempSOIL(I).RockStrengthModel > 0 Then ' update the friction angle and cohesion
                    HBExists = True
                    tempOKhb(I) = True
                    Call Mod_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(tempSOIL(I), tempSVE(I) - tempYG(I), tempUserCode.S(0).F_Su, tempFI(I), tempCu(I))
                End If
            End If

            ' Li is the slice length along the trial plane and Lj the length along the ground
            ' surface above it. Alpha and beta are their inclinations.
            tempLi(I - 1) = Math.Sqrt((tempDX(I) - tempDX(I - 1)) ^ 2 + (tempYS(I) - tempYS(I - 1)) ^ 2)
            tempLj(I - 1) = Math.Sqrt((tempDX(I) - tempDX(I - 1)) ^ 2 + (tempYTC(I) - tempYTC(I - 1)) ^ 2)
            tempDeltaX = (tempDX(I)) - (tempDX(I - 1))
            tempAlpha(I - 1) = Math.Atan((tempYS(I) - tempYS(I - 1)) / tempDeltaX)
            tempBeta(I - 1) = Math.Atan((tempYTC(I) - tempYTC(I - 1)) / tempDeltaX) 'slope under current surface

            If X1 >= X0 Then
                tempFFR(I) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Min(tempDX(I), tempXmax), tempYS(I), Math.Min(tempDX(I), tempXmax), tempYTC(I), 1, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
            Else
                tempFFR(I) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Max(tempDX(I), tempXmax), tempYS(I), Math.Max(tempDX(I), tempXmax), tempYTC(I), 1, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
            End If

            ' Each slice's back water force is the front force at its far node, so neighbouring
            ' slices share one thrust value; the last slice gets zero below.
            tempBFR(I - 1) = tempFFR(I)
            ' Trapezoidal slice loads: surface water pressure times surface length, pore pressure
            ' times plane length, and vertical stress times horizontal width.
            tempΔQsi(I - 1) = (tempFW(I) + tempFW(I - 1)) * tempLj(I - 1) / 2 : RESD += tempΔQsi(I - 1)
            tempΔQsj(I - 1) = (tempYG(I) + tempYG(I - 1)) * tempLi(I - 1) / 2 : RESDR += tempΔQsj(I - 1)
            tempΔQv(I - 1) = ((tempSVE(I) + tempSVE(I - 1) - 0 * tempFW(I) - 0 * tempFW(I - 1)) * Math.Abs(tempDX(I) - tempDX(I - 1))) / 2 : RESDL += tempΔQv(I - 1)
            tempAvgFI(I - 1) = (tempFI(I) + tempFI(I - 1)) / 2 : tempAvgCu(I - 1) = (tempCu(I) + tempCu(I - 1)) / 2

        Next

        'last end
        I = tempNX
        ' The last slice is filled outside the loop, which only covered slices 0 to tempNX-2.
        tempLi(I - 1) = Math.Sqrt((tempDX(I) - tempDX(I - 1)) ^ 2 + (tempYS(I) - tempYS(I - 1)) ^ 2)
        tempLj(I - 1) = Math.Sqrt((tempDX(I) - tempDX(I - 1)) ^ 2 + (tempYTC(I) - tempYTC(I - 1)) ^ 2)

        If X1 >= X0 Then
            tempFFR(I - 1) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Min(tempDX(I - 1), tempXmax), tempYS(I - 1), Math.Min(tempDX(I - 1), tempXmax), tempYTC(I - 1), 1, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
        Else
            tempFFR(I - 1) = Water_LineF(MyN, GWT, MyWinst, MyST, Math.Max(tempDX(I - 1), tempXmax), tempYS(I - 1), Math.Max(tempDX(I - 1), tempXmax), tempYTC(I - 1), 1, MyU, DS.ProjectInfo, DS, MyW, P3, MySTF)
        End If

        tempBFR(I - 1) = 0.0#
        If X1 >= X0 Then
            tempYG(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Min(tempDX(I), tempXmax), tempYS(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        Else
            tempYG(I) = Water_UatXYZ(MyN, GWT, MyWinst, MyST, MySTF, Math.Max(tempDX(I), tempXmax), tempYS(I), 0, MyU, DS.ProjectInfo, DS, MyW, P3)
        End If
        tempWP(I) = Water_EL(MyN, GWT, tempDX(I), MyW.RES.X, DS.Staging(0).S(MyN))

        tempΔQsi(I - 1) = (tempFW(I) + tempFW(I - 1)) * tempLj(I - 1) / 2 : RESD += tempΔQsi(I - 1)
        tempΔQsj(I - 1) = (tempYG(I) + tempYG(I - 1)) * tempLi(I - 1) / 2 : RESDR += tempΔQsj(I - 1)

        tempDeltaX = (tempDX(I) - tempDX(I - 1))
        tempAlpha(I - 1) = Math.Atan((tempYS(I) - tempYS(I - 1)) / tempDeltaX)
        tempBeta(I - 1) = Math.Atan((tempYTC(I) - tempYTC(I - 1)) / tempDeltaX) 'slope under current surface

        tempΔQv(I - 1) = ((tempSVE(I) + tempSVE(I - 1) - 0 * tempFW(I) - 0 * tempFW(I - 1)) * Math.Abs(tempDX(I) - tempDX(I - 1))) / 2 : RESDL += tempΔQv(I - 1)
        tempAvgFI(I - 1) = (tempFI(I) + tempFI(I - 1)) / 2 : tempAvgCu(I - 1) = (tempCu(I) + tempCu(I - 1)) / 2


        'Compute Active Pressure coefficient

        For I = 0 To tempNX - 1
            ' Taking the absolute inclination makes the sine and cosine terms below the same
            ' whether the plane runs left or right.
            tempAlpha(I) = Math.Abs(tempAlpha(I))
        Next

        Dim KCi As Integer = 1

        MyDIR = 0

        Dim RESDA As Double = 0
        ' tempKPi stays 1 and only scales the cohesion term in the vertical balance.
        Dim tempKPi As Double = 1, tempNai As Double, RESDAa As Double = 0
        Dim tempΔQs As Double, tempda As Double

        'active pressure
        If Not HBExists Then
            For I = 0 To tempNX - 1
                ' Vertical equilibrium of the slice gives the base normal force: KAi = (load -
                ' pore force*cos(alpha) + surface water*|cos(beta)| - c*L*sin(alpha)) /
                ' (cos(alpha) + tan(phi)*sin(alpha)). RAi is the shear resistance, and tempda the
                ' horizontal driving minus resisting force plus the water terms. For example,
                ' alpha=45°, phi=30°, c=0, load 100 and no water give KAi 89.66, RAi 51.77 and
                ' tempda 26.79.
                tempΔQs = tempΔT(I) + tempΔE(I) + tempΔQv(I) - tempΔQsj(I) * Math.Cos(tempAlpha(I)) + tempΔQsi(I) * Math.Abs(Math.Cos(tempBeta(I))) - tempKPi * tempAvgCu(I) * tempLi(I) * Math.Sin(tempAlpha(I))
                KAi(I) = tempΔQs / (Math.Cos(tempAlpha(I)) + Math.Tan(tempAvgFI(I)) * Math.Sin(tempAlpha(I)))
                If (KAi(I) > 0) Then MyDIR += 1
                RAi(I) = KAi(I) * Math.Tan(tempAvgFI(I)) + tempAvgCu(I) * tempLi(I)
                tempda = KAi(I) * Math.Sin(tempAlpha(I)) - RAi(I) * Math.Cos(tempAlpha(I))
                tempDeltaY = tempBFR(I) + tempΔQsj(I) * Math.Sin(tempAlpha(I)) - tempFFR(I) - tempΔQsi(I) * Math.Sin(tempBeta(I)) * DR_Side
                tempda += tempDeltaY
                ' Negative slice results are clipped to zero, so resisting slices never offset
                ' driving ones.
                tempda = Math.Max(tempda, 0.0#)
                RESDAa += tempda
            Next
        Else
            For I = 0 To tempNX - 1
                ' Only slices whose start node took Hoek-Brown properties iterate; other slices
                ' use the plain formula.
                If (tempOKhb(I)) Then
                    tempΔQs = tempΔT(I) + tempΔE(I) + tempΔQv(I) - tempΔQsj(I) * Math.Cos(tempAlpha(I)) + tempΔQsi(I) * Math.Abs(Math.Cos(tempBeta(I))) - tempKPi * tempAvgCu(I) * tempLi(I) * Math.Sin(tempAlpha(I))
                    KAi(I) = tempΔQs / (Math.Cos(tempAlpha(I)) + Math.Tan(tempAvgFI(I)) * Math.Sin(tempAlpha(I)))
                    ' Fixed-point loop: KAi divided by Li is used as the normal stress to update
                    ' the averaged friction and cohesion, then KAi is recomputed. The loop stops
                    ' after 12 passes at most, or once the new value is within 5% of the previous
                    ' one. The updated averages also feed RAi below.
                    Dim maxITN As Integer = 10
                    Dim rptID As Integer = 0
                    Dim bbKA As Double, VALx As Double
                    Do
                        bbKA = KAi(I)
                        VALx = KAi(I) / tempLi(I)
                        Call Mod_HoekBrown.HoekBrownConverter.SetFrictionAndCohesion(tempSOIL(I), VALx, tempUserCode.S(0).F_Su, tempAvgFI(I), tempAvgCu(I))
                        tempΔQs = tempΔT(I) + tempΔE(I) + tempΔQv(I) - tempΔQsj(I) * Math.Cos(tempAlpha(I)) + tempΔQsi(I) * Math.Abs(Math.Cos(tempBeta(I))) - tempKPi * tempAvgCu(I) * tempLi(I) * Math.Sin(tempAlpha(I))
                        KAi(I) = tempΔQs / (Math.Cos(tempAlpha(I)) + Math.Tan(tempAvgFI(I)) * Math.Sin(tempAlpha(I)))
                        If (rptID > maxITN) Then
                            Exit Do
                        ElseIf VAL_IsWithinTolerance(KAi(I), bbKA, Math.Abs(0.05 * bbKA)) Then
                            Exit Do
                        End If
                        rptID += 1
                    Loop
                Else
                    tempΔQs = tempΔT(I) + tempΔE(I) + tempΔQv(I) - tempΔQsj(I) * Math.Cos(tempAlpha(I)) + tempΔQsi(I) * Math.Abs(Math.Cos(tempBeta(I))) - tempKPi * tempAvgCu(I) * tempLi(I) * Math.Sin(tempAlpha(I))
                    KAi(I) = tempΔQs / (Math.Cos(tempAlpha(I)) + Math.Tan(tempAvgFI(I)) * Math.Sin(tempAlpha(I)))
                End If

                If (KAi(I) > 0) Then MyDIR += 1
                RAi(I) = KAi(I) * Math.Tan(tempAvgFI(I)) + tempAvgCu(I) * tempLi(I)
                tempda = KAi(I) * Math.Sin(tempAlpha(I)) - RAi(I) * Math.Cos(tempAlpha(I))
                tempDeltaY = tempBFR(I) + tempΔQsj(I) * Math.Sin(tempAlpha(I)) - tempFFR(I) - tempΔQsi(I) * Math.Sin(tempBeta(I)) * DR_Side
                tempda += tempDeltaY
                tempda = Math.Max(tempda, 0.0#)
                RESDAa += tempda
            Next
        End If

        Rx_Active = RESDAa

    End Function
    ''' <summary>
    ''' Merges the X of every surface vertex into X via InsertXpointInArray; it does nothing if
    ''' either array is Nothing.
    ''' </summary>
    Sub InsertXSurfacePointsInArray(ByRef X() As Double, ByRef SUR() As ModMain.Dpoint)
        If X Is Nothing Then Exit Sub
        If SUR Is Nothing Then Exit Sub
        For II = 0 To SUR.GetUpperBound(0)
            Call InsertXpointInArray(X, SUR(II).X)
        Next
    End Sub
    ''' <summary>
    ''' Turns the cumulative resultant Rps at each depth node into pressures, assuming pressure
    ''' varies linearly over each depth step. Left springs are written when DR_SIDE is -1, and right
    ''' springs otherwise. spoi and spoj are overwritten in place.
    ''' </summary>
    Sub ActiveWedgePressureDeltaForceAdjust(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef DR_SIDE As Integer, ByRef spoi() As Double, ByRef spoj() As Double,
                                            ByRef tempKPI() As Double, ByRef tempKPJ() As Double, ByRef tempSVE() As Double, ByRef Rps() As Double)

        Dim I As Integer
        If DR_SIDE = -1 Then
            'active
            MyW.SpLI(0).Sa(MyN) = spoi(0)  'only one side at a time takes any passive force
            MyW.SpLJ(0).Sa(MyN) = spoj(0)
            For I = 1 To MyW.Nd()
                ' When the resultant does not grow over a step, spoi and spoj keep the values
                ' passed in and are written as they are.
                Dim tempdRps As Double = Math.Max(Rps(I) - Rps(I - 1), 0.0#)
                If tempdRps > 0 Then
                    Dim tempDY As Double = MyW.RES.EL(I - 1) - MyW.RES.EL(I)
                    ' From dR = (p_above + p_below)*dy/2 it follows that p_below = 2*dR/dy -
                    ' p_above. For example, dR=10, dy=2 and spoj above of 4 give 6, clipped at
                    ' zero.
                    spoi(I) = Math.Max(tempdRps * 2 / tempDY - spoj(I - 1), 0.0#)
                    If (MyW.SpLI(I).SoilIndex(MyN) = MyW.SpLJ(I).SoilIndex(MyN)) Then
                        spoj(I) = spoi(I)
                    Else
                        Dim tempcq = (spoi(I) + 2 * MyW.SpLI(I).c(MyN) * Math.Sqrt(tempKPI(I))) / tempKPI(I)
                        spoj(I) = Math.Max(tempKPJ(I) * tempcq - 2 * MyW.SpLJ(I).c(MyN) * Math.Sqrt(tempKPJ(I)), 0.0#)
                    End If
                End If
                MyW.SpLI(I).Sa(MyN) = spoi(I)
                MyW.SpLJ(I).Sa(MyN) = spoj(I)
            Next
        Else
            'active
            MyW.SpRI(0).Sa(MyN) = spoi(0) 'only one side at a time takes any passive force
            MyW.SpRJ(0).Sa(MyN) = spoj(0)
            For I = 1 To MyW.Nd()
                Dim tempdRps As Double = Math.Max(Rps(I) - Rps(I - 1), 0.0#)
                If tempdRps > 0 Then
                    Dim tempDY As Double = MyW.RES.EL(I - 1) - MyW.RES.EL(I)
                    ' Same trapezoidal step as the left side, written to the right springs.
                    spoi(I) = Math.Max(tempdRps * 2 / tempDY - spoj(I - 1), 0.0#)
                    If (MyW.SpRI(I).SoilIndex(MyN) = MyW.SpRJ(I).SoilIndex(MyN)) Then
                        spoj(I) = spoi(I)
                    Else
                        Dim tempcq = (spoi(I) + 2 * MyW.SpRI(I).c(MyN) * Math.Sqrt(tempKPI(I))) / tempKPI(I)
                        spoj(I) = Math.Max(tempKPJ(I) * tempcq - 2 * MyW.SpRJ(I).c(MyN) * Math.Sqrt(tempKPJ(I)), 0.0#)
                    End If
                End If
                MyW.SpRI(I).Sa(MyN) = spoi(I)
                MyW.SpRJ(I).Sa(MyN) = spoj(I)
            Next
        End If


    End Sub
    ''' <summary>
    ''' Carries the active pressure from SPI to SPJ at the same depth: copied when both springs
    ''' share a soil index, and otherwise re-derived through the vertical stress with J's K and
    ''' cohesion, with no negative result.
    ''' </summary>
    Sub AdjustJsoilSpringActivePressureFromI(ByRef SPI As SoilSpring, ByRef MyN As Integer, ByRef SPJ As SoilSpring, ByRef KPI As Double, ByRef KPJ As Double)
        If SPI.SoilIndex(MyN) = SPJ.SoilIndex(MyN) Then
            SPJ.Sa(MyN) = SPI.Sa(MyN)
        Else
            Dim tempcq = (SPI.Sa(MyN) + 2 * SPI.c(MyN) * Math.Sqrt(KPI)) / KPI
            SPJ.Sa(MyN) = Math.Max(KPJ * tempcq - 2 * SPJ.c(MyN) * Math.Sqrt(KPJ), 0.0#)
        End If

    End Sub
    Sub AdjustJsoilSpringPassivePressureFromI(ByRef SPI As SoilSpring, ByRef MyN As Integer, ByRef SPJ As SoilSpring, ByRef KPI As Double, ByRef KPJ As Double)
        If SPI.SoilIndex(MyN) = SPJ.SoilIndex(MyN) Then
            SPJ.Sp(MyN) = SPI.Sp(MyN)
        Else
            Dim tempcq = (SPI.Sp(MyN) - 2 * SPI.c(MyN) * Math.Sqrt(KPI)) / KPI
            SPJ.Sp(MyN) = Math.Max(KPJ * tempcq + 2 * SPJ.c(MyN) * Math.Sqrt(KPJ), 0.0#)
        End If

    End Sub
    ''' <summary>
    ''' Returns False as soon as any surface vertex on the chosen side differs from the surface
    ''' elevation at X. The left surface is checked at or right of X for -1, and the right surface
    ''' at or left of X for 1. Other MySide values always return True.
    ''' </summary>
    Function CheckFlat(ByVal MyN As Integer, ByRef ST As Stage, ByVal MySide As Integer, ByVal X As Double, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep) As Boolean

        ' Reference elevation; vertices are compared to it by exact equality, so any difference
        ' counts as not flat.
        Dim Yg As Double = Y_Surface(MyN, X, ST, MyW, P3, False)
        Dim tempx As Integer
        CheckFlat = True

        Select Case MySide
            Case -1
                'search for any point on the right that is not at the level of my current point
                For tempx = ST.SurfaceL.GetUpperBound(0) To 0 Step -1
                    If (ST.SurfaceL(tempx).X >= X) Then
                        If Not (ST.SurfaceL(tempx).Y = Yg) Then
                            CheckFlat = False
                            Exit Function
                        End If
                    End If
                Next
            Case 1
                'search for any point on the left that is not at the level of my current point
                For tempx = 0 To ST.SurfaceR.GetUpperBound(0)
                    If (ST.SurfaceR(tempx).X <= X) Then
                        If Not (ST.SurfaceR(tempx).Y = Yg) Then
                            CheckFlat = False
                            Exit Function
                        End If
                    End If
                Next
        End Select
    End Function

End Module
End Namespace
