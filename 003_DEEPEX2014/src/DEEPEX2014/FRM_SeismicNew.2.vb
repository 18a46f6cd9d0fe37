' Builds the seismic form and writes its controls and context-menu entries into a caller-supplied
' XML document through MOD_Localization. The constructor runs designer setup, applies the form
' locale, gets a node for the form from AddControlFormToXml, then passes each top-level item of
' seven context menus, with that node, to RecurseToolMenuItemItemXml.
Imports System.Drawing.Drawing2D
Imports System.Net.Http
Imports Networker
Imports Elegant.Ui
Imports netDxf

Namespace DEEPEX2014
Partial Public Class FRM_SeismicNew
    Inherits System.Windows.Forms.Form

    Public GetValues As Boolean = False

    Private IsUpdatingB As Boolean = True

    ''' <summary>
    ''' Both arguments are handed on to MOD_Localization and not reassigned here.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' tmpNode is the parent node for every menu item written below, so this call must come
        ' before the loops.
        Dim tmpNode As Xml.XmlElement = MOD_Localization.AddControlFormToXml(Me, xDoc, node)

        Dim tmpToolStripMenuItem As ToolStripMenuItem
        ' Only top-level items are passed here, and each cast requires the item to be a
        ' ToolStripMenuItem.
        For Each Item In CNTM_Abase.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next

        For Each Item In CNTM_Importance.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next

        For Each Item In CNTM_R.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next

        For Each Item In CNTM_S.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next

        For Each Item In CNTM_Stopo.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next

        For Each Item In CNTM_VmaxByAmax.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next
        ' ContextMenuStrip1 is handled the same way as the six CNTM_ menus above.
        For Each Item In ContextMenuStrip1.Items
            tmpToolStripMenuItem = CType(Item, ToolStripMenuItem)
            MOD_Localization.RecurseToolMenuItemItemXml(tmpToolStripMenuItem, xDoc, tmpNode)
        Next
    End Sub

End Class
End Namespace
