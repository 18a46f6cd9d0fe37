' Draws hydraulic wale joints in plan and works out geometric data for a wale segment: its
' pin-to-pin length, the stages it is active in, and its start and end nodes. drawSingleJoint
' picks a colour and steel section from the wale type and builds joint outlines from model points.
' It converts those points with getDeepScreenCoord, paints them on the Graphics surface and
' returns the filled outlines as GraphicsPath objects. GetStartEndNodes takes the segment ends
' from a wall segment, from node lists or from a bracing line. It then adjusts them with
' extensions, with intersections against connected walers and finally with the wall offset, each
' step working on the result of the one before.
Imports DEEPEX2014.MODFEMmodule
Imports DEEPEX2014.MODmathsAdvanced
Imports System.Drawing
Imports System.Windows.Forms
Imports DEEPEX2014.CalnotoCad
Imports clipperLib
Imports DeepEx
Imports System.Math
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Paints one joint at pBase and returns the outlines it filled. curJoint.Type picks the
        ''' shape, and ssign sets the side along azimuth that the plates reach to. A Type outside 0
        ''' to 4 matches no case, so nothing is drawn and the list comes back empty.
        ''' </summary>
        Public Function drawSingleJoint(ByVal surf As Graphics, ByRef pBase As sVertexType, ByVal azimuth As Double, ByVal ssign As Integer, ByVal curType As Integer, ByRef wale As MOD_HydraulicWales.HydraulicWale, ByRef curJoint As MOD_HydraulicWales.JointDimensions, ByRef hWale As MOD_HydraulicWales.HydraulicWale, ByVal Xo As Double, ByVal Yo As Double, ByRef grSet As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation) As List(Of Drawing2D.GraphicsPath)

            Dim res As New List(Of Drawing2D.GraphicsPath)

            Dim brush As System.Drawing.Brush
            Dim section As MOD_SteelBeams.SteelBeam
            ' curType chooses the fill colour and the section whose depth and flange thickness
            ' size the joint: 1 gives a red outer section, 2 a yellow inner one, 3 an orange
            ' transition one, and any other value the yellow main section.
            Select Case curType
                Case 1
                    brush = Brushes.Red
                    section = hWale.HYDout
                Case 2
                    brush = Brushes.Yellow
                    section = hWale.HYDinn
                Case 3
                    brush = Brushes.Orange
                    section = hWale.TRANS
                Case Else
                    brush = Brushes.Yellow
                    section = hWale.MainSection
            End Select

            'get the scaled distances
            Dim S1 As Double = grSet.ScaleX
            Dim inn1 As Double = curJoint.Linner
            Dim base As Double = curJoint.LbaseFlange
            Dim out1 As Double = curJoint.Louter
            ' Every pin circle is drawn with half-width DpinD, so its drawn diameter is twice the
            ' scaled, unit-converted Dpin.
            Dim DpinD As Double = S1 * curJoint.Dpin * MyI.ConvDX
            Dim Dd As Double = section.D * MyI.ConvDX
            Dim Dt As Double = section.tf * MyI.ConvDX
            Dim Dts As Double = S1 * Dt
            Select Case curJoint.Type

                Case 0 'full rectantles for main walers and specified walers joints (not transitional walers)
                    Dim wid_ As Double = hWale.MainJoint.Width
                    Dim widD As Double = S1 * wid_

                    Dim shrt As Double = base
                    Dim lng As Double = out1
                    ' Transition walers cut the plate to the transition length. Take inn1 0.1,
                    ' base 0.3 and out1 0.5. With Ltrans 0.05 the function returns an empty list.
                    ' With Ltrans 0.2, shrt and lng both become 0.1. With Ltrans 0.4, both become
                    ' 0.3. With Ltrans 0.6 they stay 0.3 and 0.5.
                    If curType = 3 Then 'on transition walers
                        If hWale.Ltrans < inn1 Then
                            Return res
                        ElseIf hWale.Ltrans < base Then
                            lng = inn1
                            shrt = inn1
                        ElseIf hWale.Ltrans < out1 Then
                            lng = base
                        End If
                    End If
                    'first find the center and the Z1 points of the joint
                    Dim p0 As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd)

                    Dim center As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd)
                    Dim sC As sVertexType = getDeepScreenCoord(center, Xo, Yo, grSet)
                    ' p0_1 and p0_2 lie wid_ either side of that centre along the same angle, in
                    ' model units; the ellipse below uses the scaled widD instead.
                    Dim p0_1 As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd - wid_)
                    Dim p0_2 As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd + wid_)
                    Dim sZ_1 As sVertexType = getDeepScreenCoord(p0_1, Xo, Yo, grSet)
                    Dim sZ_2 As sVertexType = getDeepScreenCoord(p0_2, Xo, Yo, grSet)
                    'dirty trick to draw a circle section: upper flange rectanle and lower rectantle arround the default
                    center = p0_1.themA_deg(azimuth - 90.0#, Dt)
                    Dim spo As sVertexType = getDeepScreenCoord(center, Xo, Yo, grSet)
                    Dim pz As sVertexType = p0_1.themA_deg(azimuth, ssign * inn1)
                    Dim spz As sVertexType = getDeepScreenCoord(pz, Xo, Yo, grSet)
                    center = pz.themA_deg(azimuth - 90.0#, Dt)
                    Dim spo_ As sVertexType = getDeepScreenCoord(center, Xo, Yo, grSet)

                    ' pt0 and pt1 bound the plate edge from shrt to lng along azimuth, signed by
                    ' ssign. When the transition case above sets shrt equal to lng, this edge has
                    ' zero length.
                    Dim pt0 As sVertexType = p0.themA_deg(azimuth, ssign * shrt)
                    Dim pt1 As sVertexType = p0.themA_deg(azimuth, ssign * lng)
                    Dim sPt0 As sVertexType = getDeepScreenCoord(pt0, Xo, Yo, grSet)
                    Dim sPt1 As sVertexType = getDeepScreenCoord(pt1, Xo, Yo, grSet)
                    center = pt0.themA_deg(azimuth - 90, Dt)
                    Dim sp0 As sVertexType = getDeepScreenCoord(center, Xo, Yo, grSet)
                    center = pt1.themA_deg(azimuth - 90, Dt)
                    Dim sp0_1 As sVertexType = getDeepScreenCoord(center, Xo, Yo, grSet)
                    center = p0_2.themA_deg(azimuth, ssign * lng)
                    Dim sp_0_ As sVertexType = getDeepScreenCoord(center, Xo, Yo, grSet)
                    ' The square box of side 2 * widD around sC makes the filled ellipse a circle
                    ' of radius widD on screen.
                    Dim Xcoord As RectangleF = New RectangleF(CSng(sC.x - widD), CSng(sC.y - widD), CSng(widD * 2), CSng(widD * 2))
                    Dim pth As New Drawing2D.GraphicsPath
                    ' AddLine joins each new segment to the end of the previous one in the same
                    ' figure, so the four calls make one connected outline. It runs from the
                    ' flange face at p0_1, out to inn1, across the plate edge from shrt to lng,
                    ' and back to p0_2.
                    pth.AddLine(New System.Drawing.PointF(sZ_1.x, sZ_1.y), New System.Drawing.PointF(spo.x, spo.y))
                    pth.AddLine(New System.Drawing.PointF(spo.x, spo.y), New System.Drawing.PointF(spo_.x, spo_.y))
                    pth.AddLine(New System.Drawing.PointF(sp0.x, sp0.y), New System.Drawing.PointF(sp0_1.x, sp0_1.y))
                    pth.AddLine(New System.Drawing.PointF(sp_0_.x, sp_0_.y), New System.Drawing.PointF(sZ_2.x, sZ_2.y))
                    ' pthL holds the face lines without the flange offset; it is only stroked,
                    ' never filled or returned.
                    Dim pthL As New Drawing2D.GraphicsPath
                    pthL.AddLine(New System.Drawing.PointF(sZ_1.x, sZ_1.y), New System.Drawing.PointF(spz.x, spz.y))
                    pthL.AddLine(New System.Drawing.PointF(sPt0.x, sPt0.y), New System.Drawing.PointF(sPt1.x, sPt1.y))

                    ' The circle is painted first and the plate afterwards, so the plate fill
                    ' covers the circle where they overlap.
                    surf.FillEllipse(brush, Xcoord)
                    surf.DrawEllipse(Pens.Black, Xcoord)
                    surf.FillPath(brush, pth)
                    surf.DrawPath(Pens.Black, pth)
                    surf.DrawPath(Pens.Black, pthL)
                    ' CloseFigure runs after DrawPath, so the stroked outline has no closing edge
                    ' while the returned path is closed; FillPath already treated the figure as
                    ' closed.
                    pth.CloseFigure()
                    res.Add(pth)
                    ' The pin is painted after the fills so it stays visible on top.
                    surf.FillEllipse(Brushes.Gray, New RectangleF(CSng(sC.x - DpinD), CSng(sC.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.DrawEllipse(Pens.Black, New RectangleF(CSng(sC.x - DpinD), CSng(sC.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))

                ' pjl runs from pBase across the section depth Dd. pjl1 is pjl offset by -base,
                ' and the inner and outer lines are pjl1 offset by inn1 and out1, all times ssign.
                ' The outline follows pjl1 backwards, then goes from the inner line start to the
                ' point one third along the outer line. From the two-thirds point it returns to
                ' the inner line end, giving a plate with a narrowed outer edge.
                Case 1 'full web plate reinforcement
                    ' Here the pin sits at mid-depth Dd / 2, not at depth Dd as in type 0.
                    Dim p0 As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd / 2)
                    Dim p0_ As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd)
                    Dim sp0 As sVertexType = getDeepScreenCoord(p0, Xo, Yo, grSet)
                    Dim pjl As New slineType(pBase, p0_, "0", "ByLayer")
                    Dim pjl1 As slineType = pjl.calcOffset(-base * ssign)
                    Dim pjil As slineType = pjl1.calcOffset(inn1 * ssign)
                    Dim pjol As slineType = pjl1.calcOffset(out1 * ssign)
                    Dim p1_d3 As sVertexType = pjol.getPointAtDistanceFraction(1 / 3)
                    Dim p2_d3 As sVertexType = pjol.getPointAtDistanceFraction(2 / 3)

                    Dim spt0 As sVertexType = getDeepScreenCoord(pjl1.vertex(0), Xo, Yo, grSet)
                    Dim spt1 As sVertexType = getDeepScreenCoord(pjl1.vertex(1), Xo, Yo, grSet)
                    Dim spil0 As sVertexType = getDeepScreenCoord(pjil.vertex(0), Xo, Yo, grSet)
                    Dim spil1 As sVertexType = getDeepScreenCoord(pjil.vertex(1), Xo, Yo, grSet)
                    Dim spl3_1 As sVertexType = getDeepScreenCoord(p1_d3, Xo, Yo, grSet)
                    Dim spl3_2 As sVertexType = getDeepScreenCoord(p2_d3, Xo, Yo, grSet)
                    Dim pth As New Drawing2D.GraphicsPath
                    pth.AddLine(New System.Drawing.PointF(spt1.x, spt1.y), New System.Drawing.PointF(spt0.x, spt0.y))
                    pth.AddLine(New System.Drawing.PointF(spil0.x, spil0.y), New System.Drawing.PointF(spl3_1.x, spl3_1.y))
                    pth.AddLine(New System.Drawing.PointF(spl3_2.x, spl3_2.y), New System.Drawing.PointF(spil1.x, spil1.y))
                    pth.AddLine(New System.Drawing.PointF(spil1.x, spil1.y), New System.Drawing.PointF(spt1.x, spt1.y))
                    ' The last segment ends at spt1, where the path began, so the outline meets
                    ' itself without CloseFigure.
                    surf.FillPath(brush, pth)
                    surf.DrawPath(Pens.Black, pth)
                    surf.FillEllipse(Brushes.Gray, New RectangleF(CSng(sp0.x - DpinD), CSng(sp0.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.DrawEllipse(Pens.Black, New RectangleF(CSng(sp0.x - DpinD), CSng(sp0.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    res.Add(pth)
                Case 2
                    ' Two pins are placed loff / 2 either side of p0 along azimuth; p0 lies
                    ' halfway across the joint width widS beyond the section depth Dd.
                    Dim loff As Double = curJoint.PinOffset
                    Dim widS As Double = hWale.MainJoint.Width

                    Dim center As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd)
                    Dim p0 As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd + widS / 2)
                    Dim p0_ As sVertexType = pBase.themA_deg(azimuth + 90.0#, Dd + widS)
                    Dim pO_down As sVertexType = p0.themA_deg(azimuth, loff / 2)
                    Dim pO_up As sVertexType = p0.themA_deg(azimuth, -loff / 2)
                    Dim sO_down As sVertexType = getDeepScreenCoord(pO_down, Xo, Yo, grSet)
                    Dim sO_up As sVertexType = getDeepScreenCoord(pO_up, Xo, Yo, grSet)
                    ' pjl spans the joint width from depth Dd to Dd + widS. The outer line is pjl
                    ' offset by out1. The inner and base lines are offset back from the outer line
                    ' by inn1 and base, so they are measured from the outer edge, not from pjl.
                    Dim pjl As New slineType(center, p0_, "0", "ByLayer")
                    Dim pjol As slineType = pjl.calcOffset(out1 * ssign)
                    Dim pjil As slineType = pjol.calcOffset(-inn1 * ssign)
                    Dim pjibase As slineType = pjol.calcOffset(-base * ssign)
                    Dim spjibase0 As sVertexType = getDeepScreenCoord(pjibase.vertex(0), Xo, Yo, grSet)
                    Dim spjibase1 As sVertexType = getDeepScreenCoord(pjibase.vertex(1), Xo, Yo, grSet)
                    Dim spil0 As sVertexType = getDeepScreenCoord(pjil.vertex(0), Xo, Yo, grSet)
                    Dim spil1 As sVertexType = getDeepScreenCoord(pjil.vertex(1), Xo, Yo, grSet)
                    Dim spol0 As sVertexType = getDeepScreenCoord(pjol.vertex(0), Xo, Yo, grSet)
                    Dim spol1 As sVertexType = getDeepScreenCoord(pjol.vertex(1), Xo, Yo, grSet)
                    Dim pth As New Drawing2D.GraphicsPath
                    ' The outline goes along the outer line, then from the base line end to the
                    ' inner line start (AddLine bridges the gap), then back to the outer line
                    ' start.
                    pth.AddLine(New System.Drawing.PointF(spol0.x, spol0.y), New System.Drawing.PointF(spol1.x, spol1.y))
                    pth.AddLine(New System.Drawing.PointF(spjibase1.x, spjibase1.y), New System.Drawing.PointF(spil0.x, spil0.y))
                    pth.AddLine(New System.Drawing.PointF(spil0.x, spil0.y), New System.Drawing.PointF(spol0.x, spol0.y))
                    surf.FillPath(brush, pth)
                    surf.DrawPath(Pens.Black, pth)
                    pth.CloseFigure()
                    res.Add(pth)
                    surf.FillEllipse(Brushes.Gray, New RectangleF(CSng(sO_down.x - DpinD), CSng(sO_down.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.DrawEllipse(Pens.Black, New RectangleF(CSng(sO_down.x - DpinD), CSng(sO_down.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.FillEllipse(Brushes.Gray, New RectangleF(CSng(sO_up.x - DpinD), CSng(sO_up.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.DrawEllipse(Pens.Black, New RectangleF(CSng(sO_up.x - DpinD), CSng(sO_up.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                ' widC = inn1 - loff. For example, inn1 0.4 and loff 0.1 give widC 0.3, and with
                ' out1 0.5, widS is 0.8. inn0, inn1_, inn2 and inn3 then lie along azimuth at
                ' -0.3, 0.1, 0.3 and 0.8, each times ssign.
                Case 4
                    Dim loff As Double = curJoint.PinOffset
                    Dim widC As Double = inn1 - loff
                    Dim inn0, inn1_, inn2 As sVertexType
                    inn0 = pBase.themA_deg(azimuth, -widC * ssign)
                    inn1_ = pBase.themA_deg(azimuth, loff * ssign)
                    inn2 = pBase.themA_deg(azimuth, widC * ssign)
                    Dim widS As Double = out1 + widC
                    Dim inn3 As sVertexType = pBase.themA_deg(azimuth, widS * ssign)
                    Dim ou0, ou1, ou2 As sVertexType

                    ' Here ssign also multiplies the distances at azimuth + 90, so the joint flips
                    ' across the wale as well as along it. ou0 and ous0 step out base, ou1 and
                    ' ous1 step Dd, and ou2 steps Dd + out1.
                    ou0 = inn0.themA_deg(azimuth + 90.0#, -base * ssign)
                    ou1 = inn1_.themA_deg(azimuth + 90.0#, -Dd * ssign)
                    ou2 = inn2.themA_deg(azimuth + 90.0#, -(Dd + out1) * ssign)
                    Dim ous0 As sVertexType = inn2.themA_deg(azimuth + 90.0#, -base * ssign)
                    Dim ous1 As sVertexType = inn3.themA_deg(azimuth + 90.0#, -Dd * ssign)
                    Dim sin0 As sVertexType = getDeepScreenCoord(inn0, Xo, Yo, grSet)
                    Dim sin1 As sVertexType = getDeepScreenCoord(inn1_, Xo, Yo, grSet)
                    Dim sou1 As sVertexType = getDeepScreenCoord(ou1, Xo, Yo, grSet)
                    Dim sous1 As sVertexType = getDeepScreenCoord(ous1, Xo, Yo, grSet)
                    Dim sou2 As sVertexType = getDeepScreenCoord(ou2, Xo, Yo, grSet)
                    Dim sous0 As sVertexType = getDeepScreenCoord(ous0, Xo, Yo, grSet)
                    Dim sou0 As sVertexType = getDeepScreenCoord(ou0, Xo, Yo, grSet)

                    ' Polygon order is inn0, ou0, ous0, ou2, ous1, ou1, inn1_ and back to inn0,
                    ' with AddLine bridging each gap between calls.
                    Dim pth As New Drawing2D.GraphicsPath
                    pth.AddLine(New System.Drawing.PointF(sin0.x, sin0.y), New System.Drawing.PointF(sou0.x, sou0.y))
                    pth.AddLine(New System.Drawing.PointF(sous0.x, sous0.y), New System.Drawing.PointF(sou2.x, sou2.y))
                    pth.AddLine(New System.Drawing.PointF(sous1.x, sous1.y), New System.Drawing.PointF(sou1.x, sou1.y))
                    pth.AddLine(New System.Drawing.PointF(sin1.x, sin1.y), New System.Drawing.PointF(sin0.x, sin0.y))
                    surf.FillPath(brush, pth)
                    surf.DrawPath(Pens.Black, pth)
                    pth.CloseFigure()
                    res.Add(pth)

                    ' The pin centre is curJoint.Width from pBase at azimuth + 90 with no ssign,
                    ' so it does not flip with the plate.
                    Dim cntr As sVertexType = pBase.themA_deg(azimuth + 90.0#, curJoint.Width)
                    Dim scntr As sVertexType = getDeepScreenCoord(cntr, Xo, Yo, grSet)
                    surf.FillEllipse(Brushes.Gray, New RectangleF(CSng(scntr.x - DpinD), CSng(scntr.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.DrawEllipse(Pens.Black, New RectangleF(CSng(scntr.x - DpinD), CSng(scntr.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                ' The plate lies between two lines. The first runs from pBase across base at
                ' azimuth + 90 and is offset by -loff. The second is that line offset a further
                ' inn1. The pin sits at curJoint.Width across, whatever loff is.
                Case 3
                    Dim loff As Double = curJoint.PinOffset
                    Dim widC As Double = curJoint.Width
                    Dim pPin As sVertexType = pBase.themA_deg(azimuth + 90.0#, widC)
                    Dim p0 As sVertexType = pBase.themA_deg(azimuth + 90.0#, base)
                    Dim pjl As New slineType(pBase, p0, "0", "ByLayer")
                    Dim pjl2 As slineType = pjl.calcOffset(-loff * ssign)
                    Dim pjl1 As slineType = pjl2.calcOffset(inn1 * ssign)
                    Dim spjl10 As sVertexType = getDeepScreenCoord(pjl2.vertex(0), Xo, Yo, grSet)
                    Dim spjl11 As sVertexType = getDeepScreenCoord(pjl2.vertex(1), Xo, Yo, grSet)
                    Dim spjl20 As sVertexType = getDeepScreenCoord(pjl1.vertex(0), Xo, Yo, grSet)
                    Dim spjl21 As sVertexType = getDeepScreenCoord(pjl1.vertex(1), Xo, Yo, grSet)
                    Dim pth As New Drawing2D.GraphicsPath
                    ' The quadrilateral runs along pjl2, jumps to pjl1 traversed in reverse, then
                    ' returns to the start of pjl2.
                    pth.AddLine(New System.Drawing.PointF(spjl10.x, spjl10.y), New System.Drawing.PointF(spjl11.x, spjl11.y))
                    pth.AddLine(New System.Drawing.PointF(spjl21.x, spjl21.y), New System.Drawing.PointF(spjl20.x, spjl20.y))
                    pth.AddLine(New System.Drawing.PointF(spjl20.x, spjl20.y), New System.Drawing.PointF(spjl10.x, spjl10.y))
                    surf.FillPath(brush, pth)
                    surf.DrawPath(Pens.Black, pth)
                    pth.CloseFigure()
                    res.Add(pth)

                    Dim cntr As sVertexType = getDeepScreenCoord(pPin, Xo, Yo, grSet)
                    surf.FillEllipse(Brushes.Gray, New RectangleF(CSng(cntr.x - DpinD), CSng(cntr.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))
                    surf.DrawEllipse(Pens.Black, New RectangleF(CSng(cntr.x - DpinD), CSng(cntr.y - DpinD), CSng(DpinD * 2), CSng(DpinD * 2)))

            End Select

            ' Only filled outlines are returned; pins, the type-0 circle and the type-0 face lines
            ' are painted but left out.
            Return res
        End Function
        ''' <summary>
        ''' Gives the plan length between the pin centres: the XY distance between nodes N1 and N2,
        ''' with Z set to 0, minus the pin offsets at each end. Nodes (0,0) and (10,0) with offsets
        ''' 0.5 and 0.3 give 9.2. Offsets larger than the distance give a negative length.
        ''' </summary>
        Public Function HYDwaleSegmentLength(ByRef p3 As MOD_3D_Project.Project3D_Deep) As Double
            Dim res As Double
            Dim Np1 As MOD_NodeClass.NODE = p3.NODES(Me.N1)
            Dim Np2 As MOD_NodeClass.NODE = p3.NODES(Me.N2)

            Dim sn1 As New sVertexType(Np1.X, Np1.Y, 0)
            Dim sn2 As New sVertexType(Np2.X, Np2.Y, 0)
            res = sn1.distanceToVertex(sn2) - Me.LpinOffsetStart - Me.LpinOffsetEnd
            Return res
        End Function

        ''' <summary>
        ''' Collects the indices of stages flagged in IsActive. A non-zero ExtendToNstages is taken
        ''' as True. Then, if the last stored stage is active, every stage after the array up to
        ''' Nstages inclusive is added. With bound 3, stages 2 and 3 true and Nstages 5, the result
        ''' is 2, 3, 4, 5; if stage 3 were false it would be just 2.
        ''' </summary>
        Public Function ReturnListOfActiveStages(Optional ByVal ExtendToNstages As Integer = 0, Optional ByVal Nstages As Int32 = 0) As List(Of Int32)
            Dim res As New List(Of Int32)
            For Is_ = 0 To Me.IsActive.GetUpperBound(0)
                If IsActive(Is_) Then res.Add(Is_)
            Next
            If ExtendToNstages Then
                Dim nn As Int32 = IsActive.GetUpperBound(0)
                If IsActive(nn) And Nstages > nn Then
                    For Is_ = nn + 1 To Nstages
                        res.Add(Is_)
                    Next
                End If
            End If
            Return res
        End Function
        ''' <summary>
        ''' Returns the two end nodes, start first. The list is empty when the segment is tied to a
        ''' bracing line whose tag is not found.
        ''' </summary>
        Public Function GetStartEndNodes(ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef WLS As List(Of MOD_Wales3D.WaleSegment), ByVal ConsiderExtensions As Boolean) As List(Of MOD_NodeClass.NODE)
            Dim NSTGS As Boolean = False
            Dim res As New List(Of MOD_NodeClass.NODE)
            If Not ConnectToBracingLine Then
                Dim N0, N9 As MOD_NodeClass.NODE

                ' The ends come from the referenced wall segment or from indices N1 and N2. IsVar1
                ' and IsVar2 choose the NV list, and then only X and Y are copied into a new node;
                ' otherwise the NN node is cloned.
                If UseWallSegment Then
                    N0 = WP(WP_Index).SEGS(WS_Index).GetStartVertexDX(NN, NV).Clone
                    N9 = WP(WP_Index).SEGS(WS_Index).GetEndVertexDX(NN, NV).Clone
                Else
                    N0 = New MOD_NodeClass.NODE(False)
                    N9 = New MOD_NodeClass.NODE(False)
                    If Me.IsVar1 Then
                        N0.X = NV(Me.N1).X
                        N0.Y = NV(Me.N1).Y
                    Else
                        N0 = NN(Me.N1).Clone
                    End If
                    If Me.IsVar2 Then
                        N9.X = NV(Me.N2).X
                        N9.Y = NV(Me.N2).Y
                    Else
                        N9 = NN(Me.N2).Clone
                    End If
                End If
                ' Both ends take the segment's own elevation Z, whatever source they came from.
                N0.Z = Z
                N9.Z = Z

                If ConsiderExtensions Then
                    Dim ExtendedWaler As MOD_RC_Slab.Node3D
                    ' The end extension is computed with N0 already moved by the start extension,
                    ' so the order of these blocks matters. A Nothing result leaves the node where
                    ' it was.
                    If Me.ExtendWalerStartType > 0 Then
                        ExtendedWaler = ExtensionToWaler(N0, N9, ExtendWalerStartType, ExtendStartToWalerTag, WLS, WP, False, NN, NV)
                        If ExtendedWaler IsNot Nothing Then
                            N0.X = ExtendedWaler.X
                            N0.Y = ExtendedWaler.Y
                        End If
                    End If
                    If Me.ExtendWalerEndType > 0 Then 'End Wale
                        ExtendedWaler = ExtensionToWaler(N0, N9, ExtendWalerEndType, ExtendEndToWalerTag, WLS, WP, True, NN, NV)
                        If ExtendedWaler IsNot Nothing Then
                            N9.X = ExtendedWaler.X
                            N9.Y = ExtendedWaler.Y
                        End If
                    End If

                End If

                ' A connected waler offset from its wall moves this end after the extension step.
                ' The end goes to where the infinite line N0-N9 crosses the infinite line through
                ' the nodes that GetStartEndNodesNoOffsetFromConnectedWalers returns for that
                ' waler. If LinesInfiniteIntersectWithNodeDef returns False, the node is kept.
                If WLS IsNot Nothing Then

                    'Extend to other walers instead of wall
                    Dim SWind As Int32 = Me.StartWalerIndex
                    If SWind >= 0 Then
                        'Extension to start or end waler
                        If WLS(SWind).OffsetFromWallType > 0 Then
                            Dim cwalStartEndNodesNoOffset As List(Of MOD_NodeClass.NODE) =
                            WLS(SWind).GetStartEndNodesNoOffsetFromConnectedWalers(NN, NV, WP, WLS, True)
                            Dim NINT As New MOD_NodeClass.NODE(False)
                            If LinesInfiniteIntersectWithNodeDef(
                                                           cwalStartEndNodesNoOffset(0),
                                                           cwalStartEndNodesNoOffset(1),
                                                           N0,
                                                           N9,
                                                           NINT) Then
                                N0.X = NINT.X
                                N0.Y = NINT.Y
                            End If
                        End If
                    End If

                    ' The end intersection uses N0 as the start step may have just moved it.
                    Dim EWind As Int32 = Me.EndWalerIndex
                    If EWind >= 0 Then
                        If WLS(EWind).OffsetFromWallType > 0 Then
                            Dim cwalStartEndNodesNoOffset As List(Of MOD_NodeClass.NODE) =
                            WLS(EWind).GetStartEndNodesNoOffsetFromConnectedWalers(NN, NV, WP, WLS, True)
                            Dim NINT As New MOD_NodeClass.NODE(False)
                            If LinesInfiniteIntersectWithNodeDef(
                                                           cwalStartEndNodesNoOffset(0),
                                                           cwalStartEndNodesNoOffset(1),
                                                           N0,
                                                           N9,
                                                           NINT) Then
                                N9.X = NINT.X
                                N9.Y = NINT.Y
                            End If
                        End If
                    End If
                End If

                res.Add(N0)
                res.Add(N9)
            Else
                ' Both ends come from FindRealNodeCoordinates at X_START.X and X_END.X; Z is not
                ' set to the segment Z in this branch.
                Dim bl As MOD_BracingLine3D.BracingLine3D =
                    GetBracingLineByTag(Me.ConnectedBracingLineTag, WP)
                If bl IsNot Nothing Then
                    Dim N0 As MOD_NodeClass.NODE = bl.FindRealNodeCoordinates(Me.X_START.X)
                    Dim N9 As MOD_NodeClass.NODE = bl.FindRealNodeCoordinates(Me.X_END.X)
                    res.Add(N0)
                    res.Add(N9)
                End If
            End If
            ' The wall offset is applied last and only when there are two nodes. Both move by
            ' OffsetFromWall at the line angle minus π/2 radians, so they shift by the same vector
            ' and the direction is kept. Ends along +X give slope 0, so ang is -π/2.
            If OffsetFromWallType > 0 AndAlso OffsetFromWall > 0 AndAlso res.Count > 1 Then
                Dim sloping_angle As Double = FindAnglefromX(res(0), res(1))
                Dim ang As Double = sloping_angle - 0.5 * PI
                Dim zero As Double = 0
                OffSetNodeRAD(res(0), OffsetFromWall, ang, zero)
                OffSetNodeRAD(res(1), OffsetFromWall, ang, zero)
            End If
            Return res
        End Function
    End Class
End Module
End Namespace
