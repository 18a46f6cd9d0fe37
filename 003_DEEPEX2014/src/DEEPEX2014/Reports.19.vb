' Builds the DevExpress report sections of the SubReport class, each as its own XtraReport. Every
' shared function creates a fresh XtraReportBuilder, usually adds a title label with a 2-unit
' bottom border, and appends text, images or tables. It then returns getReport(), or Nothing if
' anything inside its Try throws, so callers must expect a missing section. Static sections take
' their text and images from ReportContent blocks, while the data-driven ones read Project3D.
' CloughDX_Basal captures a diagram form per wall as a bitmap, footings nests one subreport per
' footing from the private footing function, and seismic builds one stage table per wall.
Imports DEEPEX2014.Reports
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.imaging

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Renders one Clough basal diagram per wall into the report. A single FRM_Diagrams form
        ''' draws each graph, which is copied into a bitmap and added as an image. The loop runs
        ''' from 0 up to and including GetNumberOfWalls(), so a return of 1 produces two images, for
        ''' walls 0 and 1. Every graph uses stage index 0, because stgIndex is never changed.
        ''' </summary>
        Public Shared Function CloughDX_Basal(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As XtraReport
            Try
                Dim repMan As New XtraReportBuilder
                Dim projName As String = MyProjectFilename

                ' Names longer than 67 characters keep their first 5 characters, "..", and their
                ' last 60, giving exactly 67. For example, an 80-character name becomes 5 + 2 + 60
                ' = 67 characters.
                If projName.Length > 67 Then
                    projName = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(projName.Length - 60)
                End If

                Dim ds As DesignSection = Project3D.DesignSections(dsIndex)

                ' One bitmap is reused for every wall, and each pass draws over the previous
                ' wall's picture.
                Dim img As New Bitmap(620, 725)

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, lstr(2343) & " Clough 1989 semiempirical method.", SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2

                Dim wallIndex As Integer = 0
                Dim stgIndex As Integer = 0

                ' The form is prepared once before the loop: the main panel is built for this
                ' design section and the flags are set before any graph is added.
                Dim diag As New FRM_Diagrams(dsIndex)
                diag.updateMainPanel(dsIndex)
                diag.initialized = True
                diag.ShowMyMarks = True

                For i As Integer = 0 To ds.GetNumberOfWalls()

                    ' Loads the graph for wall i at stage stgIndex into diag.graph, replacing what
                    ' the previous iteration showed.
                    diag.addGraphs(diag.graph, lstr(2300), lstr(2343), 1, dsIndex, stgIndex, i)

                    ' The checkbox is set while layout is suspended, so the form lays itself out
                    ' only once, on ResumeLayout.
                    diag.SuspendLayout()
                    diag.graph.checkBox1.Checked = True
                    diag.ResumeLayout()

                    ' Both the graph panel and its inner control are forced to a fixed size, so
                    ' every captured image has the same dimensions whatever the form's on-screen
                    ' size.
                    diag.graph.Width = 620
                    diag.graph.Height = 825
                    diag.graph.GraphControl.Width = diag.graph.Width
                    diag.graph.GraphControl.Height = diag.graph.Height

                    ' Invalidate followed by Refresh and Update forces a synchronous repaint.
                    ' Without it, DrawToBitmap could capture the previous wall's graph, or a
                    ' control that has not painted yet.
                    diag.Invalidate()
                    diag.Refresh()

                    diag.graph.GraphControl.Invalidate()
                    diag.graph.GraphControl.Refresh()
                    diag.graph.GraphControl.Update()
                    diag.graph.GraphControl.DrawToBitmap(img, New Rectangle(0, 0, diag.graph.GraphControl.Width, diag.graph.GraphControl.Height))

                    ' Paints white bands over the captured edges: 3 pixels along the top and left,
                    ' and from two pixels before the right and bottom edges onward. This hides the
                    ' control's frame lines in the report image.
                    Dim gr As Graphics = Graphics.FromImage(img)
                    gr.FillRectangle(Brushes.White, 0, 0, diag.graph.GraphControl.Width, 3)
                    gr.FillRectangle(Brushes.White, 0, 0, 3, diag.graph.GraphControl.Height)
                    gr.FillRectangle(Brushes.White, 0, diag.graph.GraphControl.Height - 2, diag.graph.GraphControl.Width, diag.graph.GraphControl.Height)
                    gr.FillRectangle(Brushes.White, diag.graph.GraphControl.Width - 2, 0, diag.graph.GraphControl.Width, diag.graph.GraphControl.Height)
                    gr.Dispose()

                    ' When info rectangles are enabled, the image is framed with engineer,
                    ' company, owner, version, the shortened project name, today's short date and
                    ' the logo.
                    If useInfoRectInGraphs Then

                        ' With at least one wall, the caption names the wall index and the name of
                        ' its stage stgIndex. Otherwise the caption shows only the design-section
                        ' index.
                        If ds.GetNumberOfWalls > 0 Then

                            repMan.addImage(0, Utils.insertInfoRectangle(
                            img, "DS: " & dsIndex & " (wall " & i & ")" & vbNewLine & "" & Project3D.DesignSections(dsIndex).Staging(i).S(stgIndex).Name,
                            Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(),
                            projName, System.DateTime.Now.ToShortDateString(),
                            OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))

                        Else

                            repMan.addImage(0, Utils.insertInfoRectangle(
                            img, "DS: " & dsIndex & " wall",
                            Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner(), Utils.infoRectVersion(),
                            projName, System.DateTime.Now.ToShortDateString(),
                            OptUseBasicInfo, ReportContent.getImage("StageGraphs", "logo")))
                        End If

                    Else

                        ' Without info rectangles, the bare capture is added.
                        repMan.addImage(0, img)

                    End If

                    ' The spacing separates consecutive wall images.
                    repMan.addSpace(SECTION_TITLE_LEFT)

                Next

                ' The form is disposed only once, after all walls are drawn. If an exception
                ' escapes the loop, the Catch returns without disposing it.
                diag.Dispose()

                CloughDX_Basal = repMan.getReport()

            Catch ex As Exception
                ' Any failure, such as an invalid dsIndex or a drawing error, makes the whole
                ' section Nothing.
                CloughDX_Basal = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds the subreport for one footing: a heading with its index and name, two lines of
        ''' geometry, and a table with one row per stage. The index is only shown in the heading.
        ''' </summary>
        Private Shared Function footing(ByRef load As Footing, index As Integer) As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                repMan.addLine(16, strings.SelectSingleNode("Str269").InnerText & index & ": " & load.Name, TABLE_TITLE_FONT)
                ' Every length shares the project length unit and is rounded to 3 decimals.
                repMan.addLine(0, "x = " & Math.Round(load.x, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", y = " & Math.Round(load.y, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", " & strings.SelectSingleNode("Str270").InnerText & " Bx = " & Math.Round(load.Bx, 3) & " " & Project3D.GeneralInfo.UnitL &
                               " By = " & Math.Round(load.By, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", " & strings.SelectSingleNode("Str271").InnerText & Math.Round(load.T, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", " & strings.SelectSingleNode("Str272").InnerText & Math.Round(load.L, 3) & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                ' Dx, Dy and Dyw are rounded like the lengths above, but nMin is printed as
                ' stored.
                repMan.addLine(0, strings.SelectSingleNode("Str273").InnerText & "Dx = " & Math.Round(load.Dx, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", Dy = " & Math.Round(load.Dy, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", Dyw = " & Math.Round(load.Dyw, 3) & " " & Project3D.GeneralInfo.UnitL &
                               ", nMin = " & load.nMin, SECTION_TEXT_FONT)

                ' Six equal columns of 80 units each, 480 in total.
                Dim tabWidths(5) As Integer

                tabWidths(0) = 80
                tabWidths(1) = 80
                tabWidths(2) = 80
                tabWidths(3) = 80
                tabWidths(4) = 80
                tabWidths(5) = 80

                ' Localized words for true and false, used both in the unit row and in the boolean
                ' cells.
                Dim trueVal As String = strings.SelectSingleNode("Str263").InnerText
                Dim falseVal As String = strings.SelectSingleNode("Str264").InnerText

                ' The first index is the column and the second is the row. Rows 0 and 1 are
                ' headers and each stage adds one more, so 3 stages give rows 0 to 4.
                Dim tabContent(5, load.IsActive.Length + 1) As String

                tabContent(0, 0) = "Stage No"
                tabContent(1, 0) = "Elev."
                tabContent(2, 0) = "Active"
                tabContent(3, 0) = "Treat As"
                tabContent(4, 0) = "Average"
                tabContent(5, 0) = "Load"

                tabContent(0, 1) = ""
                tabContent(1, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                tabContent(2, 1) = trueVal & "/" & falseVal
                tabContent(3, 1) = "Point Load"
                tabContent(4, 1) = "Over Y"
                tabContent(5, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")"

                ' IsActive sets the number of stages. z, TreatAsPointLoad, AverageLoad and P are
                ' read at the same index, so each must have at least as many entries, or the Catch
                ' returns Nothing.
                For i As Integer = 0 To load.IsActive.GetUpperBound(0)
                    tabContent(0, i + 2) = i.ToString()
                    tabContent(1, i + 2) = load.z(i)
                    ' IIf returns Object, and the result is converted to String when it is stored
                    ' in the cell.
                    tabContent(2, i + 2) = IIf(load.IsActive(i), trueVal, falseVal)
                    tabContent(3, i + 2) = IIf(load.TreatAsPointLoad(i), trueVal, falseVal)
                    tabContent(4, i + 2) = load.AverageLoad(i)
                    tabContent(5, i + 2) = load.P(i)
                Next

                repMan.addTable(0, tabWidths, tabContent, DevExpress.XtraPrinting.BorderSide.All, SECTION_TEXT_FONT, 2, True)

                footing = repMan.getReport()

            Catch ex As Exception
                footing = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Gathers all project footings under one titled section with intro text. One nested
        ''' subreport is added per footing, in list order, with zero-based indices. An empty list
        ''' yields only the title and text.
        ''' </summary>
        Public Shared Function footings() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder
                Dim fdgs As List(Of Footing) = Project3D.Footings

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Footings", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("Footings", "text"), SECTION_TEXT_FONT)

                For i As Integer = 0 To fdgs.Count - 1

                    repMan.addSubreport(0, footing(fdgs(i), i))

                Next

                footings = repMan.getReport()

            Catch ex As Exception
                footings = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Two titled blocks, each laid out in the fixed order text, image, text, image, all taken
        ''' from the BasicUnits content keys.
        ''' </summary>
        Public Shared Function basicsAndUnits() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("BasicUnits", "title_1"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("BasicUnits", "text_1"), SECTION_TEXT_FONT)
                repMan.addImage(0, ReportContent.getImage("BasicUnits", "image_1"))
                repMan.addLines(0, ReportContent.getBlock("BasicUnits", "text_2"), SECTION_TEXT_FONT)
                repMan.addImage(0, ReportContent.getImage("BasicUnits", "image_2"))

                ' The same label variable is reused for the second title, which gets the same
                ' bottom border.
                xrl = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("BasicUnits", "title_2"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("BasicUnits", "text_3"), SECTION_TEXT_FONT)
                repMan.addImage(0, ReportContent.getImage("BasicUnits", "image_3"))
                repMan.addLines(0, ReportContent.getBlock("BasicUnits", "text_4"), SECTION_TEXT_FONT)
                repMan.addImage(0, ReportContent.getImage("BasicUnits", "image_4"))

                basicsAndUnits = repMan.getReport()

            Catch ex As Exception
                basicsAndUnits = Nothing
            End Try
        End Function

        ''' <summary>
        ''' A text-only section: title, border, 4 units of space, then the Codes text block.
        ''' </summary>
        Public Shared Function codes() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Codes", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("Codes", "text"), SECTION_TEXT_FONT)

                codes = repMan.getReport()

            Catch ex As Exception
                codes = Nothing
            End Try
        End Function

        ''' <summary>
        ''' The same layout as codes, filled from the Scope content block.
        ''' </summary>
        Public Shared Function scope() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Scope", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("Scope", "text"), SECTION_TEXT_FONT)

                scope = repMan.getReport()

            Catch ex As Exception
                scope = Nothing
            End Try
        End Function

        ''' <summary>
        ''' The same layout as codes, filled from the References content block.
        ''' </summary>
        Public Shared Function references() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("References", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("References", "text"), SECTION_TEXT_FONT)

                references = repMan.getReport()

            Catch ex As Exception
                references = Nothing
            End Try
        End Function

        ''' <summary>
        ''' This is the only section in this class that starts on a new page, because a page break
        ''' is added before its title.
        ''' </summary>
        Public Shared Function generalAssumptions() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                repMan.addPageBreak()

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("GeneralAssumptions", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("GeneralAssumptions", "text"), SECTION_TEXT_FONT)
                repMan.addImage(0, ReportContent.getImage("GeneralAssumptions", "image"))

                generalAssumptions = repMan.getReport()

            Catch ex As Exception
                generalAssumptions = Nothing
            End Try
        End Function

        ''' <summary>
        ''' The text block and the legend block are added one after the other, with no space between
        ''' them.
        ''' </summary>
        Public Shared Function designParameters() As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("DesignParameters", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("DesignParameters", "text"), SECTION_TEXT_FONT)
                repMan.addLines(0, ReportContent.getBlock("DesignParameters", "legend"), SECTION_TEXT_FONT)
                designParameters = repMan.getReport()

            Catch ex As Exception
                designParameters = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds the seismic title and text, then one table of per-stage earthquake settings for
        ''' each wall. The wall loop runs from 0 through GetNumberOfWalls() inclusive, and a shared
        ''' legend is added after all the tables.
        ''' </summary>
        Public Shared Function seismic(ByVal dsIndex As Integer) As XtraReport
            Try
                Dim repMan As New XtraReportBuilder

                Dim xrl As DevExpress.XtraReports.UI.XRLabel = repMan.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Seismic", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                repMan.addSpace(4)
                repMan.addLines(0, ReportContent.getBlock("Seismic", "text"), SECTION_TEXT_FONT)

                Dim ds As DesignSection = Project3D.DesignSections(dsIndex)

                Dim nWalls As Integer = ds.GetNumberOfWalls()

                For w As Integer = 0 To nWalls

                    Dim theStages As New List(Of Stage)

                    ' The table shows this wall's own stage list, read through theStages.
                    theStages = ds.Staging(w).S

                    ' Six 80-unit columns and a 100-unit code-name column, 580 units in total.
                    Dim widths(6) As Integer

                    widths(0) = 80
                    widths(1) = 80
                    widths(2) = 80
                    widths(3) = 80
                    widths(4) = 80
                    widths(5) = 80
                    widths(6) = 100

                    ' Two header rows plus one row per stage, so 4 stages give rows 0 to 5.
                    Dim tabContent(6, theStages.Count - 1 + 2) As String

                    tabContent(0, 0) = "Stage"
                    tabContent(1, 0) = "Seismic g"
                    tabContent(2, 0) = "Method"
                    tabContent(3, 0) = "aX"
                    tabContent(4, 0) = "aY"
                    tabContent(5, 0) = "Beta"
                    tabContent(6, 0) = "Building Code Used"

                    tabContent(0, 1) = "Number"
                    tabContent(1, 1) = "Used"
                    tabContent(2, 1) = "Used"
                    tabContent(3, 1) = "(g)"
                    tabContent(4, 1) = "(g)"
                    tabContent(5, 1) = ""
                    tabContent(6, 1) = "(Name)"

                    For i As Integer = 0 To theStages.Count - 1

                        tabContent(0, i + 2) = i.ToString()
                        If theStages(i).EQ_Use Then
                            tabContent(1, i + 2) = "Yes"
                        Else
                            tabContent(1, i + 2) = "No"
                        End If

                        ' EQ_Method values 0 through 8 map to method names. Any other value leaves
                        ' the cell unassigned, so it stays Nothing.
                        Select Case theStages(i).EQ_Method
                            Case 0 : tabContent(2, i + 2) = "Semi-rigid wall with B"
                            Case 1 : tabContent(2, i + 2) = "Richards-Shi 1994"
                            Case 2 : tabContent(2, i + 2) = "Building Code"
                            Case 3 : tabContent(2, i + 2) = "User Specified"
                            Case 4 : tabContent(2, i + 2) = "Wood"
                            Case 5 : tabContent(2, i + 2) = "Mononobe-Okabe"
                            Case 6 : tabContent(2, i + 2) = "Wood Manual"
                            Case 7 : tabContent(2, i + 2) = "User mult."
                            Case 8 : tabContent(2, i + 2) = "Machairas et. al."
                        End Select
                        ' The accelerations and Beta are rounded to 4 decimals.
                        tabContent(3, i + 2) = Math.Round(theStages(i).EQ_ax, 4).ToString()
                        tabContent(4, i + 2) = Math.Round(theStages(i).EQ_ay, 4).ToString()
                        tabContent(5, i + 2) = Math.Round(theStages(i).EQ_B, 4).ToString()

                        ' A code name is looked up only when the method is 2. Indices 0 to 4 are
                        ' named, any other index leaves the cell unset, and other methods show
                        ' "N/A".
                        If theStages(i).EQ_Method = 2 Then
                            Select Case theStages(i).EQ_CodeIndex
                                Case 0 : tabContent(6, i + 2) = "California"
                                Case 1 : tabContent(6, i + 2) = "Massachussetts"
                                Case 2 : tabContent(6, i + 2) = "New York City"
                                Case 3 : tabContent(6, i + 2) = "IBC 2004"
                                Case 4 : tabContent(6, i + 2) = "AASHTO 2004"
                            End Select
                        Else
                            tabContent(6, i + 2) = "N/A"
                        End If

                    Next

                    ' Each wall's table is preceded by a small space and the same localized table
                    ' title.
                    repMan.addSpace(4)
                    repMan.addLine(16, lstr(394), TABLE_TITLE_FONT)
                    repMan.addTable(0, widths, tabContent, DevExpress.XtraPrinting.BorderSide.All, SECTION_TEXT_FONT, 2, True)

                Next

                ' The legend is added once, after every wall's table.
                repMan.addLines(0, ReportContent.getBlock("Seismic", "legend"), SECTION_TEXT_FONT)
                seismic = repMan.getReport()

            Catch ex As Exception
                seismic = Nothing
            End Try
        End Function

    End Class

End Module
End Namespace
