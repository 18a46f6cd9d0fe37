Imports System.Drawing
Imports DEEPEX2014
Imports DEEPEX2014.MOD_TiltMeter

''' <summary>
''' Monitoring sensors (tilt meters, crack meters, thermistors, extensometers): raw readings turned
''' into engineering values, channel positions in lat/long, readings whose columns are moved,
''' the unit headers of the imperial sensor tables, and where the plan view draws a sensor and
''' its box symbol when the site axes are turned.
''' </summary>
Public Class TiltMeterReportTests

    <Fact>
    Public Sub ThermistorResistanceGivesDegreesCelsius()
        ' Steinhart-Hart for 3000 ohm gives 298.14 K, and the stored offset of -273.2 brings it
        ' to 24.94 C; subtracting the offset gave 571.3
        Dim ch As New SensorChannel
        ch.SetLoadSensingThermistor(False)
        Assert.Equal(24.942, ch.ProcessThermistorOhmResistance(3000.0, ch.ConversionTypeEquation), 3)
    End Sub

    <Fact>
    Public Sub CrackMeterDigitsAreScaledToMillimetres()
        ' raw digits times 0.03072; the factor was overwritten with 1, so 1000 digits read as 1000 mm
        Dim ch As New SensorChannel
        ch.SetLoadSensingCrackMeter(False)
        Assert.Equal(30.72, ch.ProcessRawDataBaseOnEquation("1000", 0, 0, 0), 6)
    End Sub

    <Fact>
    Public Sub ChannelLongitudeAwayFromTheEquatorUsesTheParallelLength()
        ' a channel 1000 m due east of a head at 45 N: 1000 m are 0.009 deg of latitude but
        ' 0.009 / cos 45 = 0.01273 deg of longitude
        Dim s As New SensorCollection(False)
        s.LAT = 45.0 : s.LNG = 10.0
        s.azimuth = 90.0 : s.dip = 0.0
        Dim ch As New SensorChannel With {.HasDepth = True, .Depth = 1000.0}
        s.Sensors.Add(ch)
        Dim MyI As New MODprojectInfo.ProjectInformation

        Dim found = s.GetSensorChannelCoordinates(ch, True, MyI)
        Assert.Equal(10.012728, found.X, 6)
        Assert.Equal(45.0, found.Y, 6)

        s.SetSensorChannelCoordinates(ch, MyI)
        Assert.Equal(10.012728, ch.LNG, 6)
        Assert.Equal(45.0, ch.LAT, 6)
    End Sub

    <Fact>
    Public Sub MovedReadingColumnKeepsItsAlertLevel()
        Dim rd As New SensorCompleteReading
        rd.READ.Add(New SensorDataPoint With {.RAW = "5", .VALUE = 5.0, .DELTA = 1.0, .AlertLevel = 3})
        rd.READ.Add(New SensorDataPoint With {.RAW = "7", .VALUE = 7.0})
        rd.MoveColumn(0, 1)
        Assert.Equal("5", rd.READ(1).RAW)
        Assert.Equal(3, rd.READ(1).AlertLevel)
    End Sub

    <Fact>
    Public Sub ImperialTablesLabelTheirStressAndStrainColumns()
        ' second header row: 3D stress keeps "Axis" over the date column and gives both stress
        ' columns ksf; the rebar table keeps "%" over the strain column
        If MySite Is Nothing Then MySite = New Saite()
        Dim oldUnits As Integer = MySite.UnitsDepth
        MySite.UnitsDepth = 1
        Try
            Dim L As New List(Of SensorCollection) From {New SensorCollection(False) With {.GeneralType = 0}}
            Dim t As String(,) = SensorCollection.GenerateTable_3DStress(L)
            Assert.Equal({"Axis", "ksf", "ksf"}, {t(4, 1), t(5, 1), t(6, 1)})
            t = SensorCollection.GenerateTable_RebarForce(L)
            Assert.Equal({"in", "%", "kips"}, {t(4, 1), t(5, 1), t(6, 1)})
        Finally
            MySite.UnitsDepth = oldUnits
        End Try
    End Sub

    <Fact>
    Public Sub PlanViewTurnsSensorPositionsByTheAxisAngle()
        ' a sensor 10 east and 10 north of the reference, axes turned 45 deg, scale 10: the plan is
        ' turned, so it lies 141 px straight above the origin (200, 200); it was drawn on the
        ' origin itself
        Dim s As New SensorCollection(False) With {.GeneralType = 1, .x = 110.0, .y = 60.0}
        Using bmp As New Bitmap(400, 400), g = Graphics.FromImage(bmp)
            Dim MyG As MODgraphs.GraphSetting
            s.DrawPlan(g, 200, 200, 100.0, 50.0, 10.0, Math.PI / 4, False, 5, False, 0, 0, MyG, New MODprojectInfo.ProjectInformation)
            Dim b As RectangleF = s.DetectPath.GRP.GetBounds()
            Assert.Equal(200, b.X + b.Width / 2, 0)
            Assert.Equal(59, b.Y + b.Height / 2, 0)

            s.DrawExtensometerPlan(g, 200, 200, 100.0, 50.0, 10.0, Math.PI / 4, False, 5, False, 0, 0)
            b = s.DetectPath.GRP.GetBounds()
            Assert.Equal(200, b.X + b.Width / 2, 0)
            Assert.Equal(59, b.Y + b.Height / 2, 0)
        End Using
    End Sub

    <Fact>
    Public Sub BoxSymbolIsDrawnWithItsLeftEdge()
        ' radius 0.075 m at 100 px/m gives 8 px: the box runs from x = 92 at the centre (100, 100);
        ' its closing (left) edge was missing
        Dim s As New SensorCollection(False)
        Dim MyG As New MODgraphs.GraphSetting With {.ScaleX = 100.0}
        Using bmp As New Bitmap(200, 200), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            s.DrawPlanBoxFillCross(g, Color.White, Color.Black, MyG, New MODprojectInfo.ProjectInformation, 100, 100,
                                   New Drawing2D.GraphicsPath, 1.0, False, "", 0.0F, False)
            Dim edge As Integer = 0
            For y As Integer = 102 To 106
                For x As Integer = 91 To 93
                    If bmp.GetPixel(x, y).R < 128 Then edge += 1
                Next
            Next
            Assert.True(edge >= 5, "left edge pixels: " & edge)
        End Using
    End Sub

End Class
