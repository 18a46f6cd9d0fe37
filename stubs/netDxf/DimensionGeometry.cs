// Stand-in for the dimension drawing of netDxf: works out where a dimension's lines, arrows and text go, for the
// block that draws it in a DXF file.
using System;
using System.Globalization;
using netDxf.Blocks;
using netDxf.Entities;

namespace netDxf
{
    internal static class DimensionGeometry
    {
        internal class Geo { public Vector3 Def, TextMid, Ext1, Ext2, ArcPoint; }

        /// <summary>For linear and aligned dimensions: the two points on the dimension line, its direction and its side.</summary>
        private static void Frame(Dimension d, out Vector2 p1, out Vector2 p2, out Vector2 d1, out Vector2 d2, out double ux, out double uy, out double nx, out double ny)
        {
            double offset;
            if (d is LinearDimension l)
            {
                p1 = l.FirstReferencePoint; p2 = l.SecondReferencePoint; offset = l.Offset;
                double a = l.Rotation * Math.PI / 180; ux = Math.Cos(a); uy = Math.Sin(a);
            }
            else
            {
                var al = (AlignedDimension)d;
                p1 = al.FirstReferencePoint; p2 = al.SecondReferencePoint; offset = al.Offset;
                double len = Math.Max(1e-12, al.Measurement); ux = (p2.X - p1.X) / len; uy = (p2.Y - p1.Y) / len;
            }
            nx = -uy; ny = ux;
            // the dimension line runs at the offset from the middle of the two points, along the normal
            double bx = (p1.X + p2.X) / 2 + nx * offset, by = (p1.Y + p2.Y) / 2 + ny * offset;
            double t1 = (bx - p1.X) * nx + (by - p1.Y) * ny, t2 = (bx - p2.X) * nx + (by - p2.Y) * ny;
            d1 = new Vector2(p1.X + nx * t1, p1.Y + ny * t1);
            d2 = new Vector2(p2.X + nx * t2, p2.Y + ny * t2);
            if (offset < 0) { nx = -nx; ny = -ny; }
        }

        public static Geo Points(Dimension d)
        {
            var s = d.Style;
            if (d is Angular2LineDimension a)
            {
                double r = Math.Abs(a.Offset), mid = (a.Angle1 + a.Measurement / 2) * Math.PI / 180;
                var c = a.StartFirstLine;
                var mp = new Vector3(c.X + r * Math.Cos(mid), c.Y + r * Math.Sin(mid), 0);
                return new Geo
                {
                    Def = DxfWriter.V3(a.EndSecondLine), ArcPoint = mp,
                    TextMid = new Vector3(c.X + (r + s.DIMTXT) * Math.Cos(mid), c.Y + (r + s.DIMTXT) * Math.Sin(mid), 0)
                };
            }
            Frame(d, out var p1, out var p2, out var d1, out var d2, out _, out _, out var nx, out var ny);
            return new Geo
            {
                Def = DxfWriter.V3(d2), Ext1 = DxfWriter.V3(p1), Ext2 = DxfWriter.V3(p2),
                TextMid = new Vector3((d1.X + d2.X) / 2 + nx * (s.DIMGAP + s.DIMTXT / 2), (d1.Y + d2.Y) / 2 + ny * (s.DIMGAP + s.DIMTXT / 2), 0)
            };
        }

        private static string Label(Dimension d)
        {
            var s = d.Style;
            // Only DIMDEC or DIMADEC shape the number here. netDxf also applies the style's other
            // text settings, such as the linear scale factor and zero suppression.
            string m = d is Angular2LineDimension
                ? Math.Round(d.Measurement, s.DIMADEC).ToString("F" + s.DIMADEC, CultureInfo.InvariantCulture) + "°"
                : Math.Round(d.Measurement, s.DIMDEC).ToString("F" + s.DIMDEC, CultureInfo.InvariantCulture);
            return string.IsNullOrEmpty(d.UserText) ? m : d.UserText.Replace("<>", m);
        }

        private static Line L(Dimension d, double x1, double y1, double x2, double y2) => new Line(new Vector2(x1, y1), new Vector2(x2, y2)) { Layer = d.Layer, Color = d.Color };

        /// <summary>Two short strokes of an arrow at (x, y) pointing along (ux, uy).</summary>
        private static void Arrow(Block b, Dimension d, double x, double y, double ux, double uy)
        {
            // netDxf draws the arrowhead that the style's DIMBLK names. This stub ignores DIMBLK
            // and draws two strokes of length DIMASZ for every style, each turned 0.3 radians off
            // the dimension line.
            double sz = d.Style.DIMASZ, c = Math.Cos(0.3), s = Math.Sin(0.3);
            b.Entities.Add(L(d, x, y, x - sz * (ux * c - uy * s), y - sz * (uy * c + ux * s)));
            b.Entities.Add(L(d, x, y, x - sz * (ux * c + uy * s), y - sz * (uy * c - ux * s)));
        }

        public static Block Block(Dimension d, string name)
        {
            var b = new Block(name);
            var g = Points(d);
            var st = d.Style;
            if (d is Angular2LineDimension a)
            {
                double r = Math.Abs(a.Offset);
                b.Entities.Add(new Arc(a.StartFirstLine, r, a.Angle1, a.Angle1 + a.Measurement) { Layer = d.Layer, Color = d.Color });
                b.Entities.Add(new Text(Label(d), new Vector2(g.TextMid.X, g.TextMid.Y), st.DIMTXT) { Alignment = TextAlignment.MiddleCenter, Layer = d.Layer, Color = d.Color });
                return b;
            }
            Frame(d, out var p1, out var p2, out var d1, out var d2, out _, out _, out var nx, out var ny);
            b.Entities.Add(L(d, d1.X, d1.Y, d2.X, d2.Y));
            double len = Math.Sqrt(Math.Pow(d2.X - d1.X, 2) + Math.Pow(d2.Y - d1.Y, 2));
            if (len > 1e-12)
            {
                double ux = (d2.X - d1.X) / len, uy = (d2.Y - d1.Y) / len;
                Arrow(b, d, d1.X, d1.Y, -ux, -uy);
                Arrow(b, d, d2.X, d2.Y, ux, uy);
            }
            void Ext(Vector2 p, Vector2 q)
            {
                double l = Math.Sqrt(Math.Pow(q.X - p.X, 2) + Math.Pow(q.Y - p.Y, 2));
                if (l < 1e-12) return;
                double ex = (q.X - p.X) / l, ey = (q.Y - p.Y) / l;
                b.Entities.Add(L(d, p.X + ex * st.DIMEXO, p.Y + ey * st.DIMEXO, q.X + ex * st.DIMEXE, q.Y + ey * st.DIMEXE));
            }
            if (!st.DIMSE1) Ext(p1, d1);
            if (!st.DIMSE2) Ext(p2, d2);
            double rot = Math.Atan2(d2.Y - d1.Y, d2.X - d1.X) * 180 / Math.PI;
            if (rot > 90.001 || rot <= -90) rot += rot > 0 ? -180 : 180;
            b.Entities.Add(new Text(Label(d), new Vector2(g.TextMid.X, g.TextMid.Y), st.DIMTXT) { Alignment = TextAlignment.MiddleCenter, Rotation = rot, Layer = d.Layer, Color = d.Color });
            return b;
        }
    }
}
