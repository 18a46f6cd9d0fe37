Imports System.Drawing.Imaging
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Module Reports

    ''' <summary> This class has methods that add various headers, tables and pictures to an XtraReport,
    ''' maintaining control on the positions, sizings, etc.
    ''' </summary>
    Partial Public Class XtraReportBuilder

        ''' <summary> Current bottom y coordinate. Indicates the position for adding the next
        ''' element into the ReportBuilder.
        ''' </summary>
        Private position As Integer
        ''' <summary> Internally, XtraControls are added to subreports in order to avoid page break issues.
        ''' When that is the case, this switch determines whether autoAdvance should advance by heights of
        ''' XrControls added to report, or just by heights of subreports.
        ''' </summary>
        Private autoAdvance As Boolean

#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a Return statement?
#Disable Warning BC42106 ' Function doesn't return a value on all code paths. Are you missing a Return statement?
#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a Return statement?




        ''' <summary>
        ''' Adds a table to the report. The proposed column widths (columnWidths)
        ''' are scaled to match the available pageWidth, if necessary, and the table is added for the entire number of rows
        ''' in data, with borders and styling specified. After the table, the current position is advanced by the
        ''' approximate height of the table. If columnWidths are inconsistent (i.e. less than 1 in total), DivideByZero
        ''' error could result.
        ''' </summary>
        ''' <param name="left"></param>
        ''' <param name="title">Table title. If null, no title is entered, and no top row is added to the table.</param>
        ''' <param name="columnWidths">Used as proposed column widths. If their sum is larger than pageWidth, the
        ''' widths are scaled by the ratio of pageWidth to their sum.</param>
        ''' <param name="data">Holds the values to be printed in the table.</param>
        ''' <param name="borders">Determines visibility of borders in table/cells (same flags as for XRTable control).</param>
        ''' <param name="font">Font used for cells. default: DefaultFont.</param>
        ''' <param name="foreColor"></param>
        ''' <param name="backColor1"></param>
        ''' <param name="backColor2"></param>
        ''' <param name="headerRows">Number of rows to treat as the table's header, and set to repeat on top
        ''' of every page on which the table is printed on more than one page.</param>
        ''' <param name="headerColor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function addTable(ByVal left As Integer, ByRef title As String, ByRef columnWidths As Integer(),
                ByRef data As String(,), ByVal borders As DevExpress.XtraPrinting.BorderSide,
                ByVal font As Font, ByRef foreColor As Color, ByRef backColor1 As Color,
                ByRef backColor2 As Color, ByVal headerRows As Integer, ByRef headerColor As Color,
                ByVal keepTogether As Boolean) As DevExpress.XtraReports.UI.XRTable

            ' if column widths sum to more than page width, scale them down 
            Dim totalwidth As Integer = 0
            For i As Integer = 0 To columnWidths.GetUpperBound(0)
                totalwidth += columnWidths(i)
            Next
            ' columnWidths is ByRef, so the caller's array is changed. Example: widths 300, 300,
            ' 400 sum to 1000; with a page width of 750 the ratio is 0.75, giving 225, 225, 300.
            ' Flooring can leave the sum a few units below the page width.
            If totalwidth > pageWidth() Then
                Dim ratio As Single = CSng(pageWidth()) / totalwidth
                For i As Integer = 0 To columnWidths.GetUpperBound(0)
                    columnWidths(i) = Math.Floor(columnWidths(i) * ratio)
                Next
            End If
            ' The table gets its own report and is placed through an XRSubreport, which addControl
            ' always puts on the band directly rather than into a keepTogether panel.
            Dim tableRep As New DevExpress.XtraReports.UI.XtraReport()
            Dim tableFrame = New DevExpress.XtraReports.UI.ReportHeaderBand()
            tableFrame.Height = 0
            ' The second dimension of data gives the row count, since data is (column, row). Row
            ' height is 1.2 times the font height, e.g. 18 for a font 15 high.
            Dim table As DevExpress.XtraReports.UI.XRTable = Reports.Utils.createTable(
                data.GetUpperBound(1) - data.GetLowerBound(1) + 1,
                ((If(font Is Nothing, DefaultFont, font)).Height * 1.2), columnWidths,
                data, borders, If(font Is Nothing, DefaultFont, font), foreColor,
                backColor1, backColor2, headerRows, headerColor)
            table.CanGrow = False
            table.CanShrink = True
            table.Left = 0
            table.Top = 0

            If Not title Is Nothing Then
                '  add title . Where is the best place to define a title cell ? How is background color set for
                ' cells ? Is it set here and therefore too can be overridden, or perhaps by a single call to adjust titles ?
                Dim tellTitle As New DevExpress.XtraReports.UI.XRTableCell
                ' A 16-wide empty cell with only a bottom border indents the title; the title cell
                ' takes the rest of the table width.
                tellTitle.Width = 16
                tellTitle.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                Dim cellTitle As New DevExpress.XtraReports.UI.XRTableCell
                cellTitle.Text = title
                cellTitle.Font = SubReport.TABLE_TITLE_FONT
                cellTitle.Left = 16
                cellTitle.Width = table.Width - 16
                cellTitle.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                Dim row As New DevExpress.XtraReports.UI.XRTableRow()
                row.Width = table.Width
                row.Height = 16
                row.Cells.Add(tellTitle)
                row.Cells.Add(cellTitle)
                table.BeginInit()
                ' The title row goes above the rows built by createTable, and the table height
                ' grows by its 16.
                table.Rows.Insert(0, row)
                table.Height += row.Height
                table.EndInit()
            Else

            End If

            ' Here keepTogether is the Boolean parameter, which hides the panel field of the same
            ' name. The panel has a fixed height of the table plus 5.
            If keepTogether Then
                Dim titlePanel As DevExpress.XtraReports.UI.XRPanel = New DevExpress.XtraReports.UI.XRPanel
                titlePanel.Height = table.Height + 5
                titlePanel.Width = table.Width
                titlePanel.CanGrow = False
                titlePanel.CanShrink = False
                titlePanel.Controls.Add(table)
                tableFrame.Controls.Add(titlePanel)
            Else
                tableFrame.Controls.Add(table)
            End If

            tableRep.Bands.Add(tableFrame)

            Dim subRep As New DevExpress.XtraReports.UI.XRSubreport
            subRep.Height = 0
            subRep.Top = position
            subRep.Left = left
            subRep.ReportSource = tableRep
            addControl(subRep)
            advance(1) 'to make sure it'll never get placed in the same place...
            Return table
        End Function

        Public Sub addTableSplitted(ByVal left As Integer, ByRef title As String, ByRef data As String(,),
                ByVal borders As DevExpress.XtraPrinting.BorderSide, ByVal font As Font,
                 ByVal headerRows As Integer, ByVal keepTogether As Boolean,
                ByRef MaxCols As Integer, ByRef ColWidth0 As Integer, ByRef ColWidth As Integer)

            Dim widths() As Integer

            ' data is indexed (column, row) and column 0 holds row labels. Nsites is the last
            ' column index, which is also the number of columns after the labels.
            Dim Ndata As Integer = data.GetUpperBound(1) + 1
            Dim Nsites As Integer = data.GetUpperBound(0)
            Dim Nsites0 As Integer = 0
            While True
                ' Each pass shows up to MaxCols data columns plus the label column. Example: upper
                ' bound 7 and MaxCols 3 make Nsites0 run 0, 3, 6 with NcolsDash 3, 3, 1, so the
                ' blocks get 4, 4 and 2 widths, the first always ColWidth0.
                Dim NcolsDash As Integer = Math.Min(data.GetUpperBound(0) - Nsites0, MaxCols)
                Dim i As Integer
                ReDim Preserve widths(NcolsDash)
                For i = 0 To NcolsDash
                    widths(i) = ColWidth
                Next
                widths(0) = ColWidth0

                Dim datadash As String(,) = Reports.Utils.getSubArray(data, Nsites0, 0, NcolsDash + 1, Ndata)
                For j As Integer = 0 To Ndata - 1
                    ' Column 0 of every block is overwritten with the label column, so the labels
                    ' repeat in each block, as does the title.
                    datadash(0, j) = data(0, j)
                Next
                addTable(left, title, widths, datadash, borders, font, Color.Black, Color.White, Color.LightCyan, headerRows,
                         Color.LightCyan, keepTogether)
                Nsites0 += MaxCols
                ' At least one block is always added, even when data holds only the label column.
                If Nsites0 >= Nsites Then Exit While
            End While

        End Sub

        ''' <summary>
        ''' Adds a table to the report in a quick manner, perhaps for debugging purposes.
        ''' Each cell has a width of ca. 700/#cols clipped to a maximum of 150.
        ''' </summary>
        ''' <param name="left"></param>
        ''' <param name="data">Holds the values to be printed in the table.</param>
        ''' <param name="borders">Determines visibility of borders in table/cells (same flags as for XRTable control).</param>
        ''' <param name="font">Font used for cells. default: DefaultFont.</param>
        ''' <param name="headerRows">Number of rows to treat as the table's header, and set to repeat on top
        ''' of every page on which the table is printed on more than one page.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function addTableQuick(ByVal left As Integer,
                ByRef data As String(,), ByVal borders As DevExpress.XtraPrinting.BorderSide,
                ByVal font As Font, ByVal headerRows As Integer, ByVal keepTogether As Boolean) As DevExpress.XtraReports.UI.XRTable
            Dim widths(data.GetUpperBound(0)) As Integer
            ' This divides by the upper bound, not the column count: 5 columns give 700/4 = 175,
            ' clipped to 150, and 15 columns give 50 each. Sums above the page width are scaled
            ' down by addTable.
            Dim w As Integer = CInt(700 / Math.Max(data.GetUpperBound(0), 1))
            For i As Integer = 0 To data.GetUpperBound(0)
                widths(i) = Math.Min(w, 150)
            Next
            Return addTable(left, Nothing, widths, data, borders, font, Color.Black, Color.White, Color.LightCyan, headerRows, Color.LightCyan, keepTogether)
        End Function

        ''' <summary>
        ''' Adds bmp as a picture box element within a ReportBuilder
        ''' </summary>
        ''' <param name="left"></param>
        ''' <param name="bmp"></param>
        ''' <returns>
        ''' Reference to the Xtra Report Control that the Bitmap has been added as. Currently,
        ''' that is an XRPictureBox.
        ''' </returns>
        ''' <remarks></remarks>
        Public Function addImage(ByVal left As Integer, ByRef bmp As Bitmap) As DevExpress.XtraReports.UI.XRPictureBox
            If bmp Is Nothing Then Return Nothing
            Return addImage(left, bmp, bmp.Width, bmp.Height, ImageSizeMode.AutoSize)
        End Function

        Public Function addImage(ByVal left As Integer, ByRef bmp As Bitmap, ByVal width As Integer,
                ByVal height As Integer, ByVal sizeMode As DevExpress.XtraPrinting.ImageSizeMode) As DevExpress.XtraReports.UI.XRPictureBox
            If bmp Is Nothing Then Return Nothing
            Dim pbox = New DevExpress.XtraReports.UI.XRPictureBox
            pbox.Image = bmp
            pbox.Top = position
            pbox.Left = left
            pbox.Height = height
            pbox.Width = width
            pbox.Sizing = sizeMode
            ' if width exceeds pagewidth, adjust size to fit on page
            If pbox.Width > pageWidth() Then
                pbox.Width = pageWidth()
                pbox.Height = (CSng(pageWidth()) / width) * height
                pbox.Sizing = ImageSizeMode.ZoomImage
            End If
            addControl(pbox)
            ' Position advances by the final, possibly reduced, height.
            advance(pbox.Height)
            Return pbox
        End Function
        Private Sub addControl(ByRef c As DevExpress.XtraReports.UI.XRControl)
            ' Subreports always go on the band. Other controls go into the keepTogether panel when
            ' one is set, with Top made relative to the panel.
            If keepTogether Is Nothing Or TypeOf (c) Is DevExpress.XtraReports.UI.XRSubreport Then
                band.Controls.Add(c)
            Else
                c.Top = c.Top - keepTogether.Top ' To account for panel's top.
                keepTogether.Controls.Add(c)
            End If
        End Sub


        ''' <summary>
        ''' Returns pageWidth of the XtraReportBuilder's report having subtracted margins.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function pageWidth() As Integer
            ' One unit less than the space between margins: PageWidth 850 with margins 100 and 100
            ' gives 649.
            Return report.PageWidth - report.Margins.Left - report.Margins.Right - 1
        End Function
        ''' <summary>
        ''' Returns pageHeight of the XtraReportBuilder's report having subtracted margins.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function pageHeight() As Integer
            Return report.PageHeight - report.Margins.Top - report.Margins.Bottom - 1
        End Function

        '' Also checks on panels which hold tables, having the keepTogether property
        '' set to true.
        Private Shared Function calcHeight(ByRef ctrl As DevExpress.XtraReports.UI.XRControl) As Integer
            If ctrl Is Nothing Then
                Return 0
            ElseIf TypeOf (ctrl) Is DevExpress.XtraReports.UI.XRSubreport Then
                ' ReportSource must be a report with a ReportHeaderBand, as addTable builds. The
                ' height is the lowest bottom edge among its controls, measured recursively.
                Dim band As DevExpress.XtraReports.UI.ReportHeaderBand = _
                    CType(CType(ctrl, DevExpress.XtraReports.UI.XRSubreport).ReportSource,
                    DevExpress.XtraReports.UI.XtraReportBase).Bands.GetBandByType(
                    GetType(DevExpress.XtraReports.UI.ReportHeaderBand))
                Dim height As Integer = 0
                For Each c As DevExpress.XtraReports.UI.XRControl In band.Controls
                    height = Math.Max(height, c.Top + calcHeight(c))
                Next

                Return height
            ElseIf TypeOf (ctrl) Is DevExpress.XtraReports.UI.XRPanel Then
                ' Panels are measured by their children, not by their own Height.
                Dim height As Integer = 0
                For Each c As DevExpress.XtraReports.UI.XRControl In ctrl.Controls
                    height = Math.Max(height, c.Top + calcHeight(c))
                Next
                Return height
            Else
                Return ctrl.Height
            End If
        End Function
        Private Sub advance(ByVal pixels As Integer)
            ' With autoAdvance off, position stays unchanged.
            If autoAdvance Then position += pixels
        End Sub

        Private Sub adjustWidths(ByRef rep As DevExpress.XtraReports.UI.XtraReport, ByVal pWidth As Integer)
            For Each b As DevExpress.XtraReports.UI.Band In rep.Bands
                For Each c As DevExpress.XtraReports.UI.XRControl In b.Controls
                    ' Each control is clipped so its right edge ends at pWidth: Left 50 and Width
                    ' 700 with pWidth 700 becomes Width 650. Nested reports get the width
                    ' remaining to the right of the subreport's Left.
                    If c.Width + c.Left > pWidth Then c.Width = pWidth - c.Left
                    If TypeOf (c) Is DevExpress.XtraReports.UI.XRSubreport Then
                        With CType(c, DevExpress.XtraReports.UI.XRSubreport)
                            If Not .ReportSource Is Nothing Then
                                adjustWidths(.ReportSource, pWidth - c.Left)
                            End If
                        End With
                    End If
                Next
            Next

        End Sub


#Enable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a Return statement?
#Enable Warning BC42106 ' Function doesn't return a value on all code paths. Are you missing a Return statement?
#Enable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a Return statement?
    End Class
End Module
End Namespace
