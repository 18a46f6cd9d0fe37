using System.Collections.Generic;
using System.Xml.Serialization;

namespace dxSectionTriangulator.CalnotoCadExtras
{
    /// <summary>
    /// What the triangulator reads of the program's section generator, by the same XML names:
    /// the section's outer bound, its ground and water lines, and the grid steps (x along the
    /// section, y elevation).
    /// </summary>
    public class deepSectionGenerator
    {
        public SectionPolyline outerBound { get; set; } = new SectionPolyline();
        public List<SectionPolyline> surfacesLeft { get; set; } = new List<SectionPolyline>();
        public List<SectionPolyline> surfacesMid { get; set; } = new List<SectionPolyline>();
        public List<SectionPolyline> surfacesRight { get; set; } = new List<SectionPolyline>();
        public List<SectionPolyline> waterSurfaces { get; set; } = new List<SectionPolyline>();
        public double stepHorizontal { get; set; } = 2.5;
        public double stepVertical { get; set; } = 2.5;
    }

    [XmlType("sPolylineType")]
    public class SectionPolyline
    {
        [XmlArrayItem("sPolylineVertexType")]
        public List<SectionVertex> vertex { get; set; } = new List<SectionVertex>();
        public bool closed { get; set; }
    }

    public class SectionVertex
    {
        public double x { get; set; }
        public double y { get; set; }
    }
}
