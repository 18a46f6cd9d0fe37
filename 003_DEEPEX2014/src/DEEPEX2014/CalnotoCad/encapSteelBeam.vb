' Draws a steel beam as CAD entities, either in elevation with start and end cuts or as a
' cross-section. renderWithCuts wraps renderWithCutsSimple, gathering its entities into a new
' simple block that it then adds to the collection; renderSection adds lines or circles straight
' to the collection instead. Both read dimensions from the wrapped beam and scale them through
' parentDS.convDXtoBig before building geometry. Outlines are built from parallel offset lines
' trimmed against one another with calcExtendtoMeetLines, and the section type chooses which lines
' are drawn.
Namespace DEEPEX2014.CalnotoCad
Friend Class encapSteelBeam
    ''' <summary>
    ''' Beam whose type and dimensions drive every drawing; the constructor stores the reference it
    ''' is given.
    ''' </summary>
    Friend thisBeam As MOD_SteelBeams.SteelBeam
    Dim supportBlock As New classEntitiesCollection

    Public Sub New(ByRef beam As MOD_SteelBeams.SteelBeam)
        thisBeam = beam
    End Sub

    ''' <summary>
    ''' Each call makes a fresh block on layerName, so entities from separate calls stay in separate
    ''' blocks; every argument passes through unchanged.
    ''' </summary>
    Friend Function renderWithCuts(ByRef blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, ByVal startX As Double, ByVal startZ As Double, ByVal rotation As Double,
                               ByVal beamLength As Double, ByVal cutOffLength As Double, ByVal layerName As String, Optional ByVal startCutAngle As Double = 90.0, Optional ByVal endCutAngle As Double = 90.0)

        Dim sBlck As New sSimpleBlock(layerName, "ByLayer")

        renderWithCutsSimple(sBlck, parentDS, startX, startZ, rotation, beamLength, cutOffLength, layerName, startCutAngle, endCutAngle)
        blck.addSimpleBlock(sBlck)
    End Function

    ''' <summary>
    ''' Draws the beam in elevation from (startX, startZ) along rotation degrees, with startCutAngle
    ''' and endCutAngle as the directions of the two end lines. Outer faces, section stripes and
    ''' inner lines are all trimmed to the same two cut lines, so they end together on the cuts.
    ''' </summary>
    Friend Function renderWithCutsSimple(ByRef simpleBlock As sSimpleBlock, ByRef parentDS As encapDesignSection, ByVal startX As Double, ByVal startZ As Double, ByVal rotation As Double,
                               ByVal beamLength As Double, ByVal cutOffLength As Double, ByVal layerName As String, Optional ByVal startCutAngle As Double = 90.0, Optional ByVal endCutAngle As Double = 90.0)
        Dim hasEndCut As Boolean
        Dim l As Double
        Dim locAngle As Double

        ' A cut end is used only when cutOffLength is positive and below
        ' beamLength·|sin(startCutAngle)|: with beamLength 10 and startCutAngle 90, a cutOffLength
        ' of 4 gives a cut end with l = 4, while 12 falls back to the full length.
        If cutOffLength > 0 And cutOffLength < beamLength * Math.Abs(Math.Sin(Math.PI * startCutAngle / 180.0)) Then 'if the cutOff option is selected and there is a cutOffLength that is larger than zero.
            hasEndCut = True
            l = cutOffLength
            locAngle = endCutAngle
            If endCutAngle = 90.0 Then 'if the end is standard
                'leave l and angle unchanged
            Else
                ' With startCutAngle 30 the sine is 0.5, so a cutOffLength of 4 becomes l = 8
                ' whenever the end cut is not 90.
                l = l / Math.Abs(Math.Sin(Math.PI * startCutAngle / 180.0)) 'the l needs to be increased according to the angle of the start cut removing all angle effects from the start cut
            End If
        Else 'the beam is a simple cantilever with standard ends.
            ' Without a cut-off the full beamLength is drawn and the end is later closed by a
            ' plain line rather than a tip mark.
            hasEndCut = False
            l = beamLength
            locAngle = endCutAngle
        End If

        'the diagonal extent lines for connection include the whole depth of the beam with the cuts.
        'define the beam
        'define the base line
        Dim pA As New sVertexType(startX, startZ, 0.0)
        Dim pB As sVertexType = pA.themA_deg(rotation, l)

        ' Depth after scaling; the half-depth D/2 sets the distance of both faces and of both cut
        ' lines from the axis.
        Dim D As Double = parentDS.convDXtoBig(thisBeam.D)

        ' pA and pB are the axis ends; startCut and endCut each run D/2 from them in the absolute
        ' direction of their cut angle, not relative to rotation.
        Dim pC As sVertexType = pA.themA_deg(startCutAngle, D / 2.0)
        Dim pD As sVertexType = pB.themA_deg(locAngle, D / 2.0)

        Dim endCut As New slineType(pB, pD, "0", "ByLayer")
        Dim startCut As New slineType(pA, pC, "0", "ByLayer")
        'define the centreLine
        Dim pE As sVertexType = pA.themA_deg(rotation + 90.0, D / 2.0)
        Dim pF As sVertexType = pA.themA_deg(rotation - 90.0, D / 2.0)

        Dim upLine As New slineType(pE, pE.themA_deg(rotation, l), "0", "ByLayer")
        Dim dnLine As New slineType(pF, pF.themA_deg(rotation, l), "0", "ByLayer")

        'define the corners
        Dim ptIn As sVertexType = upLine.calcIntersectionWithLine(startCut)
        Dim pfIn As sVertexType = dnLine.calcIntersectionWithLine(startCut)
        Dim ptOut As sVertexType = upLine.calcIntersectionWithLine(endCut)
        Dim pfOut As sVertexType = dnLine.calcIntersectionWithLine(endCut)

        Dim tfoUp As New slineType(pE, pE.themA_deg(rotation, l), "0", "ByLayer")
        Dim tfoDn As New slineType(pF, pF.themA_deg(rotation, l), "0", "ByLayer")

        'complete the extend lines
        simpleBlock.addEntity(tfoUp.calcExtendtoMeetLines(startCut, endCut), True).layer = layerName
        simpleBlock.addEntity(tfoDn.calcExtendtoMeetLines(startCut, endCut), True).layer = layerName
        'draw start cut
        simpleBlock.addEntity(New slineType(ptIn, pfIn, "0", "ByLayer"), True).layer = layerName

        'draw end cut the simple parallel or the tip with "Neck"
        If Not hasEndCut Then
            ' With no cut-off the end is closed by a straight line between the two end corners,
            ' like the start.
            simpleBlock.addEntity(New slineType(ptOut, pfOut, "0", "ByLayer"), True).layer = layerName
        Else
            ' A round hollow end is traced as a polyline from one end corner to the midpoint, on
            ' to the other corner and back to the midpoint, with alternating bulge signs curving
            ' each leg the opposite way.
            If thisBeam.Type = MOD_SteelBeams.SteelBeam.enumSteelSectionType.hollowRound Then 'return only the edge
                Dim midPoint As sVertexType = New slineType(ptOut, pfOut, "0", "ByLayer").getMidPoint
                Dim lT As New sPolylineType(layerName, "ByLayer")
                Dim bulge As Double = 0.25

                Dim vA = New sPolylineVertexType(ptOut, 0) With {.bulge = bulge}
                Dim vB = New sPolylineVertexType(midPoint, 0) With {.bulge = -bulge}
                Dim vC = New sPolylineVertexType(pfOut, 0) With {.bulge = -bulge}
                Dim vD = New sPolylineVertexType(midPoint, 0)

                lT.addVertex(vA)
                lT.addVertex(vB)
                lT.addVertex(vC)
                lT.addVertex(vD)

                simpleBlock.addEntity(lT, True)

            Else 'return the edge with the
                ' The tip mark scales with depth: for D = 300, markDim is 100, each tip leg steps
                ' back 200 from p1 or p2, and the short legs are 66 long.
                Dim markDim As Double = D / 3.0
                Dim p1 As sVertexType
                Dim p2 As sVertexType
                ' The sign of endCutAngle chooses which end corner p1 starts from, swapping the
                ' roles of ptOut and pfOut for negative angles.
                If endCutAngle > 0.0 Then
                    p1 = ptOut.themA_deg(endCutAngle, markDim)
                    p2 = pfOut.themA_deg(endCutAngle - 180.0, markDim)
                Else
                    p1 = pfOut.themA_deg(endCutAngle, markDim)
                    p2 = ptOut.themA_deg(endCutAngle - 180.0, markDim)
                End If

                Dim lT As New sPolylineType(layerName, "ByLayer")

                Dim tipA As sVertexType = p1.themA_deg(endCutAngle - 180.0, markDim * 2.0)
                Dim tipB As sVertexType = tipA.themA_deg(endCutAngle - 120.0, markDim * 0.66)
                Dim tipC As sVertexType = p2.themA_deg(endCutAngle, markDim * 2.0)
                Dim tipD As sVertexType = tipC.themA_deg(endCutAngle + 60.0, markDim * 0.66)

                ' Vertices run p1, tipA, tipB, tipD, tipC, p2, so the polyline goes from one
                ' corner back to its tip, crosses between the tips, and returns to the other
                ' corner.
                lT.addVertex(p1)
                lT.addVertex(tipA)
                lT.addVertex(tipB)
                lT.addVertex(tipD)
                lT.addVertex(tipC)
                lT.addVertex(p2)

                simpleBlock.addEntity(lT, True)

            End If
        End If
        'end draw tip

        'assign the offset for the section cuts
        Dim w As String = "Dash"
        Dim w2 As Double
        ' w2 is the half-spacing of the two inner lines drawn last: half the web thickness for a
        ' flat IPE, the inside of the flanges for a T IPE, the inside of the wall for round and
        ' box sections. Other types leave w2 at 0, putting both lines on the axis. Only the T case
        ' switches them from dashed to continuous.
        Select Case thisBeam.Type
            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.IPE
                If thisBeam.IsFlat Then
                    w2 = parentDS.convDXtoBig(thisBeam.tw) / 2.0
                Else 'then it is T
                    w2 = D / 2.0 - parentDS.convDXtoBig(thisBeam.tf)
                    w = "Continuous"
                End If

            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.hollowRound
                w2 = D / 2.0 - parentDS.convDXtoBig(thisBeam.tP)
            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.box
                w2 = D / 2.0 - parentDS.convDXtoBig(thisBeam.tw)
        End Select

        'create sectionCuts
        Dim stationLength() As Integer = {10, 20, 35, 50, 75}
        Dim stationOffset() As Double = {0.04, 0.057, 0.095, 0.125, 0.1}
        ' Only round hollow beams get these extra stripes, one pair per station, both trimmed to
        ' the cut lines.
        If thisBeam.Type = MOD_SteelBeams.SteelBeam.enumSteelSectionType.hollowRound Then
            Dim sLAxis As New slineType(pA, pB, layerName, "ByLayer")
            For i As Integer = 0 To stationLength.Length - 1
                ' Stripes sit w2·cos(angle) either side of the axis: with w2 = 100, the 10°
                ' station gives about 98.5 and the 75° station about 25.9, so stripes crowd toward
                ' the edges.
                Dim vOsize As Double = w2 * Math.Cos(Math.PI * stationLength(i) / 180.0)
                Dim tfoLeftS As slineType = sLAxis.calcOffset(vOsize)
                Dim tfoRightS As slineType = sLAxis.calcOffset(-vOsize)
                Dim tfoLeft As slineType = tfoLeftS.calcExtendtoMeetLines(startCut, endCut)
                Dim tfoRight As slineType = tfoRightS.calcExtendtoMeetLines(startCut, endCut)

                If hasEndCut Then 'readJust the two points of the section stripe on the varisized beams
                    Dim locDev As Double = Math.Abs(Math.Sin(Math.PI * endCutAngle / 180.0))
                    ' On a cut beam, each stripe's vertex(1) is shifted along the beam axis by
                    ' stationOffset·w2/|sin(endCutAngle)|. Left and right move in opposite
                    ' directions. For example, with w2 = 100 at 90°, the first station shifts 4.
                    tfoLeft.vertex(1) = tfoLeft.vertex(1).themA_deg(rotation, stationOffset(i) * w2 / locDev)
                    tfoRight.vertex(1) = tfoRight.vertex(1).themA_deg(rotation, -stationOffset(i) * w2 / locDev)
                End If
                simpleBlock.addEntity(tfoLeft, True)
                simpleBlock.addEntity(tfoRight, True)
            Next
        End If

        ' Inner lines sit w2 either side of pA across the axis; each runs length l along rotation,
        ' then is trimmed to both cuts and given line type w.
        Dim startOrigin As sVertexType = pA.themA_deg(rotation + 90.0, w2)
        Dim tfoOrigin As sVertexType = pA.themA_deg(rotation - 90.0, w2)

        Dim sLUpLine As slineType = New slineType(startOrigin, startOrigin.themA_deg(rotation, l), "0", "ByLayer")
        Dim sLDnLine As slineType = New slineType(tfoOrigin, tfoOrigin.themA_deg(rotation, l), "0", "ByLayer")
        'complete the center extend lines
        Dim tfoUpS As sEntityGeneric = simpleBlock.addEntity(sLUpLine.calcExtendtoMeetLines(startCut, endCut), True)
        tfoUpS.layer = layerName
        tfoUpS.lineType = w

        Dim tfoDnS As sEntityGeneric = simpleBlock.addEntity(sLDnLine.calcExtendtoMeetLines(startCut, endCut), True)
        tfoDnS.layer = layerName
        tfoDnS.lineType = w
    End Function

    ''' <summary>
    ''' Draws the cross-section centred on (startX, startZ), with depth along rotation and flange
    ''' width across it. IPE, round hollow, box and edge bar are drawn; any other type adds nothing.
    ''' </summary>
    Friend Function renderSection(ByRef blck As classEntitiesCollection, ByRef parentDS As encapDesignSection, ByVal startX As Double, ByVal startZ As Double, ByVal rotation As Double, ByVal layerName As String) As Object

        'the diagonal extent lines for connection include the whole depth of the beam with the cuts.
        'define the beam
        Dim D As Double = parentDS.convDXtoBig(thisBeam.D)
        Dim bf As Double = parentDS.convDXtoBig(thisBeam.bf)
        Dim tf As Double = parentDS.convDXtoBig(thisBeam.tf)
        Dim tw As Double = parentDS.convDXtoBig(thisBeam.tw)
        Dim tp As Double = parentDS.convDXtoBig(thisBeam.tP)

        Dim pA As New sVertexType(startX, startZ, 0.0)
        ' pB and pC are D/2 either side of the centre along rotation, so centreLine spans the full
        ' depth.
        Dim pB As sVertexType = pA.themA_deg(rotation, -D / 2)
        Dim pC As sVertexType = pA.themA_deg(rotation, D / 2)

        ' lo2 runs through pB across the full flange width bf and forms one outer face; the other
        ' face is l03, drawn parallel to it at distance D.
        Dim pD As sVertexType = pB.themA_deg(rotation - 90.0, bf / 2)
        Dim pE As sVertexType = pB.themA_deg(rotation + 90.0, bf / 2)
        Dim centreLine As slineType = New slineType(pB, pC, "0", "ByLayer") With {.layer = layerName}
        Dim lo2 As slineType = New slineType(pE, pD, "0", "ByLayer") With {.layer = layerName}
        Dim perpendicular As Boolean = True
        Select Case thisBeam.Type
            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.IPE

                ' Flange inner faces are offsets tf and D − tf from lo2, and web faces are ±tw/2
                ' from centreLine. Each face is trimmed between two neighbouring lines so the
                ' outline joins without overlaps.
                Dim l03 As slineType = lo2.calcOffset(D)
                Dim l04 As slineType = lo2.calcOffset(D - tf)
                Dim l05 As slineType = lo2.calcOffset(tf)
                Dim l08 As slineType = centreLine.calcOffset(tw / 2)
                Dim l07 As slineType = centreLine.calcOffset(-tw / 2)
                Dim l06 As slineType = centreLine.calcOffset(bf / 2)
                Dim l09 As slineType = centreLine.calcOffset(-bf / 2)
                blck.addLine(lo2)
                blck.addLine(l03)
                blck.addLine(l08.calcExtendtoMeetLines(l04, l05))
                blck.addLine(l07.calcExtendtoMeetLines(l04, l05))
                blck.addLine(l04.calcExtendtoMeetLines(l09, l07))
                blck.addLine(l04.calcExtendtoMeetLines(l06, l08))
                blck.addLine(l05.calcExtendtoMeetLines(l09, l07))
                blck.addLine(l05.calcExtendtoMeetLines(l06, l08))
                blck.addLine(l09.calcExtendtoMeetLines(lo2, l05))
                blck.addLine(l09.calcExtendtoMeetLines(l04, l03))
                blck.addLine(l06.calcExtendtoMeetLines(lo2, l05))
                blck.addLine(l06.calcExtendtoMeetLines(l04, l03))
            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.hollowRound

                ' Concentric circles for outer diameter D and inner radius D/2 − tp.
                Dim c1 As sCircleType = New sCircleType(pA, D / 2) With {.layer = layerName}
                Dim c2 As sCircleType = New sCircleType(pA, D / 2 - tp) With {.layer = layerName}
                blck.addCircle(c1)
                blck.addCircle(c2)

            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.box

                ' Wall thickness is taken from tw for all four sides: inner faces sit tw inside
                ' the outer ones in both directions.
                Dim l03 As slineType = lo2.calcOffset(D)
                Dim l04 As slineType = lo2.calcOffset(D - tw)
                Dim l05 As slineType = lo2.calcOffset(tw)
                Dim l08 As slineType = centreLine.calcOffset(bf / 2)
                Dim l07 As slineType = centreLine.calcOffset(-bf / 2)
                Dim l06 As slineType = centreLine.calcOffset(bf / 2 - tw)
                Dim l09 As slineType = centreLine.calcOffset(-bf / 2 + tw)
                blck.addLine(lo2)
                blck.addLine(l03)
                ' The two outer side faces are added untrimmed, spanning the full depth.
                blck.addLine(l08) : blck.addLine(l07)
                blck.addLine(l06.calcExtendtoMeetLines(l04, l05))
                blck.addLine(l09.calcExtendtoMeetLines(l04, l05))
                blck.addLine(l04.calcExtendtoMeetLines(l09, l06))
                blck.addLine(l05.calcExtendtoMeetLines(l09, l06))

            Case MOD_SteelBeams.SteelBeam.enumSteelSectionType.edgeBar
                ' l02 only covers half the width, from pE to pB, so the edge bar lies on one side
                ' of centreLine, with l08 as the outer face bf/2 away.
                Dim l02 As slineType = New slineType(pE, pB, "0", "ByLayer") With {.layer = layerName}
                Dim l08 As slineType = centreLine.calcOffset(bf / 2)
                Dim l04 As slineType = l08.calcOffset(-tw)
                Dim l05 As slineType = l02.calcOffset(tf)
                Dim l03 As slineType = l02.calcOffset(D)
                ' l06 is offset D − 2·tf from l05, which is itself tf from l02, giving the inner
                ' face of the far flange.
                Dim l06 As slineType = l05.calcOffset(D - 2 * tf)
                blck.addLine(l02)
                blck.addLine(l08)
                blck.addLine(centreLine.calcExtendtoMeetLines(l03, l06))
                blck.addLine(centreLine.calcExtendtoMeetLines(l05, l02))

                blck.addLine(l04.calcExtendtoMeetLines(l05, l06))
                blck.addLine(l05.calcExtendtoMeetLines(l04, centreLine))
                blck.addLine(l03)

                blck.addLine(l06.calcExtendtoMeetLines(l04, centreLine))

        End Select

    End Function

End Class
End Namespace
