' Sets up the steel connection instance form, whose constructor builds the designer controls and
' then hands the form, with the given XML document and element, to two helper routines.
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SteelConnectionInstance

Namespace DEEPEX2014
Partial Public Class FRM_SteelConnectionInstance
    Inherits System.Windows.Forms.Form

    Public WithEvents CBX_StubSection As System.Windows.Forms.ComboBox
    Public WithEvents CBX_ConnectorWeld As System.Windows.Forms.ComboBox
    Public WithEvents CBX_BASEPLATE_WELD As System.Windows.Forms.ComboBox
    Private WithEvents BTN_DeleteStiffeners As Elegant.Ui.Button

    Private s3 As New Strut3DD
    Private w3 As New WaleSegment(False, Nothing)
    Private c As New SteelConnectionInstance
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' InitializeComponent must run first so the controls exist when the form is passed on.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
End Class
End Namespace
