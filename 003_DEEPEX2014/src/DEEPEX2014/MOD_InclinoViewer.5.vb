' Summarises, creates, looks up and ranks the inclinometers held in a Saite's Inclinometers array.
' The two GenerateSummaryTable overloads fill a string table laid out as column-by-row, with two
' header rows and then one row per inclinometer. GenerateSummaryGrid shows the same figures in a
' DataGridView. The values come from zone 0 of each inclinometer's latest valid reading (columns 4
' to 7) and from the inclinometer's own zone 0 (columns 8 onward). CreateNewInclinometer grows the
' array and numbers each entry by its index. GetInclinometerFromID and
' GenerateCriticalInclinometerList search and rank that array.
Imports System.Drawing.Drawing2D
Imports System.IO

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer


    Partial Public Class Saite

        ''' <summary>
        ''' The first index of tableS is the column and the second is the row. Row 0 holds localised
        ''' titles, row 1 holds units, and row i holds inclinometer i-2. With On Error Resume Next,
        ''' a failing cell is skipped and the rest of the table is still filled. IncludeReportB and
        ''' IncludeHeaders are passed through, but nothing is read from them here.
        ''' </summary>
        Public Sub GenerateSummaryTable(ByRef tableS(,) As String, ByRef IncludeReportB As Boolean, ByRef IncludeHeaders As Boolean)
            On Error Resume Next
            Dim i As Integer, j As Integer
            Dim LastIndex As Integer
            Dim dp As Integer = 1
            Dim tflag As Boolean = False

            ' Sizing the rows to upper bound + 2 gives the two header rows plus one row per
            ' inclinometer. For example, 4 inclinometers (upper bound 3) give rows 0 to 5.
            ReDim tableS(TYPE_DA_MAX - 1, Inclinometers.GetUpperBound(0) + 2)
            tableS(0, 0) = SiteMasterLangFile.lstr(100) ' Location name
            tableS(1, 0) = SiteMasterLangFile.lstr(101) '"Include in report"
            tableS(2, 0) = SiteMasterLangFile.lstr(102) 'State
            tableS(3, 0) = SiteMasterLangFile.lstr(103) 'Latest reading
            tableS(4, 0) = SiteMasterLangFile.lstr(104) ' increment A +, -
            tableS(5, 0) = SiteMasterLangFile.lstr(105) 'Increment B
            tableS(6, 0) = SiteMasterLangFile.lstr(106) 'cumulative A
            tableS(7, 0) = SiteMasterLangFile.lstr(107) 'cumulative B
            tableS(8, 0) = SiteMasterLangFile.lstr(108) 'Baseline A +, -
            tableS(9, 0) = SiteMasterLangFile.lstr(109) 'Baseline B
            tableS(TYPE_ROTB_MIN, 0) = SiteMasterLangFile.lstr(110) 'Maximum
            tableS(TYPE_ROTB_ABS, 0) = SiteMasterLangFile.lstr(111) 'Absolute

            ' Row 1 carries text strings in the first four columns and the unit label of UnitsDx
            ' for every numeric column, so all figures share one unit.
            tableS(0, 1) = SiteMasterLangFile.lstr(112) '" "
            tableS(1, 1) = SiteMasterLangFile.lstr(113) '"Include in report"
            tableS(2, 1) = SiteMasterLangFile.lstr(114) 'State
            tableS(3, 1) = SiteMasterLangFile.lstr(115) 'Latest reading
            tableS(4, 1) = "(" & UnitDescribeString(UnitsDx) & ")" ' increment A +, -
            tableS(5, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Increment B
            tableS(6, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'cumulative A
            tableS(7, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'cumulative B
            tableS(8, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Baseline A +, -
            tableS(9, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Baseline B
            tableS(TYPE_ROTB_MIN, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Maximum
            tableS(TYPE_ROTB_ABS, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Absolute

            ' j runs two behind i, so table row 2 maps to Inclinometers(0).
            j = -1

            For i = 2 To Inclinometers.GetUpperBound(0) + 2
                j = j + 1

                tableS(0, i) = Inclinometers(j).Name
                If Inclinometers(j).IncludeInReport = True Then tableS(1, i) = "Yes" Else tableS(1, i) = "No"
                ' An empty State becomes a single space, so the cell is never blank.
                If (Inclinometers(j).State = "") Then tableS(2, i) = " " Else tableS(2, i) = Inclinometers(j).State
                LastIndex = Inclinometers(j).ReturnLastValidReadingIndex()
                tflag = True
                ' When Readings is Nothing, the bound check on the next line raises an error. On
                ' Error Resume Next passes over it, so tflag stays False.
                If Inclinometers(j).Readings Is Nothing Then tflag = False
                If Inclinometers(j).Readings.GetUpperBound(0) < 0 Then tflag = False
                'set 1

                If (tflag = True) Then

                    ' Only the date part is kept, so ToString shows midnight in the current
                    ' culture's format.
                    tableS(3, i) = Inclinometers(j).Readings(LastIndex).MyDate.Date.ToString
                    ' The rounded Double is stored as a string with dp = 1 decimal place.
                    ' Math.Round rounds midpoints to even, so 12.345 becomes "12.3" and 0.25
                    ' becomes "0.2".
                    tableS(4, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).CumA_ABS, dp)
                    tableS(5, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).CumB_ABS, dp)
                    tableS(6, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).RotA_ABS, dp)
                    tableS(7, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).RotB_ABS, dp)
                    ' From this column on, the values come from the inclinometer's own MyZones(0),
                    ' not from a reading.
                    tableS(8, i) = Math.Round(Inclinometers(j).MyZones(0).CumA_ABS, dp)
                    tableS(9, i) = Math.Round(Inclinometers(j).MyZones(0).CumB_ABS, dp)
                    tableS(TYPE_ROTB_MIN, i) = Math.Round(Inclinometers(j).MyZones(0).RotA_ABS, dp)
                    tableS(TYPE_ROTB_ABS, i) = Math.Round(Inclinometers(j).MyZones(0).RotB_ABS, dp)
                Else
                    ' Language string 116 fills every data cell when there are no readings, so the
                    ' row stays complete.
                    tableS(3, i) = SiteMasterLangFile.lstr(116)
                    tableS(4, i) = SiteMasterLangFile.lstr(116)
                    tableS(5, i) = SiteMasterLangFile.lstr(116)
                    tableS(6, i) = SiteMasterLangFile.lstr(116)
                    tableS(7, i) = SiteMasterLangFile.lstr(116)
                    tableS(8, i) = SiteMasterLangFile.lstr(116)
                    tableS(9, i) = SiteMasterLangFile.lstr(116)
                    tableS(TYPE_ROTB_MIN, i) = SiteMasterLangFile.lstr(116)
                    tableS(TYPE_ROTB_ABS, i) = SiteMasterLangFile.lstr(116)

                End If
            Next

        End Sub

        ''' <summary>
        ''' When OptConsiderOnlyIncluded is True, only inclinometers with IncludeInReport set get a
        ''' row. Otherwise the work is handed to the three-argument overload, which lists every
        ''' inclinometer.
        ''' </summary>
        Public Sub GenerateSummaryTable(ByRef tableS(,) As String, ByRef IncludeReportB As Boolean, ByRef IncludeHeaders As Boolean, ByRef OptConsiderOnlyIncluded As Boolean)
            On Error Resume Next
            Dim i As Integer, j As Integer
            Dim k As Integer = Inclinometers.GetUpperBound(0)
            Dim PlotCounter As Integer = -1
            Dim LastIndex As Integer

            'First identify the number of plots to include in the plot.  
            ' After this, generate the final table as in the original routine, but with the modification of ensuring only included logs are tabled.

            If (OptConsiderOnlyIncluded = True) Then
                ' PlotCounter starts at -1, so after this loop it holds the included count minus
                ' one. That is the same kind of upper bound that k held before.
                For i = 0 To k
                    If (Inclinometers(i).IncludeInReport = True) Then PlotCounter = PlotCounter + 1
                Next
                k = PlotCounter
            Else
                Call GenerateSummaryTable(tableS, IncludeReportB, IncludeHeaders)
                Exit Sub
            End If

            Dim dp As Integer = 1
            Dim tflag As Boolean = False

            ' With 5 inclinometers of which 3 are included, k is 2 and the rows are 0 to 4: two
            ' header rows plus three data rows. With none included, k is -1 and only the header
            ' rows exist.
            ReDim tableS(TYPE_DA_MAX - 1, k + 2)
            tableS(0, 0) = SiteMasterLangFile.lstr(100) ' Location name
            tableS(1, 0) = SiteMasterLangFile.lstr(101) '"Include in report"
            tableS(2, 0) = SiteMasterLangFile.lstr(102) 'State
            tableS(3, 0) = SiteMasterLangFile.lstr(103) 'Latest reading
            tableS(4, 0) = SiteMasterLangFile.lstr(104) ' increment A +, -
            tableS(5, 0) = SiteMasterLangFile.lstr(105) 'Increment B
            tableS(6, 0) = SiteMasterLangFile.lstr(106) 'cumulative A
            tableS(7, 0) = SiteMasterLangFile.lstr(107) 'cumulative B
            tableS(8, 0) = SiteMasterLangFile.lstr(108) 'Baseline A +, -
            tableS(9, 0) = SiteMasterLangFile.lstr(109) 'Baseline B
            tableS(TYPE_ROTB_MIN, 0) = SiteMasterLangFile.lstr(110) 'Maximum
            tableS(TYPE_ROTB_ABS, 0) = SiteMasterLangFile.lstr(111) 'Absolute

            tableS(0, 1) = SiteMasterLangFile.lstr(112) '" "
            tableS(1, 1) = SiteMasterLangFile.lstr(113) '"Include in report"
            tableS(2, 1) = SiteMasterLangFile.lstr(114) 'State
            tableS(3, 1) = SiteMasterLangFile.lstr(115) 'Latest reading
            tableS(4, 1) = "(" & UnitDescribeString(UnitsDx) & ")" ' increment A +, -
            tableS(5, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Increment B
            tableS(6, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'cumulative A
            tableS(7, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'cumulative B
            tableS(8, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Baseline A +, -
            tableS(9, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Baseline B
            tableS(TYPE_ROTB_MIN, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Maximum
            tableS(TYPE_ROTB_ABS, 1) = "(" & UnitDescribeString(UnitsDx) & ")" 'Absolute

            j = -1
            ' i is incremented before each write, so the first included inclinometer lands on row
            ' 2 and there are no gaps between rows.
            i = 1

            For j = 0 To Inclinometers.GetUpperBound(0)
                If (Inclinometers(j).IncludeInReport = True) Then
                    i = i + 1
                    ' Every row written here belongs to an included inclinometer, so this column
                    ' is always "Yes".
                    tableS(1, i) = "Yes"
                    tableS(0, i) = Inclinometers(j).Name
                    If (Inclinometers(j).State = "") Then tableS(2, i) = " " Else tableS(2, i) = Inclinometers(j).State
                    LastIndex = Inclinometers(j).ReturnLastValidReadingIndex()
                    tflag = True
                    If Inclinometers(j).Readings Is Nothing Then tflag = False
                    If Inclinometers(j).Readings.GetUpperBound(0) < 0 Then tflag = False
                    'set 1

                    If (tflag = True) Then

                        tableS(3, i) = Inclinometers(j).Readings(LastIndex).MyDate.Date.ToString
                        tableS(4, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).CumA_ABS, dp)
                        tableS(5, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).CumB_ABS, dp)
                        tableS(6, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).RotA_ABS, dp)
                        tableS(7, i) = Math.Round(Inclinometers(j).Readings(LastIndex).MyZones(0).RotB_ABS, dp)
                        tableS(8, i) = Math.Round(Inclinometers(j).MyZones(0).CumA_ABS, dp)
                        tableS(9, i) = Math.Round(Inclinometers(j).MyZones(0).CumB_ABS, dp)
                        tableS(TYPE_ROTB_MIN, i) = Math.Round(Inclinometers(j).MyZones(0).RotA_ABS, dp)
                        tableS(TYPE_ROTB_ABS, i) = Math.Round(Inclinometers(j).MyZones(0).RotB_ABS, dp)
                    Else
                        tableS(3, i) = SiteMasterLangFile.lstr(116)
                        tableS(4, i) = SiteMasterLangFile.lstr(116)
                        tableS(5, i) = SiteMasterLangFile.lstr(116)
                        tableS(6, i) = SiteMasterLangFile.lstr(116)
                        tableS(7, i) = SiteMasterLangFile.lstr(116)
                        tableS(8, i) = SiteMasterLangFile.lstr(116)
                        tableS(9, i) = SiteMasterLangFile.lstr(116)
                        tableS(TYPE_ROTB_MIN, i) = SiteMasterLangFile.lstr(116)
                        tableS(TYPE_ROTB_ABS, i) = SiteMasterLangFile.lstr(116)

                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' The grid must already define columns up to TYPE_ROTB_ABS. Grid row i maps directly to
        ''' Inclinometers(i). Unlike the table, the include flag is stored as a Boolean, and the
        ''' date is formatted through myPrefs.
        ''' </summary>
        Public Sub GenerateSummaryGrid(ByRef D As DataGridView)
            On Error Resume Next
            Dim i As Integer, j As Integer
            Dim dp As Integer = 1
            Dim LastIndex As Integer
            'set 1
            D.Rows.Clear()
            j = Inclinometers.GetUpperBound(0)
            For i = 0 To j
                D.Rows.Add()
            Next
            Dim tempflag As Boolean
            For i = 0 To j
                D(0, i).Value = Inclinometers(i).Name
                D(1, i).Value = Inclinometers(i).IncludeInReport
                D(2, i).Value = Inclinometers(i).State
                LastIndex = Inclinometers(i).ReturnLastValidReadingIndex()
                tempflag = True
                If Inclinometers(i).Readings Is Nothing Then tempflag = False
                ' If Readings is Nothing, this line raises an error that On Error Resume Next
                ' skips, leaving tempflag False.
                If Inclinometers(i).Readings.GetUpperBound(0) < 0 Then tempflag = False
                If tempflag Then
                    D(3, i).Value = myPrefs.ReturnFormattedDateString(Inclinometers(i).Readings(LastIndex).MyDate, False)
                    D(4, i).Value = Math.Round(Inclinometers(i).Readings(LastIndex).MyZones(0).CumA_ABS, dp)
                    D(5, i).Value = Math.Round(Inclinometers(i).Readings(LastIndex).MyZones(0).CumB_ABS, dp)
                    D(6, i).Value = Math.Round(Inclinometers(i).Readings(LastIndex).MyZones(0).RotA_ABS, dp)
                    D(7, i).Value = Math.Round(Inclinometers(i).Readings(LastIndex).MyZones(0).RotB_ABS, dp)
                    D(8, i).Value = Math.Round(Inclinometers(i).MyZones(0).CumA_ABS, dp)
                    D(9, i).Value = Math.Round(Inclinometers(i).MyZones(0).CumB_ABS, dp)
                    D(TYPE_ROTB_MIN, i).Value = Math.Round(Inclinometers(i).MyZones(0).RotA_ABS, dp)
                    D(TYPE_ROTB_ABS, i).Value = Math.Round(Inclinometers(i).MyZones(0).RotB_ABS, dp)
                Else
                    ' The fallback text here is a fixed English string rather than a language-file
                    ' entry.
                    D(3, i).Value = "No readings"
                    D(4, i).Value = "No readings"
                    D(5, i).Value = "No readings"
                    D(6, i).Value = "No readings"
                    D(7, i).Value = "No readings"
                    D(8, i).Value = "No readings"
                    D(9, i).Value = "No readings"
                    D(TYPE_ROTB_MIN, i).Value = "No readings"
                    D(TYPE_ROTB_ABS, i).Value = "No readings"
                End If
            Next
        End Sub

        ''' <summary>
        ''' Id is appended straight onto DataPath, so DataPath has to end with a path separator. The
        ''' site folder is created first, then its subfolders, and only then is conf.xml written
        ''' inside it.
        ''' </summary>
        Public Sub CreateNewSite()
            Dim fn As String = myPrefs.DataPath & Id & "\conf.xml"
            Dim dn As String = myPrefs.DataPath & Id
            If Not My.Computer.FileSystem.DirectoryExists(dn) Then
                My.Computer.FileSystem.CreateDirectory(dn)
            Else

            End If
            Call CreateSiteBasicDirectories(dn)
            Call GenerateXMLconfigurationFile(fn)
        End Sub

        ''' <summary>
        ''' Returns the first inclinometer whose MyID equals tempID and puts its array position in
        ''' Indx. When the array is Nothing, empty or has no match, the result is Nothing and Indx
        ''' stays -1.
        ''' </summary>
        Public Function GetInclinometerFromID(ByRef tempID As String, ByRef Indx As Integer) As Inclino
            Dim i As Integer
            Indx = -1
            If Inclinometers Is Nothing Then Return Nothing
            If Inclinometers.Length = 0 Then Return Nothing
            i = -1
            For Each ss In Inclinometers
                i = i + 1
                If ss.MyID = tempID Then
                    Indx = i
                    Return ss
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Each inclinometer has its zone settings processed before its time graphs are generated.
        ''' Inclinometers must not be Nothing when this is called.
        ''' </summary>
        Public Sub ProcessAllInclinometerMyZoneSettings()
            For Each s In Inclinometers
                s.ProcessZoneSettings()
                s.GenerateTimeGraphs()
            Next
        End Sub

        ''' <summary>
        ''' Draws the path of every inclinometer whose DetectPath is selected onto g, using a
        ''' 4-pixel light-blue pen. The pen is disposed after the loop.
        ''' </summary>
        Public Sub DrawDetectedInclinometers(ByRef S As Saite, ByRef g As System.Drawing.Graphics)
            On Error Resume Next
            If S.Inclinometers Is Nothing Then Exit Sub
            Dim penSite As New Pen(Color.LightBlue, 4)
            ' Entries with no DetectPath are passed over.
            For Each i In S.Inclinometers
                If i.DetectPath Is Nothing Then
                Else
                    If (i.DetectPath.IsSelected) Then

                        g.DrawPath(penSite, i.DetectPath.GRP)

                    End If
                End If
            Next
            penSite.Dispose()
        End Sub

        ''' <summary>
        ''' Appends one inclinometer, starting from index 0 when the array is Nothing. MyID is set
        ''' to the new index, so 3 existing entries give the new one index 3 and MyID 3.
        ''' </summary>
        Public Sub CreateNewInclinometer(ByRef nam1 As String)
            Dim T% = -1
            If Not Inclinometers Is Nothing Then
                T = Inclinometers.GetUpperBound(0)
            End If
            T = T + 1
            ReDim Preserve Inclinometers(T)
            Inclinometers(T) = New Inclino
            Inclinometers(T).MyColor = generateCurveColor()
            Inclinometers(T).Name = nam1
            Inclinometers(T).MyID = T
            ' The default depth step depends on UnitsDepth: 0.5 when it is 0, otherwise 2.
            If (UnitsDepth = 0) Then
                Inclinometers(T).DepthStp = 0.5
            Else
                Inclinometers(T).DepthStp = 2

            End If
        End Sub


        ''' <summary>
        ''' Fills L with the indices of included inclinometers, ordered by descending latest value
        ''' of type TYPE. L is cut to positions 0 to nMax, so nMax is the last position kept, not a
        ''' count. Any error sets L to Nothing.
        ''' </summary>
        Public Sub GenerateCriticalInclinometerList(ByRef TYPE As Integer, ByRef INC() As Inclino, ByRef Zindex As Integer, ByRef L() As Integer, ByRef nMax As Integer)
            On Error GoTo L1
            Dim k As Integer = -1
            Dim nMaxInclinometers As Integer
            Dim nMaxZones As Integer = Zindex
            Dim i As Integer
            Dim LastInd As Integer
            nMaxInclinometers = INC.GetUpperBound(0)
            ReDim L(nMaxInclinometers)
            ' temp(i) holds the ranking value of inclinometer i, and L(i) holds its index. Both
            ' are -1 for inclinometers that are not included or have no readings.
            Dim temp(nMaxInclinometers) As Double
            For i = 0 To nMaxInclinometers
                If INC(i).IncludeInReport Then


                    If INC(i).Readings Is Nothing Then GoTo L0
                    If INC(i).Readings.GetUpperBound(0) < 0 Then GoTo L0
                    LastInd = INC(i).ReturnLastValidReadingIndex()
                    L(i) = i
                    ' The requested zone is capped at the inclinometer's highest zone index. For
                    ' example, Zindex 5 with zones 0 to 3 uses zone 3 of the latest valid reading.
                    nMaxZones = Math.Min(Zindex, INC(i).MyZones.GetUpperBound(0))
                    temp(i) = INC(i).Readings(LastInd).MyZones(nMaxZones).ReturnZoneVal(TYPE)
                Else
L0:
                    L(i) = -1
                    temp(i) = -1
                End If

            Next
            ' This is an exchange sort in descending order. temp and L are swapped together, so
            ' each index stays with its value. Example: temp [3.2, -1, 5.0, 1.1] with L [0, -1, 2,
            ' 3] ends as temp [5.0, 3.2, 1.1, -1] with L [2, 0, 3, -1].
            Dim ii As Integer
            'Sort the list
            For i = 0 To nMaxInclinometers - 1
                ii = i + 1
                For j = ii To nMaxInclinometers
                    If (temp(i) < temp(j)) Then Mod_Math.SwapValues(temp(i), temp(j)) : Mod_Math.SwapValues(L(i), L(j))
                Next
            Next
            ' Keeping positions 0 to Min(upper bound, nMax) caps the list. In the example with
            ' nMax 2, L becomes [2, 0, 3].
            ReDim Preserve L(Math.Min(nMaxInclinometers, nMax))
            nMaxInclinometers = L.GetUpperBound(0)
            ' Entries that are still -1 are removed by Mod_Math.Array_RemoveItem. The walk runs
            ' from the end, so any shift caused by a removal only affects positions already
            ' checked. With nMax 3, the example [2, 0, 3, -1] ends as [2, 0, 3].
            For i = nMaxInclinometers To 0 Step -1
                If L(i) = -1 Then Mod_Math.Array_RemoveItem(L, i)
            Next
            Exit Sub
L1:
            L = Nothing ' flag that the function failed
        End Sub

        ''' <summary>
        ''' Checks if the report file exists.
        ''' </summary>
        ''' <param name="workdir">The working directory.</param>
        Public Function ReportFileExists(ByVal workdir As String) As Boolean
            ' A backslash is added before the file name, so workdir is expected without a trailing
            ' separator.
            Return My.Computer.FileSystem.FileExists(workdir & "\report.rptl")
        End Function

    End Class

End Module
End Namespace
