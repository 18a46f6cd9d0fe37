' Paints the selection highlight over the plan view by walking each kind of project object and
' stroking the prebuilt detection path of those flagged as selected. A 2-pixel pen in the caller's
' colour is used for most kinds, while basement walls, support elements, utility lines and area
' surcharges draw themselves in fixed colours. Many kinds are drawn only above a zoom threshold,
' tested as myG.ScaleX times a unit factor, so that small members are not highlighted when zoomed
' far out. Most kinds sit in their own Try block that discards exceptions, so an error in one kind
' does not stop the later kinds from being drawn. The method also reads the form's myG,
' selectedpoint, MyXo and MyYo, which must be set before it runs.
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_ProjectDraw
Imports DEEPEX2014.MOD_Bound
Imports DEEPEX2014.MOD_Crossings
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Drawing
Imports DEEPEX2014.MOD_EnumerationTypes
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization
Imports DEEPEX2014.MOD_Surcharges
Imports DEEPEX2014.MOD_UtilityLines
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Namespace DEEPEX2014
    Partial Public Class FRM_DrawPlanNew
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Called with the target Graphics, the highlight colour and the project whose selection
        ''' flags are read; nothing in the project is changed here.
        ''' </summary>
        Private Sub DrawSelectedPaths_plan(ByRef g As Graphics, ByRef MyColor As Color, ByRef P3 As Project3D_Deep)

            Dim II As Integer
            ' The factor turns myG.ScaleX into a zoom level comparable across unit systems;
            ' English projects use 300 instead of 100, so with ScaleX 0.3 the level is 90 in
            ' English units but only 30 in metric.
            Dim ScalingFactor As Double = 100
            If P3.GeneralInfo.UnitSystem = enumUnitSystem.English Then ScalingFactor = 300

            ' Shared highlight pen, released at the end of the method after every kind has been
            ' drawn.
            Dim myC As New Pen(MyColor)
            myC.Width = 2

            '' Draw All Section
            Try
                ' Sections that link to another design section are skipped, and only the first
                ' selected section found is outlined because the loop exits on it.
                For Each S As DesignSection In P3.DesignSections
                    If Not S.LinkToDesignSection Then
                        If S.MyPlanDetect.IsSelected Then
                            g.DrawPath(myC, S.MyPlanDetect.GRP)
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try

            '' Draw Utility Lines
            If P3.UtilityNetworks.Count > 0 Then
                Try
                    ' Only visible networks and items are scanned; IndexBase maps each visible
                    ' entry back to its position in the full network and item lists.
                    For Each IndexNetwork In P3.UtilityNetworksVisible
                        Dim Net As UtilityNetwork = P3.UtilityNetworks(IndexNetwork.IndexBase)
                        For Each IndexItem In IndexNetwork.Items
                            Dim Item = Net.Items(IndexItem.IndexBase)
                            If Item.MyDP.IsSelected Then
                                g.DrawPath(myC, Item.MyDP.GRP)
                            End If
                            ' The Exit For below leaves only this bolt loop, so at most one bolt
                            ' per item is highlighted while the scan goes on to the remaining
                            ' items.
                            For Each Bolt In Item.Bolts
                                If Bolt.DetectPath IsNot Nothing Then
                                    If Bolt.DetectPath.IsSelected Then
                                        g.DrawPath(myC, Bolt.DetectPath.GRP)
                                        Exit For
                                    End If
                                End If
                            Next
                        Next
                    Next
                Catch ex As Exception

                End Try
                Try
                Catch ex As Exception

                End Try
            End If

            ' Extruded structures are highlighted from zoom level 50 upward, for example metric
            ' ScaleX 0.6 gives 60 and passes, and only when they are not hidden project-wide.
            If myG.ScaleX * ScalingFactor > 50 Then
                ' extruded structures
                If P3.ExtrudedStructures.Count > 0 Then
                    If P3.HideExtrudedStructures = False Then
                        Try
                            For Each IndexStructure In P3.ExtrudedStructuresVisible
                                ' Each visible entry is used directly as an index into the full
                                ' extruded structure list, and the first selected structure ends
                                ' the search.
                                Dim TMPS = P3.ExtrudedStructures(IndexStructure)
                                If TMPS.MyDetect.IsSelected Then
                                    g.DrawPath(myC, TMPS.MyDetect.GRP)
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If

            ''' Draw Region
            If P3.ProjectRegion IsNot Nothing Then
                Try
                    ' Both the project region and, when stations are shown, the optimizer search
                    ' zone are outlined through their perimeter detection paths, each guarded
                    ' separately.
                    If P3.ProjectRegion.Perimeter.DetectPath.IsSelected Then
                        g.DrawPath(myC, P3.ProjectRegion.Perimeter.DetectPath.GRP)

                    End If
                Catch ex As Exception

                End Try
            End If

            If SubwayPositionOptimization.ShowStations Then
                If P3.SubwayOptimizer.SearchZone IsNot Nothing Then
                    Try
                        If P3.SubwayOptimizer.SearchZone.Perimeter.DetectPath.IsSelected Then
                            g.DrawPath(myC, P3.SubwayOptimizer.SearchZone.Perimeter.DetectPath.GRP)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If


            Try
                If P3.GeoSections IsNot Nothing Then
                    ' Every selected geological section is drawn, since this loop has no early
                    ' exit.
                    For Each SC In P3.GeoSections
                        If SC.Path.DetectPath.IsSelected Then
                            g.DrawPath(myC, SC.Path.DetectPath.GRP)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try


            Try
                ' 3D perimeters are highlighted only while they are shown in the plan drawing;
                ' every selected one is drawn.
                If ProjectPlanDraw.Perimeters3Dvisible Then
                    For Each P As Perimeter3D In P3.Perimeters3D
                        If P.DetectPath.IsSelected Then
                            g.DrawPath(myC, P.DetectPath.GRP)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try


            ' Structural members need zoom level above 100, so metric ScaleX must exceed 1.0 and
            ' English ScaleX must exceed about 0.33.
            If myG.ScaleX * ScalingFactor > 100 Then
                ''draw the selected the structural members and the supports not shown in these groups

                Try
                    If P3.Struts3D IsNot Nothing Then
                        ' The counter walks the visible list, whose values index the full strut
                        ' list; only the first selected strut is drawn, and anchors, wale segments
                        ' and steel connections below follow the same pattern.
                        For II = 0 To P3.Struts3Dvisible.Count - 1
                            Dim ST = P3.Struts3D(P3.Struts3Dvisible(II))
                            If ST.DetectPath.IsSelected Then
                                g.DrawPath(myC, ST.DetectPath.GRP)
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    If P3.Anchors3D IsNot Nothing Then
                        For II = 0 To P3.Anchors3DVisible.Count - 1
                            Dim ST = P3.Anchors3D(P3.Anchors3DVisible(II))

                            If ST.DetectPath.IsSelected Then
                                g.DrawPath(myC, ST.DetectPath.GRP)

                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    If P3.WaleSegments IsNot Nothing Then
                        For II = 0 To P3.WaleSegmentsVisible.Count - 1
                            Dim ST = P3.WaleSegments(P3.WaleSegmentsVisible(II))
                            If ST.DetectPath.IsSelected Then
                                g.DrawPath(myC, ST.DetectPath.GRP)
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' This block checks the visible list rather than the full connection list
                    ' before indexing into it.
                    If P3.SteelConnectionsVisible IsNot Nothing Then
                        For II = 0 To P3.SteelConnectionsVisible.Count - 1
                            Dim ST = P3.SteelConnections(P3.SteelConnectionsVisible(II))
                            If ST.DetectPath.IsSelected Then
                                g.DrawPath(myC, ST.DetectPath.GRP)
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

                Try
                    If P3.NODES IsNot Nothing Then
                        ' Nodes have no visibility list, so every node is checked and all selected
                        ' ones are drawn.
                        For II = 0 To P3.NODES.Count - 1
                            If P3.NODES(II).DetectPath.IsSelected Then
                                g.DrawPath(myC, P3.NODES(II).DetectPath.GRP)
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try


                ' Basement walls and support elements draw their own highlight in blue rather than
                ' the caller's colour, and they sit outside any Try block, so an exception here
                ' reaches the caller.
                If P3.BasementWalls IsNot Nothing Then
                    If P3.BasementWalls.Count > 0 Then

                        For II = 0 To P3.BasementWalls.Count - 1
                            If P3.BasementWalls(II).MyDetect.IsSelected Then
                                P3.BasementWalls(II).MyDetect.Draw(g, Color.Blue)
                            End If
                        Next

                    End If
                End If



                If P3.SupportElementGroups IsNot Nothing Then
                    If P3.SupportElementGroupsVisible IsNot Nothing Then

                        ' Each visible group index selects a group whose items are all checked.
                        For Each i In P3.SupportElementGroupsVisible
                            For Each el In P3.SupportElementGroups(i).Items
                                If el.MyDetect.IsSelected Then
                                    el.MyDetect.Draw(g, Color.Blue)
                                End If
                            Next
                        Next

                    End If
                End If

            End If


            ' Wall perimeter segments appear from zoom level 75, between the extruded structure
            ' and member thresholds; every selected segment of each visible perimeter is drawn.
            If myG.ScaleX * ScalingFactor > 75 Then
                Try
                    If P3.WallPerimeters IsNot Nothing Then
                        For Each i In P3.WallPerimetersVisible
                            With P3.WallPerimeters(i)
                                For cnt = 0 To .SEGS.Count - 1
                                    If .SEGS(cnt).MyDetect.IsSelected Then
                                        g.DrawPath(myC, .SEGS(cnt).MyDetect.GRP)
                                    End If
                                Next
                            End With
                        Next

                    End If
                Catch ex As Exception

                End Try
            End If


            If P3.SubwayLines.Count > 0 Then
                ' A separate solid blue pen of width 3 redraws a selected subway line before its
                ' detection outline is laid on top, using the form's scale, selected point and
                ' origin.
                Dim MyPen = New Pen(Color.Blue, 3)
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                For Each IndexI In P3.SubwayLinesVisible
                    If P3.SubwayLines(IndexI).MyDetect.IsSelected Then
                        P3.SubwayLines(IndexI).Draw(g, myG, MyPen, selectedpoint, MyXo, MyYo)
                        g.DrawPath(myC, P3.SubwayLines(IndexI).MyDetect.GRP)
                    End If
                    ' Stations are checked even when their line is not selected, and they are not
                    ' limited by zoom.
                    For Each ST As StationTemplate In P3.SubwayLines(IndexI).Stations
                        If ST.MyDetect.IsSelected Then
                            g.DrawPath(myC, ST.MyDetect.GRP)
                        End If
                    Next
                Next
                ' The subway pen is created and disposed only when at least one subway line
                ' exists.
                MyPen.Dispose()
            End If

            ' Utility lines share the member threshold of 100 and draw themselves in yellow.
            If myG.ScaleX * ScalingFactor > 100 Then
                If P3.UtilityLines.Count > 0 Then
                    For Each IndexI In P3.UtilityLinesVisible
                        If P3.UtilityLines(IndexI).MyDetect.IsSelected Then
                            P3.UtilityLines(IndexI).MyDetect.Draw(g, Color.Yellow)
                        End If
                    Next
                End If
            End If

            If SubwayPositionOptimization.ShowStations Then
                If P3.CandidateStationsVisible IsNot Nothing Then
                    ' Candidate stations use the lowest threshold, 5, so in metric they stay
                    ' highlighted down to ScaleX 0.05, but only while stations are shown and a
                    ' visible candidate list exists.
                    If myG.ScaleX * ScalingFactor > 5 Then
                        For Each IndexI In P3.CandidateStationsVisible
                            ' Each visible index picks one station option, and every selected
                            ' template within that option is outlined.
                            Dim STCND = P3.SubwayOptimizer.StationOptions(IndexI)
                            For Each ST As StationTemplate In STCND.ST
                                If ST.MyDetect.IsSelected Then
                                    g.DrawPath(myC, ST.MyDetect.GRP)
                                End If
                            Next
                        Next
                    End If
                End If
            End If

            ' Area surcharges without a plan detection path are skipped; the rest draw their own
            ' blue highlight from zoom level 50.
            If myG.ScaleX * ScalingFactor > 50 Then
                If P3.UniformAreaSurcharges.Count > 0 Then
                    For Each UN In P3.UniformAreaSurcharges
                        If UN.DetectPathPlan IsNot Nothing Then
                            If UN.DetectPathPlan.IsSelected Then
                                UN.DetectPathPlan.Draw(g, Color.Blue)
                            End If
                        End If
                    Next
                End If
            End If

            ' Disposed last because every kind above may stroke with this pen.
            myC.Dispose()

        End Sub
    End Class
End Namespace
