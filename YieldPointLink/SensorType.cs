namespace YieldPointLink.BaseClasses
{
    /// <summary>
    /// The general kinds of sensor a YieldPoint instrument reports, by their numbers.
    /// </summary>
    public enum SensorType
    {
        TIlt_meter_SENSOR = 1,
        Load_CELL_SENSOR = 2,
        STRAIN_GAGE_SENSOR = 3,
        Pressure_CELL_SENSOR = 4,
        Rebar_Bolt_Force_CELL_SENSOR = 5,
        CRACK_METER = 6,
        extensometer = 7,
        TEMPERATURE_SENSOR = 8,
        SOLID_STRESS_SENSOR = 9,
        SLOUGH_LEVELS_SENSOR = 10,
        Piezometer = 11,
        Convergence = 12
    }
}
