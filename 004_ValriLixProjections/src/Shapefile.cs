/*
 * Loads a shapefile through DotSpatial and copies its geometry into plain lists of vectors,
 * optionally reprojected to WGS84. ReadShapefileGeometry records the source projection as an ESRI
 * string and maps the feature type. It then turns each row's flat vertex array into x,y vectors.
 * ReadShapefileGeometryToWgs84 then reprojects every feature with Reprojection.ReprojectList when
 * that string is non-empty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DotSpatial.Data;
using DotSpatial.Projections;
using ValriLix.Entities;

namespace ValriLix.Projections
{
    public class Shapefile
    {
        public class ShapefileContent
        {
            /// <summary>
            /// This is empty when the file's projection could not be used; otherwise it describes
            /// the coordinate system of the vertices in Features.
            /// </summary>
            public string EsriString;
            public GeometryType Type = GeometryType.NoGeometry;
            public List<ShapefileFeature> Features = new List<ShapefileFeature>();
        }

        public class ShapefileFeature
        {
            /// <summary>
            /// There is one list per row, in file order, holding all of the shape's vertices
            /// together; part boundaries are not kept.
            /// </summary>
            public List<sVector3> Vertices = new List<sVector3>();
        }
        public enum GeometryType
        {
            NoGeometry,
            Point,
            Polyline,
            Polygon,
            MultiPoint
        }

        internal static IFeatureSet ReadShapefileInternal(string fname)
        {
            return FeatureSet.OpenFile(fname);
        }

        public static ShapefileContent ReadShapefileGeometry(string fname)
        {
            IFeatureSet fs = ReadShapefileInternal(fname);
            ShapefileContent output = new ShapefileContent();
            output.EsriString = "";
            // Without a usable projection, EsriString stays empty, which later tells the WGS84
            // reader to leave the coordinates as they are.
            if (fs.CanReproject)
                output.EsriString = fs.Projection.ToEsriString();

            output.Type = GetFeatureType(fs.FeatureType);
            for (int t = 0; t < fs.NumRows(); t++)
            {
                ShapefileFeature f = new ShapefileFeature();
                Shape shp = fs.GetShape(t, true);
                // Vertices is flat as x0,y0,x1,y1,..., so stepping by two builds one vector per
                // pair; six values give three points, and no z is read.
                for (int i = 0; i < shp.Vertices.Count(); i = i + 2)
                {
                    sVector3 v = new sVector3(shp.Vertices[i], shp.Vertices[i + 1]);
                    f.Vertices.Add(v);
                }
                output.Features.Add(f);
            }

            return output;
        }

        /// <summary>
        /// reads a shapefile and reprojects its geometry to WGS84 if the esri string is not empty
        /// </summary>
        public static ShapefileContent ReadShapefileGeometryToWgs84(string fname)
        {
            ShapefileContent sc = ReadShapefileGeometry(fname);
            if (sc != null)
            { 
                // Reprojection runs only when a source system is known; otherwise the content is
                // returned in its original coordinates.
                if(sc.EsriString!="")
                {
                    ProjectionInfo fromSystem = CoordinateSystems.GetProjectionInfoFromEsriString(sc.EsriString);
                    ProjectionInfo toSystem = CoordinateSystems.GetProjectionInfoWGS84();
                    foreach(ShapefileFeature sf in sc.Features)
                    {
                        List<sVector3> pointsWgs84 = Reprojection.ReprojectList(sf.Vertices, fromSystem, toSystem);
                        sf.Vertices = pointsWgs84;
                    }
                    // This is updated so the returned content describes its new coordinates rather
                    // than the source system.
                    sc.EsriString = toSystem.ToEsriString();
                }
            }
            return sc;
        }

        internal static GeometryType GetFeatureType(FeatureType ft)
        {
            switch(ft)
            {
                case FeatureType.Point:
                    return GeometryType.Point;
                case FeatureType.Polygon:
                    return GeometryType.Polygon;
                case FeatureType.Line:
                    return GeometryType.Polyline;
                case FeatureType.MultiPoint:
                    return GeometryType.MultiPoint;
                // Any other DotSpatial feature type is reported as NoGeometry.
                default:
                    return GeometryType.NoGeometry;
            }
        }
    }
}
