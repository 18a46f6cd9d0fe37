' Computes where the joints fall along a hydraulic wale segment and draws each joint's connection
' plates and pins in a 2D screen view with GDI+. getJoints adds up the segment's component lengths
' from a pin offset to get joint positions. It can also report the component type on each side of
' every joint, using -1 where there is no component. IsAtJoint tests a position against that list.
' drawJoints takes the positions and, for each joint and each side that has a component, picks the
' joint dimensions and steel section. It builds world points along and across the segment axis,
' maps them to the screen with getDeepScreenCoord, then fills and outlines the plate shapes and
' pins and returns the plate paths.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.CalnotoCad
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Returns joint positions measured along the segment. Position 0 is the start plus
        ''' pinOffset, and each later position adds the length of the component before it. Example:
        ''' pinOffset 0.5 and component lengths 2, 3 and 4 give 0.5, 2.5, 5.5, 9.5 with outer
        ''' joints, or 2.5 and 5.5 without them. When both type lists are passed, they receive one
        ''' entry per returned position, index-aligned with the result.
        ''' </summary>
        Public Function getJoints(ByVal pinOffset As Double, ByVal flagIncludeOuterJoints As Boolean, ByRef refListTypeBefore As List(Of Integer), ByRef refListTypeAfter As List(Of Integer)) As List(Of Double)
            Dim flagListTypeRequested As Boolean

            ' The type lists are filled only when both are supplied, so one of them alone is
            ' ignored and left untouched. When both are given, both are cleared first so that
            ' entries from an earlier call cannot shift the indexing.
            If IsNothing(refListTypeBefore) Or IsNothing(refListTypeAfter) Then
                flagListTypeRequested = False
            Else
                flagListTypeRequested = True
                refListTypeBefore.Clear()
                refListTypeAfter.Clear()
            End If

            Dim LJ As New List(Of Double)
            Dim LTotal As Double
            ' The running total starts at pinOffset, so every returned position, inner and outer,
            ' is shifted by the same amount.
            LTotal = pinOffset
            ' With fewer than two components there is no joint between components, and an empty
            ' list is returned even when outer joints are requested. Any type lists passed in have
            ' already been cleared and stay empty.
            If HYDcomponents.Count > 1 Then
                If flagIncludeOuterJoints Then
                    LJ.Add(LTotal)
                    If flagListTypeRequested Then
                        ' -1 marks "no component before the start joint". drawJoints tests for
                        ' this value to skip that side.
                        refListTypeBefore.Add(-1)
                        refListTypeAfter.Add(HYDcomponents(0).getTypeAtStartEnd(hydStart))
                    End If
                End If
                ' After this line LTotal is the end of the first component, which is where the
                ' first inner joint sits.
                LTotal += HYDcomponents(0).Length
            Else
                Return LJ
            End If


            ' Each inner joint i lies at the end of component i-1. Its position is recorded before
            ' component i's length is added.
            For i = 1 To HYDcomponents.Count - 1

                LJ.Add(LTotal)

                LTotal += HYDcomponents(i).Length

                If flagListTypeRequested Then
                    ' The before-type is the end of the component that finishes at this joint, and
                    ' the after-type is the start of the component that begins here.
                    refListTypeBefore.Add(HYDcomponents(i - 1).getTypeAtStartEnd(hydEnd))
                    refListTypeAfter.Add(HYDcomponents(i).getTypeAtStartEnd(hydStart))
                End If

            Next

            ' After the loop, LTotal is pinOffset plus the full segment length, which is the
            ' position of the end joint.
            If flagIncludeOuterJoints Then
                LJ.Add(LTotal)
                If flagListTypeRequested Then
                    refListTypeBefore.Add(HYDcomponents(HYDcomponents.Count - 1).getTypeAtStartEnd(hydEnd))
                    ' -1 marks "no component after the end joint", matching the start-joint
                    ' marker.
                    refListTypeAfter.Add(-1)
                End If
            End If

            Return LJ
        End Function

        ''' <summary>
        ''' True when xTemp lies within the inclusive band [joint - Ltol, joint + Ltol] of any
        ''' position in LJ. An empty list gives False. With Ltol = 0 only an exact match counts.
        ''' Neither ByRef argument is changed.
        ''' </summary>
        Public Function IsAtJoint(ByVal LJ As List(Of Double), ByRef xTemp As Double, ByRef Ltol As Double) As Boolean
            Dim flagAtJoint As Boolean
            If LJ.Count > 0 Then
                For i = 0 To LJ.Count - 1
                    If xTemp >= LJ(i) - Ltol And _
                        xTemp <= LJ(i) + Ltol Then
                        flagAtJoint = True
                        ' The first match is enough, so the search stops there.
                        Exit For
                    End If
                Next
            End If
            Return flagAtJoint
        End Function

        ''' <summary>
        ''' Maps a world point to screen pixels. X is measured from grSet.Xmin, and Y is measured
        ''' down from grSet.Ymax because screen Y grows downward. Example: Xo=50, Xmin=0, ScaleX=10,
        ''' x=2 gives 70. Yo=20, Ymax=5, ScaleY=10, y=3 gives 20 - (3-5)*10 = 40.
        ''' </summary>
        Public Function getDeepScreenCoord(ByVal x As Double, ByVal y As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef grSet As MODgraphs.GraphSetting) As sVertexType
            getDeepScreenCoord = New sVertexType
            getDeepScreenCoord.x = Xo + (x - grSet.Xmin) * grSet.ScaleX
            getDeepScreenCoord.y = Yo - (y - grSet.Ymax) * grSet.ScaleY
        End Function

        Public Function getDeepScreenCoord(ByRef pnt As sVertexType, ByVal Xo As Double, ByVal Yo As Double, ByRef grSet As MODgraphs.GraphSetting) As sVertexType
            ' Only X and Y are passed on, so the vertex's Z coordinate has no effect on the screen
            ' position.
            getDeepScreenCoord = getDeepScreenCoord(pnt.x, pnt.y, _
                               Xo, Yo, grSet)
        End Function

        Public Function getDeepScreenCoord(ByRef nod As NODE, ByVal Xo As Double, ByVal Yo As Double, ByRef grSet As MODgraphs.GraphSetting) As sVertexType
            ' As with the vertex overload, the node's Z coordinate is dropped and only its plan X
            ' and Y are mapped.
            getDeepScreenCoord = getDeepScreenCoord(nod.X, nod.Y, _
                                Xo, Yo, grSet)
        End Function

        Public Function drawJoints(ByVal surf As Graphics, _
                             ByRef wale As HydraulicWale, ByVal Xo As Double, ByVal Yo As Double, _
                              ByRef grSet As MODgraphs.GraphSetting, ByRef P3 As Project3D_Deep) As List(Of GraphicsPath)
            ' Uses P3.NODES at indices N1 and N2 as the segment's start and end nodes. The
            ' project's waler list and general info are passed on to the full overload.
            Return drawJoints(surf,
                              wale, Xo, Yo,
                              grSet, P3.NODES(N1), P3.NODES(N2),
                              P3.HydraulicWalers, P3.GeneralInfo)

        End Function

        ''' <summary>
        ''' Draws every joint of the segment on surf and returns the filled plate outlines, so that
        ''' the caller can use them after drawing. Plate geometry is built in world units and mapped
        ''' through getDeepScreenCoord. Circle radii are computed directly in screen units.
        ''' </summary>
        Public Function drawJoints(ByVal surf As Graphics, _
                                ByRef wale As HydraulicWale, ByVal Xo As Double, ByVal Yo As Double, _
                                 ByRef grSet As MODgraphs.GraphSetting, _
                                 ByRef nodeStart As NODE, ByRef nodeEnd As NODE, _
                                  ByRef HydraulicWalers As List(Of HydraulicWale), ByRef MyI As ProjectInformation) As List(Of GraphicsPath)

            Dim GPs As New List(Of GraphicsPath)

            Dim LJoint_TypeBefore As New List(Of Integer)
            Dim LJoint_TypeAfter As New List(Of Integer)
            ' Outer joints are included, and both type lists are always allocated here. Every
            ' position therefore has its before and after types, and the first and last joints
            ' carry -1 on their open side.
            Dim LJ As List(Of Double) = Me.getJoints(Me.LpinOffsetStart, True, LJoint_TypeBefore, LJoint_TypeAfter)

            Dim Distance_Q_D As Double
            Dim ThetaAxisTheH As Double
            ' ScaleX converts world lengths into screen pixels for the sizes that are drawn
            ' directly in screen space: the pin radius and the cut-with-web circle.
            Distance_Q_D = grSet.ScaleX
            Dim ptStart As New sVertexType(nodeStart.X, nodeStart.Y, nodeStart.Z)
            Dim ptEnd As New sVertexType(nodeEnd.X, nodeEnd.Y, nodeEnd.Z)
            ' The axis angle from the start node toward the end node orients every point placed
            ' below, both along the segment and perpendicular to it.
            Dim Polar_TheH As sPolar = ptStart.ThemBproper(ptEnd)
            ThetaAxisTheH = Polar_TheH.getAngleDeg

            ' The segment's WL_Index selects its waler, which supplies the joint dimensions and
            ' the steel sections.
            Dim WaleH As HydraulicWale = HydraulicWalers(Me.WL_Index)

            For iLJ = 0 To LJ.Count - 1
                Dim xJoint As Double
                xJoint = LJ(iLJ)
                Dim JD As JointDimensions
                ' The first joint uses the start-joint dimensions. The last joint uses the
                ' end-joint dimensions only when the waler offers an end-joint option and this
                ' segment does not ask for the main type. Every other joint uses the main joint.
                If iLJ = 0 Then
                    JD = WaleH.StartJoint
                ElseIf iLJ = LJ.Count - 1 Then
                    If WaleH.EndJointTypeOptionAvailable And _
                              Me.EndJointUseMainType = False Then
                        JD = WaleH.EndJoint
                    Else
                        JD = WaleH.MainJoint
                    End If
                Else
                    JD = WaleH.MainJoint
                End If
                Dim LinnerH As Double
                Dim Lbase_H As Double
                Dim LouterH As Double
                LinnerH = JD.Linner
                Lbase_H = JD.LbaseFlange
                LouterH = JD.Louter
                Dim rPing As Double
                ' Pin radius in screen pixels is half of Dpin, converted by ConvDX and then scaled
                ' by ScaleX.
                rPing = Distance_Q_D * JD.Dpin * MyI.ConvDX / 2

                ' iSide = -1 draws the half of the joint belonging to the component before the
                ' joint, and +1 draws the half after it. The sign also mirrors each along-axis
                ' offset.
                For iSide = -1 To 1 Step 2

                    Dim brushS As Brush

                    Dim ipntJoint_TypeBefore As Integer

                    If iSide = -1 Then
                        ' A -1 type means there is no component on this side, so the start joint
                        ' draws only its after half and the end joint only its before half.
                        If LJoint_TypeBefore(iLJ) = -1 Then GoTo skipSide
                        ipntJoint_TypeBefore = LJoint_TypeBefore(iLJ)
                    Else
                        If LJoint_TypeAfter(iLJ) = -1 Then GoTo skipSide
                        ipntJoint_TypeBefore = LJoint_TypeAfter(iLJ)
                    End If


                    Dim sectionH As SteelBeam
                    ' The component type on this side chooses the fill colour and the steel
                    ' section whose depth and flange thickness size the plates. Unrecognised types
                    ' fall back to the main section.
                    Select Case ipntJoint_TypeBefore
                        Case HYDcomponentTypes.hydOutBeam
                            brushS = Drawing.Brushes.Red
                            sectionH = WaleH.HYDout
                        Case HYDcomponentTypes.hydInnBeam
                            brushS = Drawing.Brushes.Yellow
                            sectionH = WaleH.HYDinn
                        Case HYDcomponentTypes.hydTransBeam
                            brushS = Drawing.Brushes.Orange
                            sectionH = WaleH.TRANS
                        Case Else
                            brushS = Drawing.Brushes.Yellow
                            sectionH = WaleH.MainSection
                    End Select
                    Dim D_H As Double
                    Dim tH As Double
                    ' Section depth and flange thickness are converted with ConvDX into the same
                    ' units as the node coordinates.
                    D_H = sectionH.D * MyI.ConvDX
                    tH = sectionH.tf * MyI.ConvDX
                    Dim tjoint As Double
                    tjoint = Distance_Q_D * tH
                    ' This is the joint's world point, placed xJoint along the axis from the start
                    ' node.
                    Dim pntJoint As sVertexType = ptStart.themA_deg(ThetaAxisTheH, xJoint)

                    ' Each joint type builds its own plate outline. A type not listed here draws
                    ' nothing for this side and adds no path.
                    Select Case JD.Type
                        Case WaleJointTypes.cutWithWeb
                            Dim WjointH As Double
                            ' The joint width always comes from the main joint, whichever joint
                            ' dimensions were chosen above.
                            WjointH = WaleH.MainJoint.Width
                            Dim Wjoint As Double
                            Wjoint = Distance_Q_D * WjointH
                            Dim DelX As Double
                            If iSide = -1 Then
                                If iLJ > 0 Then
                                    DelX = xJoint - LJ(iLJ - 1)
                                End If
                            Else
                                If iLJ < LJ.Count - 1 Then
                                    DelX = LJ(iLJ + 1) - xJoint
                                End If
                            End If
                            Dim LbaseTemp As Double
                            Dim LouterTemp As Double
                            LbaseTemp = Lbase_H
                            LouterTemp = LouterH
                            ' A transition beam shorter than the plate lengths limits the plates.
                            ' Example: with Linner 0.2, Lbase 0.4 and Louter 0.6, an Ltrans of 0.5
                            ' cuts the outer length to 0.4, and an Ltrans of 0.3 cuts both outer
                            ' and base to 0.2.
                            If ipntJoint_TypeBefore = HYDcomponentTypes.hydTransBeam Then
                                If WaleH.Ltrans < LinnerH Then
                                    ' When the transition is shorter than even the inner length,
                                    ' this side draws nothing, including its pin.
                                    Exit Select
                                ElseIf WaleH.Ltrans < Lbase_H Then
                                    LouterTemp = LinnerH
                                    LbaseTemp = LinnerH
                                ElseIf WaleH.Ltrans < LouterH Then
                                    LouterTemp = Lbase_H
                                End If
                            End If

                            Dim tempPnt As sVertexType
                            Dim pnt1_m10 As sVertexType
                            Dim pnt10 As sVertexType


                            ' These points are offset perpendicular to the axis. Depth D_H is the
                            ' circle centre, D_H - W is the web-side edge and D_H + W is the far
                            ' edge, each at the joint position.
                            Dim pntDxS_0 As sVertexType = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H)
                            tempPnt = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H)
                            Dim pntDxS_0b As sVertexType = getDeepScreenCoord(tempPnt, Xo, Yo, grSet)
                            pnt1_m10 = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H - WjointH)    'WB2
                            pnt10 = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H + WjointH)    'JDx

                            Dim pntDxS_m10b As sVertexType
                            Dim pntDsB10b As sVertexType
                            Dim pntDxB10b As sVertexType
                            pntDxS_m10b = getDeepScreenCoord(pnt1_m10, Xo, Yo, grSet)
                            pntDsB10b = getDeepScreenCoord(pnt10, Xo, Yo, grSet)


                            ' These offsets step back by the flange thickness tH from each edge
                            ' point. This gives the flange-side corners used in the filled
                            ' outline.
                            tempPnt = pnt1_m10.themA_deg(ThetaAxisTheH - 90, tH)    'DeltaXH of pnt1_m10
                            Dim pntDxS_m11b As sVertexType = getDeepScreenCoord(tempPnt, Xo, Yo, grSet)

                            Dim pnt16 As sVertexType
                            ' The inner plate edge extends Linner along the axis from the web-side
                            ' edge, in the direction of this side.
                            pnt16 = pnt1_m10.themA_deg(ThetaAxisTheH, _
                                                       iSide * LinnerH)
                            Dim pnt16b As sVertexType = getDeepScreenCoord(pnt16, Xo, Yo, grSet)
                            '11.12.2012
                            tempPnt = pnt16.themA_deg(ThetaAxisTheH - 90, tH)    'DeltaXH of pnt16
                            Dim pnt16c As sVertexType = getDeepScreenCoord(tempPnt, Xo, Yo, grSet)


                            Dim pnt26 As sVertexType
                            Dim pnt36 As sVertexType
                            Dim pnt26b As sVertexType
                            Dim pnt36b As sVertexType
                            Dim pnt46b As sVertexType
                            ' The base and outer lengths are measured along the axis from the
                            ' circle centre. They may have been shortened by the transition-beam
                            ' limit above.
                            pnt26 = pntDxS_0.themA_deg(ThetaAxisTheH, _
                                                       iSide * LbaseTemp)
                            pnt36 = pntDxS_0.themA_deg(ThetaAxisTheH, _
                                                       iSide * LouterTemp)
                            pnt26b = getDeepScreenCoord(pnt26, Xo, Yo, grSet)
                            pnt36b = getDeepScreenCoord(pnt36, Xo, Yo, grSet)
                            tempPnt = pnt26.themA_deg(ThetaAxisTheH - 90, tH)
                            pntDxB10b = getDeepScreenCoord(tempPnt, Xo, Yo, grSet)
                            tempPnt = pnt36.themA_deg(ThetaAxisTheH - 90, tH)
                            pnt46b = getDeepScreenCoord(tempPnt, Xo, Yo, grSet)

                            tempPnt = pnt10.themA_deg(ThetaAxisTheH, _
                                                      iSide * LouterTemp)
                            Dim pnt56b = getDeepScreenCoord(tempPnt, Xo, Yo, grSet)

                            ' This square, centred on the circle centre with half-size Wjoint in
                            ' screen pixels, bounds the joint circle.
                            Dim lr As New RectangleF(CSng(pntDxS_0b.x - Wjoint), CSng(pntDxS_0b.y - Wjoint), CSng(Wjoint * 2), CSng(Wjoint * 2))

                            Dim gpTemp1 As New GraphicsPath
                            ' AddLine keeps adding to the same open figure, so the gaps between
                            ' these four segments are joined automatically. FillPath then closes
                            ' the outline back to the first point.
                            gpTemp1.AddLine(New PointF(CSng(pntDxS_m10b.x), CSng(pntDxS_m10b.y)), _
                                            New PointF(CSng(pntDxS_m11b.x), CSng(pntDxS_m11b.y)))
                            gpTemp1.AddLine(New PointF(CSng(pntDxS_m11b.x), CSng(pntDxS_m11b.y)), _
                                            New PointF(CSng(pnt16c.x), CSng(pnt16c.y)))
                            gpTemp1.AddLine(New PointF(CSng(pntDxB10b.x), CSng(pntDxB10b.y)), _
                                            New PointF(CSng(pnt46b.x), CSng(pnt46b.y)))
                            gpTemp1.AddLine(New PointF(CSng(pnt56b.x), CSng(pnt56b.y)), _
                                            New PointF(CSng(pntDsB10b.x), CSng(pntDsB10b.y)))

                            Dim gpTemp2 As New GraphicsPath
                            ' This second path only outlines the plate's inner edges. It is drawn
                            ' but not returned.
                            gpTemp2.AddLine(New PointF(CSng(pntDxS_m10b.x), CSng(pntDxS_m10b.y)), _
                                            New PointF(CSng(pnt16b.x), CSng(pnt16b.y)))
                            gpTemp2.AddLine(New PointF(CSng(pnt26b.x), CSng(pnt26b.y)), _
                                            New PointF(CSng(pnt36b.x), CSng(pnt36b.y)))


                            ' The circle is painted first so that the plate fill and outlines lie
                            ' on top of it.
                            surf.FillEllipse(brushS, lr)
                            surf.DrawEllipse(Pens.Black, lr)

                            surf.FillPath(brushS, gpTemp1)
                            surf.DrawPath(Pens.Black, gpTemp1)
                            surf.DrawPath(Pens.Black, gpTemp2)
                            ' gpTemp2 is disposed here because only gpTemp1 leaves the method.
                            ' Returned paths are not disposed in this method.
                            gpTemp2.Dispose()

                            gpTemp1.CloseFigure()
                            GPs.Add(gpTemp1)

                            'Pins
                            If iSide = 1 Or LJoint_TypeAfter(iLJ) = -1 Then
                                ' This runs on the after side, or on the before side only when
                                ' nothing follows the joint. With getJoints' -1 markers, each
                                ' joint draws its pin once, at the circle centre.
                                surf.FillEllipse(Drawing.Brushes.Gray, _
                                                 New RectangleF(CSng(pntDxS_0b.x - rPing), _
                                                 CSng(pntDxS_0b.y - rPing), CSng(rPing * 2), _
                                                 CSng(rPing * 2)))
                                surf.DrawEllipse(Pens.Black, _
                                               New RectangleF(CSng(pntDxS_0b.x - rPing), _
                                                       CSng(pntDxS_0b.y - rPing), CSng(rPing * 2), _
                                                       CSng(rPing * 2)))
                            End If

                        ' The plate spans the section depth. It runs between a base line and a
                        ' tapered outer edge, with the pin at mid-depth.
                        Case WaleJointTypes.platesFitBothOuter
                            Dim pnt0 As sVertexType
                            Dim pnt1 As sVertexType
                            ' The pin sits halfway across the section depth, and the section's
                            ' full depth is used as the far end of the reference line.
                            pnt0 = pntJoint.themA_deg(ThetaAxisTheH + 90, _
                                  D_H / 2)
                            pnt1 = pntJoint.themA_deg(ThetaAxisTheH + 90, _
                                  D_H)

                            Dim pnt0b As sVertexType
                            pnt0b = getDeepScreenCoord(pnt0, Xo, Yo, grSet)

                            Dim myL As New slineType(pntJoint, pnt1, "0", "ByLayer")
                            Dim myLouter As slineType
                            Dim myLinner As slineType
                            Dim myLBase As slineType
                            ' calcOffset is applied to the line across the section depth. The base
                            ' line sits Lbase behind this side, and the inner and outer lines are
                            ' measured from the base by Linner and Louter toward this side.
                            myLBase = myL.calcOffset(-Lbase_H * iSide)
                            myLinner = myLBase.calcOffset(LinnerH * iSide)
                            myLouter = myLBase.calcOffset(LouterH * iSide)
                            Dim PntDX As sVertexType
                            Dim PntSX As sVertexType
                            ' The middle third of the outer line forms the plate's narrow end.
                            ' Using only that third produces the taper from the inner line.
                            PntDX = myLouter.getPointAtDistanceFraction(1 / 3)
                            PntSX = myLouter.getPointAtDistanceFraction(2 / 3)
                            Dim JsXD As sVertexType
                            JsXD = getDeepScreenCoord(myLBase.vertex(0), Xo, Yo, grSet)
                            Dim JsXU As sVertexType
                            JsXU = getDeepScreenCoord(myLBase.vertex(1), Xo, Yo, grSet)
                            Dim InnXD As sVertexType
                            InnXD = getDeepScreenCoord(myLinner.vertex(0), Xo, Yo, grSet)
                            Dim InnXU As sVertexType
                            InnXU = getDeepScreenCoord(myLinner.vertex(1), Xo, Yo, grSet)
                            Dim lvecDx As sVertexType
                            lvecDx = getDeepScreenCoord(PntDX, Xo, Yo, grSet)
                            Dim lvecSx As sVertexType
                            lvecSx = getDeepScreenCoord(PntSX, Xo, Yo, grSet)

                            Dim gpTemp As New GraphicsPath
                            ' The segments join in order: base line, inner bottom to the outer
                            ' third, outer two-thirds to the inner top, and back to the base.
                            ' FillPath closes the shape.
                            gpTemp.AddLine(New PointF(CSng(JsXU.x), CSng(JsXU.y)), _
                                                   New PointF(CSng(JsXD.x), CSng(JsXD.y)))
                            gpTemp.AddLine(New PointF(CSng(InnXD.x), CSng(InnXD.y)), _
                                            New PointF(CSng(lvecDx.x), CSng(lvecDx.y)))
                            gpTemp.AddLine(New PointF(CSng(lvecSx.x), CSng(lvecSx.y)), _
                                            New PointF(CSng(InnXU.x), CSng(InnXU.y)))
                            gpTemp.AddLine(New PointF(CSng(InnXU.x), CSng(InnXU.y)), _
                                            New PointF(CSng(JsXU.x), CSng(JsXU.y)))


                            surf.FillPath(brushS, gpTemp)
                            surf.DrawPath(Pens.Black, gpTemp)

                            ' Here the pin has no side condition, so at an inner joint it is drawn
                            ' once per side at the same mid-depth point.
                            surf.FillEllipse(Drawing.Brushes.Gray, _
                                                                  New RectangleF(CSng(pnt0b.x - rPing), _
                                                                   CSng(pnt0b.y - rPing), CSng(rPing * 2), _
                                                                   CSng(rPing * 2)))

                            surf.DrawEllipse(Pens.Black, _
                                                         New RectangleF(CSng(pnt0b.x - rPing), _
                                                                 CSng(pnt0b.y - rPing), CSng(rPing * 2), _
                                                                 CSng(rPing * 2)))
                            GPs.Add(gpTemp)
                        ' The plates sit on the web beyond the section depth. Two pins are placed
                        ' across the joint.
                        Case WaleJointTypes.platesFitSectionWeb

                            Dim H_Ping As Double
                            H_Ping = JD.PinOffset
                            Dim WjointH As Double
                            WjointH = WaleH.MainJoint.Width
                            Dim pntWebBase As sVertexType = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H)
                            Dim pntWebMid As sVertexType = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H + WjointH / 2)
                            Dim pntWebTop As sVertexType = pntJoint.themA_deg(ThetaAxisTheH + 90, D_H + WjointH)
                            ' The two pins are centred at mid-web, PinOffset apart along the axis,
                            ' half on each side of the joint.
                            Dim pntPin1 As sVertexType = pntWebMid.themA_deg(ThetaAxisTheH, H_Ping / 2)
                            Dim pntPin2 As sVertexType = pntWebMid.themA_deg(ThetaAxisTheH, -H_Ping / 2)
                            Dim pntPin1Scr As sVertexType = getDeepScreenCoord(pntPin1, Xo, Yo, grSet)
                            Dim pntPin2Scr As sVertexType = getDeepScreenCoord(pntPin2, Xo, Yo, grSet)

                            Dim myL As New slineType(pntWebBase, pntWebTop, "0", "ByLayer")
                            Dim myLouter As slineType
                            Dim myLinner As slineType
                            Dim myLBase As slineType
                            ' The outer line is offset Louter toward this side. The inner and base
                            ' lines are then measured back toward the joint from it.
                            myLouter = myL.calcOffset(LouterH * iSide)
                            myLinner = myLouter.calcOffset(-LinnerH * iSide)
                            myLBase = myLouter.calcOffset(-Lbase_H * iSide)
                            Dim JsXD As sVertexType
                            JsXD = getDeepScreenCoord(myLBase.vertex(0), Xo, Yo, grSet)
                            Dim JsXU As sVertexType
                            JsXU = getDeepScreenCoord(myLBase.vertex(1), Xo, Yo, grSet)
                            Dim InnXD As sVertexType
                            InnXD = getDeepScreenCoord(myLinner.vertex(0), Xo, Yo, grSet)
                            Dim InnXU As sVertexType
                            InnXU = getDeepScreenCoord(myLinner.vertex(1), Xo, Yo, grSet)
                            Dim OutXD As sVertexType
                            OutXD = getDeepScreenCoord(myLouter.vertex(0), Xo, Yo, grSet)
                            Dim OutXU As sVertexType
                            OutXU = getDeepScreenCoord(myLouter.vertex(1), Xo, Yo, grSet)

                            Dim gpTemp As New GraphicsPath
                            ' The segments join in order: outer edge, base top to inner bottom,
                            ' inner bottom back to outer bottom, closing the plate outline.
                            gpTemp.AddLine(New PointF(CSng(OutXD.x), CSng(OutXD.y)), _
                                            New PointF(CSng(OutXU.x), CSng(OutXU.y)))
                            gpTemp.AddLine(New PointF(CSng(JsXU.x), CSng(JsXU.y)), _
                                        New PointF(CSng(InnXD.x), CSng(InnXD.y)))
                            gpTemp.AddLine(New PointF(CSng(InnXD.x), CSng(InnXD.y)), _
                                            New PointF(CSng(OutXD.x), CSng(OutXD.y)))
                            surf.FillPath(brushS, gpTemp)
                            surf.DrawPath(Pens.Black, gpTemp)

                            gpTemp.CloseFigure()
                            GPs.Add(gpTemp)

                            ' The same guard as the cut-with-web pin, so both pins are drawn once
                            ' per joint.
                            If iSide = 1 Or LJoint_TypeAfter(iLJ) = -1 Then

                                surf.FillEllipse(Drawing.Brushes.Gray, _
                                              New RectangleF(CSng(pntPin1Scr.x - rPing), _
                                               CSng(pntPin1Scr.y - rPing), CSng(rPing * 2), _
                                               CSng(rPing * 2)))

                                surf.DrawEllipse(Pens.Black, _
                                                 New RectangleF(CSng(pntPin1Scr.x - rPing), _
                                                         CSng(pntPin1Scr.y - rPing), CSng(rPing * 2), _
                                                         CSng(rPing * 2)))

                                surf.FillEllipse(Drawing.Brushes.Gray, _
                                                    New RectangleF(CSng(pntPin2Scr.x - rPing), _
                                                     CSng(pntPin2Scr.y - rPing), CSng(rPing * 2), _
                                                     CSng(rPing * 2)))

                                surf.DrawEllipse(Pens.Black, _
                                                 New RectangleF(CSng(pntPin2Scr.x - rPing), _
                                                         CSng(pntPin2Scr.y - rPing), CSng(rPing * 2), _
                                                         CSng(rPing * 2)))

                            End If
                        ' The plate outline comes from four along-axis stations. Each station is
                        ' then pushed perpendicular to the axis by a plate or section dimension.
                        Case WaleJointTypes.plateFitBottom

                            Dim H_Ping As Double
                            H_Ping = JD.PinOffset
                            Dim lZero As sVertexType
                            Dim lLtot As sVertexType
                            Dim lAi As sVertexType
                            Dim lAo As sVertexType

                            ' Example: Linner 0.3 with PinOffset 0.1 gives Ainn 0.2. On side +1
                            ' the stations fall at -0.2, +0.1, +0.2 and Louter + 0.2 along the
                            ' axis.
                            Dim Ainn As Double = LinnerH - H_Ping

                            lZero = pntJoint.themA_deg(ThetaAxisTheH, -Ainn * iSide)

                            lLtot = pntJoint.themA_deg(ThetaAxisTheH, H_Ping * iSide)
                            lAi = pntJoint.themA_deg(ThetaAxisTheH, Ainn * iSide)

                            lAo = pntJoint.themA_deg(ThetaAxisTheH, (LouterH + Ainn) * iSide)
                            Dim pointD As sVertexType, pointC As sVertexType, pointB As sVertexType, _
                                         pointA As sVertexType, pointF1 As sVertexType

                            ' iSide scales both the angle shift and the distance. D and A are
                            ' pushed by Lbase, C and F by D_H, and B by D_H + Louter.
                            pointD = lZero.themA_deg(ThetaAxisTheH - 90 * iSide, -Lbase_H * iSide)   '14.12.2012
                            pointC = lLtot.themA_deg(ThetaAxisTheH - 90 * iSide, -D_H * iSide)
                            pointB = lAi.themA_deg(ThetaAxisTheH - 90 * iSide, -(D_H + LouterH) * iSide)
                            pointA = lAi.themA_deg(ThetaAxisTheH - 90 * iSide, -Lbase_H * iSide)
                            pointF1 = lAo.themA_deg(ThetaAxisTheH - 90 * iSide, -D_H * iSide)

                            Dim PointScrZero As sVertexType
                            Dim PointScrLtot As sVertexType
                            Dim PointScrD As sVertexType
                            Dim PointScrC As sVertexType
                            Dim PointScrB As sVertexType
                            Dim PointScrA As sVertexType
                            Dim PointScrF As sVertexType
                            PointScrZero = getDeepScreenCoord(lZero, Xo, Yo, grSet)
                            PointScrLtot = getDeepScreenCoord(lLtot, Xo, Yo, grSet)
                            PointScrC = getDeepScreenCoord(pointC, Xo, Yo, grSet)
                            PointScrF = getDeepScreenCoord(pointF1, Xo, Yo, grSet)
                            PointScrB = getDeepScreenCoord(pointB, Xo, Yo, grSet)
                            PointScrA = getDeepScreenCoord(pointA, Xo, Yo, grSet)
                            PointScrD = getDeepScreenCoord(pointD, Xo, Yo, grSet)

                            Dim gpTemp As New GraphicsPath
                            ' The segments join Zero→D, A→B, F→C and Ltot→Zero. AddLine's
                            ' automatic links and the closing fill make one polygon.
                            gpTemp.AddLine(New PointF(CSng(PointScrZero.x), CSng(PointScrZero.y)), _
                                            New PointF(CSng(PointScrD.x), CSng(PointScrD.y)))
                            gpTemp.AddLine(New PointF(CSng(PointScrA.x), CSng(PointScrA.y)), _
                                        New PointF(CSng(PointScrB.x), CSng(PointScrB.y)))
                            gpTemp.AddLine(New PointF(CSng(PointScrF.x), CSng(PointScrF.y)), _
                                            New PointF(CSng(PointScrC.x), CSng(PointScrC.y)))
                            gpTemp.AddLine(New PointF(CSng(PointScrLtot.x), CSng(PointScrLtot.y)), _
                                            New PointF(CSng(PointScrZero.x), CSng(PointScrZero.y)))
                            surf.FillPath(brushS, gpTemp)
                            surf.DrawPath(Pens.Black, gpTemp)

                            gpTemp.CloseFigure()
                            GPs.Add(gpTemp)

                            Dim pointPin As sVertexType
                            ' The pin lies JD.Width perpendicular from the joint point and is
                            ' drawn on every side that is drawn.
                            pointPin = pntJoint.themA_deg(ThetaAxisTheH + 90, JD.Width)
                            Dim pointPinScr As sVertexType
                            pointPinScr = getDeepScreenCoord(pointPin, Xo, Yo, grSet)

                            surf.FillEllipse(Drawing.Brushes.Gray, _
                                  New RectangleF(CSng(pointPinScr.x - rPing), _
                                   CSng(pointPinScr.y - rPing), CSng(rPing * 2), _
                                   CSng(rPing * 2)))

                            surf.DrawEllipse(Pens.Black, _
                                             New RectangleF(CSng(pointPinScr.x - rPing), _
                                                     CSng(pointPinScr.y - rPing), CSng(rPing * 2), _
                                                     CSng(rPing * 2)))

                        ' The plate is a band of fixed length Linner, measured from a line set
                        ' back PinOffset from the joint.
                        Case WaleJointTypes.platesFitWithConstantLen
                            Dim H_Ping As Double
                            H_Ping = JD.PinOffset

                            Dim pointStart As sVertexType
                            ' The pin centre lies JD.Width across the axis from the joint point.
                            ' The reference line spans from the joint point to Lbase across it.
                            pointStart = pntJoint.themA_deg(ThetaAxisTheH + 90, _
                                  JD.Width)
                            Dim pointBase As sVertexType
                            pointBase = pntJoint.themA_deg(ThetaAxisTheH + 90, _
                                  Lbase_H)

                            Dim myL As New slineType(pntJoint, pointBase, "0", "ByLayer")
                            Dim myLPin As slineType
                            Dim myLinner As slineType
                            ' The pin line is set back PinOffset behind this side, and the inner
                            ' line lies Linner beyond it toward this side, so the band is always
                            ' Linner long.
                            myLPin = myL.calcOffset(-H_Ping * iSide)
                            myLinner = myLPin.calcOffset(LinnerH * iSide)
                            Dim PinXD As sVertexType
                            PinXD = getDeepScreenCoord(myLPin.vertex(0), Xo, Yo, grSet)
                            Dim PinXU As sVertexType
                            PinXU = getDeepScreenCoord(myLPin.vertex(1), Xo, Yo, grSet)
                            Dim InnXD As sVertexType
                            InnXD = getDeepScreenCoord(myLinner.vertex(0), Xo, Yo, grSet)
                            Dim InnXU As sVertexType
                            InnXU = getDeepScreenCoord(myLinner.vertex(1), Xo, Yo, grSet)

                            Dim gpTemp As New GraphicsPath
                            ' The segments go pin line up, inner line down, then back to the pin
                            ' line's start. The result is the quadrilateral between the two lines.
                            gpTemp.AddLine(New PointF(CSng(PinXD.x), CSng(PinXD.y)), _
                                            New PointF(CSng(PinXU.x), CSng(PinXU.y)))
                            gpTemp.AddLine(New PointF(CSng(InnXU.x), CSng(InnXU.y)), _
                                            New PointF(CSng(InnXD.x), CSng(InnXD.y)))
                            gpTemp.AddLine(New PointF(CSng(InnXD.x), CSng(InnXD.y)), _
                                            New PointF(CSng(PinXD.x), CSng(PinXD.y)))
                            surf.FillPath(brushS, gpTemp)
                            surf.DrawPath(Pens.Black, gpTemp)

                            gpTemp.CloseFigure()
                            GPs.Add(gpTemp)

                            Dim pointStartScr As sVertexType
                            pointStartScr = getDeepScreenCoord(pointStart, Xo, Yo, grSet)

                            ' As with the other non-web types, this pin is drawn on every side
                            ' that is drawn, so an inner joint paints it twice at the same point.
                            surf.FillEllipse(Drawing.Brushes.Gray, _
                                  New RectangleF(CSng(pointStartScr.x - rPing), _
                                   CSng(pointStartScr.y - rPing), CSng(rPing * 2), _
                                   CSng(rPing * 2)))

                            surf.DrawEllipse(Pens.Black, _
                                             New RectangleF(CSng(pointStartScr.x - rPing), _
                                                     CSng(pointStartScr.y - rPing), CSng(rPing * 2), _
                                                     CSng(rPing * 2)))

                    End Select

' This is the target of the -1 skips. Control passes straight to the next side.
skipSide:
                Next

            Next
            ' The result holds one plate path per side actually drawn, in joint then side order.
            ' It is empty when the segment has fewer than two components.
            Return GPs
        End Function

    End Class

End Module
End Namespace
