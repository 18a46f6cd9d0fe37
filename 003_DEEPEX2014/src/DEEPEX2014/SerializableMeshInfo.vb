Namespace DEEPEX2014
''' <summary>
''' A triangle mesh as stored by the 3D model export (ExtrudedStructure.Mesh, UTM coordinates
''' with z the elevation): vertices as x, y, z triples, triangles as vertex index triples, and
''' the normals and uv texture coordinates per vertex.
''' </summary>
<Serializable>
Public Class SerializableMeshInfo
    Public vertices As Single() = {}
    Public triangles As Integer() = {}
    Public normals As Single() = {}
    Public uv As Single() = {}
End Class
End Namespace
