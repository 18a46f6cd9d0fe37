' Builds plan geometry for steel connections where struts and wale segments meet: weld paths at a
' strut tip, base-plate weld paths for bearing plates, and stiffener plates and welds where two
' wale segments join. SetWalerToWalerConnections walks every wale segment and pairs it with the
' neighbour at its start or end when the connection types qualify. For each pair it finds or
' creates the matching SteelConnectionInstance in the shared list and passes the pair to
' SetWalerToWalerConnection. That method derives a skew angle and a reference node from both
' wales' plan end nodes, builds two web rectangles in local coordinates, rotates and moves them
' into plan, and fills four stiffeners before handing weld setup on. The base-plate routine
' follows the same order: it draws paths around a local origin first, then rotates them by a plan
' angle and translates them to a reference node.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelConnectionData
Imports DEEPEX2014.MOD_SteelConnectionInstance.Struts3D_AddOn
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_WallPerimeters

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance
    Partial Public Class SteelConnectionGenerator

#Region "NEW WAY TO SET WALS"

        ''' <summary>
        ''' Resolves the wale's plan angle and the strut tip at the chosen end, converts the
        ''' connection's horizontal angle to radians, and passes them to SetWeldDrawingPathsPlan,
        ''' which builds the actual weld paths.
        ''' </summary>
        Public Shared Sub SetWeldDrawingPathsPlanFull(ByRef v As SteelConnectionInstance,
                                                      ByRef S3 As Strut3DD,
                                                      ByRef W As MOD_Wales3D.WaleSegment,
                                                      ByVal IsStart As Boolean,
                                                      ByRef MyI As ProjectInformation,
                                                      ByRef NN As List(Of NODE),
                                                      ByRef NV As List(Of NODE_VAR),
                                                      ByRef WP As List(Of WallPerimeter),
                                                      ByRef WLS As List(Of MOD_Wales3D.WaleSegment),
                                                      ByRef NODEPL As NODE,
                                                      ByRef P3 As Project3D_Deep)
            Dim WAverage As List(Of NODE) = New List(Of NODE)
            ' Node 0 to node 1 of this list defines the wale direction used for ANGWALE, so the
            ' order of the returned nodes sets the sign of the angle.
            WAverage = W.GetStartEndNodes(NN, NV, WP, WLS, True)
            Dim YDIST As Double = S3.DistanceFromStartWaleNode(W, IsStart, NN, NV, WP, WLS, True)
            Dim angH As Double = Math.PI / 2.0
            'Determine if struct is perpendicular or parallel to the wall at this end
            Dim ANGWALE As Double = FindAnglefromX(WAverage(0), WAverage(1))
            angH = ANGWALE + Math.PI / 2.0
            'Move Strut Tip Nodes
            Dim Struts As List(Of NODE) = New List(Of NODE)
            ' The IsStart test below picks index 0 of this list for the strut's start tip and
            ' index 1 for its end tip.
            Struts = S3.GetStartEndNodes(0, NN, Project3D.GeneralInfo, WLS, False, P3, False, False)
            ' AngHOR is kept in degrees on the connection; for example 90 becomes π/2 here.
            Dim rot As Double = v.AngHOR * Math.PI / 180
            If IsStart = True Then
                SetWeldDrawingPathsPlan(v, S3, rot, IsStart, MyI, ANGWALE, Struts(0), W, NODEPL, P3)
            Else
                SetWeldDrawingPathsPlan(v, S3, rot, IsStart, MyI, ANGWALE, Struts(1), W, NODEPL, P3)
            End If

        End Sub
        ''' <summary>
        ''' Sets Base Plate Welds at the start or end of a wale as specified by the parameters
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SetBasePlateWeldsAndPaths(ByRef v As SteelConnectionInstance,
                                                    ByRef S3 As Strut3DD,
                                                    ByRef W As MOD_Wales3D.WaleSegment,
                                                    ByRef WLS As List(Of MOD_Wales.WaleSection),
                                                    ByVal IsAtStart As Boolean,
                                                    ByRef THETAw As Double,
                                                    ByRef MyI As ProjectInformation,
                                                    ByRef NREF As NODE,
                                                    ByRef BearingPlates As List(Of MOD_SlopeStabl.BearingPlate))
            'Find bearing plate at start or end
            Dim BP As MOD_SlopeStabl.BearingPlate = Nothing
            ' Each strut end carries its own plate tag, so the start and the end can resolve to
            ' different plates.
            If IsAtStart = True Then
                BP = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(BearingPlates, S3.AttachedStartPlateTag)
            Else
                BP = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedOnTag(BearingPlates, S3.AttachedEndPlateTag)
            End If
            ' With no plate at this end, the connection is left with an empty base-plate weld list
            ' rather than welds from an earlier call.
            If BP Is Nothing Then
                v.BasePlateWelds.Clear()
                Exit Sub
            End If

            ' PLW starts as the plate width B and may be capped below by the effective width of a
            ' multi-beam wale.
            Dim PLW As Double = BP.B
            Dim WLsec As WaleSection = WLS(W.WL_Index)
            Dim WLW As Double = WLsec.BM.bf
            Dim C As Double = 0
            Dim CW As Double = WLW
            ' For a section of several beams side by side, two widths are derived from the beam
            ' count and the clear gap. Example: nBeams 2, bf 10 and Cclear 2 give WLW = 20 - 2 =
            ' 18 and CW = 20 + 2 = 22, so a plate with B of 20 is trimmed to PLW 18, while CW
            ' exceeds B.
            If WLsec.UseMultipleBeams = True And WLsec.UseMultipleBeams = True Then
                C = WLsec.Cclear
                WLW = WLsec.nBeams * WLsec.BM.bf - C * (WLsec.nBeams - 1) 'Adjust Effective Width for gaps

                PLW = Math.Min(WLW, PLW)
                CW = WLsec.nBeams * WLsec.BM.bf + C * (WLsec.nBeams - 1) 'Adjust Effective Center Width for gaps
            End If

            ' The weld list is rebuilt on every call. Side codes 7 and 1 are the two edge fillets
            ' and 10 is a full-width weld, all sized with PLW.
            v.BasePlateWelds.Clear()
            v.AddOrAdjustMatchingBasePlateWeld(PLW, 7, False)
            v.AddOrAdjustMatchingBasePlateWeld(PLW, 1, False)
            v.AddOrAdjustMatchingBasePlateWeld(PLW, 10, False)
            ' The side-4 weld exists only when the centre width CW reaches the plate width; for a
            ' single beam CW equals bf, so it is added when bf >= B.
            If CW >= BP.B Then
                v.AddOrAdjustMatchingBasePlateWeld(PLW, 4, True)
            End If
            'Add Paths
            Dim WLT As Double = BP.Btop * MyI.ConvDX 'waler length top of walep
            ' FLTrend chooses the side of the local X axis on which the full-width weld bands lie:
            ' -1 puts them at positive Y, and 1 (beam group wider than the plate) puts them at
            ' negative Y. When CW equals B the side-4 weld is added but FLTrend stays -1.
            Dim FLTrend As Integer = -1
            If BP.B < CW Then FLTrend = 1

            ' Each path is drawn in a local frame, with the plate centred on X = 0 and its top
            ' edge on Y = 0; every weld first takes the connection's base-plate weld size as its
            ' thickness t.
            For Each WE As Weld In v.BasePlateWelds
                WE.t = v.BasePlateWeld
                '===================================================================================================
                'BASEPLATE TO WALER WELD SIDES
                '===================================================================================================
                If WE.SideIndex = 7 Then 'BasePlateWeldSide_UpperLeft 'TopLeft
                    'Left Beam Upper Edge Flange Fillet Weld
                    Dim BFW As List(Of Node3D) = New List(Of Node3D)
                    ' The left fillet is a right triangle whose legs equal the weld size. With WLT
                    ' 12, t 0.5 and ConvDX 1 the points are (-6,0), (-6.5,0) and (-6,-0.5).
                    Dim L As Double = WLT + 2 * WE.t * MyI.ConvDX
                    BFW.Add(New Node3D With {.X = -0.5 * WLT, .Y = 0})
                    BFW.Add(New Node3D With {.X = -0.5 * L, .Y = 0})
                    BFW.Add(New Node3D With {.X = -0.5 * WLT, .Y = -WE.t * MyI.ConvDX})
                    WE.Path.AddRange(BFW)
                ElseIf WE.SideIndex = 1 Then 'BasePlateWeldSide_UpperRight 'TopRight
                    'Right Beam Upper Edge Flange Fillet Weld
                    Dim BFW As List(Of Node3D) = New List(Of Node3D)
                    ' Mirror of side 7 on the right edge, using +0.5 WLT.
                    Dim L As Double = WLT + 2 * WE.t * MyI.ConvDX
                    BFW.Add(New Node3D With {.X = 0.5 * WLT, .Y = 0})
                    BFW.Add(New Node3D With {.X = 0.5 * L, .Y = 0})
                    BFW.Add(New Node3D With {.X = 0.5 * WLT, .Y = -WE.t * MyI.ConvDX})
                    WE.Path.AddRange(BFW)
                    '===================================================================================================
                    'BASEPLATE TO BASEPLATE WELD SIDES
                    '===================================================================================================
                ElseIf WE.SideIndex = 10 Then  'BasePlateWeldSide_Left 'Upper
                    Dim BFW As List(Of Node3D) = New List(Of Node3D)
                    ' Side 10 is a rectangle across the whole top width WLT and one weld size
                    ' deep; DY flips sign with FLTrend, so t 0.5 with FLTrend -1 gives DY +0.5.
                    Dim DY As Double = -WE.t * MyI.ConvDX * FLTrend
                    BFW.Add(New Node3D With {.X = -0.5 * WLT, .Y = 0})
                    BFW.Add(New Node3D With {.X = 0.5 * WLT, .Y = 0})
                    BFW.Add(New Node3D With {.X = 0.5 * WLT, .Y = DY})
                    BFW.Add(New Node3D With {.X = -0.5 * WLT, .Y = DY})
                    WE.Path.AddRange(BFW)
                ElseIf WE.SideIndex = 4 Then 'BasePlateWeldSide_Right 'Bands
                    Dim BFW As List(Of Node3D) = New List(Of Node3D)
                    ' Side 4 builds the same rectangle as side 10 with the same t, so when both
                    ' welds exist their paths coincide.
                    Dim DY As Double = -WE.t * MyI.ConvDX * FLTrend
                    BFW.Add(New Node3D With {.X = -0.5 * WLT, .Y = 0})
                    BFW.Add(New Node3D With {.X = 0.5 * WLT, .Y = 0})
                    BFW.Add(New Node3D With {.X = 0.5 * WLT, .Y = DY})
                    BFW.Add(New Node3D With {.X = -0.5 * WLT, .Y = DY})
                    WE.Path.AddRange(BFW)
                End If
            Next

            ' In a second pass, after every local path exists, each non-empty path is rotated
            ' about the local origin by the wale angle THETAw (radians), then shifted to NREF in
            ' plan and to the wale elevation W.Z.
            Dim ANGW As Double = THETAw
            For Each WE As Weld In v.BasePlateWelds
                WE.t = v.BasePlateWeld
                If WE.Path.Count > 0 Then
                    Rotate_CoordinatesMult(WE.Path, 0, 0, ANGW)
                    NODE3D.MoveList(WE.Path, NREF.X, NREF.Y, W.Z)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Convenience overload that takes the segments, perimeters, sections and node lists from
        ''' the project object and from the shared GeneralInfo.
        ''' </summary>
        Public Shared Sub SetWalerToWalerConnections(ByRef C As List(Of SteelConnectionInstance), ByRef P3 As Project3D_Deep)
            SetWalerToWalerConnections(C, P3.WaleSegments, P3.WallPerimeters, P3.WaleSections, Project3D.GeneralInfo, P3.NODES, P3.NODES_VAR, P3)
        End Sub
        ''' <summary>
        ''' Sets All Wale to Wale Connections
        ''' </summary>
        Public Shared Sub SetWalerToWalerConnections(ByRef C As List(Of SteelConnectionInstance), ByRef WL As List(Of MOD_Wales3D.WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep)
            ' With one segment or none there is no pair to connect.
            If WL.Count <= 1 Then Exit Sub
            ' DoneList holds the indices of segments whose start side is already connected, and
            ' EndList those whose end side is, so a joint reached from both of its segments is
            ' built once.
            Dim DoneList As List(Of Integer) = New List(Of Integer) 'Ensures we do not do -to-, or repeat any connections
            Dim EndList As List(Of Integer) = New List(Of Integer) 'Ensures we do not do -to-, or repeat any connections
            ' Spacing becomes the default stiffener thickness for new connections. The value is
            ' rounded down to an increment, then one increment is always added, so in unit system
            ' 1 Int(0.75 / 0.125) = 6 gives 6 × 0.125 + 0.125 = 0.875, not 0.75.
            Dim Spacing As Double = 0.75
            If MyI.UnitSystem = 1 Then
                Spacing = Int(Spacing / 0.125) * 0.125 + 0.125
            Else
                ' In the other unit system the increment is 0.0025 scaled by ConvDX, and the same
                ' round-down-then-add-one-step rule applies.
                Dim SpaceInc As Double = 0.0025 * MyI.ConvDX
                Spacing = Int(Spacing / SpaceInc) * SpaceInc + SpaceInc
            End If
            '==================================================================================================
            'Add Tip to Tip Walers
            '==================================================================================================
            For I As Integer = 0 To WL.Count - 1
                Dim W1 As WaleSegment = WL(I)
                ' Only segments with WalerSectionType 0 whose section Type is not 1 take part;
                ' every other segment is skipped for both its start and its end.
                If W1.WalerSectionType = 0 Then
                    If WLS(W1.WL_Index).Type = 1 Then
                        Continue For
                    End If
                Else
                    Continue For
                End If
                ' The start side is handled only if no earlier pairing already covered this
                ' segment's start.
                If Not DoneList.Contains(I) Then
                    ' A negative index means there is no neighbour, and a segment that lists
                    ' itself is ignored.
                    If W1.StartWalerIndex >= 0 And W1.StartWalerIndex <> I Then
                        Dim W2 As WaleSegment = WL(W1.StartWalerIndex)
                        Dim SetIT As Boolean = False
                        Dim A As WaleSegment = Nothing
                        Dim B As WaleSegment = Nothing
                        ' Only a WaleToWaleGap type at W1's start produces a connection; every
                        ' other type falls through to the empty Case Else.
                        Select Case W1.ConnectionTypeToStartWaler
                            Case MOD_Wales3D.Wale3D_ConnectionType.WaleToWaleGap
                                ' If W2's end is the shared point, W2's end connection must be
                                ' Welded or TipToTip, and W2's index goes into EndList so W2's end
                                ' side is not handled again.
                                If W1.WalesMatchW2PlanNodesOnEnd(W2) Then
                                    Select Case W2.ConnectionTypeToEndWaler
                                        Case MOD_Wales3D.Wale3D_ConnectionType.Welded, MOD_Wales3D.Wale3D_ConnectionType.TipToTip
                                            SetIT = True
                                            DoneList.Add(I)
                                            EndList.Add(W1.StartWalerIndex)
                                            A = W2
                                            B = W1
                                    End Select
                                Else
                                    ' Otherwise W2 meets W1 at W2's own start; both indices go
                                    ' into DoneList so neither start side is handled a second
                                    ' time.
                                    Select Case W2.ConnectionTypeToStartWaler
                                        Case MOD_Wales3D.Wale3D_ConnectionType.Welded, MOD_Wales3D.Wale3D_ConnectionType.TipToTip
                                            SetIT = True
                                            DoneList.Add(I)
                                            DoneList.Add(W1.StartWalerIndex) 'because it will not WalerAP of the same end
                                            A = W2
                                            B = W1
                                    End Select
                                End If

                            Case Else
                        End Select
                        If SetIT = True Then

                            ' A connection already in C for these two tags is reused, carrying
                            ' over its base weld and the thickness of its first stiffener;
                            ' otherwise a new one starts with Spacing and a 0.5 base weld.
                            Dim WCon As SteelConnectionInstance = SteelConnectionInstance.ReturnAnyMatch(C, W1.Tag, W2.Tag)

                            Dim tStiff As Double = Spacing
                            Dim tBaseWeld As Double = 0.5
                            Dim IsNewCon As Boolean = False
                            If WCon Is Nothing Then
                                WCon = New SteelConnectionInstance(P3.GeneralInfo, True)
                                IsNewCon = True
                                ' The name gives the loop segment first, then the neighbour.
                                WCon.NAME = B.Name & "-to-" & A.Name
                            Else
                                tBaseWeld = WCon.BaseWeld
                                If WCon.Stiffeners.Count > 0 Then tStiff = WCon.Stiffeners(0).T
                            End If
                            WCon.Z = A.Z
                            ' A (the neighbour) is passed as the first wale, so it becomes the
                            ' connection's WALER_TAG and the loop segment its STRUT_TAG; both
                            ' stiffeners and recommended welds are requested.
                            SteelConnectionGenerator.SetWalerToWalerConnection(A, B, WCon, NN, NV, WP, WLS, MyI, True, tStiff, tBaseWeld, True, P3)
                            ' New connections are appended only after setup; reused ones are not
                            ' added again.
                            If IsNewCon = True Then C.Add(WCon)
                        End If
                    End If
                End If
                '===================================================================================================

                '===================================================================================================
                'TIP to TIP END
                '===================================================================================================
                If Not EndList.Contains(I) Then
                    If W1.EndWalerIndex >= 0 And W1.EndWalerIndex <> I Then
                        Dim W2 As WaleSegment = WL(W1.EndWalerIndex)
                        Dim SetIT As Boolean = False
                        Dim A As WaleSegment = Nothing
                        Dim B As WaleSegment = Nothing
                        Select Case W1.ConnectionTypeToEndWaler
                            Case MOD_Wales3D.Wale3D_ConnectionType.WaleToWaleGap
                                ' When both wales meet at their ends, both indices go into
                                ' EndList.
                                If W1.WalesMatchW2PlanNodesOnEnd(W2) Then
                                    Select Case W2.ConnectionTypeToEndWaler
                                        Case MOD_Wales3D.Wale3D_ConnectionType.Welded, MOD_Wales3D.Wale3D_ConnectionType.TipToTip
                                            SetIT = True

                                            EndList.Add(I)
                                            EndList.Add(W1.EndWalerIndex)
                                            A = W2
                                            B = W1
                                    End Select
                                Else
                                    ' If W2 meets at its start, a Welded, TipToTip or
                                    ' WaleToWaleGap start type is accepted here, unlike the
                                    ' start-side branch. W2's index goes into DoneList so its
                                    ' start is not handled again.
                                    Select Case W2.ConnectionTypeToStartWaler
                                        Case MOD_Wales3D.Wale3D_ConnectionType.Welded, MOD_Wales3D.Wale3D_ConnectionType.TipToTip
                                            SetIT = True

                                            EndList.Add(I)
                                            DoneList.Add(W1.EndWalerIndex)
                                            A = W2
                                            B = W1
                                        Case MOD_Wales3D.Wale3D_ConnectionType.WaleToWaleGap
                                            SetIT = True
                                            A = W2
                                            B = W1
                                            EndList.Add(I)
                                            DoneList.Add(W1.EndWalerIndex)
                                    End Select
                                End If
                            Case Else
                        End Select
                        If SetIT = True Then
                            ' Same find-or-create step as on the start side.
                            Dim WCon As SteelConnectionInstance = SteelConnectionInstance.ReturnAnyMatch(C, W1.Tag, W2.Tag)

                            Dim tStiff As Double = Spacing
                            Dim tBaseWeld As Double = 0.5
                            Dim IsNewCon As Boolean = False
                            If WCon Is Nothing Then
                                WCon = New SteelConnectionInstance(P3.GeneralInfo, True)
                                IsNewCon = True
                                WCon.NAME = B.Name & "-to-" & A.Name
                            Else
                                tBaseWeld = WCon.BaseWeld
                                If WCon.Stiffeners.Count > 0 Then tStiff = WCon.Stiffeners(0).T
                            End If
                            WCon.Z = A.Z
                            SteelConnectionGenerator.SetWalerToWalerConnection(A, B, WCon, NN, NV, WP, WLS, MyI, True, tStiff, tBaseWeld, True, P3)
                            If IsNewCon = True Then C.Add(WCon)
                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets A Wale to Wale connection
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SetWalerToWalerConnection(ByRef W1 As WaleSegment,
                                                    ByRef W2 As WaleSegment,
                                                    ByRef v As SteelConnectionInstance,
                                                    ByRef NN As List(Of NODE),
                                                    ByRef NV As List(Of NODE_VAR),
                                                    ByRef WP As List(Of WallPerimeter),
                                                    ByRef WLS As List(Of MOD_Wales.WaleSection),
                                                    ByRef MyI As ProjectInformation,
                                                    ByVal OptSetStiffeners As Boolean,
                                                    ByRef tStiff As Double,
                                                    ByRef tBaseWeld As Double,
                                                    ByVal OptSetWelds As Boolean,
                                                    ByRef P3 As Project3D_Deep)
            'Calc angle
            Dim WAverage As List(Of NODE) = W1.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            ' The plan end nodes of both wales are fetched; node 0 to node 1 gives each wale's
            ' direction.
            Dim WAverage2 As List(Of NODE) = W2.GetStartEndNodes(NN, NV, WP, P3.WaleSegments, True)
            'Determine if struct is perpendicular or parallel to the wall at this end
            Dim ANGWALE As Double = FindAnglefromX(WAverage(0), WAverage(1)) 'Angle of Wale in Plan from X-Axis
            Dim ANGWALE2 As Double = FindAnglefromX(WAverage2(0), WAverage2(1)) 'Angle of Wale in Plan from X-Axis
            Dim IsSame As Boolean = False
            ' IsSame marks that W1's start node coincides with either end of W2, compared after
            ' rounding to three decimals; IsFlip below marks the same for W1's end node and picks
            ' the angle formula.
            If Math.Round(WAverage(0).X, 3) = Math.Round(WAverage2(0).X, 3) And Math.Round(WAverage(0).Y, 3) = Math.Round(WAverage2(0).Y, 3) Then IsSame = True
            If Math.Round(WAverage(0).X, 3) = Math.Round(WAverage2(1).X, 3) And Math.Round(WAverage(0).Y, 3) = Math.Round(WAverage2(1).Y, 3) Then IsSame = True
            Dim IsFlip As Boolean = False
            If Math.Round(WAverage(1).X, 3) = Math.Round(WAverage2(0).X, 3) And Math.Round(WAverage(1).Y, 3) = Math.Round(WAverage2(0).Y, 3) Then IsFlip = True
            If Math.Round(WAverage(1).X, 3) = Math.Round(WAverage2(1).X, 3) And Math.Round(WAverage(1).Y, 3) = Math.Round(WAverage2(1).Y, 3) Then IsFlip = True

            ' Plan widths of both wales: W2's offsets W2's reference point from its centre line,
            ' and W1's steps that point across W1.
            Dim WO_ALIGNED As Double = W1.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W1.WL_Index, P3, True)
            Dim W2_ALIGNED As Double = W2.Return_MyPlanWidth(WLS, P3.HydraulicWalers, W2.WL_Index, P3, True)
            Dim NREF As NODE = New NODE(False)
            Dim THETA0 As Double = 1
            'Revise angles
            If IsFlip = False Then
                'reverse angle of W2 solution
                ANGWALE2 = FindAnglefromX(WAverage2(1), WAverage2(0))
                ' Without a flip, W2's direction is reversed first, and THETA0 is measured against
                ' the normal ANGWALE - π/2 of W1. Lengths later divided by |cos(THETA0)| stretch
                ' for a skewed meeting and stay unchanged at 0 or π; for example ANGWALE 0 with
                ' reversed ANGWALE2 π/2 gives π.
                THETA0 = ANGWALE2 - (ANGWALE - 0.5 * Math.PI)
            Else
                ' With a flip the reference is ANGWALE + 1.5π, and results below -1.5π are wrapped
                ' by 2π. For example ANGWALE π/2 and ANGWALE2 0 give -2π, which wraps to 0, so a
                ' right-angle meeting gets no stretch.
                THETA0 = ANGWALE2 - (ANGWALE + 1.5 * Math.PI)
                If THETA0 < -1.5 * Math.PI Then THETA0 = 2 * Math.PI + THETA0
            End If
            v.Z = W1.Z
            v.WALER_TAG = W1.Tag 'This is the line that should be changed if STRUT attached to waler is edited
            v.STRUT_TAG = W2.Tag 'This is the line that should be changed if STRUT attached to waler is edited
            v.STRUT_TAG_TYPE = 1 'This is the line that should be changed if STRUT attached to waler is edited
            ' The skew is stored on the connection in degrees; the radian THETA0 is still used
            ' below.
            v.AngHOR = THETA0 * 180 / Math.PI
            Dim WA As SteelBeam = WLS(W1.WL_Index).BM
            ' W1's beam dimensions are converted to drawing units with ConvDX, and depths measured
            ' across W1 are lengthened along the skewed direction by dividing by |cos(THETA0)|.
            Dim WA_bfULT As Double = WA.tf * MyI.ConvDX
            Dim WA_bfULT_L As Double = WA.D * MyI.ConvDX
            ' WA_WALECONEDGE reaches the inner face of the far flange, D - tf, so together with
            ' WA_bfULT it brackets the clear web depth.
            Dim WA_WALECONEDGE As Double = (WA.D - WA.tf) * MyI.ConvDX / Math.Abs(Math.Cos(THETA0))
            Dim WB As SteelBeam = WLS(W2.WL_Index).BM
            Dim DISTWL As Double = WB.tf / 2 / Math.Abs(Math.Cos(THETA0))
            Dim DISTWL_E As Double = (WB.D - WB.tf / 2) / Math.Abs(Math.Cos(THETA0))
            ' WA_W is the stiffener thickness across the joint and WA_L the depth of W2's beam,
            ' both stretched by the skew.
            Dim WA_W As Double = (tStiff) * MyI.ConvDX / Math.Abs(Math.Cos(THETA0))
            Dim WA_L As Double = (WB.D) * MyI.ConvDX / Math.Abs(Math.Cos(THETA0))
            Dim WALEWEB As List(Of Node3D) = New List(Of Node3D)
            Dim WALE2WEB As List(Of Node3D) = New List(Of Node3D)

            'find orgin for wale2
            Dim WALE2REF As NODE = New NODE(False)
            ' Half of W2's plan width, stretched by the skew, locates the start of W2's web from
            ' its centre line.
            Dim WALE2_STARTDIST As Double = W2_ALIGNED * 0.5 / Math.Abs(Math.Cos(THETA0)) 'distance from center of wale BM to start of web for wale 2
            ' When W1's start is the shared point, the local origin NREF is that node; otherwise
            ' it is W1's end node stepped back along W1 by WA_L.
            If IsSame = True Then
                NREF = WAverage(0).Clone(False)
                WALE2REF.X = NREF.X
                WALE2REF.Y = NREF.Y
                WALE2REF.Z = NREF.Z
                ' WALE2REF starts at NREF, moves WALE2_STARTDIST along W1, then moves across W1's
                ' stretched plan width along W2's direction; it is used only by the weld-path
                ' routine at the end.
                WALE2REF.X += WALE2_STARTDIST * Math.Cos(ANGWALE)
                WALE2REF.Y += WALE2_STARTDIST * Math.Sin(ANGWALE)
            Else
                NREF = OffSetNodeObj(WAverage(1), -WA_L, ANGWALE, 0)
                WALE2REF.X = NREF.X
                WALE2REF.Y = NREF.Y
                WALE2REF.Z = NREF.Z
                WALE2REF.X += WALE2_STARTDIST * Math.Cos(ANGWALE)
                WALE2REF.Y += WALE2_STARTDIST * Math.Sin(ANGWALE)
            End If
            'move strut 1 node on wale edge
            WALE2REF.X += WO_ALIGNED / Math.Abs(Math.Cos(THETA0)) * Math.Cos(ANGWALE2)
            WALE2REF.Y += WO_ALIGNED / Math.Abs(Math.Cos(THETA0)) * Math.Sin(ANGWALE2)

            ' This is the local rectangle for the first pair of stiffeners. Its long edges run
            ' along (sin THETA0, -cos THETA0) from WA_bfULT/|cos| to WA_WALECONEDGE, and it is
            ' WA_W wide in X. With THETA0 0 the corners are (0,-tf), (0,-(D-tf)), (tStiff,-(D-tf))
            ' and (tStiff,-tf) in converted units.
            WALEWEB.Add(New Node3D With {.X = 0 + WA_bfULT / Math.Abs(Math.Cos(THETA0)) * Math.Sin(THETA0), .Y = 0 - WA_bfULT / Math.Abs(Math.Cos(THETA0)) * Math.Cos(THETA0), .Z = W1.Z})
            WALEWEB.Add(New Node3D With {.X = 0 + WA_WALECONEDGE * Math.Sin(THETA0), .Y = 0 - WA_WALECONEDGE * Math.Cos(THETA0), .Z = W1.Z})
            WALEWEB.Add(New Node3D With {.X = WALEWEB(1).X + WA_W, .Y = WALEWEB(1).Y, .Z = W1.Z})
            WALEWEB.Add(New Node3D With {.X = WALEWEB(0).X + WA_W, .Y = WALEWEB(0).Y, .Z = W1.Z})
            ' WA_L is shortened by W2's flange thickness, so the second rectangle is the first one
            ' shifted WB.D/|cos| - WB.tf along local X.
            WA_L = WA_L - WB.tf * MyI.ConvDX
            For I As Integer = 0 To 3
                WALE2WEB.Add(New Node3D)
                WALE2WEB(I).X = WALEWEB(I).X + WA_L
                WALE2WEB(I).Y = WALEWEB(I).Y
                WALE2WEB(I).Z = WALEWEB(I).Z
            Next

            ' Both rectangles are rotated together about the local origin by W1's plan angle and
            ' then moved to NREF in plan only, so their relative offset is kept and each corner
            ' stays at W1.Z.
            Rotate_CoordinatesMult(WALEWEB, 0, 0, ANGWALE)
            Rotate_CoordinatesMult(WALE2WEB, 0, 0, ANGWALE)

            NODE3D.MoveList(WALEWEB, NREF.X, NREF.Y, 0)
            NODE3D.MoveList(WALE2WEB, NREF.X, NREF.Y, 0)

            '=============================================================================================
            'Always set Stiffeners =================================================================
            '====================================================================================
            Dim Z_Wa_Top As Double = W1.Z + WA.D / 2 * MyI.ConvDX
            ' Top plates sit half the beam depth above the wale centre elevation, and bottom
            ' plates half the web thickness below it.
            Dim Z_Wa_Btm As Double = W1.Z - WA.tw / 2 * MyI.ConvDX
            ' D2_W is the flange outstand beside the web, (bf - tw)/2, and L2_W is the clear web
            ' depth between the flanges stretched by the skew; they become each plate's Height and
            ' Width.
            Dim D2_W As Double = (WA.bf - WA.tw) * 0.5
            Dim L2_W As Double = (WA.D - 2 * WA.tf) / Math.Abs(Math.Cos(THETA0))
            '==================================================================================================
            'Set Welds to Standard used by model
            '==================================================================================================
            If OptSetStiffeners = True Then
                v.ResetPlateSizes(P3)
                ' LastST records how many stiffeners existed before this call. Only indices beyond
                ' it are created, so existing plates keep their thickness and weld while their
                ' geometry is recomputed.
                Dim LastST As Integer = v.Stiffeners.Count - 1
                For I As Integer = 0 To 3
                    Dim ST As SteelStiffener = New SteelStiffener
                    Dim Z As Double
                    Select Case I
                        Case W2WStiffnerType.BotLeftPL
                            Z = Z_Wa_Btm
                        Case W2WStiffnerType.BotRightPL
                            Z = Z_Wa_Btm
                        Case W2WStiffnerType.TopLeftPL
                            Z = Z_Wa_Top
                        Case W2WStiffnerType.TopRightPL
                            Z = Z_Wa_Top
                    End Select
                    If I > LastST Then
                        ' New plates are named PL0 to PL3 by index and take the thickness and base
                        ' weld passed in.
                        v.Stiffeners.Add(New SteelStiffener With {.Name = "PL" & CStr(I), .T = tStiff,
                                     .Height = D2_W, .Width = L2_W, .Weld = tBaseWeld})
                    End If

                    ST = v.Stiffeners(I)
                    ST.Path.Clear()
                    ' Odd indices take their nodes from the second rectangle and even indices from
                    ' the first. N1 is the midpoint of the rectangle edge at flange-thickness
                    ' depth, and N2 the midpoint of the edge at depth D - tf.
                    ST.N1 = If(I Mod 2 = 1, NODE3D.NodeMiddle(WALE2WEB(0), WALE2WEB(3)), NODE3D.NodeMiddle(WALEWEB(0), WALEWEB(3)))
                    ST.N2 = If(I Mod 2 = 1, NODE3D.NodeMiddle(WALE2WEB(1), WALE2WEB(2)), NODE3D.NodeMiddle(WALEWEB(1), WALEWEB(2))) 'this is used in the setweld drawing routines
                    ST.Width = L2_W
                    ST.Height = D2_W

                    ' Each plate's path is a copy of its rectangle with Z flattened to the bottom
                    ' or top level; LocationType 1 marks bottom plates and 0 marks top plates.
                    Select Case I
                        Case W2WStiffnerType.BotLeftPL
                            ST.Path.AddRange(NODE3D.CloneList(WALEWEB))
                            ST.LocationType = 1
                            NODE3D.SetZ(ST.Path, Z_Wa_Btm)
                        Case W2WStiffnerType.BotRightPL
                            ST.Path.AddRange(NODE3D.CloneList(WALE2WEB))
                            ST.LocationType = 1
                            NODE3D.SetZ(ST.Path, Z_Wa_Btm)
                        Case W2WStiffnerType.TopLeftPL
                            ST.Path.AddRange(NODE3D.CloneList(WALEWEB))
                            ST.LocationType = 0
                            NODE3D.SetZ(ST.Path, Z_Wa_Top)
                        Case W2WStiffnerType.TopRightPL
                            ST.Path.AddRange(NODE3D.CloneList(WALE2WEB))
                            ST.LocationType = 0
                            NODE3D.SetZ(ST.Path, Z_Wa_Top)
                    End Select
                Next
                ' Plates beyond the four built here are removed.
                If v.Stiffeners.Count > 4 Then
                    v.Stiffeners.RemoveRange(4, v.Stiffeners.Count - 4)
                End If
            End If
            '=========================================================================================
            '     Setup wale and strut welds
            '==========================================================================================
            If OptSetWelds = True Then
                ' Recommended weld sizes are set only when requested; the drawing paths that
                ' follow are rebuilt on every call, using W2's angle (reversed when not flipped)
                ' and WALE2REF.
                SetRecommendedWeldsOnCornerWaler(v, W2, THETA0, IsSame, P3) 'These setup the foundatifn for the final wale welds below
            End If

            'BAnch CONNECTION-GET Beams with bfs and spacing
            SetWeldDrawingPathsPlanWaler(v, W2, THETA0, MyI, ANGWALE2, WALE2REF, P3)
        End Sub


#End Region

    End Class


End Module
End Namespace
