' Builds the report sections that list the project's 3D point loads and uniform area surcharges.
' The public pointLoads and areaLoads each write a title and intro text through XtraReportBuilder,
' then append one subreport per load, built by the private pointLoad or areaLoad. Those helpers
' stack labels and tables in a single ReportHeaderBand, tracking the vertical position by hand.
' Tables come from Utils.createTable. The shared TABLE_* colour values are copied into locals,
' passed in, and written back afterwards. An exception in any builder makes it return Nothing
' instead of a partial report.
Imports System.Windows.Forms
Imports DevExpress.XtraReports.UI

Imports System.Drawing
Imports System.Drawing.BufferedGraphicsManager
Imports System.Drawing.Drawing2D

Imports DevExpress.XtraReports
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports DevExpress.Utils

Namespace DEEPEX2014
Partial Module Reports
Partial Class SubReport
    '
    Private Shared Function pointLoad(ByRef load As PointLoad, ByVal index As Integer) As XtraReport
        ' Any exception jumps past the Try and returns Nothing, and pointLoads passes that Nothing
        ' straight to addSubreport.
        Try
            Dim result As New XtraReport
            ' One band holds every control. Y is the next free vertical position and grows by each
            ' control's height after the control is added.
            Dim band As New ReportHeaderBand : band.Height = 0
            '
            Dim Y As Integer = 0
            Dim label As XRLabel
            'title
            label = New XRLabel : label.Text = strings.SelectSingleNode("Str274").InnerText + index.ToString + ": " + load.Name
            ' The title is indented 16 and has a fixed height of 16, so Y grows by 16. The index
            ' is zero-based, so the first load is shown with the Str274 text followed by "0: " and
            ' its name.
            label.Top = Y : label.Left = 16 : label.Height = 16 : label.Width = 500 : label.Font = TABLE_TITLE_FONT
            band.Controls.Add(label) : Y += 16
            'area load type
            label = New XRLabel : label.Text = IIf(load.IsPerm, strings.SelectSingleNode("Str260").InnerText, strings.SelectSingleNode("Str261").InnerText)
            ' IsPerm picks the Str260 text when true and the Str261 text otherwise.
            label.Top = Y : label.Left = 0 : label.Height = SECTION_TEXT_HEIGHT : label.Width = 600 : label.Font = SECTION_TEXT_FONT
            band.Controls.Add(label) : Y += SECTION_TEXT_HEIGHT
            'coordinates
            label = New XRLabel : label.Text = "X = " + CStr(load.X) + ", Y = " + CStr(load.Y)
            label.Top = Y : label.Left = 0 : label.Height = SECTION_TEXT_HEIGHT : label.Width = 600 : label.Font = SECTION_TEXT_FONT
            band.Controls.Add(label) : Y += SECTION_TEXT_HEIGHT
            'load values

            'create table
            Dim tableCols(3) As Integer
            ' Four column widths, adding up to 300 in all.
            tableCols(0) = 80 : tableCols(1) = 80 : tableCols(2) = 70 : tableCols(3) = 70
            Dim val_yes As String = strings.SelectSingleNode("Str263").InnerText
            Dim val_no As String = strings.SelectSingleNode("Str264").InnerText
            '
            Dim tableVals(3, load.IsActive.Length + 1) As String
            ' Row 0 holds the column names. Row 1 holds units and the yes/no legend.
            tableVals(0, 0) = "Stage No" : tableVals(1, 0) = "Active" : tableVals(2, 0) = "Elev." : tableVals(3, 0) = "Pz"
            tableVals(0, 1) = "" : tableVals(1, 1) = val_yes + "/" + val_no : tableVals(2, 1) = "(" + Project3D.GeneralInfo.UnitL + ")" : tableVals(3, 1) = "(" + Project3D.GeneralInfo.UnitS + ")"
            ' Stage i goes to row i + 2. Z and Pz are read at the same index, so they need at
            ' least as many entries as IsActive. Their values become text through implicit
            ' conversion.
            For i As Integer = 0 To load.IsActive.GetUpperBound(0)
                tableVals(0, i + 2) = i.ToString
                tableVals(1, i + 2) = IIf(load.IsActive(i), val_yes, val_no)
                tableVals(2, i + 2) = load.Z(i)
                tableVals(3, i + 2) = load.Pz(i)
            Next
            ' This must equal the number of rows in tableVals: stages plus the two header rows.
            Dim rowsCount As Integer = load.IsActive.Length + 2
            Dim CellPaddingTop As Integer = 8
            Dim border As DevExpress.XtraPrinting.BorderSide = BorderSide.All
            Dim TextFont As Font = TABLE_FONT
            Dim TextColor As Color = Color.Black
            Dim BackColor1 = TABLE_BACKCOLOR1
            Dim BackColor2 = TABLE_BACKCOLOR2
            Dim headRowsCount As Integer = 2
            Dim headRowBackColor = TABLE_HEAD_BACKCOLOR
            ' Whatever the colour locals hold after the call is written back to the shared fields,
            ' so later tables start from those values.
            Dim table As XRTable = Utils.createTable(rowsCount, CellPaddingTop, tableCols, tableVals, border, TextFont, TextColor, BackColor1, BackColor2, headRowsCount, headRowBackColor)
            TABLE_HEAD_BACKCOLOR = headRowBackColor
            TABLE_BACKCOLOR2 = BackColor2
            TABLE_BACKCOLOR1 = BackColor1
            ' The table sits directly under the last label, at the current Y.
            table.Top = 0 + Y : table.Left = 0
            band.Controls.Add(table)
            '
            result.Bands.Add(band)
            '
            Return result
        Catch ex As Exception
        End Try
        ' Reached only after an exception.
        Return Nothing
    End Function
    Public Shared Function pointLoads() As XtraReport
        Try
            Dim rep As New XtraReportBuilder
            Dim pLoads() As PointLoad = Project3D.PointLoads
            Dim lbl As XRLabel
            '============================================================================================================================================
            '3DPointLoads 
            '============================================================================================================================================
            'title
            lbl = rep.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("3DPointLoads", "title"), SECTION_TITLE_FONT)
            ' A 2-wide bottom border underlines the section title, followed by 4 units of space.
            lbl.Borders = BorderSide.Bottom : lbl.BorderWidth = 2 : rep.addSpace(4)
            'text
            rep.addLines(0, ReportContent.getBlock("3DPointLoads", "text"), SECTION_TEXT_FONT)
            '
            For i As Integer = 0 To pLoads.GetUpperBound(0)
                ' Each load gets its own subreport, numbered by its array position. An empty array
                ' has an upper bound of -1, so only the title and text are emitted.
                rep.addSubreport(0, pointLoad(pLoads(i), i))
            Next
            '
            Return rep.getReport
        Catch ex As Exception
        End Try
        ' Reached only after an exception, so the whole point-load section is replaced by Nothing.
        Return Nothing
    End Function
    '
    Private Shared Function areaLoad(ByRef load As UniformAreaSurcharge, ByVal index As Integer) As XtraReport
        ' Same failure handling as pointLoad: any exception gives Nothing.
        Try
            Dim result As New XtraReport
            Dim band As New ReportHeaderBand : band.Height = 0
            '
            Dim Y As Integer = 0
            Dim label As XRLabel
            'title
            label = New XRLabel : label.Text = strings.SelectSingleNode("Str275").InnerText + index.ToString + ": " + load.Name
            label.Top = Y : label.Left = 16 : label.Height = 16 : label.Width = 500 : label.Font = TABLE_TITLE_FONT
            band.Controls.Add(label) : Y += 16
            'area load type
            label = New XRLabel : label.Text = IIf(load.IsPerm, strings.SelectSingleNode("Str260").InnerText, strings.SelectSingleNode("Str261").InnerText)
            label.Top = Y : label.Left = 0 : label.Height = SECTION_TEXT_HEIGHT : label.Width = 600 : label.Font = SECTION_TEXT_FONT
            band.Controls.Add(label) : Y += SECTION_TEXT_HEIGHT
            'geometry
            Dim table_geom As XRTable
            Dim tableCols(1) As Integer : tableCols(0) = 100 : tableCols(1) = 100
            ' Vertex table: column 0 holds X and column 1 holds Y. It has one header row plus one
            ' row per vertex. Coordinates are rounded to 4 decimals, so 1.234567 prints as 1.2346.
            Dim tableVals(1, load.X.Length + 1) As String
            tableVals(0, 0) = "X (" + Project3D.GeneralInfo.UnitL + ")"
            tableVals(1, 0) = "Y (" + Project3D.GeneralInfo.UnitL + ")"
            For i As Integer = 0 To load.X.GetUpperBound(0)
                tableVals(0, i + 1) = CStr(Math.Round(load.X(i), 4))
                tableVals(1, i + 1) = CStr(Math.Round(load.Y(i), 4))
            Next
            ' One header row plus a row per vertex. This matches the second dimension of
            ' tableVals.
            Dim rowsCount As Integer = load.X.Length + 1
            Dim CellPaddingTop As Integer = 8
            Dim border As DevExpress.XtraPrinting.BorderSide = BorderSide.All
            Dim TextFont As Font = TABLE_FONT
            Dim TextColor As Color = Color.Black
            Dim BackColor1 = TABLE_BACKCOLOR1
            Dim BackColor2 = TABLE_BACKCOLOR2
            Dim headRowsCount As Integer = 1
            Dim headRowBackColor = TABLE_HEAD_BACKCOLOR
            table_geom = Utils.createTable(rowsCount, CellPaddingTop, tableCols, tableVals, border, TextFont, TextColor, BackColor1, BackColor2, headRowsCount, headRowBackColor)
            TABLE_HEAD_BACKCOLOR = headRowBackColor
            TABLE_BACKCOLOR2 = BackColor2
            TABLE_BACKCOLOR1 = BackColor1
            ' The geometry table starts one text height below Y, leaving a gap under the type
            ' label.
            table_geom.Top = 0 + Y + SECTION_TEXT_HEIGHT : table_geom.Left = 0
            band.Controls.Add(table_geom)
            ' Y skips that gap plus an estimate of the table's height: rows × (8 padding + font
            ' height). With 4 vertices and a font height of 13, that is 5 × 21 = 105 plus
            ' SECTION_TEXT_HEIGHT.
            Y += SECTION_TEXT_HEIGHT + (load.X.Length + 1) * (8 + SECTION_TEXT_FONT.Height)
            'load values
            'create table
            Dim header(5) As Integer
            header(0) = 80 : header(1) = 80 : header(2) = 80 : header(3) = 80 : header(4) = 80 : header(5) = 80
            Dim val_yes As String = strings.SelectSingleNode("Str263").InnerText
            Dim val_no As String = strings.SelectSingleNode("Str264").InnerText
            '
            Dim values_load(5, load.IsActive.Length + 1) As String
            values_load(0, 0) = "Stage No" : values_load(1, 0) = "Active" : values_load(2, 0) = "Elev." : values_load(3, 0) = "qZ" : values_load(4, 0) = "X" : values_load(5, 0) = "Y"
            values_load(0, 1) = "" : values_load(1, 1) = val_yes + "/" + val_no : values_load(2, 1) = "(" + Project3D.GeneralInfo.UnitL + ")" : values_load(3, 1) = "(" + Project3D.GeneralInfo.UnitS + ")" : values_load(4, 1) = "(" + Project3D.GeneralInfo.UnitL + ")" : values_load(5, 1) = "(" + Project3D.GeneralInfo.UnitL + ")"
            For i As Integer = 0 To load.IsActive.GetUpperBound(0)
                values_load(0, i + 2) = i.ToString
                ' The X and Y columns read load.X and load.Y at the stage index i. Z and qZ are
                ' read at the same index.
                values_load(1, i + 2) = IIf(load.IsActive(i), val_yes, val_no)
                values_load(2, i + 2) = load.Z(i)
                values_load(3, i + 2) = load.qZ(i)
                values_load(4, i + 2) = load.X(i)
                values_load(5, i + 2) = load.Y(i)
            Next
            Dim rows_load As Integer = load.IsActive.Length + 2
            Dim CellPaddingTop_load As Integer = 8
            Dim border_load As DevExpress.XtraPrinting.BorderSide = BorderSide.All
            Dim TextFont_load As Font = TABLE_FONT
            Dim TextColor_load As Color = Color.Black
            Dim BackColor1_load = TABLE_BACKCOLOR1
            Dim BackColor2_load = TABLE_BACKCOLOR2
            Dim headRowsCount_load As Integer = 2
            Dim headRowBackColor_load = TABLE_HEAD_BACKCOLOR
            ' As with the geometry table, the colour locals are written back to the shared fields
            ' after the call.
            Dim table_load As XRTable = Utils.createTable(rows_load, CellPaddingTop_load, header, values_load, border_load, TextFont_load, TextColor_load, BackColor1_load, BackColor2_load, headRowsCount_load, headRowBackColor_load)
            TABLE_HEAD_BACKCOLOR = headRowBackColor_load
            TABLE_BACKCOLOR2 = BackColor2_load
            TABLE_BACKCOLOR1 = BackColor1_load
            ' The stage table is placed at Y, which was already moved past the estimated height of
            ' the geometry table.
            table_load.Top = 0 + Y : table_load.Left = 0
            band.Controls.Add(table_load)
            '
            result.Bands.Add(band)
            '
            Return result
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Public Shared Function areaLoads() As XtraReport
        Try
            Dim rep As New XtraReportBuilder
            ' Surcharges are held in a List, so the loop runs to Count - 1. An empty list yields
            ' only the title and text.
            Dim aLoads As List(Of UniformAreaSurcharge) = Project3D.UniformAreaSurcharges
            Dim lbl As XRLabel
            '============================================================================================================================================
            'AreaLoads 
            '============================================================================================================================================
            'title
            lbl = rep.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("AreaLoads", "title"), SECTION_TITLE_FONT)
            ' Same underlined title styling as the point-load section.
            lbl.Borders = BorderSide.Bottom : lbl.BorderWidth = 2 : rep.addSpace(4)
            'text
            rep.addLines(0, ReportContent.getBlock("AreaLoads", "text"), SECTION_TEXT_FONT)
            '
            For i As Integer = 0 To aLoads.Count - 1
                ' Each surcharge becomes a subreport, labelled with its zero-based list index.
                rep.addSubreport(0, areaLoad(aLoads(i), i))
            Next
            '
            Return rep.getReport
        Catch ex As Exception
        End Try
        ' Reached only after an exception, so the caller gets Nothing for the whole area-load
        ' section.
        Return Nothing
    End Function
End Class
End Module
End Namespace
