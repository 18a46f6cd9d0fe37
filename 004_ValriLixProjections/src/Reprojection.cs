/*
 * Converts lists of topo points or vectors between coordinate systems given as EPSG codes, ESRI
 * strings or ProjectionInfo objects. Every overload funnels into one of two ReprojectList methods.
 * Each flattens x and y into an interleaved array, lets DotSpatial's Reproject.ReprojectPoints
 * transform it in place, and builds new output lists from the result. Heights go to the transform
 * as zeros, and each input point's original z is copied back, so only x and y change.
 */
using System;
using System.Collections.Generic;
using DotSpatial.Projections;
using ValriLix.Entities;

namespace ValriLix.Projections
{
    public static class Reprojection
    {
        public static List<sTopoPoint> ReprojectListFromEsriString(List<sTopoPoint> points, string fromEsristring, int toEPSGcode)
        {
            // Unlike the code-based overload, an unparseable ESRI string or an unknown EPSG code
            // here throws instead of producing an empty list.
            ProjectionInfo piFrom = ProjectionInfo.FromEsriString(fromEsristring);
            ProjectionInfo piTo = ProjectionInfo.FromEpsgCode(toEPSGcode);
            return ReprojectList(points, piFrom, piTo);
        }

        public static List<sVector3> ReprojectListFromEsriString(List<sVector3> points, string fromEsristring, int toEPSGcode)
        {
            ProjectionInfo piFrom = ProjectionInfo.FromEsriString(fromEsristring);
            ProjectionInfo piTo = ProjectionInfo.FromEpsgCode(toEPSGcode);
            return ReprojectList(points, piFrom, piTo);
        }

        public static List<sTopoPoint> ReprojectListFromCodes(List<sTopoPoint> points, int fromEPSGcode, int toEPSGcode)
        {
            return ReprojectList(points, fromEPSGcode, toEPSGcode);
        }

        public static List<sTopoPoint> ReprojectList(List<sTopoPoint> points, int fromEPSGcode, int toEPSGcode)
        {
            ProjectionInfo piFrom = CoordinateSystems.GetProjectionInfoFromEPSGcode(fromEPSGcode);
            ProjectionInfo piTo = CoordinateSystems.GetProjectionInfoFromEPSGcode(toEPSGcode);
            // If either code does not resolve, the result is an empty list, which a caller cannot
            // tell apart from reprojecting an empty input.
            if (piFrom != null && piTo != null)
                return ReprojectList(points, piFrom, piTo);

            return new List<sTopoPoint>();
        }
        public static List<sTopoPoint> ReprojectList(List<sTopoPoint> points, ProjectionInfo fromSystem, ProjectionInfo toSystem)
        {
            double[] xy = GetInterleavedArrayXY(points);
            double[] z = GetArrayZ(points);

            // The arrays are rewritten in place, with point i's coordinates at xy[2i] and
            // xy[2i+1].
            Reproject.ReprojectPoints(xy, z, fromSystem, toSystem, 0, points.Count);

            List<sTopoPoint> outPoints = new List<sTopoPoint>();
            int count = 0;
            for (int i = 0; i <= points.Count - 1; i++)
            {
                // With input points A and B, xy is [Ax, Ay, Bx, By], so point 1 reads xy[2] and
                // xy[3]; z starts at 0 and only Name is carried over here.
                sTopoPoint point = new sTopoPoint(new sVector3(xy[count], xy[count + 1], 0.0))
                { Name = points[i].Name };
                outPoints.Add(point);
                count += 2;
            }

            // z has one slot per point, so this copies every original height back by index,
            // leaving elevation untouched by the reprojection.
            for (int i = 0; i <= z.Length - 1; i++)
            {
                outPoints[i].z = points[i].z;
            }
            return outPoints;
        }

        public static List<sVector3> ReprojectList(List<sVector3> points, ProjectionInfo fromSystem, ProjectionInfo toSystem)
        {
            double[] xy = GetInterleavedArrayXY(points);
            double[] z = GetArrayZ(points);

            Reproject.ReprojectPoints(xy, z, fromSystem, toSystem, 0, points.Count);

            List<sVector3> outPoints = new List<sVector3>();
            int count = 0;
            for (int i = 0; i <= z.Length - 1; i++)
            {
                // This uses the same interleaved indexing as the topo overload, with the original
                // z taken straight from the input vector.
                outPoints.Add(new sVector3(xy[count], xy[count + 1], points[i].z));
                count += 2;
            }

            return outPoints;
        }

        public static List<sTopoPoint> Reproject_EGSA_2_WGS84(List<sTopoPoint> points)
        {
            // This goes from the EGSA code (2100) to WGS84 (4326), both read from the mutable
            // fields in CoordinateSystems; a failure to resolve either throws.
            ProjectionInfo piFrom = CoordinateSystems.GetProjectionInfoEGSA();
            ProjectionInfo piTo = CoordinateSystems.GetProjectionInfoWGS84();
            return ReprojectList(points, piFrom, piTo);
        }

        public static List<sVector3> Reproject_EGSA_2_WGS84(List<sVector3> points)
        {
            ProjectionInfo piFrom = CoordinateSystems.GetProjectionInfoEGSA();
            ProjectionInfo piTo = CoordinateSystems.GetProjectionInfoWGS84();
            return ReprojectList(points, piFrom, piTo);
        }

        private static double[] GetInterleavedArrayXY(List<sTopoPoint> points)
        {
            // Two slots per point, x then y, is the layout ReprojectPoints expects for its xy
            // argument.
            double[] xy = new double[2 * points.Count];
            int count = 0;
            for (int i = 0; i <= points.Count - 1; i++)
            {
                xy[count] = points[i].x;
                xy[count + 1] = points[i].y;
                count += 2;
            }

            return xy;
        }

        private static double[] GetInterleavedArrayXY(List<sVector3> points)
        {
            double[] xy = new double[2 * points.Count];
            int count = 0;
            for (int i = 0; i <= points.Count - 1; i++)
            {
                xy[count] = points[i].x;
                xy[count + 1] = points[i].y;
                count += 2;
            }

            return xy;
        }

        private static double[] GetArrayZ(List<sTopoPoint> points)
        {
            double[] z = new double[points.Count];
            for (int i = 0; i <= points.Count - 1; i++)
            {
                // All heights are sent as zero, and the real z values are restored after the
                // transform.
                z[i] = 0.0;
            }

            return z;
        }

        private static double[] GetArrayZ(List<sVector3> points)
        {
            double[] z = new double[points.Count];
            for (int i = 0; i <= points.Count - 1; i++)
            {
                z[i] = 0.0;
            }

            return z;
        }
    }
}
