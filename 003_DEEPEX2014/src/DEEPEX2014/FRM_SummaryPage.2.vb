Namespace DEEPEX2014
Partial Public Class FRM_SummaryPage

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent has to run first. InitFormLocale and AddControlFormToXml are both called
    ''' on a form whose controls already exist, and moving either call above it would hand them a
    ''' form with no controls.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        Me.InitFormLocale()
        ' The form is added to xDoc under node only after InitFormLocale has run, so this call
        ' sees the controls in the state InitFormLocale leaves them.
        AddControlFormToXml(Me, xDoc, node)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private nWall As Integer = 0




End Class

End Namespace
