' Applies the current language's text to the main form and all of its menus, and reacts when the
' user picks a new language from a list. InitFormLocale localizes the form first. It then walks
' the section context menu, the numbered popup menus, the application menu and its right pane, and
' the toolbar, giving each item to a MOD_Localization helper along with the form's Name. Next it
' asks each FormMainNew hosted in a design tab to localize itself, and last it translates
' Project3D names for LangNumber. listLanguages_SelectedIndexChanged sets LangNumber and
' ModMain.CurrentLanguage, then passes the number on to PassLanguageAndOtherSettings.
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Docking
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    ''' <summary>
    ''' The steps run from outer to inner: the form, then its menus, then the embedded child forms,
    ''' then the project data names. The last step reads LangNumber, so LangNumber must already hold
    ''' the wanted language before this is called.
    ''' </summary>
    Private Sub InitFormLocale()
        ' Handles the controls that sit directly on the form. Menu and popup items are not reached
        ' from here, which is why the loops below walk each menu one by one.
        MOD_Localization.InitFormLocale(Me)

        ' The loop variable is typed ToolStripMenuItem, so every entry in CNTM_Sections.Items must
        ' be a menu item. An entry of any other ToolStripItem type would fail the implicit cast at
        ' run time.
        For Each SectionMenuItem As ToolStripMenuItem In CNTM_Sections.Items
            MOD_Localization.InitToolMenuItem(SectionMenuItem, Me.Name)
        Next

        ' A single variable is reused for every popup menu. Each block below points it at the next
        ' popup and sends that popup's top-level items to the recursive helper.
        Dim popmenu As PopupMenu
        popmenu = PopupMenu1
        ' Items are enumerated as Control, so each popup item must be a Control. Only the
        ' top-level items are passed here; anything nested under an item is left to
        ' RecursiveInitFormLocale.
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu2
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu3
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu5
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu6
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu7
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu8
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        ' Same pattern as above. Each call passes Me.Name, so the helper sees every popup item in
        ' the context of this form.
        popmenu = PopupMenu9
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu10
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu11
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu12
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu13
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu14
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        ' Adding a new popup menu to the form means adding one more block of this shape. Otherwise
        ' its items keep their design-time text.
        popmenu = PopupMenu15
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu16
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu17
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu18
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu19
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu20
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu21
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu22
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu23
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu24
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu25
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu26
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu27
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu28
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu29
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu30
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        ' A block with no popup items simply makes no helper calls.
        popmenu = PopupMenu31
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu32
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu33
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu34
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu35
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu36
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu37
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu38
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu39
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu40
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu41
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu42
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu43
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu43
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu44
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu45
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        ' Continues the same per-popup walk for the remaining numbered menus.
        popmenu = PopupMenu47
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu48
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu49
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu50
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu51
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        popmenu = PopupMenu52
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu53
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu54
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu55
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu56
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        popmenu = PopupMenu57
        For Each control1 As Control In popmenu.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        ' The application menu and its right-hand pane are treated like the popups: each top-level
        ' item goes to the recursive helper with the form's name.
        For Each control1 As Control In ApplicationMenu1.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next
        For Each control1 As Control In ApplicationMenuRightPanePopupMenu1.Items
            MOD_Localization.RecursiveInitFormLocale(control1, Me.Name)
        Next

        ' Toolbar entries are ToolStripItems rather than Controls, so they go through the separate
        ' toolstrip helper. Because the loop is typed ToolStripItem, any kind of toolbar entry is
        ' accepted.
        For Each ss As ToolStripItem In ToolStrip1.Items
            MOD_Localization.InnerToolstripInitFormLocale(ss, Me.Name)
        Next


        ' FM is declared once outside the loop and reassigned for each matching tab.
        Dim FM As FormMainNew
        ' Only the first control on each design tab is inspected. Tabs whose first control is not
        ' a FormMainNew are skipped. Item(0) needs at least one control on each tab.
        For Each tpage As TabPage In TabControlDesignSection.TabPages
            Dim UU As UserControl = tpage.Controls.Item(0)
            If TypeOf (UU) Is FormMainNew Then
                ' The TypeOf test on the same Item(0) means this assignment receives a
                ' FormMainNew. The child form then localizes its own controls through its own
                ' InitFormLocale.
                FM = tpage.Controls.Item(0)
                FM.InitFormLocale()
            End If
        Next

        ' Runs last, after all the UI text, and uses the module-level LangNumber rather than a
        ' parameter. A caller must set LangNumber first.
        Project3D.Translate_DSnames(LangNumber)
    End Sub
    ''' <summary>
    ''' Fires whenever the list's selected index changes, whether the user or code changed it.
    ''' </summary>
    Private Sub listLanguages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listLanguages.SelectedIndexChanged
        ' While LangIsUpdating is True, this handler returns at once. Code can then change the
        ' list selection without setting LangNumber or calling PassLanguageAndOtherSettings.
        If LangIsUpdating = True Then Exit Sub

        ' SelectedItem is typed Object, so mylang0 is inferred as Object. It is Nothing when the
        ' list has no selection.
        Dim mylang0 = listLanguages.SelectedItem

        Dim mylang As Lang.Language
        ' With no selection, a freshly constructed Lang.Language is used instead. LangNumber then
        ' becomes whatever id that constructor leaves, rather than the handler throwing.
        If Not mylang0 Is Nothing Then
            ' This is an implicit conversion from Object, so the items in listLanguages must be
            ' Lang.Language instances for the assignment to succeed.
            mylang = mylang0
        Else
            mylang = New Lang.Language
        End If

        ' The numeric id and the full Language object are stored separately. LangNumber is read
        ' later by InitFormLocale for Project3D, and ModMain.CurrentLanguage holds the whole
        ' object.
        LangNumber = mylang.id
        ModMain.CurrentLanguage = mylang
        ' Passes the new number on only after both stores above, so anything reached from
        ' PassLanguageAndOtherSettings sees matching values in LangNumber and
        ' ModMain.CurrentLanguage.
        Call PassLanguageAndOtherSettings(LangNumber)
    End Sub
End Class
End Namespace
