' Builds the stage-graphs section of a report for one design section: a title, intro text, then
' captured chart images. The images cover each stage flagged for the report and each template
' entry flagged to print. For each such pair an FRM_Diagrams form is filled with series picked by
' the entry's getGraph flags, resized to 620 x 725, drawn to a bitmap, framed in white and
' appended through the XtraReportBuilder, optionally wrapped in an info rectangle. One
' XtraReportBuilder collects everything, so images appear in stage, entry, wall order.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports GeoLibrary.Math
Imports netDxf
Imports netDxf.Header
Imports netDxf.Tables
Imports netDxf.Entities
Imports TopoMarkMapProjections
Imports TopoMarkMapProjections.Datum
Imports TopoMarkMapProjections.Datum.Params

Namespace DEEPEX2014
Partial Module Reports
	Partial Class SubReport

#Region "Titolo e testi"
#End Region
		''' <summary>
		''' Returns the assembled XtraReport, or Nothing if any step throws. The graph entries are
		''' read from frm_reports.defaultTemplate.
		''' </summary>
		Public Shared Function stageGraphs(ByRef templ As ReportTemplate, dsIndex As Integer) As XtraReport
			Try
				Dim rB As New XtraReportBuilder
				Dim fName As String = MyProjectFilename
				' Shortens long project paths to exactly 67 characters: the first 5 characters,
				' "..", then the last 60. For example, a 100-character path keeps characters 0 to
				' 4 and 40 to 99. The result only feeds the info rectangle.
				If fName.Length > 67 Then fName = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(fName.Length - 60)
				Dim myDS As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
				' Each capture gets a 620 x 725 bitmap of its own, because the report keeps every
				' image it is handed.
				Dim pg As Bitmap
				Dim i As Integer, j As Integer, sb As String
				Dim numGraphs As Integer
				' titolo del paragrafo
				Dim c As XRLabel = rB.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StageGraphs", "title"), SECTION_TITLE_FONT)
				c.Borders = BorderSide.Bottom
				c.BorderWidth = 2
				' The title and text blocks are added once, before any stage, so they head the
				' whole section.
				rB.addLines(0, ReportContent.getBlock("StageGraphs", "text"), SECTION_TEXT_FONT)
				' creo un report specifico per le pareti
				For stage As Integer = 0 To myDS.GetNumberOfStages
					' These counters are reset once per stage, and numGraphs is reset again
					' for each template entry printed for the same stage.
					numGraphs = 0
					i = 0
					j = 0
					' Both the report flag and the stage name are always read from Staging(0). The
					' loop bound is inclusive, so stage runs from 0 through the value
					' GetNumberOfStages returns.
					If myDS.Staging(0).S(stage).IncludeInReport Then
						For ra As Integer = 0 To frm_reports.defaultTemplate.stageGraphs.GetUpperBound(0)
							If frm_reports.defaultTemplate.stageGraphs(ra).print Then
								numGraphs = 0
								' costruisce il grafico
								Dim b As FRM_Diagrams = New FRM_Diagrams(-1)
								b.updateMainPanel(dsIndex)
								b.initialized = True
								b.ShowMyMarks = True
								' This first pass only counts how many of flags 7, 1, 2, 0 and 3
								' are set. The count decides further down whether those series
								' share one general chart title.
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(7) Then
									numGraphs = numGraphs + 1
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(1) Then
									numGraphs = numGraphs + 1
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(2) Then
									numGraphs = numGraphs + 1
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(0) Then
									numGraphs = numGraphs + 1
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(3) Then
									numGraphs = numGraphs + 1
								End If
								' Series are added in a fixed flag order (8, 4, 9, 5, 6, 7, 1, 2,
								' 0, 3), with wall index 0, into the same graph.
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(8) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2352), 1, dsIndex, stage, 0)
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(4) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2305), 1, dsIndex, stage, 0)
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(9) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2353), 1, dsIndex, stage, 0)
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(5) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2306), 1, dsIndex, stage, 0)
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(6) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2320), 1, dsIndex, stage, 0)
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(7) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2314), 1, dsIndex, stage, 0)
									' When two or more of the counted flags are set, each of them
									' overwrites the title with lstr(2060) plus the unit string.
									' For example, flags 1 and 3 give numGraphs = 2, so the title
									' becomes general. With only one of them set, the title is
									' left as addGraphs made it.
									If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(1) Then
									b.addGraphs(b.graph, lstr(2300), "Pressures: Soil", 1, dsIndex, stage, 0)
									If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(2) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2313), 1, dsIndex, stage, 0)
									If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(0) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2318), 1, dsIndex, stage, 0)
									If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
								End If
								If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(3) Then
									b.addGraphs(b.graph, lstr(2300), lstr(2312), 1, dsIndex, stage, 0)
									If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
								End If
								' Only the first chart gets the wall-element series. For each
								' element active in this stage, flags 4 and 5 add an lstr(2350)
								' series, with the element index passed where the wall index goes
								' elsewhere.
								If myDS.WallElements.Count <> 0 Then
									For w As Integer = 0 To myDS.WallElements.Count - 1
										If myDS.WallElements(w).IsActive(stage) Then
											If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(4) Then
												b.addGraphs(b.graph, lstr(2350), lstr(2305), 1, dsIndex, stage, w)
											End If
											If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(5) Then
												b.addGraphs(b.graph, lstr(2350), lstr(2306), 1, dsIndex, stage, w)
											End If
										End If
									Next
								End If

								' crea le immagini
								' parete 1
								b.SuspendLayout()
								' The checkbox is ticked inside SuspendLayout/ResumeLayout, so the
								' layout is redone once, after the change.
								b.graph.checkBox1.Checked = True
								b.ResumeLayout()
								pg = New Bitmap(620, 725)
								' The chart and its inner control are sized to match the bitmap,
								' so DrawToBitmap fills it exactly and the frame strips below land
								' on its edges.
								b.graph.Width = 620
								b.graph.Height = pg.Height
								b.graph.GraphControl.Width = b.graph.Width
								b.graph.GraphControl.Height = b.graph.Height
								' These calls make the form and the chart control repaint at the
								' new size before the capture. Without them DrawToBitmap could
								' copy the previous layout.
								b.Invalidate()
								b.Refresh()
								b.graph.GraphControl.Invalidate()
								b.graph.GraphControl.Refresh()
								b.graph.GraphControl.Update()
								b.graph.GraphControl.DrawToBitmap(pg, New Rectangle(0, 0, b.graph.GraphControl.Width, b.graph.GraphControl.Height))
								' aggiunge la cornice d'invidivuazione all'imagine
								Dim gr As Graphics = Graphics.FromImage(pg)
								' The strips paint a white frame: 3 px at the top and left, 2 px
								' at the bottom and right. At 620 x 725 the bottom strip covers
								' rows 723 to 724 and the right strip columns 618 to 619. The
								' rectangles reach past the bitmap and are clipped.
								gr.FillRectangle(Brushes.White, 0, 0, b.graph.GraphControl.Width, 3)
								gr.FillRectangle(Brushes.White, 0, 0, 3, b.graph.GraphControl.Height)
								gr.FillRectangle(Brushes.White, 0, b.graph.GraphControl.Height - 2, b.graph.GraphControl.Width, b.graph.GraphControl.Height)
								gr.FillRectangle(Brushes.White, b.graph.GraphControl.Width - 2, 0, b.graph.GraphControl.Width, b.graph.GraphControl.Height)
								gr.Dispose()

								If useInfoRectInGraphs Then
									' The label names this first chart "(left wall)" with the
									' stage name on a second line. The truncated file name,
									' today's short date and the section logo go into the same
									' box.
									rB.addImage(0, Utils.insertInfoRectangle(pg, "DS: " & dsIndex & " (left wall)" & vbNewLine & Project3D.DesignSections(dsIndex).Staging(0).S(stage).Name, Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), fName, Date.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
								Else
									rB.addImage(0, pg)
								End If


								' A space follows every image, so consecutive charts do not touch.
								rB.addSpace(SECTION_TITLE_LEFT)
								' parete 2,...
								If myDS.GetNumberOfWalls > 0 Then
									' Walls 1 through GetNumberOfWalls get one chart each. Each
									' entry therefore yields 1 + GetNumberOfWalls images; with 2
									' walls, that is 3.
									For wall As Integer = 1 To myDS.GetNumberOfWalls
										' costruisce il grafico
										b.Dispose()
										b = New FRM_Diagrams(dsIndex)
										b.updateMainPanel(dsIndex)
										b.initialized = True
										b.ShowMyMarks = True
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(8) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2352), 1, dsIndex, stage, wall)
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(4) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2305), 1, dsIndex, stage, wall)
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(9) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2353), 1, dsIndex, stage, wall)
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(5) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2306), 1, dsIndex, stage, wall)
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(6) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2320), 1, dsIndex, stage, wall)
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(7) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2314), 1, dsIndex, stage, wall)
											' numGraphs still holds the count from the first chart
											' of this entry. The flags are the same, so the title
											' rule works as before.
											If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(1) Then
											b.addGraphs(b.graph, lstr(2300), "Pressures: Soil", 1, dsIndex, stage, wall)
											If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(2) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2313), 1, dsIndex, stage, wall)
											If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(0) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2318), 1, dsIndex, stage, wall)
											If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
										End If
										If frm_reports.defaultTemplate.stageGraphs(ra).getGraph(3) Then
											b.addGraphs(b.graph, lstr(2300), lstr(2312), 1, dsIndex, stage, wall)
											If numGraphs > 1 Then b.graph.GraphTitle = lstr(2060) & " (" & Project3D.GeneralInfo.UnitS & ")"
										End If
										' crea le immagini
										b.graph.checkBox1.Checked = True
										pg = New Bitmap(620, 725)
										b.graph.Width = 620
										b.graph.Height = pg.Height
										b.graph.GraphControl.Width = b.graph.Width
										b.graph.GraphControl.Height = b.graph.Height
										b.Invalidate()
										b.Refresh()
										b.graph.GraphControl.Invalidate()
										b.graph.GraphControl.Refresh()
										b.graph.GraphControl.Update()
										b.graph.GraphControl.DrawToBitmap(pg, New Rectangle(0, 0, b.graph.GraphControl.Width, b.graph.GraphControl.Height))
										' aggiunge la cornice d'invidivuazione all'imagine
										gr = Graphics.FromImage(pg)
										gr.FillRectangle(Brushes.White, 0, 0, b.graph.GraphControl.Width, 3)
										gr.FillRectangle(Brushes.White, 0, 0, 3, b.graph.GraphControl.Height)
										gr.FillRectangle(Brushes.White, 0, b.graph.GraphControl.Height - 2, b.graph.GraphControl.Width, b.graph.GraphControl.Height)
										gr.FillRectangle(Brushes.White, b.graph.GraphControl.Width - 2, 0, b.graph.GraphControl.Width, b.graph.GraphControl.Height)
										gr.Dispose()
										If useInfoRectInGraphs Then
											' The label reads "(wall n)", with n being the loop
											' index, so the walls can be told apart from the
											' left-wall chart.
											rB.addImage(0, Utils.insertInfoRectangle(pg, "DS: " & dsIndex & " (wall " & wall & ")" & vbNewLine & Project3D.DesignSections(dsIndex).Staging(0).S(stage).Name, Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(), fName, Date.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
										Else
											rB.addImage(0, pg)
										End If
										rB.addSpace(SECTION_TITLE_LEFT)
									Next
								End If
								' Disposes whichever form is current: the first chart's form when
								' there are no further walls, otherwise the last wall's form.
								b.Dispose()
							End If
						Next
					End If
				Next stage
				' getReport is called only after every stage and entry is processed, so the report
				' holds all images in the order they were added.
				Return rB.getReport
			Catch ex As Exception
				' Any exception drops the whole section, including images already built. Callers
				' must handle a Nothing result.
				Return Nothing
			End Try

		End Function

	End Class
End Module
End Namespace
