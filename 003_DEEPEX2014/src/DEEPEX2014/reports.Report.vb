' Builds DevExpress report fragments for a project's structural material tables, a cover page and
' a design-section heading, each returned as an XtraReport built either directly or through
' XtraReportBuilder. structuralMaterials assembles a titled section from a text block, one table
' subreport per material category made by structuralMaterial, and a legend block. coverPage and
' dsHeading first set ReportContent's shared variable-replacement flag and default design-section
' index, and only then fetch their text blocks. Each public builder catches every exception and
' returns Nothing, so a caller can receive no fragment at all.
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

#Region "Material Report"

        ''' <summary>
        ''' Builds one table for a single material category. materialType chooses the columns and
        ''' which material members fill them. The group header band holds a caption label and a
        ''' two-row heading table, and the detail band holds the body table with one row per
        ''' material. It returns Nothing when the array is Nothing or any step throws.
        ''' </summary>
        Private Shared Function structuralMaterial(materialType As Integer, ByRef materials() As MOD_Materials.StructuralMaterial) As XtraReport

            ' A category with no materials yields Nothing, which structuralMaterials still passes
            ' on to addSubreport.
            If materials Is Nothing Then Return Nothing

            Dim report As XtraReport = Nothing
            Try
                report = New XtraReport()
                Dim detail = New DetailBand() With {.Height = 0}
                Dim header = New GroupHeaderBand() With {.Height = 0}

                Dim tableTitle As XRTable = Nothing
                Dim table As XRTable = Nothing

                Dim lbl = New XRLabel With {
                        .Text = strings.SelectSingleNode("Str" & materialType + 100).InnerText,
                        .Top = 0, .Left = 16, .Height = 16, .Width = 500, .Font = TABLE_TITLE_FONT
                        }
                header.Controls.Add(lbl)

                ' All three arrays are indexed as (column, row). In rowHead, row 0 holds the
                ' column names and row 1 holds the units. In rows, entry (c, i) holds field c of
                ' material i. Types outside 0 to 4 match no Case and leave them unassigned before
                ' createTable is called.
                Dim colWidths() As Integer, rows(,) As String, rowHead(,) As String

                Select Case materialType
                    Case 0
                        ' Each Case must keep the colWidths length, the first dimension of rowHead
                        ' and the first dimension of rows equal, because both tables share
                        ' colWidths. Here that is 5 columns of 100, for a total width of 500.
                        colWidths = {100, 100, 100, 100, 100}
                        rowHead = New String(4, 1) {}
                        rowHead(0, 0) = "Name"
                        rowHead(1, 0) = "Strength Fy"
                        rowHead(2, 0) = "Fu"
                        rowHead(3, 0) = "Elastic E"
                        rowHead(4, 0) = "Density g"
                        rowHead(0, 1) = ""
                        rowHead(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(3, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(4, 1) = "(" & Project3D.GeneralInfo.UnitgMat & ")"

                        ' Numeric members are stored into this String array through implicit
                        ' conversion. For steel, only the first element of Ft and Fut is shown.
                        rows = New String(4, materials.Length - 1) {}

                        ' For an ordinary zero-based array lb is 0, so the row index equals i.
                        Dim lb = materials.GetLowerBound(0)
                        For i = 0 To materials.Length - 1
                            rows(0, i + lb) = materials(i).Name
                            rows(1, i + lb) = materials(i).Ft(0)
                            rows(2, i + lb) = materials(i).Fut(0)
                            rows(3, i + lb) = materials(i).E
                            rows(4, i + lb) = materials(i).g
                        Next
                    Case 1
                        colWidths = {100, 100, 100, 100, 100}
                        rowHead = New String(4, 1) {}
                        rowHead(0, 0) = "Name"
                        rowHead(1, 0) = "Strength Fc'"
                        rowHead(2, 0) = "Elastic E"
                        rowHead(3, 0) = "Density g"
                        rowHead(4, 0) = "Tension Strength Ft"
                        rowHead(0, 1) = ""
                        rowHead(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(3, 1) = "(" & Project3D.GeneralInfo.UnitgMat & ")"
                        ' The tension column shows FcTP as a percentage of Fc' rather than in a
                        ' stress unit.
                        rowHead(4, 1) = "(% of Fc')"

                        rows = New String(4, materials.Length - 1) {}

                        Dim lb = materials.GetLowerBound(0)
                        For i = 0 To materials.Length - 1
                            rows(0, i + lb) = materials(i).Name
                            rows(1, i + lb) = materials(i).Fc
                            rows(2, i + lb) = materials(i).E
                            rows(3, i + lb) = materials(i).g
                            rows(4, i + lb) = materials(i).FcTP
                        Next
                    Case 2
                        ' Rebar uses three columns, and its strength column is filled from Fb.
                        colWidths = {100, 100, 100}
                        rowHead = New String(2, 1) {}
                        rowHead(0, 0) = "Name"
                        rowHead(1, 0) = "Strength Fy"
                        rowHead(2, 0) = "Elastic E"
                        rowHead(0, 1) = ""
                        rowHead(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"

                        rows = New String(2, materials.Length - 1) {}

                        Dim lb = materials.GetLowerBound(0)
                        For i = 0 To materials.Length - 1
                            rows(0, i + lb) = materials(i).Name
                            rows(1, i + lb) = materials(i).Fb
                            rows(2, i + lb) = materials(i).E
                        Next
                    Case 3
                        ' User materials show only a name and E, so this is the narrowest table at
                        ' 200 wide.
                        colWidths = {100, 100}
                        rowHead = New String(1, 1) {}
                        rowHead(0, 0) = "Name"
                        rowHead(1, 0) = "Elastic E"
                        rowHead(0, 1) = ""
                        rowHead(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"


                        rows = New String(1, materials.Length - 1) {}

                        Dim lb = materials.GetLowerBound(0)
                        For i = 0 To materials.Length - 1
                            rows(0, i + lb) = materials(i).Name
                            rows(1, i + lb) = materials(i).E
                        Next
                    Case 4
                        ' Timber headings are the longest, so the three strength columns are
                        ' widened to 140. This gives 90 + 3×140 + 2×65 = 640 in total.
                        colWidths = {90, 140, 140, 140, 65, 65}
                        rowHead = New String(5, 1) {}
                        rowHead(0, 0) = "Name"
                        rowHead(1, 0) = "Ultimate Bending Srtength Fbu"
                        rowHead(2, 0) = "Ultimate Tensile Strength Ftu"
                        rowHead(3, 0) = "Ultimate Shear Strength Fvu"
                        rowHead(4, 0) = "Density g"
                        rowHead(5, 0) = "Elastic E"
                        rowHead(0, 1) = ""
                        rowHead(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(3, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                        rowHead(4, 1) = "(" & Project3D.GeneralInfo.UnitgMat & ")"
                        rowHead(5, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"


                        rows = New String(5, materials.Length - 1) {}
                        Dim lb = materials.GetLowerBound(0)
                        For i = 0 To materials.Length - 1
                            rows(0, i + lb) = materials(i).Name
                            rows(1, i + lb) = materials(i).Fb
                            rows(2, i + lb) = materials(i).Ft(0)
                            rows(3, i + lb) = materials(i).Fv
                            rows(4, i + lb) = materials(i).g
                            rows(5, i + lb) = materials(i).E
                        Next
                End Select

                ' The heading table has the 2 rows of rowHead and borders on all sides. The
                ' heading back colour is passed for both row colours, so the name row and the unit
                ' row look alike. Top = 16 places it just below the 16-high caption label.
                tableTitle = Utils.createTable(2, 8, colWidths, rowHead, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, Drawing.Color.Black, TABLE_HEAD_BACKCOLOR, TABLE_HEAD_BACKCOLOR, 2, TABLE_HEAD_BACKCOLOR)
                tableTitle.Top = 16
                tableTitle.Left = 0
                tableTitle.KeepTogether = True

                ' The body table gets one row per material. It has no top border, so the heading
                ' table's bottom edge closes it from above. Two distinct body colours are passed
                ' where the heading passes one colour twice.
                table = Utils.createTable(materials.Length, 8, colWidths, rows, DevExpress.XtraPrinting.BorderSide.Left + DevExpress.XtraPrinting.BorderSide.Right + DevExpress.XtraPrinting.BorderSide.Bottom, TABLE_FONT, Drawing.Color.Black, TABLE_BACKCOLOR1, TABLE_BACKCOLOR2, 0, TABLE_HEAD_BACKCOLOR)
                table.Top = 0
                table.Left = 0
                table.KeepTogether = True

                header.Controls.Add(tableTitle)
                detail.Controls.Add(table)

                ' The bands are placed by their kind, so the group header prints above the detail
                ' band even though it is added second.
                report.Bands.Add(detail)
                report.Bands.Add(header)

            Catch e As Exception
                Return Nothing
            End Try
            Return report
        End Function
        ''' <summary>
        ''' Composes the materials section as a title, an intro text block, five category tables and
        ''' a legend. It returns Nothing if any step throws.
        ''' </summary>
        Public Shared Function structuralMaterials() As XtraReport
            Try
                Dim builder As New XtraReportBuilder()

                ' The section title is underlined by a 2-wide bottom border.
                With builder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("StructuralMaterials", "title"), SECTION_TITLE_FONT)
                    .Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                    .BorderWidth = 2
                End With
                builder.addSpace(4)
                builder.addLines(0, ReportContent.getBlock("StructuralMaterials", "text"), SECTION_TEXT_FONT)

                With Project3D
                    ' The type code passed with each array must match that array's element
                    ' members, because each Case reads different fields. Timber uses 4 and user
                    ' materials use 3, so the codes do not follow call order.
                    builder.addSubreport(0, structuralMaterial(0, .Steel))
                    builder.addSubreport(0, structuralMaterial(1, .Concrete))
                    builder.addSubreport(0, structuralMaterial(2, .RebarSteel))
                    builder.addSubreport(0, structuralMaterial(4, .Timber))
                    builder.addSubreport(0, structuralMaterial(3, .UserMat))
                End With

                builder.addSpace(4)
                builder.addLines(0, ReportContent.getBlock("StructuralMaterials", "legend"), SECTION_TEXT_FONT)

                Return builder.getReport()
            Catch e As Exception
                Return Nothing
            End Try
        End Function
#End Region

#Region "Design Sections"
        ''' <summary>
        ''' Builds the cover page for a design section. Negative indexes are clamped to section 0,
        ''' so -1 gives 0 and 3 stays 3. The value -2 only sets the ReportContent state and returns
        ''' the builder's still-empty report.
        ''' </summary>
        Public Shared Function coverPage(dsIndex As Integer) As XtraReport
            Dim builder As New Reports.XtraReportBuilder()

            If dsIndex = -2 Then
                ReportContent.enableVariableReplacement = True
                ' IIf evaluates both branches and returns Object, so CInt converts the chosen
                ' value back to Integer.
                ReportContent.defaultDesignSectionIndex = CInt(IIf(dsIndex < 0, 0, dsIndex))
                Return builder.getReport()
            Else
                Try
                    Dim DesignSection = "Cover"

                    ' Every control goes on one band at a fixed Top position: main title 110,
                    ' subtitle 170, title 250, image 280, details 414, text 532, notices 600 and a
                    ' page break at 667.
                    With builder.getBand()
                        .Height = 0
                        ReportContent.enableVariableReplacement = True
                        ReportContent.defaultDesignSectionIndex = CInt(IIf(dsIndex < 0, 0, dsIndex))

                        Dim xrML1 As New DevExpress.XtraReports.UI.XRLabel
                        xrML1.Text = ReportContent.getBlock(DesignSection, "maintitle")
                        xrML1.Multiline = True
                        xrML1.Font = New Drawing.Font("Times New Roman", 25, Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                        xrML1.Left = 0
                        xrML1.Top = 110
                        xrML1.Width = builder.pageWidth
                        xrML1.Height = 30
                        xrML1.CanGrow = True
                        xrML1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
                        .Controls.Add(xrML1)

                        ' When IsBasicSPW is set, the main title label's text is replaced with a
                        ' fixed edition title, which shows instead of the maintitle block.
                        If IsBasicSPW Then
                            xrML1.Text = "SPW Basic Version"
                            xrML1.Multiline = True
                            xrML1.Font = New Drawing.Font("Times New Roman", 25, Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic)
                            xrML1.Left = 0
                            xrML1.Top = 110
                            xrML1.Width = builder.pageWidth
                            xrML1.Height = 30
                            xrML1.CanGrow = True
                            xrML1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
                            .Controls.Add(xrML1)
                        End If

                        Dim xRL As New DevExpress.XtraReports.UI.XRLabel
                        xRL.Text = ReportContent.getBlock(DesignSection, "subtitle")
                        xRL.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
                        xRL.Left = 75
                        xRL.Top = 170
                        xRL.Width = 475
                        xRL.Height = 65
                        xRL.CanGrow = True
                        xRL.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
                        .Controls.Add(xRL)

                        xRL = New DevExpress.XtraReports.UI.XRLabel
                        xRL.Text = ReportContent.getBlock(DesignSection, "title")
                        xRL.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
                        xRL.Left = 75
                        xRL.Top = 250
                        xRL.Width = 475
                        xRL.Height = 42
                        xRL.CanGrow = True
                        xRL.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
                        .Controls.Add(xRL)

                        ' When the content has no cover image, the picture box falls back to
                        ' logoImage.
                        Dim bmImage As Bitmap = ReportContent.getImage(DesignSection, "image")

                        Dim xrPB As New DevExpress.XtraReports.UI.XRPictureBox()
                        xrPB.Image = IIf(bmImage Is Nothing, logoImage, bmImage)
                        xrPB.Left = 158
                        xrPB.Top = 280
                        xrPB.Width = 317
                        xrPB.Height = 120
                        ' AutoSize lets the picture box take the bitmap's own size, so 317×120 is
                        ' only its starting size.
                        xrPB.Sizing = DevExpress.XtraPrinting.ImageSizeMode.AutoSize
                        .Controls.Add(xrPB)

                        Dim xrDetails As New DevExpress.XtraReports.UI.XRLabel
                        xrDetails.Text = ReportContent.getBlock(DesignSection, "details")
                        xrDetails.Font = New Drawing.Font("Times New Roman", 12, Drawing.FontStyle.Regular)
                        xrDetails.Left = 8
                        xrDetails.Top = 414
                        xrDetails.Width = builder.pageWidth
                        xrDetails.Height = 24
                        xrDetails.CanGrow = True
                        xrDetails.Multiline = True
                        .Controls.Add(xrDetails)

                        Dim axRLbl As New DevExpress.XtraReports.UI.XRLabel
                        axRLbl = New DevExpress.XtraReports.UI.XRLabel
                        axRLbl.Text = ReportContent.getBlock(DesignSection, "text")
                        axRLbl.Font = New Drawing.Font("Times New Roman", 9, Drawing.FontStyle.Regular)
                        axRLbl.Left = 0
                        axRLbl.Top = 532
                        axRLbl.Width = builder.pageWidth
                        axRLbl.Height = 50
                        axRLbl.CanGrow = True
                        axRLbl.Multiline = True

                        .Controls.Add(axRLbl)

                        ' A fixed demo notice is added when either demo flag is set.
                        If GeneralDemoMode Or VersionIsExtendedDEMO Then
                            Dim axRLlbl As New DevExpress.XtraReports.UI.XRLabel
                            axRLlbl = New DevExpress.XtraReports.UI.XRLabel
                            axRLlbl.Text = "PROGRAM IS IN DEMO MODE: ONLY FOR PERSONAL USE - RESULTS CANNOT BE USED FOR DESIGNS OR SUBMITTALS."
                            axRLlbl.Font = New Drawing.Font("Times New Roman", 9, Drawing.FontStyle.Regular)
                            axRLlbl.Left = 0
                            axRLlbl.Top = 600
                            axRLlbl.Width = builder.pageWidth
                            axRLlbl.Height = 50
                            axRLlbl.CanGrow = True
                            axRLlbl.Multiline = True

                            .Controls.Add(axRLlbl)
                        End If

                        ' When RunsDX is positive, a fixed warning label is placed at the same Top
                        ' of 600 as the demo notice.
                        If RunsDX > 0 Then
                            Dim axRLlbl As New DevExpress.XtraReports.UI.XRLabel
                            axRLlbl = New DevExpress.XtraReports.UI.XRLabel
                            axRLlbl.Text = "Stability analysis 502 detected. Excavation potentially unsafe. Please contact support@zalrerel.com"
                            axRLlbl.Font = New Drawing.Font("Times New Roman", 9, Drawing.FontStyle.Regular)
                            axRLlbl.Left = 0
                            axRLlbl.Top = 600
                            axRLlbl.Width = builder.pageWidth
                            axRLlbl.Height = 50
                            axRLlbl.CanGrow = True
                            axRLlbl.Multiline = True

                            .Controls.Add(axRLlbl)
                        End If

                        ' The page break at 667, below every label, makes whatever follows the
                        ' cover start on a new page.
                        Dim pgbrk = New XRPageBreak()
                        pgbrk.Top = 667
                        .Controls.Add(pgbrk)
                    End With

                    Return builder.getReport()
                Catch e As Exception
                    Return Nothing
                End Try
            End If
        End Function
        ''' <summary>
        ''' Builds a divider page for a design section. A 400-high space pushes the title down the
        ''' page, optional text follows, and a page break ends the page. Negative indexes are
        ''' clamped to 0 the same way as on the cover.
        ''' </summary>
        Public Shared Function dsHeading(dsIndex As Integer) As XtraReport
            Try
                ' These assignments run before any getBlock call, so the Heading blocks are
                ' fetched after the section index is set.
                Reports.ReportContent.enableVariableReplacement = True
                Reports.ReportContent.defaultDesignSectionIndex = CInt(IIf(dsIndex < 0, 0, dsIndex))
                Dim builder As New XtraReportBuilder()

                builder.addSpace(400)
                With builder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Heading", "title"), New Drawing.Font("Times New Roman", 18, Drawing.FontStyle.Bold Or Drawing.FontStyle.Italic))
                    .Multiline = True
                    .CanGrow = True
                End With
                builder.addSpace(4)

                Dim heading As String = ReportContent.getBlock("Heading", "text")
                ' In Visual Basic a Nothing string compares equal to "", so the non-short-circuit
                ' Or does not throw. An empty or missing heading text simply adds no lines.
                If (heading Is Nothing Or heading = "") = False Then
                    builder.addLines(0, heading, SECTION_TEXT_FONT)
                End If

                ' The trailing 80-high space and the page break let the next section start on a
                ' fresh page.
                builder.addSpace(80)
                builder.addPageBreak()

                Return builder.getReport()
            Catch e As Exception
                Return Nothing
            End Try
        End Function
#End Region

    End Class
End Module
End Namespace
