' Fetches instrument metadata, channel layouts and timestamped readings from a YieldPoint web
' service through the YieldPointLink library, and loads them into a
' MOD_TiltMeter.SensorCollection. Each entry point builds a SiteInfo from the collection's
' RemoteFileURL, UserID and Pass, then calls GetInstrument or GetDisplacements. The attribute
' importers copy instrument fields onto the collection, keeping the old numeric value when a field
' is blank or not a number. ImportChannelsAndFullInstrument rebuilds the Sensors list from the
' instrument type and its included anchors. ImportReadingsYieldPoint then places each reading's
' values array into slots by channel position, so the channels must be built before readings are
' imported.
Imports YieldPointLink
Imports YieldPointLink.YieldPointApiAccess
Namespace DEEPEX2014
''' <summary>
''' Groups the YieldPoint import helpers; every member of the class below is Shared, so no instance
''' state is kept between calls.
''' </summary>
Module MOD_YIELDPOINT

    ''' <summary>
    ''' Stateless helpers. All data flows through the SensorCollection passed in, which each method
    ''' reads from and writes back to.
    ''' </summary>
    Class YieldPointConnect

        ''' <summary>
        ''' Fetches the instrument record for s.ID and, only when OptImportProperties is set, copies
        ''' its attributes onto s. It adds no readings and does not touch s.Sensors.
        ''' </summary>
        Public Shared Sub ImportReadings(ByRef s As MOD_TiltMeter.SensorCollection, ByRef OptImportProperties As Boolean)

            Dim ManualURL As String = s.RemoteFileURL
            Dim UserID As String = s.UserID
            Dim Pass As String = s.Pass

            ' The connection details come straight from the collection, so each collection can
            ' point at its own server and account.
            Dim MySiteInfo As New SiteInfo With {
                        .BaseUrl = ManualURL,
                        .Username = UserID,
                        .Password = Pass}

            ' The record comes back wrapped in a data object, which is why it goes to
            ' ImportInstrumentAttributes and not to the root-level variant.
            Dim MyInstrumentReading = GetInstrument(MySiteInfo, s.ID) 'get the sensor (instrument) by its YieldPoint ID 
            If OptImportProperties Then ImportInstrumentAttributes(MyInstrumentReading, s)

        End Sub
        ''' <summary>
        ''' Copies attributes from an instrument wrapped in a data object. Numeric fields go through
        ''' ParseDoubleAttribute with the current value as fallback, so a blank or non-numeric field
        ''' leaves the old value. Text and boolean fields are assigned directly, so a missing value
        ''' overwrites what was there. Unlike ImportRootInstrumentAttributes, this method sets
        ''' neither GeneralType, gauge_length nor channel_num, and the channel builder depends on
        ''' those.
        ''' </summary>
        Public Shared Sub ImportInstrumentAttributes(ByRef o As JsonObjects.Instrument, ByRef s As MOD_TiltMeter.SensorCollection)

            s.IsActive = o.data.attributes.active
            Dim ChanNum = o.data.attributes.channels_num
            ' Survey axes map as north to y, east to x and level to z. For example, a north of
            ' "1250.5" sets y to 1250.5, while a north of "" keeps the existing y.
            s.y = ParseDoubleAttribute(o.data.attributes.north, s.y)
            s.x = ParseDoubleAttribute(o.data.attributes.east, s.x)
            s.z = ParseDoubleAttribute(o.data.attributes.level, s.z)
            ' There is no fallback to the old value here: a missing or malformed install date sets
            ' DateCreated to midnight today.
            s.DateCreated = ParseYieldPointDate(o.data.attributes.install_date)
            s.Depth = ParseDoubleAttribute(o.data.attributes.depth, s.Depth)
            s.azimuth = ParseDoubleAttribute(o.data.attributes.azimuth, s.azimuth)
            s.borehole = o.data.attributes.borehole
            s.dip = ParseDoubleAttribute(o.data.attributes.dip, s.dip)
            s.elastic_limit_fce = ParseDoubleAttribute(o.data.attributes.elastic_limit_fce, s.elastic_limit_fce)
            s.elastic_limit_pct = ParseDoubleAttribute(o.data.attributes.elastic_limit_pct, s.elastic_limit_pct)
            s.head_exclusion_length = ParseDoubleAttribute(o.data.attributes.head_exclusion_length, _
                                                           s.head_exclusion_length)
            s.installed_by = o.data.attributes.installed_by
            s.instrument_length = ParseDoubleAttribute(o.data.attributes.instrument_length, s.instrument_length)
            s.instrument_stiffness = ParseDoubleAttribute(o.data.attributes.instrument_stiffness, _
                                                          s.instrument_stiffness)
            Dim MyInstType = o.data.attributes.instrument_type_id
            s.notes = o.data.attributes.notes
            s.plastic_limit_fce = ParseDoubleAttribute(o.data.attributes.plastic_limit_fce, s.plastic_limit_fce)
            s.plastic_limit_pct = ParseDoubleAttribute(o.data.attributes.plastic_limit_pct, s.plastic_limit_pct)
            s.plated = o.data.attributes.plated
            s.ports_num = ParseDoubleAttribute(o.data.attributes.ports_num, s.ports_num)
            s.purpose = o.data.attributes.purpose
            ' The instrument's project attribute is stored as the gateway identifier.
            s.GatewayID = o.data.attributes.project
            s.reference_anchor = o.data.attributes.reference_anchor
            s.stacked = o.data.attributes.stacked
            s.ultimate_limit_fce = ParseDoubleAttribute(o.data.attributes.ultimate_limit_fce, _
                                                        s.ultimate_limit_fce)
            s.ultimate_limit_pct = ParseDoubleAttribute(o.data.attributes.ultimate_limit_pct, _
                                                        s.ultimate_limit_pct)

        End Sub

        ''' <summary>
        ''' Same copy as ImportInstrumentAttributes, but for an instrument object whose attributes
        ''' sit at the root. It also sets the general sensor type, location text, mine level, raw
        ''' type id, gauge length and channel count. ImportChannelsAndFullInstrument reads
        ''' gauge_length and channel_num, so this method should run before it.
        ''' </summary>
        Public Shared Sub ImportRootInstrumentAttributes(ByRef o As JsonObjects.RootInstrument, _
                                                         ByRef s As MOD_TiltMeter.SensorCollection)

            'Replaces all properties with new values
            s.IsActive = o.attributes.active
            Dim ChanNum = o.attributes.channels_num

            ' Blank or unparseable coordinates keep the collection's current values rather than
            ' resetting them to zero.
            s.y = ParseDoubleAttribute(o.attributes.north, s.y)
            s.x = ParseDoubleAttribute(o.attributes.east, s.x)
            s.z = ParseDoubleAttribute(o.attributes.level, s.z)
            ' A malformed install date falls back to today, as in the wrapped variant.
            s.DateCreated = ParseYieldPointDate(o.attributes.install_date)
            s.Depth = ParseDoubleAttribute(o.attributes.depth, s.Depth)
            s.azimuth = ParseDoubleAttribute(o.attributes.azimuth, s.azimuth)
            s.borehole = o.attributes.borehole
            s.dip = ParseDoubleAttribute(o.attributes.dip, s.dip)
            s.elastic_limit_fce = ParseDoubleAttribute(o.attributes.elastic_limit_fce, s.elastic_limit_fce)
            s.elastic_limit_pct = ParseDoubleAttribute(o.attributes.elastic_limit_pct, s.elastic_limit_pct)
            s.head_exclusion_length = ParseDoubleAttribute(o.attributes.head_exclusion_length, _
                                                           s.head_exclusion_length)
            s.installed_by = o.attributes.installed_by
            s.instrument_length = ParseDoubleAttribute(o.attributes.instrument_length, s.instrument_length)
            s.instrument_stiffness = ParseDoubleAttribute(o.attributes.instrument_stiffness, _
                                                          s.instrument_stiffness)
            ' Location and level overwrite only when present, so a missing value keeps the
            ' existing text. Fields such as notes are replaced even when they are missing.
            If o.attributes.location IsNot Nothing Then
                s.LocationDescription = o.attributes.location
            End If

            ' The same level string also feeds the numeric z above, so it is stored here as text
            ' as well as parsed as a number.
            If o.attributes.level IsNot Nothing Then
                s.Mine_Level = o.attributes.level
            End If

            Dim MyInstType = o.attributes.instrument_type_id

            ' Maps the service's numeric type id to the program's general sensor type. Ids 1 and 4
            ' both become CrackMeter, and 2 and 3 both become VibratingWire. An id outside 1 to 14
            ' leaves GeneralType as it was.
            Select Case MyInstType
                Case 1, 4
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.CrackMeter
                Case 2
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.VibratingWire
                Case 3
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.VibratingWire 'Strainmeter node  
                Case 5
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.ExternalMultiplePoint
                Case 6
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.TiltMeter
                Case 7
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.Piezometer
                Case 8
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.InWallStrainMeter
                Case 9
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.SondexRod
                Case 10
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.SoilPressureCell
                Case 11
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.ManualMeasuredExtensometer
                Case 12
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.GeoProbe
                Case 13
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.SofoTubes
                Case 14
                    s.GeneralType = MOD_TiltMeter.SensorGeneralTypes.ParosVibratingWire
            End Select
            s.notes = o.attributes.notes
            s.plastic_limit_fce = ParseDoubleAttribute(o.attributes.plastic_limit_fce, s.plastic_limit_fce)
            s.plastic_limit_pct = ParseDoubleAttribute(o.attributes.plastic_limit_pct, s.plastic_limit_pct)
            s.plated = o.attributes.plated
            s.ports_num = ParseDoubleAttribute(o.attributes.ports_num, s.ports_num)
            s.purpose = o.attributes.purpose
            s.GatewayID = o.attributes.project
            s.reference_anchor = o.attributes.reference_anchor
            s.stacked = o.attributes.stacked
            s.ultimate_limit_fce = ParseDoubleAttribute(o.attributes.ultimate_limit_fce, _
                                                        s.ultimate_limit_fce)
            s.ultimate_limit_pct = ParseDoubleAttribute(o.attributes.ultimate_limit_pct, _
                                                        s.ultimate_limit_pct)
            ' Keeps the raw type id alongside the mapped GeneralType, because the two do not map
            ' one to one.
            s.YieldPointInstrumentType = o.attributes.instrument_type_id
            ' Gauge length becomes the divisor of the percent conversion factor for type 2 and 3
            ' channels.
            s.gauge_length = ParseDoubleAttribute(o.attributes.gauge_length, s.gauge_length)
            ' Channel count drives how many channels are created for types 7 and 4, and for types
            ' 8 and 1 when no anchors are returned. For example, "4" produces Ch.0 to Ch.3.
            s.channel_num = ParseDoubleAttribute(o.attributes.channels_num, s.channel_num)

        End Sub

        ''' <summary>
        ''' Converts an attribute string to Double, falling back to InitVal. In VB a Nothing string
        ''' compares equal to "", so null input also returns InitVal. CDbl follows the current
        ''' culture, so "12.5" gives 12.5 where the decimal separator is a point, and "abc" gives
        ''' InitVal because the conversion error is swallowed.
        ''' </summary>
        Public Shared Function ParseDoubleAttribute(ByRef val As String, ByVal InitVal As Double) As Double

            ' InitVal is returned when the attribute is empty or not a valid number.
            If val = "" Then Return InitVal
            ' Any conversion exception is caught, so bad input can never make an attribute import
            ' fail.
            Try
                Return CDbl(val)
            Catch ex As Exception
            End Try

            Return InitVal
        End Function


        ''' <summary>
        ''' Parses the service's "yyyy-MM-dd HH:mm:ss" timestamp under the current culture. Any
        ''' mismatch, including null input, returns midnight today instead of raising an error.
        ''' </summary>
        Public Shared Function ParseYieldPointDate(ByRef val As String) As Date
            Dim resultDate, parsedDate As Date
            resultDate = Today
            Try
                ' TryParseExact itself signals failure through its return value; the Try only
                ' guards against unexpected exceptions.
                If Date.TryParseExact(val, "yyyy-MM-dd HH:mm:ss", Nothing, System.Globalization.DateTimeStyles.None, parsedDate) Then
                    Return parsedDate
                End If
            Catch ex As Exception
            End Try

            Return resultDate
        End Function

        ''' <summary>
        ''' Rebuilds s.Sensors from the full instrument record according to its instrument_type_id.
        ''' Most types create one channel per "anchors" entry in included, named "Ch." plus the
        ''' anchor number, with ChannelNumber set to that number and DBID set to the anchor id.
        ''' "alerts" entries and other included types are ignored. Types 7 and 4 instead create
        ''' channel_num numbered channels at depths 1, 2, 3 and so on, and types 8 and 1 do the same
        ''' only when no anchors came back. An unmatched type id leaves Sensors empty.
        ''' </summary>
        Public Shared Sub ImportChannelsAndFullInstrument(ByRef MySiteInfo As SiteInfo, ByRef s As MOD_TiltMeter.SensorCollection)
            'imports channles and instrument info
            Dim ParentSensorDBID As String = ""
            ' This three-argument overload is called with an empty ParentSensorDBID.
            Dim MyInstrumentReadingFull = GetInstrument(MySiteInfo, s.ID, ParentSensorDBID)
            ' Readings are later stored by position in Sensors, so the order set here decides
            ' which slot each value goes into. Existing readings are not cleared.
            s.Sensors.Clear() 'the channels will all be imported
            ' One marker counter is shared by all channels of this instrument, so successive
            ' channels get successive marker styles, starting at 1.
            Dim MyMarker As Integer = 0

            Select Case MyInstrumentReadingFull.data.attributes.instrument_type_id

                ' For types 2 and 3, each anchor becomes a percentage channel whose raw value is
                ' in millimetres.
                Case 2, 3
                    'get all anchors
                    Dim ChCount As Integer = -1

                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                ' The anchor distance is divided by 1000 before it is used as the
                                ' depth.
                                MyChannel.Depth = AnchorObject.attributes.distance / 1000.0
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                ' ChannelNumber is later used as the index into each reading's
                                ' values array, so the anchor number must match that array
                                ' position.
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Tilt
                                MyChannel.UNITS = "%"
                                MyChannel.UNITS_RAW = "mm"
                                MyChannel.UseConversionFactor = True
                                ' Converts raw mm to percent of gauge length. For example, a
                                ' gauge_length of 500 gives a factor of 0.2, so a raw 1 mm shows
                                ' as 0.2 %. A gauge_length of 0 gives an infinite factor, because
                                ' this is Double division.
                                MyChannel.ConversionFactor = 100 / s.gauge_length
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next

                ' Manual extensometer: anchors become extension channels in mm, with the distance
                ' used as the depth unchanged.
                Case 11 'Manual Extensometer

                    Dim ChCount As Integer = -1

                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Extension
                                MyChannel.UNITS = "mm"
                                MyChannel.UNITS_RAW = MyChannel.UNITS
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next

                ' Anchors alternate between two kinds by position. Even positions (0, 2, and so
                ' on) get TYPE 0, units "c" and no parent. Odd positions get the Temperature type,
                ' units "hz" and a parent link to the channel just before them.
                Case 12 'Geobore
                    Dim ChCount As Integer = -1
                    Dim FreqType As Integer = 0
                    Dim ParentNodeChanOK As Boolean
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                ' TYPE takes the value FreqType had before the toggle below, so
                                ' each channel's type lags one step behind the branch taken for
                                ' it.
                                MyChannel.TYPE = FreqType
                                MyChannel.HasParentChannel = ParentNodeChanOK
                                ParentNodeChanOK = Not ParentNodeChanOK
                                If FreqType = 0 Then
                                    FreqType = MOD_TiltMeter.SensorChannelTypes.Temperature
                                    MyChannel.UNITS = "c"
                                    MyChannel.UNITS_RAW = "c"
                                Else
                                    FreqType = 0 'next one is freq
                                    MyChannel.HasParentChannel = True
                                    ' On odd positions ChCount is at least 1, and Sensors holds
                                    ' only this loop's channels because it was cleared above, so
                                    ' ChCount - 1 is always the preceding channel.
                                    MyChannel.ParentChannelName = s.Sensors(ChCount - 1).Name
                                    MyChannel.UNITS = "hz"
                                    MyChannel.UNITS_RAW = "hz"
                                End If
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next
                    ChCount = -1
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "vwproperties"
                                ChCount += 2
                        End Select
                    Next

                ' Type 9: anchors become settlement points in metres, with the distance as the
                ' depth.
                Case 9
                    Dim ChCount As Integer = -1
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.SettlementMonitoringPoint
                                MyChannel.UNITS = "m"
                                MyChannel.UNITS_RAW = MyChannel.UNITS
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next

                ' Type 8: anchors become strain channels. Without anchors, channel_num channels
                ' are created instead.
                Case 8

                    Dim ChCount As Integer = -1
                    Dim SDepth As Double
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Strain
                                MyChannel.UNITS = "c"
                                MyChannel.UNITS_RAW = MyChannel.UNITS
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next
                    ' ChCount is still -1 only when no anchor was seen. With channel_num 3 this
                    ' creates Ch.0, Ch.1 and Ch.2 at depths 1, 2 and 3, and with channel_num 0 the
                    ' loop runs no times.
                    If ChCount < 0 Then
                        'no channels were added
                        For i = 0 To s.channel_num - 1
                            Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                            ChCount += 1
                            MyChannel.HasDepth = True
                            SDepth += 1
                            MyChannel.Depth = SDepth
                            MyChannel.Name = "Ch." & i
                            MyChannel.ChannelNumber = i
                            MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Strain
                            MyChannel.UNITS = "c"
                            MyChannel.UNITS_RAW = MyChannel.UNITS
                            MyChannel.DBID = "" 'no patent dbid parent exits for virtual node sensors
                            IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                            s.Sensors.Add(MyChannel)
                        Next
                    End If


                    ' Sorting by depth reorders Sensors, which also changes the slot each
                    ' channel's readings fill.
                    s.SortSensorsBasedOnDepth()


                ' Type 7 ignores included entirely and always creates channel_num on/off channels
                ' at depths 1, 2, 3 and so on.
                Case 7
                    Dim ChCount As Integer = -1
                    Dim SDepth As Double
                    SDepth = 0
                    For i = 0 To s.channel_num - 1
                        Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                        ChCount += 1

                        MyChannel.HasDepth = True
                        SDepth += 1
                        MyChannel.Depth = SDepth
                        MyChannel.Name = "Ch." & i
                        MyChannel.ChannelNumber = i
                        MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.ONOFF
                        MyChannel.UNITS = "ON=1 OFF=0"
                        MyChannel.UNITS_RAW = MyChannel.UNITS
                        MyChannel.DBID = "" 'no patent dbid parent exits for virtual node sensors
                        IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                        s.Sensors.Add(MyChannel)
                    Next
                ' Type 5: anchor number 0 becomes a temperature channel in "c", and every other
                ' anchor becomes an extension channel in mm.
                Case (5)

                    Dim ChCount As Integer = -1
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Extension
                                ' ChannelNumber is converted with CDbl, so the comparison is
                                ' numeric rather than textual.
                                If CDbl(MyChannel.ChannelNumber) = 0 Then
                                    MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Temperature
                                    MyChannel.UNITS = "c"
                                Else
                                    MyChannel.UNITS = "mm"
                                End If
                                MyChannel.UNITS_RAW = MyChannel.UNITS
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next

                ' Types are assigned by the order in which anchors arrive, not by their number.
                ' The first four become X, Y, Z and SUM axes in degrees, and any later anchor gets
                ' no TYPE or UNITS here.
                Case 6 'tilt meter
                    'Order of channles is important 0=x ; 1=y; 2=azimuth; 3=zsum

                    Dim ChCount As Integer = -1
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                Select Case ChCount
                                    Case 0
                                        MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.XAxis
                                        MyChannel.UNITS = "deg"
                                    Case 1
                                        MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.YAxis
                                        MyChannel.UNITS = "deg"
                                    Case 2
                                        MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.ZAxis
                                        MyChannel.UNITS = "deg"
                                    Case 3
                                        MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.SUMAxis
                                        MyChannel.UNITS = "deg"
                                End Select
                                MyChannel.UNITS_RAW = MyChannel.UNITS
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next
                    'add the additional temperature channel
                    Dim tChannel As New MOD_TiltMeter.SensorChannel
                    ' This reset has no effect on later lines; the added channel's position and
                    ' number are fixed by the literals below.
                    ChCount = 3

                    tChannel.HasDepth = False
                    tChannel.Depth = 0
                    ' The synthetic temperature channel uses ChannelNumber 3, so its reading is
                    ' taken from values index 3, the same index as any anchor numbered 3.
                    tChannel.Name = "Ch." & 3
                    tChannel.ChannelNumber = 3
                    tChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Temperature
                    tChannel.UNITS_RAW = ""
                    tChannel.DBID = " " 'no added dbid parent exits for virtual node sensors
                    IncreaseSensorChannelMarkSizeStyle(tChannel, MyMarker, s)
                    ' Inserted at position 3, so the list order becomes X, Y, Z, temperature, then
                    ' SUM and any further anchors.
                    s.Sensors.Insert(3, tChannel)


                ' Type 1: anchors become joint crack meter channels in mm. Without anchors,
                ' channel_num channels at depths 1, 2, 3 and so on are created instead.
                Case 1
                    Dim ChCount As Integer = -1
                    Dim SDepth As Double
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.JointCrackMeter
                                MyChannel.UNITS = "mm"
                                MyChannel.UNITS_RAW = MyChannel.UNITS
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next

                    If ChCount < 0 Then
                        'no channels were added
                        For i = 0 To s.channel_num - 1
                            Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                            ChCount += 1
                            MyChannel.HasDepth = True
                            SDepth += 1
                            MyChannel.Depth = SDepth
                            MyChannel.Name = "Ch." & i
                            MyChannel.ChannelNumber = i
                            MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.JointCrackMeter
                            MyChannel.UNITS = "mm"
                            MyChannel.UNITS_RAW = MyChannel.UNITS
                            MyChannel.DBID = "" 'no patent dbid parent exits for virtual node sensors
                            IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                            s.Sensors.Add(MyChannel)
                        Next

                    End If


                    s.SortSensorsBasedOnDepth()
                    s.SortSensorsBasedOnDepth()

                ' Type 4 reads nothing from included. It always creates channel_num extension
                ' channels in mm.
                Case 4

                    'get all anchors is just one node with no channels


                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                            Case "alerts"
                        End Select
                    Next
                    Dim ChCount As Integer = -1
                    Dim SDepth As Double = 0
                    For i = 0 To s.channel_num - 1
                        Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                        ChCount += 1

                        MyChannel.HasDepth = True
                        SDepth += 1
                        MyChannel.Depth = SDepth
                        MyChannel.Name = "Ch." & i
                        MyChannel.ChannelNumber = i
                        MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Extension
                        MyChannel.UNITS = "mm"
                        MyChannel.UNITS_RAW = MyChannel.UNITS
                        MyChannel.DBID = "" 'no patent dbid parent exits for virtual node sensors
                        IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                        s.Sensors.Add(MyChannel)
                    Next

                ' Type 10: each anchor becomes a pressure channel in kPa, with the distance as the
                ' depth.
                Case 10
                    'SOIL PRESSURE
                    Dim ChCount As Integer = -1
                    Dim MyMarkerCount As Integer = 8
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1
                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyMarkerCount += 1

                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Pressure
                                MyChannel.UNITS = "kPa"
                                MyChannel.UNITS_RAW = MyChannel.UNITS

                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)
                            Case "alerts"
                        End Select
                    Next

                ' Type 13: anchors become channels with the Temperature type but units of "hz".
                Case 13 ' Sofo Tubes 

                    Dim ChCount As Integer = -1
                    For Each AnchorObject As JsonObjects.InstrumentIncluded In MyInstrumentReadingFull.included
                        Select Case AnchorObject.type
                            Case "anchors"
                                Dim MyChannel As New MOD_TiltMeter.SensorChannel With {.IsActive = True}
                                ChCount += 1

                                MyChannel.HasDepth = True
                                MyChannel.Depth = AnchorObject.attributes.distance
                                MyChannel.Name = "Ch." & AnchorObject.attributes.number
                                MyChannel.ChannelNumber = AnchorObject.attributes.number
                                MyChannel.TYPE = MOD_TiltMeter.SensorChannelTypes.Temperature
                                MyChannel.UNITS = "hz"
                                MyChannel.UNITS_RAW = "hz"
                                MyChannel.DBID = AnchorObject.id
                                IncreaseSensorChannelMarkSizeStyle(MyChannel, MyMarker, s)
                                s.Sensors.Add(MyChannel)

                            Case "alerts"
                        End Select
                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Gives a channel the collection's colour and marker size and the next marker style. The
        ''' ByRef counter is advanced and wrapped, so starting from 0 the styles run 1, 2, and so on
        ''' up to 9, then 0, 1 again. For example, a counter of 9 becomes 10 and is reset to 0.
        ''' </summary>
        Public Shared Sub IncreaseSensorChannelMarkSizeStyle(ByRef c As MOD_TiltMeter.SensorChannel, ByRef MarkStyle As Integer, ByRef s As MOD_TiltMeter.SensorCollection)

            c.HasGraphSettings = True

            c.MyColor = s.MyColor
            c.MyMarkerSize = s.MyMarkerSize
            MarkStyle += 1
            If MarkStyle > 9 Then MarkStyle = 0
            c.MyMarker = MarkStyle

        End Sub

        ''' <summary>
        ''' Convenience overload: builds the connection from the collection's own URL and
        ''' credentials and passes it to the main overload.
        ''' </summary>
        Public Shared Sub ImportReadingsYieldPoint(ByRef s As MOD_TiltMeter.SensorCollection, ByVal optResetReadings As Boolean, _
                                            ByVal OptImportFromLastOnly As Boolean)

            Dim MySiteInfo As New SiteInfo With _
                   {.BaseUrl = s.RemoteFileURL,
                   .Username = s.UserID,
                   .Password = s.Pass}
            If MySiteInfo Is Nothing Then Exit Sub
            ImportReadingsYieldPoint(s, optResetReadings, MySiteInfo, OptImportFromLastOnly)

        End Sub

        ''' <summary>
        ''' Fetches displacement readings for s.NodeID and appends those newer than the latest
        ''' stored reading. Each new reading gets one slot per channel in Sensors order, and each
        ''' slot is filled from the values array at that channel's ChannelNumber. Channels should
        ''' already have been built by ImportChannelsAndFullInstrument.
        ''' </summary>
        Public Shared Sub ImportReadingsYieldPoint(ByRef s As MOD_TiltMeter.SensorCollection, ByVal optResetReadings As Boolean, _
                                            ByRef MySiteInfo As SiteInfo, ByRef OptImportFromLastOnly As Boolean)

            ' Clearing happens before the incremental check, so a reset combined with last-only
            ' mode always becomes a full fetch.
            If optResetReadings Then s.Readings.Clear()

            Dim DisplacementsReading As JsonObjects.Displacement
            Dim AddReading As Boolean

            Dim ParentSensorDBID As String = ""
            Dim LastReadDate As Double
            Dim ldate As Date

            ' Incremental mode needs at least one stored reading to anchor the start time. Without
            ' one it falls back to a full fetch. Because this parameter is ByRef, a caller that
            ' passes its own variable sees it turned off.
            If OptImportFromLastOnly Then
                If s.Readings Is Nothing Then
                    OptImportFromLastOnly = False
                Else
                    If s.Readings.Count = 0 Then OptImportFromLastOnly = False
                End If
            End If

            If OptImportFromLastOnly Then
                ldate = s.GetLastReadingDate()
                ' Starting two seconds after the last stored reading keeps that reading out of the
                ' requested window. The window ends at the current local time.
                Dim dTimeStart As Date = ldate.AddSeconds(2)
                Dim dtimeEnd As Date = Now
                ' Both bounds use the same "yyyy-MM-dd HH:mm:ss" layout that the reading ids are
                ' parsed with.
                Dim SDate As String = ConcertDateToYieldPointFormatString(dTimeStart)
                Dim EDate As String = ConcertDateToYieldPointFormatString(dtimeEnd)

                DisplacementsReading = _
                GetDisplacementsWithTimeStamp(MySiteInfo, SDate, EDate, s.NodeID, ParentSensorDBID)
            Else
                DisplacementsReading = _
                YieldPointApiAccess.GetDisplacements(MySiteInfo, s.NodeID, ParentSensorDBID)
            End If

            ' With no response the method leaves s unchanged, apart from a clear already done
            ' above.
            If DisplacementsReading Is Nothing Then Exit Sub

            ' The last stored date is read again after the fetch, so even a full fetch only
            ' appends readings strictly newer than those already held. Re-running an import
            ' therefore adds no duplicates.
            ldate = s.GetLastReadingDate
            LastReadDate = ldate.ToOADate
            For Each clsDisp In DisplacementsReading.data
                ' The reading's timestamp is carried in its id. If the id cannot be parsed, the
                ' date is Date.MinValue, and that value is then compared against the last stored
                ' date.
                Dim CurrentReadingDate As Date = ParseYieldPointDataDate(clsDisp.id)

                If CurrentReadingDate.ToOADate > LastReadDate Then 'Only if this reading is newer than the last reading we have in the db  the we add the readings.
                    Dim ReadingAdd = New MOD_TiltMeter.SensorCompleteReading
                    ' Passes the highest channel index, one less than the channel count, to size
                    ' the reading's value list.
                    ReadingAdd.SetReadingList(s.Sensors.Count - 1)
                    ReadingAdd.MyDate = CurrentReadingDate
                    'first try to get values of all readings for each channel
                    Dim ValuesCount = clsDisp.attributes.values.Count - 1
                    Dim d As Integer = -1
                    For Each Sensor In s.Sensors
                        d += 1
                        ' d is the slot by position in Sensors, and ChannelNumber picks the source
                        ' value. For example, Sensors [Ch.0, Ch.2] with values ["1.1", "2.2",
                        ' "3.3"] gives slot 0 = 1.1 and slot 1 = 3.3.
                        If CDbl(Sensor.ChannelNumber) <= ValuesCount Then
                            ReadingAdd.READ(d).RAW = clsDisp.attributes.values(Sensor.ChannelNumber)
                            ' A non-numeric value makes CDbl raise InvalidCastException, which
                            ' propagates out of this method. Readings already appended in this
                            ' call stay in the collection.
                            ReadingAdd.READ(d).VALUE = CDbl(ReadingAdd.READ(d).RAW)
                        End If
                    Next
                    ' Readings are appended in the order the service returns them; no sorting is
                    ' done here.
                    s.Readings.Add(ReadingAdd)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Parses a reading id in "yyyy-MM-dd HH:mm:ss" under the current culture. Unlike
        ''' ParseYieldPointDate, a failure returns Date.MinValue, not today.
        ''' </summary>
        Public Shared Function ParseYieldPointDataDate(ByRef valString As String) As Date
            Dim MyDate As Date

            Date.TryParseExact(valString, "yyyy-MM-dd HH:mm:ss", Nothing, System.Globalization.DateTimeStyles.None, MyDate)
            Return MyDate
        End Function
        ''' <summary>
        ''' Formats a Date as "yyyy-MM-dd HH:mm:ss" by padding each part to two digits. For example,
        ''' month 3 becomes "03", hour 9 becomes "09" and second 0 becomes "00". The year is not
        ''' padded, so years below 1000 give fewer than four digits.
        ''' </summary>
        Public Shared Function ConcertDateToYieldPointFormatString(ByRef DT As Date) As String

            ' The Integer date parts are implicitly converted to strings so that their length can
            ' be checked for padding.
            Dim MyMO As String = DT.Month
            Dim MyD As String = DT.Day

            If MyMO.Length = 1 Then MyMO = "0" + MyMO
            If MyD.Length = 1 Then MyD = "0" + MyD
            Dim MyH As String = DT.Hour
            If MyH.Length = 1 Then MyH = "0" + MyH
            Dim MyM As String = DT.Minute
            If MyM.Length = 1 Then MyM = "0" + MyM
            Dim MyS As String = DT.Second
            If MyS.Length = 1 Then MyS = "0" + MyS
            ConcertDateToYieldPointFormatString = DT.Year & _
                                                  "-" & _
                                                  MyMO & _
                                                  "-" & _
                                                  MyD & _
                                                  " " & _
                                                  MyH & _
                                                  ":" & _
                                                  MyM & _
                                                  ":" & _
                                                  MyS

        End Function
    End Class
End Module
End Namespace
