Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml
Imports RenveVo2.MOD_SectionComposite

Namespace DEEPEX2014
Partial Public Class FRM_TunnelInstance
    Inherits Form





  

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the designer controls. The
    ''' localization calls below then receive the fully built form instead of an empty one.
    ''' </summary>
    Friend Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)
        ' The form is registered into the caller's document under the given node, after its locale
        ' has been set.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub
End Class

End Namespace
