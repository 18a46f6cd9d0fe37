// Stand-in for the output of DevExpress XtraReports: draws the laid-out pages on a GDI+ surface (preview), into a
// PDF through PDFsharp, or writes their text and images into an RTF file in page order.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using DevExpress.XtraPrinting;

using PdfSharp.Drawing;
using PdfSharp.Drawing.Layout;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace DevExpress.XtraReports.UI
{
    /// <summary>What a page is drawn on; units are hundredths of an inch.</summary>
    internal interface ICanvas
    {
        void Fill(Color c, RectangleF r);
        void Line(Color c, float width, float x1, float y1, float x2, float y2);
        void Text(string s, Font f, Color c, RectangleF r, TextAlignment a);
        void Picture(Image img, RectangleF r);
        void Watermark(Watermark w, float pageW, float pageH);
    }

    internal static class PageDrawer
    {
        public static void Draw(XtraReport report, int index, ICanvas cv)
        {
            var p = report.Pages[index];
            var wm = report.Watermark;
            // Only a text watermark is drawn, because mark tests Text alone; DevExpress also draws
            // a watermark picture, which this stub never shows.
            bool mark = !string.IsNullOrEmpty(wm.Text);
            if (mark && wm.ShowBehind) cv.Watermark(wm, p.Width, p.Height);
            foreach (var it in p.Items)
            {
                var r = it.Bounds;
                if (it is ImageItem im) { cv.Picture(im.Image, Fit(im, r)); continue; }
                var t = (TextItem)it;
                if (t.BackColor.A > 0) cv.Fill(t.BackColor, r);
                string s = t.TextOn(index + 1, report.Pages.Count);
                if (!string.IsNullOrEmpty(s)) cv.Text(s, t.Font, t.ForeColor, r, t.Alignment);
                float bw = Math.Max(0.5f, t.BorderWidth);
                if ((t.Borders & BorderSide.Top) != 0) cv.Line(t.BorderColor, bw, r.Left, r.Top, r.Right, r.Top);
                if ((t.Borders & BorderSide.Bottom) != 0) cv.Line(t.BorderColor, bw, r.Left, r.Bottom, r.Right, r.Bottom);
                if ((t.Borders & BorderSide.Left) != 0) cv.Line(t.BorderColor, bw, r.Left, r.Top, r.Left, r.Bottom);
                if ((t.Borders & BorderSide.Right) != 0) cv.Line(t.BorderColor, bw, r.Right, r.Top, r.Right, r.Bottom);
            }
            if (mark && !wm.ShowBehind) cv.Watermark(wm, p.Width, p.Height);
        }

        /// <summary>The rectangle an image takes in its box for its sizing mode.</summary>
        private static RectangleF Fit(ImageItem im, RectangleF r)
        {
            float iw = im.Image.Width * 100f / Layout.Dpi(im.Image.HorizontalResolution);
            float ih = im.Image.Height * 100f / Layout.Dpi(im.Image.VerticalResolution);
            switch (im.Sizing)
            {
                case ImageSizeMode.StretchImage: return r;
                case ImageSizeMode.ZoomImage:
                case ImageSizeMode.Squeeze:
                    float k = Math.Min(r.Width / iw, r.Height / ih);
                    if (im.Sizing == ImageSizeMode.Squeeze) k = Math.Min(k, 1);
                    return new RectangleF(r.X + (r.Width - iw * k) / 2, r.Y + (r.Height - ih * k) / 2, iw * k, ih * k);
                case ImageSizeMode.CenterImage: return new RectangleF(r.X + (r.Width - iw) / 2, r.Y + (r.Height - ih) / 2, iw, ih);
                default: return new RectangleF(r.X, r.Y, iw, ih);
            }
        }
    }

    internal class GdiCanvas : ICanvas
    {
        private readonly Graphics g;
        public GdiCanvas(Graphics g) { this.g = g; }
        public void Fill(Color c, RectangleF r) { using (var b = new SolidBrush(c)) g.FillRectangle(b, r); }
        public void Line(Color c, float w, float x1, float y1, float x2, float y2) { using (var p = new Pen(c, w)) g.DrawLine(p, x1, y1, x2, y2); }
        public void Text(string s, Font f, Color c, RectangleF r, TextAlignment a)
        {
            using (var b = new SolidBrush(c)) using (var sf = Format(a))
                g.DrawString(s, new Font(f.FontFamily, f.SizeInPoints * 100f / 72f, f.Style, GraphicsUnit.Pixel), b, r, sf);
        }
        public void Picture(Image img, RectangleF r) { g.DrawImage(img, r); }
        public void Watermark(Watermark w, float pw, float ph)
        {
            var st = g.Save();
            g.TranslateTransform(pw / 2, ph / 2);
            if (w.TextDirection == DirectionMode.ForwardDiagonal) g.RotateTransform(-45);
            else if (w.TextDirection == DirectionMode.BackwardDiagonal) g.RotateTransform(45);
            else if (w.TextDirection == DirectionMode.Vertical) g.RotateTransform(-90);
            int alpha = 255 - Math.Max(0, Math.Min(255, w.TextTransparency));
            using (var b = new SolidBrush(Color.FromArgb(alpha, w.ForeColor)))
            using (var sf = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                g.DrawString(w.Text, new Font(w.Font.FontFamily, w.Font.SizeInPoints * 100f / 72f, w.Font.Style, GraphicsUnit.Pixel), b, 0, 0, sf);
            g.Restore(st);
        }
        internal static StringFormat Format(TextAlignment a)
        {
            var sf = new StringFormat();
            int v = (int)a;
            // The justified alignments (2048, 4096, 8192) match neither mask, so they fall to
            // Near. The GDI+ preview therefore draws justified text left-aligned, unlike
            // DevExpress, which justifies it. PdfCanvas.Text does map them to Justify.
            sf.Alignment = (v & (2 | 32 | 512)) != 0 ? StringAlignment.Center : (v & (4 | 64 | 1024)) != 0 ? StringAlignment.Far : StringAlignment.Near;
            sf.LineAlignment = (v & (16 | 32 | 64 | 4096)) != 0 ? StringAlignment.Center : (v & (256 | 512 | 1024 | 8192)) != 0 ? StringAlignment.Far : StringAlignment.Near;
            return sf;
        }
    }

    internal static class GdiOutput
    {
        /// <summary>Page <paramref name="index"/> drawn as a picture at <paramref name="dpi"/>.</summary>
        public static Bitmap PageImage(XtraReport report, int index, float dpi)
        {
            var p = report.Pages[index];
            var bmp = new Bitmap((int)(p.Width * dpi / 100), (int)(p.Height * dpi / 100));
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                g.ScaleTransform(dpi / 100f, dpi / 100f);
                PageDrawer.Draw(report, index, new GdiCanvas(g));
            }
            return bmp;
        }
    }

    /// <summary>Gives PDFsharp the TrueType files of the machine: the family asked for where it is there, else DejaVu Sans or Arial.</summary>
    internal class FileFontResolver : IFontResolver
    {
        private static readonly string[] Dirs = {
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "Fonts"),
            "/usr/share/fonts/truetype/dejavu", "/usr/share/fonts/truetype/liberation", "/usr/share/fonts/truetype" };
        /// <summary>
        /// Every family resolves to Arial or DejaVu Sans of the matching weight and slant; the
        /// family name is read only for the exception message. DevExpress's PDF export, by
        /// contrast, uses the report's own fonts.
        /// </summary>
        public FontResolverInfo ResolveTypeface(string family, bool bold, bool italic)
        {
            string[] names = bold && italic ? new[] { "arialbi.ttf", "DejaVuSans-BoldOblique.ttf" }
                : bold ? new[] { "arialbd.ttf", "DejaVuSans-Bold.ttf" }
                : italic ? new[] { "ariali.ttf", "DejaVuSans-Oblique.ttf" } : new[] { "arial.ttf", "DejaVuSans.ttf" };
            foreach (var n in names)
                foreach (var d in Dirs)
                    if (File.Exists(Path.Combine(d, n))) return new FontResolverInfo(Path.Combine(d, n));
            throw new FileNotFoundException("No TrueType font for " + family);
        }
        public byte[] GetFont(string faceName) => File.ReadAllBytes(faceName);
    }

    /// <summary>Draws on a PDF page through PDFsharp; hundredths of an inch are turned into points (0.72).</summary>
    internal class PdfCanvas : ICanvas
    {
        private const double K = 0.72;
        private readonly XGraphics g;
        public PdfCanvas(XGraphics g) { this.g = g; }
        private static XColor C(Color c) => XColor.FromArgb(c.A, c.R, c.G, c.B);
        private static XFont F(Font f) => new XFont(f.FontFamily.Name, f.SizeInPoints,
            (f.Bold ? XFontStyleEx.Bold : 0) | (f.Italic ? XFontStyleEx.Italic : 0));
        public void Fill(Color c, RectangleF r) => g.DrawRectangle(new XSolidBrush(C(c)), r.X * K, r.Y * K, r.Width * K, r.Height * K);
        public void Line(Color c, float w, float x1, float y1, float x2, float y2) => g.DrawLine(new XPen(C(c), w * K), x1 * K, y1 * K, x2 * K, y2 * K);
        public void Text(string s, Font f, Color c, RectangleF r, TextAlignment a)
        {
            int v = (int)a;
            var tf = new XTextFormatter(g)
            {
                Alignment = (v & (2 | 32 | 512)) != 0 ? XParagraphAlignment.Center : (v & (4 | 64 | 1024)) != 0 ? XParagraphAlignment.Right
                    : (v & (2048 | 4096 | 8192)) != 0 ? XParagraphAlignment.Justify : XParagraphAlignment.Left
            };
            double h = Layout.TextHeight(s, f, r.Width) - 4;
            double top = r.Y + ((v & (16 | 32 | 64 | 4096)) != 0 ? (r.Height - h) / 2 : (v & (256 | 512 | 1024 | 8192)) != 0 ? r.Height - h : 0);
            top = Math.Max(r.Y, top);
            tf.DrawString(s.Replace("\r\n", "\n"), F(f), new XSolidBrush(C(c)),
                new XRect((r.X + 2) * K, top * K, Math.Max(1, r.Width - 4) * K, Math.Max(r.Height, h + 2) * K), XStringFormats.TopLeft);
        }
        public void Picture(Image img, RectangleF r)
        {
            var ms = new MemoryStream();
            img.Save(ms, ImageFormat.Png);
            ms.Position = 0;
            g.DrawImage(XImage.FromStream(ms), r.X * K, r.Y * K, r.Width * K, r.Height * K);
        }
        public void Watermark(Watermark w, float pw, float ph)
        {
            var st = g.Save();
            g.TranslateTransform(pw * K / 2, ph * K / 2);
            if (w.TextDirection == DirectionMode.ForwardDiagonal) g.RotateTransform(-45);
            else if (w.TextDirection == DirectionMode.BackwardDiagonal) g.RotateTransform(45);
            else if (w.TextDirection == DirectionMode.Vertical) g.RotateTransform(-90);
            int alpha = 255 - Math.Max(0, Math.Min(255, w.TextTransparency));
            g.DrawString(w.Text, F(w.Font), new XSolidBrush(XColor.FromArgb(alpha, w.ForeColor.R, w.ForeColor.G, w.ForeColor.B)), 0, 0, XStringFormats.Center);
            g.Restore(st);
        }
    }

    internal static class PdfOutput
    {
        private static readonly object Gate = new object();
        public static void Write(XtraReport report, Stream stream)
        {
            lock (Gate) if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new FileFontResolver();
            var doc = new PdfDocument();
            // PDFsharp's deflate leaves every compressed stream without its end under Mono (its DeflateStream is
            // read before it is closed), so the streams are written uncompressed, whatever Compressed asks.
            doc.Options.NoCompression = true;
            doc.Options.CompressContentStreams = false;
            for (int i = 0; i < report.Pages.Count; i++)
            {
                var p = report.Pages[i];
                var pp = doc.AddPage();
                pp.Width = XUnit.FromInch(p.Width / 100.0);
                pp.Height = XUnit.FromInch(p.Height / 100.0);
                using (var g = XGraphics.FromPdfPage(pp)) PageDrawer.Draw(report, i, new PdfCanvas(g));
            }
            // a PDF holds at least one page: an empty report gives a blank one
            if (report.Pages.Count == 0) doc.AddPage();
            doc.Save(stream, false);
        }
    }

    /// <summary>Writes the pages' text and images into RTF, one paragraph per line of a page, table cells as table rows.</summary>
    internal static class RtfOutput
    {
        public static void Write(XtraReport report, Stream stream)
        {
            var sb = new StringBuilder();
            sb.Append(@"{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}{\colortbl;\red0\green0\blue0;}").Append('\n');
            bool byPage = report.ExportOptions.Rtf.ExportMode == RtfExportMode.SingleFilePageByPage;
            for (int i = 0; i < report.Pages.Count; i++)
            {
                var p = report.Pages[i];
                if (i > 0 && (byPage || p.StartsWithBreak)) sb.Append(@"\page").Append('\n');
                foreach (var line in p.Items.GroupBy(it => (int)Math.Round(it.Bounds.Y)).OrderBy(g => g.Key))
                {
                    if (line.All(it => it is TextItem t && t.Cell)) { Row(sb, line.OrderBy(it => it.Bounds.X).Cast<TextItem>().ToList(), i + 1, report.Pages.Count); continue; }
                    sb.Append(@"\pard ");
                    bool first = true;
                    foreach (var it in line.OrderBy(it => it.Bounds.X))
                    {
                        if (!first) sb.Append(@"\tab ");
                        first = false;
                        if (it is ImageItem im) Picture(sb, im);
                        else
                        {
                            var t = (TextItem)it;
                            int half = (int)Math.Round(t.Font.SizeInPoints * 2);
                            sb.Append(@"{\fs").Append(half).Append(t.Font.Bold ? @"\b" : "").Append(t.Font.Italic ? @"\i" : "").Append(' ')
                              .Append(Escape(t.TextOn(i + 1, report.Pages.Count))).Append('}');
                        }
                    }
                    sb.Append(@"\par").Append('\n');
                }
            }
            sb.Append('}');
            var bytes = Encoding.ASCII.GetBytes(sb.ToString());
            stream.Write(bytes, 0, bytes.Length);
        }

        /// <summary>A table row: its cells' right edges in twips (from the page's left margin), then their texts.</summary>
        private static void Row(StringBuilder sb, List<TextItem> cells, int number, int total)
        {
            float left = cells[0].Bounds.X;
            sb.Append(@"\trowd\trgaph40");
            foreach (var c in cells)
            {
                if (c.Borders != BorderSide.None) sb.Append(@"\clbrdrt\brdrs\clbrdrl\brdrs\clbrdrb\brdrs\clbrdrr\brdrs");
                sb.Append(@"\cellx").Append((int)Math.Round((c.Bounds.Right - left) * 14.4));
            }
            sb.Append('\n');
            foreach (var c in cells)
            {
                int half = (int)Math.Round(c.Font.SizeInPoints * 2);
                sb.Append(@"\pard\intbl{\fs").Append(half).Append(c.Font.Bold ? @"\b" : "").Append(' ')
                  .Append(Escape(c.TextOn(number, total))).Append(@"}\cell ");
            }
            sb.Append(@"\row").Append('\n');
        }

        private static void Picture(StringBuilder sb, ImageItem im)
        {
            var ms = new MemoryStream();
            im.Image.Save(ms, ImageFormat.Png);
            sb.Append(@"{\pict\pngblip\picw").Append(im.Image.Width).Append(@"\pich").Append(im.Image.Height)
              .Append(@"\picwgoal").Append((int)(im.Bounds.Width * 14.4)).Append(@"\pichgoal").Append((int)(im.Bounds.Height * 14.4)).Append('\n');
            foreach (var b in ms.ToArray()) sb.Append(b.ToString("x2"));
            sb.Append('}');
        }

        private static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char ch in s ?? "")
            {
                if (ch == '\\' || ch == '{' || ch == '}') sb.Append('\\').Append(ch);
                else if (ch == '\n') sb.Append(@"\line ");
                else if (ch == '\r') { }
                else if (ch == '\t') sb.Append(@"\tab ");
                else if (ch > 127) sb.Append(@"\u").Append((short)ch).Append('?');
                else sb.Append(ch);
            }
            return sb.ToString();
        }
    }
}
