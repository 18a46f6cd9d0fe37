' Looks up sensor channels and processed entries by TYPE code and turns a collection's time series
' into plain arrays, one element per entry of Readings in the same order. A channel's position in
' Sensors doubles as its position in each reading's READ list, which is how the per-type array
' methods line up values with channels. Lookups that find nothing return Nothing or -1 rather than
' empty results, so callers must check. Clone builds a new collection from CopyBaseInfo plus
' cloned channels and copies no readings itself. ReadingIndexAtDate relies on Readings being
' sorted by ascending MyDate.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter
    Partial Public Class SensorCollection

        ''' <summary>
        ''' Widens maxDelta and minDelta over every channel in every collection of L whose TYPE is
        ''' in VAL_CHANNEL_TYPES. Both start at 0, so zero is always inside the range: channel
        ''' deltas with MaxDelta 3.2 and MinDelta 1.5 give maxDelta 3.2 and minDelta 0, and no
        ''' matching channel at all leaves both at 0.
        ''' </summary>
        Public Shared Sub ReturnMaxMinDeltaSelectedChannels(ByRef L As List(Of SensorCollection), ByRef VAL_CHANNEL_TYPES As List(Of Integer), ByRef maxDelta As Double, ByRef minDelta As Double)
            maxDelta = 0.0#
            minDelta = 0.0#
            For Each S As SensorCollection In L
                Dim MyL As List(Of Integer) = S.ReturnMatchingSensorIndexList(VAL_CHANNEL_TYPES)
                ' The Nothing check is required because the list overload returns Nothing, not an
                ' empty list, when no channel matches.
                If MyL IsNot Nothing Then
                    If MyL.Count > 0 Then
                        For Each ch As Integer In MyL
                            maxDelta = Math.Max(S.Sensors(ch).MaxDelta, maxDelta)
                            minDelta = Math.Min(S.Sensors(ch).MinDelta, minDelta)
                        Next
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns only the first channel with the type, or -1; every per-type array method below
        ''' uses this, so later channels of the same type are never reached through them.
        ''' </summary>
        Public Function ReturnMatchingSensorIndex(ByRef TYPE_SENSOR As Integer) As Integer
            For s As Integer = 0 To Sensors.Count - 1
                If Sensors(s).TYPE = TYPE_SENSOR Then
                    Return s
                End If
            Next
            Return -1
        End Function
        Public Function ReturnMatchingSensorIndexList(ByRef TYPE_SENSOR As Integer) As List(Of Integer)
            Dim MyList As New List(Of Integer)
            For s As Integer = 0 To Sensors.Count - 1
                If Sensors(s).TYPE = TYPE_SENSOR Then
                    MyList.Add(s)
                End If
            Next
            ' An empty match gives Nothing rather than a zero-length list.
            If MyList.Count = 0 Then Return Nothing
            Return MyList
        End Function
        ''' <summary>
        ''' Indices come out in Sensors order whatever the order of TYPE_SENSOR, and each channel is
        ''' added at most once even if a type is repeated in the list.
        ''' </summary>
        Public Function ReturnMatchingSensorIndexList(ByRef TYPE_SENSOR As List(Of Integer)) As List(Of Integer)
            Dim MyList As New List(Of Integer)
            For s As Integer = 0 To Sensors.Count - 1
                If TYPE_SENSOR.Contains(Sensors(s).TYPE) Then
                    MyList.Add(s)
                End If
            Next
            If MyList.Count = 0 Then Return Nothing
            Return MyList
        End Function
        ''' <summary>
        ''' Converts each reading's MyDate to an OLE Automation date (a Double of days) so the
        ''' result lines up index for index with the value arrays below.
        ''' </summary>
        Public Sub PassDateToDouble(ByRef MyD2() As Double)
            On Error Resume Next
            Dim Endindex As Integer = Readings.Count - 1
            ' No readings gives MyD2 = Nothing, not a zero-length array.
            If Endindex < 0 Then
                MyD2 = Nothing
                Exit Sub
            End If
            ReDim MyD2(Endindex)
            For i As Integer = 0 To Endindex
                MyD2(i) = Readings(i).MyDate.ToOADate
            Next
        End Sub
        ''' <summary>
        ''' The matched channel index is applied to each reading's READ list, so this assumes every
        ''' reading stores its channels in the same positions as Sensors.
        ''' </summary>
        Public Function ReturnResultDeltaArray(ByRef TYPE_SENSOR As Integer) As Double()
            If Readings.Count = 0 Then Return Nothing
            Dim MyIndex As Integer = ReturnMatchingSensorIndex(TYPE_SENSOR)
            If MyIndex < 0 Then Return Nothing
            Dim EndIndex As Integer = Readings.Count - 1
            Dim MyA() As Double = New Double(EndIndex) {}
            For i As Integer = 0 To EndIndex
                MyA(i) = Readings(i).READ(MyIndex).DELTA
            Next
            Return MyA
        End Function
        Public Function ReturnResultValueArray(ByRef TYPE_SENSOR As Integer) As Double()
            If Readings.Count = 0 Then Return Nothing
            Dim MyIndex As Integer = ReturnMatchingSensorIndex(TYPE_SENSOR)
            If MyIndex < 0 Then Return Nothing
            Dim EndIndex As Integer = Readings.Count - 1
            Dim MyR() As Double = New Double(EndIndex) {}
            For i As Integer = 0 To EndIndex
                MyR(i) = Readings(i).READ(MyIndex).VALUE
            Next
            Return MyR
        End Function
        ''' <summary>
        ''' Takes the channel position directly with no type lookup and no range check, so
        ''' CHANNEL_INDX must be valid for the READ list of every reading.
        ''' </summary>
        Public Function ReturnChannelResultValueArray(ByRef CHANNEL_INDX As Integer) As Double()
            If Readings.Count = 0 Then Return Nothing
            Dim EndIndex As Integer = Readings.Count - 1
            Dim MyR() As Double = New Double(EndIndex) {}
            For i As Integer = 0 To EndIndex
                MyR(i) = Readings(i).READ(CHANNEL_INDX).VALUE
            Next
            Return MyR
        End Function
        Public Function ReturnChannelRawValueArray(ByRef CHANNEL_INDX As Integer) As Double()
            If Readings.Count = 0 Then Return Nothing
            Dim EndIndex As Integer = Readings.Count - 1
            Dim MyR() As Double = New Double(EndIndex) {}
            For i As Integer = 0 To EndIndex
                ' RAW is text; CDbl parses it with the current culture and raises an error for
                ' text that is not numeric.
                MyR(i) = CDbl(Readings(i).READ(CHANNEL_INDX).RAW)
            Next
            Return MyR
        End Function
        Public Function ReturnChannelResultDeltaArray(ByRef CHANNEL_INDX As Integer) As Double()
            If Readings.Count = 0 Then Return Nothing
            Dim EndIndex As Integer = Readings.Count - 1
            Dim MyR() As Double = New Double(EndIndex) {}
            For i As Integer = 0 To EndIndex
                MyR(i) = Readings(i).READ(CHANNEL_INDX).DELTA
            Next
            Return MyR
        End Function
        Public Function ReturnMathcingSensorChannel(ByRef TYPE_SENSOR As Integer) As SensorChannel
            Dim MyIndex As Integer = ReturnMatchingSensorIndex(TYPE_SENSOR)
            If MyIndex < 0 Then Return Nothing
            Return Sensors(MyIndex)
        End Function
        ''' <summary>
        ''' Same lookup as the delta and value arrays, but returns the raw strings unconverted.
        ''' </summary>
        Public Function ReturnResultRawArray(ByRef TYPE_SENSOR As Integer) As String()
            If Readings.Count = 0 Then Return Nothing
            Dim MyIndex As Integer = ReturnMatchingSensorIndex(TYPE_SENSOR)
            If MyIndex < 0 Then Return Nothing
            Dim EndIndex As Integer = Readings.Count - 1
            Dim MyA() As String = New String(EndIndex) {}
            For i As Integer = 0 To EndIndex
                MyA(i) = Readings(i).READ(MyIndex).RAW
            Next
            Return MyA
        End Function
        ''' <summary>
        ''' Returns the first ProcessedData entry with the given TYPE, or -1 when ProcessedData is
        ''' Nothing, empty or has no match.
        ''' </summary>
        Public Function ReturnMatchingProcessedIndex(ByRef TYPE_DATA As Integer) As Integer
            If ProcessedData Is Nothing Then Return -1
            If ProcessedData.Count = 0 Then Return -1
            For s As Integer = 0 To ProcessedData.Count - 1
                If ProcessedData(s).TYPE = TYPE_DATA Then
                    Return s
                End If
            Next
            Return -1
        End Function
        Public Function ReturnProcessedResultArray(ByRef TYPE_DATA As Integer) As Double()
            Dim MyIndex As Integer = ReturnMatchingProcessedIndex(TYPE_DATA)
            If MyIndex < 0 Then Return Nothing
            Return ProcessedData(MyIndex).val
        End Function
        ''' <summary>
        ''' Unlike the single-index lookup this has no Nothing check on ProcessedData, and it
        ''' returns an empty list (not Nothing) when entries exist but none match.
        ''' </summary>
        Public Function ReturnListOfMatchingProcessedResults(ByRef TYPE_DATA As Integer) As List(Of Integer)
            If ProcessedData.Count = 0 Then Return Nothing
            Dim res As New List(Of Integer)
            For s As Integer = 0 To ProcessedData.Count - 1
                If ProcessedData(s).TYPE = TYPE_DATA Then
                    res.Add(s)
                End If
            Next
            Return res
        End Function
        Public Function Clone() As SensorCollection
            ' Builds the copy from metadata with Name, TAG and ID included, then appends a clone
            ' of each channel; Readings and ProcessedData are not filled here.
            Dim v As SensorCollection = New SensorCollection(False)
            CopyBaseInfo(v, True)
            For Each sensor As SensorChannel In Sensors
                v.Sensors.Add(sensor.Clone)
            Next
            Return v
        End Function
        ''' <summary>
        ''' OptCopyNameTagID = False lets a caller copy all descriptive fields onto a collection
        ''' that keeps its own Name, TAG and ID.
        ''' </summary>
        Public Sub CopyBaseInfo(ByRef v As SensorCollection, OptCopyNameTagID As Boolean)
            If OptCopyNameTagID Then
                v.Name = Name
                v.TAG = TAG
                v.ID = ID
            End If
            v.NodeID = NodeID
            v.MyDIR = MyDIR
            v.GatewayID = GatewayID
            v.Model = Model
            v.HW_version = HW_version
            v.FW_version = FW_version
            v.LAT = LAT
            v.LNG = LNG
            v.x = x
            v.y = y
            v.z = z
            v.X_Pixel = X_Pixel
            v.Y_Pixel = Y_Pixel
            v.X_Pixel_Key = X_Pixel_Key
            v.Y_Pixel_Key = Y_Pixel_Key
            v.DateCreated = DateCreated
            v.TimeZone = TimeZone
            v.InputFormat = InputFormat
            v.GeneralType = GeneralType
            v.CONNECTION_TYPE = CONNECTION_TYPE
            v.RemoteFileURL = RemoteFileURL
            v.LocalFileID = LocalFileID
            v.CONNECTION_TYPE_INFO = CONNECTION_TYPE_INFO
            v.RemoteInfoFileURL = RemoteInfoFileURL
            ' TAGS and AlertTags are appended to whatever v already holds rather than replacing
            ' it, so calling this twice on the same target duplicates tags.
            For Each tg As String In TAGS
                v.TAGS.Add(tg)
            Next
            v.MyMarker = MyMarker
            v.MyColor = MyColor
            v.LineWidth = LineWidth
            v.IsActive = IsActive
            v.RequiresLogin = RequiresLogin
            v.Pass = Pass
            v.UserID = UserID
            v.Depth = Depth
            v.Bulbed = Bulbed
            v.LocationDescription = LocationDescription
            v.azimuth = azimuth
            v.borehole = borehole
            v.dip = dip
            v.elastic_limit_fce = elastic_limit_fce
            v.elastic_limit_pct = elastic_limit_pct
            v.head_exclusion_length = head_exclusion_length
            v.installed_by = installed_by
            v.instrument_length = instrument_length
            v.instrument_stiffness = instrument_stiffness
            v.notes = notes
            v.plastic_limit_fce = plastic_limit_fce
            v.plastic_limit_pct = plastic_limit_pct
            v.plated = plated
            v.ports_num = ports_num
            v.purpose = purpose
            v.reference_anchor = reference_anchor
            v.stacked = stacked
            v.ultimate_limit_fce = ultimate_limit_fce
            v.ultimate_limit_pct = ultimate_limit_pct
            v.gauge_length = gauge_length
            v.YieldPointInstrumentType = YieldPointInstrumentType
            v.AlertTags.AddRange(AlertTags)
        End Sub
        ''' <summary>
        ''' Thin wrapper over ReadingIndexAtDate that returns the reading itself or Nothing.
        ''' </summary>
        Public Function ReadingAtDate(ByRef MyDT As Date) As SensorCompleteReading
            If Readings Is Nothing Then Return Nothing
            If Readings.Count = 0 Then Return Nothing
            Dim ReadIndex As Integer = ReadingIndexAtDate(MyDT)
            If ReadIndex >= 0 Then Return Readings(ReadIndex)
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the index of the latest reading dated at or before MyDT, comparing dates as OLE
        ''' Automation doubles; -1 when there are no readings or MyDT is earlier than the first one.
        ''' </summary>
        Public Function ReadingIndexAtDate(ByRef MyDT As Date) As Integer
            If Readings Is Nothing Then Return -1
            If Readings.Count = 0 Then Return -1
            Dim dvalue As Double = MyDT.ToOADate
            If Me.Readings(0).MyDate.ToOADate > dvalue Then Return -1
            Dim ListIndex As Integer = Me.Readings.Count - 1
            ' Any date at or after the last reading maps to the last index, with no upper cutoff.
            If dvalue >= Me.Readings(ListIndex).MyDate.ToOADate Then Return ListIndex
            ' Up to 501 readings are simply scanned backwards one by one.
            If ListIndex <= 500 Then
                For s As Integer = ListIndex To 0 Step -1
                    If Me.Readings(s).MyDate.ToOADate <= dvalue Then Return s
                Next
            Else
                Dim MinIndex As Integer
                ' Larger lists are searched backwards in blocks of 100: if the reading at the
                ' block's lower end is at or before the target, the answer lies inside the block
                ' and is scanned downward. With 1000 readings the first block is 999 down to 899;
                ' if Readings(899) is later than the target, the next block is 899 down to 799.
                For s As Integer = ListIndex To 0 Step -100
                    MinIndex = Math.Max(s - 100, 0)
                    If Me.Readings(MinIndex).MyDate.ToOADate <= dvalue Then
                        For x As Integer = s To MinIndex Step -1
                            If Me.Readings(x).MyDate.ToOADate <= dvalue Then Return x
                        Next
                    End If
                Next
            End If
            ' With sorted readings this is not reached, since the earlier check already returned
            ' -1 for dates before the first reading.
            Return -1
        End Function

    End Class
End Module
End Namespace
