using System;
using System.Collections.Generic;
using System.Linq;
using ValriLix.Entities;

namespace ValriLix.Dtm
{
    /// <summary>
    /// A terrain model: survey points triangulated (Delaunay, by Bowyer-Watson) to answer heights
    /// at points and along lines.
    /// </summary>
    public class sDtm : sDtmLite
    {
        /// <summary>How far from a point its triangle is looked for.</summary>
        public double VertexSearchRange = 1e-6;

        public void importFromTopoPoints(List<sTopoPoint> points)
        {
            vertexList.Clear();
            triangleList.Clear();
            foreach (sTopoPoint p in points)
                vertexList.Add(new sDtmVertexL(p.x, p.y, p.z) { id = vertexList.Count, name = p.Name ?? "" });
        }

        public void importFromDTMlite(sDtmLite lite)
        {
            vertexList = lite.vertexList.Select(v => v.getClone()).ToList();
            triangleList = lite.triangleList.Select(t => new sDtmTriangleL(t.v0, t.v1, t.v2) { id = t.id, isActive = t.isActive }).ToList();
        }

        public sDtmLite generateDTMlite()
        {
            return new sDtmLite
            {
                vertexList = vertexList.Select(v => v.getClone()).ToList(),
                triangleList = triangleList.Select(t => new sDtmTriangleL(t.v0, t.v1, t.v2) { id = t.id, isActive = t.isActive }).ToList()
            };
        }

        /// <summary>Numbers vertices and triangles by their places in the lists.</summary>
        public void Initialize()
        {
            for (int i = 0; i < vertexList.Count; i++) vertexList[i].id = i;
            for (int i = 0; i < triangleList.Count; i++) triangleList[i].id = i;
        }

        /// <summary>Readies the look-ups: the numbering, and a search range of a millionth of the model's size.</summary>
        public void InitializeSearches()
        {
            Initialize();
            if (vertexList.Count == 0) return;
            double dx = vertexList.Max(v => v.x) - vertexList.Min(v => v.x), dy = vertexList.Max(v => v.y) - vertexList.Min(v => v.y);
            VertexSearchRange = Math.Max(1e-6, 1e-6 * Math.Max(dx, dy));
        }

        public sVector3 GetPoint(int index) { return vertexList[index]; }

        /// <summary>Delaunay triangulation of the vertices in plan (Bowyer-Watson); equal points in plan are taken once.</summary>
        public void Triangulate()
        {
            triangleList = Delaunay.Triangulate(vertexList);
            Initialize();
        }

        /// <summary>Switches off slivers: triangles of almost no area for their size.</summary>
        public void DisableBadTriangles()
        {
            foreach (sDtmTriangleL t in triangleList)
            {
                sDtmVertexL a = vertexList[t.v0], b = vertexList[t.v1], c = vertexList[t.v2];
                double area2 = Math.Abs((b.x - a.x) * (c.y - a.y) - (c.x - a.x) * (b.y - a.y));
                double l2 = Math.Max(Sq(b.x - a.x) + Sq(b.y - a.y), Math.Max(Sq(c.x - b.x) + Sq(c.y - b.y), Sq(a.x - c.x) + Sq(a.y - c.y)));
                if (l2 == 0 || area2 / l2 < 1e-3) t.isActive = false;
            }
        }

        private static double Sq(double v) { return v * v; }

        /// <summary>
        /// The active triangles holding the point in plan, allowing range for points on an edge
        /// (all triangles where onlyActive is False).
        /// </summary>
        public List<sDtmTriangleL> FindTriangleContainingPointInRange(sVector3 p, bool onlyActive, double range)
        {
            var found = new List<sDtmTriangleL>();
            foreach (sDtmTriangleL t in triangleList)
            {
                if (onlyActive && !t.isActive) continue;
                double[] w = Barycentric(t, p.x, p.y);
                if (w != null && w.All(v => v >= -Math.Max(range, 1e-9))) found.Add(t);
            }
            return found;
        }

        private double[] Barycentric(sDtmTriangleL t, double x, double y)
        {
            sDtmVertexL a = vertexList[t.v0], b = vertexList[t.v1], c = vertexList[t.v2];
            return sMath.CalculationsPolygon.BarycentricCoordsTriangle(new[] { x, y }, new[] { a.x, a.y }, new[] { b.x, b.y }, new[] { c.x, c.y });
        }

        /// <summary>The height at x, y on the plane of the triangle numbered triangleId.</summary>
        public double InterpolatePointElevationInTriangle(double x, double y, int triangleId)
        {
            sDtmTriangleL t = triangleList.FirstOrDefault(tr => tr.id == triangleId) ?? triangleList[triangleId];
            double[] w = Barycentric(t, x, y);
            if (w == null) return double.NaN;
            return w[0] * vertexList[t.v0].z + w[1] * vertexList[t.v1].z + w[2] * vertexList[t.v2].z;
        }

        /// <summary>The height of the ground at x, y, or Nothing outside the model.</summary>
        public double? GetElevation(double x, double y)
        {
            List<sDtmTriangleL> t = FindTriangleContainingPointInRange(new sVector3(x, y, 0), true, VertexSearchRange);
            return t.Count == 0 ? (double?)null : InterpolatePointElevationInTriangle(x, y, t[0].id);
        }

        /// <summary>
        /// The section of the ground along v1-v2: its ends (where includeEnds) and every crossing of
        /// a triangle edge, in order from v1, with the ground's heights (where setElevations;
        /// otherwise heights along the line).
        /// </summary>
        public List<sDtmVertexL> SplitByLine(sVector3 v1, sVector3 v2, bool includeEnds, bool setElevations, bool onlyActive)
        {
            var pts = new List<KeyValuePair<double, sDtmVertexL>>();
            double dx = v2.x - v1.x, dy = v2.y - v1.y;
            var seen = new HashSet<long>();
            foreach (sDtmTriangleL t in triangleList)
            {
                if (onlyActive && !t.isActive) continue;
                int[] idx = { t.v0, t.v1, t.v2 };
                for (int i = 0; i < 3; i++)
                {
                    int ia = Math.Min(idx[i], idx[(i + 1) % 3]), ib = Math.Max(idx[i], idx[(i + 1) % 3]);
                    if (!seen.Add(((long)ia << 32) | (uint)ib)) continue;
                    sDtmVertexL a = vertexList[ia], b = vertexList[ib];
                    double ex = b.x - a.x, ey = b.y - a.y, den = dx * ey - dy * ex;
                    if (den == 0) continue;
                    double s = ((a.x - v1.x) * ey - (a.y - v1.y) * ex) / den;
                    double u = ((a.x - v1.x) * dy - (a.y - v1.y) * dx) / den;
                    if (s < 0 || s > 1 || u < 0 || u > 1) continue;
                    double z = setElevations ? a.z + u * (b.z - a.z) : v1.z + s * (v2.z - v1.z);
                    pts.Add(new KeyValuePair<double, sDtmVertexL>(s, new sDtmVertexL(v1.x + s * dx, v1.y + s * dy, z)));
                }
            }
            if (includeEnds)
            {
                foreach (var end in new[] { new KeyValuePair<double, sVector3>(0, v1), new KeyValuePair<double, sVector3>(1, v2) })
                {
                    double? h = setElevations ? GetElevation(end.Value.x, end.Value.y) : null;
                    pts.Add(new KeyValuePair<double, sDtmVertexL>(end.Key, new sDtmVertexL(end.Value.x, end.Value.y, h ?? end.Value.z)));
                }
            }
            var result = new List<sDtmVertexL>();
            foreach (var kv in pts.OrderBy(k => k.Key))
                if (result.Count == 0 || Math.Abs(result[result.Count - 1].x - kv.Value.x) + Math.Abs(result[result.Count - 1].y - kv.Value.y) > 1e-9)
                    result.Add(kv.Value);
            return result;
        }

        /// <summary>
        /// The ground along the closed polygon (its corners and edge crossings, with the ground's
        /// heights); with addToModel these points join the model, which is triangulated again.
        /// </summary>
        public List<sDtmVertexL> SplitByPolygon(List<sVector3> polygon, bool addToModel)
        {
            var result = new List<sDtmVertexL>();
            for (int i = 0; i < polygon.Count; i++)
            {
                List<sDtmVertexL> part = SplitByLine(polygon[i], polygon[(i + 1) % polygon.Count], true, true, false);
                if (result.Count > 0 && part.Count > 0) part.RemoveAt(0);
                result.AddRange(part);
            }
            if (addToModel && result.Count > 0)
            {
                foreach (sDtmVertexL v in result) vertexList.Add(v.getClone());
                Triangulate();
            }
            return result;
        }

        /// <summary>Whether x, y lies inside the polygon of the given corner coordinates (even-odd rule).</summary>
        public static bool pointInPolygon(double[] polyX, double[] polyY, double x, double y)
        {
            bool inside = false;
            int n = Math.Min(polyX.Length, polyY.Length);
            for (int i = 0, j = n - 1; i < n; j = i++)
                if ((polyY[i] > y) != (polyY[j] > y) && x < (polyX[j] - polyX[i]) * (y - polyY[i]) / (polyY[j] - polyY[i]) + polyX[i])
                    inside = !inside;
            return inside;
        }
    }
}
