namespace ValriLix.sMath
{
    public static class CalculationsPolygon
    {
        /// <summary>
        /// The weights of the corners a, b, c that give point p (they sum to 1; all in 0..1 inside
        /// the triangle), or Nothing for a triangle of no area.
        /// </summary>
        public static double[] BarycentricCoordsTriangle(double[] p, double[] a, double[] b, double[] c)
        {
            double det = (b[1] - c[1]) * (a[0] - c[0]) + (c[0] - b[0]) * (a[1] - c[1]);
            if (det == 0) return null;
            double l1 = ((b[1] - c[1]) * (p[0] - c[0]) + (c[0] - b[0]) * (p[1] - c[1])) / det;
            double l2 = ((c[1] - a[1]) * (p[0] - c[0]) + (a[0] - c[0]) * (p[1] - c[1])) / det;
            return new[] { l1, l2, 1 - l1 - l2 };
        }
    }
}
