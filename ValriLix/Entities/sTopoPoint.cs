namespace ValriLix.Entities
{
    /// <summary>
    /// A surveyed point: coordinates with a name, point code and the time it was read
    /// (TimeStamp is kept as written in the source file).
    /// </summary>
    public class sTopoPoint : sVector3
    {
        public string Name;
        public string pcode;
        public bool isHT;
        public bool isStation;
        public string TimeStamp;
        public string Handle;

        public sTopoPoint() : base() { }

        /// <summary>
        /// Takes the coordinates only; name and the other fields stay unset.
        /// </summary>
        public sTopoPoint(sVector3 v) : base(v) { }

        /// <summary>
        /// A copy with the same coordinates, name and other fields.
        /// </summary>
        public sTopoPoint GetClone()
        {
            return (sTopoPoint)this.MemberwiseClone();
        }
    }
}
