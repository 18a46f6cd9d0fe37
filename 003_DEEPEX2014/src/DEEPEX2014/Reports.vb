' Builds a Word document from a report template. Each selected report section is first rendered to
' its own numbered RTF file in a temporary folder. Those files are then stitched together through
' late-bound Word automation. The first pass exports a cover page and the project-wide sections,
' and the second pass walks each calculated design section marked for the report, exporting a
' heading and then that section's own reports. A running counter numbers the RTF files from 0 with
' no gaps, and a list of counter values records which files must be followed by a page break in
' Word. Word inserts the files in order and deletes each one after it is inserted, then adds page
' numbers to the header, fits every table to the window and saves the result under the caller's
' file name.
Imports System.IO
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module Reports

    ''' <summary>
    ''' Returns True once the document is saved and Word has quit, and False after any exception
    ''' reaches the outer handler and is shown in a message box. All three parameters are ByRef, but
    ''' none is reassigned here. fileName is both the final SaveAs path and the source of the
    ''' temporary RTF names, so it must contain ".doc" for those names to differ from each other.
    ''' </summary>
    Public Function exportToWordSelDS(ByRef templ As ReportTemplate, ByRef fileName As String, ByRef OptionIncludeWallElementsB As Boolean) As Boolean
        Try
            Dim logoImageLocation As String
            ' The shared logoImage is loaded only while it is still Nothing. It is tried first
            ' from an Icons folder one level above the startup folder, then from an Icons folder
            ' inside it, and stays Nothing if both loads fail.
            Try
                If logoImage Is Nothing Then logoImage = System.Drawing.Image.FromFile(Application.StartupPath + "\..\Icons\logo.JPG") 'used in reports
            Catch ex As System.Exception
                Try
                    If logoImage Is Nothing Then logoImage = System.Drawing.Image.FromFile(Application.StartupPath + "\Icons\logo.JPG") 'used in reports
                Catch ex1 As System.Exception
                    logoImage = Nothing
                End Try
            End Try

            ' Whatever happened above, the default logo under ParentDirectory replaces logoImage
            ' whenever that file loads. If the load fails, the exception is swallowed and any
            ' image loaded above is kept.
            Try
                logoImageLocation = ParentDirectory + "Report\Images\logoDefault.JPG"

                logoImage = Bitmap.FromFile(logoImageLocation)
            Catch ex As Exception

            End Try

            ' The temporary RTF chunks are written to the application's documents folder followed
            ' by TemporaryFilesDirectory.
            Dim folderLoc As String = GetDeepEXDocumentsFolder()

            folderLoc = folderLoc + "\" + TemporaryFilesDirectory

            Dim fileNameRef As String
            ' Only the file-name part of the caller's path is kept. LastIndexOfAny finds the last
            ' '\' or '/', so "C:\Out\Job.doc" gives "Job.doc". With no separator the index is -1,
            ' so Substring(0) keeps the whole name. The name is appended directly after
            ' TemporaryFilesDirectory, so any separator between them must come from that value.
            fileNameRef = folderLoc + fileName.Substring(fileName.LastIndexOfAny({"\"c, "/"c}) + 1)


            ' reportCount is the number of the last RTF chunk written. Chunk names replace ".doc"
            ' with the count plus ".rtf", so "Job.doc" yields Job0.rtf for the cover page,
            ' Job1.rtf for the next export, and so on. There are no gaps because the count is only
            ' incremented right before an export.
            Dim reportCount As Integer
            Dim rpt As DevExpress.XtraReports.UI.XtraReport

            Dim i As Integer
            Dim count As Integer
            Dim ii As Integer
            Dim j As Integer
            ' addedReports holds the chunk numbers that Word must follow with a new paragraph and
            ' a page break during the merge. These are 0 for the cover page and then the number of
            ' each design-section heading.
            Dim addedReports As New ArrayList

            Dim Frame3D As Project3D_Deep

            reportCount = 0
            ' Variable replacement is switched on while the cover page is built and switched off
            ' again before each section report. The per-design-section heading turns it back on.
            ReportContent.enableVariableReplacement = True

            ' The cover page is exported as chunk 0 before any template section, so the merge
            ' loop, which starts at 0, puts it first.
            rpt = SubReport.coverPage(-1)
            ' SingleFilePageByPage is set on every report before ExportToRtf, so each report
            ' becomes one RTF file that keeps its page layout.
            rpt.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFilePageByPage
            rpt.ExportToRtf(fileNameRef.Replace(".doc", reportCount & ".rtf"))
            ' Clearing rpt after every export keeps it Nothing at the start of each section. A
            ' section whose case assigns nothing then leaves rpt Nothing and is skipped, instead
            ' of re-exporting the previous report.
            rpt = Nothing

            ' count is the number of sections in the template. getSection returns a numeric code
            ' that selects the report below, and the same codes are matched again for each design
            ' section.
            count = templ.sections.count

            addedReports.Add(0)
            ' Every 3D collection and flag below is read through this local handle on the current
            ' Project3D.
            Frame3D = Project3D
            ' The first pass covers project-level sections, each exported once in template order.
            ' Codes that have no case, or whose guard fails, produce no chunk.
            For i = 0 To count - 1  'print summary of data
                ReportContent.enableVariableReplacement = False
                ' Several 3D reports are built only when their source collection is not Nothing,
                ' or when Frame3DisCalculated or Cost3D.IsCalculated is True. Otherwise rpt stays
                ' Nothing and the section is dropped without a message.
                Select Case templ.sections.getSection(i)
                    Case 59 'summary page
                        ' At project level the summary page is built with index 0 and the flags
                        ' True, False. The per-section pass calls it with i and False, True.
                        rpt = SubReport.summaryPage(templ, 0, True, False, OptionIncludeWallElementsB)
                    Case 60 'Basic units
                        rpt = SubReport.basicsAndUnits
                    Case 61 'Scope
                        rpt = SubReport.scope
                    Case 62 'reference
                        rpt = SubReport.references
                    Case 63 'codes
                        rpt = SubReport.codes
                    Case 64 'general assumptions
                        rpt = SubReport.generalAssumptions
                    Case 65 'Design parameters
                        rpt = SubReport.designParameters
                    Case 8 'stuctural materials
                        rpt = SubReport.structuralMaterials
                    Case 12 'struts
                        rpt = SubReport.StrutsReport
                    Case 13 'slabs
                        rpt = SubReport.slabs
                    Case 14 'tiebacks
                        rpt = SubReport.tiebacks
                    Case 110 'Piles
                        Dim bIsFoot As Boolean = True
                        rpt = SubReport.NonHelicalPileSectionData(bIsFoot)
                    Case 71 'Helical Piles
                        rpt = SubReport.Helicals()
                    Case 68 'Waler beam Sections
                        rpt = SubReport.WaleSectionsReport
                    Case 78 'Waler Support Sections
                        ' WaleSupports is module-level state and is passed as it stands. The
                        ' per-section pass makes the same call.
                        rpt = SubReport.WaleSupportSectionsReport(WaleSupports)
                    Case 17 '3d footings
                        If Frame3D.Footings Is Nothing Then
                        Else
                            rpt = SubReport.footings
                        End If
                    Case 20 'Point loads 3d
                        If Frame3D.PointLoads Is Nothing Then
                        Else
                            rpt = SubReport.pointLoads
                        End If
                    Case 21 'Area loads 3d
                        If Frame3D.UniformAreaSurcharges Is Nothing Then
                        Else
                            rpt = SubReport.areaLoads
                        End If
                    Case 19 'FEM Vehicle Loads
                        If Frame3D.Vehicles Is Nothing Then
                        Else
                            rpt = SubReport.vehicles
                        End If
                    Case 18 'Buildings 3D
                        If Frame3D.Buildings Is Nothing Then
                        Else
                            rpt = SubReport.buildings(templ)
                        End If
                    Case 88
                        If Frame3D.Frame3DisCalculated = True Then
                            ' This case reads only the first design section, DesignSections(0), so
                            ' at least one design section must exist when Frame3DisCalculated is
                            ' True.
                            rpt = SubReport.Frame3D_TableSummaryReport(Frame3D.DesignSections(0))
                        End If
                    Case 89
                        If Frame3D.Frame3DisCalculated = True Then
                            rpt = SubReport.Frame3D_InsertResultPlan_Moment()
                        End If
                    Case 91
                        If Frame3D.Frame3DisCalculated = True Then
                            If Frame3D.WaleSegments Is Nothing Then
                            Else
                                rpt = SubReport.Frame3D_WaleSegments_HorizontalStack(Frame3D.WaleSegments)
                            End If
                        End If
                    Case 132 'Steel Connections global summary
                        If Frame3D.Frame3DisCalculated = True Then
                            ' The calculated flag is tested first, so SteelConnections.Count is
                            ' read only for a calculated project.
                            If Frame3D.SteelConnections.Count > 0 Then
                                rpt = SubReport.SteelConnection_TableSummaryReport()
                            End If
                        End If
                    Case 133 'Steel Connections insert individual
                        If Frame3D.Frame3DisCalculated = True Then
                            If Frame3D.SteelConnections.Count > 0 Then
                                rpt = SubReport.SteelConnection_IndividualSummary(Frame3D.SteelConnections)
                            End If
                        End If
                    Case 98 '3D Cost Reports
                        ' All six cost codes from 98 to 103 require Cost3D.IsCalculated. Codes 98,
                        ' 102 and 103 all call CostSummaryReport3D, while 99, 100 and 101 call the
                        ' wall, supports and waler variants.
                        If Cost3D.IsCalculated = True Then
                            rpt = SubReport.CostSummaryReport3D(Cost3D)
                        End If
                    Case 100 '3D Cost Reports
                        If Cost3D.IsCalculated = True Then
                            rpt = SubReport.CostSummaryReport3D_Supports(Cost3D)
                        End If
                    Case 101 '3D Cost Reports
                        If Cost3D.IsCalculated = True Then
                            rpt = SubReport.CostSummaryReport3D_Waler(Cost3D)
                        End If
                    Case 99 '3D Cost Reports
                        If Cost3D.IsCalculated = True Then
                            rpt = SubReport.CostSummaryReport3D_Wall(Cost3D)
                        End If
                    Case 102 '3D Cost Reports
                        If Cost3D.IsCalculated = True Then
                            rpt = SubReport.CostSummaryReport3D(Cost3D)
                        End If
                    Case 103 '3D Cost Reports
                        If Cost3D.IsCalculated = True Then
                            rpt = SubReport.CostSummaryReport3D(Cost3D)
                        End If
                    Case 106 'Building Damage
                        ' The building damage, utility damage, soil statistics and operational
                        ' analysis reports, and the remaining coded reports at this level, have no
                        ' guard. Each is built whenever its code is in the template.
                        rpt = SubReport.buildingDamageSummary(Frame3D.Buildings, "Building Damage Assesment")
                    Case 185 'Building Damage cost
                        rpt = SubReport.buildingDamageCostSummary(Frame3D)
                    Case 107 'Building Damage
                        rpt = SubReport.buildingDamageExtendedTable(Frame3D.Buildings, "Extended Building Damage Assesment")
                    Case 128 'Statistical Soil Report
                        ' The soil statistics combine the module-level SoilEstimationSets with the
                        ' project's borings, soils and general info.
                        rpt = SubReport.StatisticalSoilFullReport(SoilEstimationSets, Frame3D.Borings, Frame3D.Soils, Frame3D.GeneralInfo)
                    Case 188 'Utility damage summary
                        rpt = SubReport.UtilityDamageSummaryAllSelectedUtilities(Frame3D)
                    Case 187 'Utility damage summary
                        rpt = SubReport.UtilityDamageSummaryAllProject(Frame3D)
                    Case 192 'Operational Analysis results
                        rpt = SubReport.SubwayOperationalAnalysis(Frame3D)
                    Case 197
                        rpt = SubReport.HDDreportSummary(Frame3D.HDD_FractureResults, Frame3D.GeneralInfo, "HDD Fracture Analysis Summary 3D", Frame3D.HDD_Settings)
                    ' Code 199 is matched but assigns nothing, so it produces no chunk in either
                    ' pass.
                    Case 199
                    Case 198
                        rpt = SubReport.HDDreportSummaryWithGraphs(Frame3D.HDD_FractureResults, Frame3D.GeneralInfo, "HDD Fracture Analysis Graghs for 3D Project", False)


                End Select
                ' Only a built report consumes a number. reportCount is incremented before the
                ' export, so the file written here is the next one in sequence.
                If rpt Is Nothing Then
                Else
                    reportCount += 1
                    rpt.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFilePageByPage
                    rpt.ExportToRtf(fileNameRef.Replace(".doc", reportCount & ".rtf"))


                    rpt = Nothing
                End If


            Next

            ' The second pass walks the DesignSections array. GetUpperBound(0) is -1 for an empty
            ' array, in which case no design-section output is produced.
            For i = 0 To Frame3D.DesignSections.GetUpperBound(0) 'loop through all design sectionst
                Dim ds As MOD_DesignSectionClass.DesignSection

                ds = Frame3D.DesignSections(i)

                ' A section is skipped unless it is calculated and its IncludeInReport is
                ' non-zero. Both operands of Or are always evaluated.
                If ds.IsCalculated = False Or ds.IncludeInReport = 0 Then
                    Continue For
                End If
                ' The heading is built with variable replacement on and defaultDesignSectionIndex
                ' set to i. Its chunk number goes into addedReports so that a page break follows
                ' it in Word. The index stays at i for all of this section's reports until the
                ' next included section starts.
                ReportContent.enableVariableReplacement = True
                ReportContent.defaultDesignSectionIndex = i
                reportCount += 1
                addedReports.Add(reportCount)
                ' The heading is exported unconditionally, without the Nothing check that section
                ' reports get.
                rpt = SubReport.dsHeading(i)
                rpt.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFilePageByPage
                rpt.ExportToRtf(fileNameRef.Replace(".doc", reportCount & ".rtf"))
                rpt = Nothing

                ' The inner pass goes through every template section again, now for design section
                ' i. Most calls pass i, so each report draws on that section.
                For ii = 0 To count - 1
                    ReportContent.enableVariableReplacement = False
                    ' Codes 8, 12, 13, 14, 17 to 21, 59, 68, 71, 78, 110, 197 and 198 have cases
                    ' in both passes. Their reports therefore appear once at project level and
                    ' again inside each included design section. The empty cases near the end
                    ' include the other project-level codes (60 to 65, 88, 89, 91, 98 to 103, 106,
                    ' 107, 128, 187, 188 and 192), which therefore add nothing here.
                    Select Case templ.sections.getSection(ii)
                        Case 59 'summary page
                            rpt = SubReport.summaryPage(templ, i, False, True, OptionIncludeWallElementsB)
                        Case 58 'Table of contents
                            rpt = SubReport.index(templ)
                        Case 66 'Seismic choices
                            rpt = SubReport.seismic(i)
                        Case 9 'wall sections
                            ' useInfoRectInSketches is module state, passed as it stands to both
                            ' wall-section calls (codes 9 and 24 make the same call).
                            rpt = SubReport.wallSections(i, False, useInfoRectInSketches)
                        Case 33 'line loads
                            rpt = SubReport.lineLoads(i)
                        Case 34 'surcharges
                            rpt = SubReport.surcharges(i)
                        Case 76 'moment loads
                            rpt = SubReport.MomentLoadsRep(i)
                        Case 109 'train chart
                            rpt = SubReport.TrainLoadsRep(i)
                        Case 108 'Stage Geometry
                            rpt = SubReport.StageCoordinates(i)
                        Case 87 'stage sketches With results
                            rpt = SubReport.stageSketchesWithResults(i, templ)
                        Case 190 'stage sketches With results horizontal LEM
                            rpt = SubReport.stageSketchesWithResultsHorizontalLEM(i, templ, True)
                        Case 31 'stage graphs
                            rpt = SubReport.stageGraphs(templ, i)
                        Case 72
                            rpt = SubReport.surfaceSettlements(templ, i)
                        Case 73 'Clough and O'Rouke DXh chart
                            rpt = SubReport.CloughDXH_Basal(templ, i)
                        Case 74 'Clough and O'Rouke DX chart
                            rpt = SubReport.CloughDX_Basal(templ, i)
                        Case 41 'shading graphs from p-y curves
                            ' Codes 41 to 46 map to a first argument of 0 to 5 (the code minus
                            ' 41), so code 44 gives shadingGraphs(3, i).
                            rpt = SubReport.shadingGraphs(0, i)
                        Case 42 'shading graphs from p-y curves
                            rpt = SubReport.shadingGraphs(1, i)
                        Case 43 'shading graphs from p-y curves
                            rpt = SubReport.shadingGraphs(2, i)
                        Case 44 'shading graphs from p-y curves
                            rpt = SubReport.shadingGraphs(3, i)
                        Case 45 'shading graphs from p-y curves
                            rpt = SubReport.shadingGraphs(4, i)
                        Case 46 'shading graphs from p-y curves
                            rpt = SubReport.shadingGraphs(5, i)

                        Case 35 'prescribed conditions
                            rpt = SubReport.prescribedConditions(i)
                        Case 27 'support properties
                            rpt = SubReport.supportProperties(i)
                        Case 37 'Reactions
                            ' Reactions, stress checks and capacities are skipped for a section
                            ' with no supports. The soil-nail reports below are likewise skipped
                            ' when ds.SoilNails is empty.
                            If ds.Supports.Count = 0 Then
                            Else
                                rpt = SubReport.reactions(i)
                            End If
                        Case 38 'Rebar Stress Checks
                            If ds.Supports.Count = 0 Then
                            Else
                                rpt = SubReport.stressChecks(i)
                            End If
                        Case 39 'Rebar Capacities 
                            If ds.Supports.Count = 0 Then
                            Else
                                rpt = SubReport.capacities(i)
                            End If
                        Case 5 'design codes
                            rpt = SubReport.designCodes(i)
                        Case 6 'Soil Layers summary table
                            rpt = SubReport.soilLayers
                        Case 7 'soil Criteria
                            rpt = SubReport.soilTypes(i)
                        Case 24 'wall sections 
                            rpt = SubReport.wallSections(i, False, useInfoRectInSketches)
                        Case 15
                        Case 25 'stage sketches
                            rpt = SubReport.stageSketches(i, templ)
                        Case 93 'Criticial Stage Equations
                            ' These calls take the DesignSection element that ds was read from.
                            ' Codes 96 and 97, by contrast, pass the project-wide wale segments
                            ' and 3D struts whatever i is.
                            rpt = SubReport.DS_InsertStageEquations(Frame3D.DesignSections(i))
                        Case 94 'Criticial Stage Equations - Supports
                            rpt = SubReport.DS_supports_InsertCriticalStageEquations(Frame3D.DesignSections(i), i)
                        Case 95 'Criticial Stage Equations - Walls
                            rpt = SubReport.DS_WallsInsertCriticalEquations(Frame3D.DesignSections(i))
                        Case 96 'Criticial Stage Equations - Walers 3D
                            rpt = SubReport.Walers3DInsertCriticalEquations(Frame3D.WaleSegments)
                        Case 97 'Criticial Stage Equations - Struts 3D
                            rpt = SubReport.Struts3DInsertCriticalEquations(Frame3D.Struts3D)
                        Case 26 'stage assumptions
                            rpt = SubReport.stageAssumptions(i)
                        Case 112 'helical analysis assumptions
                            rpt = SubReport.GenerateHelicalAnalysisAssumptionsTableReport(Frame3D.DesignSections(i))
                        Case 30 'detail results
                            rpt = SubReport.detailResults(templ, i)
                        Case 29 'toe stability
                            rpt = SubReport.toeStability(i)
                        Case 48 'slope analysis assumptions
                            rpt = SubReport.slopeAssumptions(i)
                        Case 50 'slope stability results
                            rpt = SubReport.SlopedetailResults(templ, i)
                        Case 67 'Soil Nail Rsults
                            If ds.SoilNails.Count = 0 Then
                            Else
                                rpt = SubReport.SoilNaildetailResults(templ, i)
                            End If
                        Case 70 'Soil Nail Results.for All nails In one table
                            If ds.SoilNails.Count = 0 Then
                            Else
                                rpt = SubReport.SoilNaildetailResultsOneNail(templ, i)
                            End If
                        Case 75 ' Soil Nail Results Graph
                            If ds.SoilNails.Count = 0 Then
                            Else
                                rpt = SubReport.SoilNailResultGraphs(templ, i)
                            End If
                        Case 49 'stage sketches with minimum slope properties
                            rpt = SubReport.stageSketchesSlope(i)
                        Case 28 'quick summary
                            rpt = SubReport.quickSummary(i, True, True, templ)
                        Case 129 'Detailed Site Stratigraphy With I/O calculations And Graphing
                            rpt = SubReport.stageDetailedIO(Frame3D.DesignSections(i), i)

                        Case 77
                            rpt = SubReport.CalculationWarnings(i)
                        Case 8 'stuctural materials in 2D
                            rpt = SubReport.structuralMaterials
                        Case 17 '3d footings
                            If Frame3D.Footings Is Nothing Then
                            Else
                                rpt = SubReport.footings
                            End If
                        Case 20 'Point loads 3d
                            If Frame3D.PointLoads Is Nothing Then
                            Else
                                rpt = SubReport.pointLoads
                            End If
                        Case 21 'Area loads 3d
                            If Frame3D.UniformAreaSurcharges Is Nothing Then
                            Else
                                rpt = SubReport.areaLoads
                            End If
                        Case 19 'FEM Vehicle Loads
                            If Frame3D.Vehicles Is Nothing Then
                            Else
                                rpt = SubReport.vehicles
                            End If
                        Case 18 'Buildings 3D
                            If Frame3D.Buildings Is Nothing Then
                            Else
                                rpt = SubReport.buildings(templ)
                            End If
                        Case 12 'struts
                            rpt = SubReport.StrutsReport
                        Case 13 'slabs
                            rpt = SubReport.slabs
                        Case 14 'tiebacks
                            rpt = SubReport.tiebacks
                        Case 110 'Piles
                            Dim bIsFoot As Boolean = True
                            rpt = SubReport.NonHelicalPileSectionData(bIsFoot)
                        Case 71 'Helical Piles
                            rpt = SubReport.Helicals
                        Case 68 'Waler beam Sections
                            rpt = SubReport.WaleSectionsReport
                        Case 78 'Waler Support Sections
                            rpt = SubReport.WaleSupportSectionsReport(WaleSupports)
                        Case 69 'Waler Beam Sections
                            ' waleBeamsReport takes ds together with the project-wide
                            ' WaleSections, unlike code 68, which takes no arguments.
                            rpt = SubReport.waleBeamsReport(ds, Frame3D.WaleSections)
                        Case 79 'Heel Block -combined stability
                            rpt = SubReport.HeelBlockReport(ds)
                        Case 81 'Cost Summary
                            ' The cost reports are built only for sections whose
                            ' LinkToDesignSection is False.
                            If ds.LinkToDesignSection = False Then rpt = SubReport.CostSummaryReport(ds)
                        Case 82 'Cost Report walls
                            If ds.LinkToDesignSection = False Then rpt = SubReport.CostReport_Walls(ds)
                        Case 84 'Cost Report Supports
                            If ds.LinkToDesignSection = False Then rpt = SubReport.CostReport_Supports(ds)
                        Case 83 'Cost Report Excavation
                            If ds.LinkToDesignSection = False Then rpt = SubReport.CostReport_Excavation(ds)
                        Case 85 'Cost Report Dewatering
                            If ds.LinkToDesignSection = False Then rpt = SubReport.CostReport_Dewatering(ds)
                        Case 86 'Cost Report Walers
                            If ds.LinkToDesignSection = False Then rpt = SubReport.CostReport_Walers(ds)
                        Case 105 'Lagging Summary Report
                            rpt = SubReport.LaggingResults(ds)
                        Case 113 'Free heave Pile Deflections
                            rpt = SubReport.RT_WallPileStressPointsDesignSection(ds)
                        Case 114 'Free heave lateral Pile Deflections
                            rpt = SubReport.RT_WallPileStressPointsLateralDesignSection(ds)
                        Case 186 'Pile Summary with results past stage 1 (real time)
                            rpt = SubReport.PileSummaryForEachStageRT(ds, Project3D)
                        Case 116 'FEM Stage Sketches with results
                            ' Codes 116 to 126 map to a second argument of 1 to 11 (the code minus
                            ' 115), so code 120 gives FEMstageSketchesWithResults(i, 5).
                            rpt = SubReport.FEMstageSketchesWithResults(i, 1)
                        Case 117 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 2)
                        Case 118 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 3)
                        Case 119 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 4)
                        Case 120 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 5)
                        Case 121 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 6)
                        Case 122 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 7)
                        Case 123 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 8)
                        Case 124 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 9)
                        Case 125 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 10)
                        Case 126 'FEM Stage Sketches with results
                            rpt = SubReport.FEMstageSketchesWithResults(i, 11)
                        Case 130 'FEM Node Displacement Tables
                            rpt = SubReport.FEM_nodeDisplacementTables(Frame3D.DesignSections(i), i)
                        Case 131 'FEM Node Stress Tables
                            rpt = SubReport.FEM_nodeStressTables(Frame3D.DesignSections(i), i)
                        Case 193
                            ' The tunnel result codes 193 to 195 receive both the whole project
                            ' and section i's DesignSection, with True as the last argument.
                            rpt = SubReport.TunnelInstanceResultsSegmentalResults(Frame3D, Frame3D.DesignSections(i), True)
                        Case 194
                            rpt = SubReport.TunnelInstanceResultsTBMequations(Frame3D, Frame3D.DesignSections(i), True)
                        Case 195
                            rpt = SubReport.TunnelInstanceResultsCriticalGasket(Frame3D, Frame3D.DesignSections(i), True)
                        Case 197
                            ' The per-section HDD reports read the section's own HydFractureRES,
                            ' ProjectInfo and HydCalcSettings, and put its Name into the title.
                            ' The project-level versions read the Frame3D HDD fields instead, and
                            ' code 198 passes True here where the project level passes False.
                            rpt = SubReport.HDDreportSummary(Frame3D.DesignSections(i).HydFractureRES, Frame3D.DesignSections(i).ProjectInfo, "HDD Fracture Analysis Summary for Design Section: " & Frame3D.DesignSections(i).Name, Frame3D.DesignSections(i).HydCalcSettings)
                        Case 199
                        Case 198
                            rpt = SubReport.HDDreportSummaryWithGraphs(Frame3D.DesignSections(i).HydFractureRES, Frame3D.DesignSections(i).ProjectInfo, "HDD Fracture Analysis Graghs for Design Section: " & Frame3D.DesignSections(i).Name, True)
                        Case 10
                        Case 11
                        Case 16
                        Case 22
                        Case 23
                        Case 32
                        Case 36
                        Case 40
                        Case 47

                        Case 51 'anchors
                        Case 52
                        Case 53
                        Case 54
                        Case 55
                        Case 56
                        Case 57
                        Case 60
                        Case 61
                        Case 62
                        Case 63
                        Case 64
                        Case 65
                        Case 80
                        Case 88
                        Case 89
                        Case 90
                        Case 91
                        Case 92
                        Case 98
                        Case 99
                        Case 100
                        Case 101
                        Case 102
                        Case 103
                        Case 104
                        Case 106 'Bulding
                        Case 107 'Bulding
                        Case 111
                        Case 115
                        Case 127
                        Case 128
                        Case 187
                        Case 188
                        Case 189
                        Case 191
                        Case 192
                        Case 196

                    End Select

                    ' The export rule is the same as in the first pass. The chunk number is not
                    ' added to addedReports, so no page break is forced after it in Word.
                    If rpt Is Nothing Then
                    Else
                        reportCount += 1
                        rpt.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFilePageByPage
                        rpt.ExportToRtf(fileNameRef.Replace(".doc", reportCount & ".rtf"))


                        rpt = Nothing
                    End If

                Next ii
            Next i

            ' bindingFlagsmeth is used for late-bound method calls and bindingFlagsProperty for
            ' property reads. Calls that OR InvokeMethod with GetProperty accept whichever kind
            ' the member turns out to be.
            Dim bindingFlagsmeth As Reflection.BindingFlags
            bindingFlagsmeth = Reflection.BindingFlags.InvokeMethod
            Dim bindingFlagsProperty As Reflection.BindingFlags
            bindingFlagsProperty = Reflection.BindingFlags.GetProperty
            ' Word is late-bound: the class that carries the ProgID "Word.Application" (there is no
            ' COM registry to look it up in). Every member is reached through InvokeMember.
            Dim objWordType As Object = GetType(Word.Application)
            ' Every later Word call is resolved by member name at run time, so a misspelled name
            ' fails only when it runs and is caught by the nearest Try.
            Dim objWord As Object = Activator.CreateInstance(objWordType)
            ' Documents.Add creates the one new document into which all chunks are merged and
            ' which is finally saved.
            Dim objWordDoc = objWord.GetType().InvokeMember("Documents", _
                System.Reflection.BindingFlags.InvokeMethod Or _
                System.Reflection.BindingFlags.GetProperty, Nothing, objWord, Nothing)

            Dim objNewWordDoc = objWordDoc.GetType().InvokeMember("Add", _
System.Reflection.BindingFlags.InvokeMethod Or _
System.Reflection.BindingFlags.GetProperty, Nothing, objWordDoc, Nothing)

            ' Chunks 0 to reportCount are merged in number order, which is the order they were
            ' exported. A failure in one iteration shows the exception and moves on to the next
            ' chunk, leaving that chunk's file on disk because File.Delete comes last.
            For i = 0 To reportCount
                Try

                    ' The insertion point is the range of the document's last paragraph, re-read
                    ' on every iteration, so each file is appended after everything inserted
                    ' before it.
                    Dim objRange = objNewWordDoc.GetType().InvokeMember("Range", _
                System.Reflection.BindingFlags.InvokeMethod, _
                                  Nothing, objNewWordDoc, Nothing)
                    Dim objWordRangeParagraphs = objRange.GetType().InvokeMember("Paragraphs", _
                 bindingFlagsProperty, Nothing, objRange, Nothing)

                    Dim objWordRangeParagraph = objWordRangeParagraphs.GetType().InvokeMember("Last", _
                    bindingFlagsProperty, Nothing, objWordRangeParagraphs, Nothing)

                    Dim objWordCursor = objWordRangeParagraph.GetType().InvokeMember("Range", bindingFlagsProperty, Nothing, objWordRangeParagraph, Nothing)

                    ' InsertFile takes the chunk path built the same way as at export, for example
                    ' Job3.rtf when i is 3.
                    objWordCursor.GetType().InvokeMember("InsertFile", _
               System.Reflection.BindingFlags.InvokeMethod, Nothing, objWordCursor, _
               New Object() {fileNameRef.Replace(".doc", i & ".rtf")})

                    ' After the cover page and after each design-section heading, a new paragraph
                    ' is added. The range and paragraph objects are then fetched again, because
                    ' the ones held above describe the document as it was before that paragraph
                    ' existed.
                    If addedReports.Contains(i) Then
                        objRange = objNewWordDoc.GetType().InvokeMember("Range", _
                System.Reflection.BindingFlags.InvokeMethod, _
                                Nothing, objNewWordDoc, Nothing)
                        objWordRangeParagraphs = objRange.GetType().InvokeMember("Paragraphs", _
                 bindingFlagsProperty, Nothing, objRange, Nothing)
                        objWordRangeParagraphs.GetType().InvokeMember("Add", _
                      System.Reflection.BindingFlags.InvokeMethod, Nothing, objWordRangeParagraphs, Nothing)

                        objRange = objNewWordDoc.GetType().InvokeMember("Range", _
                System.Reflection.BindingFlags.InvokeMethod, _
                                Nothing, objNewWordDoc, Nothing)
                        objWordRangeParagraphs = objRange.GetType().InvokeMember("Paragraphs", _
                 bindingFlagsProperty, Nothing, objRange, Nothing)

                        objWordRangeParagraph = objWordRangeParagraphs.GetType().InvokeMember("Last", _
                     bindingFlagsProperty, Nothing, objWordRangeParagraphs, Nothing)
                        objWordCursor = objWordRangeParagraph.GetType().InvokeMember("Range", bindingFlagsProperty, Nothing, objWordRangeParagraph, Nothing)


                        ' InsertBreak with no arguments inserts Word's default break, a page
                        ' break, at the range of the newly added last paragraph.
                        objWordCursor.GetType().InvokeMember("InsertBreak", _
           System.Reflection.BindingFlags.InvokeMethod, Nothing, objWordCursor, _
           Nothing)

                    End If

                    ' Each chunk is deleted right after it is inserted, so when every iteration
                    ' succeeds none of this run's temporary files remain.
                    File.Delete(fileNameRef.Replace(".doc", i & ".rtf"))
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

            Next i

            ' The header numbering runs in its own Try, so a failure here is reported but the
            ' tables are still fitted and the document is still saved.
            Try
                ' The field types are boxed into Object ahead of time because late-bound arguments
                ' travel in Object arrays. parameters2 carries the single value for each property
                ' set, and headerINfoParameters carries the range and type pair for Fields.Add.
                Dim fieldtype As Object = Word.WdFieldType.wdFieldNumPages
                Dim fieldtype1 As Object = Word.WdFieldType.wdFieldPage
                Dim parameters2(0) As Object
                Dim headerINfoParameters(1) As Object
                Dim objActiveWin = objWord.GetType().InvokeMember("ActiveWindow", _
           bindingFlagsProperty, Nothing, objWord, Nothing)
                Dim objPane = objActiveWin.GetType().InvokeMember("ActivePane", _
           bindingFlagsProperty, Nothing, objActiveWin, Nothing)
                Dim objView = objPane.GetType().InvokeMember("View", _
           bindingFlagsProperty, Nothing, objPane, Nothing)

                ' Setting SeekView to the current page header moves the selection into the header,
                ' so the alignment and fields below are placed there rather than in the body.
                parameters2(0) = Microsoft.Office.Interop.Word.WdSeekView.wdSeekCurrentPageHeader
                objView.GetType().InvokeMember("SeekView", _
           System.Reflection.BindingFlags.SetProperty, _
           Nothing, objView, parameters2)
                Dim objSelection = objPane.GetType().InvokeMember("Selection", _
           bindingFlagsProperty, Nothing, objPane, Nothing)
                ' Paragraphs is read from objSelection, the target argument, so the right
                ' alignment set next applies to the paragraphs holding the selection in the
                ' header.
                Dim objParagraphs = objPane.GetType().InvokeMember("Paragraphs", _
           bindingFlagsProperty, Nothing, objSelection, Nothing)

                parameters2(0) = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphRight
                objParagraphs.GetType().InvokeMember("Alignment", _
           System.Reflection.BindingFlags.SetProperty, _
           Nothing, objParagraphs, parameters2)

                'insert page numbers
                objSelection = objActiveWin.GetType().InvokeMember("Selection", _
           bindingFlagsProperty, Nothing, objActiveWin, Nothing)
                ' The selection is re-read before each insertion, so the page field, the " / "
                ' text and the total-pages field follow one another. Page 3 of a 12-page document,
                ' for example, shows "3 / 12".
                Dim objRange1 = objSelection.GetType().InvokeMember("Range", _
                System.Reflection.BindingFlags.InvokeMethod Or _
                System.Reflection.BindingFlags.GetProperty, Nothing, objSelection, Nothing)
                Dim objFields = objSelection.GetType().InvokeMember("Fields", _
                bindingFlagsProperty, Nothing, objSelection, Nothing)
                headerINfoParameters(0) = objRange1
                headerINfoParameters(1) = fieldtype1
                objFields.GetType().InvokeMember("Add", _
                System.Reflection.BindingFlags.InvokeMethod, _
                Nothing, objFields, headerINfoParameters)
                objSelection = objActiveWin.GetType().InvokeMember("Selection", _
           bindingFlagsProperty, Nothing, objActiveWin, Nothing)

                parameters2(0) = " / "
                objSelection.GetType().InvokeMember("TypeText", _
           bindingFlagsmeth, Nothing, objSelection, parameters2)

                'insert total page numbers
                objSelection = objActiveWin.GetType().InvokeMember("Selection", _
           bindingFlagsProperty, Nothing, objActiveWin, Nothing)
                objRange1 = objSelection.GetType().InvokeMember("Range", _
                System.Reflection.BindingFlags.InvokeMethod Or _
                System.Reflection.BindingFlags.GetProperty, Nothing, objSelection, Nothing)
                objFields = objSelection.GetType().InvokeMember("Fields", _
                bindingFlagsProperty, Nothing, objSelection, Nothing)
                headerINfoParameters(0) = objRange1
                headerINfoParameters(1) = fieldtype
                objFields.GetType().InvokeMember("Add", _
                System.Reflection.BindingFlags.InvokeMethod, _
                Nothing, objFields, headerINfoParameters)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
            ' Word collections are 1-based, so the tables are walked from 1 up to the count read
            ' once here.
            Dim objTables = objNewWordDoc.GetType().InvokeMember("Tables", bindingFlagsProperty, Nothing, objNewWordDoc, Nothing)
            Dim objTableCount = objTables.GetType().InvokeMember("Count", bindingFlagsProperty, Nothing, objTables, Nothing)
            j = objTableCount
            For jj As Integer = 1 To j
                Dim objTable = objTables.GetType().InvokeMember("Item", bindingFlagsmeth, Nothing, objTables, New Object() {jj})
                ' Each table is fitted to the window width, with 2 points of padding on the left
                ' and right and row heights left automatic.
                objTable.GetType().InvokeMember("AutoFitBehavior", bindingFlagsmeth, Nothing, objTable, New Object() {Microsoft.Office.Interop.Word.WdAutoFitBehavior.wdAutoFitWindow})
                objTable.GetType().InvokeMember("AllowAutoFit", System.Reflection.BindingFlags.SetProperty, Nothing, objTable, New Object() {True})
                objTable.GetType().InvokeMember("LeftPadding", System.Reflection.BindingFlags.SetProperty, Nothing, objTable, New Object() {2})
                objTable.GetType().InvokeMember("RightPadding", System.Reflection.BindingFlags.SetProperty, Nothing, objTable, New Object() {2})
                Dim objRows = objTable.GetType().InvokeMember("Rows", bindingFlagsProperty, Nothing, objTable, Nothing)
                objRows.GetType().InvokeMember("HeightRule", System.Reflection.BindingFlags.SetProperty, Nothing, objRows, New Object() {Microsoft.Office.Interop.Word.WdRowHeightRule.wdRowHeightAuto})
            Next
            ' SaveAs writes the merged document to fileName, the full path the caller passed, not
            ' to the temporary folder.
            objNewWordDoc.GetType().InvokeMember("SaveAs", _
                                                         bindingFlagsmeth, _
                                                         Nothing, objNewWordDoc, _
                                                         New Object() {fileName})

            ' Word is quit only after the save succeeds, and the function then reports success.
            objWord.GetType().InvokeMember("Quit", bindingFlagsmeth, Nothing, objWord, Nothing)

            exportToWordSelDS = True
        Catch ex As System.Exception
            MessageBox.Show(ex.ToString)
            exportToWordSelDS = False
        End Try
    End Function


End Module
End Namespace
