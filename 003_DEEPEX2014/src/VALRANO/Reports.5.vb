' Loads localized text sections from files and fills in project placeholders, draws a title block
' under rendered images, builds DevExpress tables from 2-D string arrays, and stacks report
' controls from top to bottom. ReportContent reads a file chosen by base name and a three-letter
' language code. It splits the file into sections keyed by bracketed header lines, and can pass
' each section through replaceVariables. Utils returns a new, taller bitmap with a footer strip,
' and turns arrays indexed (column, row) into XRTable objects. XtraReportBuilder keeps one
' ReportHeaderBand and a running position: each add method places its control at position and then
' calls advance or changes position, and getReport attaches the band last.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_3D_Project
Imports TopoMarkMapProjections
Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class ReportContent

        ''' <summary>
        ''' Builds the path from fileDir, the name, an underscore, fileLang() and ".txt", so a
        ''' language named "English" reads "&lt;name&gt;_ENG.txt". If the file is missing, any
        ''' cached entry for the name stays as it was. Otherwise the old entry is replaced by a
        ''' dictionary that is registered before parsing starts. A read error or a repeated header
        ''' makes the catch end the parse, and only the sections stored before that point are kept.
        ''' </summary>
        Private Shared Sub loadFile(ByRef fileName As String)
            Dim filePath As String = fileDir + fileName + "_" + fileLang() + ".txt"
            Dim file As System.IO.StreamReader
            If (System.IO.File.Exists(filePath)) Then
                Try
                    file = New System.IO.StreamReader(filePath, System.Text.Encoding.Default)
                    Dim content As New Dictionary(Of String, String)
                    If (files.ContainsKey(fileName)) Then
                        files.Remove(fileName)
                    End If
                    files.Add(fileName, content)
                    Dim label As String = Nothing
                    Dim text As String = ""
                    Dim line As String
                    Dim trimmedLine As String
                    While (Not file.EndOfStream)
                        line = file.ReadLine()
                        trimmedLine = line.Trim()
                        ' A header is recognised on the trimmed line, so indented "[name]" lines
                        ' also start a new section.
                        If (trimmedLine.StartsWith("[") And trimmedLine.EndsWith("]")) Then
                            ' Stores the section that was open when the header was met. On the
                            ' first header no section is open yet, so nothing is stored.
                            If (label IsNot Nothing) Then
                                If (enableVariableReplacement) Then
                                    text = replaceVariables(text)
                                End If
                                ' Keys keep their brackets, so lookups must use "[name]" rather
                                ' than "name".
                                content.Add(label, text)
                                text = ""
                            End If
                            label = trimmedLine
                        ElseIf (line = "") Then
                            'do nothing
                        Else
                            ' Body lines keep their own indentation and are joined with CRLF. Only
                            ' fully empty lines are dropped. A line of spaces is not "" and so it
                            ' is kept.
                            text = IIf(text = "", "", text + vbCrLf) & line
                        End If
                    End While
                    ' The last section has no following header to trigger its storage, so it is
                    ' flushed here once the stream ends.
                    If (label IsNot Nothing) Then
                        If (enableVariableReplacement) Then
                            text = replaceVariables(text)
                        End If
                        content.Add(label, text)
                    End If
                Catch ex As Exception
                    'do nothing
                End Try
            End If
            ' Runs whether or not the file existed, and the catch absorbs anything Close raises.
            Try
                file.Close()
            Catch ex As Exception
                'do nothing
            End Try
        End Sub


        ''' <summary>
        ''' Takes the first three characters of the current language name in upper case, e.g.
        ''' "Deutsch" gives "DEU". Substring throws for names shorter than three characters.
        ''' </summary>
        Private Shared Function fileLang() As String
            Return ModMain.CurrentLanguage.name.Substring(0, 3).ToUpper()
        End Function

        ''' <summary>
        ''' Uses the default design section and stage.
        ''' </summary>
        Private Shared Function replaceVariables(ByRef text As String) As String
            Return replaceVariables(text, defaultDesignSectionIndex, defaultStageIndex)
        End Function

        ''' <summary>
        ''' Uses the given design section with the default stage.
        ''' </summary>
        Private Shared Function replaceVariables(ByRef text As String, ByVal designSectionIndex As Integer) As String
            Return replaceVariables(text, designSectionIndex, defaultStageIndex)
        End Function

        ''' <summary>
        ''' Applies plain, case-sensitive String.Replace calls, taking the project fields from the
        ''' design section at designSectionIndex. An index outside DesignSections throws before any
        ''' replacement is returned. The stage index is accepted but the replacements shown here do
        ''' not use it.
        ''' </summary>
        Private Shared Function replaceVariables(ByVal text As String, ByVal designSectionIndex As Integer, ByVal stageIndex As Integer) As String
            text = text.Replace("{project_name}", Project3D.DesignSections(designSectionIndex).ProjectInfo.Name)
            text = text.Replace("{company_name}", Project3D.DesignSections(designSectionIndex).ProjectInfo.Company)
            text = text.Replace("{engineer_name}", Project3D.DesignSections(designSectionIndex).ProjectInfo.Engineer)
            text = text.Replace("{file_number}", Project3D.DesignSections(designSectionIndex).ProjectInfo.FileNumber)
            ' The time stamp and the date each read DateTime.Now separately and are formatted with
            ' the current culture.
            text = text.Replace("{current_time_stamp}", System.DateTime.Now.ToString())
            text = text.Replace("{current_date}", System.DateTime.Now.ToShortDateString())
            ' Inserts the raw index as it is, without adding one.
            text = text.Replace("{design_section_number}", designSectionIndex.ToString())
            text = text.Replace("{design_section_name}", Project3D.DesignSections(designSectionIndex).Name)
            ' String.Replace with a Nothing new value removes the placeholder, so an unset file
            ' name leaves "{file_name_full}" blank.
            text = text.Replace("{file_name_full}", MyProjectFilename)
            Try
                If (MyProjectFilename = "" Or MyProjectFilename Is Nothing) Then
                    text.Replace("{project_name}", "Untitled")
                Else
                    ' Takes the last separator of either slash kind, and the last dot. For
                    ' "C:\p\wall.prj", indexA is 4 and indexB is 9, so Substring(5, 4) gives
                    ' "wall".
                    Dim indexA As Integer = Math.Max(MyProjectFilename.LastIndexOf("\"), MyProjectFilename.LastIndexOf("/"))
                    Dim indexB As Integer = MyProjectFilename.LastIndexOf(".")
                    ' A path with no separator, or one only at index 0, is used whole. When a dot
                    ' comes before the last separator, the negative length throws and the catch
                    ' returns text with the earlier replacements only.
                    If (indexA > 0) Then
                        text = text.Replace("{project_name}", IIf(indexB > 0, MyProjectFilename.Substring(indexA + 1, indexB - indexA - 1), MyProjectFilename.Substring(indexA + 1)))
                    Else
                        text = text.Replace("{project_name}", MyProjectFilename)
                    End If
                End If
            Catch ex As Exception

            End Try
            Return text
        End Function
    End Class

    Public Class Utils
        ''' <summary>
        ''' Returns the fixed owner string that callers can pass to insertInfoRectangle.
        ''' </summary>
        Public Shared Function infoRectOwner() As String
            Return "Northwind Geotechnics Ltd"
        End Function
        ''' <summary>
        ''' The quay-wall-only check runs last, so it overrides the SPW label when both flags are
        ''' set.
        ''' </summary>
        Public Shared Function infoRectVersion() As String
            Dim version As String = "RenveVo 2025"

            If (IsBasicSPW) Then
                version = "RenveVo-SPW"
            End If

            If VersionIsQuayWallOnly = True Then
                version = "QuayWalls 2025"
            End If

            Return version
        End Function

        ''' <summary>
        ''' Returns True only when ":\" sits at index 1, as in "C:\data". UNC paths, "C:/data" and
        ''' rooted "\data" all give False, and a Nothing path throws.
        ''' </summary>
        Public Shared Function isAbsolutePath(ByRef path As String) As Boolean
            If (path.IndexOf(":\") = 1) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Releases the GDI bitmap handle that Bitmap.GetHbitmap allocates. GDI+ does not free that
        ''' handle itself.
        ''' </summary>
        <DllImport("gdi32.dll")>
        Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Round-trips the bitmap through an HBITMAP, saves it as BMP into memory and writes the
        ''' bytes as base64 at the writer's current position. The Finally frees the handle even when
        ''' Save or WriteBase64 throws.
        ''' </summary>
        Public Shared Sub writeImageToXML(ByRef bmp As Bitmap, ByRef xml As System.Xml.XmlTextWriter)
            Dim hBmp As IntPtr = bmp.GetHbitmap()
            Try
                Using img As Image = Image.FromHbitmap(hBmp), stream As New System.IO.MemoryStream
                    img.Save(stream, ImageFormat.Bmp)
                    Dim bytes() As Byte = stream.ToArray()
                    xml.WriteBase64(bytes, 0, bytes.Length)
                End Using
            Finally
                Try
                    DeleteObject(hBmp)
                Catch ex As EntryPointNotFoundException
                    ' Under Mono gdi32 maps to libgdiplus, which has no DeleteObject.
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Uses the shared logoImage. OptUseBasic chooses between the plain title strip and the
        ''' full ruled title block.
        ''' </summary>
        Public Shared Function insertInfoRectangle(ByRef bmp As Bitmap, ByRef title As String, ByRef author As String, ByRef company As String, ByRef owner As String, ByRef version As String, ByRef fileName As String, ByRef time As String, ByRef OptUseBasic As Boolean) As Bitmap
            If OptUseBasic Then
                Return insertInfoBottomBasic(bmp, title, author, company, owner, version, fileName, time, logoImage)
            Else
                Return insertInfoRectangleFull(bmp, title, author, company, owner, version, fileName, time, logoImage)
            End If
        End Function
        ''' <summary>
        ''' Same dispatch as the other overload, but with a caller-supplied logo.
        ''' </summary>
        Public Shared Function insertInfoRectangle(ByRef bmp As Bitmap, ByRef title As String, ByRef author As String, ByRef company As String, ByRef owner As String, ByRef version As String, ByRef fileName As String, ByRef time As String, ByRef OptUseBasic As Boolean, ByRef logo As Bitmap) As Bitmap
            If OptUseBasic Then
                Return insertInfoBottomBasic(bmp, title, author, company, owner, version, fileName, time, logo)
            Else
                Return insertInfoRectangleFull(bmp, title, author, company, owner, version, fileName, time, logo)
            End If
        End Function

        ''' <summary>
        ''' Column widths scale with the image: x1 = max(200, W/3) and x2 = max(150, W/4), and the
        ''' row height grows in proportion to x1. For W = 900, x1 = 300, x2 = 225 and heightRow =
        ''' 20*300/200 = 30. That gives a 90 px strip, so the result is 900 by (H + 90). Images
        ''' narrower than 600 px keep x1 = 200 and 20 px rows.
        ''' </summary>
        Public Shared Function insertInfoRectangleFull(ByRef bmp As Bitmap, ByRef title As String, ByRef author As String, ByRef company As String, ByRef owner As String, ByRef version As String, ByRef fileName As String, ByRef time As String, ByRef logo As Bitmap) As Bitmap
            Dim x1 As Integer = Math.Max(200, bmp.Width / 3)
            Dim x2 As Integer = Math.Max(150, bmp.Width / 4)
            Dim heightRow As Integer = 20 * x1 / 200
            Dim heightBase As Integer = 3 * heightRow
            Dim width As Integer = bmp.Width()
            Dim height As Integer = bmp.Height + heightBase
            Dim graph As Bitmap = New Bitmap(width, height, PixelFormat.Format32bppArgb)
            ' A new Bitmap under Mono reports 0 dpi, which SetResolution refuses: the screen's dpi, that a new
            ' Bitmap has on Windows, stands in.
            graph.SetResolution(If(bmp.HorizontalResolution > 0, bmp.HorizontalResolution, Graphics.FromImage(graph).DpiX), If(bmp.VerticalResolution > 0, bmp.VerticalResolution, Graphics.FromImage(graph).DpiY))
            Dim rect As Graphics = Graphics.FromImage(graph)
            Dim line As Pen = New Pen(Color.Black, 1)
            rect.Clear(Color.White)
            ' DrawImage(img, x, y) scales by the ratio of source to target dpi, so the resolutions
            ' matched above make the source draw at one pixel per pixel in the top-left corner.
            rect.DrawImage(bmp, 0, 0)
            ' The four lines frame the whole new image, with the right and bottom edges on the
            ' last pixel row and column.
            rect.DrawLine(line, 1, 1, width - 1, 1)
            rect.DrawLine(line, 1, 1, 1, height - 1)
            rect.DrawLine(line, 1, height - 1, width - 1, height - 1)
            rect.DrawLine(line, width - 1, 1, width - 1, height - 1)
            ' Separates the original image from the footer strip.
            rect.DrawLine(line, 1, height - heightBase, width - 1, height - heightBase)
            ' The bottom row line stops at the right column, so the file-name row spans the left
            ' and middle areas.
            rect.DrawLine(line, 1, height - heightRow, width - x2, height - heightRow)
            ' Splits the right column into three rows at about two thirds and one third of the
            ' strip. For heightBase = 90, CInt(59.94) = 60 and CInt(29.97) = 30.
            rect.DrawLine(line, width - x2, height - CInt(heightBase * 0.666), width - 1, height - CInt(heightBase * 0.666))
            rect.DrawLine(line, width - x2, height - CInt(heightBase * 0.333), width - 1, height - CInt(heightBase * 0.333))
            ' The middle divider stops at the bottom row, leaving that row as one cell under the
            ' left and middle areas.
            rect.DrawLine(line, x1, height - heightBase, x1, height - heightRow)
            rect.DrawLine(line, width - x2, height - heightBase, width - x2, height - 1)
            Dim font9 As Font = New Font("Times New Roman", 9, System.Drawing.FontStyle.Regular)
            ' Company goes in the top-left row, author in the second row and the file name in the
            ' bottom row, with text from lstr as a prefix. The font sizes stay fixed while rows
            ' scale with width, so wide images get roomier cells.
            rect.DrawString(lstr(346) & author, font9, System.Drawing.Brushes.Black, 6, height - heightBase + heightRow)
            rect.DrawString(lstr(347) & company, font9, System.Drawing.Brushes.Black, 6, height - heightBase + 2)
            rect.DrawString(fileName, font9, System.Drawing.Brushes.Black, 6, height - heightRow + 2)
            Dim font7 As Font = New Font("Times New Roman", 7, System.Drawing.FontStyle.Regular)
            ' Owner, version and time fill the three right-hand rows from top to bottom.
            rect.DrawString(owner, font7, System.Drawing.Brushes.Black, width - x2 + 5, height - heightBase + 3)
            rect.DrawString(version, font7, System.Drawing.Brushes.Black, width - x2 + 5, height - CInt(heightBase * 0.666) + 3)
            rect.DrawString(time, font7, System.Drawing.Brushes.Black, width - x2 + 5, height - CInt(heightBase * 0.333) + 3)
            Dim font10 As Font = New Font("Times New Roman", 10, System.Drawing.FontStyle.Regular)
            Dim str As String = title
            If GeneralDemoMode Then
                str += vbCrLf & "Demo mode: No professional use"
            End If
            ' Centres the title between x1 and width - x2. For W = 900, CInt(975 / 2) rounds 487.5
            ' to the even 488, and half the measured text width is then subtracted. In demo mode
            ' the added line is measured with the title.
            rect.DrawString(str, font10, System.Drawing.Brushes.Black, CInt((x1 + width - x2) / 2) - CInt(rect.MeasureString(str, font10).Width / 2), height - heightBase + 8)
            ' Frees the drawing objects. The returned bitmap belongs to the caller, and the input
            ' bitmap is not disposed.
            font10.Dispose()
            font7.Dispose()
            font9.Dispose()
            line.Dispose()
            rect.Dispose()
            Return graph
        End Function

        ''' <summary>
        ''' Adds a fixed 60 px strip whatever the image size and draws only the title, in 12 pt
        ''' type, with no grid.
        ''' </summary>
        Public Shared Function insertInfoBottomBasic(ByRef bmp As Bitmap, ByRef title As String, ByRef author As String, ByRef company As String, ByRef owner As String, ByRef version As String, ByRef fileName As String, ByRef time As String, ByRef logo As Bitmap) As Bitmap
            Dim x1 As Integer = 200
            Dim x2 As Integer = 150
            Dim heightRow As Integer = 20
            Dim heightBase As Integer = 3 * heightRow
            Dim width As Integer = bmp.Width()
            Dim height As Integer = bmp.Height + heightRow * 3
            Dim graph As Bitmap = New Bitmap(width, height, PixelFormat.Format32bppArgb)
            ' A new Bitmap under Mono reports 0 dpi, which SetResolution refuses: the screen's dpi, that a new
            ' Bitmap has on Windows, stands in.
            graph.SetResolution(If(bmp.HorizontalResolution > 0, bmp.HorizontalResolution, Graphics.FromImage(graph).DpiX), If(bmp.VerticalResolution > 0, bmp.VerticalResolution, Graphics.FromImage(graph).DpiY))
            Dim rect As Graphics = Graphics.FromImage(graph)
            Dim line As Pen = New Pen(Color.Black, 1)
            rect.Clear(Color.White)
            rect.DrawImage(bmp, 0, 0)

            Dim font10 As Font = New Font("Times New Roman", 12, System.Drawing.FontStyle.Regular)
            Dim str As String = title
            If GeneralDemoMode Then
                str += vbCrLf & "Demo mode: No professional use"
            End If
            ' The centre uses the constant x1 = 200 and x2 = 150, so it sits at (W + 50) / 2, 25
            ' px right of the image centre. For W = 800 that is 425.
            rect.DrawString(str, font10, System.Drawing.Brushes.Black, CInt((x1 + width - x2) / 2) - CInt(rect.MeasureString(str, font10).Width / 2), height - heightRow * 3 + 8)
            font10.Dispose()
            line.Dispose()
            rect.Dispose()

            Return graph
        End Function

        ''' <summary>
        ''' Table width is the sum of columnWidths and table height is rowHeight × rowCount. data is
        ''' read as data(column, row) and must cover every column index and every row. Any
        ''' exception, including an index out of range, makes the function return Nothing rather
        ''' than a partial table.
        ''' </summary>
        Public Shared Function createTable(ByVal rowCount As Integer, ByVal rowHeight As Integer, ByRef columnWidths() As Integer, ByRef data(,) As String, ByVal borders As BorderSide, ByVal font As Font, ByRef foreColor As Color, ByRef backColor1 As Color, ByRef backColor2 As Color, ByVal headerRows As Integer, ByRef headerColor As Color) As XRTable
            Try
                ' Raises short rows to 1.2 × the font's pixel height, rounded to Integer. A 15 px
                ' font gives at least 18.
                If (rowHeight < font.Height * 1.2) Then
                    rowHeight = font.Height * 1.2
                End If
                Dim tableWidth As Integer = 0
                For i As Integer = columnWidths.GetLowerBound(0) To columnWidths.GetUpperBound(0)
                    tableWidth += columnWidths(i)
                Next
                Dim table As New XRTable
                ' BeginInit and EndInit bracket the building of rows and cells so the table is
                ' laid out once at the end.
                table.BeginInit()
                table.Rows.Clear()
                table.Borders = borders
                table.Size = New Size(tableWidth, rowHeight * rowCount)
                For rowIndex As Integer = 0 To rowCount - 1
                    Dim tableRow As New XRTableRow
                    tableRow.Cells.Clear()
                    tableRow.Size = New Size(tableWidth, rowHeight)
                    ' Rows and cells neither grow nor shrink, so every row keeps rowHeight
                    ' whatever its text.
                    tableRow.CanGrow = False
                    tableRow.CanShrink = False
                    For columnIndex As Integer = columnWidths.GetLowerBound(0) To columnWidths.GetUpperBound(0)
                        Dim tableCell As New XRTableCell
                        tableCell.TextAlignment = TextAlignment.MiddleCenter
                        tableCell.Size = New Size(columnWidths(columnIndex), rowHeight)
                        tableCell.Font = font
                        tableCell.CanGrow = False
                        tableCell.CanShrink = False
                        tableCell.ForeColor = foreColor
                        If (rowIndex < headerRows) Then
                            tableCell.BackColor = headerColor
                        Else
                            ' Parity of rowIndex + headerRows makes the first data row always use
                            ' backColor1, because that sum is 2 × headerRows. With one header row,
                            ' row 1 gets backColor1, row 2 gets backColor2, and so on.
                            If ((rowIndex + headerRows) Mod 2 = 0) Then
                                tableCell.BackColor = backColor1
                            Else
                                tableCell.BackColor = backColor2
                            End If
                        End If
                        ' With data Nothing, the cells are built empty and only size and colour
                        ' are set.
                        If (data IsNot Nothing) Then
                            tableCell.Text = data(columnIndex, rowIndex)
                        End If
                        tableRow.Cells.Add(tableCell)
                    Next
                    table.Rows.Add(tableRow)
                Next
                table.EndInit()

                Return table

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Inserts a single header row.
        ''' </summary>
        Public Shared Sub addHeaderRow(ByRef table(,) As String)
            addHeaderRow(table, 1)
        End Sub

        ''' <summary>
        ''' ReDim Preserve can only grow the last dimension, so rows are the second index. Copying
        ''' runs from the bottom up so no row is overwritten before it is moved. For a 3×2 array
        ''' with count 1, row 1 moves to row 2 and row 0 to row 1, and row 0 keeps its old text,
        ''' since nothing clears the top count rows. A Nothing table throws, and the catch ignores
        ''' it.
        ''' </summary>
        Public Shared Sub addHeaderRow(ByRef table(,) As String, ByVal count As Integer)
            Try
                Dim columns As Integer = table.GetUpperBound(0)
                Dim rows As Integer = table.GetUpperBound(1)
                ReDim Preserve table(columns, rows + count)
                Dim offset As Integer
                For i As Integer = rows To 0 Step -1
                    offset = i + count
                    For j As Integer = 0 To columns
                        table(j, offset) = table(j, i)
                    Next
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Copies a w by h block starting at column x and row y. Any cell outside the source
        ''' throws, and the function then returns Nothing. w or h of 0 gives an empty array.
        ''' </summary>
        Public Shared Function getSubArray(ByRef table(,) As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As String(,)
            Try
                Dim subArray(w - 1, h - 1) As String
                For xx As Integer = 0 To w - 1
                    For yy As Integer = 0 To h - 1
                        subArray(xx, yy) = table(xx + x, yy + y)
                    Next
                Next
                Return subArray
            Catch ex As Exception

            End Try
            Return Nothing
        End Function

    End Class


    ' objects for creating/exending reports dynamically.	

    Partial Public Class XtraReportBuilder

        ''' <summary>
        ''' report and band are what getReport returns. keepTogether holds a panel only between
        ''' beginKeepTogether and endKeepTogether.
        ''' </summary>
        Dim report As XtraReport = Nothing
        Dim band As ReportHeaderBand = Nothing
        Dim keepTogether As XRPanel = Nothing

        ''' <summary>
        ''' Shared by all builders and used wherever a Nothing font is passed.
        ''' </summary>
        Private Shared defaultFont As New Font("Times New Roman", 10, System.Drawing.FontStyle.Regular)

        ''' <summary>
        ''' The band starts at zero height.
        ''' </summary>
        Public Sub New()
            report = New XtraReport()
            band = New ReportHeaderBand()
            band.Height = 0
            position = 0
            autoAdvance = True

        End Sub

        ''' <summary>
        ''' Clears the bands before adding the single band, so repeated calls do not duplicate it.
        ''' adjustWidths runs on each call.
        ''' </summary>
        Public Function getReport() As XtraReport
            report.Bands.Clear()
            report.Bands.Add(band)
            adjustWidths(report, pageWidth())
            Return report
        End Function

        Public Function getBand() As Band
            Return band
        End Function

        Public Sub setAutoAdvance(ByVal advance As Boolean)
            autoAdvance = advance
        End Sub

        Public Function getAutoAdvance() As Boolean
            Return autoAdvance
        End Function

        ''' <summary>
        ''' Opens a full-width panel at the current position. A second call while one is open reuses
        ''' the open panel.
        ''' </summary>
        Public Sub beginKeepTogether()
            If (keepTogether Is Nothing) Then
                keepTogether = New XRPanel
                keepTogether.Left = 0
                keepTogether.Top = position
                keepTogether.Width = pageWidth()
            End If
        End Sub

        ''' <summary>
        ''' Sizes the panel to the lowest bottom among its controls, measured with calcHeight, then
        ''' adds it to the band. The field is cleared so the next beginKeepTogether starts a new
        ''' panel. Without an open panel this does nothing.
        ''' </summary>
        Public Sub endKeepTogether()
            If (keepTogether IsNot Nothing) Then
                keepTogether.Height = 0
                For Each control As XRControl In keepTogether.Controls
                    Dim height As Integer = calcHeight(control)
                    If (keepTogether.Height < control.Top + height) Then
                        keepTogether.Height = control.Top + height
                    End If
                Next
                band.Controls.Add(keepTogether)
                keepTogether = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Moves position down by pixels (4 by default) and returns the new position.
        ''' </summary>
        Public Function addSpace(Optional ByVal pixels As Integer = 4) As Integer
            position += pixels
            Return position
        End Function

        ''' <summary>
        ''' The subreport control starts with zero height and advances by only 1, because its real
        ''' height is known only when the report prints. A Nothing subreport adds nothing.
        ''' </summary>
        Public Function addSubreport(ByVal left As Integer, ByRef subreport As XtraReport) As XtraReport
            If (subreport IsNot Nothing) Then
                Dim sub_ As New XRSubreport
                sub_.ReportSource = subreport
                sub_.Height = 0
                sub_.Width = pageWidth() - left
                sub_.Top = position
                sub_.Left = left
                addControl(sub_)
                advance(1)
            End If
            Return subreport
        End Function

        ''' <summary>
        ''' Adds page break.
        ''' </summary>
        ''' <returns>The page break added</returns>
        ''' <remarks></remarks>
        Public Function addPageBreak() As XRPageBreak
            ' Places the break at the current position and moves 4 past it.
            Dim pb As New XRPageBreak()
            pb.Top = position
            addControl(pb)
            advance(4)
            Return pb
        End Function

        ''' <summary>
        ''' Adds text.
        ''' </summary>
        ''' <param name="left">Left</param>
        ''' <param name="text">Text</param>
        ''' <param name="font">Font</param>
        ''' <returns>The label added</returns>
        ''' <remarks></remarks>
        Public Function addLine(ByVal left As Integer, ByRef text As String, ByRef font As Font) As XRLabel
            ' Makes the label reach from left to the right page edge.
            Return addLine(left, pageWidth() - left, text, font)
        End Function

        ''' <summary>
        ''' A single line exactly one font height tall that cannot grow. Position advances by that
        ''' height.
        ''' </summary>
        Public Function addLine(ByVal left As Integer, ByVal width As Integer, ByRef text As String, ByRef font As Font) As XRLabel
            Dim label As New XRLabel()
            label.Text = text
            label.Font = IIf(font Is Nothing, defaultFont, font)
            label.Top = position
            label.Left = left
            label.Height = label.Font.Height
            label.Width = width
            label.CanGrow = False
            addControl(label)
            advance(label.Height)
            Return label
        End Function

        ''' <summary>
        ''' Nothing or empty text returns Nothing and adds no control. Otherwise the label is made
        ''' multiline and growable after addLine has already advanced by one line height.
        ''' </summary>
        Public Function addLines(ByVal left As Integer, ByRef text As String, ByRef font As Font) As XRLabel
            If (text Is Nothing Or text = "") Then
                Return Nothing
            Else
                Dim label As XRLabel = addLine(left, pageWidth() - left, text, font)
                label.Multiline = True
                label.CanGrow = True
                label.CanShrink = True
                Return label
            End If
        End Function

        ''' <summary>
        ''' Adds text. Creates a new subreport
        ''' </summary>
        ''' <param name="left">Left</param>
        ''' <param name="text">Text</param>
        ''' <returns>Made label</returns>
        ''' <remarks></remarks>
        Public Function addText(ByVal left As Integer, ByRef text As String, ByVal font As Font) As XRLabel
            ' Text from left to the right page edge.
            Return addText(left, pageWidth() - left, text, font)
        End Function

        ''' <summary>
        ''' Same as the other overload, with optional centring.
        ''' </summary>
        Public Function addText(ByVal left As Integer, ByRef text As String, ByVal font As Font, ByVal Center As Boolean) As XRLabel
            Return addText(left, pageWidth() - left, text, font, Center)
        End Function

        ''' <summary>
        ''' Adds text. Creates a new subreport
        ''' </summary>
        ''' <param name="left">Left</param>
        '''  <param name="width">Width</param>
        ''' <param name="text">Text</param>
        ''' <returns>Made label</returns>
        ''' <remarks></remarks>
        Public Function addText(ByVal left As Integer, ByVal width As Integer, ByRef text As String, ByVal font As Font) As XRLabel
            ' Puts the label in its own zero-height report inside a subreport, so long text can
            ' grow at print time without overlapping later controls. The local report and band
            ' shadow the builder's fields. Only 1 px is advanced here.
            Dim report As New XtraReport
            Dim band As New ReportHeaderBand()
            band.Height = 0
            Dim label As New XRLabel
            label.Text = text
            label.CanGrow = True
            label.CanShrink = True
            label.Left = 0
            label.Top = 0
            label.Width = width
            label.Multiline = True
            label.Font = IIf(font Is Nothing, defaultFont, font)
            band.Controls.Add(label)
            report.Bands.Add(band)
            Dim sub_ As New XRSubreport()
            sub_.Height = 0
            sub_.Top = position
            sub_.Left = left
            sub_.ReportSource = report
            addControl(sub_)
            advance(1)
            Return label
        End Function

        ''' <summary>
        ''' Same as the other overload, but Center sets middle-centre alignment.
        ''' </summary>
        Public Function addText(ByVal left As Integer, ByVal width As Integer, ByRef text As String, ByVal font As Font, ByVal Center As Boolean) As XRLabel
            Dim report As New XtraReport
            Dim band As New ReportHeaderBand()
            band.Height = 0
            Dim label As New XRLabel
            label.Text = text
            label.CanGrow = True
            label.CanShrink = True
            label.Left = 0
            label.Top = 0
            label.Width = width
            label.Multiline = True
            label.Font = IIf(font Is Nothing, defaultFont, font)
            If Center = True Then label.TextAlignment = TextAlignment.MiddleCenter
            band.Controls.Add(label)
            report.Bands.Add(band)
            Dim sub_ As New XRSubreport()
            sub_.Height = 0
            sub_.Top = position
            sub_.Left = left
            sub_.ReportSource = report
            addControl(sub_)
            advance(1)
            Return label
        End Function

        ''' <summary>
        ''' Adds a table.
        ''' </summary>
        ''' <param name="left">Left</param>
        ''' <param name="columnWidths">An array containing the widths of each column</param>
        ''' <param name="data">Data for the table [x,y]</param>
        ''' <param name="borders">The table's borders</param>
        ''' <param name="font">The font for the table</param>
        ''' <param name="headerRows">The amount of rows at the top which is the header of the table</param>
        ''' <returns>The table added</returns>
        ''' <remarks></remarks>
        Public Function addTable(ByVal left As Integer, ByRef columnWidths() As Integer, ByRef data(,) As String, ByVal borders As BorderSide, ByVal font As Font, Optional ByVal headerRows As Integer = 1, Optional ByVal keepTogether As Boolean = True) As XRTable
            ' Passes a Nothing title and the default colours: black text, rows in white and light
            ' cyan, and a light-cyan header, so the header and backColor2 rows share one colour.
            Return addTable(left, Nothing, columnWidths, data, borders, font, Color.Black, Color.White, Color.LightCyan, headerRows, Color.LightCyan, keepTogether)
        End Function

        ''' <summary>
        ''' Adds a table.
        ''' </summary>
        ''' <param name="left">Left</param>
        ''' <param name="title">Title of the table</param>
        ''' <param name="columnWidths">An array containing the widths of each column</param>
        ''' <param name="data">Data for the table [x,y]</param>
        ''' <param name="borders">The table's borders</param>
        ''' <param name="font">The font for the table</param>
        ''' <param name="headerRows">The amount of rows at the top which is the header of the table</param>
        ''' <returns>The table added</returns>
        ''' <remarks></remarks>
        Public Function addTable(ByVal left As Integer, ByRef title As String, ByRef columnWidths() As Integer, ByRef data(,) As String, ByVal borders As BorderSide, ByVal font As Font, Optional ByVal headerRows As Integer = 1, Optional ByVal keepTogether As Boolean = True) As XRTable
            ' Same defaults as the untitled overload, passing the title through.
            Return addTable(left, title, columnWidths, data, borders, font, Color.Black, Color.White, Color.LightCyan, headerRows, Color.LightCyan, keepTogether)
        End Function


    End Class

End Module
End Namespace
