Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class Inclino
        '-THIS IS THE INCLINOMETER ROTATED ANGLE

        '-MAXIMUM DEPTH OF THE SUBSURFACE INSTRUMENT
        '-THE INCREMENTAL DEPTH BETWEEN TWO SUBSEQUENT POINTS

        '-THE NAME OF THE MANUFACTURER OF THIS BRAND OF INCLINOMETER

        '-te criteria for selecting the maximum or the minimum within a specific depth of the inclinometer

        '-USER SPECIFIED CRITERIA FOR ROTATING THE INCLINOMETER
        '-NO CRITERIA IS SPECIFIED
        '-THE ROTATION OF THE XY AXIS OF THE INCLINOMETER IN DEGREES
        '-DETERMINES WHETHER TO TRANSPOSE THE BASE SO THAT IT IS TILTED FROM THE TOP AND NOT FROM THE BOTTOM
        '-determines whether to add the displacements from the top by changing the elevations of the points


        Public Sub ProcessAllReadingCalculations(ByRef R() As Reading, ByRef MyI As Inclino, ByRef OptAskAgainB As Boolean, ByRef tempBremoveBottomPoint As Boolean, ByRef OptAskMultReadingsB As Boolean)
            Dim nValidReadings As Integer = 0

            If R Is Nothing Then Exit Sub
            If R.GetUpperBound(0) - 1 = 0 Then Exit Sub

            '-NOW DO THE REMAINING ITERATION
            Dim idxBase As Integer = 0
            ' An out-of-range base index is clamped. BaseReadingIndex 7 with upper bound 4 uses
            ' reading 4, and negative values use reading 0.
            If MyI.UseCustomBaseReading Then
                idxBase = MyI.BaseReadingIndex
                idxBase = Math.Max(idxBase, 0)
                idxBase = Math.Min(idxBase, R.GetUpperBound(0))
            End If
            If R(idxBase) Is Nothing Then Exit Sub

            ' The base reading is also processed against itself, so every reading goes through the
            ' same corrections.
            ProcessReadingCalculations(idxBase, R, R(idxBase), MyI, OptAskAgainB)
            For k As Integer = 0 To R.GetUpperBound(0)
                If R(k) IsNot Nothing AndAlso k <> idxBase Then
                    ProcessReadingCalculations(k, R, R(idxBase), MyI, OptAskAgainB)
                End If
            Next
            ' Removal runs after all calculations, so each reading loses its last point from the
            ' finished arrays.
            If tempBremoveBottomPoint Then
                ResizeReadingData(R)
            End If
            For k As Integer = 0 To R.GetUpperBound(0)
                If R(k) IsNot Nothing AndAlso R(k).isIncluded Then nValidReadings += 1
            Next
            ' Thinning starts only once the included count reaches Type_Db_Max.
            If nValidReadings >= Type_Db_Max Then
                Dim MyMessage As String = nValidReadings & Reports.lstr(405)
                Dim MyAns As MsgBoxResult
                If OptAskMultReadingsB Then
                    MyAns = MsgBox(MyMessage, vbYesNo, Reports.lstr(406))
                    ' Any answer but Yes keeps the inclusion flags set above.
                    If MyAns <> MsgBoxResult.Yes Then Exit Sub
                End If
                For k As Integer = 0 To R.GetUpperBound(0)
                    If R(k) IsNot Nothing Then R(k).isIncluded = False
                Next
                ' Keeps about one reading in ten, walking back from the latest so the newest
                ' reading is always marked. With an upper bound of 100 the step is 10, so indices
                ' 100, 90, ..., 0 are kept. With an upper bound below 15 the step rounds to 1.
                ' Disregarded readings stay excluded.
                For k As Integer = R.GetUpperBound(0) To 0 Step -Math.Max(R.GetUpperBound(0) / 10, 1)
                    If R(k) Is Nothing Then Continue For
                    R(k).isIncluded = True
                    If R(k).disregardReading Then R(k).isIncluded = False
                Next
                ' Cleared through ByRef so later calls thin the list without asking again.
                OptAskMultReadingsB = False
                ' The second-to-last reading is included even when it is flagged as disregarded.
                If R(R.GetUpperBound(0) - 1) IsNot Nothing Then R(R.GetUpperBound(0) - 1).isIncluded = True
            End If
        End Sub
        Public Sub ProcessReadingCalculations(ByRef iRead As Integer, ByRef R() As Reading, ByRef RB As Reading, _
                                  ByRef MyI As Inclino, ByRef OptAskAgainB As Boolean)
            Dim maxD As Integer
            Dim n2 As Integer
            Dim MyMessage As String
            ' Any runtime error jumps to the end and leaves the reading partly processed, and
            ' ResetDeltas is then not called.
            On Error GoTo NoMoreValues
            R(iRead).ApplySpiralCorrection(MyI, MySite.MySpirals)

            If R(iRead).Z Is Nothing Then
                n2 = -1
            Else
                n2 = R(iRead).Z.GetUpperBound(0)
            End If

            Dim n1 As Integer
            R(iRead).ApplyRotationCorrections()
            If n2 <> RB.Z.GetUpperBound(0) Then
                If Me.UseDifferentElevations = False Then
                    n1 = ReturnLastPreviousValidReadingIndex(iRead)
                    n1 = Math.Max(n1, 0)
                    ResizeReadingFromBaseReading(RB, R(iRead))
                    n2 = R(iRead).Z.GetUpperBound(0) + 1
                    R(iRead).Npoints = n2
                Else
                    DepthDiff_CorrectElevations(R(iRead), RB)
                End If
            End If
            '-DETERMINE MEAN AND STDV
            If CheckSumsInDXunits Then
                '-UPDATE 2024-02-16: First divide sum by N-points, then round all quantities to 3 decimals
                R(iRead).Mean_A = R(iRead).Sa / n2
                R(iRead).Mean_B = R(iRead).Sb / n2
                R(iRead).Stdv_A = R(iRead).StdDev(R(iRead).Va, R(iRead).Mean_A, n2)
                R(iRead).Stdv_B = R(iRead).StdDev(R(iRead).Vb, R(iRead).Mean_B, n2)
                R(iRead).Mean_A = Math.Round(R(iRead).Mean_A, 3)
                R(iRead).Mean_B = Math.Round(R(iRead).Mean_B, 3)
                R(iRead).Stdv_A = Math.Round(R(iRead).Stdv_A, 3)
                R(iRead).Stdv_B = Math.Round(R(iRead).Stdv_B, 3)
            Else
                '-Dec/ 20: This fixes the problem with having the sum of both quantities the same
                R(iRead).Mean_A = Int(100 * R(iRead).Sa / n2) / 100
                R(iRead).Mean_B = Int(100 * R(iRead).Sb / n2) / 100
                R(iRead).Stdv_A = Int(100 * R(iRead).StdDev(R(iRead).Va, R(iRead).Mean_A, n2)) / 100
                R(iRead).Stdv_B = Int(100 * R(iRead).StdDev(R(iRead).Vb, R(iRead).Mean_B, n2)) / 100
            End If

            maxD = R(iRead).EL.GetUpperBound(0)
            If Me.SumFromTop = False Then
                ' The bottom value A0(maxD) is passed as a negative shift. maxD comes from EL, so
                ' A0 and B0 need at least as many points as EL.
                R(iRead).Da = ShiftArray(ColumnSumFromBottom(R(iRead).A0), -1 * R(iRead).A0(maxD))
                R(iRead).Db = ShiftArray(ColumnSumFromBottom(R(iRead).B0), -1 * R(iRead).B0(maxD))
            Else
                R(iRead).Da = ShiftArray(ColumnSumFromTop(R(iRead).A0), -1 * R(iRead).A0(maxD))
                R(iRead).Db = ShiftArray(ColumnSumFromTop(R(iRead).B0), -1 * R(iRead).B0(maxD))
            End If

            R(iRead).ApplyTransposeCorrection(MyI, MySite.MyTranspose)
            If MyI.TransposeBase = True Or R(iRead).TransposeBase = True Then

                'Perform A LINEAR SUBSTRACTION AND NOT AN ACTUAL TRANSPOSE OF THE LAST POINT TO THIS CRITERIA, ELSE ONE GETS THAT SAME POINT AT VECTOR (0,0)
                If R(iRead).TransposeBase = False Then
                    R(iRead).TransposePoints(MyI.Transpose_A, MyI.Transpose_B)
                Else
                    R(iRead).TransposePoints(R(iRead).Transpose_A, R(iRead).Transpose_B)
                End If
            End If
            If iRead >= 0 Then

                ' Readings loaded from XML keep their stored inclusion flag.
                If R(iRead).ObtainedFromXML = False Then R(iRead).isIncluded = True

                '-DETERMINE THE CUMULATIVE ARRAYS BY SUBSTRACTING THE BASE READING FROM EACH READING
                If R(iRead).CumA Is Nothing Then
                    '-now do the check. If there is a problem it is because it is a new reading. Hence dont allow error
                    maxD = R(iRead).EL.GetUpperBound(0)
                    ReDim R(iRead).CumA(maxD)
                    ReDim R(iRead).CumB(maxD)
                    ReDim R(iRead).RotA(maxD)
                    ReDim R(iRead).RotB(maxD)
                    ReDim R(iRead).Xpos(maxD)
                    ReDim R(iRead).Ypos(maxD)
                    ReDim R(iRead).PolarDX(maxD)
                    ReDim R(iRead).PolarROT(maxD)
                End If
                If Me.UseDifferentElevations = False Then
                    R(iRead).CumA = SubstractArray(R(iRead).Da, RB.Da, R(iRead).disregardReading, OptAskAgainB, " " & Name & ": Reading number " & iRead, MyMessage)
                    If MyMessage <> "" Then
                        ReadingErrorLog.Add(MyMessage)
                    End If
                    R(iRead).CumB = SubstractArray(R(iRead).Db, RB.Db, R(iRead).disregardReading, OptAskAgainB, " " & Name & ": Reading number " & iRead, MyMessage)
                Else
                    DepthDiff_DeduceCumulativeDisplacements(iRead, R, RB)
                End If

                '-APPLY DEPTH CORRECTION ON DISPLACEMENT
                If R(iRead).UseDepthCorrection Then
                    Dim DepthC As DepthCorrection = MySite.GetDepthCorrection(R(iRead).DepthCorrectionTag)
                    If DepthC IsNot Nothing Then DepthC.ApplyDepthCorrectionToReading(Me, iRead)
                End If

                '-USE BIAS SHIFT CORRECTION IF NEEDED
                If R(iRead).UseBiasShiftCorrection Then
                    '-CAREFUL ONLY USE THIS FOR ITERATIVE BIAS SHIFT CORRECTIONS
                    If R(iRead).UseBiasDisplacements Then
                        If R(iRead).BIAS_UseAdx Then R(iRead).ApplyBiasShiftCorrectionOnDisplacement(R(iRead).CumA, R(iRead).BIAS_Adx, R(iRead).BIAS_Adepth)
                        If R(iRead).BIAS_UseBdx Then R(iRead).ApplyBiasShiftCorrectionOnDisplacement(R(iRead).CumB, R(iRead).BIAS_Bdx, R(iRead).BIAS_Bdepth)
                    End If
                End If

                '-ROTATE SYSTEM BASED ON USER SPECIFICATION
                Dim Oldalpha As Double
                Dim alpha As Double
                If MyI.UseCustomRotated = False Then
                    Oldalpha = MyI.MyZones(0).DetermineCriticalAngle(R(iRead), MyI)
                    ' 57.2957... is 180/pi, converting the critical angle from radians to degrees.
                    ' For example, 30 degrees with MyI.alpha 20 gives 30 - 70 = -40.
                    Oldalpha *= 57.29577951308232
                    alpha = Oldalpha - (90 - MyI.alpha)
                Else
                    alpha = MyI.alpha - MyI.RotatedAlpha
                End If
                ' CInt rounds to whole degrees with halves going to even, so 12.5 becomes 12 and
                ' 13.5 becomes 14.
                R(iRead).RotA = RotateArrayA(R(iRead).CumA, R(iRead).CumB, CInt(alpha))
                R(iRead).RotB = RotateArrayB(R(iRead).CumA, R(iRead).CumB, CInt(alpha))
                GenerateXYpositions(R(iRead))
                Dim CumMinMaxA As PointF = MinMaxArray(R(iRead).CumA)
                Dim CumMinMaxB As PointF = MinMaxArray(R(iRead).CumB)
                Dim RotMinMaxA As PointF = MinMaxArray(R(iRead).RotA)
                Dim RotMinMaxB As PointF = MinMaxArray(R(iRead).RotB)

                ' Incremental displacements are processed only after the cumulative and rotated
                ' arrays are complete.
                R(iRead).ProcessIncrementalDisplacements(SumFromTop)
            End If
            R(iRead).ResetDeltas()
            Exit Sub
NoMoreValues:
        End Sub
        '-this function returns true or false depending on if the database was updated or not
        Public Function UpdateDatabase() As Boolean
            If Me.ConnectToDatabase Then
                Dim MyMessage As String = "Inclinometer connected to database " & DatabaseFile & vbNewLine
                If DatabaseFileIsABSOLUTE Then
                    MyMessage &= "Would you like to refresh readings from original source database: " & vbNewLine
                    MyMessage &= DatabaseInitialFileLocation & vbNewLine
                Else
                    MyMessage &= "Would you like to refresh readings from database?" & vbNewLine
                End If

                Dim MyAns As MsgBoxResult = MsgBox(MyMessage, vbYesNoCancel, "SiteMaster: Update database?")
                ' Returns True only on Yes. No, Cancel, no database connection, or a missing file
                ' with an absolute path all return False.
                If MyAns = vbYes Then
                    UpdateDatabase = True
                    If DatabaseFileIsABSOLUTE Then
                        If My.Computer.FileSystem.FileExists(DatabaseInitialFileLocation) = False Then
                            MyMessage = "Database file does not exist in this computer. Please reload from inclinometer settings."
                            MsgBox(MyMessage, MsgBoxStyle.OkOnly, "SiteMaster: Database not found")
                            UpdateDatabase = False
                        End If
                    End If
                End If
            End If
        End Function

        Public Sub AddBottomAbsolutePoint(ByRef R As Reading)
            Dim n1 As Integer = R.Z.GetUpperBound(0)
            n1 += 1
            ' The new last entries start at zero except those set below.
            ReDim Preserve R.Z(n1), R.EL(n1), R.A0(n1), R.B0(n1), R.Va(n1), R.Vb(n1), R.PolarDX(n1), R.PolarROT(n1), R.a1(n1), R.a2(n1), R.b1(n1), R.b2(n1)
            'STORE EXTRA VALUE:
            R.Z(n1) = R.Z(n1 - 1) + DepthStp
            R.EL(n1) = R.EL(n1 - 1) - DepthStp
            R.Va(n1) = R.Va(n1 - 1)
            R.Vb(n1) = R.Vb(n1 - 1)
        End Sub
        Public Sub DetermineDepthFromBaseReading()
            Dim dz As Double
            '-DETERMINE THE DEPTH OF THE INCLINOMETER FROM THE BASE PASSED READING
            On Error GoTo InvalidReading
            If Readings Is Nothing Then Exit Sub
            If Readings(0) Is Nothing Then Exit Sub
            If Readings(0).Z IsNot Nothing Then
                ' DepthMax is the span from the first to the last depth of the first reading, so Z
                ' from 0.5 to 20.5 gives 20. Errors leave DepthMax unchanged.
                dz = Readings(0).Z(Readings(0).Z.GetUpperBound(0)) - Readings(0).Z(0)
                DepthMax = dz
            End If
            Exit Sub
InvalidReading:
        End Sub

        '-THIS WILL FORCE N1 POINTS TO  EACH READING STARTING FROM BOTTOM
        Public Sub ResizeReadingData(ByRef R() As Reading)
            Dim n1 As Integer
            If R Is Nothing Then Exit Sub
            For k As Integer = 0 To R.GetUpperBound(0)
                If R(k) IsNot Nothing AndAlso R(k).Z IsNot Nothing Then
                    ' Drops the last point. Readings with a single point are left as they are, and
                    ' a reading that fails is skipped.
                    n1 = R(k).Z.GetUpperBound(0) - 1
                    If n1 >= 0 Then
                        Try
                            ResizeReadingData(R(k), n1)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' ReDim Preserve keeps the first n1+1 values, and arrays that were Nothing become new
        ''' zero-filled arrays.
        ''' </summary>
        Public Sub ResizeReadingData(ByRef R2 As Reading, ByRef n1 As Integer)
            '-THIS WILL RESET THE READING INFO
            ReDim Preserve R2.EL(n1), R2.Z(n1), R2.A0(n1), R2.B0(n1), R2.CumA(n1), R2.CumB(n1), R2.Da(n1), R2.Db(n1), R2.DeltaA(n1), R2.DeltaB(n1), R2.DeltaROTA(n1), R2.DeltaROTB(n1), R2.RotA(n1), R2.RotB(n1), R2.Va(n1), R2.Vb(n1), R2.PolarDX(n1), R2.PolarROT(n1)
        End Sub
        Public Sub ResizeReadingFromBaseReading(ByRef Rbase As Reading, ByRef R2 As Reading)
            '-THIS SUBROUTINE RESIZES THE VECTORS OF EACH INCLINOMETER
            Dim k As Integer
            Dim n As Integer = Rbase.Z.GetUpperBound(0)
            Dim m As Integer
            If R2.Z Is Nothing Then
                m = -1
                R2.disregardReading = True
            Else
                m = R2.Z.GetUpperBound(0)
                ' A reading without depths, or shorter than the base by more than Type_RotB_Min
                ' points, is marked disregarded but is still padded.
                If m < n - Type_RotB_Min Then R2.disregardReading = True
            End If

            ' Readings at least as long as the base are left unchanged.
            If m >= n Then Exit Sub
            ReDim Preserve R2.EL(n), R2.Z(n), R2.A0(n), R2.B0(n), R2.CumA(n), R2.CumB(n), R2.Da(n), R2.Db(n), R2.DeltaA(n), R2.DeltaB(n), R2.DeltaROTA(n), R2.DeltaROTB(n), R2.RotA(n), R2.RotB(n), R2.Va(n), R2.Vb(n), R2.PolarDX(n), R2.PolarROT(n)
            ' Copies from index n down to m, so R2's own last point at m is also replaced. For
            ' example, n 40 and m 35 copies indices 35 to 40, and a reading with no depths gets
            ' every point copied.
            For k = n To Math.Max(m, 0) Step -1
                R2.EL(k) = Rbase.EL(k)
                R2.Z(k) = Rbase.Z(k)
                R2.Va(k) = Rbase.Va(k)
                R2.Vb(k) = Rbase.Vb(k)
                R2.Da(k) = Rbase.Da(k)
                R2.Db(k) = Rbase.Db(k)
                R2.A0(k) = Rbase.A0(k)
                R2.B0(k) = Rbase.B0(k)
            Next
        End Sub

        Public Function GeokonTXTtoGKN(ByRef MySource As String, ByRef MyTarg As String) As Boolean
            '-this creates a file with the name of MyTargGKN that clones the data of MySouce
            '-for geokon gkn files this only works in txt files
            If Brand.ToUpper = "GEOKON" Then
                ' The check is for the ending TXT without a dot, in any case.
                If MySource.ToUpper.EndsWith("TXT") Then
                    ' The result is set before copying. Blank lines are dropped, ".GKN" is
                    ' appended to the target name, and file numbers 105 and 106 must not already
                    ' be open.
                    GeokonTXTtoGKN = True
                    Dim MyTargGKN As String = MyTarg & ".GKN"
                    '-THE SOURCE FILE IS TEXT
                    '-READ THROUGH THE SOURCE FILE
                    '-APPEND EACH LINE TO THE TARGET FILE
                    FileOpen(105, MySource, OpenMode.Input, OpenAccess.Read)
                    Try
                        FileOpen(106, MyTargGKN, OpenMode.Output)
                        Dim MyLine As String

                        Do While EOF(105) = False
                            MyLine = LineInput(105)
                            If MyLine <> "" Then
                                PrintLine(106, MyLine)
                            End If
                        Loop
                    Finally
                        FileClose(105)
                        FileClose(106)
                    End Try
                End If
            End If
        End Function
        Public Sub PassZoneSettingsToReadings()
            Dim m As Integer

            ' At least one zone is guaranteed because the rotation step reads MyZones(0).
            If MyZones Is Nothing Then
                ReDim MyZones(0)
                MyZones(0) = New MaxMin_Zone
            End If
            '-NEW SECTION- INCORPORATE MAX MIN ZONES WIHIN EACH READING
            If Readings Is Nothing Then Exit Sub
            m = MyZones.GetUpperBound(0)
            For k As Integer = 0 To Readings.GetUpperBound(0)
                ' Each reading's zones are replaced by new copies, so earlier per-reading zone
                ' state is discarded.
                ReDim Readings(k).MyZones(m)
                For l As Integer = 0 To MyZones.GetUpperBound(0)
                    Readings(k).MyZones(l) = New MaxMin_Zone
                    Readings(k).MyZones(l).CopySettingsFrom(MyZones(l))
                Next
            Next
        End Sub

        '-THIS SUBROUTINE SETS THE READINGS WITHIN THE INCLINOMETER OBJECT
        '-THIS IS MAINLY OPTIONAL
        Public Sub ProcessZoneSettings()
            '-now redefine the zone settings within each reading in the site
            On Error Resume Next
            ' Under On Error Resume Next, a failing step is skipped and the next one runs.
            PassZoneSettingsToReadings()
            If Readings Is Nothing Then Exit Sub
            For k As Integer = 0 To Readings.GetUpperBound(0)
                For Each z As MaxMin_Zone In Readings(k).MyZones
                    z.GenererateFromReading(Readings(k), True)
                Next
            Next
            'Regenerate for all incinometers and all of its readings, and set default graphs
            For Each z As MaxMin_Zone In MyZones
                z.GenerateFromReadings(Readings)
                z.SetDefaultTimeGraphs()
            Next

            '-generate PLAN POLAR COORDINATES:
            If MyZones IsNot Nothing Then
                Dim AxisAngle As Double = 0
                ' Without a site plan, the polar plan points use an axis angle of 0.
                If MySite.MySitePlan IsNot Nothing Then AxisAngle = MySite.MySitePlan.XaxisAngle
                For k As Integer = 0 To MyZones.GetUpperBound(0)
                    MyZones(k).MyPolar.GenerateFromInclinometerZone(k, Me)
                    MyZones(k).ResetTimeRates()
                    MyZones(k).MyPolar.GeneratePlanPoints(AxisAngle)
                Next
            End If

            ' The first reading only has its rates reset. Each later reading takes rates relative
            ' to the last previous valid reading, if there is one.
            Dim n As Integer = -1

            '-CORRECT REDUCE TIME RATES AND RECONNECT
            For k As Integer = 0 To Readings(0).MyZones.GetUpperBound(0)
                n = -1
                For u As Integer = 0 To Readings.GetUpperBound(0)
                    Readings(u).MyZones(k).ResetTimeRates()
                    If u > 0 Then
                        n = ReturnLastPreviousValidReadingIndex(u)
                        If n >= 0 Then
                            Readings(u).MyZones(k).SetTimeRates(Readings(n).MyZones(k), Readings(n).MyDate, Readings(u).MyDate)
                        End If
                    End If
                Next
            Next
        End Sub
    End Class

End Module
End Namespace
