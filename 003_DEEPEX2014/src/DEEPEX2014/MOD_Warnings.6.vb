' Scans calculated results of a deep-excavation design section and adds warnings for wall moment
' and shear capacity, wall shear reinforcement, slope safety factors, wale beam stress and steeply
' inclined supports. Each check builds its warning from a template in STW at a fixed index and
' passes it with the output list W to AddFromStandardWarning. Several checks then edit W(W.Count -
' 1), so they rely on that call putting the new warning last in W. The templates come from
' LoadWarnings, which reads a tab-delimited text file and converts recommended values to the
' project's units, so STW must be loaded before any check runs.
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_Warnings
    ''' <summary>
    ''' For each active index i, finds the worst demand-to-capacity ratio over all elements a for
    ''' four cases: negative moment, positive moment, positive shear and negative shear. A ratio
    ''' above 1 adds one warning per case, carrying the absolute demand at the element that set that
    ''' worst ratio. Example: MI = -120 with MultR = 100 gives D = 1.2, so template 89 is added with
    ''' value 120.
    ''' </summary>
    Sub Warnings_WallElementCapacity(ByRef MyW As WallElement, ByRef DS_Index As Integer, ByRef Windex As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef iELEM As Integer)
        Dim i, a, i1 As Integer
        Dim MaxMI_DXreq As Double
        Dim MaxMI_SXreq As Double
        Dim MaxVI_SXreq As Double
        Dim MaxVI_DXreq As Double
        '-DESIGN FAILURE-----------------------------------------------'-----------------------------
        'MAX POSITIVE BM FOR EACH WALL DUE TO SAGGING RIGHT TO WALL--'-----------------------------
        'MAX NEGATIVE BM FOR EACH WALL DUE TO SAGGING LEFT----'------------------------------
        'MAX POSITIVE Shear------isive SHEAR FOR EACH WALL DUE TO RIGHT DIRECTION LOADING
        'MAX NEGATIVE SHEAR FOR EACH WALL DUE TO FORCES APPLIED FROM THE LEFT
        Dim iTYPE As Integer
        Dim MaxMIdx, MaxMIsx, MaxVIsx, MaxVIdx As Double
        Dim IMIdx, IMIsx As Integer
        Dim IVIsx, IVIdx As Integer
        Dim D As Double
        Try
            For i = 0 To MyW.IsActive.GetUpperBound(0)
                If Not MyW.IsActive(i) Then Continue For
                ' The four ratio maxima start at zero for each i, so only a positive ratio is
                ' recorded and a case with no nonzero demand adds no warning.
                MaxMIsx = 0.0# : MaxMIdx = 0 : MaxVIdx = 0.0# : MaxVIsx = 0.0#
                MaxMI_SXreq = 0.0# : MaxMI_DXreq = 0.0#
                For a = 0 To MyW.EL.GetUpperBound(0)
                    D = 0.0#
                    Try
                        ' Negative moments are compared with MultR and feed the template 89 check;
                        ' positive moments are compared with MultL and feed template 88. A zero
                        ' moment matches neither branch and is skipped.
                        If MyW.MI(a, i) < 0 Then
                            iTYPE = 1
                            'Positive Moment Definition (for unit width)
                            If MyW.MultR(a, i) > 0 Then D = Math.Abs(MyW.MI(a, i) / MyW.MultR(a, i)) Else D = 1000
                            ' The comparison is strict, so on equal ratios the first element keeps
                            ' its stored demand.
                            If MaxMIdx < D Then
                                IMIdx = i
                                MaxMIdx = Math.Max(MaxMIdx, D) 'Max f tension
                                MaxMI_DXreq = Math.Abs(MyW.MI(a, i))
                            End If
                        ElseIf MyW.MI(a, i) > 0 Then
                            iTYPE = -1
                            If MyW.MultL(a, i) > 0 Then D = Math.Abs(MyW.MI(a, i) / MyW.MultL(a, i)) Else D = 1000
                            If MaxMIsx < D Then
                                IMIsx = i
                                MaxMIsx = Math.Max(MaxMIsx, D)
                                MaxMI_SXreq = Math.Abs(MyW.MI(a, i))
                            End If
                        End If
                        If MyW.MJ(a, i) <> MyW.MI(a, i) Then
                            If MyW.MJ(a, i) < 0 Then
                                iTYPE = 1
                                'Positive Moment Definition (for unit width)
                                If MyW.MultR(a, i) > 0 Then D = Math.Abs(MyW.MJ(a, i) / MyW.MultR(a, i)) Else D = 1000
                                If MaxMIdx < D Then
                                    IMIdx = i
                                    MaxMIdx = Math.Max(MaxMIdx, D) 'Max f tension
                                    MaxMI_DXreq = Math.Abs(MyW.MJ(a, i))
                                End If
                            ElseIf MyW.MJ(a, i) > 0 Then
                                iTYPE = -1
                                If MyW.MultL(a, i) > 0 Then D = Math.Abs(MyW.MJ(a, i) / MyW.MultL(a, i)) Else D = 1000
                                If MaxMIsx < D Then
                                    IMIsx = i
                                    MaxMIsx = Math.Max(MaxMIsx, D)
                                    MaxMI_SXreq = Math.Abs(MyW.MJ(a, i))
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    Try
                        ' Positive shear is measured against VultR and tracked for template 91;
                        ' negative shear is measured against VultL and tracked for template 90.
                        If MyW.VI(a, i) > 0 Then
                            iTYPE = 1
                            If MyW.VultR(a, i) > 0 Then D = Math.Abs(MyW.VI(a, i) / MyW.VultR(a, i)) Else D = 1000
                            If MaxVIsx < D Then
                                IVIsx = i
                                MaxVIsx = Math.Max(MaxVIsx, D)
                                MaxVI_SXreq = Math.Abs(MyW.VI(a, i))
                            End If
                        ElseIf MyW.VI(a, i) < 0 Then
                            iTYPE = -1
                            If MyW.VultL(a, i) > 0 Then D = Math.Abs(MyW.VI(a, i) / MyW.VultL(a, i)) Else D = 1000
                            If MaxVIdx < D Then
                                IVIdx = i
                                MaxVIdx = Math.Max(MaxVIdx, D)
                                MaxVI_DXreq = Math.Abs(MyW.VI(a, i))
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    ' D is cleared between the I-end and J-end shear checks. It is compared only
                    ' inside branches that have just assigned it.
                    D = 0
                    Try
                        If MyW.VJ(a, i) > 0 Then
                            iTYPE = 1
                            If MyW.VultR(a, i) > 0 Then D = Math.Abs(MyW.VJ(a, i) / MyW.VultR(a, i)) Else D = 1000
                            If MaxVIsx < D Then
                                IVIsx = i
                                MaxVIsx = Math.Max(MaxVIsx, D)
                                MaxVI_SXreq = Math.Abs(MyW.VJ(a, i))

                            End If
                        ElseIf MyW.VJ(a, i) < 0 Then
                            iTYPE = -1
                            If MyW.VultL(a, i) > 0 Then D = Math.Abs(MyW.VJ(a, i) / MyW.VultL(a, i)) Else D = 1000
                            If MaxVIdx < D Then
                                IVIdx = i
                                MaxVIdx = Math.Max(MaxVIdx, D)
                                MaxVI_DXreq = Math.Abs(MyW.VJ(a, i))

                            End If
                        End If
                    Catch ex As Exception

                    End Try

                Next a


                ' A worst ratio above 1.0 means demand exceeds capacity. The reported value is the
                ' demand rounded to 3 decimals, not the ratio.
                If MaxMIsx > 1.0# Then
                    '12 maximum positive BM exceeding material limit, max tension
                    i1 = 88
                    STW(i1).AddFromStandardWarning(W, STW(i1), DS_Index, Windex, IMIsx, iELEM, "", Math.Round(MaxMI_SXreq, 3), "")
                End If

                If MaxMIdx > 1.0# Then
                    '13 maximum negative BM exceeding material limit
                    i1 = 89
                    STW(i1).AddFromStandardWarning(W, STW(i1), DS_Index, Windex, IMIdx, iELEM, "", Math.Round(MaxMI_DXreq, 3), "")
                End If

                If MaxVIdx > 1.0# Then
                    'V21 maximum shear sag to left exceeding material limit
                    i1 = 90
                    STW(i1).AddFromStandardWarning(W, STW(i1), DS_Index, Windex, IVIdx, iELEM, "", Math.Round(MaxVI_DXreq, 3), "")
                End If

                If MaxVIsx > 1.0# Then
                    '14 maximum shear sag to right exceeding material limit
                    i1 = 91
                    STW(i1).AddFromStandardWarning(W, STW(i1), DS_Index, Windex, IVIsx, iELEM, "", Math.Round(MaxVI_SXreq, 3), "")
                End If
            Next i

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' For each active index whose shear reinforcement check is enabled, compares the result flags
    ''' with the stirrup spacing Sv of the first diaphragm in the wall section
    ''' WSEC(WallProperty(i)). It can add template 85 for too little shear area, 86 for spacing
    ''' above the maximum and 87 for spacing below the minimum. Each warning's Recommend is set to
    ''' the limit. There is no error handler here, so an exception reaches the caller.
    ''' </summary>
    Sub Warnings_WallElementReinforcement(ByRef WL As WallElement, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer, ByRef iW As Integer, ByRef WSEC() As Wall, ByVal iWEL As Integer)
        Dim i, j As Integer
        Dim isOK As Boolean

        Dim D As Double

        For i = 0 To WL.IsActive.GetUpperBound(0)
            If Not WL.IsActive(i) Then Continue For
            Dim icela As Integer = WL.WallProperty(i)
            If WL.Shear_ReinforcementIsChecked(i) Then
                j = 85
                D = 0
                isOK = WL.Shear_MeetsMinArea(i)
                ' The minimum-area warning needs both a failed area flag and a code minimum of
                ' zero or more. Its value stays 0, and the code minimum, rounded to 5 decimals,
                ' becomes the recommendation.
                If Not isOK And WL.Shear_MinShearAreaCode(i) >= 0 Then
                    ' The wall number in the subject text is iW + 1, one-based, while iWEL is
                    ' printed as passed.
                    STW(j).AddFromStandardWarning(W, STW(j), DS_Index, 0, -1, iW, " (" & iW + 1 & " Wall)", D, " (" & iWEL & " Wall element)")
                    '1 Minimum shear area Detected
                    W(W.Count - 1).Recommend = Math.Round(WL.Shear_MinShearAreaCode(i), 5)

                End If
                isOK = WL.Shear_MeetsSpacing(i)

                ' The spacing bounds are tested only when the spacing flag fails. A limit of zero
                ' or less turns that bound off. Example: Sv = 0.30 with Shear_MaxSpaceV = 0.25
                ' adds template 86 with value 0.3 and recommendation 0.25.
                If Not isOK Then
                    j = 86
                    '2  Detected maximum shear reinforcement spacing
                    If WSEC(icela).Diaphragm(0).Sv > WL.Shear_MaxSpaceV(i) And WL.Shear_MaxSpaceV(i) > 0 Then
                        D = Math.Round(WSEC(icela).Diaphragm(0).Sv, 5)
                        STW(j).AddFromStandardWarning(W, STW(j), DS_Index, 0, -1, iW, " (" & iW + 1 & " Wall)", D, " (" & iWEL & " Wall element)")
                        W(W.Count - 1).Recommend = Math.Round(WL.Shear_MaxSpaceV(i), 5)
                    End If

                    j = 87
                    If WSEC(icela).Diaphragm(0).Sv < WL.Shear_MinSpaceV(i) And WL.Shear_MinSpaceV(i) > 0 Then
                        D = Math.Round(WSEC(icela).Diaphragm(0).Sv, 5)
                        STW(j).AddFromStandardWarning(W, STW(j), DS_Index, 0, -1, iW, " (" & iW + 1 & " Wall)", D, " (" & iWEL & " Wall element)")
                        '3 Detected minimum shear reinforcement spacing
                        W(W.Count - 1).Recommend = Math.Round(WL.Shear_MinSpaceV(i), 5)

                    End If

                End If

            End If
        Next i
    End Sub
    ''' <summary>
    ''' For each stage with slope stability results, compares the critical rotational safety factor
    ''' FSrot with a threshold. The threshold is 1, or the stage's suggested minimum when that is
    ''' positive, in which case the description names that minimum. Only Staging(0) is read.
    ''' Example: a suggested minimum of 1.3 with FSrot = 1.25 adds a vital warning with value 1.25.
    ''' On Error GoTo jumps to the end of the sub, so one error stops the checks for all later
    ''' stages.
    ''' </summary>
    Sub Warnings_SlopeStability(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef Windex As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning))
        Dim s As String
        On Error GoTo L0
        With STW
            Dim j As Integer
            Dim MinFs As Double = 1
            Dim wN As New Warning
            j = 21
            ' The upper bound is inclusive, so the loop covers GetNumberOfStages + 1 stage
            ' indices.
            For i1 As Integer = 0 To DS.GetNumberOfStages
                If DS.Staging(0).S(i1).SlopeStabIsCalculated Then
                    ' The same wN object is reused. Copy is given template 21 and wN at each
                    ' qualifying stage before that stage's threshold, description and Vital flag
                    ' are set.
                    wN.Copy(STW(j), wN)
                    MinFs = 1
                    If DS.Staging(0).S(i1).FSslopeMinSuggested > 0 Then
                        wN.ValueRec = DS.Staging(0).S(i1).FSslopeMinSuggested
                        MinFs = DS.Staging(0).S(i1).FSslopeMinSuggested
                        wN.Description = ("Current Slope FS appears to be smaller than suggested slope FS depends on the conditions examined. Current code may have more than one suggested minimum value of global FS= ") & DS.Staging(0).S(i1).FSslopeMinSuggested

                    End If
                    wN.Vital = True

                    If DS.Staging(0).S(i1).SLPcrit.FSrot < MinFs Then
                        wN.AddFromStandardWarning(W, wN, DS_Index, 0, i1, 21, s, Math.Round(DS.Staging(0).S(i1).SLPcrit.FSrot, 3), " ")
                    End If

                End If

            Next i1
        End With
L0:
    End Sub
    ''' <summary>
    ''' Adds template 93 for every wale and beam index whose StressCheck ratio exceeds 1.0. The
    ''' location text gives the elevation, x and support index. Advice is appended to the
    ''' recommendation, and ValueRec is set to 1, the allowed ratio. Example: StressCheck = 1.2345
    ''' is reported as 1.235 (rounded to 3 decimals). It returns at once when there are no wale
    ''' beams.
    ''' </summary>
    Sub Warnings_WaleBeams(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning))
        Dim i As Integer
        If DS.WaleBeams.Count = 0 Then Exit Sub
        Try
            With STW
                Dim i1 As Integer = DS.GetNumberOfStages
                Dim dF As Double
                Dim files, wa As String
                For iwale = 0 To DS.WaleBeams.Count - 1
                    For ibeam = 0 To DS.WaleBeams(iwale).IsActive.GetUpperBound(0)

                        If DS.WaleBeams(iwale).StressCheck(ibeam) > 1.0 Then
                            wa = ""
                            files = ""
                            files = "Wale beam at El. " & Math.Round(DS.WaleBeams(iwale).z, 3) & DS.ProjectInfo.UnitL & ", x= " & Math.Round(DS.WaleBeams(iwale).x, 3)
                            files = files & ", on support index: " & DS.WaleBeams(iwale).Supportindex
                            i = 93
                            ' The ratio is rounded and then made positive, so a negative ratio
                            ' never reaches this line; only ratios above 1 pass the check above.
                            dF = Math.Abs(Math.Round(DS.WaleBeams(iwale).StressCheck(ibeam), 3))
                            .Item(i).AddFromStandardWarning(W, .Item(i), DS_Index, DS.WaleBeams(iwale).Wallindex, ibeam, iwale, files, dF, wa)
                            W(W.Count - 1).Recommend = W(W.Count - 1).Recommend & ". Increase wale section properties, area, moment of inertia or reinforcement."
                            W(W.Count - 1).ValueRec = 1
                        End If
                    Next ibeam
                Next iwale
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Looks for a support of a listed Type whose angle is steeper than 30 degrees by comparing
    ''' tangents. For angles within ±90 degrees this is the same as |angle| &gt; 30, since the
    ''' tangent rises on that range. Example: angle -35 gives tan 35° ≈ 0.700 &gt; tan 30° ≈ 0.577.
    ''' The search stops at the first match, so a section gets at most one such warning, carrying
    ''' that support's angle.
    ''' </summary>
    Sub Warnings_SupportWallAxial(ByRef DS As DesignSection, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef DS_Index As Integer)
        'If there supports with angle agin horizontals grater that 30deg
        'Then calculates warning

        Dim bHasSupportWithLargeAxial As Boolean = False
        ' Only supports whose Type is one of these codes are checked; others are ignored whatever
        ' their angle.
        Dim AxT As New List(Of Integer) From {0, 7, 5}
        'Takes the angle of support axial forces with the angle asked
        Dim SupAg As Double = 0
        Try
            Dim rad30, deg30 As Double : deg30 = 30.0# : rad30 = Math.Tan(RAD(deg30))
            For Each s In DS.Supports
                If AxT.Contains(s.Type) Then
                    Dim curA As Double = Math.Tan(Math.Abs(RAD(s.Angle)))
                    If curA > rad30 Then
                        SupAg = s.Angle
                        bHasSupportWithLargeAxial = True
                        Exit For
                    End If
                End If
            Next
            If bHasSupportWithLargeAxial Then Warnings_SupportWallAxialIncline(DS, DS_Index, W, STW, DS.ProjectInfo, SupAg)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds template 98 once, with the fixed message as both the subject text and the trailing
    ''' text. The value is the signed angle rounded to 3 decimals with " deg" appended. The three
    ''' index arguments are passed as -1.
    ''' </summary>
    Sub Warnings_SupportWallAxialIncline(ByRef DS As DesignSection, ByRef DS_Index As Integer, ByRef W As List(Of Warning), ByRef STW As List(Of Warning), ByRef MyI As ProjectInformation, ByRef val As Double)
        Try
            Dim m As String
            Dim i1 As Integer = 98
            m = ("Supports are inclined more than 30 degrees from horizontal. Axial loads should be included in wall design")
            STW(i1).AddFromStandardWarning(W, STW(i1), DS_Index, -1, -1, -1, m, Math.Round(val, 3) & " deg", m)


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When VersionRelease is set and RunsDX is positive, marks calculated state as out of date.
    ''' Each design section that reports as calculated gets CalculationState 2, the 3D frame flag is
    ''' cleared, and every entry of the systematic3d IsCalculated array is set to 0. When either
    ''' condition fails, nothing changes.
    ''' </summary>
    Public Sub CheckDeepExcavationStabilityChecks502(ByRef P3 As Project3D_Deep)
        'From version up to 5.02 some calculations are reseted....
        If Not VersionRelease Then Exit Sub
        If RunsDX > 0 Then

            For Each DS In P3.DesignSections
                If DS.IsCalculated Then
                    DS.CalculationState = 2
                End If
            Next
            P3.Frame3DisCalculated = False

            If P3.systematic3d IsNot Nothing Then
                If P3.systematic3d.IsCalculated IsNot Nothing Then ArraySetVal(P3.systematic3d.IsCalculated, 0)

            End If
        End If

    End Sub

    Partial Public Class Warning
        Public BaseID As Integer = -1
        Public Type As Integer = -1
        Public Name As String = "N/A"
        Public Subject As String = "N/A"
        Public SubjectType As Double = 0
        Public AnalysisType As Integer = 0
        Public Description As String = "N/A"
        Public Recommend As String = "N/A"
        Public ActionDirection As Double = 0
        ''' <summary>
        ''' MyU is the one-based unit system the template's ValueRec is written in. Values below 1
        ''' stop ModifyUnit from converting it.
        ''' </summary>
        Public MyU As Integer = 0
        ''' <summary>
        ''' ValueRec is kept as a string and holds the recommended limit. ModifyUnit reads it back
        ''' as a number, so a non-numeric value is never converted.
        ''' </summary>
        Public ValueRec As String = "N/A"
        Public UnitType As String = "N/A"
        Public Comparison As String = "N/A"
        Public ActionLauches As String = "N/A"
        Public DSindex As Integer = 0
        Public WLindex As Integer = 0
        Public Index As Integer
        Public StageNo As Integer = 0
        Public Value As String = "N/A"
        Public Critical As Boolean = False
        Public Vital As Boolean
        Public IsResolved As Boolean = False

        ''' <summary>
        ''' Replaces W with a new list and reads the Italian table when LanguageN is 1, or the
        ''' English one otherwise, using file number 115. The first line of the file is skipped, so
        ''' W(k) comes from line k + 1. Example: a file of 3 lines gives s = 2 and two warnings. Any
        ''' read or parse error leaves W holding only the warnings added before it.
        ''' </summary>
        Shared Sub LoadWarnings(ByRef LanguageN As Integer, ByRef W As List(Of Warning), ByRef MyUnits As Integer, ByRef U() As UnitConversion)
            Dim fn As String = ParentDirectory & "TXTdata\Warnings\"

            W = New List(Of Warning)
            If LanguageN = 1 Then
                fn = fn & "Warnings_Tab_ITA.txt"
            Else
                fn = fn & "Warnings_Tab_English.txt"
            End If
            Dim f As Integer = 115
            Dim i, s As Integer
            Dim LINE() As String
            Try
                Try
                    ' The file number is closed first so a handle left open by an earlier failed
                    ' load does not stop the open; a failed close is ignored.
                    FileClose(f)
                Catch ex As Exception

                End Try


                FileOpen(f, fn, OpenMode.Input)
                s = -1
                Do Until EOF(f) = True
                    s = s + 1
                    ReDim Preserve LINE(s)
                    ' A tab is appended so the last field, Vital, also ends with the delimiter
                    ' that GetWarningFromLine searches for.
                    LINE(s) = LineInput(f) & vbTab
                Loop
                For i = 1 To s
                    Dim ix As Integer = i - 1
                    Dim newW As New Warning
                    newW.GetWarningFromLine(LINE(i), newW)
                    W.Add(newW)
                Next

                'Modify Units...
                MofifyUnitsForAll(W, MyUnits, U)
            Catch ex As Exception

            End Try
            Try
                FileClose(f)
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Walks the line field by field, taking the text up to each tab and moving indx past it
        ''' and its tab. The fields, in order, are BaseID, Subject, SubjectType, AnalysisType,
        ''' Description, Recommend, ActionDirection, MyU, ValueRec, UnitType, Comparison,
        ''' ActionLauches and Vital. Numeric and Boolean fields are set by Visual Basic's implicit
        ''' string conversion. If a tab is missing, IndexOf returns -1 and Substring throws. The
        ''' catch then keeps the fields already set, and the rest keep their defaults.
        ''' </summary>
        Private Sub GetWarningFromLine(ByRef e As String, ByRef W As Warning)
            'reads warning line from tab txt file and gets the warning
            Dim indx As Integer
            Dim AA As String
            Dim i As Integer
            Dim Del As String = vbTab
            Try

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.BaseID = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.Subject = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.SubjectType = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.AnalysisType = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.Description = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.Recommend = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.ActionDirection = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.MyU = AA
                indx = indx + AA.Length + 1

                'Turning points from commas to decimal points
                i = e.IndexOf(Del, indx)
                ' The recommended value's decimal separator is passed through
                ' Smart_DecimalStringReplace with "." before it is stored.
                AA = e.Substring(indx, i - indx) : Smart_DecimalStringReplace(AA, ".")
                W.ValueRec = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.UnitType = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.Comparison = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.ActionLauches = AA
                indx = indx + AA.Length + 1

                i = e.IndexOf(Del, indx)
                AA = e.Substring(indx, i - indx)
                W.Vital = AA
                indx = indx + AA.Length + 1

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Converts ValueRec from the template's unit system W.MyU to the target MyU, using factors
        ''' from U (indexed from zero, hence the - 1). The result is rounded to the target's digit
        ''' count for that unit type, or to 1 decimal for LENGTH. Example: a source stress factor of
        ''' 1000 and a target of 1 give cf = 1000, so 0.05 becomes 50. Unknown unit types are left
        ''' unchanged.
        ''' </summary>
        Sub ModifyUnit(ByRef W As Warning, ByRef MyU As Integer, ByRef U() As UnitConversion)
            Dim cf As Double
            Dim iV As Integer
            If W.MyU < 1 Then Exit Sub
            If W.MyU = MyU Then Exit Sub
            Select Case W.UnitType.ToUpper
                Case "DISPLACEMENT"
                    cf = U(W.MyU - 1).Dx / U(MyU - 1).Dx
                    iV = U(MyU - 1).rDx
                Case "STRESS"
                    cf = U(W.MyU - 1).S / U(MyU - 1).S
                    iV = U(MyU - 1).rS
                Case "DENSITY"
                    cf = U(W.MyU - 1).g / U(MyU - 1).g
                    iV = U(MyU - 1).rD
                Case "LENGTH"
                    cf = U(W.MyU - 1).L / U(MyU - 1).L
                    iV = 1
                Case Else
                    Exit Sub
            End Select
            W.ValueRec = CDbl(W.ValueRec) * cf
            Dim sd As Double
            sd = W.ValueRec
            W.ValueRec = Math.Round(sd, iV)

        End Sub
        ''' <summary>
        ''' Runs each warning's ModifyUnit on itself with the same target unit system and conversion
        ''' table.
        ''' </summary>
        Shared Sub MofifyUnitsForAll(ByRef W As List(Of Warning), ByRef MyUnit As Integer, ByRef U() As UnitConversion)
            Dim i As Integer
            Try
                ' An exception on one warning, such as a ValueRec that is not numeric, leaves
                ' that warning unconverted and the loop goes on with the later warnings.
                For i = 0 To W.Count - 1
                    Try
                        W(i).ModifyUnit(W(i), MyUnit, U)
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try


        End Sub

    End Class

End Module
End Namespace
