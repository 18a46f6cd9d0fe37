/*
 * Serializable data classes for supports, wales, wale sections, bearing plates, footings, slabs,
 * buildings, nodes and polylines. Supports and wales are placed by storing a start position and an
 * azimuth in their Transform and length, height and depth in Dimension. Their geometry methods
 * work out end points, widths and end extensions from these values with trigonometry in degrees.
 * Polyline3D stores only PolylineVertexDx, converting plain vertices as they are added.
 */
using System;
using System.Collections.Generic;

namespace DeepExLink
{
    /// <summary>How a wale or support end meets what it is connected to.</summary>
    public class SupportDx : DeepExEntity
    {
        public enum SupportTypeOptions { Column = 0, Strut = 1, Anchor = 2, Slab = 3 }

        public SupportTypeOptions Type { get; set; }
        public ComponentCollectionDx Components { get; set; } = new ComponentCollectionDx();
        public string BeamSectionTag { get; set; } = "";
        public bool isHydraulic { get; set; }
        public bool isFlat { get; set; }
        /// <summary>
        /// Read back unchanged through getLfix.
        /// </summary>
        public double Lfix { get; set; }
        public double AngleStartHor { get; set; }
        public double AngleEndHor { get; set; }
        public string ConnectionTagStart { get; set; } = "";
        public string ConnectionTagEnd { get; set; } = "";
        public WaleSegmentDx.WaleConnectionTypes ConnectionTypeStart { get; set; }
        public WaleSegmentDx.WaleConnectionTypes ConnectionTypeEnd { get; set; }
        public string PlateTypeStartTag { get; set; } = "";
        public string PlateTypeEndTag { get; set; } = "";

        /// <summary>Starts at node, runs length in plan along the azimuth; height and depth its section box.</summary>
        public void SetupSupportByNodesAndAzimuth(Vertex node, double azimuthDeg, double length, double height, double depth)
        {
            // Dimension.x holds the length, which GetEndPoint uses as the run in plan.
            Transform.Position = Geometry.Copy(node);
            Geometry.SetAzimuth(Transform, azimuthDeg);
            Dimension = new Vertex(length, height, depth);
        }

        public double getLfix() { return Lfix; }

        /// <summary>The far end: length along the azimuth in plan, rising by the inclination (Rotation.z, degrees).</summary>
        public Vertex GetEndPoint()
        {
            Vertex end = Geometry.LocalToWorld(Transform, new Vertex(Dimension.x, 0, 0));
            // The z from LocalToWorld is replaced by a rise of length × tan(tilt). For example,
            // length 10 with a 45° tilt ends 10 higher, and a negative tilt ends lower. At 90° the
            // tangent is huge.
            end.z = Transform.Position.z + Dimension.x * Math.Tan(Geometry.RotationOf(Transform).z * Math.PI / 180.0);
            return end;
        }
    }

    public class WaleSegmentDx : DeepExEntity
    {
        /// <summary>
        /// FREE, ALIGN, BISECTOR and MITER follow the program's wale connection types 0 to 3
        /// (full length, attached to the next waler, diagonal, extended).
        /// </summary>
        public enum WaleConnectionTypes { FREE = 0, ALIGN = 1, BISECTOR = 2, MITER = 3, WALE = 4, NODE = 5, BRACE = 6, WALL = 7 }

        /// <summary>
        /// Plain number; no meaning is attached to it in this code.
        /// </summary>
        public int Type { get; set; }
        public string WaleSectionTag { get; set; } = "";
        public ComponentCollectionDx Components { get; set; } = new ComponentCollectionDx();
        public bool isRotated { get; set; }
        public double AngleStartHor { get; set; }
        public double AngleEndHor { get; set; }
        public double OffsetStart { get; set; }
        public double OffsetEnd { get; set; }
        public string ConnectionTagStart { get; set; } = "";
        public string ConnectionTagEnd { get; set; } = "";
        public string ConnectionTagWall { get; set; } = "";
        public WaleConnectionTypes ConnectionTypeStart { get; set; }
        public WaleConnectionTypes ConnectionTypeEnd { get; set; }

        /// <summary>Its plan width (Dimension.z) measured along a line at angleDeg from its cross-section.</summary>
        public double GetAngledWidth(double angleDeg)
        {
            double c = Math.Cos(angleDeg * Math.PI / 180.0);
            // For a width of 0.5 at 60°, cos is 0.5 and the result is 1.0. Near 90°, where cos is
            // close to 0, the guard returns the plain width instead of dividing toward infinity.
            return Math.Abs(c) < 1e-9 ? Dimension.z : Dimension.z / Math.Abs(c);
        }

        /// <summary>How much farther the outer edge of an end cut at the start angle reaches.</summary>
        public double GetExtraLengthStart() { return Dimension.z * Math.Tan(AngleStartHor * Math.PI / 180.0); }
        /// <summary>
        /// A width of 0.4 cut at 45° reaches 0.4 farther; a negative angle gives a negative extra
        /// length.
        /// </summary>
        public double GetExtraLengthEnd() { return Dimension.z * Math.Tan(AngleEndHor * Math.PI / 180.0); }

        public void SetupByNodesAndAzimuth(Vertex node, double azimuthDeg, double length, double height, double depth)
        {
            Transform.Position = Geometry.Copy(node);
            Geometry.SetAzimuth(Transform, azimuthDeg);
            Dimension = new Vertex(length, height, depth);
        }
    }

    public class WaleSectionDx : DeepExEntity
    {
        public int Type { get; set; }
        public string BeamSectionTag { get; set; } = "";
        public string ConcreteSectionTag { get; set; } = "";
        public ComponentCollectionDx Components { get; set; } = new ComponentCollectionDx();
        /// <summary>
        /// The number of beams in the section.
        /// </summary>
        public int BeamCount { get; set; }
        public bool useMultipleBeams { get; set; }
        public double Clearance { get; set; }
        public double TransverseAngle { get; set; }
        public double VerticalRotation { get; set; }
        public bool isCapBeam { get; set; }
    }

    public class BearingPlateDX : DeepExEntity
    {
        public double b { get; set; }
        public double h { get; set; }
        public double t { get; set; }
    }

    public class FootingsDx : DeepExEntity
    {
        /// <summary>
        /// Each footing has its own slab object, never null on a new footing.
        /// </summary>
        public SlabTypeDx FootingSlab { get; set; } = new SlabTypeDx();
        public List<WallItemDx> Columns { get; set; } = new List<WallItemDx>();
        /// <summary>
        /// Loads kept in a separate list alongside Columns.
        /// </summary>
        public List<double> AxialLoad { get; set; } = new List<double>();
    }

    public class SlabTypeDx : FlexibleComponentDx
    {
        public enum SlabTypeOptions { Rectangular = 0, CustomPolygon = 1 }

        public SlabTypeOptions Type { get; set; }
        /// <summary>
        /// No initializer, so it is null until set.
        /// </summary>
        public Polyline3D CustomGeneratorLine { get; set; }
    }

    public class BuildingDx : DeepExEntity
    {
        public int BuildingType { get; set; }
        public List<Polyline3D> Perimeters { get; set; } = new List<Polyline3D>();

        public void AddPerimeterByVertexList(List<Vertex> vertices)
        {
            // Building perimeters are always stored as closed polylines.
            var p = new Polyline3D { isClosed = true };
            p.AddVertexList(vertices);
            Perimeters.Add(p);
        }
    }

    /// <summary>A project node: a point with a tag.</summary>
    public class NodeDx : Vertex
    {
        public string Tag { get; set; } = "";
        public string Name { get; set; } = "";
    }

    public class PolylineVertexDx : Vertex
    {
        public double bulge { get; set; }

        public PolylineVertexDx() { }
        public PolylineVertexDx(double x, double y, double z) : base(x, y, z) { }

        public double GetBulge() { return bulge; }
        public void SetBulge(double value) { bulge = value; }
    }

    public class Polyline3D
    {
        public List<PolylineVertexDx> VertexList { get; set; } = new List<PolylineVertexDx>();
        public bool isClosed { get; set; }

        public void AddVertex(Vertex v)
        {
            // A PolylineVertexDx is kept as the same object with its bulge. A plain Vertex is
            // turned into a new PolylineVertexDx with the same coordinates and a bulge of 0.
            VertexList.Add(v as PolylineVertexDx ?? new PolylineVertexDx(v.x, v.y, v.z));
        }

        public void AddVertexList(IEnumerable<Vertex> vertices)
        {
            foreach (Vertex v in vertices) AddVertex(v);
        }
    }
}
