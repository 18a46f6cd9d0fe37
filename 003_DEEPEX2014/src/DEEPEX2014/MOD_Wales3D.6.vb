' Draws one wale segment in plan on a GDI+ Graphics and gathers the outlines it draws into
' DetectPath.GRP. WalerSectionType picks the route. Hydraulic walers are drawn piece by piece from
' HYDsegs, each piece in its own color, and then their joints are drawn. Sections that go through
' WSG(WL_Index).Type first have their end nodes moved against the start and end walers, by line
' intersections or mitre offsets, before DrawPlan_Beam or DrawPlan_ConcreteBeam draws them. Timber
' walers are drawn as a SteelBeam built from timber sizes, then an optional name label is placed
' beside the segment, and the steel connections tagged to this wale are drawn last in a separate
' Try block.
Imports System.Drawing

Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment
        ''' <summary>
        ''' BETA is ByRef, so the timber branch, which sets it to 90, also changes the caller's
        ''' variable. MyN is only handed on to DrawConnectionPlan. NN1 and NN2 serve throughout as
        ''' the unmoved ends for angles, moment joints and the label.
        ''' </summary>
        Public Overloads Sub DrawPlan(ByVal OptDrawSteelConnection As Boolean, ByRef MyN As Integer, ByRef g As Graphics, ByRef WSG As List(Of WaleSection), ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef BETA As Double, ByRef C_Off As Double, ByRef AutoC_off As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef OptShowName As Boolean, ByRef HWSG As List(Of HydraulicWale), ByRef P3 As Project3D_Deep, Optional optShowSection As Boolean = False)

            ' Any exception in this block ends this segment's drawing and nothing is reported; the
            ' steel connection block after it still runs.
            Try
                ' DetectPath is created on first use with zero arguments, so every branch below
                ' can add to DetectPath.GRP without a null check.
                If DetectPath Is Nothing Then DetectPath = New DetectionPath(0, 0, 0, 0)
                ' i is WL_Index, the same index into WSG, HWSG and P3.HydraulicWalers in every
                ' branch.
                Dim i = WL_Index

                ' C_Waler fills only the beam drawn through DrawPlan_Beam in the WSG Type 0
                ' branch; black-and-white mode turns it white.
                Dim C_Waler As Color = Color.Crimson


                If OptDrawBlackWhite = True Then C_Waler = Color.White
                Dim MyBrush As SolidBrush = New SolidBrush(C_Waler)

                ' WalerSectionType 1 draws hydraulic pieces, 0 goes on to the WSG section Type,
                ' and 2 draws timber; any other value draws no beam but still reaches the label
                ' and connection steps.
                Select Case Me.WalerSectionType

                    Case 1


                        'checking integrity of hydraulic wale segs list
                        If Me.HYDsegs.Count = 0 Then Me.HYDsegs = Me.generateHydWaleSegList(P3)
                        'reset the detection path to redraw
                        DetectPath.GRP.Reset()
                        ' Each piece is drawn into its own GraphicsPath so that path can be merged
                        ' into DetectPath.GRP and then disposed together with the piece's brush.
                        For Each hwall In Me.HYDsegs

                            Dim hwandPath = New Drawing2D.GraphicsPath
                            Dim MyBrush2 As SolidBrush
                            ' hwall.Type picks both the section taken from HWSG(i) and the fill: 0
                            ' uses MainSection in the color stored on P3.HydraulicWalers(i); 1, 2
                            ' and 3 use HYDout, HYDinn and TRANS in red, yellow and orange; any
                            ' other value falls back to MainSection in gray.
                            Select Case hwall.Type

                                Case 0
                                    MyBrush2 = New SolidBrush(P3.HydraulicWalers(i).MyColor)
                                    DrawPlan_Beam(g, HWSG(i).MainSection, Xo, Yo, MyG, SCLP, SCL, hwall.NN1, hwall.NN2, BETA, C_Off, AutoC_off, 0, 0, hwandPath, MyBrush2, True)
                                Case 1 'HYD OUTLET
                                    MyBrush2 = New SolidBrush(Color.Red)
                                    DrawPlan_Beam(g, HWSG(i).HYDout, Xo, Yo, MyG, SCLP, SCL, hwall.NN1, hwall.NN2, BETA, C_Off, AutoC_off, 0, 0, hwandPath, MyBrush2, True)
                                Case 2 'HYDinn/shaft
                                    MyBrush2 = New SolidBrush(Color.Yellow)
                                    DrawPlan_Beam(g, HWSG(i).HYDinn, Xo, Yo, MyG, SCLP, SCL, hwall.NN1, hwall.NN2, BETA, C_Off, AutoC_off, 0, 0, hwandPath, MyBrush2, True)
                                Case 3 'trans
                                    MyBrush2 = New SolidBrush(Color.Orange)
                                    DrawPlan_Beam(g, HWSG(i).TRANS, Xo, Yo, MyG, SCLP, SCL, hwall.NN1, hwall.NN2, BETA, C_Off, AutoC_off, 0, 0, hwandPath, MyBrush2, True)
                                Case Else
                                    MyBrush2 = New SolidBrush(Color.Gray)
                                    DrawPlan_Beam(g, HWSG(i).MainSection, Xo, Yo, MyG, SCLP, SCL, hwall.NN1, hwall.NN2, BETA, C_Off, AutoC_off, 0, 0, hwandPath, MyBrush2, True)

                            End Select


                            ' The connect flag True joins the first figure of the piece's outline
                            ' to the last figure already in GRP.
                            DetectPath.GRP.AddPath(hwandPath, True)
                            MyBrush2.Dispose()
                            hwandPath.Dispose()
                        Next

                        'draw joints needs to be done for the item with the most influence on the joints 
                        For Each grf In drawJoints(g, HWSG(i), Xo, Yo, MyG, NN1, NN2, HWSG, P3.GeneralInfo)
                            DetectPath.GRP.AddPath(grf, True)
                        Next

                    Case 0

                        ' The section's own Type splits this branch: 0 ends in DrawPlan_Beam with
                        ' moved ends and end angles, 1 ends in DrawPlan_ConcreteBeam, where
                        ' cap-beam widths are also taken from the wall.
                        Select Case WSG(WL_Index).Type

                            Case 0

                                ' NN holds the end points actually drawn. They start from clones
                                ' of NN1 and NN2 and are moved by the start and end logic below,
                                ' while NN1 and NN2 keep giving the segment's direction.
                                Dim NN(1) As NODE
                                Dim C_outset1 As Double = 0
                                Dim C_outset2 As Double = 0
                                ' Both angles are worked out in radians and converted to degrees
                                ' before DrawPlan_Beam gets them; they stay 0 at an end with no
                                ' attached waler.
                                Dim Ange_WalerNode1, Ange_WalerNode2 As Double
                                Ange_WalerNode1 = 0
                                Ange_WalerNode2 = 0
                                NN(0) = NN1.Clone(False)
                                NN(1) = NN2.Clone(False)


                                ' The start end is only adjusted when a start waler index is set
                                ' and ConnectionTypeToStartWaler is positive; otherwise NN(0)
                                ' stays at the clone of NN1.
                                If Me.StartWalerIndex >= 0 Then


                                    If Me.ConnectionTypeToStartWaler > 0 Then
                                        'get waler attached to the start
                                        Dim StartWaler = Me.GetStartWaler(P3.WaleSegments, True)
                                        Dim MyPointList As New List(Of NODE)
                                        MyPointList = StartWaler.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                                        Dim ang1, ang2A As Double
                                        ' ang1 is the direction of this segment from NN1 to NN2,
                                        ' and angbeta is the direction of the start waler from its
                                        ' first node to its second; every case below works from
                                        ' this pair.
                                        ang1 = FindAnglefromX(NN1, NN2)
                                        ang2A = FindAnglefromX(MyPointList(0), MyPointList(1))
                                        Dim angbeta = ang2A
                                        ' myWidthWaler, the start waler's plan width, sets how far
                                        ' that waler's line is shifted; myWidthMainWaler scales
                                        ' the mitre offsets of this segment.
                                        Dim myWidthWaler As Double = StartWaler.Return_MyPlanWidth(WSG, P3.HydraulicWalers, StartWaler.WL_Index, P3, True)
                                        Dim myWidthMainWaler As Double = Me.Return_MyPlanWidth(WSG, P3.HydraulicWalers, StartWaler.WL_Index, P3, True)
                                        Dim capvar = False
                                        ' capvar picks which node of the start waler the shifted
                                        ' line is built from. With ExtendWalerStartType 0 it is
                                        ' True only when NN2 matches the start waler's first node
                                        ' after rounding X and Y to three decimals (12.3451 and
                                        ' 12.3449 both give 12.345); any other
                                        ' ExtendWalerStartType forces it True.
                                        If Me.ExtendWalerStartType = 0 Then
                                            If Math.Round(NN2.X, 3) = Math.Round(MyPointList(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(MyPointList(0).Y, 3) Then

                                                capvar = True
                                            End If
                                        Else
                                            capvar = True
                                        End If

                                        Select Case Me.ConnectionTypeToStartWaler
                                            Case 1 'corner with no connection waler

                                                Dim myNodeShifted As New NODE(False)
                                                If capvar Then
                                                    Dim checkvar = False
                                                    ' The start waler's first node is shifted by that
                                                    ' waler's width at angbeta minus 90 degrees, which
                                                    ' gives a line parallel to it; the crossing of that
                                                    ' line with this segment's line through NN1 is
                                                    ' written into NN(0).
                                                    myNodeShifted = OffSetNodeObj(MyPointList(0), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    ' A shared X means the start waler is vertical in
                                                    ' plan, where Math.Tan(angbeta) has no usable value,
                                                    ' so checkvar flags that case to
                                                    ' LinesInfiniteIntersect.
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN(0).X, NN(0).Y)

                                                Else
                                                    ' checkvar starts True, so the intersection further
                                                    ' down runs unless the mitre just below takes over.
                                                    Dim checkvar = True
                                                    If Me.ConnectionTypeToStartWaler = 1 Then
                                                        ' When the start waler's own end connection is also
                                                        ' type 1, a mitre offset is used instead:
                                                        ' Ange_WalerNode1 = ang1 + 3π/2 − angbeta, and NN1
                                                        ' is offset along ang1 by C_outset1 = −0.5 × width ×
                                                        ' tan of that angle.
                                                        If P3.WaleSegments(Me.StartWalerIndex).ConnectionTypeToEndWaler = 1 Then

                                                            Ange_WalerNode1 = ang1 + 3 * Math.PI / 2 - angbeta
                                                            checkvar = False
                                                            C_outset1 = -0.5 * myWidthMainWaler * Math.Tan(Ange_WalerNode1)

                                                            ' For parallel walers (ang1 = angbeta) the angle is
                                                            ' 3π/2, where sin is −1 and tan has no bound, so the
                                                            ' angle and the offset both fall to 0 and
                                                            ' OffSetNodeObj is called with a zero offset.
                                                            If Math.Round(Math.Abs(Math.Sin(Ange_WalerNode1)), 3) = 1 Then

                                                                Ange_WalerNode1 = 0
                                                                C_outset1 = 0
                                                            End If

                                                            NN(0) = OffSetNodeObj(NN1, C_outset1, ang1, 0)
                                                        End If


                                                    End If

                                                    Dim checkvar2 = False
                                                    If checkvar Then
                                                        ' Otherwise the shifted line is built from the start
                                                        ' waler's second node, and the crossing goes into
                                                        ' checkNode so it can be vetted before it replaces
                                                        ' NN(0).
                                                        myNodeShifted = OffSetNodeObj(MyPointList(1), myWidthWaler, angbeta - Math.PI / 2, 0)

                                                        If MyPointList(0).X = MyPointList(1).X Then checkvar2 = True
                                                        Dim checkNode = (NN(0)).Clone(False)
                                                        ' The Boolean result of LinesInfiniteIntersect gates
                                                        ' the distance test; when it returns False, NN(0) is
                                                        ' left as it was.
                                                        If LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar2, NN1.X, NN1.Y, Math.Tan(ang1), checkNode.X, checkNode.Y) Then
                                                            Dim mydist = Node_DistancePlan(checkNode, NN(0))
                                                            ' The crossing is kept only when it lies within this
                                                            ' segment's width of the current NN(0), with both
                                                            ' values rounded to 7 decimals. With width 0.6, a
                                                            ' crossing 0.4 away is taken and one 2.0 away, as
                                                            ' nearly parallel lines give, is dropped.
                                                            If Math.Round(mydist, 7) <= Math.Round(myWidthMainWaler, 7) Then
                                                                NN(0) = checkNode.Clone(False)
                                                            End If

                                                        End If
                                                    End If

                                                End If

                                            Case 2 'Start1
                                                ' The two lines reduce to Ange_WalerNode1 = 0.5 ×
                                                ' (ang1 − angbeta), half the angle between the
                                                ' walers. Example: ang1 = π/2 and angbeta = 0 give
                                                ' π/4, whose tan is 1, so with width 0.6 C_outset1 =
                                                ' −0.3 and NN1 is offset by −0.3 along ang1.
                                                Ange_WalerNode1 = 0.5 * (ang1 + angbeta) + 3 * Math.PI / 2
                                                Ange_WalerNode1 = ang1 + 3 * Math.PI / 2 - Ange_WalerNode1
                                                C_outset1 = -0.5 * myWidthMainWaler * Math.Tan(Ange_WalerNode1)

                                                NN(0) = OffSetNodeObj(NN1, C_outset1, ang1, 0)
                                            Case 3 'Start2

                                                ' Case 3 uses sin instead of tan. ang1 = π/2 with
                                                ' angbeta = 0 gives angle 0 and no offset, while
                                                ' angbeta = −π/2 gives π/2 and an offset of half the
                                                ' width, 0.3 for width 0.6.
                                                Ange_WalerNode1 = ang1 - Math.PI / 2 - angbeta
                                                C_outset1 = 0.5 * myWidthMainWaler * Math.Sin(Ange_WalerNode1)
                                                NN(0) = OffSetNodeObj(NN1, C_outset1, ang1, 0)
                                        End Select
                                        ' Converts to degrees with the sign flipped, so π/4
                                        ' becomes −45; the plan's Y axis is inverted on screen, as
                                        ' the label position below shows with Ymax − Y.
                                        Ange_WalerNode1 *= -180 / Math.PI
                                    End If
                                End If


                                ' The end side follows the start side but moves NN(1), and here
                                ' capvar is only the node-match test, with no ExtendWalerStartType
                                ' override.
                                If Me.EndWalerIndex >= 0 Then


                                    If Me.ConnectionTypeToEndWaler > 0 Then
                                        'get waler attached to the end
                                        Dim EndWaler = Me.GetEndWaler(P3.WaleSegments, True)
                                        Dim MyPointList As New List(Of NODE)
                                        MyPointList = EndWaler.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                                        Dim ang1, ang2B As Double
                                        ang1 = FindAnglefromX(NN1, NN2)
                                        ang2B = FindAnglefromX(MyPointList(0), MyPointList(1))
                                        Dim angbeta = ang2B
                                        Dim myWidthWaler As Double = EndWaler.Return_MyPlanWidth(WSG, P3.HydraulicWalers, EndWaler.WL_Index, P3, True)
                                        Dim myWidthMainWaler As Double = Me.Return_MyPlanWidth(WSG, P3.HydraulicWalers, EndWaler.WL_Index, P3, True)
                                        Dim capvar = False
                                        If Math.Round(NN2.X, 3) = Math.Round(MyPointList(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(MyPointList(0).Y, 3) Then

                                            capvar = True
                                        End If

                                        Select Case Me.ConnectionTypeToEndWaler
                                            Case 1
                                                Dim myNodeShifted As New NODE(False)
                                                ' In the matching case NN(1) first becomes the
                                                ' crossing of the shifted end-waler line with this
                                                ' segment's line. It is then pushed a further
                                                ' C_outset2 along ang1 by the same mitre formula as
                                                ' the start side, and the push is skipped when the
                                                ' offset is 0, which includes the parallel case
                                                ' reset just below.
                                                If capvar Then
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(0), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN(1).X, NN(1).Y)
                                                    Ange_WalerNode2 = ang1 + 3 * Math.PI / 2 - angbeta
                                                    C_outset2 = -0.5 * myWidthMainWaler * Math.Tan(Ange_WalerNode2)

                                                    If Math.Round(Math.Abs(Math.Sin(Ange_WalerNode2)), 3) = 1 Then

                                                        Ange_WalerNode2 = 0
                                                        C_outset2 = 0
                                                    End If
                                                    If Not C_outset2 = 0 Then
                                                        NN(1) = OffSetNodeObj(NN(1), C_outset2, ang1, 0)

                                                    End If

                                                Else
                                                    Dim checkvar = False
                                                    ' Without a node match, the shifted line starts at
                                                    ' the end waler's second node, and the crossing
                                                    ' becomes NN(1) without the distance check that the
                                                    ' start side applies.
                                                    myNodeShifted = OffSetNodeObj(MyPointList(1), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN(1).X, NN(1).Y)
                                                End If
                                            Case 2
                                                ' These two lines reduce to 0.5 × (ang1 − ang2B),
                                                ' since ang1 + π/2 − (ang1 + π + ang2B)/2 cancels
                                                ' down to it. For ang1 = π/2 and ang2B = 0 that is
                                                ' π/4, so with width 0.6 C_outset2 = 0.3 and NN2
                                                ' moves −0.3 along ang1.
                                                Ange_WalerNode2 = (ang1 + Math.PI + ang2B) * 0.5
                                                Ange_WalerNode2 = ang1 + Math.PI / 2 - Ange_WalerNode2
                                                C_outset2 = 0.5 * myWidthMainWaler * Math.Tan(Ange_WalerNode2)

                                                NN(1) = OffSetNodeObj(NN2, -C_outset2, ang1, 0)
                                            Case 3
                                                ' This is the same sine rule as start Case 3,
                                                ' applied from NN2 with the opposite sign.
                                                Ange_WalerNode2 = ang1 - Math.PI / 2 - angbeta
                                                C_outset2 = 0.5 * myWidthMainWaler * Math.Sin(Ange_WalerNode2)

                                                NN(1) = OffSetNodeObj(NN2, -C_outset2, ang1, 0)
                                        End Select
                                        Ange_WalerNode2 *= -180 / Math.PI
                                    End If
                                End If

                                ' The beam is drawn between the moved nodes with both end angles
                                ' in degrees, straight into DetectPath.GRP rather than into a
                                ' separate path.
                                DrawPlan_Beam(g, WSG(i).BM, Xo, Yo, MyG, SCLP, SCL, NN(0), NN(1), BETA, C_Off, AutoC_off, Ange_WalerNode1, Ange_WalerNode2, DetectPath.GRP, MyBrush, True)


                                ' Moment joints go at the original NN1 and NN2, sized by this
                                ' segment's plan width, and only when MC_L holds entries.
                                If Me.MC_L.Count > 0 Then

                                    Dim gf = Return_MyPlanWidth(WSG, HWSG, i, P3, True)
                                    DrawMomentJoints(g, NN1, NN2, MyG, MyI, Xo, Yo, C_Off, OptDrawBlackWhite, gf)
                                End If

                            Case 1
                                ' The offset and the auto flag are copied into locals, so a cap
                                ' beam can override them without touching the caller's ByRef C_Off
                                ' and AutoC_off.
                                Dim C_ConcreteOff As Double = C_Off


                                Dim Auto_BEAMoff As Boolean = AutoC_off
                                Dim cap_btn_color As New SolidBrush(Color.LightGray)

                                ' WalerCapDepth stays 0 unless this segment is a cap beam; the
                                ' Case 3 width rules below depend on it.
                                Dim WalerCapDepth = 0.0
                                If Me.IsCapBeam = True Then
                                    C_ConcreteOff = 0
                                    Try
                                        ' For an unlinked wall segment the thickness comes from
                                        ' its wall section, otherwise from the design section's
                                        ' staging at WallIndex; class index 29 uses
                                        ' Diaphragm(0).Tf × ConvDX. A 0.8 wall gives offset 0.4
                                        ' and depth 0.8. If this throws, both values stay 0.
                                        If P3.WallPerimeters(WP_Index).SEGS(WS_Index).DoNotLinkToDesignSection Then

                                            Dim myWall As Wall = P3.WallSections(P3.WallPerimeters(WP_Index).SEGS(WS_Index).WallSectionIndex)
                                            C_ConcreteOff = myWall.W / 2
                                            WalerCapDepth = myWall.W

                                            If myWall.WallTypeClassIndex = 29 Then 'timber
                                                C_ConcreteOff = myWall.Diaphragm(0).Tf * MyI.ConvDX / 2
                                                WalerCapDepth = myWall.Diaphragm(0).Tf * MyI.ConvDX
                                            End If

                                        Else

                                            Dim DS = P3.WallPerimeters(WP_Index).SEGS(WS_Index).DSindex
                                            Dim W1 = P3.WallPerimeters(WP_Index).SEGS(WS_Index).WallIndex
                                            C_ConcreteOff = P3.DesignSections(DS).Staging(W1).MyWall.W / 2
                                            WalerCapDepth = P3.DesignSections(DS).Staging(W1).MyWall.W

                                        End If

                                    Catch ex As Exception
                                    End Try
                                    ' Cap beams switch off the automatic offset and are filled
                                    ' light gray at alpha 125 of 255, so they come out
                                    ' semi-transparent, while other beams keep the opaque light
                                    ' gray set above.
                                    Auto_BEAMoff = False
                                    Dim capAsterisk As Color = Color.FromArgb(125, Color.LightGray)
                                    cap_btn_color = New SolidBrush(capAsterisk)

                                End If

                                ' Ange1 and Ange2 are the end angles, and NN1x and NN2x are the
                                ' moved nodes handed to DrawPlan_ConcreteBeam. WallOffset is then
                                ' filled from the attached waler's wall, and an unset Double
                                ' starts at 0.
                                Dim Ange1 As Double
                                Ange1 = 0
                                Dim Ange2 As Double
                                Ange2 = 0
                                Dim NN1x = NN1.Clone(False)
                                Dim NN2x = NN2.Clone(False)
                                Dim WallOffset As Double


                                If Me.StartWalerIndex >= 0 Then


                                    If Me.ConnectionTypeToStartWaler > 0 Then
                                        'get waler attached to the start
                                        Dim StartWaler = Me.GetStartWaler(P3.WaleSegments, True)
                                        Dim MyPointList As New List(Of NODE)
                                        MyPointList = StartWaler.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                                        Dim ang1, ang2A As Double
                                        ang1 = FindAnglefromX(NN1, NN2)
                                        ang2A = FindAnglefromX(MyPointList(0), MyPointList(1))
                                        Dim angbeta = ang2A
                                        ' These widths come from Return_MyPlanWidthNoCapEffect,
                                        ' and the cap adjustment is applied by hand below using
                                        ' WallOffset and WalerCapDepth.
                                        Dim myWidthWaler As Double = StartWaler.Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, StartWaler.WL_Index, P3)
                                        Dim myWidthMainWaler As Double = Me.Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, StartWaler.WL_Index, P3)
                                        ' As on the end side of this branch, capvar is only the
                                        ' node match, with no ExtendWalerStartType override.
                                        Dim capvar = False
                                        If Math.Round(NN2.X, 3) = Math.Round(MyPointList(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(MyPointList(0).Y, 3) Then

                                            capvar = True
                                        End If

                                        'find the wall thickness for offset
                                        Try
                                            Dim myWall As Wall
                                            ' This uses the same thickness lookup as the cap beam
                                            ' above, but for the start waler's wall perimeter and
                                            ' segment; if it throws, WallOffset keeps its current
                                            ' value.
                                            If P3.WallPerimeters(StartWaler.WP_Index).SEGS(StartWaler.WS_Index).DoNotLinkToDesignSection Then

                                                myWall = P3.WallSections(P3.WallPerimeters(StartWaler.WP_Index).SEGS(StartWaler.WS_Index).WallSectionIndex)
                                                WallOffset = myWall.W

                                                If myWall.WallTypeClassIndex = 29 Then 'timber

                                                    WallOffset = myWall.Diaphragm(0).Tf * MyI.ConvDX
                                                End If

                                            Else

                                                Dim DS = P3.WallPerimeters(StartWaler.WP_Index).SEGS(StartWaler.WS_Index).DSindex
                                                Dim W1 = P3.WallPerimeters(StartWaler.WP_Index).SEGS(StartWaler.WS_Index).WallIndex
                                                WallOffset = P3.DesignSections(DS).Staging(W1).MyWall.W

                                            End If

                                        Catch ex As Exception
                                        End Try


                                        Select Case Me.ConnectionTypeToStartWaler

                                            Case 1 'corner with no connection waler
                                                Dim myNodeShifted As New NODE(False)
                                                ' The start waler's offset is made negative. For a
                                                ' cap beam it is −(width − WallOffset)/2, so width
                                                ' 1.2 with a 0.8 wall gives −0.2; any other waler
                                                ' uses its full width, −1.2.
                                                If StartWaler.IsCapBeam Then
                                                    myWidthWaler = -(myWidthWaler - WallOffset) / 2
                                                Else
                                                    myWidthWaler = -myWidthWaler
                                                End If

                                                If capvar Then
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(0), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    ' When the slopes differ by less than 0.1, the lines
                                                    ' count as near parallel and NN1x is put back on NN1
                                                    ' instead of being intersected; tan 0 against tan
                                                    ' 0.05 ≈ 0.05 takes this path.
                                                    If Math.Abs(Math.Tan(ang1) - Math.Tan(angbeta)) < 0.1 Then
                                                        NN1x.X = NN1.X
                                                        NN1x.Y = NN1.Y
                                                    Else
                                                        LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN1x.X, NN1x.Y)
                                                    End If

                                                Else
                                                    Dim checkvar = False
                                                    ' The second-node route negates the offset again, so
                                                    ' its line is shifted to the opposite side from the
                                                    ' first-node route.
                                                    myNodeShifted = OffSetNodeObj(MyPointList(1), -myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    If Math.Abs(Math.Tan(ang1) - Math.Tan(angbeta)) < 0.1 Then
                                                        NN1x.X = NN1.X
                                                        NN1x.Y = NN1.Y
                                                    Else
                                                        LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN1x.X, NN1x.Y)
                                                    End If
                                                End If

                                            Case 2
                                                ' This is the same half angle as the steel Case 2. A
                                                ' cap start waler reduces the width by half the wall
                                                ' (1.0 − 0.8/2 = 0.6, positive); any other start
                                                ' waler has it negated (−1.0), so the two push NN1x
                                                ' in opposite directions.
                                                Ange1 = 0.5 * (ang1 + angbeta) + 3 * Math.PI / 2
                                                Ange1 = ang1 + 3 * Math.PI / 2 - Ange1
                                                If StartWaler.IsCapBeam Then
                                                    myWidthMainWaler += -WallOffset / 2

                                                Else
                                                    myWidthMainWaler = -myWidthMainWaler

                                                End If
                                                Dim C_outset1 As Double = 0.5 * myWidthMainWaler * Math.Tan(Ange1)

                                                NN1x = OffSetNodeObj(NN1, C_outset1, ang1, 0)
                                            Case 3
                                                Dim myNodeShifted As NODE
                                                ' The width becomes (width + WalerCapDepth)/2, so
                                                ' 1.0 with depth 0.6 gives 0.8; when this segment is
                                                ' not a cap beam the depth is 0 and the width is
                                                ' simply halved.
                                                myWidthWaler += -(myWidthWaler - WalerCapDepth) / 2

                                                If capvar Then
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(0), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN1x.X, NN1x.Y)

                                                Else
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(1), -myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN1x.X, NN1x.Y)

                                                End If
                                        End Select
                                        ' Radians are converted to degrees with the sign flipped,
                                        ' as in the steel branch.
                                        Ange1 *= -180 / Math.PI

                                    End If


                                End If

                                ' The end side repeats the start-side rules on NN2x, but each node
                                ' route shifts its line by the opposite sign from the matching
                                ' start route.
                                If Me.EndWalerIndex >= 0 Then


                                    If Me.ConnectionTypeToEndWaler > 0 Then
                                        'get waler attached to the end
                                        Dim EndWaler = Me.GetEndWaler(P3.WaleSegments, True)
                                        Dim MyPointList As New List(Of NODE)
                                        MyPointList = EndWaler.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)
                                        Dim ang1, ang2A As Double
                                        ang1 = FindAnglefromX(NN1, NN2)
                                        ang2A = FindAnglefromX(MyPointList(0), MyPointList(1))
                                        Dim angbeta = ang2A
                                        Dim myWidthWaler As Double = EndWaler.Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, EndWaler.WL_Index, P3)
                                        Dim myWidthMainWaler As Double = Me.Return_MyPlanWidthNoCapEffect(WSG, P3.HydraulicWalers, EndWaler.WL_Index, P3)
                                        Try
                                            ' This lookup follows the same routes as the start
                                            ' side. If it throws, WallOffset keeps the value set
                                            ' on the start side, or 0.
                                            If P3.WallPerimeters(EndWaler.WP_Index).SEGS(EndWaler.WS_Index).DoNotLinkToDesignSection Then
                                                Dim myWall As Wall = P3.WallSections(P3.WallPerimeters(EndWaler.WP_Index).SEGS(EndWaler.WS_Index).WallSectionIndex)
                                                WallOffset = myWall.W
                                                If myWall.WallTypeClassIndex = 29 Then 'timber
                                                    WallOffset = myWall.Diaphragm(0).Tf * MyI.ConvDX
                                                End If
                                            Else
                                                Dim DS = P3.WallPerimeters(EndWaler.WP_Index).SEGS(EndWaler.WS_Index).DSindex
                                                Dim W1 = P3.WallPerimeters(EndWaler.WP_Index).SEGS(EndWaler.WS_Index).WallIndex
                                                WallOffset = P3.DesignSections(DS).Staging(W1).MyWall.W
                                            End If


                                        Catch ex As Exception

                                        End Try

                                        Dim capvar = False
                                        If Math.Round(NN2.X, 3) = Math.Round(MyPointList(0).X, 3) And Math.Round(NN2.Y, 3) = Math.Round(MyPointList(0).Y, 3) Then

                                            capvar = True
                                        End If

                                        Select Case Me.ConnectionTypeToEndWaler
                                            Case 1

                                                Dim myNodeShifted As NODE
                                                If capvar Then
                                                    If EndWaler.IsCapBeam Then

                                                        myWidthWaler = -(myWidthWaler - WallOffset) / 2

                                                    Else
                                                        myWidthWaler = -myWidthWaler
                                                    End If

                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(0), -myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    If Math.Abs(Math.Tan(ang1) - Math.Tan(angbeta)) < 0.1 Then
                                                        NN2x.X = NN2.X
                                                        NN2x.Y = NN2.Y
                                                    Else
                                                        LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN2x.X, NN2x.Y)
                                                    End If

                                                Else
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(1), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN2x.X, NN2x.Y)
                                                End If

                                            Case 2
                                                ' This reduces to 0.5 × (ang1 − ang2A), as in the
                                                ' steel end case, and the cap/non-cap width rule is
                                                ' the start side's. Here NN2x is offset by
                                                ' +C_outset2, where the steel branch used
                                                ' −C_outset2.
                                                Ange2 = (ang1 + Math.PI + ang2A) * 0.5
                                                Ange2 = ang1 + Math.PI / 2 - Ange2

                                                If EndWaler.IsCapBeam Then

                                                    myWidthMainWaler += -WallOffset / 2


                                                Else
                                                    myWidthMainWaler = -myWidthMainWaler
                                                End If


                                                Dim C_outset2 As Double = 0.5 * myWidthMainWaler * Math.Tan(Ange2)

                                                NN2x = OffSetNodeObj(NN2, C_outset2, ang1, 0)
                                            Case 3
                                                Dim myNodeShifted As NODE

                                                myWidthWaler += -(myWidthWaler - WalerCapDepth) / 2
                                                If capvar Then
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(0), -myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN2x.X, NN2x.Y)

                                                Else
                                                    Dim checkvar = False
                                                    myNodeShifted = OffSetNodeObj(MyPointList(1), myWidthWaler, angbeta - Math.PI / 2, 0)
                                                    If MyPointList(0).X = MyPointList(1).X Then checkvar = True
                                                    LinesInfiniteIntersect(myNodeShifted.X, myNodeShifted.Y, Math.Tan(angbeta), checkvar, NN1.X, NN1.Y, Math.Tan(ang1), NN2x.X, NN2x.Y)
                                                End If
                                        End Select
                                        Ange2 *= -180 / Math.PI

                                    End If
                                End If

                                ' The concrete beam is drawn between NN1x and NN2x with the
                                ' possibly overridden offset, the auto flag and the cap brush,
                                ' straight into DetectPath.GRP.
                                DrawPlan_ConcreteBeam(g, WSG(i).SL, Xo, Yo, MyG, SCLP, SCL, NN1x, NN2x, BETA, C_ConcreteOff, Auto_BEAMoff, Ange1, Ange2, DetectPath.GRP, cap_btn_color)

                        End Select

                    Case 2
                        'timber

                        Dim myBeam As New SteelBeam
                        ' The timber section's D and b fill a SteelBeam marked TIMBER so the same
                        ' DrawPlan_Beam can draw it; BETA 90 and a burlywood brush replace the
                        ' incoming values.
                        myBeam.D = P3.TimberWalerSections(Me.WL_Index).D
                        myBeam.bf = P3.TimberWalerSections(Me.WL_Index).b
                        myBeam.Section = WalerType.TIMBER
                        BETA = 90
                        MyBrush = New SolidBrush(Color.BurlyWood)
                        DrawPlan_Beam(g, myBeam, Xo, Yo, MyG, SCLP, SCL, NN1, NN2, BETA, C_Off, AutoC_off, 0, 0, DetectPath.GRP, MyBrush, True)
                        ' Moment joints follow the same rule as the steel branch: at NN1 and NN2,
                        ' sized by the plan width, and only when MC_L is not empty.
                        If Me.MC_L.Count > 0 Then

                            Dim gf = Return_MyPlanWidth(WSG, HWSG, i, P3, True)
                            DrawMomentJoints(g, NN1, NN2, MyG, MyI, Xo, Yo, C_Off, OptDrawBlackWhite, gf)
                        End If

                End Select

                ' The label threshold uses ScaleX, divided by 3.5 when UnitSystem is above 1, and
                ' labels appear only above 1.5. In that unit system, ScaleX 6 (about 1.71) shows
                ' them and ScaleX 4 (about 1.14) does not.
                Dim myLEF As Double = MyG.ScaleX

                If P3.GeneralInfo.UnitSystem > 1 Then myLEF *= 1 / 3.5

                'place current sct name        
                If myLEF > 1.5 Then
                    If OptShowName Then
                        Dim Angle_MyWaler As Double = FindAnglefromX(NN1, NN2)

                        Dim sct_len = Node_DistancePlan(NN1, NN2) * MyG.ScaleX
                        ' The midpoint of NN1 and NN2 is mapped to pixels as Xo + (X − Xmin) ×
                        ' ScaleX and Yo + (Ymax − Y) × ScaleX, so ScaleX serves both axes and Y is
                        ' flipped.
                        Dim xc3 As Integer = CInt(Xo + ((NN1.X + NN2.X) / 2 - MyG.Xmin) * MyG.ScaleX)
                        Dim yc3 As Integer = CInt(Yo + (MyG.Ymax - (NN1.Y + NN2.Y) / 2) * MyG.ScaleX)

                        Dim myAngle4 As Double = Angle_MyWaler - Math.PI
                        Dim mystring As String = Me.Name

                        ' The label is set off from the axis by the plan width in pixels plus 0.65
                        ' of the text height, applied along the sine and cosine of the segment
                        ' angle.
                        Dim mywidth = Return_MyPlanWidth(WSG, HWSG, i, P3, True) * MyG.ScaleX + 0.65 * g.MeasureString(mystring, MyFontLarge, 100).ToSize.Height

                        xc3 = CInt(xc3 + mywidth * Math.Sin(Angle_MyWaler))
                        yc3 = CInt(yc3 + mywidth * Math.Cos(Angle_MyWaler))
                        ' The text angle is the segment angle turned by π and converted to degrees
                        ' with the sign flipped, to match the flipped Y axis.
                        myAngle4 *= -180 / Math.PI
                        If optShowSection Then
                            mystring &= ": " & Me.GetSectionDescription(WSG, HWSG, P3.TimberWalerSections, P3.GeneralInfo)
                        End If

                        ' The text is drawn only when its width is under 1.5 times the segment's
                        ' pixel length and the segment is longer than 50 pixels; a 200-pixel
                        ' segment accepts labels narrower than 300 pixels.
                        If g.MeasureString(mystring, MyFontLarge).Width < 1.5 * sct_len And sct_len > 50 Then

                            RotateStringCentered(g, mystring, CInt(myAngle4), xc3, yc3, MyFontLarge, True)
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try


            ' OptDrawSteelJoints is read once from DrawMyResults and handed to every connection
            ' drawn below.
            Dim OptDrawSteelJoints = DrawMyResults(25)

            Try
                ' Connections are matched to this segment by Tag and only those whose
                ' STRUT_TAG_TYPE is WALE are drawn; any exception stops the remaining ones without
                ' notice.
                Dim mysteelConnections = SteelConnectionInstance.ReturnListForWaleTag(P3.SteelConnections, Tag)

                If mysteelConnections.Count > 0 Then

                    For Each conn In mysteelConnections
                        If conn.STRUT_TAG_TYPE = ElementTagType.WALE Then
                            SteelConnectionDraw.DrawConnectionPlan(conn, True, g, MyG, Xo, Yo, MyN, OptDrawSteelJoints, P3.Frame3DisCalculated)
                        End If
                    Next

                End If

            Catch ex As Exception

            End Try


        End Sub
    End Class


End Module
End Namespace
