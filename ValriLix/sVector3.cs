using System;

namespace ValriLix
{
    /// <summary>
    /// A point or vector in 3D space (x east, y north, z up).
    /// </summary>
    public class sVector3
    {
        public double x { get; set; }
        public double y { get; set; }
        public double z { get; set; }

        public sVector3() { }

        public sVector3(double x, double y) : this(x, y, 0.0) { }

        public sVector3(double x, double y, double z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        /// <summary>
        /// Copies the coordinates only, so later changes to v do not move this vector.
        /// </summary>
        public sVector3(sVector3 v) : this(v.x, v.y, v.z) { }

        public static sVector3 Zero()
        {
            return new sVector3(0.0, 0.0, 0.0);
        }

        /// <summary>
        /// Turns v about the z axis by angleDeg degrees, counterclockwise for a positive angle;
        /// z is kept.
        /// </summary>
        public static sVector3 RotateDeg2D(sVector3 v, double angleDeg)
        {
            double a = angleDeg * Math.PI / 180.0;
            double c = Math.Cos(a);
            double s = Math.Sin(a);
            return new sVector3(v.x * c - v.y * s, v.x * s + v.y * c, v.z);
        }

        public double DistanceToVector(sVector3 v)
        {
            double dx = v.x - this.x;
            double dy = v.y - this.y;
            double dz = v.z - this.z;
            return Math.Sqrt(dx * dx + dy * dy + dz * dz);
        }

        public static sVector3 operator +(sVector3 a, sVector3 b)
        {
            return new sVector3(a.x + b.x, a.y + b.y, a.z + b.z);
        }

        public static sVector3 operator -(sVector3 a, sVector3 b)
        {
            return new sVector3(a.x - b.x, a.y - b.y, a.z - b.z);
        }
    }
}
