' Turns the CPTlog's Samples array into string tables for display or export, and fills that array
' from a comma-separated CPT record read from an open VB file number. ImportGregDrillingRecord
' walks the file line by line. It calls AddCPTlogPoint and ReadGregSample for each four-field data
' line. On a Units line it calls HandleGregUnits, which uses ReturnUnitStress to convert, in
' place, the samples read before it. The table builders then read Samples and the rounding setting
' in ProjectInformation. Apart from CreateCPTGeneralTable, they index Samples without checking it
' for Nothing, so they need at least one sample.
Imports System.IO
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_ImportCPT
    Partial Class CPTlog
        Public Units As String
        ''' <summary>
        ''' Kept in file order and grown one element at a time by AddCPTlogPoint; it is Nothing when
        ''' no sample is held, which the import sets again if its only sample is dropped.
        ''' </summary>
        Public Samples() As CPTlogPoint

#Region "Tables"

        ''' <summary>
        ''' Writes every sample into S with the field as the first index and the sample index as the
        ''' second, with no rounding; numbers become strings by implicit conversion. The result
        ''' comes back only through S, because the function's own return value is never set.
        ''' </summary>
        Public Function CreateCPTTable(ByRef S(,) As String)
            Dim k As Integer
            Dim J As Integer
            J = Samples.GetUpperBound(0)
            ' ReDim without Preserve discards what S held; (31, J) gives 32 field rows, in the
            ' same order as CreateCPTTableSample, and one column per sample.
            ReDim S(31, J)
            'Headers
            For k = 0 To J
                'depths
                S(0, k) = Samples(k).StartDepth
                S(1, k) = Samples(k).EndDepth
                'Color
                S(2, k) = Samples(k).Color
                'Stress combined 
                S(3, k) = Samples(k).MeanQt
                S(4, k) = Samples(k).MeanFriction
                S(5, k) = Samples(k).MeanPhi
                S(6, k) = Samples(k).MeanSu
                'Densities
                S(7, k) = Samples(k).MeanGamma
                'Combined parameters
                S(8, k) = Samples(k).MeanOCR
                S(9, k) = Samples(k).MeanEs
                S(10, k) = Samples(k).MeanDr
                S(11, k) = Samples(k).MeanN60
                S(12, k) = Samples(k).MeanIc
                S(13, k) = Samples(k).MeanG0
                S(14, k) = Samples(k).MeanKsbt
                S(15, k) = Samples(k).MeanSuRatio
                S(16, k) = Samples(k).MeanM
                S(17, k) = Samples(k).SBTnDescription
                S(18, k) = Samples(k).SBTn
                'std
                S(19, k) = Samples(k).StdDevSu
                S(20, k) = Samples(k).StdDevPhi
                S(21, k) = Samples(k).StdDevDr
                S(22, k) = Samples(k).StdDevQt
                S(23, k) = Samples(k).StdDevOCR
                S(24, k) = Samples(k).StdDevN60
                S(25, k) = Samples(k).StdDevM
                S(26, k) = Samples(k).StdDevKsbt
                S(27, k) = Samples(k).StdDevGamma
                S(28, k) = Samples(k).StdDevFriction
                S(29, k) = Samples(k).StdDevG0
                S(30, k) = Samples(k).StdDevSuRatio
                S(31, k) = Samples(k).StdDevEs


            Next k
        End Function

        ''' <summary>
        ''' Builds a 12-column table of raw readings and derived ratios, one row per sample, with
        ''' optional header rows on top. Example: 5 samples (upper bound 4) with a two-row header
        ''' give hOffset 2 and NoRows 6, so header rows 0 and 1 and sample rows 2 to 6. With no
        ''' samples only the header rows are created.
        ''' </summary>
        Public Sub CreateCPTGeneralTable(ByRef S(,) As String, ByRef OptIncludeHeaders As Boolean,
                                       ByRef SingleRowHeader As Boolean, ByRef MyI As ProjectInformation)
            Dim NoSamples As Integer = -1
            Dim hOffset As Integer = 0
            Dim NoRows As Integer
            ' Starts at -1 and is incremented before each write, so it always holds the index of
            ' the row just filled and carries on from the headers into the sample rows.
            Dim hOffset2 As Integer = -1
            Dim J As Integer

            'table depths and samples 
            If OptIncludeHeaders = True Then
                If SingleRowHeader = True Then 'single row header
                    hOffset = 1
                Else
                    hOffset = 2
                End If
            End If
            If Not Samples Is Nothing Then NoSamples = Samples.GetUpperBound(0)

            NoRows = NoSamples + hOffset
            ' Preserve can only resize the last dimension, so a passed-in S whose first bound is
            ' not 11 makes this ReDim fail; an S that is Nothing is simply created.
            ReDim Preserve S(11, NoRows)

            'headers
            If OptIncludeHeaders = True Then
                ' The two-row form puts names in the first row and units in the second, with "-"
                ' marking dimensionless columns 5 to 11.
                If SingleRowHeader = False Then 'Two row header
                    hOffset2 += 1
                    S(0, hOffset2) = "Depth"
                    S(1, hOffset2) = "qc"
                    S(2, hOffset2) = "fs"
                    S(3, hOffset2) = "u2"
                    S(4, hOffset2) = "qt"

                    hOffset2 += 1
                    S(0, hOffset2) = "(" & MyI.UnitL & ")"
                    S(1, hOffset2) = "(" & MyI.UnitS & ")"
                    S(2, hOffset2) = "(" & MyI.UnitS & ")"
                    S(3, hOffset2) = "(" & MyI.UnitS & ")"
                    S(4, hOffset2) = "(" & MyI.UnitS & ")"
                    S(5, hOffset2) = "-"
                    S(6, hOffset2) = "-"
                    S(7, hOffset2) = "-"
                    S(8, hOffset2) = "-"
                    S(9, hOffset2) = "-"
                    S(10, hOffset2) = "-"
                    S(11, hOffset2) = "-"
                Else
                    hOffset2 += 1
                    S(0, hOffset2) = "Depth (" & MyI.UnitL & ")"
                    S(1, hOffset2) = "qc (" & MyI.UnitS & ")"
                    S(2, hOffset2) = "fs (" & MyI.UnitS & ")"
                    S(3, hOffset2) = "u2 (" & MyI.UnitS & ")"
                    S(4, hOffset2) = "qt (" & MyI.UnitS & ")"
                    S(5, hOffset2) = "Rf"
                    S(6, hOffset2) = "Qt"
                    S(7, hOffset2) = "Qtn"
                    S(8, hOffset2) = "Du"
                    S(9, hOffset2) = "Bq"
                    S(10, hOffset2) = "Fr"
                    S(11, hOffset2) = "St"

                End If
            End If
            ' Pressure-type readings get one more decimal than the project setting. For example,
            ' RoundF 2 rounds qc, fs, u2 and qt to 3 places, while depth and the ratios stay at 3.
            Dim RoundNo As Integer = MyI.RoundF + 1
            'Samples
            If NoSamples >= 0 Then
                For J = 0 To NoSamples
                    hOffset2 += 1
                    'depths
                    S(0, hOffset2) = Math.Round(Samples(J).EndDepth, 3)

                    S(1, hOffset2) = Math.Round(Samples(J).MyData.qc, RoundNo)
                    S(2, hOffset2) = Math.Round(Samples(J).MyData.fs, RoundNo)
                    S(3, hOffset2) = Math.Round(Samples(J).MyData.u2, RoundNo)
                    S(4, hOffset2) = Math.Round(Samples(J).MyData.qt, RoundNo)
                    S(5, hOffset2) = Math.Round(Samples(J).MyData.Rf, 3)
                    S(6, hOffset2) = Math.Round(Samples(J).MyData.Q_t, 3)
                    S(7, hOffset2) = Math.Round(Samples(J).MyData.Q_tn, 3)
                    S(8, hOffset2) = Math.Round(Samples(J).MyData.D_u, 3)
                    S(9, hOffset2) = Math.Round(Samples(J).MyData.Bq, 3)
                    S(10, hOffset2) = Math.Round(Samples(J).MyData.Fratio, 3)
                    S(11, hOffset2) = Math.Round(Samples(J).MyData.St, 3)

                Next J
            End If

        End Sub

        ''' <summary>
        ''' Returns a single sample's row in the same 12-column layout and rounding as the sample
        ''' rows of CreateCPTGeneralTable, so callers can build that table row by row. j must be a
        ''' valid index into Samples.
        ''' </summary>
        Public Function CreateCPTTableRawDataRow(ByRef S() As String, ByRef j As Integer,
                                                 ByRef DoRound As Boolean,
                                                 ByRef MyI As ProjectInformation)
            Dim RoundNo As Integer = MyI.RoundF + 1
            ReDim S(11)
            'rawdata

            S(0) = Math.Round(Samples(j).EndDepth, 3)

            S(1) = Math.Round(Samples(j).MyData.qc, RoundNo)
            S(2) = Math.Round(Samples(j).MyData.fs, RoundNo)
            S(3) = Math.Round(Samples(j).MyData.u2, RoundNo)
            S(4) = Math.Round(Samples(j).MyData.qt, RoundNo)

            S(5) = Math.Round(Samples(j).MyData.Rf, 3)
            S(6) = Math.Round(Samples(j).MyData.Q_t, 3)
            S(7) = Math.Round(Samples(j).MyData.Q_tn, 3)
            S(8) = Math.Round(Samples(j).MyData.D_u, 3)
            S(9) = Math.Round(Samples(j).MyData.Bq, 3)
            S(10) = Math.Round(Samples(j).MyData.Fratio, 3)
            S(11) = Math.Round(Samples(j).MyData.St, 3)

        End Function
        ''' <summary>
        ''' Gives a single sample's 32 summary fields in the field order of CreateCPTTable, but
        ''' rounded. The Ri values are all 7, so by default every number keeps 7 decimals. MeanIc,
        ''' Color and the SBTn fields are copied unrounded.
        ''' </summary>
        Public Function CreateCPTTableSample(ByRef S() As String, ByRef j As Integer,
                                             ByRef DoRound As Boolean,
                                             ByRef MyI As ProjectInformation)
            Dim Ri1 As Integer = 7
            Dim Ri2 As Integer = 7
            Dim Ri3 As Integer = 7
            Dim Ri4 As Integer = 7
            Dim Ri5 As Integer = 7
            Dim Ri6 As Integer = 7

            ReDim S(31)
            'Headers
            'depths
            S(0) = Math.Round(Samples(j).StartDepth, Ri1)
            S(1) = Math.Round(Samples(j).EndDepth, Ri1)
            'Color
            S(2) = Samples(j).Color
            'Stress combined 
            S(3) = Math.Round(Samples(j).MeanQt, Ri3)
            S(4) = Math.Round(Samples(j).MeanFriction, Ri2)
            S(5) = Math.Round(Samples(j).MeanPhi, Ri6)
            S(6) = Math.Round(Samples(j).MeanSu, Ri2)
            'Densities
            S(7) = Math.Round(Samples(j).MeanGamma, Ri5)
            'Combined parameters
            S(8) = Math.Round(Samples(j).MeanOCR, Ri3)
            S(9) = Math.Round(Samples(j).MeanEs, Ri3)
            S(10) = Math.Round(Samples(j).MeanDr, 7)
            S(11) = Math.Round(Samples(j).MeanN60, 7)
            S(12) = Samples(j).MeanIc
            S(13) = Math.Round(Samples(j).MeanG0, 7)
            S(14) = Math.Round(Samples(j).MeanKsbt, Ri4)
            S(15) = Math.Round(Samples(j).MeanSuRatio, 7)
            S(16) = Math.Round(Samples(j).MeanM, 7)
            S(17) = Samples(j).SBTnDescription
            S(18) = Samples(j).SBTn
            'std
            S(19) = Math.Round(Samples(j).StdDevSu, Ri2)
            S(20) = Math.Round(Samples(j).StdDevPhi, Ri6)
            S(21) = Math.Round(Samples(j).StdDevDr, 7)
            S(22) = Math.Round(Samples(j).StdDevQt, Ri3)
            S(23) = Math.Round(Samples(j).StdDevOCR, 7)
            S(24) = Math.Round(Samples(j).StdDevN60, 7)
            S(25) = Math.Round(Samples(j).StdDevM, 7)
            S(26) = Math.Round(Samples(j).StdDevKsbt, Ri4)
            S(27) = Math.Round(Samples(j).StdDevGamma, Ri5)
            S(28) = Math.Round(Samples(j).StdDevFriction, Ri2)
            S(29) = Math.Round(Samples(j).StdDevG0, 7)
            S(30) = Math.Round(Samples(j).StdDevSuRatio, 7)
            S(31) = Math.Round(Samples(j).StdDevEs, Ri3)
            ' Recomputes the same fields at display precision. Depths and unit weight use 2
            ' places; Qt, friction, Su, OCR, Es and their deviations use RoundF; phi keeps Ri6
            ' (7); the rest use 3.
            If DoRound Then ' overwrite the rounding
                'depths
                S(0) = Math.Round(Samples(j).StartDepth, 2)
                S(1) = Math.Round(Samples(j).EndDepth, 2)
                'Color
                S(2) = Samples(j).Color
                'Stress combined 
                S(3) = Math.Round(Samples(j).MeanQt, MyI.RoundF)
                S(4) = Math.Round(Samples(j).MeanFriction, MyI.RoundF)
                S(5) = Math.Round(Samples(j).MeanPhi, Ri6)
                S(6) = Math.Round(Samples(j).MeanSu, MyI.RoundF)
                'Densities
                S(7) = Math.Round(Samples(j).MeanGamma, 2)
                'Combined parameters
                S(8) = Math.Round(Samples(j).MeanOCR, MyI.RoundF)
                S(9) = Math.Round(Samples(j).MeanEs, MyI.RoundF)
                S(10) = Math.Round(Samples(j).MeanDr, 3)
                S(11) = Math.Round(Samples(j).MeanN60, 3)
                S(12) = Samples(j).MeanIc
                S(13) = Math.Round(Samples(j).MeanG0, 3)
                S(14) = Math.Round(Samples(j).MeanKsbt, 3)
                S(15) = Math.Round(Samples(j).MeanSuRatio, 3)
                S(16) = Math.Round(Samples(j).MeanM, 3)
                S(17) = Samples(j).SBTnDescription
                S(18) = Samples(j).SBTn
                'std
                S(19) = Math.Round(Samples(j).StdDevSu, MyI.RoundF)
                S(20) = Math.Round(Samples(j).StdDevPhi, 3)
                S(21) = Math.Round(Samples(j).StdDevDr, 3)
                S(22) = Math.Round(Samples(j).StdDevQt, MyI.RoundF)
                S(23) = Math.Round(Samples(j).StdDevOCR, 3)
                S(24) = Math.Round(Samples(j).StdDevN60, 3)
                S(25) = Math.Round(Samples(j).StdDevM, 3)
                S(26) = Math.Round(Samples(j).StdDevKsbt, 3)
                S(27) = Math.Round(Samples(j).StdDevGamma, 2)
                S(28) = Math.Round(Samples(j).StdDevFriction, MyI.RoundF)
                S(29) = Math.Round(Samples(j).StdDevG0, 3)
                S(30) = Math.Round(Samples(j).StdDevSuRatio, 3)
                S(31) = Math.Round(Samples(j).StdDevEs, MyI.RoundF)

            End If
        End Function
#End Region


#Region "import data from a a cpt files"
        ''' <summary>
        ''' nFile must be a file number already opened for input. The first two lines are read and
        ''' ignored. After that, lines that are empty or Nothing, that start with "=======" or with
        ''' character &amp;H1A are skipped. A "Units" line converts the samples read so far, and
        ''' every four-field comma line becomes one sample.
        ''' </summary>
        Public Sub ImportGregDrillingRecord(ByRef nFile As Integer, ByRef MyI As ProjectInformation)
            'OK this time the file is reasonably straightforward, however we will need to use the units designations... which always makes the creation of robust code complicated
            Dim MyLine As String
            Dim SS() As String ' temporary string array used to read in the file
            Dim iMax As Integer = -1
            Dim LastDepth As Double

            'read the header information and then populate the arrays
            MyLine = LineInput(nFile) 'file type eg. Drili_tcd or something
            SS = LineInput(nFile).Split(CChar(" ")) 'GregR 2.3 dd_mmm_yy ' probably ot important
            Do Until EOF(nFile)
                MyLine = LineInput(nFile)
                If MyLine Is Nothing Then
                    'do Nothing
                ElseIf MyLine.StartsWith("=======") = True Then
                    'do Nothing 
                ElseIf MyLine.StartsWith(ChrW(&H1A)) = True Then
                    'do nothing
                ElseIf MyLine.StartsWith("Units") = True Then ' I freakin hate doing this
                    ' Drops the first seven characters, the five of "Units" plus two more, then
                    ' splits the rest on commas. Element 0 is the length unit and elements 1 to 3
                    ' are the qc, fs and u2 pressure units.
                    MyLine = MyLine.Remove(0, 7)
                    Dim SS2() As String = MyLine.Split(CChar(","))
                    Call HandleGregUnits(SS2, MyI)
                    ' Reads the line after the Units line here, so that it is never taken for a
                    ' data line.
                    SS = LineInput(nFile).Split(CChar(":"))
                    SS = SS(0).Split(CChar(","))
                ElseIf MyLine.Length = 0 Then
                    'continue for another reading
                Else 'what is left will be greg's cpt data beings
                    SS = MyLine.Split(CChar(","))
                    ' Lines with any other field count are ignored, so header or comment lines
                    ' that hold commas do not create samples.
                    If SS.Length = 4 Then
                        ' The point is appended before parsing so ReadGregSample can fill it in
                        ' place. Each sample after the first starts where the previous accepted or
                        ' rejected sample ended. For example, end depths 0.02 then 0.04 give the
                        ' second sample StartDepth 0.02.
                        AddCPTlogPoint()
                        iMax = Samples.GetUpperBound(0)
                        Dim GoodRead As Boolean = ReadGregSample(SS, Samples(iMax))
                        If iMax > 0 Then Samples(iMax).StartDepth = LastDepth 'gets the previous depth
                        'test for an end of file marker.. I must have had one in the file somehow
                        If GoodRead = False Then 'reset the maximum and remove the last sample point
                            LastDepth = Samples(iMax).EndDepth
                            iMax = Samples.GetUpperBound(0)
                            iMax = iMax - 1
                            If iMax < 0 Then
                                Samples = Nothing
                            Else
                                ReDim Preserve Samples(iMax)
                            End If

                        Else
                            LastDepth = Samples(iMax).EndDepth
                        End If

                    End If

                End If

            Loop

        End Sub
        ''' <summary>
        ''' Each call copies the array into one a single element longer. The new slot gets a fresh
        ''' CPTlogPoint, so callers can write to Samples(upper bound) at once.
        ''' </summary>
        Public Sub AddCPTlogPoint()
            If Samples Is Nothing Then
                ReDim Preserve Samples(0)
                Samples(0) = New CPTlogPoint
            Else
                Dim J As Integer = Samples.GetUpperBound(0) + 1
                ReDim Preserve Samples(J)
                Samples(J) = New CPTlogPoint
            End If
        End Sub
        ''' <summary>
        ''' Parses depth, qc, fs and u2 from the first four fields into C1 with CDbl, which follows
        ''' the current culture and throws on a non-numeric field. It returns False only for the
        ''' exact reading qc 0.01, fs 0 and u2 0, which the import treats as a sample to discard.
        ''' </summary>
        Private Function ReadGregSample(ByRef S1() As String, ByRef C1 As CPTlogPoint) As Boolean
            C1.EndDepth = CDbl(S1(0))
            C1.MyData.qc = CDbl(S1(1))
            C1.MyData.fs = CDbl(S1(2))
            C1.MyData.u2 = CDbl(S1(3))
            If C1.MyData.qc = 0.01 And C1.MyData.fs = 0.0 And C1.MyData.u2 = 0.0 Then
                Return False
            Else
                Return True
            End If

        End Function
        ''' <summary>
        ''' MyTYP gives a field code for each column of S1: 0 for depth, 1 for qt, 2 for fs, 3 for
        ''' u2 and 4 for qc. Columns with any other code are skipped, and MyTYP needs at least as
        ''' many entries as S1.
        ''' </summary>
        Private Sub ReadTabFile(ByRef S1() As String, ByRef C1 As CPTlogPoint, ByRef MyTYP() As Integer)
            Dim J As Integer
            For J = 0 To S1.GetUpperBound(0)
                Select Case MyTYP(J)
                    Case 0
                        C1.EndDepth = CDbl(S1(J))
                    Case 1
                        C1.MyData.qt = CDbl(S1(J))
                    Case 2
                        C1.MyData.fs = CDbl(S1(J))
                    Case 3
                        C1.MyData.u2 = CDbl(S1(J))
                    Case 4
                        C1.MyData.qc = CDbl(S1(J))
                End Select
            Next J
        End Sub

        ''' <summary>
        ''' Maps the file's length unit to 0 for "metres" or 1 for "feet". Any other text leaves the
        ''' Integer default 0, so it is treated as metres. Pressure units get their codes from
        ''' ReturnUnitStress.
        ''' </summary>
        Private Sub HandleGregUnits(ByRef S1() As String, ByRef MyI As ProjectInformation)
            Dim LengthUnitType As Integer
            Select Case S1(0) 'need to check but I think this is it
                Case "metres"
                    LengthUnitType = 0
                Case "feet"
                    LengthUnitType = 1            ' feets
            End Select

            Dim PressureII As Integer = ReturnUnitStress(S1(1)) 'always qc
            Dim PressureF As Integer = ReturnUnitStress(S1(2)) 'always fs
            Dim PressureB As Integer = ReturnUnitStress(S1(3)) 'always u2
            ' The targets default to length code 1 and pressure code 2, and only KPA_metres
            ' changes them, to 0. The other listed unit systems keep the defaults.
            Dim NewL As Integer = 1
            Dim NewP1 As Integer = 2
            Dim NewP2 As Integer = 2
            Dim NewP3 As Integer = 2
            Select Case MyI.UnitSystem
                Case EnumUnitSystem.KPA_metres
                    NewL = 0
                    NewP1 = 0
                    NewP2 = 0
                    NewP3 = 0
                Case EnumUnitSystem.TSF_feet
                Case EnumUnitSystem.PSI_feet
                Case EnumUnitSystem.KSF_feet
                Case EnumUnitSystem.KPA_feet
            End Select
            'Change everything into meters
            Dim J As Integer
            ' Converts, in place, every sample read so far, including StartDepth. For example, a
            ' file in feet and tsf with a KPA_metres project calls ConvertLength(x, 1, 0) and
            ' ConvertPressure(x, 1, 0).
            For J = 0 To Samples.GetUpperBound(0)
                Samples(J).StartDepth = ConvertLength(Samples(J).StartDepth, LengthUnitType, NewL)
                Samples(J).EndDepth = ConvertLength(Samples(J).EndDepth, LengthUnitType, NewL)
                Samples(J).MyData.qc = ConvertPressure(Samples(J).MyData.qc, PressureII, NewP1)
                Samples(J).MyData.fs = ConvertPressure(Samples(J).MyData.fs, PressureF, NewP2)
                Samples(J).MyData.u2 = ConvertPressure(Samples(J).MyData.u2, PressureB, NewP3)
            Next J
        End Sub
        ''' <summary>
        ''' Strips parentheses and then matches a few fixed spellings, so "(kPa)" gives 0. Text that
        ''' matches none of them falls back to 1. Length spellings return 5 for feet and 6 for
        ''' metres, outside the 0 to 4 pressure range listed below.
        ''' </summary>
        Private Function ReturnUnitStress(ByRef s1 As String) As Integer
            'comment: this one is a little trickier... since the original program seems to have written in some option for .. feweet but did they use in mpa and tsf and ksf???
            ReturnUnitStress = 1 '0 - KPA, 1 - TSF, 2 - KSF, 3 - PSI, 4 - MPa
            Dim S2 As String = s1.Replace("(", "")
            S2 = S2.Replace(")", "")
            'incase changed
            Select Case S2 'need to check but I think this is it
                Case "tsf", "TSF"
                    ReturnUnitStress = 1
                Case "ksf", "KSF"
                    ReturnUnitStress = 2
                Case "psi", "PSI"
                    ReturnUnitStress = 3
                Case "kPa", "KPA", "KPa"
                    ReturnUnitStress = 0
                Case "MPa", "MPA", "Mpa"
                    ReturnUnitStress = 4
                Case "m", "meters", "M"
                    ReturnUnitStress = 6
                Case "ft", "FT", "feet"
                    ReturnUnitStress = 5

            End Select

        End Function
#End Region


        'class end
    End Class 'CPTlog

End Module


'namespace end
End Namespace
