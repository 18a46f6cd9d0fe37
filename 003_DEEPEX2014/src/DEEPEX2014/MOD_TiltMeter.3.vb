' Loads sensor definitions and readings into SensorCollection objects, from CSV files or, for one
' connection type, from a remote YieldPoint source. GenerateInstrumentList and
' GenerateLoadSensingIndividualCSV build collections and their channels from a file's metadata
' lines and column headers. ImportReadings then walks a list of collections, picks a path from
' each one's connection type and input format, and calls ProcessReadings on each one afterwards.
' The two per-file importers share one scheme: headers are mapped to sensor indices, rows newer
' than the last stored reading are appended, and older rows are merged into stored readings from
' the first one whose time matches. Smaller helpers parse metadata lines, quoted cells, bracketed
' units and date-time text for them.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter

#Region "Class definitions"
    Partial Public Class SensorCollection

        ''' <summary>
        ''' Builds new collections from a file according to ImportManTyp: 0 gives an empty list, 1
        ''' reads a summary CSV together with L, 2 gives at most one collection, and 3 gives the
        ''' split-channel collections. Any other value also returns the empty list, so callers
        ''' always get a list and never Nothing.
        ''' </summary>
        Public Shared Function GenerateInstrumentList(ByRef MyFileName As String, _
                                                      ByRef L As List(Of SensorCollection), _
                                                      ByRef ImportManTyp As Integer, Optional OptReadProcessedData As Boolean = True) As List(Of SensorCollection)
            Dim RET As New List(Of SensorCollection)
            Select Case ImportManTyp

                Case 0  ' none

                Case 1  ' Summary All Sensors in same CSV
                    RET = SensorCollection.LoadSensingGenerateNewSensorListFromSummaryCSV(MyFileName, L)
                Case 2
                    Dim S As SensorCollection = New SensorCollection(False)
                    ' GenerateLoadSensingIndividualCSV returns Nothing when its channel parsing
                    ' fails, and then nothing is added.
                    S = SensorCollection.GenerateLoadSensingIndividualCSV(MyFileName)
                    If Not S Is Nothing Then
                        RET.Add(S)
                    End If

                Case 3
                    Dim RET0 As New List(Of SensorCollection)
                    ' The result is added only when it is a non-empty list, so a Nothing result
                    ' leaves RET empty.
                    RET0 = SensorCollection.GenerateLoadSensingIndividualCSV_CrackMeter_PressureCell_SplitChannels(MyFileName, OptReadProcessedData)
                    If RET0 IsNot Nothing Then
                        If RET0.Count > 0 Then
                            RET.AddRange(RET0)
                        End If
                    End If

            End Select

            Return RET

        End Function


        ''' <summary>
        ''' Refreshes the readings of every collection in L. CONNECTION_TYPE 0 reads
        ''' WorkingDir\_SENSORS\&lt;LocalFileID&gt;, 1 reads
        ''' WorkingDir\_SENSORS\&lt;ID&gt;\&lt;LocalFileID&gt;, and 3 imports remotely only when
        ''' OptAllowRemoteConnection is set. OptResetReadings and OptImportOnlyFromlast reach only
        ''' the remote path.
        ''' </summary>
        Public Shared Sub ImportReadings(ByRef WorkingDir As String,
                                         ByRef L As List(Of SensorCollection),
                                         OptResetReadings As Boolean,
                                         OptImportOnlyFromlast As Boolean,
                                         OptAllowRemoteConnection As Boolean)
            Dim cf As String
            Dim cl As String


            For Each s As SensorCollection In L
                Select Case s.CONNECTION_TYPE
                    Case 0
                        Select Case s.InputFormat
                            Case 1  ' .csv
                                cf = WorkingDir + "\" + "_SENSORS" + "\" + s.LocalFileID
                                ' Every file import passes False for sensor info and True for
                                ' readings, so the metadata lines are read past but do not
                                ' overwrite the collection's stored properties.
                                s.ImportLoadSensingGeneralFileCSV(cf, cl, False, True)
                            Case 2
                                cf = WorkingDir + "\" + "_SENSORS" + "\" + s.LocalFileID
                                s.ImportLoadSensingIndividualCSV(cf, cl, False, True)
                            Case 3
                                cf = WorkingDir + "\" + "_SENSORS" + "\" + s.LocalFileID
                                s.ImportLoadSensingIndividualCSV_Crackmeters(cf, cl, False, True)
                        End Select

                    Case 1
                        Select Case s.InputFormat
                            Case 1
                                cf = WorkingDir + "\_SENSORS" + "\" + s.ID + "\" + s.LocalFileID
                                s.ImportLoadSensingGeneralFileCSV(cf, cl, False, True)
                            Case 2
                                cf = WorkingDir + "\_SENSORS" + "\" + s.ID + "\" + s.LocalFileID
                                s.ImportLoadSensingIndividualCSV(cf, cl, False, True)
                            Case 3
                                cf = WorkingDir + "\_SENSORS" + "\" + s.ID + "\" + s.LocalFileID
                                s.ImportLoadSensingIndividualCSV_Crackmeters(cf, cl, False, True)
                        End Select

                    Case 3
                        ' When remote access is not allowed, this sensor gets no new readings, but
                        ' ProcessReadings below still runs on what it already has.
                        If OptAllowRemoteConnection Then
                            MOD_YIELDPOINT.YieldPointConnect.ImportReadingsYieldPoint(s, OptResetReadings, OptImportOnlyFromlast)
                        End If


                End Select
                ' Runs for every collection, even for one whose connection type or input format
                ' matched no case above.
                s.ProcessReadings()

            Next


        End Sub

        ''' <summary>
        ''' Gives the index of the first stored reading whose timestamp equals tempDate, or -1 when
        ''' there are no readings or none match. The match is an exact equality of OLE Automation
        ''' date values, found by a linear scan.
        ''' </summary>
        Public Function ReadingMatchingIndex(ByRef tempDate As Date) As Integer
            If Me.Readings Is Nothing Then
                Return -1
            End If
            If Me.Readings.Count = 0 Then
                Return -1
            End If
            Dim RET As Integer = -1
            Dim MyDat As Double = tempDate.ToOADate
            Dim i As Integer


            For i = 0 To Me.Readings.Count - 1
                If MyDat = Me.Readings(i).MyDate.ToOADate Then
                    Return i
                End If
            Next


            Return RET

        End Function



        ''' <summary>
        ''' Creates a collection from a single-node CSV. The first nine lines hold metadata, the
        ''' tenth holds column headers, and the eleventh is the first data row, used only to count
        ''' the channels and read their units.
        ''' </summary>
        Public Shared Function GenerateLoadSensingIndividualCSV(ByRef MyFILE As String) As SensorCollection
            ''# open file
            Dim N As Integer
            N = FreeFile()
            FileOpen(N, MyFILE, OpenMode.Input)
            ''# variables
            Dim cl As String
            ' The whole body is wrapped in Try/Finally so the file is closed on every path. An
            ' exception while reading the metadata lines still leaves the method, while an
            ' exception in the channel parsing below turns the result into Nothing.
            Dim RET As SensorCollection = New SensorCollection(True)
            Dim OptImportInfo As Boolean = True
            Try


            ''# get sensor info
            RET.ImportLine(N, 1, RET.NodeID, OptImportInfo)
            RET.ImportLine(N, 1, RET.GatewayID, OptImportInfo)
            RET.ImportLine(N, 1, RET.Model, OptImportInfo)
            RET.ImportLine(N, 1, RET.HW_version, OptImportInfo)
            RET.ImportLine(N, 1, RET.FW_version, OptImportInfo)
            RET.ImportLineDouble(N, 1, RET.LAT, OptImportInfo)
            RET.ImportLineDouble(N, 1, RET.LNG, OptImportInfo)
            ' The eighth metadata line is read only to move past it. Passing False keeps cl
            ' unchanged.
            RET.ImportLine(N, 1, cl, False)
            RET.ImportLine(N, 1, RET.TimeZone, OptImportInfo)

            ' Format 2 selects ImportLoadSensingIndividualCSV in ImportReadings. The node ID also
            ' serves as the name and ID, and ID becomes a folder name when CONNECTION_TYPE is 1.
            RET.InputFormat = 2  ' .csv
            RET.Name = RET.NodeID
            RET.ID = RET.NodeID


            ''# get sensors list
            cl = LineInput(N)
            Dim S_COLS() As String = cl.Split(",")
            RemoveQuoteCharFromArray(S_COLS)
            RET.MyColor = generateCurveColor()
            RET.MyMarker = 1
            RET.LineWidth = 1
            ' The first data row is used only to count channels and read units, and none of its
            ' values are stored as readings.
            cl = LineInput(N)
            Dim nMyMark As Integer
            Try
                Dim CELLCOLs() As String = cl.Split(",")
                RemoveQuoteCharFromArray(CELLCOLs)

                If CELLCOLs IsNot Nothing Then
                    Dim nSensors As Integer = 0
                    Dim i As Integer
                    ' count the numeber of columns with filled values in the second line
                    For i = 1 To CELLCOLs.Length - 1
                        ' Column 0 holds the date-time, so counting starts at column 1.
                        If CELLCOLs(i) <> "" Then nSensors = nSensors + 1
                    Next
                    ' the number of sensors is one half the number of columns
                    nSensors = CInt(nSensors / 2)
                    ' Each channel takes two columns. With 4 filled columns there are 2 channels:
                    ' channel 1 uses columns 1 and 2, and channel 2 uses columns 3 and 4. CInt
                    ' rounds halves to even, so 5 filled columns give 2 channels and 7 give 4.
                    Dim ss As Integer = 1 ' first ss index is at COL=1.. if COL=0 it is the date-time (this is the way the tiltmeter is)
                    For i = 1 To nSensors
                        ss = 1 + ((i - 1) * 2)
                        Dim SNS As New SensorChannel
                        ' The second column of each pair supplies the header that is later matched
                        ' against, and its index is kept as HEADER_COLUMN_INDEX.
                        SNS.HEADER_COLUMN_READ = S_COLS(ss + 1)
                        SNS.HEADER_TYPE_VALUE_READ = S_COLS(ss)
                        SNS.HEADER_COLUMN_INDEX = ss + 1
                        SNS.ChannelNumber = i
                        SNS.Name = "Ch." & SNS.ChannelNumber
                        SNS.IsActive = True
                        ' The units come from the bracketed part of the first cell of the pair in
                        ' the first data row.
                        SNS.UNITS_RAW = GetLoadSensUnitsRaw(CELLCOLs(ss))
                        SNS.UseConversionFactor = True

                        SNS.ConversionFactor = 376.5

                        ' Markers cycle from 1 to 10: the counter is raised before use and reset
                        ' to 0 only after it has passed 9.
                        nMyMark += 1
                        SNS.MyColor = generateCurveColor()
                        SNS.LineWidth = 1
                        SNS.MyMarker = nMyMark
                        If nMyMark > 9 Then nMyMark = 0
                        RET.Sensors.Add(SNS)
                    Next
                End If
            Catch ex As Exception
                ' Parsing errors here are swallowed, and the caller receives Nothing instead of a
                ' half-built collection.
                RET = Nothing
            End Try


            Finally
                FileClose(N)
            End Try
            Return RET


        End Function
        ''' <summary>
        ''' Returns the text between "[" and "]", so "abc[mm]" gives "mm" (iu=3, ie=6, Substring(4,
        ''' 2)). When "[" is the first character, or either bracket is missing, the input comes back
        ''' unchanged.
        ''' </summary>
        Public Shared Function GetLoadSensUnitsRaw(ByRef inp As String) As String
            Dim iu As Integer = inp.IndexOf("[")
            Dim ie As Integer = inp.IndexOf("]")
            Dim RET = inp
            If iu > 0 And ie > 0 Then
                RET = inp.Substring(iu + 1, ie - iu - 1)
            End If
            Return RET
        End Function
        ''' <summary>
        ''' Appends readings from a single-node CSV with the same layout used by
        ''' GenerateLoadSensingIndividualCSV. Columns are matched to existing channels by names of
        ''' the form "value-&lt;NodeID&gt;-Ch&lt;n&gt;". Errors are caught and appended to ECHO, and
        ''' the file is closed afterwards.
        ''' </summary>
        Public Sub ImportLoadSensingIndividualCSV(ByRef MyFILE As String,
                                                            ECHO As String,
                                                            OptImportSensorInfo As Boolean,
                                                            ByRef OptImportReadings As Boolean)


            ''# open file
            Dim N As Integer
            N = FreeFile()
            FileOpen(N, MyFILE, OpenMode.Input)

            ''# variables
            Dim cl As String
            Try

                ''# get sensor info
                ImportLine(N, 1, NodeID, OptImportSensorInfo)
                ImportLine(N, 1, GatewayID, OptImportSensorInfo)
                ImportLine(N, 1, Model, OptImportSensorInfo)
                ImportLine(N, 1, HW_version, OptImportSensorInfo)
                ImportLine(N, 1, FW_version, OptImportSensorInfo)
                ImportLineDouble(N, 1, LAT, OptImportSensorInfo)
                ImportLineDouble(N, 1, LNG, OptImportSensorInfo)
                ' All nine metadata lines must be consumed so that the next LineInput returns the
                ' header row, whatever OptImportSensorInfo is.
                ImportLine(N, 1, cl, False)
                ImportLine(N, 1, TimeZone, OptImportSensorInfo)

                If OptImportReadings Then


                    ''# get sensors list
                    cl = LineInput(N)
                    Dim S_COLS() As String = cl.Split(",")
                    RemoveQuoteCharFromArray(S_COLS)

                    ''# for .csv formats
                    Dim INDXSens As New List(Of Integer)
                    ' The list runs parallel to the header columns and holds the matched sensor
                    ' index, or -1 for the date column and for any unmatched column.
                    INDXSens = MatchColHeadersToSensorIndex_ValueAndChannel(S_COLS)


                    ' When no readings exist yet, this is the default Date value, so every row
                    ' with a properly parsed later time is treated as new.
                    Dim LastReadingDate As Date = GetLastReadingDate()
                    Dim INDXColsFromCSV As New List(Of Integer)
                    Dim INDXSensFromCSV As New List(Of Integer)
                    Dim i As Integer
                    ' Keeps only the matched columns as two parallel lists, column index and
                    ' sensor index. For example, a header mapping of [-1, 0, -1, 1] gives columns
                    ' [1, 3] and sensors [0, 1].
                    For i = 0 To INDXSens.Count - 1
                        If INDXSens(i) >= 0 Then
                            INDXColsFromCSV.Add(i) ' the index of the array from the CSV file (index is the "col number" of the file)
                            INDXSensFromCSV.Add(INDXSens(i)) ' the index of the sensor 
                        End If
                    Next


                    Dim MatchingReadingIndex As Integer = -1
                    Do While Not EOF(N)
                        cl = LineInput(N)
                        Dim newRow() As String = cl.Split(",")
                        If newRow IsNot Nothing Then
                            newRow(0) = newRow(0).Replace("""", "")
                            ''# variables
                            Dim MyDate As Date = dateFromLoadSensCSV_NORMAL_FORMAT(newRow(0))
                            ' A row later than the last stored reading becomes a new reading.
                            ' Otherwise the row is treated as a re-read of an existing reading.
                            If MyDate.ToOADate > LastReadingDate.ToOADate Then
                                ''# combo
                                Dim S0 As New SensorCompleteReading
                                ' The reading is sized from the channel count, so READ can be
                                ' indexed by sensor index.
                                S0.SetReadingList(Me.Sensors.Count - 1)
                                S0.MyDate = MyDate
                                Dim OptExistsOneValue As Boolean = False
                                For i = 0 To INDXColsFromCSV.Count - 1
                                    If newRow(INDXColsFromCSV(i)) <> "" Then
                                        OptExistsOneValue = True
                                        S0.READ(INDXSensFromCSV(i)).RAW = newRow(INDXColsFromCSV(i))
                                    End If
                                Next

                                ' A row in which every matched cell is empty adds no reading.
                                If OptExistsOneValue Then Me.Readings.Add(S0)
                            Else
                                ''# add to reading with matching time, located on MatchingReadingIndex

                                If MatchingReadingIndex < 0 Then
                                    ' The matching reading is looked up only once, from the first
                                    ' older row. Later older rows are assumed to follow the stored
                                    ' readings one for one, and their dates are not checked again.
                                    MatchingReadingIndex = ReadingMatchingIndex(MyDate)
                                End If
                                ' The merge runs only when the stored reading has fewer points
                                ' than there are channels. For example, with 2 points and 4
                                ' channels, two empty points are added and only sensors 2 and 3
                                ' are filled from the row, so existing values are never
                                ' overwritten. The index then moves to the next stored reading.
                                If MatchingReadingIndex >= 0 Then

                                    ''# add new sensor values if any
                                    If Me.Readings(MatchingReadingIndex).READ.Count <> Me.Sensors.Count Then
                                        Dim ss As Integer = Me.Readings(MatchingReadingIndex).READ.Count
                                        For i = ss To Me.Sensors.Count - 1
                                            Me.Readings(MatchingReadingIndex).READ.Add(New SensorDataPoint)
                                        Next
                                        For i = 0 To INDXColsFromCSV.Count - 1
                                            If INDXSensFromCSV(i) >= ss AndAlso newRow(INDXColsFromCSV(i)) <> "" Then Me.Readings(MatchingReadingIndex).READ(INDXSensFromCSV(i)).RAW = newRow(INDXColsFromCSV(i))
                                        Next
                                    End If

                                    ' increase index only when after has matched the last reading on the output file
                                    MatchingReadingIndex += 1
                                End If

                            End If
                        End If
                    Loop
                End If

            Catch ex As Exception
                ' The exception text is appended to ECHO, and the file is still closed below.
                ECHO += ex.ToString + vbNewLine

            End Try
            FileClose(N)


        End Sub

        ''' <summary>
        ''' Always consumes exactly one line of file nF. Only when OptImportInfo is set does it copy
        ''' column iCOL, with its quotes removed, into PARAM. When there are too few columns, or an
        ''' error occurs, PARAM keeps its previous value.
        ''' </summary>
        Public Sub ImportLine(ByRef nF As Double,
                                   ByRef iCOL As Integer,
                                   ByRef PARAM As String,
                                   ByRef OptImportInfo As Boolean)
            Dim cl As String = LineInput(nF)
            If OptImportInfo Then
                Try
                    Dim cArr() As String = cl.Split(",")
                    ' Guards the index: a line with no comma has only column 0, so a request for
                    ' column 1 leaves PARAM untouched.
                    If cArr.Length - 1 >= iCOL Then
                        PARAM = cArr(iCOL).Replace("""", "")
                    End If
                Catch ex As Exception
                    cl = cl
                End Try
            End If
        End Sub


        ''' <summary>
        ''' Same as ImportLine, but the cell is converted to Double. A cell that cannot be converted
        ''' raises an exception that is swallowed, so PARAM is left unchanged.
        ''' </summary>
        Public Sub ImportLineDouble(ByRef nF As Double,
                                   ByRef iCOL As Integer,
                                   ByRef PARAM As Double,
                                   ByRef OptImportInfo As Boolean)
            Dim cl As String = LineInput(nF)
            If OptImportInfo Then
                Try
                    Dim cArr() As String = cl.Split(",")
                    If cArr.Length - 1 >= iCOL Then
                        ' CDbl parses using the current culture, so the decimal separator in the
                        ' file has to match that culture.
                        PARAM = CDbl(cArr(iCOL).Replace("""", ""))
                    End If
                Catch ex As Exception
                    cl = cl
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Strips every double-quote character from each element, in place. A Nothing array is
        ''' ignored.
        ''' </summary>
        Public Shared Sub RemoveQuoteCharFromArray(ByRef sa() As String)
            If sa Is Nothing Then
                Exit Sub
            End If
            Dim i As Integer
            For i = 0 To sa.GetUpperBound(0)
                sa(i) = sa(i).Replace("""", "")
            Next

        End Sub
        ''' <summary>
        ''' Turns "&lt;date&gt; &lt;time&gt;" text into a Date. The date part may use "/", "-" or
        ''' "." and must be ordered year, month, day. The result is rebuilt as MM/dd/yyyy HH:mm:ss
        ''' and parsed with the invariant culture.
        ''' </summary>
        Public Function dateFromLoadSensCSV_NORMAL_FORMAT(ByVal gDateFULL As String) As Date

            Dim s0() As String = gDateFULL.Split(" ")
            Dim gDate As String = s0(0)
            Dim gTime = s0(1)

            Dim s1() As String
            ' When none of the three separators is present, s1 stays Nothing.
            If gDate.Contains("/") = True Then
                s1 = gDate.Split("/")
            ElseIf gDate.Contains("-") Then
                s1 = gDate.Split("-")
            ElseIf gDate.Contains(".") Then
                s1 = gDate.Split(".")
            End If

            Dim y As String
            ' A two-digit year gets the prefix "20", so "14" becomes "2014".
            If s1(0).Length = 4 Then
                y = s1(0)
            Else
                y = "20" + s1(0)
            End If


            ' Single-digit parts are zero-padded because the exact format needs two digits. A date
            ' part "YYYY-M-D" becomes "0M/0D/YYYY".
            If s1(2).Length = 1 Then s1(2) = "0" + s1(2)
            If s1(1).Length = 1 Then s1(1) = "0" + s1(1)

            Dim xdate As String = s1(1) + "/" + s1(2) + "/" + y

            ' Time text is normalized to HH:mm:ss, so "9:05" becomes "09:05" and then "09:05:00".
            If gTime.IndexOf(":") = 1 Then gTime = "0" + gTime
            If gTime.Length = 5 Then gTime = gTime + ":00"

            Dim OutDate As DateTime
            ' When the parse fails, OutDate keeps the default Date value. It then never counts as
            ' newer than any stored reading, and it matches only a stored reading with that same
            ' default value.
            If DateTime.TryParseExact(xdate + " " + gTime, "MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture, Nothing, OutDate) Then
                ''# do nothing
            End If
            Return OutDate
        End Function
        ''' <summary>
        ''' Follows the same steps as dateFromLoadSensCSV_NORMAL_FORMAT and pads the month before
        ''' the day, which yields the same text and the same result.
        ''' </summary>
        Public Function dateFromLoadSensCSV_SUMMARY_FORMAT(ByVal gDateFULL As String) As Date

            Dim s0() As String = gDateFULL.Split(" ")
            Dim gDate As String = s0(0)
            Dim gTime = s0(1)

            Dim s1() As String
            If gDate.Contains("/") = True Then
                s1 = gDate.Split("/")
            ElseIf gDate.Contains("-") Then
                s1 = gDate.Split("-")
            ElseIf gDate.Contains(".") Then
                s1 = gDate.Split(".")
            End If

            Dim y As String
            If s1(0).Length = 4 Then
                y = s1(0)
            Else
                y = "20" + s1(0)
            End If

            If s1(1).Length = 1 Then s1(1) = "0" + s1(1)
            If s1(2).Length = 1 Then s1(2) = "0" + s1(2)


            Dim xdate As String = s1(1) + "/" + s1(2) + "/" + y

            If gTime.IndexOf(":") = 1 Then gTime = "0" + gTime
            If gTime.Length = 5 Then gTime = gTime + ":00"

            Dim OutDate As DateTime
            If DateTime.TryParseExact(xdate + " " + gTime, "MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture, Nothing, OutDate) Then
                ''# do nothing
            End If
            Return OutDate
        End Function

        ''' <summary>
        ''' Returns one entry per header column: the index of the first channel whose
        ''' HEADER_COLUMN_READ equals the header, ignoring case, or -1 when there is none. Returns
        ''' Nothing for a Nothing array.
        ''' </summary>
        Public Function MatchColHeadersToSensorIndex(ByRef sCOLS() As String) As List(Of Integer)
            If sCOLS Is Nothing Then
                Return Nothing
            End If
            ''# create list
            Dim RET As New List(Of Integer)
            Dim i As Integer
            For i = 0 To sCOLS.GetUpperBound(0)
                Dim Becomes As Integer = -1
                Dim ii As Integer
                For ii = 0 To Me.Sensors.Count - 1
                    If sCOLS(i).ToUpper = Me.Sensors(ii).HEADER_COLUMN_READ.ToUpper Then
                        Becomes = ii
                        Exit For
                    End If
                Next
                RET.Add(Becomes)
            Next


            Return RET
        End Function

        ''' <summary>
        ''' Maps each header column to the channel named exactly
        ''' "value-&lt;NodeID&gt;-Ch&lt;ChannelNumber&gt;", case-sensitive, or to -1. With NodeID
        ''' "N1", channel 2 matches only "value-N1-Ch2".
        ''' </summary>
        Public Function MatchColHeadersToSensorIndex_ValueAndChannel(ByRef sCOLS() As String) As List(Of Integer)
            If sCOLS Is Nothing Then
                Return Nothing
            End If
            ''# create list
            Dim RET As New List(Of Integer)
            Dim i As Integer
            For i = 0 To sCOLS.GetUpperBound(0)
                Dim Becomes As Integer = -1
                Dim ii As Integer
                For ii = 0 To Me.Sensors.Count - 1
                    If sCOLS(i) = "value" & "-" & NodeID & "-Ch" & Me.Sensors(ii).ChannelNumber Then
                        Becomes = ii
                        Exit For
                    End If
                Next
                RET.Add(Becomes)
            Next

            Return RET
        End Function

        ''' <summary>
        ''' Same as the single-argument version, but uses StartColValue in place of the fixed prefix
        ''' "value".
        ''' </summary>
        Public Function MatchColHeadersToSensorIndex_ValueAndChannel(ByRef sCOLS() As String, ByRef StartColValue As String) As List(Of Integer)
            If sCOLS Is Nothing Then
                Return Nothing
            End If
            ''# create list
            Dim RET As New List(Of Integer)
            Dim i As Integer
            For i = 0 To sCOLS.GetUpperBound(0)
                Dim Becomes As Integer = -1
                Dim ii As Integer
                For ii = 0 To Me.Sensors.Count - 1
                    If sCOLS(i) = StartColValue & "-" & NodeID & "-Ch" & Me.Sensors(ii).ChannelNumber Then
                        Becomes = ii
                        Exit For
                    End If
                Next
                RET.Add(Becomes)
            Next

            Return RET

        End Function
        ''' <summary>
        ''' Unlike the other matchers, returns only the indices of the columns whose header starts
        ''' with StartColValue, ignoring case. The list can therefore be shorter than the header,
        ''' and it holds column numbers, not sensor indices.
        ''' </summary>
        Public Shared Function MatchColHeadersToSensorIndex_HeaderMatch(ByRef sCOLS() As String, ByRef StartColValue As String) As List(Of Integer)


            ''# create list
            Dim RET As New List(Of Integer)
            Dim i As Integer
            For i = 0 To sCOLS.GetUpperBound(0)
                If sCOLS(i).ToUpper.StartsWith(StartColValue.ToUpper) Then
                    RET.Add(i)
                End If
            Next

            Return RET

        End Function

        ''' <summary>
        ''' Returns the date of the last reading in list order, not the greatest date. With no
        ''' readings the function falls through and returns the default Date value.
        ''' </summary>
        Public Function GetLastReadingDate() As Date
            If Readings.Count > 0 Then
                Return Readings(Readings.Count - 1).MyDate
            End If
        End Function

        ''' <summary>
        ''' Appends readings from a general CSV whose first line is skipped and whose second line
        ''' holds headers matched by HEADER_COLUMN_READ. Rows are dated with the summary date
        ''' format. There is no Catch, so errors reach the caller after the Finally block closes the
        ''' file.
        ''' </summary>
        Public Sub ImportLoadSensingGeneralFileCSV(ByRef MyFILE As String,
                                                            ECHO As String,
                                                            OptImportSensorInfo As Boolean,
                                                            ByRef OptImportReadings As Boolean)

            ''# open file
            Dim N As Integer
            N = FreeFile()
            FileOpen(N, MyFILE, OpenMode.Input)
            ''# variables
            Dim cl As String
            Try
            ' skip first line
            Dim dummyline As String = LineInput(N)

            ''# get sensors list
            cl = LineInput(N)
            Dim S_COLS() As String = cl.Split(",")
            RemoveQuoteCharFromArray(S_COLS)
            Dim INDXSensor As New List(Of Integer)
            ' The column and sensor mapping is built the same way as in
            ' ImportLoadSensingIndividualCSV, only by header name instead of the
            ' value-node-channel pattern.
            INDXSensor = MatchColHeadersToSensorIndex(S_COLS)

            ''# index of valid column of file-sensor cropped
            Dim INDXColsFromCSV As New List(Of Integer)
            Dim INDXSensFromCSV As New List(Of Integer)
            Dim i As Integer
            For i = 0 To INDXSensor.Count - 1
                If INDXSensor(i) >= 0 Then
                    INDXColsFromCSV.Add(i) ' the index of the array from the CSV file (index is the "col number" of the file)
                    INDXSensFromCSV.Add(INDXSensor(i)) ' the index of the sensor 
                End If
            Next

            ' New-versus-merge handling is the same as in the individual importer: later rows are
            ' appended, and older rows are merged into the stored readings from the first exact
            ' time match.
            Dim LastReadingDate As Date = GetLastReadingDate()
            Dim MatchingReadingIndex As Integer = -1
            Do While Not EOF(N)
                cl = LineInput(N)
                Dim newRow() As String = cl.Split(",")
                If newRow IsNot Nothing Then
                    newRow(0) = newRow(0).Replace("""", "")
                    ''# variables
                    Dim MyDate As Date = dateFromLoadSensCSV_SUMMARY_FORMAT(newRow(0))
                    If MyDate.ToOADate > LastReadingDate.ToOADate Then
                        ''# combo
                        Dim S0 As New SensorCompleteReading
                        S0.SetReadingList(Me.Sensors.Count - 1)
                        S0.MyDate = MyDate
                        Dim OptExistsOneValue As Boolean = False
                        For i = 0 To INDXColsFromCSV.Count - 1
                            If newRow(INDXColsFromCSV(i)) <> "" Then
                                OptExistsOneValue = True
                                S0.READ(INDXSensFromCSV(i)).RAW = newRow(INDXColsFromCSV(i))
                            End If
                        Next

                        If OptExistsOneValue Then Me.Readings.Add(S0)
                    Else
                        If MatchingReadingIndex < 0 Then
                            MatchingReadingIndex = ReadingMatchingIndex(MyDate)
                        End If
                        If MatchingReadingIndex >= 0 Then
                            ''# add new sensor values if any
                            If Me.Readings(MatchingReadingIndex).READ.Count <> Me.Sensors.Count Then
                                ' Only the missing trailing points are added and filled, so values
                                ' already stored for the earlier channels stay as they are.
                                Dim ss As Integer = Me.Readings(MatchingReadingIndex).READ.Count
                                For i = ss To Me.Sensors.Count - 1
                                    Me.Readings(MatchingReadingIndex).READ.Add(New SensorDataPoint)
                                Next
                                For i = 0 To INDXColsFromCSV.Count - 1
                                    If INDXSensFromCSV(i) >= ss AndAlso newRow(INDXColsFromCSV(i)) <> "" Then Me.Readings(MatchingReadingIndex).READ(INDXSensFromCSV(i)).RAW = newRow(INDXColsFromCSV(i))
                                Next
                            End If

                            ' increase index only when after has matched the last reading on the output file
                            MatchingReadingIndex += 1
                        End If
                    End If
                End If
            Loop

            Finally
                ' Closes the file on both normal exit and exception.
                FileClose(N)
            End Try


        End Sub

    End Class
#End Region

End Module
End Namespace
