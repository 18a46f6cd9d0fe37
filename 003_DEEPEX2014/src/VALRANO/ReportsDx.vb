' Builds the DevExpress report sections for one design stage: prescribed loads, support
' properties, support reactions, stress-check ratios and capacities, each read from the design
' section at the given index in Project3D.DesignSections. Each public function creates an
' XtraReportBuilder, adds an underlined title and ReportContent text, appends one block per load
' or support, and returns the built XtraReport. Reactions, stress checks and capacities hand each
' support to a private helper that builds its own small report, which the public function embeds
' as a subreport. Every function returns Nothing instead of a report when its load list is
' Nothing, when a supports list is empty, or when any exception is raised, so callers must accept
' Nothing.
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.Drawing
Imports System.Drawing.Printing

Namespace DEEPEX2014
Partial Module Reports
    Partial Class SubReport


#Region "SINGLE DESIGN STAGES"
#Region "PRESCRIBED CONDITIONS"
        ''' <summary>
        ''' Create the report. Contains coordinates and values of prescribed stresses
        ''' </summary>
        ''' <param name="dsIndex">Index of design stage</param>
        Public Shared Function prescribedConditions(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            '<-----------------------------------BEGIN FUNCTION
            Try

                ' The sections are added to one builder in this order: title, blank space,
                ' explanatory text, one line per prescribed load, then the legend.
                Dim rB As New XtraReportBuilder()
                '-----------------------------------Creates an empty report object

                Dim pCl As List(Of MOD_PrescribedConditions.PrescribedLoad) = Project3D.DesignSections(dsIndex).PrescribedLoads

                ' Only a Nothing list leads to Nothing; an empty list still yields a report with
                ' the title, text and legend but no load lines.
                If pCl IsNot Nothing Then
                    '-----------------------------------Section title
                    With rB
                        '-----------------------------------Section title and text
                        With rB
                            ' The four-argument addLine places the title at SECTION_TITLE_LEFT
                            ' with a width of 600, and the element it returns is given a bottom
                            ' border of width 2 to underline the heading.
                            With .addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("PrescribedBoundary", "title"), SECTION_TITLE_FONT)
                                .Borders = BorderSide.Bottom
                                .BorderWidth = 2
                            End With

                            '----------------------------------- An empty line
                            .addSpace(4)
                            '-----------------------------------Add text (explanatory_text)
                            .addLines(0, ReportContent.getBlock("PrescribedBoundary", "text"), SECTION_TEXT_FONT)
                        End With

                        ' Loads are numbered from 0 in list order, so the printed number matches
                        ' the load's index in PrescribedLoads.
                        For i As Integer = 0 To pCl.Count - 1
                            ' The load type picks its label by offset from lstr(354), so a Type of
                            ' 2 reads lstr(356). X and Z are followed by UnitL and VAL by UnitD
                            ' from GeneralInfo, and all three values are printed unrounded.
                            rB.addLine(0, lstr(353) & " " & i & ": " & lstr(360) & lstr(354 + pCl(i).Type) & ", " & lstr(361) & pCl(i).WallIndex & ", X = " & pCl(i).X & " " & Project3D.GeneralInfo.UnitL & ", " & lstr(359) & pCl(i).Z & " " & Project3D.GeneralInfo.UnitL & ", VAL = " & pCl(i).VAL & " " & Project3D.GeneralInfo.UnitD, SECTION_TEXT_FONT)
                        Next
                        '-----------------------------------Add text (explanatory_text)
                        .addLines(0, ReportContent.getBlock("PrescribedBoundary", "legend"), SECTION_TEXT_FONT)

                    End With

                    '-----------------------------------Generate report
                    Return rB.getReport()
                Else
                    ' The design section has no prescribed-load list.
                    Return Nothing
                End If
            Catch ex As Exception
                ' Any failure, such as a dsIndex outside DesignSections, is swallowed and reaches
                ' the caller only as Nothing.
                Return Nothing
            End Try
        End Function
#End Region

#Region "SUPPORT PROPERTIES"
        ''' <summary>
        ''' Create the report. Contains coordinates, rigidity, activation conditions, etc... of all the supports involved within a design stage
        ''' </summary>
        ''' <param name="dsIndex">Index of design stage</param>
        Public Shared Function supportProperties(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            '----------------------------------<-----------------------------------BEGIN FUNCTION
            Try
                ' ds supplies the per-section flags UseSprings, ShapeType and UseRightWall and the
                ' wall lists, while sp is the supports list of the same section.
                Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                '-----------------------------------Shortcut for the current design stage

                '-----------------------------------Shortcut for the current design stage
                Dim sp As List(Of MOD_Supports.Support) = Project3D.DesignSections(dsIndex).Supports


                ' A section without supports produces no report; a Nothing supports list throws
                ' here and ends in the Catch, which also returns Nothing.
                If sp.Count <> 0 Then
                    Dim rB As New XtraReportBuilder()
                    '-----------------------------------Creates an empty report object

                    '-----------------------------------Adds a page break
                    rB.addPageBreak()

                    ' The page break added just above makes this section start on a new page,
                    ' unlike the other sections built here.
                    With rB
                        ' This addLine overload takes no width, so the returned element's Width is
                        ' set to 600 afterwards to match the other titles.
                        With .addLine(SECTION_TITLE_LEFT, ReportContent.getBlock("SupportProperties", "title"), SECTION_TITLE_FONT)
                            .Borders = BorderSide.Bottom
                            .BorderWidth = 2
                            .Width = 600
                        End With

                        '----------------------------------- An empty line
                        .addSpace(4)
                        '-----------------------------------Add text (explanatory_text)
                        .addLines(0, ReportContent.getBlock("SupportProperties", "text"), SECTION_TEXT_FONT)

                    End With


                    ' Each support gets a heading, a coordinate line, type-specific lines, its
                    ' angle, its wall name and a per-stage table, followed by addSpace(4).
                    For i As Integer = 0 To sp.Count - 1
                        ' Types 0 to 7 take their label by offset from lstr(365), so Type 5 reads
                        ' lstr(370), and Type 8 uses lstr(700); any other Type gets no heading
                        ' line but still gets the rest of its block.
                        If sp(i).Type < 8 Then
                            rB.addLine(0, lstr(363) & i & ": " & lstr(364) & lstr(365 + sp(i).Type), SECTION_TEXT_FONT)
                        ElseIf sp(i).Type = 8 Then
                            rB.addLine(0, lstr(363) & i & ": " & lstr(364) & lstr(700), SECTION_TEXT_FONT)
                        End If
                        ' S is printed with X and Z in the same length unit; the reaction table
                        ' later divides each force by this S.
                        rB.addLine(0, "X = " & sp(i).X & " " & Project3D.GeneralInfo.UnitL & ", Z = " & sp(i).Z & " " & Project3D.GeneralInfo.UnitL & ", S = " & sp(i).S & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        Dim sLine As String
                        ' Type 0 prints free and fixed lengths rounded to 3 decimals, adds Rfix as
                        ' a percentage only when the section uses springs, and then names the
                        ' tieback or helical anchor section.
                        If sp(i).Type = 0 Then
                            sLine = "Lfree = " & Math.Round(sp(i).Lfree, 3) & " " & Project3D.GeneralInfo.UnitL & ", Lfix = " & Math.Round(sp(i).Lfix, 3) & " " & Project3D.GeneralInfo.UnitL
                            If ds.UseSprings Then sLine = sLine & ", Rfix = " & sp(i).Rfix & " %"
                            rB.addLine(0, sLine, SECTION_TEXT_FONT)
                            ' IsHelicalAnchor decides which project list Index is read against,
                            ' Tiebacks or HelicalAnchors, so the same Index means a different
                            ' entry in each case.
                            If Not sp(i).IsHelicalAnchor Then
                                sLine = "Uses tieback section: " & Project3D.Tiebacks(sp(i).Index).Name
                            Else
                                sLine = "Uses helical anchor section: " & Project3D.HelicalAnchors(sp(i).Index).Name
                            End If
                            rB.addLine(0, sLine, SECTION_TEXT_FONT)
                        ElseIf sp(i).Type = 1 Or sp(i).Type = 2 Or sp(i).Type = 3 Then
                            ' Types 1, 2 and 3 print a single length L, which is taken from Lfree.
                            rB.addLine(0, "L = " & Math.Round(sp(i).Lfree, 3) & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        End If

                        ' Index selects the section from Struts for Types 1 and 2, from Slabs for
                        ' Type 3 and from WaleSupports for Type 6; other types print no section
                        ' line here.
                        If sp(i).Type = 1 Or sp(i).Type = 2 Then
                            sLine = "Uses steel strut section: " & Project3D.Struts(sp(i).Index).Name
                            rB.addLine(0, sLine, SECTION_TEXT_FONT)
                        End If
                        If sp(i).Type = 3 Then
                            sLine = "Uses concrete slab section: " & Project3D.Slabs(sp(i).Index).Name
                            rB.addLine(0, sLine, SECTION_TEXT_FONT)
                        End If
                        If sp(i).Type = 6 Then
                            sLine = "Uses wale support: " & WaleSupports(sp(i).Index).Name
                            rB.addLine(0, sLine, SECTION_TEXT_FONT)
                        End If

                        ' The angle from the horizontal is printed for every support type, in
                        ' degrees rounded to 2 decimals.
                        sLine = "Angle from horizontal plane " & GREEK_ALPHA & " = " & Math.Round(sp(i).Angle, 2) & " deg"
                        rB.addLine(0, sLine, SECTION_TEXT_FONT)

                        ' The out-of-plane angle appears only for sections with ShapeType 3, only
                        ' for Types 2 and below, and only when the angle is non-zero.
                        If ds.ShapeType = 3 Then
                            If sp(i).Type <= 2 And sp(i).AnglePlane <> 0 Then
                                sLine = "Out-of-plane angle (about vertical axis) " & GREEK_BETA & " = " & Math.Round(sp(i).AnglePlane, 2) & " deg"
                                rB.addLine(0, sLine, SECTION_TEXT_FONT)
                            End If
                        End If

                        Dim wallName As String
                        ' With UseRightWall set, the name comes from the support's own wall
                        ' indexes; otherwise each support reports the wall of the first staging
                        ' entry.
                        If ds.UseRightWall Then
                            ' A WallIndexEnd of -1 marks a support on one wall; any other value
                            ' joins both wall names with a dash, so walls named A and B give A-B.
                            If sp(i).WallIndexEnd = -1 Then
                                wallName = ds.MyWall(sp(i).WallIndex).Name
                            Else
                                wallName = ds.MyWall(sp(i).WallIndex).Name & "-" & ds.MyWall(sp(i).WallIndexEnd).Name
                                'if follower support, add info regarding moment connection
                                If sp(i).Type = 3 Then
                                    ' For a Type 3 support spanning two walls, the MomentEffective
                                    ' value is appended after the joined wall name.
                                    wallName = wallName & ", Moment connect at walls (NL analysis only: 0% pin, 100% fixed)= " & sp(i).MomentEffective
                                End If
                            End If
                        Else
                            wallName = ds.Staging(0).MyWall.Name
                        End If
                        rB.addLine(0, lstr(371) & wallName, SECTION_TEXT_FONT)

                        ' pid holds one value, 100, for each of the six rows of Pvals passed to
                        ' addTable.
                        Dim pid(5) As Integer
                        pid(0) = 100
                        pid(1) = 100
                        pid(2) = 100
                        pid(3) = 100
                        pid(4) = 100
                        pid(5) = 100
                        ' The active and inactive words are read from the strings XML document by
                        ' node name and reused in the unit cell of the Active row and in every
                        ' stage cell.
                        Dim sActive As String = strings.SelectSingleNode("Str263").InnerText
                        Dim sInActive As String = strings.SelectSingleNode("Str264").InnerText
                        ' Pvals is indexed (row, column): six quantity rows, and columns for the
                        ' row label, its unit and each stage. If IsActive holds stages 0 to 4, its
                        ' upper bound is 4, the array gets columns 0 to 6, and stage kS goes to
                        ' column kS + 2.
                        Dim Pvals(5, sp(i).IsActive.GetUpperBound(0) + 2) As String

                        Pvals(0, 0) = "Stage No"
                        Pvals(1, 0) = "Active"
                        Pvals(2, 0) = "Prestress"
                        Pvals(3, 0) = "Slab live load"
                        Pvals(4, 0) = "User add. strain"
                        Pvals(5, 0) = "Is base slab"

                        Pvals(0, 1) = " "
                        Pvals(1, 1) = sActive & "/" & sInActive
                        Pvals(2, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                        Pvals(3, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                        Pvals(4, 1) = "+expansion"
                        Pvals(5, 1) = "Yes/No"

                        ' Stages are counted from IsActive, so Prestress, IsPrestressed, wL,
                        ' ThermalE and TreatSlabAsPlug, indexed with the same kS, need at least as
                        ' many entries for the types that read them.
                        For kS As Integer = 0 To sp(i).IsActive.GetUpperBound(0)
                            Pvals(0, kS + 2) = kS.ToString
                            ' IIf evaluates both branches and returns an Object, which is
                            ' converted to String when it is assigned.
                            Pvals(1, kS + 2) = IIf(sp(i).IsActive(kS), sActive, sInActive)
                            ' Prestress is shown only for types other than 3 and 4, and only in
                            ' stages where IsPrestressed is set; every other cell gets a dash.
                            If sp(i).Type <> 3 And sp(i).Type <> 4 Then
                                If sp(i).IsPrestressed(kS) = True Then
                                    Pvals(2, kS + 2) = Math.Round(sp(i).Prestress(kS), 3).ToString
                                Else
                                    Pvals(2, kS + 2) = " - "
                                End If
                            Else
                                Pvals(2, kS + 2) = " - "
                            End If
                            ' The slab live load wL and the base-slab flag are filled only for
                            ' Type 3 supports.
                            If sp(i).Type = 3 Then
                                Pvals(3, kS + 2) = Math.Round(sp(i).wL(kS), 3).ToString
                            Else
                                Pvals(3, kS + 2) = " - "
                            End If
                            ' The thermal strain column applies to Types 1 and 3, and only when
                            ' both wall indexes are valid and differ, so only a support running
                            ' between two walls shows it; ThermalE is written as is, without
                            ' rounding.
                            If sp(i).Type = 3 Or sp(i).Type = 1 Then
                                If sp(i).WallIndex >= 0 And sp(i).WallIndex <> sp(i).WallIndexEnd And sp(i).WallIndexEnd >= 0 Then
                                    Pvals(4, kS + 2) = sp(i).ThermalE(kS)
                                Else
                                    Pvals(4, kS + 2) = " - "
                                End If
                            Else
                                Pvals(4, kS + 2) = " - "
                            End If
                            If sp(i).Type = 3 Then
                                If sp(i).TreatSlabAsPlug(kS) = True Then
                                    Pvals(5, kS + 2) = "Yes"
                                Else
                                    Pvals(5, kS + 2) = "No"
                                End If
                            Else
                                Pvals(5, kS + 2) = " - "
                            End If
                        Next
                        ' The trailing 2 matches the two label columns, name and unit, that
                        ' precede the stage columns in Pvals; the stressCheck table, which has one
                        ' label column, passes 1.
                        rB.addTable(8, pid, Pvals, BorderSide.All, SECTION_TEXT_FONT, 2, True)
                        rB.addSpace(4)
                    Next

                    With rB
                        '-----------------------------------Add text (explanatory_text)
                        .addLines(0, ReportContent.getBlock("SupportProperties", "legend"), SECTION_TEXT_FONT)
                    End With

                    '-----------------------------------Generate report
                    Return rB.getReport()
                Else
                    ' The section has an empty supports list.
                    Return Nothing
                End If
            Catch ex As Exception
                ' Any exception while building the support blocks discards the whole section.
                Return Nothing
            End Try
        End Function
#End Region

#Region "SUPPORT REACTIONS"
        ''' <summary>
        ''' Builds the reaction table of one support: row 0 holds stage numbers, row 1 the force Fx,
        ''' and row 2 that force per unit of horizontal spacing S. The caption carries the support
        ''' number and the spacing rounded to 3 decimals, followed by the length unit.
        ''' </summary>
        Private Shared Function reaction(ByRef sp As MOD_Supports.Support, ByVal index As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim rB As New XtraReportBuilder()
                '-----------------------------------Creates an empty report object
                Dim pid(2) As Integer
                pid(0) = 100
                pid(1) = 100
                pid(2) = 100
                ' Columns run from 0 to Fx.Length + 1, which gives two label columns and one
                ' column per entry of Fx, with stage kS in column kS + 2.
                Dim Pvals(2, sp.Fx.Length + 1) As String

                Pvals(0, 0) = "Stage No"
                Pvals(1, 0) = "R"

                Pvals(0, 1) = ""
                Pvals(1, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                Pvals(2, 0) = "R"
                Pvals(2, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"

                ' IsActive is read with the same kS as Fx, so it needs at least as many entries as
                ' Fx.
                For kS As Integer = 0 To sp.Fx.GetUpperBound(0)
                    Pvals(0, kS + 2) = kS.ToString
                    If sp.IsActive(kS) = True Then
                        Pvals(1, kS + 2) = Math.Round(sp.Fx(kS), 3).ToString
                        ' The second reaction row divides by S: an Fx of 120 with an S of 2.5
                        ' gives 48, printed in force per length.
                        Pvals(2, kS + 2) = Math.Round(sp.Fx(kS) / sp.S, 3).ToString
                    Else
                        ' Inactive stages print 0 in both rows instead of the stored Fx.
                        Pvals(1, kS + 2) = "0"
                        Pvals(2, kS + 2) = "0"
                    End If
                Next
                Pvals(1, 0) = "R"
                ' This addTable overload takes a caption string before pid; here the caption joins
                ' lstr(363), the support number and the spacing.
                rB.addTable(0, lstr(363) & index & ": Hor. spacing " & Math.Round(sp.S, 3) & Project3D.GeneralInfo.UnitL, pid, Pvals, BorderSide.All, SECTION_TEXT_FONT, 2, True)
                Return rB.getReport()
                '-----------------------------------Generate report

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Create the report. Contains all support reactions for every support and every stage
        ''' </summary>
        ''' <param name="dsIndex">Index of design stage</param>
        Public Shared Function reactions(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            '----------------------------------<-----------------------------------BEGIN FUNCTION
            Try
                Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                '-----------------------------------Shortcut for the current design stage

                '-----------------------------------Shortcut for the current design stage
                Dim sp As List(Of MOD_Supports.Support) = Project3D.DesignSections(dsIndex).Supports


                ' No supports means no reactions report; a Nothing list throws and the Catch
                ' returns Nothing.
                If sp.Count <> 0 Then
                    Dim rB As New XtraReportBuilder()
                    '-----------------------------------Creates an empty report object
                    With rB
                        With .addLine(SECTION_TITLE_LEFT, ReportContent.getBlock("SupportReactions", "title"), SECTION_TITLE_FONT)
                            .Borders = BorderSide.Bottom
                            .BorderWidth = 2
                            .Width = 600
                        End With

                        '----------------------------------- An empty line
                        .addSpace(4)
                        '-----------------------------------Add text (explanatory_text)
                        .addLines(0, ReportContent.getBlock("SupportReactions", "text"), SECTION_TEXT_FONT)

                    End With

                    ' Every support gets a reaction subreport whatever its type, numbered by its
                    ' position i in the list and preceded by addSpace(4).
                    For i As Integer = 0 To sp.Count - 1
                        rB.addSpace(4)
                        ' reaction returns Nothing if building its table fails, and that value is
                        ' passed to addSubreport as is.
                        rB.addSubreport(0, reaction(sp(i), i))
                    Next

                    With rB
                        '-----------------------------------Add text (explanatory_text)
                        .addLines(0, ReportContent.getBlock("SupportReactions", "legend"), SECTION_TEXT_FONT)
                    End With

                    '-----------------------------------Generate report
                    Return rB.getReport()
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region

#Region "STRESS CHECKS"
        ''' <summary>
        ''' Builds the per-stage ratio table of one support from StressCheck, StressCheckSTR and
        ''' StressCheckGEO, rounded to 3 decimals, with N/A in inactive stages. Unlike the other
        ''' tables it has no unit row, so stage columns start at column 1.
        ''' </summary>
        Private Shared Function stressCheck(ByRef sp As MOD_Supports.Support, ByVal index As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try


                Dim rB As New XtraReportBuilder()
                '-----------------------------------Creates an empty report object

                rB.addLine(16, lstr(363) & index, TABLE_TITLE_FONT)

                ' Each of the four rows gets 80 in pid, compared with 100 in the properties and
                ' reaction tables.
                Dim pid(3) As Integer
                pid(0) = 80
                pid(1) = 80
                pid(2) = 80
                pid(3) = 80

                ' If Fx holds stages 0 to 3, its upper bound is 3, so the array has columns 0 to
                ' 4, with column 0 for labels and stage kS in column kS + 1.
                Dim Pvals(3, sp.Fx.GetUpperBound(0) + 1) As String
                Pvals(0, 0) = "Stage No"
                Pvals(1, 0) = "R/CAP"
                Pvals(2, 0) = "R/STR"
                Pvals(3, 0) = "R/GEO"

                For kS As Integer = 0 To sp.Fx.GetUpperBound(0)
                    Pvals(0, kS + 1) = kS.ToString
                    ' IsActive and the three StressCheck arrays are indexed with the stage number
                    ' taken from Fx, so each needs at least as many entries as Fx.
                    If sp.IsActive(kS) = True Then
                        Pvals(1, kS + 1) = Math.Round(sp.StressCheck(kS), 3).ToString
                        Pvals(2, kS + 1) = Math.Round(sp.StressCheckSTR(kS), 3).ToString
                        Pvals(3, kS + 1) = Math.Round(sp.StressCheckGEO(kS), 3).ToString
                    Else
                        Pvals(1, kS + 1) = "N/A"
                        Pvals(2, kS + 1) = "N/A"
                        Pvals(3, kS + 1) = "N/A"
                    End If
                Next

                rB.addLine(16, lstr(438) & index & lstr(439), TABLE_TITLE_FONT)
                rB.addTable(0, pid, Pvals, BorderSide.All, SECTION_TEXT_FONT, 1, True)
                Return rB.getReport()
                '-----------------------------------Generate report

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Lists stress-check tables for the supports of one design section under the title from
        ''' lstr(374), each table preceded by addSpace(4).
        ''' </summary>
        Public Shared Function stressChecks(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            '<-----------------------------------BEGIN FUNCTION
            Try
                Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                '-----------------------------------Shortcut for the current design stage

                '-----------------------------------Shortcut for the current design stage
                Dim sp As List(Of MOD_Supports.Support) = Project3D.DesignSections(dsIndex).Supports

                If sp.Count <> 0 Then

                    Dim rB As New XtraReportBuilder()
                    '-----------------------------------Creates an empty report object

                    With rB
                        With .addLine(SECTION_TITLE_LEFT, lstr(374), SECTION_TITLE_FONT)
                            .Borders = BorderSide.Bottom
                            .BorderWidth = 2
                            .Width = 600
                        End With
                    End With

                    For i As Integer = 0 To sp.Count - 1
                        ' Only Types 0 to 3 are listed, but each table keeps the support's index
                        ' in the full list. For example, a skipped Type 6 support at position 4
                        ' leaves its number unused, so the listed numbers match the properties
                        ' section.
                        If sp(i).Type = 0 Or sp(i).Type = 1 Or sp(i).Type = 2 Or sp(i).Type = 3 Then
                            rB.addSpace(4)
                            rB.addSubreport(0, stressCheck(sp(i), i))
                        End If
                    Next

                    '-----------------------------------Generate report
                    Return rB.getReport()
                Else
                    ' An empty supports list gives no stress-check report.
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
#End Region

#Region "CAPACITY CHECKS"
        ''' <summary>
        ''' Builds the per-stage capacity table of one support from Pall, PallSTR and PallGEO,
        ''' rounded to 3 decimals in the force unit, with N/A in inactive stages.
        ''' </summary>
        Private Shared Function capacity(ByRef sp As MOD_Supports.Support, ByVal index As Integer) As DevExpress.XtraReports.UI.XtraReport


            Try

                Dim rB As New XtraReportBuilder()
                '-----------------------------------Creates an empty report object
                Dim pid(3) As Integer
                pid(0) = 80
                pid(1) = 80
                pid(2) = 80
                pid(3) = 80

                ' Columns are sized from Pall, with two label columns, while the loop below counts
                ' stages from Fx. Pall, PallSTR, PallGEO and IsActive therefore need at least as
                ' many entries as Fx, or the exception raised ends in the Catch and returns
                ' Nothing.
                Dim Pvals(3, sp.Pall.Length + 1) As String

                Pvals(0, 0) = "Stage No"
                Pvals(1, 0) = "RCapMIN"
                Pvals(2, 0) = "RCapSTR"
                Pvals(3, 0) = "RCapGEO"

                Pvals(0, 1) = ""
                Pvals(1, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                ' All three capacity rows share the same force-unit label.
                Pvals(2, 1) = Pvals(1, 1)
                Pvals(3, 1) = Pvals(1, 1)

                For kS As Integer = 0 To sp.Fx.GetUpperBound(0)
                    Pvals(0, kS + 2) = kS.ToString
                    If sp.IsActive(kS) = True Then
                        Pvals(1, kS + 2) = Math.Round(sp.Pall(kS), 3).ToString
                        Pvals(2, kS + 2) = Math.Round(sp.PallSTR(kS), 3).ToString
                        Pvals(3, kS + 2) = Math.Round(sp.PallGEO(kS), 3).ToString
                    Else
                        Pvals(1, kS + 2) = "N/A"
                        Pvals(2, kS + 2) = "N/A"
                        Pvals(3, kS + 2) = "N/A"
                    End If
                Next
                ' The caption is lstr(438), the support number and lstr(440), which is the same
                ' prefix as the stress-check caption with a different suffix.
                rB.addTable(0, lstr(438) & index & lstr(440), pid, Pvals, BorderSide.All, SECTION_TEXT_FONT, 2, True)
                Return rB.getReport()
                '-----------------------------------Generate report

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Lists capacity tables under the title from lstr(375), for supports of Types 0 to 3 only,
        ''' numbered by list position in the same way as stressChecks.
        ''' </summary>
        Public Shared Function capacities(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            '<-----------------------------------BEGIN FUNCTION
            Try
                Dim ds As MOD_DesignSectionClass.DesignSection = Project3D.DesignSections(dsIndex)
                '-----------------------------------Shortcut for the current design stage

                '-----------------------------------Shortcut for the current design stage
                Dim sp As List(Of MOD_Supports.Support) = Project3D.DesignSections(dsIndex).Supports

                If sp.Count <> 0 Then

                    Dim rB As New XtraReportBuilder()
                    '-----------------------------------Creates an empty report object
                    With rB
                        With .addLine(SECTION_TITLE_LEFT, lstr(375), SECTION_TITLE_FONT)
                            .Borders = BorderSide.Bottom
                            .BorderWidth = 2
                            .Width = 600
                        End With
                    End With

                    For i As Integer = 0 To sp.Count - 1
                        ' Supports of any other type are skipped without a table or spacing.
                        If sp(i).Type = 0 Or sp(i).Type = 1 Or sp(i).Type = 2 Or sp(i).Type = 3 Then
                            rB.addSpace(4)
                            rB.addSubreport(0, capacity(sp(i), i))
                        End If
                    Next
                    '-----------------------------------Generate report
                    Return rB.getReport()
                Else
                    ' An empty supports list gives no capacity report.
                    Return Nothing
                End If
            Catch ex As Exception
                ' Any exception, including one from a bad dsIndex, ends as Nothing.
                Return Nothing
            End Try
        End Function
#End Region
#End Region

    End Class


End Module
End Namespace
