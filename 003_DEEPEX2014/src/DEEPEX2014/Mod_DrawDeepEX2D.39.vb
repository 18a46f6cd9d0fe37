' Draws segmental tunnel lining graphics: a single lining panel projected into a top view, the
' cross-section outline of a joint between segments, a tunnel instance zoomed to fit its drawing
' area, and joint stress diagrams. DrawSegmentalPanelTopView and GenerateSegmentalJointPath each
' build a list of Node3D points in a local frame, then rotate it, scale it by ConvDX and move it
' to a given centre. The panel routine then maps the points to pixels through the GraphSetting's
' Xmin, Ymax, ScaleX and ScaleY. GenerateSegmentalJointPath returns the joint outline and also
' refills the caller's WaterStopNodes list. DrawTunnelInstanceFocused writes the window extents
' and scale into the GraphSetting it receives. DrawTunnelInstanceFocusedWithResults depends on
' those values to size its stress diagrams. The stress routines form a chain from tunnel list to
' result holder to single result, which ends in MOD_RT_WALL.Draw_NormalParameter_RT_Line.
Imports DEEPEX2014.MODprojectInfo
Imports System.Drawing



Imports System.Drawing.Drawing2D
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports <xmlns:ns="DeepEx">


Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' Draws one positioned segment as a closed polygon in plan. Corners lie on a circle of the
        ''' outer radius in the local X-Z plane, and local Y runs along the tunnel. The polygon uses
        ''' X and Y, so Z is built but does not reach the screen. A segment whose reference angle
        ''' faces the +Z side gets a black outline; otherwise it gets a dashed dark gray outline.
        ''' Both are filled with MyFillBrush.
        ''' </summary>
        Public Shared Sub DrawSegmentalPanelTopView(ByRef gr As Graphics, ByRef MyG As MODgraphs.GraphSetting,
                                                        ByRef Nc As MOD_RC_Slab.Node3D,
                                                        ByRef MyI As MODprojectInfo.ProjectInformation,
                                                        ByRef sg As MOD_SegmentalLining.SegmentalLiningPositioned,
                                                        ByRef TD As MOD_SegmentalLining.TunnelSegmentSectionHolder,
                                                        ByRef MyFillBrush As SolidBrush, ByRef Xo As Integer, ByRef Yo As Integer,
                                                        ByRef AngOffsetDEG As Double, ByRef RotationFromXAxisRad As Double)

            ' An index outside TD.PANELS draws nothing and returns silently, rather than raising
            ' an out-of-range exception on the lookup below.
            If sg.SectionIndex < 0 Then Exit Sub
            If sg.SectionIndex > TD.PANELS.Count - 1 Then Exit Sub

            Dim TP As MOD_SegmentalLining.SegmentalLining = TD.PANELS(sg.SectionIndex)

            ' Every corner below sits on a circle of this radius, converted to drawing length by
            ' ConvLD.
            Dim OR_IN As Double = TP.GetOuterRadius(MyI) * MyI.ConvLD
            Dim mid As Double = OR_IN * Mod_Math.RAD(TP.THETA_DEG)
            Dim W1 As Double = TP.width
            Dim W2 As Double = TP.width
            Dim p As New List(Of Node3D)
            ' Four corners start at the origin. p(0) and p(1) sit at the BA1 end, at -Y and +Y.
            ' p(2) and p(3) sit at the ba2 end, at +Y and -Y, so walking the list goes round the
            ' panel edge.
            For K9 = 0 To 3
                p.Add(New Node3D)
            Next
            Dim BA1, ba2 As Double
            ' BA1 is the start angle in degrees and ba2 = BA1 + span. A reversed segment swaps
            ' which end gets which angle. Example: THETA1=30, THETA=45, offset 0 gives BA1=30 and
            ' ba2=75; reversed gives BA1=75 and ba2=30.
            BA1 = sg.THETA1 + AngOffsetDEG
            ba2 = BA1 + sg.THETA
            If sg.IsReversed Then
                ba2 = sg.THETA1 + AngOffsetDEG
                BA1 = BA1 + sg.THETA
            End If
            ' Adding 90 degrees measures lining angles from the +Z axis. X = R·cos(a+90) =
            ' -R·sin(a) and Z = R·sin(a+90) = R·cos(a), so angle 0 lands at X=0, Z=R.
            BA1 = Mod_Math.RAD(BA1 + 90)
            ba2 = Mod_Math.RAD(ba2 + 90)

            Dim TT As Double = TP.T * MyI.ConvDX


            Select Case TP.Shape
                ' Rectangular panel: each end uses a single angle for both of its edges, so the
                ' plan outline is a rectangle of width W between X = R·cos(BA1) and X =
                ' R·cos(ba2).
                Case MOD_SegmentalLining.SEGMENT_SHAPE.Rectangular
                    p(0).X = OR_IN * Math.Cos(BA1)
                    p(1).X = p(0).X
                    p(2).X = OR_IN * Math.Cos(ba2)
                    p(3).X = p(2).X

                    p(0).Y = -W1 / 2
                    p(1).Y = W1 / 2
                    p(2).Y = W2 / 2
                    p(3).Y = -W2 / 2

                    p(0).Z = OR_IN * Math.Sin(BA1)
                    p(1).Z = p(0).Z
                    p(2).Z = OR_IN * Math.Sin(ba2)
                    p(3).Z = p(2).Z
                ' Trapezoidal panel: each end's two corners are turned apart by an arc angle equal
                ' to half the taper offset divided by the radius. Example: taperOffsetLeft=0.2 and
                ' R=5 give ARC1 = 0.1/5 = 0.02 rad, so p(0) sits at BA1+0.02 and p(1) at BA1-0.02.
                Case MOD_SegmentalLining.SEGMENT_SHAPE.Trapezoidal_Bottom
                    Dim TAPEROFFSETL As Double = 0
                    Dim TAPEROFFSETR As Double = 0
                    Select Case TP.TAPER_DEFINITION
                        Case MOD_SegmentalLining.TAPER_DEFINITION_TYPE.Twist
                            '‘For tapered section the TAPER defines the offset (on the straight edge) from a perfect corner - the twist is the angle between the perpendicular to the center of the section and the end face of the section
                            ' For tapered section the perfect corner is the intersection with the prependicular to the top and the prependicular to the bottom.
                            TAPEROFFSETL = TP.taperOffsetLeft / 2
                            TAPEROFFSETR = TP.taperOffsetRight / 2

                        ' The Long definition leaves both offsets at zero, so its corners match
                        ' the rectangular case.
                        Case MOD_SegmentalLining.TAPER_DEFINITION_TYPE.Long
                            ' tapered section is defined by the taper difference in the circumferance direction.
                            ' For a double tapered section - we will assume the width is symetric - so the taper defined by the long (circumferance) direction will equal the taper offset

                    End Select

                    Dim ARC1 As Double = TAPEROFFSETL / OR_IN
                    Dim ARC2 As Double = TAPEROFFSETR / OR_IN
                    If sg.IsReversed Then
                    End If
                    P(0).X = OR_IN * Math.Cos(BA1 + ARC1)
                    p(1).X = OR_IN * Math.Cos(ba1 - ARC1)
                    p(2).X = OR_IN * Math.Cos(ba2 + ARC2)
                    p(3).X = OR_IN * Math.Cos(ba2 - ARC2)

                    P(0).Y = -W1 / 2
                    p(1).Y = W1 / 2
                    p(2).Y = W2 / 2
                    p(3).Y = -W2 / 2

                    p(0).Z = OR_IN * Math.Sin(BA1 + ARC1)
                    p(1).Z = OR_IN * Math.Sin(BA1 - ARC1)
                    p(2).Z = OR_IN * Math.Sin(ba2 + ARC2)
                    p(3).Z = OR_IN * Math.Sin(ba2 - ARC2)
            End Select


            ' HW and HWW are the -Y and +Y half widths used for the extra nodes at the reference
            ' angle. Both equal half the width unless the TAPERED branch below changes them.
            Dim W As Double = TP.width
            Dim HW As Double = TP.width / 2
            Dim HWW As Double = W / 2

            ' NOTE WITH TAPERED SEGMENTS - ONE TAPER EDGE AND ONE STRAIGHT EDGE - - THE TUNNEL DESIGNER CENTRELINE NUMBERING
            ' HAS EACH RING BASED ON THE STRAIGHT EDGE - AND THE NEXT RING IS DXF THE WIDTH - (if up chainage is along the increasing centreline numbering)
            ' THE THETA REF ANGLE WILL BE ALONG THE STRAIGHT EDGE - THE ANGLES THAT THE RING SPANS WILL BE OFFSET BY 1/2 THE TOTAL TAPER ANGLE TO EITHER SIDE OF THIS
            ' GIVING AN OVERLAP SIMILAR TO A SKEWED REPEATING PANEL
            ' THE JOINTS ARE DEFINED IN THIS COORDINATE SYSTEM -WHERE THE MIDDLE OF THE SECTION IS THE ZERO 

            'FOR THIS REASON THE OFFSET COORDIANTES ARE THE OFFCENTER DIRECTION SYSTEM COORDINATES

            Dim LONGpanelhalfOUTERminus, LONGpanelHalfInnerMinus As Double
            Dim LONGpanelHalfOuterPlus, LONGpanelHalfInnerPlus As Double


            ' These values stretch the corners along Y for a longitudinal taper. The "OUTER" pair
            ' moves p(0) and p(1) at the BA1 end, and the "Inner" pair moves p(2) and p(3) at the
            ' ba2 end. No_Taper leaves all four at their default of zero.
            Select Case TP.TAPER_CIRCUMFERANCE_TYPE

                Case MOD_SegmentalLining.TAPER_CIRCUMFERANCE_TYPE.No_Taper
                    'NO TAPER AT ALL - NO NEED TO DO ANYTHING
                Case MOD_SegmentalLining.TAPER_CIRCUMFERANCE_TYPE.LONGTaper
                    ' LONGTaper applies taperLongStart symmetrically to both sides at the BA1 end,
                    ' and taperLongEnd to both sides at the ba2 end.
                    LONGpanelHalfOUTERminus = TP.taperLongStart
                    LONGpanelHalfInnerMinus = TP.taperLongEnd
                    LONGpanelHalfOuterPlus = LONGpanelHalfOUTERminus
                    LONGpanelHalfInnerPlus = LONGpanelHalfInnerMinus

                Case MOD_SegmentalLining.TAPER_CIRCUMFERANCE_TYPE.TAPERED
                    ' TAPERED measures the section from an off-centre line, and DIFFSEG is how far
                    ' that line sits from mid-width. Example: width 1.5 and CenterOffsetFromStart
                    ' 0.9 give DIFFSEG 0.15, HW 0.9 and HWW 0.6. The -Y corners move to Y=-0.9,
                    ' and both taper lengths shrink by 0.15. The Plus values keep their default of
                    ' zero in this branch.
                    Dim DIFFSEG As Double = TP.CenterOffsetFromStart - TP.width / 2
                    LONGpanelHalfOUTERminus = TP.taperLongStart - DIFFSEG
                    LONGpanelHalfInnerMinus = TP.taperLongEnd - DIFFSEG

                    HWW = -TP.CenterOffsetFromStart + TP.width
                    HW = TP.CenterOffsetFromStart
                    p(0).Y = -HW
                    p(3).Y = p(0).Y
            End Select

            If sg.IsReversed Then

            End If

            ' Corners p(0) and p(3) move outward toward -Y by the Plus values, and p(1) and p(2)
            ' move toward +Y by the Minus values. Each test skips its pair when both values are
            ' zero.
            If LONGpanelHalfOUTERminus <> 0 Or LONGpanelHalfOuterPlus <> 0 Then
                P(0).Y += -LONGpanelHalfOuterPlus
                P(1).Y += LONGpanelHalfOUTERminus

            End If
            If LONGpanelHalfInnerMinus <> 0 Or LONGpanelHalfInnerPlus <> 0 Then
                P(2).Y += LONGpanelHalfInnerMinus
                P(3).Y += -LONGpanelHalfInnerPlus
            End If
            ' BT is the section reference angle, using the same +90 degree convention as the
            ' corners.
            Dim BT As Double = Mod_Math.RAD(sg.THETA_REF + AngOffsetDEG + 90)

            ' Adding the reference nodes gives the order p0, p1, B+, p2, p3, B-. Each long edge
            ' gets a vertex at the reference angle's X, with Z left at its default.
            P.Insert(2, New Node3D With {.Y = HWW, .X = OR_IN * Math.Cos(BT)})
            P.Add(New Node3D With {.Y = -HW, .X = OR_IN * Math.Cos(BT)})


            ' Sin(BA1)>0 with Sin(ba2)<0 means the span crosses the angle where cos = -1. The plan
            ' extent X = -R then lies between the ends, so extreme nodes are added there; without
            ' them the outline would cut straight across. The sign of Sin(BT) picks where they go.
            ' When it is negative, the list becomes p0, p1, E+, B+, p2, p3, B-, E-. Otherwise it
            ' becomes p0, p1, B+, E+, p2, p3, E-, B-.
            If Math.Sin(BA1) > 0 And Math.Sin(ba2) < 0 Then
                ' THEN THE IS AN 'INSIDE POINT' 
                If Math.Sin(BT) < 0 Then
                    P.Insert(2, New Node3D With {.Y = W / 2, .X = -OR_IN})
                    Dim S1 As Integer = P.Count - 1
                    P.Add(New Node3D With {.Y = -W / 2, .X = -OR_IN})
                Else
                    P.Insert(3, New Node3D With {.Y = W / 2, .X = -OR_IN})
                    Dim S1 As Integer = P.Count - 1

                    P.Insert(P.Count - 1, New Node3D With {.Y = -W / 2, .X = -OR_IN})
                End If
            End If
            ' Here the span crosses the angle where cos = +1, so the extreme nodes sit at X = +R.
            ' Insertion follows the same pattern as the case above.
            If Math.Sin(ba2) > 0 And Math.Sin(BA1) < 0 Then
                ' THEN THE IS AN 'OUTSIDE POINT' 
                If Math.Sin(BT) < 0 Then
                    P.Insert(2, New Node3D With {.Y = W / 2, .X = OR_IN})
                    Dim S1 As Integer = P.Count - 1

                    P.Add(New Node3D With {.Y = -W / 2, .X = OR_IN})
                Else
                    P.Insert(3, New Node3D With {.Y = W / 2, .X = OR_IN})
                    Dim S1 As Integer = P.Count - 1
                    P.Insert(P.Count - 1, New Node3D With {.Y = -W / 2, .X = OR_IN})
                End If
            End If

            ' Rounding to 5 decimals treats a rotation within about 1e-5 rad of π/2 as the default
            ' orientation and skips it. Otherwise all nodes turn about the local origin before
            ' scaling and translation, so the panel rotates about the tunnel centre rather than
            ' the global origin.
            Dim IIIK As Double = Math.Round(RotationFromXAxisRad - Math.PI / 2, 5)
            If IIIK <> 0 Then
                Mod_Math.Rotate_CoordinatesMult(P, 0, 0, RotationFromXAxisRad - Math.PI / 2)
            End If
            For K7 = 0 To P.Count - 1


                ' Scaling comes before adding Nc, so Nc is taken as already being in drawing
                ' units.
                P(K7).X *= MyI.ConvDX
                P(K7).Y *= MyI.ConvDX
                P(K7).Z *= MyI.ConvDX

                P(K7).X += Nc.X
                P(K7).Y += Nc.Y
                P(K7).Z += Nc.Z
            Next


            ' World to pixel mapping: X grows right from Xmin, and Y is flipped from Ymax because
            ' screen Y grows downward. Example: Xo=10, Xmin=0, ScaleX=20 and X=3 give pixel X =
            ' 70. Values are converted to Integer pixels on assignment.
            Dim IX As Integer = P.Count - 1
            Dim PT(IX) As Point

            For K3 = 0 To IX
                PT(K3).X = Xo + (P(K3).X - MyG.Xmin) * MyG.ScaleX
                PT(K3).Y = Yo + (MyG.Ymax - P(K3).Y) * MyG.ScaleY
            Next
            Dim pth As New System.Drawing.Drawing2D.GraphicsPath

            ' CloseFigure joins the last node back to p(0), so the outline is closed without
            ' repeating the first point.
            pth.AddLines(PT)
            pth.CloseFigure()
            ' Sin(BT) >= 0 marks the side drawn solid. The opposite side gets the same fill but a
            ' dashed dark gray outline, so the two can be told apart.
            If Math.Sin(BT) >= 0 Then
                gr.FillPath(MyFillBrush, pth)
                gr.DrawPath(Pens.Black, pth)
            Else
                Dim AEP As New Pen(Color.DarkGray)
                AEP.DashStyle = Drawing2D.DashStyle.Dash
                Dim SBD As New SolidBrush(Color.FromArgb(65, Color.LightGray))
                gr.FillPath(MyFillBrush, pth)
                gr.DrawPath(AEP, pth)
                AEP.Dispose()
                SBD.Dispose()
            End If
            ' The path and the pen created in the else branch are disposed here; the shared
            ' Pens.Black is not.
            pth.Dispose()


        End Sub
        ''' <summary>
        ''' Builds a joint outline in local coordinates. X runs across the lining thickness from
        ''' -tDX/2 to +tDX/2, and Y is the profile offset. The list is then rotated by THETArad1,
        ''' scaled by ConvDX and moved to (Xc, Yc). A new list is returned. WaterStopNodes is
        ''' cleared and then filled only when a waterstop recess is built.
        ''' </summary>
        Public Shared Function GenerateSegmentalJointPath(ByRef j As MOD_SegmentalLining.SegmentalJoint,
                                                      ByRef tDX As Double, ByRef FlipY As Boolean, ByRef Xc As Double, ByRef Yc As Double,
                                                      ByRef THETArad1 As Double, ByRef ConvDX As Double, IsENDjoint As Boolean,
                                                      ByRef WaterStopNodes As List(Of Node3D)) As List(Of Node3D)
            'THETArad1 is the thetaRefAngle [the angle in 360 degrees when the angle from the JOINT origin is a minimum,
            'NOTE ORIGINALLY - COORDINATES ARE LEFT TO RIGHT (NOT USE FLIPY -UNLESS DEFINED GRAPHICALLY - AS THE BLOCK COORDINATATES ARE MIRRORED RATHER THAN THE NODES)

            'The Reference point that the joint is defined from - is the JOINT ORIGIN - so the origin of the tunnel liner at the joint

            'As these values are stored - they are transitions from the center spine through the joint
            Dim KX As List(Of Node3D) = New List(Of Node3D)

            Dim AngOfset As Double = THETArad1

            Dim WaterStopIndices As Integer() = {-1, -1}

            ' Clearing first means a reused list holds only this joint's nodes. It stays empty for
            ' Tensioned, Compression, LongConvex and any joint without an internal external
            ' recess.
            WaterStopNodes.Clear()


            Select Case j.TYPE
                ' Tensioned adds no nodes, so the returned list is empty.
                Case MOD_SegmentalLining.JointType.Tensioned
                Case MOD_SegmentalLining.JointType.Compression

                    ' A compression joint is a straight face of two nodes across the full
                    ' thickness.
                    KX.Add(New Node3D With {.X = -tDX / 2})
                    KX.Add(New Node3D With {.X = tDX / 2})
                Case MOD_SegmentalLining.JointType.Normal, MOD_SegmentalLining.JointType.Pin

                    'CLOCKWISE FROM INSIDE TUNNELS [WHEN PINTED THE INSIDE IS IN THE FOREGROUND]

                    Dim T2 As Double = j.Internal_t
                    ' Xi walks from the -X face toward +X as the inner recess is built.
                    Dim Xi As Double = -tDX / 2


                    Select Case j.InternalJointType
                        Case MOD_SegmentalLining.SegmentJointInnerType.Square
                            ' Square inner recess: a flat of width Internal_hr at depth
                            ' Internal_t, then a slant back to Y=0. Example: tDX=0.4, hr=0.05,
                            ' slant=0.02 and t=0.01 give (-0.2,0.01), (-0.15,0.01) and (-0.13,0).
                            KX.Add(New Node3D With {.X = Xi, .Y = T2})
                            Xi += j.Internal_hr
                            KX.Add(New Node3D With {.X = Xi, .Y = T2})
                            Xi += j.Internal_slant
                            KX.Add(New Node3D With {.X = Xi, .Y = 0})
                        Case MOD_SegmentalLining.SegmentJointInnerType.Chamfer
                            ' Chamfer inner recess: the first step moves X and Y by the same
                            ' Internal_Chamfer, giving a 45-degree cut in local units. It then
                            ' jumps to -tDX/2 + Internal_hr at depth Internal_t.
                            KX.Add(New Node3D With {.X = Xi, .Y = j.Internal_ChamferT + j.Internal_Chamfer})

                            Xi = -tDX / 2 + j.Internal_Chamfer
                            KX.Add(New Node3D With {.X = Xi, .Y = j.Internal_ChamferT})
                            Xi = -tDX / 2 + j.Internal_hr
                            KX.Add(New Node3D With {.X = Xi, .Y = T2})
                            Xi += j.Internal_slant
                            KX.Add(New Node3D With {.X = Xi, .Y = 0})

                    End Select

                    T2 = j.External_t
                    If j.External_JointIsInternal = True Then
                        'Add additional thickness for the extension
                        T2 += j.External_tInsert
                        Dim TOUT As Double = j.External_tOUT
                        Dim tIN As Double = j.External_tInsert

                        ' The start X subtracts every external width, so the steps that follow end
                        ' at tDX/2 - External_hst. Adding tInsert, hInsert, slantIn, hr and
                        ' slantOut brings Xi back to that point. The final node at tDX/2 then
                        ' leaves a flat of width hst at depth tOUT.
                        Xi = tDX / 2 - j.External_hr - j.External_slantIn - j.External_slantOut - j.External_hst - j.External_hInsert - j.External_tInsert
                        KX.Add(New Node3D With {.X = Xi, .Y = 0})

                        If j.External_tInsert > 0 Then
                            Xi += j.External_tInsert
                            ' tInsert serves as both the X step and the rise, giving a 45-degree
                            ' entry into the insert depth.
                            KX.Add(New Node3D With {.X = Xi, .Y = tIN})
                        End If
                        If j.External_hInsert > 0 Then
                            Xi += j.External_hInsert
                            KX.Add(New Node3D With {.X = Xi, .Y = tIN})
                        End If


                        Xi += j.External_slantIn

                        KX.Add(New Node3D With {.X = Xi, .Y = T2})
                        ' Index 0 is the node just before the first full-depth node, which is the
                        ' start of the slantIn ramp. Index 1, set below, is the tOUT node after
                        ' slantOut. Together they bound the recess copied as the waterstop.
                        WaterStopIndices(0) = KX.Count - 2
                        Xi += j.External_hr

                        KX.Add(New Node3D With {.X = Xi, .Y = T2})
                        Xi += j.External_slantOut
                        KX.Add(New Node3D With {.X = Xi, .Y = TOUT})
                        WaterStopIndices(1) = KX.Count - 1

                        T2 = TOUT
                        ' With a chamfer, the outer edge ends with a 45-degree cut of size
                        ' External_Chamfer rising past tOUT at X = tDX/2.
                        If j.External_HasChamfer Then
                            Xi = tDX / 2 - j.External_Chamfer
                            KX.Add(New Node3D With {.X = Xi, .Y = T2})
                            KX.Add(New Node3D With {.X = tDX / 2, .Y = T2 + j.External_Chamfer})
                        Else
                            KX.Add(New Node3D With {.X = tDX / 2, .Y = T2})
                        End If
                    Else
                        ' Without an internal recess, the outer face is one slant from Y=0 to
                        ' depth External_t, followed by a flat out to tDX/2. No waterstop indices
                        ' are set here.
                        Xi = tDX / 2 - j.External_hr - j.External_slantIn
                        KX.Add(New Node3D With {.X = Xi, .Y = 0})

                        Xi += j.External_slantIn
                        KX.Add(New Node3D With {.X = Xi, .Y = T2})
                        KX.Add(New Node3D With {.X = tDX / 2, .Y = T2})

                    End If

                    ' The waterstop shape is the copied recess nodes plus two closing nodes. These
                    ' are copies of the nodes next to each end of the recess, pressed to Y=0, so
                    ' the shape closes on the joint face.
                    If WaterStopIndices(0) >= 0 And WaterStopIndices(1) >= 0 Then
                        For KI = WaterStopIndices(0) To WaterStopIndices(1)
                            WaterStopNodes.Add(KX(KI).Clone)
                        Next

                        Dim W11 As Node3D = New Node3D 
                        W11 = KX(WaterStopIndices(1) - 1).Clone
                        W11.Y = 0 
                        WaterStopNodes.Add(W11)

                        Dim W12 As Node3D = New Node3D
                        W12 = KX(WaterStopIndices(0) + 1).Clone
                        W12.Y = 0
                        WaterStopNodes.Add(W12)
                    End If

                    ' FlipY mirrors both lists about Y=0 before the rotation. This case and the
                    ' Convex case below are the only ones that apply it.
                    If FlipY Then
                        For Each node In KX
                            node.Y *= -1
                        Next
                        For Each n In WaterStopNodes
                            n.Y *= -1
                        Next
                    End If
                ' Convex joint: builds the same profile as a normal joint, then bends it onto a
                ' circle of radius rConvex.
                Case MOD_SegmentalLining.JointType.Convex


                    Dim T3 As Double = j.Internal_t
                    Dim XI3 As Double = -tDX / 2


                    Select Case j.InternalJointType
                        Case MOD_SegmentalLining.SegmentJointInnerType.Square
                            KX.Add(New Node3D With {.X = XI3, .Y = T3})
                            XI3 += j.Internal_hr
                            KX.Add(New Node3D With {.X = XI3, .Y = T3})
                            XI3 += j.Internal_slant
                            KX.Add(New Node3D With {.X = XI3, .Y = 0})
                        Case MOD_SegmentalLining.SegmentJointInnerType.Chamfer
                            KX.Add(New Node3D With {.X = XI3, .Y = j.Internal_ChamferT + j.Internal_Chamfer})
                            XI3 = -tDX / 2 + j.Internal_Chamfer
                            KX.Add(New Node3D With {.X = XI3, .Y = j.Internal_ChamferT})
                            XI3 = -tDX / 2 + j.Internal_hr
                            KX.Add(New Node3D With {.X = XI3, .Y = T3})
                            XI3 += j.Internal_slant
                            KX.Add(New Node3D With {.X = XI3, .Y = 0})
                    End Select
                    ' XI4 is where the inner recess returns to Y=0. XI5 is set below to where the
                    ' outer profile leaves Y=0, so the straight face spans XI4 to XI5.
                    Dim XI4 As Double = XI3
                    Dim XI5 As Double = tDX / 2
                    T3 = j.External_t
                    Dim waterstopIndex As Integer = -1

                    If j.External_JointIsInternal = True Then
                        'Add additional thickness for the extension
                        T3 += j.External_tInsert
                        Dim TOUT As Double = j.External_tOUT
                        Dim tIN As Double = j.External_tInsert

                        XI3 = tDX / 2 - j.External_hr - j.External_slantIn - j.External_slantOut - j.External_hst - j.External_hInsert - j.External_tInsert
                        XI5 = XI3
                        KX.Add(New Node3D With {.X = XI3, .Y = 0})
                        ' waterstopIndex marks the node where the outer profile starts. The extra
                        ' face nodes are inserted there, ahead of it.
                        waterstopIndex = KX.Count - 1

                        If j.External_tInsert > 0 Then
                            XI3 += j.External_tInsert
                            KX.Add(New Node3D With {.X = XI3, .Y = tIN})
                        End If
                        If j.External_hInsert > 0 Then
                            XI3 += j.External_hInsert
                            KX.Add(New Node3D With {.X = XI3, .Y = tIN})
                        End If


                        XI3 += j.External_slantIn

                        KX.Add(New Node3D With {.X = XI3, .Y = T3})
                        WaterStopIndices(0) = KX.Count - 2
                        XI3 += j.External_hr

                        KX.Add(New Node3D With {.X = XI3, .Y = T3})
                        XI3 += j.External_slantOut
                        KX.Add(New Node3D With {.X = XI3, .Y = TOUT})
                        WaterStopIndices(1) = KX.Count - 1
                        T3 = TOUT

                        If j.External_HasChamfer Then
                            XI3 = tDX / 2 - j.External_Chamfer
                            KX.Add(New Node3D With {.X = XI3, .Y = T3})
                            KX.Add(New Node3D With {.X = tDX / 2, .Y = T3 + j.External_Chamfer})
                        Else
                            KX.Add(New Node3D With {.X = tDX / 2, .Y = T3})
                        End If
                    Else
                        XI3 = tDX / 2 - j.External_hr - j.External_slantIn
                        XI5 = XI3
                        KX.Add(New Node3D With {.X = XI3, .Y = 0})
                        waterstopIndex = KX.Count - 1
                        XI3 += j.External_slantIn
                        KX.Add(New Node3D With {.X = XI3, .Y = T3})
                        KX.Add(New Node3D With {.X = tDX / 2, .Y = T3})
                    End If


                    'NOW I WILL CONVERT THIS TO A CONVEX JOINT [ TAKING CARE TO KEEP ALL THE TOP EDGE ELEMENTS INTACT OUTSIDE THE JOINT]

                    'The best way to do this is to add additional nodes to the selected edge

                    Dim SnapFractions As Integer = 10

                    ' Nine nodes are inserted at the same index, so each pushes the earlier ones
                    ' along and the final order has X increasing. Example: XI4=-0.1 and XI5=0.1
                    ' give -0.08, -0.06, … 0.08. Without them the long face would stay one
                    ' straight chord.
                    Dim DELTA_X1 As Double
                    Dim XNEW As Double = XI5
                    For JW = 1 To SnapFractions - 1
                        XNEW = XI5 - CDbl(JW) / CDbl(SnapFractions) * (XI5 - XI4)
                        KX.Insert(waterstopIndex, New Node3D With {.X = XNEW, .Y = 0})
                    Next
                    ' The inserted nodes sit before both waterstop nodes, so both indices shift by
                    ' SnapFractions - 1.
                    If WaterStopIndices(0) >= 0 And WaterStopIndices(1) >= 0 Then
                        WaterStopIndices(0) += SnapFractions - 1
                        WaterStopIndices(1) += SnapFractions - 1
                    End If

                    For JW = 0 To KX.Count - 1
                        ' The offset r - √(r² - x²) is the sag of a circle of radius rConvex at
                        ' distance x from the centre. It is zero at x=0 and grows toward the
                        ' faces. Example: r=1 and x=0.2 give 1 - √0.96 ≈ 0.0202. |x| must not
                        ' exceed rConvex, or Math.Sqrt returns NaN.
                        DELTA_X1 = j.rConvex - Math.Sqrt(j.rConvex ^ 2 - (KX(JW).X) ^ 2)
                        KX(JW).Y += DELTA_X1
                    Next



                    ' The waterstop is copied after the bending, so it follows the curved profile.
                    If WaterStopIndices(0) >= 0 And WaterStopIndices(1) >= 0 Then
                        For KI = WaterStopIndices(0) To WaterStopIndices(1)
                            WaterStopNodes.Add(KX(KI).Clone)
                        Next

                        Dim W11 As Node3D = New Node3D
                        W11 = KX(WaterStopIndices(1) - 1).Clone
                        W11.Y = 0
                        WaterStopNodes.Add(W11)

                        Dim W12 As Node3D = New Node3D
                        W12 = KX(WaterStopIndices(0) + 1).Clone
                        W12.Y = 0
                        WaterStopNodes.Add(W12)
                    End If
                    If FlipY Then
                        For Each node In KX
                            node.Y *= -1
                        Next
                        For Each n In WaterStopNodes
                            n.Y *= -1
                        Next
                    End If

                Case MOD_SegmentalLining.JointType.LongConvex

                    'NOW THE LONGITUDinal JOINT ORIENTATION

                    '|   |    
                    '|___|___





                    If IsENDjoint = False Then
                        ' LONG JOINTS WILL HAVE A CONVEX FORM IF THERE IS A ARCHED JOINTING LANE SYSTEM

                        Dim NO_OF_STEPS As Integer = j.nSnaps
                        Dim maxR As Double = Math.Max(j.rConvex, tDX)

                        For K1 = 0 To NO_OF_STEPS
                            Dim XNL3 As Double = -0.5 * tDX + CDbl(K1) / CDbl(NO_OF_STEPS) * (tDX)
                            Dim DeltaY As Double
                            ' A non-end joint takes negative sag (curving toward -Y) and an end
                            ' joint takes positive sag, so the two ends of a segment bow in
                            ' opposite directions.
                            DeltaY = -j.rConvex + Math.Sqrt(j.rConvex ^ 2 - (XNL3) ^ 2)
                            KX.Add(New Node3D With {.X = XNL3, .Y = DeltaY})
                        Next
                    Else
                        Dim NO_OF_STEPS As Integer = j.nSnaps
                        Dim maxR As Double = Math.Max(j.rConvex, tDX)

                        For K1 = 0 To NO_OF_STEPS
                            Dim XNL3 As Double = -0.5 * tDX + CDbl(K1) / CDbl(NO_OF_STEPS) * (tDX)
                            Dim DeltaY As Double
                            DeltaY = +j.rConvex - Math.Sqrt(j.rConvex ^ 2 - (XNL3) ^ 2)
                            KX.Add(New Node3D With {.X = XNL3, .Y = DeltaY})
                        Next
                    End If



            End Select

            ' Rotation comes first, about the local origin, then scaling and translation, so the
            ' joint turns about its own origin rather than the drawing origin. A zero angle skips
            ' the rotation.
            If AngOfset <> 0 Then
                Mod_Math.Rotate_CoordinatesMult(KX, 0, 0, AngOfset)
                If WaterStopNodes.Count > 0 Then
                    Mod_Math.Rotate_CoordinatesMult(WaterStopNodes, 0, 0, AngOfset)
                End If
            End If

            For Each n In KX
                n.X *= ConvDX
                n.Y *= ConvDX
            Next
            Mod_Math.Move_Coordinates(KX, Xc, Yc)

            ' WaterStopNodes gets the same scale and move as the outline, so both stay aligned.
            If WaterStopNodes.Count > 0 Then
                For Each n In WaterStopNodes
                    n.X *= ConvDX
                    n.Y *= ConvDX
                Next
                Mod_Math.Move_Coordinates(WaterStopNodes, Xc, Yc)
            End If
            Return KX
        End Function

        ''' <summary>
        ''' Fits the drawing window to the tunnel's extents plus a 2.5 margin on each side, then
        ''' hands off to T.Draw. Writing into MyG lets the caller reuse the resulting scale.
        ''' </summary>
        Public Shared Sub DrawTunnelInstanceFocused(ByRef gr As Graphics, ByRef MyN As Integer, ByRef T As MOD_Tunnels.TunnelInstance, ByRef MyWidth As Integer, ByRef MyHeight As Integer,
                                                  ByRef MyG As MODgraphs.GraphSetting,
                                                  Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush,
                                                  ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                  Optional OverrideRingIndex As Integer = -1)



            Dim DX As Double = 2.5 
            MyG.Xmin = T.GetMinX() - DX
            MyG.Xmax = T.GetMaxX() + DX
            MyG.Ymax = T.GetMaxY() + dx
            MyG.Ymin = T.GetMinY() - DX

            Dim ScaleX1 As Double = (MyWidth - Xo) / (MyG.Xmax - MyG.Xmin)
            Dim ScaleY1 As Double = (MyHeight - Yo) / (MyG.Ymax - MyG.Ymin)
            ' Taking the smaller axis scale for both axes keeps the aspect ratio. Example: an
            ' 800×600 area with ranges 20 and 10 gives scales 40 and 60, so 40 is used.
            MyG.ScaleX = Math.Min(ScaleX1, ScaleY1)
            MyG.ScaleY = MyG.ScaleX
            MyG.ReverseY = True
            MyG.UseAutoScale = False
            MyG.UseAutoScaleX = False
            MyG.UseAutoScaleY = False

            ' The looser axis is then widened to fill the area. In the example, Xmax stays at Xmin
            ' + 20 and Ymin becomes Ymax - 15.
            MyG.Xmax = MyG.Xmin + ((MyWidth - Xo) / MyG.ScaleX)
            MyG.Ymin = MyG.Ymax - ((MyHeight - Yo) / MyG.ScaleY)
            ' The tunnel's section is looked up by its tag among the project's sections and passed
            ' to the instance's own Draw along with the soils.
            Dim TS As MOD_Tunnels.TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)
            T.Draw(MyN, gr, MyG, Xo, Yo, TS, P3.Soils, P3, OverrideRingIndex)

        End Sub

        Public Shared Sub DrawTunnelInstanceFocusedWithResults(ByRef gr As Graphics, ByRef MyN As Integer, ByRef T As MOD_Tunnels.TunnelInstance,
                                                            ByRef MyWidth As Integer, ByRef MyHeight As Integer,
                                                            Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush,
                                                            ByRef MyI As MODprojectInfo.ProjectInformation, ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                            ByRef r As MOD_SegmentalLining.SegmentalJointResultHolder, Optional OverrideRingIndex As Integer = -1)

            Dim MYG As MODgraphs.GraphSetting
            DrawTunnelInstanceFocused(gr, MyN, T, MyWidth, MyHeight, MYG, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI, P3, OverrideRingIndex)
            Dim SLD_RES1, SLD_RES2, SCLDRAW As Double

            ' The diagram size is 0.3 of the tunnel diameter in pixels. Dividing by the axial
            ' range of stage MyN fits the largest result to that size. The unit branch then
            ' multiplies by a fixed 144 for unit system 1 and by ConvE otherwise.
            SCLDRAW = 0.3 * (T.getD(P3.TunnelSections) * MYG.ScaleY)

            SLD_RES1 = 1.3333333333333335 * SCLDRAW / (T.Axialmax(MyN) - T.Axialmin(MyN))
            SLD_RES2 = SLD_RES1 * 0.25
            If MyI.UnitSystem = 1 Then
                SLD_RES2 *= 144
            Else
                SLD_RES2 *= MyI.ConvE
            End If

            MOD_DrawDeepEX2D.DrawDeepEX2D.DrawSegmentalJointStressesALL(gr, MyN, r, MYG, SLD_RES2, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)

        End Sub

        Public Shared Sub DrawSegmentalJointStressesTunnelInstances(ByRef gr As Graphics, ByRef MyN As Integer, ByRef L As List(Of MOD_Tunnels.TunnelInstance), ByRef MyG As MODgraphs.GraphSetting,
                                                      ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush,
                                                      ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Only tunnels active in stage MyN that have at least one joint result are drawn.
            For Each t In L
                If t.IsActive(MyN) Then
                    If t.JointResults.Count > 0 Then
                        DrawSegmentalJointStressesListALL(gr, MyN, t.JointResults, MyG, SCLDRAW, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)
                    End If
                End If
            Next
        End Sub

        Public Shared Sub DrawSegmentalJointStressesListALL(ByRef gr As Graphics, ByRef MyN As Integer, ByRef o As List(Of MOD_SegmentalLining.SegmentalJointResultHolder), ByRef MyG As MODgraphs.GraphSetting,
                                                          ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush,
                                                          ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Every result holder in the list is drawn with the same scale and graph settings.
            For Each r In o
                DrawSegmentalJointStressesALL(gr, MyN, r, MyG, SCLDRAW, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)
            Next
        End Sub
        Public Shared Sub DrawSegmentalJointStressesALL(ByRef gr As Graphics, ByRef MyN As Integer, ByRef o As MOD_SegmentalLining.SegmentalJointResultHolder, ByRef MyG As MODgraphs.GraphSetting,
                                                          ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush,
                                                          ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Each holder's L list contains the individual joint results.
            For Each r In o.L
                DrawSegmentalJointStresses(gr, MyN, r, MyG, SCLDRAW, Xo, Yo, MyPen, MyFont, MyBrush, MyBrushF, MyI)
            Next
        End Sub

        Public Shared Sub DrawSegmentalJointStresses(ByRef gr As Graphics, ByRef MyN As Integer, ByRef r As MOD_SegmentalLining.SegmentalJointResults, ByRef MyG As MODgraphs.GraphSetting,
                                                   ByRef SCLDRAW As Double, Xo As Integer, Yo As Double, ByRef MyPen As Pen, ByRef MyFont As Font, ByRef MyBrush As SolidBrush, ByRef MyBrushF As SolidBrush,
                                                   ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Turns the joint angle into the drawing direction (π/2 - THETA). That direction, the
            ' RT data and its st values then go to the shared normal-parameter line drawer.
            Dim RAD As Double = Math.PI / 2 - r.THETA
            'Draw all the normal stresses for a surface

            MOD_RT_WALL.Draw_NormalParameter_RT_Line(gr, MyN, r.RT, MyG, SCLDRAW, Xo, Yo, RAD, MyPen, MyFont, MyBrush, MyBrushF, r.RT.st, MyI, False)

        End Sub

    End Class
End Module
End Namespace
