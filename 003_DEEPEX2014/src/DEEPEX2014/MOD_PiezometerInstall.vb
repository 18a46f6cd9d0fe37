' Models a piezometer installation as a named list of depth segments, each tagged with one of the
' TYPE_ codes, and moves it to and from XML. PiezometerInstall loops over Segs in Copy, WriteToXML
' and ReadXML, and hands each item to PiezometerSeg.Clone, WriteToXML or ReadXML. The
' geo-reference fields exist in memory only, since neither copying nor XML touches them.
Namespace DEEPEX2014
Module MOD_PiezometerInstall

    Class PiezometerInstall
        ''' <summary>
        ''' -1 marks an install not tied to a database row; Copy and WriteToXML pass it through
        ''' unchanged.
        ''' </summary>
        Public DatabaseID As Integer = -1
        Public Name As String
        Public Segs As New List(Of PiezometerSeg)

        Public HasGeoRef As Boolean
        Public Latitude As Double
        Public Longitude As Double
        Public Elev As Double
        Public x As Double
        Public y As Double

        ''' <summary>
        ''' Fills p from this instance; because p is ByRef, a Nothing argument is replaced by a new
        ''' object the caller then sees. With CopyDBids False, p keeps its own DatabaseID and each
        ''' copied segment gets -1. The existing segments of p are discarded and replaced by new
        ''' clones, so the two installs never share segment objects.
        ''' </summary>
        Public Sub Copy(ByRef p As PiezometerInstall, ByRef CopyDBids As Boolean)
            If p Is Nothing Then p = New PiezometerInstall
            If CopyDBids Then
                p.DatabaseID = Me.DatabaseID
            End If
            p.Name = Me.Name
            p.Segs.Clear()
            For Each S As PiezometerSeg In Me.Segs
                Dim ns As New PiezometerSeg
                ns = S.Clone(CopyDBids)
                p.Segs.Add(ns)
            Next

        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("PiezometerInstall")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("DatabaseID", DatabaseID)
            w.WriteElementString("Name", Name)
            ' Starts at -1 so the first segment is written with ID 0, the next with 1, and so on.
            Dim Z As Integer = -1
            For Each PS In Segs
                Z = Z + 1
                PS.WriteToXML(w, Z)
            Next
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Expects the child nodes of a PiezometerInstall element and skips unmatched names. Segs
        ''' is emptied first, so reading twice does not duplicate segments.
        ''' </summary>
        Public Sub ReadXML(ByRef xw As Xml.XmlNodeList)
            Segs.Clear()
            For Each x As Xml.XmlNode In xw
                Select Case x.LocalName
                    Case "DatabaseID"
                        Me.DatabaseID = x.InnerText
                    Case "Name"
                        Me.Name = x.InnerText
                    Case "PiezometerSegment"
                        Dim Newseg As New PiezometerSeg
                        Newseg.ReadXML(x.ChildNodes)
                        Segs.Add(Newseg)
                End Select
            Next
        End Sub

    End Class

    ''' <summary>
    ''' One depth interval of the installation, bounded by StartDepth and EndDepth, with TYPE
    ''' holding one of the TYPE_ constants below.
    ''' </summary>
    Class PiezometerSeg
        Public DatabaseID As Integer = -1
        Public Name As String
        Public StartDepth As Double ' Above Ground
        Public EndDepth As Double ' Above Ground


        Public TYPE As Integer

        Public Const TYPE_PIPE_ONLY As Integer = 0
        Public Const TYPE_PERFORATED_PIPE As Integer = 1
        Public Const TYPE_CAP As Integer = 2
        Public Const TYPE_CASANGRADE_TIP As Integer = 3
        Public Const TYPE_GROUT As Integer = 4
        Public Const TYPE_BENTONITE As Integer = 5
        Public Const TYPE_SENSOR_IN_FILTER As Integer = 6
        Public Const TYPE_SENSOR_IN_SOIL As Integer = 7
        Public Const TYPE_CABLE As Integer = 8
        Public Const TYPE_EXPENDABLE_POINT As Integer = 9
        Public Const TYPE_SAND As Integer = 10

        ''' <summary>
        ''' Offset, Note, DepthShowNote and DepthToPointArrow are untyped, so Nothing means not set,
        ''' and WriteToXML omits the element for any of them that is Nothing.
        ''' </summary>
        Public Offset ' Offset From center line
        Public Note
        Public DepthShowNote
        Public DepthToPointArrow

        ''' <summary>
        ''' Copies every field; DatabaseID is copied only when CopyDBids is True and otherwise stays
        ''' at -1.
        ''' </summary>
        Public Function Clone(ByVal CopyDBids As Boolean) As PiezometerSeg

            Dim s As New DEEPEX2014.PiezometerSeg


            If CopyDBids Then s.DatabaseID = Me.DatabaseID
            s.Name = Me.Name

            s.EndDepth = Me.EndDepth
            s.DepthShowNote = Me.DepthShowNote
            s.StartDepth = Me.StartDepth
            s.TYPE = TYPE
            s.Offset = Me.Offset
            s.Note = Me.Note
            s.DepthToPointArrow = Me.DepthToPointArrow

            Return s
        End Function
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("PiezometerSegment")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            ' DepthEnd is written before DepthStart; ReadXML matches by element name, so order in
            ' the file does not matter.
            w.WriteElementString("DepthEnd", EndDepth)
            w.WriteElementString("DepthStart", StartDepth)
            w.WriteElementString("Type", TYPE)
            If Offset IsNot Nothing Then w.WriteElementString("Offset", Offset)
            If Note IsNot Nothing Then w.WriteElementString("Note", Note)
            If DepthShowNote IsNot Nothing Then w.WriteElementString("DepthShowNote", DepthShowNote)
            If DepthToPointArrow IsNot Nothing Then w.WriteElementString("DepthToPointArrow", DepthToPointArrow)
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef x As Xml.XmlNodeList)
            For Each xRead As Xml.XmlNode In x
                Select Case xRead.LocalName
                    Case "Name"
                        Name = xRead.InnerText
                    Case "DepthEnd"
                        EndDepth = xRead.InnerText
                    Case "DepthStart"
                        StartDepth = xRead.InnerText
                    Case "Type"
                        TYPE = xRead.InnerText
                    Case "Offset"
                        ' Offset is read back as a Double, so a fractional value in the file is
                        ' kept.
                        Dim off As Double = xRead.InnerText
                        Offset = off
                    Case "Note"
                        Note = xRead.InnerText
                    ' Converted to Double like Offset, whereas Note above is kept as the raw text.
                    Case "DepthShowNote"
                        Dim dsn As Double = xRead.InnerText
                        DepthShowNote = dsn
                    Case "DepthToPointArrow"
                        Dim arr As Double = xRead.InnerText
                        DepthToPointArrow = arr
                End Select
            Next
        End Sub
    End Class

End Module
End Namespace
