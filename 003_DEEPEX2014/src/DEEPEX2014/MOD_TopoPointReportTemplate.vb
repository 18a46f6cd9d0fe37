' Holds the settings for topographic point reports and saves them to, and loads them from, XML
' files. TopoPointReportTemplate carries layout values and a list of graph codes, and is
' identified by a tag built from a shared counter. TopoPointReportInstance refers to a template
' through that tag and adds a monitoring group and a list of point tags. Each class writes its
' whole list through a shared list writer that calls the per-item WriteToXML, and reads back
' through a file reader, a list reader and the per-item ReadXML, which match child elements by
' name. TopoGraphType turns a graph code and a unit into description text.
Option Explicit On

Namespace DEEPEX2014
Public Module MOD_TopoPointReportTemplate


    ''' <summary>
    ''' A named set of layout values for a point report. TAG is its key: instances find their
    ''' template by it through GetTemplateByTag or GetTemplateIndexByTag.
    ''' </summary>
    Public Class TopoPointReportTemplate
        Public TAG As String
        Public Name As String
        Public ImagePathList As New List(Of String)
        Public ImageWidth As Integer = 140
        Public GraphWidth As Integer = 550
        Public HeaderHeight As Integer = 140
        Public ReportHeight As Integer = 770
        Public GraphList As New List(Of Integer)
        Public ShowPTStable As Boolean = True
        Public DisplayLastDateReading As Boolean = True
        ''' <summary>
        ''' Shared by every template, so it must be restored from XML before new tags are handed
        ''' out, or GetNextTag could repeat a tag already on disk.
        ''' </summary>
        Public Shared NextTagCounter As Integer

        ''' <summary>
        ''' Pass False when the fields will be filled from XML or copied. TAG then stays Nothing and
        ''' the shared counter is not advanced.
        ''' </summary>
        Public Sub New(ByVal OptionSetTag As Boolean)
            If OptionSetTag = True Then
                TAG = GetNextTag()
            Else

                'leave blank to set ny master loader
            End If

        End Sub
        ''' <summary>
        ''' Appends codes 0 to 3, which match Vertical, X, Y and TOTAL_PLAN in TopoGraphType. It
        ''' does not clear the list first, so calling it twice leaves each code in the list twice.
        ''' </summary>
        Public Sub SetDefault()
            GraphList.Add(0)
            GraphList.Add(1)
            GraphList.Add(2)
            GraphList.Add(3)
        End Sub
        ''' <summary>
        ''' Overwrites topotemplates.xml in the _TOPOTEMPLATES folder under WorkDIR. XmlTextWriter
        ''' does not create folders, so that folder must already exist.
        ''' </summary>
        Public Shared Sub WriteConfigFile(ByRef WorkDIR As String, ByRef ID1 As String, ByRef L As List(Of TopoPointReportTemplate))
            Dim SPathCONFIG As String = WorkDIR & "\_TOPOTEMPLATES\topotemplates.xml"
            Using w = New Xml.XmlTextWriter(SPathCONFIG, System.Text.Encoding.UTF8)
            w.WriteStartDocument()
            WriteXMLlist(w, L, "TopoPointReportList")
            w.WriteEndDocument()
            w.Close()
            End Using
        End Sub
        ''' <summary>
        ''' BaseDIR is the full path of the XML file, not a folder. A missing file leaves the list
        ''' empty instead of raising an error.
        ''' </summary>
        Public Shared Sub ReadDataFile(ByRef BaseDIR As String, ByRef L As List(Of TopoPointReportTemplate))
            Dim SPathCONFIG As String = BaseDIR

            L.Clear()
            If My.Computer.FileSystem.FileExists(SPathCONFIG) = False Then Exit Sub
            ' Only a root element named TopoPointReportList is read. Any other root produces no
            ' templates.
            Dim wn As Xml.XmlNodeList = ReturnXmlNodeList(SPathCONFIG,
            "/TopoPointReportList")
            For Each n As Xml.XmlNode In wn
                'first node is root
                Select Case n.LocalName
                    Case "TopoPointReportList"
                        ' L is passed on by reference and ReadXMLlist assigns a new list to it, so
                        ' the caller's variable ends up pointing at the new list. Other references
                        ' to the original list see it only cleared.
                        ReadXMLlist(n.ChildNodes, L)
                End Select
            Next

        End Sub
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of TopoPointReportTemplate),
                                       ByRef GENNAME As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            ' Starts at -1 so the first template gets ID 0. The IDs are only list positions, and
            ' the reader does not use them.
            Dim counter As Integer = -1


            For Each ITEM As TopoPointReportTemplate In L
                counter = counter + 1
                ITEM.WriteToXML(w, counter)
            Next
            w.WriteEndElement()

        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TopoPointReportTemplate))
            L = New List(Of TopoPointReportTemplate)
            For Each n As Xml.XmlNode In wn
                'first node is root
                Select Case n.LocalName
                    Case "TopoPointReportTemplate"
                        Dim newitem As New TopoPointReportTemplate(False)
                        With newitem
                            .ReadXML(n.ChildNodes)
                        End With
                        L.Add(newitem)

                End Select
            Next
        End Sub


        ''' <summary>
        ''' Integer and Boolean values are turned into text by VB's implicit conversion, so a
        ''' Boolean is stored as "True" or "False". ReadXML converts the text back the same way.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("TopoPointReportTemplate")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Tag", TAG)
            w.WriteElementString("Name", Name)
            w.WriteElementString("ImageWidth", ImageWidth)
            w.WriteElementString("GraphWidth", GraphWidth)
            w.WriteElementString("HeaderHeight", HeaderHeight)
            w.WriteElementString("ReportHeight", ReportHeight)
            w.WriteElementString("ShowPTStable", ShowPTStable)
            w.WriteElementString("DisplayLastDateReading", DisplayLastDateReading)

            WriteStringListToXML(w, "ImagePathList", ImagePathList, "List")
            WriteIntegerListToXML(w, "GraphList", GraphList, "List")

            ' The shared counter is written inside every template, so each element carries the
            ' same value. When the file is read, the value from the last element sets the counter.
            w.WriteElementString("NextTagCounter", NextTagCounter)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Elements with unknown names are skipped. Elements that are missing leave the constructor
        ''' defaults in place, for example ImageWidth 140 or ShowPTStable True.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each n As Xml.XmlNode In wn
                'first node is root
                Select Case n.LocalName
                    Case "Tag"
                        TAG = n.InnerText
                    Case "Name"
                        Name = n.InnerText
                    Case "ImageWidth"
                        ImageWidth = n.InnerText
                    Case "GraphWidth"
                        GraphWidth = n.InnerText
                    Case "HeaderHeight"
                        HeaderHeight = n.InnerText
                    Case "ReportHeight"
                        ReportHeight = n.InnerText
                    Case "ShowPTStable"
                        ShowPTStable = n.InnerText
                    Case "DisplayLastDateReading"
                        DisplayLastDateReading = n.InnerText
                    Case "ImagePathList"
                        ReadStringListFromXML(n, ImagePathList)
                    Case "GraphList"
                        ReadIntegerListFromXML(n, GraphList)
                    Case "NextTagCounter"
                        ' Restores the shared counter. If the file holds tags up to TPTEMPLT_5 and
                        ' a counter of 5, the next GetNextTag returns TPTEMPLT_6.
                        NextTagCounter = CInt(n.InnerText)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' The copy keeps the same TAG, so it and the original match the same tag lookups. The two
        ''' lists are copied into new lists, which lets the copy's lists be edited without changing
        ''' the original's. NextTagCounter is left untouched.
        ''' </summary>
        Public Function Clone() As TopoPointReportTemplate
            Clone = New TopoPointReportTemplate(False)
            Clone.TAG = TAG
            Clone.Name = Name
            Clone.ImagePathList.AddRange(ImagePathList)
            Clone.ImageWidth = ImageWidth
            Clone.GraphWidth = GraphWidth
            Clone.GraphList.AddRange(GraphList)
            Clone.HeaderHeight = HeaderHeight
            Clone.ReportHeight = ReportHeight
            Clone.ShowPTStable = ShowPTStable
            Clone.DisplayLastDateReading = DisplayLastDateReading
        End Function
        Public Shared Function CloneList(ByRef L As List(Of TopoPointReportTemplate)) As List(Of TopoPointReportTemplate)
            CloneList = New List(Of TopoPointReportTemplate)
            For Each ITEM As TopoPointReportTemplate In L
                CloneList.Add(ITEM.Clone)
            Next
        End Function
        ''' <summary>
        ''' Increments before it builds the tag. With the counter at 0 the first tag is TPTEMPLT_1,
        ''' and the counter then stays at 1.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            NextTagCounter = NextTagCounter + 1
            Return "TPTEMPLT_" & NextTagCounter
        End Function
        ''' <summary>
        ''' Returns the first template whose TAG equals the given text, or Nothing when none
        ''' matches. The comparison is the default VB string comparison.
        ''' </summary>
        Public Shared Function GetTemplateByTag(ByRef TagToMatch As String, ByRef L As List(Of TopoPointReportTemplate)) As TopoPointReportTemplate
            For Each ITEM As TopoPointReportTemplate In L
                If ITEM.TAG = TagToMatch Then
                    Return ITEM
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the zero-based position of the first match. It returns -1 both when the list is
        ''' Nothing and when no tag matches, so callers must check for -1 before using the index.
        ''' </summary>
        Public Shared Function GetTemplateIndexByTag(ByRef TagToMatch As String, ByRef L As List(Of TopoPointReportTemplate)) As Integer
            If L Is Nothing Then Return -1
            Dim counter As Integer = -1
            For Each ITEM As TopoPointReportTemplate In L
                counter = counter + 1
                If ITEM.TAG = TagToMatch Then
                    Return counter
                End If
            Next
            Return -1
        End Function
    End Class
    ''' <summary>
    ''' One report entry. UsesTemplateTag holds the TAG of the TopoPointReportTemplate that gives
    ''' its layout, and it has no tag of its own.
    ''' </summary>
    Public Class TopoPointReportInstance
        Public Name As String
        Public FigureNumber As String
        Public UsesTemplateTag As String
        Public MonitoringGroupTag As String
        Public PointTagList As New List(Of String)
        Public ImagePathList As New List(Of String)
        Public IncludeInReport As Boolean = True
        Public ShowMapImage As Boolean = True
        Public ShowAlerts As Boolean = True
        ''' <summary>
        ''' Overwrites toporeportinstances.xml in the same _TOPOTEMPLATES folder used for templates,
        ''' which must already exist.
        ''' </summary>
        Public Shared Sub WriteFile(ByRef WorkDIR As String, ByRef ID1 As String, ByRef L As List(Of TopoPointReportInstance))
            Dim SPathCONFIG As String = WorkDIR & "\_TOPOTEMPLATES\toporeportinstances.xml"
            Using w = New Xml.XmlTextWriter(SPathCONFIG, System.Text.Encoding.UTF8)
            w.WriteStartDocument()
            WriteListXML(w, L, "TopoPointReportInstanceList")
            w.WriteEndDocument()
            w.Close()
            End Using
        End Sub
        ''' <summary>
        ''' As with templates, BaseDIR is the full file path, and a missing file gives an empty
        ''' list.
        ''' </summary>
        Public Shared Sub ReadFile(ByRef BaseDIR As String, ByRef L As List(Of TopoPointReportInstance))
            Dim SPathCONFIG As String = BaseDIR

            L.Clear()
            If My.Computer.FileSystem.FileExists(SPathCONFIG) = False Then Exit Sub
            Dim wn As Xml.XmlNodeList = ReturnXmlNodeList(SPathCONFIG,
            "/TopoPointReportInstanceList")
            For Each n As Xml.XmlNode In wn
                'first node is root
                Select Case n.LocalName
                    Case "TopoPointReportInstanceList"
                        ReadListXML(n.ChildNodes, L)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' A list of Nothing still produces an empty root element, so the file stays readable. The
        ''' root ID is "List" here and "list" for templates, and neither reader checks it.
        ''' </summary>
        Public Shared Sub WriteListXML(ByRef w As Xml.XmlWriter,
                                    ByRef L As List(Of TopoPointReportInstance),
                                    Optional ByRef GENNAME As String = "TopoPointReportInstanceList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            If L IsNot Nothing Then
                Dim counter As Integer = -1
                For Each ITEM As TopoPointReportInstance In L
                    counter = counter + 1
                    ITEM.WriteToXML(w, counter)
                Next
            End If

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Builds a new list and assigns it to L, which replaces the list the caller passed by
        ''' reference.
        ''' </summary>
        Public Shared Sub ReadListXML(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TopoPointReportInstance))
            L = New List(Of TopoPointReportInstance)
            For Each n As Xml.XmlNode In wn
                'first node is root
                Select Case n.LocalName
                    Case "TopoPointReportInstance"
                        Dim newitem = New TopoPointReportInstance
                        With newitem
                            .ReadXML(n.ChildNodes)
                        End With
                        L.Add(newitem)
                End Select
            Next
        End Sub


        ''' <summary>
        ''' Child elements can come in any order, because ReadXML matches them by name and does not
        ''' rely on their position.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("TopoPointReportInstance")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("FigureNumber", FigureNumber)
            w.WriteElementString("UsesTemplateTag", UsesTemplateTag)
            w.WriteElementString("IncludeInReport", IncludeInReport)
            w.WriteElementString("MonitoringGroupTag", MonitoringGroupTag)
            w.WriteElementString("ShowMapImage", ShowMapImage)
            w.WriteElementString("ShowAlerts", ShowAlerts)
            WriteStringListToXML(w, "PointTagList", PointTagList, "List")
            WriteStringListToXML(w, "ImagePathList", ImagePathList, "List")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Names match those written by WriteToXML. Anything else is ignored, and a missing Boolean
        ''' keeps its default of True.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each n As Xml.XmlNode In wn
                'first node is root
                Select Case n.LocalName
                    Case "Name"
                        Name = n.InnerText
                    Case "FigureNumber"
                        FigureNumber = n.InnerText
                    Case "UsesTemplateTag"
                        UsesTemplateTag = n.InnerText
                    Case "IncludeInReport"
                        IncludeInReport = n.InnerText
                    Case "MonitoringGroupTag"
                        MonitoringGroupTag = n.InnerText
                    Case "ShowMapImage"
                        ShowMapImage = n.InnerText
                    Case "ShowAlerts"
                        ShowAlerts = n.InnerText
                    Case "PointTagList"
                        ReadStringListFromXML(n, PointTagList)
                    Case "ImagePathList"
                        ReadStringListFromXML(n, ImagePathList)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Copies every field. The two tag lists are copied into new lists, so adding to or
        ''' removing from the copy's lists does not change the original's.
        ''' </summary>
        Public Function Clone() As TopoPointReportInstance
            Clone = New TopoPointReportInstance
            Clone.Name = Name
            Clone.FigureNumber = FigureNumber
            Clone.UsesTemplateTag = UsesTemplateTag
            Clone.MonitoringGroupTag = MonitoringGroupTag
            Clone.PointTagList.AddRange(PointTagList)
            Clone.IncludeInReport = IncludeInReport
            Clone.ImagePathList.AddRange(ImagePathList)
            Clone.ShowMapImage = ShowMapImage
            Clone.ShowAlerts = ShowAlerts
        End Function
        Public Shared Function CloneList(ByRef L As List(Of TopoPointReportInstance)) As List(Of TopoPointReportInstance)
            CloneList = New List(Of TopoPointReportInstance)
            For Each ITEM As TopoPointReportInstance In L
                CloneList.Add(ITEM.Clone)
            Next

        End Function
    End Class
    ''' <summary>
    ''' Integer codes for the kinds of displacement graph. The values 0 to 3 are the ones SetDefault
    ''' puts in GraphList.
    ''' </summary>
    Public Class TopoGraphType
        Public Const Vertical As Integer = 0
        Public Const X As Integer = 1
        Public Const Y As Integer = 2
        Public Const TOTAL_PLAN As Integer = 3
        Public Const TOTAL_DISP As Integer = 4
        ''' <summary>
        ''' Builds the description by inserting the unit text in brackets, for example code 3 with
        ''' "mm" gives "Total in-plan displacement (mm)". Any code outside 0 to 4 gives an empty
        ''' string.
        ''' </summary>
        Public Shared Function ReturnDescription(ByRef GRAPHTYPE As Integer, ByRef UnitS As String) As String
            Select Case GRAPHTYPE
                Case Vertical
                    Return "Vertical Displacement (" & UnitS & ")"
                Case X
                    Return "Displacement in x (" & UnitS & ")"
                Case Y
                    Return "Displacement in y (" & UnitS & ")"
                Case TOTAL_PLAN
                    Return "Total in-plan displacement (" & UnitS & ")"
                Case TOTAL_DISP
                    Return "Total displacement (" & UnitS & ")"
                Case Else
                    Return ""
            End Select

        End Function
    End Class
End Module
End Namespace
