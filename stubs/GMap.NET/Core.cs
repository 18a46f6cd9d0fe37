// Stand-in for GMap.NET core: points in latitude/longitude and in pixels, routes, the map providers that the program
// names, and geocoding and routing, which answer that nothing was found since no map server is reached here.
using System;
using System.Collections.Generic;
using System.Linq;

namespace GMap.NET
{
    public struct PointLatLng
    {
        public static readonly PointLatLng Empty = new PointLatLng();
        public PointLatLng(double lat, double lng) { Lat = lat; Lng = lng; }
        public double Lat { get; set; }
        public double Lng { get; set; }
        public bool IsEmpty => Lat == 0 && Lng == 0;
        public override string ToString() => string.Format(System.Globalization.CultureInfo.CurrentCulture, "{{Lat={0}, Lng={1}}}", Lat, Lng);
    }

    public struct GPoint
    {
        public static readonly GPoint Empty = new GPoint();
        public GPoint(long x, long y) { X = x; Y = y; }
        public long X { get; set; }
        public long Y { get; set; }
        public bool IsEmpty => X == 0 && Y == 0;
        public void Offset(long dx, long dy) { X += dx; Y += dy; }
        public override string ToString() => "{X=" + X + ",Y=" + Y + "}";
    }

    public enum AccessMode { ServerOnly, ServerAndCache, CacheOnly }
    public enum MouseWheelZoomType { MousePositionAndCenter, MousePositionWithoutCenter, ViewCenter }
    public enum GeoCoderStatusCode { Unknow, OK, ZERO_RESULTS, OVER_QUERY_LIMIT, REQUEST_DENIED, INVALID_REQUEST, ERROR, UNKNOWN_ERROR, ExceptionInCode }

    /// <summary>Global map settings.</summary>
    public class GMaps
    {
        public static GMaps Instance { get; } = new GMaps();
        public AccessMode Mode { get; set; } = AccessMode.ServerAndCache;
    }

    /// <summary>A route: its points, name and duration; its distance is measured along the points.</summary>
    public class MapRoute
    {
        public MapRoute(string name) { Name = name; }
        public MapRoute(IEnumerable<PointLatLng> points, string name) { Points.AddRange(points); Name = name; }
        public MapRoute(MapRoute route) { Points.AddRange(route.Points); Name = route.Name; Duration = route.Duration; Tag = route.Tag; }
        public readonly List<PointLatLng> Points = new List<PointLatLng>();
        public string Name { get; set; }
        public string Duration { get; set; }
        public object Tag { get; set; }
        public PointLatLng? From => Points.Count > 0 ? Points[0] : (PointLatLng?)null;
        public PointLatLng? To => Points.Count > 1 ? Points[Points.Count - 1] : (PointLatLng?)null;

        /// <summary>Length of the route in kilometres, along great circles between its points.</summary>
        public double Distance
        {
            get
            {
                double d = 0;
                for (int i = 1; i < Points.Count; i++) d += Kilometres(Points[i - 1], Points[i]);
                return d;
            }
        }

        internal static double Kilometres(PointLatLng a, PointLatLng b)
        {
            const double R = 6378.137;
            double la1 = a.Lat * Math.PI / 180, la2 = b.Lat * Math.PI / 180;
            double dla = la2 - la1, dlo = (b.Lng - a.Lng) * Math.PI / 180;
            double h = Math.Sin(dla / 2) * Math.Sin(dla / 2) + Math.Cos(la1) * Math.Cos(la2) * Math.Sin(dlo / 2) * Math.Sin(dlo / 2);
            return 2 * R * Math.Asin(Math.Min(1, Math.Sqrt(h)));
        }
    }

    public interface GeocodingProvider
    {
        PointLatLng? GetPoint(string keywords, out GeoCoderStatusCode status);
    }

    public interface RoutingProvider
    {
        MapRoute GetRoute(PointLatLng start, PointLatLng end, bool avoidHighways, bool walkingMode, int zoom);
    }
}

namespace GMap.NET.MapProviders
{
    /// <summary>A map source. No tiles are fetched here: the control draws a blank background.</summary>
    public abstract class GMapProvider : GeocodingProvider, RoutingProvider
    {
        public abstract string Name { get; }
        public override string ToString() => Name;

        /// <summary>No geocoding server is reached: the answer is always that nothing was found.</summary>
        public PointLatLng? GetPoint(string keywords, out GeoCoderStatusCode status)
        {
            status = GeoCoderStatusCode.ZERO_RESULTS;
            return null;
        }

        /// <summary>No routing server is reached: no route is found.</summary>
        public MapRoute GetRoute(PointLatLng start, PointLatLng end, bool avoidHighways, bool walkingMode, int zoom) => null;
    }

    public class NamedProvider : GMapProvider
    {
        private readonly string name;
        internal NamedProvider(string name) { this.name = name; }
        public override string Name => name;
    }

    public class GoogleMapProvider : NamedProvider
    {
        public static readonly GoogleMapProvider Instance = new GoogleMapProvider();
        private GoogleMapProvider() : base("GoogleMap") { }
        public string ApiKey { get; set; } = "";
    }

    public class OpenStreetMapProvider : NamedProvider
    {
        public static readonly OpenStreetMapProvider Instance = new OpenStreetMapProvider();
        private OpenStreetMapProvider() : base("OpenStreetMap") { }
    }

    public class OpenStreet4UMapProvider : NamedProvider
    {
        public static readonly OpenStreet4UMapProvider Instance = new OpenStreet4UMapProvider();
        private OpenStreet4UMapProvider() : base("OpenStreet4UMap") { }
    }

    public class EmptyProvider : NamedProvider
    {
        public static readonly EmptyProvider Instance = new EmptyProvider();
        private EmptyProvider() : base("None") { }
    }

    public static class GMapProviders
    {
        public static readonly EmptyProvider EmptyProvider = EmptyProvider.Instance;
        public static readonly GoogleMapProvider GoogleMap = GoogleMapProvider.Instance;
        /// <summary>
        /// The satellite, terrain, hybrid and Bing entries are plain NamedProvider objects that
        /// differ only by name, unlike GMap.NET, which has its own provider class with a static
        /// Instance for each of them.
        /// </summary>
        public static readonly GMapProvider GoogleSatelliteMap = new NamedProvider("GoogleSatelliteMap");
        public static readonly GMapProvider GoogleTerrainMap = new NamedProvider("GoogleTerrainMap");
        public static readonly GMapProvider GoogleHybridMap = new NamedProvider("GoogleHybridMap");
        public static readonly OpenStreetMapProvider OpenStreetMap = OpenStreetMapProvider.Instance;
        public static readonly OpenStreet4UMapProvider OpenStreet4UMap = OpenStreet4UMapProvider.Instance;
        public static readonly GMapProvider BingMap = new NamedProvider("BingMap");
        public static readonly GMapProvider BingSatelliteMap = new NamedProvider("BingSatelliteMap");
        public static readonly GMapProvider BingHybridMap = new NamedProvider("BingHybridMap");

        public static List<GMapProvider> List { get; } = new List<GMapProvider> {
            EmptyProvider, GoogleMap, GoogleSatelliteMap, GoogleTerrainMap, GoogleHybridMap, OpenStreetMap, OpenStreet4UMap,
            BingMap, BingSatelliteMap, BingHybridMap };

        /// <summary>The provider of that name, or Nothing.</summary>
        public static GMapProvider TryGetProvider(string name) => List.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
    }
}
