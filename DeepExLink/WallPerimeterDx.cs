using System;
using System.Collections.Generic;

namespace DeepExLink
{
    /// <summary>A closed or open line of wall segments.</summary>
    public class WallPerimeterDx : DeepExEntity
    {
        public List<WallSegmentDx> WallSegments { get; set; } = new List<WallSegmentDx>();

        public void AddSegment(WallSegmentDx segment)
        {
            segment.ParentPerimeterTag = Tag;
            WallSegments.Add(segment);
        }

        /// <summary>Removes the segments not listed (where keepListed) or those listed.</summary>
        public void RemoveSegmentsByList(List<string> tags, bool keepListed)
        {
            WallSegments.RemoveAll(s => tags.Contains(s.Tag) != keepListed);
        }

        /// <summary>Puts the segment in place of its namesake, or adds it where there is none and addIfMissing.</summary>
        public void UpdateSegment(WallSegmentDx segment, bool addIfMissing)
        {
            int i = GetWallPerimeterIndexByTag(segment.Tag);
            segment.ParentPerimeterTag = Tag;
            if (i >= 0) WallSegments[i] = segment;
            else if (addIfMissing) WallSegments.Add(segment);
        }

        public WallSegmentDx GetWallSegmentByIndex(int index)
        {
            return index >= 0 && index < WallSegments.Count ? WallSegments[index] : null;
        }

        /// <summary>The index of its segment of that tag, or -1.</summary>
        public int GetWallPerimeterIndexByTag(string segmentTag)
        {
            return WallSegments.FindIndex(s => s.Tag == segmentTag);
        }

        /// <summary>
        /// Lowest and highest corner of the box around its segments: their ends in plan, from
        /// their tops down their lengths.
        /// </summary>
        public Vertex[] GetBounds3D()
        {
            var min = new Vertex(double.MaxValue, double.MaxValue, double.MaxValue);
            var max = new Vertex(double.MinValue, double.MinValue, double.MinValue);
            foreach (WallSegmentDx s in WallSegments)
            {
                foreach (Vertex p in new[] { s.GetStartPoint(), s.GetEndPoint() })
                {
                    min.x = Math.Min(min.x, p.x); min.y = Math.Min(min.y, p.y); min.z = Math.Min(min.z, p.z - s.GetLength());
                    max.x = Math.Max(max.x, p.x); max.y = Math.Max(max.y, p.y); max.z = Math.Max(max.z, p.z);
                }
            }
            if (WallSegments.Count == 0) { min = Vertex.Zero(); max = Vertex.Zero(); }
            return new[] { min, max };
        }
    }

    /// <summary>A line of bracing nodes on a wall segment, elevations relative to the wall top.</summary>
    public class BracingLineDx : DeepExEntity
    {
        public int Positioning { get; set; }
        public List<Vertex> PointsList { get; set; } = new List<Vertex>();

        public void AddNode(Vertex node)
        {
            PointsList.Add(node);
        }
    }
}
