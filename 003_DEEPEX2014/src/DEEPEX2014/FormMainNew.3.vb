Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl


#Region " Windows Form Designer generated code "



#End Region

End Class
End Namespace
