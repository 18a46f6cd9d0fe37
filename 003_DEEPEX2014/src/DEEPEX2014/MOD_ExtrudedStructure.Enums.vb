' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Class MeshTriangle
        Public Enum eTriangleType
            Surcharge
        End Enum
    End Class
End Module
Partial Module MOD_ExtrudedStructure
    Public Enum eUnits
        m_kN
        eSiUnits
        English
        Metric
    End Enum
    Public Enum eLoadUnitSystem
        U_kN_m2_Pa
        U_kips_ft2
    End Enum
    ' Reads back a mesh that the 3D model export serialized (SerializableMeshInfo, binary form).
    Public NotInheritable Class _3DOBj
        Public Shared Function MeshUndump(ByVal fileName As String) As SerializableMeshInfo
            Using fs As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                Return CType(New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Deserialize(fs), SerializableMeshInfo)
            End Using
        End Function
    End Class
End Module
End Namespace
