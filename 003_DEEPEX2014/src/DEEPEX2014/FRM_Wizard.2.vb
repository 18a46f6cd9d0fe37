Option Strict Off
Imports System.Data.SqlClient
Imports DeepEx2
Imports DEEPEX2014.DeepEx2.GlobalParams
Imports DEEPEX2014.DeepEx2.GlobalMethods.Utils
Imports DEEPEX2014.GlobalMethods.Utils
Imports DEEPEX2014.GlobalMethods.IO
Imports DEEPEX2014.DeepEx2.GlobalMethods.IO

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

End Class
End Namespace
