' Places a strut's start and end nodes in plan and elevation from whatever each end is attached
' to: a wale segment, another strut, a wall item or a wall segment. SetStartAndEndNodes first
' copies the strut's own nodes from the shared node list. A Select on GENERALTYPE then moves them
' onto a wale face, out along a polar direction, onto the side face of another strut (whose nodes
' are resolved by a recursive call), onto a projection on the wall line, or through
' GetNodeFromGeneralConnectionType. Results, including the wale angles turned by a quarter turn,
' are returned through ByRef arguments. Last, unless the type is projected, steel connection stubs
' found for this strut's tag pull each end back along the strut axis.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_RC_Slab
Imports DeepExLink

Namespace DEEPEX2014
Partial Module MOD_Struts3D
    'Public Types
    Partial Public Class Strut3DD

        ''' <summary>
        ''' Overwrites NN1 and NN2 in place and, for wale-based types, THETA1w and THETA2w.
        ''' GENERALTYPE chooses the placement: 0 is wale to wale, 1 is wale plus length and angles,
        ''' 2 is wale to another strut, 3 is strut to strut, 4 is projected from a wale onto its
        ''' wall segment, and 5 is general connections. ConnectorFoundStart and ConnectorFoundEnd
        ''' are only ever set to True here, so the caller must pass False to get a meaningful flag.
        ''' </summary>
        Public Sub SetStartAndEndNodes(ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef NN As List(Of NODE), ByRef THETA1w As Double, ByRef THETA2w As Double, ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), OptConsiderWaleConnectors As Boolean, ByRef P3 As Project3D_Deep, Optional ByRef ConnectorFoundStart As Boolean = False, Optional ByRef ConnectorFoundEnd As Boolean = False)
            Dim WaleWidth1 As Double
            Dim WaleWidth2 As Double
            ' BB and CC hold the start wale's endpoints and DD and EE the end wale's. Each pair is
            ' ordered so the first node is the wale end where the strut sits.
            Dim BB As New NODE(False)
            Dim CC As New NODE(False)
            Dim DD As New NODE(False)
            Dim EE As New NODE(False)

            'GetNode start
            NN1 = NN(Me.N1).Clone(False) 'PLAN POSITION OF STRUT AT TOP
            ' A negative N2 means the strut has no stored end node. NN2 then keeps the caller's
            ' instance, and the cases below compute it.
            If Not (Me.N2 < 0) Then
                NN2 = NN(Me.N2).Clone(False) 'PLAN POSITION OF STRUT AT End
            End If
            Dim DX As Double
            Dim DY As Double
            Dim LEN As Double
            Dim M1 As Double
            Dim M2 As Double
            Dim OFFset1real As Double
            Dim OFFset2real As Double
            Dim PnNOD As Integer
            ' Only the projected type (4) clears this, which skips the steel connector trimming at
            ' the end.
            Dim KEEP_ANGLE As Boolean = True

            Select Case Me.GENERALTYPE
                Case Is = 0, 1, 2 'Walers
                    M2 = 0
                    M1 = 0
                    OFFset1real = 0
                    OFFset2real = 0
                    ' Offsets along a wale count only at an end that is attached to a wale;
                    ' otherwise they stay zero.
                    If Me.UseWaleN1 = True Then OFFset1real = Me.OFFset1
                    If Me.UseWaleN2 = True Then OFFset2real = Me.OFFset2
                    If Me.UseWaleN1 = True Then
                        Dim W1 As Integer = WLS(WL1_Index).GetStartNodeIndex(WP)
                        Dim W2 As Integer = WLS(WL1_Index).GetEndNodeIndex(WP)
                        ' THETA1w becomes the wale's plan angle turned by minus 90 degrees, the
                        ' direction NN1 is later pushed by WaleWidth1. For example, a wale running
                        ' along +X (angle 0) gives -π/2, so the push is along -Y.
                        THETA1w = WLS(WL1_Index).GetHorizontalAngleRAD(NN, P3.NODES_VAR, WP, False)
                        M2 = THETA1w
                        THETA1w = THETA1w - Math.PI / 2
                        Dim ARR As List(Of NODE) = WLS(WL1_Index).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)
                        ' If the strut's N1 is the wale's start node, BB is the wale start and CC
                        ' its end; otherwise they are swapped. Either way the offset is measured
                        ' from the wale end the strut touches, toward the other end.
                        If Me.N1 = W1 Then
                            PnNOD = W1
                            BB = ARR(0).Clone(False)
                            CC = ARR(1).Clone(False)
                        Else
                            PnNOD = W2
                            BB = ARR(1).Clone(False)
                            CC = ARR(0).Clone(False)
                        End If
                        ' Plan width with the True flag. For cap beams it may be replaced below by
                        ' a shift measured from the wall centre.
                        WaleWidth1 = WLS(WL1_Index).Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, WLS(WL1_Index).WL_Index, P3, True)

                        ' For a cap beam the push is taken relative to the wall: minus half the
                        ' wall thickness plus half the beam width. For example, W = 0.6 and a beam
                        ' width of 1.0 give -0.3 + 0.5 = 0.2. If no matching wall segment or
                        ' section is found, the True-flag width above stays.
                        If WLS(WL1_Index).IsCapBeam = True Then
                            'find wall segment containing wale segment
                            Dim MYWP As WallPerimeter = P3.WallPerimeters(WLS(WL1_Index).WP_Index)
                            Dim WaleN1 As Integer = WLS(WL1_Index).N1
                            Dim WaleN2 As Integer = WLS(WL1_Index).N2
                            Dim jj As Integer = MYWP.ReturnWallSegIndexMatchingNodes(WaleN1, WaleN2)
                            If jj >= 0 Then
                                Dim w As Wall = P3.ReturnWallSectionFromWallSegment(P3.WallPerimeters(WLS(WL1_Index).WP_Index).SEGS(jj), WLS(WL1_Index).WP_Index)
                                If Not (w Is Nothing) Then
                                    If w.WallTypeClassIndex = DeepExLink.WallClassesIndex.RockWall Then
                                        'pay attention to diaphragm at top
                                        WaleWidth1 = -w.Diaphragm(0).Tf * P3.GeneralInfo.ConvDX / 2 + WaleWidth1 / 2
                                    Else
                                        WaleWidth1 = WLS(WL1_Index).Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, WLS(WL1_Index).WL_Index, P3, False)
                                        WaleWidth1 = -w.W / 2 + WaleWidth1 / 2
                                    End If
                                End If
                            End If

                        End If

                        ' A unit vector from BB to CC moves NN1 by OFFset1real along the wale. For
                        ' example, BB = (0,0), CC = (10,0) and offset 2 give NN1 = (2,0). Z is
                        ' taken from the wale elevation.
                        LEN = System.Math.Sqrt((CC.X - BB.X) ^ 2 + (CC.Y - BB.Y) ^ 2)
                        DX = (CC.X - BB.X) / LEN
                        DY = (CC.Y - BB.Y) / LEN
                        NN1.X = BB.X + OFFset1real * DX
                        NN1.Y = BB.Y + OFFset1real * DY
                        NN1.Z = WLS(WL1_Index).Z
                    End If
                    ' The inner Select places the end node; the start wale handling above is
                    ' shared by types 0, 1 and 2.
                    Select Case Me.GENERALTYPE
                        Case Is = 0
                            ' Mirrors the start wale logic, using WL2_Index and N2, to put NN2 on
                            ' the second wale.
                            If Me.UseWaleN2 = True Then
                                Dim W1 As Integer = WLS(WL2_Index).GetStartNodeIndex(WP)
                                Dim W2 As Integer = WLS(WL2_Index).GetEndNodeIndex(WP)
                                THETA2w = WLS(WL2_Index).GetHorizontalAngleRAD(NN, P3.NODES_VAR, WP, False)
                                M2 = THETA2w
                                THETA2w = THETA2w - Math.PI / 2
                                Dim ARR As List(Of NODE) = WLS(WL2_Index).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)
                                If Me.N2 = W1 Then
                                    PnNOD = W1
                                    DD = ARR(0).Clone(False)
                                    EE = ARR(1).Clone(False)
                                Else
                                    PnNOD = W2
                                    DD = ARR(1).Clone(False)
                                    EE = ARR(0).Clone(False)
                                End If
                                WaleWidth2 = WLS(WL2_Index).Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, WLS(WL2_Index).WL_Index, P3, True)
                                If WLS(WL2_Index).IsCapBeam = True Then
                                    'find wall segment containing wale segment
                                    'wall section
                                    Dim MYWP As WallPerimeter = P3.WallPerimeters(WLS(WL2_Index).WP_Index)
                                    Dim WaleN1 As Integer = WLS(WL2_Index).N1
                                    Dim WaleN2 As Integer = WLS(WL2_Index).N2

                                    Dim jj As Integer = MYWP.ReturnWallSegIndexMatchingNodes(WaleN1, WaleN2)
                                    If jj >= 0 Then
                                        Dim w As Wall = P3.ReturnWallSectionFromWallSegment(P3.WallPerimeters(WLS(WL2_Index).WP_Index).SEGS(jj), WLS(WL2_Index).WP_Index)
                                        If Not (w Is Nothing) Then
                                            If w.WallTypeClassIndex = DeepExLink.WallClassesIndex.RockWall Then
                                                'pay attention to diaphragm at top
                                                WaleWidth2 = -w.Diaphragm(0).Tf * P3.GeneralInfo.ConvDX / 2 + WaleWidth2 / 2
                                            Else
                                                'otherwise proceed
                                                WaleWidth2 = WLS(WL2_Index).Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, WLS(WL2_Index).WL_Index, P3, False)
                                                WaleWidth2 = -w.W / 2 + WaleWidth2 / 2
                                            End If
                                        End If
                                    End If

                                End If
                                LEN = System.Math.Sqrt((EE.X - DD.X) ^ 2 + (EE.Y - DD.Y) ^ 2)
                                DX = (EE.X - DD.X) / LEN
                                DY = (EE.Y - DD.Y) / LEN
                                NN2.X = DD.X + OFFset2real * DX
                                NN2.Y = DD.Y + OFFset2real * DY
                                NN2.Z = WLS(WL2_Index).Z
                            End If
                        Case Is = 1
                            ' A fixed strut takes its length from the design section support's
                            ' Lfree when the wale has a support index, and otherwise from Luser.
                            ' Any exception while looking this up sets LEN to 0, which leaves NN2
                            ' at NN1's position.
                            If Me.UseCustomL = False Then
                                Try
                                    Dim SP_Index As Integer = WLS(WL1_Index).SP_Index
                                    If SP_Index >= 0 Then
                                        LEN = P3.DesignSections(WP(WLS(WL1_Index).WP_Index).DS_Index).Supports(SP_Index).Lfree
                                    Else
                                        LEN = Luser
                                    End If
                                Catch ex As Exception
                                    LEN = 0
                                End Try

                            Else
                                LEN = Luser
                            End If

                            ' AngleZ and AngleXY are stored in degrees. TH2 is the wale angle
                            ' minus 90 degrees plus AngleXY; for example, a wale at 0 and AngleXY
                            ' = 30 give -60 degrees.
                            M1 = AngleZ * Math.PI / 180
                            M2 = AngleXY * Math.PI / 180
                            Dim TH1 As Double = WLS(WL1_Index).GetHorizontalAngleRAD(NN, P3.NODES_VAR, WP, False)

                            Dim TH2 As Double = TH1 - Math.PI / 2 + M2

                            ' NN2 is derived from NN1 before the wale-width shift after this
                            ' Select, and WaleWidth2 stays zero for this type, so only NN1 moves
                            ' afterwards.
                            NN2 = Return_NodeFromPolarRotation(NN1, LEN, TH2, M1, True)
                        Case Is = 2
                            ' A strut whose end tag is its own tag is not resolved, which keeps
                            ' the recursive call below from calling itself on the same strut.
                            If (EndConnectionItemTag <> Tag) Then
                                Dim Strut001 As Strut3DD = ReturnFromTag(P3.Struts3D, EndConnectionItemTag)
                                If Not (Strut001 Is Nothing) Then
                                    Dim AA1 As New NODE(False)
                                    Dim BB1 As New NODE(False)
                                    ' The target strut's nodes are computed with connector
                                    ' trimming off, so its full axis is used.
                                    Strut001.SetStartAndEndNodes(AA1, BB1, NN, Nothing, Nothing, WP, WLS, False, P3, False, False)
                                    ' Half of the target strut's width, so the end lands on its
                                    ' face.
                                    WaleWidth2 = Strut001.PlanWidth(P3) / 2
                                    ' Lenz is the plan length, but the ratio interpolates X, Y and
                                    ' Z along the target axis. For example, Lenz = 10 and OFFset2
                                    ' = 3 put NN2 at 0.7 of the way from AA1 when measured from
                                    ' the end, and at 0.3 otherwise.
                                    Dim Lenz As Double = Node_DistancePlan(AA1, BB1)
                                    If OffsetFromEnd = True Then
                                        NN2.X = AA1.X + (Lenz - OFFset2) / Lenz * (BB1.X - AA1.X)
                                        NN2.Y = AA1.Y + (Lenz - OFFset2) / Lenz * (BB1.Y - AA1.Y)
                                        NN2.Z = AA1.Z + (Lenz - OFFset2) / Lenz * (BB1.Z - AA1.Z)
                                        ' THETA2w holds the target strut's direction here; it is
                                        ' turned to a normal further down.
                                        THETA2w = FindAnglefromX(AA1, BB1)
                                    Else
                                        NN2.X = AA1.X + OFFset2 / Lenz * (BB1.X - AA1.X)
                                        NN2.Y = AA1.Y + OFFset2 / Lenz * (BB1.Y - AA1.Y)
                                        NN2.Z = AA1.Z + OFFset2 / Lenz * (BB1.Z - AA1.Z)
                                        THETA2w = FindAnglefromX(AA1, BB1)
                                    End If
                                End If

                            End If
                    End Select
                    ' Pushes NN1 off the wale line by WaleWidth1 along THETA1w. When the start is
                    ' not on a wale, both are zero and NN1 does not move.
                    NN1.X += WaleWidth1 * Math.Cos(THETA1w)
                    NN1.Y += WaleWidth1 * Math.Sin(THETA1w)
                    If Me.GENERALTYPE = 2 Then
                        Dim THR As Double = FindAnglefromX(NN1, NN2)
                        ' Turns the target strut's direction into its plan normal, so BB1 and BB2
                        ' lie on its two side faces.
                        THETA2w = THETA2w - Math.PI / 2
                        Dim BB1 As New NODE(False)
                        Dim BB2 As New NODE(False)
                        BB1.X = NN2.X + WaleWidth2 * Math.Cos(THETA2w)
                        BB1.Y = NN2.Y + WaleWidth2 * Math.Sin(THETA2w)
                        BB2.X = NN2.X - WaleWidth2 * Math.Cos(THETA2w)
                        BB2.Y = NN2.Y - WaleWidth2 * Math.Sin(THETA2w)
                        Dim L1 As Double = Node_DistancePlan(BB1, NN1)
                        Dim L2 As Double = Node_DistancePlan(NN1, BB2)
                        ' Both faces of the target strut are tried, half its width either
                        ' side of its axis. The one nearer the start is kept, so the strut stops
                        ' at the near face whichever side it comes from.
                        If L1 <= L2 Then
                            NN2.X = BB1.X
                            NN2.Y = BB1.Y
                        Else
                            NN2.X = BB2.X
                            NN2.Y = BB2.Y
                        End If
                    Else
                        ' For types 0 and 1 the end is pushed off the end wale the same way the
                        ' start was.
                        NN2.X += WaleWidth2 * Math.Cos(THETA2w)
                        NN2.Y += WaleWidth2 * Math.Sin(THETA2w)
                    End If
                ' Both ends attach to other struts, each resolved recursively from its tag. Unlike
                ' type 2, the face used is fixed by the offset reference: for the start, measuring
                ' from the end uses the -90 degree side, and measuring from the start uses the +90
                ' degree side.
                Case Is = 3
                    If (StartConnectionItemTag <> Tag) Then
                        Dim Strut001 As Strut3DD = ReturnFromTag(P3.Struts3D, StartConnectionItemTag)
                        If Not (Strut001 Is Nothing) Then
                            Dim AA1 As New NODE(False)
                            Dim BB1 As New NODE(False)
                            Strut001.SetStartAndEndNodes(AA1, BB1, NN, Nothing, Nothing, WP, WLS, False, P3, False, False)
                            ' Half the target strut's plan width puts the start on that strut's
                            ' face rather than its axis.
                            WaleWidth1 = Strut001.PlanWidth(P3) / 2
                            Dim Lenz As Double = Node_DistancePlan(AA1, BB1)
                            If OffsetStartFromEnd = True Then
                                NN1.X = AA1.X + (Lenz - OFFset1) / Lenz * (BB1.X - AA1.X)
                                NN1.Y = AA1.Y + (Lenz - OFFset1) / Lenz * (BB1.Y - AA1.Y)
                                NN1.Z = AA1.Z + (Lenz - OFFset1) / Lenz * (BB1.Z - AA1.Z)
                                THETA1w = FindAnglefromX(AA1, BB1) - Math.PI / 2
                            Else
                                NN1.X = AA1.X + OFFset1 / Lenz * (BB1.X - AA1.X)
                                NN1.Y = AA1.Y + OFFset1 / Lenz * (BB1.Y - AA1.Y)
                                NN1.Z = AA1.Z + OFFset1 / Lenz * (BB1.Z - AA1.Z)
                                THETA1w = FindAnglefromX(AA1, BB1) + Math.PI / 2
                            End If

                            NN1.X += WaleWidth1 * Math.Cos(THETA1w)
                            NN1.Y += WaleWidth1 * Math.Sin(THETA1w)
                        End If
                    End If
                    ' For the end node the side signs are the reverse of the start's: +90 degrees
                    ' when the offset is from the end and -90 degrees otherwise.
                    If (EndConnectionItemTag <> Tag) Then
                        Dim Strut001 As Strut3DD = ReturnFromTag(P3.Struts3D, EndConnectionItemTag)
                        If Not (Strut001 Is Nothing) Then
                            Dim AA1 As New NODE(False)
                            Dim BB1 As New NODE(False)
                            Strut001.SetStartAndEndNodes(AA1, BB1, NN, Nothing, Nothing, WP, WLS, False, P3, False, False)
                            WaleWidth2 = Strut001.PlanWidth(P3) / 2
                            Dim Lenz As Double = Node_DistancePlan(AA1, BB1)
                            If OffsetFromEnd = True Then
                                NN2.X = AA1.X + (Lenz - OFFset2) / Lenz * (BB1.X - AA1.X)
                                NN2.Y = AA1.Y + (Lenz - OFFset2) / Lenz * (BB1.Y - AA1.Y)
                                NN2.Z = AA1.Z + (Lenz - OFFset2) / Lenz * (BB1.Z - AA1.Z)
                                THETA2w = FindAnglefromX(AA1, BB1) + Math.PI / 2
                            Else
                                NN2.X = AA1.X + OFFset2 / Lenz * (BB1.X - AA1.X)
                                NN2.Y = AA1.Y + OFFset2 / Lenz * (BB1.Y - AA1.Y)
                                NN2.Z = AA1.Z + OFFset2 / Lenz * (BB1.Z - AA1.Z)
                                THETA2w = FindAnglefromX(AA1, BB1) - Math.PI / 2
                            End If
                            NN2.X += WaleWidth2 * Math.Cos(THETA2w)
                            NN2.Y += WaleWidth2 * Math.Sin(THETA2w)
                        End If
                    End If
                ' The start lies on the wale at OFFset1 from its start node, or from its end node
                ' when OffsetStartFromEnd is set. The end is dropped onto the wall segment the
                ' wale belongs to, at the same elevation.
                Case Is = 4 'PROJECTED ON WALE
                    KEEP_ANGLE = False
                    Dim ARRR As List(Of NODE) = WLS(WL1_Index).GetStartEndNodes(NN, P3.NODES_VAR, WP, WLS, True)
                    ' The wale angles are zeroed because this type does not push either end by a
                    ' width.
                    THETA1w = 0
                    THETA2w = 0
                    Dim ALFAy As Double = FindAnglefromX(ARRR(0), ARRR(1))
                    If OffsetStartFromEnd = False Then
                        NN1.X = ARRR(0).X + OFFset1 * Math.Cos(ALFAy)
                        NN1.Y = ARRR(0).Y + OFFset1 * Math.Sin(ALFAy)
                    Else
                        NN1.X = ARRR(1).X - OFFset1 * Math.Cos(ALFAy)
                        NN1.Y = ARRR(1).Y - OFFset1 * Math.Sin(ALFAy)
                    End If
                    NN1.Z = WLS(WL1_Index).Z
                    ' The wall segment comes from the wale's perimeter (WP_Index) and segment
                    ' index (WS_Index).
                    Dim SEG As WallSegment = WP(WLS(WL1_Index).WP_Index).SEGS(WLS(WL1_Index).WS_Index)
                    Dim Nstart As NODE = SEG.GetStartVertexDX(NN, P3.NODES_VAR)
                    Dim nend As NODE = SEG.GetEndVertexDX(NN, P3.NODES_VAR)

                    Dim R As Double = WLS(WL1_Index).OffsetFromWall
                    Dim NewP As New NODE(False)
                    NN2.Z = NN1.Z
                    ' When a perpendicular foot on the wall line exists, it becomes NN2. Otherwise
                    ' NN2 is NN1 moved by the wale's OffsetFromWall at the wale direction plus 90
                    ' degrees; for example, a wale along +X with R = 0.5 gives NN2 = NN1 + (0,
                    ' 0.5).
                    If FindProjectionPointToLine(Nstart, nend, NN1, NewP) = True Then
                        NN2.X = NewP.X
                        NN2.Y = NewP.Y
                    Else
                        ALFAy = ALFAy + Math.PI / 2
                        NN2.X = NN1.X + R * Math.Cos(ALFAy)
                        NN2.Y = NN1.Y + R * Math.Sin(ALFAy)
                    End If
                ' Each end is computed independently from its own connection item type and tag;
                ' the stored nodes copied above are replaced.
                Case Is = 5 'General
                    NN1 = GetNodeFromGeneralConnectionType(Me.ConnectStartItemType, Me.StartConnectionItemTag, P3, True)
                    NN2 = GetNodeFromGeneralConnectionType(ConnectEndItemType, EndConnectionItemTag, P3, False)
            End Select
            ' Connector trimming runs only when the caller asks for it; the recursive calls for
            ' target struts pass False.
            If KEEP_ANGLE = True Then
                If OptConsiderWaleConnectors = True Then
                    Dim SteelCons As List(Of SteelConnectionInstance) = SteelConnectionInstance.ReturnListForStrutTag(P3.SteelConnections, Me.Tag)
                    If SteelCons.Count > 0 Then
                        ' The strut's plan angle and width are read after all placement, so the
                        ' trimming acts along the final axis.
                        Dim L_PlanAngle As Double = FindAnglefromX(NN1, NN2)
                        Dim L_PlanWidth As Double = PlanWidth(P3)
                        Dim SteelConnectionInstanceStart As Integer = -1
                        Dim SteelConnectionInstanceEnd As Integer = -1
                        ' A start connection is searched only when the start is on a wale (any
                        ' type but 5), and an end connection only for wale-to-wale struts. The
                        ' first instance whose WALER_TAG matches the wale's tag is used.
                        If Me.GENERALTYPE <> 5 Then
                            If Me.UseWaleN1 = True Then
                                For ii = 0 To SteelCons.Count - 1
                                    If WLS(WL1_Index).Tag = SteelCons(ii).WALER_TAG Then
                                        SteelConnectionInstanceStart = ii
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If Me.GENERALTYPE = 0 Then
                            If Me.UseWaleN2 = True Then
                                For ii = 0 To SteelCons.Count - 1
                                    If WLS(WL2_Index).Tag = SteelCons(ii).WALER_TAG Then
                                        SteelConnectionInstanceEnd = ii
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If SteelConnectionInstanceStart >= 0 Then
                            ' A beam type above zero marks a stub at this end. Type 3 also adds
                            ' the thickness t1 of the cover plate found by its tag.
                            If SteelCons(SteelConnectionInstanceStart).ConnectionBeamType > 0 Then
                                ConnectorFoundStart = True
                                Dim AddAngleStart As Double
                                AddAngleStart = THETA1w - L_PlanAngle
                                Dim StubCoverPlate As Double = 0
                                If SteelCons(SteelConnectionInstanceStart).ConnectionBeamType = 3 Then
                                    Dim BP As BearingPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, SteelCons(SteelConnectionInstanceStart).CoverPlateTag)
                                    If Not BP Is Nothing Then
                                        StubCoverPlate = BP.t1
                                    End If
                                End If
                                ' Stub length is (Stub_C + plate) converted by ConvDX, plus half
                                ' the plan width times tan|AngHOR|. For example, Stub_C = 0.3, no
                                ' plate, ConvDX = 1, width 0.4 and AngHOR = 45 give 0.3 + 0.2 =
                                ' 0.5.
                                Dim STUBLEN_START As Double = (SteelCons(SteelConnectionInstanceStart).Stub_C + StubCoverPlate) * P3.GeneralInfo.ConvDX + L_PlanWidth * 0.5 * Math.Tan(Math.Abs(RAD(SteelCons(SteelConnectionInstanceStart).AngHOR)))

                                ' The start moves forward along the strut axis, toward the end
                                ' node, by the stub length.
                                NN1.X += STUBLEN_START * Math.Cos(L_PlanAngle)
                                NN1.Y += STUBLEN_START * Math.Sin(L_PlanAngle)
                            End If
                        End If
                        If SteelConnectionInstanceEnd >= 0 Then
                            If SteelCons(SteelConnectionInstanceEnd).ConnectionBeamType > 0 Then
                                ConnectorFoundEnd = True
                                Dim AddAngleEnd As Double
                                AddAngleEnd = THETA2w - L_PlanAngle
                                Dim StubCoverPlate As Double = 0
                                If SteelCons(SteelConnectionInstanceEnd).ConnectionBeamType = 3 Then
                                    Dim BP As BearingPlate = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, SteelCons(SteelConnectionInstanceEnd).CoverPlateTag)
                                    If Not BP Is Nothing Then
                                        StubCoverPlate = BP.t1
                                    End If
                                End If
                                Dim STUBLEN_END As Double = (SteelCons(SteelConnectionInstanceEnd).Stub_C + StubCoverPlate) * P3.GeneralInfo.ConvDX + L_PlanWidth * 0.5 * Math.Tan(Math.Abs(RAD(SteelCons(SteelConnectionInstanceEnd).AngHOR)))
                                ' The end moves backward along the same axis, toward the start, so
                                ' both stubs shorten the strut.
                                NN2.X += -STUBLEN_END * Math.Cos(L_PlanAngle)
                                NN2.Y += -STUBLEN_END * Math.Sin(L_PlanAngle)
                            End If
                        End If
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Builds a new node for one end of a general-type strut from the item named by ItemTag.
        ''' CONNECT_DEFAULT and any unmatched type return the fresh node without setting its
        ''' coordinates.
        ''' </summary>
        Public Function GetNodeFromGeneralConnectionType(ByRef ConnectItemType As Integer, ByRef ItemTag As String, ByRef P3 As Project3D_Deep, ByRef IsStart As Boolean) As NODE
            Dim NN As New NODE(False)
            Select Case ConnectItemType
                Case Is = CONNECT_WALLITEM
                    Dim W As New List(Of PairItemSelection)
                    ' GetWallItemsByTag also fills W with index pairs. Only the first item and
                    ' first pair are used: Index1 selects the wall perimeter and Index2 the
                    ' segment.
                    Dim WW As List(Of WallItemDx) = P3.GetWallItemsByTag(ItemTag, W)
                    If Not (WW Is Nothing) Then
                        If WW.Count > 0 Then
                            Dim Pmenu As PairItemSelection = W(0)
                            Dim WidxDX As WallItemDx = WW(0)
                            Dim Seg As WallSegment = P3.WallPerimeters(Pmenu.Index1).SEGS(Pmenu.Index2)
                            Dim MyR As Vertex = Seg.GetWallItemDXRelativePosition(WidxDX, False)
                            'now check if the reference section is a rockwall
                            Dim ReferenceOffset As Double = 0
                            ' The position along the segment is the item's relative x plus half
                            ' the thickness W of its wall section, if that section is found. For
                            ' example, x = 2 and W = 0.6 give 2.3 from the start vertex.
                            ReferenceOffset = MyR.x
                            Dim REFwall As Wall = Wall.ReturnFromTag(P3.WallSections, WidxDX.SectionTag)
                            If Not (REFwall Is Nothing) Then
                                ReferenceOffset += REFwall.W / 2
                            End If
                            Dim NOD1 As Node3D = Seg.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                            Dim NOD2 As Node3D = Seg.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
                            Dim ANGLcur As Double = FindAnglefromX(NOD1, NOD2)
                            ' The node is placed along the segment direction from its start
                            ' vertex. Its elevation is z1 or z2, depending on which end is being
                            ' built; the strut offsets are not used for wall items.
                            NN.X = NOD1.X + ReferenceOffset * Math.Cos(ANGLcur)
                            NN.Y = NOD1.Y + ReferenceOffset * Math.Sin(ANGLcur)
                            If IsStart = True Then
                                NN.Z = z1
                            Else
                                NN.Z = z2
                            End If
                        End If
                    End If
                ' The node lies on the segment at OFFset1 (start) or OFFset2 (end) from the start
                ' vertex, at elevation z1 or z2.
                Case Is = CONNECT_WALLSEGMENT
                    Dim Seg1 As WallSegment = P3.GetWallSegmentByTag(ItemTag, -1)
                    Dim NOD1 As Node3D = Seg1.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
                    Dim NOD2 As Node3D = Seg1.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)
                    Dim ANGLcur As Double = FindAnglefromX(NOD1, NOD2)
                    ' For a segment parallel to Y, Cos of the angle comes out as a tiny nonzero
                    ' value instead of 0. Rounding to 5 places makes X stay exactly NOD1.X; for
                    ' example, Cos(π/2) ≈ 6.1e-17 rounds to 0.
                    If NOD1.X = NOD2.X Then
                        If IsStart Then
                            NN.Z = z1
                            NN.X = NOD1.X + OFFset1 * Math.Round(Math.Cos(ANGLcur), 5)
                            NN.Y = NOD1.Y + OFFset1 * Math.Round(Math.Sin(ANGLcur), 5)
                        Else
                            NN.Z = z2
                            NN.X = NOD1.X + OFFset2 * Math.Round(Math.Cos(ANGLcur), 5)
                            NN.Y = NOD1.Y + OFFset2 * Math.Round(Math.Sin(ANGLcur), 5)
                        End If
                    Else
                        If IsStart Then
                            NN.Z = z1
                            NN.X = NOD1.X + OFFset1 * Math.Cos(ANGLcur)
                            NN.Y = NOD1.Y + OFFset1 * Math.Sin(ANGLcur)
                        Else
                            NN.Z = z2
                            NN.X = NOD1.X + OFFset2 * Math.Cos(ANGLcur)
                            NN.Y = NOD1.Y + OFFset2 * Math.Sin(ANGLcur)
                        End If
                    End If
                Case Is = CONNECT_DEFAULT
            End Select

            Return NN
        End Function
    End Class

End Module
End Namespace
