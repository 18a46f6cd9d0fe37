Namespace DEEPEX2014
Partial Class FRM_Settings
    Inherits System.Windows.Forms.Form

End Class
End Namespace
