' Builds XtraReport sections for wale sections and wale beams with XtraReportBuilder.
' WaleSectionReport writes a title, a property table that depends on whether the section is a beam
' (Type 0) or a slab (Type 1), and then a 200×200 plan sketch. The sketch is drawn by a temporary
' WaleBeam onto a bitmap scaled to the section's extent. waleBeamsReport wraps one WaleBeamReport
' subreport per wale beam of a design section, placing a page break after each. Both functions
' return Nothing when an exception escapes, so callers must handle a missing report.
Imports DEEPEX2014.Reports.ReportContent
Imports DEEPEX2014.CountItemsClass
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraPrinting
Imports DEEPEX2014.MOD_Quay_Blocks

Namespace DEEPEX2014

    Partial Friend Module Reports

        Partial Public Class SubReport

            ''' <summary>
            ''' Returns the report for one wale section, or Nothing if anything before or after the
            ''' drawing step throws. Types other than 0 and 1 get no table, but the title, the
            ''' optional Auto_Angle note and the sketch are still added.
            ''' </summary>
            Public Shared Function WaleSectionReport(ByRef MyW As WaleSection) As DevExpress.XtraReports.UI.XtraReport
                Dim XRB As Reports.XtraReportBuilder = New Reports.XtraReportBuilder
                Try
                    ' The title is the lstr(3200) text followed by the section name, and one
                    ' spacer separates it from the content below.
                    XRB.addLine(SECTION_TITLE_LEFT, lstr(3200) & MyW.Name, Reports.SubReport.SECTION_TITLE_FONT)
                    XRB.addSpace(1)
                    If MyW.Auto_Angle Then XRB.addLines(0, lstr(3201), Reports.SubReport.SECTION_TEXT_FONT)
                    ' The bitmap and its Graphics are created before the Select so both table
                    ' branches share one drawing surface. They are disposed by the Using blocks
                    ' after the report is returned.
                    Dim Image As New Bitmap(200, 200, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                    Using G As Graphics = Graphics.FromImage(Image)
                    Select Case MyW.Type
                        Case 0 'beam
                            ' The multiple-beam note joins nBeams and Cclear, with Cclear rounded
                            ' to GeneralInfo.RoundDX digits and followed by the length unit.
                            If MyW.UseMultipleBeams Then XRB.addLines(0, lstr(3202) & MyW.nBeams & lstr(3203) & Math.Round(MyW.Cclear, Project3D.GeneralInfo.RoundDX) & " " & Project3D.GeneralInfo.UnitD, Reports.SubReport.SECTION_TEXT_FONT)
                            If MyW.BM.Type = 3 Then XRB.addLines(0, lstr(3204), Reports.SubReport.SECTION_TEXT_FONT)
                            ' There are 18 column widths, one for each of the 18 table columns
                            ' st(0..17, *). The two counts must stay equal when a column is added
                            ' or removed.
                            Dim w() As Integer = {45, 62, 35, 35, 30, 30, 35, 35, 35, 35, 35, 35, 35, 35, 35, 30, 30, 35}
                            ' The grid is indexed (column, row). Row 0 holds headers, row 1 holds
                            ' units in parentheses, and row 2 holds the values of the single beam
                            ' (n = 0, so n + 2 = 2).
                            Dim st(17, 2) As String
                            st(0, 0) = "Name" : st(1, 0) = "Section" : st(2, 0) = "W" : st(3, 0) = "A" : st(4, 0) = "D" : st(5, 0) = "tw tP" : st(6, 0) = "bf" : st(7, 0) = "tf" : st(8, 0) = "K" : st(9, 0) = "Ixx"
                            st(10, 0) = "Sxx" : st(11, 0) = "rX" : st(12, 0) = "Iyy" : st(13, 0) = "Syy" : st(14, 0) = "rY" : st(15, 0) = "rT" : st(16, 0) = "Cw" : st(17, 0) = "fy"
                            st(0, 1) = "" : st(1, 1) = "" : st(2, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")" : st(3, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : st(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(9, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"
                            ' The Cw unit is the length unit with "6" appended, giving length to
                            ' the sixth power.
                            st(10, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")" : st(11, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(12, 1) = "(" & Project3D.GeneralInfo.UnitI & ")" : st(13, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")" : st(14, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(15, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(16, 1) = "(" & Project3D.GeneralInfo.UnitD & "6)" : st(17, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                            Dim n As Integer = 0
                            ' A blank beam name is replaced with a single space, and the change is
                            ' written into MyW.BM itself. It therefore persists after the report
                            ' is built.
                            If MyW.BM.Name = "" Then MyW.BM.Name = " "
                            ' Each value is rounded per column: W and D to 1 digit, A to 2 digits,
                            ' and the plate dimensions to 3 digits.
                            st(0, n + 2) = MyW.BM.Name : st(1, n + 2) = MyW.BM.Section : st(2, n + 2) = Math.Round(MyW.BM.W, 1).ToString : st(3, n + 2) = Math.Round(MyW.BM.A, 2).ToString : st(4, n + 2) = Math.Round(MyW.BM.D, 1).ToString : st(5, n + 2) = Math.Round(MyW.BM.tw, 3).ToString : st(6, n + 2) = Math.Round(MyW.BM.bf, 3).ToString : st(7, n + 2) = Math.Round(MyW.BM.tf, 3).ToString : st(8, n + 2) = Math.Round(MyW.BM.k, 3).ToString
                            ' Ixx and Iyy round to whole numbers. The fy column comes from the
                            ' steel material selected by SteelMatIndex, not from the beam.
                            st(9, n + 2) = Math.Round(MyW.BM.Ixx, 0).ToString : st(10, n + 2) = Math.Round(MyW.BM.Sxx, 1).ToString : st(11, n + 2) = Math.Round(MyW.BM.rX, 2).ToString : st(12, n + 2) = Math.Round(MyW.BM.Iyy, 0).ToString : st(13, n + 2) = Math.Round(MyW.BM.Syy, 1).ToString : st(14, n + 2) = Math.Round(MyW.BM.rY, 2).ToString : st(15, n + 2) = Math.Round(MyW.BM.rT, 2).ToString : st(16, n + 2) = Math.Round(MyW.BM.Cw, 1).ToString : st(17, n + 2) = CStr(Math.Round(Project3D.Steel(MyW.SteelMatIndex).Ft(0), 1))
                            XRB.addTable(0, w, st, BorderSide.All, SECTION_TEXT_FONT, 2)
                        Case 1 'slab
                            ' The slab branch adds its own underlined title (width 600, bottom
                            ' border 2) and text block before the table. The beam branch relies
                            ' only on the section title.
                            Dim headerLine1 As XRLabel = XRB.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Slabs", "title"), Reports.SubReport.SECTION_TITLE_FONT)
                            headerLine1.Borders = BorderSide.Bottom : headerLine1.BorderWidth = 2 : XRB.addSpace(4) : XRB.addLines(0, ReportContent.getBlock("Slabs", "text"), Reports.SubReport.SECTION_TEXT_FONT)
                            ' These 12 widths match the 12 slab columns st(0..11, *), and the grid
                            ' uses the same header, unit and value row layout as the beam table.
                            Dim w() As Integer = {50, 40, 40, 40, 40, 40, 40, 80, 80, 40, 40, 40}
                            Dim st(11, 2) As String
                            st(0, 0) = "Shape" : st(1, 0) = "Fy" : st(2, 0) = "Fc'" : st(3, 0) = "D" : st(4, 0) = "B"
                            st(5, 0) = "Ctop" : st(6, 0) = "Cbot" : st(7, 0) = "AsTop" : st(8, 0) = "AsBot" : st(9, 0) = "Ashear" : st(10, 0) = "Sh" : st(11, 0) = "Sv"
                            st(0, 1) = "" : st(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")" : st(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")" : st(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                            st(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(7, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : st(8, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : st(9, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : st(10, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : st(11, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                            Dim n As Integer = 0
                            ' Fy is read from the rebar material at RebarMatIndex and Fc' from the
                            ' concrete material at ConcMatIndex. The shape is always reported as
                            ' "Rect".
                            st(0, n + 2) = "Rect" : st(1, n + 2) = CStr(Math.Round(Project3D.RebarSteel(MyW.RebarMatIndex).Ft(0), 1)) : st(2, n + 2) = CStr(Math.Round(Project3D.Concrete(MyW.ConcMatIndex).Fc, 1))
                            ' Only the first top and bottom rebar layers (RStop(0), RSbot(0)) are
                            ' reported. Each layer is shown as bar count, the lstr(3205) text,
                            ' then the bar name.
                            st(3, n + 2) = Math.Round(MyW.SL.H, 1).ToString : st(4, n + 2) = Math.Round(MyW.SL.Bf, 1).ToString : st(5, n + 2) = Math.Round(MyW.SL.RStop(0).C, 1).ToString : st(6, n + 2) = Math.Round(MyW.SL.RSbot(0).C, 1).ToString : st(7, n + 2) = MyW.SL.RStop(0).N & lstr(3205) & MyW.SL.RStop(0).R.Name : st(8, n + 2) = MyW.SL.RSbot(0).N & lstr(3205) & MyW.SL.RSbot(0).R.Name
                            ' An empty shear bar name is shown as the lstr(3206) text instead of a
                            ' blank cell.
                            If MyW.SL.Rv.Name <> "" Then st(9, n + 2) = MyW.SL.Rv.Name Else st(9, n + 2) = lstr(3206)
                            st(10, n + 2) = Math.Round(MyW.SL.Sh, 1).ToString
                            st(11, n + 2) = Math.Round(MyW.SL.Sv, 1).ToString
                            XRB.addTable(0, w, st, BorderSide.All, SECTION_TEXT_FONT, 2)
                            XRB.addLines(0, ReportContent.getBlock("Slabs", "legend"), Reports.SubReport.SECTION_TEXT_FONT)
                    End Select
                    Using Pen As New Pen(Color.Black, 1)
                    ' A temporary WaleBeam serves only as the drawing host. Stage 0 is reset and
                    ' activated, and its angle is set to 20, or to 0 for slabs further down.
                    Dim WB As New WaleBeam
                    WB.ResetInputStages(0) : WB.IsActive(0) = True : WB.Angle = 20
                    Dim Graph As New MODgraphs.GraphSetting
                    Dim S As ProjectInformation, ScaleX As Double, ScaleZ As Double

                    ' Drawing failures are caught here, so the report is still returned, only
                    ' without the sketch.
                    Try ' Draw
                        ' ------------------------------
                        G.Clear(Color.White)
                        ' The beam count is clamped to at least 1 so the vertical extent never
                        ' collapses to zero.
                        Dim NB As Integer = MyW.nBeams : NB = Math.Max(NB, 1)
                        With S
                            .UnitSystem = Project3D.GeneralInfo.UnitSystem
                            Select Case MyW.Type
                                Case 0 ' beam
                                    ' The horizontal extent is ±depth (D for beams, H for slabs),
                                    ' and the vertical extent is ±half the total width of all NB
                                    ' side-by-side members.
                                    .Left = -1 * MyW.BM.D * Project3D.GeneralInfo.ConvDX
                                    .Right = 1 * MyW.BM.D * Project3D.GeneralInfo.ConvDX
                                    .Top = NB * MyW.BM.bf * Project3D.GeneralInfo.ConvDX / 2
                                    .Bottom = -NB * MyW.BM.bf * Project3D.GeneralInfo.ConvDX / 2
                                Case 1 ' slab
                                    .Left = -1 * MyW.SL.H * Project3D.GeneralInfo.ConvDX
                                    .Right = 1 * MyW.SL.H * Project3D.GeneralInfo.ConvDX
                                    .Top = NB * MyW.SL.Bf * Project3D.GeneralInfo.ConvDX / 2
                                    .Bottom = -NB * MyW.SL.Bf * Project3D.GeneralInfo.ConvDX / 2
                                    WB.Angle = 0
                            End Select
                        End With
                        ' The smaller of the two axis scales is used so the sketch fits both ways.
                        ' For example, with ConvDX = 1, D = 10, bf = 8 and NB = 2: ScaleX = 200/20
                        ' = 10 and ScaleZ = 200/16 = 12.5, so the result is 10.
                        ScaleX = Image.Width / (S.Right - S.Left) : ScaleZ = Image.Height / (S.Top - S.Bottom) : If ScaleZ < ScaleX Then ScaleX = ScaleZ
                        Plan_Scales(Graph, WB.x, WB.z, ScaleX, Image.Width, Image.Height)
                        ' The pixel scale is combined with ConvDX into a second scale, and
                        ' DrawBase receives both.
                        Dim scale As Double = ScaleX * Project3D.GeneralInfo.ConvDX
                        ' The sketch is drawn using the first design section in
                        ' Project3D.DesignSections.
                        WB.DrawBase(G, Graph, scale, ScaleX, 0, 0, MyW, Project3D.DesignSections(0), 0, False, False, False)
                        XRB.addImage(0, Image)
                    Catch ex As Exception

                    End Try
                    Return XRB.getReport
                    End Using
                    End Using
                Catch ex As Exception
                    Return Nothing
                End Try
            End Function

            ''' <summary>
            ''' Returns Nothing when the design section has no wale beams or when an exception
            ''' occurs.
            ''' </summary>
            Public Shared Function waleBeamsReport(ByRef DS As DesignSection, ByRef WLS As List(Of WaleSection)) As XtraReport
                Try
                    Dim XRB As Reports.XtraReportBuilder = New Reports.XtraReportBuilder
                    If DS.WaleBeams.Count = 0 Then Return Nothing
                    ' The page break comes before the title, so the wale beam chapter always
                    ' starts on a new page.
                    XRB.addPageBreak()
                    Dim headerLine1 As XRLabel = XRB.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("WaleBeams", "title"), Reports.SubReport.SECTION_TITLE_FONT)
                    headerLine1.Borders = BorderSide.Bottom : headerLine1.BorderWidth = 2 : XRB.addSpace(4) : XRB.addLines(0, ReportContent.getBlock("WaleBeams", "text"), Reports.SubReport.SECTION_TEXT_FONT)
                    For i As Integer = 0 To DS.WaleBeams.Count - 1
                        ' Each wale beam's subreport is built by WaleBeamReport with the same
                        ' design section. It is followed by spacing and a page break, so the
                        ' legend lands on a page of its own.
                        XRB.addSubreport(0, WaleBeamReport(DS.WaleBeams(i), DS))
                        XRB.addSpace(8) : XRB.addPageBreak()
                    Next
                    XRB.addLines(0, ReportContent.getBlock("WaleBeams", "legend"), Reports.SubReport.SECTION_TEXT_FONT)
                    Return XRB.getReport
                Catch ex As Exception
                    Return Nothing
                End Try
            End Function

        End Class

    End Module

End Namespace
