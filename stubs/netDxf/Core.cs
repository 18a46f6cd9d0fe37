// Stand-in for netDxf (core types): vectors, colours, lineweights, tables (layers, line types, dimension styles,
// the active view), blocks, layouts with their plot settings, and the collections that a document keeps them in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using netDxf.Blocks;
using netDxf.Entities;
using netDxf.Objects;
using netDxf.Tables;

namespace netDxf
{
    public struct Vector2
    {
        public Vector2(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
        public override string ToString() => string.Format(CultureInfo.CurrentCulture, "{0}; {1}", X, Y);
    }

    public struct Vector3
    {
        public Vector3(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public override string ToString() => string.Format(CultureInfo.CurrentCulture, "{0}; {1}; {2}", X, Y, Z);
    }

    /// <summary>An AutoCAD colour index: 0 is ByBlock, 256 ByLayer, 1 to 255 a colour.</summary>
    public class AciColor
    {
        /// <summary>
        /// This stub takes any index, 0 and 256 among them, and the int overload below casts to
        /// short without a check. netDxf's public constructor throws ArgumentOutOfRangeException
        /// for an index outside 1 to 255. There, ByLayer and ByBlock come only through its static
        /// properties.
        /// </summary>
        public AciColor(short index) { Index = index; }
        public AciColor(int index) { Index = (short)index; }
        public short Index { get; set; }
        public bool IsByLayer => Index == 256;
        public bool IsByBlock => Index == 0;
        public static AciColor ByLayer => new AciColor(256);
        public static AciColor ByBlock => new AciColor(0);
        public static AciColor Default => new AciColor(7);
        public override string ToString() => Index == 256 ? "ByLayer" : Index == 0 ? "ByBlock" : Index.ToString(CultureInfo.InvariantCulture);
    }

    /// <summary>A line weight in hundredths of a millimetre; -1 ByLayer, -2 ByBlock, -3 Default.</summary>
    public class Lineweight
    {
        public Lineweight() { Value = -3; }
        public Lineweight(short value) { Value = value; }
        public short Value { get; set; }
        public static Lineweight ByLayer => new Lineweight(-1);
        public override string ToString() => Value == -1 ? "ByLayer" : Value == -2 ? "ByBlock" : Value == -3 ? "Default" : Value.ToString(CultureInfo.InvariantCulture);
    }

    /// <summary>Anything a DXF file holds: entities, table entries, blocks, layouts.</summary>
    public abstract class DxfObject
    {
        internal string Handle;
    }
}

namespace netDxf.Tables
{
    public abstract class TableObject : DxfObject
    {
        protected TableObject(string name) { Name = name; }
        public string Name { get; set; }
        public override string ToString() => Name;
    }

    public class Layer : TableObject
    {
        public Layer(string name) : base(name) { }
        public AciColor Color { get; set; } = AciColor.Default;
        public bool IsVisible { get; set; } = true;
        public bool IsFrozen { get; set; }
        public bool IsLocked { get; set; }
        public Lineweight Lineweight { get; set; } = new Lineweight();
        public LineType LineType { get; set; } = LineType.Continuous;
    }

    public class LineType : TableObject
    {
        public LineType(string name) : base(name) { }
        public LineType(string name, string description) : base(name) { Description = description; }
        public string Description { get; set; } = "";
        /// <summary>Dash lengths: positive drawn, negative gaps, zero dots.</summary>
        public List<double> Segments { get; set; } = new List<double>();
        public static LineType Continuous => new LineType("Continuous", "Solid line");
        public static LineType ByLayer => new LineType("ByLayer");
        public static LineType ByBlock => new LineType("ByBlock");
    }

    public class DimensionStyle : TableObject
    {
        public DimensionStyle(string name) : base(name) { }
        public DimensionArrowhead DIMBLK { get; set; } = DimensionArrowhead.Closed;
        public short DIMADEC { get; set; } = 0;
        public short DIMDEC { get; set; } = 2;
        public bool DIMSE1 { get; set; }
        public bool DIMSE2 { get; set; }
        public double DIMTXT { get; set; } = 2.5;
        public double DIMASZ { get; set; } = 2.5;
        public double DIMEXO { get; set; } = 0.625;
        public double DIMEXE { get; set; } = 1.25;
        public double DIMGAP { get; set; } = 0.625;
        public static DimensionStyle Default => new DimensionStyle("Standard");
    }

    /// <summary>The active view of model space (the *Active viewport table entry).</summary>
    public class VPort : TableObject
    {
        public VPort(string name) : base(name) { }
        public bool ShowGrid { get; set; } = true;
        public Vector2 ViewCenter { get; set; }
        public double ViewHeight { get; set; } = 10;
    }

    public class BlockRecord : TableObject
    {
        public BlockRecord(string name) : base(name) { }
        /// <summary>The layout whose entities this block holds, or Nothing for a block that is not a layout.</summary>
        public Layout Layout { get; internal set; }
    }
}

namespace netDxf.Blocks
{
    public class Block : TableObject
    {
        public Block(string name) : base(name) { Record = new BlockRecord(name); Entities = new EntityCollection(this); }
        public Block(string name, IEnumerable<EntityObject> entities) : this(name) { foreach (var e in entities) Entities.Add(e); }
        public BlockRecord Record { get; private set; }
        public Vector3 Origin { get; set; }
        public Layer Layer { get; set; } = new Layer("0");
        public string Description { get; set; } = "";
        public EntityCollection Entities { get; private set; }
        public AttributeDefinitionDictionary AttributeDefinitions { get; } = new AttributeDefinitionDictionary();

        public object Clone()
        {
            var b = new Block(Name) { Origin = Origin, Layer = Layer, Description = Description };
            foreach (var e in Entities) b.Entities.Add((EntityObject)e.Clone());
            foreach (var a in AttributeDefinitions.Values) b.AttributeDefinitions.Add((AttributeDefinition)a.Clone());
            return b;
        }
    }

    public class EntityCollection : IEnumerable<EntityObject>
    {
        private readonly Block owner;
        private readonly List<EntityObject> list = new List<EntityObject>();
        internal EntityCollection(Block owner) { this.owner = owner; }
        public int Count => list.Count;
        public EntityObject this[int i] => list[i];
        public void Add(EntityObject e) { if (e == null) return; e.Owner = owner; list.Add(e); }
        public bool Remove(EntityObject e) => list.Remove(e);
        public IEnumerator<EntityObject> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public class AttributeDefinitionDictionary : IEnumerable<AttributeDefinition>
    {
        private readonly Dictionary<string, AttributeDefinition> items = new Dictionary<string, AttributeDefinition>(StringComparer.OrdinalIgnoreCase);
        private readonly List<AttributeDefinition> order = new List<AttributeDefinition>();
        public int Count => order.Count;
        public AttributeDefinition this[string tag] => items.TryGetValue(tag, out var a) ? a : null;
        public IEnumerable<AttributeDefinition> Values => order;
        public void Add(AttributeDefinition a) { if (items.ContainsKey(a.Tag)) order.Remove(items[a.Tag]); items[a.Tag] = a; order.Add(a); }
        public IEnumerator<AttributeDefinition> GetEnumerator() => order.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => order.GetEnumerator();
    }
}

namespace netDxf.Objects
{
    public enum PlotPaperUnits { Inches = 0, Milimeters = 1, Pixels = 2 }

    public class PlotSettings
    {
        public string PageSetupName { get; set; } = "";
        public string PaperSizeName { get; set; } = "ISO_A4_(210.00_x_297.00_MM)";
        public Vector2 PaperSize { get; set; } = new Vector2(210, 297);
        public double LeftMargin { get; set; } = 7.5;
        public double BottomMargin { get; set; } = 20;
        public double RightMargin { get; set; } = 7.5;
        public double TopMargin { get; set; } = 20;
        public PlotPaperUnits PaperUnits { get; set; } = PlotPaperUnits.Milimeters;
    }

    /// <summary>A drawing space: "Model", or a paper layout with its plot settings and the view of its paper.</summary>
    public class Layout : DxfObject
    {
        public Layout(string name) { Name = name; }
        public string Name { get; set; }
        public PlotSettings PlotSettings { get; set; } = new PlotSettings();
        public Viewport Viewport { get; set; } = new Viewport();
        public short TabOrder { get; set; }
        public bool IsPaperSpace => !string.Equals(Name, "Model", StringComparison.OrdinalIgnoreCase);
        /// <summary>The block that holds the layout's entities.</summary>
        public Block AssociatedBlock { get; internal set; }
        public override string ToString() => Name;
    }
}

namespace netDxf.Collections
{
    /// <summary>Table entries of a document by name; adding a name already there gives back the one there.</summary>
    public class TableCollection<T> : IEnumerable<T> where T : TableObject
    {
        protected readonly List<T> list = new List<T>();
        public int Count => list.Count;
        public T this[string name] => list.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
        public bool Contains(string name) => this[name] != null;
        public virtual T Add(T item)
        {
            var had = this[item.Name];
            if (had != null) return had;
            list.Add(item);
            return item;
        }
        public bool Remove(string name) { var x = this[name]; return x != null && list.Remove(x); }
        public IEnumerator<T> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public class Layers : TableCollection<Layer> { }
    public class LineTypes : TableCollection<LineType> { }
    public class DimensionStyles : TableCollection<DimensionStyle> { }

    public class BlockRecords : TableCollection<Block>
    {
        /// <summary>A block of a name already there is refused, as a name stands for one block.</summary>
        public override Block Add(Block item)
        {
            // netDxf's block collection gives back the block already there when a name is added
            // twice, as its other tables do. This stub throws an ArgumentException instead. Code
            // that adds a block under a name in use fails here but not with netDxf.
            if (Contains(item.Name)) throw new ArgumentException("A block named " + item.Name + " is already in the document.");
            list.Add(item);
            return item;
        }
    }

    public class Layouts : IEnumerable<Layout>
    {
        private readonly DxfDocument doc;
        private readonly List<Layout> list = new List<Layout>();
        internal Layouts(DxfDocument doc) { this.doc = doc; }
        public int Count => list.Count;
        public Layout this[string name] => list.FirstOrDefault(l => string.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase));
        public bool Contains(string name) => this[name] != null;

        /// <summary>Adds a layout with a block of its own for its entities.</summary>
        public Layout Add(Layout layout)
        {
            if (Contains(layout.Name)) return this[layout.Name];
            if (layout.AssociatedBlock == null)
            {
                string bname = !layout.IsPaperSpace ? "*Model_Space" : list.Count(l => l.IsPaperSpace) == 0 ? "*Paper_Space" : "*Paper_Space" + (list.Count(l => l.IsPaperSpace) - 1);
                layout.AssociatedBlock = doc.Blocks[bname] ?? doc.Blocks.Add(new Block(bname));
            }
            layout.AssociatedBlock.Record.Layout = layout;
            layout.TabOrder = (short)list.Count;
            list.Add(layout);
            return layout;
        }

        /// <summary>The entities drawn in the layout of that name.</summary>
        public List<DxfObject> GetReferences(string name)
        {
            var l = this[name];
            return l == null ? new List<DxfObject>() : l.AssociatedBlock.Entities.Cast<DxfObject>().ToList();
        }

        public IEnumerator<Layout> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }
}
