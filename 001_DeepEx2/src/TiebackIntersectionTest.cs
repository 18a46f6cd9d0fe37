/*
 * Clash tests for cones whose radius grows from zero at the origin to the given radius at the end.
 * ConesIntersect finds the closest points of the two axis segments through DistBetweenLines, which
 * solves a two-by-two linear system for the line parameters and clamps each point onto its segment
 * with ClampPointToLine. It then interpolates each cone's radius at its closest point and reports
 * a clash when the gap is no more than the two radii together. PointLacksClearanceFromCone applies
 * the same radius rule to a single point projected onto one axis.
 */
using System;
using DeepExLink;

namespace DeepEx2
{
    public static class TiebackIntersectionTest
    {

        public static Boolean ConesIntersect(Vertex origin1, Vertex end1, Double radius1, Vertex origin2, Vertex end2, Double radius2)
        {

            Line l1 = new Line();
            l1.Start = origin1;
            l1.End = end1;

            Line l2 = new Line();
            l2.Start = origin2;
            l2.End = end2;

            // Null comes back when the solver meets an exactly zero pivot, which happens for a
            // zero-length axis or for parallel axes when rounding does not intervene; such pairs
            // count as not intersecting.
            Line lineBetweenCones = DistBetweenLines(l1, l2);

            if (lineBetweenCones != null)
            {
                Vertex conePnt1 = lineBetweenCones.Start;
                Vertex conePnt2 = lineBetweenCones.End;

                // slope1 is the length of the axis, not a gradient.
                Double slope1 = origin1.DistanceToVertex3D(end1);

                Double distToStart1 = origin1.DistanceToVertex3D(conePnt1);
                Double distToEnd1 = end1.DistanceToVertex3D(conePnt1);

                // The full end radius stands whenever the point fails the segment test or the axis
                // has zero length.
                Double currRad1 = radius1;

                // The point lies on the segment when neither distance exceeds the length. For
                // example, a point 2 along an axis of length 8 with end radius 1 gets radius 0.25.
                if (distToStart1 <= slope1 && distToEnd1 <= slope1)
                {
                    if (slope1 > 0.0)
                    {
                        currRad1 = (distToStart1 / slope1) * radius1;
                    }
                }

                Double slope2 = origin2.DistanceToVertex3D(end2);

                Double distToStart2 = origin2.DistanceToVertex3D(conePnt2);
                Double distToEnd2 = end2.DistanceToVertex3D(conePnt2);

                Double currRad2 = radius2;

                if (distToStart2 <= slope2 && distToEnd2 <= slope2)
                {
                    if (slope2 > 0.0)
                    {
                        currRad2 = (distToStart2 / slope2) * radius2;
                    }
                }



                // Touching counts: a gap exactly equal to the two local radii together returns
                // true.
                Double distBetweenConsePoints = conePnt1.DistanceToVertex3D(conePnt2);

                if (distBetweenConsePoints <= currRad1 + currRad2)
                {

                    return true;
                }
                else
                    return false;
            }
            else
                return false;

        }

        /// <summary>
        /// Returns true when pnt is within radius plus clearance of the cone axis, that is, when
        /// the clearance is violated.
        /// </summary>
        public static Boolean PointLacksClearanceFromCone(Vertex origin, Vertex end, Double radius, Vertex pnt, Double clearance)
        {
            // Unnormalised axis direction d; the projection below divides by its squared length.
            Vertex planeLineNorm = (end - origin);


            // Orthogonal projection of pnt onto the infinite axis line: origin plus ((pnt -
            // origin)·d / d·d) times d.
            Vertex conePoint =  origin + (RayCasting.Dot((pnt - origin), planeLineNorm) / RayCasting.Dot(planeLineNorm, planeLineNorm)) * planeLineNorm;

            Double slope = origin.DistanceToVertex3D(end);

            Double distToStart = origin.DistanceToVertex3D(conePoint);
            Double distToEnd = end.DistanceToVertex3D(conePoint);

            // A point that projects before origin or past end is reported as having clearance,
            // however close it is.
            if (distToStart <= slope && distToEnd <= slope)
            {
                Double currRad = radius;

                if (slope > 0.0)
                {
                    currRad = (distToStart / slope) * radius;
                }

                // Example: with an axis from (0,0,0) to (10,0,0), radius 2, clearance 1 and pnt
                // (5,1,0), the projection is (5,0,0), the local radius is 1 and the distance is 1,
                // which is within 2, so the result is true.
                Double distBetweenConsePoints = conePoint.DistanceToVertex3D(pnt);
                if (distBetweenConsePoints <= currRad + clearance)
                {

                    return true;
                }
                else
                {
                    return false;
                }
            }
            else
                return false;
        }


        /// <summary>
        /// Returns the segment that joins the closest points of the two lines; each point is found
        /// on its infinite line and then clamped onto its own segment. Returns null when the system
        /// has no unique solution.
        /// </summary>
        private static Line DistBetweenLines(Line l1, Line l2)
        {
            Vertex L1A = l1.Start;
            Vertex L1B = l1.End;
            Vertex L2C = l2.Start;
            Vertex L2D = l2.End;

            /*
             * Equations -
             * r = a + tb
             * r = c + sd
             * ra = x
             * rc = y
             * 
             * 
             * t = (x.Dot(b) - a.Dot(b)) / (-b.Squared)
             * s = (x.Dot(d) - c.Dot(d)) / (-d.Squared)
             * 
             * t1 = (x.Dot(b) / -b.Squared) + (a.Dot(b) / -b.Squared);
             * s1 = (x.Dot(d) / -d.Squared) + (c.Dot(d) / -d.Squared);
             * 
             * 
             */

            // use t1 and s1 - create a matrix to run
            // column 1 = t.Dot(t), column 2 = t.Squared * -1, and column 3 = t.Dot(x) - t.Dot(a)
            // column 1 = s.Dot(s), column 2 = s.Dot(t) * -1, and column 3 = s.Dot(x) - s.Dot(c)

            Vertex N = L1B - L1A;
            Vertex M = L2D - L2C;
            double dotNM = N.x * M.x + N.y * M.y + N.z * M.z;
            double dotNN = -System.Math.Pow(N.x, 2) - System.Math.Pow(N.y, 2) - System.Math.Pow(N.z, 2);
            double col3up = (N.x * (L2C.x - L1A.x) ) + (N.y * (L2C.y - L1A.y)) + (N.z * (L2C.z - L1A.z));

            double dotMM = Math.Pow(M.x, 2) + Math.Pow(M.y, 2) + Math.Pow(M.z, 2);
            double dotMN = -(N.x * M.x) - (N.y * M.y) - (N.z * M.z);
            double col3dwn = (M.x * (L2C.x - L1A.x)) + (M.y * (L2C.y - L1A.y)) + (M.z * (L2C.z - L1A.z));

            double[,] equ = { { dotNM, dotNN, -col3up }, { dotMM, dotMN, -col3dwn } };
            int rc = equ.GetUpperBound(0) + 1;

            // solve equations
            // swap rows so the the diagonal of the matrix is non-zero
            // what this means is equation[0,0] != 0, equation[1,1] != 0, equation[2,2] != 0, etc
            for (int i = 0; i < rc - 1; ++i)
            {
                // The first pivot is N·M, so it is zero when the axes are perpendicular, and the
                // rows are then swapped to bring M·M into place.
                if (equ[i, i] == 0)
                {
                    int j = i + 1; // use the position after the non-zero number
                    for (; j < rc; ++j)
                    {
                        if (equ[j, i] != 0)
                        {
                            break;
                        }
                    }
                    if (j < rc && equ[j, i] != 0)
                    {
                        double[] temp = new double[rc + 1];
                        for (int k = 0; k < rc + 1; ++k)
                        {
                            temp[k] = equ[j, k];
                            equ[j, k] = equ[i, k];
                            equ[i, k] = temp[k];
                        }
                    }
                    else
                    {
                        // No row has a nonzero entry in this column, so the system has no unique
                        // solution.
                        return null;
                    }
                }
            }

            // put into reduced row echelon form
            // column 1 = 1, column 2 = 0
            for (int i = 0; i < rc - 1; ++i)
            {
                for (int j = i + 1; j < rc; ++j)
                {
                    double coef1 = equ[i, i];
                    double coef2 = equ[j, i];
                    for (int k = 0; k < rc + 1; ++k)
                    {
                        // Cross-multiplies instead of dividing, so the row is scaled by the pivot
                        // and not normalised; only the back substitution below divides.
                        equ[j, k] = ((equ[j, k]) * coef1) - ((equ[i, k]) * coef2);
                    }
                }
            }

            // read the answers
            // these are the answers to t1 and s1
            for (int i = rc - 1; i >= 0; --i)
            {


                double div = equ[i, i];
                // Without a row swap, equ[1,1] is now N·N × M·M minus (N·M)², which is zero for
                // parallel axes in exact arithmetic; only an exact zero is caught here.
                if (div == 0)
                    return null;

                for (int k = 0; k < rc + 1; ++k)
                {
                    equ[i, k] = equ[i, k] / div;
                }

                for (int j = 0; j < i; ++j)
                {
                    // Back substitution: once x1 is known, its term is removed from the upper row.
                    equ[j, rc] = equ[j, rc] - (equ[j, i] * equ[i, rc]);
                    equ[j, i] = 0;
                }
            }

            double soln1 = equ[0, 2];
            double soln2 = equ[1, 2];

            // r = a + tb
            // r = c + sd
            Vertex p1 = new Vertex( L1A.x + (soln2*N.x), L1A.y + (soln2 * N.y), L1A.z + (soln2 * N.z) ); 
            Vertex p2 = new Vertex( L2C.x + (soln1 * M.x), L2C.y + (soln1 * M.y), L2C.z + (soln1 * M.z) ); 

            // Each point is clamped on its own, and the other point is not recomputed afterwards.
            Vertex clP1 = ClampPointToLine(p1, l1);
            Vertex clP2 = ClampPointToLine(p2, l2);
            Line returnLine = new Line();
            returnLine.Start = clP1;
            returnLine.End = clP2;
            return returnLine;
        }


        /// <summary>
        /// Clamps each coordinate into the segment's bounding box. For a point already on the line
        /// this is the same as clamping its parameter to 0..1: on a line from (0,0,0) to (4,2,0),
        /// the point (6,3,0) at t 1.5 becomes the end (4,2,0).
        /// </summary>
        private static Vertex ClampPointToLine(Vertex pointToClamp, Line lineToClampTo)
        {
            Vertex returnPoint = new Vertex();
            Double minX = 0.0;
            Double minY = 0.0;
            Double minZ = 0.0;
            Double maxX = 0.0;
            Double maxY = 0.0;
            Double maxZ = 0.0;
            //work out the min and max values of the line.
            if (lineToClampTo.Start.x <= lineToClampTo.End.x)
            {
                minX = lineToClampTo.Start.x;
                maxX = lineToClampTo.End.x;
            }
            else
            {
                minX = lineToClampTo.End.x;
                maxX = lineToClampTo.Start.x;
            }
            if (lineToClampTo.Start.y <= lineToClampTo.End.y)
            {
                minY = lineToClampTo.Start.y;
                maxY = lineToClampTo.End.y;
            }
            else
            {
                minY = lineToClampTo.End.y;
                maxY = lineToClampTo.Start.y;
            }
            if (lineToClampTo.Start.z <= lineToClampTo.End.z)
            {
                minZ = lineToClampTo.Start.z;
                maxZ = lineToClampTo.End.z;
            }
            else
            {
                minZ = lineToClampTo.End.z;
                maxZ = lineToClampTo.Start.z;
            }
            //clamp point
            returnPoint.x = (pointToClamp.x < minX) ? minX : ((pointToClamp.x > maxX) ? maxX : pointToClamp.x);
            returnPoint.y = (pointToClamp.y < minY) ? minY : ((pointToClamp.y > maxY) ? maxY : pointToClamp.y);
            returnPoint.z = (pointToClamp.z < minZ) ? minZ : ((pointToClamp.z > maxZ) ? maxZ : pointToClamp.z);
            return returnPoint;
        }


        /// <summary>
        /// A segment between two vertices; Length is recomputed on every read.
        /// </summary>
        internal class Line
        {
            public Vertex Start = new Vertex();
            public Vertex End = new Vertex();
            public Double Length
            {
                get { return Start.DistanceToVertex3D(End); }
            }
        }



    }
}
