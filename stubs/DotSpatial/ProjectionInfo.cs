// Stand-in for DotSpatial.Projections.ProjectionInfo: hands the coordinate systems on to ProjNET
// (EPSG codes as WKT, ESRI/WKT strings parsed by ProjNET, proj4 strings turned into WKT first).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using ProjNet.CoordinateSystems;

namespace DotSpatial.Projections
{
    public class ProjectionInfo
    {
        /// <summary>The ProjNET coordinate system that does the work.</summary>
        public CoordinateSystem CoordinateSystem { get; private set; }

        private ProjectionInfo(CoordinateSystem cs) { CoordinateSystem = cs; }

        private static readonly CoordinateSystemFactory Factory = new CoordinateSystemFactory();
        private static CultureInfo Inv = CultureInfo.InvariantCulture;

        private const string Wgs84Geog = "GEOGCS[\"WGS 84\",DATUM[\"WGS_1984\",SPHEROID[\"WGS 84\",6378137,298.257223563]],PRIMEM[\"Greenwich\",0],UNIT[\"degree\",0.0174532925199433]]";
        private const string Nad83Geog = "GEOGCS[\"NAD83\",DATUM[\"North_American_Datum_1983\",SPHEROID[\"GRS 1980\",6378137,298.257222101],TOWGS84[0,0,0,0,0,0,0]],PRIMEM[\"Greenwich\",0],UNIT[\"degree\",0.0174532925199433]]";
        private const string Ggrs87Geog = "GEOGCS[\"GGRS87\",DATUM[\"Greek_Geodetic_Reference_System_1987\",SPHEROID[\"GRS 1980\",6378137,298.257222101],TOWGS84[-199.87,74.79,246.62,0,0,0,0]],PRIMEM[\"Greenwich\",0],UNIT[\"degree\",0.0174532925199433]]";

        // Datum shifts for ESRI strings, which carry no TOWGS84 of their own.
        private static readonly Dictionary<string, string> EsriDatumShifts = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "D_GGRS_1987", "-199.87,74.79,246.62,0,0,0,0" },
            { "D_North_American_1983", "0,0,0,0,0,0,0" },
        };

        private static string ProjCs(string name, string geog, string projection, string unit, params object[] nameValues)
        {
            string s = "PROJCS[\"" + name + "\"," + geog + ",PROJECTION[\"" + projection + "\"]";
            for (int i = 0; i < nameValues.Length; i += 2)
                s += ",PARAMETER[\"" + nameValues[i] + "\"," + Convert.ToString(nameValues[i + 1], Inv) + "]";
            return s + "," + unit + "]";
        }

        private static string TransverseMercator(string name, string geog, double centralMeridian, double falseNorthing)
        {
            return ProjCs(name, geog, "Transverse_Mercator", "UNIT[\"metre\",1]",
                "latitude_of_origin", 0, "central_meridian", centralMeridian, "scale_factor", 0.9996,
                "false_easting", 500000, "false_northing", falseNorthing);
        }

        /// <summary>WKT of the EPSG codes the program uses; the WGS 84 UTM zones 326zz/327zz are built from the zone number.</summary>
        public static string EpsgWkt(int epsgCode)
        {
            switch (epsgCode)
            {
                case 4326: return Wgs84Geog;
                case 3857:
                    return ProjCs("WGS 84 / Pseudo-Mercator", Wgs84Geog, "Popular Visualisation Pseudo-Mercator", "UNIT[\"metre\",1]",
                        "latitude_of_origin", 0, "central_meridian", 0, "false_easting", 0, "false_northing", 0);
                case 2100: return TransverseMercator("GGRS87 / Greek Grid", Ggrs87Geog, 24, 0);
                case 2263:
                    return ProjCs("NAD83 / New York Long Island (ftUS)", Nad83Geog, "Lambert_Conformal_Conic_2SP", "UNIT[\"US survey foot\",0.304800609601219]",
                        "standard_parallel_1", 41.03333333333333, "standard_parallel_2", 40.66666666666666,
                        "latitude_of_origin", 40.16666666666666, "central_meridian", -74, "false_easting", 984250, "false_northing", 0);
                case 26917: return TransverseMercator("NAD83 / UTM zone 17N", Nad83Geog, -81, 0);
                case 26919: return TransverseMercator("NAD83 / UTM zone 19N", Nad83Geog, -69, 0);
            }
            int zone = epsgCode % 100;
            if ((epsgCode / 100 == 326 || epsgCode / 100 == 327) && zone >= 1 && zone <= 60)
            {
                bool south = epsgCode / 100 == 327;
                return TransverseMercator("WGS 84 / UTM zone " + zone + (south ? "S" : "N"), Wgs84Geog, -183 + 6 * zone, south ? 10000000 : 0);
            }
            throw new ArgumentOutOfRangeException(nameof(epsgCode), "EPSG code " + epsgCode + " is not known.");
        }

        public static ProjectionInfo FromEpsgCode(int epsgCode)
        {
            return new ProjectionInfo(Factory.CreateFromWkt(EpsgWkt(epsgCode)));
        }

        /// <summary>Parses an ESRI .prj string (or OGC WKT); a known datum without TOWGS84 gets its shift to WGS 84.</summary>
        public static ProjectionInfo FromEsriString(string esriString)
        {
            if (string.IsNullOrWhiteSpace(esriString))
                throw new ArgumentException("Empty ESRI string.", nameof(esriString));
            string wkt = esriString.Trim();
            if (wkt.IndexOf("TOWGS84", StringComparison.OrdinalIgnoreCase) < 0)
            {
                Match m = Regex.Match(wkt, "DATUM\\[\"([^\"]+)\",SPHEROID\\[[^\\]]*\\]", RegexOptions.IgnoreCase);
                string shift;
                if (m.Success && EsriDatumShifts.TryGetValue(m.Groups[1].Value, out shift))
                    wkt = wkt.Insert(m.Index + m.Length, ",TOWGS84[" + shift + "]");
            }
            return new ProjectionInfo(Factory.CreateFromWkt(wkt));
        }

        /// <summary>Turns a proj4 string (longlat, utm, tmerc, merc, lcc) into WKT for ProjNET.</summary>
        public static ProjectionInfo FromProj4String(string proj4String)
        {
            var p = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (string token in proj4String.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string t = token.TrimStart('+');
                int eq = t.IndexOf('=');
                p[eq < 0 ? t : t.Substring(0, eq)] = eq < 0 ? "" : t.Substring(eq + 1);
            }
            string v;
            if (p.TryGetValue("init", out v) && v.StartsWith("epsg:", StringComparison.OrdinalIgnoreCase))
                return FromEpsgCode(int.Parse(v.Substring(5), Inv));
            Func<string, double, double> num = (key, def) => p.TryGetValue(key, out v) ? double.Parse(v, Inv) : def;

            // Datum and ellipsoid
            string datum = p.TryGetValue("datum", out v) ? v : "";
            string ellps = p.TryGetValue("ellps", out v) ? v : (datum.Equals("WGS84", StringComparison.OrdinalIgnoreCase) ? "WGS84" : "GRS80");
            double a, rf;
            switch (ellps.ToUpperInvariant())
            {
                case "WGS84": a = 6378137; rf = 298.257223563; break;
                case "GRS80": a = 6378137; rf = 298.257222101; break;
                case "INTL": a = 6378388; rf = 297; break;
                case "BESSEL": a = 6377397.155; rf = 299.1528128; break;
                case "CLRK66": a = 6378206.4; rf = 294.978698213898; break;
                default: throw new ArgumentException("Ellipsoid " + ellps + " is not known.");
            }
            a = num("a", a);
            if (p.ContainsKey("rf")) rf = num("rf", rf);
            else if (p.ContainsKey("b")) { double b = num("b", a); rf = b == a ? 0 : a / (a - b); }
            string towgs = p.TryGetValue("towgs84", out v) ? v
                : datum.Equals("GGRS87", StringComparison.OrdinalIgnoreCase) ? "-199.87,74.79,246.62"
                : datum.Equals("NAD83", StringComparison.OrdinalIgnoreCase) ? "0,0,0" : null;
            if (towgs != null)
            {
                var parts = new List<string>(towgs.Split(','));
                while (parts.Count < 7) parts.Add("0");
                towgs = ",TOWGS84[" + string.Join(",", parts) + "]";
            }
            string geog = "GEOGCS[\"" + (datum == "" ? ellps : datum) + "\",DATUM[\"" + (datum == "" ? ellps : datum) + "\",SPHEROID[\"" + ellps + "\","
                + a.ToString("R", Inv) + "," + rf.ToString("R", Inv) + "]" + towgs + "],PRIMEM[\"Greenwich\",0],UNIT[\"degree\",0.0174532925199433]]";

            string proj = p.TryGetValue("proj", out v) ? v.ToLowerInvariant() : "";
            if (proj == "longlat" || proj == "latlong" || proj == "lonlat" || proj == "latlon")
                return new ProjectionInfo(Factory.CreateFromWkt(geog));

            // Linear unit; proj4 gives x_0 and y_0 in metres, WKT in the linear unit.
            double toMeter = p.ContainsKey("to_meter") ? num("to_meter", 1)
                : !p.TryGetValue("units", out v) || v == "m" ? 1 : v == "us-ft" ? 1200.0 / 3937.0 : v == "ft" ? 0.3048
                : throw new ArgumentException("Unit " + v + " is not known.");
            string unit = "UNIT[\"unit\"," + toMeter.ToString("R", Inv) + "]";
            double fe = num("x_0", 0) / toMeter, fn = num("y_0", 0) / toMeter, k = num("k", num("k_0", 1));
            double lat0 = num("lat_0", 0), lon0 = num("lon_0", 0);
            string wkt;
            switch (proj)
            {
                case "utm":
                    int zone = (int)num("zone", 0);
                    bool south = p.ContainsKey("south");
                    wkt = ProjCs("UTM zone " + zone + (south ? "S" : "N"), geog, "Transverse_Mercator", unit, "latitude_of_origin", 0,
                        "central_meridian", -183 + 6 * zone, "scale_factor", 0.9996, "false_easting", 500000 / toMeter, "false_northing", (south ? 10000000 : 0) / toMeter);
                    break;
                case "tmerc":
                    wkt = ProjCs("Transverse Mercator", geog, "Transverse_Mercator", unit, "latitude_of_origin", lat0,
                        "central_meridian", lon0, "scale_factor", k, "false_easting", fe, "false_northing", fn);
                    break;
                case "merc":
                    if (rf == 0) // a sphere (+a=+b): the web map Mercator, which ProjNET runs on WGS 84's semi-major axis
                    {
                        wkt = ProjCs("Pseudo-Mercator", Wgs84Geog, "Popular Visualisation Pseudo-Mercator", unit, "latitude_of_origin", 0,
                            "central_meridian", lon0, "false_easting", fe, "false_northing", fn);
                        break;
                    }
                    wkt = ProjCs("Mercator", geog, "Mercator_1SP", unit, "latitude_of_origin", 0,
                        "central_meridian", lon0, "scale_factor", k, "false_easting", fe, "false_northing", fn);
                    break;
                case "lcc":
                    wkt = ProjCs("Lambert Conformal Conic", geog, "Lambert_Conformal_Conic_2SP", unit, "standard_parallel_1", num("lat_1", lat0),
                        "standard_parallel_2", num("lat_2", num("lat_1", lat0)), "latitude_of_origin", lat0, "central_meridian", lon0,
                        "false_easting", fe, "false_northing", fn);
                    break;
                default:
                    throw new ArgumentException("Projection " + proj + " is not known.");
            }
            return new ProjectionInfo(Factory.CreateFromWkt(wkt));
        }

        /// <summary>
        /// The system as an ESRI-style WKT string (PROJECTION, PARAMETERs, then UNIT; no AUTHORITY or
        /// AXIS nodes; the datum keeps its TOWGS84); FromEsriString reads it back.
        /// </summary>
        public string ToEsriString()
        {
            var pcs = CoordinateSystem as ProjectedCoordinateSystem;
            if (pcs == null)
                return Strip(CoordinateSystem.WKT);
            string s = "PROJCS[\"" + pcs.Name + "\"," + Strip(pcs.GeographicCoordinateSystem.WKT)
                + ",PROJECTION[\"" + pcs.Projection.ClassName + "\"]";
            for (int i = 0; i < pcs.Projection.NumParameters; i++)
            {
                ProjectionParameter pp = pcs.Projection.GetParameter(i);
                s += ",PARAMETER[\"" + pp.Name + "\"," + pp.Value.ToString("R", Inv) + "]";
            }
            return s + "," + Strip(pcs.LinearUnit.WKT) + "]";
        }

        private static string Strip(string wkt)
        {
            wkt = Regex.Replace(wkt, ",\\s*(AUTHORITY|AXIS)\\[[^\\]]*\\]", "");
            return Regex.Replace(wkt, ",\\s+", ",");
        }
    }
}
