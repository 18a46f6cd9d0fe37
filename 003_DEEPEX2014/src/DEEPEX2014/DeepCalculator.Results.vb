' Post-processes staged results of a design section: it scales tunnel segment forces and footing
' side-wall spring pressures by soil-code factors, and links footing side walls to a slab
' analysis. For each side-wall result, GenerateSoilSlabSpringForWallresult turns the active,
' at-rest and passive thrusts into a nonlinear slab spring curve.
' GenerateSoilSlabSpringAtRestPointLoad instead turns the wall's thrusts into a point load and
' moment at the footing base. Later, the Rx and Ry reactions on the footing's runtime side-wall
' springs are read back through the SideIndex and WresIndex tags. The Drive and Resist routines
' then map each reaction to a pressure state by overwriting R of the left or right springs for one
' stage. Stages are looped from 0 to GetNumberOfStages() inclusive.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_Tunnels
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator
        ''' <summary>
        ''' Applies the driving-earth factor of the current user soil code to every tunnel instance
        ''' of the section; the soil code index is read once and shared by all tunnels.
        ''' </summary>
        Public Shared Sub AmplifyTunnelResultsDueToFactors(ByRef DS As DesignSection, ByVal UseStandardFactorB As Boolean)
            Dim UserSoilCodeIndex1 As Integer = DS.Return_CurrentUserSoilCode()

            For Each T As TunnelInstance In DS.TunnelInstances
                AmplifyTunnelResultsDueToFactors(DS, UserSoilCodeIndex1, UseStandardFactorB, T)
            Next

        End Sub
        ''' <summary>
        ''' For each segment result and each stage from 0 to GetNumberOfStages() inclusive where the
        ''' result is active, scales moment, shear and axial results by F_DriveEarth of that stage's
        ''' soil code. When UseStandardFactorB is False, or the factor is exactly 1, nothing is
        ''' changed.
        ''' </summary>
        Public Shared Sub AmplifyTunnelResultsDueToFactors(ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer, ByVal UseStandardFactorB As Boolean, ByRef T As TunnelInstance)
            For Each Res As TunnelSegmentResults In T.TunnelResults
                For i1 As Integer = 0 To DS.GetNumberOfStages()
                    If Res.IsActive(i1) Then
                        Dim tempUserCode As New General_SoilCode
                        ' The temporary code is filled per stage, so each stage can carry its own
                        ' factor; it is fetched even when UseStandardFactorB is False, but its
                        ' factor is then not used.
                        DS.Return_TempUserCode(i1, UserSoilCodeIndex1, tempUserCode)
                        Dim FS_Dr As Double = 1
                        If UseStandardFactorB = True Then
                            FS_Dr = tempUserCode.S(0).F_DriveEarth
                        End If
                        If UseStandardFactorB = True And FS_Dr <> 1 Then
                            Res.AmplifyMomentShearAxialResults(i1, FS_Dr)
                        End If

                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Builds one at-rest slab spring (TYPE 0) per wall result of every side wall. WresInd
        ''' counts every wall result, including ones that yield Nothing, so SideIndex and WresIndex
        ''' stay the positions in F.SideWalls and SW.RES;
        ''' CalculateMobilizedSoilStressesFromSlabSpringsForFootingBase relies on them to find each
        ''' spring's wall result.
        ''' </summary>
        Public Shared Function GenerateSoilSlabSpringForFootingSideWalls(ByRef MyN As Integer, ByRef F As Footing, ByRef SL As List(Of Soil), ByVal nST As Integer) As List(Of slabSpring)
            GenerateSoilSlabSpringForFootingSideWalls = New List(Of slabSpring)
            Dim sInd As Integer = -1
            For Each SW As PerimeterWall In F.SideWalls
                Dim WresInd As Integer = -1
                sInd += 1
                For Each WRes As WallResults In SW.RES
                    WresInd += 1
                    Dim tempSLSl As slabSpring = GenerateSoilSlabSpringForWallresult(MyN, WRes, 0, SL, nST)
                    If (tempSLSl IsNot Nothing) Then
                        tempSLSl.SideIndex = sInd
                        tempSLSl.WresIndex = WresInd
                        GenerateSoilSlabSpringForFootingSideWalls.Add(tempSLSl)
                    End If

                Next
            Next
        End Function

        ''' <summary>
        ''' TYPE selects the curve: -1 active only, 0 at rest with both active and passive limits, 1
        ''' passive only. Returns Nothing when the wall result, its RES or its EL array is missing,
        ''' when fo2 from AverageEval is not positive, or when the active or passive branch has no
        ''' thrust beyond at rest.
        ''' </summary>
        Public Shared Function GenerateSoilSlabSpringForWallresult(ByRef MyN As Integer, ByRef w As WallResults, ByRef TYPE As Integer, ByRef SL As List(Of Soil), ByRef nST As Integer) As slabSpring
            'Generates a slab soil spring from actual soil pressures on a work with corresponding active, passive, and at rest condition
            GenerateSoilSlabSpringForWallresult = New slabSpring
            If w Is Nothing Then Return Nothing
            If w.RES Is Nothing Then Return Nothing
            If w.RES.EL Is Nothing Then Return Nothing
            Dim Fo As Double, Faact As Double, Papassw As Double
            Dim nEL As Integer = w.RES.EL.GetUpperBound(0)
            Dim fo2 As Double = 0
            Dim Sin As Double, Cos As Double 'Transform beam coordinates to plane coordinates
            ' Thrusts from the linear pressure methods are multiplied by w.S before use, here and
            ' for the active and passive thrusts below.
            Fo = w.AtRestLinearPressureThrust(MyN, 0, nEL, -1) * w.S
            ' AverageEval also returns fo2 by reference; fo2 sets the stiffness terms and, for
            ' TYPE -1 and 1, the first curve displacement fo2 / 3.
            Dim Eval As Double = w.AverageEval(MyN, 0, nEL, -1, SL, fo2)
            If fo2 <= 0 Then Return Nothing
            ' Asub and Psub act as stiffnesses: the at-rest-to-active branch reaches its limit at
            ' (Fo - active) / Asub and the at-rest-to-passive branch at (passive - Fo) / Psub. For
            ' Eval = 1200 and fo2 = 2, Asub = 100 and Psub = 480.
            Dim Asub As Double = Eval * fo2 / 24
            Dim Psub As Double = Eval * fo2 * 0.6 / 3
            Dim Ang As Double = w.RES.xAxisRAD

            Dim xCo As New List(Of Double)
            Dim yco As New List(Of Double)
            Dim xRes As New List(Of Double)
            Dim yREs As New List(Of Double)
            ' Thrust arrays are sized for nST stages before FKact, FKo and FKpass are written at
            ' index MyN.
            GenerateSoilSlabSpringForWallresult.ResizeThrusts(nST)
            Select Case TYPE
                Case -1 'Active condition only
                    xCo.Add(0) : yco.Add(0) : xRes.Add(0) : yREs.Add(0)
                    ' Turning the axis by pi points the active curve the opposite way from the
                    ' wall axis used by TYPE 0 and 1.
                    Ang += Math.PI
                    Cos = Math.Cos(Ang) : Sin = Math.Sin(Ang)

                    ' Faact is the drop from at rest to active; it is negated so the curve runs 0,
                    ' then 0.99 of the drop at fo2 / 3, then the full drop at 100 times that
                    ' displacement, a near-flat plateau.
                    Faact = Fo - (w.ActiveLinearPressureThrust(MyN, 0, nEL, -1)) * w.S
                    If Faact <= 0 Then Return Nothing
                    Faact *= -1

                    xCo.Add(fo2 / 3 * Cos) : xCo.Add(xCo(1) * 100) : xRes.Add(0.99 * Faact * Cos) : xRes.Add(Faact * Cos)
                    yco.Add(fo2 / 3 * Sin) : yco.Add(yco(1) * 100) : yREs.Add(0.99 * Faact * Sin) : yREs.Add(Faact * Sin)
                ' Points run from large positive displacement (active side) through zero to large
                ' negative (passive side). With Fo = 50, active 20, passive 100, Asub = 100, Psub
                ' = 480 and Cos = 1, displacements are 100, 0.3, 0, about -0.104, -100, and after
                ' the shift below the reactions are -30, -30.2, 0, 49, 50.
                Case 0 'At rest condition only w tension support
                    Cos = Math.Cos(Ang) : Sin = Math.Sin(Ang)
                    Papassw = w.ActiveLinearPressureThrust(MyN, 0, nEL, -1) * w.S
                    ' FKact stores the active thrust before the 0.0001 floor, while FKpass below
                    ' is stored after it; PassWallResultPressuresFromSlabSpringReaction compares
                    ' the reaction against these values.
                    GenerateSoilSlabSpringForWallresult.FKact(MyN) = Papassw
                    ' The floor keeps the active and passive points non-zero even when a thrust is
                    ' zero or negative.
                    Papassw = Math.Max(Papassw, 0.0001)
                    Faact = (Fo - Papassw) / Asub
                    GenerateSoilSlabSpringForWallresult.FKo(MyN) = Fo
                    xCo.Add(100 * Cos) : xRes.Add(Papassw * Cos)
                    xCo.Add(Faact * Cos) : xRes.Add(0.99 * Papassw * Cos)

                    xCo.Add(0) : xRes.Add(Fo * Cos)
                    yco.Add(100 * Sin) : yREs.Add(Papassw * Sin)
                    yco.Add(Faact * Sin) : yREs.Add(0.99 * Papassw * Sin)
                    yco.Add(0) : yREs.Add(Fo * Sin)

                    Papassw = w.PassiveLinearPressureThrust(MyN, 0, nEL, -1) * w.S
                    Papassw = Math.Max(Papassw, 0.0001)
                    GenerateSoilSlabSpringForWallresult.FKpass(MyN) = Papassw
                    Dim Fpact As Double = (Papassw - Fo) / Psub
                    xCo.Add(-Fpact * Cos) : xRes.Add(0.99 * Papassw * Cos)
                    xCo.Add(-100 * Cos) : xRes.Add(Papassw * Cos)

                    yco.Add(-Fpact * Sin) : yREs.Add(0.99 * Papassw * Sin)
                    yco.Add(-100 * Sin) : yREs.Add(Papassw * Sin)

                    ' Subtracting the at-rest thrust makes the reaction zero at zero displacement,
                    ' so the spring reports reactions relative to at rest;
                    ' PassWallResultPressuresFromSlabSpringReaction adds FKo back.
                    For i As Integer = 0 To xRes.Count - 1
                        xRes(i) += -Fo * Cos
                        yREs(i) += -Fo * Sin
                    Next

                Case 1 'Passive condition only
                    xCo.Add(0) : yco.Add(0) : xRes.Add(0) : yREs.Add(0)
                    Cos = Math.Cos(Ang) : Sin = Math.Sin(Ang)
                    ' The passive branch mirrors the active one without turning the axis: 0, then
                    ' 0.99 of the excess over at rest at fo2 / 3, then the full excess at 100
                    ' times that.
                    Faact = (w.PassiveLinearPressureThrust(MyN, 0, nEL, -1) * w.S - (Fo))
                    If Faact <= 0 Then Return Nothing

                    xCo.Add(fo2 / 3 * Cos) : xCo.Add(xCo(1) * 100) : xRes.Add(0.99 * Faact * Cos) : xRes.Add(Faact * Cos)
                    yco.Add(fo2 / 3 * Sin) : yco.Add(yco(1) * 100) : yREs.Add(0.99 * Faact * Sin) : yREs.Add(Faact * Sin)
            End Select
            ' Cos and Sin stay 0 when TYPE is not -1, 0 or 1, so the spring then has a position
            ' but no curve; a direction whose component is exactly 0 also gets no curve.
            GenerateSoilSlabSpringForWallresult.xc = w.RES.x
            GenerateSoilSlabSpringForWallresult.yc = w.RES.y
            If (Cos <> 0) Then
                GenerateSoilSlabSpringForWallresult.userdefinedx = True
                GenerateSoilSlabSpringForWallresult.AdduserdefinedX(xCo, xRes)
                GenerateSoilSlabSpringForWallresult.ResizeResults(nST)
            End If
            If (Sin <> 0) Then
                GenerateSoilSlabSpringForWallresult.userdefinedy = True
                GenerateSoilSlabSpringForWallresult.Adduserdefinedy(yco, yREs)
                GenerateSoilSlabSpringForWallresult.ResizeResults(nST)
            End If
            Return GenerateSoilSlabSpringForWallresult
        End Function

        ''' <summary>
        ''' Returns Nothing for a footing inactive at stage MyN; otherwise one point load per
        ''' side-wall result whose total thrust is non-zero. ELbase is F.z(0) plus half of F.T and
        ''' is the level the moments are taken about.
        ''' </summary>
        Public Shared Function GenerateSoilSlabSpringAtRestPointLoadFooting(ByRef MyN As Integer, ByRef F As Footing) As List(Of SlabPointLoad)

            'Generates a slab soil spring from actual soil pressures on a work with corresponding active, passive, and at rest condition
            If F.IsActive(MyN) = False Then Return Nothing
            GenerateSoilSlabSpringAtRestPointLoadFooting = New List(Of SlabPointLoad)
            Dim ELbase As Double = F.z(0) + 0.5 * F.T
            For Each SW As PerimeterWall In F.SideWalls
                For Each WRes As WallResults In SW.RES
                    Dim tempSLSl As SlabPointLoad = GenerateSoilSlabSpringAtRestPointLoad(MyN, WRes, ELbase)
                    If (tempSLSl IsNot Nothing) Then
                        GenerateSoilSlabSpringAtRestPointLoadFooting.Add(tempSLSl)
                    End If
                Next
            Next
        End Function
        ''' <summary>
        ''' Sums the at-rest, water, surcharge and earthquake thrusts, each times w.S, and returns
        ''' Nothing only when the sum is exactly 0.
        ''' </summary>
        Public Shared Function GenerateSoilSlabSpringAtRestPointLoad(ByRef MyN As Integer, ByRef w As WallResults, ByRef ELbase As Double) As SlabPointLoad
            Dim nEL As Integer = w.RES.EL.GetUpperBound(0)
            Dim Fo As Double = w.AtRestLinearPressureThrust(MyN, 0, nEL, -1) * w.S
            Dim FW As Double, FS As Double, FE As Double
            FW = w.WaterLinearPressureThrust(MyN, 0, nEL, -1) * w.S
            FS = w.SurchargeLinearPressureThrust(MyN, 0, nEL) * w.S
            FE = w.EarthquakeLinearPressureThrust(MyN, 0, nEL) * w.S
            Fo += FW + FS + FE
            If (Fo = 0) Then Return Nothing
            Dim My0 As Double
            My0 = w.TotalForceMomentCenter(MyN, False, 0) 'This is the moment at the wall bottom level around a horizontal axis
            ' Moz multiplies Fo by the difference between My0 and ELbase, so My0 is used as a
            ' level in the units of ELbase; with Fo = 50, My0 = 3 and ELbase = 1, Moz = 100.
            Dim Moz As Double = Fo * (My0 - ELbase) 'Moment around the base point
            Dim Ang As Double = w.RES.xAxisRAD
            ' The variable named Sin holds the cosine and Cos holds the sine, so the components
            ' passed on are Fo·cos(Ang), Fo·sin(Ang) and likewise for Moz; for Ang = 0 that gives
            ' (50, 0) and (100, 0).
            Dim Sin As Double = Math.Cos(Ang), Cos As Double = Math.Sin(Ang) 'Transform beam coordinates to plane coordinates
            GenerateSoilSlabSpringAtRestPointLoad = New SlabPointLoad(Fo * Sin, Fo * Cos, Moz * Sin, Moz * Cos, 0, 0, w.RES.x, w.RES.y, False, 0)
            Return GenerateSoilSlabSpringAtRestPointLoad
        End Function

        ''' <summary>
        ''' Skips footings without side walls; for each stage from 0 to GetNumberOfStages()
        ''' inclusive where the footing is active, maps the spring reactions back to side-wall
        ''' pressures.
        ''' </summary>
        Public Shared Sub CalculateMobilizedSoilStressesFromSlabSpringsForFooting(ByRef F As Footing, ByRef DS As DesignSection)
            If F.UseSideWalls = False Then Return
            For MyN As Integer = 0 To DS.GetNumberOfStages()
                If F.IsActive(MyN) Then
                    CalculateMobilizedSoilStressesFromSlabSpringsForFootingBase(F, MyN)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Each spring finds its wall result through SideIndex and WresIndex, and springs with a
        ''' negative index are skipped. Any exception for one spring is caught and ignored and the
        ''' loop goes on, so that wall result keeps its pressures for the stage.
        ''' </summary>
        Public Shared Sub CalculateMobilizedSoilStressesFromSlabSpringsForFootingBase(ByRef F As Footing, ByRef MyN As Integer)
            For Each V As slabSpring In F.RunTimeSidewallSprings
                Try
                    If V.SideIndex >= 0 And V.WresIndex >= 0 Then
                        PassWallResultPressuresFromSlabSpringReaction(MyN, F.SideWalls(V.SideIndex).RES(V.WresIndex), V)
                    End If
                Catch ex As Exception
                End Try
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds the total thrust by adding the at-rest thrust FKo back along the wall axis to
        ''' the reaction (Rx, Ry), then uses its magnitude to choose the left-side pressure state.
        ''' RT is a magnitude and never negative, so the reaction's direction does not enter the
        ''' choice.
        ''' </summary>
        Public Shared Sub PassWallResultPressuresFromSlabSpringReaction(ByRef MyN As Integer, ByRef w As WallResults, ByRef v As slabSpring)
            Dim Ang As Double = w.RES.xAxisRAD
            Dim Tx As Double = v.Rx(MyN) + v.FKo(MyN) * Math.Cos(Ang)
            Dim Ty As Double = v.Ry(MyN) + v.FKo(MyN) * Math.Sin(Ang)
            Dim RT As Double = Math.Sqrt(Tx ^ 2 + Ty ^ 2)
            ' With FKact = 20, FKo = 50 and FKpass = 100, RT = 35 gives a KaKo ratio of
            ' (35 - 20) / (50 - 20) = 0.5, and RT = 60 gives a KoKp ratio of 0.2. RT at or above
            ' FKpass, and any RT no branch matches, falls through to full passive.
            If RT <= v.FKact(MyN) Then
                ' The five-argument Drive_Ka overload with Itop = 0 and Ibot = w.Nd() covers the
                ' whole wall.
                DeepCalculator.Drive_Ka(MyN, w, -1, 0, w.Nd())
            ElseIf RT < v.FKo(MyN) And RT > v.FKact(MyN) Then
                DeepCalculator.Drive_KaKo(MyN, w, -1, ((RT) - v.FKact(MyN)) / (v.FKo(MyN) - v.FKact(MyN)))
            ElseIf RT = v.FKo(MyN) Then
                DeepCalculator.Drive_Ko(MyN, w, -1)
            ElseIf RT > v.FKo(MyN) And RT < v.FKpass(MyN) Then
                DeepCalculator.Resist_KoKp(MyN, w, -1, ((RT) - v.FKo(MyN)) / (v.FKpass(MyN) - v.FKo(MyN)))
            Else
                DeepCalculator.Resist_Kp(MyN, w, -1, 0, w.Nd())
            End If
        End Sub
        ''' <summary>
        ''' Sums the X and Y parts of CalculateTotalForceXY for every side-wall result at stage MyN;
        ''' an inactive footing, or one without side walls, returns the node from NODE(False)
        ''' unchanged.
        ''' </summary>
        Public Shared Function GetTotalSideWallLoad(ByRef F As Footing, ByRef MyN As Integer) As MOD_NodeClass.NODE
            GetTotalSideWallLoad = New NODE(False)
            If F.IsActive(MyN) = False Then Return GetTotalSideWallLoad
            If F.UseSideWalls = False Then Return GetTotalSideWallLoad
            For Each SW As PerimeterWall In F.SideWalls
                For Each WRes As WallResults In SW.RES
                    Dim pl As New NODE(False)
                    pl = WRes.CalculateTotalForceXY(MyN, 0)
                    GetTotalSideWallLoad.X += pl.X
                    GetTotalSideWallLoad.Y += pl.Y
                Next
            Next
        End Function
        ''' <summary>
        ''' Returns a sign per axis opposite to the footing load direction: a positive or zero
        ''' cosine gives X = -1, a negative one gives X = 1, and Y follows the same rule using the
        ''' sine. For a load angle of 120 degrees, cos = -0.5 and sin ≈ 0.87 give X = 1 and Y = -1;
        ''' with no load the angle is 0, giving X = -1 and Y = -1.
        ''' </summary>
        Public Shared Function GetFootingDrivingDirectionsXY(ByRef F As Footing, ByRef MyN As Integer) As NODE
            GetFootingDrivingDirectionsXY = New NODE(False)
            Dim RESAng As Double = GetFootingLoadingDirection(F, MyN)
            GetFootingDrivingDirectionsXY.X = Math.Cos(RESAng) : GetFootingDrivingDirectionsXY.Y = Math.Sin(RESAng)
            If GetFootingDrivingDirectionsXY.X = 0 Then
                GetFootingDrivingDirectionsXY.X = -1
            ElseIf GetFootingDrivingDirectionsXY.X > 0 Then
                GetFootingDrivingDirectionsXY.X = -1
            Else
                GetFootingDrivingDirectionsXY.X = 1
            End If
            If GetFootingDrivingDirectionsXY.Y = 0 Then
                GetFootingDrivingDirectionsXY.Y = -1
            ElseIf GetFootingDrivingDirectionsXY.Y > 0 Then
                GetFootingDrivingDirectionsXY.Y = -1
            Else
                GetFootingDrivingDirectionsXY.Y = 1
            End If
        End Function
        ''' <summary>
        ''' Returns 0 when both load components are exactly 0, otherwise the angle from
        ''' FindAnglefromX; callers feed it to Math.Cos and Math.Sin, so it is used as radians.
        ''' </summary>
        Public Shared Function GetFootingLoadingDirection(ByRef F As Footing, ByRef MyN As Integer) As Double
            Dim xL As Double = F.GetLoadX(MyN, True), yl As Double = F.GetLoadY(MyN, True)
            Dim tempLoadNode As New NODE(False)
            If xL = 0 And yl = 0 Then Return 0
            Dim xn As Double = 0, yn As Double = 0
            Return FindAnglefromX(xL, yl, xn, yn)
        End Function

        ''' <summary>
        ''' Scales the side-wall spring pressures of stage MyN by the factors of S(0): passive
        ''' values by 1 / F_RES, active and at-rest values by F_DriveEarth. With F_RES = 1.5 the
        ''' passive values become two thirds of their size; a factor of exactly 1 leaves them alone.
        ''' </summary>
        Public Shared Sub AdjustSideWallPressuresForSoilCode(ByRef MyN As Integer, ByRef F As Footing, ByRef tempUserCode As General_SoilCode)
            Dim FS_RES As Double = tempUserCode.S(0).F_RES
            If FS_RES <> 1 Then
                AdjustPassiveSoilPressuresDueToSoilCodeFooting(MyN, F, FS_RES)
            End If
            Dim FS_Dr As Double = tempUserCode.S(0).F_DriveEarth
            If FS_Dr <> 1 Then
                AdjustActiveSoilPressuresDueToSoilCodeFooting(MyN, F, FS_Dr)
                AdjustAtRestSoilPressuresDueToSoilCodeFooting(MyN, F, FS_Dr)
            End If
        End Sub

        ''' <summary>
        ''' The factor is inverted here, while the active and at-rest paths pass F_DriveEarth on
        ''' unchanged.
        ''' </summary>
        Public Shared Sub AdjustPassiveSoilPressuresDueToSoilCodeFooting(ByRef MyN As Integer, ByRef F As Footing, ByRef FS_RES As Double)
            If FS_RES <> 1 Then
                Dim LoadFactor As Double = 1 / FS_RES
                For Each SW As PerimeterWall In F.SideWalls
                    For Each WRes As WallResults In SW.RES
                        AdjustPassiveSoilPressuresDueToSoilCodeSoilSprings(WRes, MyN, LoadFactor)
                    Next
                Next
            End If
        End Sub

        Public Shared Sub AdjustPassiveSoilPressuresDueToSoilCodeSoilSprings(ByRef w As WallResults, ByRef MyN As Integer, ByRef LF As Double)
            Dim nd As Integer = w.GetNd()
            For k As Integer = 0 To nd
                w.SpLI(k).Sp(MyN) *= LF : w.SpLJ(k).Sp(MyN) *= LF : w.SpRI(k).Sp(MyN) *= LF : w.SpRJ(k).Sp(MyN) *= LF
            Next
        End Sub
        Public Shared Sub AdjustActiveSoilPressuresDueToSoilCodeFooting(ByRef MyN As Integer, ByRef F As Footing, ByRef FS_DR As Double)
            If FS_DR <> 1 Then
                For Each SW As PerimeterWall In F.SideWalls
                    For Each WRes As WallResults In SW.RES
                        AdjustActiveSoilPressuresDueToSoilCodeSoilSprings(WRes, MyN, FS_DR)
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same in-place loop as the passive version, applied to the active value Sa.
        ''' </summary>
        Public Shared Sub AdjustActiveSoilPressuresDueToSoilCodeSoilSprings(ByRef w As WallResults, ByRef MyN As Integer, ByRef LF As Double)
            Dim nd As Integer = w.GetNd()
            For k As Integer = 0 To nd
                w.SpLI(k).Sa(MyN) *= LF : w.SpLJ(k).Sa(MyN) *= LF : w.SpRI(k).Sa(MyN) *= LF : w.SpRJ(k).Sa(MyN) *= LF
            Next
        End Sub
        Public Shared Sub AdjustAtRestSoilPressuresDueToSoilCodeFooting(ByRef MyN As Integer, ByRef F As Footing, ByRef FS_DR As Double)
            If FS_DR <> 1 Then
                For Each SW As PerimeterWall In F.SideWalls
                    For Each WRes As WallResults In SW.RES
                        AdjustAtRestSoilPressuresDueToSoilCodeSoilSprings(WRes, MyN, FS_DR)
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same in-place loop, applied to the at-rest value So.
        ''' </summary>
        Public Shared Sub AdjustAtRestSoilPressuresDueToSoilCodeSoilSprings(ByRef w As WallResults, ByRef MyN As Integer, ByRef LF As Double)
            Dim nd As Integer = w.GetNd()
            For k As Integer = 0 To nd
                w.SpLI(k).So(MyN) *= LF : w.SpLJ(k).So(MyN) *= LF : w.SpRI(k).So(MyN) *= LF : w.SpRJ(k).So(MyN) *= LF
            Next
        End Sub
        ''' <summary>
        ''' Sets R on one side (MySide -1 is left, 1 is right, any other value changes nothing) to
        ''' Sa + RAT_KaKo·(So - Sa), so a ratio of 0 gives Sa and 1 gives So; with Sa = 10, So = 30
        ''' and a ratio of 0.5, R = 20. Multiplying by IsActive gives zero for an inactive spring,
        ''' and Math.Abs keeps R non-negative whatever sign that factor carries.
        ''' </summary>
        Public Shared Sub Drive_KaKo(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef RAT_KaKo As Double)
            Dim i As Integer
            If MySide = -1 Then
                For i = 0 To MyW.Nd
                    MyW.SpLI(i).R(MyN) = Math.Abs((MyW.SpLI(i).Sa(MyN) + RAT_KaKo * (MyW.SpLI(i).So(MyN) - MyW.SpLI(i).Sa(MyN))) * MyW.SpLI(i).IsActive(MyN))
                    MyW.SpLJ(i).R(MyN) = Math.Abs((MyW.SpLJ(i).Sa(MyN) + RAT_KaKo * (MyW.SpLJ(i).So(MyN) - MyW.SpLJ(i).Sa(MyN))) * MyW.SpLJ(i).IsActive(MyN))
                Next i
                ' After the loop the J end of the last node is forced to zero, so that end carries
                ' no pressure on this side.
                MyW.SpLJ(MyW.Nd).R(MyN) = 0
            End If
            If MySide = 1 Then
                For i = 0 To MyW.Nd
                    MyW.SpRI(i).R(MyN) = Math.Abs((MyW.SpRI(i).Sa(MyN) + RAT_KaKo * (MyW.SpRI(i).So(MyN) - MyW.SpRI(i).Sa(MyN))) * MyW.SpRI(i).IsActive(MyN))
                    MyW.SpRJ(i).R(MyN) = Math.Abs((MyW.SpRJ(i).Sa(MyN) + RAT_KaKo * (MyW.SpRJ(i).So(MyN) - MyW.SpRJ(i).Sa(MyN))) * MyW.SpRJ(i).IsActive(MyN))
                Next i
                MyW.SpRJ(MyW.Nd).R(MyN) = 0
            End If
        End Sub
        ''' <summary>
        ''' Scales the existing R values of one side by LF instead of rebuilding them from Sa or So,
        ''' takes the absolute value, and zeroes the last J end like the other Drive routines.
        ''' </summary>
        Public Shared Sub Drive_KaMult(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef LF As Double)
            Dim i As Integer
            If MySide = -1 Then
                For i = 0 To MyW.Nd
                    MyW.SpLI(i).R(MyN) = Math.Abs(LF * MyW.SpLI(i).R(MyN))
                    MyW.SpLJ(i).R(MyN) = Math.Abs(LF * MyW.SpLJ(i).R(MyN))
                Next i
                MyW.SpLJ(MyW.Nd).R(MyN) = 0
            End If
            If MySide = 1 Then
                For i = 0 To MyW.Nd
                    MyW.SpRI(i).R(MyN) = Math.Abs(LF * MyW.SpRI(i).R(MyN))
                    MyW.SpRJ(i).R(MyN) = Math.Abs(LF * MyW.SpRJ(i).R(MyN))
                Next i
                MyW.SpRJ(MyW.Nd).R(MyN) = 0
            End If
        End Sub
        ''' <summary>
        ''' Sets R to the at-rest value So on one side, with the same activity factor, absolute
        ''' value and zeroed last J end as Drive_KaKo.
        ''' </summary>
        Public Shared Sub Drive_Ko(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer)
            Dim i As Integer
            If MySide = -1 Then
                For i = 0 To MyW.Nd
                    MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).So(MyN) * MyW.SpLI(i).IsActive(MyN))
                    MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).So(MyN) * MyW.SpLJ(i).IsActive(MyN))
                Next i
                MyW.SpLJ(MyW.Nd).R(MyN) = 0
            End If
            If MySide = 1 Then
                For i = 0 To MyW.Nd
                    MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).So(MyN) * MyW.SpRI(i).IsActive(MyN))
                    MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).So(MyN) * MyW.SpRJ(i).IsActive(MyN))
                Next i
                MyW.SpRJ(MyW.Nd).R(MyN) = 0
            End If
        End Sub
        ''' <summary>
        ''' Sets R to the active value Sa on all nodes 0 to Nd of one side.
        ''' </summary>
        Public Shared Sub Drive_Ka(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer)
            Dim i As Integer
            If MySide = -1 Then
                For i = 0 To MyW.Nd
                    MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).Sa(MyN) * MyW.SpLI(i).IsActive(MyN))
                    MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).Sa(MyN) * MyW.SpLJ(i).IsActive(MyN))
                Next i
                MyW.SpLJ(MyW.Nd).R(MyN) = 0
            End If
            If MySide = 1 Then
                For i = 0 To MyW.Nd
                    MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).Sa(MyN) * MyW.SpRI(i).IsActive(MyN))
                    MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).Sa(MyN) * MyW.SpRJ(i).IsActive(MyN))
                Next i
                MyW.SpRJ(MyW.Nd).R(MyN) = 0
            End If
        End Sub
        Public Shared Sub Drive_Ka(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MySide As Integer, ByRef Itop As Integer, ByRef Ibot As Integer)
            Dim i As Integer
            If MySide = -1 Then
                i = Itop
                MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).Sa(MyN) * MyW.SpLJ(i).IsActive(MyN))
                For i = Itop + 1 To Ibot - 1
                    MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).Sa(MyN) * MyW.SpLI(i).IsActive(MyN))
                    MyW.SpLJ(i).R(MyN) = Math.Abs(MyW.SpLJ(i).Sa(MyN) * MyW.SpLJ(i).IsActive(MyN))
                Next i
                i = Ibot
                MyW.SpLI(i).R(MyN) = Math.Abs(MyW.SpLI(i).Sa(MyN) * MyW.SpLI(i).IsActive(MyN))
                If MyW.RES.EL.GetUpperBound(0) = Ibot Then
                    MyW.SpLJ(MyW.Nd).R(MyN) = 0
                End If
            End If
            If MySide = 1 Then
                i = Itop
                MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).Sa(MyN) * MyW.SpRJ(i).IsActive(MyN))
                For i = Itop + 1 To Ibot - 1
                    MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).Sa(MyN) * MyW.SpRI(i).IsActive(MyN))
                    MyW.SpRJ(i).R(MyN) = Math.Abs(MyW.SpRJ(i).Sa(MyN) * MyW.SpRJ(i).IsActive(MyN))
                Next i
                i = Ibot
                MyW.SpRI(i).R(MyN) = Math.Abs(MyW.SpRI(i).Sa(MyN) * MyW.SpRI(i).IsActive(MyN))
                If MyW.RES.EL.GetUpperBound(0) = Ibot Then
                    MyW.SpRJ(MyW.Nd).R(MyN) = 0
                End If
            End If
        End Sub
    End Class
End Module
End Namespace
