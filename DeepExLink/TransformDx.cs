namespace DeepExLink
{
    /// <summary>
    /// Placement of a model object; a new transform leaves the object where it is.
    /// </summary>
    public class TransformDx
    {
        public Vertex Position = Vertex.Zero();
        /// <summary>Degrees: x is the azimuth (clockwise from north), z the tilt.</summary>
        public Vertex Rotation = Vertex.Zero();
    }
}
