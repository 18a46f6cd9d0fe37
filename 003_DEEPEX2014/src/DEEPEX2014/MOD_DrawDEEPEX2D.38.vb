' Draws tunnel segmental lining rings with GDI+: a cross-section of each ring as curved segment
' outlines with optional joint profiles and water-seal hatching, an unrolled layout view of
' segment panels with edge dimensions, and a top view that draws segments in depth order. Every
' routine here maps model coordinates to screen pixels by the same rule: offset by Xo/Yo, subtract
' MyG.Xmin, measure Y down from MyG.Ymax and multiply by MyG.ScaleX/ScaleY. Ring-level routines
' loop over the template's positioned segments and hand each one to a per-segment routine. The
' per-segment routines shown look up the segment's section in TD.PANELS by SectionIndex and skip
' indexes outside that list.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.Mod_DEEPEX


Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D
        Public Shared Sub DrawSegmentalLiningRing(ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef Xc As Double, ByRef yC As Double, ByRef MyI As ProjectInformation, ByRef o As TunnelRingTemplate, ByRef AngOffsetDEG As Double, ByRef TD As TunnelSegmentSectionHolder, ByRef Xo As Integer, ByRef Yo As Integer, ByRef LJ As List(Of SegmentalJoint), ByRef LSEC As List(Of SegmentalLining))
            Dim ShowSeals As Boolean = False
            ' Seal outlines are only requested when the ring template names a gasket, and every
            ' segment in the ring is filled light gray.
            If o.GASKET_TAG <> "" Then ShowSeals = True
            For Each s As SegmentalLiningPositioned In o.SEGS
                DrawSegmentalLiningPositions(gr, MyG, Xc, yC, MyI, s, AngOffsetDEG, TD, Brushes.LightGray, Xo, Yo, LJ, LSEC, ShowSeals)
            Next

        End Sub
        Public Shared Sub DrawSegmentalLiningPositions(ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef Xc As Double, ByRef yC As Double, ByRef MyI As ProjectInformation,
                                                       ByRef sg As SegmentalLiningPositioned, ByRef AngOffsetDEG As Double, ByRef TD As TunnelSegmentSectionHolder, ByRef MyFillBrush As SolidBrush, ByRef Xo As Integer, ByRef Yo As Integer, ByRef LJ As List(Of SegmentalJoint), ByRef LSEC As List(Of SegmentalLining), Optional ByVal ShowSeals As Boolean = False)
            ' Segments whose SectionIndex falls outside TD.PANELS are not drawn at all; the same
            ' index is also used to read the joint tags from LSEC further down.
            If sg.SectionIndex < 0 Then Exit Sub
            If sg.SectionIndex > TD.PANELS.Count - 1 Then Exit Sub
            Dim p As SegmentalLining = TD.PANELS(sg.SectionIndex)

            Dim TH1 As Double, TH2 As Double
            ' The start angle is shifted by the ring offset plus 90 degrees, so with THETA1 = 0
            ' and no offset the segment starts at positive Y. TH2 marks the far end and is where
            ' the right joint is placed.
            TH1 = sg.THETA1 + AngOffsetDEG + 90
            TH2 = TH1 + sg.THETA
            TH1 = RAD(TH1)
            TH2 = RAD(TH2)
            ' Wu is the lining thickness converted to drawing units and sets the gap between the
            ' two arcs.
            Dim Wu As Double = p.T * MyI.ConvDX

            'discretize
            Dim DThetaDeg As Double = 5
            ' The arc step is 5 degrees, refined to 2 when ScaleX exceeds 10, with at least 3
            ' intervals. For example, THETA_DEG 60 at a 5-degree step gives N = 12, while a
            ' 4-degree segment still gets N = 3.
            If MyG.ScaleX > 10 Then DThetaDeg = 2
            Dim N As Integer = CInt(Math.Max(3, p.THETA_DEG / DThetaDeg))
            Dim DD As Double = RAD(p.THETA_DEG) / N

            Dim RI As Double, RO As Double
            ' RADIUS_TYPE says which face p.r lies on. For r = 3 and Wu = 0.3, type 0 gives radii
            ' 2.7 to 3, type 1 gives 3 to 3.3, and type 2 gives 2.85 to 3.15. Any other value
            ' leaves both radii at zero.
            Select Case p.RADIUS_TYPE
                Case 0 ' on extrados
                    RO = p.r
                    RI = p.r - Wu
                Case 1 'on intrados
                    RI = p.r
                    RO = p.r + Wu
                Case 2 'mid radius
                    RO = p.r + Wu / 2
                    RI = p.r - Wu / 2

            End Select
            'OK NOW GET LIST OF NODES
            Dim PTNi As New List(Of Node3D)
            ' PTNi collects points on RO and PTNo collects points on RI. Both get N+1 points
            ' starting at TH1, so index 0 is the start edge and the last index is the end edge.
            Dim PTNo As New List(Of Node3D)
            For I = 0 To N
                Dim t As Double = TH1 + I * DD

                PTNi.Add(New Node3D With {.X = RO * Math.Cos(t) + Xc, .Y = RO * Math.Sin(t) + yC})
                PTNo.Add(New Node3D With {.X = RI * Math.Cos(t) + Xc, .Y = RI * Math.Sin(t) + yC})
            Next
            'OK NOW ADJUST IF INCLUDES JOINTS
            Dim SJ1 As SegmentalJoint = SegmentalJoint.ReturnFromTag(LJ, LSEC(sg.SectionIndex).TAG_JOINT_LEFT)
            Dim SJ2 As SegmentalJoint = SegmentalJoint.ReturnFromTag(LJ, LSEC(sg.SectionIndex).TAG_JOINT_RIGHT)
            Dim LS1 As New List(Of Node3D), LS2 As New List(Of Node3D)
            If SJ1 IsNot Nothing Then
                If SJ1.TYPE > 0 Then
                    Dim T As Double = p.T
                    Dim PTNJ_top As New List(Of Node3D)
                    ' The left joint path is built around the midpoint of the start edge. Its
                    ' first node replaces PTNo(0) and its last node replaces PTNi(0), while the
                    ' nodes in between are inserted one at a time at the front of PTNo, so they
                    ' end up in reverse order ahead of the arc. LS1 is handed to the generator and
                    ' is later drawn as a seal if it holds any points.
                    Dim ND As Node3D = Mod_Math.FindMidPoint(PTNo(0), PTNi(0))
                    PTNJ_top = GenerateSegmentalJointPath(SJ1, T, False, ND.X, ND.Y, TH1, MyI.ConvDX, True, LS1)
                    PTNo(0) = PTNJ_top(0).Clone
                    Dim u As Integer = PTNJ_top.Count - 1
                    PTNi(0) = PTNJ_top(u).Clone
                    PTNJ_top.RemoveAt(u)
                    PTNJ_top.RemoveAt(0)
                    For Each PJ As Node3D In PTNJ_top
                        PTNo.Insert(0, PJ)
                    Next
                End If
            End If
            If SJ2 IsNot Nothing Then
                If SJ2.TYPE > 0 Then
                    Dim T As Double = p.T
                    Dim PTNJ_top As New List(Of Node3D)
                    ' This is the same splice at the end edge around TH2, except that the inner
                    ' joint nodes are appended to PTNo in their given order.
                    Dim uo As Integer = PTNo.Count - 1
                    Dim ui As Integer = PTNi.Count - 1
                    Dim ND As Node3D = Mod_Math.FindMidPoint(PTNo(uo), PTNi(ui))
                    PTNJ_top = GenerateSegmentalJointPath(SJ2, T, True, ND.X, ND.Y, TH2, MyI.ConvDX, False, LS2)
                    PTNo(uo) = PTNJ_top(0).Clone
                    uo = PTNJ_top.Count - 1
                    PTNi(ui) = PTNJ_top(uo).Clone
                    PTNJ_top.RemoveAt(uo)
                    PTNJ_top.RemoveAt(0)
                    For Each PJ As Node3D In PTNJ_top
                        PTNo.Add(PJ)
                    Next
                End If
            End If
            'OK NOW DRAW
            Dim myPath As New Drawing2D.GraphicsPath
            ' The outline walks PTNi forward and then PTNo backward, so the array closes into one
            ' ring-shaped polygon. Its size covers both lists after any joint nodes were added.
            Dim mypoints(PTNo.Count + PTNi.Count - 1) As Point
            For I = 0 To PTNi.Count - 1
                ' Screen X = Xo + (x - Xmin)*ScaleX and screen Y = Yo + (Ymax - y)*ScaleY, so Y
                ' grows upward in the model and downward on screen. For example, Xmin 0, ScaleX 10
                ' and x 2.5 give Xo + 25.
                mypoints(I).X = Xo + (PTNi(I).X - MyG.Xmin) * MyG.ScaleX
                mypoints(I).Y = Yo + (MyG.Ymax - PTNi(I).Y) * MyG.ScaleY
            Next
            Dim J As Integer = PTNi.Count - 1
            For I = PTNo.Count - 1 To 0 Step -1
                J = J + 1
                mypoints(J).X = Xo + (PTNo(I).X - MyG.Xmin) * MyG.ScaleX
                mypoints(J).Y = Yo + (MyG.Ymax - PTNo(I).Y) * MyG.ScaleY
            Next
            myPath.AddLines(mypoints)
            myPath.CloseFigure()
            gr.FillPath(MyFillBrush, myPath)
            gr.DrawPath(Pens.Black, myPath)
            myPath.Dispose()

            If ShowSeals Then
                Dim ScLimit As Double = 50
                ' Seals appear only when ScaleX exceeds a limit of 50, or 15 when UnitSystem is
                ' above 1. They are drawn only for joints that produced seal points.
                If MyI.UnitSystem > 1 Then ScLimit = 15
                If MyG.ScaleX > ScLimit Then
                    Dim hatchBrush2 As New System.Drawing.Drawing2D.HatchBrush(
                  System.Drawing.Drawing2D.HatchStyle.OutlinedDiamond, Color.Violet, Color.White)
                    If LS1.Count > 0 Then DrawWaterSealTunnel(gr, LS1, MyG, Xo, Yo, hatchBrush2, Pens.BlueViolet)
                    If LS2.Count > 0 Then DrawWaterSealTunnel(gr, LS2, MyG, Xo, Yo, hatchBrush2, Pens.BlueViolet)
                    hatchBrush2.Dispose()

                End If
            End If
        End Sub
        ''' <summary>
        ''' Closes the given nodes into one polygon, fills it with the brush and outlines it with
        ''' the pen; both callers here pass only non-empty lists.
        ''' </summary>
        Public Shared Sub DrawWaterSealTunnel(ByRef gr As Graphics, ByRef PTN As List(Of Node3D), ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFillBrush As Brush, ByRef MyPEN As Pen)
            Dim MyPATH As New Drawing2D.GraphicsPath
            Dim mypoints(PTN.Count - 1) As Point
            For I = 0 To PTN.Count - 1
                mypoints(I).X = Xo + (PTN(I).X - MyG.Xmin) * MyG.ScaleX
                mypoints(I).Y = Yo + (MyG.Ymax - PTN(I).Y) * MyG.ScaleY
            Next
            MyPATH.AddLines(mypoints)
            MyPATH.CloseFigure()
            'and now draw

            gr.FillPath(MyFillBrush, MyPATH)
            gr.DrawPath(MyPEN, MyPATH)
            MyPATH.Dispose()
        End Sub
        Public Shared Sub DrawSegmentalRightLayoutView(ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef Xc As Double, ByRef yC As Double, ByRef MyI As ProjectInformation,
                                                       ByRef o As TunnelRingTemplate, ByRef AngOffsetDEG As Double, ByRef TD As TunnelSegmentSectionHolder, ByRef Xo As Integer, ByRef Yo As Integer)

            Dim TH As Double

            For Each s As SegmentalLiningPositioned In o.SEGS
                'get angle from 0 of each segment
                TH = RAD(s.THETA_REF) * o.D / 2 + Xc
                DrawSegmentalPanelLayoutView(gr, MyG, TH, yC, MyI, s, TD, Brushes.LightGray, Xo, Yo)
            Next
        End Sub
        Public Shared Sub DrawSegmentalPanelLayoutView(ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef Xc As Double, ByRef yC As Double, ByRef MyI As ProjectInformation,
                                                       ByRef sg As SegmentalLiningPositioned, ByRef TD As TunnelSegmentSectionHolder, ByRef MyFillBrush As SolidBrush, ByRef Xo As Integer, ByRef Yo As Integer)
            If sg.SectionIndex < 0 Then Exit Sub
            If sg.SectionIndex > TD.PANELS.Count - 1 Then Exit Sub
            Dim p As SegmentalLining = TD.PANELS(sg.SectionIndex)

            'TROVA ALTEZZE DI CENTRO ESTRADOSSO E DISEGNA SU YC
            Dim LCENTER As Double = p.GetOuterRadius(MyI) * MyI.ConvLD
            Dim Lout As Double = LCENTER * RAD(p.THETA_DEG)
            Dim H0 As Double = p.width
            Dim H1 As Double = p.width
            Dim PTN As New List(Of Node3D)
            For I = 0 To 3
                PTN.Add(New Node3D)
            Next
            Dim DL0_inc As Double, DL1_inc As Double
            ' Shape 0 is a rectangle. Shape 1 with TAPER_DEFINITION 1 shifts each side edge by
            ' half its taper offset, so the bottom edge is wider; Lout 3 and taperOffsetLeft 0.2
            ' put corner 0 at -1.6 and corner 1 at -1.4. Any other shape leaves all corners at the
            ' origin.
            Select Case p.Shape
                Case 0
                    PTN(0).X = -Lout / 2
                    PTN(1).X = PTN(0).X
                    PTN(2).X = Lout / 2
                    PTN(3).X = PTN(2).X

                    PTN(0).Y = -H0 / 2
                    PTN(1).Y = H0 / 2
                    PTN(2).Y = H1 / 2
                    PTN(3).Y = -H1 / 2
                Case 1
                    DL0_inc = 0
                    DL1_inc = 0
                    Select Case p.TAPER_DEFINITION
                        Case 1
                            DL0_inc = p.taperOffsetLeft / 2
                            DL1_inc = p.taperOffsetRight / 2
                        Case 0

                    End Select
                    PTN(0).X = -Lout / 2 - DL0_inc
                    PTN(1).X = -Lout / 2 + DL0_inc
                    PTN(2).X = Lout / 2 - DL1_inc
                    PTN(3).X = Lout / 2 + DL1_inc

                    PTN(0).Y = -H0 / 2
                    PTN(1).Y = H0 / 2
                    PTN(2).Y = H1 / 2
                    PTN(3).Y = -H1 / 2
            End Select

            'include TAPERS 
            Dim YC0 As Double = p.width / 2, YC1 As Double = p.width / 2
            Dim DY0 As Double
            Dim DY1 As Double
            Dim DY00 As Double, DY01 As Double

            ' Type 1 pushes both corners of each side edge outward by the taper. Type 2 moves only
            ' the bottom corners and sets the top edge to CenterOffsetFromStart. For type 1 with
            ' width 1.5 and taperLongStart 0.02, corner 0 moves to -0.77 and corner 1 to 0.77,
            ' while the centre stays at ±0.75.
            Select Case p.TAPER_CIRCUMFERANCE_TYPE
                Case 1 'TAPER OFFET ARE EQUAL
                    DY0 = p.taperLongStart
                    DY1 = p.taperLongEnd
                    DY00 = DY0
                    DY01 = DY1

                Case 0 'NO TAPER
                Case 2 'TAPERS ARE ON EACH SIDE OF CENTER LINE
                    DY0 = p.taperLongStart
                    DY1 = p.taperLongEnd
                    PTN(1).Y = p.CenterOffsetFromStart
                    PTN(2).Y = p.CenterOffsetFromStart
                    YC0 = p.CenterOffsetFromStart
                    YC1 = p.width - p.CenterOffsetFromStart


            End Select
            If DY0 <> 0 Or DY00 <> 0 Then
                PTN(0).Y -= DY0
                PTN(1).Y += DY00
            End If
            If DY1 <> 0 Or DY01 <> 0 Then
                PTN(2).Y += DY01
                PTN(3).Y -= DY1
            End If


            ' With any taper, mid-points at X 0 are added at the top (index 2) and at the end of
            ' the list, giving six points. The centre width YC0+YC1 then shows separately from the
            ' longer side edges.
            If DY0 <> 0 Or DY1 <> 0 Then
                PTN.Insert(2, New Node3D With {.Y = YC0})
                PTN.Add(New Node3D With {.Y = -YC1})
            End If
            ' A reversed segment is turned 180 degrees about its own centre before it is scaled
            ' and placed.
            If sg.IsReversed Then
                For Each t In PTN
                    t.X = -t.X
                    t.Y = -t.Y
                Next
            End If
            ' Both axes are scaled by ConvDX and then shifted to (Xc, yC).
            For I = 0 To PTN.Count - 1
                PTN(I).X = PTN(I).X * MyI.ConvDX
                PTN(I).Y = PTN(I).Y * MyI.ConvDX
                PTN(I).X = PTN(I).X + Xc
                PTN(I).Y = PTN(I).Y + yC
            Next
            'now draw
            Dim mypoints(PTN.Count - 1) As Point
            For I = 0 To PTN.Count - 1
                mypoints(I).X = Xo + (PTN(I).X - MyG.Xmin) * MyG.ScaleX
                mypoints(I).Y = Yo + (MyG.Ymax - PTN(I).Y) * MyG.ScaleY
            Next
            Dim MyPATH As New Drawing2D.GraphicsPath
            MyPATH.AddLines(mypoints)
            MyPATH.CloseFigure()
            gr.FillPath(MyFillBrush, MyPATH)
            gr.DrawPath(Pens.Black, MyPATH)

            'NOW DRAW DIMENSIONS
            'draw dimensions of the crown
            Dim I0 = 2
            If PTN.Count > 4 Then I0 = 3
            MODgraphs.DrawDimensionNodes3D(gr, PTN(I0), PTN(1), 5, 5, Math.Round(Math.Abs(PTN(I0).X - PTN(1).X), 3),
                                               Color.Red, MyFontSmall, 0, 0, MyG)


            'draw dimensions of the edge
            MODgraphs.DrawDimensionNodes3D(gr, PTN(0), PTN(I0 + 1), 5, 5, Math.Round(Math.Abs(PTN(I0 + 1).X - PTN(0).X), 3),
                               Color.Red, MyFontSmall, 0, 0, MyG)
        End Sub
        Public Shared Sub DrawSegmentalRightTopView(ByRef gr As Graphics, ByRef MyG As GraphSetting, ByRef Nc As Node3D,
                                           ByRef MyI As ProjectInformation, ByRef o As TunnelRingTemplate, ByRef AngOffsetDEG As Double, ByRef TD As TunnelSegmentSectionHolder, ByRef Xo As Integer, ByRef Yo As Integer, ByRef RotationFromXaxisRad As Double)

            ' The fill is semi-transparent (alpha 125), so overlapping segments stay visible.
            Dim MyFillBrush As New SolidBrush(Color.FromArgb(125, Color.LightGray))
            Dim ListIndex As New List(Of Integer)
            Dim ListSenTh As New List(Of Double)
            For I = 0 To o.SEGS.Count - 1
                ListIndex.Add(I)
                ' The sort key is sin(THETA_REF + 90 degrees), which is 1 at THETA_REF 0 and -1 at
                ' 180.
                ListSenTh.Add(Math.Sin(Mod_Math.RAD(o.SEGS(I).THETA_REF + 90)))
            Next
            'now sort vectors
            For I = 0 To ListIndex.Count - 2
                Dim Mi As Integer = I + 1
                For k = Mi To ListIndex.Count - 1
                    If ListSenTh(k) < ListSenTh(I) Then
                        SwapValues(ListSenTh(k), ListSenTh(I))
                        SwapValues(ListIndex(k), ListIndex(I))

                    End If
                Next
            Next
            'now draw
            For Each i As Integer In ListIndex
                Dim p As SegmentalLiningPositioned = o.SEGS(i)
                DrawSegmentalPanelTopView(gr, MyG, Nc, MyI, p, TD, MyFillBrush, Xo, Yo, AngOffsetDEG, RotationFromXaxisRad)
            Next
            MyFillBrush.Dispose()

        End Sub
    End Class



End Module
End Namespace
