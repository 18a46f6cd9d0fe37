' Reads inclinometer survey text files in two instrument layouts into a Reading: header lines
' supply the survey date and time (and, for the second layout, the depth interval), then each data
' row becomes a depth (Z), elevation (EL), A/B displacement (A0, B0) and checksum (Va, Vb). Both
' ReadDataFile methods run the same sequence: scan the header, parse the date when the reading did
' not come from XML or date processing is forced, size the arrays, fill them row by row, make
' depths positive, close the stream, store the checksum totals, then call
' MyI.AddBottomAbsolutePoint and R.ApplyModifyABCorrection. The Geosense reader also writes
' MyI.DepthStp, MyI.ProbeConstant and MyI.CheckSumsInDXunits before computing, so these settings
' on the shared Inclino change. Any exception goes to one handler, which reports the step held in
' iArg, flags R.disregardReading and leaves the function result False.
Namespace DEEPEX2014
    Module MOD_Manufacturers

        Public Class GeokonReader

            ''' <summary>
            ''' R may arrive as Nothing; it is created here, and because it is ByRef the caller sees
            ''' the new object. Returns True only when every step succeeds; on any exception the
            ''' result keeps its default False.
            ''' </summary>
            Public Function ReadDataFile(ByRef R As MOD_InclinoViewer.Reading,
                              ByRef Fr As System.IO.StreamReader,
                              ByRef MyI As MOD_InclinoViewer.Inclino,
                              ByRef OptProcessDates As Boolean,
                              ByRef iRead As String,
                              ByRef EchoError As String) As Boolean
                EchoError = ""

                Dim OK As Boolean, rstring As String, ThisL() As String, dString As String, tString As String, RCount As Integer

                ' ADS is the divisor applied to the probe constant: 1000 by default, 12 when the
                ' site units are Orthogonal.
                Dim TheDate As DateTime, ADS As Double = 1000.0#
                Dim BasicFraction As Double, BIAS_A As Double, BIAS_B As Double, X1 As Double, X2 As Double, Y1 As Double, Y2 As Double
                Dim Sa As Double = 0.0#, Sb As Double = 0.0#
                Dim RowA As Double = 0, RowB As Double = 0, iArg As String
                Dim isDX = MOD_InclinoViewer.MySite.UnitsDx = MOD_3D_Project.UnitSystem.Orthogonal
                If isDX Then ADS = 12
                Try

                    ' Keep Reading until "***"
                    Do
                        ' ReadLine gives Nothing at end of stream, so a file with no "***" line
                        ' throws on StartsWith and ends in the handler.
                        rstring = Fr.ReadLine
                        If rstring.StartsWith("***") Then Exit Do
                    Loop

                    Do
                        rstring = Fr.ReadLine
                        ThisL = rstring.Split(":")
                        If ThisL(0).StartsWith("DATE") Then Exit Do
                    Loop
                    iArg = "reading date"
                    ' ThisL(1) is the text after the first colon on the DATE line, with trailing
                    ' spaces removed before conversion.
                    dString = dateFromGeokon(ThisL(1).TrimEnd(" "), MyI.GeokonDateFormat)
                    ' Ten characters is the length of "MM/dd/yyyy"; anything after it is dropped.
                    If dString.Length > 10 Then dString = dString.Substring(0, 10)
                    ThisL = Fr.ReadLine.Split(":")
                    ' The time line was split on every colon, so hour and minute are joined again
                    ' and any later part is dropped: "TIME:14:30:05" gives "14:30".
                    tString = ThisL(1) & ":" & ThisL(2)
                    If R Is Nothing Then R = New MOD_InclinoViewer.Reading
                    OK = False
                    ' A date already loaded from XML is kept unless OptProcessDates forces the
                    ' file's date to be used.
                    If (Not R.ObtainedFromXML) Or OptProcessDates Then
                        iArg = "attempting to parse date in file"
                        rstring = dString & " " & tString
                        ' GeokonDateFormat picks the day-first pattern set (Esp) or the
                        ' month-first set (all other values).
                        If MyI.GeokonDateFormat = MOD_InclinoViewer.Inclino.GeotechType.Esp Then
                            ' With the invariant culture, "/" in each pattern matches a literal
                            ' slash. Every pattern that
                            ' matches overwrites R.MyDate, so the last successful one wins.
                            If DateTime.TryParseExact(rstring, "DD/MM/YYYY HH:mm",
                           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                                R.MyDate = TheDate : OK = True
                            End If
                            If DateTime.TryParseExact(rstring, "dd/MM/yy HH:mm",
           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                                R.MyDate = TheDate : OK = True
                            End If

                            If DateTime.TryParseExact(rstring, "dd/MM/yyyy HH:mm",
                           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                                R.MyDate = TheDate : OK = True
                            End If
                        Else
                            If DateTime.TryParseExact(rstring, "MM/dd/yyyy HH:mm",
                           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                                R.MyDate = TheDate : OK = True
                            End If
                            If DateTime.TryParseExact(rstring, "MM/dd/yy HH:mm",
           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                                R.MyDate = TheDate : OK = True
                            End If
                            If DateTime.TryParseExact(rstring, "MM/DD/yyyy HH:mm",
                           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                                R.MyDate = TheDate : OK = True
                            End If
                        End If
                        ' aDate and aTime are stored even when no pattern matched; in that case
                        ' R.MyDate keeps its previous value.
                        R.aDate = dString : R.aTime = tString
                    End If
                    ' This line and the next are read only to move past them.
                    rstring = Fr.ReadLine
                    ' Geokon Board Serial Number
                    rstring = Fr.ReadLine
                    ' Geokon Board Version
                    ThisL = Fr.ReadLine.Split(":")
                    ' Geokon Number of Readings
                    Dim NumReadings = CInt(ThisL(1))
                    ' Column header row; its fields are not used below.
                    ThisL = Fr.ReadLine.Split(",")
                    ' Every per-row array is sized from the reading count in the header, and
                    ' unread slots stay 0.
                    R.Z = New Double(NumReadings - 1) {}
                    R.EL = New Double(NumReadings - 1) {}
                    R.A0 = New Double(NumReadings - 1) {}
                    R.B0 = New Double(NumReadings - 1) {}
                    R.Va = New Double(NumReadings - 1) {}
                    R.Vb = New Double(NumReadings - 1) {}
                    R.RedimRawData(NumReadings - 1)
                    ' Example: ProbeConstant 25000 with ADS 1000 gives BasicFraction 25. A
                    ' reading-level probe constant replaces it on the next line.
                    BasicFraction = MyI.ProbeConstant / ADS
                    If R.UseProbeConstant Then BasicFraction = R.ProbeConstant / ADS
                    ' The bias is applied to raw values only when displacement-based bias is off;
                    ' otherwise BIAS_A and BIAS_B stay 0.
                    If R.UseBiasShiftCorrection Then
                        If Not R.UseBiasDisplacements Then BIAS_A = R.BIAS_Acor : BIAS_B = R.BIAS_Bcor

                    End If
                    Dim ThisPt As Integer
                    For RCount = 0 To NumReadings - 1
                        ' Rows are stored in reverse: the first file row goes to the last index
                        ' and the last row to index 0.
                        ThisPt = NumReadings - 1 - RCount
                        iArg = " attempting to read data row " & CInt(RCount + 1)
                        rstring = Fr.ReadLine
                        ' A blank or all-space row ends the data. If it falls on index 0, that
                        ' point's elevation is set to the top elevation, which matches a depth of
                        ' 0.
                        If (rstring = "") Or (rstring = "   ") Or ((rstring.Replace(" ", "") = "")) Then
                            If ThisPt = 0 Then R.EL(ThisPt) = MyI.Z_Point  'the depth need not be recorded in some instruments like geosense
                            iArg = " reading at data row " & CInt(RCount + 1) & " is empty"
                            Exit For
                        Else
                            ' A leading "+" is removed before splitting; field 0 is the depth and
                            ' fields 1 to 4 are the two A and the two B face readings.
                            ThisL = rstring.TrimStart("+").Split(",")
                            X1 = Val(ThisL(1))
                            X2 = Val(ThisL(2))
                            Y1 = Val(ThisL(3))
                            Y2 = Val(ThisL(4))
                            ' The sum of the two faces of a row is its checksum; Sa and Sb total
                            ' these over all rows read.
                            RowA = X1 + X2 : RowB = Y1 + Y2 : Sa += RowA : Sb += RowB
                            ' A depth ending in "NaN" is extrapolated from the two points stored
                            ' before it: Z(ThisPt+1)=10, Z(ThisPt+2)=10.5 gives 9.5. This needs
                            ' two stored rows; on the first or second row the index is past the
                            ' array end and the handler disregards the reading.
                            If ThisL(0).EndsWith("NaN") Then ThisL(0) = R.Z(ThisPt + 1) - (R.Z(ThisPt + 2) - R.Z(ThisPt + 1))
                            R.Z(ThisPt) = ThisL(0)
                            R.EL(ThisPt) = MyI.Z_Point - R.Z(ThisPt)
                            ' Displacement is half the face difference in probe units times the
                            ' step: X1=500, X2=-480, no bias, BasicFraction 25, DepthStp 0.5 gives
                            ' 980/25/2*0.5 = 9.8.
                            R.A0(ThisPt) = (X1 - X2 + BIAS_A) / BasicFraction / 2.0# * MyI.DepthStp
                            R.B0(ThisPt) = (Y1 - Y2 + BIAS_B) / BasicFraction / 2.0# * MyI.DepthStp
                            R.a1(ThisPt) = CStr(X1) : R.a2(ThisPt) = CStr(X2) : R.b1(ThisPt) = CStr(Y1) : R.b2(ThisPt) = CStr(Y2)
                            R.Va(ThisPt) = RowA : R.Vb(ThisPt) = RowB
                            ' When the file ends early, the lower slots still unfilled get depths
                            ' stepped down from the last row: ThisPt=3, Z(3)=2.0, DepthStp 0.5
                            ' gives Z(2)=1.5, Z(1)=1.0, Z(0)=0.5.
                            If Fr.EndOfStream Then
                                If ThisPt > 0 Then
                                    For Corr = ThisPt - 1 To 0 Step -1
                                        R.Z(Corr) = R.Z(Corr + 1) - MyI.DepthStp
                                        R.EL(Corr) = MyI.Z_Point - R.Z(Corr)
                                    Next
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' Make sure Z data is increasing positively
                    If R.Z(R.Z.GetUpperBound(0)) < 0 Then
                        ' The highest index holds the first file row; if its depth is negative,
                        ' all depths were written as negatives, so each is negated and its
                        ' elevation recomputed.
                        For A = 0 To R.Z.GetUpperBound(0)
                            R.Z(A) = -R.Z(A)
                            R.EL(A) = MyI.Z_Point - R.Z(A)
                        Next
                    End If
                    ' The stream is closed only on this success path.
                    Fr.Close()
                    R.Sa = Sa : R.Sb = Sb
                    iArg = " adding bottom absolute point of no movement."
                    ' The bottom point is added only when the Inclino asks for it, and before the
                    ' AB correction runs.
                    If MyI.IncludeBottomABSpoint Then MyI.AddBottomAbsolutePoint(R)

                    iArg = " applying AB corrections"
                    ' The correction receives the same BasicFraction that was used for A0 and B0
                    ' above.
                    R.ApplyModifyABCorrection(MyI, MOD_InclinoViewer.MySite.MyTranspose, BasicFraction, MyI.DepthStp)
                    ReadDataFile = True
                Catch ex As Exception
                    ' iArg names the last step reached, so the message shows where parsing
                    ' stopped; ex.ToString adds the type and stack trace.
                    EchoError &= "Error on inclinometer " & MyI.Name & " " & Reports.lstr(402) & ": " & iRead & vbNewLine
                    EchoError &= " Error in " & iArg & vbNewLine & ex.ToString
                    If R Is Nothing Then R = New MOD_InclinoViewer.Reading
                    ' The reading is kept but flagged, so callers can skip it.
                    R.disregardReading = True
                End Try
            End Function
            ''' <summary>
            ''' Splits on the first separator found among "/", "-" and ".", pads day and month to
            ''' two digits and widens the year: "7/4/23" gives "07/04/2023". A string with none of
            ''' those separators leaves d unset, and indexing it throws.
            ''' </summary>
            Public Function dateFromGeokon(ByVal gDate As String, ByVal DateFormatType As Integer) As String

                ' Geokon uses Month/day/Year regardless of preference.
                Dim d() As String
                If gDate.Contains("/") Then
                    d = gDate.Split("/")
                ElseIf gDate.Contains("-") Then
                    d = gDate.Split("-")
                ElseIf gDate.Contains(".") Then
                    d = gDate.Split(".")
                End If
                Dim yr As String
                ' Two-digit years above 70 go to the 1900s and the rest to the 2000s: "98" gives
                ' 1998 and "70" gives 2070.
                If d(2).Length = 4 Then yr = d(2) Else If Val(d(2)) > 70 Then yr = "19" + d(2) Else yr = "20" + d(2)
                If d(0).Length = 1 Then d(0) = "0" + d(0)
                If d(1).Length = 1 Then d(1) = "0" + d(1)
                ' Both recognised formats keep the fields in file order; any other DateFormatType
                ' leaves the result Nothing.
                Select Case DateFormatType
                    Case MOD_InclinoViewer.Inclino.GeotechType.US
                        dateFromGeokon = d(0) + "/" + d(1) + "/" + yr
                    Case MOD_InclinoViewer.Inclino.GeotechType.Esp
                        dateFromGeokon = d(0) + "/" + d(1) + "/" + yr
                End Select
            End Function
        End Class

        Public Class GeosenseReader
            ''' <summary>
            ''' Same contract as GeokonReader.ReadDataFile. Here the header also sets the depth
            ''' step, and the data rows hold ready-made face values in fixed columns.
            ''' </summary>
            Public Function ReadDataFile(ByRef R As MOD_InclinoViewer.Reading,
                              ByRef Fr As System.IO.StreamReader,
                              ByRef MyI As MOD_InclinoViewer.Inclino,
                              ByRef OptProcessDates As Boolean,
                              ByRef iRead As String,
                              ByRef EchoError As String) As Boolean
                EchoError = ""
                Dim OK As Boolean, rstring As String, ThisL() As String, dString As String, tString As String, RCount As Integer, DepthStep As Double

                Dim TheDate As DateTime, ADS As Double = 1000.0#
                Dim BasicFraction As Double, BIAS_A As Double, BIAS_B As Double
                Dim Sa As Double = 0.0#, Sb As Double = 0.0#
                Dim iArg As String
                Dim isDX = MOD_InclinoViewer.MySite.UnitsDx = MOD_3D_Project.UnitSystem.Orthogonal
                If isDX Then ADS = 12
                ' This flag is set on the shared Inclino before parsing, so it stays set even if
                ' the read fails.
                MyI.CheckSumsInDXunits = True
                Try

                    ' Keep reading until the survey date
                    Do
                        rstring = Fr.ReadLine
                        ' The unit suffix is removed before the number is parsed: "Interval: 0.5m"
                        ' gives 0.5. This line must come before the Survey Date line, because the
                        ' loop stops there.
                        If rstring.StartsWith("Interval:") Then
                            If rstring.EndsWith("m") Then
                                rstring = rstring.Substring(0, rstring.Length - 1)
                                ThisL = rstring.Split(":")
                                DepthStep = CDbl(ThisL(1))
                            ElseIf rstring.EndsWith("ft") Then
                                rstring = rstring.Substring(0, rstring.Length - 2)
                                ThisL = rstring.Split(":")
                                DepthStep = CDbl(ThisL(1))
                            End If
                        End If

                        If rstring.StartsWith("Survey Date") Then
                            iArg = "reading date"
                            ThisL = rstring.Split(":")
                            Dim dateY As String '"yyyy"
                            Dim dateM As String '"MM"
                            Dim dateD As String '"dd"
                            Dim timeH As String '"HH"
                            Dim timeMin As String '"mm"
                            ' Fixed positions after the colon: " 20230715 0515" gives year 2023,
                            ' month 07, day 15, hour 05 and minute 15, so dString is "15/07/2023"
                            ' and tString is "05:15". Any colon inside that field would cut it
                            ' short.
                            dateY = ThisL(1).Substring(1, 4)
                            dateM = ThisL(1).Substring(5, 2)
                            dateD = ThisL(1).Substring(7, 2)
                            timeH = ThisL(1).Substring(10, 2)
                            timeMin = ThisL(1).Substring(12, 2)
                            dString = dateD & "/" & dateM & "/" & dateY
                            tString = timeH & ":" & timeMin
                            Exit Do
                        End If
                    Loop
                    If R Is Nothing Then R = New MOD_InclinoViewer.Reading

                    ' A zero interval (none found) leaves the Inclino's existing depth step in
                    ' place; the probe constant is always overwritten with 20000.
                    If DepthStep <> 0 Then MyI.DepthStp = DepthStep
                    MyI.ProbeConstant = 20000
                    OK = False
                    If (Not R.ObtainedFromXML) Or OptProcessDates Then
                        iArg = "attempting to parse date in file"
                        rstring = dString & " " & tString
                        ' dString is always built day-first with a four-digit year, so "dd/MM/yyyy
                        ' HH:mm" is the pattern that fits it.
                        If DateTime.TryParseExact(rstring, "DD/MM/YYYY HH:mm",
                           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                            R.MyDate = TheDate : OK = True
                        End If
                        If DateTime.TryParseExact(rstring, "dd/MM/yy HH:mm",
           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                            R.MyDate = TheDate : OK = True
                        End If
                        If DateTime.TryParseExact(rstring, "dd/MM/yyyy HH:mm",
                           Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, TheDate) Then
                            R.MyDate = TheDate : OK = True
                        End If

                        R.aDate = dString : R.aTime = tString
                    End If
                    ' Two header lines are skipped before the data rows.
                    rstring = Fr.ReadLine
                    rstring = Fr.ReadLine
                    'Q Gauge	S Gauge	Q Gauge	S Gauge	Q Gauge	S Gauge	Q Gauge	S Gauge	Q Gauge	S Gauge	TOP		15/07/2023 05:15
                    'tilt data
                    Dim Qgauge As New List(Of Double)
                    Dim Sgauge As New List(Of Double)

                    Dim Q2gauge As New List(Of Double)
                    Dim S2gauge As New List(Of Double)

                    Dim Q3gauge As New List(Of Double)
                    Dim S3gauge As New List(Of Double)

                    Dim Q4gauge As New List(Of Double)

                    Do Until Fr.EndOfStream

                        ' Each data line needs at least 18 comma-separated fields. Column 1 is
                        ' depth, columns 4 and 8 are the A faces, 5 and 9 are the B faces, and 16
                        ' and 17 are the checksums. A shorter line, such as a blank trailing one,
                        ' throws and the reading is disregarded.
                        ThisL = Fr.ReadLine.Split(",")

                        Qgauge.Add(Val(ThisL(1)))
                        Q2gauge.Add(Val(ThisL(4)))
                        S2gauge.Add(Val(ThisL(5)))
                        Sgauge.Add(Val(ThisL(8)))
                        S3gauge.Add(Val(ThisL(9)))

                        Q3gauge.Add(Val(ThisL(16)))
                        Q4gauge.Add(Val(ThisL(17)))
                    Loop
                    ' For non-metric sites every column except depth is scaled by 1/25.4, the
                    ' millimetres-per-inch ratio. All lists have the same length, since each row
                    ' adds to every list.
                    If MOD_InclinoViewer.MySite.UnitsDx <> unitSystem.Metric Then

                        For A = 0 To Q2gauge.Count - 1
                            Q2gauge(A) *= 1 / 25.4
                            S2gauge(A) *= 1 / 25.4
                            Sgauge(A) *= 1 / 25.4
                            S3gauge(A) *= 1 / 25.4
                            Q3gauge(A) *= 1 / 25.4
                            Q4gauge(A) *= 1 / 25.4
                        Next
                    End If

                    ' The number of points is the number of data lines read; there is no count in
                    ' the header.
                    Dim NumReadings = Qgauge.Count
                    Dim ThisPt As Integer
                    R.Z = New Double(NumReadings - 1) {}
                    R.EL = New Double(NumReadings - 1) {}
                    R.A0 = New Double(NumReadings - 1) {}
                    R.B0 = New Double(NumReadings - 1) {}
                    R.Va = New Double(NumReadings - 1) {}
                    R.Vb = New Double(NumReadings - 1) {}
                    R.RedimRawData(NumReadings - 1)
                    BasicFraction = MyI.ProbeConstant / ADS
                    If R.UseProbeConstant Then BasicFraction = R.ProbeConstant / ADS
                    If R.UseBiasShiftCorrection Then
                        If Not R.UseBiasDisplacements Then BIAS_A = R.BIAS_Acor : BIAS_B = R.BIAS_Bcor

                    End If
                    For RCount = 0 To NumReadings - 1

                        ' Unlike the Geokon reader, rows are stored in file order.
                        ThisPt = RCount
                        iArg = " attempting to parse data for pt " & CInt(RCount + 1)
                        R.Va(RCount) = Q3gauge(ThisPt)
                        R.Vb(RCount) = Q4gauge(ThisPt)
                        Sa = Sa + Q3gauge(ThisPt)
                        Sb = Sb + Q4gauge(ThisPt)
                        R.Z(ThisPt) = Qgauge(ThisPt)
                        R.EL(ThisPt) = MyI.Z_Point - R.Z(ThisPt)

                        ' Face values are used directly as displacement, with only the bias
                        ' converted through BasicFraction: a1=3.2, a2=-2.8, bias 0.4,
                        ' BasicFraction 20, DepthStp 0.5 gives 3.0 + 0.005 = 3.005.
                        R.A0(ThisPt) = (Q2gauge(RCount) - Sgauge(RCount)) / 2.0# + BIAS_A / BasicFraction / 2.0# * MyI.DepthStp

                        R.B0(ThisPt) = (S2gauge(RCount) - S3gauge(RCount)) / 2.0# + BIAS_B / BasicFraction / 2.0# * MyI.DepthStp

                        R.a1(ThisPt) = CStr(Q2gauge(RCount))
                        R.a2(ThisPt) = CStr(Sgauge(RCount))
                        R.b1(ThisPt) = CStr(S2gauge(RCount))
                        R.b2(ThisPt) = CStr(S3gauge(RCount))
                    Next

                    ' Make sure Z data is increasing positively
                    If R.Z(R.Z.GetUpperBound(0)) < 0 Then
                        ' Here the last index is the last file row; a negative depth there
                        ' triggers the same flip as in the Geokon reader.
                        For A = 0 To R.Z.GetUpperBound(0)
                            R.Z(A) = -R.Z(A)
                            R.EL(A) = MyI.Z_Point - R.Z(A)
                        Next
                    End If
                    Fr.Close()
                    R.Sa = Sa : R.Sb = Sb
                    iArg = " adding bottom absolute point of no movement."
                    ' Called regardless of MyI.IncludeBottomABSpoint.
                    MyI.AddBottomAbsolutePoint(R)
                    iArg = " applying AB corrections"
                    ' Passes 1 where the Geokon reader passes its BasicFraction, matching the A0
                    ' and B0 built here from face values without that divisor.
                    R.ApplyModifyABCorrection(MyI, MOD_InclinoViewer.MySite.MyTranspose, 1, MyI.DepthStp)
                    ReadDataFile = True

                Catch ex As Exception
                    EchoError &= "Error on inclinometer " & MyI.Name & " " & Reports.lstr(402) & ": " & iRead & vbNewLine
                    EchoError &= " Error in " & iArg & vbNewLine & ex.ToString
                    If R Is Nothing Then R = New MOD_InclinoViewer.Reading
                    ' On failure the reading is flagged rather than dropped, and the result stays
                    ' False.
                    R.disregardReading = True
                End Try
            End Function
            ''' <summary>
            ''' Gives the same result as GeokonReader.dateFromGeokon: "15-7-2023" gives
            ''' "15/07/2023", and the Esp and US cases keep the same field order.
            ''' </summary>
            Public Function dateFromGeokon(ByVal gDate As String, ByVal DateFormatType As Integer) As String

                ' Geokon uses Month/day/Year regardless of preference.
                Dim d() As String
                If gDate.Contains("/") Then
                    d = gDate.Split("/")
                ElseIf gDate.Contains("-") Then
                    d = gDate.Split("-")
                ElseIf gDate.Contains(".") Then
                    d = gDate.Split(".")
                End If
                Dim yr As String
                If d(2).Length = 4 Then yr = d(2) Else If Val(d(2)) > 70 Then yr = "19" + d(2) Else yr = "20" + d(2)
                If d(0).Length = 1 Then d(0) = "0" + d(0)
                If d(1).Length = 1 Then d(1) = "0" + d(1)
                Select Case DateFormatType
                    Case MOD_InclinoViewer.Inclino.GeotechType.US
                        dateFromGeokon = d(0) + "/" + d(1) + "/" + yr
                    Case MOD_InclinoViewer.Inclino.GeotechType.Esp
                        dateFromGeokon = d(0) + "/" + d(1) + "/" + yr
                End Select
            End Function
        End Class

    End Module
End Namespace
