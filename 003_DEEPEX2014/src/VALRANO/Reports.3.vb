' Builds DevExpress report sections for the hydraulic or mechanical struts and hydraulic wales of
' the current Project3D model. HydraulicStrutsReport asks a HydraulicStrut helper which struts are
' used across the design sections. It then stacks one HydraulicStrutReport subreport per strut.
' Each of those subreports writes text, a 2D drawing, a section property table, optional
' transition tables and optional capacity graphs into an XtraReportBuilder.
' HydraulicWaleSectionsReport does the same for wales, using a WaleSegment helper to choose the
' wale indices. All three functions catch exceptions and return Nothing instead of a partial
' report, so callers must handle a Nothing result.
Imports System.Drawing
Imports System.Math
Imports System.Collections.Generic
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DEEPEX2014
Imports GeometryLibNet
Imports GeometryLibNet.MODcommonCalculations
Imports TopoMarkMapProjections

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        ''' <summary>
        ''' Combines the reports of every strut found in Project3D.DesignSections into one report.
        ''' It returns Nothing when the helper finds no struts or when any step throws.
        ''' </summary>
        Public Shared Function HydraulicStrutsReport(ByRef H As List(Of HydraulicStrut)) As DevExpress.XtraReports.UI.XtraReport
            Dim rb As New XtraReportBuilder
            Try
                ' HS is created only to call UsedStrutsInAllDesignSections. The integers it writes
                ' into numHydStruts are used directly as indices into H. An index outside H
                ' throws, and the whole result becomes Nothing.
                Dim HS As New HydraulicStrut(False)
                Dim numHydStruts() As Integer
                If HS.UsedStrutsInAllDesignSections(Project3D.DesignSections, numHydStruts, 1) = True Then
                    For i = 0 To numHydStruts.GetUpperBound(0)
                        Dim xrep As DevExpress.XtraReports.UI.XtraReport = HydraulicStrutReport(H(numHydStruts(i)))
                        rb.addSubreport(0, xrep)
                    Next
                    ' This line is reached only when the helper returns True. On False, control
                    ' falls through to the final Return Nothing.
                    Return rb.getReport()
                End If

            Catch ex As Exception
                Return Nothing
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Writes the report for one strut in a fixed order: title, descriptive text, jack data,
        ''' connector length, drawing, main section table, legend, left and right transition tables,
        ''' and finally the capacity graph. The graph section is skipped when the strut has no
        ''' capacity profiles.
        ''' </summary>
        Public Shared Function HydraulicStrutReport(ByRef H As HydraulicStrut) As DevExpress.XtraReports.UI.XtraReport
            Dim rb As New XtraReportBuilder
            Try
                ' n is the last data-row index of the main section table. With n = 0 the table has
                ' three rows: names, units and one row of values.
                Dim n As Integer = 0
                'add title
                Dim lab As DevExpress.XtraReports.UI.XRLabel = rb.addLine(24, 600, "Hydraulic/Mechanical strut: " & H.Name, SECTION_TITLE_FONT)
                ' A 2-unit bottom border under the title separates each strut's subreport when
                ' several are stacked.
                lab.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                lab.BorderWidth = 2
                rb.addSpace(4)

                'add text
                rb.addLines(0, ReportContent.getBlock("Struts", "text"), SECTION_TEXT_FONT)
                rb.addLine(0, "Manufacturer: " & H.Manufacturer, SECTION_TEXT_FONT)
                ' Jack details appear only when UseJack is True. The mechanical case lists area,
                ' unit length and unit count. Any other jack type is reported as hydraulic and
                ' adds fluid length and Efluid.
                If H.UseJack = True Then
                    If H.JackType = enumJackType.MechanicalJack Then
                        rb.addLine(0, "Mechanical jack properties: ", SECTION_TEXT_FONT)
                        rb.addLine(0, "Mechanical jack area Ajack= " & Round(H.Ahydraulics, Project3D.GeneralInfo.RoundA) & Project3D.GeneralInfo.UnitA, SECTION_TEXT_FONT)
                        rb.addLine(0, "Mechanical unit length Lhyd.unit= " & Round(H.LHydraulicUnit, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        rb.addLine(0, "Number of mech. jack units n.j.units= " & H.NumberOfHydraulicUnits, SECTION_TEXT_FONT)
                    Else
                        rb.addLine(0, "Hydraulic piston properties: ", SECTION_TEXT_FONT)
                        rb.addLine(0, "Hydraulic effective area Ahyd= " & Round(H.Ahydraulics, Project3D.GeneralInfo.RoundA) & Project3D.GeneralInfo.UnitA, SECTION_TEXT_FONT)
                        rb.addLine(0, "Hydraulic fluid length in compression Lfluid= " & Round(H.Lhydraulics, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        rb.addLine(0, "Hydraulic unit length Lhyd.unit= " & Round(H.LHydraulicUnit, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        rb.addLine(0, "Number of hydraulic units n.hyd.units= " & H.NumberOfHydraulicUnits, SECTION_TEXT_FONT)
                        rb.addLine(0, "Hydraulic fluid effective elasticity Efluid= " & Round(H.Efluid, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitFy, SECTION_TEXT_FONT)
                    End If
                End If
                rb.addSpace(1)
                rb.addLine(0, "Length of connector to waler Lcon= " & Round(H.Lconnect, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)

                'plot strut
                Dim w As Integer = 640, hImg As Integer = 210
                Dim bmpStrut As New Bitmap(w, hImg)
                Using g As Graphics = Graphics.FromImage(bmpStrut)
                Dim gs As New GraphSetting
                gs.Xmax = 30
                gs.Xmin = 0
                gs.Ymax = 4
                gs.Ymin = -4
                ' Unit systems above 1 use a smaller drawing window: 0..9 by -1.2..1.2 instead of
                ' 0..30 by -4..4.
                If Project3D.GeneralInfo.UnitSystem > 1 Then
                    gs.Xmax = 9
                    gs.Xmin = 0
                    gs.Ymax = 1.2
                    gs.Ymin = -1.2
                End If
                ' Scales map the window onto the 640 x 210 bitmap. In the default case ScaleX =
                ' 640/30 ≈ 21.3 and ScaleY = 210/8 = 26.25. With the small window they become
                ' 640/9 ≈ 71.1 and 210/2.4 = 87.5.
                gs.ScaleX = w / gs.Xmax
                gs.ScaleY = hImg / (2 * gs.Ymax)
                Dim gp As New Drawing2D.GraphicsPath
                Dim mainSupport As MOD_Supports.Support
                ' The strut is drawn from (0,0) to (Xmax,0), so it spans the full image width on
                ' the vertical centre line. mainSupport is passed as Nothing.
                H.DrawStrut2D(g, 0, 0, gs.Xmax, 0, True, 0, 0, gs, Project3D.GeneralInfo, False, 0, False, 0, MathReport.smallFont, mainSupport, 0, False, gp)
                End Using
                rb.addImage(0, bmpStrut)

                'MAIN STRUT TABLE
                Dim arrSectWidths(17) As Integer
                arrSectWidths(0) = 45 : arrSectWidths(1) = 62 : arrSectWidths(2) = 35 : arrSectWidths(3) = 35 : _
                arrSectWidths(4) = 30 : arrSectWidths(5) = 30 : arrSectWidths(6) = 35 : _
                arrSectWidths(7) = 35 : arrSectWidths(8) = 35 : arrSectWidths(9) = 35 : arrSectWidths(10) = 35 : _
                arrSectWidths(11) = 35 : arrSectWidths(12) = 35 : arrSectWidths(13) = 35 : arrSectWidths(14) = 35 : _
                arrSectWidths(15) = 30 : arrSectWidths(16) = 30 : arrSectWidths(17) = 35
                ' The first index selects one of 18 columns, matching the 18 widths above. The
                ' second index selects the row: row 0 holds property names, row 1 units, and rows
                ' 2 to n+2 values.
                Dim arrMainSectProps(17, n + 2) As String
                arrMainSectProps(0, 0) = "Name" : arrMainSectProps(1, 0) = "Section" : arrMainSectProps(2, 0) = "W" : arrMainSectProps(3, 0) = "A" : _
                arrMainSectProps(4, 0) = "D" : arrMainSectProps(5, 0) = "tw tP" : arrMainSectProps(6, 0) = "bf" : _
                arrMainSectProps(7, 0) = "tf" : arrMainSectProps(8, 0) = "K" : arrMainSectProps(9, 0) = "Ixx" : arrMainSectProps(10, 0) = "Sxx" : _
                arrMainSectProps(11, 0) = "rX" : arrMainSectProps(12, 0) = "Iyy" : arrMainSectProps(13, 0) = "Syy" : arrMainSectProps(14, 0) = "rY" : _
                arrMainSectProps(15, 0) = "rT" : arrMainSectProps(16, 0) = "Cw" : arrMainSectProps(17, 0) = "fy"
                ' Units are written in parentheses from GeneralInfo. The Cw column appends "6" to
                ' the length unit.
                arrMainSectProps(0, 1) = "" : arrMainSectProps(1, 1) = "" : arrMainSectProps(2, 1) = "(" & Project3D.GeneralInfo.UnitWL & ")" : _
                arrMainSectProps(3, 1) = "(" & Project3D.GeneralInfo.UnitA & ")" : arrMainSectProps(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : _
                arrMainSectProps(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : arrMainSectProps(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : _
                arrMainSectProps(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : arrMainSectProps(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : _
                arrMainSectProps(9, 1) = "(" & Project3D.GeneralInfo.UnitI & ")" : arrMainSectProps(10, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")" : _
                arrMainSectProps(11, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : arrMainSectProps(12, 1) = "(" & Project3D.GeneralInfo.UnitI & ")" : _
                arrMainSectProps(13, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")" : arrMainSectProps(14, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : _
                arrMainSectProps(15, 1) = "(" & Project3D.GeneralInfo.UnitD & ")" : arrMainSectProps(16, 1) = "(" & Project3D.GeneralInfo.UnitD & "6)" : _
                arrMainSectProps(17, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                ' Runs once per data row. Every row reads the same MainStrutSection, so with n = 0
                ' the table has a single value row.
                For ic = 0 To n
                    ' Deep4Pledge, custom and ExcavationBracing sections fill all 18 columns, with
                    ' the strut section's own name in column 0 and tw in column 5. Or evaluates
                    ' every comparison, so BM must not be Nothing.
                    If H.MainStrutSection.BM.Type = enumLibBMType.Deep4Pledge Or H.MainStrutSection.BM.IsCustom = True Or _
                    H.MainStrutSection.BM.Type = enumLibBMType.ExcavationBracing Then
                        arrMainSectProps(0, ic + 2) = H.MainStrutSection.Name : arrMainSectProps(1, ic + 2) = H.MainStrutSection.BM.Section : _
                        arrMainSectProps(2, ic + 2) = Round(H.MainStrutSection.BM.W, 1).ToString : arrMainSectProps(3, ic + 2) = Round(H.MainStrutSection.BM.A, 2).ToString : _
                        arrMainSectProps(4, ic + 2) = Round(H.MainStrutSection.BM.D, 1).ToString : arrMainSectProps(5, ic + 2) = Round(H.MainStrutSection.BM.tw, 3).ToString : _
                        arrMainSectProps(6, ic + 2) = Round(H.MainStrutSection.BM.bf, 3).ToString : arrMainSectProps(7, ic + 2) = Round(H.MainStrutSection.BM.tf, 3).ToString : _
                        arrMainSectProps(8, ic + 2) = Round(H.MainStrutSection.BM.k, 3).ToString : arrMainSectProps(9, ic + 2) = Round(H.MainStrutSection.BM.Ixx, 0).ToString : _
                        arrMainSectProps(10, ic + 2) = Round(H.MainStrutSection.BM.Sxx, 1).ToString : arrMainSectProps(11, ic + 2) = Round(H.MainStrutSection.BM.rX, 2).ToString : _
                        arrMainSectProps(12, ic + 2) = Round(H.MainStrutSection.BM.Iyy, 0).ToString : arrMainSectProps(13, ic + 2) = Round(H.MainStrutSection.BM.Syy, 1).ToString : _
                        arrMainSectProps(14, ic + 2) = Round(H.MainStrutSection.BM.rY, 2).ToString : arrMainSectProps(15, ic + 2) = Round(H.MainStrutSection.BM.rT, 2).ToString : _
                        arrMainSectProps(16, ic + 2) = Round(H.MainStrutSection.BM.Cw, 1).ToString : arrMainSectProps(17, ic + 2) = Round(H.MainStrutSection.BM.Fy, 1).ToString
                    ElseIf H.MainStrutSection.BM.Type = enumLibBMType.H_Bearing_Pile Then
                        ' H-pile sections take the name from BM, put tP in the "tw tP" column, and
                        ' leave bf, tf, K and Cw blank.
                        arrMainSectProps(0, ic + 2) = H.MainStrutSection.BM.Name : arrMainSectProps(1, ic + 2) = H.MainStrutSection.BM.Section : _
                        arrMainSectProps(2, ic + 2) = Round(H.MainStrutSection.BM.W, 1).ToString : arrMainSectProps(3, ic + 2) = Round(H.MainStrutSection.BM.A, 2).ToString : _
                        arrMainSectProps(4, ic + 2) = Round(H.MainStrutSection.BM.D, 1).ToString : arrMainSectProps(5, ic + 2) = Round(H.MainStrutSection.BM.tP, 3).ToString : _
                        arrMainSectProps(6, ic + 2) = "" : arrMainSectProps(7, ic + 2) = "" : arrMainSectProps(8, ic + 2) = "" : _
                        arrMainSectProps(9, ic + 2) = Round(H.MainStrutSection.BM.Ixx, 0).ToString : arrMainSectProps(10, ic + 2) = Round(H.MainStrutSection.BM.Sxx, 1).ToString : _
                        arrMainSectProps(11, ic + 2) = Round(H.MainStrutSection.BM.rX, 2).ToString : arrMainSectProps(12, ic + 2) = Round(H.MainStrutSection.BM.Iyy, 0).ToString : _
                        arrMainSectProps(13, ic + 2) = Round(H.MainStrutSection.BM.Syy, 1).ToString : arrMainSectProps(14, ic + 2) = Round(H.MainStrutSection.BM.rY, 2).ToString : _
                        arrMainSectProps(15, ic + 2) = Round(H.MainStrutSection.BM.rT, 2).ToString : arrMainSectProps(16, ic + 2) = "" : arrMainSectProps(17, ic + 2) = Round(H.MainStrutSection.BM.Fy, 1).ToString
                    Else
                        ' Other section types blank columns 2 to 17. Columns 0 and 1 of the row
                        ' are left as Nothing.
                        For ip As Integer = 2 To 17
                            arrMainSectProps(ip, ic + 2) = ""
                        Next
                    End If
                Next
                rb.addTable(0, arrSectWidths, arrMainSectProps, BorderSide.All, SECTION_TEXT_FONT, 2, True)

                'add legend
                rb.addLines(0, ReportContent.getBlock("Struts", "legend"), SECTION_TEXT_FONT)

                ''TRANSITIONS
                'left
                If H.LeftTransitions.Count > 0 Then
                    Dim arrSectWidths2(7) As Integer
                    ' Eight equal 80-unit columns. This assumes GenerateTransitionTable returns an
                    ' eight-column table.
                    For n = 0 To 7
                        arrSectWidths2(n) = 80
                    Next
                    Dim arrTrans(,) As String
                    ' arrTrans starts unallocated and is filled by GenerateTransitionTable from
                    ' the left transitions using the project's unit settings.
                    H.GenerateTransitionTable(H.LeftTransitions, arrTrans, Project3D.GeneralInfo)
                    rb.addLine(0, "Transitional strut sections on left side:", SECTION_TEXT_FONT)
                    rb.addTable(0, arrSectWidths2, arrTrans, BorderSide.All, SECTION_TEXT_FONT, 2, True)
                End If
                'right
                If H.RightTransitions.Count > 0 Then
                    Dim arrSectWidths2(7) As Integer
                    For n = 0 To 7
                        arrSectWidths2(n) = 80
                    Next
                    Dim arrTrans(,) As String
                    ' Same layout as the left table, built from RightTransitions.
                    H.GenerateTransitionTable(H.RightTransitions, arrTrans, Project3D.GeneralInfo)
                    rb.addLine(0, "Transitional strut sections on right side:", SECTION_TEXT_FONT)
                    rb.addTable(0, arrSectWidths2, arrTrans, BorderSide.All, SECTION_TEXT_FONT, 2, True)
                End If

                'plot capacity profiles
                If H.CapProfiles.Count = 0 Then Return rb.getReport()
                rb.addLine(0, "Hydraulic strut has specifed length-capacity envelopes:", SECTION_TEXT_FONT)
                ' The picker control is used only off-screen to render the graph. Using disposes
                ' it once the bitmap is taken.
                Using CV As New correlationControl.CorrelationValuePicker
                Dim ncurves As Integer = H.CapProfiles.Count
                ' Clearing curves and combo items first guarantees that the graph shows only this
                ' strut's profiles.
                CV.clearCurves()
                CV.cmbCurves.Items.Clear()
                CV.XAxisTitle = "Strut length (" & Project3D.GeneralInfo.UnitL & ")"
                CV.YAxisTitle = "Capacity (" & Project3D.GeneralInfo.UnitF & ")"
                ' Starts at -1 because it is incremented before use, so the first curve gets
                ' symbol 0.
                Dim sign As Integer = -1
                If ncurves >= 1 Then
                    For i = 0 To ncurves - 1
                        Dim sTable As String = "Allowable"
                        If H.CapProfiles(i).IsAllowable = False Then sTable = "Ultimate"
                        ' All curves are black, so the label prefix ("Allowable" or "Ultimate")
                        ' and the marker symbol are what tell them apart. Each curve plots P
                        ' against L.
                        Dim curve As New correlationControl.GraphCurve(sTable & ": " & H.CapProfiles(i).Name, Color.Black, H.CapProfiles(i).L, H.CapProfiles(i).P)
                        CV.addCurve(curve)
                        curve.ShowMarker = True

                        ' Symbols cycle through values 0 to 9. For example, curves 1 to 10 get 0
                        ' to 9; after the tenth curve sign resets to -1, so curve 11 gets 0 again.
                        sign += 1
                        curve.Symbol = CType(sign, ZedGraph.SymbolType)
                        If sign >= 9 Then sign = -1
                    Next
                End If
                Dim bmpGraph As New Bitmap(w, 350)
                Using gr As Graphics = Graphics.FromImage(bmpGraph)
                ' The control is sized to match the 640 x 350 bitmap, so DrawToBitmap fills the
                ' whole image.
                CV.Width = w : CV.Height = 350
                CV.GraphTitle = "Strut capacity vs. length (user or manufacturer defined)"
                ' DrawToBitmap renders the graph control into the bitmap even though the control
                ' is never shown on screen.
                CV.GraphControl.DrawToBitmap(bmpGraph, New Rectangle(0, 0, CV.Width, CV.Height))
                End Using
                rb.addImage(0, bmpGraph)
                End Using
                Return rb.getReport()

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Builds one report holding a subreport for each hydraulic wale section. It returns
        ''' Nothing for a Nothing list, when the helper fails, or when any step throws.
        ''' </summary>
        Public Shared Function HydraulicWaleSectionsReport(ByRef WLS As List(Of HydraulicWale)) As DevExpress.XtraReports.UI.XtraReport
            ' A Nothing list returns before a builder is created. An empty list yields an empty
            ' report rather than Nothing.
            If IsNothing(WLS) Then Return Nothing
            Try
                Dim rb As New XtraReportBuilder
                If WLS.Count > 0 Then
                    '1. Search for all wales and identify hydr. wales
                    Dim arSubWalesIDs() As Integer
                    Dim bRes As Boolean
                    Dim HS As New WaleSegment(False, Nothing)
                    ' The WaleSegment instance is used only to scan Project3D.WaleSegments. The
                    ' helper writes the matching indices into arSubWalesIDs, and those indices are
                    ' then used to read WLS.
                    bRes = HS.GenerateListOfHYDWaleSections(Project3D.WaleSegments, arSubWalesIDs)
                    ' A False result is turned into an exception, so the Catch block returns
                    ' Nothing for it.
                    If bRes = False Then Throw New Exception
                    Dim ns As Integer = arSubWalesIDs.GetUpperBound(0)
                    ' The wale sections start on a new page, and 4 units of space separate each
                    ' subreport.
                    rb.addPageBreak()
                    rb.addSpace(4)
                    For i = 0 To ns
                        ' H is an index into WLS here, not a strut object.
                        Dim H As Integer = arSubWalesIDs(i)
                        Dim subrep As DevExpress.XtraReports.UI.XtraReport = HydraulicWalerSectionReport(WLS(H))
                        rb.addSubreport(0, subrep)
                        rb.addSpace(4)
                    Next i
                End If
                ' Reached for both empty and non-empty lists, so callers get a report object
                ' whenever no exception occurs.
                Return rb.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class
End Module
End Namespace
