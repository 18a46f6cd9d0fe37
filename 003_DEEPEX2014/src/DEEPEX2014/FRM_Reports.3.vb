Imports System.Drawing.Printing
Imports System.Xml
Imports DEEPEX2014.MOD_3D_Project
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014

Partial Public Class FRM_Reports
    Inherits System.Windows.Forms.Form

    Public WithEvents current_report_reference As XtraReport

    ''' <summary>
    ''' Template values are copied onto the controls here; nothing is written back until the form
    ''' saves, except the logo fallback below, which changes the template's logoFile.
    ''' </summary>
    Public Sub applyTemplate(ByRef tpl As ReportTemplate)
        'applies the report template object "tpl" to the form
        Dim strLine As String
        Dim item As Integer
        Dim secCount As Integer

        ' Later code reads the form-level template, so it must be set before anything else here.
        template = tpl

        ' populate report coverage treeview

        templateView.Items.Clear()

        If template.sections IsNot Nothing Then
            'loop through all included sections
            'print an index item
            For secCount = 0 To template.sections.count - 1
                ' A section id indexes reportSectionStrings directly, so ids must stay below
                ' SEC_COUNT and populateStrings must already have run.
                strLine = reportSectionStrings(template.sections.getSection(secCount))
                ' Sections without a caption in the language file are left out of the list rather
                ' than shown blank.
                If strLine <> "" Then
                    templateView.Items.Add(New ListElement(strLine, CObj(template.sections.getSection(secCount))))
                End If
            Next secCount
        End If
        If template.detailResults IsNot Nothing Then
            'get up to date with detail results template properties
            chkStep.Checked = template.detailResults.useStep
            ' NumericUpDown rejects values outside its Minimum and Maximum, so steps must fit the
            ' control's range.
            numStep.Value = CDec(template.detailResults.steps)
            If template.detailResults.count > 0 Then
                For item = 0 To template.detailResults.count - 1
                    ' A template may hold more detail flags than chkDetails has items; the extra
                    ' ones are dropped one at a time without stopping the loop.
                    Try
                        chkDetails.SetItemChecked(item, template.detailResults.getDetail(item))
                    Catch ex As Exception
                    End Try
                Next item
            End If
        End If
        'disable stage curves
        chkToPrint.Enabled = False
        grLine1.Enabled = False
        grLine2.Enabled = False
        chkStageCurves.Enabled = False
        lstStageGraphs.Items.Clear()
        If template.stageGraphs IsNot Nothing Then
            For item = 0 To template.stageGraphs.GetUpperBound(0)
                If template.stageGraphs(item).title <> "" Then
                    ' The ListElement keeps the array index, not the list position, so skipping
                    ' untitled graphs does not shift which template entry each row maps to.
                    lstStageGraphs.Items.Add(New ListElement(template.stageGraphs(item).title, item), template.stageGraphs(item).print)
                End If
            Next
        End If

        'Sectional properties
        CHK_ShowDesignSectionCovers.Checked = template.OptionIncludeDesignSectionCover

        'Buildings hdd only
        chkBldGeneralWallDetails.Checked = template.showBldGeneralWallDetails
        chkBldFloorDetails.Checked = template.showBldFloorDetails
        chkBldColumnDetails.Checked = template.showBldColumnDetails
        chkBldFootingDetails.Checked = template.showBldFootingDetails
        chkBldWallDetails.Checked = template.showBldWallDetails

        CHK_BasicTemplate.Checked = template.UseBasicTemplate

        CHK_CompressImages.Checked = template.CompressImages
        CHK_ImgToJPG.Checked = template.ConvertImagesToJPG
        ' PDFimageQualityMode is used as a list position, so it must match the order of
        ' CBX_ImageMode's items.
        CBX_ImageMode.SelectedIndex = template.PDFimageQualityMode

        TXT_DS_QuickDescribe.Text = template.QuickDesignSectionDescription

        Try
            'update the drawings listbox
            txtReportLogo.Text = template.logoFile
            'refresh the picture
            Dim oldLogo As Image = imgReportLogo.Image
            imgReportLogo.Image = Image.FromFile(reportLogoDirectory & template.logoFile)
            If oldLogo IsNot Nothing Then oldLogo.Dispose()
        Catch ex As Exception
            ' If the saved logo cannot be loaded, the template is switched to logoDefault.jpg so
            ' the text box and the stored name agree.
            Try
                template.logoFile = "logoDefault.jpg"

                txtReportLogo.Text = template.logoFile
                'refresh the picture
                Dim oldDefaultLogo As Image = imgReportLogo.Image
                imgReportLogo.Image = Image.FromFile(reportLogoDirectory & template.logoFile)
                If oldDefaultLogo IsNot Nothing Then oldDefaultLogo.Dispose()
            Catch ex1 As Exception
            End Try
        End Try

        ' An out-of-range SketchLayout leaves the combo box on its previous selection.
        Try
            CBX_Layout.SelectedIndex = template.SketchLayout
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads Sec0 to Sec{SECN_HDD_RESULTS} under FormStrings/Sections, Det0 to Det9 under
    ''' DetailResults and Cur0 to Cur7 under StageGraphs. It must run before applyTemplate or any
    ''' addChild call.
    ''' </summary>
    Public Function populateStrings(ByRef fileName As String) As Boolean
        Try

            ' every report section has an index number (I = 1,2,3.....),
            ' reportSectionStrings provides string values for the report
            ' coverage option's check box, reportSectionStrings provide
            ' string for all other grouping listboxes by first assigning the
            ' right index to the first position (0) in the array so that the
            ' right section index can be used to retrieve the appropriate string

            reportSectionStrings = New String(SEC_COUNT - 1) {}
            ' Sized for exactly the Det0 to Det9 and Cur0 to Cur7 entries read below; the loop
            ' bounds must change together with these sizes.
            detailResultStrings = New String(9) {}
            stageGraphStrings = New String(7) {}

            'Load strings from the appropriate language file
            Dim strings As New XmlDocument
            strings.Load(fileName)

            ' Set before the caption loops, so these nodes are kept even when a later lookup
            ' fails.
            Reports.strings = strings.SelectSingleNode("Language").SelectSingleNode("ReportStrings")
            Reports.sectionsStrings = strings.SelectSingleNode("Language").SelectSingleNode("FormStrings").SelectSingleNode("Sections")

            Dim st2 As XmlNode = Nothing ' secondary string node heirarchy level

            'Load Report Sections Index strings 
            Dim stD As XmlNode = strings.SelectSingleNode("Language").SelectSingleNode("FormStrings") ' declares an XML node
            st2 = stD.SelectSingleNode("Sections") ' sets node to correct heirarchical level
            ' Slots above SECN_HDD_RESULTS, up to SEC_COUNT - 1, stay Nothing, so SECN_HDD_RESULTS
            ' must be the highest section id that needs a caption.
            For I = 0 To SECN_HDD_RESULTS
                'handles report selection
                reportSectionStrings(I) = st2.SelectSingleNode("Sec" & I).InnerText
            Next

            'Load report detailed results index strings
            st2 = stD.SelectSingleNode("DetailResults")
            For I = 0 To 9
                detailResultStrings(I) = st2.SelectSingleNode("Det" & I).InnerText
            Next

            'Load Report Stage Graph strings 
            st2 = stD.SelectSingleNode("StageGraphs")
            For I = 0 To 7
                stageGraphStrings(I) = st2.SelectSingleNode("Cur" & I).InnerText
            Next


        Catch ex As Exception
            ' Failure is shown in this message box and the function then returns False.
            MsgBox(ex.ToString(), , "Error loading language strings")
            Return False 'cancel 
        End Try

        Return True
    End Function

    Public Sub populateModelTree()
        'this form allows a user to specifically select what to include in reports
        'anything selected will be included in any intentified report
        'it is regenerated everytime this form is loaded based on the current project
        'the current project is saved on a template basis.
        'user can retrieve stage results for specific stages in a project.

        Dim name As String

        ' The tree is rebuilt from the current project on each call, so check states come from the
        ' project, not from earlier clicks.
        modelTree.Nodes.Clear()

        Dim parentNode As TreeNode = Nothing
        Dim childNode As TreeNode = Nothing

        ' A project with no design sections leaves the tree empty.
        If Project3D.DesignSections Is Nothing Then Exit Sub

        For I = Project3D.DesignSections.GetLowerBound(0) To Project3D.DesignSections.GetUpperBound(0)

            name = "ds" & I
            childNode = modelTree.Nodes.Add(name, Project3D.DesignSections(I).Name)
            childNode.Checked = Project3D.DesignSections(I).IncludeInReport
            ' Stage -1 marks the design section node itself; stage nodes carry their own stage
            ' index.
            childNode.Tag = New ModelElement(I, -1)

            If Project3D.DesignSections(I).IsCalculated = False Then childNode.Text &= " (not calculated)"

            'add reportable stage objects within each designsection
            If Project3D.DesignSections(I).GetNumberOfStages < 0 Then Continue For 'nothing to add

            ' GetNumberOfStages gives the last stage index and the loop includes it. For example,
            ' 2 adds stages 0, 1 and 2, and a negative value adds none.
            For j = 0 To Project3D.DesignSections(I).GetNumberOfStages()
                name = "ds" & I & "st" & j
                parentNode = childNode.Nodes.Add(name, "Stage " & j)
                ' Stage inclusion flags are read from Staging(0) only.
                parentNode.Checked = Project3D.DesignSections(I).Staging(0).S(j).IncludeInReport
                parentNode.Tag = New ModelElement(I, j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The node key is the section index as text and the Tag is the index itself. The caption comes
    ''' from reportSectionStrings, which must already be loaded.
    ''' </summary>
    Public Function addChild(ByRef node As TreeNode, ByVal item As Integer) As TreeNode
        'manipulates the report coverage treeview to show currently unselected sections
        'previously used a listbox, but treeview allows hierarchical sections

        Dim temp As TreeNode = node.Nodes.Add(item.ToString, reportSectionStrings(item))
        temp.Tag = item
        Return temp

    End Function
    Public Function addChild(ByRef node As TreeView, ByVal item As Integer) As TreeNode
        'manipulates the report coverage treeview to show currently unselected sections
        'previously used a listbox, but treeview allows hierarchical sections

        Dim temp As TreeNode = node.Nodes.Add(item.ToString, reportSectionStrings(item))
        temp.Tag = item
        Return temp

    End Function

    Public Sub populateReportTree()

        ' Call order below sets the chapter order shown to the user.
        reportTree.Nodes.Clear()

#Region "BASIC REPORT"

        'RESULTS_TABLES TOC
        addChild(reportTree, 5)                   'added to summary at end of template loop
        addChild(reportTree, SECN_SUMMARY_TABLES)
        addChild(reportTree, SECN_QUICK_SUMMARY)
        addChild(reportTree, SECN_CALCULATION_WARNINGS)
        addChild(reportTree, SECN_DETAILED_IO)

        'INPUT TOC
        Dim inputTOC As TreeNode = addChild(reportTree, 0)
        addChild(inputTOC, SECN_SCOPE)
        addChild(inputTOC, SECN_REFERENCES)
        addChild(inputTOC, SECN_GENERAL_ASSUMPTIONS)
        addChild(inputTOC, SECN_BASICS_AND_UNITS)
        addChild(inputTOC, SECN_CODES)
        addChild(inputTOC, SECN_DESIGN_PARAMETERS)
        addChild(inputTOC, 6)
        addChild(inputTOC, 7)
        addChild(inputTOC, 8)
        addChild(inputTOC, 9)
        Dim subInputTOC As TreeNode = addChild(inputTOC, SEC2_STRUCTURAL_SECTIONS)
        ' The empty Then branch means quay-wall-only and MSE-wall-only editions get no
        ' support-section entries, only pile sections.
        If VersionIsQuayWallOnly = True Or VersionIsMSEWALLOnly = True Then
        Else
            addChild(subInputTOC, SECN_STRUTS)
            addChild(subInputTOC, SECN_SLABS)
            addChild(subInputTOC, SECN_TIEBACKS)
            addChild(subInputTOC, SECN_WALE_SECTIONS)
            addChild(subInputTOC, SECN_HELICAL)
            addChild(subInputTOC, SECN_WALE_SUPPORT_SECTIONS)
        End If
        addChild(subInputTOC, SECN_PILE_SECTIONS)
        ' Basic SPW editions get no group 16 and none of its load entries.
        If IsBasicSPW Then
        Else
            subInputTOC = addChild(inputTOC, 16)
            addChild(subInputTOC, SECN_FOOTINGS)
            addChild(subInputTOC, SECN_BUILDINGS)
            addChild(subInputTOC, SECN_VEHICLES)
            addChild(subInputTOC, SECN_3D_POINT_LOADS)
            addChild(subInputTOC, SECN_AREA_LOADS)

        End If


        'OVERVIEW TOC
        Dim overviewTOC As TreeNode = addChild(reportTree, 1)
        addChild(overviewTOC, SECN_STAGE_SKETCH)
        addChild(overviewTOC, SECN_STAGE_ASSUMPTIONS)
        addChild(overviewTOC, SECN_SEISMIC)
        If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then addChild(overviewTOC, SECN_SUPPORT_PROPERTIES)
        addChild(overviewTOC, SECN_MODEL_COORDINATES)
        addChild(overviewTOC, SECN_PILE_ANALYSIS_ASSUMPTIONS)
        Dim subOverviewTOC As TreeNode = addChild(overviewTOC, SEC2_LOADS_AND_CONDITIONS)
        addChild(subOverviewTOC, SECN_LINE_LOADS_TABLES)
        addChild(subOverviewTOC, SECN_SURCHARGE_TABLES)
        addChild(subOverviewTOC, SECN_LOADS_TRAINS)
        If IsBasicSPW Then
        Else
            If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then
                addChild(subOverviewTOC, SECN_PRESCRIBED_CONDITIONS)
                addChild(subOverviewTOC, SECN_MOMENT_TABLES)
            End If
        End If


        'RESULTS SUMMARY TOC
        Dim summaryTOC As TreeNode = addChild(reportTree, 2)
        addChild(summaryTOC, SECN_RESULTS_STAGE_SKETCHES) 'stage sketches - add rpt option
        addChild(summaryTOC, SECN_STAGE_RESULTS_CUSTOM_LEM_NL)
        addChild(summaryTOC, SECN_TOE_STABILITY)
        addChild(summaryTOC, SECN_DETAIL_TABLES)
        addChild(summaryTOC, SECN_STAGE_GRAPHS)

        ' In basic SPW editions no Supports heading is created, so the stress-check and pile
        ' entries below are placed under the loads-and-conditions group instead.
        Dim subsummaryTOC As TreeNode = subOverviewTOC
        If IsBasicSPW Then
        Else
            addChild(summaryTOC, SECN_SETTLEMENTS)
            addChild(summaryTOC, SECN_CLOUGH_DXP)    'clough DXP - rpt option
            addChild(summaryTOC, SECN_CLOUGH_DX)     'clough Dx - rpt option
            If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then
                addChild(summaryTOC, SECN_WALEBEAM_RESULTS)
                addChild(summaryTOC, SECN_HEELBLOCK_RESULTS)
                addChild(summaryTOC, SECN_REACTIONS)
                addChild(summaryTOC, SECN_LAGGING_RESULTS)
            End If

            subsummaryTOC = addChild(summaryTOC, SEC2_SUPPORTS)   'Supports - can add subsummary to include summary of toe stability
        End If


        addChild(subsummaryTOC, SECN_STRESS_CHECKS)
        addChild(subsummaryTOC, SECN_CAPACITIES)
        addChild(subsummaryTOC, SECN_PILE_RESULTS_STRESSPOINTS)
        addChild(subsummaryTOC, SECN_PILE_RESULTS_LATERAL_ANALYSIS)
        addChild(subsummaryTOC, SECN_PILE_ABUTMENT_INDIVIDUAL_STAGES)

        Dim subsummaryTOCflownets As TreeNode = addChild(summaryTOC, SEC2_FLOWNETS_CONTOURS)  'flownets and contours

        addChild(subsummaryTOCflownets, SECN_WATER_PRESSURE_SHADING)
        addChild(subsummaryTOCflownets, SECN_WATER_HEAD_SHADING)
        addChild(subsummaryTOCflownets, SECN_WATER_HEAD_GRID)
        addChild(subsummaryTOCflownets, SECN_UPLIFT_FS)
        addChild(subsummaryTOCflownets, SECN_TOTAL_VERTICAL_STRESS)
        addChild(subsummaryTOCflownets, SECN_EFFECTIVE_VERTICAL_STRESS)

        If IsBasicSPW Then
        Else
            'SLOPE TOC
            Dim slopeTOC As TreeNode = addChild(reportTree, 3)
            addChild(slopeTOC, SECN_SLOPE_STABILITY_ASSUMPTIONS) 'Assumptions - nothing
            addChild(slopeTOC, SECN_SLOPE_STABILITY_CONTOURS)    'Contours
            addChild(slopeTOC, SECN_SLOPE_STABILITY_SLICE_RESULTS) 'Slice results
            If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then
                addChild(slopeTOC, SECN_SLOPE_SOILNAILS_ONE_DS)      'SLOPE CRITICAL NAIL RESULTS (CRITICAL STAGE)
                addChild(slopeTOC, SECN_SLOPE_SOILNAIL_ALL_NAILS)    'SLOPE CRITICAL NAIL RESULTS (ALL STAGES)
                addChild(slopeTOC, SECN_SOILNAIL_GRAPHS)            'Design Section Summary for Current DS
                Dim costTOC As TreeNode = addChild(reportTree, SECN_COST_ESTIMATION)
                addChild(costTOC, SECN_COST_SUMMARY)
                addChild(costTOC, SECN_COST_WALLS)
                addChild(costTOC, SECN_COST_SUPPORTS)
                addChild(costTOC, SECN_COST_WALERS)
                addChild(costTOC, SECN_COST_EXCAVATION)
                addChild(costTOC, SECN_COST_DEWATERING)

                Dim frameTOC As TreeNode = addChild(reportTree, SECN_RESULTS_FRAME)
                addChild(frameTOC, SECN_RESULTS_FRAME_SUMMARY)
                addChild(frameTOC, SECN_RESULTS_FRAME_DIAGRAMS)
                addChild(frameTOC, SECN_RESULTS_FRAME_WALERS)
                addChild(frameTOC, SECN_RESULTS_FRAME_WALERS_EQUATIONS)
                addChild(frameTOC, SECN_RESULTS_FRAME_STRUTS_EQUATIONS)
                addChild(frameTOC, SECN_STEEL_CONNECTIONS)
                addChild(frameTOC, SECN_STEEL_CONNECTIONS_INDIVIDUAL)

                Dim cost3dTOC As TreeNode = addChild(reportTree, SECN_COST3D_ESTIMATION)
                addChild(cost3dTOC, SECN_COST3D_SUMMARY)
                addChild(cost3dTOC, SECN_COST3D_WALLS)
                addChild(cost3dTOC, SECN_COST3D_SUPPORTS)
                addChild(cost3dTOC, SECN_COST3D_WALERS)
                addChild(cost3dTOC, SECN_COST3D_EXCAVATION)
                addChild(cost3dTOC, SECN_COST3D_DEWATERING)
            End If
            'EQUATIONS TOC
            Dim equationsTOC As TreeNode = addChild(reportTree, SECN_EQUATIONS_ALL)
            addChild(equationsTOC, SECN_EQUATIONS_STAGE)
            If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then
                addChild(equationsTOC, SECN_EQUATIONS_SUPPORT_CRITICAL)
                addChild(equationsTOC, SECN_EQUATIONS_WALLS_CRITICAL)           'display wall equations
                ' The chapter node and its first child use the same section index, so they share
                ' key and Tag and a search by that key finds both.
                Dim building_indirectTOC As TreeNode = addChild(reportTree, SECN_BUILDING_DAMAGE_SUMMARY)  'SECN_BUILDING_DAMAGE_SUMMARY
                addChild(building_indirectTOC, SECN_BUILDING_DAMAGE_SUMMARY)             'Building Damage Summary
                addChild(building_indirectTOC, SECN_BUILDING_EXTENDED_SUMMARY)
                addChild(building_indirectTOC, SECN_BUILDING_DAMAGE_COST_SUMMARY)
                addChild(building_indirectTOC, SECN_UTILITY_DAMAGE_SUMMARY)                   'Utility Damage Summary
                addChild(building_indirectTOC, SECN_UTILITY_DAMAGE_SUMMARY_CRITICAL)
                addChild(building_indirectTOC, SECN_UTILITY_DAMAGE_SUMMARY_INDIVIDUAL)
            End If
        End If
        'FEM TOC
        Dim resultsTOC As TreeNode = addChild(reportTree, SECN_FEM_RESULTS)  'SECN_FEM_RESULTS
        addChild(resultsTOC, SECN_FEM_RES_DX)  'displacement countour
        addChild(resultsTOC, SECN_FEM_RES_DZ)  'displacement countour
        addChild(resultsTOC, SECN_FEM_RES_SIGMAXX)  ' X-Stress contour
        addChild(resultsTOC, SECN_FEM_RES_SIGMAZZ_TOT)  ' Stress contour
        addChild(resultsTOC, SECN_FEM_RES_SIGMAZZ_EFF)  ' Stress contour
        addChild(resultsTOC, SECN_FEM_RES_SHEAR_T)     'Shear Strength contour
        addChild(resultsTOC, SECN_FEM_RES_WATER_U)     'pressure contour
        addChild(resultsTOC, SECN_FEM_RES_WATER_H)     'pressure contour
        addChild(resultsTOC, SECN_FEM_RES_DEFORMATION)    'deformed shape
        addChild(resultsTOC, SECN_FEM_RES_YIELDEDELEMENTS)   'shear strength without plasticity
        addChild(resultsTOC, SECN_FEM_RES_WATER_EXCESPOREPRESSURE) 'excess porewater pressure subnode
        addChild(resultsTOC, SECN_FEM_NODE_DISPLACEMENT_TABLES)   'displacement table
        addChild(resultsTOC, SECN_FEM_NODE_STRESS_TABLES)      'stress table

        'TUNNEL 2D TOC
        Dim tunnel2DTOC As TreeNode = addChild(reportTree, SECN_TUNNEL_2D_RESULTS)
        addChild(tunnel2DTOC, SECN_TUNNEL_INSTANCE_SEGMENTAL_RES)  'tunnel lining results - segmental linings
        addChild(tunnel2DTOC, SECN_TUNNEL_INSTANCE_TBM_CALCS)  'tbm calculations
        addChild(tunnel2DTOC, SECN_TUNNEL_INSTANCE_TUNNEL_GASKET_RESULTS)  'gasket performance results

        'Soil Statistics TOC
        Dim KrigingTOC As TreeNode = addChild(reportTree, SECN_SOIL_STATISTICS)
        addChild(KrigingTOC, SECN_SOIL_STATISTICS_FULL_REPORT)


        'HDD TOC
        Dim HDDtoc As TreeNode = addChild(reportTree, SECN_HDD_RESULTS)
        addChild(HDDtoc, SECN_HDD_SUMMARY)
        addChild(HDDtoc, SECN_HDD_SUMMARY_DETAILED)
        addChild(HDDtoc, SECN_HDD_POINTTABLES)


        ' Monitoring nodes are added in every edition, after all other chapters.
        populateReportTreeAddMonitoringNodes()          'SECN_MONITORING
        ' The 3D city chapters follow the same edition rule as the other support and building
        ' entries.
        If VersionIsQuayWallOnly = False And VersionIsMSEWALLOnly = False Then populateReportTree3Dcity()             'SECN_BUILDING_DAMAGE_SUMMARY
#End Region

    End Sub

End Class

End Namespace
