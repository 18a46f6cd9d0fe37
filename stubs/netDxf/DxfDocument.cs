// Stand-in for netDxf.DxfDocument: a drawing with its tables, blocks and layouts. Save writes ASCII DXF (AutoCAD
// 2000 format, with handles, block records and layout objects); Load reads the layers, line types, blocks, layouts
// and the entities of this stand-in (lines, polylines, circles, arcs, texts, points, inserts with attributes,
// meshes) from an ASCII DXF file, and skips what it does not know.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using netDxf.Blocks;
using netDxf.Collections;
using netDxf.Entities;
using netDxf.Objects;
using netDxf.Tables;

namespace netDxf
{
    public class DxfDocument
    {
        private string active = "Model";

        public DxfDocument() : this(true) { }

        internal DxfDocument(bool withLayouts)
        {
            Layers.Add(new Layer("0"));
            LineTypes.Add(LineType.ByLayer); LineTypes.Add(LineType.ByBlock); LineTypes.Add(LineType.Continuous);
            DimensionStyles.Add(DimensionStyle.Default);
            Layouts = new Layouts(this);
            if (withLayouts) { Layouts.Add(new Layout("Model")); Layouts.Add(new Layout("Layout1")); }
        }

        public string Name { get; set; } = "";
        public Layers Layers { get; } = new Layers();
        public LineTypes LineTypes { get; } = new LineTypes();
        public DimensionStyles DimensionStyles { get; } = new DimensionStyles();
        public BlockRecords Blocks { get; } = new BlockRecords();
        public Layouts Layouts { get; }
        /// <summary>The view of model space that a CAD program opens the drawing with.</summary>
        public VPort Viewport { get; } = new VPort("*Active");

        /// <summary>The layout that AddEntity draws into; a name that is not a layout of the document is refused.</summary>
        public string ActiveLayout
        {
            get => active;
            set
            {
                var l = Layouts[value] ?? throw new ArgumentException("The layout " + value + " does not exist.", nameof(value));
                active = l.Name;
            }
        }

        public void AddEntity(EntityObject e)
        {
            if (e == null) return;
            Register(e);
            Layouts[active].AssociatedBlock.Entities.Add(e);
        }

        public bool RemoveEntity(EntityObject e) => e?.Owner != null && e.Owner.Entities.Remove(e);

        /// <summary>Puts the entity's layer, line type, style and block into the document's tables, one entry per name.</summary>
        internal void Register(EntityObject e)
        {
            e.Layer = Layers.Add(e.Layer ?? new Layer("0"));
            if (e.LineType != null) e.LineType = LineTypes.Add(e.LineType);
            if (e is Dimension d) d.Style = DimensionStyles.Add(d.Style ?? DimensionStyle.Default);
            if (e is Insert ins)
            {
                var b = Blocks[ins.Block.Name];
                if (b == null) { b = Blocks.Add(ins.Block); foreach (var be in b.Entities) Register(be); foreach (var ad in b.AttributeDefinitions) Register(ad); }
                ins.Block = b;
                foreach (var a in ins.Attributes) Register(a);
            }
            if (e is Hatch h) foreach (var p in h.BoundaryPaths) foreach (var x in p.Edges) Register(x);
        }

        private IEnumerable<EntityObject> LayoutEntities => Layouts.Select(l => l.AssociatedBlock).Distinct().SelectMany(b => b.Entities);
        public IEnumerable<Line> Lines => LayoutEntities.OfType<Line>();
        public IEnumerable<LwPolyline> LwPolylines => LayoutEntities.OfType<LwPolyline>();
        public IEnumerable<Polyline> Polylines => LayoutEntities.OfType<Polyline>();
        public IEnumerable<Circle> Circles => LayoutEntities.OfType<Circle>();
        public IEnumerable<Arc> Arcs => LayoutEntities.OfType<Arc>();
        public IEnumerable<Text> Texts => LayoutEntities.OfType<Text>();
        public IEnumerable<MText> MTexts => LayoutEntities.OfType<MText>();
        public IEnumerable<Entities.Point> Points => LayoutEntities.OfType<Entities.Point>();
        public IEnumerable<Insert> Inserts => LayoutEntities.OfType<Insert>();
        public IEnumerable<Mesh> Meshes => LayoutEntities.OfType<Mesh>();
        public IEnumerable<Hatch> Hatches => LayoutEntities.OfType<Hatch>();
        public IEnumerable<Dimension> Dimensions => LayoutEntities.OfType<Dimension>();
        public IEnumerable<Entities.Viewport> Viewports => LayoutEntities.OfType<Entities.Viewport>();
        public IEnumerable<AttributeDefinition> AttributeDefinitions => LayoutEntities.OfType<AttributeDefinition>();

        /// <summary>Writes the drawing as ASCII DXF; binary DXF is not written by this stand-in.</summary>
        public bool Save(string file, bool isBinary = false)
        {
            if (isBinary) throw new NotSupportedException("Binary DXF is not written; save as ASCII.");
            using (var w = new StreamWriter(file, false, new UTF8Encoding(false))) new DxfWriter(this, w).Write();
            return true;
        }

        /// <summary>Reads an ASCII DXF file; Nothing when the file is not one.</summary>
        public static DxfDocument Load(string file)
        {
            // UTF-8 where the bytes are that, else the Windows code page that older DXF files use; \U+XXXX escapes are decoded
            byte[] bytes = File.ReadAllBytes(file);
            string text;
            try { text = new UTF8Encoding(false, true).GetString(bytes); }
            catch (DecoderFallbackException) { text = Encoding.GetEncoding(1252).GetString(bytes); }
            text = System.Text.RegularExpressions.Regex.Replace(text, @"\\U\+([0-9A-Fa-f]{4})", m => ((char)Convert.ToInt32(m.Groups[1].Value, 16)).ToString());
            string[] lines = text.Replace("\r\n", "\n").Split('\n');
            try { return new DxfReader(lines).Read(); }
            catch (FormatException) { return null; }
        }
    }
}
