using System;
using System.Collections.Generic;
using System.Linq;

namespace DeepExLink
{
    /// <summary>A straight piece of a perimeter carrying items.</summary>
    public class SegmentDx : DeepExEntity
    {
        public List<WallItemDx> ItemList { get; set; } = new List<WallItemDx>();
        /// <summary>The whole segment is one item of one section.</summary>
        public bool useSingleSection { get; set; }
    }

    /// <summary>
    /// A wall segment: placed at its start node with its azimuth; local x runs along it from 0 to
    /// Dimension.x, y across its width Dimension.y; Dimension.z is the wall's length downwards.
    /// </summary>
    public class WallSegmentDx : SegmentDx
    {
        public string DefaultSectionTag { get; set; } = "";
        public string ParentPerimeterTag { get; set; } = "";
        public PositionSelectorDx Positioning { get; set; } = PositionSelectorDx.Whole;
        public string NodeTagStart { get; set; } = "";
        public string NodeTagEnd { get; set; } = "";
        public List<BracingLineDx> BraceLineList { get; set; } = new List<BracingLineDx>();
        public ItemKeyManagerDx itemKeyManager { get; set; } = new ItemKeyManagerDx();
        public ItemKeyManagerDx itemSecondaryKeyManager { get; set; } = new ItemKeyManagerDx();
        public int NextItemTagIndex { get; set; }

        public void SetupWallByNodeAndAzimuth(Vertex node, double azimuthDeg, double distance, double width, double length)
        {
            Transform.Position = Geometry.Copy(node);
            Geometry.SetAzimuth(Transform, azimuthDeg);
            Dimension = new Vertex(distance, width, length);
        }

        public void SetNodeTags(string startTag, string endTag)
        {
            NodeTagStart = startTag;
            NodeTagEnd = endTag;
        }

        public void SetPrefixes(string prefixMain, string prefixSecondary)
        {
            itemKeyManager.Prefix = prefixMain;
            itemSecondaryKeyManager.Prefix = prefixSecondary;
        }

        public void SetNextItemValue(int nextMain, int nextSecondary)
        {
            itemKeyManager.NextIndex = nextMain;
            itemSecondaryKeyManager.NextIndex = nextSecondary;
        }

        public Vertex GetStartPoint() { return Transform.Position; }
        public Vertex GetEndPoint() { return TransformLocalCoordsToWorld(new Vertex(Dimension.x, 0, 0)); }
        /// <summary>The wall's length downwards.</summary>
        public double GetLength() { return Dimension.z; }

        public Vertex TransformLocalCoordsToWorld(Vertex local) { return Geometry.LocalToWorld(Transform, local); }
        public Vertex TransformWorldCoordsToLocal(Vertex world) { return Geometry.WorldToLocal(Transform, world); }

        public List<WallItemDx> GetItemList() { return ItemList; }

        public WallItemDx GetItemByIndex(int index)
        {
            return index >= 0 && index < ItemList.Count ? ItemList[index] : null;
        }

        public WallItemDx GetItemByTag(string tag)
        {
            return ItemList.FirstOrDefault(i => i.Tag == tag);
        }

        public int GetIndexOfItem(string tag)
        {
            return ItemList.FindIndex(i => i.Tag == tag);
        }

        public BracingLineDx GetBraceLineByTag(string tag)
        {
            return BraceLineList.FirstOrDefault(b => b.Tag == tag);
        }

        /// <summary>Adds a bracing line; with replace, one of the same tag gives way to it.</summary>
        public void AddBraceLine(BracingLineDx line, bool replace)
        {
            if (replace) BraceLineList.RemoveAll(b => b.Tag == line.Tag);
            BraceLineList.Add(line);
        }

        /// <summary>Adds an item; with autoName it is named by the key managers. An item without a tag gets one.</summary>
        public void AddItem(WallItemDx item, bool autoName)
        {
            if (autoName) item.Name = (item.isSecondary ? itemSecondaryKeyManager : itemKeyManager).TakeNextName();
            if (string.IsNullOrEmpty(item.Tag) || GetItemByTag(item.Tag) != null)
                item.Tag = Tag + "_ITEM_" + (NextItemTagIndex++);
            item.LocalIndex = ItemList.Count;
            ItemList.Add(item);
        }

        /// <summary>
        /// Adds each template of the section as its own item at position plus the template's place
        /// in the section; secondary templates are named by the secondary manager where
        /// nameSecondary is set. The rotation is the segment's, whatever is passed.
        /// </summary>
        public List<WallItemDx> AddSectionItemsIndividualy(Vertex position, WallSectionDx section, Vertex rotation, bool nameSecondary, bool isAlternate)
        {
            var added = new List<WallItemDx>();
            for (int j = 0; j < section.WallItems.Count; j++)
            {
                WallSectionItemDx si = section.WallItems[j];
                WallTemplateDx t = si.GetTemplate();
                var item = new WallItemDx
                {
                    SectionTag = section.Tag,
                    SingleTemplateIndex = j,
                    isAlternate = isAlternate,
                    isSecondary = t != null && t.IsSecondary(),
                    Dimension = t == null ? Vertex.Zero() : Geometry.Copy(t.Dimension)
                };
                item.Transform.Position = position + si.Transform.Position;
                item.Name = (item.isSecondary && nameSecondary ? itemSecondaryKeyManager : itemKeyManager).TakeNextName();
                AddItem(item, false);
                added.Add(item);
            }
            return added;
        }

        /// <summary>One item of the section over the whole segment.</summary>
        public void SetSingleSection(string sectionTag)
        {
            useSingleSection = true;
            DefaultSectionTag = sectionTag;
            ItemList.Clear();
            WallSectionDx s = dbRef?.GetWallSectionByTag(sectionTag);
            var item = new WallItemDx
            {
                SectionTag = sectionTag,
                Name = itemKeyManager.getNameForIndex(1),
                Dimension = new Vertex(Dimension.x, s == null ? Dimension.y : s.DimensionNominal.y, Dimension.z)
            };
            AddItem(item, false);
        }

        /// <summary>Fills the segment with the section laid end to end from its start.</summary>
        public void AutoComplete(string sectionTag, bool resetCounter, bool nameSecondary)
        {
            WallSectionDx s = dbRef?.GetWallSectionByTag(sectionTag);
            if (s == null || s.DimensionNominal.x <= 0) return;
            Fill(s, 0.0, s.DimensionNominal.x, resetCounter, nameSecondary);
        }

        /// <summary>
        /// Fills the segment with the section at spacing 2 * halfSpacing, the first centred
        /// halfSpacing from the start.
        /// </summary>
        public void AutoComplete_DK(string sectionTag, bool resetCounter, bool nameSecondary, double halfSpacing)
        {
            WallSectionDx s = dbRef?.GetWallSectionByTag(sectionTag);
            if (s == null || halfSpacing <= 0) return;
            Fill(s, halfSpacing - s.DimensionNominal.x / 2, 2 * halfSpacing, resetCounter, nameSecondary);
        }

        private void Fill(WallSectionDx s, double start, double step, bool resetCounter, bool nameSecondary)
        {
            useSingleSection = false;
            DefaultSectionTag = s.Tag;
            ItemList.Clear();
            if (resetCounter) SetNextItemValue(1, 1);
            bool alternate = false;
            const double tol = 1e-6;
            for (double x = start; x + s.DimensionNominal.x <= Dimension.x + tol; x += step)
            {
                if (s.isItemsIndependent)
                    AddSectionItemsIndividualy(new Vertex(x, 0, 0), s, null, nameSecondary, alternate);
                else
                {
                    var item = new WallItemDx { SectionTag = s.Tag, isAlternate = alternate, Dimension = Geometry.Copy(s.DimensionNominal) };
                    item.Transform.Position = new Vertex(x, 0, 0);
                    AddItem(item, true);
                }
                if (s.hasAlternateForm) alternate = !alternate;
            }
            if (ItemList.Count > 0) ItemList[ItemList.Count - 1].isLast = true;
        }

        public void SortItemListByPosition()
        {
            ItemList = ItemList.OrderBy(i => i.Transform.Position.x).ToList();
        }

        /// <summary>Places each item set relative to another at that item's position plus its offset.</summary>
        public void UpdatePositions()
        {
            foreach (WallItemDx item in ItemList)
            {
                if (item.isRelativeTo == 0) continue;
                WallItemDx rel = GetItemByTag(item.RelativeItemTag);
                if (rel != null && rel != item) item.Transform.Position = rel.Transform.Position + item.RelativePosition;
            }
        }

        /// <summary>
        /// The reference points of its items (item position plus its section's reference point),
        /// only of sections whose wall type is in typeFilter (all where it is Nothing) and, with
        /// filterByElevation, only of items reaching the elevation (relative to the segment's top
        /// where useRelative is set).
        /// </summary>
        public List<Vertex> GetAllItemsReferencePoint(List<int> typeFilter, bool filterByElevation, double elevation, bool useRelative)
        {
            var result = new List<Vertex>();
            foreach (WallItemDx item in ItemList)
            {
                WallSectionDx s = item.GetWallSection();
                if (typeFilter != null && (s == null || !typeFilter.Contains(s.WallType))) continue;
                if (filterByElevation)
                {
                    double top = item.Transform.Position.z + (useRelative || item.useAbsoluteElevation ? 0 : Transform.Position.z);
                    double bottom = top - item.GetDimensions().z;
                    if (elevation > top || elevation < bottom) continue;
                }
                Vertex p = item.Transform.Position;
                result.Add(s == null ? Geometry.Copy(p) : p + s.GetReferencePoint());
            }
            return result;
        }

        /// <summary>
        /// Takes over another segment's items and settings (as saved); geometry only with
        /// copyGeometry; its bracing lines unless keepBraceLines.
        /// </summary>
        public void UpdatePropertiesFrom(WallSegmentDx other, bool copyItems, bool copyGeometry, bool keepBraceLines)
        {
            if (copyItems)
            {
                ItemList = other.ItemList;
                useSingleSection = other.useSingleSection;
                DefaultSectionTag = other.DefaultSectionTag;
                itemKeyManager = other.itemKeyManager;
                itemSecondaryKeyManager = other.itemSecondaryKeyManager;
                NextItemTagIndex = Math.Max(NextItemTagIndex, other.NextItemTagIndex);
            }
            if (copyGeometry)
            {
                Transform = other.Transform;
                Dimension = other.Dimension;
            }
            if (!keepBraceLines) BraceLineList = other.BraceLineList;
        }
    }
}
