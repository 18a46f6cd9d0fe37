using System.Collections.Generic;
using ValriLix.Entities;

namespace ValriLix.Dtm
{
    /// <summary>Triangulations of regular grids of points.</summary>
    public static class sExternalTriangulators
    {
        /// <summary>Points on a grid of columns x rows from x0, y0, stepping dx and dy; heights 0.</summary>
        public static List<sTopoPoint> GenerateOrthogonalGrid(double x0, double y0, int columns, int rows, double dx, double dy)
        {
            var pts = new List<sTopoPoint>();
            for (int r = 0; r < rows; r++)
                for (int c = 0; c < columns; c++)
                    pts.Add(new sTopoPoint { x = x0 + c * dx, y = y0 + r * dy, z = 0, Name = "G" + (r * columns + c) });
            return pts;
        }

        /// <summary>
        /// Two triangles per cell of points given row by row, rowPoints to a row.
        /// </summary>
        public static sDtmLite TriangulatePointGrid(List<sTopoPoint> points, int rowPoints)
        {
            var lite = new sDtmLite();
            for (int i = 0; i < points.Count; i++)
                lite.vertexList.Add(new sDtmVertexL(points[i].x, points[i].y, points[i].z) { id = i, name = points[i].Name ?? "" });
            if (rowPoints < 2) return lite;
            int rows = points.Count / rowPoints;
            for (int r = 0; r < rows - 1; r++)
                for (int c = 0; c < rowPoints - 1; c++)
                {
                    int a = r * rowPoints + c, b = a + 1, d = a + rowPoints, e = d + 1;
                    lite.triangleList.Add(new sDtmTriangleL(a, b, e));
                    lite.triangleList.Add(new sDtmTriangleL(a, e, d));
                }
            lite.normalizeTriangles(true);
            return lite;
        }
    }
}
