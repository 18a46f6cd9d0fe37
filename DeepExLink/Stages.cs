/*
 * Serializable data classes for stages, ground surfaces and sections, result graphs, soils,
 * borings and tunnel networks. List properties start as empty lists, so a newly made object never
 * holds a null list. GraphAxisDx stores values before and after each point in two parallel lists
 * and falls back to the first when the second is shorter. TunnelNetworkDx takes its position from
 * the first node of its first line that has nodes.
 */
using System.Collections.Generic;
using ValriLix.Dtm;

namespace DeepExLink
{
    /// <summary>
    /// Values are fixed explicitly, so the numbers stay stable in stored files.
    /// </summary>
    public enum SurfaceCategoryDx { Rough = 0, Excavated = 1 }

    /// <summary>Index of the program's wall type classes; no class of the program's catalogue (0 to 48) is a rock wall.</summary>
    public enum WallClassesIndex { RockWall = 49 }

    public class StageDx : DeepExEntity
    {
        /// <summary>
        /// The stage's terrain surfaces; SiteModelDx.ClearAllSurfaces empties this list and
        /// SurfaceSections for every stage.
        /// </summary>
        public List<SurfaceDx> Surfaces { get; set; } = new List<SurfaceDx>();
        public List<SurfaceSectionDx> SurfaceSections { get; set; } = new List<SurfaceSectionDx>();

        public void AddSurface(SurfaceDx s) { Surfaces.Add(s); }
        public void AddSurfaceSection(SurfaceSectionDx s) { SurfaceSections.Add(s); }
    }

    /// <summary>A ground surface: its triangulated terrain.</summary>
    public class SurfaceDx : DeepExEntity
    {
        public SurfaceCategoryDx SurfaceCategory { get; set; }
        public sDtmLite Terrain { get; set; } = new sDtmLite();
    }

    /// <summary>The ground line of a section across the walls, in parts left, between and right of them.</summary>
    public class SurfaceSectionDx : DeepExEntity
    {
        public class SurfaceSectionItemDx
        {
            public bool CapStart { get; set; }
            public bool CapEnd { get; set; }
            /// <summary>
            /// Which part of the section this item is (left of, between or right of the walls).
            /// </summary>
            public PositionSelectorDx Positioning { get; set; }
            public SurfaceCategoryDx SurfaceCategory { get; set; }
            /// <summary>
            /// The ground line of this part; CapStart and CapEnd flag its two ends.
            /// </summary>
            public Polyline3D SurfaceLine { get; set; } = new Polyline3D();
        }

        public List<SurfaceSectionItemDx> SectionItems { get; set; } = new List<SurfaceSectionItemDx>();
        public double WallDepthLeft { get; set; }
        public double WallDepthRight { get; set; }
    }

    public class GraphAxisDx
    {
        public enum GraphAxisDirectionType { X = 0, Y = 1 }
        public enum GraphAxisStyle { Orthogonal = 0, Parallel = 1 }

        public string Name { get; set; } = "";
        public string UnitName { get; set; } = "";
        public GraphAxisDirectionType Direction { get; set; }
        public GraphAxisStyle Style { get; set; }
        /// <summary>
        /// The kind of wale result this axis carries.
        /// </summary>
        public GraphDx.GraphAxisDefinitions.WalesResults GraphType { get; set; }
        /// <summary>Two values at each point, before and after it (as at a support).</summary>
        public bool hasBeforeAfterValues { get; set; }
        public bool hasUniqueValues { get; set; }
        public List<double> Values { get; set; } = new List<double>();
        public List<double> AfterValues { get; set; } = new List<double>();

        public void SetValues(double[] values)
        {
            // With one array, both lists get the same values, and hasBeforeAfterValues keeps
            // whatever it held before.
            Values = new List<double>(values);
            AfterValues = new List<double>(values);
        }

        /// <summary>
        /// The two arrays may differ in length; GetAfterValue covers indexes that AfterValues
        /// lacks.
        /// </summary>
        public void SetValues(double[] before, double[] after)
        {
            Values = new List<double>(before);
            AfterValues = new List<double>(after);
            hasBeforeAfterValues = true;
        }

        /// <summary>
        /// Throws ArgumentOutOfRangeException when i is outside Values.
        /// </summary>
        public double GetValue(int i) { return Values[i]; }
        /// <summary>
        /// With five values and three after-values, index 4 returns Values[4]; an index past Values
        /// itself still throws.
        /// </summary>
        public double GetAfterValue(int i) { return i < AfterValues.Count ? AfterValues[i] : Values[i]; }
    }

    /// <summary>A results graph drawn along its parent (a wale) for one stage.</summary>
    public class GraphDx : DeepExEntity
    {
        public class GraphAxisDefinitions
        {
            public enum WalesResults { L, W, QL, M, V, P, DY, Mcap, Vcap, StrChk, StrChkM, StrChkV }
        }

        public List<GraphAxisDx> Axes { get; set; } = new List<GraphAxisDx>();
        public int MainAxisIndex { get; set; }
        public string ParentTag { get; set; } = "";
        /// <summary>
        /// The stage whose results this graph shows.
        /// </summary>
        public int StageIndex { get; set; }

        public GraphAxisDx GetHorizontalAxis()
        {
            // The first axis running in X, or null when there is none.
            return Axes.Find(a => a.Direction == GraphAxisDx.GraphAxisDirectionType.X);
        }
    }

    public class SoilTypeDx : DeepExEntity
    {
        public int Type { get; set; }
        /// <summary>HTML colour.</summary>
        public string Color { get; set; } = "";
    }

    public class SptPointDx
    {
        public double Z { get; set; }
        public double SptN { get; set; }
        public double Spt1 { get; set; }
        public double Spt2 { get; set; }
        public double Spt3 { get; set; }
        public double RQD { get; set; }
    }

    public class SptRecordDx
    {
        public string Name { get; set; } = "";
        public string CompanyName { get; set; } = "";
        public string OperatorName { get; set; } = "";
        public double Efficiency { get; set; }
        public double TopElevation { get; set; }
        public double WaterElevation { get; set; }
        public List<SptPointDx> SptData { get; set; } = new List<SptPointDx>();
    }

    public class BoringDx : DeepExEntity
    {
        public class BoringLayerItemDx
        {
            public string SoilTag { get; set; } = "";
            public double Distance { get; set; }
        }

        public List<BoringLayerItemDx> Layers { get; set; } = new List<BoringLayerItemDx>();
        /// <summary>
        /// No initializer, so it is null until set.
        /// </summary>
        public SptRecordDx Spt { get; set; }
    }

    /// <summary>A tunnel's cross-section at a node: its outer outline and its openings.</summary>
    public class TunnelExtractedSection : DeepExEntity
    {
        public Polyline3D OuterPerimeter { get; set; } = new Polyline3D();
        public List<Polyline3D> InnerPerimeters { get; set; } = new List<Polyline3D>();
    }

    public class TunnelNodeDx : DeepExEntity
    {
        public Vertex Position { get; set; } = Vertex.Zero();
        public List<TunnelExtractedSection> extractedSectionList { get; set; } = new List<TunnelExtractedSection>();
    }

    public class TunnelLineDx : DeepExEntity
    {
        public List<TunnelNodeDx> tunnelNodes { get; set; } = new List<TunnelNodeDx>();
    }

    public class TunnelNetworkDx : DeepExEntity
    {
        public List<TunnelLineDx> TunnelLines { get; set; } = new List<TunnelLineDx>();

        /// <summary>Places the network at its first node, where it has one.</summary>
        public void SetPositionReference()
        {
            // Lines without nodes are skipped; if no line has a node, the position is left
            // unchanged.
            foreach (TunnelLineDx l in TunnelLines)
                if (l.tunnelNodes.Count > 0) { Transform.Position = Geometry.Copy(l.tunnelNodes[0].Position); return; }
        }
    }
}
