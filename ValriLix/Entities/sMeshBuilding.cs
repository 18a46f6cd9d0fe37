using System.Collections.Generic;
using ValriLix.Dtm;

namespace ValriLix
{
    /// <summary>The mesh of a building: vertices in project and in geographic coordinates, and its triangles.</summary>
    public class sMeshBuilding
    {
        public List<sDtmVertexL> vertexList = new List<sDtmVertexL>();
        public List<sDtmVertexL> vertexGeoCoordList = new List<sDtmVertexL>();
        public List<sBuildingMeshTriangleL> triangleList = new List<sBuildingMeshTriangleL>();
    }

    /// <summary>A building mesh triangle with its values and colours at the corners and its normal.</summary>
    public class sBuildingMeshTriangleL : sDtmTriangleL
    {
        public double H1, H2, H3;
        public double Q1, Q2, Q3;
        public int Color1, Color2, Color3;
        public int Type;
        public sVector3 Normal;
    }
}
