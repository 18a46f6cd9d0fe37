Namespace DEEPEX2014
Public Class steel01
    Inherits material
    Public Overrides Sub printmaterial(ByVal tag As Integer)
    End Sub
End Class
Public Class concPopovic
    Inherits material
    Public Overrides Sub printmaterial(ByVal tag As Integer)
    End Sub
End Class
Public Class concLiangCir
    Inherits material
    Public Overrides Sub printmaterial(ByVal tag As Integer)
    End Sub
End Class
Public Class ConcLiangRec
    Inherits material
    Public Overrides Sub printmaterial(ByVal tag As Integer)
    End Sub
End Class
Public Class SteelHollowSquare
    Inherits InelasticSection
End Class
Public Class ConcreteRec
    Inherits InelasticSection
End Class
Public Class PilegroupSlab
End Class
End Namespace
