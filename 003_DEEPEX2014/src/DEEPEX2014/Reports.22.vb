' Builds the toe-stability section of a design-section report as an XtraReport. It adds a heading,
' then one factor-of-safety table from staging 0 and one more for each additional wall, then a
' legend. For each wall index flagged to use an RT wall, it adds heel force, overturning/sliding
' and bearing capacity tables. Any exception during the build makes the function return Nothing.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' dsIndex selects the design section in Project3D.DesignSections; every table below reads
        ''' from that one section.
        ''' </summary>
        Public Shared Function toeStability(dsIndex As Integer) As XtraReport
            Try
                Dim rb As New XtraReportBuilder
                Dim l As XRLabel
                l = rb.addLine(SECTION_TITLE_LEFT, 600, lstr(18), SECTION_TITLE_FONT)
                l.Borders = BorderSide.Bottom
                l.BorderWidth = 2

                'generate result table for return to the design section stability
                Dim tb_sr(,) As String = Nothing
                ' tb_sr starts as Nothing and must come back filled. If it stays Nothing,
                ' GetUpperBound throws and the Catch returns Nothing.
                GlobalResultSummary.GenerateToeFStable(Project3D.DesignSections(dsIndex).Staging(0).S, tb_sr, Project3D.DesignSections(dsIndex))

                ' The first dimension holds the columns. cw is written up to index 6, so the table
                ' needs at least seven columns (ub >= 6); with fewer, the assignment throws.
                Dim ub As Integer = tb_sr.GetUpperBound(0)
                Dim cw(ub) As Integer
                cw(0) = 140 : cw(1) = 160 : cw(2) = 160 : cw(3) = 160 : cw(4) = 300 : cw(5) = 260 : cw(6) = 360
                Utils.addHeaderRow(tb_sr)
                ' Once addHeaderRow has run, row 0 of every column gets localized headings, and
                ' column 0 is left blank.
                tb_sr(0, 0) = ""
                tb_sr(1, 0) = lstr(482)
                tb_sr(2, 0) = lstr(483)
                tb_sr(3, 0) = lstr(484)
                tb_sr(4, 0) = lstr(485)
                tb_sr(5, 0) = lstr(486)
                tb_sr(6, 0) = lstr(487)
                rb.addSpace(10)
                ' The title depends on the wall count: string 576 when additional walls exist, 481
                ' when there are none.
                rb.addLine(16, lstr(IIf(Project3D.DesignSections(dsIndex).GetNumberOfWalls > 0, 576, 481)), TABLE_TITLE_FONT)
                rb.addTable(0, cw, tb_sr, BorderSide.All, TABLE_FONT, 1, True)

                'additional walls
                If (Project3D.DesignSections(dsIndex).GetNumberOfWalls > 0) Then
                    ' Wall tables use Staging indices 1 to N, while staging 0 above covered the
                    ' main section. With two walls, Staging(1) and Staging(2) are rendered.
                    For I = 1 To Project3D.DesignSections(dsIndex).GetNumberOfWalls()

                        GlobalResultSummary.GenerateToeFStable(Project3D.DesignSections(dsIndex).Staging(I).S, tb_sr, Project3D.DesignSections(dsIndex))

                        ub = tb_sr.GetUpperBound(0)
                        ' The widths are re-sized to this wall's column count and then refilled
                        ' with the same seven fixed widths.
                        ReDim cw(ub)
                        cw(0) = 140 : cw(1) = 160 : cw(2) = 160 : cw(3) = 160 : cw(4) = 300 : cw(5) = 260 : cw(6) = 360
                        Utils.addHeaderRow(tb_sr)
                        tb_sr(0, 0) = ""
                        tb_sr(1, 0) = lstr(482)
                        tb_sr(2, 0) = lstr(483)
                        tb_sr(3, 0) = lstr(484)
                        tb_sr(4, 0) = lstr(485)
                        tb_sr(5, 0) = lstr(486)
                        tb_sr(6, 0) = lstr(487)
                        rb.addSpace(10)
                        rb.addLine(16, lstr(577), TABLE_TITLE_FONT)
                        rb.addTable(0, cw, tb_sr, BorderSide.All, TABLE_FONT, 1, True)
                    Next
                End If

                rb.addLines(0, ReportContent.getBlock("EmbedFS", "legend"), SECTION_TEXT_FONT)

                'get results for the toe of the external gravity wall defined by RT_wall(n)
                Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                ' Unlike the loop above, this one starts at 0, so the main section's RT wall is
                ' checked as well.
                For I = 0 To ds.GetNumberOfWalls
                    If ds.UseRT_Wall(I) Then
                        Dim rt_wall_results(,) As Object, tb_bc(,) As String


                        rt_wall_results = MOD_RT_WALL.RT_Wall_GenerateHeelMresults_Heel(ds.ProjectInfo, ds.RT_Wal(I), ds)
                        If rt_wall_results IsNot Nothing Then
                            Dim ubKey As Integer = rt_wall_results.GetUpperBound(0)
                            ' Each result column gets a fixed width of 90. For example, ubKey = 4
                            ' gives five columns, 450 in all.
                            Dim col_width_key(ubKey) As Integer
                            For j = 0 To ubKey
                                col_width_key(j) = 90
                            Next
                            rb.addText(0, "Table: Heel force results for gravity wall " & I, MyFontLarge)
                            rb.addTable(0, col_width_key, rt_wall_results, BorderSide.All, TABLE_FONT, 2, True)
                            rb.addText(0, "Note:  Heel results are reported (shear at D/2)", MyFontMedium)
                            rb.addText(0, "      .Fact.NB = Factored results calculated without soil base reaction", MyFontMedium)
                            rb.addText(0, "      .Fact = Factored forces when load combinations are used ", MyFontMedium)
                        End If
                        ' The variable is cleared before it is reused, so the Nothing check below
                        ' reflects only what the result-table call returns and not the earlier
                        ' heel results.
                        rt_wall_results = Nothing
                        MOD_RT_WALL.RT_wall_GenerateResultTable(rt_wall_results, tb_bc, ds.ProjectInfo, ds, ds.GetNumberOfStages, ds.RT_Wal(I))

                        If rt_wall_results IsNot Nothing Then
                            Dim ubFSresult As Integer = rt_wall_results.GetUpperBound(0)
                            Dim colwidth(ubFSresult) As Integer
                            For k = 0 To ubFSresult
                                colwidth(k) = 90
                            Next
                            rb.addText(0, "Table: Gravity wall overturning and sliding summary " & I, MyFontLarge)
                            rb.addTable(0, colwidth, rt_wall_results, BorderSide.All, TABLE_FONT, 2, True)
                        End If

                        ' tb_bc is filled by the same call, and its table is added only when that
                        ' call set it.
                        If tb_bc IsNot Nothing Then
                            Dim ubBCresult As Integer = tb_bc.GetUpperBound(0)
                            Dim colwidth(ubBCresult) As Integer
                            For k = 0 To ubBCresult
                                colwidth(k) = 90
                            Next
                            rb.addText(0, "Table: Gravity wall bearing capacity summary " & I, MyFontLarge)
                            rb.addTable(0, colwidth, tb_bc, BorderSide.All, TABLE_FONT, 2, True)
                        End If
                    End If
                Next

                ' Callers get either the built report or Nothing, if any step above threw.
                Return rb.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class
End Module
End Namespace
