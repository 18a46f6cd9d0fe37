Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

End Class
End Namespace
