Imports System.IO
Imports DEEPEX2014
Imports DEEPEX2014.MOD_TiltMeter

''' <summary>
''' Monitoring sensors: LoadSensing exports read into readings (one-digit hours, re-imported
''' rows for channels added later), tilt meters without a Z or mode channel, generic thermometer
''' channels, the slough meter check-rod envelope, and the summary report of strain gauges (row
''' count, first row, date and units of a sensor with no reading).
''' </summary>
Public Class TiltMeterTests

    Friend Shared Function TempCsv(ParamArray lines() As String) As String
        Dim f As String = Path.GetTempFileName()
        File.WriteAllLines(f, lines)
        Return f
    End Function

    Friend Shared Function Channel(typ As Integer, Optional name As String = "", Optional header As String = "") As SensorChannel
        Return New SensorChannel With {.TYPE = typ, .Name = name, .HEADER_COLUMN_READ = header}
    End Function

    Friend Shared Function Reading(d As Date, ParamArray raw() As String) As SensorCompleteReading
        Dim r As New SensorCompleteReading With {.MyDate = d}
        For Each v As String In raw
            r.READ.Add(New SensorDataPoint With {.RAW = v})
        Next
        Return r
    End Function

    <Fact>
    Public Sub OneDigitHourIsRead()
        ' "9:30:00" was not padded and "9:30" was padded without seconds: both gave the default date
        Dim s As New SensorCollection(False)
        Assert.Equal(New Date(2023, 4, 5, 9, 30, 0), s.dateFromLoadSensCSV_NORMAL_FORMAT("2023-4-5 9:30:00"))
        Assert.Equal(New Date(2023, 4, 5, 9, 30, 0), s.dateFromLoadSensCSV_SUMMARY_FORMAT("2023/04/05 9:30"))
    End Sub

    <Fact>
    Public Sub ReimportedSummaryRowFillsTheChannelAddedSinceFromItsOwnColumn()
        ' the stored reading has a point for channel A only; B was added later. The channel slot was
        ' used as a position among matched columns, so A's cell went to A again and B stayed empty
        Dim s As New SensorCollection(False)
        s.Sensors.Add(Channel(0, "A", "A"))
        s.Sensors.Add(Channel(0, "B", "B"))
        s.Readings.Add(Reading(New Date(2023, 4, 5, 10, 0, 0), "1.5"))
        Dim f As String = TempCsv("summary", "Time,B,A", "2023-04-05 10:00:00,7.25,1.5")
        Try
            s.ImportLoadSensingGeneralFileCSV(f, "", False, True)
        Finally
            File.Delete(f)
        End Try
        Assert.Equal(1, s.Readings.Count)
        Assert.Equal("1.5", s.Readings(0).READ(0).RAW)
        Assert.Equal("7.25", s.Readings(0).READ(1).RAW)
    End Sub

    Private Shared Function YieldPointTilt(ParamArray types() As Tilt_Meter_Type) As SensorCollection
        Dim s As New SensorCollection(False)
        For Each t As Tilt_Meter_Type In types
            s.Sensors.Add(Channel(t))
        Next
        ' the mode channel reads 0: raw / 256000 is the sine of the angle; X goes from 0 to 30 degrees
        Dim raw0 As New List(Of String)
        Dim raw1 As New List(Of String)
        For Each t As Tilt_Meter_Type In types
            raw0.Add("0")
            raw1.Add(If(t = Tilt_Meter_Type.deflection_X_mV, "128000", "0"))
        Next
        s.Readings.Add(Reading(New Date(2023, 4, 5), raw0.ToArray))
        s.Readings.Add(Reading(New Date(2023, 4, 6), raw1.ToArray))
        Return s
    End Function

    <Fact>
    Public Sub TiltMeterWithoutZOrModeChannelIsProcessed()
        ' no Z channel: Sensors(-1) was read for the Z offset and the run threw
        Dim s As SensorCollection = YieldPointTilt(Tilt_Meter_Type.deflection_X_mV, Tilt_Meter_Type.deflection_Y_mV, Tilt_Meter_Type.VWtilt)
        s.ProcessReadingsTiltMeterYieldPoint()
        Assert.Equal(2, s.ProcessedData.Count)
        Assert.Equal(30.0, s.ProcessedData(0).val(1), 6)
        ' no mode channel: its index -1 was read on the first reading and the run threw
        s = YieldPointTilt(Tilt_Meter_Type.deflection_X_mV, Tilt_Meter_Type.deflection_Y_mV)
        s.ProcessReadingsTiltMeterYieldPoint()
        Assert.Empty(s.ProcessedData)
    End Sub

    <Fact>
    Public Sub GenericThermometerChannelsAreConverted()
        ' with no channel of another type the routine left before converting anything
        Dim s As New SensorCollection(False)
        s.Sensors.Add(Channel(Tilt_Meter_Type.thermometer_C))
        s.Readings.Add(Reading(New Date(2023, 4, 5), "21"))
        s.Readings.Add(Reading(New Date(2023, 4, 6), "23"))
        s.ProcessReadingsGeneric()
        Assert.Equal(21.0, s.Readings(0).READ(0).VALUE, 6)
        Assert.Equal(23.0, s.Readings(1).READ(0).VALUE, 6)
        Assert.Equal(2.0, s.Readings(1).READ(0).DELTA, 6)
    End Sub

    <Fact>
    Public Sub CheckRodEnvelopeIsAddedOnce()
        ' two check rods: the shared envelope was added once per rod
        Dim rod As Integer = INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_LOCATION_CHECKROD
        Dim s As New SensorCollection(False)
        s.Sensors.Add(Channel(rod, "R1"))
        s.Sensors.Add(Channel(rod, "R2"))
        s.Readings.Add(Reading(New Date(2023, 4, 5), "0", "0"))
        s.Readings.Add(Reading(New Date(2023, 4, 6), "-1", "-3"))
        s.ProcessReadingsSloughMeters()
        Assert.Equal(1, s.ProcessedData.Count)
        Assert.Equal(-3.0, s.ProcessedData(0).val(1), 6)
    End Sub

    Private Shared Function StrainGauge(name As String) As SensorCollection
        Dim s As New SensorCollection(False) With {.Name = name, .GeneralType = SensorCollection.GENERAL_TYPES.StrainG}
        s.Sensors.Add(New SensorChannel With {.TYPE = 14, .Name = "Ch.1", .UNITS = "ue"})
        Return s
    End Function

    <Fact>
    Public Sub FilteredReportCountsStrainGaugeRowsOnce()
        ' the whole-list count was added once per sensor: two gauges gave four rows
        Dim L As New List(Of SensorCollection) From {StrainGauge("SG1"), StrainGauge("SG2")}
        Assert.Equal(2, SensorCollection.GetNumberOfMatchingRowsForReport(L, New List(Of Integer) From {13}))
    End Sub

    <Fact>
    Public Sub FilteredReportWritesStrainGaugeRightUnderTheHeader()
        ' a blank row was skipped before the gauges, past the rows the table was sized for; a
        ' gauge with no reading on the date had its units blanked and its date cell left unset
        Dim L As New List(Of SensorCollection) From {StrainGauge("SG1")}
        Dim S(,) As String = SensorCollection.GenerateSummaryTable_AllSensors(L, New Date(2023, 4, 5), True, 0, New List(Of Integer) From {13})
        Assert.Equal(1, S.GetUpperBound(1))
        Assert.Equal("SG1", S(0, 1))
        Assert.Equal("ue", S(7, 1))
        Assert.Equal(" ", S(5, 1))
    End Sub

End Class
