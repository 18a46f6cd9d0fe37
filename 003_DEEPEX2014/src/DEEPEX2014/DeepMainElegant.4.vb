' Collects the main form, the design control hosted in its first tab, and the items of their menus
' into an XML document through MOD_Localization helpers. The single method registers the form
' under the caller's node first. When a design tab exists, it then registers the hosted control
' under that same node and walks that control's context and tool-strip menus beneath the control's
' element. Last, it walks the form's own popup and application menus beneath the form's element.
' This code builds no XML itself: it only picks which containers are visited and which parent
' element each one lands under.
Imports System.Xml

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller supplies the document and the parent element. Everything created here hangs below
    ''' node, either directly (the form's and the hosted control's elements) or through the two
    ''' elements that the helpers return.
    ''' </summary>
    Public Sub ExportControlForLocalization(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' The form's element has to exist before the popup loops at the end of the method, because
        ' otherNode is the parent for every popup and application menu item added there.
        Dim otherNode As XmlElement = MOD_Localization.AddControlFormToXml(Me, xDoc, node)

        ' With no tab pages, the hosted control and all of its menus are skipped, and only the
        ' form and its popup menus are written.
        If TabControlDesignSection.TabPages.Count > 0 Then
            ' Only the first tab page is exported, and its first child is taken as the design
            ' control. The implicit conversion requires that child to be a FormMainNew, and
            ' Controls(0) requires the page to hold at least one control.
            Dim f As FormMainNew = TabControlDesignSection.TabPages(0).Controls(0)


            ' The same control is passed to the helper through a variable typed as the base
            ' UserControl.
            Dim f2 As System.Windows.Forms.UserControl = f

            ' The hosted control's element is added under the caller's node, not under otherNode,
            ' so it sits beside the form's element rather than inside it.
            Dim addedNode As XmlElement = MOD_Localization.AddUserControlToXml(f2, xDoc, node)
            f = f2


            ' All menus of the hosted control nest under the hosted control's own element, so
            ' their items are kept apart from the form's popup items.
            Dim menuNode As XmlElement = addedNode

            ' Each top-level entry of the MenuItem-based menus is handed to RecurseMenuItemItemXml
            ' with menuNode as its parent. Going down into submenus is left to that helper; this
            ' loop only supplies the roots.
            For Each m As MenuItem In f.ExcavationMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

            For Each m As MenuItem In f.SupportMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

            For Each m As MenuItem In f.WallMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

            For Each m As MenuItem In f.BoringsMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

            For Each m As MenuItem In f.SurchargeMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

            For Each m As MenuItem In f.LineLoadMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

            ' CNTM_Right is handled like the other MenuItem-based menus, with the same helper and
            ' the same parent element.
            For Each m As MenuItem In f.CNTM_Right.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next


            For Each m As MenuItem In f.FootingMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next


            ' BuildingMenu and CNTM_Stages hold tool-strip items, so they go through
            ' RecurseToolMenuItemItemXml instead. The loop variable's type converts every item in
            ' Items to ToolStripMenuItem.
            For Each m As ToolStripMenuItem In f.BuildingMenu.Items
                MOD_Localization.RecurseToolMenuItemItemXml(m, xDoc, menuNode)
            Next

            For Each m As ToolStripMenuItem In f.CNTM_Stages.Items
                MOD_Localization.RecurseToolMenuItemItemXml(m, xDoc, menuNode)
            Next

            ' GeneralActMenu goes back to the MenuItem helper and still uses menuNode as its
            ' parent, so all eleven menus of the hosted control share one parent element.
            For Each m As MenuItem In f.GeneralActMenu.MenuItems
                MOD_Localization.RecurseMenuItemItemXml(m, xDoc, menuNode)
            Next

        End If

        ' The form-level popup menus are walked item by item with RecurseControlXml, each item
        ' typed as Control, and written under the form's element. These loops run whether or not a
        ' design tab exists.
        For Each c As Control In PopupMenu1.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu2.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu3.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next


        For Each c As Control In PopupMenu5.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu6.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu7.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu8.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu9.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu10.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu11.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu12.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu13.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu14.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu15.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu16.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu17.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu18.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu19.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu20.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu21.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu22.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu23.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu24.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu25.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu26.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu27.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu28.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu29.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next


        For Each c As Control In PopupMenu30.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu31.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu32.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu33.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu34.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu35.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu36.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu37.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu38.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu39.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu40.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu41.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu42.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu43.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu44.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu45.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu47.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu48.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu49.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu50.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu51.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu52.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu53.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu54.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu55.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu56.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In PopupMenu57.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        ' The application menu and its right-pane popup follow the same pattern and also land
        ' under the form's element, ending the walk.
        For Each c As Control In ApplicationMenu1.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next

        For Each c As Control In ApplicationMenuRightPanePopupMenu1.Items
            MOD_Localization.RecurseControlXml(c, xDoc, otherNode)
        Next


    End Sub

End Class
End Namespace
