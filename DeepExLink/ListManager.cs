using System.Collections.Generic;

namespace DeepExLink
{
    /// <summary>Helpers over lists of project entities.</summary>
    public static class ListManager
    {
        /// <summary>The tags of the entities, in list order (an empty list for none).</summary>
        public static List<string> GetListOfTags<T>(List<T> items) where T : DeepExEntity
        {
            var tags = new List<string>();
            if (items == null) return tags;
            foreach (var item in items)
                if (item != null) tags.Add(item.Tag);
            return tags;
        }
    }
}
