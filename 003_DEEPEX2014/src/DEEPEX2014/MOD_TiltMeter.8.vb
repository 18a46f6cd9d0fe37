' Builds a two-dimensional string table that summarizes sensors for a report, with one or two
' header rows followed by data rows grouped by general sensor type. The header is written here,
' then each type group is located with ReturnIndexListBasedOnGeneralType and filled in by the
' UpdateSummaryReport* helpers. Every helper shares the table S and the row cursor RR, so groups
' are written in a fixed order: 1, 6, 2, 7, 11, 13, 4, 12, 10, 3, 8, 5, 9, 0. The array is sized
' from GetNumberOfMatchingRowsForReport before any rows are filled, so that count has to agree
' with what the helpers write. An optional TYPS list limits which groups appear.
Imports DEEPEX2014.TopoMarkFunctions
Imports System.Runtime.InteropServices 
Imports System.Data.OleDb
Imports System.IO.FileMode
Imports TopoMarkFunctions

Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports DEEPEX2014.MOD_APPLICATION_GLOBAL.MOD_TOMO_DIM
Imports DEEPEX2014.MOD_APPLICATION_GLOBAL.MOD_DIM_MAT
Imports DEEPEX2014.MOD_APPLICATION_GLOBAL.MOD_DIM_MAT_XL
Imports System.Math


Namespace DEEPEX2014

Partial Module MOD_TiltMeter



Partial Class SensorCollection





    ''' <summary>
    ''' Returns S(column, row), so the column is the first index. OptExpandedTableData = 1 adds four
    ''' extra columns and 2 currently adds none. MyDate is passed to every helper as the reference
    ''' date for the readings and changes.
    ''' </summary>
    Public Shared Function GenerateSummaryTable_AllSensors(ByRef L As List(Of SensorCollection), ByRef MyDate As Date,
         ByVal OptSingleHeaderRow As Boolean, ByVal OptExpandedTableData As Integer, Optional ByRef TYPS As List(Of Integer) = Nothing) As String(,)


        '########################################################################################
        '
        '       builds the summary report table of all sensors, grouped by general type
        '
        '########################################################################################

        Dim NUM_ROWS As Integer = 1
        ' NUM_ROWS starts at 1 to hold the second header line, which the single-row layout leaves
        ' out.
        If OptSingleHeaderRow = True Then NUM_ROWS = 0
        Dim NUM_NONZERO As Integer
        Dim indexes As New List(Of Integer)
        ' Counted with the same TYPS filter as the fill below, so the table holds exactly the rows
        ' the chosen groups produce. If the count is too small, writing data rows runs past the
        ' array bound.
        Dim NUM As Integer = GetNumberOfMatchingRowsForReport(L, TYPS)
        NUM_ROWS = NUM_ROWS + NUM
        Dim NUM_COLS As Integer = 12
        ' Any value other than 1, including 2, keeps the base 12 as the highest column index.
        Select Case OptExpandedTableData
            Case 1
                NUM_COLS = 16 'adds four columns
            Case 2

        End Select
        ' VB array bounds are upper bounds, so both sizes are one larger than the number. For
        ' example, NUM = 5 with a two-row header gives S(12, 6): 13 columns, header rows 0 and 1,
        ' and data rows 2 to 6.
        Dim S(NUM_COLS, NUM_ROWS) As String
        Dim RR As Integer = 0
        ' Row 0 is the first header line. In the two-row layout these words are completed by the
        ' second line, such as "Last" over "Reading".
        S(0, RR) = "Instr."
        S(1, RR) = "Channel"
        S(2, RR) = "Elev."
        S(3, RR) = "x"
        S(4, RR) = "y"
        S(5, RR) = "Last"
        S(6, RR) = "Parameter"
        S(7, RR) = "Param."
        S(8, RR) = "Last"
        S(9, RR) = "Change"
        S(10, RR) = "Change"
        S(11, RR) = "Change"
        S(12, RR) = "Alert (0-10)"
        ' The single-row layout replaces the headers that would otherwise need a second line with
        ' self-contained text. Columns 0, 1, 3, 4, 5 and 12 keep their first-line text, so column
        ' 12 stays "Alert (0-10)".
        If OptSingleHeaderRow = True Then
            S(2, RR) = "Elev."
            S(6, RR) = "Units"
            S(7, RR) = "Reading"
            S(8, RR) = "Value"
            ' The three change columns are labelled with the GREEK_DELTA prefix followed by the
            ' time span.
            S(9, RR) = GREEK_DELTA + ".24hrs"
            S(10, RR) = GREEK_DELTA + ".7 days"
            S(11, RR) = GREEK_DELTA + ".30 days"
            Select Case OptExpandedTableData
                Case 1
                    ' Columns 13 to 16 exist only when NUM_COLS was raised to 16 above, and the
                    ' same Case 1 test guards both places. Here the row is written as 0 directly,
                    ' which equals RR on this path.
                    S(13, 0) = "Depth"
                    S(14, 0) = "Active"
                    S(15, 0) = "Location"
                    S(16, 0) = "Level"
                Case 2

            End Select
        Else

            ' RR moves to row 1 for the second header line. Data rows then start at 2 instead of
            ' 1.
            RR = RR + 1

            S(0, RR) = "Name"
            S(1, RR) = "Name"
            S(2, RR) = "Elev."
            S(3, RR) = "or Long."
            S(4, RR) = "or Lat."
            S(5, RR) = "Reading"
            S(6, RR) = "Name"
            S(7, RR) = "Units"
            S(8, RR) = "Value"
            S(9, RR) = "24hrs"
            S(10, RR) = "7 days"
            S(11, RR) = "30 days"
            S(12, RR) = "Level"

            ' The expanded headers name rows 0 and 1 explicitly rather than using RR, and they
            ' match the two header lines just written.
            Select Case OptExpandedTableData
                Case 1
                    S(13, 0) = "Depth"
                    S(14, 0) = "Active"
                    S(15, 0) = "Location"
                    S(16, 0) = "Mine"
                    S(13, 1) = "/Position"
                    S(14, 1) = "Status"
                    S(15, 1) = "Describe"
                    S(16, 1) = "Level"
                Case 2

            End Select
        End If

        ' Without a filter, every general type that has sensors in L gets rows, in the fixed order
        ' below.
        If TYPS Is Nothing Then

            Dim i, k As Integer
            Dim j As Integer
            Dim Incs As List(Of Integer)

            'add first all of the channels
            Dim Mych As SensorCollection

            ' General type 1 is handled one sensor at a time. RR advances once per sensor, so each
            ' sensor fills exactly one row.
            indexes = ReturnIndexListBasedOnGeneralType(L, 1)
            If indexes Is Nothing = False Then
                For Each i In indexes
                    RR = RR + 1
                    Mych = L(i)
                    UpdateSummaryReportRowFromSensorAndProcessedValue(S, RR, Mych, 0, MyDate, 6, OptExpandedTableData)
                    ' Storing Mych back keeps L in step if the call replaced the reference it was
                    ' given.
                    L(i) = Mych
                Next
            End If
            ' The other groups go to a list-based helper. It receives the matching indexes, the
            ' whole list L, and two integers chosen per type, here 4 and 5.
            indexes = ReturnIndexListBasedOnGeneralType(L, 6)
            If indexes Is Nothing = False Then
                ' An empty index list skips the helper entirely, so the group adds no rows.
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 5, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 2)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    ' General type 2 uses the same helper with the integer pair 4 and 3.
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 3, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 7)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 8, OptExpandedTableData)
                End If
            End If


            indexes = ReturnIndexListBasedOnGeneralType(L, 11)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    ' General types 11 and 13 pass the same pair, 4 and 14.
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 14, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 13)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 14, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 4)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 7, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 12)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    ' General type 12 uses a different helper, whose integer 4 comes before MyDate
                    ' in the argument order.
                    UpdateSummaryReportRowsForSensorsAndProcessedValue(S, RR, indexes, L, 4, MyDate, 2, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 10)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    ' General type 10 uses the pair 4 and 20, and general type 3 below uses 4 and
                    ' 12.
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 20, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 3)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 12, OptExpandedTableData)
                End If
            End If

            ' General type 8 passes a list of channel indexes, 0 and 6, instead of a single
            ' integer, through an overload of the same helper.
            indexes = ReturnIndexListBasedOnGeneralType(L, 8)
            If indexes Is Nothing = False Then
                Incs = New List(Of Integer)
                Incs.Add(0)
                Incs.Add(6)
                UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 3, Incs, OptExpandedTableData)
            End If


            indexes = ReturnIndexListBasedOnGeneralType(L, 5)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                    ' General type 5 uses 2 as its first integer, like general types 9 and 0
                    ' below.
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 2, 13, OptExpandedTableData)
                End If
            End If

            indexes = ReturnIndexListBasedOnGeneralType(L, 9)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then
                    ' General type 9 passes three channel indexes: 9, 10 and 11.
                    Incs = New List(Of Integer)
                    Incs.Add(9)
                    Incs.Add(10)
                    Incs.Add(11)

                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 2, Incs, OptExpandedTableData)
                End If
            End If

            ' General type 0 comes last. Its channel index list comes from
            ' SensorChannel.ReturnIndexList rather than being written here.
            indexes = ReturnIndexListBasedOnGeneralType(L, 0)
            If indexes Is Nothing = False Then
                If indexes.Count > 0 Then 'need these serparately if we want the subset datachannel CLASS
                    Incs = New List(Of Integer)
                    Incs = SensorChannel.ReturnIndexList
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 2, Incs, OptExpandedTableData)
                End If
            End If
        Else

            ' With a filter, groups run in the same order as above, but only when TYPS contains
            ' their type number. An empty TYPS therefore produces only the header rows, and
            ' GetNumberOfMatchingRowsForReport was given the same TYPS to size the table to match.
            If TYPS.Contains(1) Then
                Dim i, k As Integer
                Dim j As Integer

                Dim Incs As List(Of Integer)

                'add first all of the channels
                Dim Mych As SensorCollection

                ' Same per-sensor loop as the unfiltered branch: one row per general-type-1
                ' sensor, with each sensor written back to L.
                indexes = ReturnIndexListBasedOnGeneralType(L, 1)
                If indexes Is Nothing = False Then

                    For Each i In indexes
                        RR = RR + 1
                        Mych = L(i)
                        UpdateSummaryReportRowFromSensorAndProcessedValue(S, RR, Mych, 0, MyDate, 6, OptExpandedTableData)
                        L(i) = Mych
                    Next
                End If

            End If


            If TYPS.Contains(6) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 6)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        ' Each filtered call repeats its unfiltered counterpart exactly, with the
                        ' same helper and integers, so the two branches produce the same layout
                        ' for the types they share.
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 5, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(2) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 2)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 3, OptExpandedTableData)
                    End If
                End If

            End If

            If TYPS.Contains(7) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 7)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 8, OptExpandedTableData)
                    End If
                End If
            End If

            If TYPS.Contains(11) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 11)
                If indexes Is Nothing = False Then
                    ' General type 11 again uses the pair 4 and 14.
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 14, OptExpandedTableData)
                End If

            End If

            If TYPS.Contains(13) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 13)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 14, OptExpandedTableData)
                    End If
                End If
            End If


            If TYPS.Contains(4) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 4)
                If indexes Is Nothing = False Then
                    ' General type 4 uses the pair 4 and 7, as in the unfiltered branch.
                    UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 7, OptExpandedTableData)
                End If

            End If
            If TYPS.Contains(12) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 12)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        ' General type 12 again goes through the separate processed-value helper.
                        UpdateSummaryReportRowsForSensorsAndProcessedValue(S, RR, indexes, L, 4, MyDate, 2, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(10) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 10)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 20, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(3) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 3)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 4, 12, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(8) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 8)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        Dim Incs2 As New List(Of Integer)

                        Incs2.Add(0)
                        Incs2.Add(6)
                        ' Incs2 carries the same two channel indexes, 0 and 6, as the general type
                        ' 8 call in the unfiltered branch.
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 3, Incs2, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(5) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 5)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 2, 13, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(9) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 9)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then
                        Dim Incs3 As New List(Of Integer)

                        Incs3.Add(9)
                        Incs3.Add(10)
                        Incs3.Add(11)

                        ' Incs3 repeats the three channel indexes 9, 10 and 11 used for general
                        ' type 9.
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 2, Incs3, OptExpandedTableData)
                    End If
                End If
            End If
            If TYPS.Contains(0) Then
                indexes = ReturnIndexListBasedOnGeneralType(L, 0)
                If indexes Is Nothing = False Then
                    If indexes.Count > 0 Then 'must have this (it was crashing in summary)
                        Dim Incs4 As New List(Of Integer)

                        ' Incs4 takes the shared channel index list from SensorChannel, so general
                        ' type 0 reports the same channels in both branches.
                        Incs4 = SensorChannel.ReturnIndexList
                        UpdateSummaryReportRowsFromSensorListAndMatchingChannelValues(S, RR, indexes, L, MyDate, 2, Incs4, OptExpandedTableData)
                    End If
                End If
            End If
        End If


        ' Cells that no header or helper wrote keep the default Nothing of a String array, as do
        ' columns a group does not fill.
        Return S
    End Function


End Class


End Module
End Namespace
