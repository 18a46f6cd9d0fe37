' Sensor kinds the tilt meter readers name and no file held; numbered in order of use.
Namespace DEEPEX2014
Partial Module MOD_TiltMeter
    Public Enum Tilt_Meter_Type
        deflection_mV
        Stressmeter_MultiVibrChord
        Stressmeter_SingleVibrChord
        Strainmeter_3axisMicroStrain
        thermo_Const
        thermometer_C
        deflection_X_mV
        deflection_Y_mV
        deflection_Z_mV
        VWtilt
    End Enum
    Public Enum INI_DATA_SENSOR_TYPE
        INI_DATA_SENSOR_TYPE_THERMISTOR
        INI_DATA_SENSOR_TYPE_PIEZOMETER
        INI_DATA_SENSOR_TYPE_SETTLEMENT_SENSOR
        INI_DATA_SENSOR_TYPE_LOCATION_CHECKROD
        INI_DATA_SENSOR_TYPE_REBAR_FORCE
        INI_DATA_SENSOR_TYPE_STRAIN_GAUGE
        INI_DATA_SENSOR_TYPE_CONVERGENCE_STRAIN_GAUGE
    End Enum
End Module
End Namespace
