Imports System.Xml
Namespace DEEPEX2014
Partial Public Class frm_Walebeam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This is a per-instance field that starts False for every new form.
    ''' </summary>
    Public getvals As Boolean = False
    ''' <summary>
    ''' Both arguments are ByRef, so any reassignment of xDoc or node by this constructor would
    ''' replace the caller's own variables, not just local copies.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' This runs last, so the form is recorded in the XML only after the designer setup and
        ' locale setup have both run. An exception thrown here leaves New unfinished and no form
        ' is returned to the caller.
        AddControlFormToXml(Me, xDoc, node)

    End Sub
End Class
End Namespace
