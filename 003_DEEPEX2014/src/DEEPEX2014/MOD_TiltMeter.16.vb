' Evaluates alert thresholds against a collection's processed readings on a given date and draws
' the results, either on a GMap control (latitude and longitude converted to control pixels) or on
' a plain plan view scaled by GraphSetting. ProcessChannelAlertValues stores the highest alert
' level on every reading's data points, and the circle-drawing methods only read that stored
' AlertLevel, so it must run before them. Shared list-level methods filter collections by
' SensorFilterOptions and GeneralType, then hand each collection to an instance method that loops
' over its channels. Threshold bubbles and the largest matching threshold value are found the same
' way, and elevation and depth ranges are scanned for filter limits. SensorChannel holds
' per-channel settings, type and equation constants, cloning, and XML list read and write.
Imports GMap.NET.WindowsForms
Imports ZedGraph
Imports System.Math
Imports System.Text.Json
Imports YieldPointLink
Imports GMap.NET
Imports System.Diagnostics.Eventing.Reader
Imports System.Reflection
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_TiltMeter


#Region "Definitions of Classes"

#Region "Sensor Channel Collection"

    Partial Public Class SensorCollection

        ''' <summary>
        ''' Returns the highest IMPORTANCE_LEVEL among the alerts that apply to channel iSENS at
        ''' MyDate for value type VAL_TYP. It returns 0 when no alert applies or when the check
        ''' returns Nothing (no reading on that date, no base alerts, or no processed channel).
        ''' Example: applicable indices pointing at alerts with levels 2 and 5 give 5.
        ''' </summary>
        Function CriticalAlertLevelForProccessedChannelReading(ByRef MyDate As DateTime, ByRef iSENS As Integer, ByRef VAL_TYP As Integer, ByRef AL As List(Of SensorChannelAlert)) As Integer
            Dim alertLev As Integer = 0
            Dim iFND As List(Of Integer) = New List(Of Integer)
            ' The empty list created above is replaced by the returned list. Its entries are used
            ' directly as positions in AL.
            iFND = CheckListOfApplicableWarningsForProccessedChannelReading(MyDate, iSENS, VAL_TYP, AL)
            If Not iFND Is Nothing Then
                For Each i As Integer In iFND
                    alertLev = Max(alertLev, AL(i).IMPORTANCE_LEVEL)
                Next
            End If
            Return alertLev
        End Function

        'CheckListOfApplicableWarningsForProccessedChannelReading
        Function CheckListOfApplicableWarningsForProccessedChannelReading(ByRef MyDate As DateTime, ByRef iSENS As Integer, ByRef VAL_TYP As Integer, ByRef AL As List(Of SensorChannelAlert)) As List(Of Integer)

            'need to find all the applicable warnings  - may be more than 1....


            Dim iRD As Integer = ReturnReadingIndexOnDate(MyDate)
            ' Without a reading on exactly this date nothing can be evaluated. Nothing is returned
            ' rather than an empty list, and CriticalAlertLevelForProccessedChannelReading treats
            ' it as level 0.
            If iRD < 0 Then Return Nothing

            Dim ialDistFound As New List(Of Integer)
            Dim alldist As New List(Of SensorChannelAlert)
            Dim iSourceBaseAlert As New List(Of Integer)
            Dim BaseAlert As List(Of SensorChannelAlert)

            ' The base alerts for this channel are narrowed next by the channel TYPE and VAL_TYP.
            BaseAlert = ReturnListOfBaseApplicableChannelAlerts(iSENS, AL)
            If BaseAlert Is Nothing Then Return Nothing
            ' iSourceBaseAlert is filled alongside alldist, so the k-th filtered alert maps to the
            ' index stored at position k. The loop below relies on this pairing.
            alldist = SensorChannelAlert.ReturnListOfAlertsBasedOnCriteria(BaseAlert, Sensors(iSENS).TYPE, VAL_TYP, iSourceBaseAlert)
            Dim numdist As Integer = -1
            Dim iCHAN As Integer = -1


            'FROM I.Sensor Channel Index Find the Processed Results Index
            iCHAN = ReturnProcessedResultChannelIndex(iSENS)
            ' iCHAN indexes ProcessedData and can differ from iSENS, which indexes Sensors. A
            ' channel with no processed results yields Nothing.
            If iCHAN < 0 Then Return Nothing

            ' The processed series is read at the reading index iRD, so its positions must line up
            ' with Readings.
            Dim CurVal As Double = ProcessedData(iCHAN).val(iRD) '[CurVal]
            ' Displacement from the first processed value. Example: val(0)=1.2 and val(iRD)=3.5
            ' give DisplVal=2.3.
            Dim DisplVal As Double = ProcessedData(iCHAN).val(iRD) - ProcessedData(iCHAN).val(0) '[DisplVal]
            Dim PrevDay As DateTime = MyDate.AddDays(-1)
            Dim DeltaPrevVal As Double = 0.0
            ' Only case 2 computes a delta. Cases 1, 3 and 4 leave DeltaPrevVal at 0.0, and
            ' IsApplicable still receives CurVal and DisplVal.
            Select Case VAL_TYP
                Case 4 'STORED Origin
                    ''no previous point available...
                Case 1 'ABSOLUTE
                Case 2 'VARIATION FROM PREV DAY
                    ' Looks for a reading exactly one day earlier. If there is none, the delta
                    ' stays 0.0. Example: 5.0 today and 4.2 yesterday give 0.8.
                    Dim iRD2 As Integer = ReturnReadingIndexOnDate(PrevDay)
                    If iRD2 >= 0 Then DeltaPrevVal = ProcessedData(iCHAN).val(iRD) - ProcessedData(iCHAN).val(iRD2) '[dVar_d-1]
                Case 3 'CUMULATIVE
            End Select
            numdist = -1
            ' numdist tracks the position in alldist so the matching source index can be fetched
            ' from iSourceBaseAlert.
            For Each mydist As SensorChannelAlert In alldist
                numdist += 1
                ' IsApplicable decides which of the three values each alert tests.
                If mydist.IsApplicable(CurVal, DisplVal, DeltaPrevVal) Then
                    ialDistFound.Add(iSourceBaseAlert(numdist))
                End If
            Next
            Return ialDistFound
        End Function
        ''' <summary>
        ''' Walks every reading and every data point in it. Each point stores the larger of the
        ''' level from the raw reading and the level from processed results. Example: raw level 2
        ''' and processed level 4 store 4. The circle-drawing methods read this stored value back.
        ''' </summary>
        Sub ProcessChannelAlertValues(ByRef AL As List(Of SensorChannelAlert))
            For Each myRD As SensorCompleteReading In Readings
                Dim iSENS As Integer = -1
                For Each SensPoint As SensorDataPoint In myRD.READ
                    Dim db As Integer

                    ' The counter starts at -1 and is incremented before use, so the first data
                    ' point is treated as Sensors(0). Point order in READ must therefore match
                    ' channel order.
                    iSENS += 1
                    SensPoint.AlertLevel = CriticalAlertLevelForChannelReadingAllTypes(myRD.MyDate, iSENS, AL)

                    db = CriticalAlertLevelForProcessedChannelReadingAllTypes(myRD.MyDate, iSENS, AL)
                    SensPoint.AlertLevel = Math.Max(SensPoint.AlertLevel, db)
                Next


            Next
        End Sub

        'GMAP
        Public Shared Sub DrawAlertsSensorListGMP(ByRef g As Graphics, ByRef L As List(Of SensorCollection), ByRef TYP_TO_MATCH As Integer, ByRef Scale As Double, ByRef AxAngle As Double, MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef GMP As GMapControl, OptShowText As Boolean, ByRef MyDateToReport As DateTime, ByRef ViewFltrs As SensorFilterOptions) 'CUSTOMIZED on TYPE OF APPLICABLE DISTANCES and DATE
            ' Draws for each collection that passes the view filter and whose GeneralType equals
            ' TYP_TO_MATCH. A value of -1 acts as a wildcard that matches every type.
            For Each FF As SensorCollection In L

                'FILTER CONDITION
                If FF.IsVisibleToDraw(ViewFltrs) Then


                    If FF.GeneralType = TYP_TO_MATCH Or TYP_TO_MATCH = -1 Then
                        FF.DrawAlertsWithCirclesGMP(g, Scale, AxAngle, MarkSize, MyG, MyI, GMP, OptShowText, MyDateToReport)
                    End If
                End If
            Next
        End Sub
        Public Sub DrawAlertsWithCirclesGMP(ByRef g As Graphics, ByRef Scale As Double, ByRef AxAngle As Double, MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef GMP As GMapControl, OptShowText As Boolean, ByRef MyDateToReport As DateTime)
            ' The reading index is looked up once per collection and shared by all its channels.
            ' Nothing is drawn if no reading exists on that date.
            Dim iRD As Integer = ReturnReadingIndexOnDate(MyDateToReport)
            If iRD < 0 Then Exit Sub
            For iCHAN As Integer = 0 To Sensors.Count - 1
                DrawAlertChannelWithCirclesGMP(g, Sensors(iCHAN), iCHAN, Scale, AxAngle, MarkSize, MyG, MyI, GMP, OptShowText, MyDateToReport, iRD)
            Next
        End Sub
        Public Sub DrawAlertChannelWithCirclesGMP(ByRef g As Graphics, ByRef mychan As SensorChannel, ByRef iCHAN As Integer, ByRef Scale As Double, ByRef AxAngle As Double, MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef GMP As GMapControl, OptShowText As Boolean, ByRef MyDateToReport As DateTime, ByRef iRD As Integer)
            ' A stored level of 0 means no alert, so no circle is drawn.
            Dim AlertLev As Integer = Readings(iRD).READ(iCHAN).AlertLevel
            If AlertLev = 0 Then Exit Sub
            ' The level is scaled by 10 to give the colour ratio. Example: level 5 gives 0.5 for
            ' interpolatedColor.
            Dim ColorRatio As Double = AlertLev / 10
            Dim MyCoord As MOD_NodeClass.NODE
            Dim xp, yp As Integer
            Dim myLat As PointLatLng
            Dim myGpt As GPoint
            Dim AlertColor As Color
            Dim MyPath As System.Drawing.Drawing2D.GraphicsPath
            ' Coordinates are fetched with the flag True. Y is then used as latitude and X as
            ' longitude.
            MyCoord = GetSensorChannelCoordinates(mychan, True, MyI)
            myLat = New PointLatLng
            myLat.Lat = MyCoord.Y
            myLat.Lng = MyCoord.X
            myGpt = New GPoint
            ' Converts the geographic point to pixels local to the map control. CInt then rounds
            ' them to whole pixels.
            myGpt = GMP.FromLatLngToLocal(myLat)
            xp = CInt(myGpt.X)
            yp = CInt(myGpt.Y)
            AlertColor = interpolatedColor(ColorRatio)
            ' An alpha of 150 out of 255 makes the fill partly transparent.
            AlertColor = Color.FromArgb(150, AlertColor)
            MyPath = New System.Drawing.Drawing2D.GraphicsPath
            ' The alert level is passed in alongside the pixel position. The path is disposed
            ' right afterwards because GraphicsPath holds GDI+ resources.
            DrawPlanCircleWithFill(g, AlertColor, AlertColor, MyG, MyI, xp, yp, MyPath, Scale, OptShowText, AlertLev, 2)
            MyPath.Dispose()
        End Sub

        'NO MAP
        Public Shared Sub DrawAlertsSensorList(ByRef g As Graphics, ByRef L As List(Of SensorCollection), ByRef TYP_TO_MATCH As Integer, ByRef Scale As Double, ByRef AxAngle As Double, MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, OptShowText As Boolean, ByRef MyDateToReport As DateTime, ByRef Xo As Integer, ByRef Yo As Integer) 'CUSTOMIZED on TYPE OF APPLICABLE DISTANCES and DATE
            ' Unlike the map variant, no SensorFilterOptions check is applied here. Only the type
            ' match, with -1 as wildcard, decides which collections draw.
            For Each FF As SensorCollection In L

                If FF.GeneralType = TYP_TO_MATCH Or TYP_TO_MATCH = -1 Then
                    FF.DrawAlertsWithCircles(g, Scale, AxAngle, MarkSize, MyG, MyI, OptShowText, MyDateToReport, Xo, Yo)
                End If
            Next
        End Sub
        Public Sub DrawAlertsWithCircles(ByRef g As Graphics, ByRef Scale As Double, ByRef AxAngle As Double, MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, OptShowText As Boolean, ByRef MyDateToReport As DateTime, ByRef Xo As Integer, ByRef Yo As Integer)

            'these tools check all channels in sensor ....


            Dim iRD As Integer = ReturnReadingIndexOnDate(MyDateToReport)
            ' Nothing is drawn for a collection without a reading on the requested date.
            If iRD < 0 Then Exit Sub
            For iCHAN As Integer = 0 To Sensors.Count - 1
                DrawAlertChannelWithCircles(g, Sensors(iCHAN), iCHAN, Scale, AxAngle, MarkSize, MyG, MyI, OptShowText, MyDateToReport, iRD, Xo, Yo)
            Next
        End Sub
        Public Sub DrawAlertChannelWithCircles(ByRef g As Graphics, ByRef mychan As SensorChannel, ByRef iCHAN As Integer, ByRef Scale As Double, ByRef AxAngle As Double, MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, OptShowText As Boolean, ByRef MyDateToReport As DateTime, ByRef iRD As Integer, ByRef Xo As Integer, ByRef Yo As Integer)
            ' Relies on ProcessChannelAlertValues having stored AlertLevel. Level 0 draws nothing.
            Dim AlertLev As Integer = Readings(iRD).READ(iCHAN).AlertLevel
            If AlertLev = 0 Then Exit Sub
            Dim ColorRatio As Double = AlertLev / 10
            Dim MyCoord As MOD_NodeClass.NODE
            Dim xp, yp As Integer
            Dim AlertColor As Color
            Dim MyPath As System.Drawing.Drawing2D.GraphicsPath
            MyCoord = GetSensorChannelCoordinates(mychan, False, MyI)
            ' Plan-view transform: the offset from Xmin is scaled and shifted by Xo. Example:
            ' Xo=10, X=105, Xmin=100 and ScaleX=2 give xp=20.
            xp = CInt(Xo + (MyCoord.X - MyG.Xmin) * MyG.ScaleX)
            ' Y is measured down from Ymax, so larger Y values appear higher on screen. Example:
            ' Yo=10, Ymax=200, Y=150 and ScaleY=2 give yp=110.
            yp = CInt(Yo + (MyG.Ymax - MyCoord.Y) * MyG.ScaleY)
            AlertColor = interpolatedColor(ColorRatio)
            AlertColor = Color.FromArgb(150, AlertColor)
            MyPath = New System.Drawing.Drawing2D.GraphicsPath
            DrawPlanCircleWithFill(g, AlertColor, AlertColor, MyG, MyI, xp, yp, MyPath, Scale, OptShowText, AlertLev, 2)
            MyPath.Dispose()
        End Sub

        ''' <summary>
        ''' When TYP_SENSOR_TO_MATCH is Nothing, every visible collection draws. Otherwise its
        ''' GeneralType must appear in the list.
        ''' </summary>
        Public Shared Sub DrawApplicableAlertsBubblesSensorListGMP(ByRef g As Graphics, ByRef L As List(Of SensorCollection), ByRef TYP_SENSOR_TO_MATCH As List(Of Integer), ByRef CHANNELS_TO_MATCH As List(Of Integer), ByRef VAL_TYPE As Integer, ByRef AL As List(Of SensorChannelAlert), ByRef GMP As GMapControl, OptShowText As Boolean, ByRef ViewFltrs As SensorFilterOptions, ByRef statPlan As MovementPlanMap, ByRef MAX_SIZE_PIXELS As Integer, ByRef UseZeroPTforsizeReference As Boolean, ByRef MyI As ProjectInformation) 'CUSTOMIZED on TYPE OF APPLICABLE DISTANCES and DATE
            For Each FF As SensorCollection In L

                'FILTER CONDITION
                If FF.IsVisibleToDraw(ViewFltrs) Then


                    If TYP_SENSOR_TO_MATCH Is Nothing Then
                        FF.DrawApplicableAlertsWithCirclesGMP(g, GMP, CHANNELS_TO_MATCH, VAL_TYPE, OptShowText, AL, statPlan, MAX_SIZE_PIXELS, UseZeroPTforsizeReference, MyI)
                    Else
                        If TYP_SENSOR_TO_MATCH.Contains(FF.GeneralType) Then
                            FF.DrawApplicableAlertsWithCirclesGMP(g, GMP, CHANNELS_TO_MATCH, VAL_TYPE, OptShowText, AL, statPlan, MAX_SIZE_PIXELS, UseZeroPTforsizeReference, MyI)

                        End If
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Only channels whose TYPE is in CHANNELS_TO_MATCH are drawn. Contains is called directly,
        ''' so the list must not be Nothing.
        ''' </summary>
        Public Sub DrawApplicableAlertsWithCirclesGMP(ByRef g As Graphics, ByRef GMP As GMapControl, ByRef CHANNELS_TO_MATCH As List(Of Integer), ByRef VAL_TYPE_TO_MATCH As Integer, OptShowText As Boolean, ByRef AL As List(Of SensorChannelAlert), ByRef statPlan As MovementPlanMap, ByRef MAX_SIZE_PIXELS As Integer, ByRef UseZeroPTforsizeReference As Boolean, ByRef MyI As ProjectInformation)

            For iSENS As Integer = 0 To Sensors.Count - 1

                If CHANNELS_TO_MATCH.Contains(Sensors(iSENS).TYPE) Then

                    DrawApplicableAlertsOnChannelGMP(g, GMP, iSENS, VAL_TYPE_TO_MATCH, AL, statPlan, MAX_SIZE_PIXELS, UseZeroPTforsizeReference, MyI)

                End If

            Next

        End Sub
        ''' <summary>
        ''' Draws one unfilled circle for each alert matching the channel TYPE and VAL_TYP, all
        ''' centred on the channel's map position. Thresholds are drawn here, not readings, so no
        ''' date is involved.
        ''' </summary>
        Public Sub DrawApplicableAlertsOnChannelGMP(ByRef gr As Graphics, ByRef GMP As GMapControl, ByRef iSENS As Integer, ByRef VAL_TYP As Integer, ByRef AL As List(Of SensorChannelAlert), ByRef statPlan As MovementPlanMap, ByRef MAX_SIZE_PIXELS As Integer, ByRef UseZeroPTforsizeReference As Boolean, ByRef MyI As ProjectInformation)
            'there may be more than 1 applicable displacement threshold

            Dim BaseAlert As List(Of SensorChannelAlert) = ReturnListOfBaseApplicableChannelAlerts(iSENS, AL)
            If BaseAlert Is Nothing Then Exit Sub

            Dim alldist As New List(Of SensorChannelAlert)
            Dim iAlBaseFound As New List(Of Integer)
            alldist = SensorChannelAlert.ReturnListOfAlertsBasedOnCriteria(BaseAlert, Sensors(iSENS).TYPE, VAL_TYP, iAlBaseFound)

            ' Returns before any coordinate lookup when the criteria filter gives Nothing.
            If alldist Is Nothing Then Exit Sub
            ' Uses the same coordinate lookup and latitude/longitude mapping as the alert circles.
            Dim MyCoord As MOD_NodeClass.NODE = GetSensorChannelCoordinates(Sensors(iSENS), True, MyI)
            Dim myLat As New PointLatLng
            myLat.Lat = MyCoord.Y
            myLat.Lng = MyCoord.X
            Dim myGpt As New GPoint
            myGpt = GMP.FromLatLngToLocal(myLat)

            'CALL TO DRAW BUBBLES for EACH DIST 
            For Each dist As SensorChannelAlert In alldist
                ' Each bubble takes its colour and size value from the alert itself, with
                ' MAX_SIZE_PIXELS and UseZeroPTforsizeReference passed through to the drawing
                ' routine.
                statPlan.DrawPTpointGMAP_CircleNoFill(gr, MyFontMedium, GMP, 125, dist.MyColor, dist.VALUE, MAX_SIZE_PIXELS, UseZeroPTforsizeReference, myLat)
            Next
        End Sub

        ''' <summary>
        ''' Uses the same visibility and type filtering as the bubble drawing, and accumulates into
        ''' maxValueToCheck by reference. The caller's starting value acts as a floor. Example:
        ''' starting at 0 with matching values 3 and 7 leaves 7.
        ''' </summary>
        Public Shared Sub MaximumApplicableAlertsValue(ByRef L As List(Of SensorCollection), ByRef TYP_SENSOR_TO_MATCH As List(Of Integer), ByRef CHANNELS_TO_MATCH As List(Of Integer), ByRef VAL_TYPE As Integer, ByRef AL As List(Of SensorChannelAlert), ByRef ViewFltrs As SensorFilterOptions, ByRef maxValueToCheck As Double)
            For Each FF As SensorCollection In L

                'FILTER CONDITION
                If FF.IsVisibleToDraw(ViewFltrs) Then


                    If TYP_SENSOR_TO_MATCH Is Nothing Then
                        FF.MaximumApplicableAlertsForSensor(CHANNELS_TO_MATCH, VAL_TYPE, AL, maxValueToCheck)
                    Else
                        If TYP_SENSOR_TO_MATCH.Contains(FF.GeneralType) Then
                            FF.MaximumApplicableAlertsForSensor(CHANNELS_TO_MATCH, VAL_TYPE, AL, maxValueToCheck)

                        End If
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' Applies the channel-type filter, then lets each matching channel raise maxVal.
        ''' </summary>
        Public Sub MaximumApplicableAlertsForSensor(ByRef CHANNELS_TO_MATCH As List(Of Integer), ByRef VAL_TYPE_TO_MATCH As Integer, ByRef AL As List(Of SensorChannelAlert), ByRef maxVal As Double)
            For iSENS As Integer = 0 To Sensors.Count - 1

                If CHANNELS_TO_MATCH.Contains(Sensors(iSENS).TYPE) Then

                    MaximumABSAlertValue(iSENS, AL, VAL_TYPE_TO_MATCH, maxVal)

                End If

            Next
        End Sub
        ''' <summary>
        ''' Raises maxVal to the largest VALUE among the alerts matching the channel TYPE and
        ''' VAL_TYP. It never lowers maxVal, so results build up across channels and collections.
        ''' </summary>
        Public Sub MaximumABSAlertValue(ByRef iSENS As Integer, ByRef AL As List(Of SensorChannelAlert), ByRef VAL_TYP As Integer, ByRef maxVal As Double)

            'for each channel 
            'need to find the max applicable alert value 

            Dim BaseAlert As List(Of SensorChannelAlert) = ReturnListOfBaseApplicableChannelAlerts(iSENS, AL)
            If BaseAlert Is Nothing Then Exit Sub

            Dim alldist As New List(Of SensorChannelAlert)
            Dim iAlBaseFound As New List(Of Integer)
            alldist = SensorChannelAlert.ReturnListOfAlertsBasedOnCriteria(BaseAlert, Sensors(iSENS).TYPE, VAL_TYP, iAlBaseFound)

            For Each dist As SensorChannelAlert In alldist
                maxVal = Max(maxVal, dist.VALUE)
            Next

        End Sub

        ''' <summary>
        ''' A Nothing filter, VIEW_MODE 0 or any other mode makes the collection visible. Modes 2
        ''' (Depth) and 1 (z) test an inclusive range, and Min/Max make the bound order irrelevant.
        ''' Example: DepthMin=10, DepthMax=5 and Depth=7 is visible.
        ''' </summary>
        Function IsVisibleToDraw(ByRef f As SensorFilterOptions) As Boolean
            If f Is Nothing Then Return True
            Select Case f.VIEW_MODE
                Case 0
                    'ALL
                    Return True
                Case 2
                    'depth
                    If Depth <= Math.Max(f.DepthMax, f.DepthMin) And Depth >= Math.Min(f.DepthMax, f.DepthMin) Then Return True
                    Return False
                Case 1
                    'elevation
                    If z <= Math.Max(f.ElevMax, f.ElevMin) And z >= Math.Min(f.ElevMax, f.ElevMin) Then Return True
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Seeds the range from the first collection's z, so the caller's starting values do not
        ''' matter. Channel z values count only when HasCoordinates is set. An empty list leaves
        ''' MinEL and MaxEL unchanged.
        ''' </summary>
        Public Shared Sub SetMaxMinElevation(ByRef L As List(Of SensorCollection), ByRef MinEL As Double, ByRef MaxEL As Double)
            If L.Count > 0 Then
                MinEL = L.Item(0).z
                MaxEL = L.Item(0).z
                For Each Source In L
                    MinEL = Math.Min(MinEL, Source.z)
                    MaxEL = Math.Max(MaxEL, Source.z)
                    For Each s In Source.Sensors
                        If s.HasCoordinates Then
                            MinEL = Math.Min(MinEL, s.z)
                            MaxEL = Math.Max(MaxEL, s.z)
                        End If
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Only collection-level Depth is scanned, not channel Depth. An empty list leaves both
        ''' outputs unchanged.
        ''' </summary>
        Public Shared Sub SetMaxMinDepth(ByRef L As List(Of SensorCollection), ByRef MinDepth As Double, ByRef MaxDepth As Double)
            If L.Count > 0 Then
                MinDepth = L.Item(0).Depth
                MaxDepth = L.Item(0).Depth
                For Each Source As SensorCollection In L
                    MinDepth = Math.Min(MinDepth, Source.Depth)
                    MaxDepth = Math.Max(MaxDepth, Source.Depth)
                Next
            End If
        End Sub

    End Class

#End Region

#Region "Sensor Channel"


    Partial Public Class SensorChannel 'single channel 


        'SENSOR PROCESSING

        Public Name As String
        Public ChannelNumber As String
        Public Description As String
        ''' <summary>
        ''' The default of -1 lies outside the type constants 0 to 20, so a new channel matches no
        ''' type filter until TYPE is set.
        ''' </summary>
        Public TYPE As Integer = -1
        Public DBID As String
        Public Const TYPE_TEMPERATURE As Integer = 0
        Public Const TYPE_TILT_A As Integer = 1
        Public Const TYPE_TILT_B As Integer = 2
        Public Const TYPE_LOAD_CELL As Integer = 3
        Public Const TYPE_ATM_PRESSURE As Integer = 4
        Public Const TYPE_CRACKMETER_DX As Integer = 5
        Public Const TYPE_THERMISTOR_TEMP_RESISTANCE As Integer = 6
        Public Const TYPE_PRESSURE_CELL As Integer = 7
        Public Const TYPE_EXTENSOMETER As Integer = 8
        Public Const TYPE_SIGMA_1 As Integer = 9
        Public Const TYPE_SIGMA_2 As Integer = 10
        Public Const TYPE_SIGMA_3 As Integer = 11
        Public Const TYPE_STRAIN As Integer = 12
        Public Const TYPE_WATER_LEVEL As Integer = 13
        Public Const TYPE_DX As Integer = 14
        Public Const TYPE_STRAIN_DX As Integer = 15
        Public Const TYPE_TILT_Z As Integer = 16
        Public Const TYPE_TILT_MODE As Integer = 17
        Public Const TYPE_Hz As Integer = 18
        Public Const TYPE_TILT_NZ As Integer = 19
        Public Const TYPE_ON_OFF As Integer = 20
        ''' <summary>
        ''' ReturnIndexList loops from 0 up to this value inclusive, so it must equal the highest
        ''' TYPE constant.
        ''' </summary>
        Public Const MaxNumberOfTypes As Integer = 20 'Added at the end to keep track of the last number of all available types, but WARNING !!! It should match with the highest TYPE number !!!!! e.g. type_ON_OFF

        Public HasParentChannel As Boolean
        Public ParentChannelName As String
        Public HEADER_COLUMN_READ As String 'This may be a parent field as for TILT_A and TILT_B
        Public HEADER_TYPE_VALUE_READ As String
        Public UseConversionFactor As Boolean
        Public ConversionFactor As Double = 1
        Public DIRECTION As Double '1 or -1 to reverse in case the header is wrongly assigned
        Public HEADER_COLUMN_INDEX As Integer = -1
        ''' <summary>
        ''' Takes one of the EQ_TYPE constants below.
        ''' </summary>
        Public ConversionTypeEquation As Integer
        Public Const EQ_TYPE_LINE As Integer = 0
        Public Const EQ_TYPE_LINEAR_B As Integer = 1 'for future linear + free sizeb()
        Public Const EQ_TYPE_THERMISTOR_YSI44005 As Integer = 2
        Public K As Double
        Public Offset As Double
        Public a1 As Double
        Public b1 As Double
        Public c1 As Double
        Public UNITS_RAW As String
        Public UNITS As String
        Public IsActive As Boolean
        Public HasCoordinates As Boolean
        Public LAT As Double
        Public LNG As Double
        Public x As Double
        Public y As Double
        Public z As Double
        Public HasDepth As Boolean
        Public Depth As Double
        Public HasGraphSettings As Boolean
        Public MyMarker As Integer = 1
        Public MyMarkerSize As Integer = TYPE_SIGMA_2
        Public MyColor As Color = Color.Red
        Public LineWidth As Integer = 1
        Public UseCustomInitialValue As Boolean
        Public CustomInitialValue As Double
        ''' <summary>
        ''' Created with the instance, so DetectPath and AlertTags are never Nothing on a new
        ''' channel.
        ''' </summary>
        Public DetectPath As New DetectionPath
        Public AlertTags As New List(Of String)
        Public MaxVal As Double
        Public MinVal As Double
        Public MaxDelta As Double
        Public MinDelta As Double


        ''' <summary>
        ''' Copies settings field by field. DetectPath, MaxVal, MinVal, MaxDelta and MinDelta are
        ''' not copied, so the clone gets a fresh DetectPath and zeroed values.
        ''' </summary>
        Public Function Clone() As SensorChannel
            Dim a As New SensorChannel
            a.Name = Name
            a.ChannelNumber = ChannelNumber
            a.Description = Description
            a.TYPE = TYPE
            a.DBID = DBID
            a.HEADER_COLUMN_READ = HEADER_COLUMN_READ
            a.HEADER_TYPE_VALUE_READ = HEADER_TYPE_VALUE_READ
            a.ParentChannelName = ParentChannelName
            a.HasParentChannel = HasParentChannel
            a.UseConversionFactor = UseConversionFactor
            a.ConversionFactor = ConversionFactor
            a.DIRECTION = DIRECTION
            a.HEADER_COLUMN_INDEX = HEADER_COLUMN_INDEX
            a.ConversionTypeEquation = ConversionTypeEquation
            a.K = K
            a.Offset = Offset
            a.a1 = a1
            a.b1 = b1
            a.c1 = c1
            a.UNITS_RAW = UNITS_RAW
            a.UNITS = UNITS
            a.IsActive = IsActive
            a.HasCoordinates = HasCoordinates
            a.LAT = LAT
            a.LNG = LNG
            a.x = x
            a.y = y
            a.z = z
            a.HasDepth = HasDepth
            a.Depth = Depth
            a.HasGraphSettings = HasGraphSettings
            a.MyMarker = MyMarker
            a.MyColor = MyColor
            a.LineWidth = LineWidth
            a.MyMarkerSize = MyMarkerSize
            a.UseCustomInitialValue = UseCustomInitialValue
            a.CustomInitialValue = CustomInitialValue
            ' Tags go into the clone's own list, so later additions to either channel's list do
            ' not affect the other.
            a.AlertTags.AddRange(AlertTags)

            Return a
        End Function

        ''' <summary>
        ''' Returns 21 integers, 0 through MaxNumberOfTypes inclusive, one for each type constant.
        ''' </summary>
        Public Shared Function ReturnIndexList() As List(Of Integer)
            Dim ls As New List(Of Integer)
            For i As Integer = 0 To MaxNumberOfTypes
                ls.Add(i)
            Next
            Return (ls)
        End Function

#Region "Save And Retrieve From Serialized XML Strings"

        ''' <summary>
        ''' Writes an element named GENNAME with an ID attribute, an Items count, and then each
        ''' channel with its zero-based position. The element is closed only after every channel is
        ''' written.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of SensorChannel))
            w.WriteStartElement(GENNAME) 'ie. List of Users
            w.WriteAttributeString("ID", ID)
            'numbers of members 
            w.WriteElementString("Items", L.Count)
            Dim iSaved As Integer = -1
            For Each p In L
                iSaved += 1
                p.WriteToXML(w, iSaved)
            Next
            w.WriteEndElement() 'name 'closing Users
        End Sub
        ''' <summary>
        ''' Clears L and then rebuilds it from child nodes named SensorChannel. Other nodes,
        ''' including the Items count, are skipped, so the result follows the nodes actually
        ''' present.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of SensorChannel))
            L.Clear()

            'just call the sub read Repeated type
            Dim MyType As String
            For Each w As Xml.XmlNode In wl
                MyType = w.LocalName
                Select Case MyType
                    Case ("SensorChannel")
                        'add a new anagraph 
                        Dim p As New SensorChannel
                        p.ReadXML(w.ChildNodes)
                        L.Add(p)
                End Select
            Next
        End Sub

#End Region

    End Class

#End Region

#End Region

End Module
End Namespace
