' Computes where one wale segment's plan end nodes should sit when it is joined to a start or end
' wale, and the angle offsets of those joined ends. The method branches on WalerSectionType and
' then on the WaleSection type. Each inclined or standard branch handles the start end and the end
' end independently. It reads the joined wale's side nodes from GetStartEndNodes, both direction
' angles from FindAnglefromX, the plan widths and the connection type INSIDE, CROWN or OUTSIDE.
' Angles return through THETA_RAD_START and THETA_RAD_END, and NN1 and NN2 change only when
' OptPassDrawBackToN1N2 is True.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_Wales3D


    Partial Public Class WaleSegment

        ''' <summary>
        ''' NN1 and NN2 stay the unmodified wale line for the whole computation. Every intersection
        ''' and shift reads them, while results build up in clones, so the start adjustment never
        ''' moves the line used for the end adjustment. WSG is indexed by WL_Index, and P3 supplies
        ''' wale segments, nodes, wall perimeters, wall sections and design sections.
        ''' </summary>
        Public Sub SetStartEndAngles(ByRef WSG As List(Of WaleSection), ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef MyI As MODprojectInfo.ProjectInformation,
                                     ByRef HWSG As List(Of HydraulicWale),
                                     ByRef P3 As Project3D_Deep,
                                     ByRef THETA_RAD_START As Double,
                                     ByRef THETA_RAD_END As Double,
                                     Optional ByVal OptPassDrawBackToN1N2 As Boolean = False)

            ' Zeroing first means that a timber wale, an unjoined end, an unmatched wale type, or
            ' an exception thrown before the final assignments all leave the caller with zero
            ' angle offsets rather than its previous values.
            THETA_RAD_START = 0
            THETA_RAD_END = 0


            ' Any exception, for example an index outside WSG, P3.WaleSegments or a node list, is
            ' caught below and discarded. The method then returns with the angles at zero and NN1,
            ' NN2 as the caller passed them.
            Try

                Select Case Me.WalerSectionType
                    Case WalerType.STANDARD
                        ' Only INCLINED and STANDARD types are handled; any other Type value falls
                        ' through and leaves all outputs unchanged.
                        Select Case WSG(Me.WL_Index).Type
                            Case WaleType.INCLINED

                                'This is An Inclined Waler
                                '==========================================================================================================
                                'DEtermine if this waler is extended to another wale or not
                                Dim THETA_RAD_START_Off As Double = 0
                                Dim THETA_RAD_End_OFF As Double = 0
                                ' Shift along this wale's own direction for the end side; it stays
                                ' 0 unless the end is joined by INSIDE at a meeting node, CROWN or
                                ' OUTSIDE.
                                Dim Wbf_Wdepth_WaleDepth As Double = 0


                                ' Working copies: results go into NewNON1 and NewNON2, while NN1
                                ' and NN2 keep defining the line through NN1 with direction NN1 to
                                ' NN2, which both ends intersect against.
                                Dim NewNON1 As NODE = NN1.Clone(0)
                                Dim NewNON2 As NODE = NN2.Clone(0)

                                ' A negative StartWalerIndex means no start wale, and only a
                                ' positive ConnectionTypeToStartWaler is adjusted. Otherwise
                                ' NewNON1 stays a copy of NN1 and the start angle stays 0.
                                If Not StartWalerIndex < 0 Then
                                    If ConnectionTypeToStartWaler > 0 Then  'Extended to Start Waler
                                        Dim SWObj As WaleSegment = GetStartWaler(P3.WaleSegments, True)   'Returns Parent Waler (Self if no extension)
                                        Dim SWNodes As New List(Of NODE)  'Side End Nodes of This waler and Start Parent Waler ( can be itself if no extension)

                                        'Find the Start End Nodes of Parent Waler (or Itself)
                                        SWNodes = SWObj.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, 1)

                                        ' THE_SW is this wale's own direction from NN1 to NN2, in
                                        ' radians from the X axis. THE_SSW is the joined wale's
                                        ' direction from its first side node to its second. Every
                                        ' offset below is built from these two angles.
                                        Dim THE_SW As Double = MOD_Math.FindAnglefromX(NN1, NN2)

                                        Dim THE_SSW As Double = MOD_Math.FindAnglefromX(SWNodes(0), SWNodes(1))

                                        ' W_SW, the joined wale's plan width, sets how far its
                                        ' line is offset sideways. W_S, the width obtained through
                                        ' this wale, sets the half-width shifts along this wale.
                                        Dim W_SW As Double = SWObj.Return_MyPlanWidth(WSG, P3.HydraulicWalers, SWObj.WL_Index, P3, True)
                                        Dim W_S As Double = Return_MyPlanWidth(WSG, P3.HydraulicWalers, SWObj.WL_Index, P3, True)
                                        Dim EXTEND_WALER_TYPE As Integer = ExtendWalerStartType
                                        Dim IsStartPSEqualToSWPE As Boolean = False

                                        ' IsStartPSEqualToSWPE records whether this wale runs into
                                        ' the joined wale's first side node. With
                                        ' ExtendWalerStartType 0 it is tested after rounding to 3
                                        ' decimals, so NN2 at (10.0004, 5.0) matches a node at
                                        ' (10.0, 5.0). Any other extension type sets it True
                                        ' without a test.
                                        If EXTEND_WALER_TYPE = 0 Then
                                            'Add When Started From Start Plan End
                                            If Math.Round(NN2.X, 3) = Math.Round(SWNodes(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(SWNodes(0).Y, 3) Then
                                                IsStartPSEqualToSWPE = True
                                            End If
                                        Else
                                            'Not From Start XS
                                            IsStartPSEqualToSWPE = True
                                        End If

                                        Select Case ConnectionTypeToStartWaler
                                            Case GType.INSIDE
                                                Dim OFFSET_ONE_LINE As New NODE(0)

                                                If IsStartPSEqualToSWPE Then
                                                    'First Modify node (Nn1,Nn2)

                                                    'line nn1-nn2
                                                    Dim CapObjReversed As Boolean = False
                                                    ' OffSetNodeObj moves SWNodes(0) a distance W_SW in
                                                    ' direction THE_SSW - PI/2, square to the joined
                                                    ' wale, which gives a point on a line parallel to it
                                                    ' one wale width away. That line, slope
                                                    ' Tan(THE_SSW), is crossed with this wale's line
                                                    ' through NN1, slope Tan(THE_SW), and the crossing
                                                    ' becomes NewNON1.
                                                    OFFSET_ONE_LINE = Mod_Math.OffSetNodeObj(SWNodes(0), W_SW, THE_SSW - PI / 2, 0)
                                                    ' When both side nodes share an X, the joined wale
                                                    ' runs along Y and Tan(THE_SSW) gives no usable
                                                    ' slope, so this flag is passed along with the slope
                                                    ' to LinesInfiniteIntersect.
                                                    If (SWNodes(0).X = SWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SSW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_SW), NewNON1.X, NewNON1.Y)
                                                    'Offset and intersection
                                                Else
                                                    ' Starts True, meaning the start is solved by the
                                                    ' separate-line intersection below. It becomes False
                                                    ' only when the joined wale is itself INSIDE-joined
                                                    ' at its end, in which case NN1 is shifted instead.
                                                    Dim IsPlanEndSepOf_A_SingleLine As Boolean = True
                                                    If ConnectionTypeToStartWaler = GType.INSIDE Then
                                                        Dim StartWaleSegObj As WaleSegment = P3.WaleSegments(Me.StartWalerIndex)
                                                        If StartWaleSegObj.ConnectionTypeToEndWaler = GType.INSIDE Then
                                                            ' The angle is THE_SW + 1.5*PI - THE_SSW, and NN1
                                                            ' moves along this wale by -0.5*W_S*Tan of it.
                                                            ' Example: THE_SW = 0 and THE_SSW = PI/4 give
                                                            ' 1.25*PI and Tan = 1, so W_S = 0.4 moves NN1 0.2
                                                            ' against its direction. THE_SSW = PI/2 gives PI and
                                                            ' no shift.
                                                            THETA_RAD_START_Off = THE_SW + 1.5 * PI - THE_SSW
                                                            IsPlanEndSepOf_A_SingleLine = False
                                                            Dim Off_SDfromNN1_Plan As Double = -0.5 * W_S * Math.Tan(THETA_RAD_START_Off)

                                                            ' When Sin of the angle is ±1 to 3 decimals, Tan is
                                                            ' unbounded. This happens for equal directions,
                                                            ' which give 1.5*PI, so both the angle and the shift
                                                            ' are zeroed and NN1 is kept.
                                                            If Math.Round(Math.Abs(Math.Sin(THETA_RAD_START_Off)), 3) = 1 Then
                                                                THETA_RAD_START_Off = 0
                                                                Off_SDfromNN1_Plan = 0
                                                            End If
                                                            NewNON1 = MOD_Math.OffSetNodeObj(NN1, Off_SDfromNN1_Plan, THE_SW, 0)
                                                        End If
                                                    End If

                                                    ' NewNON1 is still a copy of NN1 here. A line
                                                    ' parallel to the joined wale, offset W_SW from its
                                                    ' second side node SWNodes(1), is crossed with this
                                                    ' wale's line.
                                                    If IsPlanEndSepOf_A_SingleLine Then
                                                        'Seperate Line


                                                        OFFSET_ONE_LINE = Mod_Math.OffSetNodeObj(SWNodes(1), W_SW, THE_SSW - PI / 2, 0)
                                                        Dim CapObjReversed As Boolean = False
                                                        If (SWNodes(0).X = SWNodes(1).X) Then
                                                            CapObjReversed = True
                                                        End If
                                                        Dim NEWNN1_TEMP As NODE = NewNON1.Clone(0)
                                                        If MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SSW), CapObjReversed,
                                                                                           NN1.X, NN1.Y,
                                                                                           Math.Tan(THE_SW), NEWNN1_TEMP.X, NEWNN1_TEMP.Y) Then
                                                            'Evaluate The New Intresection Point By Checking Distance To SE_1
                                                            Dim DD_Inters_SD_1 As Double = MOD_Math.Node_DistancePlan(NEWNN1_TEMP, NewNON1)
                                                            ' The crossing replaces NewNON1 only if the
                                                            ' intersection call returned True and the crossing
                                                            ' lies within W_S of NN1 in plan. With W_S = 0.5, a
                                                            ' crossing 0.3 away is taken and one 2.0 away is
                                                            ' dropped, so a near-parallel pair meeting far off
                                                            ' cannot move the end.
                                                            If DD_Inters_SD_1 <= W_S Then
                                                                NewNON1 = NEWNN1_TEMP.Clone(0)
                                                            End If

                                                        End If
                                                    End If

                                                End If
                                            Case GType.CROWN
                                                ' The two lines reduce to 0.5*(THE_SW - THE_SSW),
                                                ' half the turn between the wales. Example: THE_SW =
                                                ' PI/2 and THE_SSW = 0 give PI/4 and Tan = 1, so W_S
                                                ' = 0.6 moves NN1 by -0.3 along this wale's
                                                ' direction.
                                                THETA_RAD_START_Off = 0.5 * (THE_SW + THE_SSW) + PI * 1.5
                                                THETA_RAD_START_Off = THE_SW + 1.5 * PI - THETA_RAD_START_Off
                                                Dim OffSetDistance As Double = -0.5 * W_S * Math.Tan(THETA_RAD_START_Off)
                                                NewNON1 = MOD_Math.OffSetNodeObj(NN1, OffSetDistance, THE_SW, 0)
                                            Case GType.OUTSIDE
                                                ' THE_SW - PI/2 - THE_SSW is 0 for a wale square to
                                                ' the joined one, giving Sin 0 and no shift. For
                                                ' parallel wales it is -PI/2 and Sin is -1, so NN1
                                                ' moves -0.5*W_S along this wale.
                                                THETA_RAD_START_Off = THE_SW - PI / 2 - THE_SSW
                                                Dim OffSetDistance As Double = 0.5 * W_S * Math.Sin(THETA_RAD_START_Off)
                                                NewNON1 = MOD_Math.OffSetNodeObj(NN1, OffSetDistance, THE_SW, 0)
                                        End Select


                                    End If
                                End If

                                'End
                                If Not EndWalerIndex < 0 Then
                                    ' Mirrors the start side, using GetEndWaler and the end
                                    ' connection type. A negative EndWalerIndex or a non-positive
                                    ' type leaves NewNON2 as NN2 and the end angle at 0.
                                    If ConnectionTypeToEndWaler > 0 Then  'Extend to a End Waler

                                        '1. Identify End Waler Algh and Start End Nodes
                                        Dim EWObj As WaleSegment = GetEndWaler(P3.WaleSegments, True)   'Returns Parent Waler (sel If no extension)
                                        Dim EWNodes As New List(Of NODE) 'Side End Nodes Of End Waler
                                        EWNodes = EWObj.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, 1)
                                        ' THE_EW is again this wale's own direction from NN1 to
                                        ' NN2, not the end wale's. THE_SEW is the end wale's
                                        ' direction between its side nodes.
                                        Dim THE_EW As Double = MOD_Math.FindAnglefromX(NN1, NN2)
                                        Dim THE_SEW As Double = MOD_Math.FindAnglefromX(EWNodes(0), EWNodes(1))
                                        Dim W_EW As Double = EWObj.Return_MyPlanWidth(WSG, P3.HydraulicWalers, EWObj.WL_Index, P3, True)
                                        Dim W_E As Double = Return_MyPlanWidth(WSG, P3.HydraulicWalers, EWObj.WL_Index, P3, True)

                                        ' Unlike the start side, there is no ExtendWalerStartType
                                        ' test: the branch depends only on NN2 matching the end
                                        ' wale's first side node to 3 decimals.
                                        Dim IsStartPSEqualToSWPE As Boolean = False

                                        'Add When Started From Start Plan End
                                        If Math.Round(NN2.X, 3) = Math.Round(EWNodes(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(EWNodes(0).Y, 3) Then
                                            IsStartPSEqualToSWPE = True
                                        End If

                                        Select Case ConnectionTypeToEndWaler
                                            Case GType.INSIDE
                                                Dim OFFSET_ONE_LINE As New NODE(0)
                                                If IsStartPSEqualToSWPE Then
                                                    'if nn2 is the same as the start end point of the end walr, then create the new node nn2-new
                                                    'with intresection with line up the waler

                                                    '1. create a node up the start end point of the end waler with offset W_EW (width of the end waler)
                                                    ' the line of these 2 points is used to calculate a new node of end plan of the current waler with the line nn1-nn2 of the current waler
                                                    'as intesection

                                                    'line NN1-NN2
                                                    Dim CAPOBJREVERSED As Boolean = False
                                                    ' The end wale's first side node is offset W_EW
                                                    ' square to it. The parallel line through that point
                                                    ' is crossed with this wale's line through NN1, and
                                                    ' the crossing becomes NewNON2 before the further
                                                    ' shift below.
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(EWNodes(0), W_EW, THE_SEW - PI / 2, 0)
                                                    If (EWNodes(0).X = EWNodes(1).X) Then
                                                        CAPOBJREVERSED = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SEW), CAPOBJREVERSED, NN1.X, NN1.Y, Math.Tan(THE_EW), NewNON2.X, NewNON2.Y)

                                                    'then do the offset check

                                                    THETA_RAD_End_OFF = THE_EW + PI * 1.5 - THE_SEW
                                                    ' The shift along this wale is -0.5*W_E*Tan(THE_EW +
                                                    ' 1.5*PI - THE_SEW). Example: THE_EW = 0 and THE_SEW
                                                    ' = PI/4 give Tan 1, so W_E = 0.4 moves NewNON2 0.2
                                                    ' backwards. Square wales give PI and no shift, and
                                                    ' a Sin of ±1, as for parallel wales, zeroes both
                                                    ' the angle and the shift.
                                                    Wbf_Wdepth_WaleDepth = -0.5 * W_E * Math.Tan(THETA_RAD_End_OFF)
                                                    If (Math.Round(Math.Abs(Math.Sin(THETA_RAD_End_OFF)), 3) = 1) Then
                                                        THETA_RAD_End_OFF = 0
                                                        Wbf_Wdepth_WaleDepth = 0
                                                    End If
                                                    ' A zero shift skips the call and leaves the
                                                    ' intersection point exactly as computed.
                                                    If Wbf_Wdepth_WaleDepth <> 0.0 Then
                                                        'offset
                                                        NewNON2 = MOD_Math.OffSetNodeObj(NewNON2, Wbf_Wdepth_WaleDepth, THE_EW, 0)
                                                    End If

                                                Else
                                                    'seperate line (standard intersect)

                                                    OFFSET_ONE_LINE = Mod_Math.OffSetNodeObj(EWNodes(1), W_EW, THE_SEW - PI / 2, 0)
                                                    Dim CapObjReversed As Boolean = False
                                                    If (EWNodes(0).X = EWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    ' In the separate case the offset line starts at the
                                                    ' end wale's second side node. Unlike the start
                                                    ' side, this crossing is taken without a distance
                                                    ' check, and the end angle stays 0.
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SEW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_EW), NewNON2.X, NewNON2.Y)

                                                End If
                                            Case GType.CROWN
                                                ' These two lines reduce to 0.5*(THE_EW - THE_SEW).
                                                ' With THE_EW = PI/2 and THE_SEW = 0 it is PI/4, so
                                                ' W_E = 0.6 gives a shift of 0.3; it is applied
                                                ' negated, moving NN2 0.3 back along this wale.
                                                THETA_RAD_End_OFF = (THE_EW + PI + THE_SEW) * 0.5
                                                THETA_RAD_End_OFF = THE_EW + PI / 2 - THETA_RAD_End_OFF
                                                Wbf_Wdepth_WaleDepth = 0.5 * W_E * Math.Tan(THETA_RAD_End_OFF)     'Offset From N2
                                                NewNON2 = MOD_Math.OffSetNodeObj(NN2, -Wbf_Wdepth_WaleDepth, THE_EW, 0)
                                            Case GType.OUTSIDE
                                                'Add Offset
                                                THETA_RAD_End_OFF = THE_EW - PI / 2 - THE_SEW
                                                ' Parallel wales give -PI/2 and Sin -1, so the
                                                ' negated shift moves NN2 0.5*W_E forward along this
                                                ' wale. Square wales give 0 and no movement.
                                                Wbf_Wdepth_WaleDepth = 0.5 * W_E * Math.Sin(THETA_RAD_End_OFF)     'Offset From N2
                                                NewNON2 = MOD_Math.OffSetNodeObj(NN2, -Wbf_Wdepth_WaleDepth, THE_EW, 0)
                                        End Select
                                    End If
                                End If

                                ' For inclined wales, the start angle is set by INSIDE with an
                                ' INSIDE-joined start wale, by CROWN and by OUTSIDE. The end angle
                                ' is set by the meeting-node INSIDE case, CROWN and OUTSIDE, and
                                ' every other path returns 0.
                                THETA_RAD_START = THETA_RAD_START_Off
                                THETA_RAD_END = THETA_RAD_End_OFF
                                ' Without the flag the caller gets only the angles. With it, both
                                ' ends are replaced by clones of the adjusted nodes, and an
                                ' unjoined end gets an unchanged copy.
                                If OptPassDrawBackToN1N2 Then
                                    NN1 = NewNON1.Clone(0)
                                    NN2 = NewNON2.Clone(0)
                                End If

                            ' The standard branch follows the same start-then-end order, but it
                            ' uses widths without cap effect and handles cap-beam walls
                            ' explicitly.
                            Case WaleType.STANDARD

                                '==========================================================================================================
                                'This is A Normla STANDARD Waler

                                Dim WalerSeparateDistance As Double = 0.0
                                Dim IsPlanEndSepOf_A_SingleLine As Boolean = False

                                Dim WalerDepth As Double = 0

                                ' For a cap beam, the wall it sits on gives WalerDepth, half the
                                ' wall width, and WalerSeparateDistance, the full width, which is
                                ' later used in OUTSIDE joins. A wale that is not a cap beam keeps
                                ' both at 0.
                                If Me.IsCapBeam Then

                                    WalerDepth = 0.0
                                    Try
                                        ' Walls not linked to a design section are read from
                                        ' P3.WallSections, and linked walls from the staging wall
                                        ' of their design section. Example: W = 0.8 gives 0.4 and
                                        ' 0.8. If the lookup throws, the catch keeps whatever
                                        ' values were already set.
                                        If P3.WallPerimeters(Me.WP_Index).SEGS(Me.WS_Index).DoNotLinkToDesignSection Then
                                            Dim WCap As Wall = P3.WallSections(P3.WallPerimeters(Me.WP_Index).SEGS(Me.WS_Index).WallSectionIndex)

                                            WalerDepth = WCap.W / 2
                                            WalerSeparateDistance = WCap.W

                                            ' Wall class index 29 takes its width from the first
                                            ' diaphragm's Tf, scaled by MyI.ConvDX, instead of W.
                                            If WCap.WallTypeClassIndex = 29 Then
                                                WalerDepth = WCap.Diaphragm(0).Tf * MyI.ConvDX / 2
                                                WalerSeparateDistance = WCap.Diaphragm(0).Tf * MyI.ConvDX
                                            End If

                                        Else
                                            Dim DesignSectionIndex As Integer = P3.WallPerimeters(Me.WP_Index).SEGS(Me.WS_Index).DSindex
                                            Dim WallIndex As Integer = P3.WallPerimeters(Me.WP_Index).SEGS(Me.WS_Index).WallIndex

                                            WalerDepth = P3.DesignSections(DesignSectionIndex).Staging(WallIndex).MyWall.W / 2
                                            WalerSeparateDistance = P3.DesignSections(DesignSectionIndex).Staging(WallIndex).MyWall.W


                                        End If

                                    Catch ex As Exception

                                    End Try


                                    '==========================================================
                                    IsPlanEndSepOf_A_SingleLine = False
                                End If

                                'Wall width of the connected waler
                                Dim WallCapWidth As Double

                                Dim THETA_RAD_START_Off As Double = 0
                                Dim THETA_RAD_End_OFF As Double = 0

                                ' As in the inclined branch, NN1 and NN2 remain the reference line
                                ' and only these clones are adjusted.
                                Dim NewNON1 As NODE = NN1.Clone(0)
                                Dim NewNON2 As NODE = NN2.Clone(0)

                                'Start
                                If Not Me.StartWalerIndex < 0 Then
                                    ' Same guard as the inclined start: there must be a valid
                                    ' StartWalerIndex and a positive connection type, otherwise
                                    ' NN1 is left as it is.
                                    If Me.ConnectionTypeToStartWaler > 0 Then
                                        'Extended to roller coaster waler at start
                                        '=============================================================================

                                        Dim SWObj As WaleSegment = Me.GetStartWaler(P3.WaleSegments, True)   'Returns Parent Waler (Self If no extension)
                                        Dim SWNodes As New List(Of NODE)  'Side End Nodes Of This waler and Start Parent Waler ( can be itself If no extension)

                                        'Find the Start End Nodes Of Parent Waler (or Itself)
                                        SWNodes = SWObj.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, 1)

                                        Dim THE_SW As Double = MOD_Math.FindAnglefromX(NN1, NN2)

                                        Dim THE_SSW As Double = MOD_Math.FindAnglefromX(SWNodes(0), SWNodes(1))

                                        ' Widths here come from Return_MyPlanWidthNoCapEffect; the
                                        ' wall width of a cap beam is instead taken into account
                                        ' explicitly through WallCapWidth below.
                                        Dim W_SW As Double = SWObj.Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, SWObj.WL_Index, P3)
                                        Dim W_S As Double = Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, SWObj.WL_Index, P3)
                                        ' Here the meeting test is always made, whatever
                                        ' ExtendWalerStartType is: NN2 is compared with the joined
                                        ' wale's first side node, rounded to 3 decimals.
                                        Dim IsStartPSEqualToSWPE As Boolean = False

                                        'Add When Started From Start Plan End
                                        If Math.Round(NN2.X, 3) = Math.Round(SWNodes(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(SWNodes(0).Y, 3) Then
                                            IsStartPSEqualToSWPE = True
                                        End If

                                        ' WallCapWidth is read from the wall of the joined start
                                        ' wale, by the same rules as this wale's own cap values
                                        ' above. A failed lookup leaves it at 0.
                                        Try
                                            If P3.WallPerimeters(SWObj.WP_Index).SEGS(SWObj.WS_Index).DoNotLinkToDesignSection Then
                                                Dim WCap As Wall = P3.WallSections(P3.WallPerimeters(SWObj.WP_Index).SEGS(SWObj.WS_Index).WallSectionIndex)

                                                WallCapWidth = WCap.W

                                                If WCap.WallTypeClassIndex = 29 Then
                                                    WallCapWidth = WCap.Diaphragm(0).Tf * MyI.ConvDX
                                                End If
                                            Else
                                                Dim DesignSectionIndex As Integer = P3.WallPerimeters(SWObj.WP_Index).SEGS(SWObj.WS_Index).DSindex
                                                Dim WallIndex As Integer = P3.WallPerimeters(SWObj.WP_Index).SEGS(SWObj.WS_Index).WallIndex

                                                WallCapWidth = P3.DesignSections(DesignSectionIndex).Staging(WallIndex).MyWall.W
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        Select Case Me.ConnectionTypeToStartWaler
                                            Case GType.INSIDE
                                                Dim OFFSET_ONE_LINE As New NODE(0)

                                                ' For INSIDE the offset distance is first negated. A
                                                ' cap-beam start wale uses -(W_SW - WallCapWidth)/2,
                                                ' so W_SW = 1.0 and WallCapWidth = 0.6 give -0.2;
                                                ' any other start wale uses -W_SW.
                                                If SWObj.IsCapBeam Then
                                                    W_SW = -(W_SW - WallCapWidth) / 2
                                                Else
                                                    W_SW = -W_SW
                                                End If

                                                If IsStartPSEqualToSWPE Then
                                                    'First Modify node (Nn1,Nn2)

                                                    'line Nn1-Nn2
                                                    Dim CapObjReversed As Boolean = False
                                                    ' In the meeting case, the negative distance moves
                                                    ' SWNodes(0) the opposite way to the positive offset
                                                    ' of the inclined branch before the crossing with
                                                    ' this wale's line.
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(SWNodes(0), W_SW, THE_SSW - PI / 2, 0)
                                                    If (SWNodes(0).X = SWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    ' Tangents closer than 0.1 count as parallel, for
                                                    ' example Tan 0.00 and 0.05, and NN1 is kept because
                                                    ' the crossing would be far off or undefined.
                                                    ' Directions that differ by PI have equal tangents,
                                                    ' so opposite-running wales are kept as well.
                                                    If Math.Abs(Math.Tan(THE_SW) - Math.Tan(THE_SSW)) < 0.1 Then
                                                        'Almost parallel walers: keep the node
                                                        NewNON1.X = NN1.X
                                                        NewNON1.Y = NN1.Y
                                                    Else
                                                        MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SSW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_SW), NewNON1.X, NewNON1.Y)
                                                    End If
                                                    'Offset and intersection
                                                Else
                                                    'Seperate Line

                                                    Dim CapObjReversed As Boolean = False
                                                    ' For separate lines the offset uses -W_SW, which
                                                    ' restores the positive distance, measured from the
                                                    ' joined wale's second side node SWNodes(1). The
                                                    ' same 0.1 parallel test applies.
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(SWNodes(1), -W_SW, THE_SSW - PI / 2, 0)
                                                    If (SWNodes(0).X = SWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    If Math.Abs(Math.Tan(THE_SW) - Math.Tan(THE_SSW)) < 0.1 Then
                                                        'Almost parallel walers: keep the node
                                                        NewNON1.X = NN1.X
                                                        NewNON1.Y = NN1.Y
                                                    Else
                                                        MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SSW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_SW), NewNON1.X, NewNON1.Y)
                                                    End If

                                                '======================================================================================================================
                                                End If
                                            Case GType.CROWN
                                                ' As in the inclined branch, the angle reduces to
                                                ' 0.5*(THE_SW - THE_SSW). A cap-beam start wale uses
                                                ' W_S - WallCapWidth/2, so 0.5 - 0.3 = 0.2 gives a
                                                ' shift of 0.1 at PI/4; otherwise -W_S is used, so
                                                ' 0.5 gives -0.25. The shift here is +0.5*W_S*Tan,
                                                ' not negated.
                                                THETA_RAD_START_Off = 0.5 * (THE_SW + THE_SSW) + PI * 1.5
                                                THETA_RAD_START_Off = THE_SW + 1.5 * PI - THETA_RAD_START_Off
                                                If SWObj.IsCapBeam Then
                                                    W_S += -WallCapWidth / 2
                                                Else
                                                    W_S = -W_S
                                                End If
                                                Dim OffSetDistance As Double = 0.5 * W_S * Math.Tan(THETA_RAD_START_Off)
                                                NewNON1 = MOD_Math.OffSetNodeObj(NN1, OffSetDistance, THE_SW, 0)
                                            Case GType.OUTSIDE
                                                ' W_SW becomes (W_SW + WalerSeparateDistance)/2,
                                                ' using this wale's own separation rather than the
                                                ' start wale's; for example 1.0 and 0.6 give 0.8.
                                                ' For a wale that is not a cap beam,
                                                ' WalerSeparateDistance is 0, so the value is half
                                                ' the start wale's width.
                                                W_SW += -(W_SW - WalerSeparateDistance) / 2
                                                Dim OFFSET_ONE_LINE As NODE

                                                ' The meeting case offsets SWNodes(0) by +W_SW and
                                                ' the separate case offsets SWNodes(1) by -W_SW, the
                                                ' reverse of the INSIDE signs. Neither case has the
                                                ' parallel test, so the crossing is always taken
                                                ' from LinesInfiniteIntersect.
                                                If IsStartPSEqualToSWPE Then
                                                    Dim CapObjReversed As Boolean = False
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(SWNodes(0), W_SW, THE_SSW - PI / 2, 0)
                                                    If (SWNodes(0).X = SWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SSW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_SW), NewNON1.X, NewNON1.Y)
                                                Else
                                                    Dim CapObjReversed As Boolean = False
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(SWNodes(1), -W_SW, THE_SSW - PI / 2, 0)
                                                    If (SWNodes(0).X = SWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SSW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_SW), NewNON1.X, NewNON1.Y)
                                                End If
                                        End Select
                                        '==============================================================================
                                    End If
                                End If

                                'End
                                If Not Me.EndWalerIndex < 0 Then
                                    ' The end side mirrors the start, with the joined wale found
                                    ' through GetEndWaler. THE_EW is again this wale's direction,
                                    ' THE_SEW is the end wale's, and the widths again ignore the
                                    ' cap effect.
                                    If Me.ConnectionTypeToEndWaler > 0 Then
                                        'Extend to a SUBPLAN waler at END (EW)
                                        '===================================================================

                                        '1. Identify End Waler Angle And Start End Nodes 
                                        Dim EWObj As WaleSegment = Me.GetEndWaler(P3.WaleSegments, True)   'Returns Parent Waler (sel If no extension)
                                        Dim EWNodes As New List(Of NODE) 'Side End Nodes Of End Waler
                                        EWNodes = EWObj.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, 1)
                                        Dim THE_EW As Double = MOD_Math.FindAnglefromX(NN1, NN2)
                                        Dim THE_SEW As Double = MOD_Math.FindAnglefromX(EWNodes(0), EWNodes(1))
                                        Dim W_EW As Double = EWObj.Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, EWObj.WL_Index, P3)
                                        Dim W_E As Double = Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, EWObj.WL_Index, P3)

                                        ' At the end, WallCapWidth is read from the end wale's
                                        ' wall in the same way as at the start. If this lookup
                                        ' throws, the value from the start lookup, or 0, is used.
                                        Try
                                            If P3.WallPerimeters(EWObj.WP_Index).SEGS(EWObj.WS_Index).DoNotLinkToDesignSection Then
                                                Dim WCap As Wall = P3.WallSections(P3.WallPerimeters(EWObj.WP_Index).SEGS(EWObj.WS_Index).WallSectionIndex)

                                                WallCapWidth = WCap.W

                                                If WCap.WallTypeClassIndex = 29 Then
                                                    WallCapWidth = WCap.Diaphragm(0).Tf * MyI.ConvDX
                                                End If
                                            Else
                                                Dim DesignSectionIndex As Integer = P3.WallPerimeters(EWObj.WP_Index).SEGS(EWObj.WS_Index).DSindex
                                                Dim WallIndex As Integer = P3.WallPerimeters(EWObj.WP_Index).SEGS(EWObj.WS_Index).WallIndex

                                                WallCapWidth = P3.DesignSections(DesignSectionIndex).Staging(WallIndex).MyWall.W
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        ' Always tested, as at the standard start: NN2 matching
                                        ' the end wale's first side node to 3 decimals selects the
                                        ' meeting case.
                                        Dim IsStartPSEqualToSWPE As Boolean = False

                                        'Add When Started From Start Plan End
                                        If Math.Round(NN2.X, 3) = Math.Round(EWNodes(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(EWNodes(0).Y, 3) Then
                                            IsStartPSEqualToSWPE = True
                                        End If

                                        Select Case Me.ConnectionTypeToEndWaler
                                            Case GType.INSIDE

                                                Dim OFFSET_ONE_LINE As NODE

                                                If IsStartPSEqualToSWPE Then
                                                    'line NN1-NN2
                                                    Dim CapObjReversed As Boolean = False
                                                    ' Only the meeting case adjusts W_EW: -(W_EW -
                                                    ' WallCapWidth)/2 for a cap-beam end wale, otherwise
                                                    ' -W_EW. The offset then uses -W_EW, so a plain end
                                                    ' wale 0.5 wide is offset by +0.5, the opposite sign
                                                    ' to the standard start's meeting case.
                                                    If EWObj.IsCapBeam Then
                                                        W_EW = -(W_EW - WallCapWidth) / 2
                                                    Else
                                                        W_EW = -W_EW
                                                    End If
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(EWNodes(0), -W_EW, THE_SEW - PI / 2, 0)
                                                    If (EWNodes(0).X = EWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    ' Same 0.1 tangent test as at the start:
                                                    ' near-parallel wales keep NN2.
                                                    If Math.Abs(Math.Tan(THE_EW) - Math.Tan(THE_SEW)) < 0.1 Then
                                                        'Almost parallel walers: keep the node
                                                        NewNON2.X = NN2.X
                                                        NewNON2.Y = NN2.Y
                                                    Else
                                                        MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SEW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_EW), NewNON2.X, NewNON2.Y)
                                                    End If
                                                Else
                                                    'seperate line (standard intersect)

                                                    Dim CapObjReversed As Boolean = False
                                                    ' Here W_EW is still the raw plan width, because the
                                                    ' cap adjustment ran only in the meeting branch. The
                                                    ' crossing is taken without the parallel test.
                                                    OFFSET_ONE_LINE = Mod_Math.OffSetNodeObj(EWNodes(1), W_EW, THE_SEW - PI / 2, 0)
                                                    If (EWNodes(0).X = EWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SEW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_EW), NewNON2.X, NewNON2.Y)

                                                End If
                                            Case GType.CROWN
                                                ' The angle reduces to 0.5*(THE_EW - THE_SEW). The
                                                ' width becomes W_E - WallCapWidth/2 for a cap-beam
                                                ' end wale or -W_E otherwise, and NN2 moves by
                                                ' +0.5*W_E*Tan along this wale. Example: W_E = 0.4,
                                                ' not a cap beam, at PI/4 gives -0.2.
                                                THETA_RAD_End_OFF = (THE_EW + PI + THE_SEW) * 0.5
                                                THETA_RAD_End_OFF = THE_EW + PI / 2 - THETA_RAD_End_OFF
                                                If EWObj.IsCapBeam Then
                                                    W_E += -WallCapWidth / 2
                                                Else
                                                    W_E = -W_E
                                                End If
                                                Dim OffSetDistance As Double = 0.5 * W_E * Math.Tan(THETA_RAD_End_OFF)     'Offset From N2
                                                NewNON2 = MOD_Math.OffSetNodeObj(NN2, OffSetDistance, THE_EW, 0)
                                            Case GType.OUTSIDE
                                                ' As at the start, W_EW becomes (W_EW +
                                                ' WalerSeparateDistance)/2, using this wale's
                                                ' separation. The meeting case offsets EWNodes(0) by
                                                ' -W_EW and the separate case offsets EWNodes(1) by
                                                ' +W_EW, mirroring the start signs.
                                                W_EW += -(W_EW - WalerSeparateDistance) / 2
                                                Dim OFFSET_ONE_LINE As NODE

                                                If IsStartPSEqualToSWPE Then
                                                    Dim CapObjReversed As Boolean = False
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(EWNodes(0), -W_EW, THE_SEW - PI / 2, 0)
                                                    If (EWNodes(0).X = EWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SEW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_EW), NewNON2.X, NewNON2.Y)
                                                Else
                                                    Dim CapObjReversed As Boolean = False
                                                    OFFSET_ONE_LINE = MOD_Math.OffSetNodeObj(EWNodes(1), W_EW, THE_SEW - PI / 2, 0)
                                                    If (EWNodes(0).X = EWNodes(1).X) Then
                                                        CapObjReversed = True
                                                    End If
                                                    MOD_Math.LinesInfiniteIntersect(OFFSET_ONE_LINE.X, OFFSET_ONE_LINE.Y, Math.Tan(THE_SEW), CapObjReversed, NN1.X, NN1.Y, Math.Tan(THE_EW), NewNON2.X, NewNON2.Y)
                                                End If
                                        End Select

                                        '===================================================================
                                    End If
                                End If

                                ' As for inclined wales, NN1 and NN2 are overwritten only on
                                ' write-back.
                                THETA_RAD_START = THETA_RAD_START_Off
                                ' In the standard branch only CROWN sets an angle; INSIDE and
                                ' OUTSIDE joins move nodes but return angles of 0.
                                THETA_RAD_END = THETA_RAD_End_OFF
                                If OptPassDrawBackToN1N2 Then
                                    NN1 = NewNON1.Clone(0)
                                    NN2 = NewNON2.Clone(0)
                                End If
                                '========================================

                                '================================================================================================================================================
                        End Select

                        'This is A Normal Waler
                        '==========================================================================================================

                    Case WalerType.TIMBER

                        'NON PASSIVE

                        Dim ssb As New SteelBeam
                        ' Timber wales copy depth and width from P3.TimberWalerSections at
                        ' WL_Index into a SteelBeam. Neither angle nor NN1, NN2 is touched on this
                        ' path, so the caller receives zeros.
                        ssb.D = P3.TimberWalerSections(Me.WL_Index).D
                        ssb.bf = P3.TimberWalerSections(Me.WL_Index).b

                        ssb.Section = WalerType.TIMBER

                        '==========================================================================================================

                End Select
            Catch ex As Exception
            End Try

        End Sub

    End Class
End Module
End Namespace
