' Builds hover text for items picked in the 3D view, and runs the screen-point hit tests that find
' which wale segments, anchors, struts and wall perimeters lie under the mouse. The wale, anchor
' and strut tests save and clear each item's detection-path selection flag, re-test it at the
' cursor, and return the indices hit. They set the shared ByRef ChangeHasOccured flag when any
' flag ends up different from before. Wall perimeters are found by handing each perimeter's
' segments to a per-segment routine. DetectionString3D takes lists of indices into the project's
' collections and turns each into a label.
Imports Elegant.Ui
Imports ZedGraph
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DXF_NET
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization
Imports Clipper2Lib
Imports DEEPEX2014.MOD_Wales
Imports DEEPEX2014.MOD_Excavations
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_Anchors
Imports DEEPEX2014.MOD_StructuralElements
Imports DEEPEX2014.MOD_Strut
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DeepExLinkCsharp
Imports System.Runtime.InteropServices
Imports netDxf.Entities
Imports netDxf.Header
Namespace DEEPEX2014


Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep





#Region "3D Drawing"
        ''' <summary>
        ''' Adds one label for each picked index to a single string, category by category in a fixed
        ''' order. Each list indexes its matching project collection, and a Nothing list skips that
        ''' category. Pair selections carry an outer and an inner index, and bolts use a third
        ''' index. An index outside its collection throws, since nothing here catches it.
        ''' </summary>
        Public Function DetectionString3D(ByRef valDETstr3D As List(Of Integer), ByRef valDETwales3D As List(Of Integer), ByRef valNode3d As List(Of Integer), ByRef valAnch3D As List(Of Integer), ByRef valDETwallperimeters3D As List(Of Integer), ByRef valDetBorings3D As List(Of Integer), ByRef valUtils As List(Of Integer), ByRef valCon As List(Of Integer), ByRef ValEXTstr As List(Of Integer), ByRef valINCL As List(Of Integer), ByRef valSens As List(Of Integer), ByRef valTopo As List(Of Integer), ByRef valSubways As List(Of Integer), ByRef valEmbank As List(Of Integer), ByRef valSubStations As List(Of PairItemSelection), ByRef valDS As List(Of Integer), ByRef valUTL As List(Of Integer), ByRef valBasementWalls As List(Of Integer), ByRef valCandStations As List(Of PairItemSelection), ByRef valSuppElem As List(Of PairItemSelection), ByRef valTunnelBolt As List(Of PairItemSelection), ByRef valUniformAreaSurch As List(Of Integer), ByRef valPer3D As List(Of Integer)) As String
            Dim MyDetectionSTR As String = ""

            Dim STRDescription As String = ""
            ' ix is also the variable of the For Each loops further down, because VB names ignore
            ' case and iX resolves to this Integer.
            Dim ix, ip, iv As Integer

            '7)  NODES
            If valNode3d IsNot Nothing Then
                For ix = 0 To valNode3d.Count - 1
                    ' Coordinates are rounded to three decimals for display, so an X of 12.34567
                    ' shows as 12.346. Math.Round with no mode rounds midpoints to even.
                    MyDetectionSTR = MyDetectionSTR & "Node " & NODES(valNode3d(ix)).Name & " (" & Math.Round(NODES(valNode3d(ix)).X, 3) & ", " & Math.Round(NODES(valNode3d(ix)).Y, 3) & ", " & Math.Round(NODES(valNode3d(ix)).Z, 3) & ")"
                Next

            End If
            '9)  Borings
            If valDetBorings3D IsNot Nothing Then
                For ix = 0 To valDetBorings3D.Count - 1
                    MyDetectionSTR = MyDetectionSTR & "Boring " & Borings(valDetBorings3D(ix)).Name & " (" & Math.Round(Borings(valDetBorings3D(ix)).X, 3) & ", " & Math.Round(Borings(valDetBorings3D(ix)).Y, 3) & ", " & Math.Round(Borings(valDetBorings3D(ix)).Z, 3) & ")"
                Next

            End If

            '10)  STRUTS
            If valDETstr3D IsNot Nothing Then
                For ix = 0 To valDETstr3D.Count - 1

                    MyDetectionSTR = MyDetectionSTR & "Strut: " & Struts3D(valDETstr3D(ix)).Name & " "
                    ' The strut's own ReturnDescription supplies the rest of its text and is
                    ' passed this project.
                    STRDescription = Struts3D(valDETstr3D(ix)).ReturnDescription(Me)
                    MyDetectionSTR = MyDetectionSTR & STRDescription
                Next

            End If

            '11)  Anchors
            If valAnch3D IsNot Nothing Then
                For ix = 0 To valAnch3D.Count - 1
                    MyDetectionSTR = MyDetectionSTR & "Anchor " & Anchors3D(valAnch3D(ix)).Name & " "
                Next

            End If

            '12)  ConnectionJoints
            If valCon IsNot Nothing Then
                For ix = 0 To valCon.Count - 1
                    MyDetectionSTR = MyDetectionSTR & "Connection " & SteelConnections(valCon(ix)).NAME & " "
                Next
            End If

            '13) Perimeter 3d

            If ProjectPlanDraw.Perimeters3Dvisible = True Then
                If valPer3D IsNot Nothing Then
                    For ix = 0 To valPer3D.Count - 1
                        MyDetectionSTR = MyDetectionSTR & "Perimeter3d: " & Perimeters3D(valPer3D(ix)).Name & " "
                    Next
                End If
            End If


            '14)  WALES

            If valDETwales3D IsNot Nothing Then
                For ix = 0 To valDETwales3D.Count - 1
                    MyDetectionSTR = MyDetectionSTR & "Wale " & WaleSegments(valDETwales3D(ix)).Name & " "
                Next
                ' Count - 1 = 0 means exactly one wale was picked. Only then is its description
                ' appended, built from the section that the segment's WL_Index points to. With two
                ' or more wales, only their names appear.
                If valDETwales3D.Count - 1 = 0 Then
                    MyDetectionSTR = MyDetectionSTR & ": " & WaleSegments(valDETwales3D(0)).ReturnWaleDescription(WaleSections(WaleSegments(valDETwales3D(0)).WL_Index), True, Me)
                End If

            End If
            'Strings 3D - Mouse over - 3D Support Items + Perimeter

            '15)  WALL PERIMETER SEGMENTS
            If valDETwallperimeters3D IsNot Nothing Then
                For ix = 0 To valDETwallperimeters3D.Count - 1
                    MyDetectionSTR = MyDetectionSTR & "Wall perimeter " & WallPerimeters(valDETwallperimeters3D(ix)).Name & " "
                Next
                ' With a single perimeter picked, the names of its segments whose MyDetect flag is
                ' set follow its name. The flags are read as they stand, so they reflect whatever
                ' last changed them.
                If valDETwallperimeters3D.Count - 1 = 0 Then
                    If WallPerimeters(valDETwallperimeters3D(0)).SEGS IsNot Nothing Then
                        For ip = 0 To WallPerimeters(valDETwallperimeters3D(0)).SEGS.Count - 1
                            If WallPerimeters(valDETwallperimeters3D(0)).SEGS(ip).MyDetect.IsSelected = True Then
                                MyDetectionSTR = MyDetectionSTR & ": Segment " & WallPerimeters(valDETwallperimeters3D(0)).SEGS(ip).Name
                            End If
                        Next

                    End If

                End If
            End If

            If valDS IsNot Nothing Then
                For Each iX In valDS
                    MyDetectionSTR = MyDetectionSTR & "Design section: " & DesignSections(iX).Name
                Next
            End If

            If valUtils IsNot Nothing Then
                For Each iX In valUtils
                    MyDetectionSTR = MyDetectionSTR & "Tunnel:" & UtilityNetworks(iX).NAME
                Next
            End If

            If ValEXTstr IsNot Nothing Then
                For Each iX In ValEXTstr
                    MyDetectionSTR = MyDetectionSTR & "Structure:" & ExtrudedStructures(iX).Name
                Next
            End If

            If valINCL IsNot Nothing Then
                For Each iX In valINCL
                    MyDetectionSTR = MyDetectionSTR & "Inclinometer: " & MySite.Inclinometers(iX).Name
                Next
            End If
            If valSens IsNot Nothing Then
                For Each iX In valSens

                    MyDetectionSTR = MyDetectionSTR & "Sensor: " & MySite.Sensors(iX).Name
                Next
            End If
            If valTopo IsNot Nothing Then
                For Each iX In valTopo

                    MyDetectionSTR = MyDetectionSTR & "Topo: " & MySite.TopoDetection(iX).QuickName
                Next

            End If
            If valSubways IsNot Nothing Then
                For Each iX In valSubways
                    MyDetectionSTR = MyDetectionSTR & "Subway line: " & SubwayLines(iX).Name
                Next
            End If

            If valEmbank IsNot Nothing Then
                For Each iX In valEmbank
                    MyDetectionSTR = MyDetectionSTR & "Embankment:" & EmbankmentLines(iX).NAME
                Next
            End If

            If valSubStations IsNot Nothing Then
                Dim pairStation As PairItemSelection
                For Each pairStation In valSubStations
                    ' Index1 picks the subway line and Index2 the station within that line.
                    MyDetectionSTR = MyDetectionSTR & "Station:" & SubwayLines(pairStation.Index1).Stations(pairStation.Index2).Name
                Next

            End If
            If valUTL IsNot Nothing Then
                For Each iX In valUTL
                    MyDetectionSTR = MyDetectionSTR & "Utility:" & UtilityLines(iX).Name
                Next
            End If
            If valBasementWalls IsNot Nothing Then
                For Each iX In valBasementWalls
                    MyDetectionSTR = MyDetectionSTR & "Basement wall:" & BasementWalls(iX).NAME
                Next
            End If


            If valCandStations IsNot Nothing Then
                Dim X1 As PairItemSelection
                For Each X1 In valCandStations
                    ' Index1 and Index2 are written before the name and also pick the option set
                    ' and the candidate within SubwayOptimizer.StationOptions.
                    MyDetectionSTR = MyDetectionSTR & "Station Candidate " & X1.Index1 & ", " & X1.Index2 & ": " & SubwayOptimizer.StationOptions(X1.Index1).ST(X1.Index2).Name
                Next
            End If
            If valSuppElem IsNot Nothing Then
                Dim X1 As PairItemSelection
                For Each X1 In valSuppElem
                    MyDetectionSTR = MyDetectionSTR & "Group " & X1.Index1 & ", item " & X1.Index2 & ": " & SupportElementGroups(X1.Index1).Items(X1.Index2).Name
                Next
            End If
            If valTunnelBolt IsNot Nothing Then
                Dim X3 As PairItemSelection
                For Each X3 In valTunnelBolt
                    ' Index1 picks the tunnel network, Index2 its segment and Index3 the bolt. The
                    ' tunnel and segment numbers are written after the bolt name.
                    MyDetectionSTR = MyDetectionSTR & "Bolt " & UtilityNetworks(X3.Index1).Items(X3.Index2).Bolts(X3.Index3).Name & " for tunnel " & X3.Index1 & ", segment " & X3.Index2
                Next
            End If


            If valUniformAreaSurch IsNot Nothing Then
                For Each iX In valUniformAreaSurch
                    MyDetectionSTR = MyDetectionSTR & "Surcharge " & UniformAreaSurcharges(iX).Name
                Next
            End If

            ' With every list Nothing or empty, the result is an empty string.
            DetectionString3D = MyDetectionSTR
        End Function

        ''' <summary>
        ''' Hit-tests wale segments at screen point MyX, MyY and returns the indices whose detection
        ''' path contains that point. OptShowAll tests every item of STR. Otherwise
        ''' WaleSegmentsVisible is used when it has entries; when it is empty, items are filtered by
        ''' stage activity and level. ChangeHasOccured is only ever set to True here and never
        ''' cleared, so the caller must reset it before the call.
        ''' </summary>
        Public Function DetectWaleSegments3D(ByRef STR As List(Of MOD_Wales3D.WaleSegment), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef OptShowAll As Boolean, ByRef MyN As Integer, ByRef MyCurrentLevel As Integer) As List(Of Integer)

            Dim MyReturnList As New List(Of Integer)

            ' A Nothing or empty list returns the empty list without touching any flag.
            If STR Is Nothing Then GoTo ExitTheSub
            If STR.Count = 0 Then GoTo ExitTheSub
            Dim upd As Integer = STR.Count - 1
            ' And evaluates both sides, so WaleSegmentsVisible must exist even in show-all mode.
            ' When a visible list exists and not all items are shown, it caps the bound: with 10
            ' segments and 4 visible, upd becomes 3.
            If Project3D.WaleSegmentsVisible.Count > 0 And OptShowAll = False Then
                upd = Min(upd, Project3D.WaleSegmentsVisible.Count - 1)
            End If

            ' RedrawArr keeps each item's selection flag from before the call, so it can be
            ' compared with the new flag afterwards.
            Dim RedrawArr(upd) As Boolean
            Dim MyOldSelectionPath As Integer = -1
            If upd < 0 Then GoTo ExitTheSub
            Dim jx As Integer

            ' Show-all mode clears every flag first, keeping the old values, and only then tests.
            ' A segment that was selected but is no longer hit therefore ends up unselected. A
            ' DetectionPath is created for any item that lacks one, so the tests below can read
            ' it.
            If OptShowAll = True Then
                For jx = 0 To upd
                    If STR(jx).DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                    RedrawArr(jx) = STR(jx).DetectPath.IsSelected
                    STR(jx).DetectPath.IsSelected = False
                Next
                For jx = 0 To upd
                    ' A failure on one item is swallowed and leaves that item unselected, and the
                    ' loop moves on.
                    Try
                        If STR(jx).DetectPath.IsDetected(MyX, MyY) = True Then
                            MyReturnList.Add(jx)
                            STR(jx).DetectPath.IsSelected = True
                        End If
                    Catch ex As Exception

                    End Try

                Next
            Else


                ' The lowest level for stage MyN and MyCurrentLevel, taken over WaleSegments, and
                ' the viewing height are the two values passed with each item's Z to
                ' VAL_IsWithinTolerance below.
                Dim MyLowLevel As Double = Return_3D_LowestLevel(MyN, WaleSegments, MyCurrentLevel, Me)
                Dim ViewLevel As Double = ViewingHeight

                ' Entries of the visible list are indices into WaleSegments, and no stage or level
                ' filter applies to them. RedrawArr is resized to one slot per visible entry and
                ' indexed by position vx, not by segment index.
                If Project3D.WaleSegmentsVisible.Count > 0 Then
                    Dim ts1 As MOD_Wales3D.WaleSegment
                    upd = WaleSegmentsVisible.Count - 1
                    ReDim RedrawArr(upd)

                    For vx = 0 To WaleSegmentsVisible.Count - 1
                        jx = WaleSegmentsVisible(vx)
                        ts1 = WaleSegments(jx)
                        If ts1.DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                        RedrawArr(vx) = ts1.DetectPath.IsSelected
                        ts1.DetectPath.IsSelected = False
                        If ts1.DetectPath.IsDetected(MyX, MyY) = True Then
                            MyReturnList.Add(jx)
                            ts1.DetectPath.IsSelected = True
                        End If
                        ' Changes are recorded per item here, because the jump below skips the
                        ' final comparison loop, which is indexed by segment rather than by
                        ' visible position.
                        If RedrawArr(vx) <> ts1.DetectPath.IsSelected Then ChangeHasOccured = True
                    Next

                    GoTo ExitTheSub

                Else

                    ' Without a visible list, all flags are cleared first and each item is then
                    ' tested only if it passes the filters, so filtered items end up unselected.
                    For jx = 0 To upd
                        If STR(jx).DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                        RedrawArr(jx) = STR(jx).DetectPath.IsSelected
                        STR(jx).DetectPath.IsSelected = False
                    Next

                    For jx = 0 To upd
                        Try
                            Dim lvl1 As Integer
                            ' The stage index is clamped to the last entry of IsActive: with
                            ' entries 0 to 5 and MyN of 8, entry 5 is read. An item inactive at
                            ' that stage, or whose Z fails the level test, is not tested.
                            lvl1 = Min(MyN, STR(jx).IsActive.GetUpperBound(0))
                            If STR(jx).IsActive(lvl1) = False Then GoTo NextDetection
                            If VAL_IsWithinTolerance(STR(jx).Z, MyLowLevel, ViewLevel) = False Then GoTo NextDetection
                            If STR(jx).DetectPath.IsDetected(MyX, MyY) = True Then
                                MyReturnList.Add(jx)
                                STR(jx).DetectPath.IsSelected = True
                            End If
' The label sits inside the Try, so skipping an item simply ends its Try block.
NextDetection:
                        Catch ex As Exception

                        End Try
                    Next

                End If


            End If

            ' Compares each item's flag with its value before the call and sets ChangeHasOccured
            ' at the first difference. The loop stops there, since one difference is enough.
            For jx = 0 To upd
                If STR(jx).DetectPath.IsSelected <> RedrawArr(jx) Then
                    ChangeHasOccured = True
                    Exit For
                End If
            Next

ExitTheSub:

            Return MyReturnList
        End Function
        ''' <summary>
        ''' Hit-tests anchors at MyX, MyY. OptShowAll tests every anchor in STR. Otherwise, with
        ''' OptConsiderExtends (the default), only indices listed in Anchors3DVisible are tested.
        ''' Without it, each anchor must be active at stage MyN and, if it rests on a wale, pass the
        ''' level test. Returned indices refer to STR, or to Anchors3D when the visible list is
        ''' used.
        ''' </summary>
        Public Function DetectAnchor3D(ByRef STR As List(Of MOD_Anchors3D.Anchor3D), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef OptShowAll As Boolean, ByRef MyN As Integer, ByRef MyCurrentLevel As Integer, Optional OptConsiderExtends As Boolean = True) As List(Of Integer)
            Dim MyReturnList As New List(Of Integer)

            ' A Nothing list falls through to return the empty list.
            If STR Is Nothing Then
            Else
                Dim upd As Integer = STR.Count - 1
                Dim RedrawArr(upd) As Boolean
                Dim MyOldSelectionPath As Integer = -1
                If upd < 0 Then GoTo ExitTheSub
                Dim LVL As Double
                Dim jx As Integer

                If OptShowAll = True Then
                    For jx = 0 To upd
                        If STR(jx).DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                        RedrawArr(jx) = STR(jx).DetectPath.IsSelected
                        STR(jx).DetectPath.IsSelected = False
                    Next
                    For jx = 0 To upd
                        Try
                            If STR(jx).DetectPath.IsDetected(MyX, MyY) = True Then
                                MyReturnList.Add(jx)
                                STR(jx).DetectPath.IsSelected = True
                            End If
                        Catch ex As Exception

                        End Try
                    Next

                Else
                    ' Computed before the branch, though only the stage and level filter below
                    ' uses them.
                    Dim MyLowLevel As Double = Return_3D_LowestLevel(MyN, WaleSegments, MyCurrentLevel, Me)
                    Dim ViewLevel As Double = ViewingHeight

                    If OptConsiderExtends Then

                        Dim ts1 As MOD_Anchors3D.Anchor3D
                        upd = Anchors3DVisible.Count - 1
                        ' An empty visible list returns the empty list, as an empty STR does: the
                        ' selection's Clone cannot take Nothing for the anchors.
                        If upd < 0 Then GoTo ExitTheSub
                        ' RedrawArr is resized to the visible count, and slot vx belongs to the
                        ' vx-th visible entry, not to anchor vx.
                        ReDim RedrawArr(upd)

                        For vx = 0 To Anchors3DVisible.Count - 1
                            jx = Anchors3DVisible(vx)
                            ' An index past the end, left by a deletion before the list was
                            ' rebuilt, is skipped.
                            If jx >= Anchors3D.Count Then Continue For
                            ts1 = Anchors3D(jx)
                            If ts1.DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                            RedrawArr(vx) = ts1.DetectPath.IsSelected
                            ts1.DetectPath.IsSelected = False
                            If ts1.DetectPath.IsDetected(MyX, MyY) = True Then
                                MyReturnList.Add(jx)
                                ts1.DetectPath.IsSelected = True
                            End If
                            ' Changes are noted per visible entry here, since the jump after the
                            ' loop bypasses the final comparison.
                            If RedrawArr(vx) <> ts1.DetectPath.IsSelected Then ChangeHasOccured = True
                        Next

                        GoTo ExitTheSub

                    End If

                    For jx = 0 To upd
                        Try
                            ' Every anchor's selection is reset before the stage and level
                            ' filters, so anchors filtered out end up unselected.
                            If STR(jx).DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                            RedrawArr(jx) = STR(jx).DetectPath.IsSelected
                            STR(jx).DetectPath.IsSelected = False
                            Dim lvl1 As Integer = Min(MyN, STR(jx).IsActive.GetUpperBound(0))
                            If STR(jx).IsActive(lvl1) = False Then GoTo NextDetection
                            ' The level test applies only to anchors attached to a wale, using
                            ' that wale's Z. When both ends use a wale, wale 2's Z overrides wale
                            ' 1's. Anchors on no wale pass on stage activity alone.
                            If STR(jx).UseWale1 = False And STR(jx).UseWale2 = False Then

                            Else
                                If STR(jx).UseWale1 Then
                                    LVL = WaleSegments(STR(jx).WS_Index1).Z
                                End If
                                If STR(jx).UseWale2 Then
                                    LVL = WaleSegments(STR(jx).WS_Index2).Z
                                End If
                                If Not VAL_IsWithinTolerance(LVL, MyLowLevel, ViewLevel) Then GoTo NextDetection
                            End If

                            ' Only anchors that pass the stage and level filters are tested.

                            If STR(jx).DetectPath.IsDetected(MyX, MyY) = True Then
                                MyReturnList.Add(jx)
                                STR(jx).DetectPath.IsSelected = True
                            End If


NextDetection:
                        Catch ex As Exception

                        End Try
                    Next

                End If


                ' Both the show-all and filtered paths reach this comparison, where RedrawArr and
                ' the flags are both indexed by anchor.
                For jx = 0 To upd
                    If STR(jx).DetectPath.IsSelected <> RedrawArr(jx) Then
                        ChangeHasOccured = True
                        Exit For
                    End If
                Next
            End If

ExitTheSub:
            Return MyReturnList
        End Function
        ''' <summary>
        ''' Hit-tests struts at MyX, MyY. OptShowAll tests every strut in STR. Otherwise
        ''' OptConsiderExtends limits testing to the indices in Struts3Dvisible. Without it, each
        ''' strut must be active at stage MyN and, when it rests on a wale, pass the level test.
        ''' Returned indices refer to STR, or to Struts3D when the visible list is used.
        ''' </summary>
        Public Function DetectStrut3D(ByRef STR As List(Of MOD_Struts3D.Strut3DD), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef OptShowAll As Boolean, ByRef MyN As Integer, ByRef MyCurrentLevel As Integer, ByVal OptConsiderExtends As Boolean) As List(Of Integer)


            Dim MyReturnList As New List(Of Integer)

            ' A Nothing list returns the empty list.
            If STR Is Nothing Then GoTo ExitTheSub
            Dim upd As Integer = STR.Count - 1
            If upd < 0 Then Exit Function
            Dim RedrawArr(upd) As Boolean
            If upd < 0 Then GoTo ExitTheSub

            Dim jx As Integer
            Dim LVL As Double

            If OptShowAll = True Then
                For jx = 0 To upd
                    If STR(jx).DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                    RedrawArr(jx) = STR(jx).DetectPath.IsSelected
                    STR(jx).DetectPath.IsSelected = False
                Next
                For jx = 0 To upd
                    Try
                        If STR(jx).DetectPath.IsDetected(MyX, MyY) = True Then
                            MyReturnList.Add(jx)
                            STR(jx).DetectPath.IsSelected = True
                        End If
                    Catch ex As Exception

                    End Try
                Next

            Else

                Dim MyLowLevel As Double = Return_3D_LowestLevel(MyN, WaleSegments, MyCurrentLevel, Me)
                Dim ViewLevel As Double = ViewingHeight

                If OptConsiderExtends Then

                    Dim ts1 As MOD_Struts3D.Strut3DD
                    ' The bound switches to the visible list, and RedrawArr is resized so that
                    ' slot vx belongs to the vx-th visible strut.
                    upd = Struts3Dvisible.Count - 1
                    If upd < 0 Then Exit Function
                    ReDim RedrawArr(upd)

                    For vx = 0 To Struts3Dvisible.Count - 1
                        jx = Struts3Dvisible(vx)
                        ' An index past the end, left by a deletion before the list was rebuilt, is
                        ' skipped.
                        If jx >= Struts3D.Count Then Continue For
                        ts1 = Struts3D(jx)
                        If ts1.DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                        RedrawArr(vx) = ts1.DetectPath.IsSelected
                        ts1.DetectPath.IsSelected = False
                        If ts1.DetectPath.IsDetected(MyX, MyY) = True Then
                            MyReturnList.Add(jx)
                            ts1.DetectPath.IsSelected = True
                        End If
                        ' Changes are tracked per visible entry here, because the jump after the
                        ' loop skips the final comparison.
                        If RedrawArr(vx) <> ts1.DetectPath.IsSelected Then ChangeHasOccured = True
                    Next

                    GoTo ExitTheSub

                End If


                For jx = 0 To upd
                    Try

                        Dim lvl1 As Integer = Min(MyN, STR(jx).IsActive.GetUpperBound(0))
                        If STR(jx).IsActive(lvl1) = False Then GoTo NextDetection
                        ' Only struts attached to a wale face the level test. With both wale flags
                        ' set, the Z of the wale at WL2_Index is the one compared.
                        If STR(jx).UseWaleN1 = False And STR(jx).UseWaleN2 = False Then

                        Else
                            If STR(jx).UseWaleN1 Then
                                LVL = WaleSegments(STR(jx).WL1_Index).Z
                            End If
                            If STR(jx).UseWaleN2 Then
                                LVL = WaleSegments(STR(jx).WL2_Index).Z
                            End If
                            If Not VAL_IsWithinTolerance(LVL, MyLowLevel, ViewLevel) Then GoTo NextDetection
                        End If

                        If STR(jx).DetectPath Is Nothing Then STR(jx).DetectPath = New DetectionPath(0, 0, 0, 0)
                        RedrawArr(jx) = STR(jx).DetectPath.IsSelected
                        STR(jx).DetectPath.IsSelected = False

                        If STR(jx).DetectPath.IsDetected(MyX, MyY) = True Then
                            MyReturnList.Add(jx)
                            STR(jx).DetectPath.IsSelected = True
                        End If


NextDetection:
                    Catch ex As Exception

                    End Try
                Next

            End If

            For jx = 0 To upd
                ' A strut skipped by the stage or level filter may never have had a detection path
                ' created, so the path is checked for Nothing before comparing.
                If STR(jx).DetectPath IsNot Nothing Then
                    If STR(jx).DetectPath.IsSelected <> RedrawArr(jx) Then
                        ChangeHasOccured = True
                        Exit For
                    End If

                End If
            Next

ExitTheSub:

            Return MyReturnList
        End Function


        ''' <summary>
        ''' Finds wall perimeters with a segment under MyX, MyY by handing each perimeter's SEGS
        ''' list to MOD_WallPerimeters.DetectWallSegments3D. With OptConsiderVisible (the default),
        ''' the indices in WallPerimetersVisible are tested and returned. Otherwise every perimeter
        ''' in STR is tested and STR indices are returned. ChangeHasOccured is passed through to the
        ''' segment routine.
        ''' </summary>
        Public Function DetectWallPerimeters3D(ByRef STR As List(Of MOD_WallPerimeters.WallPerimeter), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, Optional OptConsiderVisible As Boolean = True) As List(Of Integer)
            Dim MyReturnList As New List(Of Integer)
            Dim MyDetectionResult As List(Of Integer) = New List(Of Integer)

            ' A Nothing list returns the empty list, even when the visible list has entries.
            If STR Is Nothing Then GoTo ExitTheSub
            Dim upd As Integer = STR.Count - 1


            ' In visible mode upd serves only the emptiness check below, so an empty visible list
            ' returns an empty list.
            If OptConsiderVisible = True Then
                upd = WallPerimetersVisible.Count - 1
            End If
            If upd < 0 Then GoTo ExitTheSub

            Dim RedrawArr(upd) As Boolean

            Dim jx As Integer

            If OptConsiderVisible = True Then
                For Each jx In WallPerimetersVisible
                    ' Any exception raised while testing one perimeter skips it, and the loop goes
                    ' on.
                    Try
                        Dim MySegment As MOD_WallPerimeters.WallPerimeter = WallPerimeters(jx)
                        MyDetectionResult = New List(Of Integer)
                        ' A perimeter counts as found whenever the segment routine returns a list
                        ' rather than Nothing. The contents of that list are not inspected here.
                        MyDetectionResult = MOD_WallPerimeters.DetectWallSegments3D(MySegment.SEGS, MyX, MyY, ChangeHasOccured)
                        If MyDetectionResult IsNot Nothing Then
                            MyReturnList.Add(jx)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Else
                Dim k1 As Integer
                For k1 = 0 To upd
                    Try
                        MyDetectionResult = New List(Of Integer)
                        ' The same rule applies here, with k1 indexing STR directly instead of
                        ' WallPerimeters.
                        MyDetectionResult = MOD_WallPerimeters.DetectWallSegments3D(STR(k1).SEGS, MyX, MyY, ChangeHasOccured)
                        If MyDetectionResult IsNot Nothing Then
                            MyReturnList.Add(k1)
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
ExitTheSub:

            Return MyReturnList
        End Function

#End Region


    End Class

End Module

End Namespace
