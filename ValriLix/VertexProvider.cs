using System.Collections.Generic;

namespace ValriLix
{
    /// <summary>
    /// A source of points read by index, with the list of the indices that it holds in order.
    /// </summary>
    public interface VertexProvider
    {
        sVector3 GetPointByIndex(int index);
        List<int> GetPointIndicesList();
    }
}
