Namespace DEEPEX2014
Module MOD_ImportDUX

    Public Class ImportDUX


        ' ******************************************
        ' * read a RAW ASCII file into the Inclinometer class
        ' * OptResetReadings True  if we are reading a base file
        ' *                  False if we are reading a survey/other file
        ' ******************************************
        Public Shared Sub ReadRawFile(ByRef myFILE As String, ByRef MyI As MOD_InclinoViewer.Inclino, OptResetReadings As Boolean, ByRef OptAskMultReadingsB As Boolean, ByRef OptProcessDates As Boolean, ByRef UserReadingNumber As Integer)


            Dim reading As Integer
            Dim data As Integer
            Dim maxr As Integer
            Dim gg As Integer
            Dim n As Integer

            Dim factorUnits As Double
            Dim NewReading As Boolean

            Dim newR As Boolean = True
            Dim oldDate As String
            Dim oldTime As String

            ' A base file replaces all readings, so numbering restarts at index 0.
            If (OptResetReadings = True) Then MyI.Readings = Nothing

            ' find out if there are READINGS :
            maxr = -1
            If Not MyI.Readings Is Nothing Then
                maxr = MyI.Readings.GetUpperBound(0)
            End If

            reading = -1
            data = -1
            gg = 0

            Using myReader As System.IO.StreamReader = New System.IO.StreamReader(myFILE)
            Dim lineR As String
            Dim sA, sB, de, dd As Double

            Dim realA, realB, pointerA, pointerB As Double
            Dim realA0, realB0 As Double

            ' the probe reading is the sum of two readings
            realA = 0
            realB = 0
            pointerA = 0
            pointerB = 0

            ' these are the bias correction terms applied to the actual raw reading
            realA0 = 0
            realB0 = 0

            sA = 0
            sB = 0
            de = 0
            dd = 0

            ' SURVEY Lines from the Data File

            While Not myReader.EndOfStream
                lineR = myReader.ReadLine()

                If lineR.StartsWith("Installation") Then
                    ' Installation, SM-2-13, 0.5, 419.028, 448.000, 0.500, 448.000, 47.500, 8000, 101, 50, 8099, 0.4500, Meters,
                    ' the next one is in METERS
                    Dim q0 As String()
                    q0 = lineR.Split(",")
                    ' Only a field starting with "M" selects 1000; anything else selects 12. The
                    ' line needs at least 14 comma fields, or indexing q0(13) throws.
                    If q0(13).Trim().StartsWith("M") Then
                        factorUnits = 1000
                    Else
                        factorUnits = 12
                    End If
                    MyI.DepthStp = CType(q0(5), Single)
                    MyI.DepthMax = CType(q0(6), Single)
                    MyI.DepthMin = CType(q0(7), Single)
                    MyI.ProbeConstant = CType(q0(12), Double)

                ElseIf lineR.StartsWith("Survey") Then
                    ' this is always higher than the array size by ONE !
                    reading = reading + 1
                    ' if the user wants to only load ONE reading
                    ' over-write the reading value, upon which this
                    ' module forces only the created reading number
                    ' to show on Database load functions
                    If UserReadingNumber >= 0 Then
                        ' With UserReadingNumber set, every Survey block in the file writes into
                        ' that one slot, and later blocks overwrite earlier ones.
                        reading = UserReadingNumber
                    End If

                    ' An existing slot is reused in place; only an index past the current upper
                    ' bound grows the array and creates a new Reading.
                    If Not (reading > maxr) Then
                    Else
                        ' dimension for additional reading number
                        ReDim Preserve MyI.Readings(0 To reading)
                        MyI.Readings(reading) = New MOD_InclinoViewer.Reading
                        NewReading = True
                        MyI.Readings(reading).isIncluded = True
                    End If
                    'Survey,2,2013/9/17 10:20:11, 47,0,4,250
                    Dim q1 As String()
                    q1 = lineR.Split(",")

                    ' q1(3) is the depth-point count, so subtracting one gives the array upper
                    ' bound, e.g. 47 points give indexes 0 to 46.
                    data = CType(q1(3), Integer)
                    ' correct a bug in the values :

                    ' the top datapoint is 1 not zero
                    data = data - 1

                    If NewReading Or OptProcessDates Then
                        ' Survey,3,2014/8/8 11:39:22, 250,12424,12361,59
                        Dim sDate As String = q1(2)
                        Dim dParsedDate As DateTime
                        If (DateTime.TryParseExact(sDate, "yyyy/M/d H:mm:ss", Nothing, System.Globalization.DateTimeStyles.None, dParsedDate)) Then
                            MyI.Readings(reading).MyDate = dParsedDate
                            ' The part after the space is the time, e.g. "10:20:11".
                            Dim sA1() As String = sDate.Split(" ")
                            oldDate = MySite.myPrefs.ReturnFormattedDateString(dParsedDate, True)
                            oldTime = sA1(1)
                        End If
                        ' If the date fails to parse, the date and time from the previous survey
                        ' in this file are kept.
                        MyI.Readings(reading).aDate = oldDate
                        MyI.Readings(reading).aTime = oldTime
                    End If
                    MyI.Readings(reading).MyColor = generateCurveColor()
                    MyI.Readings(reading).MyLineWidth = 1

                    ' improved method for the setting of the marker type - we need to
                    ' pass this information as it is LOST when Reading() is copied to Variant array
                    ' below, and returned to Database form.
                    If (MyI.DUX_FORMAT = 0) Then
                        ' change the numbering based always on the same name,
                        ' whenever a Scan I/O is performed, -- see SCANimport MODULE
                        MyI.Readings(reading).MyDataFile = "0000_BASE.dux"
                        gg = gg + 1
                        ' In base format the marker steps 1 to 9, then wraps to 0.
                        If (gg > 9) Then
                            gg = 0
                        End If
                    Else
                        ' reading name from the read file - e.g. B1 = xzz.raw
                        Dim MyCnt As Integer = myFILE.LastIndexOf("\") + 1
                        Dim MyFileName As String = myFILE.Substring(MyCnt, (myFILE.Length - MyCnt))
                        MyI.Readings(reading).MyDataFile = MyFileName

                        ' clever way of refreshing the COlor marker style
                        If (reading < 9) Then
                            gg = reading + 1
                        Else
                            gg = reading Mod 8
                        End If
                    End If
                    MyI.Readings(reading).MyMarker = gg


                    ' Preserve keeps values already held when a slot is reused; rows are then
                    ' rewritten from index 0.
                    ReDim Preserve MyI.Readings(reading).Z(0 To data)
                    ReDim Preserve MyI.Readings(reading).EL(0 To data)
                    ReDim Preserve MyI.Readings(reading).A0(0 To data)
                    ReDim Preserve MyI.Readings(reading).B0(0 To data)
                    ReDim Preserve MyI.Readings(reading).Va(0 To data)
                    ReDim Preserve MyI.Readings(reading).Vb(0 To data)

                    ReDim Preserve MyI.Readings(reading).a1(0 To data)
                    ReDim Preserve MyI.Readings(reading).a2(0 To data)
                    ReDim Preserve MyI.Readings(reading).b1(0 To data)
                    ReDim Preserve MyI.Readings(reading).b2(0 To data)

                    ' reset the counter
                    n = 0
                Else

                    ' 0,40, 34,  1025,993,  1340,1307
                    Dim q2 As String()
                    q2 = lineR.Split(",")

                    ' ignore empty lines

                    If q2 Is Nothing Then
                        GoTo SKIP
                    End If
                    ' Lines with fewer than four fields, including blank lines, which split into
                    ' one element, are skipped without advancing n.
                    If (q2.GetUpperBound(0) < 3) Then
                        GoTo SKIP
                    End If

                    MyI.Readings(reading).Z(n) = q2(0)

                    realA = Val(q2(1))
                    realB = Val(q2(2))
                    pointerA = Val(q2(3))
                    pointerB = Val(q2(4))
                    ' de and dd are the sums of the two readings per axis, stored as Va and Vb.
                    de = realA + realB
                    dd = pointerA + pointerB
                    sA = sA + de
                    sB = sB + dd

                    ' now calculate ALL the terms
                    ' new way to calculate discrete offsets from the probe datum
                    ' EL is the algebraic DISTANCE between the probe and the BOREHOLE offset zero point
                    ' A0 & B0 are the REAL lateral difference values

                    ' SCREEN Data using BIAS attributes and Transposition correction objects
                    realA0 = 0
                    realB0 = 0
                    If MyI.Readings(reading).UseBiasShiftCorrection Then
                        ' realA0 and realB0 are reset for every row, so they apply only to the
                        ' reading that sets them.
                        If (Not MyI.Readings(reading).UseBiasDisplacements) Then
                            realA0 = MyI.Readings(reading).BIAS_Acor
                            realB0 = MyI.Readings(reading).BIAS_Bcor
                        End If
                    End If

                    ' EL is measured from the installation's Z_Point, so it is positive for depths
                    ' shallower than that point.
                    MyI.Readings(reading).EL(n) = MyI.Z_Point - MyI.Readings(reading).Z(n)
                    ' apply the BIAS + Transposed datum displacement correction

                    MyI.Readings(reading).A0(n) = ((realA - realB) + realA0) / (MyI.ProbeConstant / factorUnits) / 2 * MyI.DepthStp
                    MyI.Readings(reading).B0(n) = ((pointerA - pointerB) + realB0) / (MyI.ProbeConstant / factorUnits) / 2 * MyI.DepthStp

                    MyI.Readings(reading).Va(n) = de
                    MyI.Readings(reading).Vb(n) = dd

                    MyI.Readings(reading).a1(n) = realA
                    MyI.Readings(reading).a2(n) = realB
                    MyI.Readings(reading).b1(n) = pointerA
                    MyI.Readings(reading).b2(n) = pointerB

                    n = n + 1
                End If
SKIP:

            End While ' READ EOF

            End Using


            ' Base format recalculates every reading and then all reading calculations; other
            ' formats correct only the last reading read.
            If (MyI.DUX_FORMAT = 0) Then
                ' for standard DUX RAW Load data processing :
                If (reading >= 0) Then

                    MyI.IncludeBottomABSpoint = True
                    ' Do the calculations for ALL readings
                    For idx As Integer = 0 To reading
                        If MyI.IncludeBottomABSpoint Then
                            MyI.AddBottomAbsolutePoint(MyI.Readings(idx))
                        End If
                        MyI.Readings(idx).ApplyModifyABCorrection(MyI, MySite.MyTranspose, MyI.ProbeConstant, MyI.DepthStp)
                    Next
                End If
                MyI.ProcessAllReadingCalculations(MyI.Readings, MyI, newR, False, OptAskMultReadingsB)
            Else
                If (reading >= 0) Then

                    MyI.IncludeBottomABSpoint = True
                    If MyI.IncludeBottomABSpoint Then
                        MyI.AddBottomAbsolutePoint(MyI.Readings(reading))
                    End If
                    MyI.Readings(reading).ApplyModifyABCorrection(MyI, MySite.MyTranspose, MyI.ProbeConstant, MyI.DepthStp)
                End If
            End If

        End Sub 'ReadRawFile

    End Class

End Module
End Namespace
