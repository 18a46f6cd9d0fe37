' Assembles complete DevExpress reports for the project by joining rendered sub-reports page by
' page. createReportFromTemplateSelDS renders a cover page, builds one combined report of
' project-wide chapters chosen by the template's section list, renders it and appends its pages,
' then adds the pages of each calculated design section flagged for inclusion.
' createReportFromTemplateAllDS instead starts from the full report of the first calculated design
' section and appends the per-section chapter reports of that section and each later calculated
' one. Both read the shared Project3D and Cost3D state, render every source with CreateDocument
' before copying its pages, and return Nothing on any exception.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Partial Module Reports
    ''' <summary>
    ''' Set from the template's UseBasicTemplate flag each time createReportFromTemplateSelDS runs,
    ''' so it holds the choice of the most recent selected-sections build.
    ''' </summary>
    Private OptUseBasicInfo As Boolean
#Region "Dynamic report generation"
    ''' <summary>
    ''' Builds the report for the template's chosen project-wide chapters plus the design sections
    ''' marked IncludeInReport. Returns Nothing when the project has no design sections or when any
    ''' step throws. The cover page comes first, then the combined chapters, then optional
    ''' monitoring pages, then one block of pages per included design section.
    ''' </summary>
    Public Function createReportFromTemplateSelDS(ByRef templ As ReportTemplate, OptionIncludeWallElementsB As Boolean) As DevExpress.XtraReports.UI.XtraReport
        Try
            If Project3D.DesignSections Is Nothing Then Return Nothing
            ' The cover page is rendered at once so that its pages exist and every later page is
            ' appended after them.
            Dim rp As DevExpress.XtraReports.UI.XtraReport = SubReport.coverPage(-1)
            rp.CreateDocument()
            ApplyImageQualitySettings(templ, rp)

            OptUseBasicInfo = templ.UseBasicTemplate
            Dim SectionIndex As Integer
            ' Container for all project-wide chapters. Its bands are cleared and a single
            ' zero-height detail band is added, so the container adds no visible content of its
            ' own and only the sub-reports placed into it by insertReport appear.
            Dim rpfull As New DevExpress.XtraReports.UI.XtraReport
            rpfull.Bands.Clear()
            Dim detailBand1 As New DetailBand()
            detailBand1.Height = 0
            rpfull.Bands.Add(detailBand1)

            ' The image settings are applied to the container as well, so the chapters rendered
            ' inside it follow the same template settings as the cover page.
            ApplyImageQualitySettings(templ, rpfull)

            ' Vertical offset at which the next sub-report is inserted into the container. It
            ' grows by 32 only when a chapter is actually inserted, so skipped chapters leave no
            ' gap. For example, three inserted chapters land at 0, 32 and 64, and the value passed
            ' on afterwards is 96.
            Dim insertpoint As Integer = 0
            Dim sectionCount As Integer = templ.sections.count()
            ' Variable replacement is switched off before the loop and again on every pass. Each
            ' chapter is then built with replacement off, whatever state the previous builder left
            ' behind.
            ReportContent.enableVariableReplacement = False

            For j = 0 To sectionCount - 1
                ReportContent.enableVariableReplacement = False
                ' Chapters are handled in the order the template lists them. A section value that
                ' matches no Case produces nothing and leaves the offset unchanged.
                Select Case templ.sections.getSection(j)

                    Case ReportSections.rsSummaryPage
                        Dim rp1 = SubReport.summaryPage(templ, 0, True, False, OptionIncludeWallElementsB)
                        insertReport(rpfull, rp1, insertpoint, False, False)
                        ' The same insert-then-advance step follows every chapter below, so
                        ' chapter order in the output matches template order.
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsBasicsAndUnits
                        Dim rp2 = SubReport.basicsAndUnits()
                        insertReport(rpfull, rp2, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsScope
                        Dim rp3 = SubReport.scope()
                        insertReport(rpfull, rp3, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsReferences
                        Dim rp4 = SubReport.references()
                        insertReport(rpfull, rp4, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsCodes
                        Dim rp5 = SubReport.codes()
                        insertReport(rpfull, rp5, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsGeneralAssumptions
                        Dim rp6 = SubReport.generalAssumptions()
                        insertReport(rpfull, rp6, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsDesignParameters
                        Dim rp7 = SubReport.designParameters()
                        insertReport(rpfull, rp7, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsStructuralMaterials
                        Dim rp7a = SubReport.structuralMaterials()
                        insertReport(rpfull, rp7a, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsStruts
                        Dim rp9 = SubReport.StrutsReport()
                        insertReport(rpfull, rp9, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsSlabs
                        Dim rp10 = SubReport.slabs()
                        insertReport(rpfull, rp10, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsTiebacks
                        Dim rp11 = SubReport.tiebacks()
                        insertReport(rpfull, rp11, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsSectionProperties
                        ' Section data is always requested for this chapter; no template setting
                        ' controls it here.
                        Dim OptionIncludesectionData As Boolean = True
                        Dim rp24 = SubReport.NonHelicalPileSectionData(OptionIncludesectionData)
                        insertReport(rpfull, rp24, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsHELICALS
                        Dim rp12 = SubReport.Helicals()
                        insertReport(rpfull, rp12, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsWALESECTION
                        Dim rp12c = SubReport.WaleSectionsReport()
                        insertReport(rpfull, rp12c, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsWalesupportsection
                        ' Receives the module-level WaleSupports collection rather than data taken
                        ' from Project3D.
                        Dim rp12d = SubReport.WaleSupportSectionsReport(WaleSupports)
                        insertReport(rpfull, rp12d, insertpoint, False, False)
                        insertpoint = insertpoint + 32

                    Case ReportSections.rsFootings
                        ' These load and footing chapters are only built when the matching
                        ' Project3D collection exists. Otherwise the chapter is skipped and the
                        ' offset stays where it was.
                        If Project3D.Footings IsNot Nothing Then
                            Dim rp13 = SubReport.footings()
                            insertReport(rpfull, rp13, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If

                    Case ReportSections.rsPointLoads
                        If Project3D.PointLoads IsNot Nothing Then
                            Dim rp13a = SubReport.pointLoads()
                            insertReport(rpfull, rp13a, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If

                    Case ReportSections.rsAreaLoads
                        If Project3D.UniformAreaSurcharges IsNot Nothing Then
                            Dim rp13b = SubReport.areaLoads()
                            insertReport(rpfull, rp13b, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If

                    Case ReportSections.rsVehicle
                        If Project3D.Vehicles IsNot Nothing Then
                            Dim rp13c = SubReport.vehicles()
                            insertReport(rpfull, rp13c, insertpoint, False, False)
                            insertpoint = insertpoint + 32

                        End If
                    Case ReportSections.rsBuilding
                        If Project3D.Buildings IsNot Nothing Then
                            Dim rp13d = SubReport.buildings(templ)
                            insertReport(rpfull, rp13d, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If
                    Case ReportSections.rsFrameStructure3D
                        ' Frame chapters need a completed 3D frame calculation. The builder may
                        ' still return Nothing, which is checked before inserting.
                        If Project3D.Frame3DisCalculated = True Then
                            ' The tabular frame summary is always built from the first design
                            ' section, whichever sections are included later.
                            Dim rp13e = SubReport.Frame3D_TableSummaryReport(Project3D.DesignSections(0))
                            If rp13e IsNot Nothing Then
                                insertReport(rpfull, rp13e, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If
                    Case ReportSections.rsFrameStructure3D_PLANVIEW
                        If Project3D.Frame3DisCalculated = True Then
                            Dim rp13e2 = SubReport.Frame3D_InsertResultPlan_Moment()
                            If rp13e2 IsNot Nothing Then
                                insertReport(rpfull, rp13e2, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If
                    Case ReportSections.rsFrameStructure3DWaleSegDataHorizontal
                        If Project3D.Frame3DisCalculated = True Then
                            ' Wale segment stacking also needs the WaleSegments collection to be
                            ' present.
                            If Project3D.WaleSegments IsNot Nothing Then
                                Dim rp13f = SubReport.Frame3D_WaleSegments_HorizontalStack(Project3D.WaleSegments)
                                If rp13f IsNot Nothing Then
                                    insertReport(rpfull, rp13f, insertpoint, False, False)
                                    insertpoint = insertpoint + 32
                                End If
                            End If
                        End If
                    Case ReportSections.rsSteelConnectionSummary_All
                        If Project3D.Frame3DisCalculated = True Then
                            ' Connection chapters are only built when at least one steel
                            ' connection exists.
                            If Project3D.SteelConnections.Count > 0 Then
                                Dim rp13g = SubReport.SteelConnection_TableSummaryReport()
                                If rp13g IsNot Nothing Then
                                    insertReport(rpfull, rp13g, insertpoint, False, False)
                                    insertpoint = insertpoint + 32
                                End If
                            End If
                        End If
                    Case ReportSections.rsSteelConnectionSummary_Each
                        If Project3D.Frame3DisCalculated = True Then
                            If Project3D.SteelConnections.Count > 0 Then
                                ' Unlike the table summary, this builder receives the connection
                                ' collection directly.
                                Dim rp13h = SubReport.SteelConnection_IndividualSummary(Project3D.SteelConnections)
                                If rp13h IsNot Nothing Then
                                    insertReport(rpfull, rp13h, insertpoint, False, False)
                                    insertpoint = insertpoint + 32
                                End If
                            End If
                        End If

                    Case ReportSections.rsCost3D_Summary
                        ' Cost chapters need a completed cost calculation, and each builder is
                        ' handed the shared Cost3D object.
                        If Cost3D.IsCalculated = True Then
                            Dim rp13a = SubReport.CostSummaryReport3D(Cost3D)
                            If rp13a IsNot Nothing Then
                                insertReport(rpfull, rp13a, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If
                    Case ReportSections.rsCost3D_Supports
                        If Cost3D.IsCalculated = True Then
                            Dim rp13a = SubReport.CostSummaryReport3D_Supports(Cost3D)
                            If rp13a IsNot Nothing Then
                                insertReport(rpfull, rp13a, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If

                    Case ReportSections.rsCost3D_Waler
                        If Cost3D.IsCalculated = True Then
                            Dim rp13a = SubReport.CostSummaryReport3D_Waler(Cost3D)
                            If rp13a IsNot Nothing Then
                                insertReport(rpfull, rp13a, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If
                    Case ReportSections.rsCost3D_Wall
                        If Cost3D.IsCalculated = True Then
                            Dim rp13a = SubReport.CostSummaryReport3D_Wall(Cost3D)
                            If rp13a IsNot Nothing Then
                                insertReport(rpfull, rp13a, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If

                    Case ReportSections.rsCost3D_Excavation
                        If Cost3D.IsCalculated = True Then
                            Dim rp13a = SubReport.CostSummaryReport3D_Excavation(Cost3D)
                            If rp13a IsNot Nothing Then
                                insertReport(rpfull, rp13a, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If
                    Case ReportSections.rsCost3D_Dewater
                        If Cost3D.IsCalculated = True Then
                            Dim rp13a = SubReport.CostSummaryReport3D_Dewater(Cost3D)
                            If rp13a IsNot Nothing Then
                                insertReport(rpfull, rp13a, insertpoint, False, False)
                                insertpoint = insertpoint + 32
                            End If
                        End If
                    Case ReportSections.rsBuildingDamageSummary
                        ' The building damage, utility, tunnel and subway chapters have no data
                        ' check here. They are skipped only when their builder returns Nothing.
                        Dim rp14 = SubReport.buildingDamageSummary(Project3D.Buildings, "Building Damage Assesment")
                        If rp14 IsNot Nothing Then
                            insertReport(rpfull, rp14, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If
                    Case ReportSections.rsBuildingDamageSummaryExtended
                        Dim rp14ext = SubReport.buildingDamageExtendedTable(Project3D.Buildings, "Extended Building Damage Assesment")
                        If rp14ext IsNot Nothing Then
                            insertReport(rpfull, rp14ext, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If

                    Case ReportSections.rsBuildingWithStructure
                        Dim rp15 = SubReport.buildingDamageCostSummary(Project3D)
                        If rp15 IsNot Nothing Then
                            insertReport(rpfull, rp15, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If

                    Case ReportSections.rsStatisticalSoil
                        ' Combines the module-level SoilEstimationSets with the project's borings,
                        ' soils and general information.
                        Dim rp16 = SubReport.StatisticalSoilFullReport(SoilEstimationSets, Project3D.Borings, Project3D.Soils, Project3D.GeneralInfo)
                        If rp16 IsNot Nothing Then
                            insertReport(rpfull, rp16, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If
                    Case ReportSections.rsUtilityDamageSummary_All
                        Dim rp17 = SubReport.UtilityDamageSummaryAllSelectedUtilities(Project3D)
                        If rp17 IsNot Nothing Then
                            insertReport(rpfull, rp17, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If
                    Case ReportSections.rsTunnelDamageSummary
                        Dim rp18 = SubReport.UtilityDamageSummaryAllProject(Project3D)
                        If rp18 IsNot Nothing Then
                            insertReport(rpfull, rp18, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If
                    Case ReportSections.rsSubway
                        Dim rp19 = SubReport.SubwayOperationalAnalysis(Project3D)
                        If rp19 IsNot Nothing Then
                            insertReport(rpfull, rp19, insertpoint, False, False)
                            insertpoint = insertpoint + 32
                        End If
                End Select

            Next
            ' The container is rendered once, after every chapter has been inserted, so its pages
            ' reflect all of them.
            rpfull.CreateDocument()

            ' Container pages follow the cover page. Later AddRange calls keep appending to this
            ' same page list.
            rp.Pages.AddRange(rpfull.Pages)
            ' Monitoring pages go after the project chapters and before any design-section pages.
            ' They are added only when monitoring is enabled and a site is loaded, and they
            ' receive the final offset and the section count.
            If EnableMonitoring = True Then
                If MySite IsNot Nothing Then
                    AppendMonitoringReportSections(MySite, sectionCount, templ, insertpoint, rp, Now, True, True)
                End If
            End If

            ' create a separate report for each design section
            For SectionIndex = 0 To Project3D.DesignSections.GetUpperBound(0)
                ' A design section needs both a completed calculation and the include flag to
                ' appear. Sections failing either test are skipped silently.
                If Project3D.DesignSections(SectionIndex).IsCalculated And Project3D.DesignSections(SectionIndex).IncludeInReport Then
                    ' Each section is built with the same flag pair used for appended sections in
                    ' createReportFromTemplateAllDS, then rendered before its pages are copied.
                    Dim rp0 As DevExpress.XtraReports.UI.XtraReport = createReportFromTemplate(templ, SectionIndex, False, True, OptionIncludeWallElementsB)
                    If rp0 IsNot Nothing Then
                        rp0.CreateDocument()
                        rp.Pages.AddRange(rp0.Pages)
                    End If
                End If
            Next

            ' Makes RTF export of the combined report produce one file.
            rp.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFile

            If VersionIsExtendedDEMO Then
                ' Demo builds receive a text watermark on the finished report.
                SetTextWatermark(rp)
            End If


            Return rp

        Catch Exc As Exception
            ' Any failure discards everything built so far, so callers must handle a Nothing
            ' result.
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Builds a report covering every calculated design section, ignoring IncludeInReport. Returns
    ''' Nothing when there are no design sections, when no base report can be built, or when any
    ''' step throws.
    ''' </summary>
    Public Function createReportFromTemplateAllDS(ByRef templ As ReportTemplate, OptionIncludeWallElementsB As Boolean) As DevExpress.XtraReports.UI.XtraReport
        Try
            If Project3D.DesignSections Is Nothing Then Return Nothing
            Dim rp As DevExpress.XtraReports.UI.XtraReport = Nothing
            ' create a separate report for each design section
            Dim i As Integer = 0

            With Project3D
                ' Section 0 is the fallback base. It is kept when the scan below finds no
                ' calculated section.
                rp = createReportFromTemplate(templ, 0, True, False, OptionIncludeWallElementsB)
                ' Stops at the first calculated section and rebuilds the base report from it. If
                ' none is found, i ends one past the upper bound.
                While i <= Project3D.DesignSections.GetUpperBound(0)
                    If Project3D.DesignSections(i).IsCalculated Then
                        rp = createReportFromTemplate(templ, i, True, False, OptionIncludeWallElementsB)
                        Exit While
                    End If
                    i += 1
                End While
                ' No base report from either section 0 or the first calculated one means there is
                ' nothing to append to.
                If rp Is Nothing Then
                    Return Nothing
                End If
                ' The base must be rendered before other pages are appended to it.
                rp.CreateDocument()
                ' The base section's own chapters, built with the flags of the later sections and
                ' rendered before their pages are appended.
                Dim rp0 As DevExpress.XtraReports.UI.XtraReport = createReportFromTemplate(templ, Math.Min(i, Project3D.DesignSections.GetUpperBound(0)), False, True, OptionIncludeWallElementsB)
                If rp0 IsNot Nothing Then
                    rp0.CreateDocument()
                    rp.Pages.AddRange(rp0.Pages)
                End If

                ' Each remaining calculated section after the base one is appended in index order.
                ' Uncalculated sections produce no pages.
                For ii As Integer = i + 1 To Project3D.DesignSections.GetUpperBound(0)
                    If Project3D.DesignSections(ii).IsCalculated Then
                        rp0 = createReportFromTemplate(templ, ii, False, True, OptionIncludeWallElementsB)
                        If rp0 IsNot Nothing Then
                            rp0.CreateDocument()
                            rp.Pages.AddRange(rp0.Pages)
                        End If
                    End If
                Next

                ' Makes RTF export of the assembled report produce one file.
                rp.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFile
            End With


            Return rp

        Catch Exc As Exception
            ' As in the selected-sections variant, any exception yields Nothing and drops the
            ' partly assembled report.
            Return Nothing
        End Try

    End Function

#End Region

End Module
End Namespace
