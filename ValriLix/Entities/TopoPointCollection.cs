/*
 * Keeps survey points in one public list, appended singly or as a batch; a null batch adds
 * nothing, and duplicates are kept.
 */
using System.Collections.Generic;
using ValriLix.Entities;

namespace ValriLix
{
    /// <summary>A set of survey points.</summary>
    public class TopoPointCollection
    {
        public List<sTopoPoint> Points = new List<sTopoPoint>();

        public void AddTopoPoint(sTopoPoint p)
        {
            Points.Add(p);
        }

        public void AddTopoPoints(IEnumerable<sTopoPoint> points)
        {
            if (points != null) Points.AddRange(points);
        }
    }
}
