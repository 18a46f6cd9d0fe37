namespace ValriLix.FileIO
{
    /// <summary>
    /// One survey reading as it comes from a monitoring file: coordinates, point name, the
    /// measurement set (monitored location) it belongs to and its timestamp as text.
    /// </summary>
    public class sMonitoringPointRaw : sVector3
    {
        public string Name { get; set; }
        public string MeasurementSet { get; set; }
        public string TimeStamp { get; set; }

        public sMonitoringPointRaw() : base() { }
    }
}
