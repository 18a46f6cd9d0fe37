' Sizes MSE reinforcement by trying longer and longer fixed lengths until the sliding check
' passes, and the bearing check too if one is required. Each trial edits the section in place:
' support lengths, the soil zones the reinforcement crosses, and the surface surcharges at the
' reinforcement crest. If no length passes, those edits are reverted. The tunnel routines write
' per-node, per-stage pressures into the qx and qy arrays of each tunnel segment result. Surface
' surcharges assign values, while internal line loads and train loads add onto them, so the
' dispatcher's call order decides what the arrays end up holding.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Returns True at the first trial length that meets the requested factors of safety and
        ''' leaves the section with that length applied. Returns False when it exits early or when
        ''' no length in the range passes. Every ByRef argument is passed unchanged to
        ''' MSE_SlidingCheck and MSE_BearingCapacityCheck, which evaluate the geometry as modified
        ''' for the current trial.
        ''' </summary>
        Public Shared Function MSE_OptimizeReinfLength(ByRef MyN As Integer, _
           ByRef DS As DesignSection, ByRef MyI As ProjectInformation, _
           ByRef ST As Stage, ByRef Windex As Integer, ByRef DR_SIDE As Integer, _
            ByRef P3 As Project3D_Deep,
           ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef GWT As GroundWaterStageData, ByRef Wres As WallResults, ByRef SoilCase1 As Integer, _
           ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, _
           Optional ByRef ReqFSsliding As Double = -1, Optional ByRef ReqFSbearing As Double = -1) As Boolean
            ' With both optional targets left at their negative defaults there is nothing to aim
            ' for, so it returns before any state is changed.
            If ReqFSsliding < 0 And ReqFSbearing < 0 Then Return False
            Dim SupportTypeList As New List(Of Integer)
            SupportTypeList.Add(8) '8 = mse strip
            SupportTypeList.Add(9) '9 = mse grid
            SupportTypeList.Add(10) '10 = sls

            Dim indexList As New List(Of Integer)
            indexList = DS.ReturnSupportList(Windex, SupportTypeList, MyN, True, True, DR_SIDE) 'active supports only
            ' No active strip, grid or sls support on this wall side for this stage means there is
            ' nothing to lengthen, and the section is still untouched.
            If indexList.Count = 0 Then Return False

            Dim CriticalSpt As Integer = DS.ReturnCriticalGeoSupportIndex(indexList, MyN)

            Dim MinReinf As Double = DS.Supports(CriticalSpt).StressCheckGEO(MyN)
            ' HoleD is a lower bound on the starting length, 1.1 times the product of the critical
            ' support's StressCheckGEO value and its current Lfix; for example 2 and 3 give 6.6.
            Dim HoleD As Double = MinReinf * DS.Supports(CriticalSpt).Lfix * 1.1

            Dim HWDiff As Double = ST.WallTopActive - ST.WallBottomActive
            ' A zero active wall height would give a zero search range, so the method returns
            ' before any edits.
            If HWDiff = 0 Then Return False
            Dim incrementalDistance As Double = 1
            If DS.ProjectInfo.UnitSystem > 1 Then incrementalDistance = 0.5
            ' Search window from half to one and a half times the active wall height, rounded with
            ' .NET default banker's rounding; HWDiff = 6 with step 1 tries 3, 4, ..., 9, while
            ' HWDiff = 5 gives 0.5*5 = 2.5, which rounds to 2.
            Dim InitReinfLength As Double = Math.Round(0.5 * HWDiff, 0)
            InitReinfLength = Math.Max(InitReinfLength, incrementalDistance)
            Dim MaxReinfLength As Double = Math.Round(1.5 * HWDiff, 0)
            ' The floors keep at least one trial for very short walls: HWDiff = 0.8 gives 0 and 1,
            ' raised to 1 and 1.5, so only length 1 is tried.
            MaxReinfLength = Math.Max(MaxReinfLength, 1.5 * incrementalDistance)


            ' When HoleD exceeds the start, the window is shifted rather than clipped; HWDiff = 6
            ' and HoleD = 4.4 try 4.4, 5.4, ..., 10.4.
            If InitReinfLength < HoleD Then
                InitReinfLength = HoleD
                MaxReinfLength = InitReinfLength + HWDiff
            End If

            'Find Soil Zones intersected by the reinforcement
            Dim intersectedSoilZoneList As List(Of Integer) = ListOfInteresectedSoilZonesMSE(indexList, DS, MyN)
            ' Zones are cloned before the trial loop because that loop rewrites their point lists
            ' in place, and the clones are the only copy used to restore them.
            Dim SoilZoneBackup As New List(Of SoilZone)
            If Not intersectedSoilZoneList Is Nothing Then
                For Each i As Integer In intersectedSoilZoneList
                    SoilZoneBackup.Add(DS.SoilZones(i).Clone)
                Next
            End If
            ' Crest x is the far end of the first listed support, stepping back from its head by
            ' Lfree plus Lfix along its inclination; X = 0, Lfix = 5, Lfree = 1 and angle 0 give
            ' xCrest = -6.
            Dim xCrest As Double = DS.Supports(indexList(0)).X - (DS.Supports(indexList(0)).Lfix + DS.Supports(indexList(0)).Lfree) * Math.Cos(RAD(DS.Supports(indexList(0)).Angle))
            Dim SurchargeAtCrest As List(Of Surcharge) = DS.ListOfSurfaceSurchargesWithClosePointX(xCrest, -1)
            Dim SurchargeIndexAtCrest As List(Of Integer) = DS.ListOfSurfaceSurchargesIndexesWithClosePointX(xCrest)
            Dim x1OrX2 As New List(Of Integer)
            Dim SurchargeBackup As New List(Of Surcharge)
            If Not SurchargeAtCrest Is Nothing Then
                For Each sur As Surcharge In SurchargeAtCrest
                    With sur
                        ' Records which end of each surcharge sits at the crest, matched on its
                        ' first x to 3 decimals, so that each trial moves X1 (flag 0) or X2 (flag
                        ' 1) to the new crest.
                        If Math.Round(.x(0), 3) = Math.Round(xCrest, 3) Then
                            x1OrX2.Add(0)
                        Else
                            x1OrX2.Add(1)
                        End If
                    End With
                    SurchargeBackup.Add(sur.Clone)
                Next
            End If

            ' Original Lfix values are stored in indexList order, so the restore loop can match
            ' them by position.
            Dim LfixBackup As New List(Of Double)
            For Each SptIndex As Integer In indexList
                LfixBackup.Add(DS.Supports(SptIndex).Lfix)
            Next
            ' Every support in the list gets the same trial length; edits from earlier trials
            ' carry into later ones, which is why each zone is truncated back to its bottom point
            ' before being rebuilt.
            For val As Double = InitReinfLength To MaxReinfLength Step incrementalDistance
                'shift soil zones that are intersected by reinforcement
                For Each SptIndex As Integer In indexList
                    DS.Supports(SptIndex).Lfix = val
                Next
                xCrest = DS.Supports(indexList(0)).X - (DS.Supports(indexList(0)).Lfix + DS.Supports(indexList(0)).Lfree) * Math.Cos(RAD(DS.Supports(indexList(0)).Angle))
                Dim zCrest As Double = DS.Supports(indexList(0)).Z - (DS.Supports(indexList(0)).Lfix + DS.Supports(indexList(0)).Lfree) * Math.Sin(RAD(DS.Supports(indexList(0)).Angle))

                ' Zone reshaping needs at least two supports, because the zone boundary is traced
                ' through the ends of the lowest and the other supports.
                If Not DS.SoilZones Is Nothing AndAlso DS.SoilZones.Count > 0 AndAlso indexList.Count > 1 Then
                    If Not intersectedSoilZoneList Is Nothing Then
                        Dim lastIndex As Integer = indexList.Count - 1
                        Dim xL As Double = DS.Supports(indexList(lastIndex)).X - (DS.Supports(indexList(lastIndex)).Lfix + DS.Supports(indexList(lastIndex)).Lfree) * Math.Cos(RAD(DS.Supports(indexList(lastIndex)).Angle))
                        Dim zL As Double = DS.Supports(indexList(lastIndex)).Z - (DS.Supports(indexList(lastIndex)).Lfix + DS.Supports(indexList(lastIndex)).Lfree) * Math.Sin(RAD(DS.Supports(indexList(lastIndex)).Angle))
                        For Each soilZoneIndex As Integer In intersectedSoilZoneList
                            Dim SZ As SoilZone = DS.SoilZones(soilZoneIndex)
                            SZ.SetMinMaxXY()
                            ' Case where the last support ends at the same x as the first, so the
                            ' boundary behind the reinforcement is vertical.
                            If Math.Round(xL, 3) = Math.Round(xCrest, 3) Then
                                ' A four-point zone keeps its shape: its top point moves 0.01 past
                                ' the crest onto the ground surface at that x, and point 3 moves
                                ' to the same x while keeping its elevation.
                                If SZ.PT.Count = 4 Then
                                    xCrest = xCrest + 0.01
                                    zCrest = Y_SurfaceGeneral(MyN, xCrest, DS, P3)
                                    SZ.PT(0) = New Dpoint With {.X = xCrest, .Y = zCrest}
                                    SZ.PT(3) = New Dpoint With {.X = xCrest, .Y = SZ.PT(3).Y} 'move x
                                Else
                                    ' Other zones are rebuilt only when exactly two points lie at
                                    ' the zone's lowest elevation; otherwise the zone is left as
                                    ' it is for this trial.
                                    Dim uniquePointList As List(Of Integer) = SZ.FindPointIndexAtY(SZ.yMin)
                                    If uniquePointList.Count = 2 Then
                                        ' Drops every point after the second bottom point and
                                        ' moves that point 0.01 past the lowest reinforcement end,
                                        ' keeping the bottom elevation.
                                        SZ.PT.RemoveRange(uniquePointList(1) + 1, SZ.PT.Count - uniquePointList(1) - 1)
                                        xL = xL + 0.01
                                        SZ.PT(uniquePointList(1)) = New Dpoint With {.X = xL, .Y = SZ.YMin}

                                        ' Walking up from the last support to the first, a point
                                        ' is appended at each reinforcement end shifted 0.01 in x.
                                        ' The running minimum keeps x from increasing on the way
                                        ' up; ends at x 8.0 and then 8.3 append 8.01 twice.
                                        For i As Integer = lastIndex To 0 Step -1
                                            Dim xSL As Double = DS.Supports(indexList(i)).X - (DS.Supports(indexList(i)).Lfix + DS.Supports(indexList(i)).Lfree) * Math.Cos(RAD(DS.Supports(indexList(i)).Angle)) + 0.01
                                            Dim zSL As Double = DS.Supports(indexList(i)).Z - (DS.Supports(indexList(i)).Lfix + DS.Supports(indexList(i)).Lfree) * Math.Sin(RAD(DS.Supports(indexList(i)).Angle))
                                            xL = Math.Min(xSL, xL)
                                            SZ.PT.Add(New Dpoint With {.X = xL, .Y = zSL})
                                        Next

                                        ' The first point is placed on the ground surface at the
                                        ' final boundary x, which closes the zone against the
                                        ' surface.
                                        Dim zPoint As Double = Y_SurfaceGeneral(MyN, xL, DS, P3)
                                        SZ.PT(0) = New Dpoint With {.X = xL, .Y = zPoint}
                                    End If
                                End If
                            Else
                                ' General case with differing reinforcement ends, rebuilt the same
                                ' way as the branch above.
                                Dim uniquePointList As List(Of Integer) = SZ.FindPointIndexAtY(SZ.yMin)
                                If uniquePointList.Count = 2 Then
                                    SZ.PT.RemoveRange(uniquePointList(1) + 1, SZ.PT.Count - uniquePointList(1) - 1)
                                    xL = xL + 0.01
                                    SZ.PT(uniquePointList(1)) = New Dpoint With {.X = xL, .Y = SZ.yMin}

                                    For i As Integer = lastIndex To 0 Step -1
                                        Dim xSL As Double = DS.Supports(indexList(i)).X - (DS.Supports(indexList(i)).Lfix + DS.Supports(indexList(i)).Lfree) * Math.Cos(RAD(DS.Supports(indexList(i)).Angle)) + 0.01
                                        Dim zSL As Double = DS.Supports(indexList(i)).Z - (DS.Supports(indexList(i)).Lfix + DS.Supports(indexList(i)).Lfree) * Math.Sin(RAD(DS.Supports(indexList(i)).Angle))
                                        xL = Math.Min(xSL, xL)
                                        SZ.PT.Add(New Dpoint With {.X = xL, .Y = zSL})
                                    Next

                                    Dim zPoint As Double = Y_SurfaceGeneral(MyN, xL, DS, P3)
                                    SZ.PT(0) = New Dpoint With {.X = xL, .Y = zPoint}
                                End If
                            End If
                        Next
                    End If
                End If
                If Not SurchargeAtCrest Is Nothing Then
                    If SurchargeAtCrest.Count > 0 Then
                        For i As Integer = 0 To SurchargeAtCrest.Count - 1
                            Select Case x1OrX2(i)
                                Case 0
                                    ' Moves the recorded end of each crest surcharge to this
                                    ' trial's crest so the load follows the reinforcement end.
                                    SurchargeAtCrest(i).X1 = xCrest
                                Case 1
                                    SurchargeAtCrest(i).X2 = xCrest
                            End Select
                        Next
                        ' Called after the ends are moved, so the surcharge coordinates are
                        ' rechecked against the edited geometry before the checks run.
                        Recheck_SurchargeXY(SurchargeAtCrest, DS.ProjectInfo, DS.Staging(Windex).S(MyN), DS, Project3D)
                    End If
                End If
                Dim PreFailResults As New MyXML_Result
                ' PreFailResults is filled by the sliding check and then passed on to the bearing
                ' check of the same trial.
                Dim FSall2 As Double = MSE_SlidingCheck(MyN, DS, MyI, ST, Windex, DR_SIDE, P3, MySoils, tempUserCode, GWT, Wres, SoilCase1, UseStandardFactorB, StandardFactor, PreFailResults)

                ' With the default ReqFSsliding of -1, any sliding factor above -1 passes and only
                ' the bearing requirement decides.
                If FSall2 > ReqFSsliding Then
                    If ReqFSbearing > 0 Then
                        ' The bearing check is run only when a positive bearing target was given,
                        ' and it also receives the stage's FS_ROT_MSE.
                        Dim FSall3 As Double = MSE_BearingCapacityCheck(MyN, DS, MyI, ST, Windex, DR_SIDE, P3, MySoils, tempUserCode, GWT, Wres, SoilCase1, UseStandardFactorB, StandardFactor, PreFailResults, ST.FS_ROT_MSE)
                        If FSall3 > ReqFSbearing Then
                            Return True
                        End If
                    Else
                        Return True
                    End If
                End If
            Next
            'If reach this point revert soil zones and surcharges to original geometry
            For i As Integer = 0 To indexList.Count - 1
                ' Restores each support's starting length by the position it had in indexList.
                DS.Supports(indexList(i)).Lfix = LfixBackup(i)
            Next
            If Not intersectedSoilZoneList Is Nothing Then
                ' Zones and surcharges are restored from the clones, and every support gets back
                ' its original Lfix.
                For i As Integer = 0 To SoilZoneBackup.Count - 1
                    ' The backup is cloned again on restore, so the live zone and the stored copy
                    ' stay separate objects.
                    DS.SoilZones(intersectedSoilZoneList(i)) = SoilZoneBackup(i).Clone
                Next
                If Not SurchargeAtCrest Is Nothing Then
                    For i As Integer = 0 To SurchargeAtCrest.Count - 1
                        SurchargeAtCrest(i).X1 = SurchargeBackup(i).X1
                        SurchargeAtCrest(i).X2 = SurchargeBackup(i).X2
                    Next
                End If
            End If
            ' Reaching here means no length in the window met the targets, and the section is back
            ' to its starting geometry.
            Return False
        End Function
        ''' <summary>
        ''' Returns the distinct soil zone indices found at the midpoint of each support's fixed
        ''' length, in first-found order. An empty support list gives an empty list, not Nothing.
        ''' </summary>
        Public Shared Function ListOfInteresectedSoilZonesMSE(ByRef iSP As List(Of Integer), ByRef DS As DesignSection, ByRef MyN As Integer) As List(Of Integer)
            Dim SZIndexList As New List(Of Integer)
            For Each SptIndex As Integer In iSP
                ' Midpoint of the bonded part, measured from the head as Lfree plus half of Lfix
                ' along the support's inclination.
                Dim x As Double = DS.Supports(SptIndex).X - (0.5 * DS.Supports(SptIndex).Lfix + DS.Supports(SptIndex).Lfree) * Math.Cos(RAD(DS.Supports(SptIndex).Angle))
                Dim z As Double = DS.Supports(SptIndex).Z - (0.5 * DS.Supports(SptIndex).Lfix + DS.Supports(SptIndex).Lfree) * Math.Sin(RAD(DS.Supports(SptIndex).Angle))
                Dim indexList As List(Of Integer) = SoilZone.ReturnSoilRegionListAtPoints(x, z, DS.SoilZones, MyN)
                If Not indexList Is Nothing Then
                    For Each Ind As Integer In indexList
                        ' Zones hit by several supports are listed once, so each one is backed up
                        ' and reshaped a single time.
                        If Not SZIndexList.Contains(Ind) Then SZIndexList.Add(Ind)
                    Next
                End If
            Next
            Return SZIndexList
        End Function
        Public Sub StoneColumnAdjustSoil(ByRef SoilInit As Soil, ByRef SoilMix As Soil, ByRef RAT As Double, _
                                              ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer)

        End Sub

        ''' <summary>
        ''' Runs the three tunnel load routines in order. The surface step assigns qx and qy at the
        ''' stages it touches, and the line-load and train steps then add onto those values.
        ''' </summary>
        Public Shared Sub CalculateTunnelSurcharges(ByRef DS As DesignSection, ByRef tunnelId As Integer, ByVal UseStandardFactorB As Boolean, _
                                                    ByRef P3 As Project3D_Deep)
            'Calculates lateral earth pressures along tunnel segments from surface surcharges 

            Dim UserSoilCodeIndex1 As Integer = DS.Return_CurrentUserSoilCode
            ' Calls the overload that takes the tunnel instance, and only when the section has
            ' surcharges that apply to tunnels.
            If DS.HasSurchargesForTunnel(P3) Then CalculateTunnelSurcharges(DS, UserSoilCodeIndex1, UseStandardFactorB, P3, DS.TunnelInstances(tunnelId))
            If DS.TunnelInstances(tunnelId).InternalLineLoads.Count > 0 Then CalculateTunnelInternalLineLoadSurcharges(DS, UserSoilCodeIndex1, UseStandardFactorB, P3, DS.TunnelInstances(tunnelId))
            If DS.TunnelInstances(tunnelId).Trains.Count > 0 Then CalculateTunnelTrainLoadSurcharges(DS, UserSoilCodeIndex1, UseStandardFactorB, P3, DS.TunnelInstances(tunnelId))
        End Sub

        ''' <summary>
        ''' Assigns surface-surcharge pressures at each node of every segment result for each stage
        ''' where the segment is active and tunnel surcharges exist. Returns a parallel list of
        ''' RT_Line copies, or Nothing when there are no such surcharges.
        ''' </summary>
        Public Shared Function CalculateTunnelSurcharges(ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer, ByVal UseStandardFactorB As Boolean, _
                                                         ByRef P3 As Project3D_Deep, ByRef T As TunnelInstance) As List(Of RT_Line)
            'Calculates lateral earth pressures along tunnel segments from surface surcharges 

            If Not DS.HasSurchargesForTunnel(P3) Then Return Nothing

            ' Section angle in radians; when it is nonzero, the reference y for each node is
            ' offset along the section.
            Dim ang As Double = RAD(DS.AngleFromY)
            Dim theStage As Integer = 0

            Dim add_app_to_qy As Boolean = False
            Dim Trace_UI As Boolean = False

            Dim CalcBreak As Integer = 0

            Dim rtlist As New List(Of RT_Line)
            For Each rt As TunnelSegmentResults In T.TunnelResults
                Dim rtNL As New RT_Line
                rtNL.np = rt.x.GetUpperBound(0)
                ' Each line gets the node count as an upper bound plus storage for every stage,
                ' then copies of the segment's node coordinates.
                Redim_RT_Line(rtNL, DS.GetNumberOfStages, True)
                Array_Copy(rt.x, rtNL.xp)
                Array_Copy(rt.y, rtNL.yp)

                ' Stage indices run from 0 to GetNumberOfStages inclusive.
                For theStage = 0 To DS.GetNumberOfStages
                    If rt.IsActive(theStage) And DS.HasSurchargesForTunnelThisStage(P3, theStage) Then

                        Dim tempUserCode1 As New General_SoilCode
                        DS.Return_TempUserCode(theStage, UserSoilCodeIndex1, tempUserCode1)

                        Dim soil_COz As Double = 1.0F
                        Dim positionLeft As Integer = 1
                        ' The driving-earth factor from the stage's first code entry scales the
                        ' pressures only when standard factors are used; otherwise it stays at 1.
                        If UseStandardFactorB Then soil_COz = tempUserCode1.S(0).F_DriveEarth

                        Dim i_Begin As Integer
                        ' Path orientation decides which way the segment angle is rotated when
                        ' testing for a vertical contribution below.
                        Dim pathclockwise As Boolean = Path_IsClockWise(rt.x, rt.y)
                        Dim tempTotalLateral As Double = 0.0#

                        ' The last node is left out of this loop because it receives the first
                        ' node's values afterwards, closing the ring.
                        For i As Integer = 0 To rt.x.GetUpperBound(0) - 1
                            Dim y1 As Double = DS.MyWall(0).Y
                            Dim qx_X As Double = 0
                            Dim qy_Y As Double = 0

                            If ang <> 0 Then y1 = DS.MyWall(0).Y + (rt.x(i) - DS.MyWall(0).X) * Math.Sin(ang)
                            Dim SURCHARGEWIDTH As Double = 0.35

                            ' A node right of the tunnel centre x uses positionLeft = -1 and
                            ' i_Begin = 1, and a node left of it or at the centre uses 1 and -1.
                            If rt.x(i) > T.x Then
                                positionLeft = -1
                                i_Begin = 1
                            Else
                                positionLeft = 1
                                i_Begin = -1
                            End If

                            ' Lateral pressure is computed only when the segment from this node
                            ' rises or falls; level segments, compared to 6 decimals, keep qx = 0.
                            If Math.Round(rt.y(i + 1), 6) <> Math.Round(rt.y(i), 6) Then
                                qx_X = Calculate_SX3D_AtPointQuick(theStage, rt.x(i), y1, rt.y(i), _
                                            SURCHARGEWIDTH, DS, positionLeft, ang, tempUserCode1, i_Begin, CalcBreak, UseStandardFactorB, soil_COz, add_app_to_qy, Trace_UI, P3)
                            End If
                            Dim sz3D As Boolean = True
                            ' Vertical segments, compared to 6 decimals, get no vertical pressure.
                            If Math.Round(rt.x(i), 6) = Math.Round(rt.x(i + 1), 6) Then
                                sz3D = False
                            Else
                                Dim perpendicularAngle As Double = 0.0
                                If Not pathclockwise Then
                                    perpendicularAngle = Math.Sin(FindAnglefromX(rt.x(i + 1), rt.y(i + 1), rt.x(i), rt.y(i)) - (0.5 * Math.PI))
                                    ' The sine of the segment angle turned a quarter turn must be
                                    ' positive; otherwise, or when the sine is NaN, qy stays 0 for
                                    ' this node.
                                    If perpendicularAngle <= 0 Or Double.IsNaN(perpendicularAngle) Then sz3D = False 'no contribution to curve
                                Else
                                    perpendicularAngle = Math.Sin(FindAnglefromX(rt.x(i + 1), rt.y(i + 1), rt.x(i), rt.y(i)) + (0.5 * Math.PI))
                                    If perpendicularAngle <= 0 Or Double.IsNaN(perpendicularAngle) Then sz3D = False 'no contribution to curve
                                End If
                            End If

                            If sz3D = True Then
                                ' tempTotalLateral starts at 0 for each stage and is passed to
                                ' every node's call within that stage.
                                qy_Y = Calculate_SZ3D_AtPointQuick(theStage, rt.x(i), y1, rt.y(i), _
                                                                    SURCHARGEWIDTH, DS, tempUserCode1, tempTotalLateral, True, P3)
                            End If
                            rt.qx(i, theStage) = qx_X
                            ' The segment result stores the magnitude, while the returned line
                            ' keeps the signed value.
                            rt.qy(i, theStage) = Math.Abs(qy_Y) 'qy is always positive
                            rtNL.qx(i, theStage) = qx_X
                            rtNL.qy(i, theStage) = qy_Y

                        Next
                        'last point = first point
                        rt.qx(rt.x.GetUpperBound(0), theStage) = rt.qx(0, theStage)
                        ' Copying node 0 into the last index keeps the closing node equal to the
                        ' start of the closed path.
                        rt.qy(rt.x.GetUpperBound(0), theStage) = rt.qy(0, theStage)

                        rtNL.qx(rt.x.GetUpperBound(0), theStage) = rtNL.qx(0, theStage)
                        rtNL.qy(rt.x.GetUpperBound(0), theStage) = rtNL.qy(0, theStage)
                    End If
                Next
                ' A line is added for every segment result, whether or not any stage wrote to it,
                ' so the list stays parallel to T.TunnelResults.
                rtlist.Add(rtNL)
            Next
            Return rtlist
        End Function
        ''' <summary>
        ''' Adds lateral pressure from each active internal line load over the nodes lying within
        ''' the load's vertical distribution band, on the side the load faces.
        ''' </summary>
        Public Shared Sub CalculateTunnelInternalLineLoadSurcharges(ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer, ByVal UseStandardFactorB As Boolean, _
                                                         ByRef P3 As Project3D_Deep, ByRef T As TunnelInstance)
            'Calculates lateral earth pressures along tunnel segments from internal line loads 

            Dim lineLoadCodeIndex As Integer = 0

            For Each iLL As TunnelInternalLoad In T.InternalLineLoads
                For theStage As Integer = 0 To DS.GetNumberOfStages
                    If iLL.MyL.IsActive(theStage) Then
                        Dim tempUserCode1 As New General_SoilCode
                        DS.Return_TempUserCode(theStage, UserSoilCodeIndex1, tempUserCode1)

                        Dim soil_COz As Double = 1.0F
                        If UseStandardFactorB Then soil_COz = tempUserCode1.S(0).F_DriveEarth

                        Dim loadFactor As Double = 1

                        Dim positionLeft As Integer = -1
                        Dim Explanation As String
                        Dim eiliID As String

                        ' The load is flagged as on the wall before its factor is computed, and
                        ' positionLeft is then set to 1 for left-facing loads or left at -1.
                        iLL.MyL.IsOnWall = True
                        If iLL.PositionLeft Then positionLeft = 1
                        loadFactor = LoadFactor_LineLoad(theStage, iLL.MyL, 0, DS, DS.Staging(0).S(theStage), tempUserCode1, lineLoadCodeIndex, Explanation, positionLeft, UseStandardFactorB, soil_COz, eiliID)


                        For Each result As TunnelSegmentResults In T.TunnelResults
                            'find distribution width on line load
                            Dim yPos As Double = iLL.MyL.Z(theStage) + (iLL.DistributionWidth / 2)
                            Dim yNeg As Double = iLL.MyL.Z(theStage) - (iLL.DistributionWidth / 2)
                            Dim xArray, yArray, x2Array, y2Array As Double()
                            Path_Segment_Intersect_List(result.x, result.y, T.x - 10000, yPos, T.x + 10000, yPos, xArray, yArray)
                            Path_Segment_Intersect_List(result.x, result.y, T.x - 10000, yNeg, T.x + 10000, yNeg, x2Array, y2Array)
                            ' Each band line must cut the path at least twice, or the segment gets
                            ' nothing from this load.
                            If xArray.GetUpperBound(0) > 0 And x2Array.GetUpperBound(0) > 0 Then 'only consider intersections with a width
                                Dim index1 As Integer = -1
                                Dim index2 As Integer = -1
                                If iLL.PositionLeft Then
                                    ' For a left-facing load, whichever end of each intersection
                                    ' list has the smaller x is taken and snapped to its nearest
                                    ' node.
                                    If xArray(0) <= xArray(xArray.GetUpperBound(0)) Then
                                        index1 = result.FindClosestNode(xArray(0), yArray(0)) 'take leftmost intersection with path
                                    Else
                                        Dim last As Integer = xArray.GetUpperBound(0)
                                        index1 = result.FindClosestNode(xArray(last), yArray(last)) 'take leftmost intersection with path
                                    End If
                                    If x2Array(0) <= x2Array(x2Array.GetUpperBound(0)) Then
                                        index2 = result.FindClosestNode(x2Array(0), y2Array(0)) 'take leftmost intersection with path
                                    Else
                                        Dim last As Integer = x2Array.GetUpperBound(0)
                                        index2 = result.FindClosestNode(x2Array(last), y2Array(last)) 'take leftmost intersection with path
                                    End If
                                Else
                                    ' For a right-facing load, the end with the larger x is taken
                                    ' instead.
                                    If xArray(0) >= xArray(xArray.GetUpperBound(0)) Then
                                        index1 = result.FindClosestNode(xArray(0), yArray(0)) 'take rightmost intersection with path
                                    Else
                                        Dim last As Integer = xArray.GetUpperBound(0)
                                        index1 = result.FindClosestNode(xArray(last), yArray(last)) 'take rightmost intersection with path
                                    End If
                                    If x2Array(0) >= x2Array(x2Array.GetUpperBound(0)) Then
                                        index2 = result.FindClosestNode(x2Array(0), y2Array(0)) 'take rightmost intersection with path
                                    Else
                                        Dim last As Integer = x2Array.GetUpperBound(0)
                                        index2 = result.FindClosestNode(x2Array(last), y2Array(last)) 'take rightmost intersection with path
                                    End If
                                End If
                                If index1 >= 0 And index2 >= 0 Then
                                    Dim plSign As Double = 1
                                    If iLL.PositionLeft Then plSign = -1

                                    ' Pressure is the horizontal force spread over the band, with
                                    ' a sign set by side: Px = 10, factor 1.5 and width 2 give
                                    ' +7.5 for left-facing loads and -7.5 for right-facing ones.
                                    Dim qx As Double = plSign * -iLL.MyL.Px(theStage) * loadFactor / iLL.DistributionWidth
                                    'apply lateral pressure between intersection points
                                    If iLL.PositionLeft Then
                                        'intx, intx2
                                        Dim index As Integer = Math.Min(index1, index2)
                                        ' On the left side, the nodes between the two snapped
                                        ' indices, inclusive, receive the pressure.
                                        Dim indexMax As Integer = Math.Max(index1, index2)
                                        For I1 As Integer = index To indexMax
                                            result.qx(I1, theStage) += qx
                                        Next
                                    Else
                                        'from 0 to intx
                                        For i1 As Integer = 0 To index1
                                            ' On the right side, the range runs across the path's
                                            ' index origin: node 0 through index1, then index2
                                            ' through the last node.
                                            result.qx(i1, theStage) += qx
                                        Next
                                        'from intx2 to max
                                        For i1 As Integer = index2 To result.x.GetUpperBound(0)
                                            result.qx(i1, theStage) += qx
                                        Next
                                    End If


                                End If
                            End If
                        Next
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Adds vertical pressure from each active train at the ring nodes nearest its two edges at
        ''' the train's elevation, train.x plus and minus half of T.w.
        ''' </summary>
        Public Shared Sub CalculateTunnelTrainLoadSurcharges(ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer, ByVal UseStandardFactorB As Boolean, _
                                                         ByRef P3 As Project3D_Deep, ByRef T As TunnelInstance)
            'Calculates vertical pressures along tunnel segments from train loads 

            Dim theStage As Integer = 0

            For Each train As TrainStageHolder In T.Trains
                For theStage = 0 To DS.GetNumberOfStages
                    If train.IsActive(theStage) Then
                        Dim tempUserCode1 As New General_SoilCode
                        DS.Return_TempUserCode(theStage, UserSoilCodeIndex1, tempUserCode1)

                        Dim soil_COz As Double = 1.0F
                        If UseStandardFactorB Then soil_COz = tempUserCode1.S(0).F_DriveEarth

                        Dim loadFactor As Double = 1

                        Dim positionLeft As Integer = -1

                        loadFactor = 1
                        Dim x1 As Double = train.x + (train.T.w / 2)
                        Dim z1 As Double = train.z
                        Dim x2 As Double = train.x - (train.T.w / 2)
                        Dim z2 As Double = train.z

                        ' These minimum distances and indexes are reset for each segment result.
                        For Each result As TunnelSegmentResults In T.TunnelResults
                            ' Large sentinel distances ensure the first node always becomes the
                            ' initial nearest candidate.
                            Dim minDist1 As Double = 100000000.0
                            Dim minDist2 As Double = 100000000.0
                            Dim closeIndex1 As Integer = 0
                            Dim closeIndex2 As Integer = 0
                            Dim len As Integer = result.x.GetUpperBound(0)
                            For i As Integer = 0 To len
                                Dim dist As Double = Math.Sqrt((x1 - result.x(i)) ^ 2 + (z1 - result.y(i)) ^ 2)
                                ' A strict less-than comparison keeps the earlier node when two
                                ' nodes are equally close.
                                If dist < minDist1 Then
                                    minDist1 = dist
                                    closeIndex1 = i
                                End If
                                dist = Math.Sqrt((x2 - result.x(i)) ^ 2 + (z2 - result.y(i)) ^ 2)
                                If dist < minDist2 Then
                                    minDist2 = dist
                                    closeIndex2 = i
                                End If
                            Next

                            If closeIndex1 = 0 Then
                                ' The force is spread over the node's tributary width, half the
                                ' x-gap to each neighbour, wrapping to the other end of the path
                                ' at index 0 and at the last index. Neighbours at x 1.0 and 2.0
                                ' around a node at 1.4 give 0.5, so F = 20 adds -40.
                                result.qy(closeIndex1, theStage) += -train.T.F / ((Math.Abs(result.x(closeIndex1 + 1) - result.x(closeIndex1)) / 2) + (Math.Abs(result.x(closeIndex1) - result.x(result.x.GetUpperBound(0))) / 2))
                            ElseIf closeIndex1 = result.x.GetUpperBound(0) Then
                                result.qy(closeIndex1, theStage) += -train.T.F / ((Math.Abs(result.x(0) - result.x(closeIndex1)) / 2) + (Math.Abs(result.x(closeIndex1) - result.x(closeIndex1 - 1)) / 2))
                            Else
                                result.qy(closeIndex1, theStage) += -train.T.F / ((Math.Abs(result.x(closeIndex1 + 1) - result.x(closeIndex1)) / 2) + (Math.Abs(result.x(closeIndex1) - result.x(closeIndex1 - 1)) / 2))
                            End If

                            If closeIndex2 = 0 Then
                                ' The second edge is handled the same way; if both edges snap to
                                ' one node, that node receives both contributions.
                                result.qy(closeIndex2, theStage) += -train.T.F / ((Math.Abs(result.x(closeIndex2 + 1) - result.x(closeIndex2)) / 2) + (Math.Abs(result.x(closeIndex2) - result.x(result.x.GetUpperBound(0))) / 2))
                            ElseIf closeIndex2 = result.x.GetUpperBound(0) Then
                                result.qy(closeIndex2, theStage) += -train.T.F / ((Math.Abs(result.x(0) - result.x(closeIndex2)) / 2) + (Math.Abs(result.x(closeIndex2) - result.x(closeIndex2 - 1)) / 2))
                            Else
                                result.qy(closeIndex2, theStage) += -train.T.F / ((Math.Abs(result.x(closeIndex2 + 1) - result.x(closeIndex2)) / 2) + (Math.Abs(result.x(closeIndex2) - result.x(closeIndex2 - 1)) / 2))
                            End If

                        Next
                    End If
                Next
            Next
        End Sub

    End Class
End Module
End Namespace
