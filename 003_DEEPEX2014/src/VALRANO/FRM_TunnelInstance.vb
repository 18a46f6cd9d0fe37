Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml
Imports RenveVo2.MOD_SectionComposite

Namespace DEEPEX2014
Partial Public Class FRM_TunnelInstance
    Inherits Form


    ''' <summary>
    ''' WithEvents lets other members attach to these controls with Handles clauses. Assigning a
    ''' different control to one of these fields moves those handlers onto the new control.
    ''' </summary>
    ''' <summary>
    ''' Keep the full type names on these fields. The file imports VisualStyleElement, whose nested
    ''' types include Button and TextBox, so short names could bind to those classes instead of the
    ''' controls.
    ''' </summary>
    ''' <summary>
    ''' Both instances are created together with the form, so they exist before any handler runs.
    ''' </summary>

    ''' <summary>
    ''' Inside this class the name Val means this field. Calling the Visual Basic Val conversion
    ''' function here therefore needs its qualified name.
    ''' </summary>


  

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
