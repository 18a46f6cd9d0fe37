' Builds DevExpress reports for design sections. It covers one design section, all design
' sections, or a layout built from a saved template. Each public entry point first creates the
' shared defaultTemplate if it is still Nothing, then hands off to a builder. The builders return
' Nothing instead of throwing on failure. insertReport and insertReportAndAdvance stack subreports
' vertically in a host report's detail band, with optional page breaks. ApplyImageQualitySettings
' copies a template's PDF image options onto a report.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports System.Windows.Forms
Imports DevExpress.XtraPrinting

Imports DEEPEX2014.MOD_Text
Imports DEEPEX2014.FRM_Reports
Imports DEEPEX2014.Print

Namespace DEEPEX2014
Partial Module Reports

    ''' <summary>
    ''' Creates defaultTemplate if needed, then delegates. The all-sections quick summary is built
    ''' without passing that template.
    ''' </summary>
    Public Function createQuickSummaryAllDSReport(ByRef rep As MOD_Reports.PrintReport) As XtraReport
        If defaultTemplate Is Nothing Then defaultTemplate = New ReportTemplate
        Return createReportQuickSummaryAllDS()
    End Function

    ''' <summary>
    ''' Any exception yields Nothing, so callers must check the result. RTF export is set to
    ''' page-by-page output in a single file.
    ''' </summary>
    Public Function createReportQuickSummaryAllDS() As XtraReport
        Try
            Dim rep As XtraReport = SubReport.quickSummaryAllDS()
            rep.ExportOptions.Rtf.ExportMode = DevExpress.XtraPrinting.RtfExportMode.SingleFilePageByPage
            Return rep
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Always asks for diagrams. Only the sketch is optional here.
    ''' </summary>
    Public Function createQuickSummaryReport(ByVal dsIndex As Integer, ByRef rep As MOD_Reports.PrintReport, ByVal withSketch As Boolean) As XtraReport
        If defaultTemplate Is Nothing Then defaultTemplate = New ReportTemplate
        Return createReportQuickSummary(dsIndex, withSketch, True)
    End Function

    ''' <summary>
    ''' Returns Nothing when the chosen design section has not been calculated yet. It also returns
    ''' Nothing when the lookup or the subreport builder throws.
    ''' </summary>
    Public Function createReportQuickSummary(ByVal dsIndex As Integer, ByVal withSketch As Boolean, ByVal withDiagrams As Boolean) As XtraReport
        If defaultTemplate Is Nothing Then defaultTemplate = New ReportTemplate
        Try
            Dim curDs As MOD_DesignSectionClass.DesignSection = MOD_3D_Project.Project3D.DesignSections(dsIndex)
            If Not curDs.IsCalculated Then
                Return Nothing
            End If
            Dim rep As XtraReport = SubReport.quickSummary(dsIndex, withSketch, withDiagrams, defaultTemplate)
            rep.ExportOptions.Rtf.ExportMode = DevExpress.XtraPrinting.RtfExportMode.SingleFilePageByPage
            Return rep
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function createAllSectionsReport(ByRef rep As MOD_Reports.PrintReport, ByVal OptionIncludeWallElementsB As Boolean) As XtraReport
        If defaultTemplate Is Nothing Then defaultTemplate = New ReportTemplate
        Return createReportFromTemplateAllDS(defaultTemplate, OptionIncludeWallElementsB)
    End Function

    ''' <summary>
    ''' insertReport receives a copy of y, so y moves only by yInc and only after a successful
    ''' insert. For example, y=100 and yInc=20 place the subreport at top 104 and leave y at 120. A
    ''' Nothing subReport returns False and leaves y untouched.
    ''' </summary>
    Public Function insertReportAndAdvance(ByRef report As XtraReport, ByRef subReport As XtraReport, ByRef y As Integer, ByVal pageBreakBefore As Boolean, ByVal pageBreakAfter As Boolean, ByRef yInc As Integer) As Boolean
        If subReport Is Nothing Then Return False
        Dim yc As Integer = y
        Dim b As Boolean = insertReport(report, subReport, yc, pageBreakBefore, pageBreakAfter)
        If b Then
            y = y + yInc
        End If
        Return b
    End Function

    ''' <summary>
    ''' Each insert uses an 8-unit slot starting at y: an optional break at y+2, the subreport at
    ''' y+4, and an optional break at y+6. The host's existing detail band is reused, or a new one
    ''' is added.
    ''' </summary>
    Public Function insertReport(ByRef report As XtraReport, ByRef subReport As XtraReport, ByVal y As Integer, ByVal pageBreakBefore As Boolean, ByVal pageBreakAfter As Boolean) As Boolean
        Dim detail As DetailBand
        detail = report.Bands.GetBandByType(GetType(DetailBand))
        If detail Is Nothing Then
            detail = New DetailBand
            report.Bands.Add(detail)
        End If
        ' The band only ever grows, to at least y+8, so every control in the slot fits. For
        ' example, y=0 gives a height of at least 8.
        If detail.Height < y + 8 Then detail.Height = y + 8
        Dim sr As New XRSubreport
        sr.ReportSource = subReport
        sr.Top = y + 4
        detail.Controls.Add(sr)

        If pageBreakBefore Then
            Dim tBreak As New XRPageBreak
            tBreak.Top = y + 2
            detail.Controls.Add(tBreak)
        End If

        If pageBreakAfter Then
            Dim tBreak As New XRPageBreak
            tBreak.Top = y + 6
            detail.Controls.Add(tBreak)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Parses the template text into a fresh ReportTemplate and calls the overload that takes a
    ''' template object. A load failure returns Nothing.
    ''' </summary>
    Public Function createReportFromTemplate(ByRef templ As String, ByVal dsIndex As Integer, ByVal OptionIncludeGlobal As Boolean, ByVal OptionIncludeLocal As Boolean, ByVal OptionIncludeWallElementsB As Boolean) As XtraReport
        Try
            Dim T As New ReportTemplate
            T.load(templ)
            createReportFromTemplate = createReportFromTemplate(T, dsIndex, OptionIncludeGlobal, OptionIncludeLocal, OptionIncludeWallElementsB)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' A mode of 0 or below leaves PDF export options untouched. Modes 1–5 map to High, Highest,
    ''' Low, Lowest and Medium, so the numbers are not ordered by quality. Modes above 5 still set
    ''' JPEG conversion and compression but keep the current ImageQuality.
    ''' </summary>
    Public Sub ApplyImageQualitySettings(ByRef templ As ReportTemplate, ByRef rep As XtraReport)
        If templ.PDFimageQualityMode > 0 Then
            rep.ExportOptions.Pdf.ConvertImagesToJpeg = templ.ConvertImagesToJPG
            rep.ExportOptions.Pdf.Compressed = templ.CompressImages
            Select Case templ.PDFimageQualityMode
                Case 1
                    rep.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.High
                Case 2
                    rep.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.Highest
                Case 3
                    rep.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.Low
                Case 4
                    rep.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.Lowest
                Case 5
                    rep.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.Medium
            End Select
        End If
    End Sub

End Module
End Namespace
