' Builds DevExpress report pieces for the design output: a moment-load block with a per-stage
' table, lagging result tables for each wall of a design section, a strut section property table,
' and a wale sections report assembled from steel, hydraulic and timber parts. Tables are built as
' 2D string arrays indexed (column, row), with header captions in row 0, units in row 1 and data
' from row 2 on, then passed to Utils.createTable or XtraReportBuilder.addTable. Compound reports
' call the per-item builders and append each result as a subreport in order. Every function
' catches any exception and returns Nothing. Captions come from the shared strings XML lookup and
' ReportContent blocks, and units from Project3D.GeneralInfo.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport
        'ΣΤΙΓΜΙΑΙΕΣ ΔΙΑΣΤΑΣΕΙΣ ΓΙΑ ΤΑ REPORTS

#Region "MOMENT LOAD"

        ''' <summary>
        ''' Places three text lines and a table in one report header band, stacking them downwards
        ''' by a running offset; the index argument only appears in the title text.
        ''' </summary>
        Private Shared Function MomentLoadRep(ByRef load As MomentLoad, index As Integer) As XtraReport

            Try
                ' Assigning the function name sets the value returned on normal exit; the Catch
                ' block returns Nothing explicitly instead.
                MomentLoadRep = New XtraReport()

                Dim band As New ReportHeaderBand
                band.Height = 0
                ' Running vertical position: each control is placed at itop, and itop then grows
                ' by that control's height so the next one sits directly below it.
                Dim itop As Integer = 0

                'LINE 1
                Dim lab As New XRLabel
                lab.Text = strings.SelectSingleNode("Str265").InnerText & index & ", name: " & load.name & ", Z = " & load.Z & Project3D.GeneralInfo.unitL
                lab.Top = itop
                lab.Left = 16
                lab.Height = 16
                lab.Width = 500
                lab.Font = TABLE_TITLE_FONT
                band.Controls.Add(lab)
                itop = itop + 16

                'LINE 2
                lab = New XRLabel
                ' IIf evaluates both lookups whatever IsPerm is, so both string nodes must exist
                ' or the call throws and the whole block is lost.
                lab.Text = IIf(load.IsPerm, strings.SelectSingleNode("Str266").InnerText, strings.SelectSingleNode("Str267").InnerText)
                lab.Top = itop
                lab.Left = 0
                lab.Height = SECTION_TEXT_HEIGHT
                lab.Width = 600
                lab.Font = SECTION_TEXT_FONT
                band.Controls.Add(lab)
                itop = itop + SECTION_TEXT_HEIGHT

                'LINE 3
                lab = New XRLabel
                lab.Text = strings.SelectSingleNode("Str268").InnerText & load.WallIndex
                lab.Top = itop
                lab.Left = 0
                lab.Height = SECTION_TEXT_HEIGHT
                lab.Width = 600
                lab.Font = SECTION_TEXT_FONT
                band.Controls.Add(lab)
                itop = itop + SECTION_TEXT_HEIGHT

                'TABLE
                Dim widths(3) As Integer
                ' Four widths, one per table column: stage number, active flag, moment value and
                ' favorable flag.
                widths(0) = 70 : widths(1) = 70 : widths(2) = 60 : widths(3) = 60
                Dim textActive = strings.SelectSingleNode("Str263").InnerText
                Dim textInactive = strings.SelectSingleNode("Str264").InnerText
                ' VB bounds are upper bounds, so this gives 4 columns and IsActive.Length + 2
                ' rows; for 3 stages, rows 0 to 4, where rows 0 and 1 hold captions and units.
                Dim s(3, load.IsActive.Length + 1) As String
                s(0, 0) = "Stage No" : s(1, 0) = "Active" : s(2, 0) = "M" : s(3, 0) = "Favorable"
                ' Row 1 shows the pair of active/inactive words for the two flag columns and the
                ' moment unit over length for column 2.
                s(0, 1) = "" : s(1, 1) = textActive & "/" & textInactive : s(2, 1) = "(" & Project3D.GeneralInfo.unitM & "/" & Project3D.GeneralInfo.unitL & ")" : s(3, 1) = textActive & "/" & textInactive
                For n As Integer = 0 To load.IsActive.GetUpperBound(0)
                    ' Stage n goes to row n + 2; M, IsActive and IsFavorable are read at the same
                    ' index, so they must be at least as long as IsActive.
                    s(0, n + 2) = n.ToString : s(1, n + 2) = IIf(load.IsActive(n), textActive, textInactive) : s(2, n + 2) = load.M(n) : s(3, n + 2) = IIf(load.IsFavorable(n), textActive, textInactive)
                Next
                ' The row count passed here must match the second dimension of s, which is
                ' IsActive.Length + 2.
                Dim mytable As XRTable = Utils.createTable(load.IsActive.Length + 2, 8, widths, s, BorderSide.All, TABLE_FONT, Color.Black, TABLE_BACKCOLOR1, TABLE_BACKCOLOR2, 2, TABLE_HEAD_BACKCOLOR)
                mytable.Top = 0 + itop
                mytable.Left = 0
                band.Controls.Add(mytable)

                MomentLoadRep.Bands.Add(band)


            Catch ex As Exception
                ' Any failure while building, including a missing string node, yields Nothing
                ' rather than a partial report.
                Return Nothing
            End Try

        End Function

#End Region

#Region "LAGGING"

        ''' <summary>
        ''' Concatenates one lagging subreport per wall of the design section, built by the overload
        ''' below from that stage's results, wall section and stage list.
        ''' </summary>
        Public Shared Function LaggingResults(ByRef DS As DesignSection) As XtraReport
            Dim LagRep As New XtraReportBuilder

            Try

                Dim W As XtraReport
                For iSt As Integer = 0 To DS.GetNumberOfWalls()
                    ' The wall caption is "Wall " plus the wall's own name; the design section
                    ' name goes into the table title of each subreport.
                    W = LaggingResults(DS.Staging(iSt).Wres, DS.Name, "Wall " & DS.Staging(iSt).MyWall.Name, DS.GetWallSection(iSt, Project3D), DS.Staging(iSt).S)
                    LagRep.addSubreport(0, W)
                Next

                ' If any wall throws, the Catch below discards the whole combined report, not just
                ' that wall.
                LaggingResults = LagRep.getReport

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Splits one lagging summary array into two printed tables: a capacity table with the
        ''' first nParts + 1 columns, and a demand table holding the remaining columns behind the
        ''' same row captions, followed by optional min/max reinforcement text.
        ''' </summary>
        Public Shared Function LaggingResults(ByRef W As WallResults, ByRef DSname As String, Wname As String, ByRef Wsec As MOD_Walls.Wall, ByRef ST As List(Of Stage)) As XtraReport
            Dim SteelWaleRep As New XtraReportBuilder
            Dim strings(,) As String
            Dim capacityTable As String(,)
            Dim demandTable As String(,)
            Dim capacityTableRows As Integer
            Dim demandTableRows As Integer
            Dim widths() As Integer
            Dim nParts As Integer

            Try

                'CREATE ARRAY WITH LAGGING DATA FOR EACH STAGE
                Lagging_GenerateSummaryTableWithHeaders(Wsec, strings, Project3D.GeneralInfo, W, ST, Project3D)

                ' strings is filled by the summary generator above; its second dimension counts
                ' rows, so this is the row count shared by both tables.
                capacityTableRows = strings.GetUpperBound(1) + 1 ' ΓΡΑΜΜΕΣ ΣΤΟ Β΄ ΜΕΡΟΣ ΤΟΥ ΠΙΝΑΚΑ  (SOS)
                nParts = 8
                ' Number of columns left after the first nParts; for a summary whose upper column
                ' bound is 14, this gives 14 - 8 + 1 = 7.
                demandTableRows = strings.GetUpperBound(0) - nParts + 1  'ΓΡΑΜΜΕΣ ΜΕΣΑ ΣΤΟΝ Α΄ΜΕΡΟΣ ΤΟΥ ΠΙΝΑΚΑ

                'PRINT CAPACITY STRINGS
                ReDim Preserve widths(nParts)
                For n As Integer = 0 To nParts
                    widths(n) = 70
                Next
                ' Nine columns of width 70, indexes 0 to 8, matching the nParts + 1 column count
                ' passed to getSubArray; column 5 is widened to 100.
                widths(5) = 100

                'PRINT TABLE
                'PRINT CAPACITY STRINGS
                capacityTable = Utils.getSubArray(strings, 0, 0, nParts + 1, capacityTableRows)
                SteelWaleRep.addLine(0, "Table: Lagging results for design section: " & DSname & ", wall: " & Wname, MyFontLarge)
                ' The title line goes just before the capacity table, so both tables share a
                ' single title.
                SteelWaleRep.addTable(0, widths, capacityTable, BorderSide.All, TABLE_FONT, 2, True)

                'PRINT DEMAND STRINGS
                demandTable = Utils.getSubArray(strings, nParts - 1, 0, demandTableRows + 1, capacityTableRows)

                ' The second extract starts from column index nParts - 1; its column 0 is then
                ' overwritten with strings column 0 on every row, so the demand table carries the
                ' same row captions as the capacity table.
                For n As Integer = 0 To capacityTableRows - 1
                    demandTable(0, n) = strings(0, n)
                Next
                ' Widths are rebuilt from the actual size of the extracted demand table, one entry
                ' of 70 per column, so the array always matches what addTable receives.
                demandTableRows = demandTable.GetUpperBound(0)
                ReDim Preserve widths(demandTableRows)
                For n As Integer = 0 To demandTableRows
                    widths(n) = 70
                Next
                SteelWaleRep.addTable(0, widths, demandTable, BorderSide.All, TABLE_FONT, 2, True)

                ' Reinforcement limits are printed only when the check applies; areas are rounded
                ' to 4 decimals with the area unit.
                If W.ConcreteLaggingMinMaxR.IsApplicable Then
                    Dim s = "As.min = " & Math.Round(W.ConcreteLaggingMinMaxR.AsMin, 4) & Project3D.GeneralInfo.unitA
                    ' The embedded NewLine splits the text so the current steel area and the
                    ' pass/fail notes start on a second line.
                    s &= ", As.max= " & Math.Round(W.ConcreteLaggingMinMaxR.AsMax, 4) & Project3D.GeneralInfo.unitA & ControlChars.NewLine
                    s &= "Asteel= " & Math.Round(W.ConcreteLaggingMinMaxR.AsCurrent, 4) & Project3D.GeneralInfo.unitA
                    If W.ConcreteLaggingMinMaxR.MeetsMaxReinf Then
                        s &= ", Meets max. reinforcement criteria"
                    Else
                        s &= ", Does not meet max. reinforcement criteria"
                    End If
                    If W.ConcreteLaggingMinMaxR.MeetsMinReinf Then
                        s &= ", Meets min. reinforcement criteria"
                    Else
                        s &= ", Does not meet min reinforcement criteria"
                    End If
                    SteelWaleRep.addLines(0, s, TABLE_FONT)
                End If

                LaggingResults = SteelWaleRep.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

#End Region


#Region "STEEL BEAMS"

        ''' <summary>
        ''' Lists every strut's beam section properties in one 18-column table between the title,
        ''' text and legend blocks from ReportContent.
        ''' </summary>
        Public Shared Function SteelBeams() As XtraReport
            Dim Rep As New XtraReportBuilder
            Dim labR As XRLabel
            Dim widths() As Integer
            Dim s(,) As String
            Dim n As Integer

            Try
                'DRAW TABLE WITH BEAMS INFO
                n = Project3D.Struts.GetUpperBound(0)

                'LINE: Title
                labR = Rep.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Struts", "title"), SECTION_TITLE_FONT)
                labR.Borders = BorderSide.Bottom : labR.BorderWidth = 2
                Rep.addSpace(4)

                'Line: text
                Rep.addLines(0, ReportContent.getBlock("Struts", "text"), SECTION_TEXT_FONT)

                'LINE: Table
                ReDim widths(17)
                ' One width per column of s, indexes 0 to 17, so the two arrays must be resized
                ' together.
                widths(0) = 45 : widths(1) = 62 : widths(2) = 35 : widths(3) = 35 : widths(4) = 30 : widths(5) = 30
                widths(6) = 35 : widths(7) = 35 : widths(8) = 35 : widths(9) = 35 : widths(10) = 35 : widths(11) = 35
                widths(12) = 35 : widths(13) = 35 : widths(14) = 35 : widths(15) = 30 : widths(16) = 30 : widths(17) = 35

                ' 18 columns and n + 3 rows: caption row, unit row, then one row per strut at
                ' index i + 2.
                ReDim s(17, n + 2)
                s(0, 0) = "Name" : s(1, 0) = "Section" : s(2, 0) = "W" : s(3, 0) = "A"
                s(4, 0) = "D" : s(5, 0) = "tw tP" : s(6, 0) = "bf" : s(7, 0) = "tf" : s(8, 0) = "K" : s(9, 0) = "Ixx" : s(10, 0) = "Sxx" : s(11, 0) = "rX"
                s(12, 0) = "Iyy" : s(13, 0) = "Syy" : s(14, 0) = "rY" : s(15, 0) = "rT" : s(16, 0) = "Cw" : s(17, 0) = "fy"

                s(0, 1) = "" : s(1, 1) = "" : s(2, 1) = "(" & Project3D.GeneralInfo.unitWL & ")" : s(3, 1) = "(" & Project3D.GeneralInfo.unitA & ")"
                s(4, 1) = "(" & Project3D.GeneralInfo.unitD & ")" : s(5, 1) = "(" & Project3D.GeneralInfo.unitD & ")" : s(6, 1) = "(" & Project3D.GeneralInfo.unitD & ")"
                s(7, 1) = "(" & Project3D.GeneralInfo.unitD & ")" : s(8, 1) = "(" & Project3D.GeneralInfo.unitD & ")" : s(9, 1) = "(" & Project3D.GeneralInfo.unitI & ")"
                s(10, 1) = "(" & Project3D.GeneralInfo.unitSxx & ")" : s(11, 1) = "(" & Project3D.GeneralInfo.unitD & ")" : s(12, 1) = "(" & Project3D.GeneralInfo.unitI & ")"
                s(13, 1) = "(" & Project3D.GeneralInfo.unitSxx & ")" : s(14, 1) = "(" & Project3D.GeneralInfo.unitD & ")" : s(15, 1) = "(" & Project3D.GeneralInfo.unitD & ")"
                ' The Cw unit is written as the length unit followed by a literal 6, since the
                ' warping constant is length to the sixth power.
                s(16, 1) = "(" & Project3D.GeneralInfo.unitD & "6)" : s(17, 1) = "(" & Project3D.GeneralInfo.unitFy & ")"

                For i As Integer = 0 To n
                    ' Type 0 or custom sections report the full set with tw in column 5; Or
                    ' evaluates both conditions.
                    If (Project3D.Struts(i).BM.Type = 0 Or Project3D.Struts(i).BM.IsCustom) Then
                        s(0, i + 2) = Project3D.Struts(i).BM.Name : s(1, i + 2) = Project3D.Struts(i).BM.Section : s(2, i + 2) = Math.Round(Project3D.Struts(i).BM.W, 1).ToString() : s(3, i + 2) = Math.Round(Project3D.Struts(i).BM.A, 2).ToString() : s(4, i + 2) = Math.Round(Project3D.Struts(i).BM.D, 1).ToString() : s(5, i + 2) = Math.Round(Project3D.Struts(i).BM.tw, 3).ToString()
                        s(6, i + 2) = Math.Round(Project3D.Struts(i).BM.bf, 3).ToString() : s(7, i + 2) = Math.Round(Project3D.Struts(i).BM.tf, 3).ToString() : s(8, i + 2) = Math.Round(Project3D.Struts(i).BM.k, 3).ToString() : s(9, i + 2) = Math.Round(Project3D.Struts(i).BM.Ixx, 0).ToString() : s(10, i + 2) = Math.Round(Project3D.Struts(i).BM.Sxx, 1).ToString()
                        s(11, i + 2) = Math.Round(Project3D.Struts(i).BM.rX, 2).ToString() : s(12, i + 2) = Math.Round(Project3D.Struts(i).BM.Iyy, 0).ToString() : s(13, i + 2) = Math.Round(Project3D.Struts(i).BM.Syy, 1).ToString()
                        s(14, i + 2) = Math.Round(Project3D.Struts(i).BM.rY, 2).ToString() : s(15, i + 2) = Math.Round(Project3D.Struts(i).BM.rT, 2).ToString() : s(16, i + 2) = Math.Round(Project3D.Struts(i).BM.Cw, 1).ToString()
                        s(17, i + 2) = Math.Round(Project3D.Struts(i).BM.Fy, 1).ToString()
                    ElseIf Project3D.Struts(i).BM.Type = 1 Then
                        s(0, i + 2) = Project3D.Struts(i).BM.Name : s(1, i + 2) = Project3D.Struts(i).BM.Section : s(2, i + 2) = Math.Round(Project3D.Struts(i).BM.W, 1).ToString() : s(3, i + 2) = Math.Round(Project3D.Struts(i).BM.A, 2).ToString() : s(4, i + 2) = Math.Round(Project3D.Struts(i).BM.D, 1).ToString() : s(5, i + 2) = Math.Round(Project3D.Struts(i).BM.tP, 3).ToString()
                        s(6, i + 2) = "" : s(7, i + 2) = "" : s(8, i + 2) = "" : s(9, i + 2) = Math.Round(Project3D.Struts(i).BM.Ixx, 0).ToString() : s(10, i + 2) = Math.Round(Project3D.Struts(i).BM.Sxx, 1).ToString()
                        s(11, i + 2) = Math.Round(Project3D.Struts(i).BM.rX, 2).ToString() : s(12, i + 2) = Math.Round(Project3D.Struts(i).BM.Iyy, 0).ToString() : s(13, i + 2) = Math.Round(Project3D.Struts(i).BM.Syy, 1).ToString()
                        s(14, i + 2) = Math.Round(Project3D.Struts(i).BM.rY, 2).ToString() : s(15, i + 2) = Math.Round(Project3D.Struts(i).BM.rT, 2).ToString() : s(16, i + 2) = "" : s(17, i + 2) = Math.Round(Project3D.Struts(i).BM.Fy, 1).ToString()
                    Else
                        ' Any other type blanks only columns 2 to 17; Name and Section are not
                        ' assigned in this branch.
                        For h As Integer = 2 To 17
                            s(h, i + 2) = ""
                        Next
                    End If
                Next

                ' Each value was rounded before conversion, to 0 decimals for Ixx and Iyy and up
                ' to 3 for thicknesses, which keeps the narrow columns readable.
                Rep.addTable(0, widths, s, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                'LINE: legend
                Rep.addLines(0, ReportContent.getBlock("Struts", "legend"), SECTION_TEXT_FONT)

                Return Rep.getReport

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

#End Region

#Region "WALEs SECTIONS"

        ''' <summary>
        ''' Builds the steel, hydraulic and timber wale reports in that order and appends each one
        ''' that is not Nothing, so a failed or absent part is left out without losing the others.
        ''' </summary>
        Public Shared Function WaleSectionsReport() As XtraReport
            Try
                Dim Rep As New XtraReportBuilder
                Dim RepSR, RepHR, RepTR As New XtraReport

                'DRAW TABLE WITH WALE SECTIONS INFO

                'ΔΙΑΔΙΚΑΣΙΑ ΔΗΜΙΟΥΡΓΙΑΣ STEEL WALES REPORT
                RepSR = WaleSectionsReport(Project3D.WaleSections)

                'ΔΙΑΔΙΚΑΣΙΑ ΔΗΜΙΟΥΡΓΙΑΣ HYDRAULIC WALES REPORT
                RepHR = HydraulicWaleSectionsReport(Project3D.HydraulicWalers)

                'ΔΙΑΔΙΚΑΣΙΑ ΔΗΜΙΟΥΡΓΙΑΣ TIMBER WALES REPORT
                RepTR = TimberWaleSectionsReport(Project3D.TimberWalerSections)


                If RepSR IsNot Nothing Then
                    Rep.addSubreport(0, RepSR)
                End If

                If RepHR IsNot Nothing Then
                    Rep.addSubreport(0, RepHR)
                End If

                If RepTR IsNot Nothing Then
                    Rep.addSubreport(0, RepTR)
                End If

                Return Rep.getReport()

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' For each steel wale section used in any design section, adds its report, a gap and a
        ''' page break after the title and introductory text, and ends with the legend.
        ''' </summary>
        Public Shared Function WaleSectionsReport(ByRef WLS As List(Of WaleSection)) As XtraReport
            Dim st() As Integer

            Try
                Dim Rep As New XtraReportBuilder

                If WLS IsNot Nothing Then

                    Dim n As Integer
                    Dim b As Boolean
                    Dim index As Integer

                    'ΕΝΤΟΠΙΣΜΟΣ ΤΩΝ ΔΙΑΦΟΡΕΤΙΚΩΝ ΔΟΚΩΝ ΣΕ ΟΛΕΣ ΤΙΣ ΣΗΜΕΙΟΥΧΙΕΣ
                    b = UsedWaleSectionsInAllDesignSections(Project3D.DesignSections, st, True, Project3D) 'ΜΗΝΥΜΑ
                    ' A False result from the usage search raises an exception, so the Catch
                    ' returns Nothing and the caller skips the steel part.
                    If Not b Then Throw New Exception

                    ' st holds indexes into WLS, one per section found by the search, so n is the
                    ' last of those positions.
                    n = st.GetUpperBound(0)

                    'LINE: Title
                    Rep.addPageBreak()
                    Dim labR = Rep.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("WallSections", "title"), SECTION_TITLE_FONT)
                    labR.Borders = BorderSide.Bottom : labR.BorderWidth = 2
                    Rep.addSpace(4)
                    Rep.addLines(0, ReportContent.getBlock("WallSections", "text"), SECTION_TEXT_FONT)

                    'ΔΙΑΔΙΚΑΣΙΑ ΔΗΜΙΟΥΡΓΙΑΣ WALE REPORT ΓΙΑ ΚΑΘΕ ΔΟΚΟ ΠΟΥ ΒΡΕΘΗΚΕ
                    For i As Integer = 0 To n
                        ' Only sections found in use are reported, in the order the search
                        ' returned them, not the order of WLS.
                        index = st(i)
                        Rep.addSubreport(0, WaleSectionReport(WLS(index)))

                        'DEFINE A SPACE BETWEEN THE REPORTS
                        Rep.addSpace(8)

                        'ΑΛΛΑΓΗ ΣΕΛΙΔΑΣ
                        Rep.addPageBreak()

                    Next

                    'LINE: legend
                    Rep.addLines(0, ReportContent.getBlock("WallSections", "legend"), SECTION_TEXT_FONT)

                Else
                    ' A missing list gives Nothing rather than an empty report, which the combined
                    ' report above leaves out.
                    Return Nothing
                End If

                Return Rep.getReport()

            Catch ex As Exception
                Return Nothing
            End Try

        End Function

#End Region

    End Class

End Module
End Namespace
