using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace ValriLix.Dtm
{
    /// <summary>A terrain model as stored: its vertices and triangles.</summary>
    public class sDtmLite
    {
        public List<sDtmVertexL> vertexList = new List<sDtmVertexL>();
        public List<sDtmTriangleL> triangleList = new List<sDtmTriangleL>();

        /// <summary>The model in the XML file, or Nothing.</summary>
        public static sDtmLite importFromXML(string fileName)
        {
            try
            {
                using (var r = new StreamReader(fileName))
                    return (sDtmLite)new XmlSerializer(typeof(sDtmLite)).Deserialize(r);
            }
            catch (Exception) { return null; }
        }

        /// <summary>
        /// Numbers the triangles by their place in the list and turns them all counterclockwise
        /// (clockwise where counterclockwise is False).
        /// </summary>
        public void normalizeTriangles(bool counterclockwise)
        {
            for (int i = 0; i < triangleList.Count; i++)
            {
                sDtmTriangleL t = triangleList[i];
                t.id = i;
                if (t.isClockwise(vertexList) == counterclockwise) { int v = t.v1; t.v1 = t.v2; t.v2 = v; }
            }
        }
    }
}
