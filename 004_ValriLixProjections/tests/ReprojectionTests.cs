/*
 * Checks reprojection of points through EPSG codes, an ESRI projection string and the EGSA helper
 * against fixed reference coordinates. Names and heights pass through unchanged, and an unknown
 * code gives an empty result.
 */
using System.Collections.Generic;
using ValriLix;
using ValriLix.Entities;
using ValriLix.Projections;
using Xunit;

// Reference coordinates computed with PROJ 9 (cs2cs, EPSG:2100 with TOWGS84 -199.87,74.79,246.62).
public class ReprojectionTests
{
    /// <summary>
    /// ESRI text for a Transverse Mercator grid on GRS 1980 with central meridian 24, scale 0.9996
    /// and false easting 500000; ShapefileTests writes it as a .prj.
    /// </summary>
    public const string GreekGridEsri = "PROJCS[\"GGRS_1987_Greek_Grid\",GEOGCS[\"GCS_GGRS_1987\",DATUM[\"D_GGRS_1987\",SPHEROID[\"GRS_1980\",6378137.0,298.257222101]],PRIMEM[\"Greenwich\",0.0],UNIT[\"Degree\",0.0174532925199433]],PROJECTION[\"Transverse_Mercator\"],PARAMETER[\"False_Easting\",500000.0],PARAMETER[\"False_Northing\",0.0],PARAMETER[\"Central_Meridian\",24.0],PARAMETER[\"Scale_Factor\",0.9996],PARAMETER[\"Latitude_Of_Origin\",0.0],UNIT[\"Meter\",1.0]]";

    [Fact]
    public void ReprojectsBetweenCodesEsriAndEgsa()
    {
        // Geographic input takes x as longitude and y as latitude.
        var athens = new List<sTopoPoint> { new sTopoPoint(new sVector3(23.7, 37.97, 120.0)) { Name = "A" } };
        sTopoPoint egsa = Reprojection.ReprojectList(athens, 4326, 2100)[0];
        // Zero decimal places means within half a metre of the reference.
        Assert.Equal(473500.355, egsa.x, 0);
        Assert.Equal(4202240.979, egsa.y, 0);
        Assert.Equal("A", egsa.Name);
        Assert.Equal(120.0, egsa.z); // height kept from the input

        // The UTM code for this point is looked up from its latitude and longitude.
        sTopoPoint utm = Reprojection.ReprojectListFromCodes(athens, 4326, int.Parse(ProjectionsUtm.GetUtmEPSGcode(37.97, 23.7)))[0];
        Assert.Equal(737170.853, utm.x, 0);
        Assert.Equal(4205926.043, utm.y, 0);

        var grid = new List<sVector3> { new sVector3(475000, 4205000, 35.0) };
        // Both routes from the grid to WGS84 must agree with the reference to five decimal places
        // of a degree.
        foreach (sVector3 wgs in new[] { Reprojection.Reproject_EGSA_2_WGS84(grid)[0], Reprojection.ReprojectListFromEsriString(grid, GreekGridEsri, 4326)[0] })
        {
            Assert.Equal(23.71697801, wgs.x, 5);
            Assert.Equal(37.99490872, wgs.y, 5);
            Assert.Equal(35.0, wgs.z); // height kept from the input
        }
    }

    [Fact]
    public void UnknownCodeGivesEmptyList()
    {
        var pts = new List<sTopoPoint> { new sTopoPoint(new sVector3(23.7, 37.97, 0)) };
        Assert.Empty(Reprojection.ReprojectList(pts, 4326, 99999));
    }
}
