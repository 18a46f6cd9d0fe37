/*
 * Checks the terrain model and a project's wall hierarchy. The first test reuses one model,
 * re-importing each point set, and compares triangle counts, covered area and heights with values
 * worked out by hand; the second builds perimeter, segment and items, then finds an item by tag
 * and index.
 */
using System.Collections.Generic;
using DeepExLink;
using ValriLix.Dtm;
using ValriLix.Entities;
using Xunit;

public class LibsTests
{
    [Fact]
    public void DtmGivesTheHeightOfItsPlaneAtAPoint()
    {
        var dtm = new sDtm();
        // All five points lie on the plane z = 10 + x + 2y, so (4, 6) gives 10 + 4 + 12 = 26, and
        // any point inside has a known height.
        dtm.importFromTopoPoints(new List<sTopoPoint>
        {
            new sTopoPoint { x = 0, y = 0, z = 10 }, new sTopoPoint { x = 10, y = 0, z = 20 },
            new sTopoPoint { x = 0, y = 10, z = 30 }, new sTopoPoint { x = 10, y = 10, z = 40 },
            new sTopoPoint { x = 4, y = 6, z = 26 }
        });
        dtm.Triangulate();
        dtm.InitializeSearches();

        Assert.Equal(4, dtm.triangleList.Count);
        List<sDtmTriangleL> t = dtm.FindTriangleContainingPointInRange(new ValriLix.sVector3(7, 2, 0), true, dtm.VertexSearchRange);
        // At (7, 2) the plane gives 10 + 7 + 4 = 21.
        Assert.Equal(10 + 7 + 2 * 2, dtm.InterpolatePointElevationInTriangle(7, 2, t[0].id), 9);

        // the triangles cover the hull: 60 random points inside a 100 m x 50 m rectangle and its corners
        var rnd = new System.Random(7);
        var pts = new List<sTopoPoint>();
        for (int i = 0; i < 64; i++)
        {
            // The first four points are the corners (0,0), (100,0), (0,50) and (100,50), from i %
            // 2 and i / 2; the rest fall inside.
            double x = i < 4 ? 100 * (i % 2) : rnd.NextDouble() * 100, y = i < 4 ? 50 * (i / 2) : rnd.NextDouble() * 50;
            pts.Add(new sTopoPoint { x = x, y = y, z = 0.25 * x - 0.4 * y + 12 });
        }
        dtm.importFromTopoPoints(pts);
        dtm.Triangulate();
        dtm.InitializeSearches();
        // With 4 hull corners, 64 points give 2·64 − 2 − 4 = 122 triangles.
        Assert.Equal(2 * 64 - 2 - 4, dtm.triangleList.Count);
        double area = 0;
        foreach (sDtmTriangleL tr in dtm.triangleList)
        {
            sDtmVertexL a = dtm.vertexList[tr.v0], b = dtm.vertexList[tr.v1], c = dtm.vertexList[tr.v2];
            // Signed areas sum to 100 × 50 = 5000 when every triangle winds counterclockwise and
            // together they fill the rectangle.
            area += ((b.x - a.x) * (c.y - a.y) - (c.x - a.x) * (b.y - a.y)) / 2;
        }
        Assert.Equal(5000, area, 6);
        for (int i = 0; i < 150; i++)
        {
            double u = rnd.NextDouble();
            // Queries run 0.001 inside each of the four edges, where a missed boundary triangle
            // would leave no height.
            foreach (double[] q in new[] { new[] { 0.001, 0.001 + 49.998 * u }, new[] { 99.999, 0.001 + 49.998 * u }, new[] { 0.001 + 99.998 * u, 0.001 }, new[] { 0.001 + 99.998 * u, 49.999 } })
                Assert.Equal(0.25 * q[0] - 0.4 * q[1] + 12, dtm.GetElevation(q[0], q[1]).Value, 9);
        }

        // a thin triangle on the boundary stays
        dtm.importFromTopoPoints(new List<sTopoPoint>
        {
            new sTopoPoint { x = 0, y = 0 }, new sTopoPoint { x = 10, y = 0 }, new sTopoPoint { x = 5, y = 0.001 }, new sTopoPoint { x = 5, y = 5 }
        });
        dtm.Triangulate();
        // (5, 0.001) lies inside the outer triangle, so 2·4 − 2 − 3 = 3 triangles, one of them the
        // thin one along the base.
        Assert.Equal(3, dtm.triangleList.Count);
    }

    [Fact]
    public void WallItemIsFoundByItsTagOnItsSegment()
    {
        var project = new DeepExProject();
        project.RegenerateDictionaries();
        var perimeter = new WallPerimeterDx { Tag = "WP_0" };
        var segment = new WallSegmentDx { Tag = "WS_0" };
        perimeter.AddSegment(segment);
        project.CurrentModel().AddWallPerimeter(perimeter);
        segment.AddItem(new WallItemDx { Tag = "A" }, false);
        segment.AddItem(new WallItemDx { Tag = "A" }, false);
        var pile = new WallItemDx { Tag = "PILE_7" };
        segment.AddItem(pile, false);

        WallSegmentDx found = project.CurrentModel().FindSegmentByTag("WS_0");
        Assert.Same(pile, found.GetItemByTag("PILE_7"));
        Assert.Equal(2, found.GetIndexOfItem("PILE_7"));
        // The second item was added with the repeated tag A; the assertion expects it not to keep
        // that tag.
        Assert.NotEqual("A", found.GetItemByIndex(1).Tag);
        Assert.Null(found.GetItemByTag("NONE"));
    }
}
