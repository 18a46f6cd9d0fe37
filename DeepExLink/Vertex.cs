/*
 * A mutable 3D point or vector with public coordinate fields. Its operators and Clone always
 * return new instances, so they leave their operands unchanged.
 */
using System;

namespace DeepExLink
{
    /// <summary>
    /// A point or vector in 3D model space.
    /// </summary>
    public class Vertex
    {
        public double x;
        public double y;
        public double z;

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor.
        /// </summary>
        public Vertex() { }

        /// <summary>
        /// z defaults to 0 for points given only in plan.
        /// </summary>
        public Vertex(double x, double y, double z = 0.0)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        public Vertex Clone()
        {
            return new Vertex(this.x, this.y, this.z);
        }

        public static Vertex Zero()
        {
            return new Vertex(0.0, 0.0, 0.0);
        }

        public static Vertex operator +(Vertex a, Vertex b)
        {
            return new Vertex(a.x + b.x, a.y + b.y, a.z + b.z);
        }

        public static Vertex operator -(Vertex a, Vertex b)
        {
            return new Vertex(a.x - b.x, a.y - b.y, a.z - b.z);
        }

        /// <summary>
        /// Only the scalar-on-the-left form exists, so write 2.0 * v.
        /// </summary>
        public static Vertex operator *(double f, Vertex v)
        {
            return new Vertex(f * v.x, f * v.y, f * v.z);
        }

        /// <summary>
        /// Straight-line distance that includes the height difference; from (0,0,0) to (3,4,12) it
        /// is 13.
        /// </summary>
        public double DistanceToVertex3D(Vertex v)
        {
            double dx = v.x - this.x;
            double dy = v.y - this.y;
            double dz = v.z - this.z;
            return Math.Sqrt(dx * dx + dy * dy + dz * dz);
        }
    }
}
