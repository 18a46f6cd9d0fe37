// Stand-in for DotSpatial.Data (FeatureSet, IFeatureSet, Shape, FeatureType): hands the reading of
// .shp, .dbf and .prj files on to NetTopologySuite.IO.Esri.Shapefile, the projection to ProjNET.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DotSpatial.Projections;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO.Esri;
using NetTopologySuite.IO.Esri.Shapefiles.Readers;

namespace DotSpatial.Data
{
    public enum FeatureType
    {
        Unspecified,
        Point,
        Line,
        Polygon,
        MultiPoint
    }

    /// <summary>One feature's geometry.</summary>
    public class Shape
    {
        /// <summary>All vertices of all parts as a flat x,y,x,y,... array.</summary>
        public double[] Vertices;
        /// <summary>The .dbf values of the feature, when asked for.</summary>
        public object[] Attributes;
    }

    public interface IFeatureSet
    {
        FeatureType FeatureType { get; }
        ProjectionInfo Projection { get; }
        bool CanReproject { get; }
        int NumRows();
        Shape GetShape(int index, bool getAttributes);
    }

    public class FeatureSet : IFeatureSet
    {
        private readonly List<Geometry> _geometries = new List<Geometry>();
        private readonly List<object[]> _attributes = new List<object[]>();

        public FeatureType FeatureType { get; private set; }
        public ProjectionInfo Projection { get; private set; }
        public bool CanReproject { get { return Projection != null; } }

        /// <summary>Reads a shapefile (.shp with its .dbf, and .prj when present).</summary>
        public static IFeatureSet OpenFile(string fileName)
        {
            var fs = new FeatureSet();
            using (ShapefileReader reader = Shapefile.OpenRead(fileName))
            {
                fs.FeatureType = ToFeatureType(reader.ShapeType);
                while (reader.Read())
                {
                    fs._geometries.Add(reader.Geometry);
                    fs._attributes.Add(reader.Fields.Select(f => f.Value).ToArray());
                }
                string prj = reader.Projection;
                if (string.IsNullOrWhiteSpace(prj) && File.Exists(Path.ChangeExtension(fileName, ".prj")))
                    prj = File.ReadAllText(Path.ChangeExtension(fileName, ".prj"));
                if (!string.IsNullOrWhiteSpace(prj))
                {
                    try { fs.Projection = ProjectionInfo.FromEsriString(prj); }
                    catch (Exception) { fs.Projection = null; }
                }
            }
            return fs;
        }

        private static FeatureType ToFeatureType(ShapeType st)
        {
            switch (st)
            {
                case ShapeType.Point: case ShapeType.PointM: case ShapeType.PointZM:
                    return FeatureType.Point;
                case ShapeType.PolyLine: case ShapeType.PolyLineM: case ShapeType.PolyLineZM:
                    return FeatureType.Line;
                case ShapeType.Polygon: case ShapeType.PolygonM: case ShapeType.PolygonZM:
                    return FeatureType.Polygon;
                case ShapeType.MultiPoint: case ShapeType.MultiPointM: case ShapeType.MultiPointZM:
                    return FeatureType.MultiPoint;
                default:
                    return FeatureType.Unspecified;
            }
        }

        public int NumRows() { return _geometries.Count; }

        public Shape GetShape(int index, bool getAttributes)
        {
            Geometry g = _geometries[index];
            var vertices = new double[2 * g.NumPoints];
            int n = 0;
            foreach (Coordinate c in g.Coordinates)
            {
                vertices[n++] = c.X;
                vertices[n++] = c.Y;
            }
            return new Shape { Vertices = vertices, Attributes = getAttributes ? _attributes[index] : null };
        }
    }
}
