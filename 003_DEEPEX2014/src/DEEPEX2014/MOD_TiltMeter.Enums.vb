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
        Public Enum INPUT_FORMATS
            LoadSensing_CrackMeter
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
    Public Enum GeneralType
        Tilt
    End Enum
    Public Enum YieldPointInstrumentTypes
        TiltMeter4D_3D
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
    Public Enum INI_YIELD_POINT_INSTRUMENT_TYPE
        INI_YIELD_POINT_INSTRUMENT_TYPE_STRAIN_GAUGE
    End Enum
End Module
End Namespace
