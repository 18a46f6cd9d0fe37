using System;

namespace DeepExLink
{
    /// <summary>
    /// Plan transforms of entities. An entity's local x runs along its axis, y across it; its
    /// azimuth, TransformDx.Rotation.x, is in degrees clockwise from north (+y), so local axes
    /// turn clockwise by azimuth - 90 degrees, as the program's drawings turn them.
    /// </summary>
    public static class Geometry
    {
        /// <summary>The rotation (degrees about x, y, z; x the azimuth), zero where there is none.</summary>
        public static Vertex RotationOf(TransformDx t)
        {
            return t?.Rotation ?? Vertex.Zero();
        }

        /// <summary>The azimuth stored in Rotation.x, in degrees.</summary>
        public static double Azimuth(TransformDx t)
        {
            return RotationOf(t).x;
        }

        public static void SetAzimuth(TransformDx t, double degrees)
        {
            if (t.Rotation == null) t.Rotation = Vertex.Zero();
            t.Rotation.x = degrees;
        }

        /// <summary>Turns v counterclockwise about z by degrees; z is kept.</summary>
        public static Vertex RotateZ(Vertex v, double degrees)
        {
            double a = degrees * Math.PI / 180.0;
            double c = Math.Cos(a), s = Math.Sin(a);
            return new Vertex(v.x * c - v.y * s, v.x * s + v.y * c, v.z);
        }

        public static Vertex LocalToWorld(TransformDx t, Vertex local)
        {
            Vertex p = t.Position ?? Vertex.Zero();
            return RotateZ(local, 90.0 - Azimuth(t)) + p;
        }

        public static Vertex WorldToLocal(TransformDx t, Vertex world)
        {
            Vertex p = t.Position ?? Vertex.Zero();
            return RotateZ(world - p, Azimuth(t) - 90.0);
        }

        public static Vertex Copy(Vertex v)
        {
            return v == null ? null : new Vertex(v.x, v.y, v.z);
        }
    }
}
