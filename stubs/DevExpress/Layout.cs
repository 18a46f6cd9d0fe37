// Stand-in for the layout of DevExpress XtraReports: places a report's bands in band order, top to bottom, on pages
// of the report's size (hundredths of an inch). Controls that share a line of a band go side by side, tables row by
// row, panels and subreports flow in place; a page break or a full page starts a new page.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    public abstract class PageItem { public RectangleF Bounds; }

    public class TextItem : PageItem
    {
        public string Text; public Font Font; public Color ForeColor, BackColor, BorderColor;
        public TextAlignment Alignment; public BorderSide Borders; public float BorderWidth;
        public PageInfo PageInfo; public string Format;
        /// <summary>A cell of a table row (rows are written as table rows in RTF).</summary>
        public bool Cell;
        /// <summary>The text to write on page <paramref name="number"/> of <paramref name="total"/>.</summary>
        public string TextOn(int number, int total)
        {
            switch (PageInfo)
            {
                case PageInfo.Number: return string.IsNullOrEmpty(Format) ? number.ToString() : string.Format(Format, number);
                case PageInfo.NumberOfTotal: return string.IsNullOrEmpty(Format) ? number + " / " + total : string.Format(Format, number, total);
                case PageInfo.DateTime: return string.IsNullOrEmpty(Format) ? DateTime.Now.ToString() : string.Format(Format, DateTime.Now);
                case PageInfo.UserName: return Environment.UserName;
                default: return Text;
            }
        }
    }

    public class ImageItem : PageItem { public Image Image; public ImageSizeMode Sizing; }

    public class Page
    {
        public float Width, Height;
        public bool StartsWithBreak;
        public XtraReport Report;
        public List<PageItem> Items { get; } = new List<PageItem>();
    }

    internal class Layout
    {
        private readonly XtraReport report;
        private readonly List<Page> pages = new List<Page>();
        private Page page;
        private float y, top, bottom;
        private static readonly Graphics Measurer = Graphics.FromImage(new Bitmap(1, 1));

        public Layout(XtraReport r)
        {
            report = r;
            top = r.Margins.Top;
            bottom = r.PageHeight - r.Margins.Bottom;
            if (bottom <= top + 50) bottom = top + 50;
        }

        public List<Page> Run()
        {
            NewPage(false);
            Flow(report, report.Margins.Left);
            // A report whose bands hold no controls has no pages (pages of other reports can be added to it).
            if (pages.Count == 1 && page.Items.Count == 0 && report.Bands.Cast<Band>().All(b => b.Controls.Count == 0)) pages.Clear();
            return pages;
        }

        private void NewPage(bool byBreak)
        {
            page = new Page { Width = report.PageWidth, Height = report.PageHeight, StartsWithBreak = byBreak, Report = report };
            pages.Add(page);
            y = top;
        }

        private void Flow(XtraReportBase rep, float x)
        {
            // Each band is laid out once, in BandKind order, so page headers, page footers and
            // margin bands show up only once in the flow. DevExpress instead repeats them on every
            // page and puts the page footer and bottom margin at the foot of each page.
            foreach (Band b in rep.Bands.Cast<Band>().OrderBy(b => (int)b.BandKind))
            {
                if (!b.Visible) continue;
                if (b.PageBreakBefore && page.Items.Count > 0) NewPage(true);
                float start = y;
                FlowControls(b.Controls.Cast<XRControl>(), x);
                // An empty band keeps its height as space.
                if (b.Controls.Count == 0) y = Math.Min(start + b.HeightF, bottom);
            }
        }

        /// <summary>Groups controls into lines by their vertical extent and places line after line.</summary>
        private void FlowControls(IEnumerable<XRControl> controls, float x)
        {
            var list = controls.Where(c => c.Visible).OrderBy(c => c.TopF).ThenBy(c => c.LeftF).ToList();
            float prevBottom = list.Count > 0 ? list[0].TopF : 0;
            int i = 0;
            while (i < list.Count)
            {
                var line = new List<XRControl> { list[i] };
                float lineBottom = list[i].TopF + Math.Max(list[i].HeightF, 1);
                int j = i + 1;
                // a page break stands on a line of its own
                while (j < list.Count && !(list[i] is XRPageBreak) && !(list[j] is XRPageBreak) && list[j].TopF < lineBottom - 0.5f)
                {
                    line.Add(list[j]);
                    lineBottom = Math.Max(lineBottom, list[j].TopF + list[j].HeightF);
                    j++;
                }
                float gap = Math.Max(0, line[0].TopF - prevBottom);
                y += gap;
                prevBottom = lineBottom;
                PlaceLine(line, x);
                i = j;
            }
        }

        private void PlaceLine(List<XRControl> line, float x)
        {
            var flowing = line.Where(c => c is XRSubreport || c is XRPanel || c is XRTable || c is XRPageBreak).ToList();
            var simple = line.Except(flowing).ToList();
            if (simple.Count > 0)
            {
                float h = simple.Max(Measure);
                if (y + h > bottom && page.Items.Count > 0) NewPage(false);
                float lineTop = simple.Min(c => c.TopF);
                foreach (var c in simple) Emit(c, x + c.LeftF, y + c.TopF - lineTop, Measure(c));
                y += h;
            }
            foreach (var c in flowing)
            {
                if (c is XRPageBreak) { NewPage(true); continue; }
                if (c is XRTable t) { FlowTable(t, x + t.LeftF); continue; }
                if (c is XRPanel p)
                {
                    if (p.KeepTogether && y + Height(p) > bottom && page.Items.Count > 0) NewPage(false);
                    if (p.BackColor != Color.Transparent || p.Borders != BorderSide.None)
                        Emit(p, x + p.LeftF, y, Math.Min(Height(p), bottom - y));
                    FlowControls(p.Controls.Cast<XRControl>(), x + p.LeftF);
                    continue;
                }
                var sub = ((XRSubreport)c).ReportSource;
                // All bands of the subreport are flowed here, including its page header, page
                // footer and margin bands. DevExpress ignores those bands in a subreport.
                if (sub != null) Flow(sub, x + c.LeftF);
            }
        }

        /// <summary>The height that a control takes once laid out (a dry run on an endless page).</summary>
        private float Height(XRControl c)
        {
            var dry = new Layout(report) { bottom = float.MaxValue };
            dry.NewPage(false);
            dry.FlowControls(new[] { c }, 0);
            return dry.y - dry.top;
        }

        private void FlowTable(XRTable t, float x)
        {
            foreach (XRTableRow row in t.Rows)
            {
                if (!row.Visible) continue;
                var cells = row.Cells.Cast<XRTableCell>().Where(c => c.Visible).ToList();
                float sum = cells.Sum(c => c.WidthF);
                float scale = sum > 0 && t.WidthF > 0 && Math.Abs(sum - t.WidthF) > 1 ? t.WidthF / sum : 1;
                float h = row.HeightF;
                foreach (var c in cells) h = Math.Max(h, TextHeight(c.Text, c.Font, c.WidthF * scale));
                if (y + h > bottom && page.Items.Count > 0) NewPage(false);
                float cx = x;
                foreach (var c in cells)
                {
                    var item = TextOf(c, cx, y, c.WidthF * scale, h);
                    // A cell whose own Borders is None takes the borders of its row and table, so
                    // setting None on a cell cannot clear them here. In DevExpress a value set on
                    // the cell itself wins over the inherited one.
                    if (item.Borders == BorderSide.None) item.Borders = c.Borders == BorderSide.None ? (row.Borders | t.Borders) : c.Borders;
                    item.Cell = true;
                    page.Items.Add(item);
                    cx += c.WidthF * scale;
                }
                y += h;
            }
        }

        private float Measure(XRControl c)
        {
            if (c is XRPictureBox pb)
            {
                if (pb.Sizing == ImageSizeMode.AutoSize && pb.Image != null) return pb.Image.Height * 100f / Layout.Dpi(pb.Image.VerticalResolution);
                return c.HeightF;
            }
            if (!c.CanGrow && !c.CanShrink) return c.HeightF;
            // The text is always wrapped to the control's width, because WordWrap and Multiline
            // are ignored here. DevExpress keeps text on one line when WordWrap is off, so a
            // control in this stub can come out taller than it would there.
            float th = TextHeight(c.Text, c.Font, c.WidthF);
            if (c.CanGrow && th > c.HeightF) return th;
            if (c.CanShrink && th < c.HeightF) return th;
            return c.HeightF;
        }

        /// <summary>The resolution of an image, 96 dpi where the image gives none (as new bitmaps under Mono do).</summary>
        internal static float Dpi(float resolution) => resolution > 1 ? resolution : 96f;

        internal static float TextHeight(string text, Font font, float width)
        {
            if (string.IsNullOrEmpty(text)) return 0;
            lock (Measurer)
            {
                // measured in pixels of the measuring surface, then turned into hundredths of an inch
                float dx = Measurer.DpiX, dy = Measurer.DpiY;
                var s = Measurer.MeasureString(text, font, (int)(Math.Max(width, 10) * dx / 100f));
                return s.Height * 100f / dy + 4;
            }
        }

        private TextItem TextOf(XRControl c, float x, float top, float w, float h)
        {
            var item = new TextItem
            {
                Bounds = new RectangleF(x, top, w, h), Text = c.Text ?? "", Font = c.Font, ForeColor = c.ForeColor,
                BackColor = c.BackColor, BorderColor = c.BorderColor, Alignment = c.TextAlignment,
                Borders = c.Borders, BorderWidth = c.BorderWidth, PageInfo = PageInfo.None
            };
            if (c is XRPageInfo pi) { item.PageInfo = pi.PageInfo; item.Format = pi.Format; }
            return item;
        }

        private void Emit(XRControl c, float x, float top, float h)
        {
            if (c is XRPictureBox pb)
            {
                float w = pb.Sizing == ImageSizeMode.AutoSize && pb.Image != null ? pb.Image.Width * 100f / Layout.Dpi(pb.Image.HorizontalResolution) : pb.WidthF;
                if (pb.Image != null) page.Items.Add(new ImageItem { Bounds = new RectangleF(x, top, w, h), Image = pb.Image, Sizing = pb.Sizing });
                if (pb.Borders != BorderSide.None) page.Items.Add(new TextItem { Bounds = new RectangleF(x, top, w, h), Text = "", Font = pb.Font, Borders = pb.Borders, BorderWidth = pb.BorderWidth, BorderColor = pb.BorderColor, BackColor = Color.Transparent });
                return;
            }
            page.Items.Add(TextOf(c, x, top, c.WidthF, h));
        }
    }
}
