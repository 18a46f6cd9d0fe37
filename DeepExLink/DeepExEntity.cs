using System.Collections.Generic;

namespace DeepExLink
{
    /// <summary>
    /// Base of every object of the 3D project: a tag that names it in look-ups, a display name,
    /// its placement and its size.
    /// </summary>
    public class DeepExEntity
    {
        /// <summary>
        /// The project database that entities look their referenced types up in (sections,
        /// templates, nodes); the program sets it before asking for those.
        /// </summary>
        public static DeepExRefTypeDatabase dbRef;

        public string Tag { get; set; } = "";
        public string Name { get; set; } = "";
        public TransformDx Transform { get; set; } = new TransformDx();
        public Vertex Dimension { get; set; } = Vertex.Zero();
        /// <summary>Indices of the stages in which the entity is present.</summary>
        public List<int> ActiveStages { get; set; } = new List<int>();
    }
}
