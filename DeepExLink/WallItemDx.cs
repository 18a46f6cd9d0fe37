namespace DeepExLink
{
    /// <summary>
    /// One pile, panel or section placed on a wall segment, in the segment's local coordinates.
    /// </summary>
    public class WallItemDx : DeepExEntity
    {
        public string SectionTag { get; set; } = "";
        /// <summary>The template of the section this item stands for, or -1 for the whole section.</summary>
        public int SingleTemplateIndex { get; set; } = -1;
        public bool isAlternate { get; set; }
        public bool isSecondary { get; set; }
        public bool isDisabled { get; set; }
        public bool isLast { get; set; }
        public bool isManuallyModified { get; set; }
        public bool useLocalDef { get; set; }
        /// <summary>Its elevation is absolute rather than from the segment's top.</summary>
        public bool useAbsoluteElevation { get; set; }
        public string LayerTag { get; set; } = "";
        public int LocalIndex { get; set; }
        /// <summary>0: placed on the segment; otherwise placed at RelativePosition from the item RelativeItemTag.</summary>
        public int isRelativeTo { get; set; }
        public string RelativeItemTag { get; set; } = "";
        public Vertex RelativePosition { get; set; } = Vertex.Zero();
        public Vertex InitialOffsetFromReference { get; set; } = Vertex.Zero();

        public void setName(string name)
        {
            Name = name;
        }

        public string GetSectionTag()
        {
            return SectionTag;
        }

        public int GetTemplateIndex()
        {
            return SingleTemplateIndex;
        }

        public WallSectionDx GetWallSection()
        {
            return dbRef == null ? null : dbRef.GetWallSectionByTag(SectionTag);
        }

        /// <summary>
        /// Its own dimension where set; else its template's (a single-template item) or its
        /// section's nominal one.
        /// </summary>
        public Vertex GetDimensions()
        {
            if (Dimension != null && (Dimension.x != 0 || Dimension.y != 0 || Dimension.z != 0)) return Dimension;
            WallSectionDx s = GetWallSection();
            if (s == null) return Dimension ?? Vertex.Zero();
            if (SingleTemplateIndex >= 0)
            {
                WallTemplateDx t = s.GetWallItem(SingleTemplateIndex)?.GetTemplate();
                if (t != null) return t.Dimension;
            }
            return s.DimensionNominal;
        }
    }

    /// <summary>Names items by a prefix and a running number.</summary>
    public class ItemKeyManagerDx
    {
        public string Prefix { get; set; } = "";
        public int NextIndex { get; set; } = 1;

        public string getNameForIndex(int index)
        {
            return Prefix + index;
        }

        public int PeekNextIndex()
        {
            return NextIndex;
        }

        /// <summary>The name for the next number, which it then uses up.</summary>
        public string TakeNextName()
        {
            return getNameForIndex(NextIndex++);
        }
    }
}
