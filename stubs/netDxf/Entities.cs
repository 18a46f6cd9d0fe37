// Stand-in for netDxf.Entities: the drawing entities that the program writes and reads, with their geometry and
// their shared properties (layer, colour, line type and weight).
using System;
using System.Collections.Generic;
using System.Linq;
using netDxf.Blocks;
using netDxf.Tables;

namespace netDxf.Entities
{
    /// <summary>
    /// Drawing entity types that share layer, colour, line type, lineweight, visibility and owner
    /// through EntityObject, whose Clone makes a member-wise copy with no owner; LwPolyline,
    /// Polyline and Insert override Clone to give the copy its own vertex or attribute list. Insert
    /// fills its attributes from its block's attribute definitions, each placed at the insert
    /// position plus the definition's offset. Arc angles are reduced to 0–360 when set, and the
    /// dimension types compute Measurement from their reference points, with the angular one
    /// reusing that same angle reduction.
    /// </summary>
    public enum EntityType { Line, LwPolyline, Polyline, Circle, Arc, Text, MText, Point, Insert, Attribute, AttributeDefinition, Viewport, Mesh, Hatch, Dimension }
    public enum TextAlignment { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, BaselineLeft, BaselineCenter, BaselineRight, Aligned, Middle, Fit }
    public enum DimensionArrowhead { Closed, ClosedBlank, Open, Dot, ArchitecturalTick, Oblique, None }
    public enum HatchType { UserDefined = 0, Predefined = 1, Custom = 2 }
    public enum HatchFillType { PatternFill = 0, SolidFill = 1 }

    public abstract class EntityObject : DxfObject
    {
        protected EntityObject(EntityType type) { Type = type; }
        public EntityType Type { get; }
        public Layer Layer { get; set; } = new Layer("0");
        public AciColor Color { get; set; } = AciColor.ByLayer;
        public Lineweight Lineweight { get; set; } = Lineweight.ByLayer;
        public LineType LineType { get; set; } = LineType.ByLayer;
        public double LineTypeScale { get; set; } = 1;
        public bool IsVisible { get; set; } = true;
        /// <summary>The block (a layout's or a user block) that holds the entity.</summary>
        public Block Owner { get; internal set; }
        public virtual object Clone()
        {
            var c = (EntityObject)MemberwiseClone();
            c.Owner = null;
            return c;
        }
    }

    public class Line : EntityObject
    {
        public Line() : base(EntityType.Line) { }
        public Line(Vector2 start, Vector2 end) : this(new Vector3(start.X, start.Y, 0), new Vector3(end.X, end.Y, 0)) { }
        public Line(Vector3 start, Vector3 end) : base(EntityType.Line) { StartPoint = start; EndPoint = end; }
        public Vector3 StartPoint { get; set; }
        public Vector3 EndPoint { get; set; }
    }

    public class LwPolylineVertex
    {
        public LwPolylineVertex() { }
        public LwPolylineVertex(double x, double y, double bulge = 0) { Location = new Vector2(x, y); Bulge = bulge; }
        public LwPolylineVertex(Vector2 location, double bulge = 0) { Location = location; Bulge = bulge; }
        public Vector2 Location { get; set; }
        public double Bulge { get; set; }
    }

    public class LwPolyline : EntityObject
    {
        public LwPolyline() : base(EntityType.LwPolyline) { }
        public LwPolyline(IEnumerable<LwPolylineVertex> vertexes, bool isClosed = false) : base(EntityType.LwPolyline) { Vertexes.AddRange(vertexes); IsClosed = isClosed; }
        public List<LwPolylineVertex> Vertexes { get; private set; } = new List<LwPolylineVertex>();
        public bool IsClosed { get; set; }
        public double Elevation { get; set; }
        public override object Clone()
        {
            var c = (LwPolyline)base.Clone();
            c.Vertexes = Vertexes.Select(v => new LwPolylineVertex(v.Location, v.Bulge)).ToList();
            return c;
        }
    }

    public class PolylineVertex
    {
        public PolylineVertex() { }
        public PolylineVertex(double x, double y, double z) { Location = new Vector3(x, y, z); }
        public PolylineVertex(Vector3 location) { Location = location; }
        public Vector3 Location { get; set; }
    }

    /// <summary>A 3D polyline.</summary>
    public class Polyline : EntityObject
    {
        public Polyline() : base(EntityType.Polyline) { }
        public Polyline(IEnumerable<Vector3> points, bool isClosed = false) : base(EntityType.Polyline) { Vertexes.AddRange(points.Select(p => new PolylineVertex(p))); IsClosed = isClosed; }
        public List<PolylineVertex> Vertexes { get; private set; } = new List<PolylineVertex>();
        public bool IsClosed { get; set; }
        public override object Clone()
        {
            var c = (Polyline)base.Clone();
            c.Vertexes = Vertexes.Select(v => new PolylineVertex(v.Location)).ToList();
            return c;
        }
    }

    public class Circle : EntityObject
    {
        public Circle() : base(EntityType.Circle) { }
        public Circle(Vector3 center, double radius) : base(EntityType.Circle) { Center = center; Radius = radius; }
        public Circle(Vector2 center, double radius) : this(new Vector3(center.X, center.Y, 0), radius) { }
        public Vector3 Center { get; set; }
        public double Radius { get; set; }
    }

    /// <summary>An arc, counter-clockwise from StartAngle to EndAngle (degrees).</summary>
    public class Arc : EntityObject
    {
        public Arc() : base(EntityType.Arc) { }
        public Arc(Vector3 center, double radius, double startAngle, double endAngle) : base(EntityType.Arc) { Center = center; Radius = radius; StartAngle = startAngle; EndAngle = endAngle; }
        public Arc(Vector2 center, double radius, double startAngle, double endAngle) : this(new Vector3(center.X, center.Y, 0), radius, startAngle, endAngle) { }
        public Vector3 Center { get; set; }
        public double Radius { get; set; }
        private double start, end;
        public double StartAngle { get => start; set => start = Norm(value); }
        public double EndAngle { get => end; set => end = Norm(value); }
        internal static double Norm(double a) { a %= 360; return a < 0 ? a + 360 : a; }
    }

    public class Text : EntityObject
    {
        public Text() : base(EntityType.Text) { }
        public Text(string value, Vector2 position, double height) : this(value, new Vector3(position.X, position.Y, 0), height) { }
        public Text(string value, Vector3 position, double height) : base(EntityType.Text) { Value = value; Position = position; Height = height; }
        public string Value { get; set; } = "";
        public Vector3 Position { get; set; }
        public double Height { get; set; } = 1;
        public double Rotation { get; set; }
        public double WidthFactor { get; set; } = 1;
        public TextAlignment Alignment { get; set; } = TextAlignment.BaselineLeft;
    }

    public class MText : EntityObject
    {
        public MText() : base(EntityType.MText) { }
        public MText(string value, Vector3 position, double height, double rectangleWidth = 0) : base(EntityType.MText) { Value = value; Position = position; Height = height; RectangleWidth = rectangleWidth; }
        public MText(string value, Vector2 position, double height, double rectangleWidth = 0) : this(value, new Vector3(position.X, position.Y, 0), height, rectangleWidth) { }
        public string Value { get; set; } = "";
        public Vector3 Position { get; set; }
        public double Height { get; set; } = 1;
        public double RectangleWidth { get; set; }
        public double Rotation { get; set; }
    }

    public class Point : EntityObject
    {
        public Point() : base(EntityType.Point) { }
        public Point(double x, double y, double z) : base(EntityType.Point) { Location = new Vector3(x, y, z); }
        public Point(Vector3 location) : base(EntityType.Point) { Location = location; }
        public Point(Vector2 location) : this(location.X, location.Y, 0) { }
        public Vector3 Location { get; set; }
    }

    /// <summary>The template of a block's attribute: tag, prompt, default value, place and height.</summary>
    public class AttributeDefinition : EntityObject
    {
        public AttributeDefinition(string tag) : base(EntityType.AttributeDefinition) { Tag = tag; }
        public string Tag { get; set; }
        public string Prompt { get; set; } = "";
        public object Value { get; set; } = "";
        public Vector3 Position { get; set; }
        public double Height { get; set; } = 1;
        public double Rotation { get; set; }
        public TextAlignment Alignment { get; set; } = TextAlignment.BaselineLeft;
    }

    /// <summary>An attribute of an insert, made from a definition with the definition's value at that time.</summary>
    public class Attribute : EntityObject
    {
        public Attribute(AttributeDefinition definition) : base(EntityType.Attribute)
        {
            Definition = definition;
            Tag = definition.Tag; Value = definition.Value; Position = definition.Position; Height = definition.Height;
            Rotation = definition.Rotation; Alignment = definition.Alignment; Layer = definition.Layer; Color = definition.Color;
        }
        public AttributeDefinition Definition { get; }
        public string Tag { get; set; }
        public object Value { get; set; }
        public Vector3 Position { get; set; }
        public double Height { get; set; }
        public double Rotation { get; set; }
        public TextAlignment Alignment { get; set; }
    }

    /// <summary>A reference to a block at a place, scale and rotation, with the block's attributes filled in.</summary>
    public class Insert : EntityObject
    {
        public Insert(Block block) : this(block, new Vector3()) { }
        public Insert(Block block, Vector2 position) : this(block, new Vector3(position.X, position.Y, 0)) { }
        public Insert(Block block, Vector3 position) : base(EntityType.Insert)
        {
            Block = block ?? throw new ArgumentNullException(nameof(block));
            Position = position;
            foreach (var d in block.AttributeDefinitions.Values)
            {
                var a = new Attribute(d);
                a.Position = new Vector3(position.X + d.Position.X, position.Y + d.Position.Y, position.Z + d.Position.Z);
                Attributes.Add(a);
            }
        }
        public Block Block { get; internal set; }
        public Vector3 Position { get; set; }
        public Vector3 Scale { get; set; } = new Vector3(1, 1, 1);
        public double Rotation { get; set; }
        public List<Attribute> Attributes { get; private set; } = new List<Attribute>();
        public override object Clone()
        {
            var c = (Insert)base.Clone();
            c.Attributes = Attributes.Select(a => (Attribute)a.Clone()).ToList();
            return c;
        }
    }

    /// <summary>A window on a paper layout that shows part of model space.</summary>
    public class Viewport : EntityObject
    {
        public Viewport() : base(EntityType.Viewport) { }
        public Vector3 Center { get; set; }
        public double Width { get; set; } = 297;
        public double Height { get; set; } = 210;
        public Vector2 ViewCenter { get; set; }
        public double ViewHeight { get; set; } = 250;
        public short Stacking { get; set; } = 1;
        internal short Id = 2;
    }

    public class Mesh : EntityObject
    {
        public Mesh() : base(EntityType.Mesh) { }
        public Mesh(IEnumerable<Vector3> vertexes, IEnumerable<int[]> faces) : base(EntityType.Mesh) { Vertexes.AddRange(vertexes); Faces.AddRange(faces); }
        public List<Vector3> Vertexes { get; private set; } = new List<Vector3>();
        public List<int[]> Faces { get; private set; } = new List<int[]>();
    }

    public class HatchPattern
    {
        public HatchPattern(string name, string description = null) { Name = name; Description = description ?? ""; }
        public string Name { get; set; }
        public string Description { get; set; }
        public HatchType Type { get; set; } = HatchType.UserDefined;
        public HatchFillType Fill => string.Equals(Name, "SOLID", StringComparison.OrdinalIgnoreCase) ? HatchFillType.SolidFill : HatchFillType.PatternFill;
        public double Scale { get; set; } = 1;
        public double Angle { get; set; }
        public static HatchPattern Solid => new HatchPattern("SOLID", "Solid fill") { Type = HatchType.Predefined };
        public static HatchPattern Line => new HatchPattern("LINE", "Parallel horizontal lines") { Type = HatchType.Predefined };
    }

    /// <summary>A closed boundary of a hatch, made of polylines, lines, arcs or circles.</summary>
    public class HatchBoundaryPath
    {
        public HatchBoundaryPath(IEnumerable<EntityObject> edges) { Edges.AddRange(edges); }
        public List<EntityObject> Edges { get; } = new List<EntityObject>();
    }

    public class Hatch : EntityObject
    {
        public Hatch(HatchPattern pattern, IEnumerable<HatchBoundaryPath> paths, bool associative) : base(EntityType.Hatch)
        {
            Pattern = pattern; BoundaryPaths.AddRange(paths); Associative = associative;
        }
        public HatchPattern Pattern { get; set; }
        public List<HatchBoundaryPath> BoundaryPaths { get; } = new List<HatchBoundaryPath>();
        public bool Associative { get; set; }
        public double Elevation { get; set; }
    }

    public abstract class Dimension : EntityObject
    {
        protected Dimension() : base(EntityType.Dimension) { }
        public DimensionStyle Style { get; set; } = DimensionStyle.Default;
        public string UserText { get; set; }
        public abstract double Measurement { get; }
    }

    /// <summary>The distance between two points along a direction (degrees), drawn at an offset.</summary>
    public class LinearDimension : Dimension
    {
        public LinearDimension(Vector2 firstPoint, Vector2 secondPoint, double offset, double rotation, DimensionStyle style = null)
        {
            FirstReferencePoint = firstPoint; SecondReferencePoint = secondPoint; Offset = offset; Rotation = rotation;
            if (style != null) Style = style;
        }
        public Vector2 FirstReferencePoint { get; set; }
        public Vector2 SecondReferencePoint { get; set; }
        public double Offset { get; set; }
        public double Rotation { get; set; }
        public override double Measurement
        {
            get
            {
                double a = Rotation * Math.PI / 180;
                return Math.Abs((SecondReferencePoint.X - FirstReferencePoint.X) * Math.Cos(a) + (SecondReferencePoint.Y - FirstReferencePoint.Y) * Math.Sin(a));
            }
        }
    }

    /// <summary>The distance between two points, drawn parallel to them at an offset.</summary>
    public class AlignedDimension : Dimension
    {
        public AlignedDimension(Vector2 firstPoint, Vector2 secondPoint, double offset, DimensionStyle style = null)
        {
            FirstReferencePoint = firstPoint; SecondReferencePoint = secondPoint; Offset = offset;
            if (style != null) Style = style;
        }
        public Vector2 FirstReferencePoint { get; set; }
        public Vector2 SecondReferencePoint { get; set; }
        public double Offset { get; set; }
        public override double Measurement => Math.Sqrt(Math.Pow(SecondReferencePoint.X - FirstReferencePoint.X, 2) + Math.Pow(SecondReferencePoint.Y - FirstReferencePoint.Y, 2));
    }

    /// <summary>The angle (degrees) between two lines, drawn as an arc at an offset from their crossing.</summary>
    public class Angular2LineDimension : Dimension
    {
        public Angular2LineDimension(Vector2 startFirstLine, Vector2 endFirstLine, Vector2 startSecondLine, Vector2 endSecondLine, double offset, DimensionStyle style = null)
        {
            StartFirstLine = startFirstLine; EndFirstLine = endFirstLine; StartSecondLine = startSecondLine; EndSecondLine = endSecondLine; Offset = offset;
            if (style != null) Style = style;
        }
        public Vector2 StartFirstLine { get; set; }
        public Vector2 EndFirstLine { get; set; }
        public Vector2 StartSecondLine { get; set; }
        public Vector2 EndSecondLine { get; set; }
        public double Offset { get; set; }
        internal double Angle1 => Math.Atan2(EndFirstLine.Y - StartFirstLine.Y, EndFirstLine.X - StartFirstLine.X) * 180 / Math.PI;
        internal double Angle2 => Math.Atan2(EndSecondLine.Y - StartSecondLine.Y, EndSecondLine.X - StartSecondLine.X) * 180 / Math.PI;
        public override double Measurement => Arc.Norm(Angle2 - Angle1);
    }
}
