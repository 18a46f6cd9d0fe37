using System.Collections.Generic;
using System.Linq;

namespace DeepExLink
{
    /// <summary>
    /// The project's shared definitions that entities refer to by tag: wall templates and
    /// sections, beam, concrete, hydraulic and wale sections, surfaces and nodes.
    /// </summary>
    public class DeepExRefTypeDatabase
    {
        public List<WallTemplateDx> WallTemplateList { get; set; } = new List<WallTemplateDx>();
        public List<WallSectionDx> WallSectionList { get; set; } = new List<WallSectionDx>();
        public List<BeamSectionDx> BeamSectionList { get; set; } = new List<BeamSectionDx>();
        public List<ConcreteTypeDx> ConcreteSectionList { get; set; } = new List<ConcreteTypeDx>();
        public List<HydraulicSectionDx> HydraulicSectionList { get; set; } = new List<HydraulicSectionDx>();
        public List<WaleSectionDx> WaleSectionList { get; set; } = new List<WaleSectionDx>();
        public List<SurfaceDx> SurfaceList { get; set; } = new List<SurfaceDx>();
        public List<NodeDx> NodeList { get; set; } = new List<NodeDx>();
        public List<SurfaceSectionDx> SurfaceSectionList { get; set; } = new List<SurfaceSectionDx>();
        /// <summary>The project's plan extents (lower and upper corner).</summary>
        public ProjectExtendsDx ProjectExtends { get; set; } = new ProjectExtendsDx();
        public GlobalSettingsDx GlobalSettings { get; set; } = new GlobalSettingsDx();

        private static void AddOrReplace<T>(List<T> list, T item) where T : DeepExEntity
        {
            int i = list.FindIndex(x => x.Tag == item.Tag);
            if (i >= 0) list[i] = item; else list.Add(item);
        }

        public void AddWallTemplate(WallTemplateDx t) { WallTemplateList.Add(t); }
        public void AddWallSection(WallSectionDx s) { WallSectionList.Add(s); }
        public void AddHydraulicSection(HydraulicSectionDx s) { AddOrReplace(HydraulicSectionList, s); }
        public void AddWaleSection(WaleSectionDx s) { AddOrReplace(WaleSectionList, s); }
        /// <summary>Adds the beam section, or replaces the one of the same tag.</summary>
        public void UpdateBeamSection(BeamSectionDx s) { AddOrReplace(BeamSectionList, s); }
        /// <summary>Adds the concrete section, or replaces the one of the same tag.</summary>
        public void UpdateConcreteSection(ConcreteTypeDx s) { AddOrReplace(ConcreteSectionList, s); }
        public void AddSurface(SurfaceDx s) { SurfaceList.Add(s); }
        public void AddNode(NodeDx n) { NodeList.Add(n); }
        /// <summary>Adds the surface section, or replaces the one of the same tag.</summary>
        public void AddSurfaceSection(SurfaceSectionDx s) { AddOrReplace(SurfaceSectionList, s); }

        public void ClearWallDefinitions()
        {
            WallTemplateList.Clear();
            WallSectionList.Clear();
        }

        public void ResetSurfaces() { SurfaceList.Clear(); }
        public void ResetNodes() { NodeList.Clear(); }

        public WallTemplateDx GetWallTemplateByTag(string tag) { return WallTemplateList.FirstOrDefault(x => x.Tag == tag); }
        public WallSectionDx GetWallSectionByTag(string tag) { return WallSectionList.FirstOrDefault(x => x.Tag == tag); }
        public int GetWallSectionIndexByTag(string tag) { return WallSectionList.FindIndex(x => x.Tag == tag); }

        public WallSectionDx GetWallSectionByIndex(int index)
        {
            return index >= 0 && index < WallSectionList.Count ? WallSectionList[index] : null;
        }

        public BeamSectionDx GetBeamSectionByTag(string tag) { return BeamSectionList.FirstOrDefault(x => x.Tag == tag); }
        public HydraulicSectionDx GetHydraulicSectionByTag(string tag) { return HydraulicSectionList.FirstOrDefault(x => x.Tag == tag); }
        public WaleSectionDx GetWaleSectionByTag(string tag) { return WaleSectionList.FirstOrDefault(x => x.Tag == tag); }
        public NodeDx GetNodeByTag(string tag) { return NodeList.FirstOrDefault(x => x.Tag == tag); }
    }

    /// <summary>Lower (ExtendsMin) and upper (ExtendsMax) corners of the project's extents.</summary>
    public class ProjectExtendsDx
    {
        public Vertex ExtendsMin { get; set; } = new Vertex();
        public Vertex ExtendsMax { get; set; } = new Vertex();
    }

    /// <summary>Settings that hold for the whole project: the program's unit system code.</summary>
    public class GlobalSettingsDx
    {
        public int UnitSystem { get; set; }
    }
}
