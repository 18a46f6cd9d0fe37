' Builds the report sections that list a design section's line loads, surcharges and moment loads.
' Each public method uses an XtraReportBuilder to lay out an underlined title and then one
' subreport per load, which it gets from a private per-load builder or from MomentLoadRep. The
' line-load and surcharge sections also add intro text and a legend from ReportContent blocks. The
' per-load builders stack labels in a header band and then add a table with one row per stage,
' made by Reports.Utils.createTable. Every method catches any exception and returns Nothing.
Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Builds the subreport for one line load: a title label, a type description, an optional
        ''' wall line, and a table of per-stage values. The row count comes from load.IsActive, so
        ''' that array decides how many stages are shown.
        ''' </summary>
        Private Shared Function lineLoadReport(ByRef load As LineLoad, ByVal index As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim Report As DevExpress.XtraReports.UI.XtraReport

            Try
                Report = New DevExpress.XtraReports.UI.XtraReport()

                Dim Band As New DevExpress.XtraReports.UI.ReportHeaderBand()
                Band.Height = 0
                ' Panel is the running vertical offset. Each label is placed at Panel and then
                ' Panel grows by that label's height, so the next control sits below it. For
                ' example, with no wall line the table starts at 16 + SECTION_TEXT_HEIGHT.
                Dim Panel As Integer = 0

                'title1-----------------------------------------------------------------------
                Dim line As New DevExpress.XtraReports.UI.XRLabel()
                line.Text = strings.SelectSingleNode("Str259").InnerText & index & ", " & load.name & ": X = " & load.X
                line.Top = Panel
                line.Left = 16
                line.Height = 16
                line.Width = 500
                line.Font = TABLE_TITLE_FONT
                Band.Controls.Add(line)
                Panel += 16

                line = New DevExpress.XtraReports.UI.XRLabel
                line.Text = LoadType.QuickDescription(load.Type)
                line.Top = Panel
                line.Left = 0
                line.Height = SECTION_TEXT_HEIGHT
                line.Width = 600
                line.Font = SECTION_TEXT_FONT
                Band.Controls.Add(line)
                Panel += SECTION_TEXT_HEIGHT

                ' The wall line is added only for loads on a wall. Without it the table sits one
                ' SECTION_TEXT_HEIGHT higher.
                If load.IsOnWall Then
                    line = New DevExpress.XtraReports.UI.XRLabel
                    line.Text = strings.SelectSingleNode("Str262").InnerText & load.WallIndex
                    line.Top = Panel
                    line.Left = 0
                    line.Height = SECTION_TEXT_HEIGHT
                    line.Width = 600
                    line.Font = SECTION_TEXT_FONT
                    Band.Controls.Add(line)
                    Panel += SECTION_TEXT_HEIGHT
                End If

                ' There are six widths, one for each column of s, in the same order as the
                ' headings below.
                Dim w As Integer() = {80, 80, 70, 70, 70, 70}
                Dim Active As String = (strings.SelectSingleNode("Str263").InnerText)
                Dim Inactive As String = (strings.SelectSingleNode("Str264").InnerText)
                Dim s(,) As String
                ' The first index is the column (0 to 5) and the second is the row. Rows 0 and 1
                ' are headings and units, and stage i goes in row i + 2. With 3 stages the rows
                ' run 0 to 4, five in all, which is the IsActive.Length + 2 passed to createTable.
                ReDim s(5, load.IsActive.Length + 1)
                s(0, 0) = "Stage No"
                s(1, 0) = "Active"
                s(2, 0) = "X"
                s(3, 0) = "Z"
                s(4, 0) = "Px"
                s(5, 0) = "Pz"

                ' Row 1 holds the units. The stage column has none, and the Active column shows
                ' both localized words.
                s(0, 1) = ""
                s(1, 1) = Active & "/" & Inactive
                s(2, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                s(3, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                ' Px and Pz are a force per length, so both columns show UnitF/UnitL.
                s(4, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
                s(5, 1) = s(4, 1)

                ' Z, Px and Pz are read with the same stage index as IsActive. Each must have at
                ' least as many entries, or the index error is caught below and the subreport
                ' becomes Nothing.
                For i = 0 To load.IsActive.GetUpperBound(0)
                    s(0, i + 2) = i.ToString
                    s(1, i + 2) = IIf(load.IsActive(i), Active, Inactive)
                    ' X does not depend on the stage, so the same value is repeated in every row.
                    s(2, i + 2) = load.X
                    s(3, i + 2) = load.Z(i)
                    s(4, i + 2) = load.Px(i)
                    s(5, i + 2) = load.Pz(i)

                Next

                ' The row count given here must match the second dimension of s: stages plus the
                ' two heading rows.
                Dim table As DevExpress.XtraReports.UI.XRTable = Reports.Utils.createTable(load.IsActive.Length + 2, 8, w, s,
                                                               DevExpress.XtraPrinting.BorderSide.All,
                                                                TABLE_FONT, Color.Black, TABLE_BACKCOLOR1, TABLE_BACKCOLOR2,
                                                             2, TABLE_HEAD_BACKCOLOR)
                table.Top = 0 + Panel
                table.Left = 0
                Band.Controls.Add(table)

                Report.Bands.Add(Band)


            Catch ex As Exception
                ' On any failure no partial subreport is returned. The caller passes this Nothing
                ' straight to addSubreport.
                Return Nothing
            End Try
            Return Report

        End Function
        ''' <summary>
        ''' Returns Nothing when the design section has no line loads, so no empty section is
        ''' produced.
        ''' </summary>
        Public Shared Function lineLoads(dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim xrb As New XtraReportBuilder()
                If Project3D.DesignSections(dsIndex).LineLoads.Count = 0 Then Return Nothing

                Dim caption As DevExpress.XtraReports.UI.XRLabel
                caption = xrb.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("LineLoads", "title"), SECTION_TITLE_FONT)

                caption.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                caption.BorderWidth = 2

                xrb.addSpace(4)
                xrb.addLines(0, ReportContent.getBlock("LineLoads", "text"), SECTION_TEXT_FONT)
                ' Starts at -1 and is incremented before use, so the first load is numbered 0 in
                ' its title, like the surcharge numbering below.
                Dim index As Integer = -1
                For Each load In Project3D.DesignSections(dsIndex).LineLoads
                    index += 1
                    xrb.addSubreport(0, lineLoadReport(load, index))
                Next
                xrb.addLines(0, ReportContent.getBlock("LineLoads", "legend"), SECTION_TEXT_FONT)
                Return xrb.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Builds the subreport for one surcharge, which is defined at two points, 0 and 1. The
        ''' layout is the same as lineLoadReport, but the table has ten columns: stage, state, then
        ''' X, Z, qX and qZ for each point.
        ''' </summary>
        Private Shared Function surchargeReport(ByRef load As Surcharge, ByVal index As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim Report As DevExpress.XtraReports.UI.XtraReport

            Try
                Report = New DevExpress.XtraReports.UI.XtraReport()

                Dim Band As New DevExpress.XtraReports.UI.ReportHeaderBand()
                Band.Height = 0
                Dim Panel As Integer = 0

                'title1-----------------------------------------------------------------------
                Dim line As New DevExpress.XtraReports.UI.XRLabel()
                ' x(0) and x(1) are the X positions of the two points. They also fill the X1 and
                ' X2 columns of every stage row.
                line.Text = strings.SelectSingleNode("Str265").InnerText & index & ", Name:" & load.Name & " : X1 = " & load.x(0) & ", X2 = " & load.x(1)
                line.Top = Panel
                line.Left = 16
                line.Height = 16
                line.Width = 500
                line.Font = TABLE_TITLE_FONT
                Band.Controls.Add(line)
                Panel += 16

                line = New DevExpress.XtraReports.UI.XRLabel
                ' The type text comes from LoadType_Describe, whereas line loads use
                ' QuickDescription.
                line.Text = LoadType.LoadType_Describe(load.Type)
                line.Top = Panel
                line.Left = 0
                line.Height = SECTION_TEXT_HEIGHT
                line.Width = 600
                line.Font = SECTION_TEXT_FONT
                Band.Controls.Add(line)
                Panel += SECTION_TEXT_HEIGHT

                If load.IsOnWall Then
                    line = New DevExpress.XtraReports.UI.XRLabel
                    line.Text = strings.SelectSingleNode("Str268").InnerText & load.WallIndex
                    line.Top = Panel
                    line.Left = 0
                    line.Height = SECTION_TEXT_HEIGHT
                    line.Width = 600
                    line.Font = SECTION_TEXT_FONT
                    Band.Controls.Add(line)
                    Panel += SECTION_TEXT_HEIGHT
                End If

                ' There are ten widths, one for each of the ten columns filled below.
                Dim w As Integer() = {70, 70, 60, 60, 60, 60, 60, 60, 60, 60}
                Dim Active As String = (strings.SelectSingleNode("Str263").InnerText)
                Dim Inactive As String = (strings.SelectSingleNode("Str264").InnerText)
                Dim s(,) As String
                ' This gives ten columns and stages + 2 rows, laid out the same way as in
                ' lineLoadReport.
                ReDim s(9, load.IsActive().Length + 1)
                s(0, 0) = "Stage No"
                s(1, 0) = "Active"
                s(2, 0) = "X1"
                s(3, 0) = "Z1"
                s(4, 0) = "qX1"
                s(5, 0) = "qZ1"
                s(6, 0) = "X2"
                s(7, 0) = "Z2"
                s(8, 0) = "qX2"
                s(9, 0) = "qZ2"

                s(0, 1) = ""
                s(1, 1) = Active & "/" & Inactive
                s(2, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                s(3, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                ' The q columns use UnitS, while the positions use UnitL.
                s(4, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                s(5, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                s(6, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                s(7, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                s(8, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                s(9, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"

                ' z, Qx and Qz are indexed by (point, stage): 0 fills columns 2 to 5 and 1 fills
                ' columns 6 to 9. Each needs an entry for every stage in IsActive.
                For i = 0 To load.IsActive().GetUpperBound(0)
                    s(0, i + 2) = i.ToString
                    s(1, i + 2) = IIf(load.IsActive(i), Active, Inactive)
                    s(2, i + 2) = load.x(0)
                    s(3, i + 2) = load.z(0, i)
                    s(4, i + 2) = load.Qx(0, i)
                    s(5, i + 2) = load.Qz(0, i)
                    s(6, i + 2) = load.x(1)
                    s(7, i + 2) = load.z(1, i)
                    s(8, i + 2) = load.Qx(1, i)
                    s(9, i + 2) = load.Qz(1, i)
                Next

                Dim table As DevExpress.XtraReports.UI.XRTable = Reports.Utils.createTable(load.IsActive().Length + 2, 8, w, s,
                                                               DevExpress.XtraPrinting.BorderSide.All,
                                                                TABLE_FONT, Color.Black, TABLE_BACKCOLOR1, TABLE_BACKCOLOR2,
                                                             2, TABLE_HEAD_BACKCOLOR)
                table.Top = 0 + Panel
                table.Left = 0
                Band.Controls.Add(table)

                Report.Bands.Add(Band)


            Catch ex As Exception
                Return Nothing
            End Try
            Return Report

        End Function
        ''' <summary>
        ''' There is no empty check here. With zero surcharges the loop does not run, and the
        ''' section still has its title, text and legend.
        ''' </summary>
        Public Shared Function surcharges(dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim surchargeList As List(Of Surcharge) = Project3D.DesignSections(dsIndex).Surcharges
                Dim xrb As New XtraReportBuilder()

                Dim caption As DevExpress.XtraReports.UI.XRLabel
                caption = xrb.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("SurchargeLoads", "title"), SECTION_TITLE_FONT)

                caption.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                caption.BorderWidth = 2

                xrb.addSpace(4)
                xrb.addLines(0, ReportContent.getBlock("SurchargeLoads", "text"), SECTION_TEXT_FONT)
                ' The list position i is passed as the index shown in each surcharge title.
                For i = 0 To surchargeList.Count - 1
                    xrb.addSubreport(0, surchargeReport(surchargeList(i), i))
                Next
                xrb.addLines(0, ReportContent.getBlock("SurchargeLoads", "legend"), SECTION_TEXT_FONT)
                Return xrb.getReport()

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds the moment-load section with a fixed English title and one subreport per moment
        ''' load. Unlike the other sections it has no intro text or legend.
        ''' </summary>
        Public Shared Function MomentLoadsRep(dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport

            Try
                ' An empty list throws into the catch below, so the result is Nothing. This
                ' matches the early return in lineLoads.
                If Project3D.DesignSections(dsIndex).MomentLoads.Count = 0 Then Throw New Exception()

                Dim xrb As New XtraReportBuilder()
                Dim caption As DevExpress.XtraReports.UI.XRLabel
                caption = xrb.addLine(SECTION_TITLE_LEFT, 600, "Moment loads", SECTION_TITLE_FONT)
                caption.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                caption.BorderWidth = 2
                For i = 0 To Project3D.DesignSections(dsIndex).MomentLoads.Count - 1
                    ' Each subreport gets the load's list position as its index.
                    xrb.addSubreport(0, MomentLoadRep(Project3D.DesignSections(dsIndex).MomentLoads(i), i))
                Next

                Return xrb.getReport()

            Catch ex As Exception
                Return Nothing
            End Try

        End Function
    End Class
End Module
End Namespace
