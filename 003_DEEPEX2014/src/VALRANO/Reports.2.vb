' Builds monitoring-site reports by collecting template-chosen subreports into a scratch
' XtraReport and then copying its pages onto a report owned by the caller. It also applies a text
' watermark and builds section and quick-summary reports. AppendMonitoringReportSections walks the
' template's section list once for each family: site-level sections, per-inclinometer graphs, zone
' tables and polar graphs, reading and raw tables, spirals, sensor families and topographic
' groups. So the output is grouped by family first and follows template order only within a
' family. Every insertion goes through insertReportAndAdvance, which shares the caller's y
' position and page-break flags by reference.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing

Imports System.Drawing
Imports System.Security.Policy

Imports Elegant.Ui
Imports GeometryNet
Imports MathNet.Numerics.Integration.QuadratureRule
Imports OpenTK.Input
Imports System.IO.Compression

Namespace DEEPEX2014
Partial Module Reports

#Region "Document"
#Region "Publish Document"
    ''' <summary>
    ''' The passes read both MyS and the global MOD_InclinoViewer.MySite, and each pass's checks run
    ''' against MySite. y, PageBreakBefore and PageBreakAfter are handed ByRef to every
    ''' insertReportAndAdvance call, so any change made there carries from one section to the next
    ''' and back to the caller.
    ''' </summary>
    Public Sub AppendMonitoringReportSections(ByRef MyS As MOD_InclinoViewer.Saite, ByRef reportSectionCount As Integer, ByRef templ As ReportTemplate, ByRef y As Integer, ByRef report As DevExpress.XtraReports.UI.XtraReport,
                                              ByRef DrawDate As Date, ByRef PageBreakBefore As Boolean, ByRef PageBreakAfter As Boolean)


        ' Scratch report that receives every subreport; only its pages, not the report itself, end
        ' up in the caller's report.
        Dim currentReport As New DevExpress.XtraReports.UI.XtraReport

        ' The document is generated here while the scratch report is still empty and generated
        ' again at the end, after all insertions; the pages copied out are those from the second
        ' call.
        currentReport.CreateDocument()

        ' Template image-quality settings go onto the scratch report before any content is
        ' inserted.
        Reports.ApplyImageQualitySettings(templ, currentReport)
        ' Called once on the global site, before any subreport is built.
        MOD_InclinoViewer.MySite.PassCrossSectionIndexes()

        'Inject the reports in sections of the current report 
        For circaNoDiProve = 0 To reportSectionCount - 1
            ' The flag is set False at the top of every iteration, so each section starts with
            ' variable replacement off regardless of what the previous section left behind.
            Reports.ReportContent.enableVariableReplacement = False
            ' getSection maps a template line index to its section kind; kinds not listed in this
            ' pass simply match no Case and produce nothing here, to be picked up by a later pass.
            Select Case templ.sections.getSection(circaNoDiProve)
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.sector_monitoring_StageSketches
                    ' Stage sketches take the template, the 3D project and the site together.
                    Dim reportStageSketch As XtraReport = Reports.SubReport.stageSketchesWithMonitoringProject(templ, MOD_3D_Project.Project3D, MyS)
                    insertReportAndAdvance(currentReport, reportStageSketch, y, PageBreakBefore, PageBreakAfter, 32)
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.sector_monitoring_Summary
                    Dim mySummaryReport As XtraReport = Reports.SubReport.InsertMonitoringSummaryReport(MyS, MOD_3D_Project.Project3D)
                    insertReportAndAdvance(currentReport, mySummaryReport, y, PageBreakBefore, PageBreakAfter, 32)
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.sector_monitoring_PointsSummary
                    Dim myPointSummaryReport As XtraReport = Reports.SubReport.InsertSummaryTableSaite(0, MyS)
                    insertReportAndAdvance(currentReport, myPointSummaryReport, y, PageBreakBefore, PageBreakAfter, 32)
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.sector_monitoring_SiteMap
                    ' The site map is emitted only when both the site plan and its ImageTemp image
                    ' exist; otherwise the section is skipped without notice.
                    If MOD_InclinoViewer.MySite.MySitePlan IsNot Nothing Then
                        If Not MOD_InclinoViewer.MySite.MySitePlan.ImageTemp Is Nothing Then
                            Dim planReport = Reports.SubReport.InsertPlanMonitoring(0, MyS)
                            insertReportAndAdvance(currentReport, planReport, y, PageBreakBefore, PageBreakAfter, 32)
                        End If
                    End If
            End Select
        Next circaNoDiProve

        ' inclIndex tracks an inclinometer's position in the Inclinometers collection, not a count
        ' of reported ones. For example, if the first inclinometer is excluded, the second is
        ' still passed index 1.
        Dim inclIndex As Integer = -1

        'the above code is related to saite-level sections
        'The part below is related to inclinometers

        If MOD_InclinoViewer.MySite.Inclinometers IsNot Nothing Then
            'in MOD_InclinoViewer there is also a class called inclinometer and this was previously confusing. Therefore there is the use of containing namespace to refer to inclinometers. 

        For Each _Inclino In MOD_InclinoViewer.MySite.Inclinometers
            ' The index is incremented before the inclusion and reading checks, so skipped
            ' inclinometers still consume a position.
            inclIndex += 1

            ' Inclinometers not marked for the report are skipped, as are those whose Readings
            ' array is Nothing or empty (upper bound -1).
            If _Inclino.IncludeInReport Then
                If _Inclino.Readings Is Nothing Then Continue For
                If _Inclino.Readings.GetUpperBound(0) < 0 Then
                    Continue For
                End If

                'First run over inclinometer's sections
#Region "First Run - Inclinometer Specific Sections"
                ' The whole template is walked again for each inclinometer, so these sections are
                ' grouped by inclinometer. With inclinometers A and B and a template of [profile,
                ' polar], the order is A-profile, A-polar, B-profile, B-polar.
                For circaNoDiProve = 0 To reportSectionCount - 1
                    Reports.ReportContent.enableVariableReplacement = False
                    Select Case templ.sections.getSection(circaNoDiProve)
                        '### sequential tiltmeter reading graph sections  
                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_sequentialTiltmeterReadingGraphZone
                            Dim zoneIndex As Integer
                            If _Inclino.MyZones IsNot Nothing Then
                                ' One time graph per zone; an inclinometer with MyZones = Nothing
                                ' gets no time graph at all for this section.
                                For zoneIndex = 0 To _Inclino.MyZones.GetUpperBound(0)
                                    Dim mixedRep = Reports.SubReport.InsertInclinometerTimeGraph(_Inclino, 0, inclIndex, zoneIndex, MyS)
                                    insertReportAndAdvance(currentReport, mixedRep, y, PageBreakBefore, PageBreakAfter, 32)
                                Next zoneIndex
                            End If

                            '### elevation profile graph sections  
                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphZone
                            ' Every profile-graph section calls the same builder and differs only
                            ' in the integer second argument (0, 1, 7, 2, 8, 3, 6, 5 below). The
                            ' mapping from section kind to that number is fixed by these case
                            ' labels.
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 0, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphZoneAllInOne
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 1, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphZonePub
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 7, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphRead
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 2, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphReadPub
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 8, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphDisp
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 3, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphROC
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 6, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_profileGraphROCPub
                            Dim elevationSubReport = Reports.SubReport.InsertInclinometerElevationGraph(_Inclino, 5, inclIndex, DrawDate, MyS)
                            insertReportAndAdvance(currentReport, elevationSubReport, y, PageBreakBefore, PageBreakAfter, 32)

                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_polarGraphZone

                            ' This pass emits the polar graph for zone 0 only. The same section
                            ' kind is handled again in the later zone pass, which emits zones 1
                            ' and up, so an inclinometer with three zones gets zone 0 here and
                            ' zones 1 and 2 after all inclinometers have been processed.
                            Dim insReport = Reports.SubReport.InsertInclinometerPolarGraph(_Inclino, inclIndex, 0, MyS)
                            insertReportAndAdvance(currentReport, insReport, y, PageBreakBefore, PageBreakAfter, 32)
                        Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_polarGraphZoneWithReadings
                            ' The top-view variant with readings is only produced for zone 0; it
                            ' has no later per-zone pass.
                            Dim insReport = Reports.SubReport.InsertInclinometerPolarGraphWithReadingsTopView(_Inclino, inclIndex, 0, MyS)
                            insertReportAndAdvance(currentReport, insReport, y, PageBreakBefore, PageBreakAfter, 32)
                        ' Continue For moves on to the next template line; since nothing follows
                        ' the Select, this behaves the same as falling through.
                        Case Else
                            Continue For
                    End Select
                Next circaNoDiProve
#End Region

            End If
        Next _Inclino


        'Run over Inclinometer2_zoneTable for each single inclinometer
        Reports.ReportContent.enableVariableReplacement = False
        ' Here the nesting is reversed compared with the first pass. Each matching template line
        ' loops over all inclinometers, so the output is grouped by section and then by
        ' inclinometer.
        For circaNoDiProve = 0 To reportSectionCount - 1
            ' The position counter restarts on every template line so that each loop over the
            ' inclinometers begins at index 0.
            inclIndex = -1
            Select Case templ.sections.getSection(circaNoDiProve)
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_zoneTable
                    For Each _Inclino In MOD_InclinoViewer.MySite.Inclinometers
                        inclIndex += 1

                        If _Inclino.IncludeInReport Then
                            If _Inclino.Readings Is Nothing Then Continue For
                            If _Inclino.Readings.GetUpperBound(0) < 0 Then
                                Continue For
                            End If
                            ' One zone table per zone, in zone order; inclinometers with no zones
                            ' get none.
                            If Not _Inclino.MyZones Is Nothing Then
                                Dim inZoneIndex As Integer
                                For inZoneIndex = 0 To _Inclino.MyZones.GetUpperBound(0)
                                    ' The zone-table builder receives only the inclinometer and
                                    ' the zone index, not its position in the collection.
                                    Dim mySubReport = Reports.SubReport.InsertZoneTable(_Inclino, inZoneIndex)
                                    insertReportAndAdvance(currentReport, mySubReport, y, PageBreakBefore, PageBreakAfter, 32)
                                Next
                            End If

                        End If
                    Next _Inclino
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_polarGraphZone
                    For Each _Inclino In MOD_InclinoViewer.MySite.Inclinometers
                        inclIndex += 1
                        If _Inclino.IncludeInReport Then
                            If _Inclino.Readings Is Nothing Then Continue For
                            If _Inclino.Readings.GetUpperBound(0) < 0 Then
                                Continue For
                            End If
                            If Not _Inclino.MyZones Is Nothing Then
                                ' The loop still visits zone 0, but the check below suppresses it
                                ' because zone 0 was already emitted in the first pass.
                                For inZoneIndex = 0 To _Inclino.MyZones.GetUpperBound(0)
                                    'Ignoro la prima zona perchè la zero è quella standard con punto massimo dell'inclinometro
                                    If inZoneIndex > 0 Then
                                        ' Both the inclinometer position and the zone index are
                                        ' passed, so the counter reset above must stay in step
                                        ' with the For Each order.
                                        Dim myPolSubRep = Reports.SubReport.InsertInclinometerPolarGraph(_Inclino, inclIndex, inZoneIndex, MyS)
                                        insertReportAndAdvance(currentReport, myPolSubRep, y, PageBreakBefore, PageBreakAfter, 32)
                                    End If
                                Next
                            End If
                        End If
                    Next _Inclino

            End Select
        Next circaNoDiProve

        'run over inclinometer'raw blocks
        Reports.ReportContent.enableVariableReplacement = False
        ' In this pass the replacement flag is cleared once before the loop instead of on every
        ' iteration.
        For circaNoDiProve = 0 To reportSectionCount - 1
            Select Case templ.sections.getSection(circaNoDiProve)
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_readingTable
                    inclIndex = -1
                    For Each _Inclino In MOD_InclinoViewer.MySite.Inclinometers
                        inclIndex += 1

                        If _Inclino.IncludeInReport Then
                            ' OrElse short-circuits, so GetUpperBound is never called on a Nothing
                            ' Readings array.
                            If _Inclino.Readings Is Nothing OrElse _Inclino.Readings.GetUpperBound(0) < 0 Then Continue For
                            ' One reading table per included inclinometer that has readings,
                            ' grouped under each readingTable template line.
                            Dim mySubReport = Reports.SubReport.InsertReadingTable(_Inclino, 0, True)
                            insertReportAndAdvance(currentReport, mySubReport, y, PageBreakBefore, PageBreakAfter, 32)
                        End If
                    Next
                Case Reports.TEMPLATE_SECTION_SUBREPORTS.incl_collector_rawdataFile
                    inclIndex = -1
                    For Each _Inclino In MOD_InclinoViewer.MySite.Inclinometers
                        inclIndex += 1

                        If _Inclino.IncludeInReport Then
                            If _Inclino.Readings Is Nothing OrElse _Inclino.Readings.GetUpperBound(0) < 0 Then Continue For
                            ' The raw-file section uses the same include and readings filter as
                            ' the reading table.
                            Dim mySubReport = Reports.SubReport.InsertInclRawFile(_Inclino, 0, True)
                            insertReportAndAdvance(currentReport, mySubReport, y, PageBreakBefore, PageBreakAfter, 32)
                        End If
                    Next
            End Select
        Next circaNoDiProve

        ' This block sits inside the check that the site's Inclinometers collection is not
        ' Nothing, so spiral sections depend on that check as well as on MyS.MySpirals.
        If MyS.MySpirals IsNot Nothing Then
            'run over spiral blocks
            For circaNoDiProve = 0 To reportSectionCount - 1
                Reports.ReportContent.enableVariableReplacement = False
                Select Case templ.sections.getSection(circaNoDiProve)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.spiral_collector_correctionTable
                        ' One correction table per spiral; the loop index is passed along with
                        ' each spiral as its position in MySpirals.
                        For zoneIndex = 0 To MyS.MySpirals.GetUpperBound(0)
                            Dim mySubReport = Reports.SubReport.InsertSpiralCorrectionTable(MyS.MySpirals(zoneIndex), zoneIndex)
                            insertReportAndAdvance(currentReport, mySubReport, y, PageBreakBefore, PageBreakAfter, 32)
                        Next
                End Select
            Next circaNoDiProve

        End If 'termine controllo se esistono spirali in saite

        End If

        'Run over Saite Levels for each single sensor family
        If MOD_InclinoViewer.MySite.Sensors IsNot Nothing Then
            ' Each sensor-family section calls one builder that receives the whole site. All of
            ' them are passed False except the combined all-sensors summary, which is passed True.
            ' Output follows template order, one subreport per matching line.
            For circaNoDiProve = 0 To reportSectionCount - 1
                Reports.ReportContent.enableVariableReplacement = False
                Select Case templ.sections.getSection(circaNoDiProve)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.tiltmeter_collector_graphs
                        Dim myTiltMeterGraph = Reports.SubReport.InsertTiltMeterGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myTiltMeterGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.tiltmeter_collector_table
                        Dim myTiltMeterTable = Reports.SubReport.InsertTiltMeterTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTiltMeterTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.loadcell_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertLoadCellGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.loadcell_collector_table
                        Dim myTable = Reports.SubReport.InsertLoadCellTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.crackmeter_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertCrackMeterGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.crackmeter_collector_table
                        Dim myTable = Reports.SubReport.InsertCrackMeterTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.piezo_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertPressureCellGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.piezo_collector_table
                        Dim myTable = Reports.SubReport.InsertPressureCellTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.extensometer_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertExtensometerMeterGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.extensometer_collector_table
                        Dim myTable = Reports.SubReport.InsertExtensometerTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.thermalstring_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertThermalStringGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.thermalstring_collector_table
                        Dim myTable = Reports.SubReport.InstertThermalStringTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.threestringsonde_collector_graphs
                        Dim myGraph = Reports.SubReport.Insert3D_StressGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.threestringsonde_collector_table
                        Dim myTable = Reports.SubReport.Insert3D_StressTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.sloughmeter_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertSloughGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.sloughmeter_collector_table
                        Dim myTable = Reports.SubReport.Insert3D_SloughMeterTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.covergencemeter_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertConvergenceMeterGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.covergencemeter_collector_table
                        Dim myTable = Reports.SubReport.Insert3D_ConvergenceTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.rebarmeter_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertRebarForceGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.rebarmeter_collector_table
                        Dim myTable = Reports.SubReport.Insert3D_RebarTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.displacementmeter_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertDisplacementMeterGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.displacementmeter_collector_table
                        Dim myTable = Reports.SubReport.Insert3D_DisplacementMeterTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.waterlevelmeter_collector_graphs
                        Dim myGraph = Reports.SubReport.InsertWaterLevelGraphs(False, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.waterlevelmeter_collector_table
                        Dim myTable = Reports.SubReport.Insert3D_WaterLevelTables(False, MyS)
                        insertReportAndAdvance(currentReport, myTable, y, PageBreakBefore, PageBreakAfter, 32)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.all_sensors_singlegrap_table
                        ' The all-sensors section is the only one in this pass built with True as
                        ' its first argument.
                        Dim myGraph = Reports.SubReport.InsertSummarySensorsTables(True, MyS)
                        insertReportAndAdvance(currentReport, myGraph, y, PageBreakBefore, PageBreakAfter, 32)
                End Select
            Next circaNoDiProve
        End If


        ' Equivalent to IsNot Nothing: topographic sections are built only when the site has
        ' monitoring groups.
        If MOD_InclinoViewer.MySite.TopoMonitoringGroups Is Nothing = False Then
            ' The local Today hides Date.Today inside this block. Both this date-only value and
            ' the full timestamp below are captured once, so every topographic section in the loop
            ' uses the same times.
            Dim Today = Date.Today
            Dim def_t As Date = DateAndTime.Now()
            For circaNoDiProve = 0 To reportSectionCount - 1 'reportSectionCount rappresenta il numero dei campi nel template selezionato
                Reports.ReportContent.enableVariableReplacement = False
                'template name contiene array linee dove template_name_sections fornisce ,in modo corrispondente alle linee del template ,che tipo di subreport usare 
                Select Case templ.sections.getSection(circaNoDiProve)
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.sector_topopoints_report
                        ' The topographic builders can return Nothing, for example when there is
                        ' nothing to show, and in that case no subreport is inserted and y is left
                        ' untouched.
                        Dim newSubRep = Reports.SubReport.InsertTopoPointReportInstances(MyS, Today, def_t, True, MOD_3D_Project.Project3D.GeneralInfo)
                        If newSubRep IsNot Nothing Then
                            insertReportAndAdvance(currentReport, newSubRep, y, PageBreakBefore, PageBreakAfter, 32)
                        End If
                    Case Reports.TEMPLATE_SECTION_SUBREPORTS.sector_topogroups_report
                        Dim newSubRep = Reports.SubReport.InsertTopoGroupsTableReports(MyS)
                        If newSubRep IsNot Nothing Then
                            insertReportAndAdvance(currentReport, newSubRep, y, PageBreakBefore, PageBreakAfter, 32)
                        End If
                End Select
            Next
        End If

        ' Regenerates the scratch document so that its pages include every inserted subreport
        ' before they are copied.
        currentReport.CreateDocument()
        ' The scratch pages are added after whatever pages the caller's report already holds, so
        ' repeated calls append site blocks in call order.
        report.Pages.AddRange(currentReport.Pages)
    End Sub

#End Region

    ''' <summary>
    ''' Applies a fixed diagonal text watermark to the report. The casts to PageWatermark and all
    ''' property sets share one Try, so a failure part way through leaves the earlier settings in
    ''' place and only writes a console message.
    ''' </summary>
    Public Sub SetTextWatermark(ByRef report As DevExpress.XtraReports.UI.XtraReport)

        Try

            'Partial example from help:
            CType(report.Watermark, PageWatermark).Text = "CUSTOM WATERMARK TEXT"
            CType(report.Watermark, PageWatermark).TextDirection = DirectionMode.ForwardDiagonal
            ' Keeps the watermark's existing font family and changes only its size to 40.
            CType(report.Watermark, PageWatermark).Font = New Font(CType(report.Watermark, PageWatermark).Font.FontFamily, 40)
            CType(report.Watermark, PageWatermark).ForeColor = Color.DodgerBlue
            ' DevExpress watermark transparency runs from 0 (opaque) to 255 (fully transparent);
            ' 150 is used for both image and text.
            CType(report.Watermark, PageWatermark).ImageTransparency = 150
            CType(report.Watermark, PageWatermark).TextTransparency = 150
            ' False draws the watermark in front of page content rather than behind it.
            CType(report.Watermark, PageWatermark).ShowBehind = False
            report.Watermark.PageRange = "ALL"

        Catch Ex As Exception
            Console.WriteLine("Watermark error.")
        End Try

    End Sub

#End Region

#Region "New Style Reports Create Section Report"
    ''' <summary>
    ''' Creates a blank ReportTemplate on first use and stores it in the shared FRM_Reports field,
    ''' so later callers reuse the same instance. The section report is then built from that default
    ''' template by createReportFromTemplate.
    ''' </summary>
    Public Function createSectionReport(ByVal dsIndex As Integer, ByRef rep As MOD_Reports.PrintReport, OptionIncludeWallElementsB As Boolean) As DevExpress.XtraReports.UI.XtraReport
        If FRM_Reports.defaultTemplate Is Nothing Then FRM_Reports.defaultTemplate = New ReportTemplate

        Return createReportFromTemplate(FRM_Reports.defaultTemplate, dsIndex, True, False, OptionIncludeWallElementsB)

    End Function

#Region "Create Summary Screen"

    ''' <summary>
    ''' Makes sure the shared default template exists, then delegates to the quick-summary builder,
    ''' which is given only the two indexes.
    ''' </summary>
    Public Function createCurrentScreenReport(ByVal dsIndex As Integer, ByVal stIndex As Integer, ByRef rep As MOD_Reports.PrintReport) As DevExpress.XtraReports.UI.XtraReport
        If FRM_Reports.defaultTemplate Is Nothing Then FRM_Reports.defaultTemplate = New ReportTemplate

        Return createReportQuickSummaryScreen(dsIndex, stIndex)

    End Function


    ''' <summary>
    ''' Any exception while building or configuring the summary is swallowed and Nothing is
    ''' returned, so callers must check for Nothing before using the result.
    ''' </summary>
    Public Function createReportQuickSummaryScreen(ByVal dsIndex As Integer, ByVal stIndex As Integer) As XtraReport

        Try
            Dim newReport As DevExpress.XtraReports.UI.XtraReport = Reports.SubReport.quickSummaryScreen(dsIndex, stIndex)
            ' Sets RTF export to produce a single file for this report.
            newReport.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFile
            Return newReport
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


#End Region

#End Region

End Module
End Namespace
