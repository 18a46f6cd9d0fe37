// Stand-in for the DXF reader of netDxf: reads ASCII DXF group codes into a document. Tables give layers, line
// types and dimension styles; OBJECTS give the layouts and the blocks that hold their entities; BLOCKS and
// ENTITIES give the entities (paper-space ones, code 67, go to the first paper layout).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using netDxf.Blocks;
using netDxf.Entities;
using netDxf.Objects;
using netDxf.Tables;

namespace netDxf
{
    internal class DxfReader
    {
        private class Rec
        {
            public string Type;
            public readonly List<KeyValuePair<int, string>> Pairs = new List<KeyValuePair<int, string>>();
            public string S(int code, string def = null) { foreach (var p in Pairs) if (p.Key == code) return p.Value; return def; }
            public double D(int code, double def = 0) { var s = S(code); return s == null ? def : double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture); }
            public int I(int code, int def = 0) { var s = S(code); return s == null ? def : (int)double.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture); }
            public Vector3 V(int code) => new Vector3(D(code), D(code + 10), D(code + 20));
            public IEnumerable<double> All(int code) => Pairs.Where(p => p.Key == code).Select(p => double.Parse(p.Value, NumberStyles.Float, CultureInfo.InvariantCulture));
        }

        private readonly Dictionary<string, List<Rec>> sections = new Dictionary<string, List<Rec>>(StringComparer.OrdinalIgnoreCase);
        private DxfDocument doc;

        public DxfReader(string[] lines)
        {
            string section = null;
            Rec cur = null;
            bool any = false;
            for (int i = 0; i + 1 < lines.Length; i += 2)
            {
                // A binary DXF file has no group code on its first line, so it fails here and
                // DxfDocument.Load returns null. netDxf reads binary DXF as well as ASCII.
                if (!int.TryParse(lines[i].Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out int code))
                    throw new FormatException("Not an ASCII DXF file: line " + (i + 1) + " is no group code.");
                string value = lines[i + 1].Trim();
                if (code == 0)
                {
                    if (value == "SECTION") { section = null; cur = null; any = true; continue; }
                    if (value == "ENDSEC") { section = null; cur = null; continue; }
                    if (value == "EOF") break;
                    if (section == null) throw new FormatException("Group outside a section.");
                    cur = new Rec { Type = value };
                    sections[section].Add(cur);
                    continue;
                }
                // The pairs of the HEADER section come before any code-0 record, so they have no
                // record to join and are dropped. No header variable reaches the document, whereas
                // netDxf reads them into its drawing variables.
                if (code == 2 && section == null && cur == null) { section = value; sections[section] = new List<Rec>(); continue; }
                cur?.Pairs.Add(new KeyValuePair<int, string>(code, value));
            }
            if (!any) throw new FormatException("No DXF section found.");
        }

        private List<Rec> Section(string name) => sections.TryGetValue(name, out var l) ? l : new List<Rec>();

        public DxfDocument Read()
        {
            doc = new DxfDocument(false);
            // tables
            var recordNames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (var r in Section("TABLES"))
            {
                switch (r.Type)
                {
                    case "LAYER":
                        {
                            int color = r.I(62, 7), flags = r.I(70);
                            var l = doc.Layers[r.S(2, "0")] ?? doc.Layers.Add(new Layer(r.S(2, "0")));
                            l.Color = new AciColor((short)Math.Abs(color)); l.IsVisible = color >= 0;
                            l.IsFrozen = (flags & 1) != 0; l.IsLocked = (flags & 4) != 0;
                            l.Lineweight = new Lineweight((short)r.I(370, -3));
                            l.LineType = LineTypeOf(r.S(6, "Continuous"));
                            break;
                        }
                    case "LTYPE":
                        {
                            var lt = LineTypeOf(r.S(2, "Continuous"));
                            lt.Description = r.S(3, "");
                            lt.Segments = r.All(49).ToList();
                            break;
                        }
                    case "DIMSTYLE":
                        {
                            var ds = doc.DimensionStyles[r.S(2, "Standard")] ?? doc.DimensionStyles.Add(new DimensionStyle(r.S(2, "Standard")));
                            ds.DIMASZ = r.D(41, ds.DIMASZ); ds.DIMEXO = r.D(42, ds.DIMEXO); ds.DIMEXE = r.D(44, ds.DIMEXE);
                            ds.DIMSE1 = r.I(75) == 1; ds.DIMSE2 = r.I(76) == 1; ds.DIMTXT = r.D(140, ds.DIMTXT); ds.DIMGAP = r.D(147, ds.DIMGAP);
                            ds.DIMADEC = (short)r.I(179, ds.DIMADEC); ds.DIMDEC = (short)r.I(271, ds.DIMDEC);
                            break;
                        }
                    case "BLOCK_RECORD":
                        if (r.S(5) != null) recordNames[r.S(5)] = r.S(2, "");
                        break;
                    case "VPORT":
                        if (r.S(2) == "*Active") { doc.Viewport.ViewCenter = new Vector2(r.D(12), r.D(22)); doc.Viewport.ViewHeight = r.D(40, 10); doc.Viewport.ShowGrid = r.I(76) == 1; }
                        break;
                }
            }

            // blocks, each with its entities
            var blocks = new List<Block>();
            Block block = null;
            var blockRecs = new List<Rec>();
            foreach (var r in Section("BLOCKS"))
            {
                if (r.Type == "BLOCK") { block = new Block(r.S(2, "")) { Origin = r.V(10), Layer = doc.Layers.Add(new Layer(r.S(8, "0"))) }; blocks.Add(block); blockRecs.Clear(); continue; }
                if (r.Type == "ENDBLK") { if (block != null) AddAll(block, blockRecs); block = null; continue; }
                blockRecs.Add(r);
            }
            foreach (var b in blocks) if (!doc.Blocks.Contains(b.Name)) doc.Blocks.Add(b);
            if (doc.Blocks["*Model_Space"] == null) doc.Blocks.Add(new Block("*Model_Space"));

            // layouts: from OBJECTS where there are some, else model space and one paper layout
            var layoutRecs = Section("OBJECTS").Where(r => r.Type == "LAYOUT").ToList();
            var layouts = new List<Tuple<Layout, string>>();
            foreach (var r in layoutRecs)
            {
                // the name is the code 1 of the AcDbLayout part; the code 1 before it names the page setup
                int at = r.Pairs.FindIndex(p => p.Key == 100 && p.Value == "AcDbLayout");
                string lname = r.Pairs.Skip(at + 1).FirstOrDefault(p => p.Key == 1).Value ?? "Layout";
                var l = new Layout(lname) { TabOrder = (short)r.Pairs.Skip(at + 1).Where(p => p.Key == 71).Select(p => int.Parse(p.Value, CultureInfo.InvariantCulture)).FirstOrDefault() };
                l.PlotSettings = new PlotSettings
                {
                    PageSetupName = r.S(1, ""), PaperSizeName = r.S(4, ""), LeftMargin = r.D(40), BottomMargin = r.D(41), RightMargin = r.D(42), TopMargin = r.D(43),
                    PaperSize = new Vector2(r.D(44), r.D(45)), PaperUnits = (PlotPaperUnits)r.I(72, 1)
                };
                // the last 330 of a LAYOUT is its block record
                string rec = r.Pairs.LastOrDefault(p => p.Key == 330).Value;
                layouts.Add(Tuple.Create(l, rec != null && recordNames.TryGetValue(rec, out var bn) ? bn : null));
            }
            if (!layouts.Any(t => !t.Item1.IsPaperSpace)) layouts.Insert(0, Tuple.Create(new Layout("Model"), "*Model_Space"));
            if (!layouts.Any(t => t.Item1.IsPaperSpace)) layouts.Add(Tuple.Create(new Layout("Layout1"), "*Paper_Space"));
            foreach (var t in layouts.OrderBy(t => t.Item1.IsPaperSpace).ThenBy(t => t.Item1.TabOrder))
            {
                if (t.Item2 != null)
                {
                    t.Item1.AssociatedBlock = doc.Blocks[t.Item2] ?? doc.Blocks.Add(new Block(t.Item2));
                }
                doc.Layouts.Add(t.Item1);
            }

            // entities of model space and the first paper space
            var model = doc.Layouts["Model"].AssociatedBlock;
            var paper = doc.Blocks["*Paper_Space"] ?? doc.Layouts.First(l => l.IsPaperSpace).AssociatedBlock;
            var ents = Section("ENTITIES");
            AddAll(model, ents.Where(r => r.I(67) != 1 || IsChild(r)).ToList(), paper, ents);
            return doc;
        }

        private static bool IsChild(Rec r) => r.Type == "VERTEX" || r.Type == "SEQEND" || r.Type == "ATTRIB";

        private LineType LineTypeOf(string name) => doc.LineTypes[name] ?? doc.LineTypes.Add(new LineType(name));

        /// <summary>Builds the entities of a run of records into a block (paper-space records into <paramref name="paper"/>).</summary>
        private void AddAll(Block target, List<Rec> recs, Block paper = null, List<Rec> all = null)
        {
            var list = all ?? recs;
            for (int i = 0; i < list.Count; i++)
            {
                var r = list[i];
                if (IsChild(r)) continue;
                var owner = paper != null && r.I(67) == 1 ? paper : target;
                var children = new List<Rec>();
                if (r.Type == "POLYLINE" || (r.Type == "INSERT" && r.I(66) == 1))
                    for (int j = i + 1; j < list.Count && IsChild(list[j]); j++) { if (list[j].Type != "SEQEND") children.Add(list[j]); i = j; }
                var e = Build(r, children);
                if (e == null) continue;
                if (e is AttributeDefinition ad) { ad.Owner = owner; owner.AttributeDefinitions.Add(ad); }
                else owner.Entities.Add(e);
            }
        }

        /// <summary>
        /// Transparency (code 440) and extended data (codes from 1001 on) are left unread here.
        /// netDxf reads both into each entity.
        /// </summary>
        private void Common(EntityObject e, Rec r)
        {
            e.Layer = doc.Layers[r.S(8, "0")] ?? doc.Layers.Add(new Layer(r.S(8, "0")));
            e.Color = new AciColor((short)r.I(62, 256));
            e.LineType = LineTypeOf(r.S(6, "ByLayer"));
            e.Lineweight = new Lineweight((short)r.I(370, -1));
            e.LineTypeScale = r.D(48, 1);
            e.IsVisible = r.I(60) == 0;
        }

        private static Entities.TextAlignment Alignment(int h, int v)
        {
            if (h == 3) return Entities.TextAlignment.Aligned;
            if (h == 4) return Entities.TextAlignment.Middle;
            if (h == 5) return Entities.TextAlignment.Fit;
            h = Math.Max(0, Math.Min(2, h));
            switch (v)
            {
                case 3: return (Entities.TextAlignment)(0 + h);
                case 2: return (Entities.TextAlignment)(3 + h);
                case 1: return (Entities.TextAlignment)(6 + h);
                default: return (Entities.TextAlignment)(9 + h);
            }
        }

        private EntityObject Build(Rec r, List<Rec> children)
        {
            EntityObject e;
            switch (r.Type)
            {
                case "LINE": e = new Line(r.V(10), r.V(11)); break;
                case "LWPOLYLINE":
                    {
                        var p = new LwPolyline { IsClosed = (r.I(70) & 1) != 0, Elevation = r.D(38) };
                        LwPolylineVertex v = null;
                        foreach (var kv in r.Pairs)
                        {
                            // Only codes 10, 20 and 42 of a vertex are read here. netDxf also
                            // reads the start and end widths of each vertex (codes 40 and 41) and
                            // the constant width (code 43).
                            double x = kv.Key == 10 || kv.Key == 20 || kv.Key == 42 ? double.Parse(kv.Value, NumberStyles.Float, CultureInfo.InvariantCulture) : 0;
                            if (kv.Key == 10) { v = new LwPolylineVertex(x, 0); p.Vertexes.Add(v); }
                            else if (kv.Key == 20 && v != null) v.Location = new Vector2(v.Location.X, x);
                            else if (kv.Key == 42 && v != null) v.Bulge = x;
                        }
                        e = p; break;
                    }
                case "POLYLINE":
                    {
                        var p = new Polyline { IsClosed = (r.I(70) & 1) != 0 };
                        foreach (var c in children.Where(c => c.Type == "VERTEX")) p.Vertexes.Add(new PolylineVertex(c.V(10)));
                        e = p; break;
                    }
                case "CIRCLE": e = new Circle(r.V(10), r.D(40)); break;
                case "ARC": e = new Arc(r.V(10), r.D(40), r.D(50), r.D(51)); break;
                case "TEXT":
                    {
                        var a = Alignment(r.I(72), r.I(73));
                        e = new Text(r.S(1, ""), a == Entities.TextAlignment.BaselineLeft || r.S(11) == null ? r.V(10) : r.V(11), r.D(40, 1))
                        { Rotation = r.D(50), WidthFactor = r.D(41, 1), Alignment = a };
                        break;
                    }
                case "MTEXT":
                    e = new MText(string.Concat(r.Pairs.Where(p => p.Key == 3).Select(p => p.Value)) + r.S(1, ""), r.V(10), r.D(40, 1), r.D(41)) { Rotation = r.D(50) };
                    break;
                case "POINT": e = new Entities.Point(r.V(10)); break;
                case "ATTDEF":
                    {
                        var a = Alignment(r.I(72), r.I(74));
                        e = new AttributeDefinition(r.S(2, "")) { Prompt = r.S(3, ""), Value = r.S(1, ""), Height = r.D(40, 1), Rotation = r.D(50), Alignment = a,
                            Position = a == Entities.TextAlignment.BaselineLeft || r.S(11) == null ? r.V(10) : r.V(11) };
                        break;
                    }
                case "INSERT":
                    {
                        string name = r.S(2, "");
                        var b = doc.Blocks[name] ?? doc.Blocks.Add(new Block(name));
                        var ins = new Insert(b, r.V(10)) { Scale = new Vector3(r.D(41, 1), r.D(42, 1), r.D(43, 1)), Rotation = r.D(50) };
                        ins.Attributes.Clear();
                        foreach (var c in children.Where(c => c.Type == "ATTRIB"))
                        {
                            var def = b.AttributeDefinitions[c.S(2, "")] ?? new AttributeDefinition(c.S(2, ""));
                            var at = new Entities.Attribute(def) { Value = c.S(1, ""), Height = c.D(40, 1), Rotation = c.D(50), Position = c.V(10) };
                            Common(at, c);
                            ins.Attributes.Add(at);
                        }
                        e = ins; break;
                    }
                case "VIEWPORT":
                    e = new Entities.Viewport { Center = r.V(10), Width = r.D(40), Height = r.D(41), ViewCenter = new Vector2(r.D(12), r.D(22)), ViewHeight = r.D(45), Stacking = (short)r.I(68) };
                    break;
                case "MESH":
                    {
                        var m = new Mesh();
                        int idx = r.Pairs.FindIndex(p => p.Key == 92);
                        if (idx >= 0)
                        {
                            int n = int.Parse(r.Pairs[idx].Value, CultureInfo.InvariantCulture), k = idx + 1;
                            for (int v = 0; v < n && k + 2 < r.Pairs.Count; v++, k += 3)
                                m.Vertexes.Add(new Vector3(Num(r.Pairs[k]), Num(r.Pairs[k + 1]), Num(r.Pairs[k + 2])));
                            int f = r.Pairs.FindIndex(k, p => p.Key == 93);
                            if (f >= 0)
                            {
                                int size = int.Parse(r.Pairs[f].Value, CultureInfo.InvariantCulture);
                                var items = r.Pairs.Skip(f + 1).Where(p => p.Key == 90).Take(size).Select(p => int.Parse(p.Value, CultureInfo.InvariantCulture)).ToList();
                                for (int q = 0; q < items.Count;)
                                {
                                    int cnt = items[q];
                                    m.Faces.Add(items.Skip(q + 1).Take(cnt).ToArray());
                                    q += cnt + 1;
                                }
                            }
                        }
                        e = m; break;
                    }
                // Records of any other type, such as DIMENSION, HATCH, ELLIPSE or SPLINE, give no
                // entity here and are skipped by AddAll. netDxf builds entities from them.
                default: return null;
            }
            Common(e, r);
            return e;
        }

        private static double Num(KeyValuePair<int, string> p) => double.Parse(p.Value, NumberStyles.Float, CultureInfo.InvariantCulture);
    }
}
