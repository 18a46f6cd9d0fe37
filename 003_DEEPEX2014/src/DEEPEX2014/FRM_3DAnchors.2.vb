Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' This list is private to the form and starts empty for every new instance.
    ''' </summary>
    Dim STR3D As New List(Of MOD_Anchors3D.Anchor3D)


    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' InitFormLocale and AddControlFormToXml must run only after InitializeComponent, because
        ' every control field declared above is Nothing until it is assigned.
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)

    End Sub



    ''' <summary>
    ''' This flag is public, so code outside the form can read or set it. It starts False for each
    ''' new instance.
    ''' </summary>
    Public IsUpdating As Boolean = False


End Class
End Namespace
