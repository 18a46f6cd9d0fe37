/*
 * Holds the stored vertex and triangle types of a terrain model and the geometry each triangle
 * offers for drawing it: plan centroid, winding test, contour segments and height bands. Triangles
 * refer to vertices only by index, so each method takes the vertex list and reads its corners
 * through Corners. An index outside that list throws.
 */
using System;
using System.Collections.Generic;

namespace ValriLix.Dtm
{
    /// <summary>A vertex of a terrain model: a point with its index and name.</summary>
    public class sDtmVertexL : sVector3
    {
        public int id;
        public string name = "";

        public sDtmVertexL() { }
        public sDtmVertexL(double x, double y, double z) : base(x, y, z) { }

        public sDtmVertexL getClone()
        {
            // Shallow copy: coordinates and id are copied, and name refers to the same string.
            return (sDtmVertexL)MemberwiseClone();
        }
    }

    /// <summary>A triangle of a terrain model, by the indices of its vertices.</summary>
    public class sDtmTriangleL
    {
        public int v0;
        public int v1;
        public int v2;
        public int id;
        public bool isActive = true;

        public sDtmTriangleL() { }
        public sDtmTriangleL(int v0, int v1, int v2) { this.v0 = v0; this.v1 = v1; this.v2 = v2; }

        private sDtmVertexL[] Corners(List<sDtmVertexL> vertices) { return new[] { vertices[v0], vertices[v1], vertices[v2] }; }

        public sDtmVertexL GetCentroid2D(List<sDtmVertexL> vertices)
        {
            sDtmVertexL[] c = Corners(vertices);
            // Mean of the corners in plan; z is set to 0, not averaged.
            return new sDtmVertexL((c[0].x + c[1].x + c[2].x) / 3, (c[0].y + c[1].y + c[2].y) / 3, 0);
        }

        public bool isClockwise(List<sDtmVertexL> vertices)
        {
            sDtmVertexL[] c = Corners(vertices);
            // Cross product of the first two edges in plan: negative means clockwise with y
            // upward, and a flat triangle counts as not clockwise.
            return (c[1].x - c[0].x) * (c[2].y - c[0].y) - (c[2].x - c[0].x) * (c[1].y - c[0].y) < 0;
        }

        /// <summary>The contour level at or above height, on a step grid.</summary>
        public static double GetAboveContourHeight(double height, double step) { return Math.Ceiling(height / step) * step; }
        /// <summary>The contour level at or below height, on a step grid.</summary>
        public static double GetBelowContourHeight(double height, double step) { return Math.Floor(height / step) * step; }

        /// <summary>Where each contour level (multiples of step) crosses the triangle: one two-point line per level.</summary>
        public List<List<sVector3>> GetContourLines(double step, List<sDtmVertexL> vertices)
        {
            var lines = new List<List<sVector3>>();
            sDtmVertexL[] c = Corners(vertices);
            double zmin = Math.Min(c[0].z, Math.Min(c[1].z, c[2].z)), zmax = Math.Max(c[0].z, Math.Max(c[1].z, c[2].z));
            // Levels start at the first multiple of step at or above the lowest corner; for
            // corners 7.3, 9 and 12 with step 2 they are 8, 10 and 12. A step of zero or less
            // gives no levels.
            for (double level = GetAboveContourHeight(zmin, step); level <= zmax && step > 0; level += step)
            {
                var pts = new List<sVector3>();
                for (int i = 0; i < 3; i++)
                {
                    sDtmVertexL a = c[i], b = c[(i + 1) % 3];
                    // An edge counts when its ends lie strictly on opposite sides, or when it
                    // starts exactly on the level and leaves it. So a corner on the level is taken
                    // once, by its outgoing edge, and an edge lying on the level gives nothing.
                    if ((a.z - level) * (b.z - level) < 0 || (a.z == level && b.z != level))
                    {
                        double t = (level - a.z) / (b.z - a.z);
                        pts.Add(new sVector3(a.x + t * (b.x - a.x), a.y + t * (b.y - a.y), level));
                    }
                }
                // Fewer than two crossings, as when only a corner touches the level, give no line.
                if (pts.Count >= 2) lines.Add(pts.GetRange(0, 2));
            }
            return lines;
        }

        /// <summary>The triangle cut into bands between consecutive contour levels: one polygon per band.</summary>
        public List<List<sVector3>> GetIsoPolys(double step, List<sDtmVertexL> vertices)
        {
            var polys = new List<List<sVector3>>();
            sDtmVertexL[] c = Corners(vertices);
            var tri = new List<sVector3> { c[0], c[1], c[2] };
            double zmin = Math.Min(c[0].z, Math.Min(c[1].z, c[2].z)), zmax = Math.Max(c[0].z, Math.Max(c[1].z, c[2].z));
            if (step <= 0) return polys;
            // A flat triangle makes one pass, through the second condition or the break, and so
            // gives one band.
            for (double low = GetBelowContourHeight(zmin, step); low < zmax || (low == zmin && zmin == zmax); low += step)
            {
                // Clipping above low and then below low + step leaves the part in that band; kept
                // corners are the vertex objects themselves, not copies.
                List<sVector3> band = Clip(Clip(tri, low, true), low + step, false);
                if (band.Count >= 3) polys.Add(band);
                if (zmin == zmax) break;
            }
            return polys;
        }

        /// <summary>Keeps the part of the polygon above (or below) the level.</summary>
        private static List<sVector3> Clip(List<sVector3> poly, double level, bool keepAbove)
        {
            var result = new List<sVector3>();
            for (int i = 0; i < poly.Count; i++)
            {
                sVector3 a = poly[i], b = poly[(i + 1) % poly.Count];
                // Points exactly on the level are kept both when keeping above and below.
                bool ina = keepAbove ? a.z >= level : a.z <= level, inb = keepAbove ? b.z >= level : b.z <= level;
                if (ina) result.Add(a);
                if (ina != inb)
                {
                    // The ends lie on opposite sides here, so b.z differs from a.z and t falls
                    // between 0 and 1.
                    double t = (level - a.z) / (b.z - a.z);
                    result.Add(new sVector3(a.x + t * (b.x - a.x), a.y + t * (b.y - a.y), level));
                }
            }
            return result;
        }
    }
}
