' Draws footings on a wall section and adds the lateral pressures from footing and building
' surcharges to a wall's results for one stage. Calculate_FootingStressesOnWall sends each footing
' to Calculate_FootingStressesOnWallBase. That method hands footings with piles to a
' FootingCalculator, and footings without piles to Calculate_FootingStressesOnWallNoPiles once
' they lie near the wall. The no-pile path finds a load factor and then picks a distribution
' method from DS.OptUseDistributionSurchargeApproachLEM. The two two-way methods here add into
' MyW.QpresJ/QpresI (directly or through Surcharge_ApplySVE_toQ) in column MyN, so each call
' stacks on whatever earlier footings already placed there.
Imports System.Windows.Forms


Namespace DEEPEX2014
Partial Public Module MOD_Footings


    ''' <summary>
    ''' Each footing is passed to DrawOnRotatedAxis in the section's rotated frame. The position
    ''' filter below only runs for footings active in stage MyN, so inactive footings go straight to
    ''' the draw call. Piles are drawn only for active footings that have them.
    ''' </summary>
    Public Sub Draw_Footings(ByRef g As Graphics, ByRef FF As List(Of Footing), ByRef MyN As Integer, ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

        Dim k As Integer
        Dim YT, YB As Double


        For k = 0 To FF.Count - 1

            If FF(k).IsActive(MyN) Then

                Dim AA As Double = FF(k).THETA * Math.PI / 180
                ' YB and YT bound the footing's plan extent along y, using its half-width
                ' projected for THETA and enlarged by 1.5. Example: By=4, Bx=2, THETA=0 gives a
                ' half extent of 2 and a margin of 3, so y=10 gives YB=7 and YT=13.
                YB = FF(k).y - 1.5 * (FF(k).By * 0.5 * Math.Abs(Math.Cos(AA)) + FF(k).Bx * 0.5 * Math.Abs(Math.Sin(AA)))
                YT = FF(k).y + 1.5 * (FF(k).By * 0.5 * Math.Abs(Math.Cos(AA)) + FF(k).Bx * 0.5 * Math.Abs(Math.Sin(AA)))

                If DS.AngleFromY = 0 Then

                    ' With an unrotated section the wall is the line y = wall Y. A footing band
                    ' that lies wholly on one side is skipped, while a band that straddles or
                    ' touches the line is drawn.
                    If YB < DS.Staging(0).MyWall.Y And YT < DS.Staging(0).MyWall.Y Then
                        Continue For
                    ElseIf YB > DS.Staging(0).MyWall.Y And YT > DS.Staging(0).MyWall.Y Then
                        Continue For
                    End If

                Else

                    ' For a rotated section the same 1.5-enlarged margin DD is used for both zone
                    ' widths around the wall point along AngleFromY.
                    Dim DD As Double = 1.5 * (FF(k).By * 0.5 * Math.Abs(Math.Cos(AA)) + FF(k).Bx * 0.5 * Math.Abs(Math.Sin(AA)))
                    If PointIsWithinZone(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY, DD, DD, FF(k).x, FF(k).y) = False Then
                        Continue For
                    End If


                End If

            End If

            FF(k).DrawOnRotatedAxis(g, MyG.ScaleX, MyG.ScaleY, MyG, MyN, Xo, Yo, MyI, True, True, DS.AngleFromY, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, False, False)

            If FF(k).IsActive(MyN) And FF(k).Piles.Count > 0 Then
                FF(k).DrawSideViewPiles(g, MyG, MyN, Xo, Yo, MyI, P3.NonHelicalSections, P3.HelicalAnchors, ShowTransparentModel, ShowTransparentLevel, MyFontSmall, 0)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Each footing is passed on with its list position as MyFTindex, which
    ''' Calculate_FootingStressesOnWallBase forwards to the load factor routine.
    ''' </summary>
    Public Sub Calculate_FootingStressesOnWall(ByRef FT As List(Of Footing), ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef OptConsiderWallList As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, OptIncludeLateralFootingLoads As Boolean)
        Dim i As Integer
        Dim FTSignChange As Double = 0.25

        ' An empty footing list returns with no change to MyW.
        If FT.Count - 1 < 0 Then Exit Sub

        If Not Winst.UseRT_Wall Then
            For i = 0 To FT.Count - 1
                Calculate_FootingStressesOnWallBase(FT(i), MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, i, Windex, MySoils, Winst, OptConsiderWallList, MyScratch, P3, OptIncludeLateralFootingLoads)
            Next
        Else
            For i = 0 To FT.Count - 1
                Calculate_FootingStressesOnWallBase(FT(i), MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, i, Windex, MySoils, Winst, OptConsiderWallList, MyScratch, P3, OptIncludeLateralFootingLoads)
            Next
        End If
    End Sub

    ''' <summary>
    ''' A building's surcharge on the wall in stage MyN: the lateral pressure of each of its
    ''' footings active then, by the section's distribution approach as for single footings, with
    ''' the building's load factor LF. Approaches that need the soil profile (CIRIA, WMATA) use
    ''' the plain elastic distribution.
    ''' </summary>
    Public Sub Calculate_BuildingSurchargeOnWall(ByVal MyN As Integer, ByRef B As MOD_Buildings.Building, ByRef Foot(,) As Footing, ByRef MyW As WallResults, ByRef MyB As Boring, ByRef ST As Stage, ByRef DS As DesignSection, ByVal LF As Double, ByRef MyWi As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        ' Foot is a two-dimensional array; For Each walks every element, and empty slots are
        ' skipped.
        If Foot Is Nothing Then Exit Sub
        For Each FT As Footing In Foot
            If FT Is Nothing Then Continue For
            ' Stages beyond the last IsActive entry reuse that last entry. Example: upper bound 3
            ' and MyN=5 give i=3, while the distribution routines still receive MyN.
            Dim i As Integer = Math.Min(FT.IsActive.GetUpperBound(0), MyN)
            If Not FT.IsActive(i) Then Continue For
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("            Building " & B.Name & ", footing " & FT.Name & ": LF= " & LF)
            ' The same dispatch as the single-footing path, with the building's LF instead of a
            ' per-footing load factor. In cases 1, 2 and 7 the point-load branch passes 0 and so
            ' keeps ST.STRIP_BETA; case 3 passes -1, or True, so BETA comes from the soil's
            ' friction angle.
            Select Case DS.OptUseDistributionSurchargeApproachLEM
                Case 1, 2, 7
                    If FT.TreatAsPointLoad(i) Then
                        Calculate_Footing_Sx_Wall_TwoWayDistribution(FT, MyN, ST, DS, LF, MyW, 0, MyWi, P3)
                    Else
                        Calculate_Footing_Sx_Wall_TwoWayDistributionFULLAREA(FT, MyN, ST, DS, LF, MyW, False, MyWi, P3)
                    End If
                Case 3
                    If FT.TreatAsPointLoad(i) Then
                        Calculate_Footing_Sx_Wall_TwoWayDistribution(FT, MyN, ST, DS, LF, MyW, -1, MyWi, P3)
                    Else
                        Calculate_Footing_Sx_Wall_TwoWayDistributionFULLAREA(FT, MyN, ST, DS, LF, MyW, True, MyWi, P3)
                    End If
                Case 4
                    Calculate_Footing_Sx_Wall_FromSVxKa(FT, MyN, ST, DS, LF, MyW, True, MyWi, P3)
                Case Else
                    Calculate_Footing_Sx_Wall(FT, MyN, ST, MyW, False, DS, LF, MyWi, MyScratch, P3)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Runs the same per-footing loop as Calculate_FootingStressesOnWall with identical arguments.
    ''' Lateral footing loads are added only when OptIncludeLateralFootingLoads is set.
    ''' </summary>
    Public Sub Calculate_FootingStressesOnWallOnlyHorizontal(ByRef FT As List(Of Footing), ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef OptConsiderWallList As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, OptIncludeLateralFootingLoads As Boolean)
        Dim i As Integer
        Dim FTSignChange As Double = 0.25

        If FT.Count - 1 < 0 Then Exit Sub

        If Not Winst.UseRT_Wall Then
            For i = 0 To FT.Count - 1
                Calculate_FootingStressesOnWallBase(FT(i), MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, i, Windex, MySoils, Winst, OptConsiderWallList, MyScratch, P3, OptIncludeLateralFootingLoads)
            Next
        Else
            For i = 0 To FT.Count - 1
                Calculate_FootingStressesOnWallBase(FT(i), MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, i, Windex, MySoils, Winst, OptConsiderWallList, MyScratch, P3, OptIncludeLateralFootingLoads)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Footings without piles are considered only when IsWithinZone finds them close enough to the
    ''' wall line. Footings with piles go to FootingCalculator with no zone check, and
    ''' OptIncludeLateralFootingLoad is not passed to it.
    ''' </summary>
    Public Sub Calculate_FootingStressesOnWallBase(ByRef FT As Footing, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MyFTindex As Integer, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef OptConsiderWallList As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, OptIncludeLateralFootingLoad As Boolean)

        ' The zone half-width is 15 for unit systems 0 and 1 and 5 for higher unit-system codes.
        Dim XYZwithinThresh As Double = 15
        If DS.ProjectInfo.UnitSystem > 1 Then XYZwithinThresh = 5
        'check that cover the wall in plan
        If FT.Piles.Count = 0 Then
            If FT.IsWithinZone(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY, XYZwithinThresh, XYZwithinThresh) Then
                Calculate_FootingStressesOnWallNoPiles(FT, MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MyFTindex, Windex, MySoils, MyWi, OptConsiderWallList, MyScratch, P3, OptIncludeLateralFootingLoad)
            End If
        Else
            ' A new calculator is made for each footing, so nothing carries over between footings
            ' through it.
            Dim FC As FootingCalculator : FC = New FootingCalculator
            FC.ConsiderFootingWithPilesOnWall(FT, MyW, ST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MyFTindex, Windex, MySoils, MyWi, OptConsiderWallList, MyScratch, P3)
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless the footing is active at the clamped stage index. The routines it calls
    ''' receive MyN, while the point-load, Vx and Vy lookups use the clamped index i.
    ''' </summary>
    Public Sub Calculate_FootingStressesOnWallNoPiles(ByRef FT As Footing, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef MyFTindex As Integer, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef OptConsiderWallList As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, Optional IncludeLateralFootingLoads As Boolean = False)

        Dim LF As Double
        Dim i As Integer
        Dim xp, yp As Double

        i = Math.Min(FT.IsActive.GetUpperBound(0), MyN)
        If FT.IsActive(i) Then

            xp = FT.x
            yp = FT.y

            ' The footing centre is rotated by -AngleFromY about the wall point, which gives the
            ' section-frame xp used for the wall list, the load factor and the surface elevation.
            Dim a As Double = RAD(DS.AngleFromY)
            Call Rotate_Coordinates(xp, yp, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, -a)

            ' With a wall list, a footing whose xp falls outside every stretch assigned to wall
            ' Windex is logged and skipped, and it gets no lateral load either.
            If OptConsiderWallList Then
                Dim MyWindows As List(Of Integer)
                MyWindows = DS.ListOfWallsAtX(xp, MyN)
                If Not MyWindows.Contains(Windex) Then
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("Footing " & FT.Name & " with equivalent xp= " & Math.Round(xp, 3) & " not considered in wall " & Windex)
                    Exit Sub
                End If
            End If

            LF = 1

            ' After the call, EchoString and the factor are written to the scratch log, when a log
            ' is present.
            LF = LoadFactor_Footing(MyN, FT, MyFTindex, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, xp)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("            " & EchoString)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("            Load Factor: LF= " & LF)

            ' Values not listed in any case (for example 12) add no vertical-load surcharge,
            ' although lateral loads below are still applied.
            Select Case DS.OptUseDistributionSurchargeApproachLEM

                Case 0, 8, 9, 10, 11

                    Calculate_Footing_Sx_Wall(FT, MyN, ST, MyW, False, DS, LF, MyWi, MyScratch, P3)

                Case 1, 2, 7

                    'the following line was modified to allow for handling point loads with TwoWayDistribution method
                    If FT.TreatAsPointLoad(i) Then
                        ' For the point-load branch, 0 keeps ST.STRIP_BETA and -1 (case 3)
                        ' switches to the soil-based BETA.
                        Calculate_Footing_Sx_Wall_TwoWayDistribution(FT, MyN, ST, DS, LF, MyW, 0, MyWi, P3)
                    Else
                        Calculate_Footing_Sx_Wall_TwoWayDistributionFULLAREA(FT, MyN, ST, DS, LF, MyW, False, MyWi, P3)
                    End If

                Case 3

                    If FT.TreatAsPointLoad(i) Then
                        Calculate_Footing_Sx_Wall_TwoWayDistribution(FT, MyN, ST, DS, LF, MyW, -1, MyWi, P3)
                    Else
                        Calculate_Footing_Sx_Wall_TwoWayDistributionFULLAREA(FT, MyN, ST, DS, LF, MyW, True, MyWi, P3)
                    End If

                Case 4

                    Calculate_Footing_Sx_Wall_FromSVxKa(FT, MyN, ST, DS, LF, MyW, True, MyWi, P3)

                Case 5

                    ' CIRIA needs the wall index and the soil list, so it is called on the footing
                    ' itself rather than through a module routine.
                    FT.CIRIA_METHOD(MyW, MyN, ST, DS, Windex, MySoils, LF, tempUserCode, MyWi, P3)

                Case 6 ' -> WMTATA USES THE TOP OF THE FOOTING AS THE POINT TO ESTIMATE sigma1.... although it was initially wirtten to select sigma 1 at the centroid of the footing 

                    ' The sigma limits form a band centred on the wall's y, with a half-width of
                    ' MaxB/2. MaxB is the largest of the wall spacing S, the spacing of supports
                    ' on this wall in stage MyN, and the footing's Bx and By. Example: S=2, a
                    ' support with S=3 and a 4x2 footing give MaxB=4, so the limits are y-2 and
                    ' y+2.
                    Dim TopSigmaLimit As Double = MyW.RES.y
                    Dim BottomSigmaLimit As Double = MyW.RES.y
                    Dim SupportsAtWall As New List(Of Integer)
                    SupportsAtWall = DS.ListOfSupportsAtWall(Windex, MyN, True, False)
                    Dim MaxB As Double = MyW.S

                    If Not SupportsAtWall.Count < 0 Then
                        For k As Integer = 0 To SupportsAtWall.Count - 1
                            MaxB = Math.Max(MaxB, DS.Supports(SupportsAtWall(k)).S)
                        Next
                    End If

                    ' A copy is transformed so that the stored footing's position and THETA stay
                    ' unchanged. For an angled section the copy is moved into the wall's frame and
                    ' its THETA is reduced by the section angle.
                    Dim TempInstance As New Footing(False)
                    FT.Copy(TempInstance, True, False)

                    If DS.AngleFromY <> 0 Then
                        Dim V As DeepExLink.Vertex
                        V = TempInstance.GetTransformedCoordinates(MyW.RES.x, MyW.RES.y, DS.AngleFromY)
                        TempInstance.x = V.x
                        TempInstance.y = V.y
                        TempInstance.THETA += -DS.AngleFromY
                    End If

                    MaxB = Math.Max(MaxB, Math.Max(FT.By, FT.Bx))
                    TopSigmaLimit += -MaxB / 2
                    BottomSigmaLimit += +MaxB / 2
                    Call WMATA_METHODS.CalculateFootingLoad(TempInstance, MyN, DR_Side, ST, MyW, DS, tempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, LF, TopSigmaLimit, BottomSigmaLimit, MyWi, P3)

            End Select

            ' Vx and Vy are given in the footing's axes and are rotated by THETA into VV and RB.
            ' Example: THETA=90, Vx=10, Vy=0 gives VV=0 and RB=10. The load acts at xp, yp and the
            ' footing's z, scaled by the same LF.
            If IncludeLateralFootingLoads Then
                If FT.Vx(i) <> 0 Or FT.Vy(i) <> 0 Then
                    Dim AA As Double
                    AA = RAD(FT.THETA)
                    Dim VV, RB As Double
                    VV = FT.Vx(i) * Math.Cos(AA) - FT.Vy(i) * Math.Sin(AA)
                    RB = FT.Vx(i) * Math.Sin(AA) + FT.Vy(i) * Math.Cos(AA)

                    Dim Ys As Double = Y_Surface(MyN, xp, DS, P3)
                    Call Calculate_HorPointLoad_Sx_Wall(VV, RB, Ys, xp, yp, FT.z(i), MyN, ST, MyW, False, DS, LF)
                End If
            End If


        End If

    End Sub

    ' keep this for the combined (Parabolic profiles)
    Public Sub Calculate_Footing_Sx_Wall_TwoWayDistribution(ByRef F As Footing, ByRef MyN1 As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByVal MyLF As Double, ByRef MyW As WallResults, ByVal OptUseSoilPHI As Double, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

        ' One vertical stress per wall element elevation, filled below. Elements at or above the
        ' footing base stay 0, and so do all elements when the footing sits below the wall's
        ' lowest elevation.
        Dim ELCount As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim ActAtSpring(ELCount) As Double

        'dont run if the footing is below the wall base
        Dim i As Integer = Math.Min(MyN1, F.IsActive.GetUpperBound(0))
        If F.z(i) < MyW.RES.EL(ELCount) Then Exit Sub

        ' AConv is the section angle turned by 90 degrees. It is the direction passed to
        ' Footing_TwoWaySVatXYZ for the spread.
        Dim AConv As Double = 90 + DS.AngleFromY
        Dim AConv_RAD As Double = AConv * Math.PI / 180

        Dim BETA As Double
        'compute beta based on Soil PHI
        BETA = ST.STRIP_BETA
        ' A nonzero OptUseSoilPHI replaces STRIP_BETA with 45 - phi/2 of the soil at the footing
        ' base, floored at 10. Example: phi=30 gives 30, and phi=80 gives 5, which is raised to
        ' 10. A footing above the free surface keeps STRIP_BETA.
        If Not OptUseSoilPHI = 0 Then

            Dim FreeSurf As Double = Y_SurfaceGeneral(MyN1, F.x, DS, P3)

            If F.z(i) <= FreeSurf Then
                Dim SoilPHI As Double
                Dim mySoil As Soil
                mySoil = SoilAt_XYZ(MyN1, F.x, F.z(i), DS, P3.Borings(DS.BoringIndex), P3.Soils, SoilCodes(0), False, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                BETA = Math.Max(45 - mySoil.FR / 2, 10) 'Deformed projection of 45 degrees upwards
                'I chose 10 as the limit... but that's just to avoid the 90 degree condition

            End If
        End If

        'Getting length of side diatance
        Dim XL_Diff As Double
        XL_Diff = MyW.RES.EL(0) - MyW.RES.EL(ELCount)

        Dim x1, y1, x2, y2 As Double
        x1 = MyW.RES.x - XL_Diff * Math.Cos(AConv_RAD)
        y1 = MyW.RES.y - XL_Diff * Math.Sin(AConv_RAD)

        x2 = MyW.RES.x + XL_Diff * Math.Cos(AConv_RAD)
        y2 = MyW.RES.y + XL_Diff * Math.Sin(AConv_RAD)

        'get projection location
        Dim ReferencePoint As New DeepExLink.Vertex
        ReferencePoint.x = F.x
        ReferencePoint.y = F.y

        If Not DS.AngleFromY = 0 Then
            ' For an angled section the footing is moved into the wall's frame, so that its x can
            ' be compared with the wall instance's x.
            ReferencePoint = F.GetTransformedCoordinates(MyW.RES.x, MyW.RES.y, DS.AngleFromY)
        End If

        'get sign of distance
        Dim SignOfDist As Integer = 0
        ' The side is chosen by comparing with the x of the wall instance's first global point. A
        ' footing exactly at that x adds nothing.
        If ReferencePoint.x > MyWi.GlobalXY(0).X Then SignOfDist = 1
        If ReferencePoint.x < MyWi.GlobalXY(0).X Then SignOfDist = -1
        If SignOfDist = 0 Then Exit Sub

        Dim DistFromWall As Double
        Dim xRot As Double
        Dim yRot As Double

        ' The stress is evaluated from GlobalXY(0) for a footing on the left and from GlobalXY(1)
        ' for one on the right.
        If SignOfDist < 0 Then 'LEFT SIDE
            xRot = MyWi.GlobalXY(0).X
            yRot = MyWi.GlobalXY(0).Y
        ElseIf SignOfDist > 0 Then 'RIGHT SIDE
            DistFromWall = ST.SurfaceR(0).X - MyW.RES.x
            xRot = MyWi.GlobalXY(1).X
            yRot = MyWi.GlobalXY(1).Y
        End If

        'calculate Sv
        For k As Integer = 0 To ELCount
            If MyW.RES.EL(k) < F.z(i) Then
                ActAtSpring(k) = F.Footing_TwoWaySVatXYZ(xRot, yRot, MyW.RES.EL(k), AConv, F, i, BETA)
            End If
        Next

        Dim IndexIfNoWall As Integer
        ' Finds the first element with a positive stress, searching no further than ELCount-1.
        ' Example: stresses 0, 0, 5, ... give index 2. If every value is zero the search stops at
        ' ELCount-1.
        Do While (ActAtSpring(IndexIfNoWall) <= 0 And IndexIfNoWall < (ELCount - 1))
            IndexIfNoWall += 1
        Loop

        Dim LastIndex As Integer = IndexIfNoWall

        If SignOfDist < 0 Then

            ' QpresJ starts at LastIndex and QpresI one element lower, so the first loaded element
            ' feeds only the J array. Left footings use the SpL springs, right footings the SpR
            ' springs, and every term is scaled by MyLF.
            For j As Integer = LastIndex To ELCount
                MyW.QpresJ(j, MyN1) += SurchargeOnSpringFromKaSV(MyW.SpLJ(j), i, ActAtSpring(j), MyWi) * MyLF
            Next

            For j As Integer = LastIndex + 1 To ELCount
                MyW.QpresI(j, MyN1) += SurchargeOnSpringFromKaSV(MyW.SpLI(j), i, ActAtSpring(j), MyWi) * MyLF
            Next

        Else

            For j As Integer = LastIndex To ELCount
                MyW.QpresJ(j, MyN1) += SurchargeOnSpringFromKaSV(MyW.SpRJ(j), i, ActAtSpring(j), MyWi) * MyLF
            Next

            For j As Integer = LastIndex + 1 To ELCount
                MyW.QpresI(j, MyN1) += SurchargeOnSpringFromKaSV(MyW.SpRI(j), i, ActAtSpring(j), MyWi) * MyLF
            Next

        End If

    End Sub

    Public Sub Calculate_Footing_Sx_Wall_TwoWayDistributionFULLAREA(ByRef FT As Footing, ByRef MyN1 As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByVal MyLF As Double, ByRef MyW As WallResults, ByVal OptUseSoilPHI As Boolean, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep)

        Dim ELCount As Integer
        ' Works on a copy so that the transform below never moves the stored footing.
        Dim TempFT As Footing : TempFT = New Footing(False)
        FT.Copy(TempFT, True, False)

        If Not DS.AngleFromY = 0 Then
            Dim AA As DeepExLink.Vertex
            ' This transform uses the wall instance's X and Y as origin, unlike RES.x/RES.y in the
            ' point-load routine.
            AA = TempFT.GetTransformedCoordinates(MyWi.X, MyWi.Y, DS.AngleFromY)
            TempFT.x = AA.x : TempFT.y = AA.y
        End If

        ELCount = MyW.RES.EL.GetUpperBound(0)

        ' Stages beyond the last IsActive entry reuse that entry's z and P.
        Dim FootingIndex As Integer = Math.Min(MyN1, TempFT.IsActive.GetUpperBound(0))

        'dont run if the footing is below the wall base
        If TempFT.z(FootingIndex) < MyW.RES.EL(ELCount) Then
            Exit Sub
        End If

        Dim FooBy_Rotated As Double
        Dim FooBx_Rotated As Double

        Dim distFW As Double
        Dim IsLeft As Boolean

        Dim Rad_Theta As Double
        ' The footprint is projected onto the section axes using the footing angle relative to the
        ' section. Example: Bx=2, By=4 at a relative angle of 90 give FooBx_Rotated=4 and
        ' FooBy_Rotated=2.
        Rad_Theta = (TempFT.THETA - DS.AngleFromY)
        Rad_Theta *= Math.PI / 180

        FooBx_Rotated = TempFT.Bx * Math.Abs(Math.Cos(Rad_Theta)) + TempFT.By * Math.Abs(Math.Sin(Rad_Theta))
        FooBy_Rotated = TempFT.Bx * Math.Abs(Math.Sin(Rad_Theta)) + TempFT.By * Math.Abs(Math.Cos(Rad_Theta))

        ' distFW is the clear distance from the footing's near edge to the wall. It is measured to
        ' RES.x on the left and to the right surface's first x on the right. Example: RES.x=0,
        ' x=-5, FooBx_Rotated=2 gives 4. An overlapping footing makes it negative and the routine
        ' exits.
        If TempFT.x < MyW.RES.x Then
            IsLeft = True
            distFW = (MyW.RES.x - (TempFT.x + FooBx_Rotated / 2))
        Else
            distFW = (TempFT.x - FooBx_Rotated / 2) - ST.SurfaceR(0).X
        End If

        If distFW < 0 Then Exit Sub
        Dim BETA As Double

        'compute beta based on Soil PHI
        BETA = ST.STRIP_BETA
        ' Same soil-based BETA rule as the point-load routine, applied only when the footing base
        ' is at or below the surface.
        If OptUseSoilPHI Then
            Dim SoilPHI As Double
            Dim mySoil As Soil
            Dim Ys As Double = Y_SurfaceGeneral(MyN1, TempFT.x, DS, P3)


            If TempFT.z(FootingIndex) <= Ys Then
                mySoil = SoilAt_XYZ(MyN1, TempFT.x, TempFT.z(FootingIndex), DS, P3.Borings(DS.BoringIndex), P3.Soils, SoilCodes(0), False, DS.UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                BETA = Math.Max(45 - mySoil.FR / 2, 10)
            End If
        End If

        ' BETA stays in degrees up to here; the Tan calls below need radians.
        BETA *= Math.PI / 180

        Dim topBound As Double
        Dim btmBound As Double
        Dim NewfrontLB As Double
        Dim NewbackLB As Double


        ' The loaded band runs from the footing level down by distFW/tan(BETA) to its top, and
        ' down by (3*distFW + width)/tan(BETA) to its bottom. Example: z=0, distFW=4, BETA=45
        ' degrees and width 2 give a top at -4 and a bottom at -14.
        topBound = TempFT.z(FootingIndex) - distFW / Math.Tan(BETA)
        btmBound = TempFT.z(FootingIndex) - (3 * distFW + FooBx_Rotated) / Math.Tan(BETA)

        ' Along the wall, the spread reaches half the rotated By plus distFW/tan(BETA) on each
        ' side. Example: y=0, By=2 and distFW=4 at 45 degrees give ±5. A wall point outside that
        ' range receives nothing.
        NewfrontLB = TempFT.y + 0.5 * FooBy_Rotated + distFW / Math.Tan(BETA)
        NewbackLB = TempFT.y - 0.5 * FooBy_Rotated - distFW / Math.Tan(BETA)

        If MyW.RES.y > NewfrontLB Or MyW.RES.y < NewbackLB Then
            Exit Sub
        End If

        'just cut off the bottom so we dont get silly loads at base of wall.
        If topBound < ST.WallBottomActive Then
            Exit Sub
        End If

        btmBound = Math.Max(btmBound, ST.WallBottomActive)

        Dim LastIndex As Integer
        Dim btmIndex As Integer
        LastIndex = Find_iAtEL(MyW, topBound)
        btmIndex = Find_iAtEL(MyW, btmBound)

        Dim FT_Load As Double
        ' The footing load is spread over its footprint grown by distFW on every side. Example:
        ' P=100 with a 2x2 footing and distFW=4 gives 100/(10*10)=1.
        FT_Load = TempFT.P(FootingIndex)
        FT_Load = FT_Load / ((FooBx_Rotated + 2 * distFW) * (FooBy_Rotated + 2 * distFW))

        Dim dSvL_Q(ELCount) As Double
        Dim dSvR_Q(ELCount) As Double
        Dim dSvL_SV(ELCount) As Double
        Dim dSvR_SV(ELCount) As Double

        ' Left footings fill the Q arrays and right footings the SV arrays, which
        ' Surcharge_ApplySVE_toQ turns into wall pressures. In each case the R array is zeroed at
        ' the top index.
        If IsLeft Then
            For i As Integer = LastIndex To btmIndex
                dSvL_Q(i) = (MyLF * FT_Load)
                dSvR_Q(i) = dSvL_Q(i)
            Next
            dSvR_Q(LastIndex) = 0
        Else
            For i As Integer = LastIndex To btmIndex
                dSvL_SV(i) = (MyLF * FT_Load)
                dSvR_SV(i) = dSvL_SV(i)
            Next
            dSvR_SV(LastIndex) = 0
        End If

        Surcharge_ApplySVE_toQ(MyW, MyN1, ST, dSvL_Q, dSvR_Q, dSvL_SV, dSvR_SV, LastIndex, btmIndex, MyWi)

    End Sub

End Module
End Namespace
