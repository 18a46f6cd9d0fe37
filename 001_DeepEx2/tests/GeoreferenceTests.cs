/*
 * Checks a Georeference against hand-worked numbers: a site point minus Origin is turned by
 * Rotation and shifted by Position. The azimuth and angle-from-X rotation types agree when their
 * angles sum to 90, and the world-to-local transform undoes local-to-world.
 */
using DeepEx2;
using ValriLix;
using Xunit;

namespace DeepEx2.Tests
{
    public class GeoreferenceTests
    {
        /// <summary>
        /// Compares each component to six decimal places, so trigonometric rounding still passes.
        /// </summary>
        private static void Near(sVector3 e, sVector3 a)
        {
            Assert.Equal(e.x, a.x, 6);
            Assert.Equal(e.y, a.y, 6);
            Assert.Equal(e.z, a.z, 6);
        }

        [Fact]
        public void LocalToWorldAndBack_BothRotationTypes()
        {
            // Worked example: (10,25,2) minus Origin is (0,5,2); azimuth 90 sends that +5 along
            // site y to world +x, giving (1005,2000,52).
            Georeference az = new Georeference { Position = new sVector3(1000, 2000, 50), Origin = new sVector3(10, 20, 0), Rotation = 90 };
            // azimuth 90: the site's y axis points east, its x axis south
            Near(new sVector3(1005, 2000, 52), az.TransformLocalCoordsToWorld(new sVector3(10, 25, 2)));
            Near(new sVector3(1000, 1997, 50), az.TransformLocalCoordsToWorld(new sVector3(13, 20, 0)));

            // the same orientation given as an angle from X (90 - azimuth) places points alike
            Georeference ang = new Georeference { Position = az.Position, Origin = az.Origin, Rotation = 0, RotationType = Georeference.ROTATION_TYPE_ANGLE_FROM_X };
            Near(new sVector3(1005, 2000, 52), ang.TransformLocalCoordsToWorld(new sVector3(10, 25, 2)));

            ang.Rotation = 90; // no turn: a pure shift
            Near(new sVector3(1003, 2005, 51), ang.TransformLocalCoordsToWorld(new sVector3(13, 25, 1)));

            foreach (Georeference g in new[] { az, ang })
            {
                g.Rotation = 37.5;
                sVector3 p = new sVector3(-12.3, 45.6, 7.8);
                Near(p, g.TransformWorldCoordsToLocal(g.TransformLocalCoordsToWorld(p)));
            }
        }
    }
}
