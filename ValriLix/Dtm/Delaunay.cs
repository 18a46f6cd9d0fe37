using System;
using System.Collections.Generic;

namespace ValriLix.Dtm
{
    /// <summary>Bowyer-Watson Delaunay triangulation of points in plan.</summary>
    internal static class Delaunay
    {
        private struct Tri
        {
            public int a, b, c;
            public double cx, cy, r2;
        }

        public static List<sDtmTriangleL> Triangulate(List<sDtmVertexL> vertices)
        {
            var result = new List<sDtmTriangleL>();
            int n = vertices.Count;
            if (n < 3) return result;
            double minX = double.MaxValue, minY = double.MaxValue, maxX = double.MinValue, maxY = double.MinValue;
            foreach (sDtmVertexL v in vertices)
            {
                minX = Math.Min(minX, v.x); minY = Math.Min(minY, v.y); maxX = Math.Max(maxX, v.x); maxY = Math.Max(maxY, v.y);
            }
            double d = Math.Max(maxX - minX, maxY - minY) * 20 + 1, mx = (minX + maxX) / 2, my = (minY + maxY) / 2;
            var px = new double[n + 3];
            var py = new double[n + 3];
            for (int i = 0; i < n; i++) { px[i] = vertices[i].x; py[i] = vertices[i].y; }
            px[n] = mx - d; py[n] = my - d;
            px[n + 1] = mx + d; py[n + 1] = my - d;
            px[n + 2] = mx; py[n + 2] = my + d;

            var tris = new List<Tri> { Make(n, n + 1, n + 2, px, py) };
            var used = new HashSet<string>();
            for (int i = 0; i < n; i++)
            {
                if (!used.Add(px[i].ToString("R") + ";" + py[i].ToString("R"))) continue;
                var edges = new List<int[]>();
                var keep = new List<Tri>(tris.Count);
                foreach (Tri t in tris)
                {
                    double ddx = px[i] - t.cx, ddy = py[i] - t.cy;
                    if (ddx * ddx + ddy * ddy < t.r2)
                    {
                        edges.Add(new[] { t.a, t.b }); edges.Add(new[] { t.b, t.c }); edges.Add(new[] { t.c, t.a });
                    }
                    else keep.Add(t);
                }
                for (int e = 0; e < edges.Count; e++)
                {
                    bool shared = false;
                    for (int f = 0; f < edges.Count && !shared; f++)
                        if (e != f && edges[e][0] == edges[f][1] && edges[e][1] == edges[f][0]) shared = true;
                    if (!shared) keep.Add(Make(edges[e][0], edges[e][1], i, px, py));
                }
                tris = keep;
            }
            foreach (Tri t in tris)
            {
                if (t.a >= n || t.b >= n || t.c >= n) continue;
                var st = new sDtmTriangleL(t.a, t.b, t.c);
                if (st.isClockwise(vertices)) { st.v1 = t.c; st.v2 = t.b; }
                result.Add(st);
            }
            return result;
        }

        private static Tri Make(int a, int b, int c, double[] px, double[] py)
        {
            double ax = px[a], ay = py[a], bx = px[b], by = py[b], cx = px[c], cy = py[c];
            double dd = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by));
            var t = new Tri { a = a, b = b, c = c };
            if (dd == 0) { t.cx = 0; t.cy = 0; t.r2 = double.MaxValue; return t; }
            double a2 = ax * ax + ay * ay, b2 = bx * bx + by * by, c2 = cx * cx + cy * cy;
            t.cx = (a2 * (by - cy) + b2 * (cy - ay) + c2 * (ay - by)) / dd;
            t.cy = (a2 * (cx - bx) + b2 * (ax - cx) + c2 * (bx - ax)) / dd;
            t.r2 = (ax - t.cx) * (ax - t.cx) + (ay - t.cy) * (ay - t.cy);
            return t;
        }
    }
}
