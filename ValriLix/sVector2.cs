using System;

namespace ValriLix
{
    /// <summary>
    /// A point or vector in the XY plane.
    /// </summary>
    public class sVector2
    {
        public double x;
        public double y;

        public sVector2() { }

        public sVector2(double x, double y)
        {
            this.x = x;
            this.y = y;
        }

        /// <summary>
        /// Drops z, so the XY projection of a 3D point.
        /// </summary>
        public static explicit operator sVector2(sVector3 v)
        {
            return new sVector2(v.x, v.y);
        }

        public double DistanceToVector(sVector2 v)
        {
            double dx = v.x - this.x;
            double dy = v.y - this.y;
            return Math.Sqrt(dx * dx + dy * dy);
        }
    }
}
