' Saves and restores a wall segment as XML. ReadXML walks the segment's child elements by local
' name, converts their text with CDbl, CInt or CBool, and hands nested elements to the readers of
' the point, bracing, element, load, cut, stage and connection types. The segment's item data is
' stored as one escaped single-line XML string inside a "retstring" element.
' WriteWallSegmentDXtoXML writes it and ReadWallSegmentDXtoXML passes it back to
' UpdateSegmentDxFromXMLstring. The item and vertex helpers write flat child elements, and their
' readers match them by the same names. ReturnOffSetForDrawing turns AllignWithNodes into a
' drawing offset.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports DeepExLink
Imports DeepExLink.Utilities
Imports GeometryLibNet
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters


    Partial Class WallSegment




        Public Sub ReadXML(ByRef wn1 As XmlNodeList, ByRef P3 As Project3D_Deep)

            ' The stage manager and the cut list are rebuilt before parsing, so their earlier
            ' contents are discarded. Every other member keeps its current value unless a matching
            ' element is present.
            StageManager = New ItemActiveStateManager()
            Cuts = New List(Of SectionForExtraction)
            ' Elements are applied in document order, so a repeated element overwrites the earlier
            ' one. Names not listed here are ignored. The comparison is case sensitive.
            For Each wn As XmlNode In wn1
                Dim wn_name As String = wn.LocalName
                Select Case wn_name
                    Case "Name"
                        Name = wn.InnerText
                    Case "Tag"
                        Tag = wn.InnerText
                    Case "StartPT"

                        StartPT.ReadXML(wn.ChildNodes)
                    Case "EndPT"

                        EndPT.ReadXML(wn.ChildNodes)
                    ' These raw strings are assigned without explicit conversion, which relies on
                    ' Option Strict Off converting at run time. They are applied after or before
                    ' StartPT/EndPT depending on where they sit in the document.
                    Case "N1"
                        StartPT.N1 = wn.InnerText
                    Case "IsVar1"
                        StartPT.IsVAR = wn.InnerText
                    Case "N2"
                        EndPT.N1 = wn.InnerText
                    Case "IsVar2"
                        EndPT.IsVAR = wn.InnerText
                    Case "L1"
                        ' CDbl, CInt and CBool parse using the current culture, so files must be
                        ' read under the same number format they were written with.
                        L1 = CDbl(wn.InnerText)
                    Case "L2"
                        L2 = CDbl(wn.InnerText)
                    Case "ToeType"
                        ToeType = CInt(wn.InnerText)
                    Case "UseCustomDS"
                        UseCustomDS = CBool(wn.InnerText)
                    Case "DSindex"
                        DSindex = CInt(wn.InnerText)
                    Case "WallIndex"
                        WallIndex = CInt(wn.InnerText)
                        ' Negative indices are clamped to zero, e.g. -1 becomes 0. Positive values
                        ' pass through unchecked.
                        If WallIndex < 0 Then
                            WallIndex = 0
                        End If
                    Case "UseIndividualElements"
                        UseIndividualElements = CBool(wn.InnerText)
                    Case "Items"
                        ' Passes this segment and the project on, so the decoded item string
                        ' updates this instance directly.
                        ReadWallSegmentDXtoXML(wn.ChildNodes, Me, P3)
                    Case "BracingLines"
                        BracingLine3D.ReadXMLlist(wn.ChildNodes, BracingLines)
                    Case "ArchMode"
                        ArchMode = CInt(wn.InnerText)


                    Case "ConsiderArchOnStart"
                        ConsiderArchOnStart = CBool(wn.InnerText)
                    Case "ConsiderArchOnEnd"
                        ConsiderArchOnEnd = CBool(wn.InnerText)
                    Case "ArchPercentAtCorner"
                        ArchPercentAtCorner = CDbl(wn.InnerText)
                    Case "ArchPercentAtCenter"
                        ArchPercentAtCenter = CDbl(wn.InnerText)
                    Case "ArchUser_aByH"
                        ArchUser_aByH = CDbl(wn.InnerText)

                    Case "LinkedDSpassWorstLoad"
                        LinkedDSpassWorstLoad = CBool(wn.InnerText)
                    Case "DoNotLinkToDesignSection"
                        DoNotLinkToDesignSection = CBool(wn.InnerText)

                    Case "WallSectionTag"
                        WallSectionTag = wn.InnerText
                    Case "WallSectionIndex"
                        WallSectionIndex = CInt(wn.InnerText)
                    Case "AllignWithNodes"
                        AllignWithNodes = CInt(wn.InnerText)
                    Case "StageManager"
                        StageManager.ReadXML(wn.ChildNodes)
                    Case "UseCustomElevationStart"
                        UseCustomElevationStart = CBool(wn.InnerText)
                    Case "StartElevation"
                        StartElevation = CDbl(wn.InnerText)
                    Case "EndElevation"
                        EndElevation = CDbl(wn.InnerText)
                    Case "OverrideInterface"
                        OverrideInterface = CBool(wn.InnerText)
                    Case "UserInterface"
                        UserInterface = CDbl(wn.InnerText)

                    ' Only TYPE is set here, on the same connection objects that the
                    ' "FEMconnectStart"/"FEMconnectEnd" elements fill. Whichever element comes
                    ' later in the document decides the final TYPE.
                    Case "ConnectionStartFixityType"
                        FEMConnectStart.TYPE = CInt(wn.InnerText)
                    Case "ConnectionEndFixityType"
                        FEMConnectEND.TYPE = CInt(wn.InnerText)
                    Case "SEGS"
                        ' The list is replaced only when the element exists, so its content is the
                        ' saved content rather than an addition to the old list.
                        SEGS = New List(Of WallElement3D)
                        WallElement3D.ReadXMLlist(wn.ChildNodes, SEGS)
                    Case "MyAreaLoads"
                        MyAreaLoads = New List(Of WallAreaLoad3D)
                        WallAreaLoad3D.ReadXMLlist(wn.ChildNodes, MyAreaLoads)
                    Case "Cuts"
                        ' Cuts was created at the top of this method, so saved cuts are added to
                        ' that fresh list.
                        If Cuts IsNot Nothing Then
                            SectionForExtraction.ReadXMLlist(wn.ChildNodes, Cuts)
                        End If

                    Case "FEM_MODEL_APPROACH"
                        FEM_MODEL_APPROACH = CInt(wn.InnerText)
                    Case "FEMconnectStart"
                        FEMConnectStart.ReadXML(wn.ChildNodes)
                    Case "FEMconnectEnd"
                        FEMConnectEND.ReadXML(wn.ChildNodes)
                    Case "IgnoreLagging"
                        IgnoreLagging = CBool(wn.InnerText)

                End Select
            Next

        End Sub
        ''' <summary>
        ''' The whole item object is exported as a single-line XML string and written as element
        ''' text. The writer escapes its markup, so it survives as plain text inside "retstring".
        ''' </summary>
        Public Shared Sub WriteWallSegmentDXtoXML(ByRef wn As XmlWriter, ByRef wi As WallSegmentDx, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)


            Dim ret As String = Utilities.XML.ExportToSingleLineXmlString(wi)
            wn.WriteElementString("retstring", ret)

            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Only "retstring" children are used. Each one found is handed to
        ''' UpdateSegmentDxFromXMLstring with False and the project, in document order.
        ''' </summary>
        Public Shared Sub ReadWallSegmentDXtoXML(ByRef wn As XmlNodeList, ByRef SEG As WallSegment, ByRef P3 As Project3D_Deep)

            For Each wn1 As XmlNode In wn
                Dim wn_name As String = wn1.LocalName
                Select Case wn_name
                    Case "retstring"
                        Dim st1 As String = wn1.InnerText
                        SEG.UpdateSegmentDxFromXMLstring(st1, False, P3)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes one child element per field and nests the three vertices, each with ID "dim".
        ''' Booleans become "True"/"False" through CStr, which CBool reads back in
        ''' ReadWallItemDXtoXML.
        ''' </summary>
        Public Shared Sub WriteWallItemDXtoXML(ByRef wn As XmlWriter, ByRef wi As WallItemDx, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            WriteVertexDXtoXML(wn, wi.Dimension, "Dimension", "dim")
            WriteVertexDXtoXML(wn, wi.RelativePosition, "RelativePosition", "dim")
            WriteVertexDXtoXML(wn, wi.InitialOffsetFromReference, "InitialOffsetFromReference", "dim")
            wn.WriteElementString("IsAlternate", CStr(wi.isAlternate))
            wn.WriteElementString("IsDisabled", CStr(wi.isDisabled))
            wn.WriteElementString("IsLast", CStr(wi.isLast))
            wn.WriteElementString("IsManuallyModified", CStr(wi.isManuallyModified))
            wn.WriteElementString("IsRelativeTo", CStr(wi.isRelativeTo))
            wn.WriteElementString("LayerTag", wi.LayerTag)
            wn.WriteElementString("LocalIndex", CStr(wi.LocalIndex))
            wn.WriteElementString("UseLocalDef", CStr(wi.useLocalDef))
            wn.WriteElementString("Name", wi.Name)
            wn.WriteElementString("RelativeItemTag", wi.RelativeItemTag)
            wn.WriteElementString("SingleTemplateIndex", CStr(wi.SingleTemplateIndex))
            wn.WriteElementString("Tag", CStr(wi.Tag))

            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Mirrors WriteWallItemDXtoXML by element name. An element that is absent leaves the
        ''' corresponding field of wi unchanged.
        ''' </summary>
        Public Shared Sub ReadWallItemDXtoXML(ByRef wn1 As XmlNodeList, ByRef wi As WallItemDx)
            For Each wn As XmlNode In wn1
                Dim wn_name As String = wn.LocalName
                Select Case wn_name
                    Case "Dimension"
                        ' The vertex members are passed ByRef, so a Vertex that the reader creates
                        ' when the member is Nothing is handed back through the argument.
                        ReadVertexDXtoXML(wn.ChildNodes, wi.Dimension)
                    Case "RelativePosition"
                        ReadVertexDXtoXML(wn.ChildNodes, wi.RelativePosition)
                    Case "InitialOffsetFromReference"
                        ReadVertexDXtoXML(wn.ChildNodes, wi.InitialOffsetFromReference)

                    Case "IsAlternate"
                        wi.isAlternate = CBool(wn.InnerText)
                    Case "IsDisabled"
                        wi.isDisabled = CBool(wn.InnerText)
                    Case "IsLast"
                        wi.isLast = CBool(wn.InnerText)
                    Case "IsManuallyModified"
                        wi.IsManuallyModified = CBool(wn.InnerText)
                    Case "IsRelativeTo"
                        wi.isRelativeTo = CInt(wn.InnerText)
                    Case "LayerTag"
                        wi.LayerTag = CStr(wn.InnerText)
                    Case "LocalIndex"
                        wi.LocalIndex = CInt(wn.InnerText)
                    Case "UseLocalDef"
                        wi.UseLocalDef = CBool(wn.InnerText)
                    Case "Name"
                        wi.Name = CStr(wn.InnerText)
                    Case "RelativeItemTag"
                        wi.RelativeItemTag = CStr(wn.InnerText)
                    Case "SingleTemplateIndex"
                        wi.SingleTemplateIndex = CInt(wn.InnerText)
                    Case "Tag"
                        wi.Tag = CStr(wn.InnerText)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes x, y and z as text children. The ID attribute is written but ReadVertexDXtoXML
        ''' does not read it.
        ''' </summary>
        Public Shared Sub WriteVertexDXtoXML(ByRef wn As XmlWriter, ByRef wi As Vertex, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("x", CStr(wi.x))
            wn.WriteElementString("y", CStr(wi.y))
            wn.WriteElementString("z", CStr(wi.z))


            wn.WriteEndElement()

        End Sub

        Public Shared Sub ReadVertexDXtoXML(ByRef wn As XmlNodeList, ByRef wi As Vertex)
            ' A missing vertex is created first, so a saved vertex is never dropped because its
            ' target was Nothing. Coordinates without an element keep their default.
            If wi Is Nothing Then
                wi = New Vertex
            End If

            For Each wn1 As XmlNode In wn
                Dim wn_name As String = wn1.LocalName
                Select Case wn_name
                    Case "x"
                        wi.x = CDbl(wn1.InnerText)
                    Case "y"
                        wi.y = CDbl(wn1.InnerText)
                    Case "z"
                        wi.z = CDbl(wn1.InnerText)

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Offsets the drawn wall by half its width according to AllignWithNodes. For WallWidth
        ''' 0.6, mode 0 gives -0.3, mode 1 gives 0 and mode 2 gives +0.3.
        ''' </summary>
        Function ReturnOffSetForDrawing(ByRef WallWidth As Double) As Double
            Select Case AllignWithNodes
                Case 0 'at rear node
                    Return -0.5 * WallWidth

                Case 1 'at line
                    Return 0.0

                Case 2
                    Return +0.5 * WallWidth

            End Select
            ' Any other AllignWithNodes value draws the wall on the line, as mode 1 does.
            Return 0.0
        End Function


    End Class
End Module
End Namespace
