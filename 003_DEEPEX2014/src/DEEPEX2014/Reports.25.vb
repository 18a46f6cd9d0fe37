' Builds DevExpress report fragments for a design section's soil-nail force graphs and for every
' building in the project. Each function fills an XtraReportBuilder with lines, tables, images or
' nested subreports and returns its report, or Nothing when any exception is thrown inside it. The
' public buildings function makes one subreport per building, and each of those nests subreports
' for walls, floors, columns and footings as the template flags ask. SoilNailResultGraphs draws
' each nail's envelope graph in a graph control that is never shown and copies it into a bitmap
' for the report. Both paths read the global Project3D for the data and the unit strings.
Option Explicit On
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports correlationControl

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

#Region "designSection"


        ''' <summary>
        ''' Returns Nothing in two cases: when the section has no soil nails, and when the stage and
        ''' nail filters leave nothing to plot. Callers therefore get no section at all rather than
        ''' an empty one.
        ''' </summary>
        Public Shared Function SoilNailResultGraphs(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As XtraReport
            Try
                ' An empty nail list is signalled by throwing, which the Catch below turns into a
                ' Nothing result.
                If Project3D.DesignSections(dsIndex).SoilNails.Count = 0 Then
                    Throw New Exception
                End If
                Dim repo As New XtraReportBuilder
                Dim filename As String = ModMain.MyProjectFilename
                ' Long project paths are cut to 67 characters for the info rectangle: the first 5
                ' characters, "..", then the last 60. For example, a 100-character path keeps
                ' characters 0–4 and 40–99.
                If filename.Length > 67 Then filename = ModMain.MyProjectFilename.Substring(0, 5) & ".." & ModMain.MyProjectFilename.Substring(filename.Length - 60)
                Dim DS As DesignSection = Project3D.DesignSections(dsIndex)

                ' One bitmap is reused for every graph. Its 620x385 size matches the size given to
                ' the graph control below, so each DrawToBitmap call covers the whole image.
                Dim tempPic As New System.Drawing.Bitmap(620, 385)

                ' The section heading is underlined by giving the label a 2-unit bottom border.
                Dim label = repo.addLine(SECTION_TITLE_LEFT, 600, "Soil nail result graphs.", SECTION_TITLE_FONT)
                label.Borders = BorderSide.Bottom : label.BorderWidth = 2
                repo.addSpace(5)

                'STAGE RESULTS
                Dim jjmax As Integer = -1
                ' jjmin is declared but never read. idx starts at -1 and counts the graphs added,
                ' so it is still -1 at the end only when no graph was produced.
                Dim jjmin As Integer = -1
                Dim idx As Integer = -1

                'Loop Through stages to get
                jjmax = Project3D.DesignSections(dsIndex).SoilNails.Count - 1

                ' The loop runs from stage 0 up to and including GetNumberOfStages. Each stage is
                ' used only if it is marked for the report, has slope stability analysis turned on
                ' and already has that analysis calculated.
                For i = 0 To Project3D.DesignSections(dsIndex).GetNumberOfStages
                    If Not Project3D.DesignSections(dsIndex).Stages(i).IncludeInReport Then Continue For
                    If Not Project3D.DesignSections(dsIndex).Stages(i).AnalyzeSlopeStability Then Continue For
                    If Not Project3D.DesignSections(dsIndex).Stages(i).SlopeStabIsCalculated Then Continue For

                    ' Inside each stage that passes, every nail is checked, and only nails active
                    ' at stage i get a graph. The title shows the nail index, and Z and the angle
                    ' rounded to 3 decimals.
                    For j = 0 To jjmax
                        If Project3D.DesignSections(dsIndex).SoilNails(j).IsActive(i) = True Then
                            Dim title As String = "Soil nail " & j & ", Z=" & Math.Round(Project3D.DesignSections(dsIndex).SoilNails(j).Z, 3) & " " & Project3D.GeneralInfo.UnitL &
                                ", Angle= " & Math.Round(Project3D.DesignSections(dsIndex).SoilNails(j).Angle, 3) & " deg"

                            ' The title and axis labels are set here. Width and Height are then
                            ' set on both the picker and its inner GraphControl, because the
                            ' capture rectangle uses the GraphControl size.
                            Dim graph As New CorrelationValuePicker(title, "Position along nail (" & Project3D.GeneralInfo.UnitL & ")", "Force (" & Project3D.GeneralInfo.UnitF & ")")
                            graph.ResumeLayout()
                            graph.Width = 620
                            graph.Height = 385
                            graph.GraphControl.Width = graph.Width
                            graph.GraphControl.Height = graph.Height
                            ' Fills the graph with this nail's envelope data for stage i. The
                            ' Invalidate, Refresh and Update calls that follow force a paint, so
                            ' the control has drawn its content before it is copied.
                            Project3D.DesignSections(dsIndex).SoilNails(j).GenerateEnvelopeGraphs(graph, i, False, Project3D.GeneralInfo)
                            graph.Invalidate()
                            graph.Refresh()

                            graph.GraphControl.Invalidate()
                            graph.GraphControl.Refresh()
                            graph.GraphControl.Update()

                            ' Copies the painted control into the shared bitmap, replacing the
                            ' previous nail's picture.
                            graph.GraphControl.DrawToBitmap(tempPic, New Rectangle(0, 0, graph.GraphControl.Width, graph.GraphControl.Height))

                            Dim G As Graphics
                            G = Graphics.FromImage(tempPic)

                            ' Four white strips cover the outer edges of the image: 3 pixels at
                            ' the top and left, and 2 pixels at the bottom and right. This hides
                            ' the control's border in the report image.
                            G.FillRectangle(Brushes.White, 0, 0, graph.GraphControl.Width, 3)
                            G.FillRectangle(Brushes.White, 0, 0, 3, graph.GraphControl.Height)
                            G.FillRectangle(Brushes.White, 0, graph.GraphControl.Height - 2, graph.GraphControl.Width, graph.GraphControl.Height)
                            G.FillRectangle(Brushes.White, graph.Width - 2, 0, graph.GraphControl.Width, graph.GraphControl.Height)
                            ' The Graphics object and the graph control are disposed in every
                            ' iteration, so each nail releases its drawing and control resources
                            ' before the next one is built.
                            G.Dispose()
                            graph.Dispose()

                            ' With useInfoRectInGraphs set, the image is framed by an info
                            ' rectangle. It names the section, stage and nail, and adds the
                            ' engineer, company, shortened filename, today's date and the
                            ' StageGraphs logo.
                            If useInfoRectInGraphs Then
                                repo.addImage(0, Utils.insertInfoRectangle(tempPic, "DS: " & dsIndex & " Stage: " & i & vbNewLine & "Soil nail " & j & " results",
                                        Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner, Utils.infoRectVersion, filename, Date.Now.ToShortDateString, OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
                            Else
                                repo.addImage(0, tempPic)
                            End If

                            ' After the first graph idx becomes 0, so the check after the loops
                            ' only throws when no graph was added.
                            idx += 1 'Plot counter
                            repo.addSpace(6)
                        End If
                    Next
                Next
                ' No plotted graph means no section. Throwing sends control to the Catch, which
                ' returns Nothing.
                If idx < 0 Then Throw New Exception

                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

#Region "Buildings"
        ''' <summary>
        ''' Writes one floor as a title, a summary line and a per-stage load table. Type 0, 1 or 2
        ''' picks a localized type name; any other value leaves floorType as Nothing, which the
        ''' &amp; operator shows as empty text.
        ''' </summary>
        Private Shared Function buildingFloor(ByRef floor As MOD_Buildings.Floor, ByRef title As String) As XtraReport
            Try
                Dim repo As New XtraReportBuilder
                Dim floorType As String
                If floor.Type = 0 Then
                    floorType = lstr("Str335")
                ElseIf floor.Type = 1 Then
                    floorType = lstr("Str336")
                ElseIf floor.Type = 2 Then
                    floorType = lstr("Str337")
                End If

                repo.addLine(0, title, TABLE_TITLE_FONT)
                repo.addLine(16, lstr("Str331") & floorType & ", " & lstr("Str332") & floor.Level_N & ", " & lstr("Str333") & floor.Z & " " &
                         Project3D.GeneralInfo.UnitL & ", " & lstr("Str334") & floor.T & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)

                'Write actual table values
                Dim width As Integer() = {70, 70, 70, 70, 70, 70, 80}
                Dim txtActive As String = lstr("Str263")
                Dim txtDeactive As String = lstr("Str264")
                ' The table is indexed (column, row) with 7 columns. Row 0 holds the headers, row
                ' 1 the units, and each stage takes one row after that. For example, 3 stages give
                ' New String(6, 4), which means rows 0 to 4.
                Dim tabl(,) As String = New String(6, floor.IsActive.Length + 1) {}
                tabl(0, 0) = "Stage No"
                tabl(1, 0) = "Active"
                tabl(2, 0) = "LLoad"
                tabl(3, 0) = "DLoad"
                tabl(4, 0) = "LLWeight"
                tabl(5, 0) = "DLWeight"
                tabl(6, 0) = "Total Weight"

                tabl(0, 1) = ""
                tabl(1, 1) = txtActive & "/" & txtDeactive
                tabl(2, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                tabl(3, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                tabl(4, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                tabl(5, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                tabl(6, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                ' Stage i goes to row i+2. LL, DL, WLL, WDL and W are read with the same stage
                ' index as IsActive, so each must have at least as many entries as IsActive.
                For i = 0 To floor.IsActive.GetUpperBound(0)
                    tabl(0, i + 2) = i.ToString
                    tabl(1, i + 2) = IIf(floor.IsActive(i), txtActive, txtDeactive)
                    tabl(2, i + 2) = Math.Round(floor.LL(i), 3).ToString
                    tabl(3, i + 2) = Math.Round(floor.DL(i), 3).ToString
                    tabl(4, i + 2) = Math.Round(floor.WLL(i), 3).ToString
                    tabl(5, i + 2) = Math.Round(floor.WDL(i), 3).ToString
                    tabl(6, i + 2) = Math.Round(floor.W(i), 3).ToString
                Next
                repo.addTable(8, width, tabl, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes one wall as a title and four text lines. Wall types 0 to 3 pick a localized name;
        ''' any other type leaves typeOfWall as Nothing, shown as empty text.
        ''' </summary>
        Private Shared Function buildingWall(ByRef wall As MOD_Buildings.BuildingWall, ByRef title As String) As XtraReport
            Try
                Dim repo As New XtraReportBuilder
                Dim typeOfWall As String
                If wall.Type = 0 Then
                    typeOfWall = lstr("Str322")
                ElseIf wall.Type = 1 Then
                    typeOfWall = lstr("Str323")
                ElseIf wall.Type = 2 Then
                    typeOfWall = lstr("Str324")
                ElseIf wall.Type = 3 Then
                    typeOfWall = lstr("Str325")
                End If

                repo.addLine(0, title, TABLE_TITLE_FONT)
                '\\\ Variable Data
                repo.addLine(16, lstr("Str314") & typeOfWall & ", " & lstr("Str315") & wall.PERcentOpen & " %", SECTION_TEXT_FONT)
                ' The base end points are rounded to 2 decimals, while the elevation and the sizes
                ' on the next line are rounded to 3.
                repo.addLine(16, lstr("Str316") & "(" & Math.Round(wall.xb1, 2) & ", " & Math.Round(wall.yb1, 2) & "), (" & Math.Round(wall.xb2, 2) & ", " & Math.Round(wall.yb2, 2) & "), " & lstr("Str317") & Math.Round(wall.zb, 3) & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                repo.addLine(16, lstr("Str318") & Math.Round(wall.H, 3) & " " & Project3D.GeneralInfo.UnitL & ", " & lstr("Str319") & Math.Round(wall.T, 3) & " " & Project3D.GeneralInfo.UnitL & ", " & lstr("Str320") & Math.Round(wall.W, 3) & " " & Project3D.GeneralInfo.UnitF & ", " & lstr("Str321") & Math.Round(wall.DENS, 3) & " " & Project3D.GeneralInfo.UnitDS, SECTION_TEXT_FONT)
                ' The last line is the material description produced by structuralMaterialString.
                repo.addLine(16, structuralMaterialString(wall.MAT), SECTION_TEXT_FONT)

                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes one column: its top and bottom points rounded to 3 decimals, its material, then a
        ''' table of the top and bottom forces for each stage.
        ''' </summary>
        Private Shared Function buildingColumn(ByRef col As MOD_Buildings.BuildingColumn, ByRef title As String) As XtraReport
            Try
                Dim repo As New XtraReportBuilder
                repo.addLine(0, title, TABLE_TITLE_FONT)
                '\\\ Variable Data
                repo.addLine(16, lstr("Str342") & "(" & Math.Round(col.Xt, 3) & ", " & Math.Round(col.Yt, 3) & ", " & Math.Round(col.Zt, 3) & "), " & lstr("Str343") & "(" & Math.Round(col.Xb, 3) & ", " & Math.Round(col.Yb, 3) & ", " & Math.Round(col.Zb, 3) & ")", SECTION_TEXT_FONT)
                repo.addLine(16, structuralMaterialString(col.MAT), SECTION_TEXT_FONT)

                'Write actual table values
                Dim width As Integer() = {80, 80, 80, 80}
                Dim txtActive As String = lstr("Str263")
                Dim txtDeactive As String = lstr("Str264")
                ' Uses the same (column, row) layout as the floor table: 4 columns, a header row,
                ' a units row, and one row per entry of IsActive.
                Dim tabl(,) As String = New String(3, col.IsActive.Length + 1) {}
                tabl(0, 0) = "Stage No"
                tabl(1, 0) = "Active"
                tabl(2, 0) = "Pt"
                tabl(3, 0) = "Pb"

                tabl(0, 1) = ""
                tabl(1, 1) = txtActive & "/" & txtDeactive
                tabl(2, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                tabl(3, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                For i = 0 To col.IsActive.GetUpperBound(0)
                    tabl(0, i + 2) = i.ToString
                    tabl(1, i + 2) = IIf(col.IsActive(i), txtActive, txtDeactive)
                    ' The rounded Pt and Pb values are turned into strings by implicit conversion
                    ' when they are stored in the table.
                    tabl(2, i + 2) = Math.Round(col.Pt(i), 3)
                    tabl(3, i + 2) = Math.Round(col.Pb(i), 3)
                Next
                repo.addTable(8, width, tabl, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes one footing: its position, size and depth parameters, then a per-stage table.
        ''' Here lstr is called with integer keys, and one label is read straight from the strings
        ''' node Str270.
        ''' </summary>
        Private Shared Function buildingFooting(ByRef load As MOD_Footings.Footing, ByRef title As String) As XtraReport
            Try
                Dim repo As New XtraReportBuilder
                repo.addLine(0, title, TABLE_TITLE_FONT)
                '\\\ Variable Data
                repo.addLine(16, "x = " & Math.Round(load.x, 3) & " " & Project3D.GeneralInfo.UnitL &
                             ", y = " & Math.Round(load.y, 3) & " " & Project3D.GeneralInfo.UnitL &
                             ", " & strings.SelectSingleNode("Str270").InnerText & " Bx = " & Math.Round(load.Bx, 3) & " " & Project3D.GeneralInfo.UnitL &
                             " By = " & Math.Round(load.By, 3) & " " & Project3D.GeneralInfo.UnitL & ", " & lstr(271) & Math.Round(load.T, 3) &
                             " " & Project3D.GeneralInfo.UnitL & ", " & lstr(272) & Math.Round(load.L, 3) & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                repo.addLine(16, lstr(273) & "Dx = " & Math.Round(load.Dx, 3) & " " & Project3D.GeneralInfo.UnitL &
                             ", Dy = " & Math.Round(load.Dy, 3) & " " & Project3D.GeneralInfo.UnitL &
                             ", Dyw = " & Math.Round(load.Dyw, 3) & " " & Project3D.GeneralInfo.UnitL &
                             ", nMin = " & load.nMin, SECTION_TEXT_FONT)

                'Write actual table values
                Dim width As Integer() = {80, 80, 80, 80, 80, 80}
                Dim txtActive As String = lstr(263)
                Dim txtDeactive As String = lstr(264)
                ' The table has 6 columns, using the same layout with two header rows followed by
                ' one row per entry of IsActive.
                Dim tabl(,) As String = New String(5, load.IsActive.Length + 1) {}
                tabl(0, 0) = "Stage No"
                tabl(1, 0) = "Elev."
                tabl(2, 0) = "Active"
                tabl(3, 0) = "Treat As"
                tabl(4, 0) = "Average"
                tabl(5, 0) = "Load"

                tabl(0, 1) = ""
                tabl(1, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                tabl(2, 1) = txtActive & "/" & txtDeactive
                tabl(3, 1) = "Point Load"
                tabl(4, 1) = "Over Y"
                tabl(5, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")"

                For i = 0 To load.IsActive.GetUpperBound(0)
                    tabl(0, i + 2) = i.ToString
                    ' Unlike the other tables, the elevation, average-load and load cells are
                    ' stored without rounding.
                    tabl(1, i + 2) = load.z(i)
                    tabl(2, i + 2) = IIf(load.IsActive(i), txtActive, txtDeactive)
                    ' The point-load column reuses the active and inactive texts to show the
                    ' TreatAsPointLoad flag.
                    tabl(3, i + 2) = IIf(load.TreatAsPointLoad(i), txtActive, txtDeactive)
                    tabl(4, i + 2) = load.AverageLoad(i)
                    tabl(5, i + 2) = load.P(i)
                Next
                repo.addTable(8, width, tabl, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' One building: its name, plan and height, then the details that the flags ask for (the
        ''' general basement, exterior and interior walls, the floors, columns, footings and walls).
        ''' </summary>
        Private Shared Function building(ByRef B As MOD_Buildings.Building, ByVal index As Integer, ByVal showGeneralWalls As Boolean, ByVal showFloors As Boolean,
                                         ByVal showColumns As Boolean, ByVal showFootings As Boolean, ByVal showWalls As Boolean) As XtraReport
            Try
                Dim repo As New XtraReportBuilder
                ' UL puts a leading space before the length unit, so every measurement in the
                ' summary line reads as a number, a space, then the unit.
                Dim UL As String = " " & Project3D.GeneralInfo.UnitL
                repo.addLine(0, "Building " & index & ": " & B.Name, TABLE_TITLE_FONT)
                repo.addLine(16, "X0 = " & Math.Round(B.X0, 3) & UL & ", Y0 = " & Math.Round(B.Y0, 3) & UL & ", Bx = " & Math.Round(B.Xwidth, 3) & UL & ", By = " & Math.Round(B.Ywidth, 3) & UL &
                             ", Floors = " & B.nFloors & ", Basements = " & B.nBasement & ", H = " & Math.Round(B.H, 3) & UL & ", Hb = " & Math.Round(B.Hb, 3) & UL & ", Grade EL = " & Math.Round(B.GradeEL, 3) & UL, SECTION_TEXT_FONT)
                repo.addSpace(4)
                ' The shared basement, exterior and interior wall definitions are each listed only
                ' when the building has that kind of wall.
                If showGeneralWalls Then
                    If B.HasBasementWalls Then repo.addSubreport(16, buildingWall(B.BasementWall, "Basement walls"))
                    If B.HasExteriorWalls Then repo.addSubreport(16, buildingWall(B.ExteriorWall, "Exterior walls"))
                    If B.HasInteriorWalls Then repo.addSubreport(16, buildingWall(B.InteriorWall, "Interior walls"))
                End If
                ' Floors is a three-dimensional array walked in i, j, k order. Empty cells are
                ' skipped, and each floor title carries its three indices.
                If showFloors AndAlso B.Floors IsNot Nothing Then
                    For i = 0 To B.Floors.GetUpperBound(0) : For j = 0 To B.Floors.GetUpperBound(1) : For k = 0 To B.Floors.GetUpperBound(2)
                                If B.Floors(i, j, k) IsNot Nothing Then repo.addSubreport(16, buildingFloor(B.Floors(i, j, k), "Floor (" & i & ", " & j & ", " & k & ")"))
                            Next : Next : Next
                End If
                If showColumns AndAlso B.Columns IsNot Nothing Then
                    ' Columns are walked the same way as floors, in i, j, k order with empty cells
                    ' skipped, and their titles carry the indices.
                    For i = 0 To B.Columns.GetUpperBound(0) : For j = 0 To B.Columns.GetUpperBound(1) : For k = 0 To B.Columns.GetUpperBound(2)
                                If B.Columns(i, j, k) IsNot Nothing Then repo.addSubreport(16, buildingColumn(B.Columns(i, j, k), "Column (" & i & ", " & j & ", " & k & ")"))
                            Next : Next : Next
                End If
                If showFootings AndAlso B.Foot IsNot Nothing Then
                    ' Footings are held in a two-dimensional array. Each footing that is present
                    ' gets a subreport titled with its (i, j) position.
                    For i = 0 To B.Foot.GetUpperBound(0) : For j = 0 To B.Foot.GetUpperBound(1)
                            If B.Foot(i, j) IsNot Nothing Then repo.addSubreport(16, buildingFooting(B.Foot(i, j), "Footing (" & i & ", " & j & ")"))
                        Next : Next
                End If
                If showWalls AndAlso B.Walls IsNot Nothing Then
                    ' Individual walls are held in a one-dimensional array. Each wall that is
                    ' present is reported with the same buildingWall layout as the general walls,
                    ' titled with its index.
                    For i = 0 To B.Walls.GetUpperBound(0)
                        If B.Walls(i) IsNot Nothing Then repo.addSubreport(16, buildingWall(B.Walls(i), "Wall " & i))
                    Next
                End If
                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Public entry for the buildings section: a titled heading, the intro text block, then one
        ''' nested building report for each project building.
        ''' </summary>
        Public Shared Function buildings(ByRef templ As ReportTemplate) As XtraReport
            Try
                Dim repo As New XtraReportBuilder

                Dim bldList As New List(Of MOD_Buildings.Building)
                ' The buildings are copied into a list. Each list index is passed as the building
                ' number, so numbering in the report starts at 0.
                bldList.AddRange(Project3D.Buildings)
                Dim label = repo.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Buildings", "title"), SECTION_TITLE_FONT)
                label.Borders = BorderSide.Bottom : label.BorderWidth = 2
                repo.addSpace(4)
                repo.addLines(0, ReportContent.getBlock("Buildings", "text"), SECTION_TEXT_FONT)

                For i = 0 To bldList.Count - 1
                    ' The template's five show flags are passed to every building unchanged, so
                    ' all buildings show the same kinds of detail.
                    repo.addSubreport(0, building(bldList(i), i, templ.showBldGeneralWallDetails, templ.showBldFloorDetails, templ.showBldColumnDetails, templ.showBldFootingDetails, templ.showBldWallDetails))
                Next

                Return repo.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region

    End Class

End Module

End Namespace
