' Keeps a module-wide list of blast events and saves it to, or loads it from, one XML file under a
' base directory. WriteDataFile makes sure the _BLASTEVENTS folder exists, then WriteList wraps
' each event's WriteToXML output in a "BlastEvents" root element. ReadDataFile clears the shared
' list, selects that root, and ReadList rebuilds one event per "BlastEvent" child through ReadXML.
' A field only survives a save and load when the element name written in WriteToXML matches a Case
' label in ReadXML.
Namespace DEEPEX2014
Module MOD_BlastEvents

    ''' <summary>
    ''' Shared by all callers: ReadDataFile replaces its contents and WriteDataFile saves whatever
    ''' it holds at that moment.
    ''' </summary>
    Public BlastEvents As New List(Of BlastEvent)

    Class BlastEvent
        Public MyDate As Date
        Public ID As String
        Public Comments As String
        Public IsVisible As Boolean

        Public Delay As Date
        Public Level As String
        Public Stope As String ' string so might include weird characters
        Public Tonnes As Double
        Public BlastType As Integer
        Public x As Double
        Public y As Double
        Public depth As Double
        Public z As Double
        Public Location As String
        Public size As Double

        Public distance As Double
        Public square_distance As Double
        Public cubic_distance As Double
        Public LAT As Double
        Public LNG As Double

        ''' <summary>
        ''' Copies all twenty fields one by one. Each field is a value type, a Date or a String, so
        ''' changing the copy never alters the original.
        ''' </summary>
        Public Function Clone() As BlastEvent
            Dim THIS_CLASS As New BlastEvent

            THIS_CLASS.ID = ID
            THIS_CLASS.MyDate = MyDate
            THIS_CLASS.Comments = Comments
            THIS_CLASS.IsVisible = IsVisible
            THIS_CLASS.Delay = Delay
            THIS_CLASS.Level = Level
            THIS_CLASS.Stope = Stope
            THIS_CLASS.Tonnes = Tonnes
            THIS_CLASS.BlastType = BlastType
            THIS_CLASS.x = x
            THIS_CLASS.y = y
            THIS_CLASS.depth = depth
            THIS_CLASS.z = z
            THIS_CLASS.Location = Location
            THIS_CLASS.size = size
            THIS_CLASS.distance = distance
            THIS_CLASS.square_distance = square_distance
            THIS_CLASS.cubic_distance = cubic_distance
            THIS_CLASS.LAT = LAT
            THIS_CLASS.LNG = LNG

            Return THIS_CLASS
        End Function

        ''' <summary>
        ''' Returns a new list of clones in the same order; the list passed in is left as it was
        ''' despite ByRef.
        ''' </summary>
        Public Shared Function CloneList(ByRef L1 As List(Of BlastEvent)) As List(Of BlastEvent)
            Dim THIS_CLASS As New List(Of BlastEvent)
            For Each M In L1
                THIS_CLASS.Add(M.Clone)
            Next
            Return THIS_CLASS
        End Function

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef myID As String)

            w.WriteStartElement("BlastEvent")
            w.WriteAttributeString("MyID", myID)

            w.WriteElementString("ID", ID)
            ' MyDate is stored as an OLE Automation date number so that ReadXML can restore it
            ' with FromOADate. Delay, like the other fields, goes through plain implicit string
            ' conversion instead.
            w.WriteElementString("MyDate", MyDate.ToOADate)
            w.WriteElementString("Comments", Comments)
            w.WriteElementString("IsVisible", IsVisible)

            w.WriteElementString("Delay", Delay)
            w.WriteElementString("Level", Level)
            w.WriteElementString("Stope", Stope)
            w.WriteElementString("Tonnes", Tonnes)
            w.WriteElementString("BlastType", BlastType)
            w.WriteElementString("x", x)
            w.WriteElementString("y", y)
            w.WriteElementString("depth", depth)
            w.WriteElementString("z", z)
            w.WriteElementString("Location", Location)
            w.WriteElementString("size", size)

            w.WriteElementString("distance", distance)
            w.WriteElementString("square_distance", square_distance)
            w.WriteElementString("cubic_distance", cubic_distance)
            w.WriteElementString("LAT", LAT)
            w.WriteElementString("LNG", LNG)

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Expects the child nodes of one BlastEvent element and sets each field whose element name
        ''' matches. Unknown names are ignored, and a missing element leaves its field at the
        ''' default. Text is converted implicitly, so a value that cannot be converted throws.
        ''' </summary>
        Sub ReadXML(ByRef wl As Xml.XmlNodeList)

            For Each n As Xml.XmlNode In wl

                Select Case n.LocalName

                    Case "ID" : Me.ID = n.InnerText
                    ' Reverses the ToOADate in WriteToXML, so the text must parse as a Double.
                    Case "MyDate" : Me.MyDate = Date.FromOADate(n.InnerText)

                    Case "Comments" : Me.Comments = n.InnerText
                    Case "IsVisible" : Me.IsVisible = n.InnerText

                    Case "Delay" : Me.Delay = n.InnerText
                    Case "Level" : Me.Level = n.InnerText
                    Case "Stope" : Me.Stope = n.InnerText
                    Case "Tonnes" : Me.Tonnes = n.InnerText
                    Case "BlastType" : Me.BlastType = n.InnerText
                    Case "x" : Me.x = n.InnerText
                    Case "y" : Me.y = n.InnerText
                    Case "depth" : Me.depth = n.InnerText
                    Case "z" : Me.z = n.InnerText
                    Case "Location" : Me.Location = n.InnerText
                    Case "size" : Me.size = n.InnerText

                    Case "distance" : Me.distance = n.InnerText
                    Case "square_distance" : Me.square_distance = n.InnerText
                    Case "cubic_distance" : Me.cubic_distance = n.InnerText
                    Case "LAT" : Me.LAT = n.InnerText
                    Case "LNG" : Me.LNG = n.InnerText

                End Select

            Next

        End Sub

        Public Shared Sub WriteList(ByRef w As Xml.XmlWriter,
                                    ByRef L As List(Of BlastEvent),
                                    ByRef GENNAME As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")

            ' Starts at -1 so that the first event gets MyID 0, the second 1, and so on.
            Dim indx As Integer = -1
            For Each m In L
                indx += 1
                ' The MyID attribute is written, but ReadXML only looks at child elements, so it
                ' is not restored on reading.
                m.WriteToXML(w, indx)
            Next

            w.WriteEndElement()

        End Sub

        Public Shared Sub ReadList(ByRef wl As Xml.XmlNodeList,
                              ByRef L As List(Of BlastEvent))

            ' Clearing first makes reading replace the list rather than append to it. Child nodes
            ' other than BlastEvent, such as whitespace or comments, are skipped by the Select.
            L.Clear()

            For Each n As Xml.XmlNode In wl
                Select Case n.LocalName
                    Case "BlastEvent"
                        Dim X As New BlastEvent
                        X.ReadXML(n.ChildNodes)
                        L.Add(X)
                End Select
            Next

        End Sub

        Public Shared Sub WriteDataFile(ByRef BaseDIR As String, ByRef ID1 As String)

            Dim FN As String = BaseDIR & "\_BLASTEVENTS\BlastEvents.xml"

            ' The folder must exist before the writer opens the file, because the writer does not
            ' create missing directories.
            CreateDirIfNotPresent(BaseDIR)

            ' Opening by file name creates the file or overwrites an existing one, so every save
            ' replaces the whole stored list.
            Dim xmlW As New Xml.XmlTextWriter(FN, System.Text.Encoding.UTF8)
            ' Passing True writes standalone="yes" into the XML declaration.
            xmlW.WriteStartDocument(True)
            WriteList(xmlW, BlastEvents, "BlastEvents")
            xmlW.WriteEndDocument()
            xmlW.Close()

        End Sub

        Public Shared Sub CreateDirIfNotPresent(ByRef BaseDIR As String)

            Dim PODIR As String = BaseDIR & "\" & "_BLASTEVENTS"
            If My.Computer.FileSystem.DirectoryExists(PODIR) = False Then
                My.Computer.FileSystem.CreateDirectory(PODIR)
            End If

        End Sub

        Public Shared Sub ReadDataFile(ByRef BaseDIR As String)

            Dim FN As String = BaseDIR & "\_BLASTEVENTS\BlastEvents.xml"

            ' Cleared before the existence check, so a missing file leaves BlastEvents empty
            ' rather than still holding earlier data.
            BlastEvents.Clear()
            If My.Computer.FileSystem.FileExists(FN) = False Then Exit Sub

            Dim wl As Xml.XmlNodeList
            wl = ReturnXmlNodeList(FN, "/" & "BlastEvents")
            For Each n As Xml.XmlNode In wl
                Select Case n.LocalName
                    Case "BlastEvents"
                        ' Only the children of the "BlastEvents" root are handed to ReadList,
                        ' which fills the shared list in file order.
                        ReadList(n.ChildNodes, BlastEvents)
                End Select
            Next

        End Sub

    End Class

End Module
End Namespace
