/*
 * Tests whether a ray meets a triangle using the Möller–Trumbore method, with Cross and Dot as its
 * vector helpers.
 */
using System.Collections.Generic;
using DeepExLink;

namespace DeepEx2
{
    public static class RayCasting
    {
        private static double EPSILON = 0.0000001; //determines precision of ray casting

        //decides whether rayVector is torwards triangle, rayVector's origin is at rayOrigin. From khronos.org
        public static bool RayIntersectsTriangle(Vertex rayOrigin, Vertex rayVector, List<Vertex> inTriangle, out Vertex outIntersectionPoint, bool checkWholeLine)
        {
            // Only the first three vertices are used. t is measured in lengths of rayVector, so
            // rayVector need not be normalised, and checkWholeLine also accepts hits at or behind
            // rayOrigin.
            outIntersectionPoint = Vertex.Zero();

            Vertex vertex0 = inTriangle[0];
            Vertex vertex1 = inTriangle[1];
            Vertex vertex2 = inTriangle[2];

            Vertex edge1 = new Vertex();
            Vertex edge2 = new Vertex();

            Vertex h = new Vertex();
            Vertex s = new Vertex();
            Vertex q = new Vertex();

            edge1 = vertex1 - vertex0;
            edge2 = vertex2 - vertex0;
            h = Cross(rayVector, edge2);
            double a = Dot(edge1, h);

            // A value of a near zero means the ray runs parallel to the triangle's plane.
            if (a > -EPSILON && a < EPSILON)
                return false;

            double f = 1 / a;
            s = rayOrigin - vertex0;
            double u = f * (Dot(s, h));
            

            // u and v are barycentric coordinates, and the hit is inside the triangle only when u,
            // v and u plus v all lie within 0 to 1.
            if (u < 0.0 || u > 1.0)
                return false;

            

            q = Cross(s, edge1);
            double v = f * Dot(rayVector, q);
            if (v < 0.0 || (u + v) > 1.0) 
                return false;
           

            double t = f* Dot(edge2, q);

            // ray intersection
            if(t > EPSILON || checkWholeLine)
            {
                outIntersectionPoint = new Vertex((rayVector.x * t ) + rayOrigin.x,(rayVector.y * t) + rayOrigin.y, (rayVector.z * t)  + rayOrigin.z);
                return true;
            }
            else
                return false;

        }

        public static Vertex Cross(Vertex a, Vertex b)
        {
            // Right-handed: Cross((1,0,0), (0,1,0)) gives (0,0,1).
            return new Vertex((a.y * b.z) - (a.z * b.y), (a.z * b.x) - (a.x * b.z), (a.x * b.y) - (a.y * b.x));
        }

        public static double Dot(Vertex a, Vertex b)
        {
            return (a.x * b.x) + (a.y * b.y) + (a.z * b.z);
        }

    }
}
