using ValriLix;

namespace DeepEx2
{
    /// <summary>
    /// Converts between local site coordinates and world coordinates using a translation and a
    /// rotation in the XY plane, with Origin as the local anchor and Position as the world anchor.
    /// </summary>
    public class Georeference
    {
        public const int ROTATION_TYPE_AZIMUTH = 0;
        public const int ROTATION_TYPE_ANGLE_FROM_X = 1;

        public sVector3 Position = sVector3.Zero();
        public sVector3 Origin = sVector3.Zero();
        public double Rotation = 0;
        public int RotationType = ROTATION_TYPE_AZIMUTH;

        /// <summary>
        /// Origin maps exactly to Position. The rotation is applied after Origin is subtracted, so
        /// it pivots about Origin.
        /// </summary>
        public sVector3 TransformLocalCoordsToWorld(sVector3 ver)
        {
            sVector3 lcoordsZeroed = ver - this.Origin;
            sVector3 lcoordsZeroedRotatedToWorld;

            if (this.RotationType == ROTATION_TYPE_AZIMUTH)
            {
                // An azimuth is measured the other way round from a plane angle, so it is negated
                // here.
                lcoordsZeroedRotatedToWorld = sVector3.RotateDeg2D(lcoordsZeroed, -this.Rotation);
            }
            else
            {
                // Converts an angle from X to an azimuth-style turn: an angle of 90 gives 0
                // degrees, so no rotation. That azimuth (90 - Rotation) is negated like the one
                // above, so an angle from X turns the site the same way round.
                lcoordsZeroedRotatedToWorld = sVector3.RotateDeg2D(lcoordsZeroed, this.Rotation - 90.0);
            }

            sVector3 worldCoords = this.Position + lcoordsZeroedRotatedToWorld;
            return worldCoords;
        }

        public sVector3 TransformWorldCoordsToLocal(sVector3 ver)
        {
            sVector3 worldCoordsZeroed = ver - this.Position;
            sVector3 worldCoordsZeroedRotatedToLocal;
            if (this.RotationType == ROTATION_TYPE_AZIMUTH)
            {
                // Uses the opposite sign to the local-to-world direction, so the two transforms
                // undo each other for the same RotationType.
                worldCoordsZeroedRotatedToLocal = sVector3.RotateDeg2D(worldCoordsZeroed, this.Rotation);
            }
            else
            {
                // The inverse of the turn above.
                worldCoordsZeroedRotatedToLocal = sVector3.RotateDeg2D(worldCoordsZeroed, 90.0 - this.Rotation);
            }
            sVector3 localCoords = worldCoordsZeroedRotatedToLocal + this.Origin;
            return localCoords;
        }
    }
}
