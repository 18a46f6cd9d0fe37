' Keeps paired displacement graphs on matching axis scales, finds monitoring items by tag or
' screen position, renumbers correction indexes after a correction list changes, and turns one
' inclinometer zone into a dated series. The scale helpers read the axis limits already on two
' picker controls, merge them into one shared range, choose tick steps from UnitsDepth, and write
' the same values back to both controls. The horizontal-inclinometer flag decides per call whether
' displacement lies on XAxis (vertical instruments) or YAxis (horizontal ones). The
' Graph_SetSameXscales overloads only merge limits already present on the controls, so the
' controls need limits beforehand, as Graph_ResetMaxMin sets them.
' TimeGraph.GenerateFromInclinometerZone fills VAL and Xdate as parallel arrays from an Inclino's
' readings.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class Saite

#Region "FUNCTIONS regarding GRAPHS"
        ''' <summary>
        ''' Writes fixed starting limits to both graphs: -10..10 with minor step 1 and major step 10
        ''' when UnitsDepth is 0, otherwise -1..1 with steps 0.1 and 1. For a horizontal
        ''' inclinometer these go on the Y axis, and the X axis then spans depth from 0 up to a
        ''' rounded limit.
        ''' </summary>
        Public Sub Graph_ResetMaxMin(ByRef G1 As correlationControl.CorrelationValuePicker, ByRef G2 As correlationControl.CorrelationValuePicker, ByRef MyI As Inclino)        'denotes the min and max of X axis of graph
            Dim minV#
            Dim MaxV#
            ' Nothing for a Double is 0, so in the UnitsDepth = 0 branch the Max calls below give
            ' exactly 1 and 10.
            Dim minSTEP# = Nothing
            Dim MaxSTEP# = Nothing
            If UnitsDepth = 0 Then
                minV = -10
                MaxV = +10
                minSTEP = Max(minSTEP, 1)
                MaxSTEP = Max(MaxSTEP, 10)
            Else
                minSTEP = 0.1
                MaxSTEP = 1
                minV = -1
                MaxV = +1
            End If

            ' Vertical instruments plot displacement along X, so only the X axis is set and the
            ' depth axis keeps its own scale.
            If MyI.IsHorizontalInclinometer = False Then
                G1.GraphControl.GraphPane.XAxis.Scale.Min = minV          ' Min values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP
                G1.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP
                G2.GraphControl.GraphPane.XAxis.Scale.Min = minV          ' Min values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP
                G2.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP
            Else
                Dim limitY# = 5
                ' The value 5 set on the line above is replaced here and again below, so limitY
                ' always comes from DepthMax.
                limitY# = MyI.DepthMax
                If (UnitsDepth = 0) Then
                    ' Rounds up to the next multiple of 2 and is always strictly above DepthMax:
                    ' DepthMax 13 gives Int(7.5)*2 = 14, and DepthMax 14 gives Int(8)*2 = 16.
                    limitY = Int(MyI.DepthMax / 2 + 1) * 2
                Else
                    ' Rounds up to the next multiple of 10 in the same way: DepthMax 13 gives
                    ' Int(2.3)*10 = 20, and DepthMax 20 gives 30.
                    limitY = Int(MyI.DepthMax / 10 + 1) * 10
                End If
                G1.GraphControl.GraphPane.YAxis.Scale.Min = minV          ' Min values of graphs
                G1.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
                G1.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP
                G1.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP
                ' Only Min and Max are set on the depth axis here; its step values are left as the
                ' control already has them.
                G1.GraphControl.GraphPane.XAxis.Scale.Min = 0          ' Min values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.Max = limitY          ' Max values of graphs

                G2.GraphControl.GraphPane.YAxis.Scale.Min = minV          ' Min values of graphs
                G2.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
                G2.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP
                G2.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP
                G2.GraphControl.GraphPane.XAxis.Scale.Min = 0          ' Min values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.Max = limitY          ' Max values of graphs
            End If
        End Sub

        ''' <summary>
        ''' Gives both graphs one displacement range: the lower of the two minima, the higher of the
        ''' two maxima, and the larger of each step size. IsHorizontalB picks the axis, X when False
        ''' and Y when True.
        ''' </summary>
        Public Sub Graph_SetSameXscales(ByRef G1 As correlationControl.CorrelationValuePicker, ByRef G2 As correlationControl.CorrelationValuePicker, ByRef Opt As Boolean, ByRef IsHorizontalB As Boolean) 'places or not a vertical line to denote depth
            Dim minV#
            Dim MaxV#
            Dim minSTEP#
            Dim MaxSTEP#

            If IsHorizontalB = False Then
                minV = Min(G1.GraphControl.GraphPane.XAxis.Scale.Min, G2.GraphControl.GraphPane.XAxis.Scale.Min)
                MaxV = Max(G1.GraphControl.GraphPane.XAxis.Scale.Max, G2.GraphControl.GraphPane.XAxis.Scale.Max)
                ' Taking the larger step keeps tick density no finer than the coarser graph; in
                ' the non-zero UnitsDepth branch below both steps are recomputed and these values
                ' are dropped.
                minSTEP = Max(G1.GraphControl.GraphPane.XAxis.Scale.MinorStep, G2.GraphControl.GraphPane.XAxis.Scale.MinorStep)
                MaxSTEP = Max(G1.GraphControl.GraphPane.XAxis.Scale.MajorStep, G2.GraphControl.GraphPane.XAxis.Scale.MajorStep)

                ' With UnitsDepth = 0 steps are floored at 1 and 10; if that still gives more than
                ' 20 major ticks they jump to 100 and 1000. Example: range -50..250 with major
                ' step 10 gives 300/10 = 30 > 20, so major 1000 and minor 100.
                If UnitsDepth = 0 Then
                    minSTEP = Max(minSTEP, 1)
                    MaxSTEP = Max(MaxSTEP, 10)
                    If (MaxV - minV) / MaxSTEP > 20 Then
                        MaxSTEP = 1000
                        minSTEP = 100
                    End If
                Else
                    ' Otherwise the minor step aims at about 24 divisions, at least 0.1, and is
                    ' truncated to a multiple of 0.1; the major step aims at about 12 divisions,
                    ' at least 1. Example: range -3..3 gives 6/24 = 0.25, truncated to 0.2, and a
                    ' major step of Max(0.5, 1) = 1.
                    minSTEP = Max((MaxV - minV) / 24, 0.1)
                    minSTEP = Int(minSTEP / 0.1) * 0.1
                    MaxSTEP = Max((MaxV - minV) / 12, 1)
                End If

                G1.GraphControl.GraphPane.XAxis.Scale.Min = minV          ' Min values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G1.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
                G2.GraphControl.GraphPane.XAxis.Scale.Min = minV          ' Min values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G2.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
            Else
                ' Same merge and step rules as the X branch above, applied to the Y axis because
                ' horizontal instruments plot displacement vertically.
                minV = Min(G1.GraphControl.GraphPane.YAxis.Scale.Min, G2.GraphControl.GraphPane.YAxis.Scale.Min)
                MaxV = Max(G1.GraphControl.GraphPane.YAxis.Scale.Max, G2.GraphControl.GraphPane.YAxis.Scale.Max)
                minSTEP = Max(G1.GraphControl.GraphPane.YAxis.Scale.MinorStep, G2.GraphControl.GraphPane.YAxis.Scale.MinorStep)
                MaxSTEP = Max(G1.GraphControl.GraphPane.YAxis.Scale.MajorStep, G2.GraphControl.GraphPane.YAxis.Scale.MajorStep)

                If UnitsDepth = 0 Then
                    minSTEP = Max(minSTEP, 1)
                    MaxSTEP = Max(MaxSTEP, 10)
                    If (MaxV - minV) / MaxSTEP > 20 Then
                        MaxSTEP = 1000
                        minSTEP = 100
                    End If
                Else
                    minSTEP = Max((MaxV - minV) / 24, 0.1)
                    minSTEP = Int(minSTEP / 0.1) * 0.1
                    MaxSTEP = Max((MaxV - minV) / 12, 1)
                End If

                G1.GraphControl.GraphPane.YAxis.Scale.Min = minV          ' Min values of graphs
                G1.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
                G1.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G1.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)

                G2.GraphControl.GraphPane.YAxis.Scale.Min = minV          ' Min values of graphs
                G2.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
                G2.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G2.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
            End If
        End Sub


        ''' <summary>
        ''' Same merge as the overload above, except the X/Y choice comes from
        ''' MyI.IsHorizontalInclinometer rather than a separate Boolean.
        ''' </summary>
        Public Sub Graph_SetSameXscales(ByRef G1 As correlationControl.CorrelationValuePicker, ByRef G2 As correlationControl.CorrelationValuePicker, ByRef Opt As Boolean, ByRef MyI As Inclino) 'places or not a vertical line to denote depth
            Dim minV#
            Dim MaxV#
            Dim minSTEP#
            Dim MaxSTEP#

            ' Both branches below repeat the step rules of the other overload, so any change to
            ' those rules has to be made in both overloads to keep them in step.
            If MyI.IsHorizontalInclinometer = False Then
                minV = Min(G1.GraphControl.GraphPane.XAxis.Scale.Min, G2.GraphControl.GraphPane.XAxis.Scale.Min)
                MaxV = Max(G1.GraphControl.GraphPane.XAxis.Scale.Max, G2.GraphControl.GraphPane.XAxis.Scale.Max)
                minSTEP = Max(G1.GraphControl.GraphPane.XAxis.Scale.MinorStep, G2.GraphControl.GraphPane.XAxis.Scale.MinorStep)
                MaxSTEP = Max(G1.GraphControl.GraphPane.XAxis.Scale.MajorStep, G2.GraphControl.GraphPane.XAxis.Scale.MajorStep)

                If UnitsDepth = 0 Then
                    minSTEP = Max(minSTEP, 1)
                    MaxSTEP = Max(MaxSTEP, 10)
                    If (MaxV - minV) / MaxSTEP > 20 Then
                        MaxSTEP = 1000
                        minSTEP = 100
                    End If
                Else
                    minSTEP = Max((MaxV - minV) / 24, 0.1)
                    minSTEP = Int(minSTEP / 0.1) * 0.1
                    MaxSTEP = Max((MaxV - minV) / 12, 1)
                End If

                G1.GraphControl.GraphPane.XAxis.Scale.Min = minV          ' Min values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
                G1.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G1.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
                G2.GraphControl.GraphPane.XAxis.Scale.Min = minV          ' Min values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
                G2.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G2.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
            Else
                minV = Min(G1.GraphControl.GraphPane.YAxis.Scale.Min, G2.GraphControl.GraphPane.YAxis.Scale.Min)
                MaxV = Max(G1.GraphControl.GraphPane.YAxis.Scale.Max, G2.GraphControl.GraphPane.YAxis.Scale.Max)
                minSTEP = Max(G1.GraphControl.GraphPane.YAxis.Scale.MinorStep, G2.GraphControl.GraphPane.YAxis.Scale.MinorStep)
                MaxSTEP = Max(G1.GraphControl.GraphPane.YAxis.Scale.MajorStep, G2.GraphControl.GraphPane.YAxis.Scale.MajorStep)

                If UnitsDepth = 0 Then
                    minSTEP = Max(minSTEP, 1)
                    MaxSTEP = Max(MaxSTEP, 10)
                    If (MaxV - minV) / MaxSTEP > 20 Then
                        MaxSTEP = 1000
                        minSTEP = 100
                    End If
                Else
                    minSTEP = Max((MaxV - minV) / 24, 0.1)
                    minSTEP = Int(minSTEP / 0.1) * 0.1
                    MaxSTEP = Max((MaxV - minV) / 12, 1)
                End If

                G1.GraphControl.GraphPane.YAxis.Scale.Min = minV          ' Min values of graphs
                G1.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
                G1.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G1.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
                G2.GraphControl.GraphPane.YAxis.Scale.Min = minV          ' Min values of graphs
                G2.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
                G2.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
                G2.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
            End If
        End Sub

        ''' <summary>
        ''' Makes one graph square and centred on zero: both axes get -MaxV..MaxV, where MaxV is the
        ''' largest absolute limit over both axes, plus the larger minor and major steps.
        ''' </summary>
        Public Sub Graph_SetSameXYscales(ByRef G1 As correlationControl.CorrelationValuePicker, ByRef Opt As Boolean) 'places or not a vertical line to denote depth
            Dim minV# = Min(G1.GraphControl.GraphPane.XAxis.Scale.Min, G1.GraphControl.GraphPane.YAxis.Scale.Min)
            Dim MaxV# = Max(G1.GraphControl.GraphPane.XAxis.Scale.Max, G1.GraphControl.GraphPane.YAxis.Scale.Max)
            ' Covers the most negative limit as well. Example: X -3..5 and Y -8..2 give minV -8
            ' and MaxV 5, raised to 8, so both axes become -8..8.
            MaxV = Max(MaxV, Abs(minV))
            Dim minSTEP# = Max(G1.GraphControl.GraphPane.XAxis.Scale.MinorStep, G1.GraphControl.GraphPane.YAxis.Scale.MinorStep)
            Dim MaxSTEP# = Max(G1.GraphControl.GraphPane.XAxis.Scale.MajorStep, G1.GraphControl.GraphPane.YAxis.Scale.MajorStep)

            G1.GraphControl.GraphPane.XAxis.Scale.Min = -MaxV          ' Min values of graphs
            G1.GraphControl.GraphPane.XAxis.Scale.Max = MaxV          ' Max values of graphs
            G1.GraphControl.GraphPane.XAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
            G1.GraphControl.GraphPane.XAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
            G1.GraphControl.GraphPane.YAxis.Scale.Min = -MaxV          ' Min values of graphs
            G1.GraphControl.GraphPane.YAxis.Scale.Max = MaxV          ' Max values of graphs
            G1.GraphControl.GraphPane.YAxis.Scale.MajorStep = MaxSTEP  ' Major Step (values inside graph)
            G1.GraphControl.GraphPane.YAxis.Scale.MinorStep = minSTEP  ' Minor Step (emptyspaces inside graph)
        End Sub
#End Region

        ''' <summary>
        ''' Returns the largest RotA_ABS over every zone of each inclinometer marked
        ''' IncludeInReport. The implicit return variable starts at 0, so the result is 0 when
        ''' nothing is included and is never below 0.
        ''' </summary>
        Public Function GetMaxDisplacement() As Double
            ' With no inclinometer array at all the result is 1.0 rather than 0.
            If Me.Inclinometers Is Nothing Then Return 1.0
            For Each I In Inclinometers
                If I.IncludeInReport Then
                    For Each MyZone In I.MyZones
                        GetMaxDisplacement = Max(GetMaxDisplacement, MyZone.RotA_ABS)
                    Next
                End If
            Next
        End Function

        ''' <summary>
        ''' Appends one slot to MySections on every call, even when nI is negative; in that case the
        ''' new slot stays Nothing, standing for the reference column.
        ''' </summary>
        Public Sub AddCrossSection(ByRef nI As Integer)
            Dim upb As Integer = -1
            If Me.MySections IsNot Nothing Then upb = Me.MySections.GetUpperBound(0)
            ' upb is -1 when MySections is Nothing, so the first call creates a one-element array
            ' at index 0.
            upb += 1
            ReDim Preserve Me.MySections(upb)
            If nI >= 0 Then
                Me.MySections(upb) = New MOD_Sections.CrossSection(Me.Inclinometers(Math.Max(nI, 0)))
            Else
                'nothing to add; this is the refence column
            End If
        End Sub

        ''' <summary>
        ''' Asks each inclinometer to pass on its cross-section index.
        ''' </summary>
        Public Sub PassCrossSectionIndexes()
            ' Any error, including one from a single inclinometer, is ignored and execution
            ' resumes at the next statement, so the remaining inclinometers are still visited.
            On Error Resume Next
            For Each inc In Inclinometers
                inc.PassCrossSectionIndex()
            Next
        End Sub
        ''' <summary>
        ''' Remaps spiral-correction indexes after the correction list changes. L(i) holds the old
        ''' index now found at position i. A Nothing L switches spiral correction off everywhere,
        ''' and an index not found in L also switches it off and resets the index to 0.
        ''' </summary>
        Public Sub ExamineSpiralCorrectionIndexes(ByRef L() As Integer)
            Dim i As Integer
            ' No list means no spiral corrections remain, so every inclinometer and reading is
            ' cleared.
            If L Is Nothing Then
                If Me.Inclinometers Is Nothing Then Exit Sub
                For Each inc In Me.Inclinometers
                    inc.UseSpiralCorrection = False
                    inc.SpiralIndex = 0
                    If inc.Readings Is Nothing Then Continue For
                    For Each reading In inc.Readings
                        reading.UseSpiral = False
                        reading.SpiralIndex = 0
                    Next
                Next
            Else
                If Me.Inclinometers Is Nothing Then Exit Sub
                For Each inc In Me.Inclinometers
                    ' The first position whose old value matches wins. Example: with L = {3, 5},
                    ' SpiralIndex 5 becomes 1, while 4 is not found and falls through to the reset
                    ' below. An empty L matches nothing, so everything is reset.
                    For i = 0 To L.GetUpperBound(0)
                        If inc.SpiralIndex = L(i) Then
                            inc.SpiralIndex = i
                            GoTo L5
                        End If
                    Next
                    ' Reached only when no match was found; the GoTo above skips these two lines
                    ' on a match.
                    inc.UseSpiralCorrection = False
                    inc.SpiralIndex = 0
L5:
                    If inc.Readings Is Nothing Then Continue For
                    For Each reading In inc.Readings
                        ' Readings are remapped on their own, so a reading can keep a spiral
                        ' correction even after its inclinometer's index was reset.
                        For i = 0 To L.GetUpperBound(0)
                            If reading.SpiralIndex = L(i) Then
                                reading.SpiralIndex = i
                                GoTo L7
                            End If
                        Next
                        reading.UseSpiral = False
                        reading.SpiralIndex = 0
L7:
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Same remapping as ExamineSpiralCorrectionIndexes, applied to transpose-correction
        ''' indexes on inclinometers and their readings.
        ''' </summary>
        Public Sub ExamineTransposeCorrectionIndexes(ByRef L() As Integer)
            Dim i As Integer
            If L Is Nothing Then
                If Me.Inclinometers Is Nothing Then Exit Sub
                For Each inc In Me.Inclinometers
                    inc.UseTransposeCorrection = False
                    inc.TransposeIndex = 0
                    If inc.Readings Is Nothing Then Continue For
                    For Each reading In inc.Readings
                        reading.UseTransposeCorrection = False
                        reading.TransposeIndex = 0
                    Next
                Next
            Else
                If Me.Inclinometers Is Nothing Then Exit Sub
                For Each inc In Me.Inclinometers
                    ' First match in L gives the new position; with no match, the lines after the
                    ' loop switch transpose correction off and set the index to 0.
                    For i = 0 To L.GetUpperBound(0)
                        If inc.TransposeIndex = L(i) Then
                            inc.TransposeIndex = i
                            GoTo L5
                        End If
                    Next
                    inc.UseTransposeCorrection = False
                    inc.TransposeIndex = 0
L5:
                    If inc.Readings Is Nothing Then Continue For
                    For Each reading In inc.Readings
                        For i = 0 To L.GetUpperBound(0)
                            If reading.TransposeIndex = L(i) Then
                                reading.TransposeIndex = i
                                GoTo L7
                            End If
                        Next
                        reading.UseTransposeCorrection = False
                        reading.TransposeIndex = 0
L7:
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Acts on the first item whose DetectPath is selected. A single click shows a 3000 ms
        ''' tooltip, and a double click opens that item's settings form. changd reports whether the
        ''' form returned changes.
        ''' </summary>
        Public Sub HandleItemMouseEvents(e As MouseEventArgs, ByRef DT As DateTime, ByRef sender As Object, ByRef TLTIP As ToolTip, ByRef changd As Boolean)
            Dim mmString$
            Dim itemIndex%
            Dim milis% = 3000
            ' Cleared first, so a call that opens no form reports no change.
            changd = False
            If Me.Inclinometers IsNot Nothing Then
                For Each I In Me.Inclinometers
                    If I.DetectPath.IsSelected Then
                        If e.Clicks = 1 Then
                            mmString = "Inclinometer " + I.Name
                            ' DT is passed by reference here, and the tooltip below prints DT as
                            ' it stands after this call; a negative index means no reading and no
                            ' tooltip.
                            itemIndex = I.ReturnLastValidReadingIndex(DT)
                            If itemIndex >= 0 Then
                                mmString += vbCrLf
                                mmString += "Reading: " + DT.Date.Date.ToString + vbCrLf
                                ' The tooltip shows the cumulative A and B maxima of the first
                                ' zone of that reading, rounded to one decimal, in the Dx display
                                ' unit.
                                mmString += "A: " + CStr(Math.Round(I.Readings(itemIndex).MyZones(0).CumA_Max, 1)) + " " + UnitDescribeString(Me.UnitsDx) + vbCrLf
                                mmString += "B: " + CStr(Math.Round(I.Readings(itemIndex).MyZones(0).CumB_Max, 1)) + " " + UnitDescribeString(Me.UnitsDx)
                                TLTIP.UseAnimation = True
                                TLTIP.Show(mmString, sender, milis)
                            End If
                        End If
                        If e.Clicks = 2 Then
                            Dim myFRM As New FRM_InclinometerSettings(I, False)
                            changd = myFRM.GetVals
                        End If
                        ' Returns after the first selected inclinometer whatever the click count,
                        ' so sensors are looked at only when no inclinometer is selected.
                        Exit Sub
                    End If
                Next
            End If
            ' Sensor tooltips show the date of the sensor reading found for DT instead of DT
            ' itself.
            If Me.Sensors.Count > 0 Then
                For Each SENS In Me.Sensors
                    If SENS.DetectPath.IsSelected Then
                        If e.Clicks = 1 Then
                            mmString = "Sensor " + SENS.Name
                            itemIndex = SENS.ReadingIndexAtDate(DT)
                            If itemIndex >= 0 Then
                                mmString += vbCrLf
                                mmString += "Reading: " + SENS.Readings(itemIndex).MyDate.ToString + vbCrLf
                                TLTIP.UseAnimation = True
                                TLTIP.Show(mmString, sender, milis)
                            End If
                        End If
                        If e.Clicks = 2 Then
                            Dim myFRM As New FRM_SensorCollection(SENS)
                            changd = myFRM.GetVals
                        End If
                        ' Only the first selected sensor is handled.
                        Exit For
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' True as soon as any inclinometer has at least one entry in ReadingErrorLog.
        ''' </summary>
        Public Function HasErrorLog() As Boolean
            ' Any error, such as a Nothing Inclinometers array or error log, jumps to L0 and the
            ' function returns its default False.
            On Error GoTo L0
            If Me.Inclinometers.GetUpperBound(0) >= 0 Then
                For i = 0 To Me.Inclinometers.GetUpperBound(0)
                    If Me.Inclinometers(i).ReadingErrorLog.Count > 0 Then Return True
                Next
            End If
L0:
        End Function
        ''' <summary>
        ''' Linear search that returns the first depth correction whose TAG equals the given tag, or
        ''' Nothing when none matches or the collection is empty.
        ''' </summary>
        Public Function GetDepthCorrection(ByRef tagToLookFor As String) As DepthCorrection
            If Me.MyDepthCorrections.Count = 0 Then Return Nothing
            For Each DC In MyDepthCorrections
                If DC.TAG = tagToLookFor Then
                    Return DC
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the array positions of all inclinometers whose path is hit at (MyX, MyY), in
        ''' ascending order; the list is empty rather than Nothing when there is nothing to test or
        ''' nothing hit.
        ''' </summary>
        Public Function DetectedInclinometerList(ByRef MyX As Integer, ByRef MyY As Integer) As List(Of Integer)
            Dim MyDetectedList As New List(Of Integer)
            If Me.Inclinometers Is Nothing Then Return MyDetectedList
            Dim upb% = Me.Inclinometers.GetUpperBound(0)
            If upb < 0 Then Return MyDetectedList
            For i = 0 To upb
                If Me.Inclinometers(i).DetectPath.IsDetected(MyX, MyY) Then MyDetectedList.Add(i)
            Next
            Return MyDetectedList
        End Function

        ''' <summary>
        ''' Returns the first topo monitoring group whose Tag matches, or Nothing when there are no
        ''' groups or no match.
        ''' </summary>
        Function ReturnTopoMonitoringGroupFromTag(ByRef TagToMatch As String) As DeepEx2.Monitoring.TopoMonitoring
            If Me.TopoMonitoringGroups Is Nothing Then Return Nothing
            If Me.TopoMonitoringGroups.Count = 0 Then Return Nothing
            For Each GG In Me.TopoMonitoringGroups
                If GG.Tag = TagToMatch Then
                    Return GG
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the zero-based position of the first group whose Tag matches, counted in
        ''' enumeration order, or -1 when there are no groups or no match.
        ''' </summary>
        Function ReturnTopoMonitoringGroupIndexFromTag(ByRef TagToMatch As String) As Integer
            If Me.TopoMonitoringGroups Is Nothing Then Return -1
            If Me.TopoMonitoringGroups.Count = 0 Then Return -1
            Dim N = -1
            For Each GG In Me.TopoMonitoringGroups
                N += 1
                If GG.Tag = TagToMatch Then
                    Return N
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Same first-match search as the group lookup, run over a caller-supplied list of
        ''' measurement sets.
        ''' </summary>
        Public Function ReturnTopoMeasurementFromTag(ByRef TagToMatch As String, ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet)) As DeepEx2.Monitoring.TopoMeasurementSet
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each GG In L
                If GG.Tag = TagToMatch Then Return GG
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Position of the first matching measurement set in L, or -1 when L is Nothing, empty or
        ''' has no match.
        ''' </summary>
        Public Function ReturnTopoMeasurementIndexFromTag(ByRef TagToMatch As String, ByRef L As List(Of DeepEx2.Monitoring.TopoMeasurementSet)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim N = -1
            For Each GG In L
                N += 1
                If GG.Tag = TagToMatch Then
                    Return N
                End If
            Next
            Return -1
        End Function
    End Class

    Partial Public Class TimeGraph
        Public myTitle$
        ''' <summary>
        ''' Parallel to Xdate: VAL(k) is the zone value of the reading dated Xdate(k), and both are
        ''' sized together.
        ''' </summary>
        Public VAL() As Double
        Public Xdate() As DateTime
        Public Type As Integer          'look at MOD_SETTINGS Views
        Public isAxisA As Boolean       'only for horizontal
        Public IncludeInReport As Boolean = True
        Public ZoneIndex As Integer
        Public ObtainedFromXML As Boolean

        ''' <summary>
        ''' The type chosen here picks both the title text and the zone value read for every point.
        ''' </summary>
        Sub New(ByVal MyType As Integer)
            Type = MyType
        End Sub

        ''' <summary>
        ''' Builds the series for zone j in two passes: it counts the eligible readings, sizes VAL
        ''' and Xdate to that count, then fills them in reading order.
        ''' </summary>
        Public Sub GenerateFromInclinometerZone(ByRef j As Integer, ByRef MyI As Inclino)
            ' Any error, for example Readings being Nothing or zone j missing, ends the method
            ' silently. Both arrays are then cleared to Nothing.
            On Error GoTo L0
            ' ng counts eligible readings from -1, so after the count it is the upper bound for
            ' ReDim; kk is the fill cursor of the second branch.
            Dim ng% = -1
            Dim k%
            Dim kk% = -1
            myTitle = Type_Describe(Type)
            ' With IncludeAllReadings every reading not marked disregardReading is used; otherwise
            ' a reading must also be isIncluded.
            If MyI.MyZones(j).IncludeAllReadings Then
                ng = -1
                For k = 0 To MyI.Readings.GetUpperBound(0)
                    If MyI.Readings(k).disregardReading = False Then ng += 1
                Next
                ' No eligible readings clears both arrays in this branch.
                If ng < 0 Then
                    VAL = Nothing
                    Xdate = Nothing
                Else
                    ReDim VAL(ng), Xdate(ng)

                    ' ng is reset and reused as the fill cursor, so points stay in reading-array
                    ' order. Example: readings kept, disregarded, kept give ng = 1, so two points
                    ' from readings 0 and 2.
                    ng = -1
                    For k = 0 To MyI.Readings.GetUpperBound(0)
                        If MyI.Readings(k).disregardReading = False Then
                            ng += 1
                            Xdate(ng) = MyI.Readings(k).MyDate
                            VAL(ng) = MyI.Readings(k).MyZones(j).ReturnZoneVal(Type)
                        End If
                    Next
                End If
            Else
                For k = 0 To MyI.Readings.GetUpperBound(0)
                    If MyI.Readings(k).isIncluded Then
                        If MyI.Readings(k).disregardReading = False Then ng += 1
                    End If
                Next
                ' Unlike the branch above, having no eligible reading leaves VAL and Xdate as they
                ' were from any earlier call, because Exit Sub skips the clearing at L0.
                If ng < 0 Then Exit Sub
                ReDim VAL(ng), Xdate(ng)
                For k = 0 To MyI.Readings.GetUpperBound(0)
                    If MyI.Readings(k).isIncluded = True And MyI.Readings(k).disregardReading = False Then
                        kk += 1
                        Xdate(kk) = MyI.Readings(k).MyDate
                        VAL(kk) = MyI.Readings(k).MyZones(j).ReturnZoneVal(Type)
                    End If
                Next
            End If
' Normal completion also reaches here with Err.Number 0 and keeps the arrays; only a trapped error
' clears them, while myTitle stays set.
L0:
            If Err.Number <> 0 Then
                VAL = Nothing
                Xdate = Nothing
            End If
        End Sub

    End Class

End Module
End Namespace
