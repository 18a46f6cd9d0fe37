/*
 * Builds a Delaunay triangulation of points in plan by inserting them one at a time. The mesh
 * starts from one counterclockwise triangle and three ghost triangles that stand for the outside.
 * Each insertion removes the triangles whose circle holds the point and joins the hole's rim to
 * it. Finally the ghosts are dropped and the real triangles are returned counterclockwise, as
 * indices into the input list.
 */
using System;
using System.Collections.Generic;

namespace ValriLix.Dtm
{
    /// <summary>Bowyer-Watson Delaunay triangulation of points in plan.</summary>
    internal static class Delaunay
    {
        /// <summary>
        /// A ghost always has index n in c; only real triangles get the circumcentre cx, cy and the
        /// squared radius r2.
        /// </summary>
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
            // Vertex n is a ghost beyond the hull: a triangle (a, b, n) lies outside the hull edge a-b,
            // so the triangles that stay cover the convex hull of the points.
            var px = new double[n];
            var py = new double[n];
            for (int i = 0; i < n; i++) { px[i] = vertices[i].x; py[i] = vertices[i].y; }
            // i1 is the first point apart from point 0, and i2 the first after it off their line.
            // If no such pair exists, all points coincide or are collinear and no triangles are
            // returned.
            int i1 = -1, i2 = -1;
            for (int i = 1; i < n && i2 < 0; i++)
                if (i1 < 0) { if (px[i] != px[0] || py[i] != py[0]) i1 = i; }
                else if (Orient(0, i1, i, px, py) != 0) i2 = i;
            if (i2 < 0) return result;
            // With the seed counterclockwise, the ghosts below run each seed edge backwards and so
            // face outward.
            if (Orient(0, i1, i2, px, py) < 0) { int s = i1; i1 = i2; i2 = s; }

            var tris = new List<Tri> { Make(0, i1, i2, px, py), Make(i1, 0, n, px, py), Make(i2, i1, n, px, py), Make(0, i2, n, px, py) };
            var used = new HashSet<string>();
            // Keys use round-trip formatting, so a point is skipped only when its x and y exactly
            // equal an earlier one; the seeds are skipped as well.
            foreach (int i in new[] { 0, i1, i2 }) used.Add(px[i].ToString("R") + ";" + py[i].ToString("R"));
            for (int i = 0; i < n; i++)
            {
                if (!used.Add(px[i].ToString("R") + ";" + py[i].ToString("R"))) continue;
                var edges = new List<int[]>();
                var keep = new List<Tri>(tris.Count);
                foreach (Tri t in tris)
                {
                    double ddx = px[i] - t.cx, ddy = py[i] - t.cy, o = t.c == n ? Orient(t.a, t.b, i, px, py) : 0;
                    // a ghost's circle is the side beyond its edge, with the open edge itself
                    if (t.c == n ? o > 0 || o == 0 && (px[i] - px[t.a]) * (px[i] - px[t.b]) + (py[i] - py[t.a]) * (py[i] - py[t.b]) < 0 : ddx * ddx + ddy * ddy < t.r2)
                    {
                        // Edges keep each triangle's direction; an edge shared by two removed
                        // triangles appears once each way and lies inside the hole.
                        edges.Add(new[] { t.a, t.b }); edges.Add(new[] { t.b, t.c }); edges.Add(new[] { t.c, t.a });
                    }
                    else keep.Add(t);
                }
                for (int e = 0; e < edges.Count; e++)
                {
                    bool shared = false;
                    for (int f = 0; f < edges.Count && !shared; f++)
                        if (e != f && edges[e][0] == edges[f][1] && edges[e][1] == edges[f][0]) shared = true;
                    // Rim edges keep their direction, so each new triangle stays counterclockwise;
                    // a rim edge touching the ghost yields a new ghost.
                    if (!shared) keep.Add(Make(edges[e][0], edges[e][1], i, px, py));
                }
                tris = keep;
            }
            foreach (Tri t in tris)
            {
                if (t.c == n) continue;
                var st = new sDtmTriangleL(t.a, t.b, t.c);
                if (st.isClockwise(vertices)) { st.v1 = t.c; st.v2 = t.b; }
                result.Add(st);
            }
            return result;
        }

        private static double Orient(int a, int b, int c, double[] px, double[] py)
        {
            // Twice the signed area: positive when c lies left of a→b, zero when the three are
            // collinear.
            return (px[b] - px[a]) * (py[c] - py[a]) - (py[b] - py[a]) * (px[c] - px[a]);
        }

        private static Tri Make(int a, int b, int c, double[] px, double[] py)
        {
            // g equals n, the ghost index; the rotations below move it into c without changing the
            // winding.
            int g = px.Length;
            if (a == g) return Make(b, c, a, px, py);
            if (b == g) return Make(c, a, b, px, py);
            if (c == g) return new Tri { a = a, b = b, c = c };
            double ax = px[a], ay = py[a], bx = px[b], by = py[b], cx = px[c], cy = py[c];
            double dd = 2 * (ax * (by - cy) + bx * (cy - ay) + cx * (ay - by));
            var t = new Tri { a = a, b = b, c = c };
            // For collinear corners almost any later point counts as inside, so the flat triangle
            // goes at the next insertion.
            if (dd == 0) { t.cx = 0; t.cy = 0; t.r2 = double.MaxValue; return t; }
            double a2 = ax * ax + ay * ay, b2 = bx * bx + by * by, c2 = cx * cx + cy * cy;
            // For (0,0), (2,0), (0,2): dd = 8, centre (1, 1), r2 = 2.
            t.cx = (a2 * (by - cy) + b2 * (cy - ay) + c2 * (ay - by)) / dd;
            t.cy = (a2 * (cx - bx) + b2 * (ax - cx) + c2 * (bx - ax)) / dd;
            t.r2 = (ax - t.cx) * (ax - t.cx) + (ay - t.cy) * (ay - t.cy);
            return t;
        }
    }
}
