using System.Collections.Generic;

namespace DeepExLink
{
    /// <summary>Where an item stands on a segment or a section across a wall line.</summary>
    public enum PositionSelectorDx { Left = 0, Whole = 1, Right = 2 }

    /// <summary>
    /// One pile or panel of a wall: its components inside a box of Dimension (x along the wall,
    /// y across it, z down its length) and the point it is placed by.
    /// </summary>
    public class WallTemplateDx : DeepExEntity
    {
        public ComponentCollectionDx Components { get; set; } = new ComponentCollectionDx();
        public Vertex ReferencePoint { get; set; } = Vertex.Zero();
        /// <summary>Shift across the wall of the alternate form of the template.</summary>
        public double AlternateOffset { get; set; }
        public bool AlternateUsesOffset { get; set; }
        public bool AlternateIsFlipped { get; set; }

        /// <summary>True where every component of the template is a secondary one.</summary>
        public bool IsSecondary()
        {
            List<FlexibleComponentDx> l = Components.ComponentList;
            return l.Count > 0 && l.TrueForAll(c => c.IsSecondary);
        }
    }

    /// <summary>A template placed in a wall section at its transform.</summary>
    public class WallSectionItemDx : DeepExEntity
    {
        public string TemplateTag { get; set; } = "";

        public WallTemplateDx GetTemplate()
        {
            return dbRef == null ? null : dbRef.GetWallTemplateByTag(TemplateTag);
        }
    }

    /// <summary>
    /// The repeating unit of a wall: the templates it lays out over its nominal size.
    /// </summary>
    public class WallSectionDx : DeepExEntity
    {
        /// <summary>Wall layouts; dk walls are generated at the section's spacing.</summary>
        public enum wallTypeOpt { standard = 0, alternating = 1, secant = 2, alternatingPair = 3, sheet = 4, dk = 5 }

        public int WallType { get; set; }
        public List<WallSectionItemDx> WallItems { get; set; } = new List<WallSectionItemDx>();
        public Vertex DimensionNominal { get; set; } = Vertex.Zero();
        public bool hasAlternateForm { get; set; }
        /// <summary>Its items go on a segment one by one rather than as one section item.</summary>
        public bool isItemsIndependent { get; set; }

        public void AddWallItem(WallSectionItemDx item)
        {
            WallItems.Add(item);
        }

        public WallSectionItemDx GetWallItem(int index)
        {
            return index >= 0 && index < WallItems.Count ? WallItems[index] : null;
        }

        public string getTag()
        {
            return Tag;
        }

        public string getName()
        {
            return string.IsNullOrEmpty(Name) ? Tag : Name;
        }

        /// <summary>The reference point of its first template, where it stands in the section.</summary>
        public Vertex GetReferencePoint()
        {
            WallSectionItemDx first = GetWallItem(0);
            if (first == null) return Vertex.Zero();
            WallTemplateDx t = first.GetTemplate();
            Vertex p = Geometry.Copy(first.Transform.Position) ?? Vertex.Zero();
            return t == null ? p : p + t.ReferencePoint;
        }
    }
}
