' Constructor clears GetValues, builds the designer controls, applies locale text, then records
' the form's controls under the given XML node.
Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits System.Windows.Forms.Form

    Dim MyLst As New List(Of Integer)
    ''' <summary>
    ''' Ends with a line break, so any text joined after it starts on a new line.
    ''' </summary>
    Dim MsgRenameStrut As String = "Would you like to rename the strut with the new section name?" & vbCrLf
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        GetValues = False
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

End Class
End Namespace
