' Builds three DevExpress report sections for the design section that dsIndex picks out of
' Project3D.DesignSections. The sections are a table of design-code factors, per-wall tables of
' node results for each reported stage, and a soil-layer table for the section's boring. Each
' function creates its own XtraReportBuilder and follows the same order: an underlined title, text
' blocks from ReportContent, spacing, one or more tables and a legend block, then getReport. Every
' function reads shared project state (Project3D, SoilCodes, UserSoilCodes) and never changes it.
' Any exception, including a bad dsIndex, makes the function return Nothing, so callers must allow
' for a missing section.
Imports DevExpress.XtraReports.UI

Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_ZB_3DProject
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallLayers
Imports DEEPEX2014.MOD_3D_DesignCodes
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilClass
Imports DEEPEX2014.MOD_SoilProp
Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.MOD_WallClass
Imports DEEPEX2014.MOD_Wall3DInputs
Imports DEEPEX2014.MOD_U
Imports DEEPEX2014.MOD_Lang
Imports DEEPEX2014.MOD_F


Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Returns a section with one table row per stage, or one row per user soil code, showing
        ''' the rounded partial factors of the code case in force.
        ''' </summary>
        Public Shared Function designCodes(ByVal dsIndex As Integer) As XtraReport
            Try

                Dim builder As New XtraReportBuilder()
                ' An out-of-range dsIndex throws here and falls through to the Catch, which
                ' returns Nothing.
                Dim mySec As DesignSection = Project3D.DesignSections(dsIndex)
                Dim nSt As Integer

                ' title
                Dim xrl As XRLabel = builder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("DesignApproach", "title"), SECTION_TITLE_FONT)
                ' A bottom border of width 2 draws the underline below the title, the same style
                ' soilTypes uses.
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                builder.addSpace(4)

                ' text
                builder.addLines(0, ReportContent.getBlock("DesignApproach", "text"), SECTION_TEXT_FONT)

                ' The first entry of the first staging, Staging(0).S(0), alone decides which mode
                ' the whole table uses. nSt is used as the last row index, because both loops run
                ' 0 To nSt. For example, with three user codes nSt = 2, which gives three data
                ' rows.
                If mySec.Staging(0).S(0).UseMultipleCodes Then
                    nSt = UserSoilCodes.Count - 1
                Else
                    nSt = mySec.GetNumberOfStages()
                End If

                ' table
                Dim colWidth() As Integer = {40, 80, 90, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50, 50}
                Dim content(,) As String

                ' The first index is the column and the second is the row. Rows 0 and 1 form a
                ' two-line header, and data fill rows 2 to nSt+2. With nSt = 2 the rows run 0 to
                ' 4.
                ReDim content(18, nSt + 2)

                ' Each header is split over two rows, with the first half here and the rest in row
                ' 1, so "F(tan" sits above "fr)".
                content(0, 0) = "Stage"
                content(1, 0) = "Design Code"
                content(2, 0) = "Design Case"
                content(3, 0) = "F(tan"
                content(4, 0) = "F"
                content(5, 0) = "F"
                content(6, 0) = "F"
                content(7, 0) = "F(perm"
                content(8, 0) = "F(temp"
                content(9, 0) = "F(perm"
                content(10, 0) = "F(temp"
                content(11, 0) = "F Earth"
                content(12, 0) = "F Earth"
                content(13, 0) = "F GWT"
                content(14, 0) = "F GWT"
                content(15, 0) = "F HYD"
                content(16, 0) = "F HYD"
                content(17, 0) = "F UPL"
                content(18, 0) = "F UPL"

                content(0, 1) = ""
                content(1, 1) = "Name"
                content(2, 1) = ""
                content(3, 1) = "fr)"
                content(4, 1) = "(c')"
                content(5, 1) = "(Su)"
                content(6, 1) = "(EQ)"
                content(7, 1) = "load)"
                content(8, 1) = "load)"
                content(9, 1) = "sup)"
                content(10, 1) = "sup)"
                content(11, 1) = "(Dstab)"
                content(12, 1) = "(stab)"
                content(13, 1) = "(Dstab)"
                content(14, 1) = "(stab)"
                content(15, 1) = "(Dstab)"
                content(16, 1) = "(stab)"
                content(17, 1) = "(Dstab)"
                content(18, 1) = "(stab)"


                ' In multiple-code mode each row is one user soil code, always its case S(0), and
                ' the stage column reads "ALL" instead of a stage number. Every factor is rounded
                ' to 2 decimals before it is converted to text.
                If mySec.Staging(0).S(0).UseMultipleCodes Then
                    For i = 0 To (nSt)
                        content(0, i + 2) = "ALL"
                        content(1, i + 2) = UserSoilCodes(i).Name
                        content(2, i + 2) = UserSoilCodes(i).S(0).Name
                        content(3, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_Fr, 2).ToString
                        content(4, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_C, 2).ToString
                        content(5, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_Su, 2).ToString
                        content(6, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_EQ, 2).ToString
                        content(7, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_LP, 2).ToString
                        content(8, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_LV, 2).ToString
                        content(9, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_ANCH_P, 2).ToString
                        content(10, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_ANCH_T, 2).ToString

                        content(11, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_DriveEarth, 2).ToString
                        content(12, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_RES, 2).ToString
                        content(13, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_WaterDR, 2).ToString
                        content(14, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_WaterRES, 2).ToString
                        content(15, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_HYDgDST, 2).ToString
                        content(16, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_HYDgSTAB, 2).ToString
                        content(17, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_gDSTAB, 2).ToString
                        content(18, i + 2) = Math.Round(UserSoilCodes(i).S(0).F_gSTAB, 2).ToString

                    Next
                Else
                    ' In per-stage mode, row i+2 describes stage i of Staging(0), using the code
                    ' index and case stored on that stage.
                    For i = 0 To (nSt)
                        Dim scInd As Integer = mySec.Staging(0).S(i).SoilCode_Index 'soil code
                        Dim scCase As Integer = mySec.Staging(0).S(i).SoilCode_Case 'soil code case

                        ' A stage that does not use a soil code still gets a row, filled from
                        ' SoilCodes(0) case 0 in the Else branch.
                        If mySec.Staging(0).S(i).SoilCode_Use Then

                            content(0, i + 2) = i.ToString
                            content(1, i + 2) = SoilCodes(scInd).Name

                            ' Replace strips every occurrence of "Comb. ", so "Comb. 2" is shown
                            ' as "2". The fallback branch shows the case name unchanged.
                            content(2, i + 2) = SoilCodes(scInd).S(scCase).Name.Replace("Comb. ", "")

                            content(3, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_Fr, 2).ToString
                            content(4, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_C, 2).ToString
                            content(5, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_Su, 2).ToString
                            content(6, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_EQ, 2).ToString
                            content(7, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_LP, 2).ToString
                            content(8, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_LV, 2).ToString
                            content(9, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_ANCH_P, 2).ToString
                            content(10, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_ANCH_T, 2).ToString

                            content(11, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_DriveEarth, 2).ToString
                            content(12, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_RES, 2).ToString
                            content(13, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_WaterDR, 2).ToString
                            content(14, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_WaterRES, 2).ToString
                            content(15, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_HYDgDST, 2).ToString
                            content(16, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_HYDgSTAB, 2).ToString
                            content(17, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_gDSTAB, 2).ToString
                            content(18, i + 2) = Math.Round(SoilCodes(scInd).S(scCase).F_gSTAB, 2).ToString

                        Else
                            content(0, i + 2) = i.ToString
                            content(1, i + 2) = SoilCodes(0).Name

                            content(2, i + 2) = SoilCodes(0).S(0).Name

                            content(3, i + 2) = Math.Round(SoilCodes(0).S(0).F_Fr, 2).ToString
                            content(4, i + 2) = Math.Round(SoilCodes(0).S(0).F_C, 2).ToString
                            content(5, i + 2) = Math.Round(SoilCodes(0).S(0).F_Su, 2).ToString
                            content(6, i + 2) = Math.Round(SoilCodes(0).S(0).F_EQ, 2).ToString
                            content(7, i + 2) = Math.Round(SoilCodes(0).S(0).F_LP, 2).ToString
                            content(8, i + 2) = Math.Round(SoilCodes(0).S(0).F_LV, 2).ToString
                            content(9, i + 2) = Math.Round(SoilCodes(0).S(0).F_ANCH_P, 2).ToString
                            content(10, i + 2) = Math.Round(SoilCodes(0).S(0).F_ANCH_T, 2).ToString

                            content(11, i + 2) = Math.Round(SoilCodes(0).S(0).F_DriveEarth, 2).ToString
                            content(12, i + 2) = Math.Round(SoilCodes(0).S(0).F_RES, 2).ToString
                            content(13, i + 2) = Math.Round(SoilCodes(0).S(0).F_WaterDR, 2).ToString
                            content(14, i + 2) = Math.Round(SoilCodes(0).S(0).F_WaterRES, 2).ToString
                            content(15, i + 2) = Math.Round(SoilCodes(0).S(0).F_HYDgDST, 2).ToString
                            content(16, i + 2) = Math.Round(SoilCodes(0).S(0).F_HYDgSTAB, 2).ToString
                            content(17, i + 2) = Math.Round(SoilCodes(0).S(0).F_gDSTAB, 2).ToString
                            content(18, i + 2) = Math.Round(SoilCodes(0).S(0).F_gSTAB, 2).ToString
                        End If
                    Next
                End If

                builder.addSpace(4)
                ' The table goes after the 4-unit gap and before the legend, so the legend always
                ' follows the factors it explains.
                builder.addTable(0, colWidth, content, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT2, 2, True)

                builder.addLines(0, ReportContent.getBlock("DesignApproach", "legend"), SECTION_TEXT_FONT)

                ' Assigning to the function name sets the return value once the whole report is
                ' assembled.
                designCodes = builder.getReport

            Catch ex As Exception
                ' Whatever was built before the failure is dropped.
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' templ is only read here. Its detailResults settings choose which result columns appear
        ''' (getDetail 0 to 9) and whether nodes are sampled. Each wall gets one table for every
        ''' stage marked IncludeInReport.
        ''' </summary>
        Public Shared Function detailResults(ByRef templ As ReportTemplate, ByVal dsIndex As Integer) As XtraReport
            Dim builder As New XtraReportBuilder()
            Try

                Dim mySec As DesignSection = Project3D.DesignSections(dsIndex)

                Dim nWall As Integer = mySec.GetNumberOfWalls()
                Dim nStages As Integer = 0
                ' step_ makes the tables list every step_-th node. With useStep off it is 1, so
                ' every node is listed. With steps = 3 and a last node index of 10, nodes 0, 3, 6
                ' and 9 are shown.
                Dim step_ = CInt(IIf(templ.detailResults.useStep, templ.detailResults.steps, 1))

                Dim xrl As XRLabel = builder.addLine(SECTION_TITLE_LEFT, ReportContent.getBlock("DetailTables", "title"), SECTION_TITLE_FONT)
                xrl.Width = 600
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2

                builder.addSpace(4)

                builder.addLines(0, ReportContent.getBlock("DetailTables", "text"), SECTION_TEXT_FONT)

                ' The loop runs 0 To nWall inclusive, so the value from GetNumberOfWalls is used
                ' as the last wall index.
                For w = 0 To nWall

                    Dim wallresult As New WallResults

                    wallresult = mySec.WallResult(w)
                    nStages = mySec.GetNumberOfStages()

                    ' nCol starts at 1 because column 0 (node) and column 1 (elevation) are always
                    ' present. Each enabled detail adds its column count, so nCol ends as the last
                    ' column index. With details 0 and 4 on, nCol = 1+2+1 = 4, which gives five
                    ' columns.
                    Dim nCol As Integer = 1

                    ' The order here (0, 1, 2, 3, 7, 4, 5, 6, 8, 9) must match both the header
                    ' block and the per-node block below. Otherwise headers and values land in
                    ' different columns, or cc runs past nCol.
                    If templ.detailResults.getDetail(0) Then nCol = nCol + 2
                    If templ.detailResults.getDetail(1) Then nCol = nCol + 2
                    If templ.detailResults.getDetail(2) Then nCol = nCol + 1
                    If templ.detailResults.getDetail(3) Then nCol = nCol + 2
                    If templ.detailResults.getDetail(7) Then nCol = nCol + 1
                    If templ.detailResults.getDetail(4) Then nCol = nCol + 1
                    If templ.detailResults.getDetail(5) Then nCol = nCol + 1
                    If templ.detailResults.getDetail(6) Then nCol = nCol + 1

                    If templ.detailResults.getDetail(8) Then nCol = nCol + 2
                    If templ.detailResults.getDetail(9) Then nCol = nCol + 2

                    ' cw has nCol+1 entries. The node column is 30 wide, the elevation column 50,
                    ' and every result column 40.
                    Dim cw(nCol) As Integer

                    cw(0) = 30
                    cw(1) = 50

                    For i = 2 To nCol
                        If i <= nCol Then cw(i) = 40
                    Next

                    ' The rows are two header rows plus the sampled nodes. With a last node index
                    ' of 10 and step_ = 3, CInt(3.33)+2 = 5, giving rows 0 to 5, and the four
                    ' nodes fill rows 2 to 5. The array is built once per wall and reused by every
                    ' stage.
                    Dim c(nCol, CInt(wallresult.RES.EL.GetUpperBound(0) / step_) + 2) As String

                    ' Row 0 holds the column name and row 1 holds its unit in parentheses, taken
                    ' from Project3D.GeneralInfo.
                    c(0, 0) = "Wall"
                    c(0, 1) = "Node"
                    c(1, 0) = "EL"
                    c(1, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"

                    ' cc is a running column cursor. It is shared by the header block and reset to
                    ' 2 for each data row.
                    Dim cc As Integer = 2

                    If templ.detailResults.getDetail(0) Then

                        c(cc, 0) = "Sht L" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1
                        c(cc, 0) = "Sht R" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(1) Then

                        c(cc, 0) = "Shs L" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1
                        c(cc, 0) = "Shs R" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(2) Then

                        c(cc, 0) = "q" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(3) Then

                        c(cc, 0) = "U L" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1
                        c(cc, 0) = "U R" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(7) Then

                        c(cc, 0) = "EQ" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitS & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(4) Then

                        c(cc, 0) = "M" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(5) Then

                        c(cc, 0) = "V" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(6) Then

                        c(cc, 0) = "dx" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(8) Then

                        c(cc, 0) = "Mcap L" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")" : cc = cc + 1
                        c(cc, 0) = "Mcap R" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")" : cc = cc + 1

                    End If
                    If templ.detailResults.getDetail(9) Then

                        c(cc, 0) = "VcapL" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")" : cc = cc + 1
                        c(cc, 0) = "VcapR" : c(cc, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")" : cc = cc + 1

                    End If

                    ' The loop runs 0 To nStages inclusive. Only stages whose IncludeInReport flag
                    ' is set produce a title and a table.
                    For s = 0 To nStages

                        If mySec.Stages(s).IncludeInReport Then

                            builder.addSpace(4)

                            ' The table title combines the name of wall w's wall with the stage
                            ' number s.
                            builder.addLine(16, mySec.Staging(w).MyWall.Name & " Stage: " & s, TABLE_TITLE_FONT)

                            ' A wall with fewer than two nodes makes the whole function return
                            ' Nothing. That discards the tables already built for earlier walls
                            ' and stages.
                            If wallresult.RES.EL.GetUpperBound(0) < 1 Then
                                Return Nothing
                            End If

                            ' Data start at row 2, after the two header rows. Each stage rewrites
                            ' the same rows of c.
                            Dim row As Integer = 2

                            For i = 0 To wallresult.RES.EL.GetUpperBound(0) Step step_

                                c(0, row) = i.ToString
                                c(1, row) = Math.Round(wallresult.RES.EL(i), 2).ToString
                                cc = 2

                                If templ.detailResults.getDetail(0) Then

                                    ' The "Sht" columns add the soil value SpLI/SpRI for stage s
                                    ' to the water pressure WpresL/WpresR, rounded to 3 decimals.
                                    ' Detail 1 shows the soil part alone and detail 3 the water
                                    ' part alone, so on each side Sht = Shs + U.
                                    c(cc, row) = Math.Round(wallresult.SpLI(i).R(s) + wallresult.WpresL(i, s), 3).ToString : cc = cc + 1
                                    c(cc, row) = Math.Round(wallresult.SpRI(i).R(s) + wallresult.WpresR(i, s), 3).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(1) Then

                                    c(cc, row) = Math.Round(wallresult.SpLI(i).R(s), 3).ToString : cc = cc + 1
                                    c(cc, row) = Math.Round(wallresult.SpRI(i).R(s), 3).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(2) Then

                                    c(cc, row) = Math.Round(wallresult.QpresI(i, s), 3).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(3) Then

                                    c(cc, row) = Math.Round(wallresult.WpresL(i, s), 3).ToString : cc = cc + 1
                                    c(cc, row) = Math.Round(wallresult.WpresR(i, s), 3).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(7) Then

                                    ' Node 0 takes its EQ value from EQJ. Every later node
                                    ' overwrites it with EQI.
                                    c(cc, row) = Math.Round(wallresult.EQJ(i, s), 3).ToString
                                    If i > 0 Then
                                        c(cc, row) = Math.Round(wallresult.EQI(i, s), 3).ToString
                                    End If
                                    cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(4) Then

                                    ' The moment values, and the shear and capacity values below,
                                    ' are divided by wallresult.S before they are rounded to 2
                                    ' decimals.
                                    c(cc, row) = Math.Round(wallresult.RES.M(i, s) / wallresult.S, 2).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(5) Then

                                    c(cc, row) = Math.Round(wallresult.RES.VI(i, s) / wallresult.S, 2).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(6) Then

                                    c(cc, row) = Math.Round(wallresult.dx(i, s), 2).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(8) Then

                                    c(cc, row) = Math.Round(wallresult.RES.MultL(i, s) / wallresult.S, 2).ToString : cc = cc + 1
                                    c(cc, row) = Math.Round(wallresult.RES.MultR(i, s) / wallresult.S, 2).ToString : cc = cc + 1

                                End If
                                If templ.detailResults.getDetail(9) Then

                                    c(cc, row) = Math.Round(wallresult.RES.VultL(i, s) / wallresult.S, 2).ToString : cc = cc + 1
                                    c(cc, row) = Math.Round(wallresult.RES.VultR(i, s) / wallresult.S, 2).ToString : cc = cc + 1

                                End If
                                ' One row is used for each sampled node, so the rows stay packed
                                ' at 2, 3, 4 and so on even when step_ skips nodes.
                                row = row + 1

                            Next
                            ' One table per included stage for this wall, built from the shared
                            ' array c and widths cw.
                            builder.addTable(0, cw, c, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, False)

                        End If

                    Next

                Next

                ' The legend is added once, after the tables of every wall.
                builder.addLines(0, ReportContent.getBlock("DetailTables", "legend"), SECTION_TEXT_FONT)

                Return builder.getReport

            Catch ex As Exception
                ' Any exception while reading results or building tables drops the whole section.
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Lists the soil layers of the boring assigned to the design section, showing each layer's
        ''' top elevation, soil name, OCR and Ko.
        ''' </summary>
        Public Shared Function soilTypes(ByVal dsIndex As Integer) As XtraReport
            Try
                Dim builder As New XtraReportBuilder()
                Dim nBorings = Project3D.Borings.Count - 1

                ' title 
                Dim xrl As XRLabel = builder.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("SoilTypes", "title"), SECTION_TITLE_FONT)
                xrl.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                xrl.BorderWidth = 2
                builder.addSpace(4)

                ' text
                builder.addLines(0, ReportContent.getBlock("SoilTypes", "text"), SECTION_TEXT_FONT)

                ' The start and end are the same BoringIndex, so the body runs exactly once, for
                ' the section's own boring.
                For b = Project3D.DesignSections(dsIndex).BoringIndex To Project3D.DesignSections(dsIndex).BoringIndex

                    ' table
                    Dim nLayers As Integer = Project3D.Borings(b).MyLayers.Count - 1
                    Dim colWidth() As Integer = {80, 80, 60, 60}
                    Dim content(,) As String

                    ' Row 0 is the header, and layer j is written to row j starting at j = 1, so
                    ' MyLayers(0) does not appear. With four layer entries, nLayers = 3 and layers
                    ' 1 to 3 fill rows 1 to 3.
                    ReDim content(4, nLayers)

                    ' header
                    content(0, 0) = "Top elev."
                    content(1, 0) = "Soil type"
                    content(2, 0) = "OCR"
                    content(3, 0) = "Ko"

                    Dim xrt As XRTable

                    For j = 1 To nLayers
                        content(0, j) = Math.Round(Project3D.Borings(b).MyLayers(j).EL, 2).ToString
                        ' The soil name is looked up through the layer's LayerIndx in
                        ' Project3D.Soils.
                        content(1, j) = Project3D.Soils(Project3D.Borings(b).MyLayers(j).LayerIndx).Name
                        content(2, j) = Math.Round(Project3D.Borings(b).MyLayers(j).OCR, 2).ToString
                        content(3, j) = Math.Round(Project3D.Borings(b).MyLayers(j).Ko, 2).ToString
                    Next

                    ' The table caption joins localized lstr(376) and lstr(377) text with the
                    ' boring's name and its X, Y coordinates. This addTable overload also receives
                    ' the colors and line width for the table.
                    xrt = builder.addTable(0, lstr(376) & Project3D.Borings(b).Name & ", " & lstr(377) & "(" & Project3D.Borings(b).X.ToString & ", " & Project3D.Borings(b).Y.ToString & ")", colWidth, content, DevExpress.XtraPrinting.BorderSide.All, SECTION_TEXT_FONT,
                                                              Color.Black, Color.White, Color.White, 1, Color.LightCyan, True)

                    ' legend
                    builder.addLines(0, ReportContent.getBlock("SoilTypes", "legend"), SECTION_TEXT_FONT)

                Next

                ' The report is returned only after the loop has added its table and legend.
                soilTypes = builder.getReport
            Catch ex As Exception
                ' Failures such as a BoringIndex or LayerIndx outside its list end here with
                ' Nothing.
                Return Nothing
            End Try
        End Function

    End Class

End Module

End Namespace
