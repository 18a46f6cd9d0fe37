' Builds DevExpress report fragments (XtraReport) for structural sections: a hydraulic or
' mechanical waler, the timber wale sections used by the project, one timber section, a table of
' every slab used by the design sections, and a single slab. Each function creates its own
' XtraReportBuilder, adds an underlined title label, text lines, spaces and tables in page order,
' and returns RB.getReport. Units, rounding digits and the slab, timber, wale segment and design
' section collections are read from the shared Project3D state. TimberWaleSectionsReport nests
' TimberSectionReport output as subreports. If anything throws, the function returns Nothing
' instead of a report, so callers must handle Nothing.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014

Partial Module Reports

    Partial Public Class SubReport



        ''' <summary>
        ''' generates the hydraulic waler section report
        ''' </summary>
        Public Shared Function HydraulicWalerSectionReport(ByRef H As HydraulicWale) As XtraReport
            Dim RB As XtraReportBuilder = New XtraReportBuilder()
            Try


                Dim i As Integer = 0
                ''''''''''''''''''''''''title
                Dim L1 As XRLabel = RB.addLine(SubReport.SECTION_TITLE_LEFT, 600, "Hydraulic/Mechanical Waler: " & H.Name, SubReport.SECTION_TITLE_FONT)
                ' The bottom border of width 2 underlines the title. The same pattern is used for
                ' every title in these reports.
                L1.Borders = BorderSide.Bottom
                L1.BorderWidth = 2


                RB.addSpace()
                '''''''''general information
                RB.addLines(0, ReportContent.getBlock("Walers", "text"), SubReport.SECTION_TEXT_FONT)
                RB.addLine(0, "Manufacturer: " & H.Manufacturer, SubReport.SECTION_TEXT_FONT)
                ' A JackType of exactly 1 is reported as a mechanical jack. Any other value,
                ' including 0, is reported as a hydraulic piston.
                If H.JackType = 1 Then
                    RB.addLine(0, "Waler uses mechanical jack, properties: ", SubReport.SECTION_TEXT_FONT)
                Else
                    RB.addLine(0, "Waler uses hydraulic piston, properties: ", SubReport.SECTION_TEXT_FONT)
                End If
                ' Ram lengths are always rounded to 3 decimals. The capacity lines below use the
                ' project's own RoundM and RoundF digit settings instead.
                RB.addLine(0, "Ram length between: " & Math.Round(H.HYD_Lmin, 3) & Project3D.GeneralInfo.UnitL & " and " & Math.Round(H.HYD_Lmax, 3) & Project3D.GeneralInfo.UnitL, SubReport.SECTION_TEXT_FONT)
                RB.addLine(0, "Outer jack capacities Mc.hyd.out.all= " & Math.Round(H.HYDout_MmaxALL, Project3D.GeneralInfo.RoundM) & Project3D.GeneralInfo.UnitM & ", Mc.hyd.out.ult= " & Math.Round(H.HYDout_MmaxULT, Project3D.GeneralInfo.RoundM) & Project3D.GeneralInfo.UnitM, SubReport.SECTION_TEXT_FONT)
                RB.addLine(0, "Jack axial capacities Pc.hyd.all= " & Math.Round(H.HYD_PmaxALL, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF & ", Pc.hyd.out.ult= " & Math.Round(H.HYD_PmaxULT, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF, SubReport.SECTION_TEXT_FONT)
                RB.addLine(0, "Joint moment capacities Mall= " & Math.Round(H.JointCapMALL, Project3D.GeneralInfo.RoundM) & Project3D.GeneralInfo.UnitM & ", Mult= " & Math.Round(H.JointCapMULT, Project3D.GeneralInfo.RoundM) & Project3D.GeneralInfo.UnitM, SubReport.SECTION_TEXT_FONT)
                RB.addSpace(1)
                ' The beam count line is printed only when multiple beams are enabled and nBeams
                ' is greater than 1. For example, UseMultipleBeams = True with nBeams = 1 prints
                ' nothing.
                If H.UseMultipleBeams And H.nBeams > 1 Then
                    RB.addLine(0, "Waler uses multiple beams nBeams= " & H.nBeams, SubReport.SECTION_TEXT_FONT)
                End If
                If H.IncludeJointDetails = True Then
                    ' MainJoint is read only inside this branch, so its L3 length appears only
                    ' when joint details are requested.
                    RB.addLine(0, "Waler joint detail length L3: " & Math.Round(H.MainJoint.Louter, 3) & Project3D.GeneralInfo.UnitL, SubReport.SECTION_TEXT_FONT)
                End If

                ''''getSteel beam tables
                Dim LstBeams As List(Of SteelBeam) = New List(Of SteelBeam)
                ' LstBeams and LstNames are parallel lists. Entry k of LstNames labels entry k of
                ' LstBeams, in the order main section, inner jack, outer jack and then the
                ' optional transition.
                Dim LstNames As List(Of String) = New List(Of String)
                LstBeams.Add(H.MainSection) : LstNames.Add("Main section")
                LstBeams.Add(H.HYDinn) : LstNames.Add("Inner jack")
                LstBeams.Add(H.HYDout) : LstNames.Add("Outer jack")

                If H.HasTransition Then
                    ' The name and the beam are added in the same branch, so both lists stay the
                    ' same length even though the order of the two calls differs from above.
                    LstNames.Add("Transition")
                    LstBeams.Add(H.TRANS)
                    RB.addLine(0, "Transition length Ltrans= " & Math.Round(H.Ltrans, 3) & Project3D.GeneralInfo.UnitL, SubReport.SECTION_TEXT_FONT)
                End If
                Dim i_TableWidth() As Integer
                Dim s_table(,) As String
                RB.addLine(0, "Table: Hydraulic waler steel section properties", SubReport.SECTION_TEXT_FONT)
                ' s_table and i_TableWidth are declared but not filled here. The addTable call
                ' below relies on GenerateSteelBeamTable to fill them from the two lists and the
                ' project units.
                GenerateSteelBeamTable(s_table, i_TableWidth, LstBeams, LstNames, Project3D.GeneralInfo)

                ' This table uses MyFontSmall, unlike the text lines, which use SECTION_TEXT_FONT.
                RB.addTable(0, i_TableWidth, s_table, BorderSide.All, MyFontSmall, 2, True)

                Return RB.getReport


            Catch ex As Exception
                ' The error is written to the trace log, and the report is replaced by Nothing.
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' generates the timber wale sections report
        ''' </summary>
        Public Shared Function TimberWaleSectionsReport(ByRef WLS As List(Of TimberSection)) As XtraReport
            Try

                Dim RB As XtraReportBuilder = New XtraReportBuilder()
                ' A Nothing list returns Nothing. An empty list skips the body and returns an
                ' empty report from the builder.
                If Not WLS Is Nothing Then
                    If WLS.Count > 0 Then

                        Dim i_sections() As Integer
                        '''get all used timber sections in design
                        Dim W As New WaleSegment(False, Nothing)
                        Dim flag As Boolean = W.GenerateListOfWaleSectionsTimber(Project3D.WaleSegments, i_sections)
                        ' A False result is turned into an exception, so the Catch returns Nothing
                        ' instead of a partial report.
                        If Not flag Then Throw New Exception

                        Dim LIMIT As Integer = i_sections.GetUpperBound(0)
                        Dim I As Integer
                        '''print sections
                        RB.addPageBreak()
                        RB.addSpace()
                        ' K runs from 0 to the upper bound of i_sections inclusive. For example,
                        ' three used sections give LIMIT = 2 and K values 0, 1 and 2.
                        For K = 0 To LIMIT
                            I = i_sections(K)
                            ' Each used section becomes a nested subreport from
                            ' TimberSectionReport, followed by a space. An index outside WLS
                            ' throws, and the whole report becomes Nothing.
                            RB.addSubreport(0, TimberSectionReport(WLS(I), "Timber wale section", Project3D.GeneralInfo))
                            RB.addSpace()
                        Next K

                    End If
                Else
                    Return Nothing
                End If
                Return RB.getReport
            Catch ex As Exception
                ' Unlike the other functions, this Catch does not write to the trace log.
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Builds a short block for one timber section: a title made from AddDescribe and the
        ''' section name, then depth, width and material. Depth and width are rounded with the
        ''' passed MyI.RoundDX, while the material name is looked up in the global Project3D.Timber.
        ''' </summary>
        Public Shared Function TimberSectionReport(ByRef H As TimberSection, ByRef AddDescribe As String, ByRef MyI As ProjectInformation) As XtraReport
            Try

                Dim RB As XtraReportBuilder = New XtraReportBuilder()



                Dim i As Integer = 0
                ''''''''''''''''''''''''title
                Dim L1 As XRLabel = RB.addLine(SubReport.SECTION_TITLE_LEFT, 600, AddDescribe & ": " & H.Name, SubReport.SECTION_TITLE_FONT)
                L1.Borders = BorderSide.Bottom
                L1.BorderWidth = 2

                RB.addLine(0, "Section Depth d: " & Math.Round(H.D, MyI.RoundDX), SubReport.SECTION_TEXT_FONT)
                RB.addLine(0, "Section Width B: " & Math.Round(H.b, MyI.RoundDX), SubReport.SECTION_TEXT_FONT)
                ' TimbMatIndex must be a valid index into Project3D.Timber. Otherwise the lookup
                ' throws and the function returns Nothing.
                RB.addLine(0, "Timber material: " & Project3D.Timber(H.TimbMatIndex).Name, SubReport.SECTION_TEXT_FONT)

                Return RB.getReport

            Catch ex As Exception
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' generates the slabs report
        ''' </summary>
        Public Shared Function slabs() As XtraReport
            Dim RB As XtraReportBuilder = New XtraReportBuilder()
            Try
                ' LIM is first set from the full slab list, then overwritten below. Table rows
                ' therefore follow only the slabs in use.
                Dim LIM As Integer = Project3D.Slabs.GetUpperBound(0)
                Dim I_list() As Integer
                ' UsedSlabsInAllDesignSections fills I_list with indices into Project3D.Slabs for
                ' the slabs referenced by the design sections. A False result is turned into an
                ' exception.
                Dim flag As Boolean = UsedSlabsInAllDesignSections(Project3D.DesignSections, I_list)
                If Not flag Then Throw New Exception
                LIM = I_list.GetUpperBound(0)
                Dim L1 As XRLabel = RB.addLine(SubReport.SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Slabs", "title"), SubReport.SECTION_TITLE_FONT)
                L1.Borders = BorderSide.Bottom
                L1.BorderWidth = 2

                RB.addSpace()

                ''''''''general area report
                RB.addLines(0, ReportContent.getBlock("Slabs", "text"), SubReport.SECTION_TEXT_FONT)
                ''''''' table area build
                Dim ValueWidth() As Integer = {50, 50, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40}
                ' The first index is the column and the second is the row. Row 0 holds headers,
                ' row 1 holds units, and rows 2 to LIM+2 hold one used slab each. For example, 3
                ' used slabs give LIM = 2 and rows 0 to 4.
                Dim valueText(,) As String = New String(14, LIM + 2) {}
                valueText(0, 0) = "Name"
                valueText(1, 0) = "Shape"
                valueText(2, 0) = "Fy"
                valueText(3, 0) = "Fc'"
                valueText(4, 0) = "D"
                valueText(5, 0) = "B"
                valueText(6, 0) = "Bw"
                valueText(7, 0) = "tf"
                valueText(8, 0) = "Ctop"
                valueText(9, 0) = "Cbot"
                valueText(10, 0) = "AsTop"
                valueText(11, 0) = "AsBot"
                valueText(12, 0) = "A"
                valueText(13, 0) = "Pmax"
                valueText(14, 0) = "Mmax"

                valueText(0, 1) = ""
                valueText(1, 1) = ""
                valueText(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                valueText(3, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                valueText(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(9, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(10, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                valueText(11, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                valueText(12, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                valueText(13, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                valueText(14, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                Dim J As Integer
                ' K is the row offset within the used-slab list, and J is the matching index into
                ' Project3D.Slabs.
                For K = 0 To LIM
                    J = I_list(K)
                    valueText(0, K + 2) = Project3D.Slabs(J).Name
                    ' Only types 0, 2 and 5 get a shape label. Any other type leaves the Shape
                    ' cell as Nothing.
                    Select Case Project3D.Slabs(J).Type
                        Case 0
                            valueText(1, K + 2) = "Rect"
                        Case 2
                            valueText(1, K + 2) = "T-beam"
                        Case 5
                            valueText(1, K + 2) = "Custom"

                    End Select
                    valueText(2, K + 2) = Math.Round(Project3D.Slabs(J).Fy, 1).ToString
                    valueText(3, K + 2) = Math.Round(Project3D.Slabs(J).Fc, 2).ToString
                    ' The D column is filled from the slab's H, and B is filled from Bf.
                    valueText(4, K + 2) = Math.Round(Project3D.Slabs(J).H, 1).ToString
                    valueText(5, K + 2) = Math.Round(Project3D.Slabs(J).Bf, 1).ToString
                    ' Web thickness and flange thickness are reported, to 2 decimals, for types 1
                    ' and 2. Every other type shows N/A in the Bw and tf columns.
                    If Project3D.Slabs(J).Type = 1 Or Project3D.Slabs(J).Type = 2 Then
                        valueText(6, K + 2) = Math.Round(Project3D.Slabs(J).Tw, 2).ToString
                        valueText(7, K + 2) = Math.Round(Project3D.Slabs(J).Tf, 2).ToString
                    Else
                        valueText(6, K + 2) = "N/A"
                        valueText(7, K + 2) = "N/A"
                    End If
                    ' Only the first top and bottom reinforcement layers (index 0) are reported,
                    ' for both cover C and steel area Ast.
                    valueText(8, K + 2) = Math.Round(Project3D.Slabs(J).RStop(0).C, 1).ToString
                    valueText(9, K + 2) = Math.Round(Project3D.Slabs(J).RSbot(0).C, 1).ToString
                    valueText(10, K + 2) = Math.Round(Project3D.Slabs(J).RStop(0).Ast, 1).ToString
                    valueText(11, K + 2) = Math.Round(Project3D.Slabs(J).RSbot(0).Ast, 1).ToString
                    valueText(12, K + 2) = Math.Round(Project3D.Slabs(J).A, 1).ToString
                    valueText(13, K + 2) = Math.Round(Project3D.Slabs(J).Fmax, 1).ToString
                    valueText(14, K + 2) = Math.Round(Project3D.Slabs(J).Mmax, 1).ToString
                Next
                ' Unlike the waler table, the slab table uses SECTION_TEXT_FONT.
                RB.addTable(0, ValueWidth, valueText, BorderSide.All, SubReport.SECTION_TEXT_FONT, 2, True)
                ' The legend block is placed after the table, so it follows the rows it explains.
                RB.addLines(0, ReportContent.getBlock("Slabs", "legend"), SubReport.SECTION_TEXT_FONT)
                Return RB.getReport
            Catch ex As Exception
                System.Diagnostics.Trace.TraceError(ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' generates the report of a single slab
        ''' </summary>
        Public Shared Function slab(ByRef MyS As Slab) As XtraReport
            Dim RB As XtraReportBuilder = New XtraReportBuilder()
            Try


                Dim L1 As XRLabel = RB.addLine(SubReport.SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Slabs", "title"), SubReport.SECTION_TITLE_FONT)
                L1.Borders = BorderSide.Bottom
                L1.BorderWidth = 2

                RB.addSpace()

                ''''''''general area report
                RB.addLines(0, ReportContent.getBlock("Slabs", "text"), SubReport.SECTION_TEXT_FONT)
                ''''''' table area build
                Dim ValueWidth() As Integer = {50, 50, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40, 40}
                ' The table has the same layout as the slabs table but a fixed 3 rows: header,
                ' units and the single slab in row 2.
                Dim valueText(,) As String = New String(14, 2) {}
                valueText(0, 0) = "Name"
                valueText(1, 0) = "Shape"
                valueText(2, 0) = "Fy"
                valueText(3, 0) = "Fc'"
                valueText(4, 0) = "D"
                valueText(5, 0) = "B"
                valueText(6, 0) = "Bw"
                valueText(7, 0) = "tf"
                valueText(8, 0) = "Ctop"
                valueText(9, 0) = "Cbot"
                valueText(10, 0) = "AsTop"
                valueText(11, 0) = "AsBot"
                ' The last three columns differ from the slabs table. They show shear steel area
                ' and the spacings Sh and Sv instead of A, Pmax and Mmax.
                valueText(12, 0) = "Ashear"
                valueText(13, 0) = "Sh"
                valueText(14, 0) = "Sv"

                valueText(0, 1) = ""
                valueText(1, 1) = ""
                valueText(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                valueText(3, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                valueText(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(9, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(10, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                valueText(11, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                valueText(12, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                ' Sh and Sv are spacings, so they take the length unit UnitD rather than force or
                ' moment units.
                valueText(13, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                valueText(14, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                ' K is fixed at 0, so the row indexing K + 2 matches the loop in slabs and the
                ' data lands in row 2.
                Dim K As Integer = 0
                valueText(0, K + 2) = MyS.Name
                ' Here the shape comes from the IsRect and IsTbeam flags rather than a type code.
                ' Anything that is neither is labelled Custom, so the cell is never left empty.
                If MyS.IsRect Then
                    valueText(1, K + 2) = "Rect"
                ElseIf MyS.IsTbeam Then
                    valueText(1, K + 2) = "T-beam"
                Else
                    valueText(1, K + 2) = "Custom"
                End If

                valueText(2, K + 2) = Math.Round(MyS.Fy, 1).ToString
                valueText(3, K + 2) = Math.Round(MyS.Fc, 2).ToString
                valueText(4, K + 2) = Math.Round(MyS.D, 1).ToString
                valueText(5, K + 2) = Math.Round(MyS.Bf, 1).ToString
                ' Bw and tf are shown only for T-beams. Rectangular and custom slabs get N/A.
                If MyS.IsTbeam Then
                    valueText(6, K + 2) = Math.Round(MyS.Bw, 2).ToString
                    valueText(7, K + 2) = Math.Round(MyS.Tf, 2).ToString
                Else
                    valueText(6, K + 2) = "N/A"
                    valueText(7, K + 2) = "N/A"
                End If
                ' Only the first element (index 0) of each cover and steel array is reported.
                valueText(8, K + 2) = Math.Round(MyS.Ctop(0), 1).ToString
                valueText(9, K + 2) = Math.Round(MyS.Cbot(0), 1).ToString
                valueText(10, K + 2) = Math.Round(MyS.AsTop(0), 1).ToString
                valueText(11, K + 2) = Math.Round(MyS.AsBot(0), 1).ToString
                ' The Ashear column takes the steel area of the slab's Rv reinforcement.
                valueText(12, K + 2) = Math.Round(MyS.Rv.Ast, 1).ToString
                valueText(13, K + 2) = Math.Round(MyS.Sh, 1).ToString
                valueText(14, K + 2) = Math.Round(MyS.Sv, 1).ToString


                RB.addTable(0, ValueWidth, valueText, BorderSide.All, SubReport.SECTION_TEXT_FONT, 2, True)
                RB.addLines(0, ReportContent.getBlock("Slabs", "legend"), SubReport.SECTION_TEXT_FONT)
                Return RB.getReport
            Catch ex As Exception
                ' No trace is written here. Any failure simply yields Nothing.
                Return Nothing
            End Try
        End Function

    End Class
End Module
End Namespace
