' Builds report sections for the soil layers and the struts of the current Project3D model. It
' uses XtraReportBuilder to stack titles, text blocks and tables, then returns the finished
' XtraReport. soilLayers gathers soil indices from UsedSoilsInAllDesignSections and lays out two
' property tables for them, followed by optional rock, anisotropy and unsaturated-property blocks.
' StrutsReport decides which strut subreports to nest, using struts_Structural for type-0 struts
' and HydraulicStrutsReport for type-1 struts. Every table is a two-dimensional string array
' indexed (column, row), with a header row 0, a units row 1 and data from row 2.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014

Partial Module Reports

    Partial Public Class SubReport

        ''' <summary>
        ''' Builds the soil-layers section. Every table row maps back to a Project3D.Soils entry
        ''' through the Soils index array, so rows follow that array's order rather than the order
        ''' of Project3D.Soils. Any exception inside the Try block makes the function return Nothing
        ''' rather than a partial report.
        ''' </summary>
        Public Shared Function soilLayers() As XtraReport
            Try
                Dim r As New XtraReportBuilder
                Dim N As Integer = Project3D.Soils.Count - 1
                Dim tmp As XRLabel
                ' The section title is a single label whose bottom border, of width 2, serves as
                ' an underline. The title and intro text come from the ReportContent blocks keyed
                ' by SoilLayers.
                tmp = r.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("SoilLayers", "title"), SECTION_TITLE_FONT)
                tmp.Borders = BorderSide.Bottom
                tmp.BorderWidth = 2.0F
                r.addSpace(4)
                r.addLines(0, ReportContent.getBlock("SoilLayers", "text"), SECTION_TEXT_FONT)

                'SOIL TABLE
                Dim Soils() As Integer
                ' Soils is read right after this call, so the call must fill it with indices into
                ' Project3D.Soils. If it stays Nothing, the GetUpperBound below throws and the
                ' Catch returns Nothing.
                UsedSoilsInAllDesignSections(Project3D.DesignSections, Project3D.Borings, Soils)
                ' With an empty index array, GetUpperBound(0) is -1, so N = -1. Body then holds
                ' only the two header rows, and every data loop below is skipped.
                N = Soils.GetUpperBound(0)

                ' There is one width for each of the 17 body columns, 0 to 16.
                Dim Widths() As Integer = {65, 46, 46, 33, 33, 33, 33, 33, 43, 43, 33, 33, 33, 33, 30, 40, 32}
                Dim body(,) As String

                ' The first dimension is the column (0 to 16) and the second is the row. Rows 0
                ' and 1 are the header and units, and data rows run from 2 to N + 2. For three
                ' used soils N = 2, so the array holds rows 0 to 4.
                ReDim body(16, N + 2)

                'soils table title block
                body(0, 0) = "Name"
                body(1, 0) = "g tot"
                body(2, 0) = "g bulk"
                body(3, 0) = GREEK_PHI ' "fi"
                body(4, 0) = "C'"
                body(5, 0) = "Su"
                body(6, 0) = GREEK_PHI & "p"
                body(7, 0) = GREEK_PHI & "cv"
                body(8, 0) = "Eload"
                body(9, 0) = "rEur"
                body(10, 0) = "kAp"
                body(11, 0) = "kPp"
                body(12, 0) = "kAcv"
                body(13, 0) = "kPcv"
                body(14, 0) = "Vary"
                body(15, 0) = "Spring"
                body(16, 0) = "Color"

                body(0, 1) = " "
                ' Unit labels are read from GeneralInfo when the report is built, so the headers
                ' follow the project's current unit settings.
                body(1, 1) = "(" & Project3D.GeneralInfo.UnitDS & ")"
                body(2, 1) = "(" & Project3D.GeneralInfo.UnitDS & ")"
                body(3, 1) = "(deg)"
                body(4, 1) = "(" & Project3D.GeneralInfo.UnitC & ")"
                body(5, 1) = "(" & Project3D.GeneralInfo.UnitC & ")"
                body(6, 1) = "(deg)"
                body(7, 1) = "(deg)"
                body(8, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                body(9, 1) = "(-)"
                body(10, 1) = "NL"
                body(11, 1) = "NL"
                body(12, 1) = "NL"
                body(13, 1) = "NL"
                body(14, 1) = ""
                body(15, 1) = "Model"
                body(16, 1) = ""
                ' End soils table title block

                Dim rocksoils As New List(Of Integer)
                Dim unsatSoils As New List(Of Integer)

                ' Fills one data row per used soil, and entry i of the index array lands in row i
                ' + 2, below the two header rows.
                For i As Integer = 0 To N
                    'Table cells
                    Dim id As Integer = Soils(i)
                    body(0, i + 2) = Project3D.Soils(id).Name
                    ' Math.Round rounds halves to even by default, so a value of 0.125 shows as
                    ' 0.12. ToString then formats the number with the current culture.
                    body(1, i + 2) = Math.Round(Project3D.Soils(id).gt, 2).ToString
                    body(2, i + 2) = Math.Round(Project3D.Soils(id).gd, 2).ToString

                    ' SoilType 5 is treated as rock. RockStrengthModel 0 shows the ordinary
                    ' friction angle and cohesion. Models 1 to 3 replace both cells with a
                    ' Hoek-Brown label split across the phi and C' columns. Any other model value
                    ' leaves both cells unset.
                    If Project3D.Soils(id).SoilType = 5 Then 'Rock
                        Select Case Project3D.Soils(id).RockStrengthModel
                            Case 0
                                body(3, i + 2) = Math.Round(Project3D.Soils(id).FR, 2).ToString
                                body(4, i + 2) = Math.Round(Project3D.Soils(id).c, 2).ToString

                            Case 1
                                body(3, i + 2) = "Hoek"
                                body(4, i + 2) = "Brown"
                                ' Only rocks with models 1 to 3 are queued here, and the
                                ' Hoek-Brown rock table further down is built from this list
                                ' alone.
                                rocksoils.Add(id)
                            Case 2
                                body(3, i + 2) = "Hoek-GSI-97"
                                body(4, i + 2) = "Brown"
                                rocksoils.Add(id)
                            Case 3
                                body(3, i + 2) = "Hoek-GSI-02"
                                body(4, i + 2) = "Brown"
                                rocksoils.Add(id)
                        End Select
                    Else
                        body(3, i + 2) = Math.Round(Project3D.Soils(id).FR, 2).ToString
                        body(4, i + 2) = Math.Round(Project3D.Soils(id).c, 2).ToString
                        If Project3D.Soils(id).UnsatValues.SWCCModel > 0 Then
                            unsatSoils.Add(id)
                        End If
                    End If

                    ' Undrained strength and the peak and constant-volume friction angles are
                    ' shown only for SoilType 1 (clay); every other type gets N/A.
                    If Project3D.Soils(id).SoilType = 1 Then 'Clay
                        body(5, i + 2) = Math.Round(Project3D.Soils(id).Su, 2).ToString
                        body(6, i + 2) = Math.Round(Project3D.Soils(id).FRpeak, 2).ToString
                        body(7, i + 2) = Math.Round(Project3D.Soils(id).FRcv, 2).ToString
                    Else
                        body(5, i + 2) = "N/A"
                        body(6, i + 2) = "N/A"
                        body(7, i + 2) = "N/A"
                    End If

                    body(8, i + 2) = Math.Round(Project3D.Soils(id).E, 2).ToString
                    body(9, i + 2) = Math.Round(Project3D.Soils(id).rEur, 2).ToString
                    body(10, i + 2) = Math.Round(Project3D.Soils(id).KaP, 2).ToString
                    body(11, i + 2) = Math.Round(Project3D.Soils(id).KpP, 2).ToString

                    ' The constant-volume earth-pressure coefficients follow the same clay-only
                    ' rule as the Su and phi columns above.
                    If Project3D.Soils(id).SoilType = 1 Then 'Clay
                        body(12, i + 2) = Math.Round(Project3D.Soils(id).KaCV, 2).ToString
                        body(13, i + 2) = Math.Round(Project3D.Soils(id).KpCV, 2).ToString
                    Else
                        body(12, i + 2) = "N/A"
                        body(13, i + 2) = "N/A"
                    End If

                    body(14, i + 2) = Project3D.Soils(id).UseInVariation.ToString

                    ' Maps the numeric model to its short label. A model number outside 0 to 4
                    ' leaves the Spring cell unset.
                    Select Case Project3D.Soils(id).Model
                        Case 0
                            body(15, i + 2) = "Linear"
                        Case 1
                            body(15, i + 2) = "EXP"
                        Case 2
                            body(15, i + 2) = "SUB"
                        Case 3
                            body(15, i + 2) = "SIMC"
                        Case 4
                            body(15, i + 2) = "HoekBrown"
                    End Select

                    ' The colour column is left blank as text. Its colour is painted onto the
                    ' table cell once the table has been built.
                    body(16, i + 2) = ""
                Next

                r.addSpace(4)
                ' The returned table is kept so its colour cells can be reached. Row i of t1 is
                ' taken to match row i of body.
                Dim t1 As XRTable = r.addTable(0, Widths, body, BorderSide.All, TABLE_FONT, 2, True)
                ' Data rows start at 2, so row i takes the colour of Soils(i - 2). For N = 2, rows
                ' 2, 3 and 4 take the colours of Soils(0), Soils(1) and Soils(2).
                For i As Integer = 2 To N + 2
                    t1.Rows(i).Cells(16).BackColor = Project3D.Soils(Soils(i - 2)).Color
                Next
                'End soil table

                r.addSpace(2)

                ' The second table has 12 columns. Widths is replaced with twelve new values, and
                ' ReDim without Preserve clears body, so its header and units rows are written
                ' again from scratch.
                ReDim Preserve Widths(11)
                Widths = {65, 45, 45, 45, 45, 45, 45, 45, 45, 45, 45, 45}
                ReDim body(11, N + 2)

                'Upper Table Title Definitions
                body(0, 0) = "Name"
                body(1, 0) = "Poisson"

                body(2, 0) = "Min Ka"
                body(3, 0) = "Min sh"
                body(4, 0) = "ko.NC"
                body(5, 0) = "nOCR"

                body(6, 0) = "aH.EXP"
                body(7, 0) = "aV.EXP"

                body(8, 0) = "qSkin"
                body(9, 0) = "qNails"
                body(10, 0) = "kS.nails"
                body(11, 0) = "PL"

                body(0, 1) = " "
                body(1, 1) = "v"
                body(2, 1) = "(clays)"
                body(3, 1) = "(clays)"
                body(4, 1) = "-"
                body(5, 1) = "-"
                body(6, 1) = "(0 to 1)"
                body(7, 1) = "(0 to 1)"
                body(8, 1) = "(" & Project3D.GeneralInfo.UnitQ & ")"
                body(9, 1) = "(" & Project3D.GeneralInfo.UnitQ & ")"
                body(10, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3)"
                body(11, 1) = "(" & Project3D.GeneralInfo.UnitE & ")"

                For i As Integer = 0 To N
                    Dim id As Integer = Soils(i)
                    'Table cells

                    body(0, i + 2) = Project3D.Soils(id).Name
                    body(1, i + 2) = Math.Round(Project3D.Soils(id).v, 2).ToString

                    ' Minimum Ka and minimum sh apply to clays only and are shown to three
                    ' decimals; other soil types show a dash.
                    If Project3D.Soils(id).SoilType = 1 Then 'Clay
                        body(2, i + 2) = Math.Round(Project3D.Soils(id).MinK, 3).ToString
                        body(3, i + 2) = Math.Round(Project3D.Soils(id).MinSh, 3).ToString
                    Else
                        body(2, i + 2) = "-"
                        body(3, i + 2) = "-"
                    End If

                    body(4, i + 2) = Math.Round(Project3D.Soils(id).KoNC, 3).ToString

                    body(5, i + 2) = Math.Round(Project3D.Soils(id).nOCR, 2).ToString

                    ' Horizontal and vertical EXP coefficients are shown only for Model 1, the
                    ' model labelled EXP in the first table.
                    If Project3D.Soils(id).Model = 1 Then 'If using EXP model then show these exp values
                        body(6, i + 2) = Math.Round(Project3D.Soils(id).Coefh, 3).ToString
                        body(7, i + 2) = Math.Round(Project3D.Soils(id).Coefv, 3).ToString
                    Else
                        body(6, i + 2) = "-"
                        body(7, i + 2) = "-"
                    End If

                    body(8, i + 2) = Math.Round(Project3D.Soils(id).Bond, 3).ToString
                    body(9, i + 2) = Math.Round(Project3D.Soils(id).BondNails, 3).ToString
                    body(10, i + 2) = Math.Round(Project3D.Soils(id).Ks_Nails, 2).ToString

                    ' A PL of zero or below is shown as a dash instead of a number.
                    If Project3D.Soils(id).PL > 0 Then
                        body(11, i + 2) = Math.Round(Project3D.Soils(id).PL, 2).ToString
                    Else
                        body(11, i + 2) = "-"
                    End If

                Next

                ' No post-processing follows for this table, so the table returned by addTable is
                ' not kept.
                r.addTable(0, Widths, body, BorderSide.All, TABLE_FONT, 2, True)
                r.addSpace(2)
                r.addLines(0, ReportContent.getBlock("SoilLayers", "legend"), SECTION_TEXT_FONT)

                'ROCK TABLE
                If rocksoils.Count > 0 Then
                    ' N is reused here for the rock count. The anisotropy and unsaturated loops
                    ' below therefore read the used-soil count again from Soils.GetUpperBound(0)
                    ' instead of relying on N.
                    N = rocksoils.Count - 1
                    ReDim body(7, N + 2)
                    ' ReDim Preserve trims Widths to its first eight entries, so the rock table
                    ' uses 65 for the name column and 45 for each of the other seven.
                    ReDim Preserve Widths(7)

                    body(0, 0) = "Rock"
                    body(1, 0) = "Qu"
                    body(2, 0) = GREEK_Sigma & ".ci"
                    body(3, 0) = "GSI"
                    body(4, 0) = "mi"
                    body(5, 0) = "mb"
                    body(6, 0) = "s"
                    body(7, 0) = "D"

                    body(0, 1) = "Name"
                    body(1, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                    body(2, 1) = "(" & Project3D.GeneralInfo.UnitS & ")"
                    body(3, 1) = " "
                    body(4, 1) = " "
                    body(5, 1) = " "
                    body(6, 1) = " "
                    body(7, 1) = "(0-1)"

                    ' jj starts at 1 and is incremented before each write, so the first rock lands
                    ' in row 2 and the k-th rock in row k + 1.
                    Dim jj As Integer = 1
                    With Project3D
                        For Each ii As Integer In rocksoils
                            jj += 1
                            With .Soils(ii)
                                body(0, jj) = .Name
                                ' No Math.Round is applied in this table, so values appear at
                                ' whatever precision their conversion to String gives them.
                                body(1, jj) = .RockQu
                                body(2, jj) = .sci
                                body(3, jj) = .GSI
                                body(4, jj) = .mi
                                body(5, jj) = .m_HB
                                body(6, jj) = .s_HB
                                body(7, jj) = .Dhb
                            End With
                        Next
                    End With
                    ' The rock table gets its own caption line; the two soil tables above have
                    ' none.
                    r.addText(0, "Table: Rocktype soil properties (Hoek-Brown, GSI)", TABLE_TITLE_FONT)
                    r.addTable(0, Widths, body, BorderSide.All, TABLE_FONT, 2, True)
                End If
                'END ROCK TABLE

                'ANISOTROPY TABLES
                For i As Integer = 0 To Soils.GetUpperBound(0)
                    Dim id As Integer = Soils(i)
                    Select Case Project3D.Soils(id).AnisotropyModel
                        Case 1
                            r.addText(0, "Soil anisotropy elliptical soil type: " & Project3D.Soils(id).Name & ",  strength ratio h/v= " & Math.Round(Project3D.Soils(id).AnisotropyRatio, 3) & ",  h.ref angle (deg)= " & Math.Round(Project3D.Soils(id).AnisotropyAngle, 3), MyFontMedium, False)
                        Case 2
                            If Project3D.Soils(id).AnistropyLayers.Count > 0 Then
                                r.addText(0, "Soil anisotropy discrete values for soil type: " & Project3D.Soils(id).Name,
                                MyFontMedium, False)
                                ' StrengthAnisotropyLayer.GenerateAnisotropyTable builds the
                                ' discrete table from the layers, the soil type and the project
                                ' units, and addTableQuick adds it.
                                r.addTableQuick(0, StrengthAnisotropyLayer.GenerateAnisotropyTable(Project3D.Soils(id).AnistropyLayers,
                                            Project3D.Soils(id).SoilType, Project3D.GeneralInfo), BorderSide.All, TABLE_FONT, 1, True)
                            End If
                        Case Else
                    End Select
                Next
                'END ANISOTROPY TABLES

                'unsat.
                For i As Integer = 0 To Soils.GetUpperBound(0)
                    Dim id As Integer = Soils(i)
                    If Project3D.Soils(id).HasUnsatParameters Then

                        With Project3D.Soils(id)
                            r.addText(0, "Unsaturated mechanics properties for soil type: " & Project3D.Soils(id).Name, MyFontMedium, False)

                            r.addTableQuick(0, .UnsatValues.GenerateTable(Project3D.GeneralInfo), BorderSide.All, TABLE_FONT, 1, True)
                        End With

                    End If
                Next

                Return r.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds the struts section as a container of nested subreports. Two independent checks
        ''' decide what goes in: the module-level UsedStrutsInAllDesignSections with type 0 for
        ''' structural struts, and the HydraulicStrut method with type 1 for hydraulic struts.
        ''' Either, both or neither subreport may be added, in that order. If neither check passes,
        ''' the report holds no subreports.
        ''' </summary>
        Public Shared Function StrutsReport() As XtraReport
            'here block depends on which type of struts used
            Dim r As New XtraReportBuilder
            Dim Strut0() As Integer
            Dim Strut1() As Integer

            Try
                If UsedStrutsInAllDesignSections(Project3D.DesignSections, Strut0, 0) Then
                    ' struts_Structural repeats the type-0 lookup itself, so the index array found
                    ' here is not passed on to it.
                    r.addSubreport(0, struts_Structural)
                End If

                ' A new HydraulicStrut is created only to call its UsedStrutsInAllDesignSections.
                ' The hydraulic subreport itself is built from Project3D.HydraulicStruts.
                If New HydraulicStrut(False).UsedStrutsInAllDesignSections(Project3D.DesignSections, Strut1, 1) Then
                    Dim rHydraulicStruts As XtraReport = HydraulicStrutsReport(Project3D.HydraulicStruts)
                    r.addSubreport(0, rHydraulicStruts)
                End If

                Return r.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Lists section properties for every type-0 strut. Finding no such strut is treated as a
        ''' failure: the explicit Throw jumps to the Catch, so callers get Nothing instead of an
        ''' empty table. The table uses the same (column, row) layout as the soil tables, with 18
        ''' columns.
        ''' </summary>
        Public Shared Function struts_Structural() As XtraReport
            'This report will list the structural props of the struts in the model.

            Dim r As New XtraReportBuilder
            Dim N As Integer
            Dim Strut0() As Integer

            Try
                N = Project3D.Struts.GetUpperBound(0)
                If UsedStrutsInAllDesignSections(Project3D.DesignSections, Strut0, 0) = False Then Throw New System.Exception

                ' N now counts the used type-0 struts, so the table has one data row for each
                ' entry of Strut0.
                N = Strut0.GetUpperBound(0)

                Dim tmp As XRLabel
                tmp = r.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Struts", "title"), SECTION_TITLE_FONT)
                tmp.Borders = BorderSide.Bottom
                tmp.BorderWidth = 2.0F
                r.addSpace(4)
                r.addLines(0, ReportContent.getBlock("Struts", "text"), SECTION_TEXT_FONT)

                'STRUT STRUT_Structural WIDTHS 
                Dim Widths() As Integer = {45, 62, 35, 35, 30, 30, 35, 35, 35, 35, 35, 35, 35, 35, 35, 30, 30, 35}
                Dim Body(,) As String
                ReDim Body(17, N + 2)

                'STRUTS TABLE TITLE BLOCK
                Body(0, 0) = "Name"
                Body(1, 0) = "Section"
                Body(2, 0) = "W"
                Body(3, 0) = "A"
                Body(4, 0) = "D"
                Body(5, 0) = "tw tP"
                Body(6, 0) = "bf"
                Body(7, 0) = "tf"
                Body(8, 0) = "K"
                Body(9, 0) = "Ixx"
                Body(10, 0) = "Sxx"
                Body(11, 0) = "rX"
                Body(12, 0) = "Iyy"
                Body(13, 0) = "Syy"
                Body(14, 0) = "rY"
                Body(15, 0) = "rT"
                Body(16, 0) = "Cw"
                Body(17, 0) = "fy"

                Body(0, 1) = ""
                Body(1, 1) = ""
                Body(2, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")"
                Body(3, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                Body(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(9, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"
                Body(10, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")"
                Body(11, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(12, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"
                Body(13, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")"
                Body(14, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                Body(15, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                ' Cw takes the length unit with 6 appended, giving a sixth-power length. The
                ' header pairs tw with tP because column 5 holds one or the other, depending on
                ' the beam type.
                Body(16, 1) = "(" & Project3D.GeneralInfo.UnitD & "6)"
                Body(17, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                ' END STRUTS TABLE TITLE BLOCK

                'STRUTS TABLE CELLS
                Dim id As Integer
                For i As Integer = 0 To N
                    id = Strut0(i)

                    ' Row content depends on the beam. Type 0, or any custom beam, fills all 18
                    ' columns and takes its name from the strut. Because this branch is tested
                    ' first, a custom beam of Type 1 still lands here rather than in the Type 1
                    ' branch.
                    If Project3D.Struts(id).BM.Type = 0 Or Project3D.Struts(id).BM.IsCustom Then

                        Body(0, i + 2) = Project3D.Struts(id).Name
                        Body(1, i + 2) = Project3D.Struts(id).BM.Section
                        Body(2, i + 2) = Math.Round(Project3D.Struts(id).BM.W, 1).ToString
                        Body(3, i + 2) = Math.Round(Project3D.Struts(id).BM.A, 2).ToString
                        Body(4, i + 2) = Math.Round(Project3D.Struts(id).BM.D, 1).ToString
                        Body(5, i + 2) = Math.Round(Project3D.Struts(id).BM.tw, 3).ToString
                        Body(6, i + 2) = Math.Round(Project3D.Struts(id).BM.bf, 3).ToString
                        Body(7, i + 2) = Math.Round(Project3D.Struts(id).BM.tf, 3).ToString
                        Body(8, i + 2) = Math.Round(Project3D.Struts(id).BM.k, 3).ToString
                        Body(9, i + 2) = Math.Round(Project3D.Struts(id).BM.Ixx, 0).ToString
                        Body(10, i + 2) = Math.Round(Project3D.Struts(id).BM.Sxx, 1).ToString
                        Body(11, i + 2) = Math.Round(Project3D.Struts(id).BM.rX, 2).ToString
                        Body(12, i + 2) = Math.Round(Project3D.Struts(id).BM.Iyy, 0).ToString
                        Body(13, i + 2) = Math.Round(Project3D.Struts(id).BM.Syy, 1).ToString
                        Body(14, i + 2) = Math.Round(Project3D.Struts(id).BM.rY, 2).ToString
                        Body(15, i + 2) = Math.Round(Project3D.Struts(id).BM.rT, 2).ToString
                        Body(16, i + 2) = Math.Round(Project3D.Struts(id).BM.Cw, 1).ToString
                        Body(17, i + 2) = Math.Round(Project3D.Struts(id).BM.Fy, 1).ToString

                    ElseIf Project3D.Struts(id).BM.Type = 1 Then

                        ' Type 1 beams take the row name from BM.Name instead of the strut name
                        ' and put tP in the shared tw/tP column. They leave the bf, tf, K and Cw
                        ' columns blank.
                        Body(0, i + 2) = Project3D.Struts(id).BM.Name
                        Body(1, i + 2) = Project3D.Struts(id).BM.Section
                        Body(2, i + 2) = Math.Round(Project3D.Struts(id).BM.W, 1).ToString
                        Body(3, i + 2) = Math.Round(Project3D.Struts(id).BM.A, 2).ToString
                        Body(4, i + 2) = Math.Round(Project3D.Struts(id).BM.D, 1).ToString
                        Body(5, i + 2) = Math.Round(Project3D.Struts(id).BM.tP, 3).ToString
                        Body(6, i + 2) = ""

                        Body(7, i + 2) = ""
                        Body(8, i + 2) = ""

                        Body(9, i + 2) = Math.Round(Project3D.Struts(id).BM.Ixx, 0).ToString
                        Body(10, i + 2) = Math.Round(Project3D.Struts(id).BM.Sxx, 1).ToString
                        Body(11, i + 2) = Math.Round(Project3D.Struts(id).BM.rX, 2).ToString
                        Body(12, i + 2) = Math.Round(Project3D.Struts(id).BM.Iyy, 0).ToString
                        Body(13, i + 2) = Math.Round(Project3D.Struts(id).BM.Syy, 1).ToString
                        Body(14, i + 2) = Math.Round(Project3D.Struts(id).BM.rY, 2).ToString
                        Body(15, i + 2) = Math.Round(Project3D.Struts(id).BM.rT, 2).ToString

                        Body(16, i + 2) = ""
                        Body(17, i + 2) = Math.Round(Project3D.Struts(id).BM.Fy, 1).ToString

                    Else
                        ' Any other beam type blanks columns 2 to 17 only, so the name and section
                        ' cells of that row stay unset.
                        For j As Integer = 2 To 17
                            Body(j, i + 2) = ""
                        Next
                    End If

                Next

                r.addTable(0, Widths, Body, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                r.addLines(0, ReportContent.getBlock("Struts", "legend"), SECTION_TEXT_FONT)

                Return r.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class

End Module

End Namespace
