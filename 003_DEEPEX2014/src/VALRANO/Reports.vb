' Holds shared layout settings, localized report strings and a Word export routine for reports.
' initializeStrings must run before lstr is used, because lstr reads the node it loads. Until
' then, lstr returns an empty string because its lookup fails and the error is caught.
' exportToWord renders the report first, then writes each page to its own temporary RTF file and
' appends those files to a new Word document in page order.
Imports System.IO
Imports System.Text
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports ZedGraph
Imports Resources
Imports QuayObjectsUtilities


Namespace DEEPEX2014
Partial Module Reports

    Public TemplateWidth As Integer = 700
    Public TemplateHeight As Integer = 830
    ''' <summary>
    ''' Worked out when the module starts, from the field declared above it: 830 - 145 = 685.
    ''' </summary>
    Public TubeSpot As Integer = TemplateHeight - 145
    Public xmlPath As String = Application.StartupPath & "\temp_xml\"
    Public strings As Xml.XmlNode = Nothing
    Public sectionsStrings As Xml.XmlNode = Nothing
    Public useInfoRectInSketches As Boolean = True
    Public useInfoRectInGraphs As Boolean = True
    ''' <summary>
    ''' Creates a report form instance only to copy its logo image into a new Bitmap.
    ''' </summary>
    Public logoImage As New Bitmap(New FRM_Reports().imgReportLogo.Image)
    Private initialized As Boolean = False

    ''' <summary>
    ''' Returns an empty string if the child node is missing or strings is still Nothing.
    ''' </summary>
    Public Function lstr(ByRef id As String) As String
        Try
            Return strings.SelectSingleNode(id).InnerText
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Numeric ids are prefixed with "Str", so id 12 reads the node Str12.
    ''' </summary>
    Public Function lstr(ByRef id As Integer) As String
        Try
            Return strings.SelectSingleNode("Str" & id).InnerText
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Uses the same lookup pattern as lstr, with a "Sec" prefix over sectionsStrings.
    ''' </summary>
    Public Function sstr(ByRef id As Integer) As String
        Try
            Return sectionsStrings.SelectSingleNode("Sec" & id).InnerText
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub initializeStrings()

        Dim mainFolder As String = Application.StartupPath

        Try
            If Not VersionRelease Then
                ' Cuts the path just after the last "DEEP", so C:\Work\DEEPEX\bin becomes
                ' C:\Work\DEEP. A result of -1 (not found) leaves the path unchanged.
                Dim deepIndex As Integer = mainFolder.LastIndexOf("DEEP")
                If deepIndex > 0 Then mainFolder = mainFolder.Remove(deepIndex + 4)
            Else
                mainFolder = mainFolder.TrimEnd("\"c)
            End If
        Catch ex As Exception

        End Try

        Dim fileName As String = mainFolder & "\Language\" &
            CurrentLanguage.name & "Report.xml"
        Dim encoding As Encoding = Encoding.Default
        ' Language ids above 1 are read as UTF-8; lower ids use the system default encoding.
        If CurrentLanguage.id > 1 Then encoding = Encoding.UTF8
        Dim stringsXml As String = File.ReadAllText(fileName, encoding)
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(stringsXml)
        ' Unlike lstr, missing files or elements raise errors to the caller here.
        strings = doc.SelectSingleNode("Language").SelectSingleNode("ReportStrings")

    End Sub

    Public Sub initlialize()

        Try
            SubReport.initialize()
        Catch ex As Exception

        End Try


    End Sub
    Public Function exportToWord(ByRef report As XtraReport,
                                 ByRef fileName As String) As Boolean

        If report Is Nothing Then Return False
        Try

            report.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFilePageByPage
            report.CreateDocument()
            Dim word As New Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document = word.Documents.Add

            For pageNum As Integer = 0 To report.Pages.Count - 1
                ' The sub-report holds only this page, so each RTF export contains exactly one
                ' page.
                Dim subreport As New XtraReport()
                Dim repHeader As New DevExpress.XtraReports.UI.ReportHeaderBand

                subreport.ExportOptions.Rtf.ExportMode = RtfExportMode.SingleFilePageByPage
                subreport.Bands.Add(repHeader)
                subreport.CreateDocument()
                subreport.Pages.Add(report.Pages(pageNum))
                subreport.PrintingSystem.ContinuousPageNumbering = True
                Dim tmpName As String = fileName & pageNum.ToString() & "_tmp.rtf"
                subreport.ExportToRtf(tmpName)
                ' Inserts at the document's end, so the pages are appended in loop order.
                doc.Paragraphs.Last.Range.InsertFile(tmpName)
                File.Delete(tmpName)
            Next
            doc.SaveAs(FileName:=fileName)
            word.Quit()
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

End Module
End Namespace
