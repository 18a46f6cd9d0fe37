Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order matters: InitializeComponent creates the controls, so localizing and recording
    ''' them in xDoc can only happen after it.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' This must follow InitializeComponent, because the labels it changes do not exist before
        ' that call.
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Public flag that starts False for every new dialog. Only code outside this constructor
    ''' changes it.
    ''' </summary>
    Public GetValues As Boolean = False
    Private MySPIndex As Integer = 0
    Private OptionLimitX As Boolean = True

End Class
End Namespace
