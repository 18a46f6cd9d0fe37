Imports DeepEx
Imports DeepEx.Hydro

Imports System.Drawing.Printing
Namespace DEEPEX2014
Partial Public Class FRM_linings
#Region "Declarations"


    Inherits Form

#End Region


End Class
End Namespace
