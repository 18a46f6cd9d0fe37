' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter
    Partial Class SensorChannel
        Public Enum TYPES
            TEMP
            A_AXIS
            B_AXIS
            AtmPressure
            CRACK_METER
            CRACK_METER_THERM
        End Enum
        Public Enum EnumCHANNELTYPE
            _EnumSTG
            _EnumTiltX
            _EnumTiltY
            _EnumLOADCELL
            _EnumThermistor
            _EnumCrack
            _EnumOtherchannels
            _EnumUltraSP
            _enumExtensometer
        End Enum
    End Class
End Module
Partial Module MOD_TiltMeter
    Partial Class SensorCollection
        ' Sensor input format as its box lists it: 4 LoadSensing node file of crack meters.
        Public Enum INPUT_FORMATS
            LoadSensing_CrackMeter = 4
        End Enum
        Public Enum GENERAL_TYPES
            TiltM
            LoadC
            CrackMeters
            PiezoC
            Extensometers
            PiezoM
            SloughM
            RebarForce
            Convergence
            ConcreteStrain
            StressMeters
            ThermalString
            GenericSensor
            StrainG
        End Enum
    End Class
End Module
Partial Module MOD_TiltMeter
    Public Enum SensorGeneralTypes
        CrackMeter
        VibratingWire
        ExternalMultiplePoint
        TiltMeter
        Piezometer
        InWallStrainMeter
        SondexRod
        SoilPressureCell
        ManualMeasuredExtensometer
        GeoProbe
        SofoTubes
        ParosVibratingWire
    End Enum
    ' Channel kinds of the monitoring service's instruments, in SensorChannel's own TYPE numbering.
    Public Enum SensorChannelTypes
        Temperature = SensorChannel.TYPE_TEMPERATURE
        Tilt = SensorChannel.TYPE_TILT_A
        XAxis = SensorChannel.TYPE_TILT_A
        YAxis = SensorChannel.TYPE_TILT_B
        ZAxis = SensorChannel.TYPE_TILT_Z
        SUMAxis = SensorChannel.TYPE_TILT_NZ
        JointCrackMeter = SensorChannel.TYPE_CRACKMETER_DX
        Pressure = SensorChannel.TYPE_PRESSURE_CELL
        Extension = SensorChannel.TYPE_EXTENSOMETER
        Strain = SensorChannel.TYPE_STRAIN
        SettlementMonitoringPoint = SensorChannel.TYPE_DX
        ONOFF = SensorChannel.TYPE_ON_OFF
    End Enum
    ' Unit kinds of an alert (SensorChannelAlert.UNIT_TYPE), by the quantity a graph shows.
    Public Const UNIT_TYPE_TILT As Integer = SensorChannelAlert.UNIT_ANGLEDEG
    Public Const UNIT_TYPE_TEMP As Integer = SensorChannelAlert.UNIT_TEMPERATURE
    Public Const UNIT_TYPE_FORCE As Integer = SensorChannelAlert.UNIT_FORCE
    Public Const UNIT_TYPE_LENGTH As Integer = SensorChannelAlert.UNIT_LENGTH
    Public Const UNIT_TYPE_STRESS As Integer = SensorChannelAlert.UNIT_STRESS
    Public Const UNIT_TYPE_PRESSURE As Integer = SensorChannelAlert.UNIT_STRESS
    Public Enum GeneralType
        Tilt
    End Enum
    ' YieldPoint instrument type as its box lists it: 1 tiltmeter.
    Public Enum YieldPointInstrumentTypes
        TiltMeter4D_3D = 1
    End Enum
End Module
Partial Module MOD_TiltMeter
    Partial Class SensorProcessedResults
        Public Enum EnumSensorProcessedResult
            EnumAngleDeg
            EnumAngleDir
            EnumExtensBleaf
        End Enum
    End Class
End Module
Partial Module MOD_TiltMeter
    Public Enum Processed_Sensor_Result_Type
        magnitude_deflection_XY
        angle_deflection_deg
    End Enum
    Public Enum CONNECTION_TYPES
        LocalFile
    End Enum
    Public Enum INSTRUMENT_TYPES
        YieldPoint
    End Enum
    ' YieldPoint instrument type as its box lists it: 3 strain gage.
    Public Enum INI_YIELD_POINT_INSTRUMENT_TYPE
        INI_YIELD_POINT_INSTRUMENT_TYPE_STRAIN_GAUGE = 3
    End Enum
End Module
End Namespace
