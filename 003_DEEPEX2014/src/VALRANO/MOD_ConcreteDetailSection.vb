' Builds the sliced polygons and the reinforcement layout of a detailed concrete section. This
' covers an L-shaped concrete outline, steel profiles (H, channel, hollow rectangle, pipe) and bar
' or strand lines, which come either from user input or from per-face bar groups. Each steel
' profile is drawn in local coordinates centred on the origin, rotated there, and then moved to
' the beam's position. Embedded profiles are also added as islands to the concrete polygon. The
' four-argument SetPolySteelBeamPositioned uses the MyPoly field as that concrete polygon, so for
' internal beams MyPoly must already hold the outline (for example from SetFromGammaSection)
' before SetPolyAllSteelBeams runs.
Imports RenveVo
Imports RenveVo.ConcreteSections
Imports GeometryLib.Polygons
Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
 
    Partial Public Class ConcreteDetailedSection

        ''' <summary>
        ''' Builds MyPoly as a six-vertex L outline whose web is centred on x = 0 and runs from y =
        ''' 0 to y = D, with a flange of depth Tf along the top. IsLeft chooses which side of the
        ''' web the flange sticks out on. When OptSetReinforcement is set, it also places bars and
        ''' stirrups for the web only.
        ''' </summary>
        Sub SetFromGammaSection(ByRef S As ConcreteSection, ByRef Bf As Double, ByRef Tf As Double, ByRef D As Double, ByRef Bw As Double, ByRef IsLeft As Boolean, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean)
            '********************************************************************************************************************************
            Dim dv As Double = D / Divisions
            Dim UB As Integer
            ' This is the far flange edge measured from the web axis, Bf - Bw/2, so the flange
            ' spans Bf in total. For example, Bf = 60 and Bw = 30 give bfw = 45 and dbw = 15, so
            ' the flange runs from -15 to 45.
            Dim bfw As Double = Bf - Bw + Bw / 2
            Dim dbw As Double = Bw / 2
            ' HP is the y level of the flange underside, where the flange meets the web.
            Dim HP As Double = D - Tf

            '------------------------------------------------------------------
            'define polygder 1
            Dim x(5) As Double
            Dim y(5) As Double
            ' Flange to the right, traced with D = 80 and Tf = 20: (-15,80) (45,80) (45,60)
            ' (15,60) (15,0) (-15,0). With y pointing up, the vertices go clockwise.
            If IsLeft = False Then
                x(0) = -dBW : x(1) = BFW : x(2) = BFW : x(3) = dBW : x(4) = dBW : x(5) = -dBW
                y(0) = D : y(1) = D : y(2) = HP : y(3) = HP : y(4) = 0 : y(5) = 0
            Else
                ' This is the mirror image with the flange to the left: (-45,80) (15,80) (15,0)
                ' (-15,0) (-15,60) (-45,60). It also runs clockwise.
                x(0) = -bfw : x(1) = dbw : x(2) = dbw : x(3) = -dbw : x(4) = -dbw : x(5) = -bfw
                y(0) = D : y(1) = D : y(2) = 0 : y(3) = 0 : y(4) = HP : y(5) = HP
            End If
            UB = x.GetUpperBound(0)
            ' The slice spacing argument is the full depth divided by Divisions.
            MyPoly = New classPolygonSlice(x, y, Incline, dv, OptSetReinforcement)

            If OptSetReinforcement = True Then
                Dim tempSP As Double
                ' With tempSP fixed at 1, the stirrup offset below is the bottom cover of the
                ' first bottom bar group, unscaled.
                tempSP = 1.0
                ' The bar and stirrup calls get only the web half-width dbw and the depth D, so
                ' the flange receives no bars from this path.
                SetReinforcement_Rectangle(S, Dbw, D, 0.0)
                PlaceMinimumReinforcement_Rectangle(S, Dbw, D, 0.0)
                AddNewShearReinforcementRectVertical(-Dbw, +Dbw, D, 0.0, S.Rv, S.RSbot(0).C * tempSP)
                ' Extra internal legs are placed at ±Bw/4 only for beams with exactly four stirrup
                ' legs.
                If IsBeam = True And S.N_stirrup_legs = 4 Then
                    Call PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * tempSP, -Dbw * 0.5, Dbw * 0.5, D, 0)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Adds one reinforcement entry per user bar group, either as a straight line or as a
        ''' circle, each labelled "Group n". When OptConsiderSectionPlacements is set, only groups
        ''' whose placement equals SEC_POS or is 0 are added.
        ''' </summary>
        Sub SetBarsFromUserLines(ByRef C As ConcreteSection, ByRef OptConsiderSectionPlacements As Boolean, ByRef SEC_POS As Integer)
            '##########################################################################################################################
            Dim i As Integer
            ' With this handler, a failing Add_ call skips to the next statement and the remaining
            ' groups are still added.
            On Error Resume Next
            If C.UserRebars Is Nothing Then Exit Sub
            Dim UB As Integer = C.UserRebars.Count - 1

            If OptConsiderSectionPlacements = False Then
                For i = 0 To UB
                    Select Case C.UserRebars(i).IsCircular
                        Case False
                            ' Labels are 1-based, so index 2 gives "Group 3".
                            Call Add_ReinforcementLine(C.UserRebars(i), "Group " & i + 1)
                        Case True
                            Call Add_CircularReinforcement(C.UserRebars(i), "Group " & i + 1)
                    End Select
                Next
            Else
                For i = 0 To UB
                    ' Placement 0 passes for every SEC_POS. The label keeps the original index, so
                    ' filtered groups can leave gaps such as "Group 1", "Group 3".
                    If C.UserRebars(i).Placement <> SEC_POS AndAlso C.UserRebars(i).Placement <> 0 Then Continue For

                    Select Case C.UserRebars(i).IsCircular
                        Case False
                            Call Add_ReinforcementLine(C.UserRebars(i), "Group " & i + 1)
                        Case True
                            Call Add_CircularReinforcement(C.UserRebars(i), "Group " & i + 1)
                    End Select
                Next
            End If
        End Sub

        ''' <summary>
        ''' This is the strand counterpart of SetBarsFromUserLines and uses the same placement
        ''' filter and labelling. It has no error handler, so a failing call propagates to the
        ''' caller.
        ''' </summary>
        Sub SetBarsFromPrestressedUserLines(ByRef C As ConcreteSection, ByRef OptConsiderSectionPlacements As Boolean, ByRef SEC_POS As Integer)
            '##########################################################################################################################
            'NEW IN V08 FOR PRESTRESSED
            '##########################################################################################################################
            Dim i As Integer
            If C.PRS.PrestressStrands.Count = 0 Then Exit Sub
            Dim UB As Integer = C.PRS.PrestressStrands.Count - 1
            'only strand case
            Dim Rebar As PrestressedReinforcement = PrestressedReinforcements(C.PRS.PrestressBarIndex)

            If OptConsiderSectionPlacements = False Then
                For i = 0 To UB
                    Select Case C.PRS.PrestressStrands(i).IsCircular
                        Case False
                            Call Add_PrestressedReinforcementLine(C.PRS.PrestressStrands(i), "Group " & i + 1, Rebar)
                        Case True
                            Call Add_PrestressedCircularReinforcement(C.PRS.PrestressStrands(i), "Group " & i + 1, Rebar)
                    End Select
                Next
            Else
                For i = 0 To UB
                    ' As with plain bars, placement 0 is taken at every section position.
                    If C.PRS.PrestressStrands(i).Placement <> SEC_POS AndAlso C.PRS.PrestressStrands(i).Placement <> 0 Then Continue For

                    Select Case C.PRS.PrestressStrands(i).IsCircular
                        Case False
                            Call Add_PrestressedReinforcementLine(C.PRS.PrestressStrands(i), "Group " & i + 1, Rebar)
                        Case True
                            Call Add_PrestressedCircularReinforcement(C.PRS.PrestressStrands(i), "Group " & i + 1, Rebar)
                    End Select
                Next
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds PolyBeams so that PolyBeams(i) holds the positioned outline of C.SteelBMS(i).
        ''' </summary>
        Sub SetPolyAllSteelBeams(ByRef C As ConcreteSection, ByRef OptReslice As Boolean)
            '*******************************************************************************************************************
            PolyBeams.Clear()
            If C.SteelBMS.Count = 0 Then Exit Sub
            Dim UB As Integer = C.SteelBMS.Count - 1
            Dim i As Integer
            For i = 0 To UB
                Dim NewPoly As New classPolygonSlice
                PolyBeams.Add(NewPoly)
                ' PolyBeams(i) is a property passed ByRef, so VB copies the polygon built inside
                ' back into the list. The placeholder added just above is then replaced.
                Call SetPolySteelBeamPositioned(C, C.SteelBMS(i), PolyBeams(i), OptReslice)
            Next i
        End Sub

        ''' <summary>
        ''' Picks the shape builder by beam type, with a size factor of 1 and the field MyPoly as
        ''' the concrete polygon that receives islands. For a type not listed, MyPOL is left as
        ''' passed in.
        ''' </summary>
        Sub SetPolySteelBeamPositioned(ByRef C As ConcreteSection, ByRef PB As PositionedSteelBeam, ByRef MyPOL As classPolygonSlice, ByRef OptReslice As Boolean)
            '###################################################################################################################################################################
            Select Case PB.BM.Type
                Case BeamTypes.HBEAM
                    Call SetPolyHbeam(MyPOL, MyPoly, PB, 1, OptReslice)
                Case BeamTypes.CBEAM
                    ' The channel builder needs a base angle, and here it gets zero.
                    Call SetPolyCbeam(MyPOL, MyPoly, PB, 1, OptReslice, 0)
                Case BeamTypes.HOLLOWTUBE
                    Call SetPolyHS(MyPOL, MyPoly, PB, 1, OptReslice)
                Case BeamTypes.Pipe
                    Call SetPolyPipe(MyPOL, MyPoly, PB, 1, OptReslice)
            End Select
        End Sub

        ''' <summary>
        ''' Same dispatch, but with an explicit concrete polygon and a base angle in radians that is
        ''' added to each beam's own rotation.
        ''' </summary>
        Sub SetPolySteelBeamPositioned(ByRef C As ConcreteSection, ByRef PB As PositionedSteelBeam, ByRef MyPOL As classPolygonSlice, ByRef OptReslice As Boolean, ByRef GENpol As classPolygonSlice, ByRef THETAradBase As Double)
            '###################################################################################################################################################################
            Select Case PB.BM.Type
                Case BeamTypes.HBEAM
                    Call SetPolyHbeam(MyPOL, GENpol, PB, 1, OptReslice, THETAradBase)
                Case BeamTypes.CBEAM
                    Call SetPolyCbeam(MyPOL, GENpol, PB, 1, OptReslice, THETAradBase)
                Case BeamTypes.HOLLOWTUBE
                    Call SetPolyHS(MyPOL, GENpol, PB, 1, OptReslice, THETAradBase)
                Case BeamTypes.Pipe
                    ' The pipe is a circle about its own centre, so it gets no angle. Rotation
                    ' would only shift where its 36 vertices fall.
                    Call SetPolyPipe(MyPOL, GENpol, PB, 1, OptReslice)
            End Select
        End Sub


        ''' <summary>
        ''' Builds a channel outline whose web lies on the -x side and whose flanges open towards
        ''' +x. It is rotated by the beam rotation in degrees plus THETAradbase, then moved to
        ''' (PB.x, PB.y). If the beam is internal, the outline is also cut into GenPOL.
        ''' </summary>
        Sub SetPolyCbeam(ByRef MyPOL As classPolygonSlice, ByRef GenPOL As classPolygonSlice, ByRef PB As PositionedSteelBeam, ByRef tempSP1 As Double, ByRef OptReslice As Boolean, ByRef THETAradbase As Double)
            '***********************************************************************************************************************************************************************
            Dim x(8) As Double
            Dim y(8) As Double
            Dim Ca, Cb As Double

            Dim mPath As New System.Drawing.Drawing2D.GraphicsPath
            'flanges
            Ca = 0.5 * (PB.BM.D - 2 * PB.BM.Tf) : Cb = 0.5 * PB.BM.D
            'outer
            y(0) = -Cb : y(1) = -Cb
            'inner
            y(2) = -Ca : y(3) = -Ca
            'inner
            y(4) = Ca : y(5) = Ca
            'outer
            y(6) = Cb : y(7) = Cb
            ' Repeating the first vertex closes the ring, giving 9 entries for 8 corners.
            y(8) = y(0)
            'widths
            Ca = PB.BM.bf / 2 : Cb = Ca - PB.BM.Tw
            'outer
            x(0) = -Ca : x(1) = Ca
            'inner
            x(2) = Ca : x(3) = -Cb
            'outer
            x(4) = -Cb : x(5) = Ca
            'outer
            x(6) = Ca
            'inner
            x(7) = -Ca
            ' Traced with D = 200, Tf = 10, bf = 80, Tw = 6: (-40,-100) (40,-100) (40,-90)
            ' (-34,-90) (-34,90) (40,90) (40,100) (-40,100). The web spans x from -40 to -34.
            x(8) = x(0)

            Dim tempSP As Double
            tempSP = tempSP1
            ' The spacing is capped at one hundredth of the depth. For example, tempSP1 = 1 with D
            ' = 50 gives 0.5, while D = 200 keeps 1.
            tempSP = Math.Min(tempSP, (PB.BM.D / 100))

            'INITIAL ROTATION
            Dim alfaRad As Double = (PB.BM.Rotation * Math.PI / 180.0R) + THETAradbase

            ' Rotation happens about the origin, which is the profile's centre, before the move.
            ' This way the profile turns in place rather than swinging around the section origin.
            If alfaRad <> 0 Then Call Rotate_CoordinatesMult(x, y, 0, 0, alfaRad)

            If PB.x <> 0 Or PB.y <> 0 Then Call Move_Coordinates(x, y, PB.x, PB.y)

            MyPOL = New classPolygonSlice(x, y, Incline, tempSP, OptReslice)

            ' The island uses the same rotated and moved coordinates, so the hole matches the
            ' steel polygon exactly.
            If PB.IsInternal Then Call GenPOL.addIsland(x, y, True)

        End Sub

        Sub SetPolyHbeam(ByRef MyPOL As classPolygonSlice, ByRef GenPOL As classPolygonSlice, ByRef PB As PositionedSteelBeam, ByRef tempSP1 As Double, ByRef OptReslice As Boolean)
            '***********************************************************************************************************************************************************************
            Dim x(12) As Double
            Dim y(12) As Double
            Dim Ca, Cb As Double

            Dim mPath As New System.Drawing.Drawing2D.GraphicsPath
            'upper flange
            Ca = 0.5 * (PB.BM.D - 2 * PB.BM.Tf) : Cb = 0.5 * PB.BM.D
            'outer
            y(0) = -ca : y(1) = -ca : y(2) = -CB : y(3) = -CB
            'inner
            y(4) = -ca : y(5) = -ca
            'lower flange
            y(6) = ca : y(7) = ca : y(8) = CB : y(9) = CB
            'inner
            y(10) = ca : y(11) = ca
            ' The y values alternate between ±(D/2 - Tf), the inner flange faces, and ±D/2, the
            ' outer faces. The first point repeats to close the ring.
            y(12) = y(0)
            'web 
            Ca = PB.BM.Tw / 2 : Cb = PB.BM.bf / 2
            'outer
            x(0) = -ca : x(1) = -CB : x(2) = -CB : x(3) = CB : x(4) = CB : x(5) = ca
            'web inner
            X(6) = ca : x(7) = cb : x(8) = cb : x(9) = -cb : x(10) = -cb : x(11) = -ca
            ' Traced with Tw = 10, bf = 100, D = 200, Tf = 15: (-5,-85) (-50,-85) (-50,-100)
            ' (50,-100) (50,-85) (5,-85) (5,85) (50,85) (50,100) (-50,100) (-50,85) (-5,85).
            x(12) = x(0)

            Dim tempSP As Double
            tempSP = tempSP1
            tempSP = Math.Min(tempSP, (PB.BM.D / 100))

            ' Degrees are converted to radians. A zero rotation skips the call.
            If PB.BM.Rotation <> 0 Then
                Dim ALFARAD = PB.BM.Rotation * Math.PI / 180.0R
                Call Rotate_CoordinatesMult(x, y, 0, 0, ALFARAD)
            End If

            If PB.x <> 0 Or PB.y <> 0 Then Call Move_Coordinates(x, y, PB.x, PB.y)

            MyPOL = New classPolygonSlice(x, y, Incline, tempSP, OptReslice)

            If PB.IsInternal Then Call GenPOL.addIsland(x, y, True)

        End Sub

        Sub SetPolyHbeam(ByRef MyPOL As classPolygonSlice, ByRef GenPOL As classPolygonSlice, ByRef PB As PositionedSteelBeam, ByRef tempSP1 As Double, ByRef OptReslice As Boolean, ByRef THETAradbase As Double)
            '***********************************************************************************************************************************************************************
            Dim x(12) As Double
            Dim y(12) As Double
            Dim Ca, Cb As Double

            Dim mPath As New System.Drawing.Drawing2D.GraphicsPath
            'upper flange
            Ca = 0.5 * (PB.BM.D - 2 * PB.BM.Tf) : Cb = 0.5 * PB.BM.D
            'outer
            y(0) = -ca : y(1) = -ca : y(2) = -CB : y(3) = -CB
            'inner
            y(4) = -ca : y(5) = -ca
            'lower flange
            y(6) = ca : y(7) = ca : y(8) = CB : y(9) = CB
            'inner
            y(10) = ca : y(11) = ca
            y(12) = y(0)
            'web 
            Ca = PB.BM.Tw / 2 : Cb = PB.BM.bf / 2
            'outer
            x(0) = -ca : x(1) = -CB : x(2) = -CB : x(3) = CB : x(4) = CB : x(5) = ca
            'web inner
            X(6) = ca : x(7) = cb : x(8) = cb : x(9) = -cb : x(10) = -cb : x(11) = -ca
            x(12) = x(0)

            Dim tempSP As Double
            tempSP = tempSP1
            tempSP = Math.Min(tempSP, (PB.BM.D / 100))

            Dim aLFARAD = (PB.BM.Rotation * Math.PI / 180.0R) + THETAradbase
            If aLFARAD <> 0 Then Call Rotate_CoordinatesMult(x, y, 0, 0, aLFARAD)

            If PB.x <> 0 Or PB.y <> 0 Then Call Move_Coordinates(x, y, PB.x, PB.y)

            MyPOL = New classPolygonSlice(x, y, Incline, tempSP, OptReslice)

            If PB.IsInternal Then Call GenPOL.addIsland(x, y, True)

        End Sub

        ''' <summary>
        ''' Builds a ring: an outer 36-gon of radius D/2 centred on (PB.x, PB.y) with a concentric
        ''' 36-gon hole of radius D/2 - tP. The hole is cut into MyPOL itself, GenPOL is left
        ''' unchanged, and tempSP1 is not used.
        ''' </summary>
        Sub SetPolyPipe(ByRef MyPOL As classPolygonSlice, ByRef GenPOL As classPolygonSlice, ByRef PB As PositionedSteelBeam, ByRef tempSP1 As Double, ByRef OptReslice As Boolean)
            '**********************************************************************************************************************************************************************
            Dim HP As Double = PB.BM.D
            Dim dv As Double = HP / Divisions
            Dim i As Integer
            Dim YRif As Double = HP / 2
            dv = HP / Divisions
            Dim theta As Double
            Dim SegN As Integer = 36
            Dim x(SegN - 1) As Double
            Dim y(SegN - 1) As Double
            For i = 0 To SegN - 1
                ' Vertices are spaced every 10 degrees, starting at angle 0 on the +x side.
                theta = (i * 2 * Math.PI) / SegN
                x(i) = PB.x + YRif * Math.Cos(theta)
                y(i) = PB.y + YRif * Math.Sin(theta)
            Next i
            MyPOL = New classPolygonSlice(x, y, Incline, dv, OptReslice)
            ' The wall thickness tP shrinks the radius. For example, D = 100 and tP = 5 give an
            ' outer radius of 50 and an inner radius of 45.
            YRif = YRif - PB.BM.tP
            For i = 0 To SegN - 1
                theta = (i * 2 * Math.PI) / SegN
                x(i) = PB.x + YRif * Math.Cos(theta)
                y(i) = PB.y + YRif * Math.Sin(theta)
            Next i
            ' The island goes into the pipe's own polygon, leaving only the steel wall as
            ' material.
            MyPOL.addIsland(x, y, OptReslice)
        End Sub

        ''' <summary>
        ''' Builds a hollow rectangle bf wide and D deep: an outer rectangle and an inner one inset
        ''' by tP on every side, added as a hole in MyPOL. Both rectangles are rotated by the beam
        ''' rotation, then moved to the beam position.
        ''' </summary>
        Sub SetPolyHS(ByRef MyPOL As classPolygonSlice, ByRef GenPOL As classPolygonSlice, ByRef PB As PositionedSteelBeam, ByRef tempSP1 As Double, ByRef OptReslice As Boolean)
            '**********************************************************************************************************************************************************************
            Dim HP As Double = PB.BM.D
            Dim dv As Double = HP / Divisions
            Dim i As Integer
            Dim YRif As Double = HP / 2
            dv = HP / Divisions
            Dim SegN As Integer = 36
            'define the outer rectangle
            Dim x(3) As Double
            Dim y(3) As Double
            ' The corners run top-left, top-right, bottom-right, bottom-left about the profile
            ' centre.
            x(0) = -PB.BM.bf / 2 : x(1) = PB.BM.bf / 2 : x(2) = PB.BM.bf / 2 : x(3) = -PB.BM.bf / 2
            y(0) = PB.BM.D / 2 : y(1) = PB.BM.D / 2 : y(2) = -PB.BM.D / 2 : y(3) = -PB.BM.D / 2
            'INITIAL ROTATION
            Dim ALFARAD As Double
            ' ALFARAD keeps its default of zero when there is no rotation, so the inner rectangle
            ' also skips rotation and stays aligned with the outer one.
            If PB.BM.Rotation <> 0 Then
                ALFARAD = PB.BM.Rotation * Math.PI / 180.0R
                Call Rotate_CoordinatesMult(x, y, 0, 0, ALFARAD)
            End If
            'end initial rotation
            For i = 0 To 3 : x(i) += PB.x : y(i) += PB.y : Next i
            MyPOL = New classPolygonSlice(x, y, Incline, dv, OptReslice)
            'define the inner rectangle (hole) inset by the wall thickness
            x(0) = -PB.BM.bf / 2 : x(1) = PB.BM.bf / 2 : x(2) = PB.BM.bf / 2 : x(3) = -PB.BM.bf / 2
            y(0) = PB.BM.D / 2 : y(1) = PB.BM.D / 2 : y(2) = -PB.BM.D / 2 : y(3) = -PB.BM.D / 2
            ' This moves each corner inwards by tP. For example, bf = 100, D = 150 and tP = 8 give
            ' an outer box of ±50 by ±75 and an inner box of ±42 by ±67.
            x(0) += PB.BM.tP : x(1) += -PB.BM.tP : x(2) += -PB.BM.tP : x(3) += PB.BM.tP
            y(0) += -PB.BM.tP : y(1) += -PB.BM.tP : y(2) += +PB.BM.tP : y(3) += +PB.BM.tP
            If ALFARAD <> 0 Then Call Rotate_CoordinatesMult(x, y, 0, 0, ALFARAD)
            For i = 0 To 3 : x(i) += PB.x : y(i) += PB.y : Next i
            MyPOL.addIsland(x, y, OptReslice)
        End Sub

        ''' <summary>
        ''' This is the hollow rectangle with the base angle added to the beam rotation. Its corners
        ''' start top-right and go round clockwise.
        ''' </summary>
        Sub SetPolyHS(ByRef MyPOL As classPolygonSlice, ByRef GenPOL As classPolygonSlice, ByRef PB As PositionedSteelBeam, ByRef tempSP1 As Double, ByRef OptReslice As Boolean, ByRef THETAradBase As Double)
            '**********************************************************************************************************************************************************************
            Dim HP As Double = PB.BM.D
            Dim dv As Double = HP / Divisions
            Dim i As Integer
            Dim YRif As Double = HP / 2
            dv = HP / Divisions
            Dim SegN As Integer = 36

            'define the outer rectangle
            Dim x(3) As Double
            Dim y(3) As Double
            x(0) = PB.BM.bf / 2 : x(1) = PB.BM.bf / 2 : x(2) = -PB.BM.bf / 2 : x(3) = -PB.BM.bf / 2
            y(0) = PB.BM.D / 2 : y(1) = -PB.BM.D / 2 : y(2) = -PB.BM.D / 2 : y(3) = PB.BM.D / 2
            'INITIAL ROTATION OF POLYGON
            Dim ALFARAD = PB.BM.Rotation * Math.PI / 180.0R + THETAradBase
            If ALFARAD <> 0 Then Call Rotate_CoordinatesMult(x, y, 0, 0, ALFARAD)

            For i = 0 To 3 : x(i) += PB.x : y(i) += PB.y : Next i

            MyPOL = New classPolygonSlice(x, y, Incline, dv, OptReslice)
            'define the inner rectangle (hole) inset by the wall thickness
            x(0) = PB.BM.bf / 2 : x(1) = PB.BM.bf / 2 : x(2) = -PB.BM.bf / 2 : x(3) = -PB.BM.bf / 2
            y(0) = PB.BM.D / 2 : y(1) = -PB.BM.D / 2 : y(2) = -PB.BM.D / 2 : y(3) = PB.BM.D / 2

            ' The inset signs follow this corner order: right corners move left, left corners move
            ' right, top corners move down, bottom corners move up.
            x(0) += -PB.BM.tP : x(1) += -PB.BM.tP : x(2) += PB.BM.tP : x(3) += PB.BM.tP
            y(0) += -PB.BM.tP : y(1) += PB.BM.tP : y(2) += PB.BM.tP : y(3) += -PB.BM.tP
            If ALFARAD <> 0 Then Call Rotate_CoordinatesMult(x, y, 0, 0, ALFARAD)
            For i = 0 To 3 : x(i) += PB.x : y(i) += PB.y : Next i
            MyPOL.addIsland(x, y, OptReslice)
        End Sub
        ''' <summary>
        ''' S is not read; the only step is resetting the reinforcement.
        ''' </summary>
        Sub SetReinforcementFromTypes(ByRef S As ConcreteSection) 'ALSO SLA
            '************************************************************************************************************
            Call Reinforcement_Reset()
        End Sub

        ''' <summary>
        ''' Places grouped bars on the four faces of a rectangle centred on the origin. DX1 and DY1
        ''' act as its half-width and half-height. Top and bottom groups form horizontal lines at y
        ''' = ±(DY1 - C1). Side groups form vertical lines at x = ±(DX1 - C1).
        ''' </summary>
        Sub SetReinforcement_Rectangle(ByRef S As ConcreteSection, ByRef DX1 As Double, ByRef DY1 As Double)
            '****************************************************************************************
            'sets reinforcement for rectangular section
            'RSTop(0) : grouped bar on top layer (zero negative)
            'RstBot(0) : grouped bar on bottom layer (zero negative)
            'Rsleft : left grouped bar on left layer ()
            'Rsright : right grouped bar on right layer ()
            'assume tempSP = 1
            '****************************************************************************************
            Dim NB As Integer
            Dim FORI As Integer
            Dim C1 As Double
            Dim DIST As Double
            Dim UB As Integer
            'default values
            Dim tempSP As Double
            tempSP = 1.0R
            ' The bottom cover of the first bottom group is used on all four faces. For example,
            ' DX1 = 15 and C1 = 4 give DIST = 11.
            C1 = S.RSbot(0).C * tempSP
            'inner margin
            DIST = DX1 - C1
            'inferior margin
            Dim ASC As Double
            ASC = DY1 - C1
            If Not S.RStop Is Nothing Then
                UB = S.RSTop.GetUpperBound(0)
                For FORI = 0 To UB
                    NB = S.RSTop(FORI).N
                    ' Top and bottom groups are placed only when they have two or more bars. A
                    ' group with a single bar is skipped.
                    If NB > 1 Then Call Add_ReinforcementLine(-DIST, DIST, ASC, ASC, S.RSTop(FORI).R, NB, "Top", MyRB, 0)
                Next FORI
            End If
            If Not S.RSbot Is Nothing Then
                UB = S.RSbot.GetUpperBound(0)
                For FORI = 0 To UB
                    NB = S.RSbot(FORI).N
                    If NB > 1 Then Call Add_ReinforcementLine(-DIST, DIST, -ASC, -ASC, S.RSbot(FORI).R, NB, "Bottom", MyRB, 0)
                Next FORI
            End If
            'reinforcement on the left layer 
            If Not S.RSleft Is Nothing Then
                Dim DRIT As Double
                Dim YMIN As Double
                Dim YMAX As Double
                UB = S.RSleft.GetUpperBound(0)
                For FORI = 0 To UB
                    NB = S.RSleft(FORI).N
                    If NB > 1 Then
                        ' Side bars are spread so that, together with the corner bars at ±ASC, the
                        ' side has NB + 1 equal gaps. For example, ASC = 20 and NB = 3 give DRIT =
                        ' 10 and bars at -10, 0 and 10.
                        DRIT = ASC * 2 / (NB + 1)
                        YMIN = -ASC + DRIT 'initial
                        YMAX = ASC - DRIT
                        Call Add_ReinforcementLine(-DIST, -DIST, YMIN, YMAX, S.RSleft(FORI).R, NB, "Left", MyRB, 0)
                    ElseIf NB = 1 Then
                        ' A lone side bar sits at mid-height, y = 0. Groups with zero bars add
                        ' nothing.
                        Call Add_ReinforcementLine(-DIST, -DIST, 0.0, 0.0, S.RSleft(FORI).R, NB, "Left", MyRB, 0)
                    End If
                Next FORI
            End If
            'reinforcement on the right layer 
            If Not S.RSright Is Nothing Then
                Dim DRIT As Double
                Dim YMIN As Double
                Dim YMAX As Double
                UB = S.RSright.GetUpperBound(0)
                For FORI = 0 To UB
                    NB = S.RSright(FORI).N
                    If NB > 1 Then
                        DRIT = ASC * 2 / (NB + 1)
                        YMIN = -ASC + DRIT 'initial
                        YMAX = ASC - DRIT
                        Call Add_ReinforcementLine(DIST, DIST, YMIN, YMAX, S.RSright(FORI).R, NB, "Right", MyRB, 0)
                    ElseIf NB = 1 Then
                        YMIN = 0
                        YMAX = 0
                        Call Add_ReinforcementLine(DIST, DIST, YMIN, YMAX, S.RSright(FORI).R, NB, "Right", MyRB, 0)
                    End If
                Next FORI
            End If

        End Sub


    End Class

End Module

End Namespace
