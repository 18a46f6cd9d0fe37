' Builds string tables for sensor reports from a list of SensorCollection objects, each holding
' channels (Sensors), time-ordered Readings and ProcessedData. Every table is indexed as t(column,
' row). One routine fills a single summary row for one channel on a given day. The GenerateTable_
' functions first use ReturnIndexListBasedOnGeneralType to pick collections by GeneralType, then
' size the array and write two header rows before the data rows. Because Option Strict is Off,
' rounded Double values are implicitly converted to text in the current culture when they are
' stored in the String arrays.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorCollection

        ''' <summary>
        ''' Fills row i of s, where the first index is the column. Columns 0 to 12 are always
        ''' written, and columns 13 to 16 only when OptExpandedMode is 1, so s must have at least 17
        ''' columns in that mode. The ByRef parameters are only read, never reassigned.
        ''' </summary>
        Public Shared Sub UpdateSummaryReportRowsFromSensorAndChannelValue(ByRef s As String(,),
                                                                           ByRef i As Integer,
                                                                           ByRef o As SensorCollection,
                                                                           ByVal iChannel As Integer,
                                                                           ByRef MyDATE As Date,
                                                                           ByRef iRound As Integer,
                                                                           ByRef OptExpandedMode As Integer)

            '*************************************************************************
            ' 'MODE 1 is regular sensor reports here

            s(0, i) = o.Name
            s(1, i) = o.Sensors(iChannel).Name
            ' The channel's own coordinates win over the collection's. Columns 2, 3 and 4 take z,
            ' x and y in that order.
            If o.Sensors(iChannel).HasCoordinates Then
                s(2, i) = Math.Round(o.Sensors(iChannel).z, 3)
                s(3, i) = Math.Round(o.Sensors(iChannel).x, 3)
                s(4, i) = Math.Round(o.Sensors(iChannel).y, 3)
            Else
                s(2, i) = Math.Round(o.z, 3)
                s(3, i) = Math.Round(o.x, 3)
                s(4, i) = Math.Round(o.y, 3)
            End If
            s(6, i) = SensorChannel.GetDescription(o.Sensors(iChannel).TYPE)
            s(7, i) = o.Sensors(iChannel).UNITS

            ' A negative index from ReturnReadingIndexOnDate is treated as no reading for MyDATE.
            Dim iDataIndex As Integer = o.ReturnReadingIndexOnDate(MyDATE)
            ' With no reading for MyDATE, the date column 5 is blanked, and in mode 1 so are
            ' columns 13 to 16.
            If iDataIndex < 0 Then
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
            Else

                'ADD ROW OF DATA
                'Added the time here 2024-06-27 because it is causing issues for wind rose displays!
                s(5, i) = o.Readings(iDataIndex).MyDate.ToString

                ' Rounded to iRound decimals, so with iRound 2 a reading of 12.34567 is stored as
                ' the text of 12.35.
                s(8, i) = Math.Round(o.Readings(iDataIndex).READ(iChannel).VALUE, iRound)
                ' The one-day change needs a distinct earlier reading. If the lookup for the day
                ' before resolves to the same reading as MyDATE, the cell is blanked rather than
                ' showing 0. For example, 10.5 today and 10.2 the day before with iRound 1 gives
                ' 0.3.
                Dim MyDateX As Date = MyDATE.AddDays(-1)
                Dim iDataIndex2 As Integer = o.ReturnReadingIndexOnDate(MyDateX)
                If iDataIndex2 >= 0 And iDataIndex2 <> iDataIndex Then
                    s(9, i) = Math.Round(o.Readings(iDataIndex).READ(iChannel).VALUE - o.Readings(iDataIndex2).READ(iChannel).VALUE, iRound)
                Else
                    s(9, i) = " "
                End If
                'calculate displacement rate

                Dim MyDateX7 As Date = MyDATE.AddDays(-7)
                ' Same rule over seven days back. The outer Math.Round repeats the inner one with
                ' the same digits and does not change the value.
                Dim iDataIndex7 As Integer = o.ReturnReadingIndexOnDate(MyDateX7)
                If iDataIndex7 >= 0 And iDataIndex7 <> iDataIndex Then
                    s(10, i) = Math.Round(
                                         Math.Round(o.Readings(iDataIndex).READ(iChannel).VALUE - o.Readings(iDataIndex7).READ(iChannel).VALUE,
                                                    iRound),
                                         iRound
                                         )
                Else
                    s(10, i) = " "
                End If
                'calculate displacement rate

                Dim MyDateX30 As Date = MyDATE.AddDays(-30)
                ' Same rule over thirty days back. For example, 14.0 now against 11.75 thirty days
                ' earlier with iRound 2 gives 2.25.
                Dim iDataIndex30 As Integer = o.ReturnReadingIndexOnDate(MyDateX30)
                If iDataIndex30 >= 0 And iDataIndex30 <> iDataIndex Then
                    s(11, i) = Math.Round(
                                         Math.Round(o.Readings(iDataIndex).READ(iChannel).VALUE - o.Readings(iDataIndex30).READ(iChannel).VALUE,
                                                    iRound),
                                         iRound
                                         )
                Else
                    s(11, i) = " "
                End If

                ' Alert level of this channel at MyDATE, evaluated against SensorAlerts as it is
                ' in scope here.
                s(12, i) = o.CriticalAlertLevelForChannelReadingAllTypes(MyDATE, iChannel, SensorAlerts)

                '*************************************************************************
                ' 'MODE 2 is for Expanded Sensor Reports
                Select Case OptExpandedMode

                    ' Only mode 1 writes the extra columns. For any other mode, columns 13 to 16
                    ' keep whatever s already held.
                    Case 1  'regular report

                        ' The channel depth wins over the collection depth, as with coordinates.
                        If o.Sensors(iChannel).HasDepth Then
                            s(13, i) = Math.Round(o.Sensors(iChannel).Depth, 3)
                        Else
                            s(13, i) = Math.Round(o.Depth, 3)
                        End If
                        If o.IsActive Then
                            s(14, i) = "Yes"
                        Else
                            s(14, i) = "No"
                        End If

                        ' In Visual Basic a Nothing string compares equal to "", so a missing
                        ' description also becomes a single space, like the other blank cells.
                        If Not o.LocationDescription = "" Then
                            s(15, i) = o.LocationDescription
                        Else
                            s(15, i) = " "
                        End If
                        ' The same single-space rule applies to Mine_Level.
                        If Not o.Mine_Level = "" Then
                            s(16, i) = o.Mine_Level
                        Else
                            s(16, i) = " "
                        End If

                    ' Mode 2 currently writes nothing beyond column 12.
                    Case 2  'extended report

                    Case Else
                        'do nothing
                End Select

            End If
        End Sub

        ' Get The Number of Channels of a given Type that Match Anywhere in a List of Sensors
        Public Shared Function GetNumberOfMatchingChannels(ByRef L As List(Of SensorCollection),
                                                           ByRef iLST As List(Of Integer),
                                                           ByRef CHAN_TYP As Integer) As Integer

            ' A missing or empty index list counts as zero matching channels.
            If iLST Is Nothing Then Return 0
            If iLST.Count = 0 Then Return 0

            ' Visual Basic starts an Integer local at 0, so the sum needs no explicit reset.
            Dim iResult As Integer
            ' Each entry of iLST is a position in L and must be within L's range.
            For Each i As Integer In iLST

                Dim iMatchingIndexList As New List(Of Integer)
                ' The list created just above is replaced by the returned one. A Nothing return is
                ' handled below.
                iMatchingIndexList = L(i).ReturnMatchingSensorIndexList(CHAN_TYP)

                ' A collection that returns Nothing adds zero. For example, lists of 2 and 3
                ' matching channels give 5.
                If iMatchingIndexList IsNot Nothing Then
                    iResult += iMatchingIndexList.Count
                End If
            Next

            Return iResult

        End Function

        ''' <summary>
        ''' Same counting pattern as GetNumberOfMatchingChannels, but it sums
        ''' ReturnListOfMatchingProcessedResults for TYP_PROCESSED_RESULT across the collections
        ''' named in iLST.
        ''' </summary>
        Public Shared Function GetNumberOfMatchingProcessedChannels(ByRef L As List(Of SensorCollection),
                                                                    ByRef iLST As List(Of Integer),
                                                                    ByRef TYP_PROCESSED_RESULT As Integer) As Integer

            If iLST Is Nothing Then Return 0
            If iLST.Count = 0 Then Return 0

            Dim iResult As Integer
            For Each i As Integer In iLST

                Dim iMatchingIndexList As New List(Of Integer)
                iMatchingIndexList = L(i).ReturnListOfMatchingProcessedResults(TYP_PROCESSED_RESULT)

                ' A Nothing result counts as no matches.
                If iMatchingIndexList IsNot Nothing Then
                    iResult += iMatchingIndexList.Count
                End If
            Next

            Return iResult

        End Function

        ''' <summary>
        ''' The index list comes first and the collection list second, the reverse of the other
        ''' counters. With v = {0, 2}, where L(0) has 3 channels and L(2) has 4, the result is 7.
        ''' There is no guard for a Nothing v.
        ''' </summary>
        Public Shared Function GetTotalNumberOfChannelsInSensorList(ByRef v As List(Of Integer),
                                                                    ByRef L As List(Of SensorCollection)) As Integer

            Dim iResult As Integer
            For Each i As Integer In v
                Dim j As Integer = L(i).Sensors.Count
                iResult += j
            Next
            Return iResult

        End Function

        ''' <summary>
        ''' Builds a table for collections of GeneralType 1: two header rows, then one row per
        ''' collection from its last reading. An empty L returns Nothing.
        ''' </summary>
        Public Shared Function GenerateTable_Tiltimeters(ByRef L As List(Of SensorCollection)) As String(,)

            If L.Count = 0 Then
                Return Nothing
            End If

            Dim iSensorIndexList As New List(Of Integer)
            ' L is non-empty here, so ReturnIndexListBasedOnGeneralType returns a list, possibly
            ' empty.
            iSensorIndexList = ReturnIndexListBasedOnGeneralType(L, 1)

            ' Visual Basic array bounds are inclusive, so an upper bound of count + 1 gives count
            ' + 2 rows: two headers plus one per collection.
            Dim i As Integer = iSensorIndexList.Count + 1
            Dim t(8, i) As String
            Dim v As Integer = 0
            t(0, v) = "Instrument"
            t(1, v) = "Last"
            t(2, v) = "Tilt.A"
            t(3, v) = "Tilt.B"
            t(4, v) = GREEK_DELTA_CAP + ".tilt.A"
            t(5, v) = GREEK_DELTA_CAP + ".tilt.B"
            t(6, v) = GREEK_DELTA_CAP + ".tilt"
            t(7, v) = "Azimuth"
            t(8, v) = "Temp."

            v += 1
            t(0, v) = "Name"
            t(1, v) = "Reading"
            t(2, v) = "(deg.)"
            t(3, v) = "(deg.)"
            t(4, v) = "(deg.)"
            t(5, v) = "(deg.)"
            t(6, v) = "(deg.)"
            t(7, v) = "(deg.)"
            t(8, v) = "c"
            ' UnitsDepth 1 changes only the label text; the temperature values are not converted.
            If MySite.UnitsDepth = 1 Then
                t(8, v) = "F"
            End If

            'NOW ADD ALL DATA FOR EACH INSTRUMENT
            Dim w As Integer
            ' v is the running row. It starts the data at row 2, after the two header rows.
            For j As Integer = 0 To iSensorIndexList.Count - 1
                v += 1
                w = iSensorIndexList(j)
                t(0, v) = L(w).Name

                ' The last element of Readings, or Nothing when there are no readings.
                Dim mDATA As SensorCompleteReading = L(w).GetLastReading()

                Dim iA As Integer = -1
                Dim iB As Integer = -1
                Dim iTemp As Integer


                ' Every cell starts as a single space, so a collection without a reading or
                ' without a matched channel still gets a complete row.
                t(1, v) = " "
                t(2, v) = " "
                t(3, v) = " "
                t(4, v) = " "
                t(5, v) = " "
                t(6, v) = " "
                t(7, v) = " "
                t(8, v) = " "
                If Not mDATA Is Nothing Then
                    'now find channels A and B for deltas 
                    iA = L(w).ReturnMatchingSensorIndex(1)
                    iB = L(w).ReturnMatchingSensorIndex(2)
                    iTemp = L(w).ReturnMatchingSensorIndex(0)

                    t(1, v) = mDATA.MyDate.ToString
                    If iA >= 0 Then
                        ' The value is kept to 4 decimals and its change to 5.
                        t(2, v) = Math.Round(mDATA.READ(iA).VALUE, 4)
                        t(4, v) = Math.Round(mDATA.READ(iA).DELTA, 5)
                    End If
                    If iB >= 0 Then
                        t(3, v) = Math.Round(mDATA.READ(iB).VALUE, 4)
                        t(5, v) = Math.Round(mDATA.READ(iB).DELTA, 5)
                    End If

                    ' Column 6 comes from the processed result of type 0, through GetLastValue(5).
                    ' Column 7 below uses type 1 with GetLastValue(2). A missing result leaves a
                    ' space.
                    Dim COMPONENT_C As SensorProcessedResults = SensorProcessedResults.MatchBasedOnType(L(w).ProcessedData, 0)
                    If Not COMPONENT_C Is Nothing Then
                        t(6, v) = COMPONENT_C.GetLastValue(5)
                    End If

                    Dim COMPONENT_DELTA_D As SensorProcessedResults = SensorProcessedResults.MatchBasedOnType(L(w).ProcessedData, 1)
                    If Not COMPONENT_DELTA_D Is Nothing Then
                        t(7, v) = COMPONENT_DELTA_D.GetLastValue(2)
                    End If

                    ' iTemp is only read inside this block, after it has been assigned.
                    If iTemp >= 0 Then
                        t(8, v) = Math.Round(mDATA.READ(iTemp).VALUE, 2)
                    End If
                End If

            Next

            Return t
        End Function

        ''' <summary>
        ''' Builds one row per channel of TYPE 3 across collections of GeneralType 2, showing the
        ''' channel's elevation and its last value and change. An empty L returns Nothing.
        ''' </summary>
        Public Shared Function GenerateTable_LoadCells(ByRef L As List(Of SensorCollection)) As String(,)

            If L.Count = 0 Then
                Return Nothing
            End If

            Dim iSensorIndexList As New List(Of Integer)
            iSensorIndexList = ReturnIndexListBasedOnGeneralType(L, 2)

            'FIRST count all load cell channels
            Dim iRows As Integer
            ' The counting pass must use the same TYPE 3 test as the fill loop below, or the rows
            ' will not fit the array.
            For j As Integer = 0 To iSensorIndexList.Count - 1
                For Each o As SensorChannel In L(iSensorIndexList(j)).Sensors
                    If o.TYPE = 3 Then
                        iRows += 1
                    End If
                Next
            Next
            ' With an inclusive upper bound of count + 1, the array holds two header rows plus one
            ' row per counted channel. For example, 4 channels give rows 0 to 5.
            iRows += 1  'one for column header

            Dim t(5, iRows) As String
            Dim v As Integer = 0
            t(0, v) = "Node"
            t(1, v) = "Channel"
            t(2, v) = "Elev."
            t(3, v) = "Last"
            t(4, v) = "Force"
            t(5, v) = GREEK_DELTA_CAP + ".F"

            v += 1
            t(0, v) = "Name"
            t(1, v) = "Name"
            ' The elevation label comes from UnitDescribeString for the site depth units.
            ' UnitsDepth 1 also relabels the force columns without converting the values.
            t(2, v) = UnitDescribeString(MySite.UnitsDepth)
            t(3, v) = "Reading"
            t(4, v) = "kN"
            t(5, v) = "kN"
            If MySite.UnitsDepth = 1 Then
                t(4, v) = "k"
                t(5, v) = "k"
            End If


            'NOW ADD ALL DATA FOR EACH INSTRUMENT
            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim o As SensorCollection = L(iSensorIndexList(j))

                ' k starts at -1 and is incremented before the type test, so it equals the
                ' channel's position in Sensors and indexes READ for that channel.
                Dim k As Integer = -1
                For Each c As SensorChannel In o.Sensors
                    k += 1
                    If c.TYPE = 3 Then
                        v += 1

                        t(0, v) = o.Name
                        ' Every channel of a collection reads from the same last reading.
                        Dim MyData As SensorCompleteReading = o.GetLastReading()

                        t(1, v) = c.Name
                        If c.HasCoordinates Then
                            t(2, v) = Math.Round(c.z, 3)
                        Else
                            t(2, v) = Math.Round(o.z, 3)
                        End If
                        ' Without a reading, columns 3 to 5 stay Nothing rather than a space.
                        If Not MyData Is Nothing Then
                            t(3, v) = MyData.MyDate.ToString
                            t(4, v) = Math.Round(MyData.READ(k).VALUE, 2)
                            t(5, v) = Math.Round(MyData.READ(k).DELTA, 2)
                        End If
                    End If
                Next

            Next

            Return t
        End Function

        ''' <summary>
        ''' Builds one row per collection of GeneralType 6. Its TYPE 5 channel supplies the name,
        ''' elevation and last value, and the collection's temperature channel supplies a change. An
        ''' empty L returns Nothing.
        ''' </summary>
        Public Shared Function GenerateTable_Crackmeters(ByRef L As List(Of SensorCollection)) As String(,)

            If L.Count = 0 Then
                Return Nothing
            End If

            Dim iSensorIndexList As New List(Of Integer)
            iSensorIndexList = ReturnIndexListBasedOnGeneralType(L, 6)

            ' The row count is per collection, not per channel: count + 1 as upper bound gives two
            ' header rows plus one per collection.
            Dim iRows As Integer = iSensorIndexList.Count
            iRows += 1

            Dim t(5, iRows) As String
            Dim v As Integer = 0
            t(0, v) = "Node"
            t(1, v) = "Channel"
            t(2, v) = "Elev."
            t(3, v) = "Last"
            t(4, v) = GREEK_DELTA_CAP + ".x"
            t(5, v) = GREEK_DELTA_CAP + ".Temp"

            v += 1
            t(0, v) = "Name"
            t(1, v) = "Name"
            t(2, v) = UnitDescribeString(MySite.UnitsDepth)
            t(3, v) = "Reading"
            t(4, v) = "mm"
            t(5, v) = "C"
            If MySite.UnitsDepth = 1 Then
                t(4, v) = "in"
                t(5, v) = "f"
            End If


            'NOW ADD ALL DATA FOR EACH INSTRUMENT
            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim o As SensorCollection = L(iSensorIndexList(j))
                Dim k As Integer = -1
                ' The row is advanced once per collection, so any TYPE 5 channel of this
                ' collection writes into that one row. A collection without one leaves its row
                ' Nothing.
                v += 1
                For Each c As SensorChannel In o.Sensors
                    k += 1
                    If c.TYPE = 5 Then

                        t(0, v) = o.Name
                        Dim mDATA As SensorCompleteReading = o.GetLastReading()

                        t(1, v) = c.Name
                        If c.HasCoordinates Then
                            t(2, v) = Math.Round(c.z, 3)
                        Else
                            t(2, v) = Math.Round(o.z, 3)
                        End If

                        If Not mDATA Is Nothing Then
                            t(3, v) = mDATA.MyDate.ToString
                            t(4, v) = Math.Round(mDATA.READ(k).VALUE, 2)

                            'Find the temperature to this channel
                            Dim iTemp As Integer = o.ReturnMatchingSensorIndex(6)
                            If iTemp >= 0 Then
                                t(5, v) = Math.Round(mDATA.READ(iTemp).DELTA, 2)
                            Else
                                t(5, v) = " "
                            End If
                        End If
                    End If
                Next


            Next

            Return t
        End Function

        ''' <summary>
        ''' Same layout as the crackmeter table, for collections of GeneralType 4 and channels of
        ''' TYPE 7. Pressure labels switch from kPa and C to ksf and f when UnitsDepth is 1.
        ''' </summary>
        Public Shared Function GenerateTable_PressureCells(ByRef L As List(Of SensorCollection)) As String(,)

            If L.Count = 0 Then
                Return Nothing
            End If

            Dim iSensorIndexList As New List(Of Integer)
            iSensorIndexList = ReturnIndexListBasedOnGeneralType(L, 4)

            ' One data row per collection, plus two header rows from the inclusive bound.
            Dim iRows As Integer = iSensorIndexList.Count
            iRows += 1

            Dim t(5, iRows) As String
            Dim v As Integer = 0
            t(0, v) = "Node"
            t(1, v) = "Channel"
            t(2, v) = "Elev."
            t(3, v) = "Last"
            t(4, v) = GREEK_DELTA_CAP + "." + GREEK_Sigma
            t(5, v) = GREEK_DELTA_CAP + ".Temp"

            v += 1
            t(0, v) = "Name"
            t(1, v) = "Name"
            t(2, v) = UnitDescribeString(MySite.UnitsDepth)
            t(3, v) = "Reading"
            t(4, v) = "kPa"
            t(5, v) = "C"
            If MySite.UnitsDepth = 1 Then
                t(4, v) = "ksf"
                t(5, v) = "f"
            End If


            'NOW ADD ALL DATA FOR EACH INSTRUMENT
            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim o As SensorCollection = L(iSensorIndexList(j))
                Dim k As Integer = -1
                ' The row advances per collection, and each TYPE 7 channel of it writes into that
                ' same row.
                v += 1
                For Each c As SensorChannel In o.Sensors
                    k += 1
                    If c.TYPE = 7 Then

                        t(0, v) = o.Name
                        Dim mDATA As SensorCompleteReading = o.GetLastReading()

                        t(1, v) = c.Name
                        If c.HasCoordinates Then
                            t(2, v) = Math.Round(c.z, 3)
                        Else
                            t(2, v) = Math.Round(o.z, 3)
                        End If

                        If Not mDATA Is Nothing Then
                            t(3, v) = mDATA.MyDate.ToString
                            t(4, v) = Math.Round(mDATA.READ(k).VALUE, 2)

                            'Find the temperature to this channel
                            Dim iTemp As Integer = o.ReturnMatchingSensorIndex(6)
                            If iTemp >= 0 Then
                                t(5, v) = Math.Round(mDATA.READ(iTemp).DELTA, 2)
                            Else
                                t(5, v) = " "
                            End If
                        End If
                    End If
                Next


            Next

            Return t
        End Function

        '   Find list of only those indices that match TYPE_TO_MATCH
        Public Shared Function ReturnIndexListBasedOnGeneralType(ByRef L As  _
           List(Of SensorCollection), ByRef TYPE_TO_MATCH As Integer) As List(Of Integer)

            ' A Nothing or empty L returns Nothing, not an empty list. The table builders check
            ' L.Count first, so they get a list.
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            Dim v As New List(Of Integer)

            ' Positions are added in ascending order. For example, GeneralType values {1, 2, 1}
            ' with TYPE_TO_MATCH 1 give {0, 2}.
            For x As Integer = 0 To L.Count - 1
                If L(x).GeneralType = TYPE_TO_MATCH Then
                    v.Add(x)
                End If
            Next
            Return v

        End Function

        ''' <summary>
        ''' Returns the last element of Readings, or Nothing when it is empty.
        ''' </summary>
        Function GetLastReading() As SensorCompleteReading
            If Readings.Count = 0 Then Return Nothing

            Dim iIndex As Integer = Readings.Count - 1
            Return Readings(iIndex)


        End Function

        ''' <summary>
        ''' Builds one row per channel of TYPE 8 across collections of GeneralType 7, with
        ''' elevation, value and the collection's temperature change. An empty L returns Nothing.
        ''' </summary>
        Public Shared Function GenerateTable_ExtensometerCells(ByRef L As List(Of SensorCollection)) As String(,)

            If L.Count = 0 Then
                Return Nothing
            End If

            Dim iSensorIndexList As New List(Of Integer)

            iSensorIndexList = ReturnIndexListBasedOnGeneralType(L, 7)

            ' Starting at -1 and adding 2 gives an upper bound of channels + 1. With 3 and 2
            ' matching channels, iRows is 6, so rows 0 to 6 hold two headers and five channels.
            Dim iRows As Integer = -1
            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim v As New List(Of Integer)
                ' Rows are counted with ReturnMatchingSensorIndexList(8), while the fill loop
                ' tests c.TYPE = 8. Both must select the same channels for the rows to fit.
                v = L(iSensorIndexList(j)).ReturnMatchingSensorIndexList(8)
                If Not v Is Nothing Then iRows += (v.Count)
            Next
            iRows += 2

            Dim t(5, iRows) As String
            Dim y As Integer = 0
            t(0, y) = "Node"
            t(1, y) = "Channel"
            t(2, y) = "Elev."
            t(3, y) = "Last"
            t(4, y) = GREEK_DELTA_CAP + ".x"
            t(5, y) = GREEK_DELTA_CAP + ".Temp"

            y += 1
            t(0, y) = "Name"
            t(1, y) = "Name"
            t(2, y) = UnitDescribeString(MySite.UnitsDepth)
            t(3, y) = "Reading"
            ' The displacement label follows UnitsDx, but UnitsDepth 1 overrides it with "in" and
            ' relabels temperature as "f".
            t(4, y) = UnitDescribeString(MySite.UnitsDx)
            t(5, y) = "C"
            If MySite.UnitsDepth = 1 Then
                t(4, y) = "in"
                t(5, y) = "f"
            End If

            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim o As SensorCollection = L(iSensorIndexList(j))
                Dim k As Integer = -1

                For Each c As SensorChannel In o.Sensors
                    k += 1
                    If c.TYPE = 8 Then

                        ' The row advances once per matching channel, unlike the crackmeter and
                        ' pressure tables.
                        y += 1

                        t(0, y) = o.Name
                        Dim mDATA As SensorCompleteReading = o.GetLastReading()

                        t(1, y) = c.Name
                        If c.HasCoordinates Then
                            t(2, y) = Math.Round(c.z, 3)
                        Else
                            t(2, y) = Math.Round(o.z, 3)
                        End If

                        If Not mDATA Is Nothing Then
                            t(3, y) = mDATA.MyDate.ToString
                            ' The value is kept to 3 decimals. The temperature change below comes
                            ' from the collection's type 6 channel, not from this channel.
                            t(4, y) = Math.Round(mDATA.READ(k).VALUE, 3)

                            'Find the temperature to this channel
                            Dim iTemp As Integer = o.ReturnMatchingSensorIndex(6)
                            If iTemp >= 0 Then
                                'Temperature Delta
                                t(5, y) = Math.Round(mDATA.READ(iTemp).DELTA, 2)
                            Else
                                t(5, y) = " "
                            End If
                        End If
                    End If

                Next

            Next

            Return t

        End Function

        ''' <summary>
        ''' Builds one row per channel of TYPE 0 across collections of GeneralType 8, showing the
        ''' channel position, its last value and that same channel's change. An empty L returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function GenerateTable_ThermalStrings(ByRef L As List(Of SensorCollection)) As String(,)

            If L.Count = 0 Then
                Return Nothing
            End If

            Dim iSensorIndexList As New List(Of Integer)
            iSensorIndexList = ReturnIndexListBasedOnGeneralType(L, 8)

            ' Same sizing as the extensometer table. With channels counted through
            ' ReturnMatchingSensorIndexList(0), the bound is channels + 1.
            Dim iRows As Integer = -1
            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim v As New List(Of Integer)
                v = L(iSensorIndexList(j)).ReturnMatchingSensorIndexList(0)
                If Not v Is Nothing Then iRows += (v.Count)
            Next
            iRows += 2

            Dim t(5, iRows) As String
            Dim y As Integer = 0
            t(0, y) = "Node"
            t(1, y) = "Channel"
            t(2, y) = "Position"
            t(3, y) = "Last"
            t(4, y) = "Temperature"
            t(5, y) = GREEK_DELTA_CAP + ".Temp"

            y += 1
            t(0, y) = "Name"
            t(1, y) = "Name"
            t(2, y) = UnitDescribeString(MySite.UnitsDepth)
            t(3, y) = "Reading"
            t(4, y) = "C"
            t(5, y) = "C"
            ' UnitsDepth 1 relabels both temperature columns as "f" without converting the values.
            If MySite.UnitsDepth = 1 Then
                t(4, y) = "f"
                t(5, y) = "f"
            End If


            For j As Integer = 0 To iSensorIndexList.Count - 1
                Dim o As SensorCollection = L(iSensorIndexList(j))
                Dim k As Integer = -1

                For Each c As SensorChannel In o.Sensors
                    k += 1
                    ' Channel type 0 selects the rows and must match the type counted above.
                    If c.TYPE = 0 Then

                        y += 1

                        t(0, y) = o.Name
                        Dim mDATA As SensorCompleteReading = o.GetLastReading()

                        t(1, y) = c.Name
                        If c.HasCoordinates Then
                            t(2, y) = Math.Round(c.z, 3)
                        Else
                            t(2, y) = Math.Round(o.z, 3)
                        End If
                        If Not mDATA Is Nothing Then
                            t(3, y) = mDATA.MyDate.ToString
                            t(4, y) = Math.Round(mDATA.READ(k).VALUE, 3)
                            ' Value and change both come from channel k itself. When there is no
                            ' reading, the three cells are set to a space rather than left
                            ' Nothing.
                            t(5, y) = Math.Round(mDATA.READ(k).DELTA, 2)
                        Else
                            t(3, y) = " "
                            t(4, y) = " "
                            t(5, y) = " "
                        End If
                    End If
                Next


            Next

            Return t
        End Function

    End Class

End Module

End Namespace
