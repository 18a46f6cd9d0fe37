' Computes waler properties for one wale segment and provides lookups over lists of segments.
' ArchingAnalysisWithSurfaces3D turns the ground-to-excavation height difference at each end of a
' wall segment into a per-node factor array along MyWaler, shaped by the segment's ArchMode.
' TotalWeight, SetFEMProperties and OptimizeFromAvailableSectionList all read the section that
' WL_Index selects from the list chosen by WalerSectionType. The optimiser therefore rewrites
' WL_Index for each candidate while it runs capacity checks, and sets it back to the old value if
' no candidate passes. The shared helpers filter segments by tag, perimeter index, segment index
' or rounded elevation, and ReconnectToAttachedWalers links this segment to same-level segments
' whose end values match its own.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment



        ''' <summary>
        ''' Returns one factor per MyWaler.x entry. Only indices from istart to iEnd2 are filled, so
        ''' entries outside that window stay 0. Istart1 is used only when it is above 0, and Iend2
        ''' only when it is above -1.
        ''' </summary>
        Public Function ArchingAnalysisWithSurfaces3D(ByRef MyN1 As Integer, ByRef SUR As Surface3D, ByRef SURexc As Surface3D, ByRef WS As MOD_WallPerimeters.WallSegment, ByRef NN As List(Of NODE),
                                         ByRef NV As List(Of NODE_VAR), ByRef Loffset As Double, Optional Istart1 As Integer = -1, Optional Iend2 As Integer = -1) As Double()
            Dim LEN As Double
            ' LEN is the divisor of every relative distance below, so all arch zones are sized
            ' against the segment's plan length.
            LEN = WS.ReturnSegmentPlanLength(NN, NV)
            Dim i As Integer
            ' iMax keeps the full upper bound so the array always covers every waler node, even
            ' when Iend2 shortens the loop range.
            Dim iEnd As Integer = MyWaler.x.GetUpperBound(0)
            Dim iMax As Integer = iEnd
            If Iend2 > -1 Then iEnd = Iend2
            Dim ArchValues(iMax) As Double
            Dim Elevel, ElevEx, H, A, B As Double
            Dim ArchLengthSTART As Double = 0
            Dim ArchLengthEND As Double = 0
            Dim N1, N2 As NODE
            N1 = WS.GetStartVertexDX(NN, NV)
            N2 = WS.GetEndVertexDX(NN, NV)
            Dim istart As Integer = 0
            ' From here on iEnd2 always equals iEnd, so loops written with either bound cover the
            ' same indices.
            iEnd2 = iEnd
            If Istart1 > 0 Then
                istart = Istart1
            End If
            Dim DX0 As Double
            'Get distance to waler(s) section, project onto wall segment
            DX0 = Math.Pow(Math.Pow(MyWaler.x(istart) - N1.X, 2) + Math.Pow(MyWaler.y(istart) - N1.Y, 2), 0.5)
            ' Nodes that no arch zone touches keep the full value 1.
            For i = istart To iEnd2
                ArchValues(i) = 1
            Next
            ' An ArchMode not listed below leaves every factor at 1. A and B start at 0 on each
            ' call, so an end that is not considered adds nothing to the A + B test.
            Select Case WS.ArchMode
                Case MOD_WallPerimeters.ArchingModeTYPE.LinearArchAlongWall 'Linear
                    If WS.ConsiderArchOnStart Then
                        Elevel = SUR.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        ' The zone length shrinks as height grows relative to LEN and is clamped
                        ' at 0. For example, H = 10 and LEN = 20 give (0.35 - 0.03) * 10 = 3.2.
                        ArchLengthSTART = Math.Max((0.35 - 0.06 * H / LEN) * H, 0)
                    End If
                    If WS.ConsiderArchOnEnd Then
                        Elevel = SUR.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        ArchLengthEND = Math.Max((0.35 - 0.06 * H / LEN) * H, 0)
                    End If

                    ' Both zones fit inside the segment, so each end gets its own ramp from 0 at
                    ' the corner to 1 at the zone length. The two ramps cannot overlap.
                    If ArchLengthSTART + ArchLengthEND <= LEN Then
                        If WS.ConsiderArchOnStart And ArchLengthSTART > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                If dX <= ArchLengthSTART Then
                                    ' With ArchLengthSTART = 3.2, a node at dX = 1.6 gets 0.5. Any
                                    ' dX below 0 is clamped to 0.
                                    ArchValues(i) = Math.Max(dX / ArchLengthSTART, 0)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And ArchLengthEND > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                ' The end ramp mirrors the start ramp. With LEN = 20 and
                                ' ArchLengthEND = 3.2, a node at dX = 18.4 gets 1.6 / 3.2 = 0.5,
                                ' and dX = LEN gets 0.
                                If dX >= LEN - ArchLengthEND Then
                                    ArchValues(i) = Math.Max((LEN - dX) / ArchLengthEND, 0)
                                End If
                            Next
                        End If
                    Else
                        'Limit Length
                        If WS.ConsiderArchOnStart And ArchLengthSTART > 0 Then
                            ' The zones overlap, so each ramp is cut at mid-length and shifted so
                            ' that it still reaches 1 at its limit, and the corner value rises
                            ' above 0.
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dXlimit As Double = Math.Min(LEN * 0.5, ArchLengthSTART)
                                Dim ALstartLIMIT As Double = Math.Max(LEN * 0.5, ArchLengthSTART)
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                If dX < dXlimit Then
                                    ' The shift makes dX = dXlimit map to ArchLengthSTART, which
                                    ' gives 1. With LEN = 10 and ArchLengthSTART = 8, dXlimit is 5
                                    ' and a node at dX = 0 gets 3 / 8 = 0.375.
                                    dX += ArchLengthSTART - dXlimit
                                    ArchValues(i) = Math.Min(Math.Max(dX / ArchLengthSTART, 0), 1)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And ArchLengthEND > 0 Then
                            ' ALendLIMIT is at least mid-length, so only nodes in the far half are
                            ' reduced.
                            Dim ALendLIMIT As Double = Math.Max(LEN * 0.5, LEN - ArchLengthEND)
                            Dim dXlimit As Double = Math.Min(LEN * 0.5, LEN - ArchLengthEND)
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                If dX > ALendLIMIT Then
                                    ' With LEN = 10 and ArchLengthEND = 8, ALendLIMIT is 5. A node
                                    ' at dX = 5 gets 1, and a node at dX = 10 gets 3 / 8 = 0.375.
                                    ArchValues(i) = Math.Min(Math.Max((ALendLIMIT + ArchLengthEND - dX) / ArchLengthEND, 0), 1)
                                End If
                            Next
                        End If
                    End If
                ' The zone lengths use the same formula as the linear mode, but the reductions sit
                ' on either side of mid-length instead of at the corners.
                Case MOD_WallPerimeters.ArchingModeTYPE.ParabolaArchAlongWall
                    If WS.ConsiderArchOnStart Then
                        Elevel = SUR.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        ArchLengthSTART = Math.Max((0.35 - 0.06 * H / LEN) * H, 0)
                    End If
                    If WS.ConsiderArchOnEnd Then
                        Elevel = SUR.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        ArchLengthEND = Math.Max((0.35 - 0.06 * H / LEN) * H, 0)
                    End If
                    ' The start zone runs from LEN/2 - ArchLengthSTART up to LEN/2, and the end
                    ' zone from LEN/2 up to LEN/2 + ArchLengthEND. The factor falls linearly to 0
                    ' at mid-length.
                    If ArchLengthSTART + ArchLengthEND <= LEN Then
                        If WS.ConsiderArchOnStart And ArchLengthSTART > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                ' With LEN = 20 and ArchLengthSTART = 3.2, a node at dX = 9.2 gets
                                ' (10 - 9.2) / 3.2 = 0.25, and dX = 10 gets 0.
                                If dX > 0.5 * LEN - ArchLengthSTART And dX <= 0.5 * LEN Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Max((0.5 * LEN - dX) / ArchLengthSTART, 0)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And ArchLengthEND > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                ' The formula reduces to (dX - LEN/2) / ArchLengthEND, which is 0
                                ' at mid-length and approaches 1 at the zone's far edge.
                                If dX >= 0.5 * LEN And dX < 0.5 * LEN + ArchLengthEND Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Max(1 - (0.5 * LEN + ArchLengthEND - dX) / ArchLengthEND, 0)
                                End If
                            Next
                        End If
                    Else
                        'Limit Length
                        If WS.ConsiderArchOnStart And ArchLengthSTART > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim ALstartLIMIT As Double = Math.Min(LEN * 0.5, ArchLengthSTART)
                                ' dX is shifted by the part of ArchLengthSTART beyond half the
                                ' length. With LEN = 10 and ArchLengthSTART = 8, the shift is 3,
                                ' so a node at raw distance 0 tests as 3 and gets 1 - 3/8 = 0.625.
                                Dim dX As Double = DX0 + MyWaler.l(i) + ArchLengthSTART - ALstartLIMIT - Loffset
                                If dX > 0.5 * LEN - ArchLengthSTART And dX <= 0.5 * LEN Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Min(Math.Max(1 - dX / ArchLengthSTART, 0), 1)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And ArchLengthEND > 0 Then
                            ' Only ALendLIMIT feeds the formula below. With LEN = 10 and
                            ' ArchLengthEND = 8 it is 5, so dX = 5 gets 0 and dX = 9 gets 0.5.
                            Dim ALendLIMIT As Double = Math.Max(LEN * 0.5, LEN - ArchLengthEND)
                            Dim dXlimit As Double = Math.Min(LEN * 0.5, LEN - ArchLengthEND)
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                'Distance from waler center line node (X,Y) to wall segment start
                                If dX >= 0.5 * LEN And dX < 0.5 * LEN + ArchLengthEND Then
                                    ArchValues(i) = Math.Min(Math.Max(1 - (ALendLIMIT + ArchLengthEND - dX) / ArchLengthEND, 0), 1)
                                End If
                            Next
                        End If
                    End If
                ' The zone lengths A and B come from H times the user's ArchUser_aByH ratio. The
                ' factor dips to Value_center at mid-length and climbs back to 1 at each zone
                ' edge.
                Case MOD_WallPerimeters.ArchingModeTYPE.LinearArchAlongWall_Center
                    If WS.ConsiderArchOnStart Then
                        Elevel = SUR.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        A = Math.Max(H * WS.ArchUser_aByH, 0)     'User inputs ratio
                    End If
                    If WS.ConsiderArchOnEnd Then
                        Elevel = SUR.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        B = Math.Max(H * WS.ArchUser_aByH, 0)     'User inputs ratio
                    End If
                    ' ArchPercentAtCenter is a percentage, so 60 gives a factor of 0.6 at
                    ' mid-length.
                    Dim Value_center As Double = WS.ArchPercentAtCenter / 100
                    Dim MinusVAL_Center As Double = 1 - Value_center
                    If A + B <= LEN Then
                        If WS.ConsiderArchOnStart And A > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                ' With LEN = 20, A = 4 and Value_center = 0.6, a node at dX = 8
                                ' gets 1 - 0.4 * 2 / 4 = 0.8.
                                If dX > 0.5 * LEN - A And dX <= 0.5 * LEN Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Min(Math.Max(1 - MinusVAL_Center * (dX - (0.5 * LEN - A)) / A, 0), 1)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And B > 0 Then
                            ' The loop runs from Value_center at mid-length up to 1 at LEN/2 + B.
                            ' It is clamped below at 0 only.
                            For i = istart To iEnd
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                If dX >= 0.5 * LEN And dX < 0.5 * LEN + B Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Max(Value_center + MinusVAL_Center * (dX - 0.5 * LEN) / B, 0)
                                End If
                            Next
                        End If
                    Else
                        'Limit Length
                        If WS.ConsiderArchOnStart And A > 0 Then
                            ' In the overlap case the start formula measures from the corner, not
                            ' from LEN/2 - A. With LEN = 10, A = 8 and Value_center = 0.5, a node
                            ' at dX = 4 gets 1 - 0.5 * 4 / 8 = 0.75.
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim ALstartLIMIT As Double = Math.Min(LEN * 0.5, A)
                                ' The zone test is the same as in the non-overlap branch; only the
                                ' factor formula differs.
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                'Distance from waler center line node (X,Y) to wall segment start
                                If dX > 0.5 * LEN - A And dX <= 0.5 * LEN Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Min(Math.Max(1 - MinusVAL_Center * (dX / A), 0), 1)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And B > 0 Then
                            ' dXlimit caps the reference point at the segment end, and only it is
                            ' used below.
                            Dim ALendLIMIT As Double = Math.Max(LEN * 0.5, LEN - B)
                            Dim dXlimit As Double = Math.Min(LEN, 0.5 * LEN + B)
                            For i = istart To iEnd2
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                'Distance from waler center line node (X,Y) to wall segment start
                                If dX >= 0.5 * LEN And dX < 0.5 * LEN + B Then
                                    ' With LEN = 10, B = 8 and Value_center = 0.5, dXlimit is 10.
                                    ' A node at dX = 5 gets 1 - 0.5 * 5 / 8 = 0.6875.
                                    ArchValues(i) = Math.Min(Math.Max(1 - MinusVAL_Center * (dXlimit - dX) / B, 0), 1)
                                End If
                            Next
                        End If
                    End If
                ' A and B are sized as in the center mode, but the factor starts at
                ' ArchPercentAtCorner / 100 at each corner.
                Case MOD_WallPerimeters.ArchingModeTYPE.LinearArchAlongWall_Corner
                    'Increases Linearly at Start Corner from User Defined % at Corner and elevation max of aByH

                    If WS.ConsiderArchOnStart Then
                        Elevel = SUR.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N1.X, N1.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        A = Math.Max(H * WS.ArchUser_aByH, 0)     'User inputs ratio
                    End If
                    If WS.ConsiderArchOnEnd Then
                        Elevel = SUR.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        ElevEx = SURexc.GetElevationAtXY(N2.X, N2.Y, MyN1)
                        H = Math.Abs(Elevel - ElevEx)
                        B = Math.Max(H * WS.ArchUser_aByH, 0)     'User inputs ratio
                    End If
                    Dim Value_Corner As Double = WS.ArchPercentAtCorner / 100
                    Dim MinusVal_Corner As Double = 1 - Value_Corner
                    ' Both zones fit, so each ramp runs from the corner value up to 1 at distance
                    ' A from the start or B from the end.
                    If A + B <= LEN Then
                        If WS.ConsiderArchOnStart And A > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                ' With A = 4 and a corner value of 0.3, a node at dX = 2 gets 0.3
                                ' + 0.7 * 0.5 = 0.65. A negative dX lowers the value, clamped at
                                ' 0.
                                If dX <= A Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Max(Value_Corner + MinusVal_Corner * (dX / A), 0)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And B > 0 Then
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                ' The end ramp mirrors the start ramp, measured back from LEN, so
                                ' dX = LEN gives the corner value.
                                If dX >= LEN - B Then
                                    'Distance from waler center line node (X,Y) to wall segment start
                                    ArchValues(i) = Math.Max(Value_Corner + MinusVal_Corner * (LEN - dX) / B, 0)
                                End If
                            Next
                        End If
                    Else
                        'Limit Length
                        If WS.ConsiderArchOnStart And A > 0 Then
                            ' As in the linear mode, the ramp is cut at mid-length and shifted so
                            ' it reaches 1 at its limit.
                            For i = istart To iEnd2
                                'Distance from waler center line node (X,Y) to wall segment start
                                Dim dXlimit As Double = Math.Min(LEN * 0.5, A)
                                Dim ALstartLIMIT As Double = Math.Max(LEN * 0.5, A)
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                If dX < dXlimit Then
                                    ' With LEN = 10, A = 8 and a corner value of 0.3, dXlimit is
                                    ' 5. A node at dX = 0 tests as 3 and gets 0.3 + 0.7 * 3 / 8 =
                                    ' 0.5625.
                                    dX += A - dXlimit
                                    ArchValues(i) = Math.Min(Math.Max(Value_Corner + MinusVal_Corner * dX / A, 0), 1)
                                End If
                            Next
                        End If
                        If WS.ConsiderArchOnEnd And B > 0 Then
                            ' Nodes beyond ALendLIMIT are reduced. The ratio is clamped at 0
                            ' before scaling, so the lowest possible value is the corner value
                            ' itself.
                            Dim ALendLIMIT As Double = Math.Max(LEN * 0.5, LEN - B)
                            Dim dXlimit As Double = Math.Min(LEN * 0.5, LEN - B)
                            For i = istart To iEnd2
                                Dim dX As Double = DX0 + MyWaler.l(i) - Loffset
                                'Distance from waler center line node (X,Y) to wall segment start
                                If dX > ALendLIMIT Then
                                    ArchValues(i) = Math.Min(Value_Corner + MinusVal_Corner * Math.Max(((ALendLIMIT + B - dX) / B), 0), 1)
                                End If
                            Next
                        End If
                    End If
            End Select
            ' The array is returned even when no mode applied, in which case it holds 1 inside the
            ' index window and 0 outside it.
            Return ArchValues
        End Function
        ''' <summary>
        ''' Returns the length from ReturnLength multiplied by the weight per length of the selected
        ''' section.
        ''' </summary>
        Public Function TotalWeight(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter),
                                    ByRef WLS As List(Of WaleSection), ByRef Timber() As StructuralMaterial, ByRef HydraulicWalers As List(Of HydraulicWale),
                                    ByRef TimberWalerSections As List(Of MOD_TimberSections.TimberSection), ByRef MyI As ProjectInformation, ByRef WLSG As List(Of WaleSegment)) As Double
            Dim VOL As Double
            Dim LEN As Double
            ' The True flag is passed through to ReturnLength unchanged.
            LEN = ReturnLength(NN, NV, WP, WLSG, True)
            Dim WalerWeightPerLength As Double
            ' If WalerSectionType is not 0, 1 or 2, the weight per length stays 0 and the method
            ' returns 0.
            Select Case WalerSectionType
                Case 1
                    WalerWeightPerLength = HydraulicWalers(WL_Index).MainSection.W
                Case 0
                    ' Type 0 sections take the beam weight, multiplied by nBeams when
                    ' UseMultipleBeams is set. Other types take the SL weight.
                    If WLS(WL_Index).Type = 0 Then
                        WalerWeightPerLength = WLS(WL_Index).BM.W
                        If WLS(WL_Index).UseMultipleBeams Then
                            WalerWeightPerLength = WalerWeightPerLength * WLS(WL_Index).nBeams
                        End If
                    Else
                        WalerWeightPerLength = WLS(WL_Index).SL.W
                    End If
                Case 2
                    WalerWeightPerLength = TimberWalerSections(WL_Index).GetWeight(Timber, MyI)
            End Select

            VOL = WalerWeightPerLength * LEN
            Return VOL
        End Function
        ''' <summary>
        ''' Only Z changes; nodes and arch data are untouched.
        ''' </summary>
        Public Sub MoveElevation(ByRef NewElev As Double)
            Me.Z = NewElev
        End Sub
        ''' <summary>
        ''' Only segments whose Z VAL_IsWithinTolerance accepts against the project's lowest level,
        ''' using 0.5, are moved to NewElev. All other segments keep their elevation.
        ''' </summary>
        Public Shared Sub MoveElevation(ByRef STR As List(Of WaleSegment), ByRef NewElev As Double, ByRef MyN As Integer, ByRef MyCurrentLevel As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'Moves component structure
            Dim CurrentLevel_lowest As Double = MOD_3D_Project.Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)
            Dim index As Integer
            ' Each segment has its own Try block, so an exception on one segment skips only that
            ' segment and the loop continues.
            For i = 0 To STR.Count - 1
                Try
                    index = Math.Min(MyN, STR(i).IsActive.GetUpperBound(0))
                    If VAL_IsWithinTolerance(STR(i).Z, CurrentLevel_lowest, 0.5) Then
                        STR(i).MoveElevation(NewElev)
                    End If
                Catch ex As Exception

                End Try

            Next
        End Sub
        ''' <summary>
        ''' Tries every section in MySTRS by making it current and running the capacity checks.
        ''' Among the sections whose larger stress ratio is at most ratMaxToLimit, it picks the one
        ''' with the least weight per length. Returns the chosen index, or -1 with WL_Index restored
        ''' when none passes.
        ''' </summary>
        Public Function OptimizeFromAvailableSectionList(ByRef MySTRS As List(Of WaleSection), ByRef MyIndex As Integer, ByRef DS() As DesignSection, ByRef OptAutoSelect As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ratMaxToLimit As Double = 1.0) As Integer
            Dim StressLimit As Double = 1
            Dim NWALERSECTIONS As Integer = MySTRS.Count - 1
            Dim StressCheckMax(NWALERSECTIONS) As Double
            Dim MyVal(NWALERSECTIONS) As Double
            Dim minVAL As Double = 1.0E+30
            Dim BestSecOverall(NWALERSECTIONS) As Boolean
            Dim BestSec As Integer = -1
            Dim j As Integer, i As Integer
            ' The current section is saved so it can be put back if no candidate passes.
            Dim OldWaleSection As Integer = WL_Index
            Dim DS_Index As Integer = P3.WallPerimeters(WP_Index).DS_Index
            ' The perimeter's design-section index is clamped into DS, so an out-of-range value
            ' falls back to the first or last entry.
            DS_Index = Math.Max(Math.Min(DS_Index, DS.GetUpperBound(0)), 0)
            For j = 0 To NWALERSECTIONS
                ' The weight per length is the ranking key. For example, a beam weight of 50 with
                ' nBeams = 2 ranks as 100.
                MyVal(j) = MySTRS(j).BM.W
                If MySTRS(j).UseMultipleBeams Then
                    MyVal(j) *= MySTRS(j).nBeams
                End If
                WL_Index = j
                ' The stored maxima are cleared before each check so a value left by the previous
                ' candidate is not read as this candidate's ratio.
                Me.MyWaler.StressCheckMax = 0
                Me.MyWaler.StressCheckMaxV = 0
                ResetWalerBeamStressChecks(MyWaler.RES, MyWaler.l.GetUpperBound(0))

                PerformCapacityChecks(MyIndex, DS(DS_Index), P3, True, Nothing)
                ' The candidate is judged by the larger of its two stored ratios.
                StressCheckMax(j) = Math.Max(Me.MyWaler.StressCheckMax, Me.MyWaler.StressCheckMaxV)
                If StressCheckMax(j) <= ratMaxToLimit Then
                    BestSecOverall(j) = True
                    If MyVal(j) < minVAL Then
                        BestSec = j
                        minVAL = MyVal(j)
                    End If
                End If
            Next
            ' In automatic mode the lightest passing section found in the loop is kept.
            If OptAutoSelect Then
            Else
                Dim minReportedVal As Double = 1E+10
                Dim BestSectionIndex As Integer = -1
                Dim Index_New_Section1() As Integer
                Dim MyVal_New_Section1() As Double
                Dim MyStr_New_Section1() As String
                For i = 0 To NWALERSECTIONS
                    ' The manual list uses a fixed limit of 1 rather than ratMaxToLimit, and
                    ' leaves out sections whose ratio is exactly 0.
                    If StressCheckMax(i) <= 1 And StressCheckMax(i) > 0 Then
                        BestSectionIndex = BestSectionIndex + 1
                        ReDim Preserve Index_New_Section1(BestSectionIndex), MyVal_New_Section1(BestSectionIndex), MyStr_New_Section1(BestSectionIndex)
                        Index_New_Section1(BestSectionIndex) = i
                        MyVal_New_Section1(BestSectionIndex) = MyVal(i)
                        MyStr_New_Section1(BestSectionIndex) = MySTRS(i).Name & ", Stress check= " & Math.Round(StressCheckMax(i), 3)
                    End If
                Next
                ' When no section qualifies for the manual list, BestSec keeps the result of the
                ' automatic loop.
                If BestSectionIndex >= 0 Then

                    'Available good waler sections
                    'Sort based on minimum Property value fullfilling the load demand.
                    j = 10
                    Dim unitsString() As String
                    ' The three arrays are passed together, so the index, value and label at each
                    ' position stay paired after sorting.
                    MOD_SteelBeams.SortListRedesignList(MyVal_New_Section1, Index_New_Section1, MyStr_New_Section1, j, P3.GeneralInfo, unitsString, True)
                    Dim optionslist As String = "Select section from existing walers for 3D waler: " & Me.Name
                    Dim newValForm As New FRM_OptimizeSlabsSelect(Index_New_Section1, MyVal_New_Section1, unitsString, MyIndex, optionslist)
                    ' The form's MyVAL is used as a position in the sorted index array to map the
                    ' user's choice back to an index into MySTRS.
                    BestSec = Index_New_Section1(newValForm.MyVAL)
                End If
            End If
            If BestSec >= 0 Then
                WL_Index = BestSec
                Me.MyWaler.StressCheckMax = 0
                Me.MyWaler.StressCheckMaxV = 0
                ResetWalerBeamStressChecks(MyWaler.RES, MyWaler.l.GetUpperBound(0))
                ' The checks are run again so the stored results belong to the chosen section and
                ' not to the last candidate tried.
                PerformCapacityChecks(MyIndex, DS(DS_Index), P3, True, Nothing)
            Else
                WL_Index = OldWaleSection
            End If
            Return BestSec
        End Function
        ''' <summary>
        ''' Returns the first segment whose Tag equals ValTag, or Nothing when there is no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of WaleSegment), ByRef ValTag As String) As WaleSegment
            For Each s In ST3
                If s.Tag = ValTag Then
                    Return s
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the list position of the first segment with a matching Tag, or -1 when there is
        ''' none.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef ST3 As List(Of WaleSegment), ByRef ValTag As String) As Integer
            Dim result As Integer = -1
            For Each s In ST3
                ' result is incremented before the test, so the first element reports 0.
                result += 1
                If s.Tag = ValTag Then
                    Return result
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns the first index at or after iWSTART1 that matches, or -1. A negative
        ''' WallPerIndex matches any perimeter, and WallSegIndex is checked only when a perimeter is
        ''' given.
        ''' </summary>
        Public Shared Function ReturnIndexFromMatchingCriteria(ByRef ST3 As List(Of WaleSegment), ByRef WallPerIndex As Integer, ByRef WallSegIndex As Integer, ByRef iWSTART1 As Integer, Optional OptUseElevation As Boolean = False, Optional ByRef ElevToMatch As Double = 0) As Integer
            If ST3 Is Nothing Then Return -1
            If ST3.Count = 0 Then Return -1
            ' A negative start is treated as 0, and a start past the end returns -1 before the
            ' loop.
            Dim istart As Integer = Math.Max(iWSTART1, 0)
            If istart > ST3.Count - 1 Then Return -1
            For i = istart To ST3.Count - 1
                Dim MATCH As Boolean = True
                If MATCH Then
                    If Not WallPerIndex < 0 Then
                        If Not ST3(i).WP_Index = WallPerIndex Then
                            MATCH = False
                        Else
                            ' With WallPerIndex = -1 and WallSegIndex = 3, this test is never
                            ' reached, so the segment index is ignored.
                            If Not WallSegIndex < 0 Then
                                If ST3(i).WS_Index <> WallSegIndex Then MATCH = False
                            End If
                        End If
                    End If
                End If
                ' The elevation test uses exact equality without rounding, unlike the list helpers
                ' below.
                If OptUseElevation Then
                    If Not ST3(i).Z = ElevToMatch Then MATCH = False
                End If
                If MATCH Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns Nothing for a missing or empty list. A negative WallPerIndex returns an empty
        ''' list.
        ''' </summary>
        Public Shared Function ReturnListOnWallPerimeter(ByRef WallPerIndex As Integer, ByRef ST3 As List(Of WaleSegment)) As List(Of WaleSegment)
            If ST3 Is Nothing Then Return Nothing
            If ST3.Count = 0 Then Return Nothing
            Dim LS As New List(Of WaleSegment)
            For i = 0 To ST3.Count - 1
                Dim MATCH As Boolean = True
                If MATCH Then
                    If Not WallPerIndex < 0 Then
                        If ST3(i).WP_Index = WallPerIndex Then
                            LS.Add(ST3(i))
                        End If
                    End If
                End If
            Next
            Return LS
        End Function
        ''' <summary>
        ''' Same filter as the previous overload, plus an elevation match.
        ''' </summary>
        Public Shared Function ReturnListOnWallPerimeter(ByRef WallPerIndex As Integer, ByRef ST3 As List(Of WaleSegment), ByRef EL As Double) As List(Of WaleSegment)
            If ST3 Is Nothing Then Return Nothing
            If ST3.Count = 0 Then Return Nothing
            Dim LS As New List(Of WaleSegment)
            For i = 0 To ST3.Count - 1
                Dim MATCH As Boolean = True
                If MATCH Then
                    If Not WallPerIndex < 0 Then
                        If ST3(i).WP_Index = WallPerIndex Then
                            ' Both elevations are rounded to 3 decimals first, so 10.0004 and
                            ' 10.0001 both become 10.000 and match.
                            If Math.Round(EL, 3) = Math.Round(ST3(i).Z, 3) Then
                                LS.Add(ST3(i))
                            End If
                        End If
                    End If
                End If
            Next
            Return LS
        End Function
        ''' <summary>
        ''' Works like the elevation overload above but returns list positions instead of segments.
        ''' </summary>
        Public Shared Function ReturnIndexListOnWallPerimeter(ByRef WallPerIndex As Integer, ByRef ST3 As List(Of WaleSegment), ByRef EL As Double) As List(Of Integer)
            If ST3 Is Nothing Then Return Nothing
            If ST3.Count = 0 Then Return Nothing
            Dim LS As New List(Of Integer)
            For i = 0 To ST3.Count - 1
                Dim MATCH As Boolean = True
                If MATCH Then
                    If Not WallPerIndex < 0 Then
                        If ST3(i).WP_Index = WallPerIndex Then
                            If Math.Round(EL, 3) = Math.Round(ST3(i).Z, 3) Then
                                LS.Add(i)
                            End If
                        End If
                    End If
                End If
            Next
            Return LS
        End Function
        ''' <summary>
        ''' When UserActive is off the segment is always active. Otherwise the flag at MyN is read,
        ''' and an MyN past the end reads the last entry.
        ''' </summary>
        Public Function ReturnIsActive(ByRef MyN As Integer) As Boolean
            If UserActive Then
                If IsActive(Math.Min(MyN, IsActive.GetUpperBound(0))) Then
                    Return True
                Else
                    Return False
                End If
            Else
                ReturnIsActive = True
            End If
        End Function
        ''' <summary>
        ''' Fills the ByRef outputs with section properties for the current WL_Index and
        ''' WalerSectionType, then converts units. For any other WalerSectionType the outputs keep
        ''' the caller's values before the conversions at the end are applied to them.
        ''' </summary>
        Public Sub SetFEMProperties(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef A As Double, ByRef Ixx As Double, ByRef Iyy As Double, ByRef E As Double, ByRef G As Double, ByRef J As Double, ByRef W As Double, ByRef THETAmemberDEG As Double, ByRef v As Double)
            ' The member angle is always set to 90 degrees, whatever the section.
            THETAmemberDEG = 90
            Dim i As Integer
            Select Case WalerSectionType
                Case 0
                    Select Case P3.WaleSections(WL_Index).Type
                        Case 0
                            A = P3.WaleSections(WL_Index).BM.A
                            E = P3.Steel(P3.WaleSections(WL_Index).SteelMatIndex).E
                            ' W is taken from the unconverted area times unit weight and already
                            ' includes ConvDX squared, so it is not converted again at the end.
                            W = A * P3.Steel(P3.WaleSections(WL_Index).SteelMatIndex).g * P3.GeneralInfo.ConvDX ^ 2
                            Ixx = P3.WaleSections(WL_Index).BM.Ixx
                            Iyy = P3.WaleSections(WL_Index).BM.Iyy
                            J = P3.WaleSections(WL_Index).BM.J
                            v = P3.Steel(P3.WaleSections(WL_Index).SteelMatIndex).v
                            If v <= 0 Then v = 0.15
                            ' Each property scales with the beam count. For example, nBeams = 2
                            ' doubles A, Ixx, Iyy, J and W.
                            If P3.WaleSections(WL_Index).UseMultipleBeams Then
                                i = P3.WaleSections(WL_Index).nBeams
                                A = A * i
                                Ixx = Ixx * i
                                Iyy = Iyy * i
                                J = J * i
                                W = W * i
                            End If
                        Case 1
                            A = P3.WaleSections(WL_Index).SL.A
                            E = P3.Concrete(P3.WaleSections(WL_Index).ConcMatIndex).E
                            W = A * P3.Concrete(P3.WaleSections(WL_Index).ConcMatIndex).g * P3.GeneralInfo.ConvDX ^ 2
                            ' The arguments are swapped for the second call so that each axis gets
                            ' its own rectangle inertia.
                            Ixx = MOD_SteelBeams.RectIxx(P3.WaleSections(WL_Index).SL.Bf, P3.WaleSections(WL_Index).SL.H)
                            Iyy = MOD_SteelBeams.RectIxx(P3.WaleSections(WL_Index).SL.H, P3.WaleSections(WL_Index).SL.Bf)
                            ' J is taken as the root of the sum of squared inertias. The timber
                            ' and case-3 branches use the same formula.
                            J = Math.Sqrt(Ixx ^ 2 + Iyy ^ 2)
                            ' Poisson's ratio is read from the concrete and replaced by 0.15 only
                            ' if it is 0 or less.
                            v = P3.Concrete(P3.WaleSections(WL_Index).ConcMatIndex).v
                            If v <= 0 Then v = 0.15
                    End Select

                Case 1
                    A = P3.HydraulicWalers(WL_Index).MainSection.A
                    ' Hydraulic walers take unit weight and Poisson's ratio from the first steel
                    ' material.
                    W = A * P3.Steel(0).g * P3.GeneralInfo.ConvDX ^ 2
                    E = P3.HydraulicWalers(WL_Index).MainSection.E
                    Ixx = P3.HydraulicWalers(WL_Index).MainSection.Ixx
                    Iyy = P3.HydraulicWalers(WL_Index).MainSection.Iyy
                    J = P3.HydraulicWalers(WL_Index).MainSection.J
                    v = P3.Steel(0).v
                    If v <= 0 Then v = 0.15
                Case 2
                    A = P3.TimberWalerSections(WL_Index).A
                    E = P3.TimberWalerSections(WL_Index).ReturnE(P3.GeneralInfo, P3.Timber)
                    W = A * P3.Timber(P3.TimberWalerSections(WL_Index).TimbMatIndex).g * P3.GeneralInfo.ConvDX ^ 2
                    Ixx = P3.TimberWalerSections(WL_Index).ReturnIxx()
                    Iyy = P3.TimberWalerSections(WL_Index).ReturnIyy()
                    J = Math.Sqrt(Ixx ^ 2 + Iyy ^ 2)
                    v = P3.Timber(P3.TimberWalerSections(WL_Index).TimbMatIndex).v
                    ' Timber falls back to 0.25 instead of the 0.15 used for the other materials.
                    If v <= 0 Then v = 0.25
                Case 3
                    A = P3.WaleSections(WL_Index).SL.A
                    E = P3.Concrete(P3.WaleSections(WL_Index).SL.ConcMatIndex).E
                    v = P3.Concrete(P3.WaleSections(WL_Index).SL.ConcMatIndex).v
                    W = A * P3.Concrete(P3.WaleSections(WL_Index).ConcMatIndex).g * P3.GeneralInfo.ConvDX ^ 2
                    Ixx = P3.WaleSections(WL_Index).SL.Ixx
                    Iyy = P3.WaleSections(WL_Index).SL.Iyy
                    J = Math.Sqrt(Ixx ^ 2 + Iyy ^ 2)
                    If v <= 0 Then v = 0.15
            End Select
            ' Area is scaled by ConvDX squared, inertias by its fourth power, and E by ConvFY over
            ' ConvDX squared.
            A = A * (P3.GeneralInfo.ConvDX ^ 2)
            E = E * (P3.GeneralInfo.ConvFY / P3.GeneralInfo.ConvDX ^ 2)
            Ixx = Ixx * (P3.GeneralInfo.ConvDX ^ 4)
            Iyy = Iyy * (P3.GeneralInfo.ConvDX ^ 4)
            J = J * (P3.GeneralInfo.ConvDX ^ 4)
            ' The isotropic relation is used. For example, E = 200000 and v = 0.3 give G of about
            ' 76923.
            G = E / (2 * (1 + v))
        End Sub
        ''' <summary>
        ''' Records the segments whose N1() or N2() values equal this segment's own, as start and
        ''' end links. Links set by an earlier call are kept when no match is found.
        ''' </summary>
        Public Sub ReconnectToAttachedWalers(ByRef WL As List(Of WaleSegment), ByVal iStart As Integer)
            ' Segments tied to a bracing line are skipped, and bracing-line candidates are
            ' excluded below.
            If ConnectToBracingLine Then Exit Sub
            Dim C1 As Boolean, C2 As Boolean
            For i = iStart To WL.Count - 1
                ' A candidate must have a different Tag, and nothing is linked at all while this
                ' segment's Tag is empty.
                If Not WL(i).Tag = Me.Tag And Not Me.Tag = "" Then
                    If Not WL(i).ConnectToBracingLine Then
                        If WL(i).WP_Index = Me.WP_Index Then
                            If Math.Round(WL(i).Z, 3) = Math.Round(Me.Z, 3) Then
                                ' A match on either of the candidate's ends counts, so linked
                                ' segments may run in either direction.
                                If N1() = WL(i).N1() Then
                                    Me.StartWalerIndex = i
                                    Me.StartWalerTag = WL(i).Tag
                                    C1 = True
                                ElseIf N1() = WL(i).N2() Then
                                    Me.StartWalerIndex = i
                                    Me.StartWalerTag = WL(i).Tag
                                    C1 = True
                                End If
                                If N2() = WL(i).N1() Then
                                    Me.EndWalerIndex = i
                                    Me.EndWalerTag = WL(i).Tag
                                    C2 = True
                                ElseIf N2() = WL(i).N2() Then
                                    Me.EndWalerIndex = i
                                    Me.EndWalerTag = WL(i).Tag
                                    C2 = True
                                End If
                                ' The search stops once both ends are linked. Otherwise a later
                                ' match overwrites an earlier link.
                                If C1 And C2 Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
