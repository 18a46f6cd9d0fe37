' Reads an inclinometer survey from an XML file with an inclinometric root and fills a Reading
' with depths, elevations, raw face readings, checksums and A/B deviations. ImportFromDatabase
' first walks the XML once. Each run's A and B step values go into eight per-face lists chosen by
' the run's type code, and depths come from the first run that has any. It then pairs the faces
' into two axes, using a fallback list where a face is missing, settles the probe factor, and
' computes one row per depth. Failures in the calculation stage mark the reading as disregarded
' and do not reach the caller.
Imports System.Xml

Namespace DEEPEX2014
Module MOD_ImportSISGEO

    ''' <summary>
    ''' Has no instance state; all input and output passes through the ByRef arguments of the shared
    ''' method.
    ''' </summary>
    Public Class ImportSisgeoXML
        ''' <summary>
        ''' MyI supplies the probe constant, direction multipliers, collar elevation and depth step,
        ''' and can receive LAT/LON. R receives every computed array. tempBremoveBottomPoint is set
        ''' True only when a bottom absolute point was appended, so the caller can tell.
        ''' </summary>
        Public Shared Sub ImportFromDatabase(ByRef MyI As Inclino, ByRef filename As String, ByRef OptProcessDates As Boolean, ByRef R As Reading, ByRef tempBremoveBottomPoint As Boolean)

            Dim j As Integer
            Dim steps As Boolean
            ' Becomes True after the first run that yielded any depth, so later runs add readings
            ' but no further depths.
            Dim DepthsDetected As Boolean
            ' Both bias values stay 0 unless bias shift correction is on and bias displacements
            ' are off.
            Dim biasAcor As Double
            Dim biasBcor As Double
            Dim sumA As Double
            Dim sumB As Double
            Dim aDate As String
            Dim aTime As String
            Dim d As Date

            Dim K As Integer
            ' Divisor used to turn the probe constant into readings per unit of deviation, for
            ' example 20000 / 1000 = 20 for a metric project.
            Dim div As Double = 1000 ' divide by 12 if feet
            If MySite.UnitsDx = ProjectUnits._Feet Then div = 12
            Dim Ft As Double
            ' Provisional value only; Ft is worked out again after parsing, once the file's factor
            ' and the user's choice are known.
            Ft = MyI.ProbeConstant / div     ' Probe Constant.  we need to divide by this number because the actual sensor numbers are raw digits not degree tilt.


            Dim nl As XmlNodeList
            ' Every top-level inclinometric node is processed the same way, so a file with several
            ' of them feeds the same lists.
            nl = ReturnXmlNodeList(filename, "/inclinometric")

            ' One list per face code. They accumulate across every run of every test in the file,
            ' in step order, and are only paired into axes after parsing ends.
            Dim A1 As New List(Of Double)
            Dim A2 As New List(Of Double)
            Dim A3 As New List(Of Double)
            Dim A4 As New List(Of Double)
            Dim B1 As New List(Of Double)
            Dim B2 As New List(Of Double)
            Dim B3 As New List(Of Double)
            Dim B4 As New List(Of Double)
            ' Depths in file order; their count sets the size of every output array later.
            Dim Z As New List(Of Double)


            For Each k2 As XmlNode In nl

                ' Location is only copied when dates are being processed; text is converted
                ' implicitly into MyI's fields.
                If OptProcessDates = True Then
                    For Each kk1 As XmlAttribute In k2.Attributes
                        Select Case kk1.LocalName

                            Case "latitude"
                                MyI.LAT = kk1.InnerText

                            Case "longitude"
                                MyI.LON = kk1.InnerText


                        End Select
                    Next
                End If

                For Each k3 As XmlNode In k2.ChildNodes

                    Select Case k3.LocalName
                        Case "instrument"
                            For Each kk3 As XmlAttribute In k3.Attributes
                                Select Case kk3.LocalName
                                    Case "factor"
                                        ' The file's factor is stored only when the user has not
                                        ' chosen their own probe constant, so a user value is
                                        ' never overwritten.
                                        If R.UseProbeConstant = False Then
                                            R.ProbeConstant = kk3.InnerText
                                        End If
                                End Select
                            Next

                        Case "test"
                            For Each kk3 As XmlAttribute In k3.Attributes
                                Select Case kk3.LocalName
                                    Case "steps"
                                        ' Only the first steps value is kept, and K is replaced by
                                        ' Z.Count - 1 before sizing, so the arrays are sized from
                                        ' the depths found.
                                        If steps = False Then
                                            K = kk3.Value
                                            steps = True
                                        End If
                                    Case "date"
                                        ' Expects an ISO-style stamp, for example
                                        ' 2014-05-03T10:20:30 becomes aDate 03/05/2014 and aTime
                                        ' 10:20 (seconds dropped). A value without T or without
                                        ' colons raises outside the Try and reaches the caller.
                                        Dim x As String() = kk3.Value.Split("T")


                                        aDate = x(0)
                                        aTime = x(1)

                                        Dim B As String() = aDate.Split("-")
                                        aDate = CStr(B(2)) & "/" & B(1) & "/" & B(0)

                                        B = aTime.Split(":")
                                        aTime = B(0) & ":" & B(1)
                                        R.aDate = aDate
                                        R.aTime = aTime

                                        Dim DateString As String = aDate & " " & aTime

                                        ' If neither pattern matches, R.MyDate keeps its previous
                                        ' value while R.aDate and R.aTime have already been
                                        ' replaced.
                                        If Date.TryParseExact(DateString, "dd/MM/yyyy HH:mm",
                                            System.Globalization.CultureInfo.InvariantCulture,
                                            System.Globalization.DateTimeStyles.None, d) Then
                                            R.MyDate = d
                                        End If

                                        If Date.TryParseExact(DateString, "dd.MM.yy HH:mm",
                                            System.Globalization.CultureInfo.InvariantCulture,
                                            System.Globalization.DateTimeStyles.None, d) Then
                                            R.MyDate = d
                                        End If
                                End Select
                            Next
                            For Each k4 As XmlNode In k3.ChildNodes
                                Select Case k4.LocalName
                                    Case "notes"


                                    Case "run"
                                        Dim countM As Integer = 0
                                        ' Reset for each run; an unrecognised code leaves the flag
                                        ' at 0, so those values land in A1.
                                        Dim Ka As Integer = 0 ' flag the reading types so that we know which columns to import
                                        Dim Kb As Integer = 0

                                        For Each kk4 As XmlAttribute In k4.Attributes


                                            Select Case kk4.LocalName
                                                Case "type"
                                                    Dim kSt As String = kk4.InnerText
                                                    ' The type must have at least four characters. The
                                                    ' first pair names the face for the A attribute, the
                                                    ' second pair the face for the B attribute, for
                                                    ' example A1A3 gives Ka = 0 and Kb = 2.
                                                    Dim kType As String = kSt.Substring(0, 2)
                                                    Dim kType2 As String = kSt.Substring(2, 2)


                                                    Select Case kType
                                                        Case "A1"
                                                            Ka = 0
                                                        Case "A2"
                                                            Ka = 1
                                                        Case "A3"
                                                            Ka = 2
                                                        Case "A4"
                                                            Ka = 3

                                                        Case "B1"
                                                            Ka = 4
                                                        Case "B2"
                                                            Ka = 5
                                                        Case "B3"
                                                            Ka = 6
                                                        Case "B4"
                                                            Ka = 7

                                                    End Select

                                                    Select Case kType2
                                                        Case "A1"
                                                            Kb = 0
                                                        Case "A2"
                                                            Kb = 1
                                                        Case "A3"
                                                            Kb = 2
                                                        Case "A4"
                                                            Kb = 3

                                                        Case "B1"
                                                            Kb = 4
                                                        Case "B2"
                                                            Kb = 5
                                                        Case "B3"
                                                            Kb = 6
                                                        Case "B4"
                                                            Kb = 7

                                                    End Select

                                                Case "steps"
                                                    If steps = False Then
                                                        K = kk4.InnerText
                                                        steps = True
                                                    End If
                                            End Select
                                        Next

                                        Dim countZ As Integer = -1

                                        For Each k5 As XmlNode In k4.ChildNodes
                                            Select Case k5.LocalName
                                                Case "step"
                                                    For Each kp As XmlAttribute In k5.Attributes
                                                        Select Case kp.LocalName
                                                            Case "depth"
                                                                ' Depths are taken only from the first run that has
                                                                ' them, so every run must list its steps in that
                                                                ' same depth order for the rows to line up.
                                                                If DepthsDetected = False Then
                                                                    Z.Add(kp.InnerText)
                                                                End If
                                                            Case "A"
                                                                'up to here we flagged the type of readings into Ka and Kb
                                                                'the way to do it would be simply a select case for each type of reading and extract each reading into their own column
                                                                'this would mean 8 Case statements reading the numbers into each column
                                                                Dim myTextNumber As Double = kp.InnerText ' convert value to DOUBLE type
                                                                ' The A value goes to the list named by the first
                                                                ' pair of the run type; non-numeric text fails
                                                                ' during conversion, outside the Try.
                                                                Select Case Ka
                                                                    Case 0 'we have a 0 because the flag starts at 0 so A1=0, A2=1, and so on
                                                                        A1.Add(myTextNumber)
                                                                    Case 1
                                                                        A2.Add(myTextNumber)
                                                                    Case 2
                                                                        A3.Add(myTextNumber)
                                                                    Case 3
                                                                        A4.Add(myTextNumber)

                                                                    Case 4
                                                                        B1.Add(myTextNumber)
                                                                    Case 5
                                                                        B2.Add(myTextNumber)
                                                                    Case 6
                                                                        B3.Add(myTextNumber)
                                                                    Case 7
                                                                        B4.Add(myTextNumber)

                                                                End Select


                                                            ' The B value goes to the list named by the second
                                                            ' pair, so run A1A3 fills A1 from its A values and
                                                            ' A3 from its B values.
                                                            Case "B"
                                                                Dim myTextNumber As Double = kp.InnerText ' convert value to DOUBLE type

                                                                Select Case Kb
                                                                    Case 0 'we have a 0 because the flag starts at 0 so A1=0, A2=1, and so on
                                                                        A1.Add(myTextNumber)
                                                                    Case 1
                                                                        A2.Add(myTextNumber)
                                                                    Case 2
                                                                        A3.Add(myTextNumber)
                                                                    Case 3
                                                                        A4.Add(myTextNumber)

                                                                    Case 4
                                                                        B1.Add(myTextNumber)
                                                                    Case 5
                                                                        B2.Add(myTextNumber)
                                                                    Case 6
                                                                        B3.Add(myTextNumber)
                                                                    Case 7
                                                                        B4.Add(myTextNumber)

                                                                End Select

                                                        End Select
                                                    Next


                                            End Select

                                        Next
                                        ' Checked after the whole run, so all steps of the first
                                        ' depth-bearing run are captured before depths stop being
                                        ' collected.
                                        If Z.Count > 0 Then
                                            DepthsDetected = True
                                        End If
                                End Select
                            Next
                    End Select
                Next
            Next

            ' Only the calculation stage is guarded; any exception from the parsing loop above
            ' propagates to the caller.
            Try
                ' ReDim takes an upper bound, so each array gets Z.Count elements. With no depths
                ' K is -1, the arrays are empty and the row loop does not run.
                K = Z.Count - 1
                ReDim R.Z(K)
                ReDim R.EL(K)
                ReDim R.A0(K)
                ReDim R.B0(K)
                ReDim R.Va(K)
                ReDim R.Vb(K)

                R.RedimRawData(K)

                Dim RA1 As New List(Of Double)()
                Dim RA2 As New List(Of Double)()
                Dim RB1 As New List(Of Double)()
                Dim RB2 As New List(Of Double)()
                Dim Aa As Integer = 1
                Dim Bb As Integer = 1
                Dim tempA As Double
                Dim tempB As Double

                ' Each axis pairs two opposing faces: A uses A1 with A3 and B uses A2 with A4. B4,
                ' B2, B1 and B3 fill in only when the matching A face has no data, and when both
                ' exist the A face wins.
                If A1.Count > 0 Then
                    RA1.AddRange(A1)
                End If
                If A1.Count = 0 And B4.Count > 0 Then
                    RA1.AddRange(B4)
                End If

                If A3.Count > 0 Then
                    RA2.AddRange(A3)
                End If
                If A3.Count = 0 And B2.Count > 0 Then
                    RA2.AddRange(B2)
                End If


                If A2.Count > 0 Then
                    RB1.AddRange(A2)
                End If
                If A2.Count = 0 And B1.Count > 0 Then
                    RB1.AddRange(B1)
                End If

                If A4.Count > 0 Then
                    RB2.AddRange(A4)
                End If
                If A4.Count = 0 And B3.Count > 0 Then
                    RB2.AddRange(B3)
                End If

                'Bias correction
                If R.UseBiasShiftCorrection = True Then
                    ' When bias displacements are used, the bias is not added here and both values
                    ' remain 0.
                    If R.UseBiasDisplacements = False Then
                        biasAcor = R.BIAS_Acor
                        biasBcor = R.BIAS_Bcor
                    End If
                End If

                Ft = MyI.ProbeConstant / div     ' Probe Constant.  we need to divide by this number because the actual sensor numbers are raw digits not degree tilt.

                'If the user defined probe constant in tab Reduction of the project info or edit project then the probe constant will take preference.
                Dim ProbeC = R.ProbeConstant
                ' A zero constant from the Reading falls back to 20000, so ProbeC is never zero.
                If ProbeC = 0 Then ProbeC = 20000

                ' Changes R itself: an instrument without a constant always switches to the
                ' Reading's value. Together with the fallback above, Ft is only zero if a non-zero
                ' instrument constant divides to zero.
                If MyI.ProbeConstant = 0 Then R.UseProbeConstant = True

                If R.UseProbeConstant = True Then
                    Ft = ProbeC / div     ' Probe Constant.  we need to divide by this number because the actual sensor numbers are raw digits not degree tilt.
                End If

                ' Direction multipliers applied to both the checksum and the deviation of each
                ' axis.
                Aa = MyI.SISGEO_DIR_A
                Bb = MyI.SISGEO_DIR_B


                ' The upper bound is read once before the loop starts, so reusing K as the counter
                ' is sound. A face list shorter than Z raises an index error that the Catch
                ' handles.
                For K = 0 To K
                    ' Checksum: the sum of two opposing face readings, which ideally stays near a
                    ' constant, times the direction multiplier.
                    tempA = (RA1(K) + RA2(K)) * Aa
                    tempB = (RB1(K) + RB2(K)) * Bb
                    sumA = sumA + tempA
                    sumB = sumB + tempB

                    R.Z(K) = Z.Item(K)
                    ' Elevation is the collar elevation minus the depth, for example 100 - 0.5 =
                    ' 99.5.
                    R.EL(K) = MyI.Z_Point - R.Z(K)

                    ' Difference of opposing faces plus bias, halved after scaling by Ft, then
                    ' times the depth step. For example (500 - (-480) + 0) / 20 / 2 = 24.5, and
                    ' with DepthStp 0.5 and Aa 1 this gives 12.25.
                    R.A0(K) = Aa * (((RA1(K) - RA2(K) + biasAcor) / Ft / 2) * MyI.DepthStp)
                    R.B0(K) = Bb * (((RB1(K) - RB2(K) + biasBcor) / Ft / 2) * MyI.DepthStp)

                    ' Raw readings are stored as read, without bias or direction applied.
                    R.a1(K) = RA1.Item(K)
                    R.a2(K) = RA2.Item(K)
                    R.b1(K) = RB1.Item(K)
                    R.b2(K) = RB2.Item(K)

                    R.Va(K) = tempA
                    R.Vb(K) = tempB

                Next

                ' Appended after all rows are filled, so the bottom point extends the arrays built
                ' above.
                If MyI.IncludeBottomABSpoint = True Then
                    MyI.AddBottomAbsolutePoint(R)
                    tempBremoveBottomPoint = True
                End If

                ' Runs last, using the same Ft and depth step as the row calculation so the
                ' corrected values match the raw deviations.
                R.ApplyModifyABCorrection(MyI, MySite.MyTranspose, Ft, MyI.DepthStp)

            Catch ex As Exception
                Dim msg As String = ex.ToString
                ' Shows the full exception text with the instrument name in the title.
                MsgBox(msg, vbOKOnly, MyI.Name & " " & lstr(402) & ": " & j)
                ' Flags the reading so the rest of the program can skip it instead of using partly
                ' filled arrays.
                R.disregardReading = True
            End Try


        End Sub

    End Class

End Module
End Namespace
