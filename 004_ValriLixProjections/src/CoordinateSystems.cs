/*
 * Resolves DotSpatial ProjectionInfo objects from EPSG codes, ESRI strings or Proj4 strings, and
 * offers fixed shortcuts for the systems that the reprojection and shapefile code use. The three
 * parsing helpers turn any exception into a null return, so callers must test for null. The named
 * shortcuts call FromEpsgCode directly and let failures propagate.
 */
using DotSpatial.Projections;

namespace ValriLix.Projections
{
    //=====================================================================

    public static class CoordinateSystems
    {
        //26917 NAD83 UTM zone 17N
        //2263 NAD83(HARN) / New York Long Island (ftUS)
        //26919	NAD83 UTM zone 19N

        public static int EPSG_WGS84 = 4326;
        /// <summary>
        /// These codes are mutable public fields read at call time, so assigning a new value
        /// changes what the matching shortcut returns for every later caller.
        /// </summary>
        public static int EPSG_EGSA = 2100;
        public static int EPSG_NEW_YORK = 2263;

        public static ProjectionInfo GetProjectionInfoFromEPSGcode(int epsgCode)
        {
            try
            {
                return ProjectionInfo.FromEpsgCode(epsgCode);
            }
            catch
            {
                // Any failure, such as an unknown code, yields null here rather than an exception.
                return null;
            }
        }

        public static ProjectionInfo GetProjectionInfoFromEsriString(string esriString)
        {
            try
            {
                return ProjectionInfo.FromEsriString(esriString);
            }
            catch
            {
                return null;
            }
        }

        public static ProjectionInfo GetProjectionInfoFromProj4String(string proj4String)
        {
            try
            {
                return ProjectionInfo.FromProj4String(proj4String);
            }
            catch
            {
                return null;
            }
        }

        public static ProjectionInfo GetProjectionInfoEGSA()
        {
            return ProjectionInfo.FromEpsgCode(EPSG_EGSA);
        }

        public static ProjectionInfo GetProjectionInfoWGS84()
        {       // See https://spatialreference.org/ref/epsg/4326/
            return ProjectionInfo.FromEpsgCode(EPSG_WGS84);
        }

        public static ProjectionInfo GetProjectionInfoWebMercator()
        {       // See https://spatialreference.org/ref/sr-org/epsg3857-wgs84-web-mercator/
            return ProjectionInfo.FromEpsgCode(3857);
        }

        public static ProjectionInfo GetProjectionInfoNAD83()
        {
            return ProjectionInfo.FromEpsgCode(4326);
        }

    }
    //=====================================================================
}
