' Turns strip surcharges and vehicles into soil-spring loads on the wall for one stage. Strip
' loads are spread down at an angle, given in degrees and converted as 90 minus it into radians.
' At each wall element the load width over the spread width gives a vertical stress, which Ka, Ko
' or a blend of them turns into lateral pressure. A dispatcher picks the CIRIA, two-way,
' one-direction or elastic route. Vertical-stress arrays sized to the wall elevations are filled
' first and then handed to the lateral routines. The effective-length helpers at the end supply
' the spread geometry those routes share.
Namespace DEEPEX2014
Partial Module MOD_Surcharges
#Region "FUNCTIONS"

    ''' <summary>
    ''' Returns the index of the first vehicle whose Detect reports the point (X, Z) for stage MyN,
    ''' or -1 when none does.
    ''' </summary>
    Public Function Vehicles_DetectSection(ByVal MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef V() As Vehicle, ByRef DS As DesignSection) As Integer

        Vehicles_DetectSection = -1
        Try
            Dim i, j As Integer
            Dim xleft, xright As Double
            Dim MyFound As Boolean
            ' The search span is centred on the first staging wall's Y with total width L; Y = 10
            ' and L = 4 give 8 to 12.
            xleft = DS.Staging(0).MyWall.Y - DS.Staging(0).MyWall.L / 2
            xright = DS.Staging(0).MyWall.Y + DS.Staging(0).MyWall.L / 2

            For i = 0 To V.GetUpperBound(0)
                MyFound = V(i).Detect(V(i), MyN, X, Z, xleft, xright)
                ' Only the first match counts, so vehicle order decides between overlapping
                ' vehicles.
                If MyFound = True Then Vehicles_DetectSection = i : Exit Function
            Next i

        Catch ex As Exception
            ' An exception gives the same -1 as finding no vehicle.
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Reverses a surcharge's direction by swapping its two end points, and for every stage its
    ''' elevations and both load components.
    ''' </summary>
    Public Sub Swap_Surcharge_Points(ByRef S1 As Surcharge)
        Dim i As Integer

        ' x, z, Qx and Qz are read-only functions, so the stored fields are swapped.
        Mod_Math.SwapValues(S1.X1, S1.X2)
        ' The loop is bounded by IsActive, so Q must hold at least as many stage entries as
        ' IsActive.
        For i = 0 To S1.IsActive.GetUpperBound(0)
            Mod_Math.SwapValues(S1.Q(i).Z1, S1.Q(i).Z2)
            Mod_Math.SwapValues(S1.Q(i).qX1, S1.Q(i).qX2)
            Mod_Math.SwapValues(S1.Q(i).qZ1, S1.Q(i).qZ2)
        Next i

    End Sub
    ''' <summary>
    ''' Chooses how the strip load becomes lateral pressure: option 5 takes the CIRIA route, and
    ''' otherwise the elasticity flag picks between angle spreading and the elastic route.
    ''' </summary>
    Public Sub StripSurcharges_ApplyFromVerticalStressAndKa(ByRef S1 As Surcharge, ByRef MyW As WallResults, ByRef ST As Stage,
                                                 ByRef DS As DesignSection, ByRef MyN As Integer, ByVal THETAdegV As Double,
                                                 ByRef MyLF As Double, ByRef IsTwoWay As Boolean, ByRef OptConsiderSoilPHI As Double,
                                                 ByRef tempUserCode As General_SoilCode, ByRef OptUseElasticityToSV As Boolean,
                                                 ByRef MySoils As System.Collections.Generic.List(Of MODsoils.Soil), ByRef MyB As Boring,
                                                 ByRef OptDistApproach As Integer, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'Apply squence is elastic half space to SV then convert to Ka then Compare to Ko

        If OptDistApproach = 5 Then 'CIRIA (SP95)
            StripSurcharge_CiriaSP95_1993_MEthod(MyN, MyW, DS, ST, S1, tempUserCode, MySoils, MyLF, MyWi, P3)
        Else

            If OptUseElasticityToSV = False Then
                If IsTwoWay = True Then
                    StripSurcharges_ApplyFromVerticalStressAndKaTwoWay(S1, MyW, ST, DS, MyN, THETAdegV, MyLF, MyWi)
                Else
                    Dim OptIgnoreBelowExc As Boolean
                    ' Option 7 is the one-direction spread with loads at and below the excavation
                    ' level cleared.
                    If OptDistApproach = 7 Then
                        OptIgnoreBelowExc = True
                    End If
                    StripSurcharge_ApplyFromVerticalStressAndKaOneDirection(S1, MyW, ST, DS, MyN, THETAdegV, MyLF,
                                                                        OptConsiderSoilPHI, tempUserCode, MyWi, OptIgnoreBelowExc, P3)

                End If
            Else
                Call StripSurcharge_ElasticToVerticalThenKa(S1, MyN, MyW, ST, MyLF, DS, MyB, MySoils, tempUserCode, MyWi, P3)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Spreads the strip into vertical stress on both sides of the wall, then derives lateral load
    ''' from those stresses.
    ''' </summary>
    Public Sub StripSurcharges_ApplyFromVerticalStressAndKaTwoWay(ByRef S1 As Surcharge, ByRef MyW As WallResults, ByRef ST As Stage,
                                                    ByRef DS As DesignSection, ByRef MyN As Integer, ByVal THETAdegV As Double,
                                                    ByRef MyLF As Double, ByRef MyWi As MOD_WallTemplate.WallInstance)
        Dim QzL(MyW.RES.EL.GetUpperBound(0)) As Double
        Dim QzR(MyW.RES.EL.GetUpperBound(0)) As Double
        Dim QxL(MyW.RES.EL.GetUpperBound(0)) As Double
        Dim QxR(MyW.RES.EL.GetUpperBound(0)) As Double
        Dim SurfaceLX, SurfaceRX As Double
        Dim tempTHETArad As Double

        SurfaceLX = ST.SurfaceL(0).X
        SurfaceRX = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X

        ' THETAdegV = 30 gives 60 degrees, about 1.047 rad, which the spread helpers use as the
        ' angle from horizontal.
        tempTHETArad = (90 - THETAdegV) * (Math.PI / 180)
        StripSurcharge_ApplyToVerticalStress(S1, MyW, ST, DS, MyN, SurfaceLX, SurfaceRX,
                                  QzL, QzR, tempTHETArad, MyLF)
        ' The lateral arrays start as copies of the vertical stresses and are converted afterwards
        ' by SurchargeApplyLateralFromVertical.
        Array_Copy(QzL, QxL, -1)
        Array_Copy(QzR, QxR, -1)
        Dim N_El As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim i As Integer
        ' Scanning down the elements, the first step from an unloaded to a loaded element clears
        ' the lateral value at that loaded element.
        For i = 1 To N_El
            If QzL(i) <> 0 And QzL(i - 1) = 0 Then QxL(i) = 0 : Exit For
        Next i
        ' Scanning up from the bottom, the last loaded element above an unloaded one has its
        ' vertical value cleared.
        For i = N_El To 1 Step -1
            If QzL(i) = 0 And QzL(i - 1) <> 0 Then QzL(i - 1) = 0 : Exit For
        Next i
        Call SurchargeApplyLateralFromVertical(MyW, MyN, ST, QxL, QzL, QxR, QzR, MyWi)

    End Sub
    ''' <summary>
    ''' One-direction variant: spreading is handled by StripSurcharge_ApplyToVerticalOneDirection,
    ''' which fills all four arrays before they are applied as springs.
    ''' </summary>
    Public Sub StripSurcharge_ApplyFromVerticalStressAndKaOneDirection(ByRef S1 As Surcharge, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, ByVal THETAdegV As Double, ByRef MyLF As Double, ByRef OptConsiderSoilPHI As Double, ByRef tempUserCode As General_SoilCode, ByRef MyWi As MOD_WallTemplate.WallInstance, ByVal OptIgnoreBelowExc As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        '2023-04-27
        Dim N_El As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim QzL(N_El) As Double
        Dim QzR(N_El) As Double
        Dim QxL(N_El) As Double
        Dim QxR(N_El) As Double
        Dim SurfaceLX, SurfaceRX As Double
        Dim tempTHETArad As Double
        SurfaceLX = ST.SurfaceL(0).X
        SurfaceRX = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X
        tempTHETArad = (90 - THETAdegV) * (Math.PI / 180)
        Dim tempXlimR As Double = MyW.RES.x
        ' By default the spread stops at the wall line, but a surcharge starting past the first
        ' right-surface point is limited at that point instead.
        If S1.x(0) > ST.SurfaceR(0).X Then tempXlimR = ST.SurfaceR(0).X

        StripSurcharge_ApplyToVerticalOneDirection(S1, MyN, tempXlimR, ST, DS,
                                                   SurfaceLX, SurfaceRX, tempTHETArad,
                                                  MyW.RES.EL, QzL, QzR, QxL, QxR, MyLF,
                                                    OptConsiderSoilPHI, tempUserCode, P3)
        If OptIgnoreBelowExc = True Then
            Dim iExc = Find_iExc(MyW, ST)
            ' A negative iExc means no excavation element was found, so nothing is cleared.
            If iExc >= 0 Then
                For i = iExc To MyW.Nd
                    QzL(i) = 0
                    QzR(i) = 0
                    QxL(i) = 0
                    QxR(i) = 0
                Next
            End If
        End If

        ' The right-side arrays are passed before the left ones, and elements 0 to N_El are
        ' covered.
        Call Surcharge_ApplySVE_toQ(MyW, MyN, ST, QzR, QzL, QxR, QxL, 0, N_El, MyWi)

    End Sub
    ''' <summary>
    ''' Lateral load equals Ka times the vertical stress. It returns 0 when the spring is inactive
    ''' in stage MyN or SV1 is zero, because the function result is never assigned in those cases.
    ''' </summary>
    Public Function SurchargeOnSpringFromKaSV(ByRef S As ModMain.SoilSpring, ByRef MyN As Integer, ByRef SV1 As Double, ByRef MyW As MOD_WallTemplate.WallInstance) As Double
        Dim phiW, Ka As Double
        If S.IsActive(MyN) = True Then
            If SV1 <> 0 Then
                ' With non-zero wall friction Coulomb's Ka is used, otherwise Rankine's.
                phiW = Return_ActiveWallFrictionDeltaRAD(MyW, S.Fr(MyN))
                If phiW <> 0 Then
                    Ka = MODsoils.Coulomb_Ka(S.Fr(MyN), Math.PI / 2, 0, phiW, True, True)
                Else
                    Ka = Rankine_Ka(S.Fr(MyN), True)
                End If

                SurchargeOnSpringFromKaSV = Ka * SV1
            End If
        End If
    End Function
    ''' <summary>
    ''' Lateral load equals the spring's own Ko for the stage times SV1, with the same zero results
    ''' as the Ka version.
    ''' </summary>
    Public Function SurchargeOnSpringFromKoSV(ByRef S As ModMain.SoilSpring, ByRef MyN As Integer, ByRef SV1 As Double, ByRef MyW As MOD_WallTemplate.WallInstance) As Double
        Dim Ko As Double

        If S.IsActive(MyN) = True Then
            If SV1 <> 0 Then
                Ko = S.Ko(MyN)
                SurchargeOnSpringFromKoSV = Ko * SV1
            End If
        End If
    End Function
    Public Function SurchargeOnSpringFromKaKoSV(ByRef S As ModMain.SoilSpring, ByRef MyN As Integer, ByRef SV1 As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef ST As Stage) As Double
        Dim QxKa As Double = SurchargeOnSpringFromKaSV(S, MyN, SV1, MyW)
        Dim QxKo As Double = SurchargeOnSpringFromKoSV(S, MyN, SV1, MyW)

        ' Drive_KaKoRat blends linearly, 0 giving Ka and 1 giving Ko. Ka 0.3, Ko 0.5, SV1 100 and
        ' ratio 0.5 give 30 + 20 * 0.5 = 40.
        SurchargeOnSpringFromKaKoSV = QxKa + (QxKo - QxKa) * ST.Drive_KaKoRat
    End Function
    ''' <summary>
    ''' Uses the stage's outer surface ends as the spread limits: the first left point and the last
    ''' right point.
    ''' </summary>
    Public Sub StripSurcharges_ApplyToVerticalStress(ByRef S1() As Surcharge, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SVL() As Double, ByRef SVR() As Double, ByRef THETArad As Double, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef tempECHO As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MySpaceS As String)
        Dim XlimR, XlimL As Double
        XlimL = ST.SurfaceL(0).X
        XlimR = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X

        StripSurcharges_ApplyToVerticalStresses(S1, MyW, ST, DS, MyN, SVL, SVR, THETArad, XlimL, XlimR, TempUserCode, SoilCase1, tempECHO, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
    End Sub
    ''' <summary>
    ''' Adds every active strip surcharge, scaled by its load factor, into the left and right
    ''' vertical-stress arrays.
    ''' </summary>
    Public Sub StripSurcharges_ApplyToVerticalStresses(ByRef S1() As Surcharge, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef SVL() As Double, ByRef SVR() As Double, ByRef THETArad As Double, ByRef XlimLglobal As Double, ByRef XlimRglobal As Double, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef tempECHO As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MySpaceS As String)
        Dim OldSVLub, OldSVRub, Newub As Integer
        Dim LF As Double
        If S1 Is Nothing Then Exit Sub
        If S1.GetUpperBound(0) < 0 Then Exit Sub
        OldSVLub = SVL.GetUpperBound(0)
        OldSVRub = SVR.GetUpperBound(0)
        Newub = MyW.RES.EL.GetUpperBound(0)
        ' ReDim without Preserve clears an array whose size differs from the wall elevations;
        ' arrays already the right size keep and add to their contents.
        If OldSVLub <> Newub Then ReDim SVL(Newub)
        If OldSVRub <> Newub Then ReDim SVR(Newub)

        Dim i As Integer
        For i = 0 To S1.GetUpperBound(0)
            If S1(i).IsActive(MyN) = True Then
                LF = LoadFactor_StripSurcharge(MyN, S1(i), i, DS, ST, TempUserCode, SoilCase1, tempECHO, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS, False, Nothing)
                ' The index i is passed to LoadFactor_StripSurcharge together with the surcharge,
                ' and the factor it returns scales that surcharge's stresses.
                StripSurcharge_ApplyToVerticalStress(S1(i), MyW, ST, DS, MyN, XlimLglobal, XlimRglobal,
                                                     SVL, SVR, THETArad, LF)
            End If
        Next i
    End Sub
    Public Sub StripSurcharge_ApplyToVerticalStress(ByRef S1 As Surcharge, ByRef MyW As WallResults, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef XlimLglobal As Double, ByRef XlimRglobal As Double, ByRef SVL() As Double,
                                                    ByRef SVR() As Double, ByRef THETArad As Double, ByRef MyLF As Double)
        Dim QxVL, QxVR As Double
        Dim tempTHETArad As Double
        Dim XlimL, XlimR As Double

        tempTHETArad = THETArad

        XlimL = XlimLglobal
        XlimR = XlimRglobal

        ' A strip whose right end, rounded to 4 decimals, is at or left of the wall x counts as
        ' left-side load; any other strip goes to the right side.
        If Math.Round(S1.x(1), 4) <= Math.Round(MyW.RES.x, 4) Then

            ' A left strip lying wholly left of the outer limit adds nothing.
            If S1.x(1) < XlimLglobal Then Exit Sub
            ' Capping the right limit at the wall stops the spread crossing the wall, and the left
            ' limit widens to include the strip's start.
            XlimR = MyW.RES.x
            XlimL = Math.Min(XlimL, S1.x(0))

            Dim i As Integer
            For i = 0 To MyW.RES.EL.GetUpperBound(0)
                If MyW.SpLJ(i).IsActive(MyN) = True Then
                    ' Stress is taken at the wall x and each element elevation, only for springs
                    ' active in stage MyN, and is added to what the array already holds.
                    QxVL = DistributeSurchargeAtXZ(S1, MyN, MyW.RES.x, MyW.RES.EL(i), ST, DS, XlimL, XlimR, tempTHETArad, MyLF)
                    SVL(i) += QxVL

                End If

            Next i

        Else
            If S1.x(0) > XlimR Then Exit Sub
            ' On the right side the spread zone starts at the first right-surface point and
            ' extends far enough to include the strip's end.
            XlimL = ST.SurfaceR(0).X
            XlimR = Math.Max(XlimR, S1.x(1))

            Dim j As Integer
            For j = 0 To MyW.RES.EL.GetUpperBound(0)

                If MyW.SpRJ(j).IsActive(MyN) = True Then
                    ' Right-side stress is read at the first right-surface x, not at the wall x.
                    QxVR = DistributeSurchargeAtXZ(S1, MyN, ST.SurfaceR(0).X, MyW.RES.EL(j), ST, DS, XlimL, XlimR, tempTHETArad, MyLF)
                    SVR(j) += QxVR

                End If
            Next j

        End If

    End Sub
    Public Function DistributeSurchargeAtXZ(ByRef S1 As Surcharge, ByRef MyN As Integer, ByRef x As Double, ByRef Z As Double, ByRef ST As Stage, ByRef DS As DesignSection, ByRef xLimL As Double, ByRef xLimR As Double, ByRef THETArad As Double, ByRef LF As Double) As Double
        ' A zero load factor, an inactive stage or a load on the wall itself all give 0.
        If LF = 0 Then Exit Function
        If S1.IsActive(MyN) = False Then Exit Function
        If S1.IsOnWall = True Then Exit Function

        DistributeSurchargeAtXZ = DistributeVerticalSurchageAtXZspecial(S1, MyN, x, Z, THETArad, xLimL, xLimR)
        DistributeSurchargeAtXZ *= LF

    End Function
    ''' <summary>
    ''' Returns False when any surface point within xL to xR, ends included, differs from z at 4
    ''' decimals; an empty range stays True.
    ''' </summary>
    Public Function StageSurfacePointsAreHorizontal(ByRef S() As Dpoint, ByRef xL As Double, ByRef xR As Double, ByRef z As Double) As Boolean
        StageSurfacePointsAreHorizontal = True
        Dim i As Integer

        For i = 0 To S.GetUpperBound(0)
            If PointIsWithin(S(i).x, xL, xR) = True Then
                If Math.Round(S(i).y, 4) <> Math.Round(z, 4) Then
                    StageSurfacePointsAreHorizontal = False
                End If
            End If
        Next i
    End Function
    Public Function PointIsWithin(ByVal x As Double, ByRef xL As Double, ByRef xR As Double) As Boolean
        PointIsWithin = True
        If x < xL Or x > xR Then PointIsWithin = False
    End Function

    ''' <summary>
    ''' Spreads a uniform q over width xR - xL onto the effective length at (x, Z). With q = 10,
    ''' width 2 and length 4 the result is 5, and a zero width or length gives 0.
    ''' </summary>
    Public Function DistributeVerticalSurchargeAtXZ(ByRef q As Double, ByRef xL As Double, ByRef xR As Double, ByRef Zb As Double, ByRef x As Double, ByRef Z As Double, ByRef xLimL As Double, ByRef xLimR As Double, ByRef THETArad As Double) As Double
        Dim tempEL As Double
        If Math.Abs(xL - xR) = 0 Then Exit Function


        tempEL = EffectiveLengthAtElevationRestricted(xL, xR, Zb, x, Z, xLimL, xLimR, THETArad)
        If tempEL = 0 Then Exit Function
        DistributeVerticalSurchargeAtXZ = q * Math.Abs(xR - xL) / tempEL

    End Function
    ''' <summary>
    ''' Like the uniform spread, but the load varies linearly from Qz(0) to Qz(1) and the ratio from
    ''' EffectiveBaseLengthAtElevation picks the value.
    ''' </summary>
    Public Function DistributeVerticalSurchageAtXZspecial(ByRef S As Surcharge, ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef THETArad As Double, ByRef XlimL As Double, ByRef XlimR As Double) As Double
        ' xL and xR, and Inputs. the effective sB is derived
        ' THETArad is in radians
        'xLimL xLimR are the actual limits of the built fill around the wall (counts only when surcharges are on the from wall)

        Dim sB, tempZzRat As Double
        If Math.Abs(S.x(1) - S.x(0)) = 0 Then Exit Function


        sB = EffectiveBaseLengthAtElevation(S, MyN, X, Z, THETArad, XlimL, XlimR, True, tempZzRat)

        If sB = 0 Then Exit Function
        ' The interpolated load is Qz(0) + ratio * (Qz(1) - Qz(0)); Qz 10 and 20 at ratio 0.5 give
        ' 15.
        DistributeVerticalSurchageAtXZspecial = tempZzRat * (S.Qz(1, MyN) - S.Qz(0, MyN)) + S.Qz(0, MyN)
        ' The result is then scaled by width over spread width: 15 * 2 / 6 = 5.
        DistributeVerticalSurchageAtXZspecial = DistributeVerticalSurchageAtXZspecial * (S.x(1) - S.x(0)) / sB

    End Function

    ''' <summary>
    ''' Integrates a strip numerically by cutting it into slices, each spread separately with the
    ''' restricted length, and summing their stresses at (x, z).
    ''' </summary>
    Public Function IntegrateStripSurchargeDistribution(ByRef S1 As Surcharge, ByRef MyN As Integer, ByRef x As Double, ByRef z As Double, ByRef xLimL As Double, ByRef xLimR As Double, ByRef THETArad As Double, ByRef ST As Stage, ByRef DS As DesignSection) As Double

        Dim mLF, SL, dSL, xInc, LayInc, tempQz, tempQInc, tempQz_LR, tempXLayD, tempElev, tempELinc As Double
        Dim tempi As Integer
        Dim sLF, tempMult(1), tempMultQ(1) As Double

        tempMult(0) = S1.x(0)
        tempMultQ(0) = S1.z(0, MyN)
        tempMult(1) = S1.x(1)
        tempMultQ(1) = S1.z(1, MyN)
        ' A strip not at the surface gets the ground-surface points inside its span as extra
        ' breakpoints, so slice elevations follow the surface profile.
        If S1.IsSurface = False Then
            InsertStageSurfacePoints(tempMult, tempMultQ, ST, S1.x(0), S1.x(1), S1.z(0, MyN), S1.z(1, MyN))
        End If
        If S1.x(0) = S1.x(1) Then Exit Function
        tempELinc = S1.Qz(1, MyN) - S1.Qz(0, MyN)
        tempELinc = tempELinc / (S1.x(1) - S1.x(0))

        sLF = 1
        ' The target slice width is 1, or 0.5 when UnitSystem is above 1.
        If DS.ProjectInfo.UnitSystem > 1 Then sLF = 0.5
        dSL = 10
        Dim i As Integer
        Dim tempDn As Integer
        Dim tempDx As Double
        Dim tempDq As Double
        For i = 0 To tempMult.GetUpperBound(0) - 1

            ' Assigning to an Integer rounds the slice count, which is at least 10. With slice
            ' width 1 a 25-long segment gets 25 slices of 1, while a 3-long segment gets 10 slices
            ' of 0.3.
            tempDn = (tempMult(i + 1) - tempMult(i)) / sLF
            tempDn = Math.Max(tempDn, dSL)
            tempDx = (tempMult(i + 1) - tempMult(i)) / tempDn
            tempDq = (tempMultQ(i + 1) - tempMultQ(i)) / tempDn

            For tempi = 0 To tempDn - 1

                tempXLayD = tempMult(i) + tempDx * tempi
                ' Each slice takes its segment elevation at mid-slice, and its load is the strip's
                ' linear Qz at the slice centre.
                tempElev = tempMultQ(i) + tempDq * tempi + tempDq * 0.5

                tempQz_LR = S1.Qz(0, MyN) + tempELinc * (tempXLayD + tempDx / 2 - S1.x(0))
                tempQz = tempQz_LR
                tempQInc = DistributeVerticalSurchargeAtXZ(tempQz, tempXLayD, tempXLayD + tempDx, tempElev, x, z, xLimL, xLimR, THETArad)
                SL += tempQInc
            Next tempi


        Next i

        IntegrateStripSurchargeDistribution = SL

    End Function
    ''' <summary>
    ''' Replaces x and y with the breakpoints from (x1, y1) to (x2, y2), inserting surface points
    ''' that lie strictly between them; the result always has at least two points.
    ''' </summary>
    Public Sub InsertStageSurfacePoints(ByRef x() As Double, ByRef y() As Double, ByRef ST As Stage, ByRef x1 As Double, ByRef x2 As Double, ByRef y1 As Double, ByRef y2 As Double)
        Dim ic, j As Integer
        ReDim x(0)
        ReDim y(0)
        ic = 0
        x(0) = x1
        y(0) = y1
        j = ST.SurfaceL.GetUpperBound(0)
        ' Left-surface points are used only when the strip ends at or before the last left point;
        ' right-surface points only when it starts at or after the first right point.
        If Math.Round(x2, 4) <= Math.Round(ST.SurfaceL(j).X, 4) Then
            For j = 0 To ST.SurfaceL.GetUpperBound(0)
                ' A point must lie beyond the last one added, so only surface points in ascending
                ' x order are picked up.
                If ST.SurfaceL(j).X > x(ic) And ST.SurfaceL(j).X < x2 Then
                    ic = ic + 1
                    ReDim Preserve x(ic)
                    ReDim Preserve y(ic)
                    x(ic) = ST.SurfaceL(j).X
                    y(ic) = ST.SurfaceL(j).Y
                End If
            Next j


        Else
            If Math.Round(x1, 4) >= Math.Round(ST.SurfaceR(0).X, 4) Then
                For j = 0 To ST.SurfaceR.GetUpperBound(0)
                    If ST.SurfaceR(j).X > x(ic) And ST.SurfaceR(j).X < x2 Then
                        ic = ic + 1
                        ReDim Preserve x(ic)
                        ReDim Preserve y(ic)
                        x(ic) = ST.SurfaceR(j).X
                        y(ic) = ST.SurfaceR(j).Y
                    End If
                Next j
            End If
        End If

        ic = ic + 1
        ReDim Preserve x(ic)
        ReDim Preserve y(ic)
        x(ic) = x2
        y(ic) = y2


    End Sub

    ''' <summary>
    ''' Width at depth of the zone that the strip xL to xR, at base elevation Zb, spreads into,
    ''' measured from point x. Points above Zb or outside the spread lines give 0.
    ''' </summary>
    Public Function EffectiveLengthAtElevation(ByRef xL As Double, ByRef xR As Double, ByRef Zb As Double, ByRef x As Double, ByRef Z As Double,
                                               ByRef xLimL As Double, ByRef xLimR As Double, ByRef THETArad As Double) As Double
        ' xLimL && xlimR are restrictions defines the effective surcharge distribution (ie.  does not extend to the other side of a wall)
        Dim Zft, Zbt, rt, rti, rbi, tempX As Double

        If Z > Zb Then Exit Function

        ' rt is the negative slope of the spread lines, so dividing a depth (Zb - Z) by rt moves a
        ' point outward from the strip.
        rt = -Math.Tan(THETArad)

        If x >= xR Then
            ' With 45 degrees, Zb = 0, xL = 0, xR = 2, x = 3 and Z = -2, the right spread line is
            ' at -1 here, so the point is inside. The far edge then moves to -2, giving a length
            ' of 5.
            Zft = Zb + rt * (x - xR)
            If Z > Zft Then Exit Function
            Zbt = xL + (Zb - Z) / rt
            Zbt = Math.Max(Zbt, xLimL)
            EffectiveLengthAtElevation = x - Zbt
        Else
            If x <= xL Then
                Zft = Zb - rt * (x - xL)
                If Z > Zft Then Exit Function
                Zbt = xR - (Zb - Z) / rt
                Zbt = Math.Min(Zbt, xLimR)
                EffectiveLengthAtElevation = Zbt - x
            Else

                ' Below the strip both edges spread outward by depth / tan, each clipped by its
                ' limit: depth 2 at 45 degrees gives -2 to 4, so 6.
                rti = xL + (Zb - Z) / rt
                rti = Math.Max(rti, xLimL)
                rbi = xR - (Zb - Z) / rt
                rbi = Math.Min(rbi, xLimR)
                EffectiveLengthAtElevation = Math.Abs(rti - rbi)
            End If
        End If

    End Function
    ''' <summary>
    ''' Same as EffectiveLengthAtElevation, except that for points beside the strip the far edge
    ''' moves by the horizontal distance to x, not by the depth.
    ''' </summary>
    Public Function EffectiveLengthAtElevationRestricted(ByRef xL As Double, ByRef xR As Double, ByRef Zb As Double, ByRef x As Double, ByRef Z As Double,
                                              ByRef xLimL As Double, ByRef xLimR As Double, ByRef THETArad As Double) As Double
        ' xLimL && xlimR are restrictions defines the effective surcharge distribution (ie.  does not extend to the other side of a wall)
        Dim Zft, Zbt, rt, rti, rbi, tempX As Double
        ' THETArad is in radians
        If Z > Zb Then Exit Function

        rt = -Math.Tan(THETArad)

        If x >= xR Then
            Zft = Zb + rt * (x - xR)
            If Z > Zft Then Exit Function
            ' With the same numbers (x = 3, xR = 2, xL = 0) the far edge lands at -1, giving 4
            ' where the unrestricted version gives 5.
            Zbt = xL - (x - xR)
            Zbt = Math.Max(Zbt, xLimL)
            EffectiveLengthAtElevationRestricted = x - Zbt
        Else
            If x <= xL Then
                Zft = Zb - rt * (x - xL)
                If Z > Zft Then Exit Function
                ' The far edge is mirrored about xL by the horizontal distance, clipped by xLimR.
                Zbt = xR + (xL - x)
                Zbt = Math.Min(Zbt, xLimR)
                EffectiveLengthAtElevationRestricted = Zbt - x
            Else
                rti = xL + (Zb - Z) / rt
                rti = Math.Max(rti, xLimL)
                rbi = xR - (Zb - Z) / rt
                rbi = Math.Min(rbi, xLimR)
                EffectiveLengthAtElevationRestricted = Math.Abs(rti - rbi)

            End If
        End If

    End Function
    ''' <summary>
    ''' Spread width at (x, Z) for a strip whose ends may sit at different elevations. Z0rat returns
    ''' where the point lies between the two spread lines, or across the strip.
    ''' </summary>
    Public Function EffectiveBaseLengthAtElevation(ByRef S As Surcharge, ByRef MyN As Integer, ByRef x As Double, ByRef Z As Double, ByRef THETArad As Double, ByRef XlimL As Double, ByRef XlimR As Double, ByVal OptLimitAt2ndProjection As Boolean, ByRef Z0rat As Double) As Double
        Dim MyTanR, MyXbot, MyXtop, My2ndRr, My2ndRl As Double

        MyTanR = -Math.Tan(THETArad)

        If x >= S.x(1) Then
            If Z > S.z(1, MyN) Then Exit Function
            ' Despite its name, MyXtop is an elevation: the first spread line from the right end,
            ' taken at x.
            MyXtop = S.z(1, MyN) + MyTanR * (x - S.x(1))
            If Z > MyXtop Then Exit Function
            ' MyXbot is where the spread from the left end reaches that elevation, clipped by
            ' XlimL. With 45 degrees, ends at 0 and 2 and elevation 0, x = 3 gives -1.
            MyXbot = S.x(0) - (MyXtop - S.z(0, MyN)) / MyTanR
            MyXbot = Math.Max(MyXbot, XlimL)

            If OptLimitAt2ndProjection = True Then
                ' The second spread line, from MyXbot, bounds the zone from below; in that example
                ' it lies at -5, so points below -5 get 0.
                My2ndRr = MyXtop + MyTanR * (x - MyXbot)
                If Z < My2ndRr Then Exit Function
            End If

            ' Z0rat is 0 on the second line and 1 on the first; in the example Z = -3 gives (-3 +
            ' 5) / 4 = 0.5.
            Z0rat = (Z - My2ndRr) / (MyXtop - My2ndRr)
            EffectiveBaseLengthAtElevation = x - MyXbot

        Else
            If x <= S.x(0) Then
                If Z > S.z(0, MyN) Then Exit Function
                MyXtop = S.z(0, MyN) - MyTanR * (x - S.x(0))
                If Z > MyXtop Then Exit Function
                MyXbot = S.x(1) + (MyXtop - S.z(1, MyN)) / MyTanR
                MyXbot = Math.Min(MyXbot, XlimR)

                If OptLimitAt2ndProjection = True Then
                    My2ndRl = MyXtop - MyTanR * (x - MyXbot)
                    If Z < My2ndRl Then Exit Function
                End If

                Z0rat = (Z - My2ndRl) / (MyXtop - My2ndRl)
                EffectiveBaseLengthAtElevation = MyXbot - x

            Else
                If Z > S.z(0, MyN) Then Exit Function
                ' Below the strip the width grows by twice the depth over the slope: width 2 at
                ' depth 2 and 45 degrees gives 6, with Z0rat as x's fraction across the strip.
                EffectiveBaseLengthAtElevation = (S.x(1) - S.x(0)) + Math.Abs(2 * (Z - S.z(0, MyN)) / MyTanR)
                Z0rat = (x - S.x(0)) / (S.x(1) - S.x(0))

            End If
        End If


    End Function

#End Region

End Module
End Namespace
