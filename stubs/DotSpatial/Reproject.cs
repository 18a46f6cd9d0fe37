// Stand-in for DotSpatial.Projections.Reproject: hands the transformation on to ProjNET.
using System;
using ProjNet.CoordinateSystems.Transformations;

namespace DotSpatial.Projections
{
    public static class Reproject
    {
        private static readonly CoordinateTransformationFactory Factory = new CoordinateTransformationFactory();

        /// <summary>
        /// Transforms numPoints points from startIndex in place: xy is interleaved x0,y0,x1,y1,...
        /// (longitude, latitude in degrees for geographic systems), z holds the heights.
        /// </summary>
        public static void ReprojectPoints(double[] xy, double[] z, ProjectionInfo source, ProjectionInfo dest, int startIndex, int numPoints)
        {
            if (source == null) throw new ArgumentNullException(nameof(source));
            if (dest == null) throw new ArgumentNullException(nameof(dest));
            MathTransform mt = Factory.CreateFromCoordinateSystems(source.CoordinateSystem, dest.CoordinateSystem).MathTransform;
            for (int i = startIndex; i < startIndex + numPoints; i++)
            {
                double x = xy[2 * i], y = xy[2 * i + 1], h = z != null ? z[i] : 0.0;
                mt.Transform(ref x, ref y, ref h);
                xy[2 * i] = x;
                xy[2 * i + 1] = y;
                if (z != null) z[i] = h;
            }
        }
    }
}
