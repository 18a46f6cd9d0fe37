Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.DeepExNamespace
Imports System.Xml
Imports System.ComponentModel


Namespace DEEPEX2014
Partial Public Class FRM_Soil_Reinforcement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because localization and registration for saving both
    ''' walk controls that do not exist until it has been called.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        'localization of strings
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public GetValues As Boolean = False
End Class
End Namespace
