' Sensor codes that the graph builders name and no file held. Where a graph compares them with
' SensorCollection.GeneralType they take the general type the graph is for (tiltmeter, load cell,
' convergence meter, rebar, slough, displacement, 3D stress ...); where they are compared with
' SensorChannel.TYPE they take the channel type that the graph reads.
Namespace DEEPEX2014
Partial Module MOD_SENSOR_GRAPHS
    Public Const BOREHOLE_TYPE_TILTMETER As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_TILTMETER
    Public Const BOREHOLE_TYPE_LOADCELL As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_LOADCELL
    Public Const BOREHOLE_TYPE_PRESSURE_CELL As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_PRESSURE
    Public Const BOREHOLE_TYPE_WATER_LEVEL As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_WATER_LEVEL
    Public Const BOREHOLE_TYPE_CRACKMETER As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_CRACKMETER
    Public Const BOREHOLE_TYPE_EXTENSOMETER As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_EXTENSOMETER
    Public Const BOREHOLE_TYPE_THERMAL_STRING As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_THERMAL_STRING
    Public Const BOREHOLE_TYPE_STRESS_3D_COLLECTION As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_3D_STRESS
    ' Slough collections; as a channel type, the second of the three stresses next to TYPE_PRESSURE and TYPE_EXTENSOMETER_DX.
    Public Const BOREHOLE_TYPE_PRESSURE_CELL_DELTA As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_SLOUGH
    Public Const BOREHOLE_TYPE_EXTENSOMETER_DX As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_CONVERGENCE
    Public Const BOREHOLE_TYPE_EXTENSOMETER_DX_TOTAL As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_REBAR_FORCE
    Public Const BOREHOLE_TYPE_STRESS_3D As Integer = MOD_TiltMeter.SensorCollection.GENERAL_TYPE_DISPLACEMENT
    ' Channel types.
    Public Const BOREHOLE_RESULT_TEMPERATURE As Integer = MOD_TiltMeter.SensorChannel.TYPE_TEMPERATURE
    Public Const BOREHOLE_TYPE_CRACKMETER_DX_RAW As Integer = MOD_TiltMeter.SensorChannel.TYPE_CRACKMETER_DX
    Public Const BOREHOLE_TYPE_EXTENSOMETER_CHANNEL As Integer = MOD_TiltMeter.SensorChannel.TYPE_EXTENSOMETER
    Public Const BOREHOLE_TYPE_STRAIN As Integer = MOD_TiltMeter.SensorChannel.TYPE_DX
    Public Const BOREHOLE_TYPE_FORCE As Integer = MOD_TiltMeter.SensorChannel.TYPE_STRAIN_DX
End Module
End Namespace
