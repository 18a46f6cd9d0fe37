using System.Collections.Generic;
using DeepEx2;
using DeepExLink;
using Xunit;

namespace DeepEx2.Tests
{
    public class GeometryTests
    {
        [Fact]
        public void RayIntersectsTriangle_ForwardAndWholeLine()
        {
            List<Vertex> tri = new List<Vertex> { new Vertex(0, 0, 0), new Vertex(1, 0, 0), new Vertex(0, 1, 0) };
            Vertex o = new Vertex(0.2, 0.3, 1);
            Vertex hit;

            Assert.True(RayCasting.RayIntersectsTriangle(o, new Vertex(0, 0, -2), tri, out hit, false));
            Assert.Equal(0.2, hit.x, 9); Assert.Equal(0.3, hit.y, 9); Assert.Equal(0.0, hit.z, 9);

            // triangle behind the origin: only the whole-line check finds it
            Assert.False(RayCasting.RayIntersectsTriangle(o, new Vertex(0, 0, 1), tri, out hit, false));
            Assert.True(RayCasting.RayIntersectsTriangle(o, new Vertex(0, 0, 1), tri, out hit, true));
            Assert.Equal(0.0, hit.z, 9);

            // outside the triangle, and parallel to its plane
            Assert.False(RayCasting.RayIntersectsTriangle(new Vertex(0.8, 0.8, 1), new Vertex(0, 0, -1), tri, out hit, true));
            Assert.False(RayCasting.RayIntersectsTriangle(o, new Vertex(1, 0, 0), tri, out hit, true));
        }

        [Fact]
        public void TiebackCones_IntersectAndClearance()
        {
            // two tiebacks crossing 1 apart at mid-length, where each cone has radius 1
            Vertex o1 = new Vertex(0, 0, 0), e1 = new Vertex(10, 0, 0);
            Assert.True(TiebackIntersectionTest.ConesIntersect(o1, e1, 2, new Vertex(5, -5, 1), new Vertex(5, 5, 1), 2));
            Assert.False(TiebackIntersectionTest.ConesIntersect(o1, e1, 2, new Vertex(5, -5, 10), new Vertex(5, 5, 10), 2));
            // skew, not perpendicular: closest axis points 2.5 apart, local radii 0.8 + 1.0
            Assert.False(TiebackIntersectionTest.ConesIntersect(o1, e1, 2, new Vertex(0, -4, 2.5), new Vertex(8, 4, 2.5), 2));
            Assert.True(TiebackIntersectionTest.ConesIntersect(o1, e1, 2, new Vertex(0, -4, 1.5), new Vertex(8, 4, 1.5), 2));

            // true means the point lies within cone radius (1 at x=5) plus clearance
            Assert.True(TiebackIntersectionTest.PointLacksClearanceFromCone(o1, e1, 2, new Vertex(5, 1.4, 0), 0.5));
            Assert.False(TiebackIntersectionTest.PointLacksClearanceFromCone(o1, e1, 2, new Vertex(5, 1.6, 0), 0.5));
            Assert.False(TiebackIntersectionTest.PointLacksClearanceFromCone(o1, e1, 2, new Vertex(11, 0, 0), 0.5));

            // inclined tieback of length 10: axis points 2.6 apart with local radii 0.36 + 1.0, so
            // the taper applies however the distances round; a zero-length tieback meets nothing
            Vertex e2 = new Vertex(8, 0, -6);
            Assert.False(TiebackIntersectionTest.ConesIntersect(o1, e2, 2, new Vertex(3, -6, 1), new Vertex(3, 6, 1), 2));
            Assert.True(TiebackIntersectionTest.PointLacksClearanceFromCone(o1, e2, 2, new Vertex(3, 0, 1), 2.5));
            Assert.False(TiebackIntersectionTest.ConesIntersect(o1, e1, 2, new Vertex(5, 10, 0), new Vertex(5, 10, 0), 2));
        }
    }
}
