' Forecasts inclinometer displacements for a wall's construction stages by pairing resampled
' analysis profiles with measured readings and passing them to GRU.RunGru. Both entry points first
' build a grid of 50 depths running from the top reading down to the deepest measured depth. They
' then resample analysis and measured profiles onto that grid, extrapolating the two end points,
' and rescale the measurements to the analysis scale. The forecasts are written back into each
' stage's InclinoRead.dx_predicted. ForecastDisplacement handles every stage, while
' UserDefinedForecastDisplacement handles one chosen pair of stages; status text is passed back
' through the shared Return_Message field.
Imports System.Windows.Forms
Imports GO_PORT.MOD_VERTICAL_STRAIN_TIMO_SHENKO
Imports GO_PORT.RC_ELEMENT_BAR
Imports DEEPEX2014.MOD_3D_Project
Imports Newtonsoft.Json
Imports Networker
Namespace DEEPEX2014
''' <summary>
''' All members are Shared, so calls need no instance, and every call works on the same
''' Return_Message.
''' </summary>
Friend Class ForecastProperty

    ' Project unit systems (GeneralInfo.UnitSystem) the forecast tells apart: 1 US (inch-pound
    ' displacements), 2 metric, 6 the inch system.
    Private Class Constants
        Public Enum UNITSYSTEM
            IPS = 1
            MET = 2
            IPSAbbr = 6
        End Enum
    End Class

    ''' <summary>
    ''' Cleared at the start of each entry point and returned by it. ForecastUsingAnalysis puts
    ''' failure text here, and ImportWallDisplacements fills in the success text only if nothing
    ''' else was set. The user-defined path in this file only clears it, because its failures go to
    ''' message boxes.
    ''' </summary>
    Public Shared Return_Message As String = ""

    ''' <summary>
    ''' Runs the whole import, normalize, forecast and save pipeline through
    ''' ImportWallDisplacements, then returns Return_Message as the status text for the caller to
    ''' show.
    ''' </summary>
    Public Shared Function ForecastDisplacement(ByRef wall As MOD_StageHolders.StageHolder, ByRef Use_Fitted_Values As Boolean, ByRef LoadingScreen As FRM_AI_Loading_Screen)
        Return_Message = ""

        Dim NumericalData As New List(Of Double())
        Dim ExistingMeasuredData As New List(Of Boolean)
        Dim MeasuredData As New List(Of Double())

        ImportWallDisplacements(wall, NumericalData, ExistingMeasuredData, MeasuredData, Use_Fitted_Values, LoadingScreen)

        Dim Predictions As New List(Of Boolean)
        Dim calculatedar As New List(Of Double())

        Return Return_Message
    End Function

    Public Shared Sub ImportWallDisplacements(ByRef wall As MOD_StageHolders.StageHolder, ByRef NumericalData As List(Of Double()), ByVal ExistingMeasuredData As List(Of Boolean), ByVal MeasuredData As List(Of Double()), ByRef Use_Fitted_Values As Boolean, ByRef LoadingScreen As FRM_AI_Loading_Screen)

        ' A bound of 49 gives a VB array of 50 elements, indexes 0 to 49.
        Dim num_p As Integer = 49              '   Total number of points of each stage INCLUDING top and bottom borders
        Dim Locations(num_p) As Double
        ' One progress tick per stage during import, one per stage in most branches of
        ' ForecastUsingAnalysis, and one after saving.
        LoadingScreen.NumTasks = wall.S.Count * 2 + 1
        Dim measuredDepth As Double = get_measurements_Depth(wall)

        ' Spreads points evenly from depth 0 to measuredDepth; for a depth of 9.8 the step is
        ' 9.8/49 = 0.2, so Locations runs 0, 0.2, ..., 9.8.
        For i As Integer = 0 To num_p
            Locations(i) = (measuredDepth * i) / (num_p)

        Next

        Dim ElevationTopPoint As Double = 0 'The Elevation of the first point of inclinometer where displacement is measured
        ' Each stage with readings overwrites this, so the top elevation of the last measured
        ' stage becomes the reference for every saved stage.
        Dim ElevationTopPointTemp As Double = 0

        For stg As Integer = 0 To wall.S.Count - 1
            '** First append the array of numerical displacements of the last stage
            If (wall.Wres.dx IsNot Nothing) Then
                NumericalData.Add(InterpolateAnalysisData(wall, Locations, stg))
            Else
                NumericalData.Add(New Double(-1) {})
            End If

            '*  it will also have to check several properties like whether or not the measurements have been entered or not
            If (wall.S(stg).InclinoRead Is Nothing) Then
                ExistingMeasuredData.Add(False)
                MeasuredData.Add(New Double(-1) {})
            ElseIf (wall.S(stg).InclinoRead.dx.Count > 1) Then
                ExistingMeasuredData.Add(True)
                ElevationTopPointTemp = wall.S(stg).InclinoRead.z(0)
                MeasuredData.Add(InterpolateMeassuredData(wall.S(stg).InclinoRead, Locations, stg, Use_Fitted_Values))
            Else
                ExistingMeasuredData.Add(False)
                MeasuredData.Add(New Double(-1) {})
            End If
            LoadingScreen.PerformTask()
        Next

        ' At this point numerical data should have been converted to the base unit system
        ConvertToUnitSystem_Normalize(NumericalData, MeasuredData, Use_Fitted_Values)
        LoadingScreen.AddStringStage("Calculating Predictions ..")
        ' Returns one array per stage in stage order, or an empty list when the checks fail, in
        ' which case the save step writes nothing.
        Dim PredictionsMeasured As List(Of Double()) = ForecastUsingAnalysis(NumericalData, ExistingMeasuredData, MeasuredData, LoadingScreen)
        LoadingScreen.AddStringStage("Saving Results...")
        SaveAllStagesDataToInclinometer(wall, PredictionsMeasured, Locations, ElevationTopPointTemp)
        LoadingScreen.PerformTask()
        Dim h = 0

        ' An earlier failure message is kept, so the success text only appears when no check set
        ' one.
        If (Return_Message = "") Then
            Return_Message = "Analysis Successfull"
        End If

    End Sub

    ''' <summary>
    ''' Finds the largest distance of any reading below the first reading of its stage, across every
    ''' stage that has readings. Readings at z = 10, 8 and 2 give distances 0, 2 and 8, so the
    ''' result is 8. The square root of a square is just the absolute difference.
    ''' </summary>
    Public Shared Function get_measurements_Depth(ByRef wall As MOD_StageHolders.StageHolder) As Double
        Dim MeasuredDepth As Double = 0

        For i As Integer = 0 To wall.S.Count - 1
            If wall.S(i).InclinoRead IsNot Nothing Then

                For j As Integer = 0 To wall.S(i).InclinoRead.z.Count - 1
                    MeasuredDepth = Math.Max(MeasuredDepth, Math.Sqrt((wall.S(i).InclinoRead.z(0) - wall.S(i).InclinoRead.z(j)) ^ 2))
                Next
            End If
        Next

        ' Falls back to the wall length when no stage has readings or every reading sits at its
        ' first elevation.
        If MeasuredDepth = 0 Then MeasuredDepth = wall.MyWall.L

        Return MeasuredDepth
    End Function
    ''' <summary>
    ''' Assembles the grid, analysis profiles and measured profiles as text in Matlab array syntax
    ''' (L=[...], A0=[...], M0=[...]) into a local string.
    ''' </summary>
    Public Shared Sub printmatlab(ByRef MeasuredData As List(Of Double()), ByRef NumericalData As List(Of Double()), ByRef L As Double())
        Dim lengthText = "Length:" + vbCrLf + "L=["
        For u As Integer = 0 To L.Length - 1
            lengthText = lengthText + " " & L(u) & " "
        Next

        lengthText = lengthText + "]" + vbCrLf

        Dim measuredText = "Meassured:" + vbCrLf

        For u As Integer = 0 To MeasuredData.Count - 1
            ' Stages without measurements are written as a row of zeros as long as the grid, so
            ' every M row keeps the same length.
            If MeasuredData(u) Is Nothing Or MeasuredData(u).Length = 0 Then
                measuredText = measuredText + "M" & u & "=["
                For i As Integer = 0 To L.Length - 1
                    measuredText = measuredText + " " & 0 & " "
                Next
                measuredText = measuredText + "]" + vbCrLf
            Else
                measuredText = measuredText + "M" & u & "=["
                For uu As Integer = 0 To MeasuredData(u).Length - 1
                    measuredText = measuredText + " " & MeasuredData(u)(uu) & " "
                Next
                measuredText = measuredText + "]" + vbCrLf
            End If
        Next

        Dim numeric = "Analysis:" + vbCrLf
        For u As Integer = 0 To NumericalData.Count - 1
            numeric = numeric + "A" & u & "=["
            For uu As Integer = 0 To NumericalData(u).Length - 1
                numeric = numeric + " " & NumericalData(u)(uu) & " "
            Next
            numeric = numeric + "]" + vbCrLf
        Next

        Dim matlabText = "MatlabData for  :" + vbCrLf + lengthText + numeric + measuredText

    End Sub
    ''' <summary>
    ''' Resamples one stage's readings, either fitted or raw depending on the flag, onto grid L. The
    ''' result holds the extrapolated top value, then values at the 48 interior grid points, then
    ''' the extrapolated bottom value, giving 50 entries that line up with L.
    ''' </summary>
    Public Shared Function InterpolateMeassuredData(ByRef InclinometerRes As MOD_InclinometerMomentConnector.InclinometerMomentResult, ByRef L As Double(), ByRef stg As Integer, ByRef Use_Fitted_Values As Boolean) As Double()
        Dim MeasuredDataConvert(L.Length) As Double
        Dim NumericalDofkfromConv As New List(Of Double)
        Dim RelativeElevation As New List(Of Double)

        For i As Integer = 0 To InclinometerRes.dx.Count - 1

            ' Depth below the first reading, so the first reading always sits at 0 whichever way
            ' elevations are numbered.
            RelativeElevation.Add(Math.Sqrt((InclinometerRes.z(0) - InclinometerRes.z(i)) ^ 2))
            If Use_Fitted_Values = True Then
                NumericalDofkfromConv.Add(InclinometerRes.dx_fit(i))
            Else
                NumericalDofkfromConv.Add(InclinometerRes.dx(i))
            End If

        Next
        Dim ExtrapolatedDisp As New List(Of Double)
        Dim InterpolatedDisps As New List(Of Double)
        ExtrapolatedDisp = Basic_Extrapolation_For_Disp(NumericalDofkfromConv, RelativeElevation, L(L.Length - 1))
        InterpolatedDisps = Basic_Interpolation_For_Disp(NumericalDofkfromConv, RelativeElevation, L)
        Dim w11 As New List(Of Double)

        ' Basic_Extrapolation_For_Disp always returns two values, so this branch always builds the
        ' full array.
        If ExtrapolatedDisp.Count > 1 Then
            w11.Add(ExtrapolatedDisp(0))

            For i As Integer = 0 To InterpolatedDisps.Count - 1
                w11.Add(InterpolatedDisps(i))
            Next

            w11.Add(ExtrapolatedDisp(1))
        End If

        Dim w1 = w11.ToArray
        Return w1

    End Function

    ''' <summary>
    ''' Same resampling as InterpolateMeassuredData, but the source is column stg of the analysis dx
    ''' table, taken at the analysis elevations RES.EL measured from the first one.
    ''' </summary>
    Public Shared Function InterpolateAnalysisData(ByRef wall As MOD_StageHolders.StageHolder, ByRef L As Double(), ByRef stg As Integer) As Double()
        Dim MeasuredDataConvert(L.Length) As Double
        Dim NumericalDofkfromConv As New List(Of Double)
        Dim RelativeElevation As New List(Of Double)

        Dim InclinometerRes As MOD_InclinometerMomentConnector.InclinometerMomentResult
        For i As Integer = 0 To wall.Wres.RES.EL.Length - 1

            RelativeElevation.Add(Math.Sqrt((wall.Wres.RES.EL(0) - wall.Wres.RES.EL(i)) ^ 2))
            NumericalDofkfromConv.Add(wall.Wres.dx(i, stg))

        Next
        Dim ExtrapolatedDisp As New List(Of Double)
        Dim InterpolatedDisps As New List(Of Double)
        ExtrapolatedDisp = Basic_Extrapolation_For_Disp(NumericalDofkfromConv, RelativeElevation, L(L.Length - 1))
        InterpolatedDisps = Basic_Interpolation_For_Disp(NumericalDofkfromConv, RelativeElevation, L)
        Dim w11 As New List(Of Double)

        If ExtrapolatedDisp.Count > 1 Then
            w11.Add(ExtrapolatedDisp(0))

            For i As Integer = 0 To InterpolatedDisps.Count - 1
                w11.Add(InterpolatedDisps(i))
            Next

            w11.Add(ExtrapolatedDisp(1))
        End If

        Dim w1 = w11.ToArray
        Return w1
    End Function

    ''' <summary>
    ''' The top value projects the first segment's slope back to depth 0. Both callers pass depths
    ''' relative to the first point, so Elevations(0) is 0 and the top value reduces to
    ''' Displacements(0). The bottom value extends the line through the last two points to
    ''' last_value_of_El. Fewer than two points throws ArgumentOutOfRangeException, and the
    ''' arithmetic runs in Single precision.
    ''' </summary>
    Public Shared Function Basic_Extrapolation_For_Disp(ByRef Displacements As List(Of Double), ByRef Elevations As List(Of Double), ByRef last_value_of_El As Double) As List(Of Double)
        'This function is used to maths basic exptrapolation for displacement
        'ByVal Displacements , a list of displacement that is used for the extrapolation
        'ByVal Elevations, list of elevations that correspond to the displacements that will be use for the top and bottom points
        'ByVal last_value_of elevation, the value of stage elevation

        Dim d0 As Single = Displacements(0) + (Displacements(0) - Displacements(1)) / (Elevations(0) - Elevations(1)) * (Elevations(0))
        Dim d11 As Single = Displacements(Displacements.Count - 1)
        Dim z11 As Single = Elevations(Elevations.Count - 1)
        Dim d22 As Single = Displacements(Displacements.Count - 2)
        Dim z22 As Single = Elevations(Elevations.Count - 2)

        ' Slope of the last segment, taken with both signs flipped. For points (8, 2) and (9, 1),
        ' aa = -(1 - 2)/(8 - 9) = -1 and bb = 2 + 8 = 10, so depth 10 gives 0.
        Dim aa As Single = -(d11 - d22) / (z22 - z11)
        Dim bb As Single = d22 - aa * (z22)

        Dim d_new As Single = aa * (last_value_of_El) + bb
        Dim dd As New List(Of Double)
        dd.Add(d0)
        dd.Add(d_new)

        Return dd
    End Function
    ''' <summary>
    ''' For each interior grid point, uses the first segment whose depths bracket it and evaluates
    ''' that segment's line. Depths must increase for a bracket to be found. A point exactly on a
    ''' shared boundary takes the earlier segment.
    ''' </summary>
    Public Shared Function Basic_Interpolation_For_Disp(ByRef Displacements As List(Of Double), ByRef Elevations As List(Of Double), ByRef L As Double()) As List(Of Double)
        ''This function is used to maths basic interpolation for displacement
        ''ByVal Displacements , a list of displacement that is used for the interpolation
        ''ByVal Elevations, list of elevations that correspond to the displacements that will be use for the top and bottom points
        ''ByVal L, list of elevations that will correspond to the interpolated displacements
        Dim Interpolated_disp As New List(Of Double)

        ' Grid end points are skipped because the extrapolation supplies them; a 50-point grid
        ' yields 48 values.
        For i As Integer = 1 To L.Length - 2
            For j As Integer = 0 To Elevations.Count - 2
                If (Elevations(j) <= L(i) And Elevations(j + 1) >= L(i)) Then
                    Dim d0 As Double = Displacements(j)
                    Dim z1 As Single = Elevations(j)
                    Dim d2 As Single = Displacements(j + 1)
                    Dim z12 As Single = Elevations(j + 1)

                    ' For depths 0 and 2 with displacements 1 and 3, ai = -(1 - 3)/2 = 1 and bi =
                    ' 3 - 2 = 1, so grid depth 1 gives 2.
                    Dim ai As Single = -(d0 - d2) / (z12 - z1)
                    Dim bi As Single = d2 - ai * (z12)

                    Interpolated_disp.Add(ai * L(i) + bi)

                    GoTo FoundStart
                End If
            Next j
            ' Reached only when no segment brackets the point; Nothing assigned to Double stores
            ' 0, which keeps the output length at one value per interior point.
            Interpolated_disp.Add(Nothing)
FoundStart:
        Next i

        Return Interpolated_disp
    End Function

    ''' <summary>
    ''' Produces one forecast per stage, in stage order, because SaveAllStagesDataToInclinometer
    ''' indexes the result by stage number. Each stage calls GRU.RunGru once with three profiles
    ''' taken from analysis or measured data. The reference stage nulldata starts at the first
    ''' measured stage and moves forward to each later measured stage.
    ''' </summary>
    Public Shared Function ForecastUsingAnalysis(ByRef NumericalData As List(Of Double()), ByRef ExistingMeasuredData As List(Of Boolean), ByRef MeasuredData As List(Of Double()), ByRef LoadingScreen As FRM_AI_Loading_Screen)
        Dim counted As Integer = 0
        Dim MeasuresedIndex As New List(Of Integer)
        Dim nulldata As Integer = -1
        Dim NumericalDataEXists As Integer = 0
        Dim PredictionMeasured As New List(Of Double())
        Dim PredictionNumeric As New List(Of Double())
        Dim PredicInput As New List(Of Double())
        ' Collects the measured stage indexes; nulldata ends up as the first of them, or -1 when
        ' there are none.
        For i As Integer = 0 To ExistingMeasuredData.Count - 1
            If (ExistingMeasuredData(i) = True) Then
                counted = counted + 1
                MeasuresedIndex.Add(i)
                If nulldata = -1 Then
                    nulldata = i
                End If
            End If

        Next


        ' Every stage must carry analysis data; a single empty array fails the check below.
        For i As Integer = 0 To NumericalData.Count - 1
            If (NumericalData(i).Length <> 0) Then
                NumericalDataEXists = NumericalDataEXists + 1
            End If
        Next

        If counted = 0 Then
            Return_Message = "Inclinometer data is either missing or has been entered incorrectly. Please ensure the data is correctly entered and try again."
            LoadingScreen.AddStringStage("Inclinometer data is either missing or has been entered incorrectly. Please ensure the data is correctly entered and try again.")
            Return PredictionMeasured
        ElseIf NumericalDataEXists <> NumericalData.Count Then

            LoadingScreen.AddStringStage("Numerical data is missing. Please complete the analysis before proceeding with forecasting and try again.")
            Return_Message = "Numerical data is missing. Please complete the analysis before proceeding with forecasting and try again."

            Return PredictionMeasured
        End If
        If Return_Message = "" Then
            LoadingScreen.CheckMeasurements()
            LoadingScreen.CheckAnalysis()
        End If


        ' Example with stages 0 to 3, readings at 1 and 3, and Checkpredict on: stage 0 uses (N1,
        ' N0, M1); stage 1 uses (N3, M1, N3); stage 2 uses (N1, N2, M1); stage 3 uses (N1, N3, M1)
        ' and then becomes the reference.
        For i As Integer = 0 To ExistingMeasuredData.Count - 1
            If Return_Message = "" Then
                LoadingScreen.AddStg(i)
            End If
            ' Once the loop starts, equality holds only for the first measured stage, because
            ' nulldata is only ever set afterwards to the stage just processed.
            If nulldata <> i Then
                If ExistingMeasuredData(i) = True Then

                    ' The Checkpredict call below forecasts this stage from the previous measured
                    ' stage; nulldata then moves on to this stage.

                    If Project3D.ForecastOptions.Checkpredict Then
                        PredictionMeasured.Add(GRU.RunGru(NumericalData(nulldata).ToList(), NumericalData(i).ToList(), MeasuredData(nulldata).ToList, LoadingScreen).ToArray)
                    Else
                        PredictionMeasured.Add(GRU.RunGru(NumericalData(i).ToList(), MeasuredData(i).ToList(), NumericalData(i).ToList, LoadingScreen).ToArray)
                    End If
                    nulldata = i
                Else
                    ' Stages without readings are forecast from the current reference stage.
                    ' Stages before the first measured one use the first measured stage as that
                    ' reference.
                    PredictionMeasured.Add(GRU.RunGru(NumericalData(nulldata).ToList(), NumericalData(i).ToList(), MeasuredData(nulldata).ToList, LoadingScreen).ToArray)
                End If
                If Return_Message = "" Then
                    LoadingScreen.PerformTask()
                End If

            Else
                ' The first measured stage is forecast using the second measured stage's analysis
                ' when there is one.
                If MeasuresedIndex.Count > 1 Then
                    If Project3D.ForecastOptions.Checkpredict Then
                        PredictionMeasured.Add(GRU.RunGru(NumericalData(MeasuresedIndex(1)).ToList(), MeasuredData(nulldata).ToList(), NumericalData(MeasuresedIndex(1)).ToList, LoadingScreen).ToArray)
                    Else
                        PredictionMeasured.Add(GRU.RunGru(NumericalData(i).ToList(), MeasuredData(i).ToList(), NumericalData(i).ToList, LoadingScreen).ToArray)
                    End If
                    If Return_Message = "" Then
                        LoadingScreen.PerformTask()
                    End If

                Else

                    ' With a single measured stage and Checkpredict on, that stage gets an empty
                    ' forecast, which clears its saved predictions.
                    If Project3D.ForecastOptions.Checkpredict Then

                        LoadingScreen.PerformTask()

                        PredictionMeasured.Add(New Double() {})
                    Else
                        PredictionMeasured.Add(GRU.RunGru(NumericalData(i).ToList(), MeasuredData(i).ToList(), NumericalData(i).ToList, LoadingScreen).ToArray)


                    End If

                End If

            End If
            If Return_Message = "" Then
                LoadingScreen.ChckStg(i)
            End If
        Next
        Return PredictionMeasured

    End Function
    ''' <summary>
    ''' Brings analysis data to a common base, optionally scales fitted measurements by
    ''' GeneralInfo.ConvLD, then rescales measurements by powers of ten in PreNormalize. Every
    ''' change is made in place on the arrays.
    ''' </summary>
    Public Shared Sub ConvertToUnitSystem_Normalize(ByRef NumericalData As List(Of Double()), ByRef MeasuredData As List(Of Double()), ByRef useFited As Boolean)
        Select Case Project3D.GeneralInfo.UnitSystem
            Case Constants.UNITSYSTEM.MET
            Case Constants.UNITSYSTEM.IPS
                ' Only unit system 1 changes analysis values, multiplying them by 2.54; systems 2
                ' and 6 leave them as they are.
                converttables(NumericalData, 2.54)
            Case Constants.UNITSYSTEM.IPSAbbr
        End Select

        'ALL of the numerical data should have been converted to metric by now
        'we have to convert the measurements to the numerical date unit system - Once the aplication is christened all data is translated on the fly
        'so the 3D problems are converted to current unit system
        If useFited = True Then
            converttables(MeasuredData, Project3D.GeneralInfo.ConvLD)
        End If

        PreNormalize(NumericalData, MeasuredData)
    End Sub

    ''' <summary>
    ''' Compares the largest absolute value in each data set and multiplies every measurement by a
    ''' power of ten when they differ by more than a factor of 10, 100 or 1000. Analysis data is
    ''' never scaled. Empty arrays add nothing to either maximum.
    ''' </summary>
    Private Shared Sub PreNormalize(ByRef NumericalData As List(Of Double()), ByRef MeasuredData As List(Of Double()))

        Dim MaxMeasurementValue As Double = 0
        Dim MaxNumericValue As Double = 0
        For i As Integer = 0 To NumericalData.Count - 1
            For j As Integer = 0 To NumericalData(i).Length - 1
                If MaxNumericValue < Math.Abs(NumericalData(i)(j)) Then
                    MaxNumericValue = Math.Abs(NumericalData(i)(j))
                End If
            Next
        Next

        For i As Integer = 0 To MeasuredData.Count - 1
            For j As Integer = 0 To MeasuredData(i).Length - 1
                If MaxMeasurementValue < Math.Abs(MeasuredData(i)(j)) Then
                    MaxMeasurementValue = Math.Abs(MeasuredData(i)(j))
                End If
            Next
        Next

        ' Largest factors are tested first so the first match picks the biggest correction. For an
        ' analysis maximum of 0.05 and a measured maximum of 60, 60 > 50 gives a factor of 0.001,
        ' so the maximum becomes 0.06. Ratios beyond 1000 still get only one factor.
        If MaxMeasurementValue > 1000 * MaxNumericValue Then 'We have to make them metric
            converttables(MeasuredData, 0.001)
        ElseIf MaxMeasurementValue > 100 * MaxNumericValue Then 'We have to make them metric
            converttables(MeasuredData, 0.01)
        ElseIf MaxMeasurementValue > 10 * MaxNumericValue Then 'We have to make them metric
            converttables(MeasuredData, 0.1)

        ElseIf MaxMeasurementValue < 0.001 * MaxNumericValue Then
            converttables(MeasuredData, 1000)
        ElseIf MaxMeasurementValue < 0.01 * MaxNumericValue Then
            converttables(MeasuredData, 100)
        ElseIf MaxMeasurementValue < 0.1 * MaxNumericValue Then
            converttables(MeasuredData, 10)
        End If
    End Sub
    ' In this method we will normalize the inclinometer data to the scale of the numerical analysis
    Public Shared Function NormalizeToNumerical(ByRef NumericalDataConv As Double(), ByRef NumericalDataBase As Double(), MeasuredData As Double()) As List(Of Double)
        Dim newMeasured As New List(Of Double)
        For j As Integer = 0 To NumericalDataConv.Length - 1
            newMeasured.Add((MeasuredData(j) / NumericalDataBase(j)) * NumericalDataConv(j))
        Next
        Return newMeasured
    End Function

    ''' <summary>
    ''' Multiplies every element in place; the arrays are shared with the caller's lists, so the
    ''' caller sees the scaled values.
    ''' </summary>
    Public Shared Sub converttables(ByRef TableInput As List(Of Double()), ByRef multiplier As Double)

        For i As Integer = 0 To TableInput.Count - 1
            For j As Integer = 0 To TableInput(i).Length - 1

                TableInput(i)(j) = multiplier * TableInput(i)(j)
            Next
        Next
    End Sub

    Public Shared Sub Forecast(ByVal NumericalData As Object, ByVal ExistingMeasuredData As Object, ByVal MeasuredData As Object)

    End Sub


    'User defined forecast function
    Public Shared Function UserDefinedForecastDisplacement(ByRef wall As MOD_StageHolders.StageHolder, ByRef MeasurementStage As Integer, ByRef PredictionStage As Integer, ByRef Use_Fitted_Values As Boolean, ByRef LoadingScreen As FRM_AI_Loading_Screen, Optional UseAnalysis As Boolean = True, Optional Inputstage As Integer = -1, Optional Outputstage As Integer = -1) As String
        Return_Message = ""
        Dim NumericalData As New List(Of Double())
        Dim ExistingMeasuredData As New List(Of Boolean)
        Dim MeasuredData As New List(Of Double())
        Dim num_p As Integer = 49              '   Total number of points of each stage INCLUDING top and bottom borders
        Dim Locations(num_p) As Double
        Dim ElevationTopPoint As Double = 0
        ' List order sets data positions: 0 is the measurement stage, 1 the prediction stage, 2
        ' the input stage and 3 the output stage, and UserDefinedForecastUsingAnalysis relies on
        ' these indexes.
        Dim tosatge As New List(Of Integer)
        tosatge.Add(MeasurementStage)
        tosatge.Add(PredictionStage)
        If Inputstage > -1 Then
            tosatge.Add(Inputstage)
            tosatge.Add(Outputstage)
        End If
        LoadingScreen.NumTasks = 5
        UserDefinedImportWallDisplacements(wall, NumericalData, ExistingMeasuredData, MeasuredData, Locations, tosatge, UseAnalysis, Use_Fitted_Values, ElevationTopPoint, LoadingScreen)
        ' Without analysis, NumericalData stays empty, so only measured data would be rescaled;
        ' the rescaling step is skipped instead.
        If UseAnalysis = True Then
            ConvertToUnitSystem_Normalize(NumericalData, MeasuredData, Use_Fitted_Values)
        End If

        LoadingScreen.CheckMeasurements()
        LoadingScreen.CheckAnalysis()
        LoadingScreen.AddStg(PredictionStage)
        Dim PredictionMeasured As List(Of Double()) = UserDefinedForecastUsingAnalysis(NumericalData, ExistingMeasuredData, MeasuredData, UseAnalysis, LoadingScreen)
        LoadingScreen.ChckStg(PredictionStage)

        LoadingScreen.PerformTask()
        LoadingScreen.AddStringStage("Saving Results")
        ' ElevationTopPoint holds the first-reading elevation of the last listed stage that has
        ' readings.
        If PredictionMeasured.Count > 0 Then SaveDataToInclinometer(wall, PredictionStage, PredictionMeasured(0), Locations, ElevationTopPoint)
        LoadingScreen.PerformTask()
        Return Return_Message
    End Function

    ''' <summary>
    ''' Fills the caller's grid L in place, then adds one measured entry per listed stage, plus one
    ''' analysis entry when UseAnalysis is set. Repeated stage numbers add repeated entries.
    ''' </summary>
    Public Shared Sub UserDefinedImportWallDisplacements(ByRef wall As MOD_StageHolders.StageHolder, ByRef NumericalData As List(Of Double()), ByRef ExistingMeasuredData As List(Of Boolean), ByRef MeasuredData As List(Of Double()), ByRef L As Double(), ByRef stages As List(Of Integer), ByRef UseAnalysis As Boolean, ByRef Use_Fitted_Values As Boolean, ByRef TopPoint As Double, ByRef LoadingScreen As FRM_AI_Loading_Screen)

        Dim num_p As Integer = 49              '   Total number of points of each stage INCLUDING top and bottom borders
        Dim measuredDepth As Double = get_measurements_Depth(wall)
        For i As Integer = 0 To num_p

            L(i) = (measuredDepth * i) / (num_p)
        Next

        ' Two progress ticks per listed stage.
        For Each stg As Integer In stages
            If UseAnalysis Then
                If (wall.Wres.dx IsNot Nothing) Then
                    NumericalData.Add(InterpolateAnalysisData(wall, L, stg))
                Else
                    NumericalData.Add(New Double(-1) {})
                End If
            End If
            LoadingScreen.PerformTask()
            '*  it will also have to check several properties like whether or not the measurements have been entered or not
            If (wall.S(stg).InclinoRead Is Nothing) Then
                ExistingMeasuredData.Add(False)
                MeasuredData.Add(New Double(-1) {})
            ElseIf (wall.S(stg).InclinoRead.dx.Count > 1) Then
                ExistingMeasuredData.Add(True)
                TopPoint = wall.S(stg).InclinoRead.z(0)
                MeasuredData.Add(InterpolateMeassuredData(wall.S(stg).InclinoRead, L, stg, Use_Fitted_Values))
            Else
                ExistingMeasuredData.Add(False)
                MeasuredData.Add(New Double(-1) {})
            End If
            LoadingScreen.PerformTask()
        Next

    End Sub

    ''' <summary>
    ''' Checks that the data is usable and then makes a single GRU.RunGru call. The result is a list
    ''' holding one array, or an empty list when a check fails.
    ''' </summary>
    Public Shared Function UserDefinedForecastUsingAnalysis(ByRef NumericalData As List(Of Double()), ByRef ExistingMeasuredData As List(Of Boolean), ByRef MeasuredData As List(Of Double()), ByRef UseAnalysis As Boolean, ByRef LoadingScreen As FRM_AI_Loading_Screen)
        Dim NumericalDataEXists As Integer = 0
        Dim PredictionNumeric As New List(Of Double())
        Dim Prediction As New List(Of Double())

        If UseAnalysis Then
            For i As Integer = 0 To NumericalData.Count - 1
                If (NumericalData(i).Length <> 0) Then
                    NumericalDataEXists = NumericalDataEXists + 1
                End If
            Next
        Else
            ' -1 marks that analysis is not used, so the analysis check below is skipped.
            NumericalDataEXists = -1
        End If


        Dim NumericDatainput As List(Of Double)
        Dim NumericalDataoutput As List(Of Double)
        Dim MeasuredDataInput As List(Of Double)
        ' The forecast starts from the first stage's measurements, so they must exist.
        If ExistingMeasuredData.Count = 0 OrElse Not ExistingMeasuredData(0) Then
            ' These failures show a message box and return an empty list.
            MsgBox("Inclinometer data is either missing or has been entered incorrectly. Please ensure the data is correctly entered and try again.")

            Return Prediction
        ElseIf NumericalDataEXists < 2 And NumericalDataEXists > -1 Then
            MsgBox("Numerical data is missing. Please complete the analysis before proceeding with forecasting and try again.")

            Return Prediction
        End If

        NumericDatainput = New List(Of Double)
        NumericalDataoutput = New List(Of Double)
        MeasuredDataInput = New List(Of Double)
        If UseAnalysis Then
            NumericDatainput = NumericalData(0).ToList
            NumericalDataoutput = NumericalData(1).ToList
            MeasuredDataInput = MeasuredData(0).ToList
        Else
            ' Positions 2 and 3 exist only when Inputstage was passed; otherwise MeasuredData has
            ' two entries and indexing throws ArgumentOutOfRangeException.
            NumericDatainput = MeasuredData(2).ToList
            NumericalDataoutput = MeasuredData(3).ToList
            MeasuredDataInput = MeasuredData(0).ToList
        End If

        Prediction.Add(GRU.RunGru(NumericDatainput, NumericalDataoutput, MeasuredDataInput, LoadingScreen).ToArray)

        Return Prediction
    End Function

    ''' <summary>
    ''' Replaces one stage's predicted points, creating InclinoRead when it is missing. Each
    ''' prediction is paired with the grid depth at the same index, so Predictions must be no longer
    ''' than locations.
    ''' </summary>
    Public Shared Sub SaveDataToInclinometer(ByRef Wall As MOD_StageHolders.StageHolder, ByRef stg As Integer, ByRef Predictions As Double(), ByRef locations As Double(), ByRef TopPoint As Double)
        If Wall.S(stg).InclinoRead Is Nothing Then
            Wall.S(stg).InclinoRead = New MOD_InclinometerMomentConnector.InclinometerMomentResult
        End If
        Wall.S(stg).InclinoRead.dx_predicted.Clear()
        Dim newdx = New List(Of MOD_InclinometerMomentConnector.DisplacementResultPoint)
        For iii As Integer = 0 To Predictions.Length - 1
            Dim inc As MOD_InclinometerMomentConnector.DisplacementResultPoint = New MOD_InclinometerMomentConnector.DisplacementResultPoint
            ' Converts depth below the top reading into elevation: with TopPoint 100 and
            ' locations(3) = 0.6, the point sits at z = 99.4. The displacement goes in the x
            ' component.
            inc.PT = New MOD_RC_Slab.Node3D(0.0, 0.0, TopPoint - locations(iii))
            inc.PT.Name = "Elevation Value " & iii
            inc.PT.TAG = "El_" & iii
            inc.v = New MOD_RC_Slab.Node3D(Predictions(iii), 0.0, 0.0)
            inc.v.Name = "Displacement Value " & iii
            inc.v.TAG = "Dx_" & iii
            newdx.Add(inc)
        Next
        Wall.S(stg).InclinoRead.dx_predicted = newdx
        ' Refreshes the stored predicted extremes from the new points.
        Wall.S(stg).InclinoRead.SetMaxMinPredictedDX()
    End Sub

    ''' <summary>
    ''' Writes Predictions(jj) to stage jj for every stage, so the list needs one entry per stage;
    ''' an empty list writes nothing. All stages share one TopPoint.
    ''' </summary>
    Public Shared Sub SaveAllStagesDataToInclinometer(ByRef Wall As MOD_StageHolders.StageHolder, ByRef Predictions As List(Of Double()), ByRef locations As Double(), ByRef TopPoint As Double)
        If Predictions.Count > 0 Then
            For jj As Integer = 0 To Wall.S.Count - 1
                If Wall.S(jj).InclinoRead Is Nothing Then
                    Wall.S(jj).InclinoRead = New MOD_InclinometerMomentConnector.InclinometerMomentResult
                End If
                Dim Predictions1 As Double() = Predictions(jj)
                Wall.S(jj).InclinoRead.dx_predicted.Clear()
                Dim newdx = New List(Of MOD_InclinometerMomentConnector.DisplacementResultPoint)
                For iii As Integer = 0 To Predictions1.Length - 1
                    Dim inc As MOD_InclinometerMomentConnector.DisplacementResultPoint = New MOD_InclinometerMomentConnector.DisplacementResultPoint
                    inc.PT = New MOD_RC_Slab.Node3D(0.0, 0.0, TopPoint - locations(iii))
                    inc.PT.Name = "Elevation Value " & iii
                    inc.PT.TAG = "El_" & iii
                    inc.v = New MOD_RC_Slab.Node3D(Predictions1(iii), 0.0, 0.0)
                    inc.v.Name = "Displacement Value " & iii
                    inc.v.TAG = "Dx_" & iii
                    newdx.Add(inc)
                Next
                Wall.S(jj).InclinoRead.dx_predicted = newdx
                Wall.S(jj).InclinoRead.SetMaxMinPredictedDX()
            Next
        End If
    End Sub

End Class
End Namespace
