' Builds DevExpress sub-reports that turn diagram-form graphs into bitmaps and stack them under an
' underlined section title. Each function creates a report builder, adds the title, then repeats
' one capture sequence per graph: fill a diagram form with curves, size its graph control, force a
' repaint, copy the control into a bitmap, whiten the edge strips and append the image. The image
' is optionally wrapped in an info rectangle with project details and a shortened project path.
' Forms are created and disposed around each capture, except in the basal function, which reuses
' one form for every wall. Any exception makes a function return Nothing instead of a partial
' report.
Imports DeepEx.VB2
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' PASSED
        ''' CR 25.0.9.1
        ''' </summary>
        Public Shared Function EnvelopeGraphs(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            ' Every exception thrown below is caught and turned into a Nothing result, so callers
            ' must check for Nothing before using the report.
            Try
                ' The builder collects title, text, spaces and images in the order they are added,
                ' and getReport at the end produces the sub-report from them.
                Dim R As New Reports.XtraReportBuilder
                Dim pF As String = MyProjectFilename
                ' Long paths are cut to 67 characters: the first 5, then "..", then the last 60.
                ' For example, a 100-character path becomes characters 0 to 4, "..", and
                ' characters 40 to 99.
                If pF.Length > 67 Then pF = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(pF.Length - 60)
                Dim DS As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                Dim FRM As FRM_Diagrams

                ' W and H size the shared bitmap, while H2 is the height given to the graph
                ' control; H2 is always 100 pixels more than H.
                Dim W As Integer = 620
                Dim H As Integer = 725
                Dim H2 As Integer = 825
                ' Sketch layout 1 shrinks both heights by 395 pixels, giving a 620 by 330 bitmap
                ' and a 430-pixel graph height.
                If templ.SketchLayout = 1 Then
                    H = 330
                    H2 = 430
                End If

                ' One bitmap serves every capture in this call; each DrawToBitmap paints over what
                ' the previous graph left in it.
                Dim B As New Bitmap(W, H)
                Dim Lb As DevExpress.XtraReports.UI.XRLabel

                Lb = R.addLine(Reports.SubReport.SECTION_TITLE_LEFT, 600, "Envelope of results", Reports.SubReport.SECTION_TITLE_FONT)
                Lb.Borders = BorderSide.Bottom
                Lb.BorderWidth = 2.0

                R.addSpace(5)
                ' The intro text comes from the "StageGraphs" content block, so it can be changed
                ' without touching this code.
                R.addLines(0, Reports.ReportContent.getBlock("StageGraphs", "text"), Reports.SubReport.SECTION_TEXT_FONT)

                Dim StageNumber As Integer = 0
                Dim lastRelevantStage As Integer = -1
                ' Each pass produces one result kind, chosen by the second label passed to
                ' addGraphsEnvelopeOnly: lstr(2308), lstr(2309) or lstr(2320).
                For gt As Integer = 0 To 2
                    ' A new form is built for every graph. Only this first graph of each pass gets
                    ' the scaled Arial 22 font under sketch layout 1; the per-wall graphs below
                    ' keep the form's defaults.
                    FRM = New FRM_Diagrams(dsIndex)
                    If templ.SketchLayout = 1 Then
                        FRM.graph.GraphControl.Font = New Font("Arial", 22)
                        FRM.graph.GraphControl.GraphPane.IsFontsScaled = True
                    End If

                    FRM.updateMainPanel(dsIndex)
                    FRM.initialized = True
                    FRM.ShowMyMarks = True

                    ' The base envelope curve is always added with index 0 as the last argument,
                    ' before any wall overlays.
                    If gt = 0 Then
                        FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2300), lstr(2308), 1.0, dsIndex, 0)
                    End If

                    If gt = 1 Then
                        FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2300), lstr(2309), 1.0, dsIndex, 0)
                    End If

                    If gt = 2 Then
                        FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2300), lstr(2320), 1.0, dsIndex, 0)
                    End If

                    ' Wall-element overlays use lstr(2350) and the element index kw. They are
                    ' added only for the first two kinds, so when gt is 2 this loop checks each
                    ' element but adds nothing.
                    If DS.WallElements.Count <> 0 Then
                        For kw As Integer = 0 To DS.WallElements.Count - 1
                            ' The upper bound of IsActive is the last stage index, so only
                            ' elements active in the final stage are overlaid. For example, with
                            ' six IsActive entries the index is 5, and an element inactive at
                            ' stage 5 is skipped.
                            lastRelevantStage = DS.WallElements(kw).IsActive.GetUpperBound(0)
                            If DS.WallElements(kw).IsActive(lastRelevantStage) = True Then
                                If gt = 0 Then
                                    FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2350), lstr(2308), 1.0, dsIndex, kw)
                                End If
                                If gt = 1 Then
                                    FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2350), lstr(2309), 1.0, dsIndex, kw)
                                End If
                            End If
                        Next
                    End If

                    ' The checkbox is switched on while layout is suspended, and the graph is
                    ' resized only after layout resumes.
                    FRM.SuspendLayout()
                    FRM.graph.checkBox1.Checked = True
                    FRM.ResumeLayout()
                    ' The graph and its inner control are given the same size, 620 by 825 (or 620
                    ' by 430 under sketch layout 1). The capture rectangle below is taken from
                    ' these sizes.
                    FRM.graph.Width = W
                    FRM.graph.Height = H2
                    FRM.graph.GraphControl.Width = FRM.graph.Width
                    FRM.graph.GraphControl.Height = FRM.graph.Height

                    Dim G1 As Graphics

                    ' Invalidate followed by Refresh and Update forces an immediate repaint of the
                    ' form and the graph control, so the captured pixels show the new curves and
                    ' size.
                    FRM.Invalidate()
                    FRM.Refresh()
                    FRM.graph.GraphControl.Invalidate()
                    FRM.graph.GraphControl.Refresh()
                    FRM.graph.GraphControl.Update()
                    ' The control is copied starting at the bitmap origin, using the control's own
                    ' width and height as the source rectangle.
                    FRM.graph.GraphControl.DrawToBitmap(B, New Rectangle(0, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height))
                    G1 = Graphics.FromImage(B)
                    ' The four fills paint white strips over the top, left, bottom and right edges
                    ' of the capture, starting 3 pixels in at the top and left and 2 pixels from
                    ' the far edges.
                    G1.FillRectangle(Brushes.White, 0, 0, FRM.graph.GraphControl.Width, 3) ' first argument defines color, 2 coordinates and 2 measures
                    G1.FillRectangle(Brushes.White, 0, 0, 3, FRM.graph.GraphControl.Height)
                    G1.FillRectangle(Brushes.White, 0, FRM.graph.GraphControl.Height - 2, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)
                    G1.FillRectangle(Brushes.White, FRM.graph.GraphControl.Width - 2, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)


                    ' With info rectangles on, the image is framed with the design section number,
                    ' engineer, company, owner, version, shortened path, today's date and the
                    ' "StageGraphs" logo. This caption always says left wall.
                    If Reports.useInfoRectInGraphs = True Then
                        R.addImage(0, Reports.Utils.insertInfoRectangle(B, "DS: " & dsIndex & " (left wall)" & vbNewLine & "Envelope of results",
                                                            Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner, Reports.Utils.infoRectVersion, pF,
                                                            DateTime.Now.ToShortDateString, OptUseBasicInfo, Reports.ReportContent.getImage("StageGraphs", "logo")))
                    Else
                        R.addImage(0, B)
                    End If
                    ' The Graphics object and the form are released per graph, but the bitmap B is
                    ' kept because the next capture reuses it.
                    G1.Dispose()
                    FRM.Dispose()
                    R.addSpace(2)

                    '''WALLS
                    If DS.GetNumberOfWalls > 0 Then
                        ' Wall numbers start at 1, and each wall gets its own graph of the same
                        ' kind. For example, with 2 walls a pass adds 3 images, so the whole
                        ' function adds 9.
                        For ws As Integer = 1 To DS.GetNumberOfWalls
                            ' The wall graph is rebuilt from scratch with the same kind label as
                            ' the base graph, passing the wall number ws as the last argument.
                            FRM = New FRM_Diagrams(dsIndex)
                            FRM.updateMainPanel(dsIndex)
                            FRM.initialized = True
                            FRM.ShowMyMarks = True

                            If gt = 0 Then
                                FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2300), lstr(2308), 1.0, dsIndex, ws)
                            End If

                            If gt = 1 Then
                                FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2300), lstr(2309), 1.0, dsIndex, ws)
                            End If

                            If gt = 2 Then
                                FRM.addGraphsEnvelopeOnly(FRM.graph, lstr(2300), lstr(2320), 1.0, dsIndex, ws)
                            End If

                            ' Unlike the base graph, the checkbox is set here without suspending
                            ' layout.
                            FRM.graph.checkBox1.Checked = True

                            FRM.graph.Width = W
                            FRM.graph.Height = H2
                            FRM.graph.GraphControl.Width = FRM.graph.Width
                            FRM.graph.GraphControl.Height = FRM.graph.Height

                            FRM.Invalidate()
                            FRM.Refresh()
                            FRM.graph.GraphControl.Invalidate()
                            FRM.graph.GraphControl.Refresh()
                            FRM.graph.GraphControl.Update()
                            ' Same capture and edge-whitening steps as the base graph, drawn into
                            ' the shared bitmap.
                            FRM.graph.GraphControl.DrawToBitmap(B, New Rectangle(0, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height))
                            G1 = Graphics.FromImage(B)
                            G1.FillRectangle(Brushes.White, 0, 0, FRM.graph.GraphControl.Width, 3) ' first argument defines color, 2 coordinates and 2 measures
                            G1.FillRectangle(Brushes.White, 0, 0, 3, FRM.graph.GraphControl.Height)
                            G1.FillRectangle(Brushes.White, 0, FRM.graph.GraphControl.Height - 2, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)
                            G1.FillRectangle(Brushes.White, FRM.graph.GraphControl.Width - 2, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)


                            If Reports.useInfoRectInGraphs = True Then
                                ' The caption includes the wall number so the per-wall images can
                                ' be told apart in the report.
                                R.addImage(0, Reports.Utils.insertInfoRectangle(B, "DS: " & dsIndex & " (wall " & ws & ")" & vbNewLine & "Envelope of results",
                                                                    Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner, Reports.Utils.infoRectVersion, pF,
                                                                    DateTime.Now.ToShortDateString, OptUseBasicInfo, Reports.ReportContent.getImage("StageGraphs", "logo")))
                            Else
                                R.addImage(0, B)
                            End If


                            G1.Dispose()
                            FRM.Dispose()
                        Next ws
                    End If

                Next gt

                ' The report is built only after all passes finish; an exception in any pass
                ' discards everything added so far.
                Return R.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds one settlement graph, labelled lstr(2322), for each stage flagged for reporting in
        ''' the first staging set. Each graph is captured with the same sequence and bitmap size as
        ''' the envelope graphs.
        ''' </summary>
        Public Shared Function surfaceSettlements(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim R As New Reports.XtraReportBuilder
                Dim pF As String = MyProjectFilename
                If pF.Length > 67 Then pF = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(pF.Length - 60)
                Dim s As Integer
                Dim i As Integer
                Dim DS As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                Dim FRM As FRM_Diagrams
                Dim B As New Bitmap(620, 725)


                Dim Lb As DevExpress.XtraReports.UI.XRLabel

                Lb = R.addLine(Reports.SubReport.SECTION_TITLE_LEFT, 600, lstr(2322), Reports.SubReport.SECTION_TITLE_FONT)
                Lb.Borders = BorderSide.Bottom
                Lb.BorderWidth = 2.0

                ' The loop bound is GetNumberOfStages() itself, so stage indices 0 through that
                ' value are visited. For example, a return value of 4 means 5 stages are checked.
                For s = 0 To DS.GetNumberOfStages()

                    ' The last argument to addGraphs is reset to 0 for every stage, so each graph
                    ' is drawn for index 0.
                    i = 0

                    ' IncludeInReport is read from Staging(0) only; stages left unflagged there
                    ' produce no image and no space.
                    If DS.Staging(0).S(s).IncludeInReport = True Then

                        FRM = New FRM_Diagrams(dsIndex)
                        FRM.updateMainPanel(dsIndex)
                        FRM.initialized = True
                        FRM.ShowMyMarks = True
                        ' The stage index s is passed so each graph shows that stage's results.
                        FRM.addGraphs(FRM.graph, lstr(2300), lstr(2322), 1.0, dsIndex, s, i)
                        FRM.SuspendLayout()
                        FRM.graph.checkBox1.Checked = True

                        FRM.ResumeLayout()
                        FRM.graph.Width = 620
                        FRM.graph.Height = 825
                        FRM.graph.GraphControl.Width = FRM.graph.Width
                        FRM.graph.GraphControl.Height = FRM.graph.Height

                        Dim G1 As Graphics

                        FRM.Invalidate()
                        FRM.Refresh()
                        FRM.graph.GraphControl.Invalidate()
                        FRM.graph.GraphControl.Refresh()
                        FRM.graph.GraphControl.Update()
                        FRM.graph.GraphControl.DrawToBitmap(B, New Rectangle(0, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height))
                        G1 = Graphics.FromImage(B)
                        G1.FillRectangle(Brushes.White, 0, 0, FRM.graph.GraphControl.Width, 3) ' first argument defines color, 2 coordinates and 2 measures
                        G1.FillRectangle(Brushes.White, 0, 0, 3, FRM.graph.GraphControl.Height)
                        G1.FillRectangle(Brushes.White, 0, FRM.graph.GraphControl.Height - 2, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)
                        G1.FillRectangle(Brushes.White, FRM.graph.GraphControl.Width - 2, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)

                        If Reports.useInfoRectInGraphs = True Then
                            ' The caption's second line is the stage name taken from Staging(0),
                            ' matching the flag checked above.
                            R.addImage(0, Reports.Utils.insertInfoRectangle(B, "DS: " & dsIndex & " (left wall)" & vbNewLine & Project3D.DesignSections(dsIndex).Staging(0).S(s).Name,
                                                                Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner, Reports.Utils.infoRectVersion, pF,
                                                                DateTime.Now.ToShortDateString, OptUseBasicInfo, Reports.ReportContent.getImage("StageGraphs", "logo")))
                        Else
                            R.addImage(0, B)
                        End If


                        G1.Dispose()
                        FRM.Dispose()
                        ' The gap after each image is SECTION_TITLE_LEFT units, rather than the
                        ' literal 2 used in the envelope graphs.
                        R.addSpace(SECTION_TITLE_LEFT)

                    End If

                Next

                Return R.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Draws basal graphs labelled lstr(2342) for stage 0, one per wall index, all on a single
        ''' diagram form that is disposed only after the loop ends.
        ''' </summary>
        Public Shared Function CloughDXH_Basal(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim R As New Reports.XtraReportBuilder
                Dim pF As String = MyProjectFilename
                If pF.Length > 67 Then pF = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(pF.Length - 60)
                Dim s As Integer
                Dim i As Integer
                Dim DS As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                Dim FRM As FRM_Diagrams
                Dim B As New Bitmap(620, 725)


                Dim Lb As DevExpress.XtraReports.UI.XRLabel

                ' The section title is the label text with the method description appended.
                Lb = R.addLine(Reports.SubReport.SECTION_TITLE_LEFT, 600, lstr(2342) & " Clough 1989 semiempirical method", Reports.SubReport.SECTION_TITLE_FONT)
                Lb.Borders = BorderSide.Bottom
                Lb.BorderWidth = 2.0

                ' This one form is created before the loop and reused for every wall, so each pass
                ' calls addGraphs again on the same graph.
                FRM = New FRM_Diagrams(dsIndex)
                FRM.updateMainPanel(dsIndex)
                FRM.initialized = True
                FRM.ShowMyMarks = True

                ' The stage is fixed at 0, so every image in this section belongs to the first
                ' stage.
                s = 0 'stage index
                ' Wall indices run from 0 through GetNumberOfWalls inclusive, so the body runs at
                ' least once even when there are no walls.
                For i = 0 To DS.GetNumberOfWalls 'wall index

                    ' Only the wall index i changes between passes; the kind label and the stage
                    ' stay the same.
                    FRM.addGraphs(FRM.graph, lstr(2300), lstr(2342), 1.0, dsIndex, s, i)
                    FRM.SuspendLayout()
                    FRM.graph.checkBox1.Checked = True
                    FRM.ResumeLayout()
                    FRM.graph.Width = 620
                    FRM.graph.Height = 825
                    FRM.graph.GraphControl.Width = FRM.graph.Width
                    FRM.graph.GraphControl.Height = FRM.graph.Height

                    Dim G1 As Graphics

                    FRM.Invalidate()
                    FRM.Refresh()
                    FRM.graph.GraphControl.Invalidate()
                    FRM.graph.GraphControl.Refresh()
                    FRM.graph.GraphControl.Update()
                    FRM.graph.GraphControl.DrawToBitmap(B, New Rectangle(0, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height))
                    G1 = Graphics.FromImage(B)
                    G1.FillRectangle(Brushes.White, 0, 0, FRM.graph.GraphControl.Width, 3) ' first argument defines color, 2 coordinates and 2 measures
                    G1.FillRectangle(Brushes.White, 0, 0, 3, FRM.graph.GraphControl.Height)
                    G1.FillRectangle(Brushes.White, 0, FRM.graph.GraphControl.Height - 2, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)
                    G1.FillRectangle(Brushes.White, FRM.graph.GraphControl.Width - 2, 0, FRM.graph.GraphControl.Width, FRM.graph.GraphControl.Height)

                    If Reports.useInfoRectInGraphs = True Then
                        ' With walls present, the caption names the wall index and stage 0's name.
                        ' With no walls, the single pass is captioned with just the section number
                        ' and "wall".
                        If DS.GetNumberOfWalls > 0 Then
                            R.addImage(0, Reports.Utils.insertInfoRectangle(B, "DS: " & dsIndex & " (wall " & i & ")" & vbNewLine & Project3D.DesignSections(dsIndex).Staging(0).S(s).Name,
                                                                Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner, Reports.Utils.infoRectVersion, pF,
                                                                DateTime.Now.ToShortDateString, OptUseBasicInfo, Reports.ReportContent.getImage("StageGraphs", "logo")))
                        Else
                            R.addImage(0, Reports.Utils.insertInfoRectangle(B, "DS: " & dsIndex & " wall",
                                                                Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Reports.Utils.infoRectOwner, Reports.Utils.infoRectVersion, pF,
                                                                DateTime.Now.ToShortDateString, OptUseBasicInfo, Reports.ReportContent.getImage("StageGraphs", "logo")))
                        End If

                    Else
                        R.addImage(0, B)
                    End If


                    ' Only the Graphics object is released per pass; the form stays alive for the
                    ' next wall.
                    G1.Dispose()
                    R.addSpace(SECTION_TITLE_LEFT)

                Next
                ' The shared form is disposed once all walls are captured. If an exception occurs
                ' earlier, this line is skipped.
                FRM.Dispose()

                Return R.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class
End Module
End Namespace
