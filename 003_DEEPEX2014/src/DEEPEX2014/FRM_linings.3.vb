' Builds the linings form and, in its constructor, registers the form's controls and the entries
' of its add-row context menu in a caller-supplied XML document so their text can be localized.
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.ComponentModel
Imports Clipper2Lib
Imports System.Math

Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits Form

    Public InitWallTypeClass As Integer = -1
    Private Winst As New MOD_WallTemplate.WallInstance
    Private InitVals As Boolean = True
    Private AskAutoDimensionSpacingB As Boolean = True
    Private MultGridIsUpdatingB As Boolean = False

    Private WithEvents BTN_PrestressReset As Elegant.Ui.Button


    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' InitFormLocale() Is required after InitializeComponent()
        InitFormLocale()

        Dim localizationNode As Xml.XmlElement
        ' The element returned here becomes the parent under which the menu items are recorded.
        localizationNode = AddControlFormToXml(Me, xDoc, node)

        ' The loop walks only the menu's top-level items, and each one is handed the same parent
        ' element.
        For Each MenuItem As Windows.Forms.ToolStripMenuItem In CNTM_AddRow.Items
            ' add multilanguage support. 
            Call RecurseToolMenuItemItemXml(MenuItem, xDoc, localizationNode)
        Next
    End Sub

End Class
End Namespace
