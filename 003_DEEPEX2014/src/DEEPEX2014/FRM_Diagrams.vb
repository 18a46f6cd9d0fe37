' Turns results held in Project3D into ZedGraph curves on a CorrelationValuePicker. addGraphs
' first resolves design sections, stages and elements into index collections. It then runs four
' loops in a fixed order for each design section: section-wide safety factors and Clough curves,
' per-stage settlements, per-element envelopes and support histories, and per-stage-and-element
' wall profiles. The localized type string picks at most one case in each loop, and each case that
' draws also updates two running pairs of extreme points, which become coordinate labels after the
' loops. Some profile cases call addGraphs again on the form's own chart to lay an envelope behind
' the stage curves.
Imports phmGEO
Imports GMap.NET
Imports PointGeometry3d
Imports GMap.NET.WindowsForms

Namespace DEEPEX2014
Partial Public Class FRM_Diagrams
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the diagram named by type into gr for every design section in coll1, stage in coll2
    ''' and element in coll3, each built just below. An index of -1 means "use the current
    ''' selection" for that level. diag chooses the marker behaviour and the wall or wall-element
    ''' branch. widthFactor multiplies the width of the main profile curves only, not of markers,
    ''' fill segments or stage-history curves.
    ''' </summary>
    Public Sub addGraphs(ByRef gr As correlationControl.CorrelationValuePicker, diag As String, type As String, widthFactor As Double, dsIndex As Integer, stIndex As Integer, elIndex As Integer)

        ' Any exception inside ends the whole drawing without a message. Curves already added to
        ' gr stay on the chart, and the min/max labels at the end are not added. Examples are a
        ' Nothing array reaching GetUpperBound, or an index outside Staging, Supports or
        ' WallElements.
        Try
            '-----------------------------------------------------------
            ' I.INIZIALIZZAZIONE DEL GRAFICO
            ' -----------------------------------------------------------

            Dim minX As Double = 99999999999.0
            ' minX/minY and maxX/maxY are two labelled points, not the edges of a bounding box.
            ' Each pair is always written together, taken from the same sample. The sentinels
            ' ±99999999999 make the first real sample replace them. Which coordinate decides the
            ' extreme depends on the case: the plotted value for the safety factors and supports,
            ' X for the wall profiles.
            Dim maxX As Double = -99999999999.0
            ' type stays fixed for the whole call and has a case in only one loop, so every update
            ' to this pair in one call follows the same rule. Either all updates compare on the
            ' plotted value, or all compare on X. The two labels therefore always come from the
            ' same kind of search.
            Dim minY As Double = 99999999999.0
            ' With a single sample of 2.5 plotted at stage 0, both 2.5 < 99999999999 and 2.5 >
            ' -99999999999 hold, so the minimum and maximum labels land on the same point (0;
            ' 2.5). After that first sample no later sample can be both a new low and a new high,
            ' so each later sample moves at most one label.
            Dim maxY As Double = -99999999999.0

            ' The second pair of points gets its own labels, drawn above the point instead of
            ' below. It is fed by the Staging(1) safety factors, the StagesR settlements and the
            ' MmaxST curve. All other diagrams leave it at the sentinels, so no second labels
            ' appear for them.
            Dim minX2 As Double = 99999999999.0
            ' The X members of the second pair receive different things depending on the diagram:
            ' stage numbers for Staging(1) factors, SETTL_xy positions for StagesR settlements and
            ' row indices for MmaxST.
            Dim maxX2 As Double = -99999999999.0
            ' minY2 is always compared against the plotted vertical value, whichever feeds it: the
            ' Staging(1) safety factor, the negated StagesR settlement or the scaled MmaxST
            ' moment.
            Dim minY2 As Double = 99999999999.0
            ' A maxY2 still at -99999999999 is what makes the final test skip the second labels
            ' for the many diagrams that never write this pair.
            Dim maxY2 As Double = -99999999999.0

            'Envelope already added to the graph
            Dim Esteso As Boolean = False

            ' -----------------------------------------------------------
            ' II.UNIFORMIZZAZIONE DEI VALORI IN INGRESSO AI SUCCESSIVI CICLI
            ' -----------------------------------------------------------
            'I due cicli successivi scorrono sulle coll_ps dei pk delle design sections (coll1) e degli stages (coll2) 
            'Si devano allora inizializzare queste due collection in caso non fossero attive (caso di una selected_PK e di un dsIndex = -1 e un stIndex = -1)

            Dim coll1 As Collection = Nothing
            ' Each collection is iterated with For Each As Integer, so the selection helpers must
            ' return collections of Integer indices. Any other item type throws on conversion,
            ' which the outer Catch absorbs.
            Dim coll2 As Collection = Nothing
            ' coll3 is filled even when the chosen diagram draws only in the first or second loop.
            ' With elIndex = -1 that still calls selectedElements(), so the element selection is
            ' read on every call whatever type asks for.
            Dim coll3 As Collection = Nothing

            'Collections inizialization

            If (dsIndex = -1) Then
                'Selected design sections
                coll1 = Me.selectedDesignSections()
            Else
                'Current design sections
                coll1 = New Collection
                ' A given index is wrapped in a one-item collection, so the loops below treat a
                ' single index and a selection the same way. The index is not range-checked here.
                ' The stage and element loops check it later, but the design-section loop does
                ' not.
                coll1.Add(dsIndex)
            End If

            ' Example: dsIndex = 0 and stIndex = 3 give coll1 = {0} and coll2 = {3}, so exactly
            ' one section and one stage are visited. stIndex = -1 instead lets the stage selection
            ' decide how many stages each section draws.
            If (stIndex = -1) Then
                'selected stages
                coll2 = Me.selectedStages()
            Else
                'current stage
                coll2 = New Collection
                ' Stage indices are checked later against 0..GetNumberOfStages of each design
                ' section. An out-of-range value is skipped there rather than raising an error.
                coll2.Add(stIndex)
            End If

            ' coll3 feeds both the per-element loop and the inner loop of the stage-by-element
            ' pass, so an explicit elIndex restricts both. The two Clough cases ignore coll3 and
            ' read selectedElements() on their own.
            If (elIndex = -1) Then
                'selected elements 
                coll3 = Me.selectedElements()
            Else
                'current element
                coll3 = New Collection
                ' Element indices are checked later against the wall count or supportExists,
                ' depending on diag.
                coll3.Add(elIndex)
            End If

            ' -----------------------------------------------------------
            ' SUPPORTO
            ' -----------------------------------------------------------
            graph.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Linear
            ' The line above resets the X axis to linear because the Clough diagrams switch it to
            ' logarithmic. Without the reset, every later diagram on the same control would keep
            ' the log scale. The two envelope options are switched off here, and only the envelope
            ' and capacity cases turn them back on.
            gr.showEnvelope.Enabled = False
            ' Only Enabled is changed here, not Checked, so a tick the user set earlier survives
            ' while the box is greyed out. The fill cases test graph.fillEnvelope.Checked
            ' directly, so that stored tick decides whether fill segments appear once a case
            ' enables the box again.
            gr.fillEnvelope.Enabled = False

            ' -----------------------------------------------------------
            ' INITIALIZATION OF THE GRAPH
            ' -----------------------------------------------------------

            Select Case diag

                ' Only Reports.lstr(2300) and Reports.lstr(2350) leave the marker check box up to
                ' the user. Every other diag falls into Case Else, which forces markers on and
                ' locks the box.
                Case Reports.lstr(2300) 'Envelope
                    ' For this diag the box keeps the user's last Checked state. Envelope markers
                    ' then follow that choice, and profile markers also appear when ShowMyMarks is
                    ' set.
                    gr.chkShowMarkers.Enabled = True

                Case Reports.lstr(2350) 'Anchors Stresses
                    ' Reports.lstr(2350) is also the diag that sends the stage-by-element pass to
                    ' the wall-element branch, so wall-element diagrams leave marker display to
                    ' the user.
                    gr.chkShowMarkers.Enabled = True

                ' Reports.lstr(2303), the diag that switches the element filter to supportExists,
                ' ends up here, as does any other diag not matched above.
                Case Else ' Sprockets Stresses 
                    ' Checked is set before Enabled = False so the markers stay on even though the
                    ' user can no longer untick them.
                    gr.chkShowMarkers.Checked = True
                    ' With the box locked at Checked, every later gr.chkShowMarkers.Checked test
                    ' in this call is True. Envelope and profile cases therefore add a marker
                    ' curve on rows 0, 20, 40 and so on.
                    gr.chkShowMarkers.Enabled = False

            End Select


            ' -----------------------------------------------------------
            ' 1.GRAFICI RELATIVI ALLE DS
            ' -----------------------------------------------------------

            For Each item As Integer In coll1

                ' type is compared with localized strings from Reports.lstr, so it must be the
                ' text for the current language; any other value draws nothing. The same type is
                ' tested again in the stage loop, the element loop and the stage-by-element loop
                ' below. Each value has a case in only one of the four places, so the other loops
                ' run through without drawing.
                Select Case type

                    '1.FS-HYD
                    Case Reports.lstr(2323)
                        '###############
                        '##    FS     ##
                        '###############
                        Dim numberOfStages As Integer = 0


                        ' The arrays stay Nothing until a stage passes the test. If none passes,
                        ' no curve is added for that side.
                        Dim xc() As Double = Nothing
                        ' xc collects the factors and yc the stage numbers for Staging(0).
                        ' Starting at Nothing lets the test before drawing tell an empty series
                        ' from a filled one.
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        ' A second pair of arrays keeps the Staging(1) series apart. It becomes
                        ' its own curve instead of continuing the left line from the last stage
                        ' back to stage 0.
                        Dim yc2() As Double = Nothing

                        ' item is a design-section index taken from coll1. All seven safety-factor
                        ' cases below share one pattern. Stage k goes on X, its factor on Y, and
                        ' each passing stage updates the first pair of points for Staging(0) and
                        ' the second pair for Staging(1).
                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' The loop bound is inclusive, so a design section with
                                ' GetNumberOfStages() = 4 is scanned over stages 0..4. Only stages
                                ' whose hydraulic factor was calculated are added.
                                If .Staging(0).S(k).FShydIsCalculated Then
                                    ' n is the current length, so each passing stage is appended
                                    ' at the next free slot. Example: if only stages 0, 2 and 3
                                    ' pass, yc ends as {0, 2, 3} and xc holds their three factors.
                                    ' Stage 1 is left out rather than plotted as zero, and the
                                    ' line joins stage 0 straight to stage 2.
                                    Dim n As Integer = If(yc Is Nothing, 0, yc.Length)
                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(n)
                                    ' ReDim Preserve grows the arrays by one entry and keeps
                                    ' earlier entries. After the loop, the arrays hold only the
                                    ' stages that passed.
                                    ReDim Preserve yc(n)

                                    '2.Filling the vectors
                                    xc(n) = .Staging(0).S(k).FShyd
                                    ' Storing k as a Double lets yc serve directly as the curve's
                                    ' X values without a later conversion.
                                    yc(n) = k

                                    '3.Updating the global box
                                    If (xc(n) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        ' The comparison is on the factor (xc) but the stored
                                        ' point is (stage, factor). That matches the curve, which
                                        ' is built with yc as X and xc as Y. So the label lands on
                                        ' the plotted marker.
                                        minX = yc(n)
                                        ' Strict < keeps the first stage that reaches a tied
                                        ' minimum, so a later stage with the same factor does not
                                        ' move the label.
                                        minY = xc(n)
                                    End If
                                    ' A separate If rather than ElseIf lets the first sample set
                                    ' both extremes. Example: factors 1.4, 1.2 and 1.8 on stages
                                    ' 0, 1 and 2 leave the labels at (1; 1.2) and (2; 1.8).
                                    If (xc(n) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(n)
                                        maxY = xc(n)
                                    End If
                                End If
                            Next

                            ' curv is reused for the Staging(1) curve below. Each gr.addCurve here
                            ' receives a freshly created GraphCurve, so the reuse only saves a
                            ' declaration.
                            Dim curv As correlationControl.GraphCurve = Nothing


                            ' A section with no calculated hydraulic factor on Staging(0) adds no
                            ' curve here. The titles below are still set, so the chart can show
                            ' titles with nothing plotted for that section.
                            If Not yc Is Nothing Then
                                ' The curve takes yc (stage numbers) as X and xc (factors) as Y.
                                ' The names are the other way round from the axes.
                                curv = New correlationControl.GraphCurve("FS-HYD " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                ' Safety-factor curves take curveWidth alone. widthFactor is
                                ' applied only to the main profile and envelope curves further
                                ' down.
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                ' Markers are forced on for these curves whatever chkShowMarkers
                                ' holds, so the check box has no effect on safety-factor diagrams.
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                ' Entered only when UseRightWall is set and GetNumberOfWalls + 1 >
                                ' 1, that is when GetNumberOfWalls returns at least 1. It reads
                                ' Staging(1) and updates the second pair of points. Its labels are
                                ' therefore drawn separately from those of Staging(0).
                                For k As Integer = 0 To numberOfStages
                                    ' Staging(1).S(k) is read for every k from 0 to
                                    ' numberOfStages, a bound taken from the section as a whole.
                                    ' The right-wall staging must therefore hold as many stage
                                    ' entries as the left one.
                                    If .Staging(1).S(k).FShydIsCalculated Then
                                        ' n comes from yc2, not yc, so the right series is packed
                                        ' on its own. The two sides can end with different lengths
                                        ' when different stages were calculated.
                                        Dim n As Integer = If(yc2 Is Nothing, 0, yc2.Length)
                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(n)
                                        ReDim Preserve yc2(n)

                                        '2.Filling the vectors
                                        xc2(n) = .Staging(1).S(k).FShyd
                                        yc2(n) = k

                                        '3.Updating the global box
                                        If (xc2(n) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            ' Second pair, so the minimum and maximum of
                                            ' Staging(1) get their own labels above the point.
                                            ' They are not merged with those of Staging(0).
                                            minX2 = yc2(n)
                                            minY2 = xc2(n)
                                        End If
                                        If (xc2(n) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(n)
                                            maxY2 = xc2(n)
                                        End If
                                    End If
                                Next

                                ' If UseRightWall holds but no Staging(1) stage passes, no right
                                ' curve is added. The second pair then stays at its sentinels and
                                ' no second labels appear.
                                If Not yc2 Is Nothing Then
                                    ' The legend text is the same as for the Staging(0) curve.
                                    ' Only the colour from generateCurveColor tells the two apart.
                                    curv = New correlationControl.GraphCurve("FS-HYD " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2018)
                            ' The titles are set again for each design section in coll1, with the
                            ' same values each time.
                            gr.XAxisTitle = Reports.lstr(2020)
                            ' Reports.lstr(2020) is the stage-axis title shared by every diagram
                            ' here that puts stage numbers on X, including the support histories.
                            ' The MmaxST profile reuses it too.
                            gr.YAxisTitle = Reports.lstr(2019)  '"FS"
                        End With

                        '2.FS-ToeMin
                    Case Reports.lstr(2324)
                        '###############
                        '##    FS     ##
                        '###############
                        Dim numberOfStages As Integer = 0


                        ' In this case xc and yc are indexed by k, not by a running count. That
                        ' works only because UseConventional does not change with k, so the
                        ' indices fill 0, 1, 2 and so on without gaps.
                        Dim xc() As Double = Nothing
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        Dim yc2() As Double = Nothing

                        ' Every value, title and label point for section item is read through this
                        ' one With target, for both the Staging(0) and the Staging(1) series.
                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' The test does not depend on k. Either every stage
                                ' 0..numberOfStages is added, or none is.
                                If .UseConventional Then


                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(k)
                                    ' When UseConventional is True, all stages are added, so both
                                    ' arrays end with numberOfStages + 1 entries.
                                    ReDim Preserve yc(k)

                                    '2.Filling the vectors
                                    xc(k) = .Staging(0).S(k).ToeFS
                                    ' With UseConventional True, ReDim Preserve xc(k) creates one
                                    ' slot at k = 0 and each later k adds one. With numberOfStages
                                    ' = 3 the arrays end with four entries, for stages 0 to 3.
                                    yc(k) = k

                                    '3.Updating the global box
                                    If (xc(k) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        ' Every stage is included here, so the labels mark the
                                        ' lowest and highest ToeFS over all stages
                                        ' 0..numberOfStages of this section.
                                        minX = yc(k)
                                        minY = xc(k)
                                    End If
                                    If (xc(k) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(k)
                                        maxY = xc(k)
                                    End If
                                End If
                            Next

                            Dim curv As correlationControl.GraphCurve = Nothing


                            ' With UseConventional False no iteration enters the If, yc stays
                            ' Nothing and no curve is drawn, though the titles are still set
                            ' below.
                            If Not yc Is Nothing Then
                                ' The legend is 'FS-ToeMin ' plus generateCurveString with only
                                ' the section index. The left and right curves therefore carry the
                                ' same text, and only their separate generateCurveColor calls can
                                ' set them apart.
                                curv = New correlationControl.GraphCurve("FS-ToeMin " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                ' The right loop checks the same k-independent flag. When both
                                ' loops run, the right arrays end with the same length as the left
                                ' ones.
                                For k As Integer = 0 To numberOfStages
                                    If .UseConventional Then

                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(k)
                                        ReDim Preserve yc2(k)

                                        '2.Filling the vectors
                                        xc2(k) = .Staging(1).S(k).ToeFS
                                        yc2(k) = k

                                        '3.Updating the global box
                                        If (xc2(k) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            ' Right-side extremes go to the second pair, which is
                                            ' drawn above its points and kept apart from the
                                            ' Staging(0) labels.
                                            minX2 = yc2(k)
                                            minY2 = xc2(k)
                                        End If
                                        If (xc2(k) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(k)
                                            maxY2 = xc2(k)
                                        End If
                                    End If
                                Next

                                ' Nothing here means UseConventional is False, the same flag that
                                ' left out the Staging(0) curve. So when the right wall is in use,
                                ' either both sides draw or neither does.
                                If Not yc2 Is Nothing Then
                                    curv = New correlationControl.GraphCurve("FS-ToeMin " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2021)
                            ' Each safety-factor case takes its title pair from consecutive
                            ' Reports.lstr indices, 2018/2019, 2021/2022 and so on up to
                            ' 2031/2032. Reports.lstr(2020) stays the shared stage-axis title.
                            gr.XAxisTitle = Reports.lstr(2020)
                            gr.YAxisTitle = Reports.lstr(2022)
                        End With

                        '3.FS-ToePas
                    Case Reports.lstr(2325)
                        '###############
                        '##    FS     ##
                        '###############
                        Dim numberOfStages As Integer = 0


                        ' This case grows the arrays with a running count, like the hydraulic one,
                        ' but also requires UseConventional, which does not vary with k. When
                        ' UseConventional is False no stage passes, even if Use_FS_PAS is set.
                        Dim xc() As Double = Nothing
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        Dim yc2() As Double = Nothing

                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' VB And does not short-circuit. .Staging(0).S(k).Use_FS_PAS is
                                ' read even when UseConventional is False, so S(k) must exist for
                                ' every stage in range.
                                If .UseConventional And .Staging(0).S(k).Use_FS_PAS Then
                                    ' Example: UseConventional True and Use_FS_PAS True only for
                                    ' stages 1 and 4 give yc = {1, 4}. The curve then links stage
                                    ' 1 straight to stage 4, with nothing plotted for stages 2 and
                                    ' 3.
                                    Dim n As Integer = If(yc Is Nothing, 0, yc.Length)
                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(n)
                                    ReDim Preserve yc(n)

                                    '2.Filling the vectors
                                    xc(n) = .Staging(0).S(k).ToeFSpas
                                    yc(n) = k

                                    '3.Updating the global box
                                    If (xc(n) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        ' The stored point is (stage, ToeFSpas), the same pairing
                                        ' used to build the curve, so the minimum label sits on
                                        ' the lowest plotted marker.
                                        minX = yc(n)
                                        minY = xc(n)
                                    End If
                                    If (xc(n) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(n)
                                        maxY = xc(n)
                                    End If
                                End If
                            Next

                            Dim curv As correlationControl.GraphCurve = Nothing


                            ' The left and right passive curves are tested separately, so either
                            ' side can appear without the other when only one side has flagged
                            ' stages.
                            If Not yc Is Nothing Then
                                curv = New correlationControl.GraphCurve("FS-ToePas " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                For k As Integer = 0 To numberOfStages
                                    ' Both operands are evaluated for each k, so Staging(1).S(k)
                                    ' must exist for every stage in range even when
                                    ' UseConventional is False.
                                    If .UseConventional And .Staging(1).S(k).Use_FS_PAS Then
                                        Dim n As Integer = If(yc2 Is Nothing, 0, yc2.Length)

                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(n)
                                        ReDim Preserve yc2(n)

                                        '2.Filling the vectors
                                        xc2(n) = .Staging(1).S(k).ToeFSpas
                                        yc2(n) = k

                                        '3.Updating the global box
                                        If (xc2(n) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            minX2 = yc2(n)
                                            minY2 = xc2(n)
                                        End If
                                        If (xc2(n) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(n)
                                            maxY2 = xc2(n)
                                        End If
                                    End If
                                Next

                                If Not yc2 Is Nothing Then
                                    curv = New correlationControl.GraphCurve("FS-ToePas " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2023)
                            ' This case owns the title pair Reports.lstr(2023)/2024. The shared
                            ' stage-axis title is set again for every section in coll1.
                            gr.XAxisTitle = Reports.lstr(2020)
                            gr.YAxisTitle = Reports.lstr(2024)
                        End With

                        '4.FS-ToeRot
                    Case Reports.lstr(2326)
                        '###############
                        '##    FS     ##
                        '###############
                        Dim numberOfStages As Integer = 0


                        ' This case uses the same running-count pattern as the passive factor,
                        ' with Use_FS_ROT as the per-stage flag and ToeFSrot as the value.
                        Dim xc() As Double = Nothing
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        Dim yc2() As Double = Nothing

                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' Same rule as the passive factor: both operands are always
                                ' evaluated, so Staging(0).S(k) is read for every k in range.
                                If .UseConventional And .Staging(0).S(k).Use_FS_ROT Then
                                    ' The first passing stage lands at index 0 whatever its k, so
                                    ' yc(i) holds the real stage number and is never taken to
                                    ' equal i. Example: stages 2 and 5 passing give yc = {2, 5}.
                                    Dim n As Integer = If(yc Is Nothing, 0, yc.Length)


                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(n)
                                    ReDim Preserve yc(n)

                                    '2.Filling the vectors
                                    xc(n) = .Staging(0).S(k).ToeFSrot
                                    yc(n) = k

                                    '3.Updating the global box
                                    If (xc(n) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        minX = yc(n)
                                        minY = xc(n)
                                    End If
                                    If (xc(n) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(n)
                                        maxY = xc(n)
                                    End If
                                End If

                            Next

                            Dim curv As correlationControl.GraphCurve = Nothing


                            ' With no right wall this is the only rotational curve, and the second
                            ' pair stays at its sentinels.
                            If Not yc Is Nothing Then
                                curv = New correlationControl.GraphCurve("FS-ToeRot " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                For k As Integer = 0 To numberOfStages
                                    ' Use_FS_ROT of Staging(1) is read for every stage here as
                                    ' well, whatever UseConventional holds.
                                    If .UseConventional And .Staging(1).S(k).Use_FS_ROT Then
                                        Dim n As Integer = If(yc2 Is Nothing, 0, yc2.Length)

                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(n)
                                        ReDim Preserve yc2(n)

                                        '2.Filling the vectors
                                        xc2(n) = .Staging(1).S(k).ToeFSrot
                                        yc2(n) = k

                                        '3.Updating the global box
                                        If (xc2(n) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            minX2 = yc2(n)
                                            minY2 = xc2(n)
                                        End If
                                        If (xc2(n) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(n)
                                            maxY2 = xc2(n)
                                        End If
                                    End If

                                Next

                                If Not yc2 Is Nothing Then
                                    curv = New correlationControl.GraphCurve("FS-ToeRot " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2025)
                            ' The trailing note records the text expected at Reports.lstr(2026).
                            ' The chart shows whatever that entry returns.
                            gr.XAxisTitle = Reports.lstr(2020)
                            gr.YAxisTitle = Reports.lstr(2026) '"FS-ROT"
                        End With

                        '5.FS-ToeEmbed
                    Case Reports.lstr(2327)
                        '###############
                        '##    FS     ##
                        '###############
                        Dim numberOfStages As Integer = 0


                        ' This case has the same structure as the rotational case, with
                        ' Use_FS_Embed as the flag and ToeFSembed as the value. Only the legend
                        ' prefix differs from the case label.
                        Dim xc() As Double = Nothing
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        Dim yc2() As Double = Nothing

                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' Both operands are evaluated for every stage, and a stage is
                                ' added only when both are True.
                                If .UseConventional And .Staging(0).S(k).Use_FS_Embed Then
                                    ' Example: numberOfStages = 3 with both flags True on stages 0
                                    ' and 3 only gives two entries, yc = {0, 3}, drawn as one
                                    ' straight segment between them.
                                    Dim n As Integer = If(yc Is Nothing, 0, yc.Length)


                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(n)
                                    ReDim Preserve yc(n)

                                    '2.Filling the vectors
                                    xc(n) = .Staging(0).S(k).ToeFSembed
                                    yc(n) = k

                                    '3.Updating the global box
                                    If (xc(n) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        minX = yc(n)
                                        minY = xc(n)
                                    End If
                                    If (xc(n) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(n)
                                        maxY = xc(n)
                                    End If
                                End If
                            Next

                            Dim curv As correlationControl.GraphCurve = Nothing


                            If Not yc Is Nothing Then
                                ' The legend prefix is "FS-ToeLength", unlike the case label
                                ' above. Anything that matches curves by their legend text has to
                                ' use this prefix.
                                curv = New correlationControl.GraphCurve("FS-ToeLength " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                For k As Integer = 0 To numberOfStages
                                    ' The right-side embed flag is read from Staging(1).S(k),
                                    ' independently of the left flag, so the left and right curves
                                    ' can cover different stages.
                                    If .UseConventional And .Staging(1).S(k).Use_FS_Embed Then
                                        Dim n As Integer = If(yc2 Is Nothing, 0, yc2.Length)

                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(n)
                                        ReDim Preserve yc2(n)

                                        '2.Filling the vectors
                                        xc2(n) = .Staging(1).S(k).ToeFSembed
                                        yc2(n) = k

                                        '3.Updating the global box
                                        If (xc2(n) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            minX2 = yc2(n)
                                            minY2 = xc2(n)
                                        End If
                                        If (xc2(n) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(n)
                                            maxY2 = xc2(n)
                                        End If
                                    End If
                                Next

                                ' The right curve also uses the 'FS-ToeLength ' prefix, so both
                                ' sides share one legend text.
                                If Not yc2 Is Nothing Then
                                    curv = New correlationControl.GraphCurve("FS-ToeLength " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2027)
                            ' This title pair is set once per section whichever of the two curves
                            ' was drawn, and even when neither was.
                            gr.XAxisTitle = Reports.lstr(2020)
                            gr.YAxisTitle = Reports.lstr(2028)
                        End With

                        '6.FS-Toe Mob
                    Case Reports.lstr(2328)
                        '###############
                        '##    FS     ##
                        '###############
                        Dim numberOfStages As Integer = 0


                        ' UseSprings plays the part here that UseConventional plays in the
                        ' minimum-toe case. The arrays are indexed by k and are either filled for
                        ' every stage or left Nothing.
                        Dim xc() As Double = Nothing
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        Dim yc2() As Double = Nothing

                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' Like UseConventional above, UseSprings does not depend on k, so
                                ' the mobilised factor is added for all stages or none.
                                If .UseSprings Then

                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(k)
                                    ' With UseSprings True and numberOfStages = 2, the arrays end
                                    ' as yc = {0, 1, 2} with xc holding ToeFS_Mob of stages 0 to
                                    ' 2.
                                    ReDim Preserve yc(k)

                                    '2.Filling the vectors
                                    xc(k) = .Staging(0).S(k).ToeFS_Mob
                                    yc(k) = k

                                    '3.Updating the global box
                                    If (xc(k) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        minX = yc(k)
                                        minY = xc(k)
                                    End If
                                    If (xc(k) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(k)
                                        maxY = xc(k)
                                    End If
                                End If
                            Next

                            Dim curv As correlationControl.GraphCurve = Nothing


                            ' UseSprings False leaves yc Nothing. The section then draws nothing
                            ' here, while the titles below are still set.
                            If Not yc Is Nothing Then
                                curv = New correlationControl.GraphCurve("FS-ToeMob " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                For k As Integer = 0 To numberOfStages
                                    ' The right loop tests the same UseSprings flag, so when the
                                    ' right wall is used both sides draw or neither does.
                                    If .UseSprings Then

                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(k)
                                        ReDim Preserve yc2(k)

                                        '2.Filling the vectors
                                        xc2(k) = .Staging(1).S(k).ToeFS_Mob
                                        yc2(k) = k

                                        '3.Updating the global box
                                        If (xc2(k) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            minX2 = yc2(k)
                                            minY2 = xc2(k)
                                        End If
                                        If (xc2(k) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(k)
                                            maxY2 = xc2(k)
                                        End If
                                    End If
                                Next

                                ' The right mobilised curve shares the 'FS-ToeMob ' legend text
                                ' with the left one.
                                If Not yc2 Is Nothing Then
                                    curv = New correlationControl.GraphCurve("FS-ToeMob " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2029)
                            ' These titles are set even when UseSprings is False and nothing was
                            ' plotted for the section.
                            gr.XAxisTitle = Reports.lstr(2020)
                            gr.YAxisTitle = Reports.lstr(2030)
                        End With

                        ' 7.FS_BASAL
                    Case Reports.lstr(2329)

                        ' Like the hydraulic case, this one keys on a per-stage calculated flag,
                        ' FS_BasalIsCalculated. It does not depend on UseConventional or
                        ' UseSprings.
                        Dim numberOfStages As Integer = 0


                        Dim xc() As Double = Nothing
                        Dim yc() As Double = Nothing

                        'Temporary variables
                        Dim xc2() As Double = Nothing
                        Dim yc2() As Double = Nothing

                        With Project3D.DesignSections(item)
                            'REDEFINING the number of stages
                            numberOfStages = .GetNumberOfStages()
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATOINS
                            ' -----------------------------------------------------------
                            '1. Left support
                            For k As Integer = 0 To numberOfStages
                                ' Only stages with a calculated basal factor are added. Skipped
                                ' stages are left out of the curve.
                                If .Staging(0).S(k).FS_BasalIsCalculated Then
                                    ' A running count again, so only stages with a calculated
                                    ' basal factor take slots, packed from index 0.
                                    Dim n As Integer = If(yc Is Nothing, 0, yc.Length)


                                    '1. DIMENSIONING the vectors
                                    ReDim Preserve xc(n)
                                    ReDim Preserve yc(n)

                                    '2.Filling the vectors
                                    xc(n) = .Staging(0).S(k).FS_BasalStability
                                    yc(n) = k

                                    '3.Updating the global box
                                    If (xc(n) < minY) Then 'AGGIORNARE LA BOX GLOBALE
                                        minX = yc(n)
                                        minY = xc(n)
                                    End If
                                    ' Example: basal factors 2.1 at stage 1 and 1.7 at stage 3
                                    ' leave the labels at (3; 1.7) for the minimum and (1; 2.1)
                                    ' for the maximum.
                                    If (xc(n) > maxY) Then 'AGGIORNARE LA BOX GLOBALE
                                        maxX = yc(n)
                                        maxY = xc(n)
                                    End If
                                End If
                            Next

                            Dim curv As correlationControl.GraphCurve = Nothing


                            If Not yc Is Nothing Then
                                ' Legend prefix "FS Basal" with a space, unlike the hyphenated
                                ' prefixes of the other safety factors.
                                curv = New correlationControl.GraphCurve("FS Basal " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc, xc)
                                curv.Width = Me.curveWidth
                                curv.Symbol = ZedGraph.SymbolType.Circle
                                curv.ShowMarker = True
                                gr.addCurve(curv)
                            End If
                            '-----------------------------------------------------------
                            ' PRELIMINARY CALCULATIONS
                            ' -----------------------------------------------------------
                            '2. Right support
                            If .UseRightWall And .GetNumberOfWalls + 1 > 1 Then


                                For k As Integer = 0 To numberOfStages
                                    ' Same condition for Staging(1), whose points go into the
                                    ' second pair.
                                    If .Staging(1).S(k).FS_BasalIsCalculated Then
                                        ' The right count comes from yc2 and grows only on
                                        ' right-side stages with FS_BasalIsCalculated set.
                                        Dim n As Integer = If(yc2 Is Nothing, 0, yc2.Length)


                                        '1. DIMENSIONING the vectors
                                        ReDim Preserve xc2(n)
                                        ReDim Preserve yc2(n)

                                        '2.Filling the vectors
                                        xc2(n) = .Staging(1).S(k).FS_BasalStability
                                        yc2(n) = k

                                        '3.Updating the global box
                                        If (xc2(n) < minY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            minX2 = yc2(n)
                                            minY2 = xc2(n)
                                        End If
                                        If (xc2(n) > maxY2) Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX2 = yc2(n)
                                            maxY2 = xc2(n)
                                        End If
                                    End If
                                Next

                                ' The right basal curve is drawn only if at least one Staging(1)
                                ' stage has a calculated basal factor.
                                If Not yc2 Is Nothing Then
                                    curv = New correlationControl.GraphCurve("FS Basal " & Me.generateCurveString(item, -1, -1, True), generateCurveColor(), yc2, xc2)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    gr.addCurve(curv)
                                End If
                            End If

                            '-----------------------------------------------------------
                            ' GRAPH STYLING
                            ' -----------------------------------------------------------
                            gr.GraphTitle = Reports.lstr(2031)
                            gr.XAxisTitle = Reports.lstr(2020)
                            gr.YAxisTitle = Reports.lstr(2032)
                        End With


                        '-----------------------------------------------------------
                        '
                        '   Deformazione orizzontale del muro
                        '
                        '-----------------------------------------------------------
                    Case Reports.lstr(2342)

                        ' Uses selectedElements() directly, not coll3, so an explicit elIndex does
                        ' not restrict this diagram. Each selected element index picks
                        ' Staging(index).S.
                        Dim elements As Collection = selectedElements()
                        ' cloughSettings is declared inside the Case, so every design section in
                        ' coll1 starts its addClough calls with Nothing.
                        Dim cloughSettings As MODgraphs.GraphSetting = Nothing
                        ' firstCurve is True only for the first addClough call of each design
                        ' section, then False for the rest.
                        Dim firstCurve As Boolean = True
                        ' Each selected element index is used as a Staging index. The Clough
                        ' curves therefore come from Staging(index).S of the current design
                        ' section, not from wall or support arrays.
                        For Each Selected_PK_Index As Integer In elements
                            ' cloughSettings starts as Nothing for each design section and is
                            ' passed to every addClough call of that section.
                            Me.addClough(gr, Project3D.DesignSections(item).Staging(Selected_PK_Index).S, Project3D.DesignSections(item).ProjectInfo, True, cloughSettings, firstCurve, Project3D.DesignSections(item).MyInfo)
                            ' firstCurve is declared inside the Case, so the next design section
                            ' starts again with True.
                            firstCurve = False
                        Next

                        ' Switches the shared control's X axis to logarithmic. The reset near the
                        ' top of addGraphs puts it back to linear on the next call. The axis of
                        ' graph is changed even when gr is a different picker.
                        graph.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Log

                        ' The titles are set after every addClough call of this section, so these
                        ' are the values left on the chart.
                        gr.GraphTitle = Reports.lstr(2046) '"Curva di Clough"
                        gr.XAxisTitle = Reports.lstr(2048) '"Tempo"
                        gr.YAxisTitle = "Dx.Max/Hexcavation (%)"
                        ' The Y axis title is set in English and then replaced with the Italian
                        ' text when LangNumber = 1. It does not come from Reports.lstr like the
                        ' other titles.
                        If LangNumber = 1 Then
                            gr.YAxisTitle = "Dx.Max/H.scavo (%)"
                        End If
                        '-----------------------------------------------------------
                        '
                        '   deformazione massima orizzontale del muro
                        '
                        '-----------------------------------------------------------
                    Case Reports.lstr(2343)

                        ' Selection, settings and first-curve handling are the same as in the
                        ' horizontal deformation case. Each section starts with a fresh
                        ' cloughSettings and firstCurve.
                        Dim elements As Collection = selectedElements()
                        Dim cloughSettings As MODgraphs.GraphSetting = Nothing
                        Dim firstCurve As Boolean = True
                        For Each Selected_PK_Index As Integer In elements
                            ' Same call as the horizontal deformation case except for the fourth
                            ' argument, False here instead of True.
                            Me.addClough(gr, Project3D.DesignSections(item).Staging(Selected_PK_Index).S, Project3D.DesignSections(item).ProjectInfo, False, cloughSettings, firstCurve, Project3D.DesignSections(item).MyInfo)
                            firstCurve = False
                        Next

                        ' Log X axis as in the previous case. The X title is left empty, and the Y
                        ' unit comes from GeneralInfo.UnitD.
                        graph.GraphControl.GraphPane.XAxis.Type = ZedGraph.AxisType.Log
                        ' As in the previous case, the axis switch is made on graph, the form's
                        ' own chart, not on gr.
                        gr.GraphTitle = Reports.lstr(2047) '"Andamento di Dx max."
                        gr.XAxisTitle = ""
                        ' UnitD is read at draw time, so a change of the displacement unit shows
                        ' on the next redraw.
                        gr.YAxisTitle = "Dx.Max (" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"


                End Select

                '-----------------------------------------------------------
                ' 2.GRAFICI STRATO PER STRATO
                ' -----------------------------------------------------------

                For Each k As Integer In coll2
                    ' The stage index must lie in 0..GetNumberOfStages() of this design section. A
                    ' stage from the selection that the section lacks is skipped rather than
                    ' raising an error.
                    If k >= 0 And k <= MOD_3D_Project.Project3D.DesignSections(item).GetNumberOfStages() Then
                        ' This loop holds only the settlement case. Any other type value passes
                        ' through without drawing.
                        Select Case type

                            '------------------SETTLEMENTS
                            Case Reports.lstr(2322)
                                ' Drawn only for stages whose settlement was calculated. Other
                                ' stages add no curve and do not touch the min/max points.
                                If MOD_3D_Project.Project3D.DesignSections(item).Stages(k).SETTL_Calculated Then
                                    ' The right profile needs both a second wall (GetNumberOfWalls
                                    ' + 1 > 1) and UseRightWall. The right-wall condition of the
                                    ' safety factors is the same test in the other order.
                                    Dim isEnabled As Boolean = (MOD_3D_Project.Project3D.DesignSections(item).GetNumberOfWalls + 1) > 1 And (MOD_3D_Project.Project3D.DesignSections(item).UseRightWall)
                                    ' The array size follows SETTL_dv, so SETTL_xy must have at
                                    ' least as many entries. A stage with SETTL_dv = Nothing
                                    ' throws here, and the outer Catch then ends the drawing.
                                    Dim ndays As Integer = MOD_3D_Project.Project3D.DesignSections(item).Stages(k).SETTL_dv.GetUpperBound(0)
                                    ' x and y get ndays + 1 slots. Example: SETTL_dv with upper
                                    ' bound 40 gives 41 points, for j = 0 to 40.
                                    Dim x(ndays) As Double
                                    Dim y(ndays) As Double



                                    ' j runs over the bounds of SETTL_dv, so SETTL_xy must hold at
                                    ' least ndays + 1 points to supply the X values.
                                    For j As Integer = 0 To ndays


                                        'NOW THE SETTLEMENTS ARE POSITIVE VERTICAL COORDINATES
                                        y(j) = -MOD_3D_Project.Project3D.DesignSections(item).Stages(k).SETTL_dv(j)
                                        ' Only the X component of SETTL_xy is used. Y comes from
                                        ' the negated SETTL_dv on the line above.
                                        x(j) = MOD_3D_Project.Project3D.DesignSections(item).Stages(k).SETTL_xy(j).X

                                        '--------------------------------------------------------------
                                        ' settlement are ment as negative vertical coordiantes! Because the actual
                                        'reference system is clockwise with positive x 

                                        If y(j) < minY Then 'AGGIORNARE LA BOX GLOBALE
                                            ' The left settlement curve picks its extremes by the
                                            ' settlement value, so its labels mark the least and
                                            ' greatest settlement. The right curve below does the
                                            ' same and uses the second pair.
                                            minX = x(j)
                                            minY = y(j)
                                        End If
                                        ' Example: SETTL_dv = {0, 2, 5} gives y = {0, -2, -5}. The
                                        ' minimum label goes to the third sample at Y = -5 and the
                                        ' maximum to the first at Y = 0.
                                        If y(j) > maxY Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX = x(j)
                                            maxY = y(j)
                                        End If
                                    Next

                                    Dim curv As correlationControl.GraphCurve = Nothing


                                    ' curv is cleared and assigned straight away. The same
                                    ' variable is reused for the right curve below.
                                    curv = Nothing
                                    ' The label passes the stage k and no element, so left and
                                    ' right settlement curves of one stage share the same legend
                                    ' text.
                                    curv = New correlationControl.GraphCurve("Dz " & Me.generateCurveString(item, k, -1, True), generateCurveColor(), x, y)
                                    curv.Width = Me.curveWidth
                                    curv.Symbol = ZedGraph.SymbolType.Circle
                                    curv.ShowMarker = True
                                    ' The left curve is added before the right one is built, so
                                    ' for each stage the left profile comes before the right one
                                    ' in gr.
                                    gr.addCurve(curv)

                                    ' The right profile reads StagesR(k), which must exist for
                                    ' every k that passes the stage range check above.
                                    If isEnabled Then
                                        ' ndays is reused for the right profile. The left count is
                                        ' no longer needed once its curve has been added.
                                        ndays = MOD_3D_Project.Project3D.DesignSections(item).StagesR(k).SETTL_dv.GetUpperBound(0)
                                        ' ReDim without Preserve allocates new arrays. The
                                        ' right-wall loop therefore does not write into the arrays
                                        ' already passed to the left curve. The right profile may
                                        ' also have a different number of samples (its own
                                        ' SETTL_dv upper bound).
                                        ReDim x(ndays)
                                        ReDim y(ndays)
                                        ' Right samples are negated like the left ones, so both
                                        ' curves share the same sign convention on Y.
                                        For j As Integer = 0 To ndays


                                            'NOW THE SETTLEMENTS ARE POSITIVE VERTICAL COORDINATISET
                                            y(j) = -MOD_3D_Project.Project3D.DesignSections(item).StagesR(k).SETTL_dv(j)
                                            x(j) = MOD_3D_Project.Project3D.DesignSections(item).StagesR(k).SETTL_xy(j).X

                                            '--------------------------------------------------------------
                                            ' settlement are ment as negative vertical coordiantes! Because the actual
                                            'reference system is clockwise with positive x 

                                            If y(j) < minY2 Then 'AGGIORNARE LA BOX GLOBALE
                                                ' Like the left curve, the right one picks its
                                                ' extremes by the settlement value, so its labels
                                                ' mark the least and greatest settlement of that
                                                ' side.
                                                minX2 = x(j)
                                                minY2 = y(j)
                                            End If
                                            ' Example: right settlements {1, 3} give y = {-1, -3},
                                            ' so the second pair ends at (x(1); -3) and (x(0);
                                            ' -1).
                                            If y(j) > maxY2 Then 'AGGIORNARE LA BOX GLOBALE
                                                maxX2 = x(j)
                                                maxY2 = y(j)
                                            End If
                                        Next
                                        ' The right and left curves share the legend text 'Dz '
                                        ' plus the section-and-stage string. Only the separate
                                        ' generateCurveColor call can set them apart.
                                        curv = New correlationControl.GraphCurve("Dz " & Me.generateCurveString(item, k, -1, True), generateCurveColor(), x, y)
                                        curv.Width = Me.curveWidth
                                        curv.Symbol = ZedGraph.SymbolType.Circle
                                        curv.ShowMarker = True
                                        gr.addCurve(curv)
                                    End If

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLING
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2017)
                                    ' UnitL labels the position taken from SETTL_xy.X, and UnitD
                                    ' labels the settlement on Y.
                                    gr.XAxisTitle = "X  (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                    ' GeneralInfo units are read at draw time, so a change of unit
                                    ' settings shows up on the next redraw.
                                    gr.YAxisTitle = Reports.lstr(2017) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
                                End If

                        End Select
                    End If

                Next

                '-----------------------------------------------------------
                ' 3.GRAFICI RELATIVI AL MURO
                ' -----------------------------------------------------------

                For Each k As Integer In coll3

                    'Condizione sugli elementi da considerare introita il caso in cui il grafico sia relativi ad elementi di parete (il Mux_profile non è disegnabile)  
                    If (diag <> Reports.lstr(2303)) And k >= 0 And k <= MOD_3D_Project.Project3D.DesignSections(item).GetNumberOfWalls Or (diag = Reports.lstr(2303) And supportExists(item, k)) Then

                        '-----------------------------------------------------------
                        ' CASI
                        ' -----------------------------------------------------------
                        Select Case type

                            '1.MENV

                            Case Reports.lstr(2308)
                                '###################################################
                                '##            M env. Profile                     ##
                                '###################################################
                                Dim TraceLabel As Boolean = False
                                'PRECISAZIONE: idPoint identifica la stratigrafia, se è presente una coll di punti
                                Dim nomeCurva As String = generateCurveString(item, -1, k, True)
                                ' One colour and symbol per element, shared by the envelope
                                ' outline, its fill segments and its markers, so they read as one
                                ' series.
                                Dim markColor As Color = generateCurveColor()
                                Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                ' Envelope of the wall element k over all stages. No stage index
                                ' enters the arrays or the legend text.
                                With Project3D.DesignSections(item)

                                    '1.Plot the confidence band between envelopes
                                    gr.fillEnvelope.Enabled = True

                                    ' definition of confidence band color
                                    Dim colorTrans As Color = Color.FromArgb(100, markColor.R, markColor.G, markColor.B)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .Staging(k).Wres.RES.EL.GetUpperBound(0)  'Numero di valori di M per ogni gruppo
                                    ' The outline has 2 * (numberOfPoints + 1) points. The MenvN
                                    ' side is written backwards into the lower half and the MenvP
                                    ' side forwards into the upper half. The single curve
                                    ' therefore goes down one envelope and back up the other, with
                                    ' no jump between rows.
                                    Dim X(numberOfPoints * 2 + 1) As Double
                                    Dim Y(numberOfPoints * 2 + 1) As Double
                                    Dim ctr As Integer
                                    'ulterirore var di calcolo
                                    Dim low As Integer = 0
                                    ' low and top are recomputed from ii on each row, so no index
                                    ' state carries from one row to the next.
                                    Dim top As Integer = 0
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' ----------------------------------------------------------- 
                                    For ii As Integer = 0 To numberOfPoints

                                        'Definizione del punto attuale
                                        ctr = ii * 2
                                        ' Worked example with numberOfPoints = 2: ii = 0, 1, 2
                                        ' gives low = 2, 1, 0 and top = 3, 4, 5. Indices 0..2 hold
                                        ' MenvN of rows 2, 1, 0 and indices 3..5 hold MenvP of
                                        ' rows 0, 1, 2. Every slot is written exactly once.
                                        low = numberOfPoints - ii
                                        ' top starts right after the last slot of the lower half.
                                        ' Index numberOfPoints holds MenvN of row 0 and index
                                        ' numberOfPoints + 1 holds MenvP of row 0, so the outline
                                        ' turns from one envelope to the other at row 0. Index 0
                                        ' holds MenvN of the last row.
                                        top = numberOfPoints + ii + 1

                                        'Precisazione: valori negativi di M (le tensioni sono
                                        ' considerate positive secondo la convenzione: N+ se compressione
                                        'M+ se si gira in senso ANTI-ORARIO)
                                        'Nel grafico i valori positivi di M partono da destra

                                        'Ma gli elementi all'interno del vettore sono ordinati in senso
                                        'ANTI-ORARIO
                                        X(low) = -.Staging(k).Wres.RES.MenvN(ii) / .MyWall(k).S()
                                        ' Example: MenvN(ii) = 120, MenvP(ii) = -80 and S() = 2
                                        ' give X(low) = -60 and X(top) = 40, both at elevation
                                        ' EL(ii).
                                        Y(low) = .Staging(k).Wres.RES.EL(ii)

                                        ' Both envelopes are divided by .MyWall(k).S(). A zero
                                        ' there gives infinity or NaN rather than an exception,
                                        ' and those values then take part in the min/max search.
                                        X(top) = -.Staging(k).Wres.RES.MenvP(ii) / .MyWall(k).S()
                                        Y(top) = .Staging(k).Wres.RES.EL(ii)

                                        '-----------------------------------------------------------
                                        ' CALCOLO DEI MASSIMI E MINIMI
                                        ' -----------------------------------------------------------
                                        If X(low) < minX Then 'AGGIORNARE LA BOX GLOBALE
                                            ' All four comparisons run on X, so the labels mark
                                            ' the most negative and most positive plotted values
                                            ' together with their Y.
                                            minX = X(low)
                                            minY = Y(low)
                                        End If
                                        ' Each of the row's two points is tested against both
                                        ' extremes. After negation the MenvN side can hold the
                                        ' largest value and the MenvP side the smallest.
                                        If X(low) > maxX Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX = X(low)
                                            maxY = Y(low)
                                        End If

                                        If X(top) < minX Then 'AGGIORNARE LA BOX GLOBALE
                                            minX = X(top)
                                            minY = Y(top)
                                        End If
                                        If X(top) > maxX Then 'AGGIORNARE LA BOX GLOBALE
                                            maxX = X(top)
                                            maxY = Y(top)
                                        End If

                                        ' ii Mod 5 = 0 draws a horizontal segment from the MenvN
                                        ' point to the MenvP point at rows 0, 5, 10 and so on.
                                        ' Those segments fill the band. The check box read is
                                        ' graph.fillEnvelope, while the enabling above is done on
                                        ' gr.
                                        If graph.fillEnvelope.Checked And ii Mod 5 = 0 Then
                                            'Plot the segment each 5 calculations step
                                            Dim seg(1) As Double
                                            ' Two-point curve at one Y, so each segment is
                                            ' horizontal.
                                            Dim el(1) As Double
                                            ' The fill segment for a row joins its two envelope
                                            ' points at the same elevation. Rows 0, 5, 10 and so
                                            ' on each add one such segment.
                                            seg(0) = X(low)
                                            el(0) = Y(low)
                                            seg(1) = X(top)
                                            el(1) = Y(top)
                                            ' An empty label keeps the fill segments out of the
                                            ' legend text. colorTrans has alpha 100 of 255, so the
                                            ' band lets the outline show through.
                                            Dim curvEnv As correlationControl.GraphCurve = New correlationControl.GraphCurve("", colorTrans, seg, el)
                                            ' Fill segments use curveWidth without widthFactor, so
                                            ' a wider outline does not thicken the band.
                                            curvEnv.Width = Me.curveWidth
                                            gr.addCurve(curvEnv, False)


                                        End If
                                        ' Aggiunta delle label dei punti 
                                        If gr.chkShowMarkers.Checked And ii Mod 20 = 0 Then
                                            'PUNTO INFIMO
                                            Dim mx(0) As Double
                                            ' Markers go on rows 0, 20, 40 and so on. With
                                            ' numberOfPoints = 100 that gives six rows, each with
                                            ' one marker per side.
                                            Dim mel(0) As Double

                                            ' The first marker of the row sits on the MenvN side,
                                            ' at index low.
                                            mx(0) = X(low)
                                            mel(0) = Y(low)
                                            ' Each marker is a separate one-point curve so it can
                                            ' carry markType at size 5 without putting symbols on
                                            ' every sample of the main curve.
                                            Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Menv " & nomeCurva, markColor, mx, mel)
                                            curv.Width = 1
                                            curv.ShowMarker = True
                                            curv.Symbol = markType
                                            gr.addCurve(curv, False)
                                            ' Symbol.Size is set after addCurve, on the ZedGraph
                                            ' curve reached through myCurve.
                                            curv.myCurve.Symbol.Size = 5

                                            ' The second marker sits on the MenvP side, at index
                                            ' top, with the same colour and symbol.
                                            mx(0) = X(top)
                                            mel(0) = Y(top)
                                            curv = New correlationControl.GraphCurve("Menv " & nomeCurva, markColor, mx, mel)
                                            curv.Width = 1
                                            curv.ShowMarker = True
                                            curv.Symbol = markType
                                            gr.addCurve(curv, False)
                                            curv.myCurve.Symbol.Size = 5

                                            ' Only the first marker curve's label is switched on.
                                            ' After the loop, the full outline's label is hidden
                                            ' whenever this happened, so the legend text appears
                                            ' once.
                                            If Not TraceLabel Then
                                                ' Only the MenvP marker of row 0 gets its label
                                                ' switched on. TraceLabel becomes True straight
                                                ' after, so the label setting of later markers is
                                                ' not touched.
                                                curv.myCurve.Label.IsVisible = True
                                                TraceLabel = True
                                            End If

                                        End If
                                    Next

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLING
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2003)
                                    ' The X title divides UnitM by UnitL, matching the division by
                                    ' .MyWall(k).S() above.
                                    gr.XAxisTitle = Reports.lstr(2049) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                    gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                    '-----------------------------------------------------------
                                    ' CURVES PLOTTERING
                                    ' -----------------------------------------------------------

                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Menv " & nomeCurva, markColor, X, Y)
                                    ' widthFactor widens only this outline. Markers stay at width
                                    ' 1 and fill segments at curveWidth.
                                    curv2.Width = Me.curveWidth * widthFactor
                                    ' The outline is added after this element's fill segments and
                                    ' markers, so it is the element's last curve in gr.
                                    gr.addCurve(curv2)
                                    '
                                    If TraceLabel Then
                                        ' Hidden only when a marker label was shown. Without
                                        ' markers, the outline keeps its own legend label.
                                        curv2.myCurve.Label.IsVisible = False
                                    End If

                                End With

                                '---------------------------------------------------
                                'Diagramma V_env 
                                '---------------------------------------------------
                            Case Reports.lstr(2309)
                                ' The shear-envelope state mirrors the moment envelope: one
                                ' colour, one symbol and one label flag per element.
                                Dim TraceLabel As Boolean = False
                                Dim nomeCurva As String = generateCurveString(item, -1, k, True)
                                'Generate the set of information used in calculation   
                                Dim markColor As Color = generateCurveColor()
                                Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                With Project3D.DesignSections(item)

                                    ' The shear envelope enables the fill option too, since it
                                    ' draws fill segments the same way.
                                    gr.fillEnvelope.Enabled = True

                                    ' Same alpha-100 fill colour as the moment envelope.
                                    Dim colorTrans = Color.FromArgb(100, markColor.R, markColor.G, markColor.B)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .Staging(k).Wres.RES.EL.GetUpperBound(0)  'Numero di valori di M per ogni gruppo
                                    ' There are four slots per row: VIenvP and VJenvP in the lower
                                    ' half, VIenvN and VJenvN in the upper half, 4 *
                                    ' numberOfPoints + 4 slots in all.
                                    Dim X(numberOfPoints * 4 + 3) As Double
                                    Dim Y(numberOfPoints * 4 + 3) As Double
                                    Dim ctr As Integer
                                    ' nPnt is the last index of the lower half. With
                                    ' numberOfPoints = 3 it is 7, so the lower half is 0..7 and
                                    ' the upper half 8..15.
                                    Dim nPnt As Integer
                                    'ulterirore var di calcolo
                                    Dim low1 As Integer
                                    Dim low2 As Integer
                                    Dim top1 As Integer
                                    Dim top2 As Integer
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' ----------------------------------------------------------- 
                                    nPnt = numberOfPoints * 2 + 1

                                    For ii As Integer = 0 To numberOfPoints

                                        'Definizione del punto attuale 
                                        ctr = ii * 2
                                        ' Worked example with numberOfPoints = 1 and nPnt = 3. For
                                        ' ii = 0: low1 = 3, low2 = 2, top1 = 4, top2 = 5. For ii =
                                        ' 1: low1 = 1, low2 = 0, top1 = 6, top2 = 7. Indices 0..7
                                        ' are each written once: the lower half runs backwards,
                                        ' the upper half forwards.
                                        low1 = nPnt - ctr
                                        low2 = low1 - 1
                                        ' top1 is nPnt + 1 for row 0, the first slot of the upper
                                        ' half, and top2 is the slot after it.
                                        top1 = nPnt + ctr + 1
                                        top2 = top1 + 1

                                        'Ma gli elementi all'interno del vettore sono ordinati in senso
                                        'ANTI-ORARIO
                                        X(low1) = (.Staging(k).Wres.RES.VIenvP(ii) / .MyWall(k).S())
                                        ' The low side takes VIenvP and VJenvP and the top side
                                        ' VIenvN and VJenvN, with no sign change, unlike the
                                        ' moment envelope, which negates both.
                                        X(low2) = (.Staging(k).Wres.RES.VJenvP(ii) / .MyWall(k).S())
                                        Y(low1) = .Staging(k).Wres.RES.EL(ii)
                                        Y(low2) = .Staging(k).Wres.RES.EL(ii)

                                        ' All four values of the row are divided by the same
                                        ' .MyWall(k).S(). A zero there gives infinity or NaN
                                        ' rather than an exception.
                                        X(top1) = (.Staging(k).Wres.RES.VIenvN(ii) / .MyWall(k).S())
                                        X(top2) = (.Staging(k).Wres.RES.VJenvN(ii) / .MyWall(k).S())
                                        Y(top1) = .Staging(k).Wres.RES.EL(ii)
                                        Y(top2) = .Staging(k).Wres.RES.EL(ii)

                                        'AGGIORNARE LA BOX GLOBALE
                                        If X(low1) < minX Then
                                            ' Eight separate tests per row compare all four points
                                            ' against both extremes, so the row's extreme can come
                                            ' from any of them.
                                            minX = X(low1)
                                            minY = Y(low1)
                                        End If
                                        If X(low2) < minX Then
                                            minX = X(low2)
                                            minY = Y(low2)
                                        End If
                                        If X(low1) > maxX Then
                                            maxX = X(low1)
                                            maxY = Y(low1)
                                        End If
                                        If X(low2) > maxX Then
                                            maxX = X(low2)
                                            maxY = Y(low2)
                                        End If
                                        If X(top1) < minX Then
                                            minX = X(top1)
                                            minY = Y(top1)
                                        End If
                                        If X(top2) < minX Then
                                            minX = X(top2)
                                            minY = Y(top2)
                                        End If
                                        If X(top1) > maxX Then
                                            maxX = X(top1)
                                            maxY = Y(top1)
                                        End If
                                        ' When values tie, the point tested first keeps the label:
                                        ' low1 before low2, and top1 before top2.
                                        If X(top2) > maxX Then
                                            maxX = X(top2)
                                            maxY = Y(top2)
                                        End If

                                        ' The fill segment joins low1 to top1, the I-end values of
                                        ' the two envelopes. The J values take no part in the
                                        ' fill.
                                        If graph.fillEnvelope.Checked And ii Mod 5 = 0 Then
                                            'Plot the segment each 5 calculations step
                                            Dim seg(1) As Double
                                            Dim el(1) As Double
                                            seg(0) = X(low1)
                                            el(0) = Y(low1)
                                            seg(1) = X(top1)
                                            el(1) = Y(top1)
                                            ' Empty label, as in the moment envelope, so fill
                                            ' segments stay out of the legend.
                                            Dim curvEnv As correlationControl.GraphCurve = New correlationControl.GraphCurve("", colorTrans, seg, el)
                                            curvEnv.Width = Me.curveWidth
                                            gr.addCurve(curvEnv, False)


                                        End If


                                        'Inserimento segmento diagrammatico ad ogni 5x ognuno (calcolo + griglia)
                                        If gr.chkShowMarkers.Checked And ii Mod 20 = 0 Then
                                            'PUNTO INFIMO
                                            Dim mx(0) As Double
                                            Dim mel(0) As Double

                                            ' The markers also use the I-end points low1 and top1,
                                            ' matching the fill segments.
                                            mx(0) = X(low1)
                                            mel(0) = Y(low1)
                                            Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Venv " & nomeCurva, markColor, mx, mel)
                                            curv.Width = 1
                                            curv.ShowMarker = True
                                            curv.Symbol = markType
                                            gr.addCurve(curv, False)
                                            curv.myCurve.Symbol.Size = 5

                                            mx(0) = X(top1)
                                            mel(0) = Y(top1)
                                            curv = New correlationControl.GraphCurve("Venv " & nomeCurva, markColor, mx, mel)
                                            curv.Width = 1
                                            curv.ShowMarker = True
                                            curv.Symbol = markType
                                            gr.addCurve(curv, False)
                                            curv.myCurve.Symbol.Size = 5

                                            'IMPOSTA LE LABEL AFFINCHE SIANO VISIBILI
                                            If Not TraceLabel Then
                                                ' Only one marker curve needs a visible label for
                                                ' the legend. TraceLabel stops the switch after row
                                                ' 0.
                                                curv.myCurve.Label.IsVisible = True
                                                TraceLabel = True
                                            End If

                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH STYLING
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2004)
                                    ' The shear title uses force per length, matching the division
                                    ' by S() in the row loop.
                                    gr.XAxisTitle = Reports.lstr(2001) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
                                    gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                    '-----------------------------------------------------------
                                    ' CURVES PLOTTERING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Venv " & nomeCurva, markColor, X, Y)
                                    ' widthFactor widens the shear outline just as it does the
                                    ' moment outline.
                                    curv2.Width = Me.curveWidth * widthFactor
                                    gr.addCurve(curv2)
                                    '
                                    If TraceLabel Then
                                        curv2.myCurve.Label.IsVisible = False
                                    End If
                                End With
                                'END RES
                            Case Reports.lstr(2310)
                                '###################################################
                                '##         M Max ST Profile                      ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .Staging(k).Wres.RES.MmaxST.GetUpperBound(0)  'Numero di valori di M per ogni gruppo
                                    ' The arrays are sized from MmaxST, so MminST must have at
                                    ' least as many entries.
                                    Dim X(numberOfPoints) As Double
                                    ' Example: MmaxST indexed 0..9 gives ten points with X = 0..9.
                                    ' MminST must then hold at least ten entries.
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        ' Drawn against the index ii on X, not against Y samples
                                        ' as the other wall diagrams are.
                                        y(ii) = .Staging(k).Wres.RES.MminST(ii) / .MyWall(k).S()
                                        ' The X values are rewritten identically in the second
                                        ' loop, so both curves share X = 0..numberOfPoints.
                                        X(ii) = ii


                                        ' The Mmin curve uses the first pair of points, compared
                                        ' on the plotted value.
                                        If y(ii) < minY Then
                                            ' Example: MminST = {-30, -60} with S() = 2 gives y =
                                            ' {-15, -30}, so the first pair ends at (1; -30) and
                                            ' (0; -15).
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Mmin " & generateCurveString(item, -1, k, True), generateCurveColor(), X, y)
                                    ' Mmin is drawn with curveWidth and a circle marker on every
                                    ' point, like the stage-axis diagrams.
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    For ii As Integer = 0 To numberOfPoints

                                        ' The Mmax loop writes into the X and y arrays declared
                                        ' above, which were also passed to the Mmin curve.
                                        y(ii) = .Staging(k).Wres.RES.MmaxST(ii) / .MyWall(k).S()
                                        ' Mmax is divided by the same S() as Mmin, so both curves
                                        ' share units.
                                        X(ii) = ii

                                        ' Mmax goes into the second pair, so its extremes are
                                        ' labelled above the point and apart from those of Mmin.
                                        If y(ii) < minY2 Then
                                            ' Example: MmaxST = {10, 40, 25} with S() = 2 gives y
                                            ' = {5, 20, 12.5}, so the second pair ends at (0; 5)
                                            ' and (1; 20).
                                            minX2 = X(ii)
                                            minY2 = y(ii)
                                        End If
                                        If y(ii) > maxY2 Then
                                            maxX2 = X(ii)
                                            maxY2 = y(ii)
                                        End If
                                    Next


                                    ' Second curve with its own colour. Both curves use the
                                    ' element index k in the label and no stage.
                                    curv2 = New correlationControl.GraphCurve("Mmax " & generateCurveString(item, -1, k, True), generateCurveColor(), X, y)
                                    ' A new GraphCurve is built for Mmax. curv2 is reused only as
                                    ' a variable.
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLING
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2005)
                                    ' The moment-per-length unit pair matches the division by S()
                                    ' in both loops.
                                    gr.YAxisTitle = Reports.lstr(2049) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                    ' X and Y titles are the other way round here compared with
                                    ' the wall profiles, because the moment value is on Y.
                                    gr.XAxisTitle = Reports.lstr(2020)

                                End With

                                '---------------------------------------------------------------------------------------------
                                'Diagramma di taglio all'ancoraggio
                            Case Reports.lstr(2330)
                                '###################################################
                                '##      PROGRESS R/CAP VERSES INSTALLATION STEP    ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    ' The support diagrams plot one point per stage,
                                    ' 0..GetNumberOfStages inclusive, with the stage on X. k here
                                    ' is a support index into Supports.
                                    Dim X(numberOfPoints) As Double
                                    ' There is one slot per stage, numberOfPoints + 1 in all.
                                    ' GetNumberOfStages() = 5 gives six points.
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        ' A fresh Dim array is zero-filled. Stages where the
                                        ' support is not active keep y = 0, are drawn at zero and
                                        ' take part in the min/max search.
                                        If .Supports(k).IsActive(ii) Then
                                            ' Fx(ii) divided by Supports(k).S. A zero there gives
                                            ' infinity or NaN rather than an exception.
                                            y(ii) = .Supports(k).Fx(ii) / .Supports(k).S
                                        End If


                                        ' X is the stage index whether or not the support is
                                        ' active, so the curve always spans every stage.
                                        X(ii) = ii


                                        ' Compared on the plotted value, as in the safety factors.
                                        ' The label gives the stage number and its value.
                                        If y(ii) < minY Then
                                            ' Inactive stages sit at zero. A support with only
                                            ' positive forces therefore gets its minimum label at
                                            ' the first inactive stage, with Y = 0, when such a
                                            ' stage exists.
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        ' Example: Fx = {0, 500, 620} with stage 0 inactive and S
                                        ' = 2 gives y = {0, 250, 310}. The labels land at (0; 0)
                                        ' and (2; 310).
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("R " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    ' The support curves pass False as the last argument of
                                    ' generateCurveString, unlike the wall curves.
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    ' Support cases are reached through the element filter above.
                                    ' It checks supportExists when diag is Reports.lstr(2303) and
                                    ' the wall range otherwise.
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2034)
                                    ' Reports.lstr(2034) is used both as the graph title and as
                                    ' the Y-title text, followed here by the force-per-length
                                    ' unit.
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' Same title string as the unscaled force case, but here with
                                    ' UnitF/UnitL to match the division by S.
                                    gr.YAxisTitle = Reports.lstr(2034) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                End With


                                '-----------------------------------------------------------
                            Case Reports.lstr(2331)
                                '###################################################
                                '##      PROGRESS R-CAP MIN VERSES INSTALLATION STEP ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    ' These are the same one-slot-per-stage arrays as in the
                                    ' scaled force case.
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        ' Inactive stages skip the whole assignment, so neither
                                        ' PallSTR nor PallGEO is read for them.
                                        If .Supports(k).IsActive(ii) Then
                                            ' The smaller of the two capacities per stage, then
                                            ' divided by S. Example: PallSTR = 300, PallGEO = 250
                                            ' and S = 2.5 give 100.
                                            y(ii) = Math.Min(.Supports(k).PallSTR(ii), .Supports(k).PallGEO(ii)) / .Supports(k).S
                                        End If

                                        ' Inactive stages keep the zero from Dim, as in the other
                                        ' support diagrams.
                                        X(ii) = ii


                                        ' Example: active capacities 100 and 80 on stages 1 and 2,
                                        ' with stage 0 inactive, give labels at (0; 0) and (1;
                                        ' 100).
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("RCapMIN " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2035)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' Reports.lstr(2040) is shared with the unscaled
                                    ' minimum-capacity case, which leaves out the '/UnitL' part.
                                    gr.YAxisTitle = Reports.lstr(2040) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                End With

                                '-----------------------------------------------------------
                            Case Reports.lstr(2332)
                                '###################################################
                                '##      PROGRESS R-CAP Structural VERSES INSTALLATION STEP ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        ' Example: PallSTR(ii) = 300 and S = 2.5 give 120 on an
                                        ' active stage.
                                        If .Supports(k).IsActive(ii) Then
                                            ' Only the PallSTR capacity, divided by S.
                                            y(ii) = .Supports(k).PallSTR(ii) / .Supports(k).S
                                        End If


                                        X(ii) = ii


                                        ' The comparison is on the plotted capacity, and the zeros
                                        ' of inactive stages take part in the minimum search.
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("RCapSTR " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2036)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' Reports.lstr(2037) is also the Y title of the unscaled
                                    ' structural case, which shows UnitF alone.
                                    gr.YAxisTitle = Reports.lstr(2037) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                End With

                                '-----------------------------------------------------------
                                'Sviluppo caps geotecnico
                                '-----------------------------------------------------------
                            Case Reports.lstr(2333)

                                '###################################################
                                '##  PROGRESS GEOTECHNICAL CAPACITY VERSES INSTALLATION STEP ##
                                '###################################################
                                If Project3D.DesignSections(item).Supports(k).Type = 0 Then

                                    'Generate the set of information used in calculation   
                                    With Project3D.DesignSections(item)

                                        '-----------------------------------------------------------
                                        ' DIMENSIONING
                                        ' -----------------------------------------------------------
                                        Dim numberOfPoints = .GetNumberOfStages()
                                        ' Reached only when Supports(k).Type = 0. Other support
                                        ' types add no curve, but the titles after End If are
                                        ' still set.
                                        Dim X(numberOfPoints) As Double
                                        Dim y(numberOfPoints) As Double
                                        '-----------------------------------------------------------
                                        ' FILLING
                                        ' -----------------------------------------------------------
                                        For ii As Integer = 0 To numberOfPoints

                                            ' Example: PallGEO(ii) = 250 and S = 2 give 125 on an
                                            ' active stage.
                                            If .Supports(k).IsActive(ii) Then
                                                y(ii) = .Supports(k).PallGEO(ii) / .Supports(k).S
                                            End If


                                            X(ii) = ii


                                            ' The extremes are updated only for Type 0 supports,
                                            ' since no other type enters this loop.
                                            If y(ii) < minY Then
                                                minX = X(ii)
                                                minY = y(ii)
                                            End If
                                            If y(ii) > maxY Then
                                                maxX = X(ii)
                                                maxY = y(ii)
                                            End If

                                        Next
                                        '-----------------------------------------------------------
                                        ' GRAPH CURVE PLOTTING
                                        ' -----------------------------------------------------------
                                        Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("RCapGEO " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                        curv2.Width = Me.curveWidth
                                        curv2.Symbol = ZedGraph.SymbolType.Circle
                                        curv2.ShowMarker = True
                                        ' No curve is added for other support types, and the
                                        ' shared min/max points stay as they were.
                                        gr.addCurve(curv2)
                                    End With


                                End If

                                '-----------------------------------------------------------
                                gr.GraphTitle = Reports.lstr(2038)
                                ' Set whether or not a curve was drawn, so a support of another
                                ' type still leaves these titles on the chart.
                                gr.XAxisTitle = Reports.lstr(2020)
                                gr.YAxisTitle = Reports.lstr(2039) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                '-----------------------------------------------------------
                                '################################################################################
                                'DIAGRAMMI SULL'ANCORAGGIO
                                '################################################################################
                                '-----------------------------------------------------------
                            Case Reports.lstr(2334) 'R
                                '###################################################
                                '##        PROGRESS R VERSES INSTALLATION STEP    ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints
                                        ' Fx is plotted without division, so the value matches the
                                        ' stored force.
                                        If .Supports(k).IsActive(ii) Then
                                            ' Same as the scaled force case but without dividing
                                            ' by S, hence UnitF alone on the Y title.
                                            y(ii) = .Supports(k).Fx(ii)
                                        End If

                                        X(ii) = ii


                                        ' Example: Fx = {0, 400, 350} with stage 0 inactive leaves
                                        ' the labels at (0; 0) and (1; 400).
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("R " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLING
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2034)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' Unscaled force, so the Y title carries UnitF only.
                                    gr.YAxisTitle = Reports.lstr(2034) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & ")"

                                End With

                                '-----------------------------------------------------------
                            Case Reports.lstr(2335)
                                '###################################################
                                '##      PROGRESS R-CAP MIN VERSES INSTALLATION STEP    ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        ' Inactive stages skip both reads, as in the scaled
                                        ' version.
                                        If .Supports(k).IsActive(ii) Then
                                            ' Smaller of the two capacities per stage, unscaled.
                                            ' Example: PallSTR = 300 and PallGEO = 250 give 250.
                                            y(ii) = Math.Min(.Supports(k).PallSTR(ii), .Supports(k).PallGEO(ii))
                                        End If


                                        X(ii) = ii


                                        ' The comparison is on the plotted capacity, with the
                                        ' zeros of inactive stages included.
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("RCapMIN " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2035)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' The unit is UnitF alone because no division by S is made
                                    ' here.
                                    gr.YAxisTitle = Reports.lstr(2040) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & ")"

                                End With

                                '-----------------------------------------------------------
                            Case Reports.lstr(2336)
                                '###################################################
                                '##       PROGRESS R-CAP STR VERSES INSTALLATION STEP    ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        ' Example: PallSTR = {0, 300, 300} with stage 0 inactive
                                        ' gives a flat curve at 300 from stage 1 on.
                                        If .Supports(k).IsActive(ii) Then
                                            ' Unscaled PallSTR, one value per stage.
                                            y(ii) = .Supports(k).PallSTR(ii)
                                        End If


                                        X(ii) = ii


                                        ' Both tests are strict, so when several stages hold equal
                                        ' values the first of them keeps the label.
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("RCapSTR " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2036)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' This case shares the title index Reports.lstr(2037) with the
                                    ' scaled structural case, here with UnitF alone.
                                    gr.YAxisTitle = Reports.lstr(2037) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & ")"

                                End With

                                '-----------------------------------------------------------
                                'Geomechanical
                                '-----------------------------------------------------------
                            Case Reports.lstr(2337)

                                ' Only supports with Type = 0 get a curve. The titles below are
                                ' set either way.
                                If Project3D.DesignSections(item).Supports(k).Type = 0 Then
                                    'Generate the set of information used in calculation   
                                    With Project3D.DesignSections(item)

                                        '-----------------------------------------------------------
                                        ' DIMENSIONING
                                        ' -----------------------------------------------------------
                                        Dim numberOfPoints = .GetNumberOfStages()
                                        Dim X(numberOfPoints) As Double
                                        Dim y(numberOfPoints) As Double
                                        '-----------------------------------------------------------
                                        ' FILLING
                                        ' -----------------------------------------------------------
                                        For ii As Integer = 0 To numberOfPoints

                                            If .Supports(k).IsActive(ii) Then
                                                ' Unscaled PallGEO, zero on inactive stages.
                                                y(ii) = .Supports(k).PallGEO(ii)
                                            End If


                                            X(ii) = ii


                                            ' Example: PallGEO = {0, 250, 200} with stage 0
                                            ' inactive gives labels at (0; 0) and (1; 250).
                                            If y(ii) < minY Then
                                                minX = X(ii)
                                                minY = y(ii)
                                            End If
                                            If y(ii) > maxY Then
                                                maxX = X(ii)
                                                maxY = y(ii)
                                            End If

                                        Next
                                        '-----------------------------------------------------------
                                        ' GRAPH CURVE PLOTTING
                                        ' -----------------------------------------------------------
                                        Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("RCapGEO " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                        curv2.Width = Me.curveWidth
                                        curv2.Symbol = ZedGraph.SymbolType.Circle
                                        curv2.ShowMarker = True
                                        gr.addCurve(curv2)
                                    End With


                                End If

                                '-----------------------------------------------------------
                                gr.GraphTitle = Reports.lstr(2038)
                                ' Set outside the Type check, so it applies even when no curve was
                                ' added.
                                gr.XAxisTitle = Reports.lstr(2020)
                                ' The unit is UnitF alone, the unscaled counterpart of the scaled
                                ' geotechnical title.
                                gr.YAxisTitle = Reports.lstr(2039) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & ")"

                                '-----------------------------------------------------------
                                '################################################################################
                                'DIAGRAMMI SULL'ANCORAGGIO RAPPORTATI ALLA FORZA NOMINALE
                                '################################################################################

                            Case Reports.lstr(2338)
                                '###################################################
                                '##      PROGRESS R-CAP SE VERSES INSTALLATION STEP ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        If .Supports(k).IsActive(ii) Then
                                            ' StressCheck is plotted as stored, with no division,
                                            ' and the Y title has no unit.
                                            y(ii) = .Supports(k).StressCheck(ii)
                                        End If

                                        ' X is the stage index, as in every support history, so
                                        ' inactive stages show as zero points along the axis.
                                        X(ii) = ii


                                        ' Example: StressCheck = {0, 0.6, 0.9} with stage 0
                                        ' inactive gives labels at (0; 0) and (2; 0.9).
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("R/CAP " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2041)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' The Y title carries no unit because the value is plotted as
                                    ' stored.
                                    gr.YAxisTitle = Reports.lstr(2042)

                                End With

                                '-----------------------------------------------------------
                            Case Reports.lstr(2339)
                                '###################################################
                                '##      PROGRESS R-CAP STR verses installation step ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' -----------------------------------------------------------
                                    For ii As Integer = 0 To numberOfPoints

                                        If .Supports(k).IsActive(ii) Then
                                            ' StressCheckSTR as stored, one value per stage, zero
                                            ' on inactive ones.
                                            y(ii) = .Supports(k).StressCheckSTR(ii)
                                        End If


                                        X(ii) = ii


                                        ' The comparison is on the stored value, including the
                                        ' zeros of inactive stages.
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("R/STR " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2052)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' The title pair Reports.lstr(2052)/2053 differs from the
                                    ' Reports.lstr(2041)/2042 pair of the previous case.
                                    gr.YAxisTitle = Reports.lstr(2053)

                                End With

                            ' The values come from StressCheckGEO, and the legend prefix below is
                            ' "R/GEO ".
                            Case Reports.lstr(2340)
                                '###################################################
                                '##      PROGRESS R-CAP GEO VERSES INSTALLATION STEP    ##
                                '###################################################
                                If Project3D.DesignSections(item).Supports(k).Type = 0 Then

                                    'Generate the set of information used in calculation   
                                    With Project3D.DesignSections(item)

                                        '-----------------------------------------------------------
                                        ' DIMENSIONING
                                        ' -----------------------------------------------------------
                                        Dim numberOfPoints = .GetNumberOfStages()
                                        Dim X(numberOfPoints) As Double
                                        Dim y(numberOfPoints) As Double
                                        '-----------------------------------------------------------
                                        ' FILLING
                                        ' -----------------------------------------------------------
                                        For ii As Integer = 0 To numberOfPoints

                                            If .Supports(k).IsActive(ii) Then
                                                ' Only reached for Type = 0, with inactive stages at
                                                ' zero.
                                                y(ii) = .Supports(k).StressCheckGEO(ii)
                                            End If

                                            X(ii) = ii


                                            ' As in the other Type 0 cases, only Type 0 supports
                                            ' update the min/max points.
                                            If y(ii) < minY Then
                                                minX = X(ii)
                                                minY = y(ii)
                                            End If
                                            If y(ii) > maxY Then
                                                maxX = X(ii)
                                                maxY = y(ii)
                                            End If

                                        Next
                                        '-----------------------------------------------------------
                                        ' GRAPH CURVE PLOTTING
                                        ' -----------------------------------------------------------
                                        Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("R/GEO " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                        curv2.Width = Me.curveWidth
                                        curv2.Symbol = ZedGraph.SymbolType.Circle
                                        curv2.ShowMarker = True
                                        gr.addCurve(curv2)
                                    End With

                                End If
                                '-----------------------------------------------------------
                                gr.GraphTitle = Reports.lstr(2043)
                                ' Set outside the Type check, like the other geotechnical cases.
                                gr.XAxisTitle = Reports.lstr(2020)
                                ' The Y title has no unit, as for the other values plotted as
                                ' stored.
                                gr.YAxisTitle = Reports.lstr(2044)

                            ' This case computes Fx / S exactly as the scaled force case does, but
                            ' with its own graph title and the type string as the legend prefix.
                            Case Reports.lstr(2341)
                                '###################################################
                                '##     FORCE MEASURED BY LOADCELL   ##
                                '###################################################

                                'Generate the set of information used in calculation   
                                With Project3D.DesignSections(item)

                                    '-----------------------------------------------------------
                                    ' DIMENSIONING
                                    ' -----------------------------------------------------------
                                    Dim numberOfPoints = .GetNumberOfStages()
                                    Dim X(numberOfPoints) As Double
                                    Dim y(numberOfPoints) As Double
                                    '-----------------------------------------------------------
                                    ' FILLING
                                    ' ----------------------------------------------------------- 
                                    For ii As Integer = 0 To numberOfPoints

                                        If .Supports(k).IsActive(ii) Then
                                            ' Fx divided by S, as in the scaled force case.
                                            y(ii) = .Supports(k).Fx(ii) / .Supports(k).S
                                        End If

                                        X(ii) = ii

                                        ' Example: Fx = {0, 300} with stage 0 inactive and S = 1.5
                                        ' gives y = {0, 200}, with labels at (0; 0) and (1; 200).
                                        If y(ii) < minY Then
                                            minX = X(ii)
                                            minY = y(ii)
                                        End If
                                        If y(ii) > maxY Then
                                            maxX = X(ii)
                                            maxY = y(ii)
                                        End If

                                    Next
                                    '-----------------------------------------------------------
                                    ' GRAPH CURVE PLOTTING
                                    ' -----------------------------------------------------------
                                    Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve(type & " " & generateCurveString(item, -1, k, False), generateCurveColor(), X, y)
                                    ' The legend prefix is the type string itself, so it follows
                                    ' the current language.
                                    curv2.Width = Me.curveWidth
                                    curv2.Symbol = ZedGraph.SymbolType.Circle
                                    curv2.ShowMarker = True
                                    ' Each support index in coll3 that passes the filter adds one
                                    ' loadcell curve per design section.
                                    gr.addCurve(curv2)

                                    '-----------------------------------------------------------
                                    ' GRAPH STYLIG
                                    ' -----------------------------------------------------------
                                    gr.GraphTitle = Reports.lstr(2045)
                                    gr.XAxisTitle = Reports.lstr(2020)
                                    ' The Y title is only the unit pair, with no Reports.lstr text
                                    ' before it.
                                    gr.YAxisTitle = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL

                                End With


                        End Select
                    End If

                Next

                '-----------------------------------------------------------
                ' 4.GRAFICI DEL MURO FASE PER FASE
                ' -----------------------------------------------------------

                For Each k As Integer In coll2
                    ' Same stage range check as the settlement loop, repeated for each design
                    ' section.
                    If k >= 0 And k <= MOD_3D_Project.Project3D.DesignSections(item).GetNumberOfStages() Then
                        ' Every selected element is drawn for every valid stage, so two stages and
                        ' three elements give six profiles.
                        For Each elm As Integer In coll3

                            ' And binds tighter than Or, so this test reads (diag is neither
                            ' Reports.lstr(2303) nor Reports.lstr(2350) And elm is in
                            ' 0..GetNumberOfWalls) Or (diag = Reports.lstr(2303) And
                            ' supportExists(item, elm)). The filter in the per-element loop above
                            ' is grouped the same way, with diag in both alternatives too. VB
                            ' And and Or do not short-circuit, so GetNumberOfWalls and
                            ' supportExists are evaluated for every element whichever side
                            ' decides. When the whole test is False, the ElseIf further down takes
                            ' Reports.lstr(2350) with WallElementsExists.
                            If diag <> Reports.lstr(2303) And diag <> Reports.lstr(2350) And elm >= 0 And elm <= MOD_3D_Project.Project3D.DesignSections(item).GetNumberOfWalls Or (diag = Reports.lstr(2303) And supportExists(item, elm)) Then

                                ' The stage k selects the second index of the two-dimensional
                                ' result arrays below, written as (row, k).
                                Select Case type

                                    '###################################################
                                    '##            M Profile                          ##
                                    '###################################################
                                    Case Reports.lstr(2305)
                                        ' TraceLabel is reset for each stage and element, so every
                                        ' profile gets one visible legend label.
                                        Dim TraceLabel As Boolean = False
                                        ' The label includes both stage and element, unlike the
                                        ' envelope and capacity curves, which pass -1 for the
                                        ' stage.
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        ' Colour and symbol are requested anew for each stage and
                                        ' element pair. The pair's markers and profile share them,
                                        ' while every other pair makes its own requests.
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        Dim markColor As Color = generateCurveColor()
                                        With Project3D.DesignSections(item)

                                            ' The row count comes from EL, so M(·, k) must have at
                                            ' least as many rows.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' X and Y have one slot per row. The profile is a
                                            ' single line, without the backwards and forwards
                                            ' layout of the envelopes.
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            For ii As Integer = 0 To numberOfPoints
                                                ' Negated and divided by .MyWall(elm).S(), the same
                                                ' transform as the envelope, so stage curves and
                                                ' envelope line up on one axis.
                                                X(ii) = -.Staging(elm).Wres.RES.M(ii, k) / .MyWall(elm).S()
                                                Y(ii) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Each point is compared on X only, across every
                                                ' stage and element drawn in this call.
                                                If X(ii) < minX Then 'AGGIORNARE LA BOX GLOBALE
                                                    ' The search spans every stage and element drawn in
                                                    ' this call, so the labels mark the overall
                                                    ' extremes, not those of one curve.
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then 'AGGIORNARE LA BOX GLOBALE
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                ' Markers also appear when ShowMyMarks is True, even
                                                ' with the check box off.
                                                If gr.chkShowMarkers.Checked Or ShowMyMarks Then
                                                    ' Markers every 20 rows: rows 0, 20, 40 and so on.
                                                    If ii Mod 20 = 0 Then
                                                        ' Example: with numberOfPoints = 45, markers go on
                                                        ' rows 0, 20 and 40.
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("M " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            'Envelope drawn once behind the stage curves
                                            If Not Esteso And graph.showEnvelope.Checked Then
                                                ' The nested call gets its own min/max points and
                                                ' labels, and runs the TextObj visibility pass once
                                                ' more. It is placed after the markers and before
                                                ' the stage curve.
                                                addGraphs(graph, Reports.lstr(2300), Reports.lstr(2308), 2)
                                                ' Esteso stops a second envelope request for later
                                                ' stages and elements of this call. The envelope is
                                                ' drawn on graph, the form's own chart, even when gr
                                                ' is another picker.
                                                Esteso = True
                                            End If

                                            ' Main profile of this stage and element. widthFactor
                                            ' applies here but not to the markers.
                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("M " & nomeCurva, markColor, X, Y)
                                            ' widthFactor thickens only this line. The markers
                                            ' stay at width 1.
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            ' Hides the full profile's label once a marker label
                                            ' is shown, so the legend shows the entry once.
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If

                                            ' The wall moment profile uses Reports.lstr(2000) as
                                            ' its graph title, which the capacity case below
                                            ' shares.
                                            gr.GraphTitle = Reports.lstr(2000)
                                            gr.XAxisTitle = Reports.lstr(2049) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                        End With

                                    '###################################################
                                    '##            M capacity                         ##
                                    '###################################################
                                    Case Reports.lstr(2352)
                                        ' The capacity case takes its data from column k of MultL
                                        ' and MultR, but leaves the stage out of its legend.
                                        Dim TraceLabel As Boolean = False
                                        ' -1 as stage keeps the stage out of the legend, although
                                        ' the values come from stage k.
                                        Dim nomeCurva As String = generateCurveString(item, -1, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' Capacity diagrams offer the fill option, like the
                                            ' envelopes.
                                            gr.fillEnvelope.Enabled = True
                                            ' Alpha 100 of 255 for the fill segments.
                                            Dim colorTrans As Color = Color.FromArgb(100, markColor.R, markColor.G, markColor.B)

                                            ' The rows come from EL, so MultL and MultR must hold
                                            ' at least as many rows at column k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' Same backwards and forwards layout as the moment
                                            ' envelope: numberOfPoints = 2 gives left indices 2,
                                            ' 1, 0 and right indices 3, 4, 5.
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer
                                            Dim low As Integer
                                            Dim top As Integer

                                            ' low and top follow the envelope layout, so the
                                            ' outline runs down the left capacity and back up the
                                            ' right one.
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                low = numberOfPoints - ii
                                                top = numberOfPoints + ii + 1

                                                ' Only the left capacity is negated, so MultL is
                                                ' drawn on the negative side and MultR on the
                                                ' positive one. Both are divided by
                                                ' .MyWall(elm).S().
                                                X(low) = -.Staging(elm).Wres.RES.MultL(ii, k) / .MyWall(elm).S()
                                                Y(low) = .Staging(elm).Wres.RES.EL(ii)
                                                ' MultR is stored with its own sign, without the
                                                ' negation used for MultL.
                                                X(top) = .Staging(elm).Wres.RES.MultR(ii, k) / .MyWall(elm).S()
                                                Y(top) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Both sides are tested against both extremes, so
                                                ' the labels can land on either capacity.
                                                If X(low) < minX Then
                                                    minX = X(low)
                                                    minY = Y(low)
                                                End If
                                                If X(low) > maxX Then
                                                    maxX = X(low)
                                                    maxY = Y(low)
                                                End If
                                                If X(top) < minX Then
                                                    minX = X(top)
                                                    minY = Y(top)
                                                End If
                                                If X(top) > maxX Then
                                                    maxX = X(top)
                                                    maxY = Y(top)
                                                End If

                                                ' Fill segments at rows 0, 5, 10 and so on, read
                                                ' from graph's check box.
                                                If graph.fillEnvelope.Checked And ii Mod 5 = 0 Then
                                                    'Plot the segment each 5 calculations step
                                                    Dim seg(1) As Double
                                                    Dim el(1) As Double
                                                    ' The fill segment spans from the left capacity to
                                                    ' the right one at the same elevation.
                                                    seg(0) = X(low)
                                                    el(0) = Y(low)
                                                    seg(1) = X(top)
                                                    el(1) = Y(top)
                                                    Dim curvEnv As correlationControl.GraphCurve = New correlationControl.GraphCurve("", colorTrans, seg, el)
                                                    curvEnv.Width = Me.curveWidth
                                                    gr.addCurve(curvEnv, False)
                                                End If

                                                ' Markers at rows 0, 20, 40 and so on on both sides,
                                                ' shown only when the check box is ticked.
                                                ' ShowMyMarks is not checked here.
                                                If gr.chkShowMarkers.Checked And ii Mod 20 = 0 Then
                                                    Dim mx(0) As Double
                                                    Dim mel(0) As Double

                                                    ' The first marker of a row sits on the left
                                                    ' capacity.
                                                    mx(0) = X(low)
                                                    mel(0) = Y(low)
                                                    Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Mcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    ' The second marker of the row sits on the right
                                                    ' capacity.
                                                    mx(0) = X(top)
                                                    mel(0) = Y(top)
                                                    curv = New correlationControl.GraphCurve("Mcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    If Not TraceLabel Then
                                                        curv.myCurve.Label.IsVisible = True
                                                        TraceLabel = True
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2000)
                                            gr.XAxisTitle = Reports.lstr(2049) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Mcap " & nomeCurva, markColor, X, Y)
                                            ' widthFactor widens the capacity outline, while the
                                            ' fill segments and markers keep their own widths.
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            V Profile                          ##
                                    '###################################################
                                    Case Reports.lstr(2306)
                                        ' This case switches on both envelope options, and only
                                        ' for the picker it draws into.
                                        gr.showEnvelope.Enabled = True
                                        ' Only the two shear-profile cases enable showEnvelope.
                                        ' The moment profiles read graph.showEnvelope.Checked
                                        ' without enabling it here.
                                        gr.fillEnvelope.Enabled = True
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' Rows come from EL, and VI and VJ must cover the same
                                            ' rows at column k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' There are two slots per row, VI at the even index
                                            ' and VJ at the odd one, so the line steps from VI to
                                            ' VJ at each elevation.
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer

                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                ' Worked example: ii = 3 writes VI to index 6 and VJ
                                                ' to index 7. Both are divided by .MyWall(elm).S(),
                                                ' with no sign change.
                                                X(ctr) = .Staging(elm).Wres.RES.VI(ii, k) / .MyWall(elm).S()
                                                X(ctr + 1) = .Staging(elm).Wres.RES.VJ(ii, k) / .MyWall(elm).S()
                                                Y(ctr) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(ctr + 1) = .Staging(elm).Wres.RES.EL(ii)

                                                ' All four tests are strict, so a value tied with
                                                ' the current extreme leaves the earlier point as
                                                ' the label.
                                                If X(ctr) < minX Then
                                                    minX = X(ctr)
                                                    minY = Y(ctr)
                                                End If
                                                If X(ctr + 1) < minX Then
                                                    minX = X(ctr + 1)
                                                    minY = Y(ctr + 1)
                                                End If
                                                If X(ctr) > maxX Then
                                                    maxX = X(ctr)
                                                    maxY = Y(ctr)
                                                End If
                                                If X(ctr + 1) > maxX Then
                                                    maxX = X(ctr + 1)
                                                    maxY = Y(ctr + 1)
                                                End If

                                                ' Markers only on the VI point of every 20th row, so
                                                ' one marker per marked row.
                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        ' ctr is the even slot, the VI value of this row.
                                                        mx(0) = X(ctr)
                                                        mel(0) = Y(ctr)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("V " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            'Envelope drawn once behind the stage curves
                                            If Not Esteso And graph.showEnvelope.Checked Then
                                                ' Adds the shear envelope once per call, guarded by
                                                ' Esteso, before the stage curve is added.
                                                addGraphs(graph, Reports.lstr(2300), Reports.lstr(2309), 2)
                                                Esteso = True
                                            End If

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("V " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If

                                            ' Reports.lstr(2001) serves both as the graph title
                                            ' and as the X-title text for the shear profile.
                                            gr.GraphTitle = Reports.lstr(2001)
                                            gr.XAxisTitle = Reports.lstr(2001) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                        End With

                                    '###################################################
                                    '##            V capacity                         ##
                                    '###################################################
                                    Case Reports.lstr(2353)
                                        Dim TraceLabel As Boolean = False
                                        ' The legend leaves out the stage, as for the moment
                                        ' capacity.
                                        Dim nomeCurva As String = generateCurveString(item, -1, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            gr.fillEnvelope.Enabled = True
                                            Dim colorTrans As Color = Color.FromArgb(100, markColor.R, markColor.G, markColor.B)

                                            ' The rows come from EL, so VultL and VultR must hold
                                            ' at least as many rows at column k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer
                                            Dim low As Integer
                                            Dim top As Integer

                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                low = numberOfPoints - ii
                                                top = numberOfPoints + ii + 1

                                                ' VultL is negated and VultR kept, as with MultL and
                                                ' MultR. Both are divided by .MyWall(elm).S().
                                                X(low) = -.Staging(elm).Wres.RES.VultL(ii, k) / .MyWall(elm).S()
                                                Y(low) = .Staging(elm).Wres.RES.EL(ii)
                                                ' Same layout as the moment capacity, using low and
                                                ' top.
                                                X(top) = .Staging(elm).Wres.RES.VultR(ii, k) / .MyWall(elm).S()
                                                Y(top) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Example: VultL = 50, VultR = 45 and S() = 2.5 give
                                                ' X(low) = -20 and X(top) = 18 at the same
                                                ' elevation.
                                                If X(low) < minX Then
                                                    minX = X(low)
                                                    minY = Y(low)
                                                End If
                                                If X(low) > maxX Then
                                                    maxX = X(low)
                                                    maxY = Y(low)
                                                End If
                                                If X(top) < minX Then
                                                    minX = X(top)
                                                    minY = Y(top)
                                                End If
                                                If X(top) > maxX Then
                                                    maxX = X(top)
                                                    maxY = Y(top)
                                                End If

                                                ' The fill segments here use the same spacing of
                                                ' every fifth row as the other envelope-style
                                                ' diagrams.
                                                If graph.fillEnvelope.Checked And ii Mod 5 = 0 Then
                                                    Dim seg(1) As Double
                                                    Dim el(1) As Double
                                                    seg(0) = X(low)
                                                    el(0) = Y(low)
                                                    seg(1) = X(top)
                                                    el(1) = Y(top)
                                                    Dim curvEnv As correlationControl.GraphCurve = New correlationControl.GraphCurve("", colorTrans, seg, el)
                                                    curvEnv.Width = Me.curveWidth
                                                    gr.addCurve(curvEnv, False)
                                                End If

                                                If gr.chkShowMarkers.Checked And ii Mod 20 = 0 Then
                                                    Dim mx(0) As Double
                                                    Dim mel(0) As Double

                                                    mx(0) = X(low)
                                                    mel(0) = Y(low)
                                                    Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Vcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    mx(0) = X(top)
                                                    mel(0) = Y(top)
                                                    curv = New correlationControl.GraphCurve("Vcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    If Not TraceLabel Then
                                                        curv.myCurve.Label.IsVisible = True
                                                        TraceLabel = True
                                                    End If
                                                End If
                                            Next

                                            ' The shear capacity reuses the shear title and the
                                            ' force-per-length unit.
                                            gr.GraphTitle = Reports.lstr(2001)
                                            gr.XAxisTitle = Reports.lstr(2001) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Vcap " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            P Profile                          ##
                                    '###################################################
                                    Case Reports.lstr(2307)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' One point per row. Rows come from EL and P must
                                            ' match at column k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' There is one slot per row: P is drawn as a single
                                            ' line with no step layout.
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            For ii As Integer = 0 To numberOfPoints
                                                ' P is divided by .MyWall(elm).S() and not negated.
                                                X(ii) = .Staging(elm).Wres.RES.P(ii, k) / .MyWall(elm).S()
                                                Y(ii) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Example: P(ii, k) = 90 and S() = 3 give X(ii) = 30
                                                ' at EL(ii).
                                                If X(ii) < minX Then
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                If gr.chkShowMarkers.Checked Or ShowMyMarks Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("P " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' Reports.lstr(2002) serves both as the graph title
                                            ' and as the X-title text for the pressures.
                                            gr.GraphTitle = Reports.lstr(2002)
                                            gr.XAxisTitle = Reports.lstr(2002) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("P " & nomeCurva, markColor, X, Y)
                                            ' Uses curveWidth without widthFactor, like the other
                                            ' pressure and stress profiles below.
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Horizontal stresses                ##
                                    '###################################################
                                    Case Reports.lstr(2311)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' The rows come from EL, so SpLI, SpLJ, SpRI and SpRJ
                                            ' must each have at least as many entries, with R
                                            ' covering stage k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 4 + 3) As Double
                                            Dim Y(numberOfPoints * 4 + 3) As Double
                                            Dim ctr As Integer
                                            Dim nPnt As Integer
                                            Dim low1 As Integer
                                            Dim low2 As Integer
                                            Dim top1 As Integer
                                            Dim top2 As Integer

                                            ' Same layout as the shear envelope: 4 *
                                            ' numberOfPoints + 4 slots, with the left pair written
                                            ' backwards below nPnt + 1 and the right pair forwards
                                            ' above it. For numberOfPoints = 1: rows 0 and 1 land
                                            ' on 3, 2 then 1, 0 on the left, and on 4, 5 then 6, 7
                                            ' on the right.
                                            nPnt = numberOfPoints * 2 + 1

                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                low1 = nPnt - ctr
                                                low2 = low1 - 1
                                                top1 = nPnt + ctr + 1
                                                top2 = top1 + 1

                                                ' The left side, from SpLI and SpLJ, is negated. The
                                                ' right side, from SpRI and SpRJ, is not. R(k) picks
                                                ' stage k. No division by S is applied here.
                                                X(low1) = -.Staging(elm).Wres.SpLI(ii).R(k)
                                                X(low2) = -.Staging(elm).Wres.SpLJ(ii).R(k)
                                                Y(low1) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(low2) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Right side values as stored.
                                                X(top1) = .Staging(elm).Wres.SpRI(ii).R(k)
                                                X(top2) = .Staging(elm).Wres.SpRJ(ii).R(k)
                                                Y(top1) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(top2) = .Staging(elm).Wres.RES.EL(ii)

                                                ' There are eight strict tests per row, as in the
                                                ' shear envelope, covering all four stress points.
                                                If X(low1) < minX Then
                                                    minX = X(low1)
                                                    minY = Y(low1)
                                                End If
                                                If X(low2) < minX Then
                                                    minX = X(low2)
                                                    minY = Y(low2)
                                                End If
                                                If X(low1) > maxX Then
                                                    maxX = X(low1)
                                                    maxY = Y(low1)
                                                End If
                                                If X(low2) > maxX Then
                                                    maxX = X(low2)
                                                    maxY = Y(low2)
                                                End If
                                                If X(top1) < minX Then
                                                    minX = X(top1)
                                                    minY = Y(top1)
                                                End If
                                                If X(top2) < minX Then
                                                    minX = X(top2)
                                                    minY = Y(top2)
                                                End If
                                                If X(top1) > maxX Then
                                                    maxX = X(top1)
                                                    maxY = Y(top1)
                                                End If
                                                If X(top2) > maxX Then
                                                    maxX = X(top2)
                                                    maxY = Y(top2)
                                                End If

                                                If gr.chkShowMarkers.Checked Or ShowMyMarks Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double

                                                        mx(0) = X(low1)
                                                        mel(0) = Y(low1)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("SigmaH " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        mx(0) = X(top1)
                                                        mel(0) = Y(top1)
                                                        curv = New correlationControl.GraphCurve("SigmaH " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' Runs after the loop and after the min/max search.
                                            ' Index 0 is low2 of the last row, so it takes the
                                            ' value at index 1, low1 of that same row. The drawn
                                            ' outline therefore starts with two equal X values at
                                            ' the last row.
                                            X(0) = X(1)

                                            ' The unit goes into the graph title because the X
                                            ' title is left empty for this diagram.
                                            gr.GraphTitle = Reports.lstr(2006) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("SigmaH " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Water pressures                    ##
                                    '###################################################
                                    Case Reports.lstr(2312)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' Two slots per row, one per side, in the backwards
                                            ' and forwards layout.
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer
                                            Dim low As Integer
                                            Dim top As Integer

                                            ' Example: with numberOfPoints = 2, row ii = 0 writes
                                            ' WpresL to index 2 and WpresR to index 3.
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                low = numberOfPoints - ii
                                                top = numberOfPoints + ii + 1

                                                ' The left water pressure is negated, so the two
                                                ' sides plot on opposite sides of zero. Not divided
                                                ' by S.
                                                X(low) = -.Staging(elm).Wres.WpresL(ii, k)
                                                Y(low) = .Staging(elm).Wres.RES.EL(ii)
                                                ' The right water pressure is kept as stored.
                                                X(top) = .Staging(elm).Wres.WpresR(ii, k)
                                                Y(top) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Both sides are tested against both extremes, since
                                                ' after negation the left side can give the minimum
                                                ' and the right side the maximum.
                                                If X(low) < minX Then
                                                    minX = X(low)
                                                    minY = Y(low)
                                                End If
                                                If X(low) > maxX Then
                                                    maxX = X(low)
                                                    maxY = Y(low)
                                                End If
                                                If X(top) < minX Then
                                                    minX = X(top)
                                                    minY = Y(top)
                                                End If
                                                If X(top) > maxX Then
                                                    maxX = X(top)
                                                    maxY = Y(top)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double

                                                        ' Markers on both sides of every 20th row.
                                                        mx(0) = X(low)
                                                        mel(0) = Y(low)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("U " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        mx(0) = X(top)
                                                        mel(0) = Y(top)
                                                        curv = New correlationControl.GraphCurve("U " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' The unit goes into the graph title and the X title
                                            ' is empty, as for the horizontal stresses.
                                            gr.GraphTitle = Reports.lstr(2007) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("U " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Surcharge pressures                ##
                                    '###################################################
                                    Case Reports.lstr(2313)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' The rows come from EL, so QpresI and QpresJ must
                                            ' hold as many rows at column k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer

                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                ' Both surcharge values are negated and drawn as a
                                                ' step at each row.
                                                X(ctr) = -.Staging(elm).Wres.QpresI(ii, k)
                                                X(ctr + 1) = -.Staging(elm).Wres.QpresJ(ii, k)
                                                Y(ctr) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(ctr + 1) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Example: QpresI = 10 and QpresJ = 12 on a row give
                                                ' X = -10 and -12 at the same elevation, and the -12
                                                ' point is tested second.
                                                If X(ctr) < minX Then
                                                    minX = X(ctr)
                                                    minY = Y(ctr)
                                                End If
                                                If X(ctr) > maxX Then
                                                    maxX = X(ctr)
                                                    maxY = Y(ctr)
                                                End If
                                                If X(ctr + 1) < minX Then
                                                    minX = X(ctr + 1)
                                                    minY = Y(ctr + 1)
                                                End If
                                                If X(ctr + 1) > maxX Then
                                                    maxX = X(ctr + 1)
                                                    maxY = Y(ctr + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ctr)
                                                        mel(0) = Y(ctr)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Surch " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2008) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Surch " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Seismic pressures                  ##
                                    '###################################################
                                    Case Reports.lstr(2314)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' This case uses the same two-slot layout as the
                                            ' surcharge, reading EQI and EQJ at column k.
                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer

                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                ' Both seismic values are negated and drawn as a
                                                ' step at each row, as with the surcharge.
                                                X(ctr) = -.Staging(elm).Wres.EQI(ii, k)
                                                X(ctr + 1) = -.Staging(elm).Wres.EQJ(ii, k)
                                                Y(ctr) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(ctr + 1) = .Staging(elm).Wres.RES.EL(ii)

                                                ' Example: EQI = 4 and EQJ = 6 give X = -4 and -6.
                                                ' The -6 point becomes the minimum if nothing lower
                                                ' has been seen.
                                                If X(ctr) < minX Then
                                                    minX = X(ctr)
                                                    minY = Y(ctr)
                                                End If
                                                If X(ctr) > maxX Then
                                                    maxX = X(ctr)
                                                    maxY = Y(ctr)
                                                End If
                                                If X(ctr + 1) < minX Then
                                                    minX = X(ctr + 1)
                                                    minY = Y(ctr + 1)
                                                End If
                                                If X(ctr + 1) > maxX Then
                                                    maxX = X(ctr + 1)
                                                    maxY = Y(ctr + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ctr)
                                                        mel(0) = Y(ctr)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("EQ " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2009) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("EQ " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            All pressures                      ##
                                    '###################################################
                                    Case Reports.lstr(2315)
                                        ' Each nested call has its own local min/max points and
                                        ' its own Esteso flag. So every pressure type adds its own
                                        ' pair of min/max labels, and none of them is compared
                                        ' with the others.
                                        addGraphs(gr, Reports.lstr(2300), Reports.lstr(2311), 1)
                                        ' All four nested calls pass gr, so every pressure type
                                        ' lands on the same picker as this call. The envelope
                                        ' calls elsewhere pass graph instead.
                                        addGraphs(gr, Reports.lstr(2300), Reports.lstr(2312), 1)
                                        addGraphs(gr, Reports.lstr(2300), Reports.lstr(2313), 1)
                                        addGraphs(gr, Reports.lstr(2300), Reports.lstr(2314), 1)
                                        ' The titles are set after the four nested calls because
                                        ' each of those calls sets its own title and axis names.
                                        ' Moving these lines above the calls would leave the last
                                        ' nested call's titles on the chart.
                                        gr.GraphTitle = Reports.lstr(2010)
                                        ' 'Pressures' is fixed English text, unlike the localized
                                        ' titles elsewhere.
                                        gr.XAxisTitle = "Pressures (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                        gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                    '###################################################
                                    '##            Total vertical stresses            ##
                                    '###################################################
                                    Case Reports.lstr(2318)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' Left and right halves laid out as with low and top.
                                            ' Here the indices are written inline as
                                            ' numberOfPoints - ii and numberOfPoints + ii + 1.
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double

                                            ' Example: with numberOfPoints = 3, ii = 1 writes SvTL
                                            ' to index 2 and SvTR to index 5.
                                            For ii As Integer = 0 To numberOfPoints
                                                ' SvTL is negated and SvTR kept, so the left side
                                                ' plots below zero and the right side above it.
                                                X(numberOfPoints - ii) = -.Staging(elm).Wres.SvTL(ii, k)
                                                X(numberOfPoints + ii + 1) = .Staging(elm).Wres.SvTR(ii, k)
                                                Y(numberOfPoints - ii) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(numberOfPoints + ii + 1) = .Staging(elm).Wres.RES.EL(ii)

                                                ' There are four strict tests per row, left then
                                                ' right, so a tie keeps the left point.
                                                If X(numberOfPoints - ii) < minX Then
                                                    minX = X(numberOfPoints - ii)
                                                    minY = Y(numberOfPoints - ii)
                                                End If
                                                If X(numberOfPoints - ii) > maxX Then
                                                    maxX = X(numberOfPoints - ii)
                                                    maxY = Y(numberOfPoints - ii)
                                                End If
                                                If X(numberOfPoints + ii + 1) < minX Then
                                                    minX = X(numberOfPoints + ii + 1)
                                                    minY = Y(numberOfPoints + ii + 1)
                                                End If
                                                If X(numberOfPoints + ii + 1) > maxX Then
                                                    maxX = X(numberOfPoints + ii + 1)
                                                    maxY = Y(numberOfPoints + ii + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double

                                                        mx(0) = X(numberOfPoints - ii)
                                                        mel(0) = Y(numberOfPoints - ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("SigmaVt " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        mx(0) = X(numberOfPoints + ii + 1)
                                                        mel(0) = Y(numberOfPoints + ii + 1)
                                                        curv = New correlationControl.GraphCurve("SigmaVt " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2013) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("SigmaVt " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Effective vertical stresses        ##
                                    '###################################################
                                    Case Reports.lstr(2319)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double

                                            ' Example: SvL = 80 and SvR = 60 on a row give X = -80
                                            ' on the left half and 60 on the right.
                                            For ii As Integer = 0 To numberOfPoints
                                                ' Same layout as the total vertical stress, using
                                                ' SvL and SvR.
                                                X(numberOfPoints - ii) = -.Staging(elm).Wres.SvL(ii, k)
                                                X(numberOfPoints + ii + 1) = .Staging(elm).Wres.SvR(ii, k)
                                                Y(numberOfPoints - ii) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(numberOfPoints + ii + 1) = .Staging(elm).Wres.RES.EL(ii)

                                                If X(numberOfPoints - ii) < minX Then
                                                    minX = X(numberOfPoints - ii)
                                                    minY = Y(numberOfPoints - ii)
                                                End If
                                                If X(numberOfPoints - ii) > maxX Then
                                                    maxX = X(numberOfPoints - ii)
                                                    maxY = Y(numberOfPoints - ii)
                                                End If
                                                If X(numberOfPoints + ii + 1) < minX Then
                                                    minX = X(numberOfPoints + ii + 1)
                                                    minY = Y(numberOfPoints + ii + 1)
                                                End If
                                                If X(numberOfPoints + ii + 1) > maxX Then
                                                    maxX = X(numberOfPoints + ii + 1)
                                                    maxY = Y(numberOfPoints + ii + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double

                                                        mx(0) = X(numberOfPoints - ii)
                                                        mel(0) = Y(numberOfPoints - ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("SigmaV " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        mx(0) = X(numberOfPoints + ii + 1)
                                                        mel(0) = Y(numberOfPoints + ii + 1)
                                                        curv = New correlationControl.GraphCurve("SigmaV " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5

                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2014) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("SigmaV " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Net water pressures                ##
                                    '###################################################
                                    Case Reports.lstr(2316)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' One point per row, taken straight from Wnet with no
                                            ' sign change or division.
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            ' Example: Wnet(ii, k) = -15 is plotted at X = -15,
                                            ' with no scaling.
                                            For ii As Integer = 0 To numberOfPoints
                                                ' Values are plotted as stored.
                                                X(ii) = .Staging(elm).Wres.Wnet(ii, k)
                                                Y(ii) = .Staging(elm).Wres.RES.EL(ii)

                                                If X(ii) < minX Then
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("NetU " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2011) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("NetU " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Net horizontal forces              ##
                                    '###################################################
                                    Case Reports.lstr(2317)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            ' Two slots per row for WIL and WJL. Only the
                                            ' left-side arrays are read here.
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer

                                            ' Example: ii = 4 writes WIL to index 8 and WJL to
                                            ' index 9.
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                ' Stored sign, no division. ctr and ctr + 1 form one
                                                ' step per row.
                                                X(ctr) = .Staging(elm).Wres.WIL(ii, k)
                                                X(ctr + 1) = .Staging(elm).Wres.WJL(ii, k)
                                                Y(ctr) = .Staging(elm).Wres.RES.EL(ii)
                                                Y(ctr + 1) = .Staging(elm).Wres.RES.EL(ii)

                                                If X(ctr) < minX Then
                                                    minX = X(ctr)
                                                    minY = Y(ctr)
                                                End If
                                                If X(ctr) > maxX Then
                                                    maxX = X(ctr)
                                                    maxY = Y(ctr)
                                                End If
                                                If X(ctr + 1) < minX Then
                                                    minX = X(ctr + 1)
                                                    minY = Y(ctr + 1)
                                                End If
                                                If X(ctr + 1) > maxX Then
                                                    maxX = X(ctr + 1)
                                                    maxY = Y(ctr + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ctr)
                                                        mel(0) = Y(ctr)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("NetH " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' The force-per-length unit goes into the graph title,
                                            ' and the X title is empty.
                                            gr.GraphTitle = Reports.lstr(2012) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.XAxisTitle = ""
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("NetH " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Horizontal displacements           ##
                                    '###################################################
                                    Case Reports.lstr(2320)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            ' Example: dx(ii, k) = 0.012 is plotted as it is, and
                                            ' the X title names UnitD for it.
                                            For ii As Integer = 0 To numberOfPoints
                                                ' dx plotted as stored against the row's Y.
                                                X(ii) = .Staging(elm).Wres.dx(ii, k)
                                                Y(ii) = .Staging(elm).Wres.RES.EL(ii)

                                                If X(ii) < minX Then
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Dx " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2015)
                                            gr.XAxisTitle = Reports.lstr(2050) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Dx " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    '###################################################
                                    '##            Structural check                   ##
                                    '###################################################
                                    Case Reports.lstr(2321)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .Staging(elm).Wres.RES.EL.GetUpperBound(0)
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            For ii As Integer = 0 To numberOfPoints
                                                ' StressCheck is read as stored. The X title carries
                                                ' no unit.
                                                X(ii) = .Staging(elm).Wres.RES.StressCheck(ii, k)
                                                Y(ii) = .Staging(elm).Wres.RES.EL(ii)

                                                If X(ii) < minX Then
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("STR " & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' Reports.lstr(2051) is the X title, with no unit,
                                            ' because the value is plotted as stored.
                                            gr.GraphTitle = Reports.lstr(2016)
                                            gr.XAxisTitle = Reports.lstr(2051)
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("STR " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                End Select

                            ElseIf diag = Reports.lstr(2350) And WallElementsExists(item, elm) Then

                                '-----------------------------------------------------------
                                ' ELEMENTI DI PARETE
                                ' -----------------------------------------------------------
                                Dim wallSpacing As Double = MOD_3D_Project.Project3D.WallSections(MOD_3D_Project.Project3D.DesignSections(item).WallElements(elm).WallProperty(k)).S

                                ' Wall-element branch. Every value below is divided by the S of
                                ' the wall section whose index is
                                ' WallElements(elm).WallProperty(k). The divisor can therefore
                                ' change from stage to stage. A zero gives infinity or NaN rather
                                ' than an exception.
                                Select Case type

                                    ' wallSpacing above is looked up before the Select. The
                                    ' WallSections entry for this stage is therefore read for
                                    ' every element and stage that reach this branch, even when
                                    ' type matches no case.
                                    Case Reports.lstr(2305)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        Dim markColor As Color = generateCurveColor()
                                        With Project3D.DesignSections(item)

                                            ' Rows come from the wall element's own EL, not from
                                            ' Staging.
                                            Dim numberOfPoints = .WallElements(elm).EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer

                                            ' Example: ii = 2 writes MI to index 4 and MJ to index
                                            ' 5, so the line steps from MI to MJ at each
                                            ' elevation.
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                ' MI and MJ at the same Y, negated and divided by
                                                ' wallSpacing. So the element profile uses the same
                                                ' sign convention as the main wall's moment.
                                                X(ctr) = -.WallElements(elm).MI(ii, k) / wallSpacing
                                                X(ctr + 1) = -.WallElements(elm).MJ(ii, k) / wallSpacing
                                                Y(ctr) = .WallElements(elm).EL(ii)
                                                Y(ctr + 1) = .WallElements(elm).EL(ii)

                                                ' The element's points share the min/max search with
                                                ' every other element and stage drawn in this call.
                                                If X(ctr) < minX Then
                                                    minX = X(ctr)
                                                    minY = Y(ctr)
                                                End If
                                                If X(ctr + 1) < minX Then
                                                    minX = X(ctr + 1)
                                                    minY = Y(ctr + 1)
                                                End If
                                                If X(ctr) > maxX Then
                                                    maxX = X(ctr)
                                                    maxY = Y(ctr)
                                                End If
                                                If X(ctr + 1) > maxX Then
                                                    maxX = X(ctr + 1)
                                                    maxY = Y(ctr + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ctr)
                                                        mel(0) = Y(ctr)
                                                        ' The legend prefix puts the element index straight
                                                        ' after "M", for example "M2_" followed by the curve
                                                        ' string.
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("M" & elm & "_" & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            'Envelope drawn once behind the stage curves
                                            If Not Esteso And graph.showEnvelope.Checked Then
                                                ' Adds the main wall's moment envelope through the
                                                ' same nested call and Esteso guard as the wall
                                                ' profile.
                                                addGraphs(graph, Reports.lstr(2300), Reports.lstr(2308), 2)
                                                ' Esteso is the same local flag as in the wall
                                                ' branch, so there is one envelope request per call,
                                                ' whichever branch reaches this point first.
                                                Esteso = True
                                            End If

                                            ' The outline uses the same 'M' plus element-index
                                            ' prefix as its markers, so the legend entries group
                                            ' by element.
                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("M" & elm & "_" & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If

                                            ' The title appends Reports.lstr(2348) to tell element
                                            ' diagrams apart from the wall ones.
                                            gr.GraphTitle = Reports.lstr(2000) & " (" & Reports.lstr(2348) & ")"
                                            gr.XAxisTitle = Reports.lstr(2049) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                        End With

                                    ' The element capacity uses the 'Mcap ' prefix without the
                                    ' element index, unlike the element profile cases.
                                    Case Reports.lstr(2352)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, -1, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            gr.fillEnvelope.Enabled = True
                                            Dim colorTrans As Color = Color.FromArgb(100, markColor.R, markColor.G, markColor.B)

                                            ' Rows from the wall element's EL, in the backwards
                                            ' and forwards layout.
                                            Dim numberOfPoints = .WallElements(elm).EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer
                                            Dim low As Integer
                                            Dim top As Integer

                                            ' Example: numberOfPoints = 4 and ii = 1 give low = 3
                                            ' and top = 6.
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                low = numberOfPoints - ii
                                                top = numberOfPoints + ii + 1

                                                ' Left capacity negated, right kept, both divided by
                                                ' wallSpacing of stage k.
                                                X(low) = -.WallElements(elm).MultL(ii, k) / wallSpacing
                                                Y(low) = .WallElements(elm).EL(ii)
                                                X(top) = .WallElements(elm).MultR(ii, k) / wallSpacing
                                                Y(top) = .WallElements(elm).EL(ii)

                                                If X(low) < minX Then
                                                    minX = X(low)
                                                    minY = Y(low)
                                                End If
                                                If X(low) > maxX Then
                                                    maxX = X(low)
                                                    maxY = Y(low)
                                                End If
                                                If X(top) < minX Then
                                                    minX = X(top)
                                                    minY = Y(top)
                                                End If
                                                If X(top) > maxX Then
                                                    maxX = X(top)
                                                    maxY = Y(top)
                                                End If

                                                If graph.fillEnvelope.Checked And ii Mod 5 = 0 Then
                                                    Dim seg(1) As Double
                                                    Dim el(1) As Double
                                                    seg(0) = X(low)
                                                    el(0) = Y(low)
                                                    seg(1) = X(top)
                                                    el(1) = Y(top)
                                                    Dim curvEnv As correlationControl.GraphCurve = New correlationControl.GraphCurve("", colorTrans, seg, el)
                                                    curvEnv.Width = Me.curveWidth
                                                    gr.addCurve(curvEnv, False)
                                                End If

                                                If gr.chkShowMarkers.Checked And ii Mod 20 = 0 Then
                                                    Dim mx(0) As Double
                                                    Dim mel(0) As Double

                                                    mx(0) = X(low)
                                                    mel(0) = Y(low)
                                                    Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Mcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    mx(0) = X(top)
                                                    mel(0) = Y(top)
                                                    curv = New correlationControl.GraphCurve("Mcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    If Not TraceLabel Then
                                                        curv.myCurve.Label.IsVisible = True
                                                        TraceLabel = True
                                                    End If
                                                End If
                                            Next

                                            ' Unlike the element moment profile, the capacity
                                            ' title has no Reports.lstr(2348) suffix.
                                            gr.GraphTitle = Reports.lstr(2000)
                                            gr.XAxisTitle = Reports.lstr(2049) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Mcap " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    ' As in the wall shear case, both envelope options are enabled
                                    ' for gr.
                                    Case Reports.lstr(2306)
                                        gr.showEnvelope.Enabled = True
                                        gr.fillEnvelope.Enabled = True
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            ' Two slots per row, for VI and VJ, as in the wall
                                            ' shear profile.
                                            Dim numberOfPoints = .WallElements(elm).EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer

                                            ' Example: VI = 30, VJ = 24 and wallSpacing = 2 give X
                                            ' = 15 and 12 at EL(ii).
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                ' Divided by wallSpacing, no sign change.
                                                X(ctr) = .WallElements(elm).VI(ii, k) / wallSpacing
                                                X(ctr + 1) = .WallElements(elm).VJ(ii, k) / wallSpacing
                                                Y(ctr) = .WallElements(elm).EL(ii)
                                                Y(ctr + 1) = .WallElements(elm).EL(ii)

                                                If X(ctr) < minX Then
                                                    minX = X(ctr)
                                                    minY = Y(ctr)
                                                End If
                                                If X(ctr + 1) < minX Then
                                                    minX = X(ctr + 1)
                                                    minY = Y(ctr + 1)
                                                End If
                                                If X(ctr) > maxX Then
                                                    maxX = X(ctr)
                                                    maxY = Y(ctr)
                                                End If
                                                If X(ctr + 1) > maxX Then
                                                    maxX = X(ctr + 1)
                                                    maxY = Y(ctr + 1)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ctr)
                                                        mel(0) = Y(ctr)
                                                        ' The marker legend uses 'V' plus the element index,
                                                        ' matching the outline below.
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("V" & elm & "_" & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            'Envelope drawn once behind the stage curves
                                            If Not Esteso And graph.showEnvelope.Checked Then
                                                ' Nested shear envelope, added once per call.
                                                addGraphs(graph, Reports.lstr(2300), Reports.lstr(2309), 2)
                                                Esteso = True
                                            End If

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("V" & elm & "_" & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If

                                            ' The Reports.lstr(2348) suffix marks this as an
                                            ' element diagram.
                                            gr.GraphTitle = Reports.lstr(2001) & " (" & Reports.lstr(2348) & ")"
                                            gr.XAxisTitle = Reports.lstr(2001) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                        End With

                                    ' The element shear capacity uses the 'Vcap ' prefix, shared
                                    ' with the wall version.
                                    Case Reports.lstr(2353)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, -1, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            gr.fillEnvelope.Enabled = True
                                            Dim colorTrans As Color = Color.FromArgb(100, markColor.R, markColor.G, markColor.B)

                                            Dim numberOfPoints = .WallElements(elm).EL.GetUpperBound(0)
                                            Dim X(numberOfPoints * 2 + 1) As Double
                                            Dim Y(numberOfPoints * 2 + 1) As Double
                                            Dim ctr As Integer
                                            Dim low As Integer
                                            Dim top As Integer

                                            ' Example: numberOfPoints = 2 and ii = 0 give low = 2
                                            ' and top = 3.
                                            For ii As Integer = 0 To numberOfPoints
                                                ctr = ii * 2
                                                low = numberOfPoints - ii
                                                top = numberOfPoints + ii + 1

                                                ' Left capacity negated, right kept, as in the wall
                                                ' version.
                                                X(low) = -.WallElements(elm).VultL(ii, k) / wallSpacing
                                                Y(low) = .WallElements(elm).EL(ii)
                                                X(top) = .WallElements(elm).VultR(ii, k) / wallSpacing
                                                Y(top) = .WallElements(elm).EL(ii)

                                                If X(low) < minX Then
                                                    minX = X(low)
                                                    minY = Y(low)
                                                End If
                                                If X(low) > maxX Then
                                                    maxX = X(low)
                                                    maxY = Y(low)
                                                End If
                                                If X(top) < minX Then
                                                    minX = X(top)
                                                    minY = Y(top)
                                                End If
                                                If X(top) > maxX Then
                                                    maxX = X(top)
                                                    maxY = Y(top)
                                                End If

                                                If graph.fillEnvelope.Checked And ii Mod 5 = 0 Then
                                                    Dim seg(1) As Double
                                                    Dim el(1) As Double
                                                    seg(0) = X(low)
                                                    el(0) = Y(low)
                                                    seg(1) = X(top)
                                                    el(1) = Y(top)
                                                    Dim curvEnv As correlationControl.GraphCurve = New correlationControl.GraphCurve("", colorTrans, seg, el)
                                                    curvEnv.Width = Me.curveWidth
                                                    gr.addCurve(curvEnv, False)
                                                End If

                                                If gr.chkShowMarkers.Checked And ii Mod 20 = 0 Then
                                                    Dim mx(0) As Double
                                                    Dim mel(0) As Double

                                                    mx(0) = X(low)
                                                    mel(0) = Y(low)
                                                    Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("Vcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    mx(0) = X(top)
                                                    mel(0) = Y(top)
                                                    curv = New correlationControl.GraphCurve("Vcap " & nomeCurva, markColor, mx, mel)
                                                    curv.Width = 1
                                                    curv.ShowMarker = True
                                                    curv.Symbol = markType
                                                    gr.addCurve(curv, False)
                                                    curv.myCurve.Symbol.Size = 5

                                                    If Not TraceLabel Then
                                                        curv.myCurve.Label.IsVisible = True
                                                        TraceLabel = True
                                                    End If
                                                End If
                                            Next

                                            ' There is no Reports.lstr(2348) suffix here, as for
                                            ' the element moment capacity.
                                            gr.GraphTitle = Reports.lstr(2001)
                                            gr.XAxisTitle = Reports.lstr(2001) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("Vcap " & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth * widthFactor
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    Case Reports.lstr(2307)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .WallElements(elm).EL.GetUpperBound(0)
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            ' Example: P = 60 and wallSpacing = 3 give X = 20.
                                            For ii As Integer = 0 To numberOfPoints
                                                ' P divided by wallSpacing, one point per row.
                                                X(ii) = .WallElements(elm).P(ii, k) / wallSpacing
                                                Y(ii) = .WallElements(elm).EL(ii)

                                                If X(ii) < minX Then
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        ' The element pressure markers carry 'P' plus the
                                                        ' element index.
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("P" & elm & "_" & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            gr.GraphTitle = Reports.lstr(2002) & " (" & Reports.lstr(2348) & ")"
                                            gr.XAxisTitle = Reports.lstr(2002) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("P" & elm & "_" & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                    Case Reports.lstr(2321)
                                        Dim TraceLabel As Boolean = False
                                        Dim nomeCurva As String = generateCurveString(item, k, elm, True)
                                        Dim markColor As Color = generateCurveColor()
                                        Dim markType As ZedGraph.SymbolType = generateCurveSymbol()
                                        With Project3D.DesignSections(item)

                                            Dim numberOfPoints = .WallElements(elm).EL.GetUpperBound(0)
                                            Dim X(numberOfPoints) As Double
                                            Dim Y(numberOfPoints) As Double

                                            ' Example: StressCheck(ii, k) = 0.85 is plotted at X =
                                            ' 0.85.
                                            For ii As Integer = 0 To numberOfPoints
                                                ' StressCheck as stored, not divided by wallSpacing.
                                                X(ii) = .WallElements(elm).StressCheck(ii, k)
                                                Y(ii) = .WallElements(elm).EL(ii)

                                                If X(ii) < minX Then
                                                    minX = X(ii)
                                                    minY = Y(ii)
                                                End If
                                                If X(ii) > maxX Then
                                                    maxX = X(ii)
                                                    maxY = Y(ii)
                                                End If

                                                If ShowMyMarks Or gr.chkShowMarkers.Checked Then
                                                    If ii Mod 20 = 0 Then
                                                        Dim mx(0) As Double
                                                        Dim mel(0) As Double
                                                        mx(0) = X(ii)
                                                        mel(0) = Y(ii)
                                                        Dim curv As correlationControl.GraphCurve = New correlationControl.GraphCurve("STR" & elm & "_" & nomeCurva, markColor, mx, mel)
                                                        curv.Width = 1
                                                        curv.ShowMarker = True
                                                        curv.Symbol = markType
                                                        gr.addCurve(curv, False)
                                                        curv.myCurve.Symbol.Size = 5
                                                        If Not TraceLabel Then
                                                            curv.myCurve.Label.IsVisible = True
                                                            TraceLabel = True
                                                        End If
                                                    End If
                                                End If
                                            Next

                                            ' The element stress-check title adds the
                                            ' Reports.lstr(2348) suffix, with the unitless X title
                                            ' Reports.lstr(2051).
                                            gr.GraphTitle = Reports.lstr(2016) & " (" & Reports.lstr(2348) & ")"
                                            gr.XAxisTitle = Reports.lstr(2051)
                                            gr.YAxisTitle = Reports.lstr(2033) & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

                                            Dim curv2 As correlationControl.GraphCurve = New correlationControl.GraphCurve("STR" & elm & "_" & nomeCurva, markColor, X, Y)
                                            curv2.Width = Me.curveWidth
                                            gr.addCurve(curv2)
                                            If TraceLabel Then
                                                curv2.myCurve.Label.IsVisible = False
                                            End If
                                        End With

                                End Select
                            End If

                        Next
                    End If
                Next
            Next

            ' Only minY and maxY are tested, which is enough because every update writes X and Y
            ' together. A sentinel still in place means no sample was drawn, and then no label is
            ' added. The 99000000000 threshold leaves room below the sentinel.
            If minY < 99000000000.0 And maxY > -99000000000.0 Then

                ' The label reads "(x; y)" rounded to two decimals. For example, minX = 3 and minY
                ' = 1.23456 give "(3; 1.23)". Math.Round rounds halves to even by default, so
                ' 0.125 becomes 0.12 and 0.375 becomes 0.38. Doubles joined with & use the current
                ' culture, so the decimal separator may be a comma.
                Dim txtMIN As ZedGraph.TextObj = New ZedGraph.TextObj("(" & Math.Round(minX, 2) & "; " & Math.Round(minY, 2) & ")", minX, minY, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Top)
                ' AxisXYScale anchors the text at the data point. AlignH.Left with AlignV.Top
                ' makes the text start at the point and hang below it. G_BehindChartFill puts it
                ' behind the chart area fill.
                txtMIN.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                ' Hiding the border and fill leaves only the text, so the label does not cover the
                ' curve it names.
                txtMIN.FontSpec.Border.IsVisible = False
                txtMIN.FontSpec.Fill.IsVisible = False
                txtMIN.FontSpec.Size = 8
                ' The label goes onto gr's pane, the same picker that received this call's curves.
                gr.GraphControl.GraphPane.GraphObjList.Add(txtMIN)

                ' The same variable is reused for the maximum label, which hangs below its point
                ' like the minimum.
                txtMIN = New ZedGraph.TextObj("(" & Math.Round(maxX, 2) & "; " & Math.Round(maxY, 2) & ")", maxX, maxY, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Top)
                ' Example: maxX = 2 and maxY = 310.456 give '(2; 310.46)'.
                txtMIN.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                txtMIN.FontSpec.Border.IsVisible = False
                txtMIN.FontSpec.Fill.IsVisible = False
                txtMIN.FontSpec.Size = 8
                gr.GraphControl.GraphPane.GraphObjList.Add(txtMIN)

            End If
            ' Second pair, tested the same way: labels appear only if Staging(1), StagesR or
            ' MmaxST supplied at least one sample.
            If minY2 < 99000000000.0 And maxY2 > -99000000000.0 Then

                ' The second pair uses AlignV.Bottom, so its text sits above the point. This keeps
                ' it apart from the first pair when both extremes are close together.
                Dim txtMAX As ZedGraph.TextObj = New ZedGraph.TextObj("(" & Math.Round(minX2, 2) & "; " & Math.Round(minY2, 2) & ")", minX2, minY2, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Bottom)
                ' Font size 8, with no border and no fill, as for the first pair. The four labels
                ' look alike apart from where they sit.
                txtMAX.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                txtMAX.FontSpec.Border.IsVisible = False
                txtMAX.FontSpec.Fill.IsVisible = False
                txtMAX.FontSpec.Size = 8
                gr.GraphControl.GraphPane.GraphObjList.Add(txtMAX)

                ' Example: maxX2 = 1 and maxY2 = 20 give '(1; 20)' above that point.
                txtMAX = New ZedGraph.TextObj("(" & Math.Round(maxX2, 2) & "; " & Math.Round(maxY2, 2) & ")", maxX2, maxY2, ZedGraph.CoordType.AxisXYScale, ZedGraph.AlignH.Left, ZedGraph.AlignV.Bottom)
                txtMAX.ZOrder = ZedGraph.ZOrder.G_BehindChartFill
                txtMAX.FontSpec.Border.IsVisible = False
                txtMAX.FontSpec.Fill.IsVisible = False
                txtMAX.FontSpec.Size = 8
                gr.GraphControl.GraphPane.GraphObjList.Add(txtMAX)

            End If

            ' This pass reaches every TextObj on the pane, including labels added by earlier calls
            ' and by nested addGraphs calls. All of them follow checkBox1 at once. Any exception
            ' here is caught and ignored, so the curves and labels already added stay in place.
            Try
                ' GraphObjList may hold other object types, so only TextObj items are switched.
                For Each mytext As ZedGraph.GraphObj In gr.GraphControl.GraphPane.GraphObjList
                    If TypeOf mytext Is ZedGraph.TextObj Then
                        ' Visibility follows gr.checkBox1 and applies to labels from every call so
                        ' far.
                        mytext.IsVisible = gr.checkBox1.Checked
                    End If
                Next
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub


End Class
End Namespace
