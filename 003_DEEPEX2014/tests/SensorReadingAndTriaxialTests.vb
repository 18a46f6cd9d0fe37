Imports DEEPEX2014
Imports DEEPEX2014.MOD_TiltMeter

''' <summary>
''' Tilt meter reading 0 against a custom initial value, a thermistor with an empty raw value among
''' crack meters or piezometers, the first entry of the extensometer pair series, and the triaxial
''' test minutes, each run on plain input through the program's own routines.
''' </summary>
Public Class SensorReadingAndTriaxialTests

    <Fact>
    Public Sub TiltReadingZeroTakesItsDeltaAgainstTheCustomInitialValue()
        ' X channel with custom initial value 1, raw 3 then 4: deltas 2 and 3 (reading 0 was 0)
        Dim s As New SensorCollection(False)
        Dim x = TiltMeterTests.Channel(SensorChannel.EnumCHANNELTYPE._EnumTiltX, "X")
        x.UseCustomInitialValue = True
        x.CustomInitialValue = 1.0
        s.Sensors.Add(x)
        s.Sensors.Add(TiltMeterTests.Channel(SensorChannel.EnumCHANNELTYPE._EnumTiltY, "Y"))
        s.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 5), "3", "0"))
        s.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 6), "4", "0"))
        s.ProcessReadingsTiltMeter()
        Assert.Equal(2.0, s.Readings(0).READ(0).DELTA, 9)
        Assert.Equal(3.0, s.Readings(1).READ(0).DELTA, 9)
    End Sub

    <Fact>
    Public Sub ThermistorWithAnEmptyRawValueDoesNotStopTheCrackMetersOrPiezometers()
        ' thermistor with a conversion factor, raw "" in reading 1; crack raw 1 then 2.5:
        ' the crack reading 1 gets 2.5 (an invalid cast aborted the whole collection)
        Dim s As New SensorCollection(False)
        Dim t = TiltMeterTests.Channel(SensorChannel.EnumCHANNELTYPE._EnumThermistor, "T")
        t.UseConversionFactor = True
        s.Sensors.Add(t)
        s.Sensors.Add(TiltMeterTests.Channel(SensorChannel.EnumCHANNELTYPE._EnumCrack, "C"))
        s.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 5), "1000", "1"))
        s.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 6), "", "2.5"))
        s.ProcessReadingsCrackMeters()
        Assert.Equal(2.5, s.Readings(1).READ(1).VALUE, 9)
        ' the same thermistor beside a piezometer (MOD_TiltMeter.5.vb) runs through as well
        Dim p As New SensorCollection(False)
        p.Sensors.Add(t)
        p.Sensors.Add(TiltMeterTests.Channel(INI_DATA_SENSOR_TYPE.INI_DATA_SENSOR_TYPE_PIEZOMETER, "P"))
        p.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 5), "1000", "1"))
        p.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 6), "", "2"))
        Assert.Null(Record.Exception(Sub() p.ProcessReadingsPiezoMeters()))
    End Sub

    <Fact>
    Public Sub ExtensometerPairSeriesStartsFromTheFirstReadingsOwnValues()
        ' two extensometers, raw 2 and 3.5 at reading 0 (VALUEs left stale at 7 and 7), then 3 and 5:
        ' the pair series is 1.5, 2 (its first entry was 7 - 7 = 0)
        Dim s As New SensorCollection(False)
        s.Sensors.Add(TiltMeterTests.Channel(SensorChannel.EnumCHANNELTYPE._enumExtensometer, "E1"))
        s.Sensors.Add(TiltMeterTests.Channel(SensorChannel.EnumCHANNELTYPE._enumExtensometer, "E2"))
        s.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 5), "2", "3.5"))
        s.Readings.Add(TiltMeterTests.Reading(New Date(2023, 4, 6), "3", "5"))
        s.Readings(0).READ(0).VALUE = 7
        s.Readings(0).READ(1).VALUE = 7
        s.ProcessReadingsExtensometers()
        Assert.Equal(1.5, s.ProcessedData(0).val(0), 9)
        Assert.Equal(2.0, s.ProcessedData(0).val(1), 9)
    End Sub

    <Fact>
    Public Sub TriaxialTestMinutesCountADayAs1440()
        ' readings one day apart: the second is at 1440 test minutes (it was 1364.211)
        Dim T As New MOD_Triaxial.TriaxialTest With {.AutoEstimate = False, .Height = 100, .Diameter = 50}
        T.Readings.Add(New MOD_Triaxial.TriaxialInstrumentReading With {.TestTime = New Date(2023, 4, 5, 8, 0, 0)})
        T.Readings.Add(New MOD_Triaxial.TriaxialInstrumentReading With {.TestTime = New Date(2023, 4, 6, 8, 0, 0)})
        Dim U As New UnitConversion With {.Dx = 1}
        T.Calculate_Test_Results(Nothing, U)
        Assert.Equal(1440.0, T.Readings(1).TestTimeMin, 6)
    End Sub

End Class
