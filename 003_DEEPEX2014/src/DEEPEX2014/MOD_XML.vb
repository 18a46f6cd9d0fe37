Imports DEEPEX2014.ModMain
Imports DeepExLink

Namespace DEEPEX2014
Module MOD_XML

    ''' <summary>
    ''' Document shared by XmlLoad and XmlSave: whatever XmlLoad reads is what XmlSave writes, so
    ''' XmlLoad must run first or XmlSave writes an empty document.
    ''' </summary>
    Private xmldoc As New Xml.XmlDocument
    Private myelement As System.Xml.XmlElement


    ''' <summary>
    ''' Loads the file at path into the shared document, replacing any previous content; the message
    ''' box blocks until the user dismisses it, so the load waits on the user.
    ''' </summary>
    Sub XmlLoad(ByVal path As String)

        MessageBox.Show("Tjrs Vu")
        xmldoc.Load(path)

    End Sub
    ''' <summary>
    ''' Opens a fresh XmlDocument for each call, so the returned element belongs to that private
    ''' document and not to the shared one; changing it has no effect on what XmlSave writes.
    ''' Returns Nothing when the XPath in Path matches nothing.
    ''' </summary>
    Function Return_XML_Element(ByVal Xdoc As String, ByVal Path As String) As Xml.XmlElement
        Dim xmldoc1 As New Xml.XmlDocument
        xmldoc1.Load(Xdoc)
        Dim myelement As System.Xml.XmlNode = xmldoc1.SelectSingleNode(Path)
        Return myelement
    End Function

    ''' <summary>
    ''' Scans only the direct children of inParentElement, so the caller passes the parent record
    ''' element, not the field itself. Returns the InnerText of the first child whose name matches
    ''' columnName.
    ''' </summary>
    Function Return_Column_Value(ByVal inParentElement As System.Xml.XmlElement, ByVal columnName As String) As String

        'you will have more luck passing the PARENT node
        'inparentelement should be SOIL_BRICK_MASONRY for example

        Dim childCount As Integer
        Dim xColumnValue As String
        Dim i As Integer

        If inParentElement.HasChildNodes Then
            childCount = inParentElement.ChildNodes.Count
            For i = 0 To childCount - 1
                ' The match ignores case and surrounding spaces on both sides, so a columnName of
                ' " height " finds an element named HEIGHT; with duplicates, the earliest child
                ' wins.
                If Trim(UCase(inParentElement.ChildNodes(i).Name)) = Trim(UCase(columnName)) Then
                    'if we have a match on columnName then return that ones xmlinnertext and get out of here
                    xColumnValue = inParentElement.ChildNodes(i).InnerText
                    Return xColumnValue
                End If
            Next
        End If

        ' A missing column and a column with empty text both give "", so callers cannot tell the
        ' two apart from the result alone.
        Return ""

    End Function

    ''' <summary>
    ''' Same lookup as Return_Column_Value: direct children, case-insensitive and trimmed. It
    ''' overwrites the text of the first match; if nothing matches, nothing is created and the call
    ''' does nothing.
    ''' </summary>
    Sub Set_Value(ByVal inParentElement As System.Xml.XmlElement, ByVal columnName As String, ByVal inNewInnerText As String)
        'you will have more luck passing the PARENT node
        'inparentelement should be SOIL_BRICK_MASONRY for example

        Dim childCount As Integer
        Dim i As Integer

        If inParentElement.HasChildNodes Then
            childCount = inParentElement.ChildNodes.Count
            For i = 0 To childCount - 1
                If Trim(UCase(inParentElement.ChildNodes(i).Name)) = Trim(UCase(columnName)) Then
                    inParentElement.ChildNodes(i).InnerText = inNewInnerText
                    ' Stops after the first match, so a later duplicate child with the same name
                    ' keeps its old text.
                    Exit For
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Writes the shared document loaded by XmlLoad; changes made to elements obtained from
    ''' Return_XML_Element are not part of it.
    ''' </summary>
    Sub XmlSave(ByVal SaveFilepath As String)

        xmldoc.Save(SaveFilepath)
    End Sub

    ''' <summary>
    ''' Like Return_XML_Element, it loads a separate document on every call and returns all nodes
    ''' matching the XPath. An empty list means no match.
    ''' </summary>
    Function ReturnXmlNodeList(ByVal Xdoc As String, ByVal Path As String) As System.Xml.XmlNodeList
        Dim xmldoc1 As New Xml.XmlDocument
        xmldoc1.Load(Xdoc)
        Dim myNodeList As System.Xml.XmlNodeList = xmldoc1.SelectNodes(Path)
        ReturnXmlNodeList = myNodeList

    End Function
    ''' <summary>
    ''' Writes a Dpoint array as GenName/ID with an Npoints count and one Point per entry. Npoints
    ''' holds the upper bound: a 3-element array writes Npoints 2 and Point IDs 0, 1 and 2. A
    ''' Nothing array writes Npoints -1 and no points.
    ''' </summary>
    Sub WriteDpointArrayToXML(ByRef x As System.Xml.XmlWriter, ByRef s() As Dpoint, ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.GetUpperBound(0)
            x.WriteElementString("Npoints", CStr(ni))
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("X", CStr(s(i).X))
                ' The Y member is stored under the element name Z; ReadDpointArrayFromXML,
                ' ReadDpointListFromXML and ReadDpointToXML map Z back to Y, so both sides must
                ' change together.
                x.WriteElementString("Z", CStr(s(i).Y))
                x.WriteEndElement()
            Next
        Else
            ' -1 marks a Nothing array; readers test ni >= 0 before sizing, so this value leaves
            ' their target unsized.
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' List form of the Dpoint writer with the same layout. An empty list gives ni = -1, writes
    ''' Npoints -1, and the loop runs zero times; a Nothing list gives the same output through the
    ''' Else branch.
    ''' </summary>
    Sub WriteDpointListToXML(ByRef x As System.Xml.XmlWriter, ByRef s As List(Of Dpoint), ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.Count - 1
            x.WriteElementString("Npoints", CStr(ni))
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("X", CStr(s(i).X))
                x.WriteElementString("Z", CStr(s(i).Y))
                x.WriteEndElement()
            Next
        Else
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes a single Dpoint with X, and with Y under the name Z, and no count element;
    ''' ReadDpointToXML reads it back.
    ''' </summary>
    Sub WriteDpointToXML(ByRef x As System.Xml.XmlWriter, ByRef s As Dpoint, ByRef GENNAME As String, ByRef iD As String)
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("ID", iD)
        x.WriteElementString("X", CStr(s.X))
        x.WriteElementString("Z", CStr(s.Y))
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads a single Dpoint written by WriteDpointToXML. Only X and Z children are read; the name
    ''' match is case-sensitive, and any other child is ignored.
    ''' </summary>
    Public Sub ReadDpointToXML(ByRef w As Xml.XmlNode, ByRef s As Dpoint)
        For Each xL As Xml.XmlNode In w.ChildNodes
            Select Case xL.LocalName
                Case "X"
                    s.X = CDbl(xL.InnerText)
                Case "Z"
                    s.Y = CDbl(xL.InnerText)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Writes an Integer list with the scalar layout: a Points count (upper bound), then Point
    ''' elements with ID attributes and a Value child.
    ''' </summary>
    Sub WriteIntegerListToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B As List(Of Integer), ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        ' B must not be Nothing, because Count is read without a check; an empty list writes
        ' Points -1.
        ni = B.Count - 1
        ' Scalar writers use the element name Points where geometry writers use Npoints; the
        ' scalar readers look for Points, so the names must stay paired.
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", CStr(B(i)))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Double list in the scalar layout; CStr uses the current culture, so the decimal separator in
    ''' the file follows the machine that wrote it, and CDbl on read must run under a compatible
    ''' culture.
    ''' </summary>
    Sub WriteDoubleListToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B As List(Of Double), ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        ni = B.Count - 1
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", CStr(B(i)))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Boolean list in the scalar layout; CStr writes True or False, which CBool in
    ''' ReadBooleanListFromXML parses back.
    ''' </summary>
    Sub WriteBooleanListToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B As List(Of Boolean), ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        ni = B.Count - 1
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", CStr(B(i)))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' String list in the scalar layout; values are written as they are, with no conversion. B must
    ''' not be Nothing.
    ''' </summary>
    Sub WriteStringListToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B As List(Of String), ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        ni = B.Count - 1
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", B(i))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Boolean array in the scalar layout; unlike the list writers, this one accepts a Nothing
    ''' array and writes Points -1 for it.
    ''' </summary>
    Sub WriteBooleanArrayToXM(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B() As Boolean, ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer = -1
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        ' ni stays -1 for Nothing, so the count element is still written and the loop is skipped.
        If Not (B Is Nothing) Then
            ni = B.GetUpperBound(0)
        End If
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", CStr(B(i)))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Double array in the scalar layout, read back by ReadDoubleArrayFromXML;
    ''' WriteVariableNodearrayToXML also uses it for each node's Z values.
    ''' </summary>
    Sub WriteDoubleArrayToXM(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B() As Double, ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer = -1
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        If Not (B Is Nothing) Then
            ni = B.GetUpperBound(0)
        End If
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", CStr(B(i)))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Integer array in the scalar layout; ReadIntegerArrayFromXML sizes the array from Points and
    ''' places each value by the Point ID attribute.
    ''' </summary>
    Sub WriteIntegerArrayToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B() As Integer, ByRef ID As String)
        Dim i As Integer
        Dim ni As Integer = -1
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        If Not (B Is Nothing) Then
            ni = B.GetUpperBound(0)
        End If
        x.WriteElementString("Points", CStr(ni))
        If ni >= 0 Then
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("Value", CStr(B(i)))
                x.WriteEndElement()
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes a 2-D Boolean array: ni and nj hold the two upper bounds, then one Point per cell in
    ''' row-major order, carrying i, j and Value children. A 2×3 array writes ni 1, nj 2 and six
    ''' points.
    ''' </summary>
    Sub WriteBoolean2ArrayToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B(,) As Boolean, ByRef ID As String)
        Dim i As Integer, j As Integer
        Dim ni As Integer, nj As Integer
        Dim cpt As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        If Not (B Is Nothing) Then
            ni = B.GetUpperBound(0)
            nj = B.GetUpperBound(1)
            x.WriteElementString("ni", CStr(ni))
            x.WriteElementString("nj", CStr(nj))
        Else
            x.WriteElementString("ni", CStr(-1))
            x.WriteElementString("nj", CStr(-1))
            ni = -1
            nj = -1
        End If
        ' Nothing writes ni and nj as -1, so this test skips the cell loop.
        If ni >= 0 And nj >= 0 Then

            cpt = -1
            For i = 0 To ni
                For j = 0 To nj
                    x.WriteStartElement("Point")
                    cpt += i
                    x.WriteAttributeString("ID", CStr(cpt))
                    x.WriteElementString("i", CStr(i))
                    x.WriteElementString("j", CStr(j))
                    ' Cells are written in the order i, j, Value; ReadBoolean2ArrayXML relies on
                    ' that order, because it stores the value using whatever i and j it has just
                    ' read.
                    x.WriteElementString("Value", CStr(B(i, j)))
                    x.WriteEndElement()
                Next
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Integer 2-D array with the same layout as WriteBoolean2ArrayToXML; the reader places cells
    ''' by the i and j elements, not by the ID attribute.
    ''' </summary>
    Sub WriteInteger2ArrayToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B(,) As Integer, ByRef ID As String)
        Dim i As Integer, j As Integer
        Dim ni As Integer, nj As Integer
        Dim cpt As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        If Not (B Is Nothing) Then
            ni = B.GetUpperBound(0)
            nj = B.GetUpperBound(1)
            x.WriteElementString("ni", CStr(ni))
            x.WriteElementString("nj", CStr(nj))
        Else
            x.WriteElementString("ni", CStr(-1))
            x.WriteElementString("nj", CStr(-1))
            ni = -1
            nj = -1
        End If
        If ni >= 0 And nj >= 0 Then

            cpt = -1
            For i = 0 To ni
                For j = 0 To nj
                    x.WriteStartElement("Point")
                    cpt += i
                    x.WriteAttributeString("ID", CStr(cpt))
                    x.WriteElementString("i", CStr(i))
                    x.WriteElementString("j", CStr(j))
                    x.WriteElementString("Value", CStr(B(i, j)))
                    x.WriteEndElement()
                Next
            Next
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Double 2-D array with the same layout; values go through CStr and are culture-dependent like
    ''' the 1-D double writers.
    ''' </summary>
    Sub WriteDouble2ArrayToXML(ByRef x As System.Xml.XmlWriter, ByRef GenName As String, ByRef B(,) As Double, ByRef ID As String)
        Dim i As Integer, j As Integer
        Dim ni As Integer, nj As Integer
        Dim cpt As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        If Not (B Is Nothing) Then
            ni = B.GetUpperBound(0)
            nj = B.GetUpperBound(1)
            x.WriteElementString("ni", CStr(ni))
            x.WriteElementString("nj", CStr(nj))
        Else
            x.WriteElementString("ni", CStr(-1))
            x.WriteElementString("nj", CStr(-1))
            ni = -1
            nj = -1
        End If
        If ni >= 0 And nj >= 0 Then

            cpt = -1
            For i = 0 To ni
                For j = 0 To nj
                    x.WriteStartElement("Point")
                    cpt += i
                    x.WriteAttributeString("ID", CStr(cpt))
                    x.WriteElementString("i", CStr(i))
                    x.WriteElementString("j", CStr(j))
                    x.WriteElementString("Value", CStr(B(i, j)))
                    x.WriteEndElement()
                Next
            Next
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes a NODE array with Npoints, then NAME, X, Y, Z and IsSurface per Point. This array
    ''' form writes no TAG, so any tags are lost on a round trip through ReadNodearrayXML.
    ''' </summary>
    Sub WriteNodearrayToXML(ByRef x As System.Xml.XmlWriter, ByRef s() As NODE, ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.GetUpperBound(0)
            x.WriteElementString("Npoints", CStr(ni))
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                ' Writes a default name back into the caller's node before writing it, so an
                ' unnamed node at index 4 becomes N4 in memory as well as in the file.
                If s(i).Name = "" Then s(i).Name = "N" & CStr(i)
                x.WriteElementString("NAME", s(i).Name)
                x.WriteElementString("X", CStr(s(i).X))
                x.WriteElementString("Y", CStr(s(i).Y))
                x.WriteElementString("Z", CStr(s(i).Z))
                x.WriteElementString("IsSurface", CStr(s(i).IsSurface))
                x.WriteEndElement()
            Next
        Else
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' List form of the NODE writer; it also writes TAG, which ReadNodeListXML reads back.
    ''' </summary>
    Sub WriteNodeListToXML(ByRef x As System.Xml.XmlWriter, ByRef s As List(Of NODE), ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.Count - 1
            x.WriteElementString("Npoints", CStr(ni))
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                If s(i).Name = "" Then s(i).Name = "N" & CStr(i)
                x.WriteElementString("NAME", s(i).Name)
                ' TAG is written as it is; empty tags stay empty in the file, and the reader can
                ' replace them if asked.
                x.WriteElementString("TAG", s(i).TAG)
                x.WriteElementString("X", CStr(s(i).X))
                x.WriteElementString("Y", CStr(s(i).Y))
                x.WriteElementString("Z", CStr(s(i).Z))
                x.WriteElementString("IsSurface", CStr(s(i).IsSurface))
                x.WriteEndElement()
            Next
        Else
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Takes the ChildNodes of the container, not the container itself. Rebuilds the array from
    ''' Npoints, then fills entries in document order, ignoring each Point's ID attribute.
    ''' </summary>
    Sub ReadNodearrayXML(ByRef wn As System.Xml.XmlNodeList, ByRef s() As NODE)
        Dim i As Integer, ni As Integer
        ' The array is cleared first, so input with Npoints -1 leaves it Nothing rather than
        ' keeping old data.
        s = Nothing
        i = -1
        For Each xL As Xml.XmlNode In wn
            Select Case xL.LocalName
                Case "Npoints"
                    ni = CInt(xL.InnerText)
                    ' Npoints must come before any Point, and there can be at most Npoints+1
                    ' points, or indexing s(i) fails; WriteNodearrayToXML emits them in that
                    ' order.
                    If ni >= 0 Then
                        ReDim s(ni)
                    End If
                Case "Point"
                    ' The index counts Point elements as they arrive: the third Point fills s(2),
                    ' whatever its ID attribute says.
                    i += 1
                    s(i) = New NODE
                    For Each xP As Xml.XmlNode In xL.ChildNodes
                        Select Case xP.LocalName
                            Case "NAME"
                                s(i).Name = xP.InnerText
                            Case "X"
                                s(i).X = CDbl(xP.InnerText)
                            Case "Y"
                                s(i).Y = CDbl(xP.InnerText)
                            Case "Z"
                                s(i).Z = CDbl(xP.InnerText)
                        End Select
                    Next
                    ' Applies the same N-plus-index default name the writer uses, so a node
                    ' missing NAME, or with an empty one, still gets a name.
                    If s(i).Name = "" Then s(i).Name = "N" & CStr(i)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' List reader for WriteNodeListToXML output; it takes the container's ChildNodes. The Npoints
    ''' value is parsed, but the list grows only from the Point elements actually present.
    ''' </summary>
    Sub ReadNodeListXML(ByRef wn As System.Xml.XmlNodeList, ByRef s As List(Of NODE), OptResetNullTags As Boolean)
        Dim i As Integer, ni As Integer
        ' A new list replaces the caller's list, so earlier contents are dropped and the caller's
        ' reference points to the new list.
        s = New List(Of NODE)
        i = -1
        For Each xL As Xml.XmlNode In wn
            Select Case xL.LocalName
                Case "Npoints"
                    ni = CInt(xL.InnerText)
                Case "Point"
                    i += 1
                    s.Add(New NODE)
                    For Each xP As Xml.XmlNode In xL.ChildNodes
                        Select Case xP.LocalName
                            Case "NAME"
                                s(i).Name = xP.InnerText
                            Case "TAG"
                                s(i).TAG = xP.InnerText
                            Case "X"
                                s(i).X = CDbl(xP.InnerText)
                            Case "Y"
                                s(i).Y = CDbl(xP.InnerText)
                            Case "Z"
                                s(i).Z = CDbl(xP.InnerText)
                            Case "IsSurface"
                                s(i).IsSurface = CBool(xP.InnerText)
                        End Select
                    Next
                    If s(i).Name = "" Then s(i).Name = "N" & CStr(i)
                    ' When OptResetNullTags is set, each node without a tag takes a fresh one from
                    ' NODE.SetNextTag, in document order, so the order of points decides which tag
                    ' each node gets.
                    If OptResetNullTags Then
                        If s(i).TAG = "" Then s(i).TAG = NODE.SetNextTag
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Writes NODE_VAR items: NAME, X, Y and TAG, then Z as a nested double array element named Z
    ''' with ID array. Each node can therefore carry any number of Z values.
    ''' </summary>
    Sub WriteVariableNodearrayToXML(ByRef x As System.Xml.XmlWriter, ByRef s As List(Of NODE_VAR), ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.Count - 1
            x.WriteElementString("Npoints", CStr(ni))
            ' For an empty list, Npoints -1 is written and the loop is skipped; a Nothing list
            ' writes the same -1 through the Else branch.
            If ni >= 0 Then
                For i = 0 To ni
                    x.WriteStartElement("Point")
                    x.WriteAttributeString("ID", CStr(i))
                    x.WriteElementString("NAME", s(i).Name)
                    x.WriteElementString("X", CStr(s(i).X))
                    x.WriteElementString("Y", CStr(s(i).Y))
                    x.WriteElementString("TAG", s(i).TAG)
                    ' The nested Z element uses the scalar layout (Points/Point/Value), which
                    ' ReadVariableNodearrayXML hands to ReadDoubleArrayFromXML.
                    WriteDoubleArrayToXM(x, "Z", s(i).Z, "array")
                    x.WriteEndElement()
                Next
            End If

        Else
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Takes the container's ChildNodes and builds a new list of NODE_VAR, one per Point, in
    ''' document order; Npoints is parsed but does not size anything.
    ''' </summary>
    Sub ReadVariableNodearrayXML(ByRef wn As System.Xml.XmlNodeList, ByRef s As List(Of NODE_VAR))
        Dim i As Integer, ni As Integer
        s = New List(Of NODE_VAR)
        i = -1
        For Each xL As Xml.XmlNode In wn
            Select Case xL.LocalName
                Case "Npoints"
                    ni = CInt(xL.InnerText)
                Case "Point"
                    ' The index is taken from the list after adding, so s(i) is always the entry
                    ' just added.
                    s.Add(New NODE_VAR(False))
                    i = s.Count - 1
                    For Each xP As Xml.XmlNode In xL.ChildNodes
                        Select Case xP.LocalName
                            Case "NAME"
                                s(i).Name = xP.InnerText
                                ' The NV-plus-index default applies only when a NAME element is
                                ' present and empty; a Point with no NAME element keeps whatever
                                ' name the constructor gave it.
                                If s(i).Name = "" Then s(i).Name = "NV" & CStr(i)
                            Case "X"
                                s(i).X = CDbl(xP.InnerText)
                            Case "Y"
                                s(i).Y = CDbl(xP.InnerText)
                            Case "TAG"
                                s(i).TAG = xP.InnerText
                            Case "Z"
                                ' Z holds a whole nested array element, so it is read as a unit
                                ' and replaces that node's Z array.
                                ReadDoubleArrayFromXML(xP, s(i).Z)
                        End Select
                    Next
                    ' Nodes that come in without a tag get the next tag from NODE_VAR.SetNextTag,
                    ' so untagged points read in sequence get tags in that order.
                    If s(i).TAG = "" Then s(i).TAG = MOD_Draw2DPlan.NODE_VAR.SetNextTag
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Writes a Node3D list in the Npoints layout with NAME, TAG, X, Y and Z per Point;
    ''' ReadNode3DListFromXML is the matching reader.
    ''' </summary>
    Sub WriteNode3DListToXML(ByRef x As System.Xml.XmlWriter, ByRef s As List(Of Node3D), ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.Count - 1
            x.WriteElementString("Npoints", CStr(ni))
            For i = 0 To ni
                x.WriteStartElement("Point")
                x.WriteAttributeString("ID", CStr(i))
                x.WriteElementString("NAME", s(i).NAME)
                x.WriteElementString("TAG", s(i).TAG)
                x.WriteElementString("X", CStr(s(i).X))
                x.WriteElementString("Y", CStr(s(i).Y))
                x.WriteElementString("Z", CStr(s(i).Z))
                x.WriteEndElement()
            Next
        Else
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes each NODE as a Node3 element with ID node, using WriteNode3ToXML. There is no count
    ''' element, so the reader discovers the length by counting Node3 children.
    ''' </summary>
    Sub WriteNode3toXMLlist(ByRef x As System.Xml.XmlWriter, ByRef s As List(Of NODE), ByRef GenName As String, ByRef ID As String)
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        Dim ni = -1
        If Not (s Is Nothing) Then
            For Each cur In s
                ' Every entry gets the same element name and ID, so position in the file is the
                ' only thing that tells the nodes apart.
                WriteNode3ToXML(x, cur, "Node3", "node")
            Next
        End If
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Takes the container's ChildNodes and rebuilds the list from Node3 children in order;
    ''' children with other names, such as text or whitespace nodes, fall into the empty Case Else.
    ''' </summary>
    Sub ReadNode3toXMLlist(ByRef w As Xml.XmlNodeList, ByRef s As List(Of NODE))
        s = New List(Of NODE)
        s.Clear()
        For Each xL As Xml.XmlNode In w
            Select Case xL.LocalName
                ' Each node is created here and filled by ReadNodeFromXML, so fields missing from
                ' the XML keep NODE's default values.
                Case "Node3"
                    Dim e1 As New NODE
                    ReadNodeFromXML(xL, e1)
                    s.Add(e1)
                Case Else

            End Select
        Next

    End Sub
    ''' <summary>
    ''' Writes one NODE with NAME, TAG, IsSurface, Index and X, Y, Z; ReadNodeFromXML reads every
    ''' one of these fields back.
    ''' </summary>
    Sub WriteNode3ToXML(ByRef x As System.Xml.XmlWriter, ByRef s As NODE, ByRef GenName As String, ByRef ID As String)
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        ' A Nothing node is replaced with a default one; since s is ByRef, the caller's variable
        ' also receives that new NODE.
        If s Is Nothing Then s = New NODE
        x.WriteElementString("NAME", s.Name)
        x.WriteElementString("TAG", s.TAG)
        ' IsSurface and Index are turned into strings by implicit conversion; ReadNodeFromXML
        ' turns them back with CBool and CInt.
        x.WriteElementString("IsSurface", s.IsSurface)
        x.WriteElementString("Index", s.Index)

        x.WriteElementString("X", CStr(s.X))
        x.WriteElementString("Y", CStr(s.Y))
        x.WriteElementString("Z", CStr(s.Z))

        x.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Writes one Node3D with NAME, TAG and coordinates; this is also the per-point form inside
    ''' WriteNode3DarrayToXML, where GenName is Point.
    ''' </summary>
    Sub WriteNode3DToXML(ByRef x As System.Xml.XmlWriter, ByRef s As Node3D, ByRef GenName As String, ByRef ID As String)
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("NAME", s.NAME)
        x.WriteElementString("TAG", s.TAG)
        x.WriteElementString("X", CStr(s.X))
        x.WriteElementString("Y", CStr(s.Y))
        x.WriteElementString("Z", CStr(s.Z))

        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes one NodeDx in the same element layout as WriteNode3DToXML; ReadNode3DXFromXML reads
    ''' it back.
    ''' </summary>
    Sub WriteNode3DXToXML(ByRef x As System.Xml.XmlWriter, ByRef s As NodeDx, ByRef GenName As String, ByRef ID As String)
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("NAME", s.Name)
        x.WriteElementString("TAG", s.Tag)
        x.WriteElementString("X", CStr(s.x))
        x.WriteElementString("Y", CStr(s.y))
        x.WriteElementString("Z", CStr(s.z))

        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Writes a Node3D array as Npoints plus Point elements, delegating each point to
    ''' WriteNode3DToXML. That makes the output the same shape as the list writer's.
    ''' </summary>
    Sub WriteNode3DarrayToXML(ByRef x As System.Xml.XmlWriter, ByRef s() As Node3D, ByRef GenName As String, ByRef ID As String)
        Dim ni As Integer
        Dim i As Integer
        x.WriteStartElement(GenName)
        x.WriteAttributeString("ID", ID)

        If Not (s Is Nothing) Then
            ni = s.GetUpperBound(0)
            x.WriteElementString("Npoints", CStr(ni))
            For i = 0 To ni
                ' A Nothing entry is replaced in the caller's array by a default Node3D before
                ' writing, so the file has no gaps and the array comes back filled.
                If s(i) Is Nothing Then s(i) = New Node3D
                ' The loop index becomes the ID attribute, which ReadNode3DarrayFromXML uses to
                ' place each point.
                WriteNode3DToXML(x, s(i), "Point", i)
            Next

        Else
            x.WriteElementString("Npoints", CStr(-1))
        End If
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Takes the container node itself. Sizes s from Npoints and places each point by its ID
    ''' attribute rather than by order, so the points may come in any order.
    ''' </summary>
    Sub ReadDpointArrayFromXML(ByRef xL As Xml.XmlNode, ByRef s() As Dpoint)
        Dim i As Integer, ni As Integer
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Npoints"
                    ni = CInt(xP.InnerText)
                    ' With Npoints -1, s is not resized and keeps whatever it held before the
                    ' call.
                    If ni >= 0 Then
                        ReDim s(ni)
                    End If
                Case "Point"
                    ' An ID above the Npoints bound, or a Point that comes before Npoints, makes
                    ' s(i) fail.
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "X"
                                s(i).X = CDbl(xF.InnerText)
                            Case "Z"
                                s(i).Y = CDbl(xF.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Takes the container node. Creates the list if needed, clears it, then appends points in
    ''' document order; the ID attribute is read but does not affect placement.
    ''' </summary>
    Sub ReadDpointListFromXML(ByRef xL As Xml.XmlNode, ByRef s As List(Of Dpoint))
        Dim i As Integer, ni As Integer, local As Dpoint
        If (s Is Nothing) Then s = New List(Of Dpoint)
        s.Clear()
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Npoints"
                    ni = CInt(xP.InnerText)
                Case "Point"
                    ' The order of the Point elements alone decides list order; a file with IDs 2,
                    ' 0, 1 gives a list in that order.
                    i = CInt(xP.Attributes("ID").InnerText)
                    local = New Dpoint
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "X"
                                local.X = CDbl(xF.InnerText)
                            Case "Z"
                                local.Y = CDbl(xF.InnerText)
                        End Select
                    Next
                    s.Add(local)
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Container-node reader for WriteNode3DListToXML output; it clears or creates the list and
    ''' appends one Node3D per Point in document order.
    ''' </summary>
    Sub ReadNode3DListFromXML(ByRef xL As Xml.XmlNode, ByRef s As List(Of Node3D))
        Dim i As Integer, ni As Integer, local As Node3D
        If (s Is Nothing) Then s = New List(Of Node3D)
        s.Clear()
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Npoints"
                    ni = CInt(xP.InnerText)
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    local = New Node3D
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "NAME"
                                local.Name = xF.InnerText
                            Case "TAG"
                                local.TAG = xF.InnerText
                            Case "X"
                                local.X = CDbl(xF.InnerText)
                            Case "Y"
                                local.Y = CDbl(xF.InnerText)
                            ' Lowercase z is accepted as well as Z, so coordinates written under
                            ' either element name are read.
                            Case "Z", "z"
                                local.Z = CDbl(xF.InnerText)
                        End Select
                    Next
                    s.Add(local)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Array reader for WriteNode3DarrayToXML output; each point is placed by its ID attribute.
    ''' </summary>
    Sub ReadNode3DarrayFromXML(ByRef xL As Xml.XmlNode, ByRef s() As Node3D)
        Dim i As Integer, ni As Integer
        s = Nothing
        i = -1
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Npoints"
                    ni = CInt(xP.InnerText)
                    ' Unlike the other array readers, this one resizes even for Npoints -1; ReDim
                    ' s(-1) gives an empty array, not Nothing.
                    ReDim s(ni)
                Case "Point"
                    ' Each slot touched gets a new Node3D; slots whose ID never appears stay
                    ' Nothing.
                    i = CInt(xP.Attributes("ID").InnerText)
                    s(i) = New Node3D
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "NAME"
                                s(i).Name = xF.InnerText
                            Case "TAG"
                                s(i).TAG = xF.InnerText
                            Case "X"
                                s(i).X = CDbl(xF.InnerText)
                            Case "Y"
                                s(i).Y = CDbl(xF.InnerText)
                            Case "Z", "z"
                                s(i).Z = CDbl(xF.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fills p from the child elements of xl. An existing p is kept, and only the fields present in
    ''' the XML are overwritten, so missing fields keep their prior values.
    ''' </summary>
    Public Sub ReadNodeFromXML(ByRef xl As Xml.XmlNode, ByRef p As NODE)
        ' A Nothing p is replaced with a new NODE; since p is ByRef, the caller receives that new
        ' node.
        If p Is Nothing Then p = New NODE
        For Each xP As System.Xml.XmlNode In xl.ChildNodes
            Select Case xP.LocalName
                Case "NAME"
                    p.Name = CStr(xP.InnerText)
                Case "X"
                    p.X = CDbl(xP.InnerText)
                Case "Y"
                    p.Y = CDbl(xP.InnerText)
                Case "z", "Z"
                    p.Z = CDbl(xP.InnerText)
                Case "TAG"
                    p.TAG = CStr(xP.InnerText)
                Case "IsSurface"
                    p.IsSurface = CBool(xP.InnerText)
                Case "Index"
                    p.Index = CInt(xP.InnerText)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Always replaces p with a new Node3D, so fields absent from the XML end up at defaults rather
    ''' than prior values.
    ''' </summary>
    Public Sub ReadNode3DFromXML(ByRef xl As Xml.XmlNode, ByRef p As Node3D)
        p = New Node3D
        For Each xP As System.Xml.XmlNode In xl.ChildNodes
            Select Case xP.LocalName
                Case "NAME"
                    p.Name = CStr(xP.InnerText)
                Case "TAG"
                    p.TAG = CStr(xP.InnerText)
                Case "X"
                    p.X = CDbl(xP.InnerText)
                Case "Y"
                    p.Y = CDbl(xP.InnerText)
                Case "z", "Z"
                    p.Z = CDbl(xP.InnerText)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Same pattern for NodeDx: p is replaced, then NAME, TAG and the coordinates are read, with
    ''' either case of z.
    ''' </summary>
    Public Sub ReadNode3DXFromXML(ByRef xl As Xml.XmlNode, ByRef p As NodeDx)
        p = New NodeDx
        For Each xP As System.Xml.XmlNode In xl.ChildNodes
            Select Case xP.LocalName
                Case "NAME"
                    p.Name = CStr(xP.InnerText)
                Case "TAG"
                    p.Tag = CStr(xP.InnerText)
                Case "X"
                    p.x = CDbl(xP.InnerText)
                Case "Y"
                    p.y = CDbl(xP.InnerText)
                Case "z", "Z"
                    p.z = CDbl(xP.InnerText)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Takes the container's ChildNodes. B is resized when nj arrives, using the ni read before it;
    ''' then each Point stores its Value at the i, j read just before.
    ''' </summary>
    Sub ReadBoolean2ArrayXML(ByRef wn As System.Xml.XmlNodeList, ByRef B(,) As Boolean)
        Dim ni As Integer, nj As Integer
        Dim i As Integer, j As Integer
        For Each xL As Xml.XmlNode In wn
            Select Case xL.LocalName
                Case "ni"
                    ni = CInt(xL.InnerText)
                Case "nj"
                    nj = CInt(xL.InnerText)
                    ' Relies on ni coming before nj, as the writers emit them; if either is -1, B
                    ' is left as it was, not cleared.
                    If ni >= 0 And nj >= 0 Then
                        ReDim B(ni, nj)
                    End If
                Case "Point"
                    For Each xP As Xml.XmlNode In xL.ChildNodes
                        Select Case xP.LocalName
                            Case "i"
                                i = CInt(xP.InnerText)
                            Case "j"
                                j = CInt(xP.InnerText)
                            ' i and j carry over from the previous Point, so a Point lacking them
                            ' writes to the last position read.
                            Case "Value"
                                B(i, j) = CBool(xP.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Double 2-D reader with the same ni-then-nj sizing and i, j, Value order as
    ''' ReadBoolean2ArrayXML.
    ''' </summary>
    Sub ReadDouble2ArrayXML(ByRef wn As System.Xml.XmlNodeList, ByRef B(,) As Double)
        Dim ni As Integer, nj As Integer
        Dim i As Integer, j As Integer
        For Each xL As Xml.XmlNode In wn
            Select Case xL.LocalName
                Case "ni"
                    ni = CInt(xL.InnerText)
                Case "nj"
                    nj = CInt(xL.InnerText)
                    If ni >= 0 And nj >= 0 Then
                        ReDim B(ni, nj)
                    End If
                Case "Point"
                    For Each xP As Xml.XmlNode In xL.ChildNodes
                        Select Case xP.LocalName
                            Case "i"
                                i = CInt(xP.InnerText)
                            Case "j"
                                j = CInt(xP.InnerText)
                            Case "Value"
                                B(i, j) = CDbl(xP.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Integer 2-D reader with the same ni-then-nj sizing and i, j, Value order as
    ''' ReadBoolean2ArrayXML.
    ''' </summary>
    Sub ReadInteger2ArrayXML(ByRef wn As System.Xml.XmlNodeList, ByRef B(,) As Integer)
        Dim ni As Integer, nj As Integer
        Dim i As Integer, j As Integer
        For Each xL As Xml.XmlNode In wn
            Select Case xL.LocalName
                Case "ni"
                    ni = CInt(xL.InnerText)
                Case "nj"
                    nj = CInt(xL.InnerText)
                    If ni >= 0 And nj >= 0 Then
                        ReDim B(ni, nj)
                    End If
                Case "Point"
                    For Each xP As Xml.XmlNode In xL.ChildNodes
                        Select Case xP.LocalName
                            Case "i"
                                i = CInt(xP.InnerText)
                            Case "j"
                                j = CInt(xP.InnerText)
                            Case "Value"
                                B(i, j) = CInt(xP.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Takes the container node of a scalar-layout array. Sizes B from Points and places each Value
    ''' by the Point ID attribute.
    ''' </summary>
    Sub ReadBooleanArrayFromXML(ByRef xL As System.Xml.XmlNode, ByRef B() As Boolean)
        Dim i As Integer, ni As Integer
        i = -1
        ' B is set to Nothing first, so Points -1 yields Nothing, matching what the writer
        ' received.
        B = Nothing
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                    If ni >= 0 Then
                        ReDim B(ni)
                    End If
                Case "Point"
                    ' The ID attribute gives the slot; a Point with ID 5 under Points 3 fails on
                    ' indexing.
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                B(i) = CBool(xF.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' B must already exist, since it is cleared rather than created. Values are appended in
    ''' document order; the Points count and ID attributes do not affect placement.
    ''' </summary>
    Sub ReadIntegerListFromXML(ByRef xL As Xml.XmlNode, ByRef B As List(Of Integer))
        Dim i As Integer, ni As Integer, val As Integer
        i = -1
        ' Clearing first means repeated calls replace the contents rather than append to them.
        B.Clear()
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                val = CInt(xF.InnerText)
                                B.Add(val)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Double list reader that appends in order; CDbl parses with the current culture, the same
    ''' culture dependence as the writer's CStr.
    ''' </summary>
    Sub ReadDoubleListFromXML(ByRef xL As Xml.XmlNode, ByRef B As List(Of Double))
        Dim i As Integer, ni As Integer, val As Double
        i = -1
        B.Clear()
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                val = CDbl(xF.InnerText)
                                B.Add(val)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Boolean list reader that appends in order; CBool parses the True or False text written by
    ''' WriteBooleanListToXML.
    ''' </summary>
    Sub ReadBooleanListFromXML(ByRef xL As Xml.XmlNode, ByRef B As List(Of Boolean))
        Dim i As Integer, ni As Integer, val As Boolean
        i = -1
        B.Clear()
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                val = CBool(xF.InnerText)
                                B.Add(val)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Integer array reader: B is reset to Nothing, sized from Points and filled by each Point ID
    ''' attribute.
    ''' </summary>
    Sub ReadIntegerArrayFromXML(ByRef xL As Xml.XmlNode, ByRef B() As Integer)
        Dim i As Integer, ni As Integer
        i = -1
        B = Nothing
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                    If ni >= 0 Then
                        ReDim B(ni)
                    End If
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                B(i) = CInt(xF.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Double array reader, also used for the nested Z element of NODE_VAR; B is reset, sized from
    ''' Points and filled by each Point ID attribute.
    ''' </summary>
    Sub ReadDoubleArrayFromXML(ByRef xL As Xml.XmlNode, ByRef B() As Double)
        Dim i As Integer, ni As Integer
        i = -1
        B = Nothing
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                    If ni >= 0 Then
                        ReDim B(ni)
                    End If
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                B(i) = CDbl(xF.InnerText)
                        End Select
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' String list reader: B must be non-Nothing and is cleared, then each Value's text is appended
    ''' as it is, in document order.
    ''' </summary>
    Sub ReadStringListFromXML(ByRef xL As Xml.XmlNode, ByRef B As List(Of String))
        Dim i As Integer, ni As Integer, val As String
        i = -1
        B.Clear()
        For Each xP As Xml.XmlNode In xL.ChildNodes
            Select Case xP.LocalName
                Case "Points"
                    ni = CInt(xP.InnerText)
                Case "Point"
                    i = CInt(xP.Attributes("ID").InnerText)
                    For Each xF As Xml.XmlNode In xP.ChildNodes
                        Select Case xF.LocalName
                            Case "Value"
                                val = xF.InnerText
                                B.Add(val)
                        End Select
                    Next
            End Select
        Next
    End Sub

End Module

End Namespace
