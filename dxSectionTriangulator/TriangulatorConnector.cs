using System;
using System.Collections.Generic;
using System.Linq;
using ValriLix.Dtm;

namespace dxSectionTriangulator.CalnotoCadExtras
{
    /// <summary>Triangulates a section: its outer bound filled by a grid and its lines, as a Delaunay mesh.</summary>
    public class TriangulatorConnector
    {
        /// <summary>
        /// The mesh of the section inside its outer bound: the bound's and the lines' vertices and
        /// grid points at the generator's steps, Delaunay-triangulated, keeping the triangles whose
        /// centre lies inside the bound. Nothing where the bound has fewer than 3 vertices.
        /// </summary>
        public sDtmLite TriangulateUnattended(deepSectionGenerator generator)
        {
            List<SectionVertex> bound = generator.outerBound?.vertex;
            if (bound == null || bound.Count < 3) return null;
            double[] bx = bound.Select(v => v.x).ToArray(), by = bound.Select(v => v.y).ToArray();
            var dtm = new sDtm();
            Action<double, double> add = (x, y) => dtm.vertexList.Add(new sDtmVertexL(x, y, 0));
            foreach (SectionVertex v in bound) add(v.x, v.y);
            foreach (SectionPolyline line in generator.surfacesLeft.Concat(generator.surfacesMid).Concat(generator.surfacesRight).Concat(generator.waterSurfaces))
                foreach (SectionVertex v in line.vertex)
                    if (sDtm.pointInPolygon(bx, by, v.x, v.y)) add(v.x, v.y);
            double sx = generator.stepHorizontal > 0 ? generator.stepHorizontal : 2.5, sy = generator.stepVertical > 0 ? generator.stepVertical : 2.5;
            for (double x = bx.Min() + sx; x < bx.Max(); x += sx)
                for (double y = by.Min() + sy; y < by.Max(); y += sy)
                    if (sDtm.pointInPolygon(bx, by, x, y)) add(x, y);
            dtm.Triangulate();
            var result = new sDtmLite { vertexList = dtm.vertexList };
            foreach (sDtmTriangleL t in dtm.triangleList)
            {
                sDtmVertexL c = t.GetCentroid2D(dtm.vertexList);
                if (sDtm.pointInPolygon(bx, by, c.x, c.y)) result.triangleList.Add(t);
            }
            for (int i = 0; i < result.triangleList.Count; i++) result.triangleList[i].id = i;
            return result;
        }
    }
}
