using ValriLix.Projections;
using Xunit;

public class ProjectionsUtmTests
{
    [Theory]
    [InlineData(37.97, 23.7, 34, "32634")]    // Athens
    [InlineData(20.0, -155.5, 5, "32605")]    // Hawaii: zone 5, zero-padded
    [InlineData(-33.86, 151.21, 56, "32756")] // Sydney, southern hemisphere
    [InlineData(60.39, 5.32, 32, "32632")]    // Bergen: Norway widens zone 32
    [InlineData(78.22, 15.65, 33, "32633")]   // Longyearbyen: Svalbard zone 33
    public void ZoneAndEpsgCode(double lat, double lng, int zone, string epsg)
    {
        Assert.Equal(zone, ProjectionsUtm.findZone(lat, lng));
        Assert.Equal(epsg, ProjectionsUtm.GetUtmEPSGcode(lat, lng));
    }
}
