/*
 * Writes single-feature shapefiles to the temp folder with NetTopologySuite and reads them back
 * through Shapefile. The tests check geometry type and vertices, and reprojection to WGS84 when a
 * .prj is given.
 */
using System.IO;
using NetTopologySuite.Features;
using NetTopologySuite.Geometries;
using ValriLix.Projections;
using Xunit;

public class ShapefileTests
{
    /// <summary>
    /// The file name comes from name, so each test writes its own file; prj, when given, is written
    /// as the projection text.
    /// </summary>
    static string Write(string name, Geometry g, string prj = null)
    {
        string path = Path.Combine(Path.GetTempPath(), "vlx_" + name + ".shp");
        var f = new Feature(g, new AttributesTable { { "id", 1 } });
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures(new[] { f }, path, prj);
        return path;
    }

    [Fact]
    public void ReadsPointLineAndPolygonFiles()
    {
        var gf = new GeometryFactory();
        var pt = Shapefile.ReadShapefileGeometry(Write("pt", gf.CreatePoint(new Coordinate(1, 2))));
        Assert.Equal(Shapefile.GeometryType.Point, pt.Type);
        Assert.Equal(2.0, pt.Features[0].Vertices[0].y);
        // With no projection text, the read returns an empty string, not null.
        Assert.Equal("", pt.EsriString);

        var ln = Shapefile.ReadShapefileGeometry(Write("ln", gf.CreateLineString(new[] { new Coordinate(0, 0), new Coordinate(3, 4), new Coordinate(5, 0) })));
        Assert.Equal(Shapefile.GeometryType.Polyline, ln.Type);
        Assert.Equal(3, ln.Features[0].Vertices.Count);
        Assert.Equal(4.0, ln.Features[0].Vertices[1].y);

        var pg = Shapefile.ReadShapefileGeometry(Write("pg", gf.CreatePolygon(new[] { new Coordinate(0, 0), new Coordinate(0, 1), new Coordinate(1, 1), new Coordinate(0, 0) })));
        Assert.Equal(Shapefile.GeometryType.Polygon, pg.Type);
        // The polygon ring is closed, so the first corner repeats as a fourth vertex.
        Assert.Equal(4, pg.Features[0].Vertices.Count);
    }

    [Fact]
    public void ReprojectsFileWithPrjToWgs84()
    {
        var sc = Shapefile.ReadShapefileGeometryToWgs84(Write("egsa", new GeometryFactory().CreatePoint(new Coordinate(475000, 4205000)), ReprojectionTests.GreekGridEsri));
        Assert.Equal(23.71697801, sc.Features[0].Vertices[0].x, 5);
        Assert.Equal(37.99490872, sc.Features[0].Vertices[0].y, 5);
        // After reprojection the projection text is a geographic one.
        Assert.StartsWith("GEOGCS", sc.EsriString);
    }
}
