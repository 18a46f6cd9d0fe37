' Reads steel sheet pile sections from tab-delimited catalogue files under ParentDirectory &
' "TXTdata", converts them between unit systems and holds them in the SheetPile and
' CombinedSheetPileAdditionalData structures. The list routines fill combo boxes from
' SHEETPILESDATA.TXT, and GetSheetPileFromDatabase then loads the row the user picked; the three
' combined-pile loaders build a sheet, a beam and extra data onto a Wall in one pass. Both
' structures are saved and restored through paired XML and delimited-text writers and readers that
' must keep the same field order. The shared SheetPileDataFileIsOpen flag makes the database
' readers wait for one another.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_SheetPiles
    ''' <summary>
    ''' One catalogue row. GetSheetPileFromDatabase fills every field except Zxx; ReadSheetPileXML
    ''' starts Zxx at -1 so a file without that element leaves it at -1, and the SheetPileToString
    ''' text layout carries no Zxx at all.
    ''' </summary>
    Public Structure SheetPile
        Public Designation As String
        Public Manufacturer As String
        Public Country As String
        Public Shape As String
        Public Interlock As String
        Public HotRolled As String
        Public A As Double
        Public W As Double
        Public b As Double
        Public h As Double
        Public Tw As Double
        Public Tf As Double
        Public Ixx As Double
        Public Sxx As Double
        Public Zxx As Double
        Public Alpha As Double
    End Structure
    ''' <summary>
    ''' Extra values for a combined wall, filled by the three combined loaders in the file's base
    ''' units. CombinedSheetPileAddData_ModifyUnits scales every Double member, while the three
    ''' SteelBeamIndex integers are never scaled or rounded; the loaders shown here leave those
    ''' indexes at zero.
    ''' </summary>
    Public Structure CombinedSheetPileAdditionalData
        Public v As Double
        Public v1 As Double
        Public v2 As Double
        Public v3 As Double
        Public vB As Double
        Public vB1 As Double
        Public vB2 As Double
        Public vB3 As Double
        Public SteelBeamIndexBeam As Integer
        Public SteelBeamIndexSheet As Integer
        Public SteelBeamIndexConnectors As Integer
        Public Sxx1 As Double
        Public Sxx2 As Double
        Public SxxB2 As Double
        Public u As Double
        Public u1 As Double
        Public SystemWidth As Double
    End Structure
    ''' <summary>
    ''' Set while GetSheetPileFromDatabase, GetSheetPileFromDatabase_OLD or either
    ''' UpdateSheetPileListFromDatabase_ARRAY holds the catalogue open; each of them polls it with
    ''' wait before opening and clears it in Finally. It is a plain Boolean read in a loop and then
    ''' set, with no other synchronisation, and the list routines do not consult it.
    ''' </summary>
    Public SheetPileDataFileIsOpen As Boolean
    ''' <summary>
    ''' Copies the function overload's result into CBX in order; the box is not cleared first, so
    ''' calling twice doubles the entries.
    ''' </summary>
    Public Sub SheetPileListOfCountries(ByRef CBX As ComboBox)
        Dim mystringlist As New List(Of String)
        mystringlist = SheetPileListOfCountries()
        For i As Integer = 0 To mystringlist.Count - 1
            CBX.Items.Add(mystringlist(i))
        Next
    End Sub
    ''' <summary>
    ''' Returns the country cell of every data row, then passes the list to ListRemoveDuplicates.
    ''' The column is found from the header line rather than fixed, so the file may reorder its
    ''' columns as long as one header cell starts with COUNTRY.
    ''' </summary>
    Public Function SheetPileListOfCountries() As List(Of String)
        Dim M As String
        Dim FILENAME As Integer
        Dim i As Integer
        SheetPileListOfCountries = New List(Of String)
        Try
            ' File number 1 is fixed here instead of coming from FreeFile, and the Finally block
            ' closes number 1 whatever happened, including when FileOpen itself failed.
            FILENAME = 1
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            FileOpen(FILENAME, M, OpenMode.Input)
            Dim COL As Integer = 2
            While Not EOF(FILENAME)
                Dim s As String = LineInput(FILENAME)
                i += 1
                Dim sln() As String = s.Split(vbTab)
                If i > 1 Then
                    If sln IsNot Nothing Then
                        ' A row with fewer than COL + 1 cells throws here, which ends the read;
                        ' the countries gathered so far are kept and no message appears because i
                        ' is already above 0.
                        SheetPileListOfCountries.Add(sln(COL))
                    End If
                Else
                    For n As Integer = 0 To sln.GetUpperBound(0)
                        If sln(n).StartsWith("COUNTRY") Then
                            COL = n
                            Exit For
                        End If
                    Next
                End If
            End While
        Catch ex As Exception
            ' i counts lines read, so the message only appears when the failure came before the
            ' first line, in practice a failed FileOpen. The text names SHEETPILEDATA.DATA while
            ' the appended path M is the file actually tried.
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M)
            End If
        Finally
            FileClose(1)
        End Try
        ' Runs after the file is closed and also after a failure, on whatever rows were collected.
        ListRemoveDuplicates(SheetPileListOfCountries)
    End Function
    ''' <summary>
    ''' Adds each manufacturer from the function overload to CBX without clearing the box first.
    ''' </summary>
    Public Sub SheetPileListOfManufacturers(ByRef CBX As ComboBox)
        Dim mystringlist As New List(Of String)
        mystringlist = SheetPileListOfManufacturers()
        For i As Integer = 0 To mystringlist.Count - 1
            CBX.Items.Add(mystringlist(i))
        Next
    End Sub
    ''' <summary>
    ''' Same scheme as SheetPileListOfCountries, but the header cell searched for starts with MAN
    ''' and the default column is 1. A short row ends reading silently; only a failure before the
    ''' first line shows the message.
    ''' </summary>
    Public Function SheetPileListOfManufacturers() As List(Of String)
        Dim M As String
        Dim FILENAME As Integer
        Dim i As Integer
        SheetPileListOfManufacturers = New List(Of String)
        Try
            FILENAME = 1
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            FileOpen(FILENAME, M, OpenMode.Input)
            Dim COL As Integer = 1
            While Not EOF(FILENAME)
                Dim s As String = LineInput(FILENAME)
                i += 1
                Dim sln() As String = s.Split(vbTab)
                If i > 1 Then
                    If sln IsNot Nothing Then
                        SheetPileListOfManufacturers.Add(sln(COL))
                    End If
                Else
                    For n As Integer = 0 To sln.GetUpperBound(0)
                        If sln(n).StartsWith("MAN") Then
                            COL = n
                            Exit For
                        End If
                    Next
                End If
            End While
        Catch ex As Exception
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M)
            End If
        Finally
            FileClose(1)
        End Try
        ListRemoveDuplicates(SheetPileListOfManufacturers)
    End Function
    ''' <summary>
    ''' Lists column 0 of every row after the header, in place of what the list held.
    ''' </summary>
    Public Sub PopulateSheetPileList(ByRef MyCBX As ComboBox)
        MyCBX.Items.Clear()
        Dim M As String
        Dim FILENAME As Integer
        Dim i As Integer
        Try
            ' Unlike the country and manufacturer lists, this overload takes its file number from
            ' FreeFile and closes that same number in Finally.
            FILENAME = FreeFile()
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            'import sheet pile database
            FileOpen(FILENAME, M, OpenMode.Input)
            Dim COL As Integer = 0
            While Not EOF(FILENAME)
                Dim s As String = LineInput(FILENAME)
                i += 1
                Dim sln() As String = s.Split(vbTab)
                If i > 1 Then
                    If sln IsNot Nothing Then

                        MyCBX.Items.Add(sln(COL))

                    End If
                End If

            End While
        Catch ex As Exception
            ' Rows are added to MyCBX as they are read, so an error on a later row leaves the
            ' earlier designations in the box with no message, since i is then above 0.
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M)
            End If
        Finally
            FileClose(FILENAME)
        End Try
    End Sub
    ''' <summary>
    ''' Same reading as the ComboBox overload, but items are appended to whatever the
    ''' Elegant.Ui.ComboBox already holds because nothing is cleared first.
    ''' </summary>
    Public Sub PopulateSheetPileList(ByRef MyCBX As Elegant.Ui.ComboBox)
        Dim M As String
        Dim FILENAME As Integer
        Dim i As Integer
        Try
            FILENAME = FreeFile()
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            'import sheet pile database
            FileOpen(FILENAME, M, OpenMode.Input)
            Dim COL As Integer = 0
            While Not EOF(FILENAME)
                Dim s As String = LineInput(FILENAME)
                i += 1
                Dim sln() As String = s.Split(vbTab)
                If i > 1 Then
                    If sln IsNot Nothing Then

                        MyCBX.Items.Add(sln(COL))

                    End If
                End If

            End While
        Catch ex As Exception
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M)
            End If
        Finally
            FileClose(FILENAME)
        End Try
    End Sub
    ''' <summary>
    ''' Lists designations whose manufacturer cell (column 1) and country cell (column 2) both
    ''' match. A filter value starting with ALL accepts every row for that column; otherwise the
    ''' cell must equal the argument under =. Example: MAN = "ALL MANUFACTURERS" and COUNTRY = "X"
    ''' keeps only rows whose country cell is X. The columns are fixed here, not found from the
    ''' header.
    ''' </summary>
    Public Sub PopulateSheetPileList(ByRef MyCBX As ComboBox, ByRef MAN As String, ByRef COUNTRY As String)
        MyCBX.Items.Clear()
        Dim M As String
        Dim FILENAME As Integer = 1
        Dim i As Integer
        Try
            FILENAME = FreeFile()
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            'import sheet pile database
            FileOpen(FILENAME, M, OpenMode.Input)
            Dim MYMAN, MYCOUNTRY As String
            Dim COL As Integer = 0
            While Not EOF(FILENAME)
                Dim s As String = LineInput(FILENAME)
                i += 1
                Dim sln() As String = s.Split(vbTab)
                If i > 1 Then
                    If sln IsNot Nothing Then
                        MYMAN = sln(1)
                        MYCOUNTRY = sln(2)
                        Dim match1 As Boolean = False
                        Dim match2 As Boolean = False
                        If MAN.StartsWith("ALL") = True Then
                            match1 = True
                        Else
                            If MAN = MYMAN Then match1 = True
                        End If
                        If COUNTRY.StartsWith("ALL") = True Then
                            match2 = True
                        Else
                            If COUNTRY = MYCOUNTRY Then match2 = True
                        End If
                        If match2 = True And match1 = True Then
                            MyCBX.Items.Add(sln(COL))
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M)
            End If
        Finally
            FileClose(FILENAME)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the row whose designation matches MYDES, fills MyST from it and converts it from the
    ''' row's unit code to MyU. If no row matches, MyST is left as the caller passed it and no
    ''' message is shown. OverrideFileNumber lets a caller force a file number above 0 instead of
    ''' FreeFile.
    ''' </summary>
    Public Sub GetSheetPileFromDatabase(ByVal MYDES As String,
                                        ByRef MyST As SheetPile, ByRef MyU As Integer,
                                        ByRef DoRound As Boolean, Optional OverrideFileNumber As Integer = -1)

        Dim M As String
        Dim FILENAME As Integer
        Dim i As Integer
        Dim Success As Boolean
        Try

            ' Waits for any other reader in this module to clear the flag, then claims it before
            ' touching the file.
            While SheetPileDataFileIsOpen = True
                wait(0.25)
            End While
            SheetPileDataFileIsOpen = True
            FILENAME = FreeFile()
            ' With an override, the number may still be open from earlier use, so it is closed
            ' first; the error from closing an unopened number is swallowed.
            If OverrideFileNumber > 0 Then FILENAME = OverrideFileNumber
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            Try
                FileClose(FILENAME)
            Catch ex As Exception
            End Try
            ' Up to 11 attempts, 0 through 10, with wait(0.5) between them, in case another
            ' process still holds the file.
            For j As Integer = 0 To 10
                Try
                    FileOpen(FILENAME, M, OpenMode.Input)
                    SheetPileDataFileIsOpen = True
                    Success = True
                    Exit For
                Catch ex As Exception
                    wait(0.5)
                End Try
            Next
            ' A last unguarded attempt: if it fails too, the exception goes to the outer Catch and
            ' the Finally block still clears the flag.
            If Success = False Then
                FileOpen(FILENAME, M, OpenMode.Input)
            End If


            Dim X As String
            ' The first LineInput consumes the header, so matching starts at the first data row.
            X = LineInput(FILENAME)
            While Not EOF(FILENAME)
                X = LineInput(FILENAME)
                Smart_DecimalStringReplace(X, ".")
                Dim sln() As String = X.Split(vbTab)
                ' Both sides are upper-cased and compared with CompareMethod.Text, so case never
                ' matters; the first matching row wins.
                If StrComp(MYDES.ToUpper, sln(0).ToUpper, CompareMethod.Text) = 0 Then
                    'found it
                    MyST.Designation = sln(0)
                    MyST.Manufacturer = sln(1)
                    MyST.Country = sln(2)
                    MyST.Shape = sln(3)
                    MyST.Interlock = sln(4)
                    MyST.HotRolled = sln(5)
                    ' Column 6 holds the row's unit-system code; CInt throws on a non-numeric
                    ' cell, which ends the search through the outer Catch.
                    Dim nU As Integer = CInt(sln(6))
                    ' The file order after the unit code is A, b, W, h, Tf, Tw, Ixx, Sxx, Alpha in
                    ' columns 7 to 15, which differs from the structure's declaration order. Each
                    ' cell goes through VB's implicit string-to-Double conversion after
                    ' Smart_DecimalStringReplace has been applied to the line.
                    MyST.A = sln(7)
                    MyST.b = sln(8)
                    MyST.W = sln(9)
                    MyST.h = sln(10)
                    MyST.Tf = sln(11)
                    MyST.Tw = sln(12)
                    MyST.Ixx = sln(13)
                    MyST.Sxx = sln(14)
                    MyST.Alpha = sln(15)
                    ' Unit codes are 1-based and UnitConvert is 0-based, hence the minus one.
                    ' Example: a row with code 1 read for MyU = 2 converts with
                    ' DetermineUnitConvertor(UnitConvert(0), UnitConvert(1)), and DoRound is
                    ' passed on to ModifyUnits_SheetPile.
                    If nU <> MyU Then
                        Dim MyConv As UnitConversion = DetermineUnitConvertor(UnitConvert(nU - 1), UnitConvert(MyU - 1))
                        ModifyUnits_SheetPile(MyST, MyConv, DoRound)
                    End If
                    ' Leaving from inside Try still runs Finally, so the file is closed and the
                    ' flag cleared on the found path as well.
                    Return
                End If

            End While

        Catch ex As Exception
            ' i is never incremented in this method, so any exception, including a bad cell or a
            ' short row, shows this message together with the file number and exception text.
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found. File number: " & CStr(FILENAME) & ", " & M & " " & ex.ToString)
            End If
        Finally
            FileClose(FILENAME)
            SheetPileDataFileIsOpen = False
        End Try
        ' Reached only when the whole file was read without a match; Finally has already cleared
        ' the flag.
        SheetPileDataFileIsOpen = False
    End Sub
    ''' <summary>
    ''' Earlier reader of the same catalogue that loads the whole file into one string and walks
    ''' "~"-separated fields, record by record, instead of splitting each line on tabs. It fills
    ''' MyST the same way and converts units the same way when a record matches.
    ''' </summary>
    Public Sub GetSheetPileFromDatabase_OLD(ByVal MYDES As String,
                                        ByRef MyST As SheetPile, ByRef MyU As Integer,
                                        ByRef DoRound As Boolean, Optional OverrideFileNumber As Integer = -1)

        ' M is reassigned below before use, so the file opened is SHEETPILESDATA.TXT.
        Dim M As String = ParentDirectory & "TXTdata\DATABASE_v3MOD.txt"
        Dim FILENAME As Integer
        Dim i As Integer
        Try


            FILENAME = FreeFile()
            If OverrideFileNumber > 0 Then FILENAME = OverrideFileNumber
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            ' Waits for the flag to clear, but only sets it after the file is open.
            While SheetPileDataFileIsOpen = True
                wait(0.1)
            End While
            Try
                FileClose(FILENAME)
            Catch ex As Exception
            End Try
            Dim Success As Boolean
            ' Three attempts, 0 through 2, with wait(0.1) between them, then one unguarded
            ' attempt.
            For j As Integer = 0 To 2
                Try
                    FileOpen(FILENAME, M, OpenMode.Input)
                    Success = True


                    Exit For
                Catch ex As Exception
                    wait(0.1)
                End Try
            Next
            If Success = False Then
                FileOpen(FILENAME, M, OpenMode.Input)
            End If
            SheetPileDataFileIsOpen = True

            Dim X As String = ""
            ' X receives every line with vbCrLf appended, and i ends as the line count, which
            ' bounds the record loop below.
            While Not EOF(FILENAME)
                Dim S As String
                S = LineInput(FILENAME)
                X = X & S & vbCrLf
                i += 1
            End While
            Smart_DecimalStringReplace(X, ".")
            Dim NCHARS As Integer = X.Length
            Dim ST As Integer = 0
            ' ST is the cursor into X. Each record's first "~"-ended field is compared with MYDES;
            ' on a mismatch the rest of that line up to vbCrLf is skipped, and the extra step of 2
            ' passes over the vbCrLf pair.
            For z As Integer = 1 To i
                Dim st1 As String
                st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                ST = ST + st1.Length + 1
                If StrComp(MYDES.ToUpper, st1.ToUpper, CompareMethod.Text) = 0 Then
                    'found it
                    MyST.Designation = st1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Manufacturer = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Country = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Shape = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Interlock = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.HotRolled = st1
                    ST = ST + st1.Length + 1
                    Dim NU As Integer = GetTextToCharNew(X, ST, "~"c)
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.A = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.b = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.W = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.h = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Tf = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Tw = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Ixx = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, "~", True)
                    MyST.Sxx = st1
                    ST = ST + st1.Length + 1
                    st1 = GetTextToChar(X, ST, NCHARS, vbCrLf, True)
                    MyST.Alpha = st1
                    ST = ST + st1.Length + 1
                    ' Same conversion rule as GetSheetPileFromDatabase: unit codes are 1-based,
                    ' UnitConvert is 0-based.
                    If NU <> MyU Then
                        Dim MyConv As UnitConversion = DetermineUnitConvertor(UnitConvert(NU - 1), UnitConvert(MyU - 1))
                        ModifyUnits_SheetPile(MyST, MyConv, DoRound)
                    End If
                    Return
                Else
                    st1 = GetTextToChar(X, ST, NCHARS, vbCrLf, True)
                    ST = ST + st1.Length + 2
                End If
            Next
        Catch ex As Exception
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found. File number: " & CStr(FILENAME) & ", " & M & " " & ex.ToString)
            End If
        Finally
            FileClose(FILENAME)
            SheetPileDataFileIsOpen = False
        End Try
    End Sub
    ''' <summary>
    ''' Appends name, manufacturer, and the converted values of columns 10, 7 and 9 for every data
    ''' row to BM_L, BM_M, BM_D, BM_A and BM_W, so the five lists stay index-aligned. The lists are
    ''' not cleared here.
    ''' </summary>
    Public Sub UpdateSheetPileListFromDatabase_ARRAY(ByRef BM_L As List(Of String), ByRef BM_M As List(Of String), ByRef BM_D As List(Of Double), ByRef BM_A As List(Of Double), ByRef BM_W As List(Of Double), ByRef MyU As Integer, OverrideFileNumber As Integer)

        ' M is reassigned below before use, so the file read is SHEETPILESDATA.TXT.
        Dim M As String = ParentDirectory & "TXTdata\DATABASE_v3MOD.txt"
        Dim FILENAME As Integer
        Dim i As Integer
        Try

            ' Waits up to whenever the flag clears, polling with wait(0.5), then claims it.
            While SheetPileDataFileIsOpen = True
                wait(0.5)
            End While
            SheetPileDataFileIsOpen = True
            FILENAME = FreeFile()
            If OverrideFileNumber > 0 Then FILENAME = OverrideFileNumber
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            Try
                FileClose(FILENAME)
            Catch ex As Exception
            End Try
            Dim Success As Boolean
            For j As Integer = 0 To 2
                Try
                    FileOpen(FILENAME, M, OpenMode.Input)
                    SheetPileDataFileIsOpen = True

                    Success = True
                    Exit For
                Catch ex As Exception
                    wait(0.1)
                End Try
            Next
            If Success = False Then
                FileOpen(FILENAME, M, OpenMode.Input)
            End If


            ' Consumes the header line before the data loop.
            Dim X As String = LineInput(FILENAME)
            Dim D As Double
            Dim Nu As Integer
            Dim Row As Integer

            ' Row starts at -1 and rises with every data line, then indexes the lists directly;
            ' the lists must therefore be empty on entry for the conversion to scale the row just
            ' added.
            Row = -1
            While Not EOF(FILENAME)

                Row += 1
                X = LineInput(FILENAME)
                Smart_DecimalStringReplace(X, ".")
                Dim sln() As String = X.Split(vbTab)

                BM_L.Add(sln(0))
                BM_M.Add(sln(1))
                ' Column 6 is the row's unit code; CInt throws on a non-numeric cell and ends
                ' reading, keeping rows already added.
                Nu = CInt(sln(6))

                D = sln(7)
                BM_A.Add(D)
                D = sln(9)
                BM_W.Add(D)
                D = sln(10)
                BM_D.Add(D)
                ' Each list gets its own factor: BM_D uses Dx, BM_A uses A divided by L, BM_W uses
                ' W. Example: for a row with code 1 and MyU = 2, the factors come from
                ' DetermineUnitConvertor(UnitConvert(0), UnitConvert(1)).
                If Nu <> MyU Then
                    Dim MYVOLCONV As UnitConversion = DetermineUnitConvertor(UnitConvert(Nu - 1), UnitConvert(MyU - 1))
                    BM_D(Row) *= MYVOLCONV.Dx
                    BM_A(Row) *= MYVOLCONV.A / MYVOLCONV.L
                    BM_W(Row) *= MYVOLCONV.W
                End If

            End While

        Catch ex As Exception
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M & " Filenum: " & CStr(FILENAME) & " " & ex.ToString)
            End If
        Finally
            FileClose(FILENAME)
            SheetPileDataFileIsOpen = False
        End Try
        SheetPileDataFileIsOpen = False
    End Sub
    ''' <summary>
    ''' Like the other overload but clears all five lists first and keeps only rows whose
    ''' manufacturer cell matches ManufacturerName without regard to case. Retries opening up to 11
    ''' times before the final attempt.
    ''' </summary>
    Public Sub UpdateSheetPileListFromDatabase_ARRAY(ByRef BM_L As List(Of String), ByRef BM_M As List(Of String), ByRef BM_D As List(Of Double), ByRef BM_A As List(Of Double), ByRef BM_W As List(Of Double), ByRef ManufacturerName As String, ByRef MyU As Integer, OverrideFileNumber As Integer)
        Dim M As String
        Dim FILENAME As Integer
        Dim i As Integer
        Try

            While SheetPileDataFileIsOpen = True
                wait(0.5)
            End While
            SheetPileDataFileIsOpen = True
            FILENAME = FreeFile()
            If OverrideFileNumber > 0 Then FILENAME = OverrideFileNumber
            M = ParentDirectory
            M = M & "TXTdata\SHEETPILESDATA.TXT"
            Try
                FileClose(FILENAME)
            Catch ex As Exception
            End Try
            Dim Success As Boolean
            For j As Integer = 0 To 10
                Try
                    FileOpen(FILENAME, M, OpenMode.Input)
                    SheetPileDataFileIsOpen = True

                    Success = True
                    Exit For
                Catch ex As Exception
                    wait(0.1)
                End Try
            Next
            If Success = False Then
                FileOpen(FILENAME, M, OpenMode.Input)
            End If

            'first get rid of existing
            BM_L.Clear()
            BM_M.Clear()
            BM_D.Clear()
            BM_A.Clear()
            BM_W.Clear()

            Dim X As String = LineInput(FILENAME)
            Dim D As Double
            Dim Nu As Integer
            Dim Row As Integer

            Row = -1
            While Not EOF(FILENAME)

                X = LineInput(FILENAME)
                Smart_DecimalStringReplace(X, ".")
                Dim sln() As String = X.Split(vbTab)

                ' Row only advances on a match, so it always equals the index of the entry just
                ' appended and the conversion below scales that entry.
                If ManufacturerName.ToUpper = sln(1).ToUpper Then
                    Row += 1

                    BM_L.Add(sln(0))
                    BM_M.Add(sln(1))
                    Nu = CInt(sln(6))

                    D = sln(7)
                    BM_A.Add(D)
                    D = sln(9)
                    BM_W.Add(D)
                    D = sln(10)
                    BM_D.Add(D)
                    If Nu <> MyU Then
                        Dim MYVOLCONV As UnitConversion = DetermineUnitConvertor(UnitConvert(Nu - 1), UnitConvert(MyU - 1))
                        BM_D(Row) *= MYVOLCONV.Dx
                        BM_A(Row) *= MYVOLCONV.A / MYVOLCONV.L
                        BM_W(Row) *= MYVOLCONV.W

                    End If
                End If

            End While

        Catch ex As Exception
            If i = 0 Then
                MsgBox("Steel Sheet Pile file SHEETPILEDATA.DATA not found." & M & " Filenum: " & CStr(FILENAME) & " " & ex.ToString)
            End If
        Finally
            FileClose(FILENAME)
            SheetPileDataFileIsOpen = False
        End Try
        SheetPileDataFileIsOpen = False
    End Sub
    ''' <summary>
    ''' Writes one element named GENNAME with an ID attribute and one child per field. The Double
    ''' members are turned into text by VB's implicit conversion, so the output follows the current
    ''' culture's number format.
    ''' </summary>
    Public Sub WriteSheetPileToXML(ByRef wn As XmlWriter, ByRef s As SheetPile, ByRef GENNAME As String, ByRef ID As String)
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        wn.WriteElementString("Designation", s.Designation)
        wn.WriteElementString("Manufacturer", s.Manufacturer)
        wn.WriteElementString("Country", s.Country)
        wn.WriteElementString("Shape", s.Shape)
        wn.WriteElementString("Interlock", s.Interlock)
        wn.WriteElementString("HotRolled", s.HotRolled)
        wn.WriteElementString("A", s.A)
        wn.WriteElementString("W", s.W)
        wn.WriteElementString("b", s.b)
        wn.WriteElementString("h", s.h)
        wn.WriteElementString("Tw", s.Tw)
        wn.WriteElementString("Tf", s.Tf)
        wn.WriteElementString("Ixx", s.Ixx)
        wn.WriteElementString("Sxx", s.Sxx)
        wn.WriteElementString("Alpha", s.Alpha)
        wn.WriteElementString("Zxx", s.Zxx)
        wn.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Reads children by local name in any order; unknown names are ignored and missing ones leave
    ''' the field as it was, except Zxx.
    ''' </summary>
    Public Sub ReadSheetPileXML(ByRef wn As XmlNode, ByRef s As SheetPile)
        ' Zxx is preset to -1 so a file without a Zxx element leaves a recognisable value rather
        ' than a stale one.
        s.Zxx = -1
        For Each mychild As XmlNode In wn.ChildNodes
            Dim MyName As String = mychild.LocalName
            Select Case MyName
                Case "Designation"
                    s.Designation = mychild.InnerText
                Case "Manufacturer"
                    s.Manufacturer = mychild.InnerText
                Case "Country"
                    s.Country = mychild.InnerText
                Case "Shape"
                    s.Shape = mychild.InnerText
                Case "Interlock"
                    s.Interlock = mychild.InnerText
                Case "HotRolled"
                    s.HotRolled = mychild.InnerText
                Case "A"
                    s.A = mychild.InnerText
                Case "W"
                    s.W = mychild.InnerText
                Case "b"
                    s.b = mychild.InnerText
                Case "h"
                    s.h = mychild.InnerText
                Case "Tw"
                    s.Tw = mychild.InnerText
                Case "Tf"
                    s.Tf = mychild.InnerText
                Case "Ixx"
                    s.Ixx = mychild.InnerText
                Case "Sxx"
                    s.Sxx = mychild.InnerText
                Case "Alpha"
                    s.Alpha = mychild.InnerText
                Case "Zxx"
                    ' InnerText goes through the implicit string-to-Double conversion, so an empty
                    ' or non-numeric element throws out of this method.
                    s.Zxx = mychild.InnerText
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Appends one record to e in four lines: Designation, Shape, then the numbers and text fields
    ''' joined by DIVS, then Alpha. StringToSheetPile reads exactly this layout back.
    ''' </summary>
    Public Sub SheetPileToString(ByRef e As String, ByRef S As SheetPile, ByRef DIVS As String)
        ' Blank text fields become a single space before writing; since S is ByRef, the caller's
        ' structure keeps the space afterwards.
        If S.Designation = "" Then S.Designation = " "
        e = e & S.Designation & vbCrLf
        If S.Shape = "" Then
            S.Shape = " "
        End If
        e = e & S.Shape & vbCrLf
        e = e & S.A & DIVS & S.b & DIVS & S.h & DIVS & S.Ixx & DIVS & S.Sxx & DIVS &
            S.Tf & DIVS & S.Tw & DIVS & S.W & DIVS
        If S.Country = "" Then
            S.Country = " "
        End If
        If S.Manufacturer = "" Then
            S.Manufacturer = " "
        End If
        If S.HotRolled = "" Then
            S.HotRolled = " "
        End If

        If S.Interlock = "" Then
            S.Interlock = " "
        End If
        e = e & S.Country & DIVS & S.Manufacturer & DIVS & S.HotRolled & DIVS & S.Interlock & vbCrLf
        e = e & S.Alpha & vbCrLf
    End Sub
    ''' <summary>
    ''' Parses a record written by SheetPileToString starting at position nST of e and returns the
    ''' position just after it, so a caller can read several records in sequence. st is the last
    ''' index of e and bounds each search.
    ''' </summary>
    Public Function StringToSheetPile(ByRef e As String, ByVal nST As Integer, ByRef S As SheetPile, ByRef DIVS As String, ByRef MyVER As Double) As Integer
        Dim st1 As Integer
        Dim st As Object
        st = e.Length - 1
        Dim ST2 As String
        Dim ST3 As String
        Dim ST4 As String
        Dim ST5 As String
        Dim ST6 As String
        Dim ST7 As String

        ' st1 is the cursor: after each field it moves by the field's text length plus the
        ' delimiter, 2 for vbCrLf and 1 for DIVS, so DIVS is taken to be one character. Example:
        ' "X1" then vbCrLf from 0 puts st1 at 4.
        st1 = nST
        S.Designation = GetTextToChar(e, st1, st, vbCrLf, True)
        ST2 = S.Designation.ToString
        st1 = st1 + ST2.Length + 2
        S.Shape = GetTextToChar(e, st1, st, vbCrLf, True)
        ST3 = S.Shape.ToString
        st1 = st1 + ST3.Length + 2
        ' The cursor moves by the length of S.A.ToString, not of the text read, so numbers must be
        ' stored exactly as Double.ToString prints them, which SheetPileToString does.
        S.A = GetTextToChar(e, st1, st, DIVS, True)
        ST3 = S.A.ToString
        st1 = st1 + ST3.Length + 1
        S.b = GetTextToChar(e, st1, st, DIVS, True)
        ST4 = S.b.ToString
        st1 = st1 + ST4.Length + 1
        S.h = GetTextToChar(e, st1, st, DIVS, True)
        ST5 = S.h.ToString
        st1 = st1 + ST5.Length + 1
        S.Ixx = GetTextToChar(e, st1, st, DIVS, True)
        ST5 = S.Ixx.ToString
        st1 = st1 + ST5.Length + 1
        S.Sxx = GetTextToChar(e, st1, st, DIVS, True)
        ST5 = S.Sxx.ToString
        st1 = st1 + ST5.Length + 1
        S.Tf = GetTextToChar(e, st1, st, DIVS, True)
        ST5 = S.Tf.ToString
        st1 = st1 + ST5.Length + 1
        ' Tw advances by the raw text length instead of the re-formatted number.
        Dim sz As String = GetTextToChar(e, st1, st, DIVS, True)
        S.Tw = sz
        ST5 = sz
        st1 = st1 + ST5.Length + 1
        S.W = GetTextToChar(e, st1, st, DIVS, True)
        ST5 = S.W.ToString
        st1 = st1 + ST5.Length + 1
        S.Country = GetTextToChar(e, st1, st, DIVS, True)
        ST6 = S.Country.ToString
        st1 = st1 + ST6.Length + 1
        S.Manufacturer = GetTextToChar(e, st1, st, DIVS, True)
        ST6 = S.Manufacturer.ToString
        st1 = st1 + ST6.Length + 1
        S.HotRolled = GetTextToChar(e, st1, st, DIVS, True)
        ST6 = S.HotRolled.ToString
        st1 = st1 + ST6.Length + 1
        S.Interlock = GetTextToChar(e, st1, st, vbCrLf, True)
        ST7 = S.Interlock.ToString
        st1 = st1 + ST7.Length + 2
        ' Records written before version 8.121 carry no Alpha line; they get 45 and the cursor
        ' stays where the Interlock line ended.
        If MyVER >= 8.121 Then
            ST7 = GetTextToChar(e, st1, st, vbCrLf, True)
            S.Alpha = ST7
            st1 = st1 + ST7.Length + 2
        Else
            S.Alpha = 45
        End If
        Return st1

    End Function
    ''' <summary>
    ''' Builds a SteelBeam from a sheet pile, scaling the sheet's values by Lz into BM. Both axes
    ''' get the same Sxx-based and Ixx-based values, and rX, rY and rT share one radius.
    ''' </summary>
    Public Sub Transfer_Sheet_To_Beam(ByRef SH As SheetPile, ByRef BM As SteelBeam, ByRef Esteel As Double, ByRef Fy As Double, ByRef MyU As Integer, Lz As Double)
        ' OneFoot is 12 when MyU is below 2; otherwise it is 100 times UnitConvert(1).Dx over
        ' UnitConvert(MyU - 1).Dx, which gives 100 for MyU = 2.
        Dim OneFoot As Double = 12
        If MyU >= 2 Then
            OneFoot = 100 * UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx
        End If

        BM.Type = 0
        BM.A = SH.A * Lz
        BM.bf = OneFoot
        BM.tf = SH.Tf
        ' When Tf is 0, tf is estimated as A over 1.5 times OneFoot. Example: A = 18 with OneFoot
        ' = 12 gives 1.0. This estimate feeds T and k only, because tf is set from SH.Tf again
        ' further down.
        If (SH.Tf = 0) Then BM.tf = SH.A / (1.5 * OneFoot) 'estimation
        BM.D = SH.h
        BM.T = BM.D - 2 * BM.tf
        BM.tP = SH.Tf
        If (SH.Tf = 0) Then BM.tP = SH.A / (1.5 * OneFoot) 'estimation
        BM.E = Esteel
        BM.Ixx = SH.Ixx * Lz
        BM.Iyy = BM.Ixx
        ' Overwritten at the end by 2 times SH.Ixx times Lz, which is the value that remains.
        BM.J = BM.Ixx * 2 * Lz
        BM.E = Esteel
        BM.IsComposite = False
        BM.W = 0.0#
        BM.Zxx = SH.Sxx * Lz
        BM.Zyy = SH.Sxx * Lz
        BM.Fy = Fy 'should be based on steel strength
        BM.k = BM.tf
        ' Cw starts at 10000000 and, for MyU of 2 or more, is scaled by the sixth power of
        ' UnitConvert(0).Dx over UnitConvert(MyU - 1).Dx.
        BM.Cw = 10000000
        If (MyU >= 2) Then 'correct for english units
            BM.Cw *= Math.Pow(UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx, 6)
        End If
        Try
            ' Uses the sheet's own Ixx and A, not the Lz-scaled ones, so the radius does not
            ' depend on Lz.
            BM.rX = Math.Sqrt(SH.Ixx / SH.A)
        Catch ex As Exception
            BM.rX = 0.0#
        End Try

        BM.rY = BM.rX
        BM.rT = BM.rX 'just the weak axis...
        BM.Sxx = SH.Sxx * Lz
        BM.Syy = SH.Sxx * Lz
        ' From here tf and tw come from the sheet; only tw keeps the zero fallback, tf stays as
        ' SH.Tf.
        BM.tf = SH.Tf
        BM.tw = SH.Tw
        If (BM.tw = 0) Then BM.tw = SH.A / (1.5 * OneFoot) 'estimation
        BM.W = SH.W
        BM.J = 2.0# * SH.Ixx * Lz

    End Sub
    ''' <summary>
    ''' Builds the outline of one section in local coordinates, optionally rotates it by THETA
    ''' degrees about the origin, maps it to screen pixels at origin (Xo, Yo) and scale SCL, and
    ''' fills it with Fcolor outlined in black. For shapes other than "A" a four-point inner area is
    ''' also filled with FcolorIn.
    ''' </summary>
    Public Sub Draw_SheetPileSection(ByRef g As Graphics, ByRef S As SheetPile, ByRef SCL As Double,
                                     ByRef Xo As Integer, ByRef Yo As Integer, ByRef DrawUP As Boolean,
                                     ByRef Fcolor As Color, ByRef FcolorIn As Color, ByRef THETA As Double)
        Dim XP() As Double, yp() As Double
        Dim mycharfont As New Font("Arial", 10)

        ' Shape picks the outline: "A" gives a 4-point strip Tf wide and b/2 long, "U" a 12-point
        ' outline, anything else an 8-point outline. Alpha is in degrees throughout. DrawUP
        ' mirrors the x coordinates of the same outline.
        If DrawUP = False Then
            Select Case S.Shape.ToUpper
                Case "A"
                    Dim vx As Double = S.b
                    ReDim XP(3)
                    ReDim yp(3)
                    'upside
                    vx = S.b / 2
                    Dim h2 As Double = (S.Tf / 2)
                    XP(0) = h2
                    XP(1) = h2 'top
                    XP(2) = -h2 'top
                    XP(3) = -h2 'top
                    yp(0) = 0 'top
                    yp(1) = vx
                    yp(2) = vx 'top
                    yp(3) = 0 'top

                Case "U"
                    Dim vx As Double = S.h * Math.Cos(S.Alpha * Math.PI / 180) / 4
                    Dim voffset As Double = (S.h / 2)
                    ReDim XP(11)
                    ReDim yp(11)
                    'left side
                    XP(0) = 0 'top
                    XP(1) = 0
                    XP(2) = voffset 'top
                    XP(3) = voffset
                    XP(4) = 0
                    XP(5) = 0
                    XP(6) = -S.Tf
                    XP(7) = XP(6)
                    XP(8) = XP(3) - S.Tf
                    XP(9) = XP(8)
                    XP(10) = XP(6)
                    XP(11) = XP(6)


                    ' The U outline runs from 3 Tf below 0 to 3 Tf beyond b along y, with inner
                    ' points pulled back by Tw or Tf times the sine of Alpha.
                    yp(0) = -3 * S.Tf 'top
                    yp(1) = 3 * S.Tf
                    yp(2) = yp(1) + voffset
                    yp(4) = S.b - 3 * S.Tf
                    yp(3) = yp(4) - voffset
                    yp(5) = S.b + 3 * S.Tf
                    yp(6) = yp(5)
                    yp(7) = yp(4) - S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(8) = yp(3) - S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(9) = yp(2) + S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(10) = yp(1) + S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(11) = yp(0)

                Case Else
                    ' Example: b = 600, h = 400, Alpha = 60 gives cos 0.5 and vx = (600 - 200) / 2
                    ' = 200, so the web spans y from about 200 to 400, each end shifted by Tf/2.
                    Dim vx As Double = (S.b - S.h * Math.Cos(S.Alpha * Math.PI / 180)) / 2
                    Dim voffset As Double = (S.h / 2)
                    ReDim XP(7)
                    ReDim yp(7)
                    'upside
                    XP(0) = voffset 'top
                    XP(1) = voffset
                    XP(2) = -voffset + S.Tf 'top
                    XP(3) = XP(2)
                    XP(4) = -voffset 'bottom
                    XP(5) = -voffset
                    XP(6) = voffset - S.Tf
                    XP(7) = XP(6)
                    yp(0) = 0 'top
                    yp(1) = vx + S.Tf / 2
                    yp(2) = S.b - vx + S.Tf / 2
                    yp(3) = S.b
                    yp(4) = S.b
                    yp(5) = S.b - vx - S.Tf / 2
                    yp(6) = vx - S.Tf / 2
                    yp(7) = 0
            End Select
        Else 'drawup
            Select Case S.Shape.ToUpper
                Case "A"
                    Dim vx As Double = S.b
                    ReDim XP(3)
                    ReDim yp(3)
                    'upside
                    vx = S.b / 2
                    Dim h2 As Double = (S.Tf / 2)
                    XP(0) = h2
                    XP(1) = h2 'top
                    XP(2) = -h2 'top
                    XP(3) = -h2 'top
                    yp(0) = 0 'top
                    yp(1) = vx
                    yp(2) = vx 'top
                    yp(3) = 0 'top

                Case "U"
                    Dim vx As Double = S.h * Math.Cos(S.Alpha * Math.PI / 180) / 4
                    Dim voffset As Double = (S.h / 2)
                    ReDim XP(11)
                    ReDim yp(11)
                    XP(0) = 0 'top
                    XP(1) = 0
                    XP(2) = -voffset 'top
                    XP(3) = -voffset
                    XP(4) = 0
                    XP(5) = 0
                    XP(6) = S.Tf
                    XP(7) = XP(6)
                    XP(8) = XP(3) + S.Tf
                    XP(9) = XP(8)
                    XP(10) = XP(6)
                    XP(11) = XP(6)
                    yp(0) = -S.Tf * 3 'top
                    yp(1) = 3 * S.Tf
                    yp(2) = yp(1) + voffset
                    yp(4) = S.b - 3 * S.Tf
                    yp(3) = yp(4) - voffset
                    yp(5) = S.b + S.Tf * 3
                    yp(6) = yp(5)
                    yp(7) = yp(4) - S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(8) = yp(3) - S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(9) = yp(2) + S.Tf * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(10) = yp(1) + S.Tw * Math.Sin(S.Alpha * Math.PI / 180)
                    yp(11) = yp(0)

                Case Else

                    Dim vx As Double = (S.b - S.h * Math.Cos(S.Alpha * Math.PI / 180)) / 2
                    Dim voffset As Double = (S.h / 2)
                    ReDim XP(7)
                    ReDim yp(7)
                    XP(0) = -voffset + S.Tf 'top
                    XP(1) = XP(0)
                    XP(2) = voffset 'top
                    XP(3) = XP(2)
                    XP(4) = XP(3) - S.Tf
                    XP(5) = XP(4)
                    XP(6) = -voffset 'top
                    XP(7) = XP(6)
                    yp(0) = 0 'top
                    yp(1) = vx - S.Tf / 2
                    yp(2) = S.b - vx - S.Tf / 2
                    yp(3) = S.b
                    yp(4) = S.b
                    yp(5) = S.b - vx + S.Tf / 2
                    yp(6) = vx + S.Tf / 2
                    yp(7) = 0

            End Select
        End If

        ' nDAT is the last index of the outer outline: 3, 7 or 11 depending on shape.
        Dim nDAT As Integer = XP.GetUpperBound(0)
        Dim XPin(3), YPin(3) As Double

        ' The inner quadrilateral reuses the first outline points; which points depends on DrawUP.
        ' For "A" it stays at zero and is never drawn.
        If DrawUP = True Then
            If S.Shape.ToUpper <> "A" Then
                XPin(0) = XP(0)
                XPin(1) = XP(1)
                XPin(2) = XP(2)
                XPin(3) = XP(2)
                YPin(0) = yp(0)
                YPin(1) = yp(1)
                YPin(2) = yp(2)
                YPin(3) = yp(0)
            End If
        Else
            If S.Shape.ToUpper <> "A" Then
                XPin(0) = XP(1)
                XPin(1) = XP(2)
                XPin(2) = XP(3)
                XPin(3) = XP(1)
                YPin(0) = yp(1)
                YPin(1) = yp(2)
                YPin(2) = yp(3)
                YPin(3) = yp(3)
            End If
        End If
        ' Both point sets are turned about (0, 0); the centre arguments are both zero, so their
        ' order in the second call does not change the result.
        If Not THETA = 0 Then
            Dim TI As Double = THETA * Math.PI / 180
            Dim CX, Cy As Double
            CX = 0
            Cy = 0
            Rotate_CoordinatesMult(XP, yp, CX, Cy, TI)
            CX = 0
            Cy = 0
            Rotate_CoordinatesMult(XPin, YPin, Cy, CX, TI)
        End If
        Dim path As New Drawing2D.GraphicsPath
        Dim pathIN As New Drawing2D.GraphicsPath
        Dim pen1 As New Pen(Color.Black)
        Dim drawingbrush As New SolidBrush(Fcolor)
        Dim drawingbrushin As New SolidBrush(FcolorIn)
        Dim xpt(nDAT), ypt(nDAT) As Integer
        Dim i As Integer
        i = 0
        ' Screen y grows downward, so y is subtracted. Example: Xo = 100, Yo = 200, SCL = 2 and
        ' point (3, 5) lands at (106, 190); values are rounded into the Integer arrays.
        xpt(i) = Xo + SCL * XP(i)
        yp(i) = yp(i) - (0 * S.b / 2)
        ypt(i) = Yo - SCL * yp(i)
        For i = 1 To nDAT
            xpt(i) = Xo + SCL * XP(i)
            yp(i) = yp(i) - (0 * S.b / 2)
            ypt(i) = Yo - SCL * yp(i)
            path.AddLine(xpt(i - 1), ypt(i - 1), xpt(i), ypt(i))
        Next
        ' xpt and ypt are reused for the inner quadrilateral, which is safe only because the outer
        ' path was fully built in the loop above.
        If S.Shape.ToUpper <> "A" Then
            For i = 0 To 3
                xpt(i) = Xo + SCL * XPin(i)
                ypt(i) = Yo - SCL * YPin(i)
            Next
        End If

        If S.Shape.ToUpper <> "A" Then
            pathIN.AddLine(xpt(0), ypt(0), xpt(1), ypt(1))
            pathIN.AddLine(xpt(1), ypt(1), xpt(2), ypt(2))
            pathIN.AddLine(xpt(2), ypt(2), xpt(3), ypt(3))
            pathIN.AddLine(xpt(3), ypt(3), xpt(0), ypt(0))
            pathIN.CloseFigure()
            g.FillPath(drawingbrushin, pathIN)
        End If
        ' CloseFigure adds the edge from the last outline point back to the first; the inner area
        ' is filled before the outer one.
        path.CloseFigure()
        g.FillPath(drawingbrush, path)
        g.DrawPath(pen1, path)
        pen1.Dispose()
        drawingbrush.Dispose()
        drawingbrushin.Dispose()
        path.Dispose()
        pathIN.Dispose()
        mycharfont.Dispose()


    End Sub
    ''' <summary>
    ''' Writes every member of c as a child element of GENNAME with an ID attribute, numbers
    ''' converted to text with the current culture's format.
    ''' </summary>
    Public Sub WriteCombinedSheetPileToXML(ByRef wn As XmlWriter, ByRef c As CombinedSheetPileAdditionalData, ByRef ID As String, Optional ByRef GENNAME As String = "CombinedSheetPileAdditionalData")
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)
        wn.WriteElementString("v", c.v)
        wn.WriteElementString("v1", c.v1)
        wn.WriteElementString("v2", c.v2)
        wn.WriteElementString("v3", c.v3)
        wn.WriteElementString("vB", c.vB)
        wn.WriteElementString("vB1", c.vB1)
        wn.WriteElementString("vB2", c.vB2)
        wn.WriteElementString("vB3", c.vB3)
        wn.WriteElementString("SteelBeamIndexBeam", c.SteelBeamIndexBeam)
        wn.WriteElementString("SteelBeamIndexSheet", c.SteelBeamIndexSheet)
        wn.WriteElementString("SteelBeamIndexConnectors", c.SteelBeamIndexConnectors)
        wn.WriteElementString("Sxx1", c.Sxx1)
        wn.WriteElementString("Sxx2", c.Sxx2)
        wn.WriteElementString("SxxB2", c.SxxB2)
        wn.WriteElementString("u", c.u)
        wn.WriteElementString("u1", c.u1)
        wn.WriteElementString("SystemWidth", c.SystemWidth)
        wn.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Reads children by local name in any order; missing elements leave the member unchanged, and
    ''' text that does not convert throws.
    ''' </summary>
    Public Sub ReadCombinedSheetPileXML(ByRef wn As XmlNode, ByRef c As CombinedSheetPileAdditionalData)
        For Each mychild As XmlNode In wn.ChildNodes
            Dim MyName As String = mychild.LocalName
            Select Case MyName
                Case "v"
                    c.v = mychild.InnerText
                Case "v1"
                    c.v1 = mychild.InnerText
                Case "v2"
                    c.v2 = mychild.InnerText
                Case "v3"
                    c.v3 = mychild.InnerText
                Case "vB"
                    c.vB = mychild.InnerText
                Case "vB1"
                    c.vB1 = mychild.InnerText
                Case "vB2"
                    c.vB2 = mychild.InnerText
                Case "vB3"
                    c.vB3 = mychild.InnerText
                Case "SteelBeamIndexBeam"
                    c.SteelBeamIndexBeam = mychild.InnerText
                Case "SteelBeamIndexSheet"
                    c.SteelBeamIndexSheet = mychild.InnerText
                Case "SteelBeamIndexConnectors"
                    c.SteelBeamIndexConnectors = mychild.InnerText
                Case "Sxx1"
                    c.Sxx1 = mychild.InnerText
                Case "Sxx2"
                    c.Sxx2 = mychild.InnerText
                Case "SxxB2"
                    c.SxxB2 = mychild.InnerText
                Case "u"
                    c.u = mychild.InnerText
                Case "u1"
                    c.u1 = mychild.InnerText
                Case "SystemWidth"
                    c.SystemWidth = mychild.InnerText
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Scales the offsets, u values and SystemWidth by Dx and the three Sxx values by Sx over L.
    ''' Rounding applies afterwards to every scaled member except SystemWidth.
    ''' </summary>
    Public Sub CombinedSheetPileAddData_ModifyUnits(ByRef U As UnitConversion,
                                                        ByRef c As CombinedSheetPileAdditionalData, ByRef DoRound As Boolean)
        c.v *= U.Dx
        c.v1 *= U.Dx
        c.v2 *= U.Dx
        c.v3 *= U.Dx
        c.vB *= U.Dx
        c.vB1 *= U.Dx
        c.vB2 *= U.Dx
        c.vB3 *= U.Dx
        c.Sxx1 *= U.Sx / U.L
        c.Sxx2 *= U.Sx / U.L
        c.SxxB2 *= U.Sx / U.L
        c.u *= U.Dx
        c.u1 *= U.Dx
        c.SystemWidth *= U.Dx
        ' Example: Dx = 10 turns v = 1.234 into 12.34, and rDx = 1 rounds it to 12.3.
        If DoRound = True Then
            c.v = Math.Round(c.v, U.rDx)
            c.v1 = Math.Round(c.v1, U.rDx)
            c.v2 = Math.Round(c.v2, U.rDx)
            c.v3 = Math.Round(c.v3, U.rDx)
            c.vB = Math.Round(c.vB, U.rDx)
            c.vB1 = Math.Round(c.vB1, U.rDx)
            c.vB2 = Math.Round(c.vB2, U.rDx)
            c.vB3 = Math.Round(c.vB3, U.rDx)
            c.u = Math.Round(c.u, U.rDx)
            c.u1 = Math.Round(c.u1, U.rDx)
            c.Sxx1 = Math.Round(c.Sxx1, U.rSx)
            c.Sxx2 = Math.Round(c.Sxx2, U.rSx)
            c.SxxB2 = Math.Round(c.SxxB2, U.rSx)
        End If

    End Sub
    ''' <summary>
    ''' Emits a start marker line, SystemWidth, the eight offsets on one line, the three Sxx values,
    ''' the three indexes, the two u values and an end marker.
    ''' CombinedSheetPileAdditionalData_FromString reads the same sequence.
    ''' </summary>
    Public Function CombinedSheetPileAdditionalData_ToString(ByRef c As CombinedSheetPileAdditionalData, ByRef MyVER As Double, ByRef D As String) As String
        CombinedSheetPileAdditionalData_ToString = "* Start additional combined sheet pile data" & vbCrLf
        CombinedSheetPileAdditionalData_ToString += c.SystemWidth & vbCrLf
        CombinedSheetPileAdditionalData_ToString += c.v & D
        CombinedSheetPileAdditionalData_ToString += c.v1 & D
        CombinedSheetPileAdditionalData_ToString += c.v2 & D
        CombinedSheetPileAdditionalData_ToString += c.v3 & D
        CombinedSheetPileAdditionalData_ToString += c.vB & D
        CombinedSheetPileAdditionalData_ToString += c.vB1 & D
        CombinedSheetPileAdditionalData_ToString += c.vB2 & D
        CombinedSheetPileAdditionalData_ToString += c.vB3 & vbCrLf
        CombinedSheetPileAdditionalData_ToString += c.Sxx1 & D & c.Sxx2 & D & c.SxxB2 & vbCrLf
        ' The index order is Beam, Connectors, Sheet, not the declaration order; the reader uses
        ' the same order.
        CombinedSheetPileAdditionalData_ToString += c.SteelBeamIndexBeam & D & c.SteelBeamIndexConnectors & D & c.SteelBeamIndexSheet & vbCrLf
        CombinedSheetPileAdditionalData_ToString += c.u & D & c.u1 & vbCrLf
        CombinedSheetPileAdditionalData_ToString += "* End additional combined sheet pile data" & vbCrLf
    End Function
    ''' <summary>
    ''' Reads the layout from CombinedSheetPileAdditionalData_ToString starting at n. Each call
    ''' passes n on, relying on GetTextToCharNew to move it past each delimiter so the fields are
    ''' read in sequence.
    ''' </summary>
    Public Sub CombinedSheetPileAdditionalData_FromString(ByRef e As String, ByRef c As CombinedSheetPileAdditionalData, ByRef MyVER As Double, ByRef D As String, ByRef n As Integer)
        ' Consumes the start marker line.
        Dim s As String = GetTextToCharNew(e, n, vbCrLf)
        c.SystemWidth = GetTextToCharNew(e, n, vbCrLf)
        c.v = GetTextToCharNew(e, n, D)
        c.v1 = GetTextToCharNew(e, n, D)
        c.v2 = GetTextToCharNew(e, n, D)
        c.v3 = GetTextToCharNew(e, n, D)
        c.vB = GetTextToCharNew(e, n, D)
        c.vB1 = GetTextToCharNew(e, n, D)
        c.vB2 = GetTextToCharNew(e, n, D)
        c.vB3 = GetTextToCharNew(e, n, vbCrLf)
        c.Sxx1 = GetTextToCharNew(e, n, D)
        c.Sxx2 = GetTextToCharNew(e, n, D)
        c.SxxB2 = GetTextToCharNew(e, n, vbCrLf)
        c.SteelBeamIndexBeam = GetTextToCharNew(e, n, D)
        c.SteelBeamIndexConnectors = GetTextToCharNew(e, n, D)
        c.SteelBeamIndexSheet = GetTextToCharNew(e, n, vbCrLf)
        c.u = GetTextToCharNew(e, n, D)
        c.u1 = GetTextToCharNew(e, n, vbCrLf)



        ' Consumes the end marker so n ends after this block.
        s = GetTextToCharNew(e, n, vbCrLf)

    End Sub
    ''' <summary>
    ''' Fills MyCBX with designations from the catalogue that matches WTYPE, filtered on that file's
    ''' manufacturer column unless MAN is ALL MANUFACTURERS in any case. Any runtime error jumps to
    ''' L1, which closes file number 1 and keeps the items added so far.
    ''' </summary>
    Public Sub PopulateCombinedSheetPileList(ByRef MyCBX As ComboBox, ByVal WTYPE As Integer, ByRef MAN As String)
        On Error GoTo L1

        Dim FILENAME As Integer
        Dim i As Integer

        FILENAME = 1

        Dim DATACOLUMN As Integer
        Dim M As String
        ' Each wall type has its own file and manufacturer column: 36 for single, 38 for double, 9
        ' for both pipe types. Any other WTYPE leaves M empty, so FileOpen fails before the box is
        ' cleared.
        Select Case WTYPE
            Case MOD_WallTypeClass.WallTypeClass.TYPE_Combined_SheetPile_SingleH
                M = ParentDirectory & "TXTdata\SingleHpileCombinedSheetData.txt"
                DATACOLUMN = 36
            Case MOD_WallTypeClass.WallTypeClass.TYPE_Combined_SheetPile_DoubleH
                M = ParentDirectory & "TXTdata\DoubleHpileCombinedSheetData.txt"
                DATACOLUMN = 38
            Case MOD_WallTypeClass.WallTypeClass.TYPE_Combined_SheetPile_Pipes, MOD_WallTypeClass.WallTypeClass.TYPE_Combined_SheetPile_PipeFilledConcrete
                M = ParentDirectory & "TXTdata\CombinedSheetPipePileData.txt"
                DATACOLUMN = 9
        End Select
        FileOpen(FILENAME, M, OpenMode.Input)
        MyCBX.Items.Clear()
        i = -1
        While Not EOF(FILENAME)
            Dim X As String = LineInput(FILENAME)
            i += 1

            If i > 0 Then
                Dim sln() As String = X.Split(vbTab)
                If sln(0) IsNot Nothing Then
                    Select Case MAN.ToUpper
                        Case "ALL MANUFACTURERS"
                        Case Else
                            ' A row whose manufacturer cell differs, compared without case, is
                            ' skipped and reading moves on.
                            If Not sln(DATACOLUMN).ToUpper = MAN.ToUpper Then Continue While
                    End Select
                    MyCBX.Items.Add(sln(0))
                End If
            End If

        End While
L1:     FileClose(FILENAME)


    End Sub
    ''' <summary>
    ''' Loads the first row of the single-pile catalogue whose designation equals DES and whose
    ''' manufacturer passes the filter, building the combined section, the beam, the sheet and the
    ''' extra data, converting them from unit system 1 when needed, and storing them on W. Returns
    ''' True only when a row was used; errors jump to L1 and return False.
    ''' </summary>
    Public Function CombinedSheetPile_SinglePile_OpenFromDataBase(ByRef DES As String,
                                                                 ByRef W As Wall, ByRef MAN As String,
                                                                  ByRef MyI As ProjectInformation) As Boolean
        On Error GoTo L1
        Dim Found As Boolean = False
        Dim FILENAME As Integer
        Dim X As String
        Dim i As Integer
        Dim M As String

        FILENAME = 1
        M = ParentDirectory & "TXTdata\SingleHpileCombinedSheetData.txt"
        FileOpen(FILENAME, M, OpenMode.Input)
        Dim MyBeam As New SteelBeam
        Dim MySHEET As New SheetPile
        Dim MyCombSheet As New SheetPile
        Dim MyData As New CombinedSheetPileAdditionalData
        X = ""
        i = -1
        While Not EOF(FILENAME)
            X = LineInput(FILENAME)

            i += 1
            If i = 0 Then
                Dim sln() As String = X.Split(vbTab)
            End If
            If i > 0 Then
                Dim sln() As String = X.Split(vbTab)
                If sln(0) IsNot Nothing Then
                    If sln(0) = DES Then

                        Select Case MAN.ToUpper
                            Case "ALL MANUFACTURERS"
                            Case Else
                                ' A manufacturer mismatch skips only this row, so a later row with
                                ' the same designation can still match.
                                If Not sln(36).ToUpper = MAN.ToUpper Then Continue While
                        End Select
                        'founddes
                        MyCombSheet.Designation = DES
                        MyCombSheet.Shape = DES
                        MyCombSheet.Country = sln(37)
                        MyData.SystemWidth = sln(5)
                        MyData.v = sln(6)
                        MyData.v1 = sln(7)
                        MyData.v2 = sln(8)
                        ' Single-pile rows carry one v2 and one vB2 value, which also fill v3 and
                        ' vB3.
                        MyData.v3 = MyData.v2

                        MyCombSheet.A = sln(9)
                        MyCombSheet.Ixx = sln(10)
                        MyData.Sxx1 = sln(11)
                        MyData.Sxx2 = sln(12)
                        MyCombSheet.Sxx = Math.Min(MyData.Sxx1, MyData.Sxx2)
                        MyCombSheet.Alpha = 89.7
                        MyBeam.Type = 0
                        MyBeam.Name = sln(1)
                        MyBeam.DES = MyBeam.Name
                        MyData.vB = sln(16)
                        MyData.vB1 = sln(17)
                        MyData.vB2 = sln(18)
                        MyData.vB3 = MyData.vB2
                        MyData.u = sln(19)
                        MyData.u1 = sln(20)
                        MyBeam.A = sln(21)
                        MyBeam.W = sln(22)
                        MyBeam.D = sln(23)
                        MyBeam.bf = sln(24)
                        MyBeam.tf = sln(25)
                        MyBeam.tw = sln(26)
                        MyBeam.k = sln(27)
                        ' The file's k cell is added to tf, and T takes 2k off D. Example: D =
                        ' 500, tf = 20, k cell 15 gives k = 35 and T = 430.
                        MyBeam.k = MyBeam.tf + MyBeam.k
                        MyBeam.T = MyBeam.D - 2.0# * MyBeam.k
                        MyBeam.Ixx = sln(28)
                        MyBeam.Iyy = sln(29)
                        MyBeam.Sxx = sln(30)
                        MyBeam.Syy = sln(31)
                        MyBeam.Zxx = MyBeam.Sxx
                        MyBeam.Zyy = MyBeam.Syy
                        ' Called after D, bf, tf, tw, Ixx and Iyy are set, because it receives the
                        ' whole beam.
                        MyBeam.Cw = Steel_Ibeam_Cw(MyBeam)
                        MyData.SxxB2 = sln(32)
                        MyBeam.rX = sln(33)
                        MyBeam.rY = sln(34)
                        ' J is the square root of Iyy squared plus Ixx squared, and rT is the
                        ' square root of J over A. Example: Ixx = 3 and Iyy = 4 give J = 5.
                        MyBeam.J = Math.Sqrt((MyBeam.Iyy) ^ 2.0# + (MyBeam.Ixx) ^ 2.0#)
                        MyBeam.rT = Math.Sqrt(MyBeam.J / MyBeam.A)
                        MySHEET.Designation = sln(35)
                        MySHEET.Manufacturer = sln(36)
                        MySHEET.Country = sln(37)
                        MySHEET.Shape = sln(38)
                        MySHEET.Interlock = sln(39)
                        MySHEET.HotRolled = sln(40)
                        MySHEET.A = sln(41)
                        MySHEET.b = sln(42)
                        MySHEET.W = sln(43)
                        MySHEET.h = sln(44)
                        MySHEET.Tf = sln(45)
                        MySHEET.Tw = sln(46)
                        MySHEET.Ixx = sln(47)
                        MySHEET.Sxx = sln(48)
                        MySHEET.Alpha = sln(49)

                        ' Catalogue values are taken as unit system 1; for any other project
                        ' system all four parts are converted with rounding.
                        If Not MyI.UnitSystem = 1 Then
                            Dim MYVOLCONV As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                            ModifyUnits_SheetPile(MySHEET, MYVOLCONV, True)
                            ModifyUnits_SheetPile(MyCombSheet, MYVOLCONV, True)
                            ModifyUnits_SteelBeam(MyBeam, MYVOLCONV, True)
                            CombinedSheetPileAddData_ModifyUnits(MYVOLCONV, MyData, True)

                        End If
                        W.UseDoubleChannel = False
                        'fix size here
                        MyCombSheet.h = MyBeam.D
                        MyCombSheet.b = MySHEET.b
                        W.UseDoubleChannel = False
                        W.Sheet = MySHEET
                        W.CombinedSheet = MyCombSheet
                        W.CombinedSheetData = MyData
                        W.CombinedSheet.Manufacturer = sln(36)
                        W.Beam = MyBeam
                        ' Wall sizes are multiplied by MyI.ConvDX and rounded: W to 2 decimals,
                        ' and the four spacings to 3.
                        W.W = Math.Round(MyBeam.D * MyI.ConvDX, 2)
                        W.S = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Sact = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Spass = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Swater = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        Found = True

                        Exit While
                    End If
                End If

            End If

        End While

L1:     FileClose(FILENAME)
        CombinedSheetPile_SinglePile_OpenFromDataBase = Found

    End Function
    ''' <summary>
    ''' Same flow as the single-pile loader on the double-pile catalogue, with every column from
    ''' SystemWidth on shifted, its own v3 and vB3 columns, and the manufacturer in column 38. Sets
    ''' UseDoubleChannel to True.
    ''' </summary>
    Public Function CombinedSheetPile_DoublePile_OpenFromDataBase(ByRef DES As String,
                                                                 ByRef W As Wall, ByRef MAN As String,
                                                                  ByRef MyI As ProjectInformation) As Boolean
        On Error GoTo L1
        Dim Found As Boolean = False
        Dim FILENAME As Integer
        Dim X As String
        Dim i As Integer
        Dim M As String

        FILENAME = 1
        M = ParentDirectory & "TXTdata\DoubleHpileCombinedSheetData.txt"
        FileOpen(FILENAME, M, OpenMode.Input)
        Dim MyBeam As New SteelBeam
        Dim MySHEET As New SheetPile
        Dim MyCombSheet As New SheetPile
        Dim MyData As New CombinedSheetPileAdditionalData
        X = ""
        i = -1
        While Not EOF(FILENAME)
            X = LineInput(FILENAME)

            i += 1
            If i = 0 Then
                Dim sln() As String = X.Split(vbTab)
            End If
            If i > 0 Then
                Dim sln() As String = X.Split(vbTab)
                If sln(0) IsNot Nothing Then
                    If sln(0) = DES Then
                        Select Case MAN.ToUpper
                            Case "ALL MANUFACTURERS"
                            Case Else
                                If Not sln(38).ToUpper = MAN.ToUpper Then Continue While
                        End Select
                        'founddes
                        MyCombSheet.Designation = DES
                        MyCombSheet.Shape = DES
                        MyCombSheet.Country = sln(39)
                        MyData.SystemWidth = sln(5)
                        MyData.v = sln(6)
                        MyData.v1 = sln(7)
                        MyData.v2 = sln(8)
                        MyData.v3 = sln(9)
                        MyCombSheet.A = sln(10)
                        MyCombSheet.Ixx = sln(11)
                        MyData.Sxx1 = sln(12)
                        MyData.Sxx2 = sln(13)
                        MyCombSheet.Sxx = Math.Min(MyData.Sxx1, MyData.Sxx2)
                        MyCombSheet.Alpha = 89.7
                        MyBeam.Type = 0
                        MyBeam.Name = sln(1)
                        MyBeam.DES = MyBeam.Name
                        MyData.vB = sln(17)
                        MyData.vB1 = sln(18)
                        MyData.vB2 = sln(19)
                        MyData.vB3 = sln(20)
                        MyData.u = sln(21)
                        MyData.u1 = sln(22)
                        MyBeam.A = sln(23)
                        MyBeam.W = sln(24)
                        MyBeam.D = sln(25)
                        MyBeam.bf = sln(26)
                        MyBeam.tf = sln(27)
                        MyBeam.tw = sln(28)
                        MyBeam.k = sln(29)
                        MyBeam.k = MyBeam.tf + MyBeam.k
                        MyBeam.T = MyBeam.D - 2.0# * MyBeam.k
                        MyBeam.Ixx = sln(30)
                        MyBeam.Iyy = sln(31)
                        MyBeam.Sxx = sln(32)
                        MyBeam.Syy = sln(33)
                        'since we want 2 channels
                        MyBeam.A *= 0.5#
                        ' These halvings come before Zxx, Zyy, Cw, J and rT are derived, so those
                        ' use the halved values; rX and rY below are read from the file as they
                        ' are.
                        MyBeam.Ixx *= 0.5#
                        MyBeam.Sxx *= 0.5#
                        MyBeam.Syy *= 0.5#
                        MyBeam.Iyy *= 0.5
                        MyBeam.Zxx = MyBeam.Sxx
                        MyBeam.Zyy = MyBeam.Syy
                        MyBeam.Cw = Steel_Ibeam_Cw(MyBeam)
                        MyData.SxxB2 = sln(34)
                        MyBeam.rX = sln(35)
                        MyBeam.rY = sln(36)
                        MyBeam.J = Math.Sqrt((MyBeam.Iyy) ^ 2.0# + (MyBeam.Ixx) ^ 2.0#)
                        MyBeam.rT = Math.Sqrt(MyBeam.J / MyBeam.A)
                        MySHEET.Designation = sln(37)
                        MySHEET.Manufacturer = sln(38)
                        MySHEET.Country = sln(39)
                        MySHEET.Shape = sln(40)
                        MySHEET.Interlock = sln(41)
                        MySHEET.HotRolled = sln(42)
                        MySHEET.A = sln(43)
                        MySHEET.b = sln(44)
                        MySHEET.W = sln(45)
                        MySHEET.h = sln(46)
                        MySHEET.Tf = sln(47)
                        MySHEET.Tw = sln(48)
                        MySHEET.Ixx = sln(49)
                        MySHEET.Sxx = sln(50)
                        MySHEET.Alpha = sln(51)
                        If Not MyI.UnitSystem = 1 Then
                            Dim MYVOLCONV As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                            ModifyUnits_SheetPile(MySHEET, MYVOLCONV, True)
                            ModifyUnits_SheetPile(MyCombSheet, MYVOLCONV, True)
                            ModifyUnits_SteelBeam(MyBeam, MYVOLCONV, True)
                            CombinedSheetPileAddData_ModifyUnits(MYVOLCONV, MyData, True)

                        End If
                        'fix size here
                        MyCombSheet.h = MyBeam.D
                        MyCombSheet.b = MySHEET.b
                        W.UseDoubleChannel = True
                        W.Sheet = MySHEET
                        W.CombinedSheet = MyCombSheet
                        W.CombinedSheetData = MyData
                        W.CombinedSheet.Manufacturer = MySHEET.Manufacturer
                        W.CombinedSheet.Country = MySHEET.Country
                        W.Beam = MyBeam
                        W.W = Math.Round(MyBeam.D * MyI.ConvDX, 2)
                        W.S = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Sact = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Spass = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Swater = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        Found = True

                        Exit While
                    End If
                End If

            End If

        End While

L1:     FileClose(FILENAME)
        CombinedSheetPile_DoublePile_OpenFromDataBase = Found

    End Function
    ''' <summary>
    ''' Loads a pipe-based combined row by designation, with no manufacturer filter. The pipe's
    ''' properties are computed from the diameter and thickness cells through MOD_Struts, and the
    ''' result is stored on W with UseDoubleChannel finally True.
    ''' </summary>
    Public Function CombinedSheetPile_PipePile_OpenFromDataBase(ByRef DES As String,
                                                                 ByRef W As Wall, ByRef MyI As ProjectInformation) As Boolean
        On Error GoTo L0
        Dim Found As Boolean = False
        Dim FILENAME As Integer
        Dim X As String
        Dim i As Integer
        Dim M As String

        FILENAME = 1
        M = ParentDirectory & "TXTdata\CombinedSheetPipePileData.txt"
        FileOpen(FILENAME, M, OpenMode.Input)
        Dim MyBeam As New SteelBeam
        Dim MySHEET As New SheetPile
        Dim MyCombSheet As New SheetPile
        Dim MyData As New CombinedSheetPileAdditionalData
        X = ""
        i = -1
        While Not EOF(FILENAME)
            X = LineInput(FILENAME)

            i += 1
            If i = 0 Then
                Dim sln() As String = X.Split(vbTab)
            End If
            If i > 0 Then
                Dim sln() As String = X.Split(vbTab)
                If sln(0) IsNot Nothing Then
                    If sln(0) = DES Then
                        'founddes
                        MyCombSheet.Designation = DES
                        MyCombSheet.Shape = DES
                        MyCombSheet.Country = sln(10)
                        ' Column 1 is both the beam depth and twice every offset. Example: 600
                        ' gives v, v1, v2 and v3 of 300.
                        MyData.v = sln(1) / 2
                        MyData.v1 = MyData.v
                        MyData.v2 = MyData.v
                        MyData.v3 = MyData.v
                        MyBeam.D = sln(1)
                        MyBeam.tP = sln(2)
                        MyCombSheet.W = sln(3)
                        MyData.SystemWidth = sln(4)
                        MyCombSheet.Ixx = sln(5)
                        MyCombSheet.A = sln(7)
                        MyData.Sxx1 = sln(6)
                        MyData.Sxx2 = sln(6)
                        MyCombSheet.Sxx = Math.Min(MyData.Sxx1, MyData.Sxx2)
                        MyCombSheet.Alpha = 89.7
                        MyBeam.Type = 1
                        ' Example: cells 600 and 12 give the name PP600X12.
                        MyBeam.Name = "PP" & sln(1) & "X" & sln(2)
                        MyBeam.DES = MyBeam.Name
                        MySHEET.Designation = sln(8)
                        MySHEET.Manufacturer = sln(9)
                        MySHEET.Country = sln(10)
                        MySHEET.Shape = sln(11)
                        MySHEET.Interlock = sln(12)
                        MySHEET.HotRolled = sln(13)
                        MySHEET.A = sln(14)
                        MySHEET.b = sln(15)
                        MySHEET.W = sln(16)
                        MySHEET.h = sln(17)
                        MySHEET.Tf = sln(18)
                        MySHEET.Tw = sln(19)
                        MySHEET.Ixx = sln(20)
                        MySHEET.Sxx = sln(21)
                        MySHEET.Alpha = sln(22)
                        ' Inertia and moduli use MyI.RoundIX and area uses MyI.RoundA, and all of
                        ' them are computed in the catalogue's units before any conversion.
                        MyBeam.Iyy = MOD_Struts.PipeI(MyBeam.D, MyBeam.tP, MyI.RoundIX)
                        MyBeam.Ixx = MyBeam.Iyy
                        MyBeam.Sxx = MOD_Struts.PipeSxx(MyBeam.D, MyBeam.tP, MyI.RoundIX)
                        MyBeam.Syy = MyBeam.Sxx
                        MyBeam.Zxx = MOD_Struts.PipeZ(MyBeam.D, MyBeam.tP, MyI.RoundIX)
                        MyBeam.Zyy = MyBeam.Zxx
                        MyBeam.Cw = 1000000
                        MyBeam.A = MOD_Struts.PipeA(MyBeam.D, MyBeam.tP, MyI.RoundA)
                        ' W comes from A in catalogue units; the conversion below then applies to
                        ' it along with the rest of the beam.
                        MyBeam.W = MyBeam.A / 144 * 490
                        MyData.vB = 0
                        MyData.vB1 = 0
                        MyData.vB2 = 0
                        MyData.vB3 = 0
                        MyData.u = 0
                        MyData.u1 = 0
                        MyBeam.k = 0
                        MyBeam.k = 0
                        MyBeam.T = 0
                        MyBeam.rX = Math.Sqrt(MyBeam.Ixx / MyBeam.A)
                        MyBeam.rY = MyBeam.rX
                        MyBeam.J = Math.Sqrt((MyBeam.Iyy) ^ 2.0# + (MyBeam.Ixx) ^ 2.0#)
                        MyBeam.rT = Math.Sqrt(MyBeam.J / MyBeam.A)
                        ' Replaces the 89.7 set above, so the combined section keeps 89.
                        MyCombSheet.Alpha = 89.0#
                        If Not MyI.UnitSystem = 1 Then
                            Dim MYVOLCONV As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                            ModifyUnits_SheetPile(MySHEET, MYVOLCONV, True)
                            ModifyUnits_SheetPile(MyCombSheet, MYVOLCONV, True)
                            ModifyUnits_SteelBeam(MyBeam, MYVOLCONV, True)
                            CombinedSheetPileAddData_ModifyUnits(MYVOLCONV, MyData, True)
                        End If
                        W.UseDoubleChannel = False
                        'fix size here
                        MyCombSheet.h = MyBeam.D
                        MyCombSheet.b = MySHEET.b
                        ' The later assignment wins, so pipe walls end with UseDoubleChannel True.
                        W.UseDoubleChannel = True
                        W.Sheet = MySHEET
                        W.CombinedSheet = MyCombSheet
                        W.CombinedSheetData = MyData
                        W.Beam = MyBeam
                        W.W = Math.Round(MyBeam.D * MyI.ConvDX, 2)
                        W.S = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Sact = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Spass = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        W.Swater = Math.Round((MyData.SystemWidth * MyI.ConvDX), 3)
                        Found = True

                        Exit While
                    End If
                End If

            End If

        End While

L0:     FileClose(FILENAME)
        CombinedSheetPile_PipePile_OpenFromDataBase = Found

    End Function
    ''' <summary>
    ''' True only when every text field and every Double except Zxx are exactly equal; Doubles get
    ''' no tolerance, so a value rounded once will not match its unrounded twin.
    ''' </summary>
    Public Function SheetPileMatches(ByRef S1 As SheetPile, ByRef S2 As SheetPile) As Boolean
        If (S1.Designation <> S2.Designation) Then Return False
        If (S1.Manufacturer <> S2.Manufacturer) Then Return False
        If (S1.Country <> S2.Country) Then Return False
        If (S1.Shape <> S2.Shape) Then Return False
        If (S1.Interlock <> S2.Interlock) Then Return False
        If (S1.HotRolled <> S2.HotRolled) Then Return False

        If (S1.A <> S2.A) Then Return False
        If (S1.W <> S2.W) Then Return False
        If (S1.b <> S2.b) Then Return False
        If (S1.h <> S2.h) Then Return False
        If (S1.Tw <> S2.Tw) Then Return False
        If (S1.Tf <> S2.Tf) Then Return False
        If (S1.Ixx <> S2.Ixx) Then Return False

        If (S1.Sxx <> S2.Sxx) Then Return False
        If (S1.Alpha <> S2.Alpha) Then Return False
        Return True

    End Function
    ''' <summary>
    ''' Estimates the plastic section modulus from a simplified shape built from the flanges and
    ''' web, scaled so its elastic value matches the catalogue Sxx, and never returns less than Sxx.
    ''' sp is ByVal, so the Alpha default set here stays local.
    ''' </summary>
    Public Function SheetPilePlasticSectionModulus(ByVal sp As SheetPile, ByRef MyI As ProjectInformation) As Double


        Dim yb As Double = sp.h / 2
        Dim AwTw As Double = sp.Tw * sp.h
        Dim Aftf As Double = sp.b * sp.Tf
        ' An Alpha of 0 is treated as 55 for this calculation only.
        If sp.Alpha = 0 Then sp.Alpha = 55

        Dim Iw2 As Double = sp.b / 2
        Dim Iw3 As Double = sp.h * 0.5


        ' Flange length per side. Example: b = 600, h = 400, Alpha = 45 gives tan 45 = 1 and Iw =
        ' 300 - 200 = 100.
        Dim Iw As Double = Iw2 - Iw3 * Math.Tan(RAD(90 - sp.Alpha))
        Dim Ydouble As Double = sp.h - 2 * sp.Tf
        Dim Abend1 As Double = 0.0#
        If sp.Shape.ToLower.Contains("z") Then
            Abend1 = sp.A * sp.b / MyI.ConvLD
            Abend1 = Abend1 - (Iw * sp.Tf * 2 + Ydouble * sp.Tw / Math.Sin(RAD(sp.Alpha)))
            Abend1 = Abend1 * 0.5#
        End If

        ' The plastic sum has a web part 2 Tw times half of Ydouble times a quarter of Ydouble,
        ' plus a flange part 2 Iw Tf times the distance from mid-depth to mid-flange.
        Dim Aw1 As Double = 2.0# * sp.Tw * (Ydouble * 0.5#) * (Ydouble * 0.25#)
        Dim yt1 As Double = yb - sp.Tf / 2
        Dim H0 As Double = sp.h - 2.0# * sp.Tf
        Dim A1 As Double = 2 * Iw * sp.Tf * (yb - sp.Tf / 2)
        Dim sum1 As Double = Aw1 + A1
        Dim Zpxx1 As Double = A1 + RectSxx(sp.Tw, H0)

        ' Elastic modulus of the same simplified shape: outer block of width Iw minus its hollow
        ' plus the web, divided by half the height.
        Dim Ixx1 As Double = RectIxx(Iw, sp.h) - RectIxx(Iw, sp.h - 2 * sp.Tf) + RectIxx(sp.Tw, sp.h - 2 * sp.Tf)
        Ixx1 /= yb
        Dim J1 As Double = 1
        Dim MxxSP As Double = sp.Sxx * sp.b / MyI.ConvLD
        ' J1 scales the simplified shape to the catalogue value; if Ixx1 is 0 the factor stays 1.
        If Not Ixx1 = 0 Then J1 = MxxSP / Ixx1
        Dim ZpxxTOT As Double = sum1 * J1
        ' Multiplying by ConvLD over b undoes the earlier b over ConvLD, returning to the
        ' catalogue's per-width basis before the floor at Sxx.
        ZpxxTOT *= MyI.ConvLD / sp.b
        ZpxxTOT = Math.Max(ZpxxTOT, sp.Sxx)
        Return ZpxxTOT
    End Function

End Module
End Namespace
