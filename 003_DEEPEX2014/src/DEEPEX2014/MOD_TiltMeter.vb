' Keeps the project's remote-file connections and per-instrument sensor records, and moves both to
' and from XML config files. Connections are saved to `_CONNECTIONS\conf.xml` through
' WriteConfigFile, WriteXMLlist and WriteToXML, and are loaded back through ReadConfigFile,
' ReadXMLlist and ReadXML into the shared RemoteSensorConnectors list. SynchronizeFiles walks that
' list and calls DownloadFile on each entry, which puts the remote file into the site's `_SENSORS`
' folder. Each SensorCollection holds the identity, position, connection settings, instrument
' limits and display style of one instrument. It writes these to its own `_SENSORS\<ID>\conf.xml`,
' and ReadConfigFile reads them back through ReadConfigXML.
Imports System.Xml
Imports DEEPEX2014.MOD_MAIN.MOD_3Dview
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_TiltMeter.SensorCollection
Imports Newtonsoft.Json
Imports System.Net
Imports DEEPEX2014.DEST
Imports DEEPEX2014.MOD_Dorheadwell.MODsc04_Dialogs

Namespace DEEPEX2014
Partial Public Module MOD_TiltMeter

    ''' <summary>
    ''' Shared list used by the connection config read/write and by the parameterless
    ''' SynchronizeFiles; ReadConfigFile replaces its contents rather than appending.
    ''' </summary>
    Public RemoteSensorConnectors As New List(Of RemoteSensorFileConnection)
    Public EnableRemoteSensors As Boolean = True
    Public SensorAlerts As New List(Of SensorChannelAlert)

    ''' <summary>
    ''' One remote file source: where to fetch it, optional credentials, and the file name it is
    ''' stored under in the site's `_SENSORS` folder.
    ''' </summary>
    Public Class RemoteSensorFileConnection
        Public URL As String
        Public ProjectID As String
        Public LoginRequired As Boolean
        Public UserID As String
        Public Pass As String
        Public LocalFileName As String
        Public Deactivate As Boolean

        ''' <summary>
        ''' Copies field by field; every field is a String or Boolean, so changing the copy's fields
        ''' never affects the original.
        ''' </summary>
        Public Function Clone() As RemoteSensorFileConnection
            Dim COPY As New RemoteSensorFileConnection
            COPY.URL = Me.URL
            COPY.ProjectID = Me.ProjectID
            COPY.LoginRequired = Me.LoginRequired
            COPY.UserID = Me.UserID
            COPY.Pass = Me.Pass
            COPY.LocalFileName = Me.LocalFileName
            COPY.Deactivate = Me.Deactivate
            Return COPY
        End Function

        ''' <summary>
        ''' WorkDIR is expected without a trailing backslash because this path adds its own, unlike
        ''' DownloadFile, which expects one. The `_CONNECTIONS` folder must already exist, since
        ''' XmlTextWriter does not create directories.
        ''' </summary>
        Public Shared Sub WriteConfigFile(ByRef WorkDIR As String, ByRef ID1 As String)
            Dim MyFile As String = WorkDIR + "\_CONNECTIONS\conf.xml"
            Dim w As New XmlTextWriter(MyFile, System.Text.Encoding.UTF8)
            w.WriteStartDocument()
            ' Always writes the module-level RemoteSensorConnectors list, not a list passed in by
            ' the caller.
            WriteXMLlist(w, MOD_TiltMeter.RemoteSensorConnectors, ID1)
            w.WriteEndDocument()
            w.Close()
        End Sub

        ''' <summary>
        ''' Loads the whole shared connection list from a file whose root element is
        ''' RemoteSensorFileList; only a node with that local name is processed.
        ''' </summary>
        Shared Sub ReadConfigFile(ByRef MyFile As String)
            Dim wl As XmlNodeList
            wl = MOD_XML.ReturnXmlNodeList(MyFile, "/RemoteSensorFileList")

            For Each x As XmlNode In wl
                Select Case x.LocalName
                    Case "RemoteSensorFileList"
                        Dim wl1 As XmlNodeList
                        wl1 = x.ChildNodes()
                        ' ReadXMLlist clears the shared list first, so the file content replaces
                        ' any connections already in memory.
                        ReadXMLlist(wl1, MOD_TiltMeter.RemoteSensorConnectors)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes one RemoteSensorFileList element with each connection as a child, in list order;
        ''' an empty list gives an element with only the ID attribute.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of RemoteSensorFileConnection), ByRef ID As String)
            'Write Header
            w.WriteStartElement("RemoteSensorFileList")
            w.WriteAttributeString("ID", ID)
            ' Starts at -1 and is incremented before use, so three connections get ID attributes
            ' "0", "1" and "2". The Integer is converted to the String parameter implicitly, and
            ' ReadXML never reads this ID back.
            Dim I As Integer = -1
            For Each it As RemoteSensorFileConnection In L
                I += 1
                it.WriteToXML(w, I)
            Next
            'Write Ending
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L before reading, so an empty or unmatched node list leaves L empty. Child nodes
        ''' with any other local name, such as whitespace or comments, are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of RemoteSensorFileConnection))
            L.Clear()
            For Each x As XmlNode In wl
                Select Case x.LocalName
                    Case "RemoteSensorFileConnection"
                        Dim it As New RemoteSensorFileConnection
                        ' Each connection parses its own child elements; a bad Boolean value
                        ' throws out of this loop, leaving L holding only the entries read so far.
                        it.ReadXML(x.ChildNodes)
                        L.Add(it)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Field order in the output does not matter when reading, because ReadXML matches children
        ''' by element name.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            'Write Header
            w.WriteStartElement("RemoteSensorFileConnection")
            w.WriteAttributeString("ID", ID)
            'Write Element
            w.WriteElementString("URL", Me.URL)
            ' Booleans are written through implicit string conversion as "True" or "False", which
            ' CBool in ReadXML turns back into the same value.
            w.WriteElementString("LoginRequired", Me.LoginRequired)
            w.WriteElementString("ProjectID", Me.ProjectID)
            w.WriteElementString("UserID", Me.UserID)
            w.WriteElementString("Pass", Me.Pass)
            w.WriteElementString("LocalFileName", Me.LocalFileName)
            w.WriteElementString("Deactivate", Me.Deactivate)
            'Write Ending
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields whose element is absent keep their current value, which is Nothing or False on a
        ''' new instance; unknown elements are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each x As XmlNode In wl
                Select Case x.LocalName
                    Case "URL"
                        Me.URL = x.InnerText
                    Case "LoginRequired"
                        ' CBool throws InvalidCastException on text that is neither a Boolean word
                        ' nor a number.
                        Me.LoginRequired = CBool(x.InnerText)
                    Case "ProjectID"
                        Me.ProjectID = x.InnerText
                    Case "UserID"
                        Me.UserID = x.InnerText
                    Case "Pass"
                        Me.Pass = x.InnerText
                    Case "LocalFileName"
                        Me.LocalFileName = x.InnerText
                    Case "Deactivate"
                        Me.Deactivate = CBool(x.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Builds a site folder path that ends in a backslash. For example, BasePath "C:\Data\" and
        ''' Id "S1" give "C:\Data\Sites\S1\", so downloads land in
        ''' "C:\Data\Sites\S1\_SENSORS\&lt;LocalFileName&gt;".
        ''' </summary>
        Public Shared Sub SynchronizeFiles()
            Dim WorkDir As String = MySite.myPrefs.BasePath & "Sites\" & MySite.Id & "\"
            SynchronizeFiles(WorkDir, RemoteSensorConnectors)
        End Sub

        ''' <summary>
        ''' Tries every entry in L, including ones with Deactivate set, and one failure does not
        ''' stop the others. All exception texts are gathered and shown together in a single message
        ''' box at the end.
        ''' </summary>
        Public Shared Sub SynchronizeFiles(ByRef WorkDir As String, ByRef L As List(Of RemoteSensorFileConnection))
            Dim MSGOUT As String
            For Each it As RemoteSensorFileConnection In L
                Try
                    it.DownloadFile(WorkDir)
                Catch ex As Exception
                    ' MSGOUT starts as Nothing; VB string concatenation treats Nothing as an empty
                    ' string, so the first error text is appended without issue.
                    MSGOUT += ex.ToString & vbNewLine
                End Try
            Next
            ' Nothing compares equal to "" in VB, so the box appears only when at least one
            ' download threw.
            If MSGOUT <> "" Then
                MSGOUT = "Network connection error, program is likely blocked or URL is not available." & vbNewLine & MSGOUT
                MsgBox(MSGOUT, MsgBoxStyle.OkOnly, "SiteMaster: Connection Error")
            End If
        End Sub

        ''' <summary>
        ''' Fetches URL into `WorkDir &amp; "_SENSORS\" &amp; LocalFileName`, so WorkDir must end
        ''' with a backslash. Exceptions are not caught here and reach the caller, such as
        ''' SynchronizeFiles.
        ''' </summary>
        Public Sub DownloadFile(ByRef WorkDir As String)
            Dim myURL As String
            Dim LocalFile As String
            myURL = Me.URL
            LocalFile = WorkDir & "_SENSORS\" & Me.LocalFileName

            ' The old local copy is removed before the request, so if the download then fails, no
            ' file is left at that path.
            If My.Computer.FileSystem.FileExists(LocalFile) Then
                My.Computer.FileSystem.DeleteFile(LocalFile)
            End If

            ' Using disposes the WebClient even when DownloadFile throws.
            Using WC1 As New WebClient

            'PASS AUTHENTICATION IF REQUIRED
            If Me.LoginRequired Then
                ' Credentials are attached only when LoginRequired is set; otherwise the request
                ' carries none.
                WC1.Credentials = New NetworkCredential(Me.UserID, Me.Pass)
            End If

            ' Throws WebException on HTTP or network failure, or an argument exception for an
            ' empty URL.
            WC1.DownloadFile(myURL, LocalFile)
            End Using
        End Sub

    End Class

    Partial Public Class SensorCollection
        ''' <summary>
        ''' Record for one monitored instrument: identity, location in world and image coordinates,
        ''' data-source settings, limits and plot styling. Its channels, readings and processed
        ''' results are held in the list fields further down.
        ''' </summary>
        Public Name As String
        Public ID As String
        Public MyDIR As String
        Public NodeID As String
        Public GatewayID As String
        Public Model As String
        Public HW_version As String
        Public FW_version As String

        Public LAT As Double
        Public LNG As Double
        Public x, y, z As Double
        Public X_Pixel As Integer
        Public Y_Pixel As Integer
        Public X_Pixel_Key As Integer
        Public Y_Pixel_Key As Integer

        Public Depth As Double

        Public HasDirectionVector As Boolean
        Public Vector As New Node3D

        Public DateCreated As DateTime
        Public TimeZone As String

        ''' <summary>
        ''' Starts at -1, the same value as InputFormat_NotDefined, until a format is chosen.
        ''' </summary>
        Public InputFormat As Integer = -1
        Public Const InputFormat_NotDefined = -1
        Public Const InputFormat_GEOKON = 0
        Public Const InputFormat_LoadSense_SummaryFile = 1
        Public Const InputFormat_LoadSense_NodeFile = 2
        Public Const InputFormat_LoadSense_NodeFileCrackMeter_PressureCell = 3

        ''' <summary>
        ''' An unset value is 0, which matches GENERAL_TYPE_NOTDEFINED.
        ''' </summary>
        Public GeneralType As Integer 'Crack, Tilt, etc.
        Public Const GENERAL_TYPE_NOTDEFINED = 0
        Public Const GENERAL_TYPE_TILTMETER = 1
        Public Const GENERAL_TYPE_LOADCELL = 2
        Public Const GENERAL_TYPE_STRAINGAGE = 3
        Public Const GENERAL_TYPE_PRESSURE = 4
        Public Const GENERAL_TYPE_WATER_LEVEL = 5
        Public Const GENERAL_TYPE_CRACKMETER = 6
        Public Const GENERAL_TYPE_EXTENSOMETER = 7
        Public Const GENERAL_TYPE_THERMAL_STRING = 8
        Public Const GENERAL_TYPE_3D_STRESS = 9
        Public Const GENERAL_TYPE_SLOUGH = 10
        Public Const GENERAL_TYPE_CONVERGENCE = 11 'dCONV
        Public Const GENERAL_TYPE_REBAR_FORCE = 12 'dREBAR
        Public Const GENERAL_TYPE_DISPLACEMENT = 13 'dGMM

        ''' <summary>
        ''' Defaults to -1, matching CONNECTION_TYPE_NOT_DEFINED.
        ''' </summary>
        Public CONNECTION_TYPE As Integer = -1 'for reading of remote files
        Public Const CONNECTION_TYPE_NOT_DEFINED = -1
        Public Const CONNECTION_TYPE_GENERAL_FOLDER_FILE = 0
        Public Const CONNECTION_TYPE_SELF_FOLDER_FILE = 1
        Public Const CONNECTION_TYPE_URL = 2
        Public Const CONNECTION_TYPE_YIELDPOINT_URL = 3

        Public RemoteFileURL As String
        Public LocalFileID As String
        Public RequiresLogin As Boolean
        Public Pass As String
        Public UserID As String

        ''' <summary>
        ''' Also starts at -1, like CONNECTION_TYPE.
        ''' </summary>
        Public CONNECTION_TYPE_INFO As Integer = -1
        Public RemoteInfoFileURL As String

        Public Bulbed As Boolean

        Public LocationDescription As String
        Public Mine_Level As String
        Public Mine_Stope As String

        'Yield Point info
        Public azimuth As Double
        Public borehole As String
        Public dip As Double
        Public elastic_limit_fce As Double
        Public elastic_limit_pct As Double
        Public head_exclusion_length As Double
        Public installed_by As String
        Public instrument_length As Double
        Public instrument_stiffness As Double
        Public notes As String
        Public plastic_limit_fce As Double
        Public plastic_limit_pct As Double
        Public plated As String
        Public ports_num As Integer
        Public channel_num As Integer
        Public purpose As String
        Public reference_anchor As String
        Public stacked As String
        Public ultimate_limit_fce As Double
        Public ultimate_limit_pct As Double
        Public gauge_length As Double

        ''' <summary>
        ''' Codes 1 to 13 have text in ReturnYieldPointDescription; 14 has no constant, and
        ''' YieldPoint_BluVibe (15) falls through to "N/A".
        ''' </summary>
        Public YieldPointInstrumentType As Integer
        Public Const YieldPoint_DEXTO = 1
        Public Const YieldPoint_DCABLE = 2
        Public Const YieldPoint_DREBAR = 3
        Public Const YieldPoint_dMPBX = 4
        Public Const YieldPoint_dConv = 5
        Public Const YieldPoint_TILT = 6
        Public Const YieldPoint_Slough = 7
        Public Const YieldPoint_ThermoString = 8
        Public Const YieldPoint_Piezo = 9
        Public Const YieldPoint_HID = 10
        Public Const YieldPoint_dGMM = 11
        Public Const YieldPoint_VWire = 12
        Public Const YieldPoint_Adict = 13
        Public Const YieldPoint_BluVibe = 15

        '-----------
        'DATA
        '-----------
        Public Sensors As New List(Of SensorChannel)
        Public TAGS As New List(Of String)
        Public Readings As New List(Of SensorCompleteReading)

        Public ProcessedData As New List(Of SensorProcessedResults)

        'Other GRAPHICS
        Public MyMarker As Integer = 1
        Public MyMarkerSize As Integer = 10
        Public MyColor As Drawing.Color = Color.Red
        Public LineWidth As Integer = 1
        Public IsActive As Boolean = True
        ''' <summary>
        ''' Shared counter across all instances. It is written into each sensor's config, so
        ''' numbering can continue across sessions if it is read back.
        ''' </summary>
        Public Shared NEXT_TAG As Integer = 0
        Public Shared PixelSizeMax As Integer = 10
        Public TAG As String
        Public AlertTags As New List(Of String)
        Public DetectPath As New MOD_NewDrawingFunctions.DetectionPath

        Public Const SHAPE_TYPE_CIRCLE = 0
        Public Const SHAPE_TYPE_CIRCLE_NO_FILL_CROSS = 1
        Public Const SHAPE_TYPE_CIRCLE_NO_FILL_X = 2
        Public Const SHAPE_TYPE_CIRCLE_FILL_X = 3
        Public Const SHAPE_TYPE_BOX_NO_FILL = 4
        Public Const SHAPE_TYPE_BOX_NO_FILL_CROSS = 5
        Public Const SHAPE_TYPE_BOX_NO_FILL_DIAGX = 6
        Public Const SHAPE_TYPE_BOX_FILL_DIAGX = 7
        Public Const SHAPE_TYPE_BOX_FILL_CROSS = 8
        Public Const SHAPE_TYPE_RECT = 9
        Public Const SHAPE_TYPE_RECT_FILL = 10
        Public Const SHAPE_TYPE_RECT_NO_FILL_CROSS = 11
        Public Const SHAPE_TYPE_RECT_FILL_CROSS = 12
        Public Const SHAPE_TYPE_RECT_NO_FILL_X = 13
        Public Const SHAPE_TYPE_RECT_CROSS = 15

        Public IsSelectedForTimePlot As Boolean

        '===============
        'Base Sub
        Public Sub New(ByRef OptSetNextTag As Boolean)
            ' When the flag is False, TAG stays Nothing until SetNextTag is called.
            If OptSetNextTag = True Then SetNextTag()
        End Sub

        Public Sub SetNextTag()
            ' Increments before building the tag, so the first tag from a zero counter is
            ' "SENSOR_1" and the next is "SENSOR_2".
            NEXT_TAG += 1
            TAG = "SENSOR_" & NEXT_TAG
        End Sub

        ''' <summary>
        ''' Linear search that returns the first sensor whose TAG matches, so with duplicate tags
        ''' later ones are never returned. Returns Nothing when there is no match or L is empty.
        ''' </summary>
        Public Shared Function SelectSensorByTag(ByRef MyTag As String, ByRef L As List(Of SensorCollection)) As SensorCollection
            For Each SS As SensorCollection In L
                If SS.TAG = MyTag Then Return SS
            Next
            Return Nothing
        End Function

        'SENSOR Subs

        Public Shared Function ReturnYieldPointDescription(ByRef TYP As Integer) As String
            ' A Select Case on the numeric code. 10 (YieldPoint_HID) gives "3D Stress", and 0, 14,
            ' 15 and any other value give "N/A".
            Select Case TYP
                Case Is = 1
                    Return "Digital Extensometer"
                Case Is = 2
                    Return "D-Cable"
                Case Is = 3
                    Return "D-Rebar"
                Case Is = 4
                    Return "D-Multi Borehole Extensometer"
                Case Is = 5
                    Return "D-Convergence"
                Case Is = 6
                    Return "3D-Tilt"
                Case Is = 7
                    Return "Slough"
                Case Is = 8
                    Return "Thermal String"
                Case Is = 9
                    Return "Piezometer"
                Case Is = 10
                    Return "3D Stress"
                Case Is = 11
                    Return "d-Gmm (single channel ground movement)"
                Case Is = 12
                    Return "vw-wire"
                Case Is = 13
                    Return "Adict"
                Case Else
                    Return "N/A"
            End Select
        End Function
        Public Shared Function ReturnYieldPointDescriptionList() As List(Of String)
            Dim OUTlist As New List(Of String)
            Dim I As Integer
            ' Runs over codes 0 to 13, giving 14 entries whose list index equals the code. Index 0
            ' is "N/A", index 6 is "3D-Tilt", and code 15 is not in the list.
            For I = 0 To 13
                OUTlist.Add(ReturnYieldPointDescription(I))
            Next
            Return OUTlist
        End Function

        '==============================================================
        'SENSOR LIST Subs
        Public Shared Sub WriteSensorListConfigData(ByRef BaseDIR As String, ByRef L As List(Of SensorCollection))
            ' Each sensor writes its own file under its ID folder, using its Name as the root
            ' element's ID attribute.
            For Each xx In L
                xx.WriteConfigFile(BaseDIR, xx.Name)
            Next
        End Sub
        '==============================================================
        'SENSOR SINGLE Subs
        '==============================================================

        'MAIN Subs
        Public Sub CreateDirIfNotPresent(ByRef BaseDIR As String)
            ' This local MyDIR hides the field of the same name, so the field is not changed.
            ' BaseDIR should have no trailing backslash.
            Dim MyDIR As String = BaseDIR & "\_SENSORS\" & Me.ID
            If My.Computer.FileSystem.DirectoryExists(MyDIR) = False Then
                My.Computer.FileSystem.CreateDirectory(MyDIR)
            End If
        End Sub

        ''' <summary>
        ''' The folder is created before the writer opens the file, because XmlTextWriter cannot
        ''' create missing directories.
        ''' </summary>
        Public Sub WriteConfigFile(ByRef BaseDIR As String, ByRef ID1 As String)
            Dim MyFile As String = BaseDIR & "\_SENSORS\" & Me.ID & "\conf.xml"
            CreateDirIfNotPresent(BaseDIR)
            Dim w As New XmlTextWriter(MyFile, System.Text.Encoding.UTF8)
            ' Passing True writes standalone="yes" in the XML declaration.
            w.WriteStartDocument(True)
            WriteConfigXML(w, ID1)
            w.WriteEndDocument()
            w.Close()
        End Sub

        ''' <summary>
        ''' Hands the children of the SensorCollection root element to ReadConfigXML, which sets the
        ''' fields from them.
        ''' </summary>
        Public Sub ReadConfigFile(ByRef MyFile As String)
            Dim wl As XmlNodeList
            wl = MOD_XML.ReturnXmlNodeList(MyFile, "/SensorCollection")

            For Each x As XmlNode In wl
                Select Case x.LocalName
                    Case "SensorCollection"
                        Dim wl1 As XmlNodeList
                        wl1 = x.ChildNodes()
                        ReadConfigXML(wl1)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Numbers, Booleans and dates are converted to text implicitly, so their format follows
        ''' VB's conversion rules. Mine_Level, Mine_Stope, RemoteInfoFileURL and channel_num are not
        ''' among the written fields.
        ''' </summary>
        Public Sub WriteConfigXML(ByRef w As XmlWriter, ByRef ID As String)
            'Write Header
            w.WriteStartElement("SensorCollection")
            w.WriteAttributeString("ID", ID)

            'Write Element
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("ID", Me.ID)
            ' The shared counter is repeated in every sensor's file, and each file holds the value
            ' it had when that file was written.
            w.WriteElementString("NEXT_TAG", SensorCollection.NEXT_TAG)
            w.WriteElementString("TAG", Me.TAG)
            w.WriteElementString("NodeID", Me.NodeID)
            w.WriteElementString("GatewayID", Me.GatewayID)
            w.WriteElementString("Model", Me.Model)
            w.WriteElementString("HW_version", Me.HW_version)
            w.WriteElementString("FW_version", Me.FW_version)
            w.WriteElementString("LAT", Me.LAT)
            w.WriteElementString("LNG", Me.LNG)
            w.WriteElementString("x", Me.x)
            w.WriteElementString("y", Me.y)
            w.WriteElementString("z", Me.z)
            w.WriteElementString("X_Pixel", Me.X_Pixel)
            w.WriteElementString("Y_Pixel", Me.Y_Pixel)
            w.WriteElementString("X_Pixel_Key", Me.X_Pixel_Key)
            w.WriteElementString("Y_Pixel_Key", Me.Y_Pixel_Key)
            w.WriteElementString("HasDirectionVector", Me.HasDirectionVector)
            w.WriteElementString("VectorX", Me.Vector.X)
            w.WriteElementString("VectorY", Me.Vector.Y)
            w.WriteElementString("VectorZ", Me.Vector.Z)
            ' Stored as an OLE Automation day count (a Double), so a time of noon adds .5 to the
            ' whole-day number.
            w.WriteElementString("DateCreated", Me.DateCreated.ToOADate)
            w.WriteElementString("TimeZone", Me.TimeZone)
            w.WriteElementString("GeneralType", Me.GeneralType)
            w.WriteElementString("CONNECTION_TYPE", Me.CONNECTION_TYPE)
            w.WriteElementString("CONNECTION_TYPE_INFO", Me.CONNECTION_TYPE_INFO)
            w.WriteElementString("InputFormat", Me.InputFormat)
            w.WriteElementString("RemoteFileURL", Me.RemoteFileURL)
            w.WriteElementString("LocalFileID", Me.LocalFileID)
            w.WriteElementString("MyMarker", Me.MyMarker)
            w.WriteElementString("MyMarkerSize", Me.MyMarkerSize)
            ' Stored as a signed ARGB integer; the default Color.Red becomes -65536.
            w.WriteElementString("MyColor", Me.MyColor.ToArgb)
            w.WriteElementString("IsActive", Me.IsActive)
            w.WriteElementString("LineWidth", Me.LineWidth)
            w.WriteElementString("RequiresLogin", Me.RequiresLogin)
            w.WriteElementString("Pass", Me.Pass)
            w.WriteElementString("UserID", Me.UserID)
            w.WriteElementString("Depth", Me.Depth)
            w.WriteElementString("Bulbed", Me.Bulbed)
            w.WriteElementString("LocationDescription", Me.LocationDescription)
            w.WriteElementString("azimuth", Me.azimuth)
            w.WriteElementString("borehole", Me.borehole)
            w.WriteElementString("dip", Me.dip)
            w.WriteElementString("elastic_limit_fce", Me.elastic_limit_fce)
            w.WriteElementString("elastic_limit_pct", Me.elastic_limit_pct)
            w.WriteElementString("head_exclusion_length", Me.head_exclusion_length)
            w.WriteElementString("installed_by", Me.installed_by)
            w.WriteElementString("instrument_length", Me.instrument_length)
            w.WriteElementString("instrument_stiffness", Me.instrument_stiffness)
            w.WriteElementString("notes", Me.notes)
            w.WriteElementString("plastic_limit_fce", Me.plastic_limit_fce)
            w.WriteElementString("plastic_limit_pct", Me.plastic_limit_pct)
            w.WriteElementString("plated", Me.plated)
            w.WriteElementString("ports_num", Me.ports_num)
            'Do Not Write: num yieldpoints from yieldpoint
            w.WriteElementString("purpose", Me.purpose)
            w.WriteElementString("reference_anchor", Me.reference_anchor)
            w.WriteElementString("stacked", Me.stacked)
            w.WriteElementString("ultimate_limit_fce", Me.ultimate_limit_fce)
            w.WriteElementString("ultimate_limit_pct", Me.ultimate_limit_pct)
            w.WriteElementString("gauge_length", Me.gauge_length)
            w.WriteElementString("YieldPointInstrumentType", Me.YieldPointInstrumentType)

            'LISTS
            SensorChannel.WriteXMLlist(w, "Sensors", "List", Sensors)
            MOD_XML.WriteStringListToXML(w, "AlertTags", AlertTags, "List")

            'Write Ending
            w.WriteEndElement()
        End Sub

    End Class

End Module
End Namespace
