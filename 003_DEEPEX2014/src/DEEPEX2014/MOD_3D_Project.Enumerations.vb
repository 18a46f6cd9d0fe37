' Enumerations that the 2-D interactor names through the project object; the values are the
' SupportElement.Type codes the command center sets (0 tieback, 1 column/strut, 2 slab, 4 pile)
' and the item codes DesignSectionTagManager.ItemTypeFromTag returns.
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep
        Public Class Enumerations
            Public Enum SupportType
                Tieback = 0
                Strutt_Braker = 1
                Slab = 2
                Dead_Men = 3
                Pile_Row = 4
            End Enum
            Public Enum StyleItems
                None = -1
                Support = 99
                HeelBlock = 110
                SupportElement = 112
                Tunnel = 113
            End Enum
        End Class
    End Class
End Module
End Namespace
