' Holds spiral (twist) corrections for inclinometer casings and the table of reading points that
' inclinometer readings are laid out on. A SpiralCorrection keeps parallel depth and A/B angle
' arrays. It can be filled from Geokon, RST or SISGEO exports or from its own XML files, and
' edited point by point. It is applied to a Reading in two steps: per-depth rotation deltas are
' first interpolated into the reading, then each A0/B0 pair is rotated by them. ReadingPointTable
' stores elevations and derived depths, and its result arrays are sized together with them.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Xml
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class SpiralCorrection

        ''' <summary>
        ''' Copies into S2, creating it if needed; with OnlyResultsB set, only the Z/A/B arrays are
        ''' copied and S2's descriptive fields are kept. A source with no points leaves S2 with no
        ''' points too. Sizing uses Z's upper bound, so A and B must be at least as long as Z.
        ''' </summary>
        Public Sub CopyTo(ByRef S2 As SpiralCorrection, OnlyResultsB As Boolean)
            On Error Resume Next
            If S2 Is Nothing Then S2 = New SpiralCorrection
            If Not OnlyResultsB Then
                S2.Name = Name
                S2.Fname = Fname
                S2.Probe = Probe
                S2.MyDate = MyDate
                S2.ReadBy = ReadBy
                S2.IsRelative = IsRelative
            End If
            Dim i As Integer
            Dim iMax As Integer

            If Z Is Nothing Then
                iMax = -1
                S2.Z = Nothing
                S2.A = Nothing
                S2.B = Nothing
            Else
                iMax = Z.GetUpperBound(0)
                ReDim Preserve S2.Z(iMax)
                ReDim Preserve S2.A(iMax)
                ReDim Preserve S2.B(iMax)
                For i = 0 To iMax
                    S2.Z(i) = Z(i)
                    S2.A(i) = A(i)
                    S2.B(i) = B(i)
                Next
            End If

        End Sub
        ''' <summary>
        ''' New corrections start as absolute (IsRelative False), dated today, with a one-space
        ''' ReadBy.
        ''' </summary>
        Public Sub New()
            Name = "Spiral correction"
            MyDate = Today
            IsRelative = False
            ReadBy = " "
        End Sub
        '********************************************************************************************************
        Public Sub ApplySpiralCorrectionToReading(ByRef R As Reading, ByRef MyI As Inclino)
            ' If computing the deltas raises an error, control jumps straight to the end, so the
            ' rotation in ApplyToReadingPoints is never run on half-filled delta arrays.
            On Error GoTo L0
            SetSpiralToReading(R, MyI)
            ApplyToReadingPoints(R)
L0:
        End Sub

        ''' <summary>
        ''' Rotates each point in place: A0 and B0 are passed both as the by-value input and the
        ''' by-reference output. The inputs are copied before the body runs, so bNew is still
        ''' computed from the original A0 even though aNew has already overwritten it. Expects
        ''' SPR_DA/SPR_DB to be at least as long as EL, as SetSpiralToReading makes them.
        ''' </summary>
        Public Sub ApplyToReadingPoints(ByRef R As Reading)
            Dim iMax As Integer
            Dim i As Integer
            iMax = R.EL.GetUpperBound(0)
            For i = 0 To iMax
                CorrectInclinometerReadingPoint(R.A0(i), R.A0(i), R.B0(i), R.B0(i), R.SPR_DA(i), R.SPR_DB(i))
            Next
        End Sub

        ''' <summary>
        ''' Treats A as an axis at angle DELTA_A and B as an axis at DELTA_B+90 degrees, and
        ''' projects the reading onto the unrotated frame. With both deltas 0, cos 90 = 0 and sin 90
        ''' = 1, so the values pass through unchanged. With both at 90, aNew = -b1 and bNew = a1.
        ''' </summary>
        Public Sub CorrectInclinometerReadingPoint(a1 As Double, ByRef aNew As Double, b1 As Double, ByRef bNew As Double, ByRef DELTA_A As Double, ByRef DELTA_B As Double)
            aNew = a1 * Cos(DELTA_A * PI / 180) + b1 * Cos((DELTA_B + 90) * PI / 180)
            bNew = a1 * Sin(DELTA_A * PI / 180) + b1 * Sin((DELTA_B + 90) * PI / 180)
        End Sub

        ''' <summary>
        ''' Fills one A and one B rotation delta per reading point by looking up this correction's
        ''' angle at the point's depth R.Z(i). Any depth where the lookup fails keeps delta 0, which
        ''' means no rotation. The same n is passed to every lookup for the reading.
        ''' </summary>
        Public Sub SetSpiralToReading(ByRef R As Reading, ByRef MyI As Inclino)
            Dim a1 As Double
            Dim b1 As Double
            Dim i As Integer
            Dim iMin As Integer
            Dim iMax As Integer
            Dim n As Integer
            On Error GoTo L0
            n = 0

            iMax = R.EL.GetUpperBound(0)
            ' Plain ReDim clears any deltas from an earlier application before they are
            ' recomputed.
            ReDim R.SPR_DA(iMax)
            ReDim R.SPR_DB(iMax)

            ' Absolute corrections hold surveyed groove azimuths, so the probe's alpha is
            ' subtracted. B is also reduced by 90 degrees because its groove sits a quarter turn
            ' from A. For example, with alpha 10, A 10 and B 100 both give delta 0.
            If Not IsRelative Then
                For i = 0 To iMax
                    R.SPR_DA(i) = 0
                    R.SPR_DB(i) = 0
                    If Find_VALatX(Me.Z, Me.A, R.Z(i), a1, n) Then
                        R.SPR_DA(i) = a1 - MyI.alpha
                    End If
                    If Find_VALatX(Me.Z, Me.B, R.Z(i), b1, n) Then
                        R.SPR_DB(i) = b1 - MyI.alpha - 90
                    End If
                Next
            Else
                For i = 0 To iMax
                    R.SPR_DA(i) = 0
                    R.SPR_DB(i) = 0
                    If Find_VALatX(Me.Z, Me.A, R.Z(i), a1, n) Then
                        R.SPR_DA(i) = a1
                    End If
                    If Find_VALatX(Me.Z, Me.B, R.Z(i), b1, n) Then
                        R.SPR_DB(i) = b1
                    End If
                Next
            End If

L0:
        End Sub

        ''' <summary>
        ''' Appends a point to all three arrays. Its depth is one more than the previous point's, or
        ''' 0 when it is the first point, and its angles start at 0.
        ''' </summary>
        Public Sub AddPoint()
            Dim iMax As Integer
            iMax = -1
            If Not Z Is Nothing Then iMax = Z.GetUpperBound(0)
            iMax += 1

            ReDim Preserve Z(iMax)
            ReDim Preserve A(iMax)
            ReDim Preserve B(iMax)
            If iMax > 0 Then Z(iMax) = Z(iMax - 1) + 1
        End Sub
        ''' <summary>
        ''' Removing the only remaining point sets the arrays to Nothing instead of leaving empty
        ''' arrays, matching how the rest of the class tests for no points. In that case iPt is not
        ''' looked at.
        ''' </summary>
        Public Sub DeletePoint(ByRef iPt As Integer)
            Dim iMax As Integer
            If Z Is Nothing Then Exit Sub
            iMax = Z.GetUpperBound(0)
            If iMax = 0 Then
                Z = Nothing
                A = Nothing
                B = Nothing
            Else
                Array_RemoveItem(Z, iPt)
                Array_RemoveItem(A, iPt)
                Array_RemoveItem(B, iPt)
            End If
        End Sub

        ''' <summary>
        ''' Appends one SpiralCorrection to R for each block that starts with a line of three
        ''' asterisks. Existing entries in R are kept. The header lines are fixed in order and are
        ''' read by position; each value is the text after the first colon. Lines outside blocks are
        ''' skipped.
        ''' </summary>
        Public Sub ImportFromGeokonFile(ByRef F As String, ByRef R() As SpiralCorrection)
            Dim S As IO.StreamReader

            Dim s0 As String
            Dim i As Integer
            Dim n As Integer
            Dim iMax As Integer
            Dim ss() As String
            Dim DateString As String
            Dim TimeString As String

            S = New IO.StreamReader(F)
            Try
            If R Is Nothing Then iMax = -1 Else iMax = R.GetUpperBound(0)

            Do Until S.EndOfStream
                s0 = S.ReadLine
                If s0 = "***" Then ' la riga di inizio sono tre asterischi
                    iMax += 1
                    ReDim Preserve R(iMax)
                    R(iMax) = New SpiralCorrection
                    s0 = S.ReadLine     ' NAME (Request of sale)
                    s0 = S.ReadLine     ' User Comment = (Request of sale)

                    ' Project =
                    ss = S.ReadLine.Split(":")
                    R(iMax).Name = ss(1)

                    ' Date read =            05/05/2015
                    ss = S.ReadLine.Split(":")
                    Dim S1 = ss(1).Trim(" ")

                    ' Time read =           10:18:36
                    ss = S.ReadLine.Split(":")
                    ' The time itself contains colons, so the pieces after the first one are
                    ' joined back together.
                    Dim S2 = (ss(1) & ":" & ss(2) & ":" & ss(3)).Trim(" ")

                    s0 = S1 & " " & S2

                    Dim dd1 As Date
                    ' The date is read month first, with a four- or two-digit year. Only when it
                    ' parses is the date stored and the name rewritten to include the hole and
                    ' date text; otherwise the default date is kept.
                    If DateTime.TryParseExact(s0, New String() {"MM/dd/yyyy HH:mm:ss", "MM/dd/yy HH:mm:ss"}, Nothing, Globalization.DateTimeStyles.None, dd1) Then
                        R(iMax).MyDate = dd1
                        R(iMax).Name = "Hole " & R(iMax).Name & ", date: " & S1

                    End If

                    ' Probe =                0.5+
                    ss = S.ReadLine.Split(":")
                    R(iMax).Probe = ss(1)

                    ' Probe SN =                23742
                    s0 = S.ReadLine

                    ' Points =                179
                    ss = S.ReadLine.Split(":")
                    ' The declared point count sets the array size, so the number of data rows
                    ' that follow must match it.
                    n = ss(1)
                    ReDim R(iMax).Z(n - 1)
                    ReDim R(iMax).A(n - 1)
                    ReDim R(iMax).B(n - 1)

                    ' #   Depth [m]         A0           B0
                    s0 = S.ReadLine
                    ' Rows are stored from the last index down, so the first data row in the file
                    ' ends up at the highest index.
                    For i = n - 1 To 0 Step -1

                        '   178.00    0.60859     -1.03487
                        ss = S.ReadLine.Split(",")
                        R(iMax).Z(i) = ss(0)
                        R(iMax).A(i) = ss(1)
                        R(iMax).B(i) = ss(3)
                    Next
                    ' Two lines after each block's rows are skipped before the scan for the next
                    ' marker resumes.
                    s0 = S.ReadLine
                    s0 = S.ReadLine
                End If
            Loop
            Finally
                S.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Reads an RST export whose header lines come in a fixed order. R is created if it is
        ''' Nothing, and the result is always stored as relative.
        ''' </summary>
        Public Sub ImportFromRSTFile(ByRef F As String, ByRef R As SpiralCorrection)
            Dim S As IO.StreamReader
            Dim s0 As String
            Dim i As Integer
            Dim n As Integer
            Dim ss() As String
            Dim DateString As String
            Dim TimeString As String

            S = New IO.StreamReader(F)
            Try
            s0 = S.ReadLine

            ss = S.ReadLine.Split(",") 'name
            ss = S.ReadLine.Split(",")
            ss = S.ReadLine.Split(",")
            ss = S.ReadLine.Split(",")
            ss = S.ReadLine.Split(",")  'probe

            If R Is Nothing Then R = New SpiralCorrection
            ' A blank probe field keeps whatever probe R already had.
            If (ss(1) <> "") Then
                R.Probe = ss(1)
            End If

            ss = S.ReadLine.Split(",")
            ss = S.ReadLine.Split(",") ' date and time
            Dim S1 = ss(1)
            Dim S2 = ss(2)
            s0 = S1 & " " & S2

            Dim dd1 As Date
            ' The date label's suffix picks the day/month order. Any other label, or text that
            ' does not parse, leaves MyDate unchanged.
            If ss(0).EndsWith("(m/d/y)") Then
                If DateTime.TryParseExact(s0, "MM/dd/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dd1) Then
                    R.MyDate = dd1
                End If
            ElseIf ss(0).EndsWith("(d/m/y)") Then
                If DateTime.TryParseExact(s0, "dd/MM/yyyy HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, dd1) Then
                    R.MyDate = dd1
                End If
            End If

            ss = S.ReadLine.Split(",") 'location: Easting , Northing
            Dim Easting As Double = ss(1).TrimStart("-")
            Dim Northing As Double = ss(2).TrimStart("-")

            ss = S.ReadLine.Split(",") 'elevation
            Dim Collar As Double = ss(1)

            ss = S.ReadLine.Split(",") 'units
            ss = S.ReadLine.Split(",") 'Reading speed
            ss = S.ReadLine.Split(",") 'Reread criterion
            ss = S.ReadLine.Split(",") 'readby
            R.ReadBy = ss(1)
            ss = S.ReadLine.Split(":") 'Trace position

            ' iRis Pocket PC type4
            ' lettura "plane": A+, A-, B+, B- ++++ Commento
            ' lettura "spiral": Face A+, Face A-, Face B+, Face B-
            Do Until S.ReadLine.StartsWith("Comment End:")
            Loop

            ss = S.ReadLine.Split(",") ' display increment
            Do Until S.EndOfStream
                s0 = S.ReadLine
                ' iRis Pocket PC type4
                ' lettura "plane": A+, A-, B+, B- ++++ Commento
                ' lettura "spiral": Face A+, Face A-, Face B+, Face B-
                If s0.StartsWith("Depth,Face A+,Face A-,Face B+,Face B-") Then
                    s0 = S.ReadLine     '0.500,35.827,-35.906,-13.494,11.053,439.600
                    GoTo L1
                End If
            Loop
            Exit Sub

L1:
            Dim i1 As Integer = -1
            Dim i2 As Integer = -1
            Dim delim(0) As Char
            delim(0) = ","
            R.IsRelative = True
            Do Until S.EndOfStream
                i1 += 1
                i += 1
                ' A leading minus sign is trimmed, and empty fields are dropped, so repeated
                ' commas do not shift the columns. Depth is taken from the first field and the
                ' correction from the third.
                ss = S.ReadLine.TrimStart("-").Split(delim, StringSplitOptions.RemoveEmptyEntries)
                ReDim Preserve R.Z(i1)
                ReDim Preserve R.A(i1)
                ReDim Preserve R.B(i1)
                i2 = i1

                ss(0) = ss(0).Replace(",", ".")
                ' Val always reads a period as the decimal separator, whatever the machine's
                ' culture.
                R.Z(i2) = Val(ss(0))
                R.A(i2) = Val(ss(2))
            Loop

            ' cerco il punto di quota maggiore (il toe) che dovrebbe essere ruotato di zero
            ' e alzo tutto quanto in modo che questo punto abbia correzione zero
            Dim X As Double
            ' The reference is the A of the deepest row stored. For example, A =
            ' 12.4 and 13.1 become 0 and 0.7. B then mirrors A.
            Dim iToe As Integer = 0
            ' The deepest point is found by value, not by position, so rows may come in any depth
            ' order.
            For i2 = 1 To R.Z.GetUpperBound(0)
                If R.Z(i2) > R.Z(iToe) Then iToe = i2
            Next
            X = R.A(iToe)
            For i2 = 0 To R.A.GetUpperBound(0)
                R.A(i2) = Math.Round(R.A(i2) - X, 3)
                R.B(i2) = R.A(i2)
            Next
            Finally
                S.Close()
            End Try

        End Sub

        ''' <summary>
        ''' R must already exist, because it is not created here. The first line gives the point
        ''' count n, then n lines each hold a depth and one angle. Fields must be separated by
        ''' exactly one space, since Split(" ") keeps empty fields.
        ''' </summary>
        Public Sub ImportFromSISGEOFileSPI(ByRef F As String, ByRef R As SpiralCorrection)
            Dim SS As IO.StreamReader
            Dim s0, s1, s2 As String
            Dim i As Integer
            Dim n As Integer
            Dim ss1() As String


            SS = New IO.StreamReader(F)
            Try
            ' name e probe non sono fondamentali
            n = SS.ReadLine()
            ReDim R.A(n - 1)
            ReDim R.B(n - 1)
            ReDim R.Z(n - 1)

            ' B is set equal to A for every point, and the date is set to today because the file
            ' carries none.
            R.IsRelative = True ' correzioni sempre relative senza distinzione tra A e B

            For i = 0 To n - 1
                'QUOTA, A0
                ss1 = SS.ReadLine.Split(" ")
                R.Z(i) = ss1(0)
                R.A(i) = ss1(1)
                R.B(i) = R.A(i)
            Next
            R.MyDate = Today()
            Finally
                SS.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Same layout as the SPI import, but with a name line before the count and two readings
        ''' per row, taken 180 degrees apart. R must already exist.
        ''' </summary>
        Public Sub ImportFromSISGEOFileTXT(ByRef F As String, ByRef R As SpiralCorrection)
            Dim SS As IO.StreamReader
            Dim s0 As String
            Dim i As Integer
            Dim n As Integer
            Dim ss1() As String
            Dim p1, p2 As Double


            SS = New IO.StreamReader(F)
            Try
            ' name e probe non sono fondamentali
            R.Name = SS.ReadLine() ' name
            n = SS.ReadLine()
            ReDim R.A(n - 1)
            ReDim R.B(n - 1)
            ReDim R.Z(n - 1)

            R.IsRelative = True ' correzioni sempre relative senza distinzione tra A e B

            ' SISGEO file is relative volt

            For i = 0 To n - 1
                'QUOTA, A0, A180
                ss1 = SS.ReadLine.Split(" ")

                p1 = ss1(1)     ' A0
                p2 = ss1(2)     ' A180
                R.Z(i) = ss1(0)
                ' Half the difference of the opposite-face readings: for example, 0.8 and -0.6
                ' give 0.7.
                R.A(i) = (p1 - p2) / 2 ' conversion from Volt to angle
                R.B(i) = R.A(i)
            Next
            R.MyDate = Today()
            Finally
                SS.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Deletes every SpiralCorrection*.xml in DIR first, so a correction removed from the list
        ''' does not come back on the next load. Then writes one file per entry, named by its index.
        ''' DIR is joined directly to the file name, so it must end with a path separator. Each
        ''' entry's Fname is updated to its new file. With Resume Next, a failing entry is skipped
        ''' and the rest are still written.
        ''' </summary>
        Public Sub WriteAllXMLs(ByRef S() As SpiralCorrection, ByRef DIR As String)
            On Error Resume Next
            Dim i As Integer
            Dim n As Integer
            Dim F As String
            For Each f0 As String In IO.Directory.GetFiles(DIR, "SpiralCorrection*.xml")
                IO.File.Delete(f0)
            Next
            If S Is Nothing Then
                Exit Sub
            End If
            n = S.GetUpperBound(0)
            For i = 0 To n
                F = DIR & "SpiralCorrection" & i & ".xml"
                S(i).Fname = F
                S(i).SaveToXML(F, i)
            Next
        End Sub
        Public Sub SaveToXML(ByVal MyFile1 As String, iD As String)
            Dim W As XmlTextWriter
            W = New XmlTextWriter(MyFile1, System.Text.Encoding.UTF8)
            W.WriteStartDocument(True)
            GenerateXML(W, iD)
            W.WriteEndDocument()
            W.Close()
        End Sub
        ''' <summary>
        ''' Points holds the upper bound, not the count: 3 points are written as 2, and none as -1.
        ''' ReadFromXMLfile uses it directly as the ReDim bound. The date is stored as an OLE
        ''' Automation number so it round-trips without depending on culture.
        ''' </summary>
        Public Sub GenerateXML(ByRef w As XmlWriter, ByRef iD As String)

            w.WriteStartElement("SpiralCorrection")
            w.WriteAttributeString("id", iD)
            w.WriteElementString("Name", Name)
            w.WriteElementString("Fname", Fname)
            w.WriteElementString("Probe", Probe)
            w.WriteElementString("Date", MyDate.ToOADate)
            w.WriteElementString("IsRelative", IsRelative)
            w.WriteElementString("ReadBy", ReadBy)
            Dim i As Integer
            Dim iMax As Integer
            If Z Is Nothing Then
                iMax = -1
            Else
                iMax = Z.GetUpperBound(0)
            End If

            w.WriteElementString("Points", iMax)
            If Not iMax < 0 Then
                For i = 0 To iMax

                    w.WriteStartElement("Point")
                    w.WriteAttributeString("id", i)
                    w.WriteElementString("Z", Z(i))
                    w.WriteElementString("A", A(i))
                    w.WriteElementString("B", B(i))
                    w.WriteEndElement()
                Next
            End If

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Loads every file in DIR whose name starts with SpiralCorrection, appending to S in the
        ''' order the file list returns. An error stops the load but keeps what has already been
        ''' read. If no file list is returned, S is set to Nothing.
        ''' </summary>
        Public Sub ReadAllXmlFiles(ByRef DIR As String, ByRef S() As SpiralCorrection)
            On Error GoTo L0
            Dim i As Integer
            Dim n As Integer
            Dim k As Integer
            Dim s1 As String
            k = -1
            Dim myFX As System.IO.FileInfo()
            Dim filters(0) As String
            Dim myD As IO.DirectoryInfo
            myD = My.Computer.FileSystem.GetDirectoryInfo(DIR)
            filters(0) = "*.XML"
            myFX = GetFiles(myD, filters)
            If myFX Is Nothing Then
                S = Nothing
                Exit Sub
            End If
            n = myFX.GetUpperBound(0)
            For i = 0 To n
                s1 = myFX(i).Name
                If s1.StartsWith("SpiralCorrection") Then
                    k += 1
                    ReDim Preserve S(k)
                    S(k) = New SpiralCorrection
                    S(k).ReadFromXMLfile(myFX(i).FullName)
                End If
            Next
L0:
        End Sub

        ''' <summary>
        ''' Relies on Points coming before any Point element. That element sizes the arrays and
        ''' resets the counter j, and each Point then fills the next index in document order,
        ''' whatever its id attribute says.
        ''' </summary>
        Public Sub ReadFromXMLfile(ByRef MyFile1 As String)
            Dim j As Integer
            Dim XL As Xml.XmlNodeList


            XL = ReturnXmlNodeList(MyFile1, "/SpiralCorrection")
            For Each XN As Xml.XmlNode In XL
                For Each X0 As XmlNode In XN.ChildNodes
                    Select Case X0.LocalName
                        Case "Name"
                            Name = X0.InnerText
                        Case "Probe"
                            Probe = X0.InnerText
                        Case "Fname"
                            Fname = X0.InnerText
                        Case "Date"
                            Dim d0 As Double = X0.InnerText
                            MyDate = Date.FromOADate(d0)
                        Case "IsRelative"
                            ' IsRelative is read back from the text that GenerateXML wrote for the
                            ' Boolean.
                            IsRelative = X0.InnerText
                        Case "ReadBy"
                            ReadBy = X0.InnerText
                        Case "Points"
                            Dim nPoints As Integer = X0.InnerText
                            If nPoints < 0 Then
                                Z = Nothing
                                A = Nothing
                                B = Nothing
                            Else
                                ReDim Z(nPoints)
                                ReDim A(nPoints)
                                ReDim B(nPoints)
                                j = -1
                            End If
                        Case "Point"
                            j += 1
                            Dim XPT As XmlNode
                            For Each XPT In X0.ChildNodes
                                Select Case XPT.LocalName
                                    Case "Z"
                                        Z(j) = XPT.InnerText
                                    Case "A"
                                        A(j) = XPT.InnerText
                                    Case "B"
                                        B(j) = XPT.InnerText
                                End Select
                            Next
                    End Select

                Next

            Next
        End Sub


        ''' <summary>
        ''' Builds a grid indexed column first: 4 columns, with two header rows (titles, then units)
        ''' followed by one row per point. With 3 points that gives s(3, 4), and point i goes in row
        ''' i+2, numbered from 1. Z must not be Nothing. B uses 1 decimal, or 2 when displacement
        ''' units are inches.
        ''' </summary>
        Public Sub GenerateTable(ByRef s(,) As String)
            Dim iMax As Integer
            iMax = Z.GetUpperBound(0)
            ReDim s(3, iMax + 2)

            s(0, 0) = "Point"
            s(1, 0) = SiteMasterLangFile.lstr(1)
            s(2, 0) = "A0"
            s(3, 0) = "B0"

            s(0, 1) = "#"
            s(1, 1) = UnitDescribeString(MySite.UnitsDepth)
            s(2, 1) = "deg"
            s(3, 1) = "deg"
            Dim NdigitsCorr As Integer = 1
            If MySite.UnitsDx = UnitD.inches Then NdigitsCorr = 2
            Dim i As Integer
            Dim i1 As Integer
            For i = 0 To iMax
                i1 = i + 2
                s(0, i1) = i + 1
                s(1, i1) = Math.Round(Z(i), 3)
                s(2, i1) = Math.Round(A(i), 3)
                s(3, i1) = Math.Round(B(i), NdigitsCorr)
            Next

        End Sub
    End Class


    Partial Public Class ReadingPointTable

        ''' <summary>
        ''' EL and Z are the per-point elevation and depth. The other arrays hold computed results,
        ''' sized by RedimResultArrays.
        ''' </summary>
        Public EL() As Double
        Public Z() As Double
        Public DA() As Double
        Public DB() As Double
        Public CumA() As Double
        Public CumB() As Double
        Public RotA() As Double
        Public RotB() As Double
        Public IncA() As Double
        Public IncB() As Double


        '********************************************************************************************************
        ' questa funzione non permette la scrittura di vettori vuoti, sull'uscita conta solo la dimensione massima delle Z et EL
        Public Sub WriteToXML(ByRef w As XmlWriter, ID As String)
            Dim i As Integer
            Dim iMax As Integer

            w.WriteStartElement("ReadingPointTable")
            w.WriteAttributeString("id", ID)

            If EL Is Nothing Then
                iMax = -1
            Else
                iMax = EL.GetUpperBound(0)
            End If

            w.WriteElementString("Points", iMax)

            If Not iMax < 0 Then
                For i = 0 To iMax
                    w.WriteStartElement("ReportPoint")
                    w.WriteAttributeString("id", i.ToString)
                    w.WriteElementString("EL", EL(i))
                    w.WriteElementString("Z", Z(i))
                    w.WriteEndElement()
                Next
            End If
            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Points must come before the ReportPoint elements, because it sizes the arrays and resets
        ''' j. Each later ReportPoint fills the next index in order.
        ''' </summary>
        Public Sub ReadFromXML(ByRef X As Xml.XmlNode)
            Dim Xc As Xml.XmlNodeList
            Dim XN1 As Xml.XmlNode
            Dim i As Integer
            Dim iMax As Integer
            Dim j As Integer


            If X.HasChildNodes Then
                For Each XN As Xml.XmlNode In X.ChildNodes
                    Select Case XN.LocalName
                        Case "Points"
                            iMax = XN.InnerText
                            RedimArrays(iMax)
                            j = -1
                        Case "ReportPoint"
                            j += 1
                            Xc = XN.ChildNodes
                            For i = 0 To Xc.Count - 1
                                XN1 = Xc.Item(i)
                                Select Case XN1.LocalName
                                    Case "EL"
                                        EL(j) = XN1.InnerText
                                    Case "Z"
                                        Z(j) = XN1.InnerText
                                End Select
                            Next
                    End Select
                Next
            End If

        End Sub
        ''' <summary>
        ''' EL and Z keep their existing values when resized, while the result arrays always come
        ''' back reset. A negative n clears all of them.
        ''' </summary>
        Public Sub RedimArrays(ByRef n As Integer)
            If n >= 0 Then
                ReDim Preserve EL(n)
                ReDim Preserve Z(n)
            Else
                EL = Nothing
                Z = Nothing
            End If
            RedimResultArrays(n)
        End Sub

        ''' <summary>
        ''' Plain ReDim zeroes every result array, so any earlier results are dropped whenever the
        ''' point count is set.
        ''' </summary>
        Public Sub RedimResultArrays(ByRef n As Integer)
            If n < 0 Then
                DA = Nothing
                DB = Nothing
                CumA = Nothing
                CumB = Nothing
                RotA = Nothing
                RotB = Nothing
                IncA = Nothing
                IncB = Nothing
            Else
                ReDim DA(n)
                ReDim DB(n)
                ReDim CumA(n)
                ReDim CumB(n)
                ReDim RotA(n)
                ReDim RotB(n)
                ReDim IncA(n)
                ReDim IncB(n)
            End If
        End Sub

        ''' <summary>
        ''' Converts elevations into depths measured from the probe's maximum depth. For example,
        ''' DepthMax 30 and EL 4.5 give Z 25.5. Z must already be at least as long as EL.
        ''' </summary>
        Public Sub SetDepths(ByRef MyI As Inclino)
            If EL Is Nothing Then Exit Sub
            Dim iMax As Integer
            Dim i As Integer
            iMax = EL.GetUpperBound(0)
            For i = 0 To iMax
                Z(i) = MyI.DepthMax - EL(i)
            Next
        End Sub

    End Class



End Module

End Namespace
