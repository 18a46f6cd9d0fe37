// Stand-in for DevExpress XtraReports.UI: XtraReport and ReportPrintTool. A report holds its bands; CreateDocument
// lays them out into pages (Layout.cs); preview shows those pages in a window, export writes them to PDF (PDFsharp)
// or RTF (Output.cs).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraPrinting;


namespace DevExpress.XtraReports.UI
{
    public class XtraReportBase : XRControl
    {
        public XtraReportBase() { Bands = new BandCollection(this); }
        public BandCollection Bands { get; }
    }

    /// <summary>The pages of a built report; pages of other reports can be appended.</summary>
    public class PageList : List<Page> { }

    public class XtraReport : XtraReportBase
    {
        internal static readonly Font DefaultFont = new Font("Arial", 9.75f);

        public XtraReport() { Font = DefaultFont; }
        public string DisplayName { get; set; } = "";
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);
        public PaperKind PaperKind { get; set; } = PaperKind.Letter;
        public bool Landscape { get; set; }
        private int pageWidth = 850, pageHeight = 1100;
        public int PageWidth { get => Landscape ? pageHeight : pageWidth; set { if (Landscape) pageHeight = value; else pageWidth = value; } }
        public int PageHeight { get => Landscape ? pageWidth : pageHeight; set { if (Landscape) pageWidth = value; else pageHeight = value; } }
        public ExportOptions ExportOptions { get; } = new ExportOptions();
        public PageWatermark Watermark { get; } = new PageWatermark();
        public PrintingSystem PrintingSystem { get; } = new PrintingSystem();
        public PageList Pages { get; } = new PageList();

        /// <summary>Lays the bands out into pages, replacing pages built before.</summary>
        public event System.Drawing.Printing.PrintEventHandler BeforePrint;

        public void CreateDocument()
        {
            BeforePrint?.Invoke(this, new System.Drawing.Printing.PrintEventArgs());
            Pages.Clear();
            Pages.AddRange(new Layout(this).Run());
        }

        private void EnsureDocument() { if (Pages.Count == 0) CreateDocument(); }

        public void ExportToPdf(string path) { using (var s = File.Create(path)) ExportToPdf(s); }
        public void ExportToPdf(Stream stream) { EnsureDocument(); PdfOutput.Write(this, stream); }
        public void ExportToRtf(string path) { using (var s = File.Create(path)) ExportToRtf(s); }
        public void ExportToRtf(Stream stream) { EnsureDocument(); RtfOutput.Write(this, stream); }

        public void ShowPreview() { new ReportPrintTool(this).ShowPreview(); }
        public void ShowPreviewDialog() { new ReportPrintTool(this).ShowPreviewDialog(); }
    }

    /// <summary>The preview window: the pages one under the other, with a button that saves them as PDF.</summary>
    public class PrintPreviewFormEx : Form
    {
        public bool SaveState { get; set; } = true;
        internal PrintPreviewFormEx(XtraReport report)
        {
            Text = string.IsNullOrEmpty(report.DisplayName) ? "Preview" : report.DisplayName;
            Width = 900; Height = 1000;
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = Color.DimGray };
            var bar = new ToolStrip { Dock = DockStyle.Top };
            var save = new ToolStripButton("Save as PDF...");
            save.Click += (s, e) =>
            {
                using (var d = new SaveFileDialog { Filter = "PDF|*.pdf" })
                    if (d.ShowDialog(this) == DialogResult.OK) report.ExportToPdf(d.FileName);
            };
            bar.Items.Add(save);
            for (int i = 0; i < report.Pages.Count; i++)
                flow.Controls.Add(new PictureBox { Image = GdiOutput.PageImage(report, i, 96), SizeMode = PictureBoxSizeMode.AutoSize, Margin = new Padding(10) });
            Controls.Add(flow);
            Controls.Add(bar);
        }
    }

    public class ReportPrintTool : IDisposable
    {
        private readonly XtraReport report;
        private PrintPreviewFormEx form;
        public ReportPrintTool(XtraReport report) { this.report = report; }
        public XtraReport Report => report;
        public PrintPreviewFormEx PreviewForm
        {
            get
            {
                if (form == null || form.IsDisposed)
                {
                    if (report.Pages.Count == 0) report.CreateDocument();
                    form = new PrintPreviewFormEx(report);
                }
                return form;
            }
        }
        public void ShowPreview() { PreviewForm.Show(); }
        public void ShowPreviewDialog() { PreviewForm.ShowDialog(); }
        public void Dispose() { form?.Dispose(); }
    }
}
