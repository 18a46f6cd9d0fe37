' Builds and fills SensorCollection objects from CSV files laid out in the LoadSensing format,
' then hands their readings to the type-specific processing routines. Three shared factories build
' channels from a file's header row. One reads a summary file and returns one tilt-meter
' collection per new node. Two read a single-node crack-meter file and return either one
' collection or one collection per measuring channel. ImportLoadSensingIndividualCSV_Crackmeters
' then adds timestamped rows to an existing collection, placing values at the channel positions
' given by MatchColHeadersToSensorIndex. ProcessReadings rebuilds ProcessedData from those
' readings according to GeneralType.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorCollection

        ''' <summary>
        ''' Generate complete list of Degradometers (this function is used also within TopoMark) from a summary csv file that lists ONLY LOADSENSING SENSORS
        ''' types suppotered: UCONN single or double curbe devices
        ''' </summary>
        ''' <param name="MyFile">Summary file Path and fileName</param>
        ''' <param name="SL">Sensors already loaded (leave empty or pass dummy empty list to initialize)</param>
        Public Shared Function LoadSensingGenerateNewSensorListFromSummaryCSV(ByRef MyFile As String, ByRef SL As List(Of SensorCollection)) As List(Of SensorCollection)
            ' Builds one SensorCollection per node ID found in the header whose ID is not already
            ' in SL, and adds a channel for each "Temp-", "Aaxis-" or "Baxis-" column of that
            ' node; the file stays open until one of the two FileClose calls at the end.
            Dim FF As Integer = FreeFile()
            FileOpen(FF, MyFile, OpenMode.Input)
            Dim a As String
            Try
                ' The first line of the summary file is discarded and the second is taken as the
                ' header, so a file shorter than two lines throws here after the file is closed.
                LineInput(FF)
                a = LineInput(FF)
            Catch
                FileClose(FF)
                Throw
            End Try
            Dim HEADER_SPLIT As String() = a.Split(",")
            RemoveQuoteCharFromArray(HEADER_SPLIT)

            Dim Result As New List(Of String)
            Dim CREATED As New List(Of String)

            ' Node IDs already present in SL are collected so that the header scan below skips
            ' them; passing an empty SL makes every node in the header new.
            For Each S As SensorCollection In SL
                CREATED.Add(S.NodeID)

            Next
            RemoveQuoteCharFromArray(HEADER_SPLIT)
            If HEADER_SPLIT.Length > 2 Then


                ' Columns 0 and 1 are skipped, and a node ID is taken from any later header of the
                ' form "<kind>-<id>" that splits into exactly two parts; e.g. "Aaxis-1234" yields
                ' "1234", while "Aaxis-12-34" splits into three parts and is ignored.
                For I As Integer = 2 To HEADER_SPLIT.Length - 1
                    Dim C As String() = HEADER_SPLIT(I).Split("-")
                    If Not Nothing Is C Then
                        If C.Length = 2 Then
                            If Not CREATED.Contains(C(1)) Then
                                If Not Result.Contains(C(1)) Then Result.Add(C(1))

                            End If

                        End If

                    End If
                Next
                'ok we have created and loaded sesnosr ID
            End If
            ' When the header names no new node, the function returns Nothing rather than an empty
            ' list.
            If Result.Count > 0 Then
                Dim SL_OUT As New List(Of SensorCollection)

                ' Starts at 0 and is incremented before use, so markers run 1 through 9, then 0 on
                ' the tenth node, then 1 again.
                Dim NEXT_Marker As Integer

                For Each S As String In Result
                    Dim CollF As New SensorCollection(False)
                    ' Each column header is compared exactly with "<kind>-<id>", so a node gets
                    ' one channel for every matching column, in header order.
                    For I As Integer = 2 To HEADER_SPLIT.Length - 1

                        Dim C0 As String = HEADER_SPLIT(I)
                        If C0 = "Temp-" & S Then
                            'CHANNEL BY HEADER
                            Dim TempF As New SensorChannel
                            TempF.TYPE = MOD_TiltMeter.SensorChannel.TYPES.TEMP
                            TempF.UNITS = "C"
                            TempF.UNITS_RAW = "C"
                            ' This index is the zero-based position in HEADER_SPLIT, whereas the
                            ' crack-meter builders below store IDX + 1.
                            TempF.HEADER_COLUMN_INDEX = I
                            TempF.HEADER_COLUMN_READ = HEADER_SPLIT(I)
                            TempF.Name = "Temp"
                            TempF.Description = " "
                            CollF.Sensors.Add(TempF)

                        ElseIf C0 = "Aaxis-" & S Then
                            Dim TempF As New SensorChannel
                            TempF.TYPE = MOD_TiltMeter.SensorChannel.TYPES.A_AXIS
                            TempF.UNITS = "deg."
                            TempF.UNITS_RAW = "deg."
                            TempF.HEADER_COLUMN_INDEX = I
                            TempF.HEADER_COLUMN_READ = HEADER_SPLIT(I)
                            TempF.Name = "Aaxis"
                            TempF.Description = "channel"
                            CollF.Sensors.Add(TempF)
                            ' GeneralType becomes TiltM only when an axis column is found, so a
                            ' node with only a Temp column keeps the type set by the constructor.
                            CollF.GeneralType = GENERAL_TYPES.TiltM
                        ElseIf C0 = "Baxis-" & S Then
                            Dim TempF As New SensorChannel
                            TempF.TYPE = MOD_TiltMeter.SensorChannel.TYPES.B_AXIS
                            TempF.UNITS = "deg."
                            TempF.UNITS_RAW = "deg."
                            TempF.HEADER_COLUMN_INDEX = I
                            TempF.HEADER_COLUMN_READ = HEADER_SPLIT(I)
                            TempF.Name = "Baxis"
                            TempF.Description = "channel"
                            CollF.Sensors.Add(TempF)
                            CollF.GeneralType = GENERAL_TYPES.TiltM
                        End If

                    Next
                    If CollF.Sensors.Count > 0 Then
                        CollF.SetNextTag()
                        CollF.CONNECTION_TYPE = CONNECTION_TYPES.LocalFile
                        CollF.LocalFileID = MyFile

                        CollF.ID = S
                        CollF.NodeID = S
                        Dim T As String = ""
                        ' The name prefix comes from GeneralType; for any type other than the
                        ' three listed, T stays empty and the name starts with "-", e.g. "-1234".
                        Select Case CollF.GeneralType
                            Case GENERAL_TYPES.TiltM
                                T = "TM"
                            Case GENERAL_TYPES.LoadC
                                T = "LC"
                            Case GENERAL_TYPES.StrainG
                                T = "SG"
                        End Select

                        CollF.Name = T & "-" & S
                        ' Trace: after nine nodes NEXT_Marker is 9; the tenth node raises it to
                        ' 10, it is reset to 0, and that node gets marker 0.
                        NEXT_Marker += 1
                        If NEXT_Marker > 9 Then NEXT_Marker = 0

                        CollF.MyColor = MOD_InclinoViewer.generateCurveColor
                        CollF.LineWidth = 1
                        CollF.MyMarker = NEXT_Marker

                        SL_OUT.Add(CollF)
                    End If
                Next
                FileClose(FF)
                Return SL_OUT
            End If
            FileClose(FF)
            Return Nothing


        End Function


        ''' <summary>
        ''' Genera o carica un nuovo futuro Sensor of teps UCONN SINGLE, DOUBLE OR TRIPLE CURVE
        ''' </summary>
        ''' <param name="MyFILE">Path and fileNameOr sensor ID</param>
        ''' <returns>Sensor or nothing if fails</returns>
        Public Shared Function GenerateLoadSensingIndividualCSV_CrackMeter_PressureCell(ByRef MyFILE As String, OptReadProcessedData As Boolean) As SensorCollection
            ' Reads the metadata block and header of a single-node file, then uses only the first
            ' data row to decide which pressure, frequency and thermistor channels exist. Errors
            ' while opening the file or reading the header propagate, while errors while building
            ' channels yield Nothing.
            Dim FF As Integer = FreeFile()
            FileOpen(FF, MyFILE, OpenMode.Input)
            Dim a As String
            Dim MySensor As New SensorCollection(True)
            Dim HEADER_SPLIT As String()
            Dim GOT_COMPLETE_READING As Boolean = True
            Try
            ' The nine metadata lines are read one value each in a fixed order (node, gateway,
            ' model, HW, FW, latitude, longitude, a skipped line, time zone), so a file whose rows
            ' are in a different order fills the wrong fields.
            MySensor.ImportLine(FF, 1, MySensor.NodeID, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.GatewayID, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.Model, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.HW_version, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.FW_version, GOT_COMPLETE_READING)
            MySensor.ImportLineDouble(FF, 1, MySensor.LAT, GOT_COMPLETE_READING)
            MySensor.ImportLineDouble(FF, 1, MySensor.LNG, GOT_COMPLETE_READING)
            ' The eighth metadata line is read into a and then overwritten by the header line, so
            ' its content is never used.
            MySensor.ImportLine(FF, 1, a, False)
            MySensor.ImportLine(FF, 1, MySensor.TimeZone, GOT_COMPLETE_READING)
            MySensor.InputFormat = SensorCollection.INPUT_FORMATS.LoadSensing_CrackMeter
            MySensor.Name = MySensor.NodeID
            MySensor.ID = MySensor.NodeID


            ' The header line comes directly after the metadata; any failure up to here closes the
            ' file and rethrows to the caller.
            a = LineInput(FF)
            Catch
                FileClose(FF)
                Throw
            End Try

            HEADER_SPLIT = a.Split(",")
            RemoveQuoteCharFromArray(HEADER_SPLIT)
            MySensor.MyColor = generateCurveColor()
            MySensor.MyMarker = 1
            MySensor.LineWidth = 1

            'this is a crackmeter module (if here)
            MySensor.GeneralType = GENERAL_TYPES.CrackMeters

            ' Incremented before each channel is assigned its marker and reset after assignment,
            ' so markers run 1 through 10 and the eleventh channel gets 1 again.
            Dim NEXT_MARKER As Integer

            Try
                ' Only the first data row is read; its values decide whether a matched column
                ' becomes a channel, and no readings are stored from it.
                a = LineInput(FF)

                Dim C0 As String() = a.Split(",")

                If C0 Is Nothing Then
                Else
                    RemoveQuoteCharFromArray(C0)

                    Dim FreqSqIn As New List(Of Integer)
                    Dim ThermRES As New List(Of Integer)
                    Dim AtmPressure As New List(Of Integer)

                    Dim IDX As Integer
                    ' OptReadProcessedData chooses between the processed columns ("p",
                    ' "tInCelsius") and the raw ones ("freqSqInDigit", "thermResInOhms"), and the
                    ' same flag is passed to the channel setup calls below.
                    AtmPressure = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "AtmPressure")
                    If OptReadProcessedData Then
                        FreqSqIn = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "p")
                        ThermRES = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "tInCelsius")

                    Else
                        FreqSqIn = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "freqSqInDigit")
                        ThermRES = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "thermResInOhms")
                    End If

                    If AtmPressure.Count > 0 Then
                        IDX = AtmPressure(0)
                        ' If the first data row has fewer fields than the header, this indexing
                        ' throws. The catch below then returns Nothing.
                        If C0(IDX) <> "" Then
                            Dim Ch As New SensorChannel
                            Ch.HEADER_COLUMN_READ = HEADER_SPLIT(IDX)
                            Ch.HEADER_TYPE_VALUE_READ = HEADER_SPLIT(IDX)
                            ' The stored column index is one-based (IDX + 1), and the pressure
                            ' channel always takes channel number 0, so it cannot share a number
                            ' with a frequency channel.
                            Ch.HEADER_COLUMN_INDEX = IDX + 1
                            Ch.ChannelNumber = 0
                            Ch.Name = "AtmPressure mbar"
                            Ch.TYPE = SensorChannel.TYPES.AtmPressure
                            Ch.IsActive = True
                            Ch.UNITS_RAW = "mbar"
                            Ch.UNITS = "mbar"
                            Ch.UseConversionFactor = False
                            Ch.ConversionFactor = 1
                            NEXT_MARKER += 1

                            Ch.MyColor = generateCurveColor()
                            Ch.LineWidth = 1
                            Ch.MyMarker = NEXT_MARKER
                            If NEXT_MARKER > 9 Then NEXT_MARKER = 0

                            MySensor.Sensors.Add(Ch)
                        End If
                    End If
                    If FreqSqIn.Count > 0 Then
                        For I As Integer = 0 To FreqSqIn.Count - 1
                            IDX = FreqSqIn(I)
                            If C0(IDX) <> "" Then
                                Dim Ch As New SensorChannel
                                Ch.HEADER_COLUMN_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_TYPE_VALUE_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_COLUMN_INDEX = IDX + 1
                                ' Channel numbers follow the one-based column position; e.g. a
                                ' frequency column at zero-based index 3 becomes "Ch.4".
                                Ch.ChannelNumber = IDX + 1
                                Ch.Name = "Ch." & Ch.ChannelNumber
                                Ch.TYPE = SensorChannel.TYPES.CRACK_METER
                                Ch.IsActive = True
                                ' Units and conversion for the channel are set inside
                                ' SetLoadSensingCrackMeter, which receives the same raw/processed
                                ' flag used to pick the column.
                                Ch.SetLoadSensingCrackMeter(OptReadProcessedData)
                                NEXT_MARKER += 1

                                Ch.MyColor = generateCurveColor()
                                Ch.LineWidth = 1
                                Ch.MyMarker = NEXT_MARKER
                                If NEXT_MARKER > 9 Then NEXT_MARKER = 0

                                MySensor.Sensors.Add(Ch)
                            End If
                        Next
                    End If
                    If ThermRES.Count > 0 Then
                        For I As Integer = 0 To ThermRES.Count - 1
                            IDX = ThermRES(I)
                            If C0(IDX) <> "" Then
                                Dim Ch As New SensorChannel
                                Ch.HEADER_COLUMN_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_TYPE_VALUE_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_COLUMN_INDEX = IDX + 1
                                Ch.ChannelNumber = IDX + 1
                                Ch.Name = "Ch." & Ch.ChannelNumber & "-TEMP"
                                Ch.HasParentChannel = True
                                ' The parent name is the channel of the frequency column at the
                                ' same position among matched columns, else the thermistor's own.
                                Ch.ParentChannelName = "Ch." & Ch.ChannelNumber
                                ' Example: frequency columns at indexes 3 and 5 and thermistor
                                ' columns at 4 and 6 give "Ch.5-TEMP" with parent "Ch.4" and
                                ' "Ch.7-TEMP" with parent "Ch.6".
                                If I < FreqSqIn.Count Then Ch.ParentChannelName = "Ch." & (FreqSqIn(I) + 1)
                                Ch.TYPE = SensorChannel.TYPES.CRACK_METER_THERM


                                Ch.IsActive = True
                                Ch.SetLoadSensingThermistor(OptReadProcessedData)
                                NEXT_MARKER += 1

                                Ch.MyColor = generateCurveColor()
                                Ch.LineWidth = 1
                                Ch.MyMarker = NEXT_MARKER
                                If NEXT_MARKER > 9 Then NEXT_MARKER = 0

                                MySensor.Sensors.Add(Ch)
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                ' Any failure while building channels, including a first data row shorter than the
                ' header, discards the whole sensor instead of returning a partial one.
                MySensor = Nothing
            End Try


            FileClose(FF)
            ' Nothing is returned when the channel step failed. Only errors in opening the
            ' file or reading the metadata and header escape to the caller.
            Return MySensor

        End Function

        ''' <summary>
        ''' Genera o carica un nuovo futuro Sensor of tipe UCONN SINGLE, DOUBLE OR TRIPLE CURVE
        ''' ma genera un sensore separato per ogni CANALE
        ''' </summary>
        ''' <param name="MyFILE">Path and fileNameOr sensor ID</param>
        ''' <returns>Sensor or nothing if fails</returns>
        Public Shared Function GenerateLoadSensingIndividualCSV_CrackMeter_PressureCell_SplitChannels(ByRef MyFILE As String, OptReadProcessedData As Boolean) As List(Of SensorCollection)
            ' Same metadata, header and first-row analysis as the single-collection builder, but
            ' the channels are gathered in a template collection and one new collection is
            ' produced for each crack-meter channel. Each new collection holds the pressure
            ' channel, the paired thermistor and the crack-meter channel.
            Dim FF As Integer = FreeFile()
            FileOpen(FF, MyFILE, OpenMode.Input)
            Dim a As String
            Dim Coll As New List(Of SensorCollection)
            ' This collection is only a template holding the shared metadata and all channels; it
            ' is never returned itself.
            Dim MySensor As New SensorCollection(False)
            Dim HEADER_SPLIT As String()
            Dim GOT_COMPLETE_READING As Boolean = True
            Try
            MySensor.ImportLine(FF, 1, MySensor.NodeID, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.GatewayID, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.Model, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.HW_version, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, MySensor.FW_version, GOT_COMPLETE_READING)
            MySensor.ImportLineDouble(FF, 1, MySensor.LAT, GOT_COMPLETE_READING)
            MySensor.ImportLineDouble(FF, 1, MySensor.LNG, GOT_COMPLETE_READING)
            MySensor.ImportLine(FF, 1, a, False)
            MySensor.ImportLine(FF, 1, MySensor.TimeZone, GOT_COMPLETE_READING)
            MySensor.InputFormat = SensorCollection.INPUT_FORMATS.LoadSensing_CrackMeter
            MySensor.Name = MySensor.NodeID
            MySensor.ID = MySensor.NodeID


            a = LineInput(FF)
            Catch
                FileClose(FF)
                Throw
            End Try

            HEADER_SPLIT = a.Split(",")
            RemoveQuoteCharFromArray(HEADER_SPLIT)
            MySensor.MyColor = generateCurveColor()
            MySensor.MyMarker = 1
            MySensor.LineWidth = 1

            'this is a crackmeter module (if here)
            MySensor.GeneralType = GENERAL_TYPES.CrackMeters

            Dim NEXT_MARKER As Integer

            Try
                a = LineInput(FF)
                Dim C0 As String() = a.Split(",")

                If C0 Is Nothing Then
                Else
                    RemoveQuoteCharFromArray(C0)

                    Dim FreqSqIn As New List(Of Integer)
                    Dim ThermRES As New List(Of Integer)
                    Dim AtmPressure As New List(Of Integer)
                    Dim IDX As Integer
                    ' The pressure column is matched with the pattern "AtmPressure-" here, not
                    ' "AtmPressure" as in the single-collection builder.
                    AtmPressure = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "AtmPressure-")

                    If OptReadProcessedData Then
                        FreqSqIn = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "p")
                        ThermRES = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "tInCelsius")

                    Else
                        FreqSqIn = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "freqSqInDigit")
                        ThermRES = MatchColHeadersToSensorIndex_HeaderMatch(HEADER_SPLIT, "thermResInOhms")
                    End If

                    If AtmPressure.Count > 0 Then
                        IDX = AtmPressure(0)
                        If C0(IDX) <> "" Then
                            Dim Ch As New SensorChannel
                            Ch.HEADER_COLUMN_READ = HEADER_SPLIT(IDX)
                            Ch.HEADER_TYPE_VALUE_READ = HEADER_SPLIT(IDX)
                            Ch.HEADER_COLUMN_INDEX = IDX + 1
                            Ch.ChannelNumber = 0
                            Ch.Name = "AtmPressure mbar"
                            Ch.TYPE = SensorChannel.TYPES.AtmPressure
                            Ch.IsActive = True
                            Ch.UNITS_RAW = "mbar"
                            Ch.UNITS = "mbar"
                            Ch.UseConversionFactor = False
                            Ch.ConversionFactor = 1
                            NEXT_MARKER += 1

                            Ch.MyColor = generateCurveColor()
                            Ch.LineWidth = 1
                            Ch.MyMarker = NEXT_MARKER
                            If NEXT_MARKER > 9 Then NEXT_MARKER = 0

                            MySensor.Sensors.Add(Ch)
                        End If
                    End If
                    If FreqSqIn.Count > 0 Then
                        For I As Integer = 0 To FreqSqIn.Count - 1
                            IDX = FreqSqIn(I)
                            If C0(IDX) <> "" Then
                                Dim Ch As New SensorChannel
                                Ch.HEADER_COLUMN_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_TYPE_VALUE_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_COLUMN_INDEX = IDX + 1
                                ' Here the channel number is the ordinal among matched frequency
                                ' columns, not the column position; e.g. frequency columns at 3
                                ' and 5 become "Ch.1" and "Ch.2". A column skipped for an empty
                                ' first value still uses up its number.
                                Ch.ChannelNumber = I + 1
                                Ch.Name = "Ch." & Ch.ChannelNumber
                                Ch.TYPE = SensorChannel.TYPES.CRACK_METER
                                Ch.IsActive = True
                                Ch.SetLoadSensingCrackMeter(OptReadProcessedData)
                                NEXT_MARKER += 1

                                Ch.MyColor = generateCurveColor()
                                Ch.LineWidth = 1
                                Ch.MyMarker = NEXT_MARKER
                                If NEXT_MARKER > 9 Then NEXT_MARKER = 0

                                MySensor.Sensors.Add(Ch)
                            End If
                        Next
                    End If
                    If ThermRES.Count > 0 Then
                        For I As Integer = 0 To ThermRES.Count - 1
                            IDX = ThermRES(I)
                            If C0(IDX) <> "" Then
                                Dim Ch As New SensorChannel
                                Ch.HEADER_COLUMN_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_TYPE_VALUE_READ = HEADER_SPLIT(IDX)
                                Ch.HEADER_COLUMN_INDEX = IDX + 1
                                Ch.ChannelNumber = I + 1
                                Ch.Name = "Ch." & Ch.ChannelNumber & "-TEMP"
                                Ch.HasParentChannel = True
                                ' Thermistors take their number from the same ordinal, so the I-th
                                ' thermistor column pairs with the I-th frequency column through
                                ' the shared channel number; e.g. thermistor columns at 4 and 6
                                ' become "Ch.1-TEMP" and "Ch.2-TEMP".
                                Ch.ParentChannelName = "Ch." & Ch.ChannelNumber
                                Ch.TYPE = SensorChannel.TYPES.CRACK_METER_THERM


                                Ch.IsActive = True
                                Ch.SetLoadSensingThermistor(OptReadProcessedData)
                                NEXT_MARKER += 1

                                Ch.MyColor = generateCurveColor()
                                Ch.LineWidth = 1
                                Ch.MyMarker = NEXT_MARKER
                                If NEXT_MARKER > 9 Then NEXT_MARKER = 0

                                MySensor.Sensors.Add(Ch)
                            End If
                        Next
                    End If

                    ' One output collection is built per CRACK_METER channel, so a file with no
                    ' usable frequency column returns an empty list.
                    For I As Integer = 0 To MySensor.Sensors.Count - 1
                        If MySensor.Sensors(I).TYPE = SensorChannel.TYPES.CRACK_METER Then
                            Dim Ch_Loc As New SensorCollection(True)
                            ' CopyBaseInfo fills the new collection from the template; name and ID
                            ' then get a per-channel suffix, e.g. node "N1" and channel 2 give
                            ' name "N1: Ch.2" and ID "N1_Ch_2".
                            MySensor.CopyBaseInfo(Ch_Loc, False)
                            Ch_Loc.Name = MySensor.Name & ": " & MySensor.Sensors(I).Name
                            Ch_Loc.ID = MySensor.ID & "_Ch_" & MySensor.Sensors(I).ChannelNumber
                            Ch_Loc.CONNECTION_TYPE = CONNECTION_TYPES.LocalFile
                            Ch_Loc.LocalFileID = MyFILE


                            ' Channels are added in a fixed order: the pressure channel first,
                            ' then the thermistor with the same channel number, then the
                            ' crack-meter channel itself.
                            For Each S As SensorChannel In MySensor.Sensors
                                'atm presure
                                If S.TYPE = SensorChannel.TYPES.AtmPressure Then
                                    Ch_Loc.Sensors.Add(S.Clone)
                                End If

                            Next
                            For Each S As SensorChannel In MySensor.Sensors
                                If S.ChannelNumber = MySensor.Sensors(I).ChannelNumber Then
                                    If S.TYPE = SensorChannel.TYPES.CRACK_METER_THERM Then
                                        ' ParentChannelName is set on the template's thermistor
                                        ' before Clone is called, so the added copy names this
                                        ' crack-meter channel as its parent.
                                        S.ParentChannelName = MySensor.Sensors(I).Name
                                        Ch_Loc.Sensors.Add(S.Clone)

                                    End If
                                End If
                            Next

                            Ch_Loc.Sensors.Add(MySensor.Sensors(I).Clone)

                            Coll.Add(Ch_Loc)
                        End If
                    Next
                End If
            Catch ex As Exception
                ' A failure in the channel step returns Nothing in place of any collections built
                ' so far.
                Coll = Nothing
            End Try


            FileClose(FF)
            ' The list is empty when no measuring channel was found, and Nothing when the channel step failed.
            Return Coll

        End Function
        ''' <summary>
        ''' Generazione grafici da ThermalString
        ''' 
        ''' 
        ''' DEEPEX 2014 TOOL
        ''' Sensor type (UCONN) double axis
        ''' -- INPUT FILE FORMAT--
        ''' 
        ''' &lt;NodeID>,&lt;GATEWAYID>,&lt;NodeModel>,&lt;HWVersion>,&lt;FWVersion>,&lt;LAT,LNG>,&lt;timezone>
        '''"TIME", ("NAME_CH1","NAME_CH2",...,"NAME_CHX") X TIME STAMPS
        '''x timestamps OAdate,(x chx data base)x timestamps
        ''' 
        ''' 
        ''' </summary>
        ''' <param name="MyFILE">Summary file Path and fileName</param>
        ''' <param name="ECHO">Text to print on Lif file or that s displaued to user at end of import</param>
        ''' <param name="OptImportSensorInfo">if true reimport sensor info</param>
        ''' <param name="OptImportReadings">if true reimport readings</param>
        Public Sub ImportLoadSensingIndividualCSV_Crackmeters(ByRef MyFILE As String, ECHO As String, OptImportSensorInfo As Boolean, ByRef OptImportReadings As Boolean)

            ' Reads a single-node file into this collection. The metadata lines are always
            ' consumed, but they overwrite the fields only when OptImportSensorInfo is set. When
            ' OptImportReadings is set, rows newer than the last stored reading become new
            ' readings, and older rows only fill values for channels added after those readings
            ' were stored.
            Dim FF As Integer = FreeFile()
            FileOpen(FF, MyFILE, OpenMode.Input)
            Dim a As String
            Try

                Dim MIN_DATE As Date
                ' ImportLine always consumes a line to keep the file position aligned; the flag
                ' only decides whether the field is updated.
                ImportLine(FF, 1, NodeID, OptImportSensorInfo)
                ImportLine(FF, 1, GatewayID, OptImportSensorInfo)
                ImportLine(FF, 1, Model, OptImportSensorInfo)
                ImportLine(FF, 1, HW_version, OptImportSensorInfo)
                ImportLine(FF, 1, FW_version, OptImportSensorInfo)
                ImportLineDouble(FF, 1, LAT, OptImportSensorInfo)
                ImportLineDouble(FF, 1, LNG, OptImportSensorInfo)
                ImportLine(FF, 1, a, False)
                ImportLine(FF, 1, TimeZone, OptImportSensorInfo)
                If OptImportReadings Then

                    a = LineInput(FF)
                    Dim HEADER_SPLIT As String() = a.Split(",")
                    RemoveQuoteCharFromArray(HEADER_SPLIT)
                    Dim ChID As New List(Of Integer)
                    ' ChID has one entry per header column, holding the sensor index for that
                    ' column or a negative value when the column maps to no channel.
                    ChID = MatchColHeadersToSensorIndex(HEADER_SPLIT)
                    Dim ID_READ_INDEX As New List(Of Integer)
                    Dim ID_SENSOR_INDEX As New List(Of Integer)
                    ' The two lists are kept parallel: e.g. ChID = {-1, 2, -1, 0} gives column
                    ' indexes {1, 3} and sensor indexes {2, 0}, so column 1 feeds channel 2 and
                    ' column 3 feeds channel 0.
                    For I As Integer = 0 To ChID.Count - 1
                        If ChID(I) >= 0 Then
                            ID_READ_INDEX.Add(I)
                            ID_SENSOR_INDEX.Add(ChID(I))
                        End If
                    Next
                    ' Rows dated after the latest stored reading are treated as new; all others
                    ' are matched against existing readings.
                    MIN_DATE = GetLastReadingDate()
                    Dim ReadingedDateTemp As Date
                    Dim FOUND_DATE_AT_IDX As Integer = -1
                    Do While Not EOF(FF)
                        '"TIME", ("NAME_CH1","NAME_CH2",...,"NAME_CHX") X TIME STAMPS

                        a = LineInput(FF)
                        Dim DATA_SPLIT As String() = a.Split(",")
                        If Not DATA_SPLIT Is Nothing Then

                            DATA_SPLIT(0) = DATA_SPLIT(0).Replace(Chr(34), "")
                            ReadingedDateTemp = dateFromLoadSensCSV_NORMAL_FORMAT(DATA_SPLIT(0))


                            ' Dates are compared as OLE Automation values, and a row whose date
                            ' equals the last stored date falls into the matching branch rather
                            ' than being added again.
                            If ReadingedDateTemp.ToOADate > MIN_DATE.ToOADate Then
                                'creo nuova data
                                Dim MyRead As New SensorCompleteReading
                                ' SetReadingList receives the last channel index (Sensors.Count -
                                ' 1), and values are written to the data point indexed by each
                                ' mapped sensor index.
                                MyRead.SetReadingList(Sensors.Count - 1)

                                MyRead.MyDate = ReadingedDateTemp
                                Dim GOT_DATA As Boolean = False


                                For I As Integer = 0 To ID_READ_INDEX.Count - 1
                                    'add new data point
                                    'and add record values if present
                                    If DATA_SPLIT(ID_READ_INDEX(I)) <> "" Then
                                        GOT_DATA = True
                                        MyRead.READ(ID_SENSOR_INDEX(I)).RAW = DATA_SPLIT(ID_READ_INDEX(I))
                                    End If
                                Next
                                ' A row whose mapped columns are all empty adds no reading.
                                If GOT_DATA Then Readings.Add(MyRead)
                            Else

                                'è un record che mi matcha
                                'dovrebbe solo aggiungere... ma cerchiamo il record matchante
                                If FOUND_DATE_AT_IDX < 0 Then

                                    ' The matching reading is looked up only for the first old
                                    ' row; later rows use the index advanced by one per row, which
                                    ' relies on the file and Readings being in the same date order
                                    ' with no gaps.
                                    FOUND_DATE_AT_IDX = ReadingMatchingIndex(ReadingedDateTemp)
                                End If
                                If Not FOUND_DATE_AT_IDX < 0 Then
                                    ' Only readings that have fewer data points than Sensors are
                                    ' padded; e.g. a reading with 3 points and 5 channels gets 2
                                    ' new points, and only sensor indexes 3 and 4 are filled, so
                                    ' earlier values are never overwritten.
                                    If Not Readings(FOUND_DATE_AT_IDX).READ.Count = Sensors.Count Then
                                        Dim OLD_COUNT As Integer = Readings(FOUND_DATE_AT_IDX).READ.Count
                                        For I As Integer = OLD_COUNT To Sensors.Count - 1
                                            'add new data point
                                            Readings(FOUND_DATE_AT_IDX).READ.Add(New SensorDataPoint)
                                        Next
                                        For I As Integer = 0 To ID_READ_INDEX.Count - 1
                                            'and add record values if present
                                            If ID_SENSOR_INDEX(I) >= OLD_COUNT AndAlso DATA_SPLIT(ID_READ_INDEX(I)) <> "" Then
                                                Readings(FOUND_DATE_AT_IDX).READ(ID_SENSOR_INDEX(I)).RAW = DATA_SPLIT(ID_READ_INDEX(I))
                                            End If
                                        Next
                                    End If
                                    ' The index advances even when the reading needed no padding,
                                    ' so it stays in step with the file rows.
                                    FOUND_DATE_AT_IDX += 1
                                End If

                            End If


                        End If

                    Loop



                End If

            Catch ex As Exception
                ' Any failure, such as a short data row or an unparsable date, stops the import at
                ' that row; the exception text is appended to ECHO, and the readings added so far
                ' are kept.
                ECHO &= ex.ToString & vbNewLine

            End Try

            FileClose(FF)

        End Sub
        ''' <summary>
        ''' Process data depending by geenral instrument type
        ''' </summary>
        Public Sub ProcessReadings()
            ' ProcessedData is cleared first, so every call recomputes it from the current
            ' readings.
            ProcessedData.Clear()
            Dim OptMaxMin As Boolean = False
            Dim Opt3D As Boolean = False
            ' Dispatches on GeneralType; tilt meters are further split by
            ' YieldPointInstrumentType. A type not listed runs no processing routine and leaves
            ' ProcessedData empty.
            Select Case GeneralType
                Case SensorCollection.GENERAL_TYPES.TiltM
                    If YieldPointInstrumentType = INSTRUMENT_TYPES.YieldPoint Then
                        ProcessReadingsTiltMeterYieldPoint()
                    Else


                        ProcessReadingsTiltMeter()
                    End If
                Case SensorCollection.GENERAL_TYPES.LoadC
                    ProcessReadingsLoadCell()
                    OptMaxMin = True

                Case SensorCollection.GENERAL_TYPES.CrackMeters
                    ProcessReadingsCrackMeters()
                    OptMaxMin = True

                Case SensorCollection.GENERAL_TYPES.PiezoC
                    ProcessReadingsPressureCells()
                Case SensorCollection.GENERAL_TYPES.Extensometers
                    ProcessReadingsExtensometers()
                    OptMaxMin = True

                Case SensorCollection.GENERAL_TYPES.PiezoM
                    ProcessReadingsPiezoMeters()
                Case SensorCollection.GENERAL_TYPES.SloughM
                    ProcessReadingsSloughMeters()
                Case SensorCollection.GENERAL_TYPES.RebarForce
                    ProcessReadingsRebarForce()
                    OptMaxMin = True

                Case SensorCollection.GENERAL_TYPES.Convergence
                    ProcessReadingsConvergenceDisplacementMeters()
                    OptMaxMin = True

                ' Concrete strain gauges use the same routine as convergence meters.
                Case SensorCollection.GENERAL_TYPES.ConcreteStrain
                    ProcessReadingsConvergenceDisplacementMeters()
                    OptMaxMin = True

                Case SensorCollection.GENERAL_TYPES.StressMeters
                    ProcessReadings3DstressMeters()
                    Opt3D = True

                Case SensorCollection.GENERAL_TYPES.ThermalString
                    ProcessReadingsThermalString()

                Case SensorCollection.GENERAL_TYPES.GenericSensor
                    ProcessReadingsGeneric()

            End Select
            ' Max/min and alert evaluation run for every type; max/min is requested for load
            ' cells, crack meters, extensometers, rebar force, convergence and concrete strain,
            ' and the 3D option only for stress meters.
            ProcessMaxMinForEachChannel(OptMaxMin, Opt3D)
            ProcessChannelAlertValues(SensorAlerts)
        End Sub
    End Class
End Module
End Namespace
