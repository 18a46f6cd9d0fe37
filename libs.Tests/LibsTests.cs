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
        Assert.Equal(10 + 7 + 2 * 2, dtm.InterpolatePointElevationInTriangle(7, 2, t[0].id), 9);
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
        Assert.NotEqual("A", found.GetItemByIndex(1).Tag);
        Assert.Null(found.GetItemByTag("NONE"));
    }
}
