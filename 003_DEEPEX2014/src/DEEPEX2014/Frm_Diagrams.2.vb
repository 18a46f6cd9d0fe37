' Plots moment, shear or displacement envelopes against elevation on a correlation graph, either
' for the walls of design sections or for their wall elements. For every chosen section and index,
' it reads the N and P envelope arrays together with their elevation array and lays them out as
' one band polyline. Before the band itself, it adds optional translucent hatch strokes and sparse
' marker curves. The diag string picks the wall loop or the element loop, and the type string
' picks the envelope kind. The extreme x values and their elevations are shared across every curve
' and feed coordinate labels that are added after all loops; a check box on gr then sets whether
' those labels are visible.
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Partial Public Class FRM_Diagrams
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' gr receives every curve, title and text label, while the separate graph member is read for
    ''' the axis type and the hatch check box. widthFactor scales only the main band line of each
    ''' curve. type is compared only inside the chosen branch, so a type that matches none of the
    ''' cases draws nothing and leaves gr's titles as they were.
    ''' </summary>
    Public Sub addGraphsEnvelopeOnly(ByRef gr As correlationControl.CorrelationValuePicker, ByVal diag As String, ByVal type As String, ByVal widthFactor As Double, ByVal dsIndex As Integer, ByVal elIndex As Integer)
        ' Any exception, such as a missing EL array or an index out of range, ends drawing
        ' silently. Curves and titles added up to that point remain on gr.
        Try
            ' These sentinels lie far beyond any plotted value; the labels below are drawn only if
            ' some point replaced them, which is checked against ±9.9E+10.
            Dim xMinValue As Double = 9.9999999999E+10
            ' A maximum starts at the most negative sentinel, so any ordinary plotted value
            ' replaces it on its first comparison; the minimum starts at the positive mirror of
            ' it.
            Dim xMaxValue As Double = -9.9999999999E+10
            ' Each y value is written only together with its x partner. So yMinValue is the
            ' elevation of the point that holds xMinValue, not the lowest elevation drawn.
            Dim yMinValue As Double = 9.9999999999E+10
            Dim yMaxValue As Double = -9.9999999999E+10
            ' xMinMaxValue through yMaxMaxValue feed the second label block after the loops, which
            ' aligns its text by the bottom edge instead of the top.
            Dim xMinMaxValue As Double = 9.9999999999E+10
            Dim xMaxMaxValue As Double = -9.9999999999E+10
            ' The two y values of this set alone gate the second label block, just as yMinValue
            ' and yMaxValue gate the first.
            Dim yMinMaxValue As Double = 9.9999999999E+10
            Dim yMaxMaxValue As Double = -9.9999999999E+10

            Dim mustCutWithHVariation As Boolean = False
            ' selWall holds design section indices, and For Each converts each stored entry to
            ' Integer as it walks them.
            Dim selWall As Collection = Nothing
            ' selEl holds wall or element indices, and the same list is applied to every section
            ' in selWall.
            Dim selEl As Collection = Nothing
            ' dsIndex = -1 draws every selected design section; any other value draws only that
            ' one. elIndex works the same way for walls and wall elements.
            If dsIndex = -1 Then
                ' The returned Collection drives the outer loop. If it is empty, no curve is drawn
                ' and both label blocks are skipped because the sentinels stay in place.
                selWall = selectedDesignSections()
            Else
                selWall = New Collection
                ' Wrapping the single index in a Collection lets the same For Each loop serve both
                ' the one-section and the all-sections case.
                selWall.Add(dsIndex)
            End If

            If elIndex = -1 Then
                ' Because one index list is reused for every section, an index can exist in one
                ' section and be absent in another. The wall loop bounds it against
                ' GetNumberOfWalls, and the element loop asks WallElementsExists.
                selEl = selectedElements()
            Else
                selEl = New Collection
                ' A single elIndex is wrapped without any check here; the tests inside the loops
                ' decide whether it is drawn.
                selEl.Add(elIndex)
            End If

            ' The axis type is set on graph's pane, not on gr's, so it reaches gr only when the
            ' caller passes that same control.
            graph.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear
            ' The envelope controls start disabled. fillEnvelope is re-enabled only when a Menv,
            ' Venv or DXenv branch actually draws.
            gr.showEnvelope.Enabled = False
            ' showEnvelope stays disabled for the whole call, and nothing below turns it back on.
            gr.fillEnvelope.Enabled = False
            ' Only diagrams lstr(2300) and lstr(2350) let the user toggle markers; for any other
            ' diagram the box is forced checked and locked. Diagrams and types are matched against
            ' lstr strings, so diag and type must come from the same lstr table.
            Select Case diag
                Case lstr(2300)
                    gr.chkShowMarkers.Enabled = True
                Case lstr(2350)
                    gr.chkShowMarkers.Enabled = True
                Case Else
                    ' For a diag other than these two, neither loop below draws anything, so this
                    ' only sets the state of the box left on gr.
                    gr.chkShowMarkers.Checked = True
                    gr.chkShowMarkers.Enabled = False
            End Select

            ' For each design section, walls are drawn first for diag lstr(2300), then wall
            ' elements for lstr(2350). Each ws gets its own curve.
            For Each selWallIndex As Integer In selWall
                ' With dsIndex = -1, two selected sections and elIndex = 3, the wall with index 3
                ' of both sections is drawn, each as a separate curve with its own colour and
                ' symbol.
                For Each ws As Integer In selEl
                    ' And does not short-circuit, so GetNumberOfWalls is evaluated even when diag
                    ' is another diagram. The upper bound check includes GetNumberOfWalls itself.
                    If diag = lstr(2300) And ws >= 0 And ws <= Project3D.DesignSections(selWallIndex).GetNumberOfWalls Then
                        'envelope
                        Dim ShowLabel As Boolean
                        ' Each case sets ShowLabel to False before its loop. This is needed
                        ' because in Visual Basic a Dim without an initializer inside a loop keeps
                        ' the value from the previous pass.
                        Select Case type
                            ' The case expressions are lstr calls evaluated at run time and tried
                            ' in order, and the first match wins. lstr(2308) selects moment,
                            ' lstr(2309) shear and lstr(2320) displacement.
                            Case lstr(2308)
                                'Menv
                                ShowLabel = False
                                ' cString is built from the section index and ws and becomes the
                                ' legend text after the "Menv " prefix, shared by the markers and
                                ' the main line.
                                Dim cString As String = generateCurveString(selWallIndex, -1, ws, True)
                                ' Color and symbol are obtained once per curve and shared by its
                                ' line, markers and fill strokes.
                                Dim curveCurveColor As Color = generateCurveColor()
                                ' generateCurveColor and generateCurveSymbol are called once per
                                ' drawn curve, in the order sections and indices are visited, so
                                ' that order decides which colour each curve receives.
                                Dim curveSymbol As ZedGraph.SymbolType = generateCurveSymbol()
                                ' gr.fillEnvelope is enabled here, but the hatch test inside the
                                ' loop reads graph.fillEnvelope.Checked. Strokes appear in this
                                ' call only if that box is already checked.
                                gr.fillEnvelope.Enabled = True
                                ' Alpha 100 of 255 makes the fill strokes translucent, so the main
                                ' line and other curves stay visible beneath them.
                                Dim envColor As Color = Color.FromArgb(100, curveCurveColor.R, curveCurveColor.G, curveCurveColor.B)
                                ' maxIndex comes from EL, so MenvN and MenvP must have at least
                                ' maxIndex+1 entries. An empty EL gives maxIndex = -1, zero-length
                                ' arrays and no loop passes, and an empty curve is still added.
                                Dim maxIndex As Integer = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL.GetUpperBound(0)
                                Dim NegEnvPos As Integer

                                ' The band is one polyline of 2*(maxIndex+1) points. The N
                                ' envelope is stored reversed in indices 0..maxIndex and the P
                                ' envelope in order after it, so the line runs up one side,
                                ' crosses at the first elevation and returns down the other. With
                                ' maxIndex = 2, indices 0..5 hold MenvN(2), MenvN(1), MenvN(0),
                                ' MenvP(0), MenvP(1), MenvP(2).
                                Dim ValueXMenvNeg(maxIndex * 2 + 1) As Double
                                ' ValueYMenv follows the same slot layout, so ValueYMenv(k) is the
                                ' elevation of the point ValueXMenvNeg(k).
                                Dim ValueYMenv(maxIndex * 2 + 1) As Double
                                ' i walks the EL stations. maxIndex - i fills the N half from its
                                ' right end leftward, and maxIndex + i + 1 fills the P half from
                                ' its left end rightward, so station 0 lands in the two middle
                                ' slots.
                                For i As Integer = 0 To maxIndex
                                    NegEnvPos = i * 2
                                    ' Both branches are negated and divided by S, so the plotted
                                    ' sign is the opposite of the stored one, and the extreme
                                    ' labels show the negated values. A zero S gives infinity or
                                    ' NaN here, not an exception.
                                    ValueXMenvNeg(maxIndex - i) = -Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.MenvN(i) / Project3D.DesignSections(selWallIndex).MyWall(ws).S
                                    ' EL(i) goes into both mirror slots, which is why the hatch
                                    ' stroke joining them is level.
                                    ValueYMenv(maxIndex - i) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)
                                    ' With maxIndex = 4 and i = 1, MenvN(1) goes to index 3 and
                                    ' MenvP(1) to index 6, and both carry EL(1).
                                    ValueXMenvNeg(maxIndex + i + 1) = -Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.MenvP(i) / Project3D.DesignSections(selWallIndex).MyWall(ws).S
                                    ValueYMenv(maxIndex + i + 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)
                                    ' Extremes are tracked over every point of every selected
                                    ' section and element, not per curve. The strict comparisons
                                    ' keep the first point found on ties, and the elevation of
                                    ' that point is stored with it for the label.
                                    If ValueXMenvNeg(maxIndex - i) < xMinValue Then
                                        ' A NaN point fails every comparison and so never becomes
                                        ' an extreme. An infinity from a zero S does pass the
                                        ' tests and would be labelled.
                                        xMinValue = ValueXMenvNeg(maxIndex - i)
                                        yMinValue = ValueYMenv(maxIndex - i)
                                    End If
                                    ' Minimum and maximum are tested separately, so the first
                                    ' point of the whole call sets both of them, since it beats
                                    ' both sentinels.
                                    If ValueXMenvNeg(maxIndex - i) > xMaxValue Then
                                        xMaxValue = ValueXMenvNeg(maxIndex - i)
                                        yMaxValue = ValueYMenv(maxIndex - i)
                                    End If
                                    ' The P point of a station is tested after its N point. On an
                                    ' exact tie in x, the N point and its elevation are kept.
                                    If ValueXMenvNeg(maxIndex + i + 1) < xMinValue Then
                                        xMinValue = ValueXMenvNeg(maxIndex + i + 1)
                                        yMinValue = ValueYMenv(maxIndex + i + 1)
                                    End If
                                    If ValueXMenvNeg(maxIndex + i + 1) > xMaxValue Then
                                        xMaxValue = ValueXMenvNeg(maxIndex + i + 1)
                                        yMaxValue = ValueYMenv(maxIndex + i + 1)
                                    End If

                                    ' Every 5th station, station 0 included, adds a two-point
                                    ' segment joining the two sides at the same elevation, so the
                                    ' band looks hatched. These strokes use curveWidth alone,
                                    ' while the main line uses curveWidth * widthFactor.
                                    If graph.fillEnvelope.Checked Then

                                        ' With maxIndex = 12, stations 0, 5 and 10 pass, which
                                        ' gives three strokes. The top station gets a stroke only
                                        ' when maxIndex is a multiple of 5.
                                        If i Mod 5 = 0 Then
                                            ' New Double(1) {} declares two elements, indices 0
                                            ' and 1, one for each end of the stroke.
                                            Dim X1 As Double() = New Double(1) {}
                                            Dim Y1 As Double() = New Double(1) {}
                                            X1(0) = ValueXMenvNeg(maxIndex - i)
                                            Y1(0) = ValueYMenv(maxIndex - i)
                                            X1(1) = ValueXMenvNeg(maxIndex + i + 1)
                                            Y1(1) = ValueYMenv(maxIndex + i + 1)
                                            ' Strokes get an empty name, while markers and the
                                            ' main line carry the kind prefix plus cString.
                                            Dim crv As New correlationControl.GraphCurve("", envColor, X1, Y1)
                                            ' CSng converts the width to the Single that the Width
                                            ' property takes.
                                            crv.Width = CSng(curveWidth)
                                            ' Strokes are added before the main line of the same
                                            ' curve, so they come earlier in gr's curve order.
                                            gr.addCurve(crv, False)
                                        End If
                                    End If

                                    ' Markers read gr's own check box, which was forced checked
                                    ' above for every diagram except lstr(2300) and lstr(2350).
                                    If gr.chkShowMarkers.Checked = True Then
                                        ' With maxIndex = 45, stations 0, 20 and 40 qualify, which
                                        ' gives six one-point marker curves for this band.
                                        If i Mod 20 = 0 Then
                                            ' Every 20th station, starting at station 0, adds two
                                            ' one-point curves, one on each side of the band, so
                                            ' at most one in twenty stations carries a symbol.
                                            Dim X(0) As Double
                                            ' One-element arrays make each marker a separate
                                            ' curve, so its symbol is drawn at just that one
                                            ' point.
                                            Dim Y(0) As Double

                                            X(0) = ValueXMenvNeg(maxIndex - i)
                                            Y(0) = ValueYMenv(maxIndex - i)

                                            ' Both marker curves of a station carry "Menv " plus
                                            ' cString, the same text as the main line.
                                            Dim cur As New correlationControl.GraphCurve("Menv " + cString, curveCurveColor, X, Y)
                                            cur.Width = 1
                                            ' The symbol chosen before the loop is applied here,
                                            ' so every marker of this band shares one symbol and
                                            ' one colour.
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            ' The symbol size is set on myCurve after the curve
                                            ' has been added to gr.
                                            cur.myCurve.Symbol.Size = 5

                                            X(0) = ValueXMenvNeg(maxIndex + i + 1)
                                            Y(0) = ValueYMenv(maxIndex + i + 1)

                                            ' The second marker takes the mirror slot of the same
                                            ' station on the P side, at the same elevation as the
                                            ' first.
                                            cur = New correlationControl.GraphCurve("Menv " + cString, curveCurveColor, X, Y)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            ' Only the first marker curve drawn for this curve
                                            ' gets its legend label turned on; ShowLabel then
                                            ' stays True for the rest of the loop.
                                            If ShowLabel = False Then
                                                cur.myCurve.Label.IsVisible = True
                                                ShowLabel = True
                                            End If
                                        End If
                                    End If
                                Next

                                ' Titles are set each time a curve is drawn, so the last curve
                                ' drawn decides the graph titles. The unit text follows the
                                ' project's unit settings.
                                gr.GraphTitle = lstr(2003)
                                ' UnitM and UnitL are read from Project3D.GeneralInfo on each
                                ' drawing, so a unit change shows on the next call.
                                gr.XAxisTitle = lstr(2049) + " (" + Project3D.GeneralInfo.UnitM + "/" + Project3D.GeneralInfo.UnitL + ")"
                                ' The y axis title, lstr(2033) with UnitL in parentheses, is the
                                ' same in every case of both loops.
                                gr.YAxisTitle = lstr(2033) + " (" + Project3D.GeneralInfo.UnitL + ")"
                                ' The main line receives the full arrays, so it runs through all
                                ' 2*(maxIndex+1) points in the slot order built above.
                                Dim crvMenvN As New correlationControl.GraphCurve("Menv " + cString, curveCurveColor, ValueXMenvNeg, ValueYMenv)
                                ' Only the main line is scaled by widthFactor; markers stay at
                                ' width 1 and fill strokes at curveWidth.
                                crvMenvN.Width = CSng(curveWidth * widthFactor)
                                ' Unlike the strokes and markers, the main line is added through
                                ' the one-argument addCurve.
                                gr.addCurve(crvMenvN)
                                ' When a marker label was shown, the main line's legend label is
                                ' hidden, so the legend carries one entry per curve, with its
                                ' symbol. With markers off, the main line keeps its own label.
                                If ShowLabel = True Then
                                    crvMenvN.myCurve.Label.IsVisible = False
                                End If
                            ' Shear case: each station contributes an I-end and a J-end value to
                            ' each side of the band, so the band has twice as many points as in
                            ' the moment case.
                            Case lstr(2309)
                                'Venv
                                ShowLabel = False
                                ' As in the moment case, cString takes the section index and ws,
                                ' here behind the "Venv " prefix.
                                Dim cString As String = generateCurveString(selWallIndex, -1, ws, True)
                                Dim curveCurveColor As Color = generateCurveColor()
                                Dim curveSymbol As ZedGraph.SymbolType = generateCurveSymbol()
                                ' The same enabling rule applies here: gr's fill box is enabled,
                                ' while the stroke test below reads graph's box.
                                gr.fillEnvelope.Enabled = True
                                Dim envColor As Color = Color.FromArgb(100, curveCurveColor.R, curveCurveColor.G, curveCurveColor.B)
                                ' maxIndex again comes from the wall's EL, so VIenvP, VJenvP,
                                ' VIenvN and VJenvN each need at least maxIndex+1 entries.
                                Dim maxIndex As Integer = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL.GetUpperBound(0)
                                Dim NegEnvPos As Integer

                                ' Four points per station gives 4*(maxIndex+1) slots. With
                                ' maxIndex = 1, slots 0..7 hold VJenvP(1), VIenvP(1), VJenvP(0),
                                ' VIenvP(0), VIenvN(0), VJenvN(0), VIenvN(1), VJenvN(1).
                                Dim valuSx(maxIndex * 4 + 3) As Double
                                Dim Y(maxIndex * 4 + 3) As Double
                                ' tmpNegVIstart is the last slot of the P half. The P side fills
                                ' downward from it, and the N side fills upward from tmpNegVIstart
                                ' + 1.
                                Dim tmpNegVIstart As Integer = maxIndex * 2 + 1
                                For i As Integer = 0 To maxIndex
                                    ' NegEnvPos = 2*i because each station takes two slots on each
                                    ' side.
                                    NegEnvPos = i * 2
                                    ' Unlike the moment case, shear is not negated, and the
                                    ' reversed branch here is P rather than N.
                                    valuSx(tmpNegVIstart - NegEnvPos) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.VIenvP(i) / Project3D.DesignSections(selWallIndex).MyWall(ws).S
                                    valuSx(tmpNegVIstart - NegEnvPos - 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.VJenvP(i) / Project3D.DesignSections(selWallIndex).MyWall(ws).S
                                    Y(tmpNegVIstart - NegEnvPos) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)
                                    Y(tmpNegVIstart - NegEnvPos - 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)

                                    valuSx(tmpNegVIstart + NegEnvPos + 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.VIenvN(i) / Project3D.DesignSections(selWallIndex).MyWall(ws).S
                                    valuSx(tmpNegVIstart + NegEnvPos + 2) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.VJenvN(i) / Project3D.DesignSections(selWallIndex).MyWall(ws).S
                                    Y(tmpNegVIstart + NegEnvPos + 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)
                                    Y(tmpNegVIstart + NegEnvPos + 2) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)


                                    ' All four new points of the station are tested against the
                                    ' shared trackers. On ties, the first in the order P-I, P-J,
                                    ' N-I, N-J is kept.
                                    If valuSx(tmpNegVIstart - NegEnvPos) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart - NegEnvPos)
                                        yMinValue = Y(tmpNegVIstart - NegEnvPos)
                                    End If
                                    If valuSx(tmpNegVIstart - NegEnvPos - 1) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart - NegEnvPos - 1)
                                        yMinValue = Y(tmpNegVIstart - NegEnvPos - 1)
                                    End If

                                    ' The maximum tests come after both minimum tests on the P
                                    ' side, but they are independent of them, so one point can set
                                    ' both.
                                    If valuSx(tmpNegVIstart - NegEnvPos) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart - NegEnvPos)
                                        yMaxValue = Y(tmpNegVIstart - NegEnvPos)
                                    End If
                                    If valuSx(tmpNegVIstart - NegEnvPos - 1) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart - NegEnvPos - 1)
                                        yMaxValue = Y(tmpNegVIstart - NegEnvPos - 1)
                                    End If

                                    ' N-side points are tested after the P side of the same
                                    ' station.
                                    If valuSx(tmpNegVIstart + NegEnvPos + 1) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                        yMinValue = Y(tmpNegVIstart + NegEnvPos + 1)
                                    End If
                                    If valuSx(tmpNegVIstart + NegEnvPos + 2) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart + NegEnvPos + 2)
                                        yMinValue = Y(tmpNegVIstart + NegEnvPos + 2)
                                    End If

                                    If valuSx(tmpNegVIstart + NegEnvPos + 1) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                        yMaxValue = Y(tmpNegVIstart + NegEnvPos + 1)
                                    End If
                                    If valuSx(tmpNegVIstart + NegEnvPos + 2) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart + NegEnvPos + 2)
                                        yMaxValue = Y(tmpNegVIstart + NegEnvPos + 2)
                                    End If
                                    ' Shear strokes join the I-end slots of the two sides, so
                                    ' J-end values do not appear in any stroke.
                                    If graph.fillEnvelope.Checked Then

                                        If i Mod 5 = 0 Then
                                            Dim X1 As Double() = New Double(1) {}
                                            Dim Y1 As Double() = New Double(1) {}
                                            ' The left end is VIenvP(i)/S, and the right end below
                                            ' is VIenvN(i)/S, both at EL(i).
                                            X1(0) = valuSx(tmpNegVIstart - NegEnvPos)
                                            Y1(0) = Y(tmpNegVIstart - NegEnvPos)
                                            X1(1) = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                            Y1(1) = Y(tmpNegVIstart + NegEnvPos + 1)
                                            Dim crv As New correlationControl.GraphCurve("", envColor, X1, Y1)
                                            crv.Width = CSng(curveWidth)
                                            gr.addCurve(crv, False)
                                        End If
                                    End If

                                    ' This reads gr's own box, as in the moment case.
                                    If gr.chkShowMarkers.Checked = True Then
                                        ' Markers also sit on the I-end slots only, one on each
                                        ' side of the station.
                                        If i Mod 20 = 0 Then
                                            Dim X(0) As Double
                                            ' Y1 is used because Y already names the full
                                            ' elevation array in this case, and Visual Basic does
                                            ' not let a nested block redeclare a local of the
                                            ' enclosing block.
                                            Dim Y1(0) As Double
                                            ' The P-side I-end slot gives the first marker of the
                                            ' station.
                                            X(0) = valuSx(tmpNegVIstart - NegEnvPos)
                                            Y1(0) = Y(tmpNegVIstart - NegEnvPos)
                                            Dim cur As New correlationControl.GraphCurve("Venv " + cString, curveCurveColor, X, Y1)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            ' The N-side I-end slot, tmpNegVIstart + 2i + 1, gives
                                            ' the second marker.
                                            X(0) = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                            Y1(0) = Y(tmpNegVIstart + NegEnvPos + 1)
                                            cur = New correlationControl.GraphCurve("Venv " + cString, curveCurveColor, X, Y1)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            If ShowLabel = False Then
                                                cur.myCurve.Label.IsVisible = True
                                                ShowLabel = True
                                            End If
                                        End If
                                    End If
                                Next

                                ' lstr(2004) titles the shear graph.
                                gr.GraphTitle = lstr(2004)
                                ' The shear axis unit is UnitF per UnitL, taken from the project
                                ' settings at each call.
                                gr.XAxisTitle = lstr(2001) + " (" + Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL + ")"
                                gr.YAxisTitle = lstr(2033) + " (" + Project3D.GeneralInfo.UnitL + ")"
                                ' The variable keeps the moment case's name but holds the shear
                                ' band built from valuSx and Y.
                                Dim crvMenvN As New correlationControl.GraphCurve("Venv " + cString, curveCurveColor, valuSx, Y)
                                crvMenvN.Width = CSng(curveWidth * widthFactor)
                                ' As in the other cases, the main line is added after all strokes
                                ' and markers of this curve.
                                gr.addCurve(crvMenvN)
                                If ShowLabel = True Then
                                    crvMenvN.myCurve.Label.IsVisible = False
                                End If
                            ' Displacement case: two points per station, read from the wall's Wres
                            ' without any division.
                            Case lstr(2320)
                                'DXenv
                                ShowLabel = False
                                ' The legend text here uses the "DXenv " prefix before cString.
                                Dim cString As String = generateCurveString(selWallIndex, -1, ws, True)
                                Dim curveCurveColor As Color = generateCurveColor()
                                Dim curveSymbol As ZedGraph.SymbolType = generateCurveSymbol()
                                gr.fillEnvelope.Enabled = True
                                Dim envColor As Color = Color.FromArgb(100, curveCurveColor.R, curveCurveColor.G, curveCurveColor.B)
                                ' maxIndex is taken from EL only, so DXenvN and DXenvP need at
                                ' least as many entries as EL.
                                Dim maxIndex As Integer = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL.GetUpperBound(0)
                                Dim NegEnvPos As Integer

                                ' With maxIndex = 2, the six slots hold DXenvN(2), DXenvN(1),
                                ' DXenvN(0), DXenvP(0), DXenvP(1), DXenvP(2).
                                Dim valuSx(maxIndex * 2 + 1) As Double
                                Dim Y(maxIndex * 2 + 1) As Double


                                ' NegEnvPos is assigned on each pass; the slots below are indexed
                                ' from maxIndex and i.
                                For i As Integer = 0 To maxIndex
                                    NegEnvPos = i * 2
                                    ' Displacement is plotted as stored, with no sign change or
                                    ' division. The layout matches the moment case: N reversed
                                    ' first, P after.
                                    valuSx(maxIndex - i) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.DXenvN(i)
                                    ' The elevation still comes from Wres.RES.EL, while DXenvN and
                                    ' DXenvP are read from Wres itself.
                                    Y(maxIndex - i) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)
                                    valuSx(maxIndex + i + 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.DXenvP(i)
                                    Y(maxIndex + i + 1) = Project3D.DesignSections(selWallIndex).Staging(ws).Wres.RES.EL(i)
                                    ' Because type is fixed for the whole call, every point that
                                    ' reaches the shared trackers is of one kind and one unit.
                                    If valuSx(maxIndex - i) < xMinValue Then
                                        xMinValue = valuSx(maxIndex - i)
                                        yMinValue = Y(maxIndex - i)
                                    End If
                                    If valuSx(maxIndex - i) > xMaxValue Then
                                        xMaxValue = valuSx(maxIndex - i)
                                        yMaxValue = Y(maxIndex - i)
                                    End If
                                    If valuSx(maxIndex + i + 1) < xMinValue Then
                                        xMinValue = valuSx(maxIndex + i + 1)
                                        yMinValue = Y(maxIndex + i + 1)
                                    End If
                                    If valuSx(maxIndex + i + 1) > xMaxValue Then
                                        xMaxValue = valuSx(maxIndex + i + 1)
                                        yMaxValue = Y(maxIndex + i + 1)
                                    End If
                                    ' Displacement strokes join DXenvN(i) and DXenvP(i) at EL(i).
                                    If graph.fillEnvelope.Checked Then

                                        If i Mod 5 = 0 Then
                                            Dim X1 As Double() = New Double(1) {}
                                            Dim Y1 As Double() = New Double(1) {}
                                            X1(0) = valuSx(maxIndex - i)
                                            Y1(0) = Y(maxIndex - i)
                                            X1(1) = valuSx(maxIndex + i + 1)
                                            Y1(1) = Y(maxIndex + i + 1)
                                            Dim crv As New correlationControl.GraphCurve("", envColor, X1, Y1)
                                            crv.Width = CSng(curveWidth)
                                            gr.addCurve(crv, False)
                                        End If
                                    End If
                                    ' The marker rule is unchanged here: stations 0, 20, 40 and so
                                    ' on, one marker on each side.
                                    If gr.chkShowMarkers.Checked = True Then
                                        If i Mod 20 = 0 Then
                                            Dim X(0) As Double
                                            Dim Y1(0) As Double
                                            ' The first marker is the N value of the station.
                                            X(0) = valuSx(maxIndex - i)
                                            Y1(0) = Y(maxIndex - i)

                                            Dim cur As New correlationControl.GraphCurve("DXenv " + cString, curveCurveColor, X, Y1)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5

                                            ' The second marker is the P value of the same
                                            ' station.
                                            X(0) = valuSx(maxIndex + i + 1)
                                            Y1(0) = Y(maxIndex + i + 1)

                                            cur = New correlationControl.GraphCurve("DXenv " + cString, curveCurveColor, X, Y1)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            If ShowLabel = False Then
                                                cur.myCurve.Label.IsVisible = True
                                                ShowLabel = True
                                            End If
                                        End If
                                    End If
                                Next

                                ' The graph title reuses lstr(2320), the same string that selects
                                ' this case.
                                gr.GraphTitle = lstr(2320)
                                ' UnitD alone labels the x axis, with no per-length part.
                                gr.XAxisTitle = lstr(2050) + " (" + Project3D.GeneralInfo.UnitD + ")"
                                gr.YAxisTitle = lstr(2033) + " (" + Project3D.GeneralInfo.UnitL + ")"
                                ' crvDXT spans all 2*(maxIndex+1) slots, like the moment band.
                                Dim crvDXT As New correlationControl.GraphCurve("DXenv " + cString, curveCurveColor, valuSx, Y)
                                crvDXT.Width = CSng(curveWidth * widthFactor)
                                ' The displacement main line is added last for this wall.
                                gr.addCurve(crvDXT)
                                If ShowLabel = True Then
                                    crvDXT.myCurve.Label.IsVisible = False
                                End If

                        End Select
                    End If

                Next

                ' This is a second pass over the same selEl list, for wall elements, run after the
                ' wall pass of the same section.
                For Each ws As Integer In selEl
                    ' WallElementsExists gates each element index and, with And, is called even
                    ' for other diagrams. This loop handles only Menv and Venv, so a DXenv type
                    ' draws nothing for elements.
                    If diag = lstr(2350) And WallElementsExists(selWallIndex, ws) Then
                        'envelope
                        Dim thck As Double
                        ' thck comes from S of the wall section named by WallProperty(0) only; a
                        ' zero value yields infinity or NaN in the divisions below.
                        thck = Project3D.WallSections(Project3D.DesignSections(selWallIndex).WallElements(ws).WallProperty(0)).S

                        ' Each element case resets ShowLabel before its loop, for the same reason
                        ' as in the wall loop.
                        Dim ShowLabel As Boolean
                        Select Case type
                            ' Element moment uses the N-reversed, P-after layout, with values from
                            ' WallElements(ws).
                            Case lstr(2308)
                                'Menv
                                ShowLabel = False
                                ' The curve string uses the same arguments as the wall case, so a
                                ' wall and an element with the same index get the same legend
                                ' text.
                                Dim cString As String = generateCurveString(selWallIndex, -1, ws, True)
                                Dim curveCurveColor As Color = generateCurveColor()
                                Dim curveSymbol As ZedGraph.SymbolType = generateCurveSymbol()
                                ' Any element case that draws enables gr's fill box, just like the
                                ' wall cases.
                                gr.fillEnvelope.Enabled = True
                                Dim envColor As Color = Color.FromArgb(100, curveCurveColor.R, curveCurveColor.G, curveCurveColor.B)
                                ' Same layout as the wall moment case, but built from the
                                ' element's own EL and envelope arrays and divided by thck instead
                                ' of MyWall(ws).S.
                                Dim maxIndex As Integer = Project3D.DesignSections(selWallIndex).WallElements(ws).EL.GetUpperBound(0)
                                Dim NegEnvPos As Integer

                                ' The element band arrays are sized from the element's own EL,
                                ' independent of any wall in the same section.
                                Dim ValueXMenvNeg(maxIndex * 2 + 1) As Double
                                Dim ValueYMenv(maxIndex * 2 + 1) As Double
                                ' i walks the element's EL stations, filling mirror slots as in
                                ' the wall moment loop.
                                For i As Integer = 0 To maxIndex
                                    NegEnvPos = i * 2
                                    ' With thck = 0.5, a MenvN(i) of 10 plots at -20. Like the
                                    ' wall case, the sign is reversed.
                                    ValueXMenvNeg(maxIndex - i) = -Project3D.DesignSections(selWallIndex).WallElements(ws).MenvN(i) / thck
                                    ValueYMenv(maxIndex - i) = Project3D.DesignSections(selWallIndex).WallElements(ws).EL(i)
                                    ' The P side takes the mirror slot, maxIndex + i + 1, at the
                                    ' same elevation.
                                    ValueXMenvNeg(maxIndex + i + 1) = -Project3D.DesignSections(selWallIndex).WallElements(ws).MenvP(i) / thck
                                    ValueYMenv(maxIndex + i + 1) = Project3D.DesignSections(selWallIndex).WallElements(ws).EL(i)
                                    ' Element points update the same trackers as walls, so the
                                    ' labels mark extremes over everything drawn in this call.
                                    If ValueXMenvNeg(maxIndex - i) < xMinValue Then
                                        xMinValue = ValueXMenvNeg(maxIndex - i)
                                        yMinValue = ValueYMenv(maxIndex - i)
                                    End If
                                    If ValueXMenvNeg(maxIndex - i) > xMaxValue Then
                                        xMaxValue = ValueXMenvNeg(maxIndex - i)
                                        yMaxValue = ValueYMenv(maxIndex - i)
                                    End If
                                    If ValueXMenvNeg(maxIndex + i + 1) < xMinValue Then
                                        xMinValue = ValueXMenvNeg(maxIndex + i + 1)
                                        yMinValue = ValueYMenv(maxIndex + i + 1)
                                    End If
                                    If ValueXMenvNeg(maxIndex + i + 1) > xMaxValue Then
                                        xMaxValue = ValueXMenvNeg(maxIndex + i + 1)
                                        yMaxValue = ValueYMenv(maxIndex + i + 1)
                                    End If
                                    ' The hatch test again reads graph's box rather than gr's.
                                    If graph.fillEnvelope.Checked Then

                                        ' An element with maxIndex = 3 gets one stroke, at station
                                        ' 0, since no other station up to 3 is a multiple of 5.
                                        If i Mod 5 = 0 Then
                                            Dim X1 As Double() = New Double(1) {}
                                            Dim Y1 As Double() = New Double(1) {}
                                            X1(0) = ValueXMenvNeg(maxIndex - i)
                                            Y1(0) = ValueYMenv(maxIndex - i)
                                            X1(1) = ValueXMenvNeg(maxIndex + i + 1)
                                            Y1(1) = ValueYMenv(maxIndex + i + 1)
                                            Dim crv As New correlationControl.GraphCurve("", envColor, X1, Y1)
                                            crv.Width = CSng(curveWidth)
                                            gr.addCurve(crv, False)
                                        End If
                                    End If
                                    ' Element markers read gr's box, as in the wall loop.
                                    If gr.chkShowMarkers.Checked = True Then
                                        If i Mod 20 = 0 Then
                                            Dim X(0) As Double
                                            Dim Y(0) As Double

                                            ' The first marker is the N-side slot of station i.
                                            X(0) = ValueXMenvNeg(maxIndex - i)
                                            Y(0) = ValueYMenv(maxIndex - i)

                                            Dim cur As New correlationControl.GraphCurve("Menv " + cString, curveCurveColor, X, Y)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5

                                            X(0) = ValueXMenvNeg(maxIndex + i + 1)
                                            Y(0) = ValueYMenv(maxIndex + i + 1)

                                            cur = New correlationControl.GraphCurve("Menv " + cString, curveCurveColor, X, Y)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            If ShowLabel = False Then
                                                cur.myCurve.Label.IsVisible = True
                                                ShowLabel = True
                                            End If
                                        End If
                                    End If
                                Next

                                ' The titles match the wall moment case, so the axis unit is the
                                ' same whether the values came from walls or elements.
                                gr.GraphTitle = lstr(2003)
                                gr.XAxisTitle = lstr(2049) + " (" + Project3D.GeneralInfo.UnitM + "/" + Project3D.GeneralInfo.UnitL + ")"
                                gr.YAxisTitle = lstr(2033) + " (" + Project3D.GeneralInfo.UnitL + ")"
                                ' The element main line spans all 2*(maxIndex+1) slots.
                                Dim crvMenvN As New correlationControl.GraphCurve("Menv " + cString, curveCurveColor, ValueXMenvNeg, ValueYMenv)
                                crvMenvN.Width = CSng(curveWidth * widthFactor)
                                gr.addCurve(crvMenvN)
                                If ShowLabel = True Then
                                    crvMenvN.myCurve.Label.IsVisible = False
                                End If
                            ' Element shear uses four points per station, like the wall shear
                            ' case.
                            Case lstr(2309)
                                'Venv
                                ShowLabel = False
                                Dim cString As String = generateCurveString(selWallIndex, -1, ws, True)
                                Dim curveCurveColor As Color = generateCurveColor()
                                Dim curveSymbol As ZedGraph.SymbolType = generateCurveSymbol()
                                gr.fillEnvelope.Enabled = True
                                Dim envColor As Color = Color.FromArgb(100, curveCurveColor.R, curveCurveColor.G, curveCurveColor.B)
                                ' The element's VIenvP, VJenvP, VIenvN and VJenvN each need at
                                ' least maxIndex+1 entries.
                                Dim maxIndex As Integer = Project3D.DesignSections(selWallIndex).WallElements(ws).EL.GetUpperBound(0)
                                Dim NegEnvPos As Integer

                                ' Same four-points-per-station layout as the wall shear case,
                                ' divided by thck.
                                Dim valuSx(maxIndex * 4 + 3) As Double
                                Dim Y(maxIndex * 4 + 3) As Double
                                ' With maxIndex = 0, tmpNegVIstart is 1 and slots 0..3 hold
                                ' VJenvP(0), VIenvP(0), VIenvN(0), VJenvN(0).
                                Dim tmpNegVIstart As Integer = maxIndex * 2 + 1
                                For i As Integer = 0 To maxIndex
                                    NegEnvPos = i * 2
                                    ' With thck = 0.25 and VIenvP(i) = 3, the point plots at 12.
                                    ' Shear keeps its stored sign.
                                    valuSx(tmpNegVIstart - NegEnvPos) = Project3D.DesignSections(selWallIndex).WallElements(ws).VIenvP(i) / thck
                                    valuSx(tmpNegVIstart - NegEnvPos - 1) = Project3D.DesignSections(selWallIndex).WallElements(ws).VJenvP(i) / thck
                                    Y(tmpNegVIstart - NegEnvPos) = Project3D.DesignSections(selWallIndex).WallElements(ws).EL(i)
                                    Y(tmpNegVIstart - NegEnvPos - 1) = Project3D.DesignSections(selWallIndex).WallElements(ws).EL(i)

                                    valuSx(tmpNegVIstart + NegEnvPos + 1) = Project3D.DesignSections(selWallIndex).WallElements(ws).VIenvN(i) / thck
                                    valuSx(tmpNegVIstart + NegEnvPos + 2) = Project3D.DesignSections(selWallIndex).WallElements(ws).VJenvN(i) / thck
                                    Y(tmpNegVIstart + NegEnvPos + 1) = Project3D.DesignSections(selWallIndex).WallElements(ws).EL(i)
                                    Y(tmpNegVIstart + NegEnvPos + 2) = Project3D.DesignSections(selWallIndex).WallElements(ws).EL(i)


                                    ' Element shear points enter the shared trackers in the same
                                    ' P-I, P-J, N-I, N-J order as wall shear.
                                    If valuSx(tmpNegVIstart - NegEnvPos) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart - NegEnvPos)
                                        yMinValue = Y(tmpNegVIstart - NegEnvPos)
                                    End If
                                    If valuSx(tmpNegVIstart - NegEnvPos - 1) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart - NegEnvPos - 1)
                                        yMinValue = Y(tmpNegVIstart - NegEnvPos - 1)
                                    End If

                                    If valuSx(tmpNegVIstart - NegEnvPos) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart - NegEnvPos)
                                        yMaxValue = Y(tmpNegVIstart - NegEnvPos)
                                    End If
                                    If valuSx(tmpNegVIstart - NegEnvPos - 1) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart - NegEnvPos - 1)
                                        yMaxValue = Y(tmpNegVIstart - NegEnvPos - 1)
                                    End If

                                    If valuSx(tmpNegVIstart + NegEnvPos + 1) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                        yMinValue = Y(tmpNegVIstart + NegEnvPos + 1)
                                    End If
                                    If valuSx(tmpNegVIstart + NegEnvPos + 2) < xMinValue Then
                                        xMinValue = valuSx(tmpNegVIstart + NegEnvPos + 2)
                                        yMinValue = Y(tmpNegVIstart + NegEnvPos + 2)
                                    End If

                                    If valuSx(tmpNegVIstart + NegEnvPos + 1) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                        yMaxValue = Y(tmpNegVIstart + NegEnvPos + 1)
                                    End If
                                    If valuSx(tmpNegVIstart + NegEnvPos + 2) > xMaxValue Then
                                        xMaxValue = valuSx(tmpNegVIstart + NegEnvPos + 2)
                                        yMaxValue = Y(tmpNegVIstart + NegEnvPos + 2)
                                    End If


                                    ' As in the wall case, the box tested is graph's, while gr's
                                    ' box is the one enabled above.
                                    If graph.fillEnvelope.Checked Then


                                        ' Strokes come at stations 0, 5, 10 and so on of the
                                        ' element's EL.
                                        If i Mod 5 = 0 Then

                                            Dim X1 As Double() = New Double(1) {}
                                            Dim Y1 As Double() = New Double(1) {}
                                            ' Strokes join VIenvP(i)/thck on the left with
                                            ' VIenvN(i)/thck on the right.
                                            X1(0) = valuSx(tmpNegVIstart - NegEnvPos)
                                            Y1(0) = Y(tmpNegVIstart - NegEnvPos)
                                            X1(1) = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                            Y1(1) = Y(tmpNegVIstart + NegEnvPos + 1)
                                            Dim crv As New correlationControl.GraphCurve("", envColor, X1, Y1)
                                            crv.Width = CSng(curveWidth)
                                            gr.addCurve(crv, False)
                                        End If
                                    End If

                                    ' Markers use the I-end slots of both sides, as in the wall
                                    ' shear case.
                                    If gr.chkShowMarkers.Checked = True Then
                                        If i Mod 20 = 0 Then
                                            Dim X(0) As Double
                                            Dim Y1(0) As Double
                                            ' The first marker is the P-side I-end slot.
                                            X(0) = valuSx(tmpNegVIstart - NegEnvPos)
                                            Y1(0) = Y(tmpNegVIstart - NegEnvPos)
                                            Dim cur As New correlationControl.GraphCurve("Venv " + cString, curveCurveColor, X, Y1)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            X(0) = valuSx(tmpNegVIstart + NegEnvPos + 1)
                                            Y1(0) = Y(tmpNegVIstart + NegEnvPos + 1)
                                            cur = New correlationControl.GraphCurve("Venv " + cString, curveCurveColor, X, Y1)
                                            cur.Width = 1
                                            cur.ShowMarker = True
                                            cur.Symbol = curveSymbol
                                            gr.addCurve(cur, False)
                                            cur.myCurve.Symbol.Size = 5
                                            If ShowLabel = False Then
                                                cur.myCurve.Label.IsVisible = True
                                                ShowLabel = True
                                            End If
                                        End If
                                    End If
                                Next

                                ' Element shear titles match the wall shear titles.
                                gr.GraphTitle = lstr(2004)
                                gr.XAxisTitle = lstr(2001) + " (" + Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL + ")"
                                gr.YAxisTitle = lstr(2033) + " (" + Project3D.GeneralInfo.UnitL + ")"
                                ' The element shear band is added after its strokes and markers.
                                Dim crvMenvN As New correlationControl.GraphCurve("Venv " + cString, curveCurveColor, valuSx, Y)
                                crvMenvN.Width = CSng(curveWidth * widthFactor)
                                gr.addCurve(crvMenvN)
                                If ShowLabel = True Then
                                    crvMenvN.myCurve.Label.IsVisible = False
                                End If
                        End Select
                    End If

                Next
            Next
            ' Both labels need at least one point to have replaced the sentinels, so with nothing
            ' drawable no label appears. Each label's top-left corner sits on its point.
            ' Math.Round rounds half to even by default, and CStr formats with the current
            ' culture; the semicolon keeps the pair apart when the culture uses a decimal comma.
            If (yMinValue < 9.9E+10 And yMaxValue > -9.9E+10) Then
                ' A point at x = -3.14159 and y = 7.5 gets the text (-3.14; 7.5) under a culture
                ' that uses a decimal point. The text is anchored at the point in axis
                ' coordinates.
                Dim t As New ZedGraph.TextObj("(" + CStr(Math.Round(xMinValue, 2)) + "; " + CStr(Math.Round(yMinValue, 2)) + ")", xMinValue, yMinValue, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Top)
                t.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                ' Border and fill are turned off, so only the glyphs are drawn, with no box around
                ' them.
                t.FontSpec.Border.IsVisible = False
                t.FontSpec.Fill.IsVisible = False
                t.FontSpec.Size = 8
                ' Labels are appended to the pane's object list, and nothing here removes labels
                ' from earlier calls, so repeated calls on the same pane keep adding them.
                gr.GraphControl.GraphPane.GraphObjList.Add(t)
                ' t is reused for the maximum label after the minimum label has been added to the
                ' list.
                t = New ZedGraph.TextObj("(" + CStr(Math.Round(xMaxValue, 2)) + "; " + CStr(Math.Round(yMaxValue, 2)) + ")", xMaxValue, yMaxValue, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Top)
                t.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                t.FontSpec.Border.IsVisible = False
                t.FontSpec.Fill.IsVisible = False
                t.FontSpec.Size = 8
                gr.GraphControl.GraphPane.GraphObjList.Add(t)
            End If
            ' This pair uses AlignV.Bottom, so the bottom-left corner of each label sits on its
            ' point, above it instead of below.
            If (yMinMaxValue < 9.9E+10 And yMaxMaxValue > -9.9E+10) Then
                ' The text format matches the first block: rounded to two decimals and separated
                ' by a semicolon.
                Dim t As New ZedGraph.TextObj("(" + CStr(Math.Round(xMinMaxValue, 2)) + "; " + CStr(Math.Round(yMinMaxValue, 2)) + ")", xMinMaxValue, yMinMaxValue, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Bottom)
                t.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                t.FontSpec.Border.IsVisible = False
                t.FontSpec.Fill.IsVisible = False
                t.FontSpec.Size = 8
                gr.GraphControl.GraphPane.GraphObjList.Add(t)
                t = New ZedGraph.TextObj("(" + CStr(Math.Round(xMaxMaxValue, 2)) + "; " + CStr(Math.Round(yMaxMaxValue, 2)) + ")", xMaxMaxValue, yMaxMaxValue, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Bottom)
                t.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                t.FontSpec.Border.IsVisible = False
                t.FontSpec.Fill.IsVisible = False
                t.FontSpec.Size = 8
                gr.GraphControl.GraphPane.GraphObjList.Add(t)
            End If
            ' This pass runs after both label blocks, so the new labels take the check box state
            ' at once.
            Try
                ' Visibility follows checkBox1 for every TextObj in the pane, including labels
                ' left from earlier calls. Errors here are ignored, so the curves already added
                ' stay.
                For Each go As ZedGraph.GraphObj In gr.GraphControl.GraphPane.GraphObjList
                    ' Only TextObj entries are touched, so other GraphObj kinds in the list keep
                    ' their own visibility.
                    If TypeOf go Is ZedGraph.TextObj Then
                        ' The value is read from gr.checkBox1 once per object, at the time of this
                        ' call.
                        go.IsVisible = gr.checkBox1.Checked
                    End If
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub
End Class

End Namespace
