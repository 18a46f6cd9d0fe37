' Assembles one printable DevExpress report for the design section at dsIndex by walking a report
' template's chapter list and appending a sub-report for each chapter type it recognises. The list
' is walked up to twice. A project-wide pass, run when OptionIncludeGlobal is set, builds chapters
' from Project3D, Cost3D and MOD_WaleBeams. A local pass, run when OptionIncludeLocal is set,
' builds chapters for the section and uses Continue For to skip the project-wide types. Between
' the two passes the page counter band and the report header band are attached, and the header may
' receive a section cover. Every chapter goes through insertReport with the running offset
' secCount, and the cached logoImage and the ReportContent settings are shared state written along
' the way.
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports GMap.NET
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module Reports

    ''' <summary>
    ''' Builds one report for the design section at dsIndex from a template that is already loaded.
    ''' Chapters come in template order: first the project-wide pass, then the pass for this design
    ''' section. It returns Nothing when the section is not calculated or when any step throws, so
    ''' callers must handle Nothing. templ is passed ByRef but is never reassigned here.
    ''' ReportContent.defaultDesignSectionIndex is left pointing at dsIndex after the call.
    ''' </summary>
    Function createReportFromTemplate(ByRef templ As ReportTemplate, ByVal dsIndex As Integer, ByVal OptionIncludeGlobal As Boolean,
                                      ByVal OptionIncludeLocal As Boolean, ByVal OptionIncludeWallElementsB As Boolean) As DevExpress.XtraReports.UI.XtraReport

        '-----------------------------------------------------------------------------------------------------------------------------------
        'This creates one report file from a template file
        'The template file needs to be loaded prior to calling this function
        'The index of the current design section datafile needs to be sent so that the information in the datafile can be inserted into the report
        '-----------------------------------------------------------------------------------------------------------------------------------

        Try
            ' An index outside Project3D.DesignSections throws here, and the outer Catch turns
            ' that into a Nothing return.
            Dim DS As DesignSection = Project3D.DesignSections(dsIndex)
            ' A section without results produces no report at all rather than a report with empty
            ' chapters.
            If DS.IsCalculated = False Then Return Nothing

            ' The inner Try stops a missing or unreadable logo file from reaching the function's
            ' own Catch. Without it, an image that could not be read would turn the whole report
            ' into Nothing.
            Try
                ' The logo is loaded once and kept in logoImage for later reports. The Icons
                ' folder one level above the startup folder is tried first, then the Icons folder
                ' under the startup folder.
                If logoImage Is Nothing Then logoImage = System.Drawing.Image.FromFile(Application.StartupPath + "\..\Icons\logo.JPG")
            Catch ex As Exception
                ' The second location is only tried when the first load throws.
                Try
                    ' This line runs only when the first FromFile call threw, so that assignment
                    ' never completed and logoImage is still Nothing here. That lets the second
                    ' location be tried.
                    If logoImage Is Nothing Then logoImage = System.Drawing.Image.FromFile(Application.StartupPath + "\Icons\logo.JPG")
                Catch
                    ' When neither file can be loaded, logoImage stays Nothing and the report is
                    ' still built.
                    logoImage = Nothing
                End Try
            End Try

            ' Both ReportContent settings live outside the report object. They stay in force after
            ' this function returns, and they are what any other code reading ReportContent sees
            ' next.
            ReportContent.enableVariableReplacement = True
            ' Set before any chapter is built, so chapter builders that read the default section
            ' see the section being reported.
            ReportContent.defaultDesignSectionIndex = dsIndex

            ' A new XtraReport is created on every call, so bands and chapters from an earlier
            ' report are never reused in this one.
            Dim report As New XtraReport
            ' Starts from an empty band list, so the report holds only the bands added in this
            ' function.
            report.Bands.Clear()

            'set up a band to show report page number
            Dim reportPageNumberBand As New PageHeaderBand
            ' Starts at zero height. Its only control is the page counter, which is added after
            ' the project-wide chapters.
            reportPageNumberBand.Height = 0

            ' secCount is passed to insertReport and grows by 32 only when a chapter is actually
            ' inserted. Skipped chapters leave no gap: after three inserted chapters it is 96,
            ' whatever the template held in between.
            Dim secCount As Integer = 0
            ' Both passes walk the same template list. An entry can be handled in the project-wide
            ' pass, the local pass, or both.
            Dim count As Integer = templ.sections.count

            ' From here on the flag is False whenever a chapter builder starts, because each pass
            ' also resets it at the top of every loop iteration, before its Select runs.
            ReportContent.enableVariableReplacement = False

            '-----ADD BLANK DETAIL BAND---------
            Dim mainDetailBand As New DetailBand
            ' Zero-height detail band, so it adds no space of its own.
            mainDetailBand.Height = 0
            ' The detail band is added before ApplyImageQualitySettings and before any chapter, so
            ' the report already holds a body band when the first insertReport call runs.
            report.Bands.Add(mainDetailBand)

            ' Applied once, before any chapter is inserted.
            ApplyImageQualitySettings(templ, report)

            '-----Insert all pages that don't apply to individual design sections---------
            If OptionIncludeGlobal Then
                ' Project-wide pass. Entries that have no Case here are passed over silently.
                For i = 0 To count - 1
                    ' Reset before every chapter, so a value set while building one chapter does
                    ' not carry into the next.
                    ReportContent.enableVariableReplacement = False
                    ' Each position from 0 to count - 1 is matched against the
                    ' ReportContent.sectionTypes values. With an empty template, count is 0, the
                    ' loop body never runs and secCount stays 0.
                    Select Case templ.sections.getSection(i)
                        ' Both passes have a Case for the contents page. With both options set,
                        ' one template entry therefore produces two contents pages: this
                        ' project-wide one first, and the section one later in the local pass.
                        Case ReportContent.sectionTypes.TableOfContents_Index
                            ' The project-wide contents page uses design section 0, with the two
                            ' flags opposite to the local contents page further down.
                            Dim sectionReport As XtraReport = SubReport.summaryPage(templ, 0, True, False, OptionIncludeWallElementsB)
                            ' The fifth insertReport argument is False for every chapter in this
                            ' function. Only the fourth argument varies, and it varies only in the
                            ' local pass.
                            insertReport(report, sectionReport, secCount, False, False)
                            ' The increment follows the insert, so each chapter receives the
                            ' offset held before it. If the contents page is the first chapter
                            ' inserted, it gets 0, the next inserted chapter gets 32, and the one
                            ' after that gets 64.
                            secCount += 32
                        ' This entry and the simple chapters below, through tiebacks, have no Case
                        ' in the local pass. There they fall through the Select and add nothing,
                        ' so each template entry of these types yields at most one chapter.
                        Case ReportContent.sectionTypes.basicsAndUnits
                            ' The builder is called with no arguments, so neither dsIndex nor
                            ' templ affects this chapter. The same holds for scope, references,
                            ' codes, general assumptions, design parameters, structural materials,
                            ' struts, slabs and tiebacks.
                            Dim sectionReport As XtraReport = SubReport.basicsAndUnits
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.scope
                            Dim sectionReport As XtraReport = SubReport.scope
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.references
                            Dim sectionReport As XtraReport = SubReport.references
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.codes
                            Dim sectionReport As XtraReport = SubReport.codes
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.generalAssumptions
                            Dim sectionReport As XtraReport = SubReport.generalAssumptions
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.designParameters
                            Dim sectionReport As XtraReport = SubReport.designParameters
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.structuralMaterials
                            ' The empty parentheses make no difference in Visual Basic. This is
                            ' the same argument-free call as the neighbouring chapters use.
                            Dim sectionReport As XtraReport = SubReport.structuralMaterials()
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.struts
                            Dim sectionReport As XtraReport = SubReport.StrutsReport
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.slabs
                            Dim sectionReport As XtraReport = SubReport.slabs
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32
                        Case ReportContent.sectionTypes.tiebacks
                            Dim sectionReport As XtraReport = SubReport.tiebacks
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                            'ADD GLOBAL NON-HELICAL PILE SECTION DEFINITIONS
                        Case ReportContent.sectionTypes.Non_Helical_Pile_Section_Definition
                            ' Helical and non-helical section definitions, wale sections and wale
                            ' supports appear only in this pass; the local pass skips them.
                            Dim sectionReport As XtraReport = SubReport.NonHelicalPileSectionData(True)
                            ' Of the two pile section definition chapters, only this non-helical
                            ' one passes a flag, True here. The helical chapter below is called
                            ' without arguments.
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                            'ADD GLOBAL HELICAL PILE SECTION DEFINITIONS
                        Case ReportContent.sectionTypes.Helicals
                            Dim sectionReport As XtraReport = SubReport.Helicals()
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.waleSectionDefinitions
                            ' The wale section definitions are built without arguments, while the
                            ' wale support chapter below is handed its list explicitly from
                            ' MOD_WaleBeams.
                            Dim sectionReport As XtraReport = SubReport.WaleSectionsReport()
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32


                        Case ReportContent.sectionTypes.WaleSupportSectionDefinitions
                            ' Reports the project's wale supports held in MOD_WaleBeams, not data
                            ' from the design section.
                            Dim sectionReport As XtraReport = SubReport.WaleSupportSectionsReport(MOD_WaleBeams.WaleSupports)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' A dropped chapter leaves no gap in the offsets. Take a template of
                        ' contents page, Footings and scope, with Project3D.Footings set to
                        ' Nothing: the contents page gets 0, Footings is dropped, scope gets 32,
                        ' and secCount ends at 64.
                        Case ReportContent.sectionTypes.Footings
                            ' Project-level load and footing chapters are added only when their
                            ' collection exists. With a Nothing collection the chapter is dropped
                            ' and secCount is unchanged.
                            If Project3D.Footings IsNot Nothing Then
                                ' These gates test for Nothing only. An empty but non-Nothing
                                ' Footings, PointLoads, UniformAreaSurcharges, Vehicles or
                                ' Buildings collection still reaches its builder, and its chapter
                                ' is inserted without a Nothing check on the result.
                                Dim sectionReport As XtraReport = SubReport.footings
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If
                        ' The local pass names Footings and skips it. PointLoads, AreaLoads,
                        ' Vehicles and Buildings have no Case there at all and simply fall
                        ' through, with the same effect: they appear only in this pass.
                        Case ReportContent.sectionTypes.PointLoads
                            If Project3D.PointLoads IsNot Nothing Then
                                Dim sectionReport As XtraReport = SubReport.pointLoads
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If
                        Case ReportContent.sectionTypes.AreaLoads
                            ' The gate checks UniformAreaSurcharges, not a field named after area
                            ' loads. When that collection is Nothing, the AreaLoads entry is
                            ' dropped.
                            If Project3D.UniformAreaSurcharges IsNot Nothing Then
                                Dim sectionReport As XtraReport = SubReport.areaLoads
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If
                        Case ReportContent.sectionTypes.Vehicles
                            If Project3D.Vehicles IsNot Nothing Then
                                Dim sectionReport As XtraReport = SubReport.vehicles
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If
                        Case ReportContent.sectionTypes.Buildings
                            If Project3D.Buildings IsNot Nothing Then
                                ' This is the only chapter in the collection-gated group that
                                ' receives the template. The footing, point load, area load and
                                ' vehicle builders take no arguments.
                                Dim sectionReport As XtraReport = SubReport.buildings(templ)
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.FRAME_3D_RESULTS_PLAN_SUMMARY
                            ' Frame 3D chapters need a calculated 3D frame. A builder that returns
                            ' Nothing also drops its chapter.
                            If Project3D.Frame3DisCalculated Then

                                ' Always summarises design section 0, whatever dsIndex is. Index 0
                                ' exists because DesignSections(dsIndex) was read above without
                                ' throwing.
                                Dim sectionReport As XtraReport = SubReport.Frame3D_TableSummaryReport(Project3D.DesignSections(0))
                                ' As with the other Nothing checks, a builder that returns Nothing
                                ' leaves secCount unchanged, so the next inserted chapter takes
                                ' the offset this one would have used.
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If

                        Case ReportContent.sectionTypes.FRAME_3D_RESULTS_ENVELOPES_SKETCH
                            If Project3D.Frame3DisCalculated Then
                                ' The envelope sketch builder takes no arguments, so, like the
                                ' plan summary, it is not tied to dsIndex. Both are gated here
                                ' only on Frame3DisCalculated.
                                Dim sectionReport As XtraReport = SubReport.Frame3D_InsertResultPlan_Moment()
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If


                        Case ReportContent.sectionTypes.FRAME_3D_RESULTS_WALLS
                            If Project3D.Frame3DisCalculated Then
                                ' The wall results need wale segments as well as a calculated
                                ' frame.
                                If Project3D.WaleSegments IsNot Nothing Then
                                    ' The wale segment list is passed as a whole. The same
                                    ' Project3D.WaleSegments list also feeds the waler equations
                                    ' in the local pass.
                                    Dim sectionReport As XtraReport = SubReport.Frame3D_WaleSegments_HorizontalStack(Project3D.WaleSegments)
                                    If sectionReport IsNot Nothing Then
                                        insertReport(report, sectionReport, secCount, False, False)
                                        secCount += 32
                                    End If
                                End If
                            End If


                        Case ReportContent.sectionTypes.FRAME_3D_CONNECTIONS_SUMMARY_TABLE
                            If Project3D.Frame3DisCalculated Then
                                ' Connection chapters are added only when at least one steel
                                ' connection exists.
                                If Project3D.SteelConnections.Count > 0 Then
                                    ' The summary table builder receives no argument, whereas the
                                    ' individual panels chapter below is handed the
                                    ' SteelConnections list. Both chapters pass the same two
                                    ' gates.
                                    Dim sectionReport As XtraReport = SubReport.SteelConnection_TableSummaryReport()
                                    If sectionReport IsNot Nothing Then
                                        insertReport(report, sectionReport, secCount, False, False)
                                        secCount += 32
                                    End If
                                End If
                            End If


                        Case ReportContent.sectionTypes.FRAME_3D_CONNECTIONS_INDIVIDUAL_PANELS
                            If Project3D.Frame3DisCalculated Then
                                If Project3D.SteelConnections.Count > 0 Then
                                    ' By this point the list has been checked to hold at least one
                                    ' connection, so the builder is never reached with an empty
                                    ' SteelConnections list.
                                    Dim sectionReport As XtraReport = SubReport.SteelConnection_IndividualSummary(Project3D.SteelConnections)
                                    If sectionReport IsNot Nothing Then
                                        insertReport(report, sectionReport, secCount, False, False)
                                        secCount += 32
                                    End If
                                End If
                            End If

                        Case ReportContent.sectionTypes.COST_SUMMARY_HORIZONTAL
                            ' Every 3D cost chapter depends on Cost3D having been calculated.
                            If Cost3D.IsCalculated Then
                                ' Cost3D is passed whole to every 3D cost builder, and the cost
                                ' chapters differ only in which builder receives it. A false
                                ' Cost3D.IsCalculated drops every one of them and leaves secCount
                                ' unchanged.
                                Dim sectionReport As XtraReport = SubReport.CostSummaryReport3D(Cost3D)
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If

                        Case ReportContent.sectionTypes.COST_SUMMARY_SUPPORT
                            If Cost3D.IsCalculated Then
                                Dim sectionReport As XtraReport = SubReport.CostSummaryReport3D_Supports(Cost3D)
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If

                        Case ReportContent.sectionTypes.COST_SUMMARY_WALERS
                            If Cost3D.IsCalculated Then
                                Dim sectionReport As XtraReport = SubReport.CostSummaryReport3D_Waler(Cost3D)
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If

                        Case ReportContent.sectionTypes.COST_SUMMARY_SHEETING
                            If Cost3D.IsCalculated Then
                                Dim sectionReport As XtraReport = SubReport.CostSummaryReport3D_Wall(Cost3D)
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If


                        Case ReportContent.sectionTypes.COST_SUMMARY_EXCAVATION
                            If Cost3D.IsCalculated Then
                                Dim sectionReport As XtraReport = SubReport.CostSummaryReport3D(Cost3D)
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If

                        Case ReportContent.sectionTypes.COST_SUMMARY_GROUTING
                            If Cost3D.IsCalculated Then
                                Dim sectionReport As XtraReport = SubReport.CostSummaryReport3D(Cost3D)
                                If sectionReport IsNot Nothing Then
                                    insertReport(report, sectionReport, secCount, False, False)
                                    secCount += 32
                                End If
                            End If

                        Case ReportContent.sectionTypes.standardBuildingDamageAssessment
                            ' Not gated on Project3D.Buildings being set. The chapter is dropped
                            ' only when the builder returns Nothing.
                            Dim sectionReport As XtraReport = SubReport.buildingDamageSummary(Project3D.Buildings, "Building Damage Assesment")
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.ExtendedBuildingDamageAssessment
                            ' The extended table receives the same Project3D.Buildings value as
                            ' the standard assessment and, like it, is not gated on that value.
                            ' Its title text is passed in as the second argument.
                            Dim sectionReport As XtraReport = SubReport.buildingDamageExtendedTable(Project3D.Buildings, "Extended Building Damage Assesment")
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.BuildingCostEstimation

                            ' Receives the whole project rather than the buildings list.
                            Dim sectionReport As XtraReport = SubReport.buildingDamageCostSummary(Project3D)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        ' Lagging, pile stress, pile summary, FEM, tunnel and HDD summary entries
                        ' are also handled in the local pass. With both options on, each such
                        ' entry is inserted once in each part.
                        Case ReportContent.sectionTypes.LaggingResults '16.1.2

                            ' DS is the section read at the top of the function. Even in this
                            ' project-wide pass, the lagging chapter is built from the section at
                            ' dsIndex, so a report built for another section carries that
                            ' section's lagging results here.
                            Dim sectionReport As XtraReport = SubReport.LaggingResults(DS)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_PILE_STRESS_POINTS_WALL_PILES_DESIGN_SECTION '16.3.0
                            ' The wall pile stress point chapters take the DesignSection object
                            ' itself, not dsIndex. A Nothing result drops the chapter.
                            Dim sectionReport As XtraReport = SubReport.RT_WallPileStressPointsDesignSection(DS)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_PILE_STRESS_POINTS_WALL_PILES_LATERAL_DESIGN_SECTION '16.3.0
                            Dim sectionReport As XtraReport = SubReport.RT_WallPileStressPointsLateralDesignSection(DS)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If
                        Case ReportContent.sectionTypes.RT_PILE_SUMMARY_EACH_STAGE '16.3.3
                            ' This is the only pile chapter that also receives Project3D alongside
                            ' the section.
                            Dim sectionReport As XtraReport = SubReport.PileSummaryForEachStageRT(DS, Project3D)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS
                            ' Each FEM plot chapter passes its own indicator, 1 to 11, to the same
                            ' builder. The local pass uses the same values for the same entries,
                            ' so keep the two lists in step.
                            Dim plotIndicator As Integer = 1
                            ' The FEM plot chapters receive dsIndex rather than DS. That is the
                            ' same value written to ReportContent.defaultDesignSectionIndex before
                            ' any chapter was built.
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_BM
                            Dim plotIndicator As Integer = 2
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_SF
                            Dim plotIndicator As Integer = 3
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_SOIL_MOM
                            Dim plotIndicator As Integer = 4
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_MOM_PILE
                            Dim plotIndicator As Integer = 5
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_STRESS_PILE
                            Dim plotIndicator As Integer = 6
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_DEFLECTION_SOIL_PILE
                            Dim plotIndicator As Integer = 7
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_ACTIVE_BRACING_LOADS_PILE
                            Dim plotIndicator As Integer = 8
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_PASSIVE_BRACING_LOADS_PILE
                            Dim plotIndicator As Integer = 9
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        ' The values 1 to 11 are each used once in this pass, so every FEM plot
                        ' type maps to its own indicator and no two cases share one.
                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_BM_DEFLECTION_PILE_LAGGING
                            Dim plotIndicator As Integer = 10
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_SF_DEFLECTION_PILE_LAGGING
                            Dim plotIndicator As Integer = 11
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_DISPLACEMENT_NODE
                            ' Node tables take both the design section object and its index.
                            Dim sectionReport As XtraReport = SubReport.FEM_nodeDisplacementTables(Project3D.DesignSections(dsIndex), dsIndex)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.RT_FEM_STRESS_PER_NODE
                            Dim sectionReport As XtraReport = SubReport.FEM_nodeStressTables(Project3D.DesignSections(dsIndex), dsIndex)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.TUNNEL_INSTANCE_SEGMENTAL_ORIGIN 'MOD 17.1.4 added
                            ' The tunnel builders receive the project and the reported design
                            ' section, with the flag set to True.
                            Dim sectionReport As XtraReport = SubReport.TunnelInstanceResultsSegmentalResults(Project3D, Project3D.DesignSections(dsIndex), True)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        ' This chapter takes the same three arguments as the segmental results
                        ' chapter above, including the True flag. Only the builder differs.
                        Case ReportContent.sectionTypes.TUNNEL_INSTANCE_TBM_EQUATIONS_ORIGIN 'MOD 17.1.4 added
                            Dim sectionReport As XtraReport = SubReport.TunnelInstanceResultsTBMequations(Project3D, Project3D.DesignSections(dsIndex), True)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.TUNNEL_INSTANCE_CRITICAL_GASKET_ORIGIN 'MOD 17.1.4 added
                            Dim sectionReport As XtraReport = SubReport.TunnelInstanceResultsCriticalGasket(Project3D, Project3D.DesignSections(dsIndex), True)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.SUBWAY_DAMAGE_SUMMARY
                            ' Subway and utility summaries are built from the whole project and
                            ' appear only in this pass.
                            Dim sectionReport As XtraReport = SubReport.UtilityDamageSummaryAllSelectedUtilities(Project3D)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.UTILITY_ALL_DAMAGE_SUMMARY
                            ' The builder is given the whole project. The local pass lists this
                            ' entry among its skipped types, so each template entry yields at most
                            ' one such chapter.
                            Dim sectionReport As XtraReport = SubReport.UtilityDamageSummaryAllProject(Project3D)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.SUBWAY_OPERATIONAL_ANALYSIS_SUMMARY
                            ' The operational analysis is also in the local skip list, so, like
                            ' the damage summaries, it never appears in the section part of the
                            ' report.
                            Dim sectionReport As XtraReport = SubReport.SubwayOperationalAnalysis(Project3D)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY
                            ' The project-wide HDD summary uses the project's fracture results,
                            ' general info and HDD settings. The local pass uses the design
                            ' section's own results.
                            Dim sectionReport As XtraReport = SubReport.HDDreportSummary(Project3D.HDD_FractureResults, Project3D.GeneralInfo, "HDD Fracture Analysis Summary for 3D Project",
                                                                                           Project3D.HDD_Settings)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY_WITH_GRAPHS_ALTERNATE, ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY_WITH_GRAPHS_BLANK
                            ' These two graph variants add nothing here. The local pass also skips
                            ' them, so they never produce a chapter.
                            Continue For

                        ' This chapter takes the same fracture results and general info as the
                        ' plain summary above, but no HDD settings argument.
                        Case ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY_WITH_GRAPHS
                            Dim sectionReport As XtraReport = SubReport.HDDreportSummaryWithGraphs(Project3D.HDD_FractureResults, Project3D.GeneralInfo, "HDD Fracture Analysis Summary for 3D Project",
                                                                                                     False)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                    End Select
                Next



            End If

            '-----------------------------------------------------------------------------------------------------------------------------------
            'PAGE NUMBERING STUFF 
            '-----------------------------------------------------------------------------------------------------------------------------------

            Dim pageNumberInfo As New XRPageInfo
            ' The counter takes its font from SubReport.TABLE_TITLE_FONT, so a change to that
            ' shared value also changes the page number text.
            pageNumberInfo.Font = SubReport.TABLE_TITLE_FONT
            ' Prints the current page with the total page count.
            pageNumberInfo.PageInfo = DevExpress.XtraPrinting.PageInfo.NumberOfTotal
            ' Left 580 plus width 64 puts the right edge of the counter at 644 report units.
            pageNumberInfo.Left = 580
            pageNumberInfo.Top = 0
            ' The width and the height of 25 fix the counter's box. Widening it moves its right
            ' edge past 644 unless Left is reduced by the same amount.
            pageNumberInfo.Width = 64
            pageNumberInfo.Height = 25
            reportPageNumberBand.Controls.Add(pageNumberInfo)
            ' The page number band is added only after the project-wide chapters have been
            ' inserted.
            report.Bands.Add(reportPageNumberBand)

            '---------------- Add a Header to the Report
            Dim headerBand As ReportHeaderBand = report.Bands.GetBandByType(GetType(ReportHeaderBand))
            ' GetBandByType returns Nothing when the report has no report header band yet. The
            ' band list was cleared at the start, so any such band was added after that point by
            ' the calls made on the report.
            If headerBand Is Nothing Then
                headerBand = New ReportHeaderBand
                ' A new header band starts at 8 so that, after the common increase below, it is 32
                ' high.
                headerBand.Height = 8
                ' A header band created here is added after the page header band, and it is the
                ' band that later hosts the section cover.
                report.Bands.Add(headerBand)
            End If

            ' Runs for both a new and an existing band: a new band ends at 32, and an existing
            ' band of height h becomes h + 24.
            headerBand.Height += 24
            report.Bands.Add(mainDetailBand)


            '-----------------------------------------------------------------------------------------------------------------------------------
            'the pages that apply to individual design sections are only inserted when they are included
            '-----------------------------------------------------------------------------------------------------------------------------------
            If OptionIncludeLocal Then

                '-----------------------------------------------------------------------------------------------------------------------------------
                'Insert a Cover Page -

                '-----------------------------------------------------------------------------------------------------------------------------------
                'INDIVIDUAL DESIGN SECTIONS PAGE INSERTION
                '-----------------------------------------------------------------------------------------------------------------------------------
                If templ.OptionIncludeDesignSectionCover Then
                    ' The cover is placed in the report header band, which prints once at the
                    ' start of the report. It is only added when local chapters are included and
                    ' the template asks for a cover.
                    Dim subReportDS As New XRSubreport
                    ' The cover sub-report is built from dsIndex. The XRSubreport that hosts it
                    ' goes into headerBand, which by this point is either the band that was found
                    ' or the one created above, never Nothing.
                    subReportDS.ReportSource = SubReport.dsHeading(dsIndex)
                    headerBand.Controls.Add(subReportDS)
                End If

                ' Same template list as the project-wide pass, walked again from the start.
                For i = 0 To count - 1
                    ReportContent.enableVariableReplacement = False
                    Select Case templ.sections.getSection(i)
                        ' Continue For moves straight to the next template entry. Adding a type to
                        ' this list is how a project-wide chapter is kept out of the section part
                        ' of the report.
                        Case ReportContent.sectionTypes.standardBuildingDamageAssessment,
                        ReportContent.sectionTypes.ExtendedBuildingDamageAssessment,
                        ReportContent.sectionTypes.BuildingCostEstimation,
                        ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY_WITH_GRAPHS_ALTERNATE,
                        ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY_WITH_GRAPHS_BLANK,
                        ReportContent.sectionTypes.UTILITY_ALL_DAMAGE_SUMMARY, ReportContent.sectionTypes.SUBWAY_DAMAGE_SUMMARY,
                        ReportContent.sectionTypes.Nailer,
                        ReportContent.sectionTypes.FRAME_3D_RESULTS_PLAN_SUMMARY, ReportContent.sectionTypes.FRAME_3D_RESULTS_ENVELOPES_SKETCH,
                        ReportContent.sectionTypes.FRAME_3D_RESULTS_WALLS, ReportContent.sectionTypes.COST_SUMMARY_SHEETING, ReportContent.sectionTypes.COST_SUMMARY_WALERS,
                        ReportContent.sectionTypes.COST_SUMMARY_EXCAVATION, ReportContent.sectionTypes.COST_SUMMARY_GROUTING, ReportContent.sectionTypes.COST_SUMMARY_SUPPORT,
                        ReportContent.sectionTypes.COST_SUMMARY_HORIZONTAL, ReportContent.sectionTypes.FRAME_3D_CONNECTIONS_SUMMARY_TABLE,
                        ReportContent.sectionTypes.FRAME_3D_CONNECTIONS_INDIVIDUAL_PANELS,
                        ReportContent.sectionTypes.SUBWAY_OPERATIONAL_ANALYSIS_SUMMARY,
                        ReportContent.sectionTypes.waleSectionDefinitions,
                         ReportContent.sectionTypes.Non_Helical_Pile_Section_Definition,
                        ReportContent.sectionTypes.Helicals,
                         ReportContent.sectionTypes.WaleSupportSectionDefinitions,
                        ReportContent.sectionTypes.HydraulicFracturingOptimization,
                        ReportContent.sectionTypes.UtilityGasketInstance, ReportContent.sectionTypes.UtilityGasketInstanceWithMgt,
                        ReportContent.sectionTypes.CRITICAL_GASKET
                            ' Project-wide entries are skipped so they are not repeated for the
                            ' section. Nailer, hydraulic fracturing optimisation and the gasket
                            ' entries have no Case in either pass, so they never add a chapter.
                            Continue For


                        Case ReportContent.sectionTypes.TableOfContents_Index
                            ' The contents page for the section uses dsIndex, with the flags
                            ' opposite to the project-wide contents page.
                            Dim sectionReport As XtraReport = SubReport.summaryPage(templ, dsIndex, False, True, OptionIncludeWallElementsB)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' The Index entry has a Case only in this pass, and it is built from the
                        ' template alone, without dsIndex.
                        Case ReportContent.sectionTypes.Index
                            Dim sectionReport As XtraReport = SubReport.index(templ)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' soilLayers takes no arguments even though it sits in the section pass,
                        ' while soilTypes, supportProperties and seismic below each receive
                        ' dsIndex.
                        Case ReportContent.sectionTypes.soilLayers
                            Dim sectionReport As XtraReport = SubReport.soilLayers
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.soilTypes
                            Dim sectionReport As XtraReport = SubReport.soilTypes(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.supportProperties
                            Dim sectionReport As XtraReport = SubReport.supportProperties(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.SeismicParameters
                            Dim sectionReport As XtraReport = SubReport.seismic(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32


                        Case ReportContent.sectionTypes.wallSections
                            ' The wallSections and LocalWallSection entries build the same chapter
                            ' with the same arguments.
                            Dim sectionReport As XtraReport = SubReport.wallSections(dsIndex, False, useInfoRectInSketches)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' Line loads, surcharges, moment loads and train loads each receive
                        ' dsIndex alone and are inserted without a Nothing check on the result.
                        Case ReportContent.sectionTypes.lineLoads
                            Dim sectionReport As XtraReport = SubReport.lineLoads(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.surcharges
                            Dim sectionReport As XtraReport = SubReport.surcharges(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.Moments
                            Dim sectionReport As XtraReport = SubReport.MomentLoadsRep(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.TrainLoads
                            Dim sectionReport As XtraReport = SubReport.TrainLoadsRep(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' This builder takes dsIndex then templ. stageGraphs, surfaceSettlements
                        ' and the two Clough builders further down take templ first and dsIndex
                        ' second, so keep each order when editing these calls.
                        Case ReportContent.sectionTypes.allStageSketches
                            Dim sectionReport As XtraReport = SubReport.stageSketchesWithResults(dsIndex, templ)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.allStageSketchesBOT
                            ' The horizontal variant takes the same two values in the same order,
                            ' plus a True flag.
                            Dim sectionReport As XtraReport = SubReport.stageSketchesWithResultsHorizontalLEM(dsIndex, templ, True)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.allStageCoordinates
                            Dim sectionReport As XtraReport = SubReport.StageCoordinates(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.stageGraphs
                            Dim sectionReport As XtraReport = SubReport.stageGraphs(templ, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.surfaceSettlement
                            Dim sectionReport As XtraReport = SubReport.surfaceSettlements(templ, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.CloughDXH_Basal
                            Dim sectionReport As XtraReport = SubReport.CloughDXH_Basal(templ, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.CloughDX_Basal
                            Dim sectionReport As XtraReport = SubReport.CloughDX_Basal(templ, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.cantileverShadingGraphs
                            ' Each shading chapter passes a different first argument, 0 to 5, to
                            ' the same builder. Keep each value tied to its case.
                            Dim sectionReport As XtraReport = SubReport.shadingGraphs(0, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.supportedShadingGraphs
                            Dim sectionReport As XtraReport = SubReport.shadingGraphs(1, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.footingShadingGraphs
                            Dim sectionReport As XtraReport = SubReport.shadingGraphs(2, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.pointLoadShadingGraphs
                            Dim sectionReport As XtraReport = SubReport.shadingGraphs(3, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.surchargeShadingGraphs
                            Dim sectionReport As XtraReport = SubReport.shadingGraphs(4, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' The first shading argument runs from 0 to 5 across the six shading
                        ' cases, one value per case with no repeats.
                        Case ReportContent.sectionTypes.waterLevelsShadingGraphs
                            Dim sectionReport As XtraReport = SubReport.shadingGraphs(5, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.PrescribedConditions
                            Dim sectionReport As XtraReport = SubReport.prescribedConditions(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.reactions
                            ' Reactions, stress checks and capacities are skipped for a section
                            ' with no supports.
                            If DS.Supports.Count = 0 Then
                                Continue For
                            End If
                            ' Reactions, stress checks and capacities each repeat the same
                            ' supports test, so all three are dropped together for a section
                            ' without supports.
                            Dim sectionReport As XtraReport = SubReport.reactions(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.stressChecks
                            If DS.Supports.Count = 0 Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.stressChecks(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.Capacities
                            If DS.Supports.Count = 0 Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.capacities(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.designCodes
                            Dim sectionReport As XtraReport = SubReport.designCodes(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.LocalWallSection
                            ' This is the same call as in the wallSections case, so a template
                            ' that holds both entries prints the wall section chapter twice, at
                            ' consecutive offsets if nothing lies between them.
                            Dim sectionReport As XtraReport = SubReport.wallSections(dsIndex, False, useInfoRectInSketches)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.Footings
                            ' Footings are reported only in the project-wide pass.
                            Continue For

                        Case ReportContent.sectionTypes.Stage_sketches
                            Dim sectionReport As XtraReport = SubReport.stageSketches(dsIndex, templ)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.LOCAL_STAGE_EQUATIONS_Critical
                            ' The three local stage equation builders read the section again
                            ' through Project3D.DesignSections(dsIndex) rather than using DS. The
                            ' supports variant also receives dsIndex.
                            Dim sectionReport As XtraReport = SubReport.DS_InsertStageEquations(Project3D.DesignSections(dsIndex))
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.LOCAL_STAGE_EQUATIONS_SUPPORTS
                            Dim sectionReport As XtraReport = SubReport.DS_supports_InsertCriticalStageEquations(Project3D.DesignSections(dsIndex), dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.LOCAL_STAGE_EQUATIONS_WALLS
                            Dim sectionReport As XtraReport = SubReport.DS_WallsInsertCriticalEquations(Project3D.DesignSections(dsIndex))
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.LOCAL_STAGE_EQUATIONS_WALERS
                            ' Waler and strut equations come from the project-wide 3D results, not
                            ' from the section. They need a calculated frame and are inserted
                            ' without a Nothing check.
                            If Project3D.Frame3DisCalculated Then
                                ' This case checks only Frame3DisCalculated and passes
                                ' Project3D.WaleSegments as it stands, whereas the
                                ' FRAME_3D_RESULTS_WALLS case also requires that list to be set.
                                Dim sectionReport As XtraReport = SubReport.Walers3DInsertCriticalEquations(Project3D.WaleSegments)
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.LOCAL_STAGE_EQUATIONS_STRUTS
                            If Project3D.Frame3DisCalculated Then
                                ' The strut equations come from Project3D.Struts3D, so every
                                ' section report built while the frame is calculated gets this
                                ' chapter from the same project list.
                                Dim sectionReport As XtraReport = SubReport.Struts3DInsertCriticalEquations(Project3D.Struts3D)
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.StageAssumptions
                            Dim sectionReport As XtraReport = SubReport.stageAssumptions(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.Non_Helical_Analysis_Table
                            ' Built from the design section object rather than its index.
                            Dim sectionReport As XtraReport = SubReport.GenerateHelicalAnalysisAssumptionsTableReport(Project3D.DesignSections(dsIndex))
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32


                        Case ReportContent.sectionTypes.detailResults
                            Dim sectionReport As XtraReport = SubReport.detailResults(templ, dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.toeStability
                            Dim sectionReport As XtraReport = SubReport.toeStability(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.quickSummary
                            ' quickSummary receives dsIndex, two True flags and the template, in
                            ' that order.
                            Dim sectionReport As XtraReport = SubReport.quickSummary(dsIndex, True, True, templ)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.DETAILED_INPUT_OUTPUT_BY_STAGE '16-2-1
                            ' The detailed input and output chapter takes both the DesignSection
                            ' object and dsIndex, like the node tables and the supports equations.
                            Dim sectionReport As XtraReport = SubReport.stageDetailedIO(Project3D.DesignSections(dsIndex), dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                        ' The warnings chapter is inserted whenever the template lists it and the
                        ' local pass runs. There is no gate on whether the section has any
                        ' warnings.
                        Case ReportContent.sectionTypes.calculationWarnings
                            Dim sectionReport As XtraReport = SubReport.CalculationWarnings(dsIndex)
                            insertReport(report, sectionReport, secCount, False, False)
                            secCount += 32

                            '-----------------------------------------------
                            'SLOPE
                            '-----------------------------------------------

                        Case ReportContent.sectionTypes.slopeAssumptions
                            Dim sectionReport As XtraReport = SubReport.slopeAssumptions(dsIndex)
                            ' The fourth insertReport argument is True for the slope, soil nail,
                            ' wale beam, heel block and section cost chapters, and False
                            ' everywhere else in this function.
                            insertReport(report, sectionReport, secCount, True, False)
                            ' The slope chapters have no data gate. They are inserted whenever the
                            ' template lists them and the local pass runs.
                            secCount += 32

                        Case ReportContent.sectionTypes.Slope_sketches
                            Dim sectionReport As XtraReport = SubReport.stageSketchesSlope(dsIndex)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        ' The slope detail results take templ and then dsIndex, the same order as
                        ' detailResults.
                        Case ReportContent.sectionTypes.Slopestability
                            Dim sectionReport As XtraReport = SubReport.SlopedetailResults(templ, dsIndex)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                            '---------------------------------------------------
                            'Soil Nailing
                            '------------------------------------------------------
                        Case ReportContent.sectionTypes.SoilNailAnalysis
                            ' Soil nail chapters are added only when the section has at least one
                            ' nail.
                            If DS.SoilNails.Count <> 0 Then
                                ' If SoilNails is Nothing, the Count read above throws and the
                                ' outer Catch returns Nothing for the report. A zero count skips
                                ' the chapter quietly.
                                Dim sectionReport As XtraReport = SubReport.SoilNaildetailResults(templ, dsIndex)
                                insertReport(report, sectionReport, secCount, True, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.SoilNailResultsGraphs
                            If DS.SoilNails.Count <> 0 Then
                                Dim sectionReport As XtraReport = SubReport.SoilNailResultGraphs(templ, dsIndex)
                                insertReport(report, sectionReport, secCount, True, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.SoilNailindividualResults
                            If DS.SoilNails.Count <> 0 Then
                                Dim sectionReport As XtraReport = SubReport.SoilNaildetailResultsOneNail(templ, dsIndex)
                                insertReport(report, sectionReport, secCount, True, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.WaleCapacities
                            ' Added only when the section has wale beams. Project3D.WaleSections
                            ' supplies the section definitions.
                            If DS.WaleBeams.Count <> 0 Then
                                ' The wale beam count is read from the section, while the section
                                ' definitions come from Project3D.WaleSections. A Nothing
                                ' WaleBeams list throws on that Count and ends the build with
                                ' Nothing.
                                Dim sectionReport As XtraReport = SubReport.waleBeamsReport(DS, Project3D.WaleSections)
                                insertReport(report, sectionReport, secCount, True, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.HeelBlockCapacities
                            ' Added only when the section has heel block data.
                            If DS.HeelBlocks IsNot Nothing Then
                                ' HeelBlocks is tested for Nothing rather than counted, so a
                                ' non-Nothing value that holds no blocks still reaches the builder
                                ' and produces a chapter.
                                Dim sectionReport As XtraReport = SubReport.HeelBlockReport(DS)
                                insertReport(report, sectionReport, secCount, True, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.costSummary
                            ' Section cost chapters are skipped for a section linked to another
                            ' design section.
                            If DS.LinkToDesignSection Then
                                ' Continue For skips both the insert and the increment, so
                                ' skipping a cost chapter for a linked section leaves no offset
                                ' gap.
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.CostSummaryReport(DS)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        ' Each of the six section cost cases repeats the LinkToDesignSection test.
                        ' A linked section gets none of the summary, walls, supports, excavation,
                        ' dewatering or waler chapters.
                        Case ReportContent.sectionTypes.costBreakdown_Walls
                            If DS.LinkToDesignSection Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.CostReport_Walls(DS)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.costBreakdown_supports
                            If DS.LinkToDesignSection Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.CostReport_Supports(DS)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.costBreakdown_excavation
                            If DS.LinkToDesignSection Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.CostReport_Excavation(DS)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.costBreakdown_dewatering
                            If DS.LinkToDesignSection Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.CostReport_Dewatering(DS)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        Case ReportContent.sectionTypes.costBreakdown_waleBeam
                            If DS.LinkToDesignSection Then
                                Continue For
                            End If
                            Dim sectionReport As XtraReport = SubReport.CostReport_Walers(DS)
                            insertReport(report, sectionReport, secCount, True, False)
                            secCount += 32

                        ' Same chapters as in the project-wide pass, here built for this section.
                        Case ReportContent.sectionTypes.LaggingResults '16.1.2
                            ' This is built from DS exactly as in the project-wide pass, so both
                            ' copies come from the same section data and differ only in their
                            ' secCount offsets.
                            Dim sectionReport As XtraReport = SubReport.LaggingResults(DS)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_PILE_STRESS_POINTS_WALL_PILES_DESIGN_SECTION '16.3.0
                            Dim sectionReport As XtraReport = SubReport.RT_WallPileStressPointsDesignSection(DS)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_PILE_STRESS_POINTS_WALL_PILES_LATERAL_DESIGN_SECTION '16.3.0
                            Dim sectionReport As XtraReport = SubReport.RT_WallPileStressPointsLateralDesignSection(DS)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_PILE_SUMMARY_EACH_STAGE '16.3.3
                            Dim sectionReport As XtraReport = SubReport.PileSummaryForEachStageRT(DS, Project3D)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS
                            Dim plotIndicator As Integer = 1
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_BM
                            Dim plotIndicator As Integer = 2
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_SF
                            Dim plotIndicator As Integer = 3
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_SOIL_MOM
                            Dim plotIndicator As Integer = 4
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_MOM_PILE
                            Dim plotIndicator As Integer = 5
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_STRESS_PILE
                            Dim plotIndicator As Integer = 6
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_DEFLECTION_SOIL_PILE
                            Dim plotIndicator As Integer = 7
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_ACTIVE_BRACING_LOADS_PILE
                            Dim plotIndicator As Integer = 8
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_PASSIVE_BRACING_LOADS_PILE
                            Dim plotIndicator As Integer = 9
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_BM_DEFLECTION_PILE_LAGGING
                            Dim plotIndicator As Integer = 10
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_STAGE_PLOTS_SF_DEFLECTION_PILE_LAGGING
                            Dim plotIndicator As Integer = 11
                            Dim sectionReport As XtraReport = SubReport.FEMstageSketchesWithResults(dsIndex, plotIndicator)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.RT_FEM_DISPLACEMENT_NODE
                            Dim sectionReport As XtraReport = SubReport.FEM_nodeDisplacementTables(Project3D.DesignSections(dsIndex), dsIndex)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                        Case ReportContent.sectionTypes.RT_FEM_STRESS_PER_NODE
                            Dim sectionReport As XtraReport = SubReport.FEM_nodeStressTables(Project3D.DesignSections(dsIndex), dsIndex)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.TUNNEL_INSTANCE_SEGMENTAL_ORIGIN 'MOD 17.1.4 added
                            Dim sectionReport As XtraReport = SubReport.TunnelInstanceResultsSegmentalResults(Project3D, Project3D.DesignSections(dsIndex), True)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.TUNNEL_INSTANCE_TBM_EQUATIONS_ORIGIN 'MOD 17.1.4 added
                            Dim sectionReport As XtraReport = SubReport.TunnelInstanceResultsTBMequations(Project3D, Project3D.DesignSections(dsIndex), True)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.TUNNEL_INSTANCE_CRITICAL_GASKET_ORIGIN
                            Dim sectionReport As XtraReport = SubReport.TunnelInstanceResultsCriticalGasket(Project3D, Project3D.DesignSections(dsIndex), True)
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY
                            ' Uses this section's fracture results, project info and settings,
                            ' with the section name in the title.
                            Dim sectionReport As XtraReport = SubReport.HDDreportSummary(Project3D.DesignSections(dsIndex).HydFractureRES, Project3D.DesignSections(dsIndex).ProjectInfo,
                                                                                           "HDD Fracture Analysis Summary for Design Section: " + Project3D.DesignSections(dsIndex).Name, Project3D.DesignSections(dsIndex).HydCalcSettings)
                            ' The title is the fixed prefix joined to the section's Name. For
                            ' example, a section named North gives the title "HDD Fracture
                            ' Analysis Summary for Design Section: North".
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If

                        Case ReportContent.sectionTypes.HDD_FRACTURE_SUMMARY_WITH_GRAPHS
                            ' True here, False in the project-wide pass.
                            Dim sectionReport As XtraReport = SubReport.HDDreportSummaryWithGraphs(Project3D.DesignSections(dsIndex).HydFractureRES, Project3D.DesignSections(dsIndex).ProjectInfo,
                                                                                                     "HDD Fracture Analysis Graghs for Design Section: " + Project3D.DesignSections(dsIndex).Name, True)
                            ' Both local HDD chapters read HydFractureRES and ProjectInfo from the
                            ' section and pass them on as they are. Whether a chapter appears for
                            ' a section without HDD data depends on what the builder returns.
                            If sectionReport IsNot Nothing Then
                                insertReport(report, sectionReport, secCount, False, False)
                                secCount += 32
                            End If


                    End Select


                Next

            End If
            '-----------------------------------------------------------------------------------------------------------------------
            'RETURN the report to the MODreportGeneration subroutine to be printed
            '-----------------------------------------------------------------------------------------------------------------------

            report.ExportOptions.Rtf.ExportMode = DevExpress.XtraPrinting.RtfExportMode.SingleFile

            ' Added last, after every chapter has been inserted, and only in the extended demo
            ' version.
            If VersionIsExtendedDEMO Then SetTextWatermark(report)

            ' This return is reached only after both passes and the export settings. Because every
            ' failure goes to the Catch, callers receive either a completed report or Nothing,
            ' never a partly built one.
            Return report

        Catch ex As Exception
            ' Any failure during the build gives the same Nothing as an uncalculated section.
            ' ReportContent keeps whatever values it held when the exception was thrown.
            Return Nothing
        End Try


    End Function

End Module

End Namespace
