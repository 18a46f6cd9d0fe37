' Loads inclinometer survey readings from one or more instrument export files into the Reading
' array, then runs the shared calculations over them. ReadDataFromFile first sends two special
' cases to other importers and leaves: a Slope Indicator database, or a single .dux file.
' Otherwise it walks CurFile in order and makes sure slot R(ff) holds a Reading. It then parses
' the file with either the user-configured probe layout or a brand-specific Select Case branch,
' which fills the per-point arrays, the raw face values and the bias-adjusted A0/B0 values before
' calling ApplyModifyABCorrection. Several locals and instance fields carry over from one file to
' the next, so file order matters: ProbeConstDivisor, the bias offsets, ReadingN, Brand, DepthStp
' and DepthMax. ProcessAllReadingCalculations runs once, after the last file.
Imports GMap.NET
Imports System.Globalization
Imports System.Text

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class Inclino


        ''' <summary>
        ''' Read Data from ASCII / XLS files
        ''' </summary>
        ''' <param name="R">Master Reading data array</param>
        ''' <param name="CurFile">File(s) to read</param>
        ''' <param name="tempECHO">Temporary Echo string</param>
        Public Sub ReadDataFromFile(ByRef R() As Reading, ByRef CurFile() As String, ByRef tempECHO As String, ByRef OptAskMultReadingsB As Boolean, ByRef MyI As Inclino, ByRef OptProcessDates As Boolean, ByRef MyPrefs As Prefs, ByRef MyS As Saite)
            ' Reset on every call so that a flag left by an earlier import does not carry into
            ' this one. Within this method, only the Geosense branch sets the MyI copy of the flag
            ' to True.
            CheckSumsInDXunits = False

            Dim DateStr, TimeStr As String
            ' Set to True on the file-by-file path and never changed afterwards. Its only use is
            ' as an argument to ProcessAllReadingCalculations.
            Dim noHeaderData As Boolean
            ' Becomes True only in the two text Sisgeo branches when a bottom point is appended.
            ' It is also handed to the Sisgeo XML importer. Once True it stays True for the rest
            ' of the call and is passed to ProcessAllReadingCalculations.
            Dim BottomPointAdded As Boolean
            Dim CurrentProductionDepthStp As Single
            ' Carries the error text returned by the Geokon and Geosense readers and the message
            ' built in Case Else. It is declared once for the whole call, so its text persists
            ' from one file to the next.
            Dim Buffline As String = Nothing
            ' Point count per file, indexed like CurFile. It starts at zero from ReDim and is set
            ' only by branches that take a count from the file header or from the probe
            ' configuration.
            Dim NPoints() As Integer
            Dim EL_ini() As Integer
            Dim BiasA(), BiasB() As Double
            ' ReadingN cycles from 0 to 9 to pick a marker for each new reading; it starts at -1
            ' so the first new reading gets 0. NreadingPoints is reset only by the OTR branch, so
            ' in the other branches its count accumulates across files.
            Dim ReadingN, NreadingPoints As Integer
            Dim dt As DateTime

            ' Divides the probe constant before use: 1000 by default, or 12 when the site's
            ' UnitsDx is 3. The DigiTilt and Encardio branches overwrite it from their file
            ' header, and the new value stays in force for every later file in CurFile.
            Dim ProbeConstDivisor As Double
            Dim ProbeConstForCalctemp As Double

            ' Offsets added to each face difference. They are loaded only for a reading with
            ' UseBiasShiftCorrection on and UseBiasDisplacements off. They are never reset between
            ' files, so a file whose reading does not load them keeps the previous file's offsets,
            ' which are zero until first loaded.
            Dim iniBiasA As Double
            Dim iniBiasB As Double

            Dim A3 As Double    'Face A+
            Dim A4 As Double    'Face A-
            Dim B3 As Double    'Face B+
            Dim B4 As Double    'Face B-

            Dim TempArray() As String
            Dim TempArray2() As String

            'ALL IMPORT PHILOSOPHY IS BASED 
            'ON MULTIPLE READING IN A SINGLE FILE,
            'KEEP THIS IN MIND!!

            If Brand.ToUpper.StartsWith("SLOPE INDICATOR") Then

                ' Slope Indicator data comes from a database rather than from CurFile. A failed
                ' connection or a missing database file ends the method with nothing imported.
                If MyI.ConnectToDatabase = False Then
                    GoTo CloseForm
                Else
                    ' The path is the site database directory joined to DatabaseFile. When
                    ' DatabaseFileIsABSOLUTE is set, DatabaseInitialFileLocation is used as given
                    ' instead.
                    Dim AA As String = MyPrefs.GetDataBaseDir(MySite) & MyI.DatabaseFile
                    If MyI.DatabaseFileIsABSOLUTE Then AA = MyI.DatabaseInitialFileLocation
                    If My.Computer.FileSystem.FileExists(AA) = False Then GoTo CloseForm
                    ' The import is handed to MOD_SlopeIndicator together with this instance. The
                    ' jump that follows bypasses the file loop, so ProcessAllReadingCalculations
                    ' is not called from this method on this path.
                    MOD_SlopeIndicator.SlopeIndicator.ImportFromDatabase(Me, AA, False, OptAskMultReadingsB, OptProcessDates)

                    GoTo CloseForm
                End If

            ElseIf CurFile IsNot Nothing AndAlso CurFile.Length > 0 AndAlso CurFile(0).EndsWith(".dux") AndAlso DUX_FORMAT = 0 Then

                ' Only the first file is handed over, and only when its name ends in .dux
                ' (case-sensitive) and DUX_FORMAT is 0. The index -1 is passed instead of a slot
                ' number, and the method then exits without running ProcessAllReadingCalculations.
                MOD_ImportDUX.ImportDUX.ReadRawFile(CurFile(0), MyI, False, OptAskMultReadingsB, OptProcessDates, -1)
                GoTo CloseForm

            Else

                noHeaderData = True

                'Inizializzazione
                ReDim Preserve R(CurFile.Length - 1)
                ' R was just resized with Preserve. This keeps readings already present, for
                ' example ones configured from XML, and leaves exactly one slot per entry of
                ' CurFile. CurFile must be non-null on this path because its Length is read
                ' without a check.
                CurrentProductionDepthStp = DepthStp

                ReDim NPoints(CurFile.Length - 1)
                ReDim EL_ini(CurFile.Length - 1)
                ReDim BiasA(CurFile.Length)
                ReDim BiasB(CurFile.Length)
                ReadingN = -1

                tempECHO = "Reading Data"

                'Verifica unitA di misura di ProbeConstant
                ProbeConstDivisor = 1000
                If MySite.UnitsDx = 3 Then ProbeConstDivisor = 12

                ' Starting value for the first file. For example, ProbeConstant 25000 gives 25000
                ' / 1000 = 25 by default, or 25000 / 12 ≈ 2083.33 when UnitsDx is 3. Most brand
                ' branches recompute it for each file.
                ProbeConstForCalctemp = MyI.ProbeConstant / ProbeConstDivisor

                ' The instance's error log is emptied once per call, before any file is read.
                ' Messages appended later in the loop therefore describe only this import.
                ReadingErrorLog.Clear()

                ' Files are processed strictly in CurFile order, and slot ff of R always
                ' corresponds to CurFile(ff), including the data file name stored at the end of
                ' each pass.
                For ff As Integer = 0 To CurFile.Length - 1
                    ' The reader opens before the brand is known. Paths that delegate to other
                    ' importers therefore also open it, and it is closed by the bookkeeping after
                    ' the Select.
                    Dim TmpText As New IO.StreamReader(CurFile(ff))
                    Dim RepeatedReading As Boolean = False
                    ' These are declared inside the loop but explicitly set below for each file,
                    ' so no value survives from the previous file.
                    Dim a0, b0, accA1, accA2 As Double
                    Dim RecN As Integer
                    Dim sensitivity As Single
                    Dim TEXT As String
                    Dim CurBrand As String


                    ' Check if inclinometer have a reading object created, otherwise, create it              
                    If R(ff) IsNot Nothing Then
                        If R(ff).ObtainedFromXML = False Then
                            ' The reading was not created from the XML configuration:
                            ' create a new reading and configure it
                            ReadingN = ReadingN + 1
                            ' Markers wrap after 9: the tenth new reading gets 9 and the eleventh
                            ' gets 0 again.
                            If ReadingN > 9 Then ReadingN = 0
                            R(ff) = New Reading()
                            R(ff).isIncluded = True
                            R(ff).MyColor = generateCurveColor()

                            R(ff).MyLineWidth = 1
                            R(ff).MyDataFile = CurFile(ff)
                            R(ff).MyMarker = ReadingN
                        End If
                    Else   ' the reading is repeated
                        RepeatedReading = True
                    End If


                    If R(ff) Is Nothing Then
                        ' create a new reading and configure it
                        ReadingN = ReadingN + 1
                        If ReadingN > 9 Then ReadingN = 0
                        R(ff) = New Reading()
                        R(ff).isIncluded = True
                        R(ff).MyColor = generateCurveColor()

                        R(ff).MyLineWidth = 1
                        R(ff).MyDataFile = CurFile(ff)
                        R(ff).MyMarker = ReadingN

                    End If

                    ' The scratch values and checksum accumulators are zeroed for every file,
                    ' because the end of the loop copies accA1 and accA2 into the reading's Sa and
                    ' Sb.
                    a0 = 0.0
                    b0 = 0.0
                    accA1 = 0.0
                    accA2 = 0.0
                    RecN = 0
                    sensitivity = 0

                    '=============================================================================================================================================================================
                    '================= IMPORT PROCESSES SWITCH   =================================================================================================================================
                    '=============================================================================================================================================================================
                    If UseProbeConfigFile = True Then
                        ' ============================================================================================================================================================================
                        ' ================= CUSTOM PROBE TEXT READER (configurable by user) ==========================================================================================================
                        ' ============================================================================================================================================================================

                        ' Number of lines before "readings start"
                        Dim nLines As Integer = MyProbes(ProbeConfigIndex).LineStartTable - 1

                        ' Array to store the lines
                        Dim headerText(nLines) As String


                        ' Process file until start of reading table
                        For tableLineIndex As Integer = 0 To nLines
                            ' read line and store it
                            headerText(tableLineIndex) = TmpText.ReadLine() & vbCrLf
                        Next

                        ' The header loop above has consumed LineStartTable lines (indexes 0 to
                        ' LineStartTable - 1), each stored with a CRLF appended, so the next
                        ' ReadLine returns the first table row. For example, LineStartTable 5
                        ' stores five header lines.
                        If R(ff) Is Nothing Then

                            R(ff) = New Reading()
                            ReadingN = ReadingN + 1
                            If ReadingN > 9 Then ReadingN = 0
                            R(ff) = New Reading()
                            R(ff).isIncluded = True
                            R(ff).MyColor = generateCurveColor()

                            R(ff).MyLineWidth = 1
                            R(ff).MyDataFile = CurFile(ff)
                            R(ff).MyMarker = ReadingN
                            R(ff).ProbeConstant = 25000

                        End If

                        ' Any exception in the configured parse, such as a short file or an
                        ' unreadable value, excludes the reading and marks it disregarded. The
                        ' loop then goes on with the next file.
                        Try

                            Dim tryCo As Boolean = False
                            Dim tryAD As Boolean = False
                            ' Only the first file gets tryAD set to True when its header is passed
                            ' to PassToInclinometerReading. tryCo is always False here.
                            If ff = 0 Then tryAD = True

                            ' A placeholder time is written before the header is parsed. The
                            ' spaces are stripped before parsing, so the text becomes 12:00 and
                            ' fits the HH:mm part of the format.
                            R(ff).aTime = "12: 00" ' no time information specified on this inclinometer model's ASCII file
                            MyProbes(ProbeConfigIndex).PassToInclinometerReading(Me, R(ff), headerText, tryCo, tryAD)

                            ' Building dates integrating in one string containing date & Time
                            TEXT = R(ff).aDate.Replace(" ", "") & " " & R(ff).aTime.Replace(" ", "")

                            ' The format is the probe's MyDateFormat followed by " HH:mm". Spaces
                            ' inside the date text are removed first, so a configured format
                            ' containing spaces in its date part cannot match. On failure, MyDate
                            ' keeps its previous value.
                            If DateTime.TryParseExact(TEXT, MyProbes(ProbeConfigIndex).MyDateFormat & " HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                ' Convert if date is in the right format, If not leave it blank
                                R(ff).MyDate = dt
                            End If

                            ' The point count comes from the reading after its header was
                            ' processed. Each loop below reads exactly that many table lines.
                            NPoints(ff) = R(ff).Npoints

                            ' /////////////////////////////////////////////////////////////////////////////////////////////////////////
                            ' ///////////////////////// ASSIGN ROWS TO READING (Reading objects Variables) ////////////////////////////
                            ' /////////////////////////////////////////////////////////////////////////////////////////////////////////

                            If MyProbes(ProbeConfigIndex).IsReadingBottomTop = False Then
                                ' direct order
                                For rr As Integer = 1 To R(ff).Npoints
                                    ' In file order, line rr goes to index rr - 1. The Va and Vb
                                    ' values placed there are summed into the checksum
                                    ' accumulators.
                                    RecN = RecN + 1

                                    TEXT = TmpText.ReadLine & vbCrLf

                                    ' Passing Data to Inclinometer Reading properties
                                    MyProbes(ProbeConfigIndex).PlaceReadingNodeItemsFromLine(R(ff), rr - 1, TEXT, Me)

                                    ' Sum each check column
                                    accA1 = accA1 + R(ff).Va(rr - 1)
                                    accA2 = accA2 + R(ff).Vb(rr - 1)
                                Next

                            Else
                                ' inverted order (last row first)
                                For rr As Integer = R(ff).Npoints To 1 Step -1
                                    RecN = RecN + 1
                                    ' Bottom-up files put the first table line into the last
                                    ' index. With Npoints 3, RecN 1 writes index 2 and RecN 3
                                    ' writes index 0.
                                    Dim PointIndex As Integer = R(ff).Npoints - RecN

                                    TEXT = TmpText.ReadLine & vbCrLf
                                    ' Passing Data to Inclinometer Reading properties
                                    MyProbes(ProbeConfigIndex).PlaceReadingNodeItemsFromLine(R(ff), PointIndex, TEXT, Me)

                                    ' Sum each check column
                                    accA1 = accA1 + R(ff).Va(PointIndex)
                                    accA2 = accA2 + R(ff).Vb(PointIndex)
                                Next

                            End If

                            ' This path passes the undivided MyI.ProbeConstant. The brand branches
                            ' instead pass the divided ProbeConstForCalctemp or the literal 1.
                            R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, MyI.ProbeConstant, MyI.DepthStp)

                        Catch ex As Exception

                            R(ff).isIncluded = False
                            R(ff).disregardReading = True

                        End Try

                        ' End file access
                        TmpText.Close()
                    Else

                        ' READ FROM IMPLEMENTED BRANDS ( not configurable by user )
                        If CurFile(ff).EndsWith(".rpp") Then
                            ' The extension forces the DigiTilt parser by overwriting the Brand
                            ' field itself. Every later file in this call is therefore also parsed
                            ' as DigiTilt, whatever its extension.
                            Brand = "DigiTilt"
                        End If

                        CurBrand = Brand
                        ' A plain "Sisgeo" brand is routed to the older-format parser. Only the
                        ' local CurBrand changes; the Brand field keeps its value.
                        If CurBrand = "Sisgeo" Then CurBrand = "Sisgeo (Older format)"

                        Select Case CurBrand
                            Case "DigitTilt .dux files"
                                ' Dux files listed under this brand are read by the DUX importer,
                                ' which receives this slot's index ff rather than -1.
                                MOD_ImportDUX.ImportDUX.ReadRawFile(CurFile(ff), MyI, False, OptAskMultReadingsB, OptProcessDates, ff)

                            Case "Sinco"

                                For iii As Integer = 1 To 6
                                    TmpText.ReadLine()
                                Next

                                'READ LINE 7 to obtain date & LINE 8 to obtain time
                                TempArray = TmpText.ReadLine().Split(" "c)
                                ' Index 1 assumes a single space between label and value.
                                ' Splitting on one space keeps empty fields, so a double space
                                ' puts an empty string at index 1 and the date parse fails,
                                ' leaving MyDate unchanged.
                                DateStr = TempArray(1)

                                TempArray = TmpText.ReadLine.Split(" "c)
                                TimeStr = TempArray(1)

                                If R(ff) Is Nothing Then R(ff) = New Reading

                                ' File dates are applied when the reading was not configured from
                                ' XML, or when OptProcessDates asks for them anyway. Both sides of
                                ' Or are evaluated. MyDate changes only when the text parses as
                                ' dd/MM/yyyy HH:mm.
                                If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then
                                    R(ff).aDate = DateStr
                                    R(ff).aTime = TimeStr

                                    TEXT = DateStr & " " & TimeStr
                                    If DateTime.TryParseExact(TEXT, "dd/MM/yyyy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                        R(ff).MyDate = dt
                                    End If
                                End If

                                ' The number of lines skipped depends on the constant Type_Da_Max;
                                ' the loop starts its count at 8.
                                For iii As Integer = 8 To Type_Da_Max
                                    TmpText.ReadLine()
                                Next

                                ' Recomputed from MyI.ProbeConstant for each file, so a
                                ' per-reading value chosen for the previous file does not carry
                                ' over.
                                ProbeConstForCalctemp = MyI.ProbeConstant / ProbeConstDivisor

                                TempArray = TmpText.ReadLine().Split(CChar(vbTab))
                                If R(ff).UseProbeConstant = False Then
                                    ' Column 0 of this tab-separated line is the file's probe
                                    ' constant. It is stored on the reading only when
                                    ' UseProbeConstant is still False.
                                    R(ff).ProbeConstant = CDbl(TempArray(0))
                                End If

                                ' check if probe constants are present for the case of a LEGACY FILE
                                If MyI.ProbeConstant = 0.0 Then R(ff).UseProbeConstant = True
                                ' When the instrument has no constant, the reading's own constant
                                ' is used, possibly the one just read from the file. For example,
                                ' R(ff).ProbeConstant 25000 with divisor 1000 gives 25.
                                If R(ff).UseProbeConstant Then
                                    ProbeConstForCalctemp = R(ff).ProbeConstant / ProbeConstDivisor
                                End If

                                ' Jump to starting depth
                                For iii As Integer = Type_Da_ABS To Type_Rate_X
                                    TmpText.ReadLine()
                                Next

                                'read number of points (tab separated values)
                                TempArray = TmpText.ReadLine.Split(CChar(vbTab))
                                ' Column 1 holds the point count. The per-point arrays are then
                                ' sized to exactly that count, and the loop reads that many rows.
                                ' If the file is shorter, ReadLine returns Nothing and the call on
                                ' it throws; this branch has no Try, so the exception leaves the
                                ' method.
                                NPoints(ff) = CInt(TempArray(1))
                                ' For example, 40 points with DepthStp 0.5 give 40 - 1 = 39. CInt
                                ' rounds any fractional result.
                                EL_ini(ff) = CInt(NPoints(ff) - DepthStp * 2)

                                ' Fresh arrays are allocated for the parsed count, replacing any
                                ' per-point data the reading already held. RedimRawData receives
                                ' the same upper bound before the raw values are written.
                                ReDim R(ff).Z(NPoints(ff) - 1)
                                ReDim R(ff).EL(NPoints(ff) - 1)
                                ReDim R(ff).A0(NPoints(ff) - 1)
                                ReDim R(ff).B0(NPoints(ff) - 1)
                                ReDim R(ff).Va(NPoints(ff) - 1)
                                ReDim R(ff).Vb(NPoints(ff) - 1)
                                R(ff).RedimRawData(NPoints(ff) - 1)

                                ' Bias offsets are loaded only in this combination of flags.
                                ' Otherwise the values from earlier files, or zero, remain in
                                ' iniBiasA and iniBiasB.
                                If R(ff).UseBiasShiftCorrection Then
                                    If R(ff).UseBiasDisplacements = False Then
                                        iniBiasA = R(ff).BIAS_Acor
                                        iniBiasB = R(ff).BIAS_Bcor
                                    End If
                                End If

                                ' Scrolls all N depth points
                                For cont As Integer = 0 To NPoints(ff) - 1
                                    ' Leading spaces are trimmed and the row is split on tabs.
                                    ' Column 0 goes to Z, and columns 1 to 4 are taken as A+, A-,
                                    ' B+ and B-, in the order of the declarations above.
                                    TempArray = TmpText.ReadLine.TrimStart(" "c).Split(CChar(vbTab))
                                    RecN = RecN + 1
                                    A3 = Val(TempArray(1))
                                    A4 = Val(TempArray(2))
                                    B3 = Val(TempArray(3))
                                    B4 = Val(TempArray(4))

                                    ' The face sums feed the checksums and Va/Vb, while the face
                                    ' differences feed A0/B0.
                                    a0 = A3 + A4
                                    b0 = B3 + B4

                                    accA1 = accA1 + a0
                                    accA2 = accA2 + b0

                                    R(ff).Z(cont) = Val(TempArray(0))
                                    ' EL is Z subtracted from Z_Point. For example, Z_Point 100
                                    ' and Z 12.5 give 87.5.
                                    R(ff).EL(cont) = Z_Point - R(ff).Z(cont)
                                    ' Worked example with ProbeConstForCalctemp 25, no bias and
                                    ' MyI.DepthStp 0.5: A+ 500 and A- -480 give (500 - (-480)) /
                                    ' 25 / 2 * 0.5 = 9.8.
                                    R(ff).A0(cont) = ((A3 - A4) + iniBiasA) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                    R(ff).B0(cont) = ((B3 - B4) + iniBiasB) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                    ' RawData save
                                    R(ff).a1(cont) = A3
                                    R(ff).a2(cont) = A4
                                    R(ff).b1(cont) = B3
                                    R(ff).b2(cont) = B4
                                    R(ff).Va(cont) = a0
                                    R(ff).Vb(cont) = b0
                                Next

                                ' AddBottomAbsolutePoint is called only when IncludeBottomABSpoint
                                ' is set. It runs after all rows are stored and before the
                                ' correction is applied.
                                If IncludeBottomABSpoint Then Call AddBottomAbsolutePoint(R(ff))


                                ' File access RELEASE
                                TmpText.Close()

                                ' The correction runs after the reader is closed and uses the
                                ' divided probe constant together with MyI.DepthStp.
                                R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, ProbeConstForCalctemp, MyI.DepthStp)

                            Case "Sisgeo XML"

                                ' The XML importer receives this slot's reading and
                                ' BottomPointAdded directly. This branch adds nothing to the
                                ' checksum accumulators.
                                MOD_ImportSISGEO.ImportSisgeoXML.ImportFromDatabase(MyI, CurFile(ff), OptProcessDates, R(ff), BottomPointAdded)

                            Case "Sisgeo (2012+ Format)"
                                ' Sisgeo 2012+ layout is positional. Only a date is read, so it is
                                ' paired with a fixed 12:00 to fit the HH:mm formats.
                                Try
                                    ' read line 3 : Date
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    DateStr = TmpText.ReadLine

                                    TimeStr = "12:00"
                                    If R(ff) Is Nothing Then
                                        R(ff) = New Reading
                                    End If

                                    If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then
                                        ' Tabs are removed before parsing. Two formats are tried
                                        ' in turn, and the second one wins if both match; a dotted
                                        ' short date such as dd.MM.yy can only match the second.
                                        DateStr = DateStr.Replace(vbTab, "")
                                        R(ff).aDate = DateStr
                                        R(ff).aTime = TimeStr

                                        TEXT = DateStr & " " & TimeStr

                                        If DateTime.TryParseExact(TEXT, "dd/MM/yyyy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                        If DateTime.TryParseExact(TEXT, "dd.MM.yy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If

                                    End If

                                    ' Six lines are skipped here before the probe constant line.
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()

                                    'Probe Constant
                                    If R(ff).UseProbeConstant = False Then
                                        ' The line is converted to a number implicitly.
                                        ' Non-numeric text throws and is handled by the Catch of
                                        ' this branch.
                                        R(ff).ProbeConstant = TmpText.ReadLine
                                    End If

                                    ' Recomputed per file from the instrument constant, then
                                    ' possibly replaced by the reading's own constant just below.
                                    ProbeConstForCalctemp = MyI.ProbeConstant / ProbeConstDivisor


                                    ' check if probe constants are present for the case of a LEGACY FILE
                                    If MyI.ProbeConstant = 0.0 Then R(ff).UseProbeConstant = True
                                    If R(ff).UseProbeConstant Then
                                        ProbeConstForCalctemp = R(ff).ProbeConstant / ProbeConstDivisor
                                    End If

                                    TmpText.ReadLine()
                                    ' depth interval
                                    MyI.DepthStp = CDbl(TmpText.ReadLine()) / 100

                                    ' depth offset
                                    Dim offsetF1T As Double = CDbl(TmpText.ReadLine)
                                    ' The interval line above and this offset are both divided by
                                    ' 100. For example, an interval of 50 gives MyI.DepthStp 0.5
                                    ' and an offset of 100 gives 1.0. The new MyI.DepthStp also
                                    ' applies to every later calculation that reads it.
                                    offsetF1T = offsetF1T * 0.01

                                    TmpText.ReadLine()

                                    TmpText.ReadLine()

                                    ' number of depth points
                                    NPoints(ff) = CInt(TmpText.ReadLine())
                                    ' The count comes from the line just read, after two more
                                    ' skipped lines. The arrays are sized to it, and the loop
                                    ' reads exactly that many rows.
                                    ReDim R(ff).Z(NPoints(ff) - 1)
                                    ReDim R(ff).EL(NPoints(ff) - 1)
                                    ReDim R(ff).A0(NPoints(ff) - 1)
                                    ReDim R(ff).B0(NPoints(ff) - 1)
                                    ReDim R(ff).Va(NPoints(ff) - 1)
                                    ReDim R(ff).Vb(NPoints(ff) - 1)

                                    R(ff).RedimRawData(NPoints(ff) - 1)
                                    If R(ff).UseBiasShiftCorrection Then
                                        If R(ff).UseBiasDisplacements = False Then
                                            iniBiasA = R(ff).BIAS_Acor
                                            iniBiasB = R(ff).BIAS_Bcor
                                        End If

                                    End If

                                    ' Each row is split on spaces first. A row that yields a
                                    ' single field is taken as tab-separated and split again.
                                    Dim spaceFields() As Char = {" "c}
                                    Dim A1, A2, B1, B2 As Double

                                    ' READ N depth Readings
                                    For cont As Integer = 0 To NPoints(ff) - 1

                                        TempArray = TmpText.ReadLine.TrimStart(" "c).Split(spaceFields, StringSplitOptions.RemoveEmptyEntries)

                                        ' if not space separated, split by tab
                                        If TempArray.GetUpperBound(0) = 0 Then
                                            TempArray = TempArray(0).Split(vbTab.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                                        End If

                                        RecN = RecN + 1

                                        ' Nine fields (upper bound 8) select the wide layout. If
                                        ' column 5 holds -32768, columns 1 to 4 are taken as A1,
                                        ' A2, B1, B2 regardless of sequence; otherwise
                                        ' SISGEO_ReadingSequence picks the columns. Any other
                                        ' field count uses columns 1 to 4 only.
                                        If TempArray.GetUpperBound(0) = 8 Then

                                            If TempArray(5) = "-32768" Then
                                                A1 = Val(TempArray(1))
                                                A2 = Val(TempArray(2))
                                                B1 = Val(TempArray(3))
                                                B2 = Val(TempArray(4))

                                            Else

                                                ' Wide-layout columns by sequence: 0 takes A from
                                                ' 1-2 and B from 5-6. 1 takes 1-4 in order. 2 takes
                                                ' B from 5-6, with A2 from 7 and A1 from 8. 3 takes
                                                ' B from 3-4, with A2 from 7 and A1 from 8.
                                                Select Case SISGEO_ReadingSequence
                                                    Case 0
                                                        A1 = Val(TempArray(1))
                                                        A2 = Val(TempArray(2))
                                                        B1 = Val(TempArray(5))
                                                        B2 = Val(TempArray(6))

                                                    Case 1
                                                        A1 = Val(TempArray(1))
                                                        A2 = Val(TempArray(2))
                                                        B1 = Val(TempArray(3))
                                                        B2 = Val(TempArray(4))

                                                    Case 2
                                                        B1 = Val(TempArray(5))
                                                        B2 = Val(TempArray(6))
                                                        A2 = Val(TempArray(7))
                                                        A1 = Val(TempArray(8))

                                                    Case 3
                                                        B1 = Val(TempArray(3))
                                                        B2 = Val(TempArray(4))
                                                        A2 = Val(TempArray(7))
                                                        A1 = Val(TempArray(8))

                                                End Select
                                            End If

                                        Else

                                            ' Sequences 0 and 1 read the same columns here, as do
                                            ' 2 and 3. In 2 and 3 the B pair comes first and the A
                                            ' values are read with A2 before A1. A sequence
                                            ' outside 0-3 assigns nothing, so the previous row's
                                            ' values are reused (zero on the first row).
                                            Select Case SISGEO_ReadingSequence
                                                Case 0  ' PAC
                                                    A1 = Val(TempArray(1))
                                                    A2 = Val(TempArray(2))
                                                    B1 = Val(TempArray(3))
                                                    B2 = Val(TempArray(4))

                                                Case 1  ' PAC INVERTIDA
                                                    A1 = Val(TempArray(1))
                                                    A2 = Val(TempArray(2))
                                                    B1 = Val(TempArray(3))
                                                    B2 = Val(TempArray(4))

                                                Case 2  ' PCA
                                                    B1 = Val(TempArray(1))
                                                    B2 = Val(TempArray(2))
                                                    A2 = Val(TempArray(3))
                                                    A1 = Val(TempArray(4))

                                                Case 3  ' PCA INVERTIDA
                                                    B1 = Val(TempArray(1))
                                                    B2 = Val(TempArray(2))
                                                    A2 = Val(TempArray(3))
                                                    A1 = Val(TempArray(4))

                                            End Select

                                        End If
                                        TempArray(0) = TempArray(0).Replace(",", ".")

                                        a0 = A1 + A2
                                        b0 = B1 + B2

                                        ' The direction factors set the sign. With SISGEO_DIR_A =
                                        ' 1 the sum is negated; with -1 it is kept. The same
                                        ' negated factor multiplies A0/B0 below.
                                        a0 = a0 * (-MyI.SISGEO_DIR_A)
                                        b0 = b0 * (-MyI.SISGEO_DIR_B)

                                        accA1 = accA1 + a0
                                        accA2 = accA2 + b0

                                        ' Z is rebuilt from the row index, not read from column 0.
                                        ' With DepthStp 0.5 and offset 1.0, rows 0 and 3 get 1.0
                                        ' and 2.5.
                                        R(ff).Z(cont) = cont * MyI.DepthStp + offsetF1T

                                        R(ff).EL(cont) = Z_Point - R(ff).Z(cont)
                                        ' Example with SISGEO_DIR_A = -1, ProbeConstForCalctemp
                                        ' 25, DepthStp 0.5 and no bias: A1 300 and A2 -280 give 1
                                        ' * (580 / 25 / 2) * 0.5 = 5.8.
                                        R(ff).A0(cont) = -MyI.SISGEO_DIR_A * (((A1 - A2) + iniBiasA) / ProbeConstForCalctemp / 2) * MyI.DepthStp
                                        R(ff).B0(cont) = -MyI.SISGEO_DIR_B * (((B1 - B2) + iniBiasB) / ProbeConstForCalctemp / 2) * MyI.DepthStp
                                        ' RawData save
                                        R(ff).a1(cont) = A1
                                        R(ff).a2(cont) = A2
                                        R(ff).b1(cont) = B1
                                        R(ff).b2(cont) = B2

                                        R(ff).Va(cont) = a0
                                        R(ff).Vb(cont) = b0

                                    Next

                                    ' Both Sisgeo text branches record that a bottom point was
                                    ' added. Once True, the flag is not cleared for later files.
                                    If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff)) : BottomPointAdded = True

                                    ' File access RELEASE
                                    TmpText.Close()

                                    R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, ProbeConstForCalctemp, MyI.DepthStp)

                                Catch ex As Exception
                                    Dim AA As String = ex.ToString
                                    ' The full exception text is shown in a message box titled
                                    ' with the instrument name, the text of Reports.lstr(402) and
                                    ' the file index. The reading stays in R marked as
                                    ' disregarded, and the loop goes on.
                                    MsgBox(AA, MsgBoxStyle.OkOnly, Name & " " & Reports.lstr(402) & ": " & ff)
                                    R(ff).disregardReading = True
                                End Try

                            Case "Sisgeo (Older format)"
                                Try
                                    'Reading line 2 => Date
                                    TmpText.ReadLine()
                                    DateStr = TmpText.ReadLine
                                    TimeStr = "12:00"

                                    If R(ff) Is Nothing Then
                                        R(ff) = New Reading
                                    End If

                                    If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then
                                        R(ff).aDate = DateStr
                                        R(ff).aTime = TimeStr
                                        TEXT = DateStr & " " & TimeStr
                                        If DateTime.TryParseExact(TEXT, "dd/MM/yyyy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                        If DateTime.TryParseExact(TEXT, "dd.MM.yy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                    End If

                                    'Probe Type
                                    R(ff).Probe = TmpText.ReadLine

                                    'Number of Measure Points
                                    NPoints(ff) = CInt(TmpText.ReadLine)

                                    'Depth interval
                                    If MyI.DepthStp = 0 Then
                                        ' The file's interval is used only when the instrument has
                                        ' none; otherwise the line is consumed and ignored. Commas
                                        ' are turned into dots before conversion.
                                        MyI.DepthStp = CSng(TmpText.ReadLine.Replace(",", "."))
                                    Else
                                        TmpText.ReadLine()
                                    End If

                                    TmpText.ReadLine()

                                    'probe sensitivity
                                    Dim tempSensitivity As Double = CDbl(TmpText.ReadLine.Replace(",", "."))

                                    ' The sensitivity always replaces MyI.ProbeConstant, so the
                                    ' instrument-wide constant follows the last older-format file
                                    ' read.
                                    MyI.ProbeConstant = tempSensitivity

                                    ProbeConstForCalctemp = MyI.ProbeConstant / ProbeConstDivisor

                                    If R(ff).UseProbeConstant = False Then
                                        R(ff).ProbeConstant = tempSensitivity
                                    End If

                                    ' check if probe constants are present for the case of a LEGACY FILE
                                    If MyI.ProbeConstant = 0.0 Then R(ff).UseProbeConstant = True
                                    If R(ff).UseProbeConstant Then
                                        ProbeConstForCalctemp = R(ff).ProbeConstant / ProbeConstDivisor
                                    End If

                                    ' skip until the depth unit line
                                    For cont As Integer = 0 To 5
                                        ' At most six lines are scanned for one that is exactly
                                        ' "m" or "ft". The table starts on the line after it, or
                                        ' after the sixth line when none matches.
                                        TEXT = TmpText.ReadLine

                                        If TEXT = "m" Or TEXT = "ft" Then
                                            Exit For
                                        End If
                                    Next

                                    ReDim R(ff).Z(NPoints(ff) - 1)
                                    ReDim R(ff).EL(NPoints(ff) - 1)
                                    ReDim R(ff).A0(NPoints(ff) - 1)
                                    ReDim R(ff).B0(NPoints(ff) - 1)
                                    ReDim R(ff).Va(NPoints(ff) - 1)
                                    ReDim R(ff).Vb(NPoints(ff) - 1)

                                    R(ff).RedimRawData(NPoints(ff) - 1)

                                    If R(ff).UseBiasShiftCorrection Then
                                        If R(ff).UseBiasDisplacements = False Then
                                            iniBiasA = R(ff).BIAS_Acor
                                            iniBiasB = R(ff).BIAS_Bcor
                                        End If
                                    End If

                                    Dim SpaceChar() As Char = {" "c}
                                    Dim A1, A2, B1, B2 As Double

                                    For cont As Integer = 0 To NPoints(ff) - 1
                                        ' Rows here are split on spaces only, with no tab
                                        ' fallback. The column rules are the same as in the 2012+
                                        ' branch.
                                        TempArray = TmpText.ReadLine.TrimStart(" "c).Split(SpaceChar, StringSplitOptions.RemoveEmptyEntries)
                                        RecN = RecN + 1

                                        If TempArray.GetUpperBound(0) = 8 Then
                                            If TempArray(5) = "-32768" Then

                                                A1 = Val(TempArray(1))
                                                A2 = Val(TempArray(2))
                                                B1 = Val(TempArray(3))
                                                B2 = Val(TempArray(4))

                                            Else
                                                Select Case SISGEO_ReadingSequence
                                                    Case 0
                                                        A1 = Val(TempArray(1))
                                                        A2 = Val(TempArray(2))
                                                        B1 = Val(TempArray(5))
                                                        B2 = Val(TempArray(6))

                                                    Case 1
                                                        A1 = Val(TempArray(1))
                                                        A2 = Val(TempArray(2))
                                                        B1 = Val(TempArray(3))
                                                        B2 = Val(TempArray(4))

                                                    Case 2
                                                        B1 = Val(TempArray(5))
                                                        B2 = Val(TempArray(6))
                                                        A2 = Val(TempArray(7))
                                                        A1 = Val(TempArray(8))

                                                    Case 3
                                                        B1 = Val(TempArray(3))
                                                        B2 = Val(TempArray(4))
                                                        A2 = Val(TempArray(7))
                                                        A1 = Val(TempArray(8))

                                                End Select
                                            End If

                                        ' Reading sequence selection
                                        Else

                                            Select Case SISGEO_ReadingSequence
                                                Case 0  ' PAC
                                                    A1 = Val(TempArray(1))
                                                    A2 = Val(TempArray(2))
                                                    B1 = Val(TempArray(3))
                                                    B2 = Val(TempArray(4))

                                                Case 1  ' PAC INVERTED
                                                    A1 = Val(TempArray(1))
                                                    A2 = Val(TempArray(2))
                                                    B1 = Val(TempArray(3))
                                                    B2 = Val(TempArray(4))

                                                Case 2  ' PCA
                                                    B1 = Val(TempArray(1))
                                                    B2 = Val(TempArray(2))
                                                    A2 = Val(TempArray(3))
                                                    A1 = Val(TempArray(4))

                                                Case 3  ' PCA inverted
                                                    B1 = Val(TempArray(1))
                                                    B2 = Val(TempArray(2))
                                                    A2 = Val(TempArray(3))
                                                    A1 = Val(TempArray(4))

                                            End Select


                                        End If
                                        ' The comma-to-dot swap matters because Val stops at a
                                        ' comma: "12,5" would read as 12, while "12.5" reads as
                                        ' 12.5. Unlike the 2012+ branch, Z here comes from column
                                        ' 0.
                                        TempArray(0) = TempArray(0).Replace(",", ".")

                                        a0 = A1 + A2
                                        b0 = B1 + B2

                                        a0 = a0 * (-MyI.SISGEO_DIR_A)
                                        b0 = b0 * (-MyI.SISGEO_DIR_B)


                                        accA1 = accA1 + a0
                                        accA2 = accA2 + b0

                                        R(ff).Z(cont) = Val(TempArray(0))
                                        R(ff).EL(cont) = Z_Point - R(ff).Z(cont)

                                        R(ff).A0(cont) = -MyI.SISGEO_DIR_A * (((A1 - A2) + iniBiasA) / ProbeConstForCalctemp / 2) * MyI.DepthStp
                                        R(ff).B0(cont) = -MyI.SISGEO_DIR_B * (((B1 - B2) + iniBiasB) / ProbeConstForCalctemp / 2) * MyI.DepthStp

                                        ' RawData save
                                        R(ff).a1(cont) = A1
                                        R(ff).a2(cont) = A2
                                        R(ff).b1(cont) = B1
                                        R(ff).b2(cont) = B2

                                        R(ff).Va(cont) = a0
                                        R(ff).Vb(cont) = b0

                                    Next

                                    If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff)) : BottomPointAdded = True

                                    'Chiusura File
                                    TmpText.Close()

                                    R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, ProbeConstForCalctemp, MyI.DepthStp)

                                Catch ex As Exception
                                    Dim AA As String = ex.ToString
                                    MsgBox(AA, MsgBoxStyle.OkOnly, Name & " " & Reports.lstr(402) & ": " & ff)
                                    R(ff).disregardReading = True
                                End Try

                            Case "Geokon"
                                'Geokon Reader Instance module
                                Dim GeokonReading As New MOD_Manufacturers.GeokonReader

                                ' Sa and Sb are zeroed so that the reader's sums start from
                                ' nothing. The reader gets the open stream, and the sums it leaves
                                ' in Sa/Sb are copied into the accumulators. The end of the loop
                                ' writes those sums back unchanged.
                                R(ff).Sa = 0
                                R(ff).Sb = 0

                                ' Read of Data file according to this manufacturer reader module
                                GeokonReading.ReadDataFile(R(ff), TmpText, MyI, OptProcessDates, ff, Buffline)

                                ' Only a non-empty message from the reader is appended to MyI's
                                ' error log.
                                If Buffline <> "" Then
                                    MyI.ReadingErrorLog.Add(Buffline)
                                End If
                                ' Check sums computed by the reader
                                accA1 = R(ff).Sa
                                accA2 = R(ff).Sb

                            Case "Geosense"

                                'Geosense Reader Instance module
                                Dim GeosenseReading As New MOD_Manufacturers.GeosenseReader

                                R(ff).Sa = 0
                                R(ff).Sb = 0

                                ' Set on MyI before the Geosense reader runs. The Geokon branch
                                ' above does not set it.
                                MyI.CheckSumsInDXunits = True
                                ' Read of Data file according to this manufacturer reader module
                                GeosenseReading.ReadDataFile(R(ff), TmpText, MyI, OptProcessDates, ff, Buffline)

                                If Buffline <> "" Then
                                    MyI.ReadingErrorLog.Add(Buffline)
                                End If
                                ' Check sums computed by the reader
                                accA1 = R(ff).Sa
                                accA2 = R(ff).Sb

                            Case "DigiTilt", "ITMsoil"

                                ' DigiTilt and ITMsoil headers are key=value lines read by
                                ' position, with the value taken after the equals sign. The Catch
                                ' at the end of this branch marks the reading disregarded on any
                                ' failure.
                                Try

                                    'Reading Time
                                    Dim TempStringArray() As String = TmpText.ReadLine().Split("="c)

                                    Try
                                        ' If the first line's value is not a date in any culture,
                                        ' the file is closed and skipped with Continue For. This
                                        ' also skips the bookkeeping at the end of the loop, so
                                        ' the checksums and data file name are not updated for
                                        ' this slot.
                                        If GetDateTimeFromAnyCulture(TempStringArray(1), dt) Then
                                            ' Avoids MM-dd-yyyy (US) date format mixups
                                            If (System.Globalization.CultureInfo.CurrentCulture.Name = "en-US") Then
                                                DateStr = dt.Month & "/" & dt.Day & "/" & dt.Year
                                            Else
                                                DateStr = dt.Day & "/" & dt.Month & "/" & dt.Year
                                            End If
                                            ' The time stored here is the time of day read from
                                            ' the file header.
                                            TimeStr = dt.TimeOfDay.ToString()
                                        Else
                                            TmpText.Close()
                                            Continue For
                                        End If


                                        If R(ff) Is Nothing Then R(ff) = New Reading()
                                        R(ff).MyDate = dt
                                        R(ff).aDate = DateStr
                                        R(ff).aTime = TimeStr

                                    Catch ex As Exception
                                        ff = ff
                                    End Try

                                    'Depth Reading System 
                                    TempStringArray = TmpText.ReadLine().Split("="c)
                                    If TempStringArray(1).Contains("D") Then
                                        ff = ff
                                    End If

                                    'Unit of measurement
                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    ' A value containing "M" selects 1000 as divisor, and anything
                                    ' else selects 12. The choice stays in effect for later files
                                    ' in CurFile.
                                    If TempStringArray(1).Contains("M") = True Then
                                        ff = ff
                                        ProbeConstDivisor = 1000 ' ; DO NOT CHANGE THIS UNIT ! One mm per m
                                    Else
                                        ff = ff
                                        ProbeConstDivisor = 12 ' ; DO NOT CHANGE THIS UNIT One INCH per Foot
                                    End If

                                    ' Four header lines are skipped here by position.
                                    TempStringArray = TmpText.ReadLine().Split("="c)
                                    TempStringArray = TmpText.ReadLine().Split("="c)
                                    TempStringArray = TmpText.ReadLine().Split("="c)
                                    TempStringArray = TmpText.ReadLine().Split("="c)

                                    'Probe
                                    TempStringArray = TmpText.ReadLine().Split("="c)
                                    R(ff).Probe = TempStringArray(1)

                                    TempStringArray = TmpText.ReadLine().Split("="c)

                                    'Depth MAX
                                    TempStringArray = TmpText.ReadLine().Split("="c)
                                    TempStringArray(1) = TempStringArray(1).Replace(",", ".")
                                    ' DepthMax, DepthMin and DepthStp here are instance fields,
                                    ' not MyI's. DepthStp is used below to shift Z, while A0/B0
                                    ' are scaled by MyI.DepthStp.
                                    DepthMax = CSng(TempStringArray(1))

                                    'Depth MIN
                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    TempStringArray(1) = TempStringArray(1).Replace(",", ".")
                                    DepthMin = CSng(TempStringArray(1))

                                    'Depth STEP
                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    TempStringArray(1) = TempStringArray(1).Replace(",", ".")
                                    DepthStp = CSng(TempStringArray(1))

                                    'PROBE CONSTANT
                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    TempStringArray(1) = TempStringArray(1).Replace(",", ".")
                                    ' This first holds the undivided file constant. The reading's
                                    ' own value replaces it when UseProbeConstant is set;
                                    ' otherwise the file value is stored on the reading.
                                    ProbeConstForCalctemp = CDbl(TempStringArray(1))

                                    If R(ff).UseProbeConstant Then
                                        ProbeConstForCalctemp = R(ff).ProbeConstant
                                    Else
                                        R(ff).ProbeConstant = ProbeConstForCalctemp
                                    End If

                                    ' If the instance's ProbeConstant differs from the value
                                    ' chosen, the reading is switched to its own constant. For
                                    ' example, a file constant of 25000 leaves 25 after division
                                    ' by 1000.
                                    If ProbeConstant <> ProbeConstForCalctemp Then R(ff).UseProbeConstant = True

                                    ProbeConstForCalctemp = ProbeConstForCalctemp / ProbeConstDivisor

                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    TempStringArray = TmpText.ReadLine.Split("="c)
                                    TempStringArray = TmpText.ReadLine.Split("="c)

                                    TmpText.ReadLine()
                                    TmpText.ReadLine()

                                    ' /////////// Apply Bias correction //////////
                                    If R(ff).UseBiasShiftCorrection Then
                                        If R(ff).UseBiasDisplacements = False Then
                                            iniBiasA = R(ff).BIAS_Acor
                                            iniBiasB = R(ff).BIAS_Bcor
                                        End If
                                    End If

                                    ' RecN starts at -1 because it is incremented before use, so
                                    ' the first point gets index 0. The point count is not taken
                                    ' from the header, so every array grows by one with ReDim
                                    ' Preserve per point.
                                    RecN = -1
                                    Dim ll As Integer = -1
                                    Dim SpaceChars() As Char = {" "c}
                                    Dim Aplus, Aminus, Bplus, Bminus As Double

                                    ' Two lines per depth point
                                    Do Until TmpText.EndOfStream
                                        RecN = RecN + 1
                                        NreadingPoints = NreadingPoints + 1

                                        ' depth, A+ and B+
                                        TempStringArray = TmpText.ReadLine.TrimStart("+"c).Split(SpaceChars, StringSplitOptions.RemoveEmptyEntries)

                                        ReDim Preserve R(ff).Z(RecN)
                                        ReDim Preserve R(ff).EL(RecN)
                                        ReDim Preserve R(ff).A0(RecN)
                                        ReDim Preserve R(ff).B0(RecN)
                                        ReDim Preserve R(ff).Va(RecN)
                                        ReDim Preserve R(ff).Vb(RecN)
                                        ReDim Preserve R(ff).a1(RecN)
                                        ReDim Preserve R(ff).a2(RecN)
                                        ReDim Preserve R(ff).b1(RecN)
                                        ReDim Preserve R(ff).b2(RecN)

                                        ll = RecN

                                        TempStringArray(0) = TempStringArray(0).Replace(",", ".")
                                        R(ff).Z(ll) = Val(TempStringArray(0))

                                        Aplus = Val(TempStringArray(2))
                                        Bplus = Val(TempStringArray(4))

                                        ' A- and B-
                                        TempStringArray = TmpText.ReadLine().TrimStart("+"c).Split(SpaceChars, StringSplitOptions.RemoveEmptyEntries)
                                        ' Second line of a pair: column 1 is A- and column 3 is
                                        ' B-. If the file ends after a first line, ReadLine
                                        ' returns Nothing, the call on it throws, and the Catch
                                        ' disregards the reading.
                                        Aminus = Val(TempStringArray(1))
                                        Bminus = Val(TempStringArray(3))

                                        a0 = Aplus + Aminus
                                        b0 = Bplus + Bminus

                                        accA1 = accA1 + a0
                                        accA2 = accA2 + b0

                                        ' The stored depth is shifted up by one DepthStp: 10.5
                                        ' with a step of 0.5 becomes 10.0.
                                        R(ff).Z(ll) = R(ff).Z(ll) + -DepthStp

                                        R(ff).EL(ll) = Z_Point - R(ff).Z(ll)
                                        ' Example with constant 25000 (25 after division),
                                        ' MyI.DepthStp 0.5 and no bias: A+ 250 and A- -240 give
                                        ' 490 / 25 / 2 * 0.5 = 4.9.
                                        R(ff).A0(ll) = ((Aplus - Aminus) + iniBiasA) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                        R(ff).B0(ll) = ((Bplus - Bminus) + iniBiasB) / ProbeConstForCalctemp / 2 * MyI.DepthStp

                                        R(ff).a1(ll) = Aplus
                                        R(ff).a2(ll) = Aminus
                                        R(ff).b1(ll) = Bplus
                                        R(ff).b2(ll) = Bminus

                                        R(ff).Va(ll) = a0
                                        R(ff).Vb(ll) = b0

                                    Loop

                                    If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff))

                                    ' The reader stays open on this path; it is closed by the
                                    ' bookkeeping after the Select.
                                    R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, ProbeConstForCalctemp, MyI.DepthStp)

                                Catch ex As Exception
                                    R(ff).disregardReading = True
                                End Try

                            Case "RST Digital"
                                TmpText.ReadLine()

                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)

                                If R(ff) Is Nothing Then R(ff) = New Reading
                                ' Inclinometer ID
                                R(ff).Probe = TempArray(1)

                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)
                                DateStr = TempArray(1)   ' DATE
                                TimeStr = TempArray(2)   ' TIME

                                If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then
                                    ' Convert if date is in the right format, If not leave it blank

                                    TEXT = DateStr & " " & TimeStr

                                    ' The label in column 0 announces the date order. A label
                                    ' ending in neither (m/d/y) nor (d/m/y) leaves MyDate
                                    ' unchanged, but the date and time text is stored either way.
                                    If TempArray(0).EndsWith("(m/d/y)") Then
                                        If DateTime.TryParseExact(TEXT, "MM/dd/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                    ElseIf TempArray(0).EndsWith("(d/m/y)") Then
                                        If DateTime.TryParseExact(TEXT, "dd/MM/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                    End If
                                    R(ff).aDate = DateStr
                                    R(ff).aTime = TimeStr
                                Else
                                    R(ff).aDate = DateStr
                                    R(ff).aTime = TimeStr

                                End If

                                ' depth range
                                TempArray = TmpText.ReadLine.Split(","c)
                                ' Depth limits are stored without a leading minus sign.
                                DepthMax = CSng(TempArray(1).TrimStart("-"c))
                                DepthMin = CSng(TempArray(2).TrimStart("-"c))

                                ' DEPTH STEP
                                TempArray = TmpText.ReadLine.Split(","c)
                                DepthStp = CSng(TempArray(1))


                                ' jump the status lines
                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)
                                TempArray = TmpText.ReadLine.Split(","c)

                                'READ COMMENT LINES
                                TempArray = TmpText.ReadLine.Split(":"c)
                                ' The ReadLine in the loop condition consumes each comment line
                                ' until one starting with "Comment End:" is found. The line after
                                ' it is then read and discarded.
                                While (TmpText.ReadLine.StartsWith("Comment End:") = False)
                                End While    ' waiting for comment end line
                                TempArray = TmpText.ReadLine.Split(","c)

                                'WAIT FOR THE LINE Depth,A+,A-,B+,B-
                                Dim headerFound As Boolean = False
                                ' The table header is searched up to the end of file. The line
                                ' right after it is skipped too, so data starts on the second line
                                ' after the header.
                                While TmpText.EndOfStream = False
                                    TEXT = TmpText.ReadLine
                                    If TEXT.StartsWith("Depth,Face A+,Face A-,Face B+,Face B-") Then
                                        TmpText.ReadLine()
                                        headerFound = True
                                        Exit While
                                    End If
                                End While

                                'No data table in the file: go to next file
                                If headerFound = False Then TmpText.Close() : Continue For


                                ' The base here is 1, not the instrument constant, unless the
                                ' reading supplies its own. With the default divisor 1000 this
                                ' gives 0.001, so a face difference of 0.022 with no bias yields
                                ' 0.022 / 0.001 / 2 = 11.
                                ProbeConstForCalctemp = 1
                                If R(ff).UseProbeConstant Then
                                    ProbeConstForCalctemp = R(ff).ProbeConstant
                                End If
                                ProbeConstForCalctemp = ProbeConstForCalctemp * (1 / ProbeConstDivisor)

                                If R(ff).UseBiasShiftCorrection Then
                                    If R(ff).UseBiasDisplacements = False Then
                                        iniBiasA = R(ff).BIAS_Acor
                                        iniBiasB = R(ff).BIAS_Bcor
                                    End If
                                End If

                                RecN = -1
                                Dim ll As Integer = -1
                                Dim commaC() As Char = {","c}
                                Dim A1r, A2r, B1r, B2r As Double

                                Do Until TmpText.EndOfStream
                                    RecN = RecN + 1
                                    NreadingPoints = NreadingPoints + 1
                                    ' The leading minus on the depth is trimmed, so Z is stored
                                    ' positive: -12.5 becomes 12.5. Rows are split on commas with
                                    ' empty fields dropped.
                                    TempArray = TmpText.ReadLine.TrimStart("-"c).Split(commaC, StringSplitOptions.RemoveEmptyEntries)

                                    ReDim Preserve R(ff).Z(RecN)
                                    ReDim Preserve R(ff).EL(RecN)
                                    ReDim Preserve R(ff).A0(RecN)
                                    ReDim Preserve R(ff).B0(RecN)
                                    ReDim Preserve R(ff).Va(RecN)
                                    ReDim Preserve R(ff).Vb(RecN)
                                    ReDim Preserve R(ff).a1(RecN)
                                    ReDim Preserve R(ff).a2(RecN)
                                    ReDim Preserve R(ff).b1(RecN)
                                    ReDim Preserve R(ff).b2(RecN)

                                    ll = RecN

                                    TempArray(0) = TempArray(0).Replace(",", ".")
                                    R(ff).Z(ll) = Val(TempArray(0))

                                    A1r = Val(TempArray(1))
                                    A2r = Val(TempArray(2))
                                    B1r = Val(TempArray(3))
                                    B2r = Val(TempArray(4))

                                    a0 = (A1r + A2r)
                                    b0 = (B1r + B2r)


                                    ' Checksums and Va/Vb are rescaled by 25000 / MyI.DepthStp.
                                    ' With a step of 0.5, a face sum of 0.002 becomes 100.
                                    accA1 = accA1 + a0 * 25000 / MyI.DepthStp
                                    accA2 = accA2 + b0 * 25000 / MyI.DepthStp

                                    R(ff).EL(ll) = Z_Point - R(ff).Z(ll)

                                    ' A0/B0 here are not multiplied by DepthStp, unlike the Sinco,
                                    ' Sisgeo, DigiTilt and OTR branches.
                                    R(ff).A0(ll) = ((A1r - A2r) + iniBiasA) / ProbeConstForCalctemp / 2
                                    R(ff).B0(ll) = ((B1r - B2r) + iniBiasB) / ProbeConstForCalctemp / 2
                                    R(ff).Va(ll) = a0 * 25000 / MyI.DepthStp
                                    R(ff).Vb(ll) = b0 * 25000 / MyI.DepthStp

                                    R(ff).a1(ll) = A1r
                                    R(ff).a2(ll) = A2r
                                    R(ff).b1(ll) = B1r
                                    R(ff).b2(ll) = B2r

                                Loop

                                If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff))
                                ' The correction is called with the literals 1 and 2 in place of
                                ' the probe constant and step used by other branches.
                                R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, 1, 2)

                            Case "Encardio"
                                ' Jump line 1 to 4
                                TmpText.ReadLine()
                                TmpText.ReadLine()
                                TmpText.ReadLine()
                                TmpText.ReadLine()

                                'Reading in the fifth line: time and date
                                TempArray = TmpText.ReadLine.Split(" "c)
                                TimeStr = TempArray(4)
                                DateStr = TempArray(6)

                                DateStr = DateStr.TrimEnd(""""c)

                                If R(ff) Is Nothing Then
                                    R(ff) = New Reading
                                End If

                                If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then

                                    TEXT = DateStr & " " & TimeStr
                                    ' Convert if date is in the right format, If not leave it blank
                                    If DateTime.TryParseExact(TEXT, "dd/MM/yy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                        R(ff).MyDate = dt
                                    End If

                                    R(ff).aDate = DateStr
                                    R(ff).aTime = TimeStr

                                End If

                                ' Reading in the sixth line from  symbol ":"
                                TempArray = TmpText.ReadLine.Split(":"c)
                                TempArray(1) = TempArray(1).TrimEnd(""""c)
                                DepthMax = CSng(TempArray(1))
                                DepthMax = Math.Abs(DepthMax)

                                'Reading in the seventh line from  symbol ":"
                                TempArray = TmpText.ReadLine.Split(":"c)
                                TempArray(1) = TempArray(1).TrimEnd(""""c)
                                DepthStp = CSng(TempArray(1))

                                'eighth line: unit of measure
                                TempArray = TmpText.ReadLine.Split(":"c)
                                TempArray(1) = TempArray(1).TrimEnd(""""c)

                                ' The unit value keeps the space that followed the colon, hence
                                ' the comparison with " FEET". Anything else selects 1000.
                                If TempArray(1).ToUpper = " FEET" Then
                                    ProbeConstDivisor = 12
                                Else
                                    ProbeConstDivisor = 1000
                                End If

                                TmpText.ReadLine()
                                TmpText.ReadLine()
                                TmpText.ReadLine()
                                ' Unlike the RST branch, the base is the instrument constant, or
                                ' the reading's own constant, divided by the divisor chosen from
                                ' the unit line. Example: 25000 / 1000 = 25.
                                ProbeConstForCalctemp = MyI.ProbeConstant
                                If R(ff).UseProbeConstant Then
                                    ProbeConstForCalctemp = R(ff).ProbeConstant
                                End If
                                ProbeConstForCalctemp = ProbeConstForCalctemp * (1 / ProbeConstDivisor)


                                ' Check if bias was imported at the main viewer xml configuration
                                If R(ff).UseBiasShiftCorrection Then
                                    If R(ff).UseBiasDisplacements = False Then
                                        iniBiasA = R(ff).BIAS_Acor
                                        iniBiasB = R(ff).BIAS_Bcor

                                    End If
                                End If

                                RecN = -1
                                Dim ll As Integer = -1
                                Dim commaChars() As Char = {","c}
                                Dim A1e, A2e, B1e, B2e As Double

                                Do Until TmpText.EndOfStream
                                    RecN = RecN + 1
                                    NreadingPoints = NreadingPoints + 1

                                    ' Rows follow the RST layout: a comma-separated depth and four
                                    ' face values, with the leading minus trimmed. Scaling and
                                    ' A0/B0 are computed the same way.
                                    TempArray = TmpText.ReadLine.TrimStart("-"c).Split(commaChars, StringSplitOptions.RemoveEmptyEntries)

                                    ReDim Preserve R(ff).Z(RecN)
                                    ReDim Preserve R(ff).EL(RecN)
                                    ReDim Preserve R(ff).A0(RecN)
                                    ReDim Preserve R(ff).B0(RecN)
                                    ReDim Preserve R(ff).Va(RecN)
                                    ReDim Preserve R(ff).Vb(RecN)
                                    ReDim Preserve R(ff).a1(RecN)
                                    ReDim Preserve R(ff).a2(RecN)
                                    ReDim Preserve R(ff).b1(RecN)
                                    ReDim Preserve R(ff).b2(RecN)

                                    ll = RecN

                                    TempArray(0) = TempArray(0).Replace(",", ".")
                                    R(ff).Z(ll) = Val(TempArray(0))

                                    A1e = Val(TempArray(1))
                                    A2e = Val(TempArray(2))
                                    B1e = Val(TempArray(3))
                                    B2e = Val(TempArray(4))

                                    a0 = A1e + A2e
                                    b0 = B1e + B2e

                                    accA1 = accA1 + a0 * 25000 / MyI.DepthStp
                                    accA2 = accA2 + b0 * 25000 / MyI.DepthStp

                                    R(ff).EL(ll) = Z_Point - R(ff).Z(ll)
                                    R(ff).A0(ll) = ((A1e - A2e) + iniBiasA) / ProbeConstForCalctemp / 2
                                    R(ff).B0(ll) = ((B1e - B2e) + iniBiasB) / ProbeConstForCalctemp / 2
                                    R(ff).Va(ll) = a0 * 25000 / MyI.DepthStp
                                    R(ff).Vb(ll) = b0 * 25000 / MyI.DepthStp

                                    R(ff).a1(ll) = A1e
                                    R(ff).a2(ll) = A2e
                                    R(ff).b1(ll) = B1e
                                    R(ff).b2(ll) = B2e

                                Loop

                                If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff))

                                R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, 1, 2)

                            Case "OTR"

                                ' OTR header lines are read until one starts with "#". Every line
                                ' after the first has trailing commas removed before the tests
                                ' below run.
                                TEXT = TmpText.ReadLine()
                                If R(ff) Is Nothing Then R(ff) = New Reading()
                                Dim TAXatr As Integer = 4

                                ' Header until the "#" line
                                While TEXT.StartsWith("#") = False

                                    ' The empty branches simply read past their labels. Only the
                                    ' ID, Slide, Measured Slides and Time Start branches store
                                    ' values.
                                    If TEXT.StartsWith("File #") = True Then
                                    ElseIf TEXT.StartsWith("File Type:") = True Then
                                    ElseIf TEXT.StartsWith("Zone ID") = True Then
                                    ElseIf TEXT.StartsWith("Inclinometer ID") = True Then
                                        TempArray = TEXT.Split(":"c)
                                        ' The name is the text after the first colon, kept with
                                        ' any leading space.
                                        MyI.Name = TempArray(1)
                                    ElseIf TEXT.StartsWith("Measure") = True Then
                                    ElseIf TEXT.StartsWith("Slide") = True Then

                                        If R(ff).ObtainedFromXML = False Then
                                            TempArray = TEXT.Split(":"c)
                                            ' Unless the reading was configured from XML, the
                                            ' slide value plus 90 becomes MyI.alpha: 15 becomes
                                            ' 105.
                                            MyI.alpha = CDbl(TempArray(1))
                                            MyI.alpha += 90
                                        End If
                                    ElseIf TEXT.StartsWith("Measured Slides") = True Then
                                        TempArray = TEXT.Split(":"c)
                                        TAXatr = CInt(TempArray(1))
                                    ElseIf TEXT.StartsWith("Time Start") = True Then

                                        ' Date and time are 8-character slices that start at the
                                        ' offsets held by Type_Da_Max and Type_Rate_RotB. They are
                                        ' parsed as dd/MM/yy HH:mm:ss.
                                        DateStr = TEXT.Substring(Type_Da_Max, 8)
                                        TimeStr = TEXT.Substring(Type_Rate_RotB, 8)

                                        If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then
                                            R(ff).aDate = DateStr
                                            R(ff).aTime = TimeStr
                                            TEXT = DateStr & " " & TimeStr
                                            If DateTime.TryParseExact(TEXT, "dd/MM/yy HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                                R(ff).MyDate = dt
                                            End If
                                        End If
                                    ElseIf TEXT.StartsWith("Time End") = True Then
                                    End If

                                    TEXT = TmpText.ReadLine()
                                    TEXT = TEXT.TrimEnd(","c)

                                End While

                                'Skip lines
                                TmpText.ReadLine()

                                ' A zero constant on either side falls back to 25000. A zero step
                                ' falls back to 0.5, or to 1.640 when UnitsDepth is 1.
                                If R(ff).ProbeConstant = 0 Then R(ff).ProbeConstant = 25000
                                If MyI.ProbeConstant = 0 Then MyI.ProbeConstant = 25000

                                If MyI.DepthStp = 0 Then
                                    MyI.DepthStp = 0.5
                                    If (MySite.UnitsDepth = 1) Then MyI.DepthStp = Math.Round(1.6404199475065615, 3)
                                End If

                                ' The instrument constant is used unless the reading has
                                ' UseProbeConstant set. Example: 25000 with the default divisor
                                ' gives 25.
                                ProbeConstForCalctemp = MyI.ProbeConstant
                                If MyI.ProbeConstant = 0 Then R(ff).UseProbeConstant = True
                                If R(ff).UseProbeConstant Then
                                    If R(ff).ProbeConstant = 0 Then R(ff).ProbeConstant = 25000
                                    ProbeConstForCalctemp = R(ff).ProbeConstant
                                End If
                                ProbeConstForCalctemp = ProbeConstForCalctemp * (1 / ProbeConstDivisor)

                                Dim SpChar() As Char = {" "c}

                                'Data Reading
                                RecN = -1
                                ' NreadingPoints is reset to -1 and incremented before use, so
                                ' depths run 0, DepthStp, 2 * DepthStp. With a step of 0.5, rows 0
                                ' to 2 get 0, 0.5 and 1.0.
                                NreadingPoints = -1
                                If R(ff).UseBiasShiftCorrection Then
                                    If R(ff).UseBiasDisplacements = False Then
                                        iniBiasA = R(ff).BIAS_Acor
                                        iniBiasB = R(ff).BIAS_Bcor
                                    End If
                                End If

                                Dim ll As Integer
                                Dim AAr, BBr, A33r, CCr As Double

                                While (TmpText.EndOfStream = False)
                                    RecN = RecN + 1
                                    NreadingPoints = NreadingPoints + 1

                                    ' Rows are split on spaces with empty fields dropped. The A
                                    ' pair always comes from columns 1 and 2.
                                    TempArray = TmpText.ReadLine.Split(SpChar, StringSplitOptions.RemoveEmptyEntries)

                                    ReDim Preserve R(ff).Z(RecN)
                                    ReDim Preserve R(ff).EL(RecN)
                                    ReDim Preserve R(ff).A0(RecN)
                                    ReDim Preserve R(ff).B0(RecN)
                                    ReDim Preserve R(ff).Va(RecN)
                                    ReDim Preserve R(ff).Vb(RecN)
                                    ReDim Preserve R(ff).a1(RecN)
                                    ReDim Preserve R(ff).a2(RecN)
                                    ReDim Preserve R(ff).b1(RecN)
                                    ReDim Preserve R(ff).b2(RecN)
                                    ll = RecN
                                    R(ff).Z(ll) = NreadingPoints * MyI.DepthStp

                                    '--------------------------------------------------------------
                                    AAr = Val(TempArray(1))
                                    BBr = Val(TempArray(2))
                                    ' Nine fields take the B pair from columns 7 and 8; other rows
                                    ' take it from columns 3 and 4.
                                    If TempArray.GetUpperBound(0) = 8 Then
                                        A33r = Val(TempArray(7))
                                        CCr = Val(TempArray(8))
                                    Else
                                        A33r = Val(TempArray(3))
                                        CCr = Val(TempArray(4))
                                    End If

                                    a0 = AAr + BBr
                                    b0 = A33r + CCr

                                    accA1 = accA1 + a0
                                    accA2 = accA2 + b0

                                    '----------------------------------------------------------------

                                    R(ff).EL(ll) = Z_Point - R(ff).Z(ll)
                                    ' Example with ProbeConstForCalctemp 25, DepthStp 0.5 and no
                                    ' bias: 400 and -390 give 790 / 25 / 2 * 0.5 = 7.9.
                                    R(ff).A0(ll) = ((AAr - BBr) + iniBiasA) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                    R(ff).B0(ll) = ((A33r - CCr) + iniBiasB) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                    R(ff).Va(ll) = a0
                                    R(ff).Vb(ll) = b0

                                    R(ff).a1(ll) = AAr
                                    R(ff).a2(ll) = BBr
                                    R(ff).b1(ll) = A33r
                                    R(ff).b2(ll) = CCr

                                End While

                                If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff))
                                TmpText.Close()

                                R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, ProbeConstForCalctemp, MyI.DepthStp)

                            Case "Automatic MM/dd/yyyy"

                                ' Tab-separated rows with no header lines. The first row also
                                ' carries the reading's date and time in column 0, and every row
                                ' has the depth in column 1 and the A and B values in columns 2
                                ' and 3. This branch has no Try.
                                If R(ff) Is Nothing Then R(ff) = New Reading
                                Dim tabChar() As Char = {CChar(vbTab)}

                                RecN = -1
                                Dim ll As Integer = -1
                                If R(ff).UseBiasShiftCorrection Then
                                    If R(ff).UseBiasDisplacements = False Then
                                        iniBiasA = R(ff).BIAS_Acor
                                        iniBiasB = R(ff).BIAS_Bcor
                                    End If
                                End If

                                Dim ValA, ValB As Double

                                '  READ DATA VALUES (tab separated)
                                Do Until TmpText.EndOfStream
                                    RecN = RecN + 1
                                    ll = RecN

                                    ReDim Preserve R(ff).Z(RecN)
                                    ReDim Preserve R(ff).EL(RecN)
                                    ReDim Preserve R(ff).A0(RecN)
                                    ReDim Preserve R(ff).B0(RecN)
                                    ReDim Preserve R(ff).Va(RecN)
                                    ReDim Preserve R(ff).Vb(RecN)
                                    ReDim Preserve R(ff).a1(RecN)
                                    ReDim Preserve R(ff).a2(RecN)
                                    ReDim Preserve R(ff).b1(RecN)
                                    ReDim Preserve R(ff).b2(RecN)

                                    TempArray = TmpText.ReadLine.TrimStart("-"c).Split(tabChar, StringSplitOptions.RemoveEmptyEntries)

                                    ' The first row holds the reading date and time (M/d/yyyy H:mm)
                                    If ll = 0 Then
                                        ' The M/d/yyyy H:mm text is rearranged into dd/MM/yyyy
                                        ' HH:mm:ss with single digits padded: "3/7/yyyy 9:05"
                                        ' becomes "07/03/yyyy 09:05:00". If parsing fails, MyDate
                                        ' keeps its earlier value and the date and time strings
                                        ' are still taken from it.
                                        Dim spacePos As Integer = TempArray(0).IndexOf(" ")
                                        TEXT = TempArray(0).Substring(0, spacePos)
                                        Dim timePart As String = TempArray(0).Substring(spacePos + 1, TempArray(0).Length - spacePos - 1)
                                        TempArray2 = TEXT.Split("/"c)
                                        If TempArray2(0).Length = 1 Then TempArray2(0) = "0" & TempArray2(0)
                                        If TempArray2(1).Length = 1 Then TempArray2(1) = "0" & TempArray2(1)
                                        TEXT = TempArray2(1) & "/" & TempArray2(0) & "/" & TempArray2(2)
                                        TempArray2 = timePart.Split(":"c)
                                        If TempArray2(0).Length = 1 Then TempArray2(0) = "0" & TempArray2(0)
                                        TEXT = TEXT & " " & TempArray2(0) & ":" & TempArray2(1) & ":00"
                                        If DateTime.TryParseExact(TEXT, "dd/MM/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                        R(ff).aDate = R(ff).MyDate.Date.ToString()
                                        R(ff).aTime = R(ff).MyDate.TimeOfDay.ToString()
                                    End If

                                    ' CDbl converts with the current culture and throws on text it
                                    ' cannot read.
                                    R(ff).Z(ll) = CDbl(TempArray(1))
                                    ValA = CDbl(TempArray(2))
                                    ValB = CDbl(TempArray(3))

                                    R(ff).EL(ll) = Z_Point - R(ff).Z(ll)
                                    ' Values are taken as already-computed A0/B0 plus bias, and
                                    ' Va/Vb are set to zero. a2 and b2 hold the negatives, so a1 -
                                    ' a2 equals twice the value.
                                    R(ff).A0(ll) = ValA + iniBiasA
                                    R(ff).B0(ll) = ValB + iniBiasB
                                    R(ff).Va(ll) = 0
                                    R(ff).Vb(ll) = 0

                                    R(ff).a1(ll) = ValA
                                    R(ff).a2(ll) = -ValA
                                    R(ff).b1(ll) = ValB
                                    R(ff).b2(ll) = -ValB
                                Loop

                                If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff))

                                R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, 1, 2)

                            Case "Tecnopenta"
                                Try
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    TmpText.ReadLine()
                                    'Depth in cm (or converted to feet)
                                    Dim factor As Double = 0.01

                                    ' factor scales table depths: with 0.01, a step of 50 becomes
                                    ' 0.5. A different factor applies when UnitsDepth is 1.
                                    If MySite.UnitsDepth = 1 Then factor = 0.03280839895013123
                                    TempArray = TmpText.ReadLine.Split(CChar(vbTab))

                                    DepthMax = CSng(TempArray(1))
                                    DepthMax = DepthMax * factor

                                    TempArray = TmpText.ReadLine.Split(CChar(vbTab))
                                    DepthStp = CSng(TempArray(1))
                                    DepthStp = DepthStp * factor

                                    ' Guide configuration (A-C or B-D)
                                    TempArray = TmpText.ReadLine.Split(CChar(vbTab))
                                    TEXT = TempArray(1)
                                    TEXT = TEXT.Replace("Guida", "")
                                    TEXT = TEXT.Replace(" ", "")

                                    Dim WithSpace As Boolean = True
                                    ' After "Guida" and the spaces are removed, only the exact
                                    ' text A-C selects the WithSpace column layout used for the
                                    ' rows.
                                    If TEXT <> "A-C" Then WithSpace = False

                                    TempArray = TmpText.ReadLine.Split(CChar(vbTab))
                                    TEXT = TEXT
                                    DateStr = TempArray(3) & "/" & TempArray(4) & "/" & TempArray(5)
                                    TimeStr = TempArray(1) & ":" & TempArray(2)

                                    If R(ff) Is Nothing Then
                                        R(ff) = New Reading()
                                    End If

                                    If R(ff).ObtainedFromXML = False Or OptProcessDates = True Then
                                        R(ff).aDate = DateStr
                                        R(ff).aTime = TimeStr
                                        TEXT = DateStr & " " & TimeStr

                                        If DateTime.TryParseExact(TEXT, "dd/MM/yyyy HH:mm", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If

                                        If DateTime.TryParseExact(TEXT, "dd.MM.yy", Nothing, Globalization.DateTimeStyles.None, dt) Then
                                            R(ff).MyDate = dt
                                        End If
                                    End If


                                    TmpText.ReadLine()
                                    If MyI.ProbeConstant = 0 Then MyI.ProbeConstant = 25000


                                    ' The base is the instance's ProbeConstant, not the MyI value
                                    ' defaulted just above, unless the reading has its own
                                    ' constant.
                                    ProbeConstForCalctemp = ProbeConstant / ProbeConstDivisor
                                    If R(ff).UseProbeConstant Then
                                        ProbeConstForCalctemp = R(ff).ProbeConstant / ProbeConstDivisor
                                    End If

                                    ' NPoints(ff) is not set by this branch, so it is still zero
                                    ' from the initial ReDim and these arrays start empty. The
                                    ' loop grows them one row at a time.
                                    ReDim R(ff).Z(NPoints(ff) - 1)
                                    ReDim R(ff).EL(NPoints(ff) - 1)
                                    ReDim R(ff).A0(NPoints(ff) - 1)
                                    ReDim R(ff).B0(NPoints(ff) - 1)
                                    ReDim R(ff).Va(NPoints(ff) - 1)
                                    ReDim R(ff).Vb(NPoints(ff) - 1)

                                    R(ff).RedimRawData(NPoints(ff) - 1)

                                    If R(ff).UseBiasShiftCorrection Then
                                        If R(ff).UseBiasDisplacements = False Then
                                            iniBiasA = R(ff).BIAS_Acor
                                            iniBiasB = R(ff).BIAS_Bcor
                                        End If
                                    End If

                                    TmpText.ReadLine()

                                    Dim gchar() As Char = {CChar(vbTab)}
                                    Dim D1r, D2r, B1r, B2r As Double
                                    RecN = -1

                                    Do Until TmpText.EndOfStream

                                        TempArray = TmpText.ReadLine.TrimStart(" "c).Split(gchar, StringSplitOptions.RemoveEmptyEntries)
                                        RecN = RecN + 1

                                        ReDim Preserve R(ff).Z(RecN)
                                        ReDim Preserve R(ff).EL(RecN)
                                        ReDim Preserve R(ff).A0(RecN)
                                        ReDim Preserve R(ff).B0(RecN)
                                        ReDim Preserve R(ff).Va(RecN)
                                        ReDim Preserve R(ff).Vb(RecN)
                                        ReDim Preserve R(ff).a1(RecN)
                                        ReDim Preserve R(ff).a2(RecN)
                                        ReDim Preserve R(ff).b1(RecN)
                                        ReDim Preserve R(ff).b2(RecN)

                                        ' A-C files (WithSpace) read A from columns 2 and 4 and B
                                        ' from 3 and 5. Other files read A from 2 and 4 and B from
                                        ' 6 and 8.
                                        If WithSpace = False Then
                                            D1r = Val(TempArray(2))
                                            D2r = Val(TempArray(4))
                                            B1r = Val(TempArray(6))
                                            B2r = Val(TempArray(8))
                                        Else
                                            D1r = Val(TempArray(2))
                                            D2r = Val(TempArray(4))
                                            B1r = Val(TempArray(3))
                                            B2r = Val(TempArray(5))
                                        End If

                                        TempArray(0) = TempArray(0).Replace(",", ".")

                                        a0 = D1r + D2r
                                        b0 = B1r + B2r

                                        accA1 = accA1 + a0
                                        accA2 = accA2 + b0

                                        R(ff).Z(RecN) = Val(TempArray(0))
                                        ' Depth is scaled by the same factor: 150 with 0.01
                                        ' becomes 1.5.
                                        R(ff).Z(RecN) = R(ff).Z(RecN) * factor
                                        R(ff).EL(RecN) = Z_Point - R(ff).Z(RecN)
                                        R(ff).A0(RecN) = ((D1r - D2r) + iniBiasA) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                        R(ff).B0(RecN) = ((B1r - B2r) + iniBiasB) / ProbeConstForCalctemp / 2 * MyI.DepthStp
                                        R(ff).Va(RecN) = a0
                                        R(ff).Vb(RecN) = b0

                                        R(ff).a1(RecN) = D1r
                                        R(ff).a2(RecN) = D2r
                                        R(ff).b1(RecN) = B1r
                                        R(ff).b2(RecN) = B2r

                                    Loop

                                    If IncludeBottomABSpoint Then AddBottomAbsolutePoint(R(ff))

                                    TmpText.Close()

                                    R(ff).ApplyModifyABCorrection(MyI, MySite.MyTranspose, ProbeConstForCalctemp, MyI.DepthStp)

                                Catch ex As Exception
                                    Dim AA As String = ex.ToString
                                    MsgBox(AA, MsgBoxStyle.OkOnly, Name & " " & Reports.lstr(402) & ": " & ff)
                                    R(ff).disregardReading = True
                                End Try

                            Case Else
                                ' Unknown brands are logged and the file is skipped. Continue For
                                ' bypasses the bookkeeping below, so the slot's checksums are not
                                ' updated.
                                Buffline = "Inclinometer " & Name & " reading " & ff & ": " & Reports.lstr(403) & ", please specify Inclinometer brand"
                                MyI.ReadingErrorLog.Add(Buffline)
                                TmpText.Close()
                                Continue For

                        End Select
                    End If
                    ' Readings created here for empty slots get a second color, width and marker,
                    ' which advances ReadingN again.
                    If RepeatedReading Then
                        ReadingN = ReadingN + 1
                        If ReadingN > 9 Then ReadingN = 0
                        R(ff).MyColor = generateCurveColor()
                        R(ff).MyLineWidth = 1
                        R(ff).MyMarker = ReadingN
                    End If

                    ' This closes the reader for every branch that left it open. Closing an
                    ' already closed StreamReader has no further effect.
                    TmpText.Close()
                    R(ff).MyDataFile = CurFile(ff)
                    ' Sa and Sb receive the accumulated face sums, or the values copied from the
                    ' Geokon and Geosense readers. The accumulators are then cleared for the next
                    ' file.
                    R(ff).Sa = accA1
                    R(ff).Sb = accA2
                    accA1 = 0
                    accA2 = 0
                Next

                ' Calculations run once, over MyI.Readings rather than R, after every file has
                ' been parsed. They receive noHeaderData (always True on this path) and
                ' BottomPointAdded.
                ProcessAllReadingCalculations(MyI.Readings, MyI, noHeaderData, BottomPointAdded, OptAskMultReadingsB)

            End If

' Jump target for the Slope Indicator and .dux paths; reaching it simply ends the method.
CloseForm:
        End Sub

    End Class

End Module
End Namespace
