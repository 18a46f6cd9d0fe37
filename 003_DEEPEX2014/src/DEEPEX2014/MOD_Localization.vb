' Holds the program's localization layer, in three parts. The nested Lang class reads the list of
' available languages from Lang.xml into two shared lookup tables. SetCurrentLanguage parses the
' current language's XML file into formLabelsLocalizationList, keyed by form name. The
' InitFormLocale family then walks a live form's controls and copies the matching texts, tags,
' screen tips and descriptions onto them. The Export routines run the other way: they walk forms
' and write the same form/control element layout to translate.xml, which is the layout
' SetCurrentLanguage reads back. SetCurrentLanguage must run before any Init call, or every lookup
' misses and the forms keep their designer texts.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Reflection
Imports DEEPEX2014

Namespace DEEPEX2014
Public Module MOD_Localization
    ''' <summary>
    ''' Shared by every routine in the module and keyed by the form's Name. SetCurrentLanguage fills
    ''' it, and each Init routine reads it. When it has no entry for a form, that form is left
    ''' untouched.
    ''' </summary>
    Private formLabelsLocalizationList As Dictionary(Of String, FormLabelsLocalizationSet) = New Dictionary(Of String, FormLabelsLocalizationSet)

    ''' <summary>
    ''' Keeps a shared, load-once catalogue of languages, indexed both by numeric id and by display
    ''' index. Both tables hold the same Language values.
    ''' </summary>
    Public Class Lang
        ''' <summary>
        ''' One entry of Lang.xml. The file field is a file name that SetCurrentLanguage appends to
        ''' the language folder path.
        ''' </summary>
        Public Structure Language
            Public id As Integer
            Public index As Integer
            Public name As String
            Public file As String
            ''' <summary>
            ''' List and combo controls display an item through ToString, so a Language placed in
            ''' one shows its name.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return name
            End Function
        End Structure

        ''' <summary>
        ''' Set only after the whole file has been parsed. If loading throws part-way, a later call
        ''' to initialize tries again instead of returning early.
        ''' </summary>
        Private Shared initialized As Boolean = False

        ''' <summary>
        ''' A key appearing twice in Lang.xml keeps only the last Language read for it, because the
        ''' loop in initialize overwrites existing keys.
        ''' </summary>
        Private Shared langsById As Dictionary(Of Integer, Language) = New Dictionary(Of Integer, Language)
        Private Shared langsByIndex As Dictionary(Of Integer, Language) = New Dictionary(Of Integer, Language)

        ''' <summary>
        ''' Reads Language elements under the Languages root of Lang.xml and fills both lookup
        ''' tables. Calls after the first successful one return at once. Exceptions from loading or
        ''' parsing the file are not caught here, so they reach the caller.
        ''' </summary>
        Public Shared Sub initialize()
            If initialized = True Then Return
            Dim myDir As String = Application.StartupPath
            Try
                ' When VersionRelease is False, the startup path is cut just after its last "DEEP"
                ' match. For example, "C:\dev\DEEPEX2014\bin\Debug" has its last match at the D of
                ' DEEPEX2014, and Remove(index + 4) leaves "C:\dev\DEEP". A match at position 0 is
                ' not cut, because the test is index > 0. Any exception here is swallowed and the
                ' path stays as it was.
                If VersionRelease = False Then
                    Dim indexDeepex As Integer
                    indexDeepex = myDir.LastIndexOf("DEEP")
                    If indexDeepex > 0 Then
                        myDir = myDir.Remove(indexDeepex + 4)
                    End If
                Else

                End If
            Catch ex As Exception

            End Try

            Dim xmlDoc As XmlDocument
            xmlDoc = New XmlDocument()
            ' The file must exist at Language\Lang.xml under the resolved folder. Otherwise
            ' XmlDocument.Load throws, and initialized stays False.
            xmlDoc.Load(myDir & "\Language\Lang.xml")
            Dim rootNode As XmlNode
            rootNode = xmlDoc.SelectSingleNode("Languages")
            Dim langNodes As XmlNodeList
            langNodes = rootNode.SelectNodes("Language")

            ' Only the id table is cleared before refilling. Entries in the index table are
            ' replaced key by key in the loop below.
            langsById.Clear()

            For Each langNode As XmlNode In langNodes

                ' A Language element that lacks any of the id, index, name or file attributes
                ' makes GetNamedItem return Nothing, so reading .Value throws. A non-numeric id or
                ' index makes Convert.ToInt32 throw a FormatException.
                Dim id As Integer = Convert.ToInt32(langNode.Attributes.GetNamedItem("id").Value)
                Dim index As Integer = Convert.ToInt32(langNode.Attributes.GetNamedItem("index").Value)
                Dim newLanguage As Language
                newLanguage = New Language
                newLanguage.id = id
                newLanguage.index = index
                newLanguage.name = langNode.Attributes.GetNamedItem("name").Value
                newLanguage.file = langNode.Attributes.GetNamedItem("file").Value

                ' If the key already exists, the newer entry replaces the older one; otherwise it
                ' is added. Either way, after the loop the last element with a given id wins. The
                ' same holds for index below.
                If Not langsById.ContainsKey(id) Then
                    langsById.Add(id, newLanguage)
                Else
                    langsById.Item(id) = newLanguage
                End If

                If Not langsByIndex.ContainsKey(index) Then
                    langsByIndex.Add(index, newLanguage)
                Else
                    langsByIndex.Item(index) = newLanguage
                End If

            Next

            ' Marked only after every Language element parsed without error.
            initialized = True

        End Sub

        ''' <summary>
        ''' Copies the id table's values into a new list. The entries come back in the dictionary's
        ''' enumeration order, and no sorting is done here. An empty list results if initialize has
        ''' not run.
        ''' </summary>
        Public Shared Function GetLangaugesOrderedById() As List(Of Language)
            Dim langs As List(Of Language)
            langs = New List(Of Language)
            For Each key In langsById.Keys
                langs.Add(langsById.Item(key))
            Next
            Return langs
        End Function

        ''' <summary>
        ''' Same as the id version but over the index table. The order is again the dictionary's
        ''' enumeration order, with no sort applied.
        ''' </summary>
        Public Shared Function GetLanguagesOrderedByIndex() As List(Of Language)
            Dim langs As List(Of Language)
            langs = New List(Of Language)
            For Each key In langsByIndex.Keys
                langs.Add(langsByIndex.Item(key))
            Next
            Return langs
        End Function

        ''' <summary>
        ''' Language is a Structure, so Return Nothing gives a default value rather than a null
        ''' reference: id 0, index 0, and Nothing for name and file. Callers test for that default
        ''' rather than for Nothing.
        ''' </summary>
        Public Shared Function GetLanguageByIndex(ByVal index As Integer) As Language
            If langsByIndex.ContainsKey(index) Then
                Return langsByIndex.Item(index)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' As with GetLanguageByIndex, an unknown id yields the default Language with id 0 and
        ''' Nothing for name and file.
        ''' </summary>
        Public Shared Function GetLanguageById(ByVal id As Integer) As Language
            If langsById.ContainsKey(id) Then
                Return langsById.Item(id)
            Else
                Return Nothing
            End If
        End Function

    End Class

    ''' <summary>
    ''' Entry point for localizing one open form. It sets the form's title from the loaded set, then
    ''' walks only the form's direct children, sending each kind to its own handler. A form whose
    ''' Name has no set is left completely unchanged, title included.
    ''' </summary>
    Public Sub InitFormLocale(ByRef form As Form)
        Dim formName As String

        formName = form.Name

        If formLabelsLocalizationList.ContainsKey(formName) Then
            form.Text = formLabelsLocalizationList.Item(formName).FormTitle
            ' TreeView and ToolStrip are dispatched here as well as in RecursiveInitFormLocale. At
            ' this top level, a ToolStrip gets only its items localized and no lookup for its own
            ' name. Any other child goes through the full recursive walk.
            For Each childControl As Control In form.Controls

                If TypeOf (childControl) Is TreeView Then
                    Dim tre As TreeView = childControl
                    For Each node As TreeNode In tre.Nodes
                        RecursiveInitTreeFormLocale(node, formName)
                    Next
                ElseIf TypeOf (childControl) Is ToolStrip Then
                    Dim str As ToolStrip = childControl
                    For Each item As ToolStripItem In str.Items
                        InnerToolstripInitFormLocale(item, formName)
                    Next
                Else
                    RecursiveInitFormLocale(childControl, formName)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only ToolStripButton items are looked up. Other item types, such as drop-downs or
    ''' separators, are skipped, and their sub-items are not visited.
    ''' </summary>
    Public Sub InnerToolstripInitFormLocale(ByRef toolstripItem As ToolStripItem, ByVal formName As String)
        Dim labelsSet As FormLabelsLocalizationSet
        Dim labelsLocalization As FormLabelsLocalization
        Dim controlName As String
        If formLabelsLocalizationList.ContainsKey(formName) Then
            If TypeOf (toolstripItem) Is ToolStripButton Then
                controlName = toolstripItem.Name
                labelsSet = formLabelsLocalizationList.Item(formName)
                labelsLocalization = labelsSet.GetFormLabelsLocalizationByName(controlName)
                If Not labelsLocalization Is Nothing Then
                    ' The translated text goes into the tooltip, not the button's Text. This
                    ' matches RecurseToolstripItemXml, which exports a button's ToolTipText as its
                    ' text.
                    toolstripItem.ToolTipText = labelsLocalization.ControlText
                    ' An empty translated tag leaves the existing Tag unchanged, so a file entry
                    ' cannot clear a tag. The same rule is used in every Init routine.
                    If Not labelsLocalization.ControlTag = "" Then
                        toolstripItem.Tag = labelsLocalization.ControlTag
                    End If
                End If

            End If
        End If
    End Sub


    ''' <summary>
    ''' Looks up a grid column by its Name within the form's set. The text becomes the header,
    ''' mirroring AddGridColumnNodeXml, which exports HeaderText.
    ''' </summary>
    Public Sub InnerDataGridColumnInitFormLocale(ByRef dg As DataGridViewColumn, ByVal formName As String)
        Dim labelsSet As FormLabelsLocalizationSet
        Dim labelsLocalization As FormLabelsLocalization
        Dim controlName As String
        If formLabelsLocalizationList.ContainsKey(formName) Then
            controlName = dg.Name
            labelsSet = formLabelsLocalizationList.Item(formName)
            labelsLocalization = labelsSet.GetFormLabelsLocalizationByName(controlName)
            If Not labelsLocalization Is Nothing Then
                dg.HeaderText = labelsLocalization.ControlText
                If Not labelsLocalization.ControlTag = "" Then
                    dg.Tag = labelsLocalization.ControlTag
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the text and a non-empty tag to one tree node, then recurses into all its child
    ''' nodes. A node whose Name has no entry keeps its text, but its children are still visited.
    ''' </summary>
    Private Sub RecursiveInitTreeFormLocale(ByRef currentNode As TreeNode, ByVal formName As String)
        Dim labelsSet As FormLabelsLocalizationSet
        Dim labelsLocalization As FormLabelsLocalization
        Dim controlName As String
        If Not formLabelsLocalizationList.ContainsKey(formName) Then
            Return
        End If
        controlName = currentNode.Name
        labelsSet = formLabelsLocalizationList.Item(formName)
        labelsLocalization = labelsSet.GetFormLabelsLocalizationByName(controlName)
        If Not labelsLocalization Is Nothing Then
            currentNode.Text = labelsLocalization.ControlText
            If Not labelsLocalization.ControlTag = "" Then
                currentNode.Tag = labelsLocalization.ControlTag
            End If
        End If
        ' The recursion depth equals the tree's depth. Each level repeats the dictionary lookup
        ' for the form.
        For Each node As TreeNode In currentNode.Nodes
            RecursiveInitTreeFormLocale(node, formName)
        Next
    End Sub

    ''' <summary>
    ''' Localizes one control and everything under it. A Ribbon recurses only into its tab pages and
    ''' a TreeView only into its nodes, and neither gets its own text looked up. Every other control
    ''' gets its ToolStrip items and grid columns handled first, then its own entry, then a
    ''' recursive pass over its Controls collection.
    ''' </summary>
    Public Sub RecursiveInitFormLocale(ByRef currentControl As Control, ByVal formName As String)
        Dim labelsSet As FormLabelsLocalizationSet
        Dim labelsLocalization As FormLabelsLocalization
        Dim controlName As String
        Dim controlTextBox As Elegant.Ui.TextBox
        Dim controlButton As Elegant.Ui.Button
        Dim controlToggleButton As Elegant.Ui.ToggleButton
        Dim controlDropDown As Elegant.Ui.DropDown
        Dim controlSplitButton As Elegant.Ui.SplitButton
        Dim controlLabel As Elegant.Ui.Label
        controlName = currentControl.Name


        ' Tab pages are reached through TabPages, not Controls. Each tab page then takes the
        ' general branch, so its own title and its child controls are localized.
        If TypeOf (currentControl) Is Elegant.Ui.Ribbon Then
            Dim ribbon As Elegant.Ui.Ribbon
            ribbon = currentControl
            For Each ribbonTab As Elegant.Ui.RibbonTabPage In ribbon.TabPages
                RecursiveInitFormLocale(ribbonTab, formName)
            Next

        ElseIf TypeOf (currentControl) Is TreeView Then
            ' A TreeView's own Name is not looked up. Only its nodes are localized, through
            ' RecursiveInitTreeFormLocale.
            Dim tree As TreeView
            tree = currentControl
            For Each node As TreeNode In tree.Nodes
                RecursiveInitTreeFormLocale(node, formName)
            Next

        Else

            ' The ToolStrip and DataGridView checks are plain Ifs, not ElseIfs. After their items
            ' or columns are handled, the control still falls through to the lookup of its own
            ' name below.
            If TypeOf (currentControl) Is ToolStrip Then
                Dim str As ToolStrip
                str = currentControl
                For Each item As ToolStripItem In str.Items
                    InnerToolstripInitFormLocale(item, formName)
                Next
            End If

            If TypeOf (currentControl) Is DataGridView Then
                Dim dg As DataGridView
                dg = currentControl
                For Each dgcl As DataGridViewColumn In dg.Columns
                    InnerDataGridColumnInitFormLocale(dgcl, formName)
                Next

            End If

            ' The name lookup runs only when a set exists for the form. A control with no entry,
            ' or with an empty Name that matches nothing, keeps its designer values, but its
            ' children are still visited below.
            If formLabelsLocalizationList.ContainsKey(formName) Then

                labelsSet = formLabelsLocalizationList.Item(formName)
                labelsLocalization = labelsSet.GetFormLabelsLocalizationByName(controlName)
                If Not labelsLocalization Is Nothing Then
                    ' Elegant.Ui TextBoxes get separate treatment. They never take a Tag from the
                    ' file, because the tag assignment sits only in the Else branch.
                    If TypeOf (currentControl) Is Elegant.Ui.TextBox Then
                        controlTextBox = currentControl
                        ' Only read-only text boxes get their Text replaced. Editable boxes keep
                        ' whatever value the program or the user put there, and only their screen
                        ' tip and label are localized.
                        If controlTextBox.ReadOnly = True Then
                            controlTextBox.Text = labelsLocalization.ControlText
                        End If


                        If Not labelsLocalization.ControlTipDescription Is Nothing Then
                            controlTextBox.ScreenTip.Text = labelsLocalization.ControlTipDescription
                        End If
                        If Not labelsLocalization.ControlDescription Is Nothing Then
                            controlTextBox.LabelText = labelsLocalization.ControlDescription
                        End If

                    Else
                        ' Every control other than an Elegant.Ui TextBox has its Text overwritten,
                        ' even when the translated text is empty. The type checks below then add
                        ' screen tips and descriptions for the Elegant.Ui types that carry them.
                        currentControl.Text = labelsLocalization.ControlText

                        ' Each optional field is applied only when it is not Nothing. A field that
                        ' exists but is empty still replaces the current caption or description.
                        If TypeOf (currentControl) Is Elegant.Ui.Button Then
                            controlButton = currentControl
                            If Not labelsLocalization.ControlTipCaption Is Nothing Then
                                controlButton.ScreenTip.Caption = labelsLocalization.ControlTipCaption
                            End If
                            If Not labelsLocalization.ControlTipDescription Is Nothing Then
                                controlButton.ScreenTip.Text = labelsLocalization.ControlTipDescription
                            End If
                            If Not labelsLocalization.ControlDescription Is Nothing Then
                                controlButton.DescriptionText = labelsLocalization.ControlDescription
                            End If
                        End If

                        If TypeOf (currentControl) Is Elegant.Ui.ToggleButton Then
                            controlToggleButton = currentControl
                            If Not labelsLocalization.ControlTipCaption Is Nothing Then
                                controlToggleButton.ScreenTip.Caption = labelsLocalization.ControlTipCaption
                            End If
                            If Not labelsLocalization.ControlTipDescription Is Nothing Then
                                controlToggleButton.ScreenTip.Text = labelsLocalization.ControlTipDescription
                            End If
                            If Not labelsLocalization.ControlDescription Is Nothing Then
                                controlToggleButton.DescriptionText = labelsLocalization.ControlDescription
                            End If
                        End If

                        If TypeOf (currentControl) Is Elegant.Ui.DropDown Then
                            controlDropDown = currentControl
                            If Not labelsLocalization.ControlTipCaption Is Nothing Then
                                controlDropDown.ScreenTip.Caption = labelsLocalization.ControlTipCaption
                            End If
                            If Not labelsLocalization.ControlTipDescription Is Nothing Then
                                controlDropDown.ScreenTip.Text = labelsLocalization.ControlTipDescription
                            End If
                            If Not labelsLocalization.ControlDescription Is Nothing Then
                                controlDropDown.DescriptionText = labelsLocalization.ControlDescription
                            End If
                        End If

                        ' SplitButton and Label get only the screen tip caption and text. No
                        ' DescriptionText is set for them.
                        If TypeOf (currentControl) Is Elegant.Ui.SplitButton Then
                            controlSplitButton = currentControl
                            If Not labelsLocalization.ControlTipCaption Is Nothing Then
                                controlSplitButton.ScreenTip.Caption = labelsLocalization.ControlTipCaption
                            End If
                            If Not labelsLocalization.ControlTipDescription Is Nothing Then
                                controlSplitButton.ScreenTip.Text = labelsLocalization.ControlTipDescription
                            End If
                        End If

                        If TypeOf (currentControl) Is Elegant.Ui.Label Then
                            controlLabel = currentControl
                            If Not labelsLocalization.ControlTipCaption Is Nothing Then
                                controlLabel.ScreenTip.Caption = labelsLocalization.ControlTipCaption
                            End If
                            If Not labelsLocalization.ControlTipDescription Is Nothing Then
                                controlLabel.ScreenTip.Text = labelsLocalization.ControlTipDescription
                            End If
                        End If

                        ' Reached for every matched control that is not an Elegant.Ui TextBox. A
                        ' non-empty tag overwrites Tag.
                        If Not labelsLocalization.ControlTag = "" Then
                            currentControl.Tag = labelsLocalization.ControlTag
                        End If
                    End If
                End If
            End If

            ' Children are visited after the control's own entry is applied, so a container's
            ' title is set before its contents.
            For Each ctrl As Control In currentControl.Controls
                RecursiveInitFormLocale(ctrl, formName)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Localizes a single menu strip item by name. It does not descend into DropDownItems, so each
    ''' sub-item needs its own call.
    ''' </summary>
    Public Sub InitToolMenuItem(ByRef currentItem As ToolStripMenuItem, ByVal formName As String)
        Dim labelsSet As FormLabelsLocalizationSet
        Dim labelsLocalization As FormLabelsLocalization
        Dim controlName As String
        If Not formLabelsLocalizationList.ContainsKey(formName) Then
            Return
        End If
        controlName = currentItem.Name
        labelsSet = formLabelsLocalizationList.Item(formName)
        labelsLocalization = labelsSet.GetFormLabelsLocalizationByName(controlName)
        If Not labelsLocalization Is Nothing Then
            currentItem.Text = labelsLocalization.ControlText
            If Not labelsLocalization.ControlTag = "" Then
                currentItem.Tag = labelsLocalization.ControlTag
            End If

        End If

    End Sub
    ''' <summary>
    ''' Unlike InitToolMenuItem, this recurses through every level of MenuItems. One call on a
    ''' top-level MenuItem localizes its whole sub-menu tree.
    ''' </summary>
    Public Sub InitMenuItem(ByRef currentItem As MenuItem, ByVal formName As String)
        Dim labelsSet As FormLabelsLocalizationSet
        Dim labelsLocalization As FormLabelsLocalization
        Dim controlName As String
        If Not formLabelsLocalizationList.ContainsKey(formName) Then
            Return
        End If
        controlName = currentItem.Name
        labelsSet = formLabelsLocalizationList.Item(formName)
        labelsLocalization = labelsSet.GetFormLabelsLocalizationByName(controlName)
        If Not labelsLocalization Is Nothing Then
            currentItem.Text = labelsLocalization.ControlText
            If Not labelsLocalization.ControlTag = "" Then
                currentItem.Tag = labelsLocalization.ControlTag
            End If

        End If

        ' Sub-items are looked up in the same form's set, so menu item names must be unique within
        ' that form's entries.
        For Each subItem As MenuItem In currentItem.MenuItems
            InitMenuItem(subItem, formName)
        Next

    End Sub

    ''' <summary>
    ''' Loads the translation file for CurrentLanguage into formLabelsLocalizationList and returns
    ''' True on success. The langNumber argument is not read; the file and the encoding both come
    ''' from CurrentLanguage. On a load error it shows a message and returns False, leaving the
    ''' previous contents of the list in place.
    ''' </summary>
    Public Function SetCurrentLanguage(ByVal langNumber As Integer) As Boolean
        Dim locDir As String
        ' The path is built by plain concatenation, so ParentDirectory is expected to end with a
        ' path separator.
        locDir = ParentDirectory & "language\"
        locDir = locDir + CurrentLanguage.file
        Dim xmlDoc As XmlDocument
        ' A missing file for the current language falls back to language_eng.xml in the same
        ' folder after the message box. If that file is also missing, the StreamReader below
        ' throws, and that exception is not caught here.
        If Not File.Exists(locDir) Then
            MessageBox.Show("Language file not found. Using english language " & locDir, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            locDir = ParentDirectory & "language\language_eng.xml"
        End If

        xmlDoc = New XmlDocument()
        Dim reader As StreamReader


        ' The file is read with the system's default ANSI code page, except that CurrentLanguage
        ' ids 2 and 3 reopen it as UTF-8. A translation file for any other id must be saved in
        ' that code page for non-ASCII text to survive.
        reader = New StreamReader(locDir, Encoding.Default)
        If CurrentLanguage.id = 2 Or CurrentLanguage.id = 3 Then
            reader.Close()
            reader = New StreamReader(locDir, Encoding.UTF8)
        End If

        ' The reader is closed in Finally on both paths. A parse error therefore returns False
        ' without leaking the file handle and without touching the existing tables.
        Try
            xmlDoc.Load(reader)
        Catch ex As Exception
            MessageBox.Show("Language file not loaded due to an error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Finally
            reader.Close()
        End Try

        ' The old sets are cleared only after the new file has parsed. A failed load keeps the
        ' previous language active.
        formLabelsLocalizationList.Clear()

        Dim formNode As XmlElement
        ' The first child node is taken as the root, and its children are read as form elements
        ' with name and title attributes. This is the same layout ExportControlForLocalization
        ' writes under "forms".
        formNode = xmlDoc.FirstChild

        For Each node As XmlElement In formNode.ChildNodes
            Dim labelsSet As FormLabelsLocalizationSet = Nothing
            Dim formName As String
            Dim formTitle As String

            If TypeOf (node) Is XmlElement Then
                formName = node.Attributes("name").Value
                formTitle = node.Attributes("title").Value

                ' If a form name appears twice in the file, only the first element creates a set.
                ' For later duplicates labelsSet stays Nothing, so their controls are skipped.
                If Not formLabelsLocalizationList.ContainsKey(formName) Then
                    labelsSet = New FormLabelsLocalizationSet(formName)
                    labelsSet.FormTitle = formTitle
                    formLabelsLocalizationList.Add(formName, labelsSet)
                End If

                ' Each child element of a form describes one control. Its name, type, text,
                ' description, tag, tipcaption and tipdescription children are all optional.
                For Each subNode As XmlElement In node.ChildNodes


                    If TypeOf (subNode) Is XmlElement Then
                        Dim cText As String = ""
                        Dim cName As String = ""
                        Dim cTag As String = ""
                        Dim cDescription As String = ""
                        Dim [cType] As String = ""

                        Dim controlTipCaption As String = ""
                        Dim controlTipDescription As String = ""

                        ' GetElementsByTagName searches all descendants, and only the first match
                        ' is used. A missing element leaves the field as "". For example, an
                        ' element with only name and text gives empty type, description, tag and
                        ' both tip fields.
                        If subNode.GetElementsByTagName("name").Count > 0 Then
                            cName = subNode.GetElementsByTagName("name").Item(0).InnerText
                        End If
                        If subNode.GetElementsByTagName("type").Count > 0 Then
                            [cType] = subNode.GetElementsByTagName("type").Item(0).InnerText
                        End If
                        If subNode.GetElementsByTagName("text").Count > 0 Then
                            cText = subNode.GetElementsByTagName("text").Item(0).InnerText
                        End If
                        If subNode.GetElementsByTagName("description").Count > 0 Then
                            cDescription = subNode.GetElementsByTagName("description").Item(0).InnerText
                        End If
                        If subNode.GetElementsByTagName("tag").Count > 0 Then
                            cTag = subNode.GetElementsByTagName("tag").Item(0).InnerText
                        End If

                        If subNode.GetElementsByTagName("tipcaption").Count > 0 Then
                            controlTipCaption = subNode.GetElementsByTagName("tipcaption").Item(0).InnerText
                        End If

                        If subNode.GetElementsByTagName("tipdescription").Count > 0 Then
                            controlTipDescription = subNode.GetElementsByTagName("tipdescription").Item(0).InnerText
                        End If

                        ' Nothing here only for the later duplicates of a form name, whose
                        ' controls are dropped.
                        If Not labelsSet Is Nothing Then
                            labelsSet.AddControl(cName, [cType], cText, cDescription, cTag, controlTipCaption, controlTipDescription)
                        End If
                    End If
                Next

            End If

        Next

        ' Reached only after every form element has been processed. Any exception in the loop
        ' above is not caught and propagates instead of returning False.
        Return True


    End Function

    ''' <summary>
    ''' Builds a translation template. It creates an empty document with a "forms" root, lets the
    ''' main form add its own entries, then creates each dialog type in turn with the shared
    ''' document and root, and disposes it at once. Finally the document is saved as translate.xml
    ''' under ParentDirectory. The saved file holds whatever these constructors appended to the
    ''' root.
    ''' </summary>
    Public Sub ExportControlForLocalization(ByRef mainForm As DeepMainElegant)
        Dim controlCount(1) As Integer
        Dim xmlDoc As XmlDocument

        xmlDoc = New XmlDocument()
        Dim formsNode As XmlElement = xmlDoc.CreateElement("forms")
        ' The root is named "forms". SetCurrentLanguage ignores the root's name and reads whatever
        ' element comes first.
        xmlDoc.AppendChild(formsNode)

        ' The main form's entries are appended before any dialog's, so they come first in the
        ' file.
        mainForm.ExportControlForLocalization(xmlDoc, formsNode)

        ' Every dialog gets its own Try block. An exception while constructing or disposing one
        ' form is written to the console and the export carries on with the next form, so one
        ' failing form never stops the file from being saved.
        Try
            Dim newForm As ESTform_DR_qC
            newForm = New ESTform_DR_qC(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTForm_DR_qC_Baldi
            newForm = New ESTForm_DR_qC_Baldi(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTform_EloadomDR
            newForm = New ESTform_EloadomDR(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTform_EsoilfromQc
            newForm = New ESTform_EsoilfromQc(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTform_EU_OCR_PI

            newForm = New ESTform_EU_OCR_PI(xmlDoc, formsNode)
            newForm.Dispose()

        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New ESTform_EvcNspt(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New ESTform_FpeakFromDR_Bolton(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New ESTform_FRcv_from_PI(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New ESTform_FrPeakSchmertmann(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New ESTform_N60(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTform_SuNkPI
            newForm = New ESTform_SuNkPI(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTform_Su_PI_OCR
            newForm = New ESTform_Su_PI_OCR(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As ESTform_TiebackBond
            newForm = New ESTform_TiebackBond(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New EST_DxPermissibleEC8_EQ(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New EST_DR_n60(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As FormAuthRequest
            newForm = New FormAuthRequest(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FormInputActCode(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_3DAnchors(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_3DPerimeters(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_3DPointLoads(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_3Dslabs(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_3DStruts(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_3DSurface(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Dim validLocationName As Boolean = False
        Try
            Dim newForm As New FRM_3Dwizard(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_AreaSurcharge(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_Bench(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_BuildingWiz(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_ChangeCommand(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_Coordinates(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_COST(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_Crews(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_CustomPressures(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_CustomUpress(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_DesignCodes(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_Diagrams(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_Disclaim(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_EditLineLoad(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_EditSurfaceLoad(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_EDIT_3(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_Footing(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_FootingsManual(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_GenericInput(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_LEVEL(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_LoadCombinations(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_matChange(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_ModSupport(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_MultipleSelect(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_Nodes(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_NodesVAR(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_PileSettings(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_Prescribed(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_ProjectExpenses(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_QuickCalcOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_QuickPrint(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_QuickWall(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_RedesignOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_Reports(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_ResultDiagram(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_ResultDiagram_new(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_RT_Wall(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SeismicNew(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SelectKa(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SelectKp(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_Settings(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_ShowWarnings(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_Slabs(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SlopeOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        Try
            Dim newForm As New FRM_Snap(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            ' From here on most blocks print ex.ToString(), which adds the exception type and
            ' stack trace, rather than just ex.Message.
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SoilCodes(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SoilCodeSummary(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SoilStatistics(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StageCoord(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StageTime(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_StatisticsGraph(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StructuralMaterials(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Struts(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_SummaryPage(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_SupportsManual(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SurchargeGrid(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Surcharges_Man(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_TableResults(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Tiebacks(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_Vehicles(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_WaleSections(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_WaleSegments(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Wall(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_WallPerimeter(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_Wizard(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New LayerData(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New MODIFY_GraphSeries(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New MODIFY_GraphSettings(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New ProjectData(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New ProjectData_DS(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New SoilData(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New WaterData(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_Helical(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_ImportDXF(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_CPT(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New frm_Walebeam(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_EditSurfaceLine(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SlabsMultiReinforcement(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SoilNail(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SoilNailsTables(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_AnchorDataBase(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_KaKp_MainOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_MomentLoad(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

        Try
            Dim newForm As New FRM_WaleSupport(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_HeelBlocks(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SelectLoadCombination(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_ArchingOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Drive_KaKo(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Hsoil_EasyEditor(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_HydStrutConnector(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3DPerimeterWiz(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3dWallSegment(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Explode3D(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_Frame3Dsummary(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Node3D(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_TrenchResults(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New TrenchForm(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_BearingPlates(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_GeogridData(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Geogrids(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_GeotextileDatabase(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Geotextiles(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_MseWall(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Soil_Reinforcement(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SoilNailFacing(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SteelGridDatabase(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Steelgrids(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_HydraulicStruts(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_HydStrutCapEnvelope(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SteelBeam(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StrutPlate(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StrutTransition(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3D_PressureOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_ActiveSearchTest(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_AutoThrustCalculations(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SearchXlimits(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_OptimizeSlabsSelect(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SheetPileCorrosion(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Wall_HelpPassiveWidths(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3DWaleEdit(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3DWaleSegment(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_HydraulicWaler(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_HYDWALE_JOINT_TYPE(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New Calc_Update(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_CALTRANS_OPTIONS(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Drive_UserSlopesBelowGrade(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_IngorePassiveOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Resist_PassiveSlopeOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_StartSettings(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_UnitsChange(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_CustomGraphData(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_XMLcalcReview(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_DXFview(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_MinPressureOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_SoilEstimateEquations(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3D_Add_WaleStrutConfig(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3D_ANCHOR_ROW_ADD(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3D_FRAME_ANALYSIS_SETTINGS(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_3D_LevelReplicator(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_BracingLine3D(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_RenameAnchors3D(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_ResetSurface3DfromAnchors(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SelectFromList(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StrutLengthPoints(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SOE_FOOTING_INTERACT(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_TrainForm(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_VibratoryCompactorDatabase(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_InfillZone(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_RT_WALL_COPES(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_RT_WALL_LIST(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_EAB_METHODS(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_DrawConcreteSection(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_UserConcreteSection(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_BuildingDamageCalculato(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_BuildingDamageResults(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_CriticalCrackStrainProfile(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_PileAnalysisSettings(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_MinPressureOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_ConcreteSectionsNew(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_HelicalPileSupport(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New MeshProperties(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StageDuration(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_ExtrudedStructure(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_PlanImages(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_MapLocateNew(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_ProjectArea(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_GeoTechTest(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_GeoTechTestTableView(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SoilEstimationSet(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_StatisticalResults(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_STATVIEWPLAN(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        Try
            Dim newForm As New FRM_WaveOptions(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_WaveSelection(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_Tunnel3D(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SteelConnectionInstance(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_DrawGenericTunnel(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_liningSections(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_TunnelInstance(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_TunnelSec(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try

        Try
            Dim newForm As New FRM_SensitivityAnalysis(xmlDoc, formsNode)
            newForm.Dispose()
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try


        ' The message box appears before the save call. The file is written only after the user
        ' closes it, and a failing save throws after "End of the process." has already been shown.
        MessageBox.Show("End of the process.")
        ' The save overwrites any existing translate.xml in ParentDirectory without asking.
        xmlDoc.Save(ParentDirectory & "translate.xml")

    End Sub

    ''' <summary>
    ''' Appends one form element for a UserControl, holding its Name and Text as the name and title
    ''' attributes, then walks its controls into that element. The new element is returned so a
    ''' caller can add more entries under it. Its body matches AddControlFormToXml apart from the
    ''' parameter type.
    ''' </summary>
    Public Function AddUserControlToXml(ByRef currentForm As UserControl, ByRef xDoc As XmlDocument, ByRef rootNode As XmlElement) As XmlElement
        Dim formNode As XmlElement
        formNode = xDoc.CreateElement("form")

        Dim nameAttribute As XmlAttribute
        nameAttribute = xDoc.CreateAttribute("name")
        nameAttribute.Value = currentForm.Name
        formNode.Attributes.Append(nameAttribute)
        nameAttribute = xDoc.CreateAttribute("title")
        nameAttribute.Value = currentForm.Text
        formNode.Attributes.Append(nameAttribute)
        rootNode.AppendChild(formNode)


        ' Only the direct children are walked here. RecurseControlXml handles the deeper levels.
        For Each ctrl As Control In currentForm.Controls
            RecurseControlXml(ctrl, xDoc, formNode)

        Next

        Return formNode

    End Function


    ''' <summary>
    ''' Same output as AddUserControlToXml, but for a Form. The title attribute is the form's
    ''' caption, which InitFormLocale later applies through FormTitle.
    ''' </summary>
    Public Function AddControlFormToXml(ByRef currentForm As Form, ByRef xDoc As XmlDocument, ByRef rootNode As XmlElement) As XmlElement
        Dim formNode As XmlElement
        formNode = xDoc.CreateElement("form")

        Dim nameAttribute As XmlAttribute
        nameAttribute = xDoc.CreateAttribute("name")
        nameAttribute.Value = currentForm.Name
        formNode.Attributes.Append(nameAttribute)
        nameAttribute = xDoc.CreateAttribute("title")
        nameAttribute.Value = currentForm.Text
        formNode.Attributes.Append(nameAttribute)
        rootNode.AppendChild(formNode)


        For Each ctrl As Control In currentForm.Controls
            RecurseControlXml(ctrl, xDoc, formNode)

        Next

        Return formNode

    End Function

    ''' <summary>
    ''' Writes one control element for a named control whose type is recognised as a leaf, then
    ''' always recurses into its Controls. Depending on its type, it then also walks ribbon tab
    ''' pages, grid columns, tree nodes, combo items or tool strip items. Every entry of a form is
    ''' appended flat under formNode, whatever its nesting depth.
    ''' </summary>
    Public Sub RecurseControlXml(ByRef currentControl As Control, ByRef xDoc As XmlDocument, ByRef formNode As XmlElement)

        Dim name As String
        Dim text As String
        Dim tag As String
        Dim type As String = ""

        Dim controlTextBox As Elegant.Ui.TextBox

        Dim controlButton As Elegant.Ui.Button
        Dim controlToggleButton As Elegant.Ui.ToggleButton

        Dim isParentContainer As Boolean = False
        Dim description As String = ""


        Dim controlTipCaption As String = ""
        Dim controlTipDescription As String = ""

        Dim asss As Integer

        ' The ElseIf chain stops at the first match, so the order decides the type string. For
        ' example, an Elegant.Ui.Button is recorded as "button" and never reaches the ToggleButton
        ' test.
        If TypeOf (currentControl) Is TabPage Or TypeOf (currentControl) Is Elegant.Ui.RibbonTabPage Then
            type = "tabpage"
        ElseIf TypeOf (currentControl) Is Label Or TypeOf (currentControl) Is Elegant.Ui.Label Then
            type = "label"
        ElseIf TypeOf (currentControl) Is Elegant.Ui.Ribbon Then
            type = "ribbon"
        ElseIf TypeOf (currentControl) Is TextBox Or TypeOf (currentControl) Is Elegant.Ui.TextBox Then
            type = "textbox"
            ' An Elegant.Ui TextBox exports its LabelText as the description and its screen tip
            ' text. RecursiveInitFormLocale writes those same two properties back.
            If TypeOf (currentControl) Is Elegant.Ui.TextBox Then
                controlTextBox = currentControl

                description = controlTextBox.LabelText
                controlTipDescription = controlTextBox.ScreenTip.Text
            End If

        ElseIf TypeOf (currentControl) Is Elegant.Ui.Button Then
            type = "button"
            controlButton = currentControl
            If Not controlButton.DescriptionText Is Nothing Then
                description = controlButton.DescriptionText
            End If
            If Not controlButton.ScreenTip Is Nothing Then
                If Not controlButton.ScreenTip.Caption Is Nothing Then
                    controlTipCaption = controlButton.ScreenTip.Caption
                End If
                If Not controlButton.ScreenTip.Text Is Nothing Then
                    controlTipDescription = controlButton.ScreenTip.Text
                End If
            End If
            If controlButton.Name = "BTN_Previous" Then
                asss = 0
            End If
        ElseIf TypeOf (currentControl) Is Elegant.Ui.ToggleButton Then
            type = "togglebutton"
            controlToggleButton = currentControl
            If Not controlToggleButton.DescriptionText Is Nothing Then
                description = controlToggleButton.DescriptionText
            End If
            If Not controlToggleButton.ScreenTip Is Nothing Then
                If Not controlToggleButton.ScreenTip.Caption Is Nothing Then
                    controlTipCaption = controlToggleButton.ScreenTip.Caption
                End If
                If Not controlToggleButton.ScreenTip.Text Is Nothing Then
                    controlTipDescription = controlToggleButton.ScreenTip.Text
                End If
            End If
        ElseIf TypeOf (currentControl) Is Button Then
            type = "button"

        ElseIf TypeOf (currentControl) Is Elegant.Ui.RadioButton Or TypeOf (currentControl) Is RadioButton Then
            type = "radio"

        ElseIf TypeOf (currentControl) Is Elegant.Ui.CheckBox Or TypeOf (currentControl) Is CheckBox Then
            type = "checkbox"

        ElseIf TypeOf (currentControl) Is GroupBox Then
            type = "groupbox"

        ElseIf TypeOf (currentControl) Is Elegant.Ui.RibbonGroup Then
            type = "ribbongroup"


        ElseIf TypeOf (currentControl) Is TreeView Then
            ' Types flagged as containers get no element of their own. For TreeView, only the
            ' nodes handled further down are recorded.
            type = "treeview"
            isParentContainer = True

        ElseIf TypeOf (currentControl) Is ListView Then
            type = "listView"
            isParentContainer = True


        ElseIf TypeOf (currentControl) Is Elegant.Ui.DropDown Then
            type = "dropdown"

        ElseIf TypeOf (currentControl) Is Elegant.Ui.ComboBox Then
            type = "combobox"
            isParentContainer = True

        ElseIf TypeOf (currentControl) Is ToolStrip Then
            type = "toolstrip"
            isParentContainer = True


        ElseIf TypeOf (currentControl) Is DataGridView Then
            type = "datagrid"
            isParentContainer = True


        ElseIf TypeOf (currentControl) Is Elegant.Ui.SplitButton Then
            type = "splitbutton"
        Else
            ' Any control type not listed above, such as a Panel or a SplitContainer, is treated
            ' as a container. It gets no entry but still has its children walked.
            isParentContainer = True


        End If

        ' A Nothing Tag exports as "". Any other Tag is written through ToString, so non-string
        ' tags are stored as their text form.
        name = currentControl.Name
        text = currentControl.Text
        tag = ""
        If Not currentControl.Tag Is Nothing Then
            tag = currentControl.Tag.ToString()
        End If


        ' Both rules apply: the control must not be a container and must have a name. Unnamed
        ' controls cannot be found again by name on import, so no entry is written for them.
        If isParentContainer = False And Not name = "" Then

            ' An exception while building the element is swallowed. That control is then silently
            ' absent from the file, but its children are still walked below.
            Try
                Dim controlNode As XmlElement
                Dim typeNode As XmlElement
                Dim nameNode As XmlElement
                Dim textNode As XmlElement
                Dim descriptionNode As XmlElement

                Dim tipcaptionNode As XmlElement
                Dim tipdescriptionNode As XmlElement
                Dim tagNode As XmlElement

                controlNode = xDoc.CreateElement("control")

                typeNode = xDoc.CreateElement("type")
                typeNode.InnerText = type
                controlNode.AppendChild(typeNode)

                nameNode = xDoc.CreateElement("name")
                nameNode.InnerText = name
                controlNode.AppendChild(nameNode)

                textNode = xDoc.CreateElement("text")
                ' InnerText escapes markup characters again when the document is saved. After this
                ' Replace, an ampersand in the text is written to the file as &amp;amp; and reads
                ' back through InnerText as &amp;.
                textNode.InnerText = text.Replace("&", "&amp;")
                controlNode.AppendChild(textNode)

                descriptionNode = xDoc.CreateElement("description")
                descriptionNode.InnerText = description.Replace("&", "&amp;")
                controlNode.AppendChild(descriptionNode)

                tipcaptionNode = xDoc.CreateElement("tipcaption")
                tipcaptionNode.InnerText = controlTipCaption.Replace("&", "&amp;")
                controlNode.AppendChild(tipcaptionNode)

                tipdescriptionNode = xDoc.CreateElement("tipdescription")
                tipdescriptionNode.InnerText = controlTipDescription.Replace("&", "&amp;")
                controlNode.AppendChild(tipdescriptionNode)

                tagNode = xDoc.CreateElement("tag")
                tagNode.InnerText = tag
                controlNode.AppendChild(tagNode)

                formNode.AppendChild(controlNode)

            Catch ex As Exception

            End Try

        End If


        ' Runs for every control, containers included. This is how controls nested in panels,
        ' group boxes and tab pages reach the output.
        For Each ctrl As Control In currentControl.Controls
            RecurseControlXml(ctrl, xDoc, formNode)
        Next

        ' Ribbon tab pages are exported through TabPages in addition to the Controls pass above.
        ' This mirrors RecursiveInitFormLocale, which reaches them only through TabPages.
        If type = "ribbon" Then
            Dim ribbon As Elegant.Ui.Ribbon
            ribbon = currentControl
            For Each ribbonTab As Elegant.Ui.RibbonTabPage In ribbon.TabPages

                Dim add As Control
                add = ribbonTab
                RecurseControlXml(add, xDoc, formNode)
            Next

        End If

        ' Grid columns are not controls, so each one goes to AddGridColumnNodeXml, which records
        ' its HeaderText.
        If type = "datagrid" Then
            Dim grid As DataGridView
            grid = currentControl
            For Each col As DataGridViewColumn In grid.Columns
                AddGridColumnNodeXml(col, xDoc, formNode)
            Next
        End If

        ' Only the top-level nodes are passed on. RecurseTreeNodeXml then descends through each
        ' node's children.
        If type = "treeview" Then
            Dim tree As TreeView
            tree = currentControl
            For Each node As TreeNode In tree.Nodes


                RecurseTreeNodeXml(node, xDoc, formNode)
            Next
        End If

        ' Each combo item is read as a Control and passed back through this routine. An item that
        ' is not a Control fails the cast in the For Each, and that exception is not caught here.
        If type = "combobox" Then
            Dim combo As Elegant.Ui.ComboBox
            combo = currentControl
            For Each item As Control In combo.Items
                RecurseControlXml(item, xDoc, formNode)
            Next
        End If
        ' Tool strip items are exported one level deep, with no recursion into sub-items. This
        ' matches the import side, which only looks at top-level ToolStripButtons.
        If type = "toolstrip" Then
            Dim str As ToolStrip
            str = currentControl
            For Each item As ToolStripItem In str.Items
                RecurseToolstripItemXml(item, xDoc, formNode)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes a "treenode" element for each named node and recurses into all its children. The
    ''' tooltip text is exported as the description, but RecursiveInitTreeFormLocale applies only
    ''' text and tag back to a node.
    ''' </summary>
    Private Sub RecurseTreeNodeXml(ByRef currentNode As TreeNode, ByRef xDoc As XmlDocument, ByRef formNode As XmlElement)
        Dim name As String
        Dim text As String
        Dim tag As String
        Dim type As String = "treenode"
        name = currentNode.Name
        Dim description As String = currentNode.ToolTipText
        ' An unnamed node gets no element, but its subtree is still visited, so named nodes below
        ' it are exported.
        If Not name = "" Then

            text = currentNode.Text
            tag = ""
            If Not currentNode.Tag Is Nothing Then
                tag = currentNode.Tag.ToString()
            End If

            Dim controlNode As XmlElement
            Dim typeNode As XmlElement
            Dim nameNode As XmlElement
            Dim textNode As XmlElement
            Dim descriptionNode As XmlElement
            Dim tagNode As XmlElement

            controlNode = xDoc.CreateElement("control")

            typeNode = xDoc.CreateElement("type")
            typeNode.InnerText = type
            controlNode.AppendChild(typeNode)

            nameNode = xDoc.CreateElement("name")
            nameNode.InnerText = name
            controlNode.AppendChild(nameNode)

            textNode = xDoc.CreateElement("text")
            textNode.InnerText = text.Replace("&", "&amp;")
            controlNode.AppendChild(textNode)

            descriptionNode = xDoc.CreateElement("description")
            descriptionNode.InnerText = description.Replace("&", "&amp;")
            controlNode.AppendChild(descriptionNode)

            tagNode = xDoc.CreateElement("tag")
            tagNode.InnerText = tag
            controlNode.AppendChild(tagNode)

            formNode.AppendChild(controlNode)
        End If

        For Each node As TreeNode In currentNode.Nodes
            RecurseTreeNodeXml(node, xDoc, formNode)
        Next


    End Sub

    ''' <summary>
    ''' Exports a named ToolStripButton as a "toolstripbutton" element. Other item types are
    ''' skipped, and there is no recursion.
    ''' </summary>
    Public Sub RecurseToolstripItemXml(ByRef currentItem As ToolStripItem, ByRef xDoc As XmlDocument, ByRef formNode As XmlElement)
        Dim name As String
        Dim text As String
        Dim tag As String
        Dim type As String = "toolstripbutton"
        name = currentItem.Name
        Dim description As String = currentItem.ToolTipText
        If Not name = "" And TypeOf (currentItem) Is ToolStripButton Then
            ' A button's text is taken from its tooltip, not its Text, matching
            ' InnerToolstripInitFormLocale, which writes the translation into ToolTipText. The
            ' description holds the same tooltip text.
            text = currentItem.ToolTipText
            tag = ""
            If Not currentItem.Tag Is Nothing Then
                tag = currentItem.Tag.ToString()
            End If

            Dim controlNode As XmlElement
            Dim typeNode As XmlElement
            Dim nameNode As XmlElement
            Dim textNode As XmlElement
            Dim descriptionNode As XmlElement
            Dim tagNode As XmlElement

            controlNode = xDoc.CreateElement("control")

            typeNode = xDoc.CreateElement("type")
            typeNode.InnerText = type
            controlNode.AppendChild(typeNode)

            nameNode = xDoc.CreateElement("name")
            nameNode.InnerText = name
            controlNode.AppendChild(nameNode)

            textNode = xDoc.CreateElement("text")
            textNode.InnerText = text.Replace("&", "&amp;")
            controlNode.AppendChild(textNode)

            descriptionNode = xDoc.CreateElement("description")
            descriptionNode.InnerText = description.Replace("&", "&amp;")
            controlNode.AppendChild(descriptionNode)

            tagNode = xDoc.CreateElement("tag")
            tagNode.InnerText = tag
            controlNode.AppendChild(tagNode)

            formNode.AppendChild(controlNode)

        End If

    End Sub

    ''' <summary>
    ''' Writes one "toolstripmenu" element for a single menu strip item. There is no name check, so
    ''' an unnamed item is written too, and sub-items are not visited. A Nothing ToolTipText is
    ''' exported as an empty description.
    ''' </summary>
    Public Sub RecurseToolMenuItemItemXml(ByRef currentItem As ToolStripMenuItem, ByRef xDoc As XmlDocument, ByRef formNode As XmlElement)
        Dim name As String
        Dim text As String
        Dim tag As String
        Dim type As String = "toolstripmenu"
        name = currentItem.Name

        text = currentItem.Text
        Dim description As String = ""
        If Not currentItem.ToolTipText Is Nothing Then
            description = currentItem.ToolTipText
        End If

        tag = ""
        If Not currentItem.Tag Is Nothing Then
            tag = currentItem.Tag.ToString()
        End If

        Dim controlNode As XmlElement
        Dim typeNode As XmlElement
        Dim nameNode As XmlElement
        Dim textNode As XmlElement
        Dim descriptionNode As XmlElement
        Dim tagNode As XmlElement

        controlNode = xDoc.CreateElement("control")

        typeNode = xDoc.CreateElement("type")
        typeNode.InnerText = type
        controlNode.AppendChild(typeNode)

        nameNode = xDoc.CreateElement("name")
        nameNode.InnerText = name
        controlNode.AppendChild(nameNode)

        textNode = xDoc.CreateElement("text")
        textNode.InnerText = text.Replace("&", "&amp;")
        controlNode.AppendChild(textNode)

        descriptionNode = xDoc.CreateElement("description")
        descriptionNode.InnerText = description.Replace("&", "&amp;")
        controlNode.AppendChild(descriptionNode)

        tagNode = xDoc.CreateElement("tag")
        tagNode.InnerText = tag
        controlNode.AppendChild(tagNode)

        formNode.AppendChild(controlNode)


    End Sub

    ''' <summary>
    ''' Also writes type "toolstripmenu", for a classic MenuItem. The description is always empty
    ''' because MenuItem has no tooltip. It does not recurse, so a caller must pass each sub-item
    ''' that should appear, while InitMenuItem reads the whole sub-tree back on import.
    ''' </summary>
    Public Sub RecurseMenuItemItemXml(ByRef currentItem As MenuItem, ByRef xDoc As XmlDocument, ByRef formNode As XmlElement)
        Dim name As String
        Dim text As String
        Dim tag As String
        Dim type As String = "toolstripmenu"
        name = currentItem.Name
        Dim description As String = ""
        text = currentItem.Text
        tag = ""
        If Not currentItem.Tag Is Nothing Then
            tag = currentItem.Tag.ToString()
        End If

        Dim controlNode As XmlElement
        Dim typeNode As XmlElement
        Dim nameNode As XmlElement
        Dim textNode As XmlElement
        Dim descriptionNode As XmlElement
        Dim tagNode As XmlElement

        controlNode = xDoc.CreateElement("control")

        typeNode = xDoc.CreateElement("type")
        typeNode.InnerText = type
        controlNode.AppendChild(typeNode)

        nameNode = xDoc.CreateElement("name")
        nameNode.InnerText = name
        controlNode.AppendChild(nameNode)

        textNode = xDoc.CreateElement("text")
        textNode.InnerText = text.Replace("&", "&amp;")
        controlNode.AppendChild(textNode)

        descriptionNode = xDoc.CreateElement("description")
        descriptionNode.InnerText = description.Replace("&", "&amp;")
        controlNode.AppendChild(descriptionNode)

        tagNode = xDoc.CreateElement("tag")
        tagNode.InnerText = tag
        controlNode.AppendChild(tagNode)

        formNode.AppendChild(controlNode)


    End Sub

    ''' <summary>
    ''' Exports a named grid column as "gridcolumn", with its HeaderText as the text and an empty
    ''' description. Columns without a Name are skipped, since InnerDataGridColumnInitFormLocale
    ''' finds columns by name.
    ''' </summary>
    Private Sub AddGridColumnNodeXml(ByRef gridCol As DataGridViewColumn, ByRef xDoc As XmlDocument, ByRef formNode As XmlElement)
        Dim name As String
        Dim text As String
        Dim tag As String
        Dim type As String = "gridcolumn"
        name = gridCol.Name
        Dim description As String = ""
        If Not name = "" Then

            ' HeaderText is what InnerDataGridColumnInitFormLocale overwrites, so the template
            ' holds the current header for translation.
            text = gridCol.HeaderText
            tag = ""
            If Not gridCol.Tag Is Nothing Then
                tag = gridCol.Tag.ToString()
            End If

            Dim controlNode As XmlElement
            Dim typeNode As XmlElement
            Dim nameNode As XmlElement
            Dim textNode As XmlElement
            Dim descriptionNode As XmlElement
            Dim tagNode As XmlElement

            controlNode = xDoc.CreateElement("control")

            typeNode = xDoc.CreateElement("type")
            typeNode.InnerText = type
            controlNode.AppendChild(typeNode)

            nameNode = xDoc.CreateElement("name")
            nameNode.InnerText = name
            controlNode.AppendChild(nameNode)

            textNode = xDoc.CreateElement("text")
            textNode.InnerText = text.Replace("&", "&amp;")
            controlNode.AppendChild(textNode)

            descriptionNode = xDoc.CreateElement("description")
            descriptionNode.InnerText = description.Replace("&", "&amp;")
            controlNode.AppendChild(descriptionNode)

            tagNode = xDoc.CreateElement("tag")
            tagNode.InnerText = tag
            controlNode.AppendChild(tagNode)

            formNode.AppendChild(controlNode)
        End If


    End Sub

End Module
End Namespace
