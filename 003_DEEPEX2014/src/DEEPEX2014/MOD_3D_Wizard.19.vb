' Builds 3D project data for the wizard. It merges subway station candidates by plan position and
' track direction, creates staged water table surfaces, turns imported polylines into subway
' alignments, and converts 2D design-section surcharges into 3D uniform area surcharges behind
' wall perimeters. For water, GenerateWaterTablesProject fills P3.Water3D slot 0 with the outer
' table before it adds or updates the surface tied to an excavation perimeter. For surcharges,
' GenerateUniformAreaSuchargesToProject asks the user through message boxes. It then either builds
' one load per wall segment through GenerateUniformAreaLoadBehindWallSegment or builds one
' rectangle at the wall's minimum X. Every per-stage array is sized with an upper bound equal to
' the stage count, so it holds stages 0 through N inclusive.
Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D
 
        ''' <summary>
        ''' Either appends ST2 as a new candidate or merges its stations into an existing candidate
        ''' at the same plan location. A station is merged only when its in/out direction is neither
        ''' equal nor opposite to a direction already held there.
        ''' </summary>
        Public Shared Sub AddSubwayStationCandidates(ByRef L As List(Of StationPositionCandidate), ByRef ST2 As StationPositionCandidate)
            ' Later steps read ST2.ST(0), so a candidate without stations is dropped here.
            If ST2.ST.Count = 0 Then Exit Sub


            Dim MatchIndexes As New List(Of Integer)
            If L.Count = 0 Then
                L.Add(ST2)
                Exit Sub
            Else
                For I = 0 To L.Count - 1
                    If L(I).ST.Count > 0 Then
                        ' Only the first station's reference point is compared in plan, and
                        ' candidates with no stations can never match.
                        If NodesMatchPlan(L(I).ST(0).PointOfRef, ST2.ST(0).PointOfRef, True) Then
                            MatchIndexes.Add(I)
                        End If
                    End If
                Next
                If MatchIndexes.Count = 0 Then
                    L.Add(ST2)
                    Exit Sub
                End If
            End If
            'First find angle of ST2 and compare with station positions
            Dim AngleCheck As New List(Of Double)
            For J = 0 To ST2.ST.Count - 1
                ' Each direction runs from PT_OUT(J) to PT_IN(J) and is rounded to 2 decimals, so
                ' List.Contains can compare angles exactly.
                AngleCheck.Add(Math.Round(FindAnglefromX(ST2.PT_OUT(J), ST2.PT_IN(J)), 2))
            Next
            For Each M In MatchIndexes
                Dim ST1 = L(M)
                Dim AngleCheck2 As New List(Of Double)
                For J = 0 To ST1.ST.Count - 1
                    AngleCheck2.Add(Math.Round(FindAnglefromX(ST1.PT_OUT(J), ST1.PT_IN(J)), 2))
                Next
                For K = 0 To AngleCheck.Count - 1
                    ' A direction the matched candidate already holds is skipped.
                    If AngleCheck2.Contains(AngleCheck(K)) Then Continue For
                    ' Opposite directions count as the same track axis. For example, an angle of
                    ' 0.50 gives 3.64 and -2.64, and if the other candidate holds either one, the
                    ' station is not added.
                    Dim DeltaPos = Math.Round(AngleCheck(K) + Math.PI, 2)
                    Dim DeltaNeg = Math.Round(AngleCheck(K) - Math.PI, 2)
                    If AngleCheck2.Contains(DeltaPos) Or AngleCheck2.Contains(DeltaNeg) Then

                    Else
                        'This is a new station angle
                        ST1.ST.Add(ST2.ST(K).Clone)
                    End If
                Next
                ' Only the first matching candidate receives the new stations, even when several
                ' candidates share the location.
                Exit For
            Next


        End Sub

        ''' <summary>Defines the default water surface coordinates internally for Deep Ex 2014</summary>
        ''' <param name="NN">The list of shared project nodes</param>
        ''' <param name="PER">Perimeter that indicates the planar changes of the water table</param>
        ''' <param name="iPER">Index of the perimeter that indicates the planar changes of the water table</param>
        ''' <param name="DS">The list of design sections that consist of the design section model</param>
        ''' <param name="NV">Coordinates of surface at perimeters </param>
        ''' <returns>The surface defing the water table of the project</returns>
        ''' <remarks>getSide allows for column dewatering based on the reference point selected</remarks>
        Public Shared Function SetDefault_WaterSurfaceSurface(ByRef NV As List(Of NODE_VAR), ByRef DS As DesignSection, ByRef NN As List(Of NODE), ByRef PER As Perimeter3D, ByRef iPER As Integer, getSide As Integer) As Surface3D
            ' Builds a water surface tied to perimeter iPER. Its per-stage elevations are taken
            ' from the first staging entry of the design section.
            Dim Surf As New Surface3D
            Surf.Name = "Water"
            Surf.MyColor = Color.Blue
            Surf.UsePerimeter = True
            Surf.iPER = iPER
            ' Both arrays get GetNumberOfStages + 1 entries, one for each stage visited by the
            ' loop below.
            ReDim Surf.IsActive(DS.GetNumberOfStages)
            ReDim Surf.Zuser(DS.GetNumberOfStages)
            Surf.UserZ = True
            Surf.Type = eSurfaceType.Water

            For S = 0 To DS.GetNumberOfStages

                Surf.IsActive(S) = True
                ' getSide -1 reads the outer-side level Water.Z and getSide 1 reads Water.Zexc.
                ' Any other value leaves Zuser(S) at 0 while the stage is still marked active.
                If getSide = -1 Then
                    'Outer wall coordinates refers to outer side of the wall
                    Surf.Zuser(S) = DS.Staging(0).S(S).Water.Z
                ElseIf getSide = 1 Then
                    Surf.Zuser(S) = DS.Staging(0).S(S).Water.Zexc
                End If
            Next

            ' The fixed and variable node lists are cleared so the surface relies only on the
            ' perimeter and the user Z values. Any exception from these assignments is swallowed.
            Try
                Surf.NFIX = Nothing
            Catch ex As Exception

            End Try
            Try
                Surf.NVAR = Nothing
            Catch ex As Exception

            End Try
            Return Surf
        End Function
        Public Shared Sub GenerateWaterTablesProject(ByRef P3 As Project3D_Deep, ByRef iPer As Integer, Optional DS As DesignSection = Nothing)
            ' Stage count comes from the project maximum, not from the design section.
            Dim NumOfStages As Integer = P3.MaxNumberOfStages
            Dim MyWaterValue As Double
            ' The reference level is the stage 0 water elevation from the first staging entry of
            ' DS. When DS is not given, the first project design section is used.
            If DS Is Nothing Then
                MyWaterValue = P3.DesignSections(0).Staging(0).S(0).Water.Z
            Else
                MyWaterValue = DS.Staging(0).S(0).Water.Z
            End If
            ' A depth of 0 makes each later stage of the internal surface the lower of the base
            ' surface level and the outer level.
            Dim DewaterDepth As Double = 0
            ' The outer surface must be created first. If Water3D were empty and the perimeter
            ' surface went in first, it would sit at index 0 and then be overwritten as the outer
            ' table.
            GenerateWaterSurfaceOutSide(P3, MyWaterValue, NumOfStages)
            GenerateWaterSurfaceExcavationPerimeter(P3, MyWaterValue, NumOfStages, iPer, DewaterDepth)
        End Sub
        Public Shared Sub GenerateWaterSurfaceOutSide(ByRef P3 As Project3D_Deep, ByRef z As Double, ByRef nST As Integer)
            Dim surf As Surface3D
            ' Index 0 of Water3D is treated as the outer table. It is created only when the list
            ' is empty; otherwise the existing entry is reset.
            If P3.Water3D.Count = 0 Then
                surf = New Surface3D
                surf.Name = "Outer water table"
                P3.Water3D.Add(surf)
            Else
                surf = P3.Water3D(0)
            End If
            surf.Type = eSurfaceType.Water
            surf.Z = z
            surf.UserZ = True
            surf.AdjustDueToExcavations = True
            ' New Double(nST) {} gives nST + 1 entries, one for each stage 0..nST.
            surf.Zuser = New Double(nST) {}
            surf.IsActive = New Boolean(nST) {}
            ArraySetVal(surf.Zuser, z)
            ' -1 is Visual Basic's numeric True, so every stage is marked active.
            ArraySetVal(surf.IsActive, -1)
        End Sub
        Public Shared Sub GenerateWaterSurfaceExcavationPerimeter(ByRef P3 As Project3D_Deep, ByRef zOUTER As Double, ByRef nST As Integer, ByRef iPer As Integer, ByRef dewaterDepth As Double)
            Dim MaxBaseSurfaceIndex As Integer = P3.Perimeters3D.Count - 1
            Dim InitiateNewWaterSurfaceB As Boolean = False
            ' The internal water surface follows a ground surface bound to the same perimeter.
            ' Without that surface nothing is created or changed.
            Dim BaseSurfaceIndex As Integer = Surface3D.ReturnSurfaceIndexMatchingPerimeterIndex(P3.Surfaces3D, iPer)
            If BaseSurfaceIndex < 0 Then Exit Sub
            ' Looking up an existing water surface for the perimeter lets repeated calls update it
            ' instead of adding duplicates.
            Dim WaterSurfaceIndex As Integer = Surface3D.ReturnSurfaceIndexMatchingPerimeterIndex(P3.Water3D, iPer)
            If WaterSurfaceIndex < 0 Then 'This might not work if stages are indicated in name
                P3.Water3D.Add(New Surface3D With {.Name = "Internal water & " & iPer})
                WaterSurfaceIndex = P3.Water3D.Count - 1
            End If

            Dim surf As Surface3D = P3.Water3D(WaterSurfaceIndex)
            surf.Type = eSurfaceType.Water
            surf.Z = zOUTER
            surf.UserZ = True
            surf.AdjustDueToExcavations = False
            surf.UsePerimeter = True
            surf.iPER = iPer
            surf.Zuser = New Double(nST) {}
            surf.IsActive = New Boolean(nST) {}
            surf.Zuser(0) = zOUTER

            ArraySetVal(surf.IsActive, -1)
            ArraySetVal(surf.Zuser, zOUTER)
            ' With a single stage, only the outer level applies.
            If nST = 0 Then Exit Sub
            For i = 1 To nST
                ' j is clamped to the base surface's last stage index, so a base surface with
                ' fewer stages repeats its last level.
                Dim j As Integer = Math.Min(i, P3.Surfaces3D(BaseSurfaceIndex).Zuser.GetUpperBound(0))
                ' Example: base level 95, outer 98 and dewater depth 1 give 94. A base level of
                ' 100 gives 98 - 1 = 97. Stage 0 always keeps the outer level.
                surf.Zuser(i) = Math.Min(P3.Surfaces3D(BaseSurfaceIndex).Zuser(j), zOUTER) - dewaterDepth
            Next
        End Sub

        Public Shared Function ImportSubwayAlignments(ByRef alignmentList As List(Of CalnotoCad.sPolylineType)) As List(Of SubwayAlignment)
            Dim I As Integer = 0
            Dim SUB3D As New List(Of SubwayAlignment)
            For Each Sub2D In alignmentList
                I += 1
                Dim Sub3D0 As New SubwayAlignment
                Sub3D0.Name = "Alignment " & I
                Sub3D0.GenerateFromSpolyline(Sub2D)
                SUB3D.Add(Sub3D0)
            Next
            Return SUB3D
        End Function

        ''' <summary>When the design section modeled uses unform surcharges, generates the 3D surcharge that occupy areas behind the wall perimeter.</summary>
        ''' <param name="P3">The 3D project</param>
        ''' <param name="iWP">The index of the wall perimeter in subject</param>
        ''' <remarks></remarks>
        Public Shared Sub GenerateUniformAreaSuchargesToProject(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef IsCircularB As Boolean)
            Dim sHEADER As String
            ' Answering No keeps the existing surcharges, and any new ones are appended after
            ' them.
            If P3.UniformAreaSurcharges.Count > 0 Then
                sHEADER = "Would you like us to clear the existing list of uniform area 3D surcharges?"
                Select Case MsgBox(sHEADER, MsgBoxStyle.YesNo, MyProgName & ": Delete existing 3d area surcharges")
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Yes
                        P3.UniformAreaSurcharges.Clear()
                End Select
            End If

            sHEADER = "The used design section has surcharges. Would you like us to generate 3D uniform surcharges?"
            Select Case MsgBox(sHEADER, MsgBoxStyle.YesNo, MyProgName & ": Generate 3d area surcharges")
                Case MsgBoxResult.No
                Case MsgBoxResult.Yes
                    ' This stays True for non-circular excavations, so they always take the
                    ' per-segment path.
                    Dim IsUnbalanced As Boolean = True
                    ' For a circular excavation, Yes sends the flow to the single rectangle placed
                    ' at the wall's minimum X. No keeps the per-segment loads around the
                    ' perimeter.
                    If IsCircularB = True Then
                        sHEADER = "Because this is a circular excavation, would you like us to generate unbalanced loading (select no to genererate uniform surcharge all arround)?"
                        Select Case MsgBox(sHEADER, MsgBoxStyle.YesNo, MyProgName & ": Generate 3d area surcharges")
                            Case MsgBoxResult.No
                            Case MsgBoxResult.Yes
                                IsUnbalanced = False
                        End Select
                    End If

                    Dim CreatedAreaSurcharges As List(Of UniformAreaSurcharge)
                    If IsUnbalanced = True Then
                        ' Every per-segment load is flagged as global-only.
                        CreatedAreaSurcharges = GenerateUniformAreaLoadBehindWallPerimeterFrom2Dds(P3, iWP)
                        For Each L In CreatedAreaSurcharges
                            L.LoadIsGlobalOnly = True
                        Next
                    Else
                        CreatedAreaSurcharges = GenerateUniformAreaLoadAtMinWallCoordFrom2DS(P3, iWP)
                    End If



                    ' The minimum-X generator returns Nothing when the wall perimeter has no
                    ' perimeter index, so the result is checked before it is added.
                    If Not CreatedAreaSurcharges Is Nothing Then P3.UniformAreaSurcharges.AddRange(CreatedAreaSurcharges)
            End Select
        End Sub

        ''' <summary>When the design section modeled uses unform surcharges, generates the 3D surcharge that occupy areas behind the wall perimeter.</summary>
        ''' <param name="P3">The 3D project</param>
        ''' <param name="iWP">The index of the wall perimeter in subject</param>
        ''' <remarks></remarks>
        Public Shared Function GenerateUniformAreaLoadBehindWallPerimeterFrom2Dds(ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As List(Of UniformAreaSurcharge)
            ' iPERSurface receives the perimeter index, not the surface index, once any surface is
            ' bound to that perimeter. It stays -1 otherwise, and then no inside/outside test is
            ' made.
            Dim iPER As Integer = P3.WallPerimeters(iWP).PER_Index
            Dim iPERSurface As Integer = -1


            For i = 0 To P3.Surfaces3D.Count - 1
                If P3.Surfaces3D(i).UsePerimeter And P3.Surfaces3D(i).iPER = iPER Then
                    iPERSurface = iPER
                    Exit For
                End If
            Next
            Dim MyWallPer As WallPerimeter = P3.WallPerimeters(iWP)
            Dim UniformAreaSurchargeList As New List(Of UniformAreaSurcharge)
            For J = 0 To MyWallPer.SEGS.Count - 1
                ' Segments that do not resolve to both a design section and a wall are skipped.
                Dim iDS As Integer = MyWallPer.SEGS(J).GetDSindex(MyWallPer)
                Dim iWall As Integer = MyWallPer.SEGS(J).GetWallindex(MyWallPer)
                If iDS >= 0 And iWall >= 0 Then
                Else
                    Continue For
                End If
                Dim DS As DesignSection = P3.DesignSections(iDS)
                'Assume wall segment is parallel to the X-axis
                Surcharge_WallIndexes(DS.Surcharges, DS, False)
                For Each SG In DS.Surcharges
                    If SG.IsOnWall Then
                        Continue For
                    End If
                    ' Width is the 2D surcharge extent between x(0) and x(1).
                    Dim Width As Double = Math.Abs(SG.x(1) - SG.x(0))
                    Dim DistToWall, BackDist As Double
                    BackDist = 0
                    If SG.WallIndexList.Contains(iWall) Then
                        ' A surcharge ending left of the wall X is measured from its right end to
                        ' the wall. Otherwise it is measured from its start to the first
                        ' right-side surface point of stage 0. Example: wall X 10 and surcharge x
                        ' 2..6 give width 4 and distance 4.
                        If SG.x(1) < DS.Staging(iWall).MyWall.X Then
                            DistToWall = DS.Staging(iWall).MyWall.X - SG.x(1)
                        Else
                            DistToWall = SG.x(0) - DS.Staging(iWall).S(0).SurfaceR(0).X
                        End If

                        If iPERSurface >= 0 Then 'There might be different surcharge width between design sections, so the loop for the DS is needed for them
                            Dim PL1 = MyWallPer.SEGS(J).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                            Dim PL2 = MyWallPer.SEGS(J).GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
                            ' The normal is the segment direction plus 90 degrees.
                            Dim FromXangle As Double = Mod_Math.FindAnglefromX(PL1, PL2) + Math.PI / 2
                            Dim PL0 = FindMidPoint(PL1, PL2)
                            ' The test point sits 0.2 units from the segment midpoint along that
                            ' normal.
                            Dim PT1 = PL0.OffsetNode(0.2, FromXangle, 0)
                            'check if PT1 is at the design section
                            If Not P3.Perimeters3D(iPERSurface).PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, PT1.X, PT1.Y) Then
                                ' The segment gets a load only when the test point falls outside
                                ' the perimeter. The scalar q passed here is BackDist (0), so
                                ' stage magnitudes come from row 0 of SG.Qz; DistToWall becomes
                                ' the offset from the wall.
                                Dim G1 = GenerateUniformAreaLoadBehindWallSegment(P3, iWP, J, BackDist, Width, DistToWall, 0, True, SG.Qz, SG.IsActive, SG.Type, SG.z)
                                If Not G1 Is Nothing Then UniformAreaSurchargeList.Add(G1)
                            End If
                        Else
                            Dim G1 = GenerateUniformAreaLoadBehindWallSegment(P3, iWP, J, BackDist, Width, DistToWall, 0, True, SG.Qz, SG.IsActive, SG.Type, SG.z)
                            If Not G1 Is Nothing Then UniformAreaSurchargeList.Add(G1)
                        End If


                    End If
                Next
            Next
            Return UniformAreaSurchargeList


        End Function
        ''' <summary>
        ''' Uses the same outer-side test as the design-section version, but applies one given q,
        ''' width, offset and activation stage to every segment.
        ''' </summary>
        Public Shared Function GenerateUniformAreaLoadBehindWallPerimeter(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef q As Double, ByRef width As Double, distanceBack As Double, ByRef activationStage As Integer)
            Dim iPER As Integer = P3.WallPerimeters(iWP).PER_Index
            Dim iPERSurface As Integer = -1


            For i = 0 To P3.Surfaces3D.Count - 1
                If P3.Surfaces3D(i).UsePerimeter And P3.Surfaces3D(i).iPER = iPER Then
                    iPERSurface = iPER
                    Exit For
                End If
            Next
            Dim MyWallPer As WallPerimeter = P3.WallPerimeters(iWP)
            Dim UniformAreaSurchargeList As New List(Of UniformAreaSurcharge)
            For J = 0 To MyWallPer.SEGS.Count - 1
                If iPERSurface >= 0 Then
                    Dim PL1 = MyWallPer.SEGS(J).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                    Dim PL2 = MyWallPer.SEGS(J).GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
                    Dim FromXangle As Double = Mod_Math.FindAnglefromX(PL1, PL2) + Math.PI / 2
                    Dim PL0 = FindMidPoint(PL1, PL2)
                    Dim PT1 = PL0.OffsetNode(0.2, FromXangle, 0)
                    'check if PT1 is at the design section
                    If Not P3.Perimeters3D(iPERSurface).PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, PT1.X, PT1.Y) Then
                        Dim G1 As UniformAreaSurcharge = GenerateUniformAreaLoadBehindWallSegment(P3, iWP, J, q, width, distanceBack, activationStage)
                        If Not G1 Is Nothing Then UniformAreaSurchargeList.Add(G1)
                    End If
                Else
                    Dim G1 As UniformAreaSurcharge = GenerateUniformAreaLoadBehindWallSegment(P3, iWP, J, q, width, distanceBack, activationStage)
                    If Not G1 Is Nothing Then UniformAreaSurchargeList.Add(G1)
                End If
            Next
            Return UniformAreaSurchargeList


        End Function
        ''' <summary>Creates a uniform area load behind a segment of a wall perimeter.</summary>
        ''' <param name="P3">The 3D project</param>
        ''' <param name="iWP">The index of the wall perimeter in subject</param>
        ''' <param name="iSEG">The index of the wall segment in subject</param>
        ''' <param name="q">The magnitude of the surcharge</param>
        ''' <param name="width">The width of the surcharge</param>
        ''' <param name="distanceBack">The distance of the surcharge from the global X of the excavation perimeter, for which the planar size of the new surcharge will be obtained</param>
        ''' <remarks></remarks>
        Public Shared Function GenerateUniformAreaLoadBehindWallSegment(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef iSEG As Integer, ByRef q As Double, ByRef width As Double, distanceBack As Double, ByRef activationStage As Integer, Optional LimitTo90deg As Boolean = True, Optional qMULT(,) As Double = Nothing, Optional IsActiveB() As Boolean = Nothing, Optional MyLoadType As Integer = -1, Optional zUSER(,) As Double = Nothing) As UniformAreaSurcharge
            'Assume the surcharge occupies the behind areas of a segment
            Dim MyWallper As WallPerimeter = P3.WallPerimeters(iWP)
            ' Neighbouring segments with the same Tag at each end are collected. Their far
            ' vertices extend the path so the offset corners follow the joints with neighbouring
            ' walls.
            Dim MyWallSeg As WallSegment = MyWallper.SEGS(iSEG)
            Dim L1 As List(Of WallSegment) = MyWallper.ReturnWallSegmentsConnectedToStart(MyWallSeg, MyWallSeg.Tag)
            Dim L2 As List(Of WallSegment) = MyWallper.ReturnWallSegmentsConnectedToEnd(MyWallSeg, MyWallSeg.Tag)

            Dim WallPNODES As New List(Of Node3D)
            ' These two indexes locate this segment's start and end in WallPNODES. They are 0 and
            ' 1 without a start neighbour, and 1 and 2 with one.
            Dim Start4index As Integer = 0
            Dim Node4Index As Integer = 1
            If L1.Count > 0 Then
                WallPNODES.Add(L1(0).GetStartVertexNode3D(P3.NODES, P3.NODES_VAR))
                Start4index = 1
                Node4Index = 2
            End If
            WallPNODES.Add(MyWallSeg.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR))
            WallPNODES.Add(MyWallSeg.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR))
            If L2.Count > 0 Then
                WallPNODES.Add(L2(0).GetEndVertexNode3D(P3.NODES, P3.NODES_VAR))
            End If

            ' Two parallel offsets of the path, at distanceBack and at distanceBack + width, form
            ' the near and far edges of the load.
            Dim RefPoly As List(Of Node3D) = Offset_NodePathXYplane(WallPNODES, distanceBack, True)
            Dim offPoly As List(Of Node3D) = Offset_NodePathXYplane(WallPNODES, distanceBack + width, True)
            ' Corners are ordered near start, far start, far end, near end.
            Dim OutPoly As New List(Of Node3D)
            OutPoly.Add(RefPoly(Start4index).Clone)
            OutPoly.Add(offPoly(Start4index).Clone)
            OutPoly.Add(offPoly(Node4Index).Clone)
            OutPoly.Add(RefPoly(Node4Index).Clone)
            ' Perpendicular rays from the near corners, 1.1 times the load width beyond the offset
            ' so they reach the far edge, cut the corners back wherever the edges cross them. This
            ' squares the load's ends to the segment.
            If LimitTo90deg Then
                Dim MyAngle As Double = FindAnglefromX(RefPoly(Start4index), RefPoly(Node4Index))
                MyAngle += Math.PI / 2
                Dim Ra As Node3D = RefPoly(Start4index).OffsetNode(distanceBack + 1.1 * width, MyAngle, 0)
                Dim Rb As Node3D = RefPoly(Node4Index).OffsetNode(distanceBack + 1.1 * width, MyAngle, 0)
                Dim IntPT1 As New Node3D
                ' IntPT1 is reused for all four tests, so each hit is cloned before the next test
                ' overwrites it.
                If LineSegmentsIntesect(OutPoly(1), OutPoly(2), RefPoly(Start4index), Ra, IntPT1) Then OutPoly(1) = IntPT1.Clone
                If LineSegmentsIntesect(OutPoly(1), OutPoly(2), RefPoly(Node4Index), Rb, IntPT1) Then OutPoly(2) = IntPT1.Clone
                If LineSegmentsIntesect(OutPoly(0), OutPoly(3), RefPoly(Start4index), Ra, IntPT1) Then OutPoly(0) = IntPT1.Clone
                If LineSegmentsIntesect(OutPoly(0), OutPoly(3), RefPoly(Node4Index), Rb, IntPT1) Then OutPoly(3) = IntPT1.Clone
            End If
            ' The corners are stored clockwise.
            If Not Path_IsClockWise(OutPoly) Then OutPoly.Reverse()

            Dim TempSurch As New UniformAreaSurcharge With {.Name = "Load behind " & MyWallper.Name & " seg " & iSEG}

            Dim MaxST As Integer = P3.MaxNumberOfStages
            Dim MaxIndex As Integer = OutPoly.Count - 1
            ' X and Y get one entry per corner, normally four.
            ReDim TempSurch.X(MaxIndex)
            ReDim TempSurch.Y(MaxIndex)
            For I = 0 To MaxIndex
                TempSurch.X(I) = OutPoly(I).X
                TempSurch.Y(I) = OutPoly(I).Y
            Next

            ' Stage arrays get MaxST + 1 entries.
            ReDim TempSurch.IsActive(MaxST)
            ReDim TempSurch.qZ(MaxST)
            ReDim TempSurch.Z(MaxST)
            If P3.Surfaces3D.Count > 0 Then
                ' The ground elevation at the first corner, from the first surface, is used for
                ' every stage. If the project has no surfaces, Z stays 0.
                Dim MyElev As Double = P3.Surfaces3D(0).GetElevationAtXY(OutPoly(0).X, OutPoly(0).Y, 0)
                ArraySetVal(TempSurch.Z, MyElev)
            End If
            ArraySetVal(TempSurch.qZ, q)
            ' Stages from the activation stage onward are active, and a negative stage is treated
            ' as 0. Earlier stages stay False.
            Dim ActIndex As Integer = Math.Max(activationStage, 0)
            For I = ActIndex To MaxST
                TempSurch.IsActive(I) = True
            Next

            ' qMULT replaces q only when it has at least two rows, and only row 0 is read. Stages
            ' past its last column reuse that column. Example: columns 0..2 with MaxST 4 means
            ' stages 3 and 4 take column 2.
            If Not qMULT Is Nothing Then
                If qMULT.GetUpperBound(0) > 0 Then
                    Dim qMultIndex As Integer = qMULT.GetUpperBound(1)
                    For I = 0 To MaxST
                        TempSurch.qZ(I) = qMULT(0, Math.Min(qMultIndex, I))
                    Next
                End If
            End If


            ' A flag array with a single entry is ignored. Longer arrays replace the activation
            ' range, and stages beyond the array's end reuse its last flag.
            If Not IsActiveB Is Nothing Then
                If IsActiveB.GetUpperBound(0) > 0 Then
                    Dim vecIndex As Integer = IsActiveB.GetUpperBound(0)
                    For I = 0 To MaxST
                        TempSurch.IsActive(I) = IsActiveB(Math.Min(vecIndex, I))
                    Next
                End If
            End If

            ' zUSER needs two rows. Each stage takes the lower of the two. Example: 100 and 99.5
            ' give 99.5. The ReDim discards the ground elevation set earlier.
            If Not zUSER Is Nothing Then
                If zUSER.GetUpperBound(0) > 0 Then
                    ReDim TempSurch.Z(MaxST)
                    Dim vecIndex As Integer = zUSER.GetUpperBound(1)
                    For I = 0 To MaxST
                        TempSurch.Z(I) = Math.Min(zUSER(0, Math.Min(vecIndex, I)), zUSER(1, Math.Min(vecIndex, I)))
                    Next
                End If
            End If


            ' Load type defaults to 1 unless a non-negative type is supplied.
            TempSurch.LOADTYPE = 1
            If MyLoadType >= 0 Then
                TempSurch.LOADTYPE = MyLoadType
            End If
            TempSurch.LoadIsGlobalOnly = True
            Return TempSurch
        End Function

        ''' <summary>Takes a wall perimeter of a project, finds the largest perimeter at the same elevation and creates a uniform load to the left of the wall perimeter.</summary>
        ''' <param name="P3">The 3D project</param>
        ''' <param name="iWP">The index of the wall perimeter in subject</param>
        ''' <remarks></remarks>
        Public Shared Function GenerateUniformAreaLoadAtMinWallCoordFrom2DS(ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As List(Of UniformAreaSurcharge)
            'Take a wall perimeter of a project, find the largest perimeter at the same elevation and create a uniform load to the left of the wall perimeter
            Dim MainNODE As NODE
            Dim MyWP As WallPerimeter = P3.WallPerimeters(iWP)
            ' The wall's center node fixes the rectangle's Y position, and its minimum X fixes the
            ' edge the load is placed from.
            MainNODE = MyWP.ReturnCenterNode(P3)
            Dim XLIM As Double = P3.WallPerimeters(iWP).FindMinX(P3)
            Dim iPER As Integer = MyWP.PER_Index
            ' Returns Nothing, not an empty list, when the wall has no perimeter.
            If iPER < 0 Then Return Nothing

            ' Only the first segment's design section and wall are used for the whole perimeter.
            Dim iDS As Integer = MyWP.SEGS(0).GetDSindex(MyWP)
            Dim iWall As Integer = MyWP.SEGS(0).GetWallindex(MyWP)
            Dim UniformAreaSurchargeList As New List(Of UniformAreaSurcharge)

            Dim L1, L2 As Double
            L1 = 15
            ' L1 is half the rectangle length along Y, giving 30 units by default or 10 when
            ' UnitSystem is above 1.
            If P3.GeneralInfo.UnitSystem > 1 Then L1 = 5 'feet
            If iDS >= 0 And iWall >= 0 Then
            Else
                Return UniformAreaSurchargeList
            End If
            Dim DS As DesignSection = P3.DesignSections(iDS)
            'Assume wall segment is parallel to the X-axis
            Surcharge_WallIndexes(DS.Surcharges, DS, False)
            For Each SG In DS.Surcharges
                If SG.IsOnWall Then
                    Continue For
                End If

                Dim Width As Double = Math.Abs(SG.x(1) - SG.x(0))
                Dim DistToWall, BackDist As Double
                BackDist = 0
                If SG.WallIndexList.Contains(iWall) Then
                    If SG.x(1) < DS.Staging(iWall).MyWall.X Then
                        DistToWall = DS.Staging(iWall).MyWall.X - SG.x(1)
                    Else
                        DistToWall = SG.x(0) - DS.Staging(iWall).S(0).SurfaceR(0).X
                    End If


                    If iPER >= 0 Then
                        Dim PT1, PT2 As Node3D
                        ' A test line parallel to Y is placed DistToWall left of the minimum X.
                        ' Its midpoint, moved 0.2 units along the line's normal, must fall outside
                        ' the perimeter before a load is made.
                        PT1 = New Node3D With {.X = XLIM - DistToWall, .Y = MainNODE.Y - L1}
                        PT2 = New Node3D With {.X = XLIM - DistToWall, .Y = MainNODE.Y + L1}
                        Dim FromXangle As Double = Mod_Math.FindAnglefromX(PT1, PT2) + Math.PI / 2
                        Dim PT1mid As Node3D = FindMidPoint(PT1, PT2)
                        Dim PT1a As Node3D = PT1mid.OffsetNode(0.2, FromXangle, 0)
                        'check if PT1 is at the design section
                        If Not P3.Perimeters3D(iPER).PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, PT1a.X, PT1a.Y) Then
                            ' Example: minimum X 20, DistToWall 4, center Y 50 in metric give a
                            ' corner at X 16, Y 35, with the surcharge width and a length of 30.
                            ' Magnitudes, activity, type and elevations come from the 2D
                            ' surcharge.
                            Dim G1 = GenerateUniformAreaLoadRectangular(P3,
                                                                        Math.Round(XLIM, 3) - DistToWall,
                                                                        Math.Round(MainNODE.Y, 3) - L1, BackDist, Width, 2 * L1, 0, SG.Qz, SG.IsActive, SG.Type, SG.z)

                            If Not G1 Is Nothing Then UniformAreaSurchargeList.Add(G1)
                        End If
                    Else
                        Dim G1 = GenerateUniformAreaLoadRectangular(P3,
                                                                 Math.Round(XLIM, 3) - DistToWall,
                                                                 Math.Round(MainNODE.Y, 3) - L1, BackDist, Width, 2 * L1, 0, SG.Qz, SG.IsActive, SG.Type, SG.z)
                        If Not G1 Is Nothing Then
                            G1.LoadIsGlobalOnly = True
                            UniformAreaSurchargeList.Add(G1)
                        End If
                    End If


                End If
            Next
            Return UniformAreaSurchargeList


        End Function


    End Class
End Module
End Namespace
