' Holds a report's layout choices and saves them as XML template files: the numbered sections to
' include, the detail results and stage-graph curves to print, building-detail toggles, the logo,
' the sketch layout and PDF image options. The constructor sets a default selection. WriteToXML
' writes everything as one ReportTemplate element, writeXMLString turns that into a string, and
' save writes the string to a file. load reads a file's text and passes it to readXMLString, while
' ReadXML restores the same settings from an already parsed node list. The shared helpers list the
' .rtpl templates in the report content folder and open one in a preview dialog.
Imports System.Xml
Imports System.Text
Imports System.IO
Imports DevExpress.XtraReports.UI

Namespace DEEPEX2014
Public Class ReportTemplate
    ''' <summary>
    ''' Ordered list of section ids to print. The readers rebuild it by calling addSection in
    ''' document order, so the order in the file is the order restored.
    ''' </summary>
    Public sections As SectionList = Nothing
    ''' <summary>
    ''' Per-index on/off flags for detail results, plus the step settings serialized under Details.
    ''' </summary>
    Public detailResults As DetailResult = Nothing
    ''' <summary>
    ''' One entry per stage graph block. Each entry keeps a print flag, a title, a description and a
    ''' set of enabled curve indices. The readers grow this array one slot at a time, so it stays
    ''' Nothing until the first graph is read.
    ''' </summary>
    Public stageGraphs As StageGraph() = Nothing

    Public showBldGeneralWallDetails As Boolean = True
    Public showBldFloorDetails As Boolean = False
    Public showBldColumnDetails As Boolean = False
    Public showBldFootingDetails As Boolean = False
    Public showBldWallDetails As Boolean = False

    ''' <summary>
    ''' Starts from the form's shared default logo. Both readers overwrite it only when a LogoFile
    ''' element is present.
    ''' </summary>
    Public logoFile As String = FRM_Reports.defaultLogoFile

    ''' <summary>
    ''' Not written by WriteToXML, so it is never stored in a template. launchFromFile takes the
    ''' value as a parameter instead.
    ''' </summary>
    Public OptionIncludeWallElementsB As Boolean = True

    Public OptionIncludeDesignSectionCover As Boolean = True

    ''' <summary>
    ''' Holds one of the SketchLayout_ constants below. Both readers reset it to
    ''' SketchLayout_VerticalFull before parsing, so a template without the element gets the
    ''' vertical full layout.
    ''' </summary>
    Public SketchLayout As Integer = 0
    Public Const SketchLayout_VerticalFull As Integer = 0
    Public Const SketchLayout_VerticalHalf As Integer = 1
    Public Const SketchLayout_LandScape As Integer = 2

    Public UseBasicTemplate As Boolean

    Public ConvertImagesToJPG As Boolean = True
    Public CompressImages As Boolean = True
    ''' <summary>
    ''' Holds one of the PDF_ImageMode_ codes below. It is stored and restored as a plain integer.
    ''' </summary>
    Public PDFimageQualityMode As Integer = 0

    Public Const PDF_ImageMode_Default As Integer = 0
    Public Const PDF_ImageMode_High As Integer = 1
    Public Const PDF_ImageMode_Highest As Integer = 2
    Public Const PDF_ImageMode_Low As Integer = 3
    Public Const PDF_ImageMode_Lowest As Integer = 4
    Public Const PDF_ImageMode_Medium As Integer = 5

    Public QuickDesignSectionDescription As String = "Section"

    Public Sub New()
        sections = New SectionList
        ' Default section selection. The ids are kept in this order and are serialized unchanged.
        sections.addSection(59)
        sections.addSection(28)
        sections.addSection(5)
        sections.addSection(6)
        sections.addSection(7)
        sections.addSection(8)
        sections.addSection(24)
        sections.addSection(27)
        sections.addSection(26)
        sections.addSection(87)
        sections.addSection(29)

        ' Same construction the readers use for a fresh DetailResult. The loop below then turns
        ' every index from 0 to count minus 1 on, so a new template prints all details.
        detailResults = New DetailResult(True, 2, 10)
        Dim i As Integer
        For i = 0 To detailResults.count - 1
            detailResults.setDetail(i, True)
        Next

        ' ReDim with upper bound 3 creates four slots, indices 0 to 3, one for each default graph
        ' built below.
        ReDim stageGraphs(3)
        ' The integer passed to setGraph is a curve index inside this graph. Only the indices
        ' switched on here are later written as Curve elements.
        stageGraphs(0) = New StageGraph(True, "Lateral pressures", "", 10)
        stageGraphs(0).setGraph(0, True)
        stageGraphs(0).setGraph(1, True)
        stageGraphs(0).setGraph(2, True)
        stageGraphs(0).setGraph(3, True)
        stageGraphs(0).setGraph(7, True)

        stageGraphs(1) = New StageGraph(True, "Bending moments", "", 10)
        stageGraphs(1).setGraph(4, True)

        stageGraphs(2) = New StageGraph(True, "Lateral wall deflections", "", 10)
        stageGraphs(2).setGraph(6, True)

        stageGraphs(3) = New StageGraph(True, "Shear forces", "", 10)
        stageGraphs(3).setGraph(5, True)
    End Sub

    ''' <summary>
    ''' Returns the form's shared default template, not this instance and not a copy built from it.
    ''' </summary>
    Public Function defaultTemplate() As ReportTemplate
        Return FRM_Reports.defaultTemplate
    End Function

    ''' <summary>
    ''' Emits one ReportTemplate element at the writer's current position. The caller owns the
    ''' writer and must flush and close it, as writeXMLString does. Integer and Boolean arguments
    ''' are converted to text implicitly, so flags appear as True or False, which is what CBool and
    ''' the True.ToString comparisons in the readers accept.
    ''' </summary>
    Public Sub WriteToXML(ByRef writer As XmlWriter)
        writer.WriteStartElement("ReportTemplate")

        'sections
        writer.WriteStartElement("Sections")
        Dim i As Integer
        For i = 0 To sections.count - 1
            writer.WriteElementString("Section", sections.getSection(i))
        Next
        writer.WriteEndElement()

        'details
        Dim j As Integer
        writer.WriteStartElement("Details")
        writer.WriteElementString("UseStep", detailResults.useStep.ToString)
        writer.WriteElementString("Step", detailResults.steps.ToString)
        ' Count is written for information only; neither reader has a case for it.
        writer.WriteElementString("Count", detailResults.count())
        ' Only enabled indices are written. For example, with details 0 and 3 on, the output holds
        ' Detail 0 and Detail 3. The readers switch just those indices on in a freshly built
        ' DetailResult.
        For j = 0 To detailResults.count - 1
            If detailResults.getDetail(j) Then
                writer.WriteElementString("Detail", j)
            End If
        Next
        writer.WriteEndElement()

        'building details
        writer.WriteStartElement("BldDetails")
        writer.WriteElementString("ShowBldGeneralWallDetails", showBldGeneralWallDetails.ToString)
        writer.WriteElementString("ShowBldFloorDetails", showBldFloorDetails.ToString)
        writer.WriteElementString("ShowBldColumnDetails", showBldColumnDetails.ToString)
        writer.WriteElementString("ShowBldFootingDetails", showBldFootingDetails.ToString)
        writer.WriteElementString("ShowBldWallDetails", showBldWallDetails.ToString)
        writer.WriteEndElement()

        writer.WriteElementString("OptionIncludeDesignSectionCover", OptionIncludeDesignSectionCover.ToString)

        writer.WriteElementString("QuickDesignSectionDescription", QuickDesignSectionDescription.ToString)

        writer.WriteElementString("UseBasicTemplate", UseBasicTemplate)

        'logo file
        writer.WriteElementString("LogoFile", logoFile)

        'sketch layout
        writer.WriteElementString("SketchLayout", SketchLayout)

        'stage plots
        writer.WriteStartElement("StageGraphs")
        ' GetLowerBound and GetUpperBound cover every slot, including graphs appended during
        ' reading. The null check keeps an empty StageGraphs element valid when nothing was
        ' loaded.
        If Not stageGraphs Is Nothing Then
            For j = stageGraphs.GetLowerBound(0) To stageGraphs.GetUpperBound(0)
                writer.WriteStartElement("StageGraph")
                writer.WriteElementString("Print", stageGraphs(j).print.ToString)
                writer.WriteElementString("Title", stageGraphs(j).title)
                writer.WriteElementString("Descr", stageGraphs(j).descr)
                Dim k As Integer
                ' Curves are recorded the same way as details: one Curve element per enabled
                ' index, and none for disabled ones.
                For k = 0 To stageGraphs(j).graphCount - 1
                    If stageGraphs(j).getGraph(k) Then
                        writer.WriteElementString("Curve", k.ToString)
                    End If
                Next
                writer.WriteEndElement()
            Next
        End If
        writer.WriteEndElement()

        writer.WriteElementString("ConvertImagesToJPG", ConvertImagesToJPG)

        writer.WriteElementString("CompressImages", CompressImages)

        writer.WriteElementString("PDFimageQualityMode", PDFimageQualityMode)

        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Expects the child nodes of a ReportTemplate element and looks only at their local names, so
    ''' unknown elements are skipped. Sections, details, stage graphs and the sketch layout are
    ''' reset first. Every other field keeps its current value unless its element appears. A
    ''' non-numeric or non-boolean inner text makes CInt or CBool throw, and nothing here catches
    ''' that.
    ''' </summary>
    Public Sub ReadXML(ByRef wn As XmlNodeList)
        sections = New SectionList
        detailResults = New DetailResult(True, 2, 10)
        stageGraphs = Nothing
        SketchLayout = SketchLayout_VerticalFull
        For Each n As XmlNode In wn
            Select Case n.LocalName
                Case "Sections"
                    For Each sn As XmlNode In n.ChildNodes
                        Select Case sn.LocalName
                            Case "Section"
                                Dim section As Integer
                                section = CInt(sn.InnerText)
                                sections.addSection(section)
                        End Select
                    Next
                Case "Details"
                    For Each dn As XmlNode In n.ChildNodes
                        Select Case dn.LocalName
                            Case "UseStep"
                                detailResults.useStep = CBool(dn.InnerText)
                            Case "Step"
                                detailResults.steps = CInt(dn.InnerText)
                            Case "Detail"
                                Dim detail As Integer
                                detail = CInt(dn.InnerText)
                                ' Each Detail entry switches one index on. Duplicates simply set
                                ' the same index again.
                                detailResults.setDetail(detail, True)
                        End Select
                    Next
                Case "BldDetails"
                    For Each dn As XmlNode In n.ChildNodes
                        Select Case dn.LocalName
                            Case "ShowBldGeneralWallDetails"
                                showBldGeneralWallDetails = CBool(dn.InnerText)
                            Case "ShowBldFloorDetails"
                                showBldFloorDetails = CBool(dn.InnerText)
                            Case "ShowBldColumnDetails"
                                showBldColumnDetails = CBool(dn.InnerText)
                            Case "ShowBldFootingDetails"
                                showBldFootingDetails = CBool(dn.InnerText)
                            Case "ShowBldWallDetails"
                                showBldWallDetails = CBool(dn.InnerText)
                        End Select
                    Next

                ' This reader also restores the cover option and the quick section description.
                ' readXMLString does too.
                Case "OptionIncludeDesignSectionCover"
                    OptionIncludeDesignSectionCover = CBool(n.InnerText)

                Case "UseBasicTemplate"
                    UseBasicTemplate = CBool(n.InnerText)

                Case "LogoFile"
                    logoFile = n.InnerText

                Case "SketchLayout"
                    SketchLayout = CInt(n.InnerText)

                Case "QuickDesignSectionDescription"
                    QuickDesignSectionDescription = n.InnerText

                Case "ConvertImagesToJPG"
                    ConvertImagesToJPG = CBool(n.InnerText)

                Case "CompressImages"
                    CompressImages = CBool(n.InnerText)

                Case "PDFimageQualityMode"
                    PDFimageQualityMode = CInt(n.InnerText)

                Case "StageGraphs"
                    For Each sn As XmlNode In n.ChildNodes
                        Select Case sn.LocalName
                            Case "StageGraph"
                                Dim index As Integer
                                If stageGraphs Is Nothing Then
                                    index = 0
                                Else
                                    ' Appends a slot. For example, after two graphs the upper
                                    ' bound is 1, so the third graph goes to index 2 and ReDim
                                    ' Preserve keeps the first two.
                                    index = stageGraphs.GetUpperBound(0) + 1
                                End If
                                ReDim Preserve stageGraphs(index)
                                ' Built with the two-argument constructor. Print, title,
                                ' description and curves come only from the child elements that
                                ' follow.
                                stageGraphs(index) = New StageGraph("", 10)
                                For Each sg As XmlNode In sn.ChildNodes
                                    Select Case sg.LocalName
                                        Case "Print"
                                            stageGraphs(index).print = CBool(sg.InnerText)
                                        Case "Title"
                                            stageGraphs(index).title = sg.InnerText
                                        Case "Descr"
                                            stageGraphs(index).descr = sg.InnerText
                                        Case "Curve"
                                            Dim cv As Integer
                                            cv = CInt(sg.InnerText)
                                            stageGraphs(index).setGraph(cv, True)
                                    End Select
                                Next
                        End Select
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Writes with tab indentation into an in-memory StringBuilder. Any exception during writing
    ''' returns an empty string instead of a partial document.
    ''' </summary>
    Public Function writeXMLString() As String
        Dim sb As New StringBuilder
        Try
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = vbTab
            settings.Encoding = New UTF8Encoding()

            Dim writer As XmlWriter = XmlWriter.Create(sb, settings)
            WriteToXML(writer)
            ' Flush and Close push the writer's buffered output into sb; sb.ToString is read only
            ' after that.
            writer.Flush()
            writer.Close()
        Catch ex As Exception
            Return ""
        End Try
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Forward-only parse that switches on element names wherever they occur. Nesting under
    ''' Sections, Details or BldDetails is not checked, and container elements fall through the
    ''' Select unmatched. It returns False on the first exception, such as malformed XML or a
    ''' non-numeric value, and fields assigned before that point keep their new values.
    ''' </summary>
    Public Function readXMLString(ByRef xml As String) As Boolean
        Try
            sections = New SectionList
            detailResults = New DetailResult(True, 2, 10)
            stageGraphs = Nothing
            Dim reader As XmlReader = XmlReader.Create(New StringReader(xml))
            SketchLayout = SketchLayout_VerticalFull
            Dim section As Integer
            While reader.Read()
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.Name
                        Case "Section"
                            ' Each value case steps one node forward to reach the element's text
                            ' node and reads its Value.
                            reader.Read()
                            section = CInt(Convert.ToInt32(reader.Value))
                            sections.addSection(section)
                        Case "Detail" '<Detail>0</Detail>
                            reader.Read()
                            Dim detail As Integer
                            detail = CInt(Convert.ToInt32(reader.Value))
                            detailResults.setDetail(detail, True)
                        Case "UseStep" '<UseStep>True</UseStep>
                            reader.Read()
                            ' An exact match with True.ToString, which is "True", sets the flag.
                            ' Any other text, including "true" in lower case, sets it False.
                            If reader.Value = True.ToString Then
                                detailResults.useStep = True
                            Else
                                detailResults.useStep = False
                            End If
                        Case "ShowBldGeneralWallDetails"
                            reader.Read()
                            If reader.Value = True.ToString Then
                                showBldGeneralWallDetails = True
                            Else
                                showBldGeneralWallDetails = False
                            End If
                        Case "ShowBldFloorDetails"
                            reader.Read()
                            If reader.Value = True.ToString Then
                                showBldFloorDetails = True
                            Else
                                showBldFloorDetails = False
                            End If
                        Case "ShowBldColumnDetails"
                            reader.Read()
                            If reader.Value = True.ToString Then
                                showBldColumnDetails = True
                            Else
                                showBldColumnDetails = False
                            End If
                        Case "ShowBldFootingDetails"
                            reader.Read()
                            If reader.Value = True.ToString Then
                                showBldFootingDetails = True
                            Else
                                showBldFootingDetails = False
                            End If
                        Case "ShowBldWallDetails"
                            reader.Read()
                            If reader.Value = True.ToString Then
                                showBldWallDetails = True
                            Else
                                showBldWallDetails = False
                            End If
                        Case "LogoFile"
                            reader.Read()
                            logoFile = reader.Value
                        Case "SketchLayout"
                            reader.Read()
                            SketchLayout = CInt(reader.Value)
                        Case "Step"
                            reader.Read()
                            Dim step_v As Integer
                            step_v = CInt(Convert.ToInt32(reader.Value))
                            detailResults.steps = step_v
                        Case "UseBasicTemplate"
                            reader.Read()
                            UseBasicTemplate = CBool(reader.Value)
                        Case "OptionIncludeDesignSectionCover"
                            reader.Read()
                            OptionIncludeDesignSectionCover = CBool(reader.Value)
                        Case "QuickDesignSectionDescription"
                            ' IsEmptyElement is checked because a self-closing element has no text
                            ' node, so a further Read would land on the next element rather than
                            ' on this value.
                            If reader.IsEmptyElement Then
                                QuickDesignSectionDescription = ""
                            Else
                                reader.Read()
                                QuickDesignSectionDescription = reader.Value
                            End If
                        Case "ConvertImagesToJPG"
                            reader.Read()
                            ConvertImagesToJPG = CBool(reader.Value)
                        Case "CompressImages"
                            reader.Read()
                            CompressImages = CBool(reader.Value)
                        Case "PDFimageQualityMode"
                            reader.Read()
                            PDFimageQualityMode = CInt(reader.Value)
                        Case "StageGraph"
                            Dim index As Integer
                            If stageGraphs Is Nothing Then
                                index = 0
                            Else
                                index = stageGraphs.GetUpperBound(0) + 1
                            End If
                            ReDim Preserve stageGraphs(index)
                            stageGraphs(index) = New StageGraph("", 10)

                            ' Consumes nodes until the closing StageGraph tag, so Print, Title,
                            ' Descr and Curve are assigned only to the graph just appended at
                            ' index. Because the inner loop advances the shared reader, the outer
                            ' loop continues after that closing tag.
                            While reader.Read And Not (reader.NodeType = XmlNodeType.EndElement And reader.Name = "StageGraph")
                                If reader.NodeType = XmlNodeType.Element Then
                                    If reader.Name = "Print" Then
                                        reader.Read()
                                        If reader.Value = True.ToString Then
                                            stageGraphs(index).print = True
                                        Else
                                            stageGraphs(index).print = False
                                        End If
                                    ElseIf reader.Name = "Title" Then
                                        reader.Read()
                                        stageGraphs(index).title = reader.Value
                                    ElseIf reader.Name = "Descr" Then
                                        If reader.IsEmptyElement Then
                                            stageGraphs(index).descr = ""
                                        Else
                                            reader.Read()
                                            stageGraphs(index).descr = reader.Value
                                        End If
                                    ElseIf reader.Name = "Curve" Then
                                        reader.Read()
                                        Dim cv As Integer
                                        cv = CInt(Convert.ToInt32(reader.Value))
                                        stageGraphs(index).setGraph(cv, True)
                                    End If
                                End If
                            End While
                    End Select
                End If

            End While
            reader.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Writes the serialized template, with a trailing line break, to fileName and replaces any
    ''' existing file. It returns False only if opening or writing the file throws.
    ''' </summary>
    Public Function save(ByRef fileName As String) As Boolean
        Try
            Dim writer As New StreamWriter(fileName)
            writer.WriteLine(writeXMLString)
            writer.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The function name doubles as the result variable, so a False from readXMLString is passed
    ''' through while an I/O exception returns False directly.
    ''' </summary>
    Public Function load(ByRef fileName As String) As Boolean
        Try
            Dim reader As New StreamReader(fileName)
            Dim xmlString As String
            xmlString = reader.ReadToEnd
            load = readXMLString(xmlString)
            reader.Close()
        Catch ex As Exception
            Return False
        End Try
        Return load
    End Function

    Public Shared Function getTemplateList() As String()
        Dim templates As String()
        ' Templates live in a Templates subfolder of the report content directory, the same place
        ' launchFromFile reads from.
        templates = IO.Directory.GetFiles(Reports.ReportContent.fileDir + "Templates\", "*.rtpl")
        If Not templates Is Nothing Then
            Dim i As Integer
            For i = 0 To templates.Length - 1
                Dim index As Integer
                index = templates(i).LastIndexOf("\") + 1
                ' Strips the folder and the five-character ".rtpl" extension. For example,
                ' "...\Templates\Basic.rtpl" gives index at the "B", and the length minus index
                ' minus 5 keeps "Basic".
                templates(i) = templates(i).Substring(index, templates(i).Length - index - 5)
            Next
        End If
        getTemplateList = templates
    End Function

    ''' <summary>
    ''' name is a bare template name as returned by getTemplateList. The folder and .rtpl extension
    ''' are added back here before the report is built.
    ''' </summary>
    Public Shared Sub launchFromFile(ByRef name As String, ByVal OptionIncludeWallElementsB As Boolean)
        Dim r As XtraReport = Nothing
        r = Reports.createReportFromTemplate(Reports.ReportContent.fileDir + "Templates\" + name + ".rtpl",
                                             nDesignSection,
                                             True, True, OptionIncludeWallElementsB)
        ' Nothing from createReportFromTemplate means no report was built, and then no preview is
        ' shown.
        If Not r Is Nothing Then
            Dim ptr As New ReportPrintTool(r)
            ' SaveState False keeps the preview window from saving its state. ShowPreviewDialog
            ' then opens it modally, centered on the screen.
            ptr.PreviewForm.SaveState = False
            ptr.PreviewForm.StartPosition = FormStartPosition.CenterScreen
            ptr.ShowPreviewDialog()
        End If
    End Sub

End Class
End Namespace
