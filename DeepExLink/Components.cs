using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace DeepExLink
{
    /// <summary>
    /// A part of a wall template, wale or support (concrete, beam, sheet, lagging, rebars,
    /// hydraulic pieces), placed by its transform inside its owner.
    /// </summary>
    [XmlInclude(typeof(ConcreteTypeDx)), XmlInclude(typeof(BeamTypeDx)), XmlInclude(typeof(SheetTypeDx)),
     XmlInclude(typeof(LaggingTypeDx)), XmlInclude(typeof(RebarCollectionDx)), XmlInclude(typeof(HydraulicComponentDx)), XmlInclude(typeof(SlabTypeDx))]
    public class FlexibleComponentDx : DeepExEntity
    {
        public bool IsSecondary { get; set; }
        public double DistanceFromStart { get; set; }
    }

    public class ConcreteTypeDx : FlexibleComponentDx
    {
        public enum ConcreteShapeType { Rectangular = 0, Rectpile = 1, Tshape = 2, Ushape = 3, Roundpile = 4 }

        public ConcreteShapeType Type { get; set; }
        public double H { get; set; }
        public double Bf { get; set; }
        public double Tf { get; set; }
        public double Tw { get; set; }
        public double Dinside { get; set; }
    }

    public class BeamTypeDx : FlexibleComponentDx
    {
        public int Type { get; set; }
        public string SectionTag { get; set; } = "";
        public bool isLinear { get; set; }
        public bool isAnchoredAtStart { get; set; }
        public bool isAnchoredAtEnd { get; set; }

        /// <summary>The beam section named by SectionTag in the project database.</summary>
        public BeamSectionDx GetSection()
        {
            return dbRef == null ? null : dbRef.GetBeamSectionByTag(SectionTag);
        }

        /// <summary>The beam's length, its x dimension.</summary>
        public double GetLength()
        {
            return Dimension.x;
        }
    }

    public class SheetTypeDx : FlexibleComponentDx
    {
        public string Designation { get; set; } = "";
        public string Interlock { get; set; } = "";
        public string Shape { get; set; } = "";
        public double b { get; set; }
        public double h { get; set; }
        public double Tf { get; set; }
        public double Tw { get; set; }
        public double Alpha { get; set; }
        public bool HasPolyline { get; set; }
        public Polyline3D CustomGeneratorLine { get; set; }
    }

    public class LaggingTypeDx : FlexibleComponentDx
    {
        public int Type { get; set; }
        public double Length { get; set; }
        public double Thickness { get; set; }
    }

    public class RebarPositionedDx
    {
        public string Designation { get; set; } = "";
        public double Diameter { get; set; }
        public Vertex Position { get; set; } = Vertex.Zero();
    }

    public class RebarShearPositionedDx : RebarPositionedDx
    {
    }

    public class RebarCollectionDx : FlexibleComponentDx
    {
        public List<RebarPositionedDx> RebarItems { get; set; } = new List<RebarPositionedDx>();
        public List<RebarShearPositionedDx> RebarShearItems { get; set; } = new List<RebarShearPositionedDx>();
    }

    public class HydraulicComponentDx : FlexibleComponentDx
    {
        public enum HydraulicComponentDxType { mainBeam = 0, innerBeam = 1, outerBeam = 2, transitionBeam = 3, pinConnector = 4, connectorPlate = 5, strutConnectorHoriz = 6 }

        public HydraulicComponentDxType Type { get; set; }
        public double Length { get; set; }
        public double LengthFull { get; set; }
        public bool usePosition { get; set; }
        public bool isReverse { get; set; }
    }

    /// <summary>The components of an owner, with look-ups by kind.</summary>
    public class ComponentCollectionDx
    {
        public List<FlexibleComponentDx> ComponentList { get; set; } = new List<FlexibleComponentDx>();

        public void AddComponent(FlexibleComponentDx component)
        {
            ComponentList.Add(component);
        }

        public void Clear()
        {
            ComponentList.Clear();
        }

        public List<ConcreteTypeDx> GetConcretes() { return ComponentList.OfType<ConcreteTypeDx>().ToList(); }
        public List<BeamTypeDx> GetBeams() { return ComponentList.OfType<BeamTypeDx>().ToList(); }
        public List<SheetTypeDx> GetSheetPiles() { return ComponentList.OfType<SheetTypeDx>().ToList(); }
        public List<LaggingTypeDx> GetLaggings() { return ComponentList.OfType<LaggingTypeDx>().ToList(); }
        public List<RebarCollectionDx> GetRebars() { return ComponentList.OfType<RebarCollectionDx>().ToList(); }
        public List<HydraulicComponentDx> GetHydraulicComponents() { return ComponentList.OfType<HydraulicComponentDx>().ToList(); }
    }

    /// <summary>A steel beam's cross-section (H, flanges, web, plate).</summary>
    public class BeamSectionDx : DeepExEntity
    {
        public int Type { get; set; }
        public double H { get; set; }
        public double Bf { get; set; }
        public double Tf { get; set; }
        public double Tw { get; set; }
        public double Tp { get; set; }
    }

    /// <summary>
    /// The connector at an end of a hydraulic strut: its plate (type, width B, depth D, thickness
    /// tP) and the number of plates on the strut and on the wall side.
    /// </summary>
    public class StrutConnector : DeepExEntity
    {
        public string Id { get; set; }
        public int Type { get; set; }
        public double B { get; set; }
        public double D { get; set; }
        public double tP { get; set; }
        public int PlateCountStrut { get; set; }
        public int PlateCountWall { get; set; }
    }

    /// <summary>
    /// The beams and connectors of a hydraulic strut or wale: main, inner, outer and transition
    /// beams, and the connectors at the ends.
    /// </summary>
    public class HydraulicSectionDx : DeepExEntity
    {
        public BeamSectionDx BeamMain { get; set; }
        public BeamSectionDx BeamInner { get; set; }
        public BeamSectionDx BeamOuter { get; set; }
        public BeamSectionDx BeamTransition { get; set; }
        public StrutConnector ConnectorStart { get; set; }
        public StrutConnector ConnectorEnd { get; set; }

        /// <summary>0 main, 1 inner, 2 outer, 3 transition.</summary>
        public BeamSectionDx GetBeamSectionByType(int type)
        {
            switch (type)
            {
                case 0: return BeamMain;
                case 1: return BeamInner;
                case 2: return BeamOuter;
                case 3: return BeamTransition;
                default: return null;
            }
        }

        /// <summary>
        /// The widest of its beams: across the flanges (Bf), or across the depth (H) when the
        /// member is rotated.
        /// </summary>
        public double GetMaxWidth(bool rotated)
        {
            double w = 0;
            foreach (BeamSectionDx b in new[] { BeamMain, BeamInner, BeamOuter, BeamTransition })
                if (b != null) w = System.Math.Max(w, rotated ? b.H : b.Bf);
            foreach (StrutConnector c in new[] { ConnectorStart, ConnectorEnd })
                if (c != null) w = System.Math.Max(w, rotated ? c.D : c.B);
            return w;
        }
    }
}
