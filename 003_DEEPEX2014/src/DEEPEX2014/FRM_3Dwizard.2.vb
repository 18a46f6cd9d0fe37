' The constructor builds the form's controls, applies InitFormLocale, then hands the form, XML
' document and element to AddControlFormToXml.
Option Strict Off

Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_3Dwizard
    Inherits System.Windows.Forms.Form

    Private GenModelB As Boolean = False
    Public askShow3D As Boolean = False

    Private PerimeterWasEditedB As Boolean = False


    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        InitializeComponent()
        InitFormLocale()
        ' Runs after InitializeComponent, so the form's controls already exist when the form is
        ' passed on.
        AddControlFormToXml(Me, xDoc, node)

    End Sub


End Class
End Namespace
