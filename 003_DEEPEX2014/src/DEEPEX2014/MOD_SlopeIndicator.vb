' Imports inclinometer readings from an Access database through Jet OLE DB. ImportFromDatabase
' chains the steps. First ImportReadingsForInclinometer builds or updates the Reading objects in
' MyIN.Readings from tblSurvey rows whose Pointer matches the inclinometer. Next
' ImportReadingsDataForInclino fills each reading's depth arrays from Data rows that match both
' the inclinometer pointer and the reading's own DataBasePointer. The readings therefore have to
' exist before the data step runs. GetListOfInclinometers lists the installations so a caller can
' pick a pointer, and CopyDatabaseFromOutside copies a database file into the site's DATABASES
' folder.
Imports System.Data.OleDb

Namespace DEEPEX2014
Module MOD_SlopeIndicator


    Public Class SlopeIndicator
        ''' <summary>
        ''' Runs the header import and then the data import. After that it adds the bottom absolute
        ''' point and applies the AB correction to each reading, and finally recalculates all
        ''' readings.
        ''' </summary>
        Public Shared Sub ImportFromDatabase(ByRef MyIN As Inclino, ByRef filename As String, OptResetReadings As Boolean, ByRef OptAskMultReadingsB As Boolean, ByRef OptProcessDates As Boolean)
            ImportReadingsForInclinometer(MyIN, filename, OptResetReadings)
            ImportReadingsDataForInclino(MyIN, filename)

            ' When nothing was matched and no readings existed before, the method stops and no
            ' calculations run.
            If (MyIN.Readings Is Nothing) Then Exit Sub

            Dim n As Integer = MyIN.Readings.GetUpperBound(0)
            If (n >= 0) Then

                ' The flag is forced on, so each reading gets its bottom absolute point while it
                ' stays set. The point is added before that reading's AB correction is applied.
                MyIN.IncludeBottomABSpoint = True
                For j As Integer = 0 To n
                    If MyIN.IncludeBottomABSpoint Then
                        MyIN.AddBottomAbsolutePoint(MyIN.Readings(j))
                    End If
                    MyIN.Readings(j).ApplyModifyABCorrection(MyIN, MySite.MyTranspose, MyIN.ProbeConstant, MyIN.DepthStp)
                Next
            End If
            ' AddNewReadings is cleared before the full recalculation, and False is passed as the
            ' third argument.
            MyIN.AddNewReadings = False
            MyIN.ProcessAllReadingCalculations(MyIN.Readings, MyIN, False, OptProcessDates, OptAskMultReadingsB)
        End Sub

        ''' <summary>
        ''' With OptReset, the readings are discarded and rebuilt, one per matching tblSurvey row in
        ''' table order. Without it, the existing array is resized to the row count. Existing
        ''' readings are then refreshed from their matching rows, readings loaded from XML are kept,
        ''' and empty slots are created.
        ''' </summary>
        Public Shared Sub ImportReadingsForInclinometer(ByRef MyIn As Inclino, ByRef filename As String, ByRef OptReset As Boolean)

            Dim n1 As Integer
            Dim n2 As Integer
            If OptReset = True Then
                MyIn.Readings = Nothing
            End If
            Dim prov1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filename & ";" & _
                "Persist Security Info=True;Jet OLEDB:Database Password=myPassword;"

            Dim mdbConnection As OleDbConnection
            Dim mdbCommand As OleDbCommand
            Dim mdbDataReader As OleDbDataReader

            Try

                mdbConnection = New OleDbConnection()
                mdbConnection.ConnectionString = prov1
                mdbConnection.Open()

                mdbCommand = mdbConnection.CreateCommand()
                mdbCommand.CommandText = ("SELECT * FROM `tblSurvey`")
                mdbDataReader = mdbCommand.ExecuteReader(CommandBehavior.CloseConnection)

                Dim dt As New DataTable
                dt.Load(mdbDataReader)

                'filter using the pointer of this inclinometer
                Dim readingRows() As DataRow
                Dim aNR As Integer
                Dim lastNR As Integer
                ' Numeric filter on the inclinometer's pointer, for example "Pointer = 7". Column
                ' 1 of each matching row is the reading's id, which the data import later matches
                ' against Rdg_Set.
                readingRows = dt.Select("Pointer = " & MyIn.DatabasePointer)
                If readingRows Is Nothing Then Exit Sub
                ' Exit Sub here leaves the whole method, so the ordering check at the end is
                ' skipped when no rows match.
                If readingRows.Length = 0 Then Exit Sub

                ' aNR picks the plot marker. It cycles 0 to 9, so with 12 readings the markers are
                ' 0..9, 0, 1.
                aNR = -1
                lastNR = readingRows.Length - 1
                Dim aRow As DataRow

                If OptReset = True Then
                    ' Readings was set to Nothing just above, so ReDim Preserve simply creates
                    ' lastNR + 1 empty slots.
                    ReDim Preserve MyIn.Readings(lastNR)
                    For n2 = 0 To lastNR
                        aRow = readingRows(n2)
                        MyIn.Readings(n2) = New Reading
                        MyIn.Readings(n2).DataBasePointer = aRow.Item(1).ToString
                        ' The text of each date and time field is split on spaces. From the date
                        ' field only the first part is kept. From the time field the second and
                        ' third parts are kept as time and designator. A time field with fewer
                        ' than three parts throws, and the outer Catch then abandons the remaining
                        ' rows.
                        Dim ds() As String = aRow.Item(2).ToString.Split(" ")
                        MyIn.Readings(n2).aDate = ds(0)
                        ds = aRow.Item(3).ToString.Split(" ")
                        MyIn.Readings(n2).aTime = ds(1) & " " & ds(2)
                        Dim teststring As String = MyIn.Readings(n2).aDate & " " & ds(1) & " " & ds(2)
                        GetDateTimeFromAnyCulture(teststring, MyIn.Readings(n2).MyDate)
                        MyIn.Readings(n2).ProbeConstant = aRow.Item(10).ToString
                        ' UseProbeConstant is switched on only when column 10 differs from 25000.
                        ' It is never switched off here, so otherwise the inclinometer's own
                        ' constant stays in use.
                        If MyIn.Readings(n2).ProbeConstant <> 25000 Then
                            MyIn.Readings(n2).UseProbeConstant = True
                        End If
                        aNR = aNR + 1
                        If aNR > 9 Then
                            aNR = 0
                        End If
                        MyIn.Readings(n2).isIncluded = True
                        MyIn.Readings(n2).MyColor = generateCurveColor()
                        MyIn.Readings(n2).MyLineWidth = 1
                        MyIn.Readings(n2).MyDataFile = filename
                        MyIn.Readings(n2).MyMarker = aNR
                    Next
                Else
                    ' Readings beyond the new row count are dropped, and new slots start as
                    ' Nothing.
                    ReDim Preserve MyIn.Readings(lastNR)
                    Dim found As Boolean = False
                    For n1 = 0 To lastNR
                        ' find if we already have this reading at n1, if not create it
                        n2 = n1
                        ' When the reading already exists, the row whose second column equals its
                        ' stored DataBasePointer is used; otherwise the row at the same index.
                        If MyIn.DatabasePointer > 0 And Not MyIn.Readings(n1) Is Nothing Then
                            ' Linear search through the rows for the one whose column 1 equals the
                            ' reading's stored DataBasePointer. When no row matches, n2 stays at
                            ' n1.
                            Dim n5 As Integer = readingRows.GetUpperBound(0)
                            For n4 = 0 To n5
                                Dim pointer As Integer = readingRows(n4).Item(1).ToString
                                If pointer = MyIn.Readings(n1).DataBasePointer Then
                                    n2 = n4
                                    Exit For
                                End If
                            Next
                        End If
                        aRow = readingRows(n2)
                        ' An empty slot jumps to nextstep, where a new reading is created from the
                        ' row at the same index.
                        If MyIn.Readings(n1) Is Nothing Then
                            found = True
                            GoTo nextstep
                        Else
                            ' Readings that came from XML keep all their values. Only a missing
                            ' pointer is filled in further below.
                            If MyIn.Readings(n1).ObtainedFromXML = True Then
                                GoTo nextstep
                            End If
                        End If
                        MyIn.Readings(n1).DataBasePointer = aRow.Item(1).ToString
                        Dim ds() As String = aRow.Item(2).ToString.Split(" ")
                        MyIn.Readings(n1).aDate = ds(0)
                        ds = aRow.Item(3).ToString.Split(" ")
                        MyIn.Readings(n1).aTime = ds(1) & " " & ds(2)
                        Dim teststring As String = MyIn.Readings(n1).aDate & " " & ds(1) & " " & ds(2)
                        GetDateTimeFromAnyCulture(teststring, MyIn.Readings(n1).MyDate)
                        MyIn.Readings(n1).ProbeConstant = aRow.Item(10).ToString
                        If MyIn.Readings(n1).ProbeConstant <> 25000 Then
                            MyIn.Readings(n1).UseProbeConstant = True
                        End If

                        ' The marker counter advances only for readings that are refreshed or
                        ' created, so XML readings do not use up a marker.
                        aNR = aNR + 1
                        If aNR > 9 Then
                            aNR = 0
                        End If
                        MyIn.Readings(n1).isIncluded = True
                        MyIn.Readings(n1).MyColor = generateCurveColor()
                        MyIn.Readings(n1).MyLineWidth = 1
                        MyIn.Readings(n1).MyDataFile = filename
                        MyIn.Readings(n1).MyMarker = aNR
nextstep:
                        If MyIn.Readings(n1) Is Nothing Then
                            aNR = aNR + 1
                            If aNR > 9 Then
                                aNR = 0
                            End If
                            MyIn.Readings(n1) = New Reading
                            MyIn.Readings(n1).isIncluded = True
                            MyIn.Readings(n1).MyColor = generateCurveColor()
                            MyIn.Readings(n1).MyLineWidth = 1
                            MyIn.Readings(n1).MyDataFile = filename
                            MyIn.Readings(n1).MyMarker = aNR

                            MyIn.Readings(n1).DataBasePointer = aRow.Item(1).ToString
                            ds = aRow.Item(2).ToString.Split(" ")
                            MyIn.Readings(n1).aDate = ds(0)
                            ds = aRow.Item(3).ToString.Split(" ")
                            MyIn.Readings(n1).aTime = ds(1) & " " & ds(2)
                            teststring = MyIn.Readings(n1).aDate & " " & ds(1) & " " & ds(2)
                            GetDateTimeFromAnyCulture(teststring, MyIn.Readings(n1).MyDate)
                            MyIn.Readings(n1).ProbeConstant = aRow.Item(10).ToString
                            If MyIn.Readings(n1).ProbeConstant <> 25000 Then
                                MyIn.Readings(n1).UseProbeConstant = True
                            End If

                        End If
                        ' Gives an XML-loaded reading without a valid pointer the id of the chosen
                        ' row, so the data import can still find its rows.
                        If MyIn.Readings(n1).DataBasePointer < 0 Then
                            MyIn.Readings(n1).DataBasePointer = aRow.Item(1).ToString
                        End If
                    Next
                End If

                mdbConnection.Close()

            Catch ex As Exception
                ' Errors are only written to the console. Readings already filled stay as they
                ' are, and execution goes on to the ordering check.
                System.Console.WriteLine(("OLEDB Connection FAILED: " + ex.Message))
            End Try

            If MyIn.ReadingsAreInProperOrder(MyIn.Readings) = False Then
                MyIn.SortReadingsWithoutFiles()
            End If
        End Sub

        ''' <summary>
        ''' Returns installation names from column 3 of tblInstallation and appends each row's
        ''' column 0 id to IDS. The two lists are parallel, so IDS(i) is the id of the i-th name.
        ''' IDS is appended to, not cleared. On failure, only the rows handled so far are returned.
        ''' </summary>
        Public Shared Function GetListOfInclinometers(ByRef IDS As List(Of Integer), ByRef filename As String) As List(Of String)
            Dim theList As New List(Of String)
            Dim i As Integer
            Dim prov1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filename & ";" & _
                "Persist Security Info=True;Jet OLEDB:Database Password=myPassword;"

            Dim mdbConnection As OleDbConnection
            Dim mdbCommand As OleDbCommand
            Dim mdbDataReader As OleDbDataReader

            Try

                mdbConnection = New OleDbConnection()
                mdbConnection.ConnectionString = prov1
                mdbConnection.Open()

                mdbCommand = mdbConnection.CreateCommand()
                mdbCommand.CommandText = ("SELECT * FROM `tblInstallation`")
                mdbDataReader = mdbCommand.ExecuteReader(CommandBehavior.CloseConnection)

                Dim dt As New DataTable
                dt.Load(mdbDataReader)

                For i = 0 To dt.Rows.Count - 1
                    Dim theid As Integer = dt.Rows(i).Item(0).ToString
                    IDS.Add(theid)
                    Dim theName As String = dt.Rows(i).Item(3).ToString
                    theList.Add(theName)
                Next

                mdbConnection.Close()

            Catch ex As Exception
                System.Console.WriteLine(("OLEDB Connection FAILED: " + ex.Message))
            End Try

            Return theList
        End Function

        ''' <summary>
        ''' For each reading, selects its Data rows, orders them by depth (column 2) and fills the
        ''' reading's depth, elevation, displacement and raw face arrays. Any exception, including
        ''' Readings being Nothing, is swallowed and leaves the remaining readings untouched.
        ''' </summary>
        Public Shared Sub ImportReadingsDataForInclino(ByRef MyIN As Inclino, ByRef filename As String)

            Dim prov1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & filename & ";" & _
                                "Persist Security Info=True;Jet OLEDB:Database Password=myPassword;"

            Dim mdbConnection As OleDbConnection
            Dim mdbCommand As OleDbCommand
            Dim mdbDataReader As OleDbDataReader

            Try

                mdbConnection = New OleDbConnection()
                mdbConnection.ConnectionString = prov1
                mdbConnection.Open()

                mdbCommand = mdbConnection.CreateCommand()
                mdbCommand.CommandText = ("SELECT * FROM `Data`")
                mdbDataReader = mdbCommand.ExecuteReader(CommandBehavior.CloseConnection)

                Dim dt As New DataTable
                dt.Load(mdbDataReader)

                ' The divisor applied to the probe constant is 1000, or 12 when MySite.UnitsDx is
                ' 3.
                Dim sF As Double = 1000
                If MySite.UnitsDx = 3 Then
                    sF = 12
                End If

                For n1 As Integer = 0 To MyIN.Readings.GetUpperBound(0)

                    Dim readingRows() As DataRow
                    Dim n7 As Integer
                    Dim n4(0) As Integer
                    Dim tmpd(0) As Double
                    ' Rows must match both this inclinometer and this reading's set id taken from
                    ' tblSurvey.
                    readingRows = dt.Select("Pointer = '" & MyIN.DatabasePointer & "' and Rdg_Set = '" & MyIN.Readings(n1).DataBasePointer & "'")

                    If readingRows Is Nothing Then
                        Continue For
                    End If
                    If readingRows.Length = 0 Then
                        Continue For
                    End If

                    n7 = readingRows.Length - 1
                    ' n4 is a permutation that is swapped in step with the depths. Depths 10, 2, 6
                    ' end up as 2, 6, 10 with n4 = 1, 2, 0, so n4(k) gives the row of the k-th
                    ' shallowest depth.
                    ReDim n4(n7)
                    ReDim tmpd(n7)
                    For n2 = 0 To n7
                        n4(n2) = n2
                        tmpd(n2) = readingRows(n2).Item(2)
                    Next

                    If n7 > 0 Then
                        For n2 = 0 To n7 - 1
                            For n3 = n2 + 1 To n7
                                If tmpd(n3) < tmpd(n2) Then
                                    SwapValues(n4(n2), n4(n3))
                                    SwapValues(tmpd(n2), tmpd(n3))
                                End If
                            Next
                        Next
                    End If

                    Dim aRdg As Reading = MyIN.Readings(n1)
                    ' The length check above means n7 is at least 0, so the arrays are always
                    ' resized to one entry per row.
                    If n7 >= 0 Then
                        aRdg.RedimBasicInput(n7)
                    End If

                    ' Sa and Sb collect, across all depths, the sum of the two face readings per
                    ' axis.
                    Dim Sa As Double = 0
                    Dim Sb As Double = 0
                    For n2 = 0 To n7
                        Dim n3 As Integer = n4(n2)
                        Dim kaaA As Double = readingRows(n3).Item(3).ToString
                        Dim kbbA As Double = readingRows(n3).Item(4).ToString
                        Dim kaaB As Double = readingRows(n3).Item(5).ToString
                        Dim kbbB As Double = readingRows(n3).Item(6).ToString
                        Dim kabA As Double = kaaA + kbbA
                        Dim kabB As Double = kaaB + kbbB
                        Dim biasA As Double = 0
                        Dim biasB As Double = 0
                        Sa += kabA
                        Sb += kabB

                        ' The stored bias is added only when bias shift correction is on and bias
                        ' displacements are off. Otherwise the bias stays 0.
                        If aRdg.UseBiasShiftCorrection Then
                            If aRdg.UseBiasDisplacements = False Then
                                biasA = aRdg.BIAS_Acor
                                biasB = aRdg.BIAS_Bcor
                            End If
                        End If
                        ' The reading's own probe constant replaces the inclinometer's only when
                        ' UseProbeConstant was set during the header import.
                        Dim pk As Double = MyIN.ProbeConstant
                        If aRdg.UseProbeConstant Then
                            pk = aRdg.ProbeConstant
                        End If

                        aRdg.Z(n2) = readingRows(n3).Item(2)
                        ' Elevation is the inclinometer's Z_Point minus the depth.
                        aRdg.EL(n2) = MyIN.Z_Point - aRdg.Z(n2)
                        ' Half the face difference is scaled by pk / sF and the depth step. For
                        ' example, faces 520 and -480, no bias, pk 25000, sF 1000 and DepthStp 0.5
                        ' give 1000 / 25 / 2 * 0.5 = 10.
                        aRdg.A0(n2) = (kaaA - kbbA + biasA) / (pk / sF) / 2 * MyIN.DepthStp
                        aRdg.B0(n2) = (kaaB - kbbB + biasB) / (pk / sF) / 2 * MyIN.DepthStp
                        aRdg.a1(n2) = kaaA
                        aRdg.a2(n2) = kbbA
                        aRdg.b1(n2) = kaaB
                        aRdg.b2(n2) = kbbB
                        aRdg.Va(n2) = kabA
                        aRdg.Vb(n2) = kabB
                    Next
                    aRdg.Sa = Sa
                    aRdg.Sb = Sb
                Next


            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Copies the file into DataPath &amp; site Id &amp; "\DATABASES\" under its own file name,
        ''' which is the text after the last backslash. An existing copy there is deleted first.
        ''' Nothing happens when the source already is that target, compared case-insensitively.
        ''' </summary>
        Public Shared Sub CopyDatabaseFromOutside(ByRef filename As String)

            Dim RootFolder As String = MySite.myPrefs.DataPath & MySite.Id & "\DATABASES\"
            Dim sourceFile As String = filename

            Dim name As String = sourceFile.Substring(sourceFile.LastIndexOf("\") + 1, sourceFile.Length - sourceFile.LastIndexOf("\") - 1)
            Dim outName As String = RootFolder & name
            If Not String.Equals(sourceFile, outName, StringComparison.OrdinalIgnoreCase) Then

                If My.Computer.FileSystem.FileExists(outName) Then
                    My.Computer.FileSystem.DeleteFile(outName)
                End If
                My.Computer.FileSystem.CopyFile(sourceFile, outName)
            End If
        End Sub

    End Class

End Module


End Namespace
