// Stand-in for Microsoft.Office.Interop.Word: the Word application that the report export drives,
// early-bound or late-bound through its ProgId "Word.Application". A document is a list of RTF
// pieces (InsertFile), page breaks and typed text, with an optional page header made of text and
// PAGE / NUMPAGES fields; its tables are the runs of table rows in those pieces, formatted as set;
// SaveAs writes it as one RTF file (which Word opens as a document).
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Word
{
    public enum WdFieldType { wdFieldEmpty = -1, wdFieldPage = 33, wdFieldNumPages = 26 }
    public enum WdSeekView { wdSeekMainDocument = 0, wdSeekCurrentPageHeader = 9, wdSeekCurrentPageFooter = 10 }
    public enum WdParagraphAlignment { wdAlignParagraphLeft = 0, wdAlignParagraphCenter = 1, wdAlignParagraphRight = 2, wdAlignParagraphJustify = 3 }
    public enum WdAutoFitBehavior { wdAutoFitFixed = 0, wdAutoFitContent = 1, wdAutoFitWindow = 2 }
    public enum WdRowHeightRule { wdRowHeightAuto = 0, wdRowHeightAtLeast = 1, wdRowHeightExactly = 2 }

    [ComVisible(true), ProgId("Word.Application"), Guid("000209FF-0000-0000-C000-000000000046")]
    public class Application
    {
        public Application() { Documents = new Documents(this); ActiveWindow = new Window(this); }
        public Documents Documents { get; }
        public Window ActiveWindow { get; }
        public Document ActiveDocument { get; internal set; }
        /// <summary>
        /// Setting Visible shows no window here, unlike Word, where it shows the application.
        /// </summary>
        public bool Visible { get; set; }
        public Selection Selection => ActiveWindow.Selection;
        public void Quit() { Documents.Clear(); ActiveDocument = null; }
    }

    public class Documents
    {
        readonly Application app;
        readonly List<Document> docs = new List<Document>();
        internal Documents(Application app) { this.app = app; }
        public int Count => docs.Count;
        public Document Add() { var d = new Document(); docs.Add(d); app.ActiveDocument = d; return d; }
        internal void Clear() => docs.Clear();
    }

    /// <summary>A document: its body pieces in order, and its page header.</summary>
    public class Document
    {
        internal readonly List<string> Body = new List<string>();     // RTF fragments; "\page" for a break
        internal readonly List<string> Header = new List<string>();   // RTF fragments of the page header
        internal WdParagraphAlignment HeaderAlignment;
        public Range Range() => new Range(this);
        public Paragraphs Paragraphs => new Paragraphs(this);
        /// <summary>The tables of the document's body (runs of RTF table rows), with the formatting set on them.</summary>
        public Tables Tables => new Tables(this);
        internal readonly List<Table> TableList = new List<Table>();

        public void SaveAs(object FileName)
        {
            // The file is always RTF text written as ASCII, whatever its extension, unlike Word's
            // SaveAs, which uses the default document format when no format is passed.
            File.WriteAllText(Convert.ToString(FileName), Tables.Format(Rtf.Merge(Body, Header, HeaderAlignment), TableList), Encoding.ASCII);
        }
    }

    public class Range
    {
        readonly Document doc;
        internal Range(Document doc) { this.doc = doc; }
        public Paragraphs Paragraphs => new Paragraphs(doc);
        /// <summary>
        /// Every insertion is appended to the end of the body, whichever paragraph or range it was
        /// called on, unlike Word, which inserts at that range.
        /// </summary>
        public void InsertFile(string FileName) => doc.Body.Add(File.ReadAllText(FileName, Encoding.Default));
        public void InsertBreak() => doc.Body.Add(@"\page ");
        public void InsertAfter(string Text) => doc.Body.Add(Rtf.Escape(Text));
    }

    public class Paragraphs
    {
        readonly Document doc;
        internal Paragraphs(Document doc) { this.doc = doc; }
        public Paragraph Last => new Paragraph(doc);
        public Paragraph First => new Paragraph(doc);
        public Paragraph Add() { doc?.Body.Add(@"\par "); return new Paragraph(doc); }
        /// <summary>
        /// On the Paragraphs of a document or a range, this value is only kept on the object and
        /// never reaches the file, unlike Word, which aligns those paragraphs.
        /// </summary>
        public virtual WdParagraphAlignment Alignment { get; set; }
    }

    public class Paragraph
    {
        readonly Document doc;
        internal Paragraph(Document doc) { this.doc = doc; }
        public Range Range => new Range(doc);
    }

    public class Tables
    {
        static readonly Regex RowRx = new Regex(@"\\trowd.*?\\row(?![a-z])", RegexOptions.Singleline);
        readonly Document doc;
        internal Tables(Document doc) { this.doc = doc; }

        /// <summary>The rows of each table of an RTF text: rows with nothing but white space between them form one table.</summary>
        static List<List<Match>> Find(string rtf)
        {
            var tables = new List<List<Match>>();
            int last = -1;
            foreach (Match m in RowRx.Matches(rtf))
            {
                if (last < 0 || rtf.Substring(last, m.Index - last).Trim().Length > 0) tables.Add(new List<Match>());
                tables[tables.Count - 1].Add(m);
                last = m.Index + m.Length;
            }
            return tables;
        }

        public int Count => Find(Rtf.Merge(doc.Body, doc.Header, doc.HeaderAlignment)).Count;

        /// <summary>Table <paramref name="Index"/> (from 1) of the document.</summary>
        public Table Item(int Index)
        {
            // An index out of range throws ArgumentOutOfRangeException here, whereas Word throws a
            // COMException.
            if (Index < 1 || Index > Count) throw new ArgumentOutOfRangeException(nameof(Index));
            while (doc.TableList.Count < Index) doc.TableList.Add(new Table());
            return doc.TableList[Index - 1];
        }

        /// <summary>Writes the formatting set on each table into its rows: fit to the text width, cell padding, row height rule.</summary>
        internal static string Format(string rtf, List<Table> settings)
        {
            var tables = Find(rtf);
            var sb = new StringBuilder();
            int pos = 0;
            for (int t = 0; t < tables.Count && t < settings.Count; t++)
            {
                var set = settings[t];
                foreach (var m in tables[t])
                {
                    sb.Append(rtf, pos, m.Index - pos);
                    string row = m.Value;
                    if (set.Rows.HeightRule == WdRowHeightRule.wdRowHeightAuto) row = Regex.Replace(row, @"\\trrh-?\d+", "");
                    if (set.Fit == WdAutoFitBehavior.wdAutoFitWindow)
                    {
                        // The real page size and margins are not read, unlike Word's
                        // wdAutoFitWindow, which fits the table to the text width of the actual
                        // page.
                        var edges = Regex.Matches(row, @"\\cellx(\d+)");
                        double right = edges.Count > 0 ? double.Parse(edges[edges.Count - 1].Groups[1].Value) : 0;
                        // the text width of a letter page with the default 1.25 inch margins, in twips
                        if (right > 0) row = Regex.Replace(row, @"\\cellx(\d+)", x => @"\cellx" + (int)Math.Round(double.Parse(x.Groups[1].Value) * 8640 / right));
                    }
                    string pad = (set.AllowAutoFit ? @"\trautofit1" : "")
                        + @"\trpaddl" + (int)Math.Round(set.LeftPadding * 20) + @"\trpaddr" + (int)Math.Round(set.RightPadding * 20) + @"\trpaddfl3\trpaddfr3";
                    sb.Append(@"\trowd").Append(pad).Append(row.Substring(6));
                    pos = m.Index + m.Length;
                }
            }
            sb.Append(rtf, pos, rtf.Length - pos);
            return sb.ToString();
        }
    }

    public class Table
    {
        internal WdAutoFitBehavior Fit = WdAutoFitBehavior.wdAutoFitFixed;
        public void AutoFitBehavior(WdAutoFitBehavior Behavior) { Fit = Behavior; }
        public bool AllowAutoFit { get; set; }
        public float LeftPadding { get; set; }
        public float RightPadding { get; set; }
        public Rows Rows { get; } = new Rows();
    }

    public class Rows { public WdRowHeightRule HeightRule { get; set; } = WdRowHeightRule.wdRowHeightAtLeast; }

    public class Window
    {
        internal readonly Application App;
        internal Window(Application app) { App = app; ActivePane = new Pane(this); }
        public Pane ActivePane { get; }
        public Selection Selection => ActivePane.Selection;
    }

    /// <summary>What a pane and a selection share: the paragraphs where the editing point is.</summary>
    public class TextLocation
    {
        internal Window Win;
        internal bool InHeader;
        public Paragraphs Paragraphs => new HeaderParagraphs(this);
    }

    /// <summary>Paragraphs whose alignment goes to the header while the view is in the header.</summary>
    public class HeaderParagraphs : Paragraphs
    {
        readonly TextLocation at;
        internal HeaderParagraphs(TextLocation at) : base(at.Win.App.ActiveDocument) { this.at = at; }
        public override WdParagraphAlignment Alignment
        {
            get => at.Win.App.ActiveDocument?.HeaderAlignment ?? WdParagraphAlignment.wdAlignParagraphLeft;
            set { var d = at.Win.App.ActiveDocument; if (d != null && at.Win.ActivePane.InHeader) d.HeaderAlignment = value; }
        }
    }

    public class Pane : TextLocation
    {
        internal Pane(Window win) { Win = win; View = new View(this); Selection = new Selection(this); }
        public View View { get; }
        public Selection Selection { get; }
    }

    public class View
    {
        readonly Pane pane;
        internal View(Pane pane) { this.pane = pane; }
        /// <summary>
        /// Any value other than the page header, the footer included, sends typing back to the
        /// body, unlike Word, which moves to the footer for wdSeekCurrentPageFooter.
        /// </summary>
        public WdSeekView SeekView { get => pane.InHeader ? WdSeekView.wdSeekCurrentPageHeader : WdSeekView.wdSeekMainDocument; set => pane.InHeader = value == WdSeekView.wdSeekCurrentPageHeader; }
    }

    public class Selection : TextLocation
    {
        readonly Pane pane;
        internal Selection(Pane pane) { this.pane = pane; Win = pane.Win; }
        internal List<string> Story => pane.InHeader ? Win.App.ActiveDocument?.Header : Win.App.ActiveDocument?.Body;
        public Range Range => new Range(Win.App.ActiveDocument);
        public Fields Fields => new Fields(this);
        public void TypeText(string Text) => Story?.Add(Rtf.Escape(Text));
    }

    public class Fields
    {
        readonly Selection sel;
        internal Fields(Selection sel) { this.sel = sel; }
        public Field Add(object Range, object Type)
        {
            // The Range argument is ignored and the field goes to the end of the current story.
            // Any type but NUMPAGES becomes a PAGE field, unlike Word, which inserts a field of
            // the given type at the range.
            string code = (WdFieldType)Convert.ToInt32(Type) == WdFieldType.wdFieldNumPages ? "NUMPAGES" : "PAGE";
            sel.Story?.Add(@"{\field{\*\fldinst " + code + @"}{\fldrslt 1}}");
            return new Field();
        }
    }

    public class Field { }

    /// <summary>Joins RTF pieces: the first piece's font and colour tables, then each piece's body.</summary>
    internal static class Rtf
    {
        internal static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s ?? "")
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c == '\n') sb.Append(@"\par ");
                else if (c == '\r') { }
                else if (c > 127) sb.Append(@"\u").Append((int)(short)c).Append('?');
                else sb.Append(c);
            return sb.ToString();
        }

        /// <summary>Where the body of an RTF file starts (after its header groups) and ends (before the closing brace).</summary>
        static void Split(string rtf, out string head, out string body)
        {
            int start = rtf.IndexOf('{');
            int end = rtf.LastIndexOf('}');
            if (start < 0 || end <= start || !rtf.Substring(start).StartsWith(@"{\rtf")) { head = null; body = Escape(rtf); return; }
            int pos = start + 1, depth = 0, bodyStart = -1;
            // header groups at depth 1 that come before the text
            string[] heads = { @"{\fonttbl", @"{\colortbl", @"{\stylesheet", @"{\info", @"{\*\generator", @"{\*\listtable", @"{\*\listoverridetable", @"{\*\rsidtbl" };
            int i = pos, lastHeadEnd = pos;
            while (i < end)
            {
                char c = rtf[i];
                if (c == '\\') { i += 2; continue; }
                if (c == '{')
                {
                    if (depth == 0)
                    {
                        bool isHead = false;
                        foreach (var h in heads) if (string.CompareOrdinal(rtf, i, h, 0, h.Length) == 0) isHead = true;
                        if (!isHead) { bodyStart = lastHeadEnd; break; }
                    }
                    depth++;
                }
                else if (c == '}') { depth--; if (depth == 0) lastHeadEnd = i + 1; }
                i++;
            }
            if (bodyStart < 0) bodyStart = lastHeadEnd;
            head = rtf.Substring(start, bodyStart - start);
            body = rtf.Substring(bodyStart, end - bodyStart);
        }

        internal static string Merge(List<string> pieces, List<string> header, WdParagraphAlignment headerAlign)
        {
            string head = null;
            var body = new StringBuilder();
            foreach (var p in pieces)
            {
                if (p.StartsWith(@"\")) { body.Append(p); continue; }
                Split(p, out var h, out var b);
                if (head == null) head = h;
                body.Append(@"{").Append(b).Append(@"}");
            }
            var sb = new StringBuilder(head ?? @"{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}");
            if (header.Count > 0)
            {
                string q = headerAlign == WdParagraphAlignment.wdAlignParagraphRight ? @"\qr" : headerAlign == WdParagraphAlignment.wdAlignParagraphCenter ? @"\qc" : @"\ql";
                sb.Append(@"{\header\pard").Append(q).Append(' ').Append(string.Concat(header)).Append(@"\par}");
            }
            sb.Append(body).Append('}');
            return sb.ToString();
        }
    }
}
