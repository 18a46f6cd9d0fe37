// Stand-in for DevExpress XtraReports.UI: the report controls and bands that the program builds. They only
// hold what is set on them; Layout.cs lays them out and Output.cs writes them out.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    public class XRControlCollection : CollectionBase
    {
        private readonly XRControl owner;
        public XRControlCollection(XRControl owner) { this.owner = owner; }
        public XRControl this[int index] => (XRControl)List[index];
        public XRControl this[string name] { get { foreach (XRControl c in List) if (c.Name == name) return c; return null; } }
        public int Add(XRControl c) { c.Parent = owner; return List.Add(c); }
        public void AddRange(XRControl[] cs) { foreach (var c in cs) Add(c); }
        public void Insert(int index, XRControl c) { c.Parent = owner; List.Insert(index, c); }
        public void Remove(XRControl c) { List.Remove(c); }
        public bool Contains(XRControl c) => List.Contains(c);
        public int IndexOf(XRControl c) => List.IndexOf(c);
    }

    /// <summary>A control of a report: position and size in hundredths of an inch, text and its look.</summary>
    public class XRControl : IDisposable
    {
        public XRControl() { Controls = new XRControlCollection(this); }
        public string Name { get; set; } = "";
        public virtual string Text { get; set; } = "";
        public object Tag { get; set; }
        public XRControl Parent { get; internal set; }
        public XRControlCollection Controls { get; }
        public virtual float LeftF { get; set; }
        public virtual float TopF { get; set; }
        public virtual float WidthF { get; set; } = 100;
        public virtual float HeightF { get; set; } = 23;
        public int Left { get => (int)Math.Round(LeftF); set => LeftF = value; }
        public int Top { get => (int)Math.Round(TopF); set => TopF = value; }
        public int Width { get => (int)Math.Round(WidthF); set => WidthF = value; }
        public int Height { get => (int)Math.Round(HeightF); set => HeightF = value; }
        public int Right => Left + Width;
        public int Bottom => Top + Height;
        public Point Location { get => new Point(Left, Top); set { LeftF = value.X; TopF = value.Y; } }
        public PointF LocationF { get => new PointF(LeftF, TopF); set { LeftF = value.X; TopF = value.Y; } }
        public Size Size { get => new Size(Width, Height); set { WidthF = value.Width; HeightF = value.Height; } }
        public SizeF SizeF { get => new SizeF(WidthF, HeightF); set { WidthF = value.Width; HeightF = value.Height; } }
        public RectangleF BoundsF { get => new RectangleF(LeftF, TopF, WidthF, HeightF); set { LocationF = value.Location; SizeF = value.Size; } }
        private Font font;
        public Font Font { get => font ?? Parent?.Font ?? XtraReport.DefaultFont; set => font = value; }
        /// <summary>
        /// ForeColor, BackColor, BorderColor, Borders and TextAlignment keep their own defaults in
        /// this stub and never take the parent's value, unlike Font just above; in DevExpress a
        /// control that has not set these style properties inherits them from its parent control or
        /// band.
        /// </summary>
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.Transparent;
        public Color BorderColor { get; set; } = Color.Black;
        public BorderSide Borders { get; set; } = BorderSide.None;
        public float BorderWidth { get; set; } = 1;
        public TextAlignment TextAlignment { get; set; } = TextAlignment.TopLeft;
        public bool Visible { get; set; } = true;
        public bool CanGrow { get; set; } = true;
        public bool CanShrink { get; set; }
        public bool Multiline { get; set; }
        public bool WordWrap { get; set; } = true;
        public bool KeepTogether { get; set; }
        public float Dpi { get; set; } = 100;
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>
        /// BeginInit, EndInit and Dispose do nothing in this stub, whereas the DevExpress control
        /// is a component whose Dispose releases it.
        /// </summary>
        public void Dispose() { }
    }

    public class XRLabel : XRControl { }

    public class XRPanel : XRControl { }

    public class XRPageBreak : XRControl { }

    public class XRPageInfo : XRControl
    {
        public PageInfo PageInfo { get; set; } = PageInfo.NumberOfTotal;
        public string Format { get; set; } = "";
    }

    public class XRPictureBox : XRControl
    {
        public Image Image { get; set; }
        public ImageSizeMode Sizing { get; set; } = ImageSizeMode.Normal;
    }

    public class XRSubreport : XRControl
    {
        public XtraReport ReportSource { get; set; }
    }

    public class XRTableCell : XRControl
    {
        public XRTableRow Row => Parent as XRTableRow;
    }

    public class XRTableCellCollection : IEnumerable
    {
        private readonly XRTableRow row;
        internal XRTableCellCollection(XRTableRow row) { this.row = row; }
        public int Count => row.Controls.Count;
        public XRTableCell this[int i] => (XRTableCell)row.Controls[i];
        public void Add(XRTableCell c) { row.Controls.Add(c); }
        public void AddRange(XRTableCell[] cs) { foreach (var c in cs) Add(c); }
        public void Insert(int index, XRTableCell c) { row.Controls.Insert(index, c); }
        public void Clear() { row.Controls.Clear(); }
        public IEnumerator GetEnumerator() => row.Controls.GetEnumerator();
    }

    public class XRTableRow : XRControl
    {
        public XRTableRow() { Cells = new XRTableCellCollection(this); }
        public XRTableCellCollection Cells { get; }
        public XRTable Table => Parent as XRTable;
    }

    public class XRTableRowCollection : IEnumerable
    {
        private readonly XRTable table;
        internal XRTableRowCollection(XRTable t) { table = t; }
        public int Count => table.Controls.Count;
        public XRTableRow this[int i] => (XRTableRow)table.Controls[i];
        public XRTableRow FirstRow => Count > 0 ? this[0] : null;
        public XRTableRow LastRow => Count > 0 ? this[Count - 1] : null;
        public void Add(XRTableRow r) { table.Controls.Add(r); }
        public void AddRange(XRTableRow[] rs) { foreach (var r in rs) Add(r); }
        public void Insert(int index, XRTableRow r) { table.Controls.Insert(index, r); }
        public void Clear() { table.Controls.Clear(); }
        public IEnumerator GetEnumerator() => table.Controls.GetEnumerator();
    }

    public class XRTable : XRControl
    {
        public XRTable() { Rows = new XRTableRowCollection(this); }
        public XRTableRowCollection Rows { get; }
        public void AdjustSize() { }
    }

    public enum BandKind { TopMargin, ReportHeader, PageHeader, GroupHeader, Detail, GroupFooter, ReportFooter, PageFooter, BottomMargin }

    /// <summary>A horizontal strip of a report that holds controls; the kinds are written in this order.</summary>
    public abstract class Band : XRControl
    {
        public abstract BandKind BandKind { get; }
        public bool PageBreakBefore { get; set; }
    }

    public class TopMarginBand : Band { public override BandKind BandKind => BandKind.TopMargin; }
    public class ReportHeaderBand : Band { public override BandKind BandKind => BandKind.ReportHeader; }
    public class PageHeaderBand : Band { public override BandKind BandKind => BandKind.PageHeader; }
    public class GroupHeaderBand : Band { public override BandKind BandKind => BandKind.GroupHeader; }
    public class DetailBand : Band { public override BandKind BandKind => BandKind.Detail; }
    public class GroupFooterBand : Band { public override BandKind BandKind => BandKind.GroupFooter; }
    public class ReportFooterBand : Band { public override BandKind BandKind => BandKind.ReportFooter; }
    public class PageFooterBand : Band { public override BandKind BandKind => BandKind.PageFooter; }
    public class BottomMarginBand : Band { public override BandKind BandKind => BandKind.BottomMargin; }

    public class BandCollection : CollectionBase
    {
        private readonly XRControl owner;
        public BandCollection(XRControl owner = null) { this.owner = owner; }
        public Band this[int i] => (Band)List[i];
        public Band this[BandKind kind] => GetBandByType(KindType(kind));
        /// <summary>Adds a band; a band already in the report stays where it is (it is laid out once).</summary>
        public int Add(Band b) { if (List.Contains(b)) return List.IndexOf(b); b.Parent = owner; return List.Add(b); }
        public void AddRange(Band[] bs) { foreach (var b in bs) Add(b); }
        public void Remove(Band b) { List.Remove(b); }
        public Band GetBandByType(Type t) { foreach (Band b in List) if (t.IsInstanceOfType(b)) return b; return null; }
        private static Type KindType(BandKind k)
        {
            switch (k)
            {
                case BandKind.TopMargin: return typeof(TopMarginBand);
                case BandKind.ReportHeader: return typeof(ReportHeaderBand);
                case BandKind.PageHeader: return typeof(PageHeaderBand);
                case BandKind.GroupHeader: return typeof(GroupHeaderBand);
                case BandKind.Detail: return typeof(DetailBand);
                case BandKind.GroupFooter: return typeof(GroupFooterBand);
                case BandKind.ReportFooter: return typeof(ReportFooterBand);
                case BandKind.PageFooter: return typeof(PageFooterBand);
                default: return typeof(BottomMarginBand);
            }
        }
    }
}
