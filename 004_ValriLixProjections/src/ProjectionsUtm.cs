using System;

namespace ValriLix.Projections
{
    public class ProjectionsUtm
    {
        public static int findZone(double Lat, double Lng)
        {
            // Standard 6-degree band numbering from 180° W; e.g. Lng 23.7 gives floor(203.7/6)+1 =
            // 34. Lng exactly 180 yields 61, outside 1..60.
            int utmZone = (int)Math.Floor((Lng + 180.0) / 6) + 1;


            //Special Zones for Norway
            //The Norway special case applies to the area from 3° E to 12° E and between 56° N to 64° N.
            if (Lat >= 56.0 && Lat < 64.0 && Lng >= 3.0 && Lng < 12.0)
                utmZone = 32;

            // Special zone for Svalbard
            if (Lat >= 72.0 && Lat < 84.0)
            {
                // Inside 72°N..84°N only the odd zones 31, 33, 35 and 37 are used, each covering a
                // widened band.
                if (Lng >= 0.0 && Lng < 9.0)
                    utmZone = 31;
                else if (Lng >= 9.0 && Lng < 21.0)
                    utmZone = 33;
                else if (Lng >= 21.0 && Lng < 33.0)
                    utmZone = 35;
                else if (Lng >= 33.0 && Lng < 42.0)
                    utmZone = 37;
            }

            return utmZone;
        }

        /// <summary>
        /// The zone is zero-padded to two digits, so zone 5 north gives "32605".
        /// </summary>
        public static string GetUtmEPSGcode(double Lat, double Lng)
        {
            int utmZone = findZone(Lat, Lng);

            // EPSG codes are 326zz for northern UTM zones and 327zz for southern; the equator
            // counts as north.
            if (Lat >= 0.0)	//Is this position in the northern hemisphere?
                return "326" + utmZone.ToString("00");//otherwise it's southern
            else
                return "327" + utmZone.ToString("00");
        }
    }
}
