using System.Collections.Generic;
using ValriLix.Dtm;

namespace dxSectionTriangulator.CalnotoCadExtras
{
    /// <summary>
    /// A triangulated section as the triangulator hands it back; its XML is that of the terrain
    /// models of the program (vertexList, triangleList), which read it.
    /// </summary>
    public class sDtmLite
    {
        public List<sDtmVertexL> vertexList = new List<sDtmVertexL>();
        public List<sDtmTriangleL> triangleList = new List<sDtmTriangleL>();
    }
}
