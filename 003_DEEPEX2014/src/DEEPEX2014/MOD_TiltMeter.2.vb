' Loads and saves an instrument's configuration and its readings as XML files under a "_SENSORS"
' folder. ReadFromDirectory scans that folder and builds one SensorCollection for each subfolder
' that holds a conf.xml, and ReadConfigXML maps the child elements of a config onto the object's
' properties. Readings for each instrument go to basedir\_SENSORS\<ID>\datareads.xml.
' WriteReadingsFile produces that file through WriteReadingsXML, and ReadAllSensorReadingFiles
' reads it back through ReadReadingsFile and ReadReadingsXML, then calls ProcessReadings. The
' reading paths depend on ID matching the instrument's folder name.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_TiltMeter

#Region "Classes"
    Partial Public Class SensorCollection

#Region "Properties"

        'WATCH OUT: lat lng is North-East -> therefore Y is BELOW X on the map yikes

        'the reference location used to draw the key

        'when was this thing installed is the elected sensor
        'the unit vector representing the "direction" in 3D space for this elected sensor

        'fields pertaining to INSTRUMENT METADATA
        'is the sensor the INDUCTOR, the INCLINOMETER THAT READS EITHER MAGNETS FOR REL DISP OR THE INCLINOMETER THAT READS TILT without magents

        'connection to data-strategy


        'moved to sensor collection here


        'this is the list of sensor channels available to monitor data

        'this is the MAIN location for readings

        'graphical settings

        'in order to process this sensor for alerts

        'unique TAG (converted to json)

#End Region


#Region "Methods"

        ''' <summary>
        ''' Sensors is emptied first so that reading a config twice does not duplicate channels.
        ''' Every other property is overwritten only when its element is present, so a missing
        ''' element keeps the current value, and element names with no matching case are ignored.
        ''' CInt, CDbl and CBool parse with the current culture and throw on text they cannot
        ''' convert, which leaves the properties read before that element already set.
        ''' </summary>
        Public Sub ReadConfigXML(ByRef wl As Xml.XmlNodeList)
            Sensors.Clear()


            For Each xNode1 As Xml.XmlNode In wl
                Select Case xNode1.LocalName
                    Case "Name" : Name = xNode1.InnerText
                    Case "ID" : ID = xNode1.InnerText
                    Case "NEXT_TAG" : NEXT_TAG = CInt(xNode1.InnerText)
                    Case "TAG" : TAG = xNode1.InnerText
                    Case "NodeID" : NodeID = xNode1.InnerText
                    Case "GatewayID" : GatewayID = xNode1.InnerText
                    Case "Model" : Model = xNode1.InnerText
                    Case "HW_version" : HW_version = xNode1.InnerText
                    Case "FW_version" : FW_version = xNode1.InnerText
                    Case "LAT" : LAT = CDbl(xNode1.InnerText)
                    Case "LNG" : LNG = CDbl(xNode1.InnerText)
                    Case "x" : x = CDbl(xNode1.InnerText)
                    Case "y" : y = CDbl(xNode1.InnerText)
                    Case "z" : z = CDbl(xNode1.InnerText)

                    Case "X_Pixel" : X_Pixel = CInt(xNode1.InnerText)
                    Case "Y_Pixel" : Y_Pixel = CInt(xNode1.InnerText)
                    Case "X_Pixel_Key" : X_Pixel_Key = CInt(xNode1.InnerText)
                    Case "Y_Pixel_Key" : Y_Pixel_Key = CInt(xNode1.InnerText)

                    Case "HasDirectionVector" : HasDirectionVector = CBool(xNode1.InnerText)
                    Case "VectorX" : Vector.X = CDbl(xNode1.InnerText)
                    Case "VectorY" : Vector.Y = CDbl(xNode1.InnerText)
                    Case "VectorZ" : Vector.Z = CDbl(xNode1.InnerText)

                    Case "DateCreated"
                        ' The creation date is stored as an OLE Automation date, which counts days
                        ' from 30 Dec 1899 with the time of day as the fraction. For example, 1.5
                        ' becomes 31 Dec 1899 12:00.
                        Dim DD As Double = CDbl(xNode1.InnerText)
                        DateCreated = DateTime.FromOADate(DD)

                    Case "TimeZone" : TimeZone = xNode1.InnerText
                    Case "GeneralType" : GeneralType = CInt(xNode1.InnerText)
                    Case "InputFormat" : InputFormat = CInt(xNode1.InnerText)

                    Case "CONNECTION_TYPE" : CONNECTION_TYPE = CInt(xNode1.InnerText)
                    Case "CONNECTION_TYPE_INFO" : CONNECTION_TYPE_INFO = CInt(xNode1.InnerText)
                    Case "RemoteFileURL" : RemoteFileURL = xNode1.InnerText
                    Case "LocalFileID" : LocalFileID = xNode1.InnerText

                    Case "MyMarker" : MyMarker = CInt(xNode1.InnerText)
                    Case "MyMarkerSize" : MyMarkerSize = CInt(xNode1.InnerText)
                    Case "IsActive" : IsActive = CBool(xNode1.InnerText)
                    ' The colour is stored as a packed ARGB integer. The value 0 (transparent
                    ' black) counts as unset and is replaced by generateCurveColor(), while
                    ' -16777216 (0xFF000000, opaque black) is kept as it is.
                    Case "MyColor" : Dim Col_Int As Integer = CInt(xNode1.InnerText) : MyColor = Color.FromArgb(Col_Int) : If Col_Int = 0 Then MyColor = generateCurveColor()
                    Case "LineWidth" : LineWidth = CInt(xNode1.InnerText)

                    Case "RequiresLogin" : RequiresLogin = CBool(xNode1.InnerText)
                    Case "Pass" : Pass = xNode1.InnerText
                    Case "UserID" : UserID = xNode1.InnerText
                    Case "Depth" : Depth = CDbl(xNode1.InnerText)
                    Case "Bulbed" : Bulbed = CBool(xNode1.InnerText)
                    Case "LocationDescription" : LocationDescription = xNode1.InnerText

                    Case "azimuth" : azimuth = CDbl(xNode1.InnerText)
                    Case "borehole" : borehole = xNode1.InnerText
                    Case "dip" : dip = CDbl(xNode1.InnerText)
                    Case "elastic_limit_fce" : elastic_limit_fce = CDbl(xNode1.InnerText)
                    Case "elastic_limit_pct" : elastic_limit_pct = CDbl(xNode1.InnerText)
                    Case "head_exclusion_length" : head_exclusion_length = CDbl(xNode1.InnerText)
                    Case "installed_by" : installed_by = xNode1.InnerText
                    Case "instrument_length" : instrument_length = CDbl(xNode1.InnerText)
                    Case "instrument_stiffness" : instrument_stiffness = CDbl(xNode1.InnerText)
                    Case "notes" : notes = xNode1.InnerText
                    Case "plastic_limit_fce" : plastic_limit_fce = CDbl(xNode1.InnerText)
                    Case "plastic_limit_pct" : plastic_limit_pct = CDbl(xNode1.InnerText)
                    Case "plated" : plated = xNode1.InnerText
                    Case "ports_num" : ports_num = CInt(xNode1.InnerText)
                    Case "purpose" : purpose = xNode1.InnerText
                    Case "reference_anchor" : reference_anchor = xNode1.InnerText
                    Case "stacked" : stacked = xNode1.InnerText
                    Case "ultimate_limit_fce" : ultimate_limit_fce = CDbl(xNode1.InnerText)
                    Case "ultimate_limit_pct" : ultimate_limit_pct = CDbl(xNode1.InnerText)
                    Case "gauge_length" : gauge_length = CDbl(xNode1.InnerText)


                    Case "YieldPointInstrumentType" : YieldPointInstrumentType = CInt(xNode1.InnerText)

                    Case "Sensors"
                        ' Refills the channel list that was cleared at the top of this method.
                        SensorChannel.ReadXMLlist(xNode1.ChildNodes, Sensors)

                    Case "AlertTags"
                        ReadStringListFromXML(xNode1, AlertTags)

                End Select
            Next


            'setting a legacy check
            If Me.InputFormat = -1 Then InputFormat = 1


            'handling a retrocompatibility issue
            If Me.LocalFileID.Contains("\") Then
                ' An older config may hold a full path here, and only the last segment is kept.
                ' For "C:\data\f.csv" the last "\" is at index 7, so LLL = 8 and the substring of
                ' length 13 - 8 = 5 gives "f.csv".
                Dim LLL As Integer = Me.LocalFileID.LastIndexOf("\") + 1
                Me.LocalFileID = LocalFileID.Substring(LLL, LocalFileID.Length - LLL)
            End If



        End Sub

        ''' <summary>
        ''' Replaces the contents of s with one instrument for each subfolder of
        ''' WorkingDIR\_SENSORS. GetDirectories throws if that folder does not exist, which happens
        ''' before s is cleared, so the list stays as it was. Array.Sort fixes the load order by
        ''' folder path, and subfolders without a conf.xml are skipped without a message.
        ''' </summary>
        Public Shared Sub ReadFromDirectory(ByRef s As List(Of SensorCollection), ByRef WorkingDIR As String)

            Dim DIRS() As String = IO.Directory.GetDirectories(WorkingDIR + "\_SENSORS")

            Array.Sort(DIRS)

            Dim ss As String
            Dim bbb As New List(Of Boolean)

            s.Clear()

            For Each ss In DIRS

                Dim xb As Boolean = IO.File.Exists(ss & "\conf.xml")

                If xb Then
                    ' The folder name is taken as the last "\"-separated segment and is used only
                    ' in the warning text.
                    Dim SS2() As String = ss.Split("\"c)
                    Dim Nome As String = SS2(SS2.Length - 1)
                    ' Any exception while reading one config drops that instrument and writes a trace
                    ' warning, and the rest still load. A partly read object is never added.
                    Try
                        Dim GINO As New SensorCollection(False)
                        GINO.ReadConfigFile(ss + "\conf.xml")
                        s.Add(GINO)
                    Catch ex As Exception
                        System.Diagnostics.Trace.TraceWarning("Instrument " & Nome & " not loaded from " & ss & "\conf.xml: " & ex.Message)

                    End Try

                End If
            Next


        End Sub


#Region "read_write_sensor_readings"

        ''' <summary>
        ''' Writes the instruments in list order with no error handling, so an exception on one
        ''' instrument stops the writes for every instrument after it.
        ''' </summary>
        Public Shared Sub WriteReadingsFile(basedir As String, ByRef L As List(Of SensorCollection))
            For Each elem In L
                elem.WriteReadingsFile(basedir)
            Next
        End Sub

        ''' <summary>
        ''' The folder basedir\_SENSORS\&lt;ID&gt; must already exist. An existing datareads.xml is
        ''' overwritten.
        ''' </summary>
        Public Sub WriteReadingsFile(basedir As String)
            'creates an xml file with the readings
            Dim NFILE As String = basedir + "\_SENSORS\" + Me.ID + "\datareads.xml"

            Dim w As XmlTextWriter = New XmlTextWriter(NFILE, System.Text.Encoding.UTF8)     ' handle to file 
            w.WriteStartDocument()
            ' The root element's ID attribute is the literal "ALL", not this instrument's ID.
            Me.WriteReadingsXML(w, "ALL")
            w.WriteEndDocument()
            w.Close()

        End Sub


        ''' <summary>
        ''' An instrument with no datareads.xml is skipped, so its Readings keep whatever they held
        ''' before. ProcessReadings runs only after a file has been read.
        ''' </summary>
        Public Shared Sub ReadAllSensorReadingFiles(ByRef basedir As String, ByRef L As List(Of SensorCollection))
            For Each SEN In L
                Dim NFILE As String = basedir + "\_SENSORS\" + SEN.ID + "\datareads.xml"
                If My.Computer.FileSystem.FileExists(NFILE) Then
                    SEN.ReadReadingsFile(NFILE)
                    SEN.ProcessReadings()
                End If
            Next
        End Sub

        Public Sub ReadReadingsFile(ByRef MyFile As String)
            Dim wcurnodelist As Xml.XmlNodeList
            ' Selects the document's root SensorReadings element. Its children are handed to
            ' ReadReadingsXML, and any other node is ignored.
            Dim XMLI As Xml.XmlNodeList = ReturnXmlNodeList(MyFile, "/SensorReadings")
            For Each XN1 As Xml.XmlNode In XMLI
                Select Case XN1.LocalName
                    Case "SensorReadings"
                        wcurnodelist = XN1.ChildNodes
                        ReadReadingsXML(wcurnodelist)
                    Case Else

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Each reading gets its 0-based position in Readings (0, 1, 2, ...) as CTR, and the list
        ''' is written inside a single SensorReadings element tagged with MyID.
        ''' </summary>
        Public Sub WriteReadingsXML(ByRef w As XmlWriter, ByRef MyID As String)
            w.WriteStartElement("SensorReadings")

            w.WriteAttributeString("ID", MyID)
            Dim CTR As Integer = -1
            For Each R In Readings
                CTR += 1
                R.WriteToXML(w, CTR)
            Next

            w.WriteEndElement()


        End Sub

        ''' <summary>
        ''' Clears Readings and then rebuilds the list from the SensorDataPoint children only,
        ''' keeping their document order. Other elements are skipped.
        ''' </summary>
        Public Sub ReadReadingsXML(ByRef wl As Xml.XmlNodeList)

            Readings.Clear()

            For Each xNode1 As Xml.XmlNode In wl
                Select Case xNode1.LocalName
                    Case "SensorDataPoint"

                        Dim NS As New SensorCompleteReading
                        NS.ReadXML(xNode1.ChildNodes)
                        Readings.Add(NS)


                End Select
            Next

        End Sub


#End Region


#End Region

    End Class

#End Region

End Module
End Namespace
