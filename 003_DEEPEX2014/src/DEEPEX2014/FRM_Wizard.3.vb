Imports DEEPEX2014.DEEPEX_Classes
Imports DEEPEX2014.BasicFunctions
Imports System.Windows
Imports DevExpress.XtraReports.UI
Imports System.Data.OleDb
Imports System.Math
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Public Class FRM_Wizard

    Inherits System.Windows.Forms.Form
End Class
End Namespace
