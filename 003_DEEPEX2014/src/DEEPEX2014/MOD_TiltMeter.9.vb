' Counts and fills the rows of a summary report grid from a list of sensor collections.
' GetNumberOfMatchingRowsForReport totals the rows that the selected general types contribute: for
' each general type group it fetches an index list, then counts matching channels or processed
' results. The Update routines walk a list of collection indices, then each collection's matching
' processed results or channels, and write one row per match into s. In s the first index is the
' column and the second is the row. The row counter is passed ByRef and is advanced before each
' row is written, so successive calls append after the last row already filled.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter
    Partial Public Class SensorCollection
        ''' <summary>
        ''' Public channel-type codes. 14 is also the literal channel type that the row count passes
        ''' for general types 11 and 13.
        ''' </summary>
        Public Const SHAPE_TYPE_RECT_FILL_X As Integer = 14
        Public Const SHAPE_TYPE_WATER As Integer = 16
        ''' <summary>
        ''' Returns the number of report rows for L. Each general type group is looked up once, and
        ''' its size is added through a counter chosen for that group. Groups 1 and 0 add collection
        ''' and total channel counts. Group 12 adds processed-result matches. Every other group adds
        ''' matches for one to three channel types. TYPS restricts which groups are counted. When it
        ''' is Nothing, every group listed here is counted.
        ''' </summary>
        Shared Function GetNumberOfMatchingRowsForReport(ByRef L As List(Of SensorCollection), Optional ByRef TYPS As List(Of Integer) = Nothing) As Integer
            'so based on L of sensors, determine how many rows we need for the report
            Dim iCount As Integer = 0
            ' This new list is only a placeholder; every group lookup below replaces it with the
            ' list returned for that group.
            Dim iL As List(Of Integer)
            iL = New List(Of Integer)
            Dim iType As Integer
            ' With no filter, all groups are counted and L.Count is not checked first. With a
            ' filter, counting only happens when L holds at least one collection, so an empty L
            ' gives 0.
            If TYPS Is Nothing Then
                'processed data: 1. roe, 2. event, 3. residual
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 1)
                ' A Nothing index list means the group is absent and adds nothing. The sum does
                ' not depend on the order in which the groups are visited.
                If Not iL Is Nothing Then
                    iCount += iL.Count  'each shape adds one row
                End If
                ' General type 6 is counted by its channels of type 5, not by its number of
                ' collections.
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 6)
                If Not iL Is Nothing Then
                    iType = 5 'event metadata
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 2)
                If Not iL Is Nothing Then
                    iType = 3 'quick load or DE: event data
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 7)
                If Not iL Is Nothing Then
                    iType = 8 'quick load temps
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 11)
                If Not iL Is Nothing Then
                    iType = 14 'quick load fill 1 x channel
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                ' General types 11 and 13 both count channel type 14, but each against its own
                ' index list, so a collection is only counted under the group it belongs to.
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 13)
                If Not iL Is Nothing Then
                    iType = 14 'quick load fill 5 x channel
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 4)
                If Not iL Is Nothing Then
                    iType = 7 'quick load: load
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 12)
                If Not iL Is Nothing Then
                    iType = 4  'quick load canopy load: for canopy tilt meter entry for deconv vs response figure
                    ' This is the only group counted through processed results instead of raw
                    ' channels, so its rows follow processed-result matches.
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingProcessedChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 10)
                If Not iL Is Nothing Then
                    iType = 20 'quick load max load: for sl graph
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 3)
                If Not iL Is Nothing Then
                    iType = 12 'quick load sl
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 8)
                ' Group 8 contributes two channel types. For example, if its collections hold 3
                ' channels of type 0 and 1 of type 6, the group adds 4 rows.
                If Not iL Is Nothing Then
                    iType = 0 'quick compare current value
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                    'compare roe
                    iType = 6
                    nShape = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 5)
                If Not iL Is Nothing Then
                    iType = 13 'special EE list
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                End If
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 9)
                If Not iL Is Nothing Then
                    ' Group 9 contributes channel types 9, 10 and 11, added one after another
                    ' against the same index list.
                    iType = 9
                    Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                    iCount += nShape
                    'type 10
                    iCount += SensorCollection.GetNumberOfMatchingChannels(L, iL, 10)
                    iCount += SensorCollection.GetNumberOfMatchingChannels(L, iL, 11)
                End If
                'count the shapes
                iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 0)
                If Not iL Is Nothing Then
                    ' For group 0 every channel of every collection in the group counts. This
                    ' helper takes the index list first and the sensor list second, the reverse of
                    ' the other counters.
                    Dim nShape As Integer = SensorCollection.GetTotalNumberOfChannelsInSensorList(iL, L)
                    iCount += nShape
                End If
            Else
                ' The filtered branch repeats the same per-group rules, but each group only runs
                ' when its general type number is present in TYPS.
                If L.Count > 0 Then
                    'processed data: 1. roe, 2. event, 3. residual
                    If TYPS.Contains(1) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 1)
                        If Not iL Is Nothing Then
                            iCount += iL.Count  'each shape adds one row
                        End If
                    End If
                    If TYPS.Contains(6) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 6)
                        If Not iL Is Nothing Then
                            iType = 5 'event metadata
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(2) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 2)
                        If Not iL Is Nothing Then
                            iType = 3 'quick load or DE: event data
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(7) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 7)
                        If Not iL Is Nothing Then
                            iType = 8 'quick load temps
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(11) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 11)
                        If Not iL Is Nothing Then
                            iType = 14 'quick load fill 1 x channel
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(13) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 13)
                        If Not iL Is Nothing Then
                            iType = 14 'quick load fill 5 x channel
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(4) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 4)
                        If Not iL Is Nothing Then
                            iType = 7 'quick load: load
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(12) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 12)
                        If Not iL Is Nothing Then
                            iType = 4  'quick load canopy load: for canopy tilt meter entry for deconv vs response figure
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingProcessedChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(10) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 10)
                        If Not iL Is Nothing Then
                            iType = 20 'quick load max load: for sl graph
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(3) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 3)
                        If Not iL Is Nothing Then
                            iType = 12 'quick load sl
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(8) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 8)
                        If Not iL Is Nothing Then
                            iType = 0 'quick compare current value
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                            'compare roe
                            iType = 6
                            ' Type 6 is added directly here, but it gives the same total as the
                            ' unfiltered branch.
                            iCount += SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                        End If
                    End If
                    If TYPS.Contains(5) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 5)
                        If Not iL Is Nothing Then
                            iType = 13 'special EE list
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                        End If
                    End If
                    If TYPS.Contains(9) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 9)
                        If Not iL Is Nothing Then
                            iType = 9
                            Dim nShape As Integer = SensorCollection.GetNumberOfMatchingChannels(L, iL, iType)
                            iCount += nShape
                            'type 10
                            iCount += SensorCollection.GetNumberOfMatchingChannels(L, iL, 10)
                            iCount += SensorCollection.GetNumberOfMatchingChannels(L, iL, 11)
                        End If
                    End If
                    'count the shapes
                    If TYPS.Contains(0) Then
                        iL = SensorCollection.ReturnIndexListBasedOnGeneralType(L, 0)
                        If Not iL Is Nothing Then
                            Dim nShape As Integer = SensorCollection.GetTotalNumberOfChannelsInSensorList(iL, L)
                            iCount += nShape
                        End If
                    End If
                End If
            End If
            ' The result is a plain sum of the group counts. Duplicate entries in TYPS do not
            ' double a group, because Contains is tested once per group.
            GetNumberOfMatchingRowsForReport = iCount
        End Function
        ''' <summary>
        ''' Appends processed-value rows for every collection whose index is in iLST. L is the full
        ''' list and iLST selects from it. Because i is shared ByRef, each collection's rows follow
        ''' on from the previous collection's.
        ''' </summary>
        Shared Sub UpdateSummaryReportRowsForSensorsAndProcessedValue(ByRef s(,) As String, ByRef i As Integer, ByRef iLST As List(Of Integer), ByRef L As List(Of SensorCollection), ByVal TYP_PROCESSED_RESULTS As Integer, ByRef MyDATE As Date, ByRef iRound As Integer, ByRef OptExpandedMode As Integer)
            'L is the full sensor list of sensor collection
            'you need to update the row information based on the contents of iLST
            'we are iterating through sensors and not channels
            Dim ii As Integer
            ' A missing or empty index list writes nothing and leaves i unchanged.
            If iLST Is Nothing Then
                Exit Sub
            End If
            If iLST.Count = 0 Then
                Exit Sub
            End If
            For Each ii In iLST
                ' Each value in iLST must be a valid index into L. The per-collection routine
                ' handles the row advance.
                SensorCollection.UpdateSummaryReportRowsFromSensorAndProcessedValue(s, i, L(ii), TYP_PROCESSED_RESULTS, MyDATE, iRound, OptExpandedMode)
            Next
        End Sub
        ''' <summary>
        ''' Writes one row per processed result of o whose type matches TYP_PROCESSED_RESULTS. The
        ''' matching indices come from the collection, and each one is passed on as the
        ''' processed-data index for the channel-level row writer.
        ''' </summary>
        Shared Sub UpdateSummaryReportRowsFromSensorAndProcessedValue(ByRef s(,) As String, ByRef i As Integer, ByRef o As SensorCollection, ByVal TYP_PROCESSED_RESULTS As Integer, ByRef MyDATE As Date, ByRef iRound As Integer, ByRef OptExpandedMode As Integer)
            'tpye results: includes:   0. none, 1. roe, 2. event, 3. residual, 4. LT, 5. LRT, 6. LET
            'this subroutine is useful for 0. none, 1. roe, 2. event, 3. residual
            Dim lstCH As New List(Of Integer)
            Dim iMatchedValue As Integer
            ' When there is no match, the routine exits without advancing i, so the caller's row
            ' position stays where it was.
            lstCH = o.ReturnListOfMatchingProcessedResults(TYP_PROCESSED_RESULTS)
            If lstCH Is Nothing Then
                Exit Sub
            End If
            If lstCH.Count = 0 Then
                Exit Sub
            End If
            For Each iMatchedValue In lstCH
                ' i is incremented before writing. A caller starting at 0 therefore fills row 1
                ' first, and on return i points at the last row written.
                i = i + 1
                UpdateSummaryReportRowFromSensorAndProcessedValueChannel(s, i, o, TYP_PROCESSED_RESULTS, MyDATE, iRound, iMatchedValue, OptExpandedMode)
            Next
        End Sub
        ''' <summary>
        ''' Fills the single row i for the first processed result of o that matches the type. Unlike
        ''' the plural routine, it does not advance i, and it always leaves the alert column blank.
        ''' </summary>
        Shared Sub UpdateSummaryReportRowFromSensorAndProcessedValue(ByRef s(,) As String, ByRef i As Integer, ByRef o As SensorCollection, ByVal TYP_PROCESSED_RESULTS As Integer, ByRef MyDATE As Date, ByRef iRound As Integer, ByRef OptExpandedMode As Integer)
            'tpye results: includes:   0. none, 1. roe, 2. event, 3. residual, 4. LT, 5. LRT, 6. LET
            Dim iMatchedRESULT As Integer
            ' Columns 0 to 4 and 6 to 7 are written whether or not data exists. Column 1 stays
            ' "N/A" in this routine.
            s(0, i) = o.Name
            s(1, i) = "N/A"
            ' Coordinates are stored in the order z, x, y in columns 2 to 4. Each is rounded to 3
            ' decimals and converted to text implicitly.
            s(2, i) = Math.Round(o.z, 3)
            s(3, i) = Math.Round(o.x, 3)
            s(4, i) = Math.Round(o.y, 3)
            s(6, i) = SensorProcessedResults.GetDescription(TYP_PROCESSED_RESULTS)
            s(7, i) = SensorProcessedResults.GetUnits(TYP_PROCESSED_RESULTS)
            ' A negative index means the collection has no processed result of this type, and the
            ' value columns are blanked below.
            iMatchedRESULT = o.ReturnMatchingProcessedIndex(TYP_PROCESSED_RESULTS)
            If iMatchedRESULT > -1 Then
                ' A negative reading index means no reading on MyDATE. Column 5 then shows the
                ' date of the reading found, as text.
                Dim iRD As Integer = o.ReturnReadingIndexOnDate(MyDATE)
                If iRD > -1 Then
                    s(5, i) = o.Readings(iRD).MyDate.ToString
                    s(8, i) = Math.Round(o.ProcessedData(iMatchedRESULT).val(iRD), iRound)
                    'did the value change from yesterday
                    Dim dateONE As Date = MyDATE.AddDays(-1)
                    Dim iRD1 As Integer = o.ReturnReadingIndexOnDate(dateONE)
                    ' A change is only shown when the earlier date resolves to a different reading
                    ' than MyDATE. If both dates map to the same reading, the cell is a space
                    ' rather than a zero. Example: with 10.5 on the report date, 10.2 a day
                    ' earlier and iRound 2, column 9 shows 0.3.
                    If iRD1 >= 0 And iRD1 <> iRD Then
                        s(9, i) = Math.Round(o.ProcessedData(iMatchedRESULT).val(iRD) - o.ProcessedData(iMatchedRESULT).val(iRD1), iRound)
                    Else
                        s(9, i) = " "
                    End If
                    'did the value change from last week
                    Dim dateWEEK As Date = MyDATE.AddDays(-7)
                    Dim iRD2 As Integer = o.ReturnReadingIndexOnDate(dateWEEK)
                    If iRD2 >= 0 And iRD2 <> iRD Then
                        s(10, i) = Math.Round(o.ProcessedData(iMatchedRESULT).val(iRD) - o.ProcessedData(iMatchedRESULT).val(iRD2), iRound)
                    Else
                        s(10, i) = " "
                    End If
                    'did the value change from last month
                    Dim dateMONTH As Date = MyDATE.AddDays(-30)
                    Dim iRD3 As Integer = o.ReturnReadingIndexOnDate(dateMONTH)
                    If iRD3 >= 0 And iRD3 <> iRD Then
                        s(11, i) = Math.Round(o.ProcessedData(iMatchedRESULT).val(iRD) - o.ProcessedData(iMatchedRESULT).val(iRD3), iRound)
                    Else
                        s(11, i) = " "
                    End If
                    ' This routine never computes an alert level, so column 12 is always a space
                    ' here.
                    s(12, i) = " "
                    ' Only mode 1 fills the extra columns 13 to 16. Mode 2, and any other value,
                    ' leaves them untouched, so the array may have fewer columns in those modes.
                    Select Case OptExpandedMode
                        Case 1
                            ' Depth comes from the linked channel when that channel has its own
                            ' depth. Otherwise it falls back to the collection's depth, rounded to
                            ' 3 decimals.
                            If o.ProcessedData(iMatchedRESULT).MatchingChannel >= 0 Then
                                Dim iChn As Integer = o.ProcessedData(iMatchedRESULT).MatchingChannel
                                If o.Sensors(iChn).HasDepth Then
                                    s(13, i) = Math.Round(o.Sensors(iChn).Depth, 3)
                                Else
                                    s(13, i) = Math.Round(o.Depth, 3)
                                End If
                            Else
                                s(13, i) = Math.Round(o.Depth, 3)
                            End If
                            If o.IsActive = True Then
                                s(14, i) = "Yes"
                            Else
                                s(14, i) = "No"
                            End If
                            ' Empty texts are written as a single space, the same as every other
                            ' blank cell in these rows.
                            If o.LocationDescription <> "" Then
                                s(15, i) = o.LocationDescription
                            Else
                                s(15, i) = " "
                            End If
                            If o.Mine_Level <> "" Then
                                s(16, i) = o.Mine_Level
                            Else
                                s(16, i) = " "
                            End If
                        Case 2
                    End Select
                Else
                    ' The reading for the date is missing, so all value, change and alert cells
                    ' are set to a space, plus the extra columns in mode 1.
                    s(5, i) = " "
                    s(8, i) = " "
                    s(9, i) = " "
                    s(10, i) = " "
                    s(11, i) = " "
                    s(12, i) = " "
                    Select Case OptExpandedMode
                        Case 1
                            s(13, i) = " "
                            s(14, i) = " "
                            s(15, i) = " "
                            s(16, i) = " "
                    End Select
                End If
            Else
                ' There is no matching processed result, so the row is blanked the same way as
                ' when no reading exists.
                s(5, i) = " "
                s(8, i) = " "
                s(9, i) = " "
                s(10, i) = " "
                s(11, i) = " "
                s(12, i) = " "
                Select Case OptExpandedMode
                    Case 1
                        s(13, i) = " "
                        s(14, i) = " "
                        s(15, i) = " "
                        s(16, i) = " "
                End Select
            End If
        End Sub
        ''' <summary>
        ''' Fills row i for the processed result at index j of o. j comes from the caller's match
        ''' list. This row also names the linked channel and looks up an alert level when the result
        ''' is linked to one. i is not changed here; the caller advances it.
        ''' </summary>
        Shared Sub UpdateSummaryReportRowFromSensorAndProcessedValueChannel(ByRef s(,) As String, ByRef i As Integer, ByRef o As SensorCollection, ByVal TYP_PROCESSED_RESULTS As Integer, ByRef MyDATE As Date, ByRef iRound As Integer, ByRef j As Integer, ByRef OptExpandedMode As Integer)
            'tpye results: includes:   0. none, 1. roe, 2. event, 3. residual, 4. LT, 5. LRT, 6. LET
            'this subroutine is useful for 0. none, 1. roe, 2. event, 3. residual
            Dim iMatchedSensor As Integer
            s(0, i) = o.Name
            s(1, i) = "N/A"
            s(2, i) = Math.Round(o.z, 3)
            s(3, i) = Math.Round(o.x, 3)
            s(4, i) = Math.Round(o.y, 3)
            s(6, i) = SensorProcessedResults.GetDescription(TYP_PROCESSED_RESULTS)
            s(7, i) = SensorProcessedResults.GetUnits(TYP_PROCESSED_RESULTS)
            ' A negative j leaves only the identity, description and unit columns filled.
            If j >= 0 Then
                Dim iRD As Integer = o.ReturnReadingIndexOnDate(MyDATE)
                If iRD > -1 Then
                    iMatchedSensor = -1
                    ' A negative MatchingChannel means the result is not tied to a channel. Column
                    ' 1 then stays "N/A", and the alert and channel-depth lookups are skipped.
                    If o.ProcessedData(j).MatchingChannel >= 0 Then
                        iMatchedSensor = o.ProcessedData(j).MatchingChannel
                        s(1, i) = o.Sensors(o.ProcessedData(j).MatchingChannel).Name
                    End If
                    s(5, i) = o.Readings(iRD).MyDate.ToString
                    s(8, i) = Math.Round(o.ProcessedData(j).val(iRD), iRound)
                    'did the value change from yesterday
                    Dim dateONE As Date = MyDATE.AddDays(-1)
                    Dim iRD1 As Integer = o.ReturnReadingIndexOnDate(dateONE)
                    ' The same rule as in the single-result routine applies: the cell is a space
                    ' when the earlier date resolves to no reading or to the same reading index.
                    If iRD1 >= 0 And iRD1 <> iRD Then
                        s(9, i) = Math.Round(o.ProcessedData(j).val(iRD) - o.ProcessedData(j).val(iRD1), iRound)
                    Else
                        s(9, i) = " "
                    End If
                    'did the value change from last week
                    Dim dateWEEK As Date = MyDATE.AddDays(-7)
                    Dim iRD2 As Integer = o.ReturnReadingIndexOnDate(dateWEEK)
                    If iRD2 >= 0 And iRD2 <> iRD Then
                        s(10, i) = Math.Round(o.ProcessedData(j).val(iRD) - o.ProcessedData(j).val(iRD2), iRound)
                    Else
                        s(10, i) = " "
                    End If
                    'did the value change from last month
                    Dim dateMONTH As Date = MyDATE.AddDays(-30)
                    Dim iRD3 As Integer = o.ReturnReadingIndexOnDate(dateMONTH)
                    If iRD3 >= 0 And iRD3 <> iRD Then
                        s(11, i) = Math.Round(o.ProcessedData(j).val(iRD) - o.ProcessedData(j).val(iRD3), iRound)
                    Else
                        s(11, i) = " "
                    End If
                    If iMatchedSensor >= 0 Then
                        ' The alert level is evaluated for MyDATE on the linked channel index,
                        ' using SensorAlerts, and its return value becomes the cell text.
                        s(12, i) = o.CriticalAlertLevelForProcessedChannelReadingAllTypes(MyDATE, iMatchedSensor, SensorAlerts)
                    Else
                        s(12, i) = " "
                    End If
                    Select Case OptExpandedMode
                        Case 1
                            If iMatchedSensor >= 0 Then
                                Dim iChn As Integer = o.ProcessedData(j).MatchingChannel
                                ' Depth uses the linked channel's own depth when it has one, and
                                ' otherwise the collection depth.
                                If o.Sensors(iMatchedSensor).HasDepth Then
                                    s(13, i) = Math.Round(o.Sensors(iMatchedSensor).Depth, 3)
                                Else
                                    s(13, i) = Math.Round(o.Depth, 3)
                                End If
                            Else
                                s(13, i) = Math.Round(o.Depth, 3)
                            End If
                            If o.IsActive = True Then
                                s(14, i) = "Yes"
                            Else
                                s(14, i) = "No"
                            End If
                            If o.LocationDescription <> "" Then
                                s(15, i) = o.LocationDescription
                            Else
                                s(15, i) = " "
                            End If
                            If o.Mine_Level <> "" Then
                                s(16, i) = o.Mine_Level
                            Else
                                s(16, i) = " "
                            End If
                        ' Mode 2 currently writes nothing in columns 13 to 16.
                        Case 2
                    End Select
                Else
                    ' No reading exists on the report date, so every data cell is a space, even
                    ' when a channel is linked.
                    s(5, i) = " "
                    s(8, i) = " "
                    s(9, i) = " "
                    s(10, i) = " "
                    s(11, i) = " "
                    s(12, i) = " "
                    Select Case OptExpandedMode
                        Case 1
                            s(13, i) = " "
                            s(14, i) = " "
                            s(15, i) = " "
                            s(16, i) = " "
                    End Select
                End If
            Else
                ' A negative j reaches this branch. The row keeps its identity columns and blanks
                ' the data columns.
                s(5, i) = " "
                s(8, i) = " "
                s(9, i) = " "
                s(10, i) = " "
                s(11, i) = " "
                s(12, i) = " "
                Select Case OptExpandedMode
                    Case 1
                        s(13, i) = " "
                        s(14, i) = " "
                        s(15, i) = " "
                        s(16, i) = " "
                End Select
            End If
        End Sub
        'try adding subroutine so aggregate results can be processed
        Shared Sub UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(ByRef s As String(,), ByRef iROW As Integer, ByRef v As List(Of Integer), ByRef L As List(Of SensorCollection), ByRef MyDATE As Date, ByRef iRound As Integer, ByVal TYP_CHANNEL As Integer, ByRef OptExpandedMode As Integer)
            Dim TYP_CHANNELS As New List(Of Integer)
            TYP_CHANNELS.Add(TYP_CHANNEL)
            UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(s, iROW, v, L, MyDATE, iRound, TYP_CHANNELS, OptExpandedMode)
        End Sub
        ''' <summary>
        ''' Appends channel-value rows for each collection whose index is in v, in v's order. iROW
        ''' is shared ByRef, so rows from successive collections are contiguous.
        ''' </summary>
        Shared Sub UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(ByRef s As String(,), ByRef iROW As Integer, ByRef v As List(Of Integer), ByRef L As List(Of SensorCollection), ByRef MyDATE As Date, ByRef iRound As Integer, ByRef TYP_CHANNEL As List(Of Integer), ByRef OptExpandedMode As Integer)
            'L is the sensor list
            'in this case v is the indexes to loop through
            'TYP_CHANNEL is the typ_channel which identifies the type of channel which contains our data.
            Dim ii As Integer
            For Each ii In v
                ' Each value in v must be a valid index into L.
                UpdateSummaryReportRowsFromSensorAndMatchingChannelValues(s, iROW, L(ii), TYP_CHANNEL, MyDATE, iRound, OptExpandedMode)
            Next
        End Sub
        ''' <summary>
        ''' Gathers the indices of every channel of o whose type is in TYP_CHANNEL, then writes one
        ''' row per gathered index through the channel-level writer.
        ''' </summary>
        Shared Sub UpdateSummaryReportRowsFromSensorAndMatchingChannelValues(ByRef s As String(,), ByRef iROW As Integer, ByRef o As SensorCollection, ByVal TYP_CHANNEL As List(Of Integer), ByRef MyDATE As Date, ByRef iRound As Integer, ByRef OptExpandedMode As Integer)
            'now process all of the sensor's channels by TYP_CHANNEL
            Dim lstCH As New List(Of Integer)
            ' Indices are grouped by the order of types in TYP_CHANNEL. AddRange does not remove
            ' duplicates, so a type listed twice produces its rows twice.
            For Each j As Integer In TYP_CHANNEL
                Dim lst As New List(Of Integer)
                lst = o.ReturnMatchingSensorIndexList(j)
                ' A Nothing result for a type contributes no rows and does not stop the other
                ' types from being processed.
                If Not lst Is Nothing Then
                    lstCH.AddRange(lst)
                End If
            Next
            For Each jj As Integer In lstCH
                ' iROW is advanced before each write, as in the processed-value path, so on return
                ' it points at the last row filled. If no channels match, it is left unchanged.
                iROW = iROW + 1
                UpdateSummaryReportRowsFromSensorAndChannelValue(s, iROW, o, jj, MyDATE, iRound, OptExpandedMode)
            Next
        End Sub
    End Class
End Module
End Namespace
