' Draws the slope-stability overlay for a design section, keeps the shared current section and
' stage in step with this control when it gains focus, and hit-tests and highlights detection
' paths for topo and sensor connectors. The slope routine picks one drawing mode from the search
' settings and the section's SlopeSR(0) flags. The two focus handlers copy nSectionCur into the
' shared nDesignSection and invalidate the parent form when they differ. The detection-path
' functions set each path's IsSelected flag from a hit test at a point, and the Draw routines then
' outline only the selected paths in cyan.
#Region " Imports "


Imports ElegantForm

Imports TopoMarkMapProjections
Imports Clipper2Lib


#End Region ' " Imports "

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

#Region " Draw Routines "


#Region " Draw Routines for SLOPE"
    ''' <summary>
    ''' Draws either the automatic-search limits or the manual grid, followed by one of three
    ''' overlays. Three section indices are passed: nSECTION for the calculated check, the auto
    ''' limits and block regions, nSdraw for the grid and the SlopeSR flags, and nSRES for circle
    ''' regions.
    ''' </summary>
    Private Sub DrawSlopeItems(ByRef g As Graphics,
                               ByRef SLP As MOD_SlopeStabl.SlopeSearch,
                               ByRef StageCur As Integer,
                               ByRef P3 As MOD_3D_Project.Project3D_Deep,
                               ByRef nSECTION As Integer,
                               ByRef nSdraw As Integer,
                               ByRef nSRES As Integer,
                               ByRef MyLocalXY As MODgraphs.GraphSetting,
                               ByRef MyFontSmallT As Font,
                               ByRef MyLocalINFO As MODprojectInfo.ProjectInformation)

        ' Labels are hidden only when this stage's slope stability and the whole section are both
        ' calculated and soil-zone or FE-section results are being drawn, so the labels do not
        ' clutter the result plot.
        Dim ShowText As Boolean = True
        If (P3.DesignSections(nSECTION).Staging(0).S(StageCur).SlopeStabIsCalculated And P3.DesignSections(nSECTION).IsCalculated) Then
            If MOD_DrawDeepEX2D.DrawMyResults(SEL_ITEM_SOILZONE) Then
                ShowText = False
            End If
            If MOD_DrawDeepEX2D.DrawMyResults(SEL_ITEM_FE_SECTION) Then
                ShowText = False
            End If
        End If


        If SLP.AUTO_Use Then
            ' Draw the Slope Stability
            MOD_SlopeStabl.DrawSlopeAutoSearchXlimits(g, Xo, Zo, MyLocalXY, StageCur, SLP, P3.DesignSections(nSECTION), MOD_3D_Project.Project3D)
        Else
            'Draw the Slope Stability
            MOD_SlopeStabl.DrawSlopeGrid(g, SLP, MyLocalXY, MyLocalINFO, Xo, Zo, P3.DesignSections(nSdraw), 0, MOD_DrawDeepEX2D.Show_SlopeCoordinates, MyFontSmallT, ShowText, StageCur)


            ' A user-defined surface needs nothing beyond the grid, so the routine returns early.
            ' Otherwise block analysis takes priority over circle regions.
            If P3.DesignSections(nSdraw).SlopeSR(0).UseUserSurface = True Then
                Exit Sub
            ElseIf P3.DesignSections(nSdraw).SlopeSR(0).UseBlockAnalysis = True Then
                MOD_SlopeStabl.DrawSlopeBlockRegion(g, SLP, StageCur, MyLocalXY, MyLocalINFO, Xo, Zo, P3.DesignSections(nSECTION), 0, MyFontSmallT, MOD_DrawDeepEX2D.Show_SlopeCoordinates)
            Else

                'Draw once for circles going over pool   (blue)
                If SLP.UseSingleRadius = False Then
                    MOD_SlopeStabl.DrawSlopeCircleRegion(g, SLP, StageCur, MyLocalXY, MyLocalINFO, Xo, Zo, P3.DesignSections(nSRES), 0, MyFontSmallT, MOD_DrawDeepEX2D.Show_SlopeCoordinates)

                End If
            End If


        End If

    End Sub
#End Region ' " Draw Routines for SLOPE"

#Region " Draw Routines for Deep Walls "


    ''' <summary>
    ''' Paints the target's surface yellow through a late-bound CreateGraphics call. The Graphics
    ''' object is disposed immediately, so the colour lasts only until the target's next repaint.
    ''' </summary>
    Public Sub ClearMe(ByRef target As Object)
        Dim g As Graphics = target.CreateGraphics
        g.Clear(Color.Yellow)
        g.Dispose()
    End Sub


    ''' <summary>
    ''' WhatCalledMe records which handler started the redraw.
    ''' </summary>
    Public Sub GetMyFocus(Sender As Object, e As EventArgs) Handles Me.GotFocus
        MOD_DesignSections.WhatCalledMe = "1: FormMain_New.vb . Me.GotFocus"
        ' A failed redraw disposes this whole control rather than leaving it half drawn.
        Try
            Me.DrawRoutines123()
        Catch ex As Exception
            Me.Dispose()
        End Try
        Try
            ' Re-syncs the shared section index with this control and forces the parent to
            ' repaint. Any exception here is swallowed.
            If Me.nSectionCur <> nDesignSection Then
                nDesignSection = Me.nSectionCur
                Me.ParentForm.Invalidate()
            End If
        Catch ex As Exception

        End Try
        ' Focus always ends up in the command box, even after an exception in either block.
        Me.MTXT_Command.Focus()
    End Sub

    ''' <summary>
    ''' Runs on Enter. It syncs the section like GetMyFocus and also pulls the section's current
    ''' stage into line with the selected stage tab.
    ''' </summary>
    Public Sub Me_Focused(sender As Object, e As EventArgs) Handles Me.Enter
        Try
            MOD_DesignSections.WhatCalledMe = "1: FormMain_New.vb . Me.focused"
            If Me.nSectionCur <> nDesignSection Then
                nDesignSection = Me.nSectionCur
                Me.ParentForm.Invalidate()
            End If
            Dim nScur As Integer = Project3D.DesignSections(Me.nSectionCur).StageCur
            If nScur = Me.TBC_Stages.SelectedIndex Then
                '12.0.7.51: OK current match
            Else
                '12.0.7.51: Un equal selected index
                Project3D.DesignSections(Me.nSectionCur).StageCur = Math.Min(Me.TBC_Stages.SelectedIndex, Project3D.DesignSections(Me.nSectionCur).Staging(0).S.Count - 1)
                Project3D.DesignSections(Me.nSectionCur).StageCur = Math.Max(Project3D.DesignSections(Me.nSectionCur).StageCur, 0)
                Me.ParentForm.Invalidate()
            End If
        Catch ex As Exception

        End Try
        Me.MTXT_Command.Focus()
    End Sub
#End Region ' " Draw Routines for Deep Walls "


#End Region ' " Draw Routines "

#Region " Topo Connector Drawing Routines "

    ''' <summary>
    ''' The pen is created only when there are paths, and it is disposed after the loop.
    ''' </summary>
    Private Sub DrawTopoSelectedPaths(ByRef g As Graphics)
        ' note - the detection path is currently drawing in the DrawBenchEditFE routine
        If Me.TopoConnectDetects.Count > 0 Then
            ' draw selected paths
            Dim C_Detect As Pen = New Pen(Color.Cyan)
            For Each dp As MOD_NewDrawingFunctions.DetectionPath In Me.TopoConnectDetects
                If dp.IsSelected Then
                    g.DrawPath(C_Detect, dp.GRP)
                End If
            Next
            C_Detect.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns the list positions of every topo detection path that contains (myx, MyY). Each
    ''' path's IsSelected is overwritten with that result, so selection follows the point.
    ''' changeHasOccured is only ever set to True, never cleared, so the caller must pass False to
    ''' learn whether any flag flipped. Example: with three paths and the point inside paths 0 and
    ''' 2, the function returns {0, 2}.
    ''' </summary>
    Private Function TopoUpdateDetectionPathStatus(ByRef myx As Integer,
                                                  ByRef MyY As Integer,
                                                  Optional ByRef changeHasOccured As Boolean = False) As List(Of Integer)
        Dim DataPathsContained As New List(Of Integer)
        If Me.TopoConnectDetects.Count > 0 Then
            ' draw selected paths
            Dim Index As Integer = -1
            For Each dp As MOD_NewDrawingFunctions.DetectionPath In Me.TopoConnectDetects
                ' Index is advanced for every path, not only hits, so the returned values match
                ' positions in TopoConnectDetects.
                Index += 1
                Dim PathContained As Boolean = dp.IsDetected(myx, MyY)

                If PathContained Then
                    DataPathsContained.Add(Index)
                End If
                If PathContained <> dp.IsSelected Then
                    changeHasOccured = True
                End If
                dp.IsSelected = PathContained
            Next
        End If
        Return DataPathsContained
    End Function

    ''' <summary>
    ''' Same hit test as TopoUpdateDetectionPathStatus, applied to each sensor connector's MyDetect
    ''' path. The returned indices are positions in DS.SensorConnects.Connectors.
    ''' </summary>
    Private Function SensorConnectUpdateDetectionPathStatus(ByRef myx As Integer,
                                                  ByRef MyY As Integer,
                                                  ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                  Optional ByRef changeHasOccured As Boolean = False) As List(Of Integer)
        Dim DataPathsContained As New List(Of Integer)

        ' update sensor connectors
        If DS.SensorConnects.Connectors.Count > 0 Then
            ' draw selected paths
            Dim Index As Integer = -1
            For Each c As MOD_SensorConnectorDS.SensorConnector2D_Simple In DS.SensorConnects.Connectors
                Dim dp As MOD_NewDrawingFunctions.DetectionPath = c.MyDetect
                Index += 1
                Dim PathContained As Boolean = dp.IsDetected(myx, MyY)

                If PathContained Then
                    DataPathsContained.Add(Index)
                End If
                If PathContained <> dp.IsSelected Then
                    changeHasOccured = True
                End If
                dp.IsSelected = PathContained
            Next
        End If
        Return DataPathsContained
    End Function

    ''' <summary>
    ''' Variant that hit-tests the detection path of each connector's graph container
    ''' (MyGraph.MyDetectPath) instead of MyDetect. The index and change rules are unchanged.
    ''' </summary>
    Private Function SensorConnectGraphContainedPathStatus(ByRef myx As Integer,
                                                  ByRef MyY As Integer,
                                                  ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                  Optional ByRef changeHasOccured As Boolean = False) As List(Of Integer)
        Dim DataPathsContained As New List(Of Integer)

        ' update sensor connectors
        If DS.SensorConnects.Connectors.Count > 0 Then
            ' draw selected paths
            Dim Index As Integer = -1
            For Each c As MOD_SensorConnectorDS.SensorConnector2D_Simple In DS.SensorConnects.Connectors
                Dim dp As MOD_GraphContainer.GraphContainer = c.MyGraph
                Index += 1
                Dim PathContained As Boolean = dp.MyDetectPath.IsDetected(myx, MyY)

                If PathContained Then
                    DataPathsContained.Add(Index)
                End If
                If PathContained <> dp.MyDetectPath.IsSelected Then
                    changeHasOccured = True
                End If
                dp.MyDetectPath.IsSelected = PathContained
            Next
        End If
        Return DataPathsContained
    End Function

    ''' <summary>
    ''' Outlines in cyan the MyDetect path of each selected sensor connector. It reads the flags set
    ''' by SensorConnectUpdateDetectionPathStatus, not those of the graph-container paths.
    ''' </summary>
    Private Sub DrawSensorSelectedPaths(ByRef g As Graphics, ByRef DS As MOD_DesignSectionClass.DesignSection)
        ' note - the detection path is currently drawing in the DrawBenchEditFE routine
        If DS.SensorConnects.Connectors.Count > 0 Then
            ' draw selected paths
            Dim C_Detect As Pen = New Pen(Color.Cyan)
            For Each sc As MOD_SensorConnectorDS.SensorConnector2D_Simple In DS.SensorConnects.Connectors
                If sc.MyDetect.IsSelected Then
                    g.DrawPath(C_Detect, sc.MyDetect.GRP)
                End If
            Next
            C_Detect.Dispose()
        End If
    End Sub

#End Region ' " Topo Connector Drawing Routines "

End Class
End Namespace
