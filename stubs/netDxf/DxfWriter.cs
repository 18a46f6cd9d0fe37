// Stand-in for the DXF writer of netDxf: writes a document as ASCII DXF in the AutoCAD 2000 (AC1015) layout:
// HEADER, CLASSES, TABLES, BLOCKS, ENTITIES and OBJECTS, each object with a handle and its owner. Dimensions get
// a block of their own with the lines and text that draw them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using netDxf.Blocks;
using netDxf.Entities;
using netDxf.Objects;
using netDxf.Tables;

namespace netDxf
{
    internal class DxfWriter
    {
        private readonly DxfDocument doc;
        private readonly TextWriter w;
        private int next = 0x20;
        private readonly Dictionary<object, string> handles = new Dictionary<object, string>();
        private readonly List<Block> dimBlocks = new List<Block>();
        private readonly Dictionary<Dimension, Block> dimBlockOf = new Dictionary<Dimension, Block>();

        public DxfWriter(DxfDocument doc, TextWriter w) { this.doc = doc; this.w = w; }

        private string H(object o) { if (!handles.TryGetValue(o, out var h)) { h = (next++).ToString("X"); handles[o] = h; } return h; }
        private string NewH() => (next++).ToString("X");
        /// <summary>
        /// This stub only ever writes ASCII text DXF, whereas netDxf can also save a document as
        /// binary DXF when asked.
        /// </summary>
        public void Write()
        {
            // dimension blocks are made first, so that they are written with the other blocks
            int n = 0;
            foreach (var d in doc.Blocks.SelectMany(b => b.Entities).OfType<Dimension>().ToList())
            {
                var b = DimensionGeometry.Block(d, "*D" + (++n));
                foreach (var e in b.Entities) doc.Register(e);
                dimBlocks.Add(b); dimBlockOf[d] = b;
            }
            var blocks = doc.Blocks.Concat(dimBlocks).ToList();
            var layouts = doc.Layouts.ToList();
            string root = NewH(), groups = NewH(), layoutDict = NewH();

            // pre-assign handles of everything that is written before it is referred to
            foreach (var b in blocks) { H(b.Record); H(b); }
            foreach (var l in layouts) H(l);
            string[] tables = { "VPORT", "LTYPE", "LAYER", "STYLE", "VIEW", "UCS", "APPID", "DIMSTYLE", "BLOCK_RECORD" };
            var tableH = tables.ToDictionary(t => t, t => NewH());

            // handles are known only once everything is written, so the sections go to a buffer first
            var sw = new StringWriter();
            wOverride = sw;
            Sections(blocks, layouts, tableH, root, groups, layoutDict);
            wOverride = null;
            // The HEADER written here has only five variables, whereas netDxf writes many more,
            // taken from the document's drawing variables.
            Q(0, "SECTION"); Q(2, "HEADER");
            // The version is always AC1015 in this stub, whereas netDxf writes the version set in
            // the document's drawing variables.
            Q(9, "$ACADVER"); Q(1, "AC1015");
            Q(9, "$HANDSEED"); Q(5, (next + 1).ToString("X"));
            Q(9, "$INSBASE"); Q(10, new Vector3());
            Q(9, "$LTSCALE"); Q(40, 1.0);
            Q(9, "$CLAYER"); Q(8, "0");
            Q(0, "ENDSEC");
            w.Write(sw.ToString());
            Q(0, "EOF");
        }

        private TextWriter wOverride;
        private TextWriter Out => wOverride ?? w;
        private void Q(int code, string value) { var t = Out; t.Write(code.ToString(CultureInfo.InvariantCulture).PadLeft(3)); t.Write("\r\n"); t.Write(Ascii(value)); t.Write("\r\n"); }

        /// <summary>Characters beyond ASCII are written as \U+XXXX, as DXF files of this version expect.</summary>
        private static string Ascii(string s)
        {
            if (s == null) return "";
            var sb = new System.Text.StringBuilder();
            foreach (char c in s) { if (c < 128) sb.Append(c); else sb.Append("\\U+").Append(((int)c).ToString("X4")); }
            return sb.ToString();
        }
        private void Q(int code, double v) => Q(code, v.ToString("0.0###############", CultureInfo.InvariantCulture));
        private void Q(int code, int v) => Q(code, v.ToString(CultureInfo.InvariantCulture));
        private void Q(int code, Vector3 v) { Q(code, v.X); Q(code + 10, v.Y); Q(code + 20, v.Z); }
        private void Q2(int code, double x, double y) { Q(code, x); Q(code + 10, y); }

        private void Sections(List<Block> blocks, List<Layout> layouts, Dictionary<string, string> tableH, string root, string groups, string layoutDict)
        {
            Q(0, "SECTION"); Q(2, "CLASSES"); Q(0, "ENDSEC");

            Q(0, "SECTION"); Q(2, "TABLES");
            Table("VPORT", tableH, 1, t =>
            {
                var v = doc.Viewport;
                Record("VPORT", t, "AcDbViewportTableRecord", v.Name);
                Q(70, 0); Q2(10, 0, 0); Q2(11, 1, 1); Q2(12, v.ViewCenter.X, v.ViewCenter.Y); Q2(13, 0, 0); Q2(14, 10, 10); Q2(15, 10, 10);
                Q(16, new Vector3(0, 0, 1)); Q(17, new Vector3()); Q(40, v.ViewHeight); Q(41, 1.5); Q(42, 50.0); Q(43, 0.0); Q(44, 0.0);
                Q(50, 0.0); Q(51, 0.0); Q(71, 0); Q(72, 100); Q(73, 1); Q(74, 3); Q(75, 0); Q(76, v.ShowGrid ? 1 : 0); Q(77, 0); Q(78, 0);
            });
            Table("LTYPE", tableH, doc.LineTypes.Count, t =>
            {
                foreach (var lt in doc.LineTypes)
                {
                    Record("LTYPE", t, "AcDbLinetypeTableRecord", lt.Name, H(lt));
                    Q(70, 0); Q(3, lt.Description); Q(72, 65); Q(73, lt.Segments.Count); Q(40, lt.Segments.Sum(Math.Abs));
                    foreach (var s in lt.Segments) { Q(49, s); Q(74, 0); }
                }
            });
            Table("LAYER", tableH, doc.Layers.Count, t =>
            {
                foreach (var l in doc.Layers)
                {
                    Record("LAYER", t, "AcDbLayerTableRecord", l.Name, H(l));
                    Q(70, (l.IsFrozen ? 1 : 0) | (l.IsLocked ? 4 : 0));
                    short c = l.Color.Index <= 0 || l.Color.Index > 255 ? (short)7 : l.Color.Index;
                    Q(62, l.IsVisible ? c : -c);
                    Q(6, l.LineType?.Name ?? "Continuous");
                    Q(370, l.Lineweight.Value);
                }
            });
            // Only one text style, Standard, is written, whatever styles the document holds,
            // whereas netDxf writes every text style in the document.
            Table("STYLE", tableH, 1, t =>
            {
                Record("STYLE", t, "AcDbTextStyleTableRecord", "Standard");
                Q(70, 0); Q(40, 0.0); Q(41, 1.0); Q(50, 0.0); Q(71, 0); Q(42, 2.5); Q(3, "txt"); Q(4, "");
            });
            Table("VIEW", tableH, 0, t => { });
            // The VIEW and UCS tables are always written empty here, whereas netDxf fills the UCS
            // table from the document's UCS collection.
            Table("UCS", tableH, 0, t => { });
            // Only the ACAD registry is written, whereas netDxf writes every application registry
            // the document holds.
            Table("APPID", tableH, 1, t => { Record("APPID", t, "AcDbRegAppTableRecord", "ACAD"); Q(70, 0); });
            Table("DIMSTYLE", tableH, doc.DimensionStyles.Count, t =>
            {
                foreach (var d in doc.DimensionStyles)
                {
                    Q(0, "DIMSTYLE"); Q(105, H(d)); Q(330, t); Q(100, "AcDbSymbolTableRecord"); Q(100, "AcDbDimStyleTableRecord");
                    Q(2, d.Name); Q(70, 0); Q(41, d.DIMASZ); Q(42, d.DIMEXO); Q(44, d.DIMEXE); Q(75, d.DIMSE1 ? 1 : 0); Q(76, d.DIMSE2 ? 1 : 0);
                    Q(140, d.DIMTXT); Q(147, d.DIMGAP); Q(179, d.DIMADEC); Q(271, d.DIMDEC);
                }
            });
            Table("BLOCK_RECORD", tableH, blocks.Count, t =>
            {
                foreach (var b in blocks)
                {
                    Record("BLOCK_RECORD", t, "AcDbBlockTableRecord", b.Name, H(b.Record));
                    Q(340, b.Record.Layout != null ? H(b.Record.Layout) : "0");
                }
            });
            Q(0, "ENDSEC");

            Q(0, "SECTION"); Q(2, "BLOCKS");
            foreach (var b in blocks)
            {
                bool paper = b.Record.Layout != null && b.Record.Layout.IsPaperSpace;
                string br = H(b.Record);
                Q(0, "BLOCK"); Q(5, H(b)); Q(330, br); Q(100, "AcDbEntity"); if (paper) Q(67, 1); Q(8, b.Layer?.Name ?? "0");
                Q(100, "AcDbBlockBegin"); Q(2, b.Name); Q(70, b.Name.StartsWith("*D") ? 1 : b.AttributeDefinitions.Count > 0 ? 2 : 0);
                Q(10, b.Origin); Q(3, b.Name); Q(1, "");
                // the entities of model space and of the first paper space go in the ENTITIES section
                if (b.Name != "*Model_Space" && b.Name != "*Paper_Space")
                {
                    foreach (var e in b.Entities) Entity(e, br, paper);
                    foreach (var a in b.AttributeDefinitions) Entity(a, br, paper);
                }
                Q(0, "ENDBLK"); Q(5, NewH()); Q(330, br); Q(100, "AcDbEntity"); if (paper) Q(67, 1); Q(8, b.Layer?.Name ?? "0"); Q(100, "AcDbBlockEnd");
            }
            Q(0, "ENDSEC");

            Q(0, "SECTION"); Q(2, "ENTITIES");
            foreach (var name in new[] { "*Model_Space", "*Paper_Space" })
            {
                var b = blocks.FirstOrDefault(x => x.Name == name);
                if (b == null) continue;
                foreach (var e in b.Entities) Entity(e, H(b.Record), name != "*Model_Space");
            }
            Q(0, "ENDSEC");

            Q(0, "SECTION"); Q(2, "OBJECTS");
            Q(0, "DICTIONARY"); Q(5, root); Q(330, "0"); Q(100, "AcDbDictionary"); Q(281, 1);
            Q(3, "ACAD_GROUP"); Q(350, groups); Q(3, "ACAD_LAYOUT"); Q(350, layoutDict);
            Q(0, "DICTIONARY"); Q(5, groups); Q(330, root); Q(100, "AcDbDictionary"); Q(281, 1);
            Q(0, "DICTIONARY"); Q(5, layoutDict); Q(330, root); Q(100, "AcDbDictionary"); Q(281, 1);
            foreach (var l in layouts) { Q(3, l.Name); Q(350, H(l)); }
            foreach (var l in layouts)
            {
                var ps = l.PlotSettings ?? new PlotSettings();
                Q(0, "LAYOUT"); Q(5, H(l)); Q(330, layoutDict);
                Q(100, "AcDbPlotSettings"); Q(1, ps.PageSetupName); Q(2, "none_device"); Q(4, ps.PaperSizeName); Q(6, "");
                Q(40, ps.LeftMargin); Q(41, ps.BottomMargin); Q(42, ps.RightMargin); Q(43, ps.TopMargin);
                Q(44, ps.PaperSize.X); Q(45, ps.PaperSize.Y); Q(46, 0.0); Q(47, 0.0); Q(48, 0.0); Q(49, 0.0);
                Q(140, 0.0); Q(141, 0.0); Q(142, 1.0); Q(143, 1.0); Q(70, 688); Q(72, (int)ps.PaperUnits); Q(73, 0); Q(74, 5); Q(7, ""); Q(75, 16);
                Q(147, 1.0); Q(148, 0.0); Q(149, 0.0);
                Q(100, "AcDbLayout"); Q(1, l.Name); Q(70, 1); Q(71, l.TabOrder);
                Q2(10, 0, 0); Q2(11, ps.PaperSize.X, ps.PaperSize.Y); Q(12, new Vector3()); Q(14, new Vector3()); Q(15, new Vector3());
                Q(146, 0.0); Q(13, new Vector3()); Q(16, new Vector3(1, 0, 0)); Q(17, new Vector3(0, 1, 0)); Q(76, 0);
                Q(330, H(l.AssociatedBlock.Record));
            }
            Q(0, "ENDSEC");
        }

        private void Table(string name, Dictionary<string, string> tableH, int count, Action<string> entries)
        {
            string t = tableH[name];
            Q(0, "TABLE"); Q(2, name); Q(5, t); Q(330, "0"); Q(100, "AcDbSymbolTable"); Q(70, count);
            if (name == "DIMSTYLE") { Q(100, "AcDbDimStyleTable"); Q(71, 0); }
            entries(t);
            Q(0, "ENDTAB");
        }

        private void Record(string type, string table, string subclass, string name, string handle = null)
        {
            Q(0, type); Q(5, handle ?? NewH()); Q(330, table); Q(100, "AcDbSymbolTableRecord"); Q(100, subclass); Q(2, name);
        }

        private void Common(EntityObject e, string type, string owner, bool paper, string handle = null)
        {
            Q(0, type); Q(5, handle ?? H(e)); Q(330, owner); Q(100, "AcDbEntity"); if (paper) Q(67, 1);
            Q(8, e.Layer?.Name ?? "0");
            if (e.LineType != null && !string.Equals(e.LineType.Name, "ByLayer", StringComparison.OrdinalIgnoreCase)) Q(6, e.LineType.Name);
            if (e.Color != null && e.Color.Index != 256) Q(62, e.Color.Index);
            if (e.Lineweight != null && e.Lineweight.Value != -1) Q(370, e.Lineweight.Value);
            if (e.LineTypeScale != 1) Q(48, e.LineTypeScale);
            if (!e.IsVisible) Q(60, 1);
        }

        private static int[] Justify(Entities.TextAlignment a)
        {
            switch (a)
            {
                case Entities.TextAlignment.TopLeft: return new[] { 0, 3 };
                case Entities.TextAlignment.TopCenter: return new[] { 1, 3 };
                case Entities.TextAlignment.TopRight: return new[] { 2, 3 };
                case Entities.TextAlignment.MiddleLeft: return new[] { 0, 2 };
                case Entities.TextAlignment.MiddleCenter: return new[] { 1, 2 };
                case Entities.TextAlignment.MiddleRight: return new[] { 2, 2 };
                case Entities.TextAlignment.BottomLeft: return new[] { 0, 1 };
                case Entities.TextAlignment.BottomCenter: return new[] { 1, 1 };
                case Entities.TextAlignment.BottomRight: return new[] { 2, 1 };
                case Entities.TextAlignment.BaselineCenter: return new[] { 1, 0 };
                case Entities.TextAlignment.BaselineRight: return new[] { 2, 0 };
                case Entities.TextAlignment.Aligned: return new[] { 3, 0 };
                case Entities.TextAlignment.Middle: return new[] { 4, 0 };
                case Entities.TextAlignment.Fit: return new[] { 5, 0 };
                default: return new[] { 0, 0 };
            }
        }

        private void TextBody(string value, Vector3 pos, double height, double rotation, Entities.TextAlignment a, double widthFactor = 1)
        {
            var j = Justify(a);
            // TEXT, ATTDEF and ATTRIB always name the Standard style here, and MTEXT does the same
            // further down, whereas netDxf writes the name of each entity's own text style.
            Q(10, pos); Q(40, height); Q(1, value); if (rotation != 0) Q(50, rotation); if (widthFactor != 1) Q(41, widthFactor); Q(7, "Standard");
            if (j[0] != 0) Q(72, j[0]);
            if (j[0] != 0 || j[1] != 0) Q(11, pos);
        }

        private void Entity(EntityObject e, string owner, bool paper)
        {
            switch (e)
            {
                case Line l:
                    Common(e, "LINE", owner, paper); Q(100, "AcDbLine"); Q(10, l.StartPoint); Q(11, l.EndPoint); break;
                case LwPolyline p:
                    Common(e, "LWPOLYLINE", owner, paper); Q(100, "AcDbPolyline"); Q(90, p.Vertexes.Count); Q(70, p.IsClosed ? 1 : 0);
                    if (p.Elevation != 0) Q(38, p.Elevation);
                    foreach (var v in p.Vertexes) { Q2(10, v.Location.X, v.Location.Y); if (v.Bulge != 0) Q(42, v.Bulge); }
                    break;
                case Polyline p:
                    {
                        string h = H(e);
                        Common(e, "POLYLINE", owner, paper); Q(100, "AcDb3dPolyline"); Q(66, 1); Q(10, new Vector3()); Q(70, 8 | (p.IsClosed ? 1 : 0));
                        foreach (var v in p.Vertexes)
                        {
                            Q(0, "VERTEX"); Q(5, NewH()); Q(330, h); Q(100, "AcDbEntity"); if (paper) Q(67, 1); Q(8, e.Layer?.Name ?? "0");
                            Q(100, "AcDbVertex"); Q(100, "AcDb3dPolylineVertex"); Q(10, v.Location); Q(70, 32);
                        }
                        Q(0, "SEQEND"); Q(5, NewH()); Q(330, h); Q(100, "AcDbEntity"); if (paper) Q(67, 1); Q(8, e.Layer?.Name ?? "0");
                        break;
                    }
                case Arc a:
                    Common(e, "ARC", owner, paper); Q(100, "AcDbCircle"); Q(10, a.Center); Q(40, a.Radius); Q(100, "AcDbArc"); Q(50, a.StartAngle); Q(51, a.EndAngle); break;
                case Circle c:
                    Common(e, "CIRCLE", owner, paper); Q(100, "AcDbCircle"); Q(10, c.Center); Q(40, c.Radius); break;
                case Text t:
                    Common(e, "TEXT", owner, paper); Q(100, "AcDbText"); TextBody(t.Value, t.Position, t.Height, t.Rotation, t.Alignment, t.WidthFactor);
                    Q(100, "AcDbText"); { var j = Justify(t.Alignment); if (j[1] != 0) Q(73, j[1]); }
                    break;
                case MText m:
                    Common(e, "MTEXT", owner, paper); Q(100, "AcDbMText"); Q(10, m.Position); Q(40, m.Height); Q(41, m.RectangleWidth); Q(71, 1); Q(72, 1);
                    Q(1, (m.Value ?? "").Replace("\r\n", "\\P").Replace("\n", "\\P")); Q(7, "Standard"); if (m.Rotation != 0) Q(50, m.Rotation);
                    break;
                case Entities.Point pt:
                    Common(e, "POINT", owner, paper); Q(100, "AcDbPoint"); Q(10, pt.Location); break;
                case AttributeDefinition ad:
                    Common(e, "ATTDEF", owner, paper); Q(100, "AcDbText"); TextBody(Convert.ToString(ad.Value, CultureInfo.InvariantCulture), ad.Position, ad.Height, ad.Rotation, ad.Alignment);
                    Q(100, "AcDbAttributeDefinition"); Q(3, ad.Prompt); Q(2, ad.Tag); Q(70, 0); { var j = Justify(ad.Alignment); if (j[1] != 0) Q(74, j[1]); }
                    break;
                case Insert ins:
                    {
                        string h = H(e);
                        Common(e, "INSERT", owner, paper); Q(100, "AcDbBlockReference"); if (ins.Attributes.Count > 0) Q(66, 1);
                        Q(2, ins.Block.Name); Q(10, ins.Position);
                        if (ins.Scale.X != 1 || ins.Scale.Y != 1 || ins.Scale.Z != 1) { Q(41, ins.Scale.X); Q(42, ins.Scale.Y); Q(43, ins.Scale.Z); }
                        if (ins.Rotation != 0) Q(50, ins.Rotation);
                        if (ins.Attributes.Count == 0) break;
                        foreach (var a in ins.Attributes)
                        {
                            Common(a, "ATTRIB", h, paper, NewH()); Q(100, "AcDbText");
                            TextBody(Convert.ToString(a.Value, CultureInfo.InvariantCulture), a.Position, a.Height, a.Rotation, a.Alignment);
                            Q(100, "AcDbAttribute"); Q(2, a.Tag); Q(70, 0); { var j = Justify(a.Alignment); if (j[1] != 0) Q(74, j[1]); }
                        }
                        Q(0, "SEQEND"); Q(5, NewH()); Q(330, h); Q(100, "AcDbEntity"); if (paper) Q(67, 1); Q(8, e.Layer?.Name ?? "0");
                        break;
                    }
                case Entities.Viewport vp:
                    Common(e, "VIEWPORT", owner, paper); Q(100, "AcDbViewport"); Q(10, vp.Center); Q(40, vp.Width); Q(41, vp.Height);
                    Q(68, vp.Stacking); Q(69, vp.Id); Q2(12, vp.ViewCenter.X, vp.ViewCenter.Y); Q2(13, 0, 0); Q2(14, 10, 10); Q2(15, 10, 10);
                    Q(16, new Vector3(0, 0, 1)); Q(17, new Vector3()); Q(42, 50.0); Q(43, 0.0); Q(44, 0.0); Q(45, vp.ViewHeight);
                    Q(50, 0.0); Q(51, 0.0); Q(72, 100); Q(90, 32864); Q(1, ""); Q(281, 0); Q(71, 1); Q(74, 0);
                    Q(110, new Vector3()); Q(111, new Vector3(1, 0, 0)); Q(112, new Vector3(0, 1, 0)); Q(79, 0); Q(146, 0.0);
                    break;
                case Mesh m:
                    Common(e, "MESH", owner, paper); Q(100, "AcDbSubDMesh"); Q(71, 2); Q(72, 0); Q(91, 0); Q(92, m.Vertexes.Count);
                    foreach (var v in m.Vertexes) Q(10, v);
                    Q(93, m.Faces.Sum(f => f.Length + 1));
                    foreach (var f in m.Faces) { Q(90, f.Length); foreach (var i in f) Q(90, i); }
                    Q(94, 0); Q(95, 0); Q(90, 0);
                    break;
                case Hatch h:
                    HatchEntity(h, owner, paper); break;
                case Dimension d:
                    DimensionEntity(d, owner, paper); break;
            }
        }

        private void HatchEntity(Hatch h, string owner, bool paper)
        {
            bool solid = h.Pattern.Fill == HatchFillType.SolidFill;
            Common(h, "HATCH", owner, paper); Q(100, "AcDbHatch"); Q(10, new Vector3(0, 0, h.Elevation)); Q(210, new Vector3(0, 0, 1));
            Q(2, h.Pattern.Name); Q(70, solid ? 1 : 0); Q(71, h.Associative ? 1 : 0); Q(91, h.BoundaryPaths.Count);
            foreach (var path in h.BoundaryPaths)
            {
                if (path.Edges.Count == 1 && path.Edges[0] is LwPolyline pl)
                {
                    bool bulge = pl.Vertexes.Any(v => v.Bulge != 0);
                    Q(92, 3); Q(72, bulge ? 1 : 0); Q(73, pl.IsClosed ? 1 : 0); Q(93, pl.Vertexes.Count);
                    foreach (var v in pl.Vertexes) { Q2(10, v.Location.X, v.Location.Y); if (bulge) Q(42, v.Bulge); }
                }
                else
                {
                    var edges = path.Edges.Where(x => x is Line || x is Arc || x is Circle).ToList();
                    Q(92, 1); Q(93, edges.Count);
                    foreach (var x in edges)
                    {
                        if (x is Line l) { Q(72, 1); Q2(10, l.StartPoint.X, l.StartPoint.Y); Q2(11, l.EndPoint.X, l.EndPoint.Y); }
                        else if (x is Arc a) { Q(72, 2); Q2(10, a.Center.X, a.Center.Y); Q(40, a.Radius); Q(50, a.StartAngle); Q(51, a.EndAngle); Q(73, 1); }
                        else { var c = (Circle)x; Q(72, 2); Q2(10, c.Center.X, c.Center.Y); Q(40, c.Radius); Q(50, 0.0); Q(51, 360.0); Q(73, 1); }
                    }
                }
                Q(97, 0);
            }
            Q(75, 1); Q(76, (int)h.Pattern.Type);
            if (!solid) { Q(52, h.Pattern.Angle); Q(41, h.Pattern.Scale); Q(77, 0); Q(78, 0); }
            Q(98, 0);
        }

        private void DimensionEntity(Dimension d, string owner, bool paper)
        {
            var g = DimensionGeometry.Points(d);
            Common(d, "DIMENSION", owner, paper); Q(100, "AcDbDimension"); Q(2, dimBlockOf[d].Name);
            Q(10, g.Def); Q(11, g.TextMid);
            Q(70, (d is AlignedDimension ? 1 : d is Angular2LineDimension ? 2 : 0) | 32);
            if (!string.IsNullOrEmpty(d.UserText)) Q(1, d.UserText);
            Q(3, d.Style.Name);
            if (d is Angular2LineDimension a)
            {
                Q(100, "AcDb2LineAngularDimension");
                Q(13, V3(a.StartFirstLine)); Q(14, V3(a.EndFirstLine)); Q(15, V3(a.StartSecondLine)); Q(16, g.ArcPoint);
            }
            else
            {
                Q(100, "AcDbAlignedDimension"); Q(13, g.Ext1); Q(14, g.Ext2);
                if (d is LinearDimension ld) { Q(50, ld.Rotation); Q(100, "AcDbRotatedDimension"); }
            }
        }

        internal static Vector3 V3(Vector2 v) => new Vector3(v.X, v.Y, 0);
    }
}
