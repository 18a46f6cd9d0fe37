' Builds a ContextMenuStrip from a string table whose rows hold caption, command tag, visibility
' ("OFF" hides) and enabled state ("DISABLED" disables). Each item's Tag keeps these initial
' states in a menuItemTag, and resetContextMenu restores them. A click stores the item's command
' tag and runs the parameterless callback, which reads that tag through getMenuCommand.
Namespace DEEPEX2014.CalnotoCad
Class classContextMenuManager

    Private contextMenu As ContextMenuStrip
    Private contextMenuItems(,) As String
    Private callbackAction As Action
    Private menuCommand As String
    Private itemDictionary As New Dictionary(Of String, ToolStripMenuItem)

    'METODI PER LA GESTIONE DEL MENU  CONTESTUALE

    Friend Sub initContextMenu(callback As Action, _contextMenuItems(,) As String)

        contextMenu = New ContextMenuStrip
        callbackAction = callback
        contextMenuItems = _contextMenuItems
        contextMenu.Items.Clear()
        itemDictionary.Clear()

        For index As Integer = 0 To contextMenuItems.GetLength(0) - 1

            Dim itemname As String = contextMenuItems(index, 0)
            Dim itemTag As String = contextMenuItems(index, 1)
            Dim itemVisible As Boolean = (contextMenuItems(index, 2) <> "OFF")
            Dim itemEnabled As Boolean = (contextMenuItems(index, 3) <> "DISABLED")
            Dim m As New menuItemTag(itemname) With {.commandTag = itemTag, .visible = itemVisible, .enabled = itemEnabled}
            Dim item As New ToolStripMenuItem(contextMenuItems(index, 0), Nothing, AddressOf contextMenuItem_click) With {.Tag = m}
            contextMenu.Items.Add(item)
            ' Items are keyed by command tag. A duplicate tag makes Dictionary.Add throw, leaving
            ' the menu half built.
            itemDictionary.Add(contextMenuItems(index, 1), item)
        Next
        ' Applies the initial Visible and Enabled states read from the table.
        resetContextMenu()
    End Sub

    Friend Sub resetContextMenu()
        For Each it As ToolStripMenuItem In contextMenu.Items
            Dim m As menuItemTag = CType(it.Tag, menuItemTag)
            it.Visible = m.visible
            it.Enabled = m.enabled
        Next
    End Sub

    Friend Sub showContextMenu(mousePos As Point, Optional reset As Boolean = False)
        ' The handler detaches itself in contextMenu_closedReset, so states are restored once,
        ' after this showing closes.
        If reset Then AddHandler contextMenu.Closed, AddressOf contextMenu_closedReset
        contextMenu.Show(mousePos)
    End Sub

    Private Sub contextMenu_closedReset(sender As Object, e As ToolStripDropDownClosedEventArgs)
        RemoveHandler CType(sender, ToolStripDropDown).Closed, AddressOf contextMenu_closedReset
        resetContextMenu()
    End Sub

    Public Function getMenuItem(name As String) As ToolStripMenuItem
        Try
            ' An unknown name raises KeyNotFoundException, which is caught so that Nothing is
            ' returned.
            Return itemDictionary(name)
        Catch
            Return Nothing
        End Try
    End Function

    Public Sub contextMenuItem_click(sender As Object, e As EventArgs)
        Dim caller As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        menuCommand = CType(caller.Tag, menuItemTag).commandTag
        ' The callback gets no arguments, so it must call getMenuCommand to learn which item was
        ' clicked.
        callbackAction.Invoke()
    End Sub


    Public Function getMenuCommand() As String
        Dim bck As String = menuCommand
        ' Clearing the value means a second read returns "" until the next click.
        menuCommand = ""
        Return bck
    End Function


End Class

Public Class menuItemTag
    Friend name As String
    Friend commandTag As String
    Friend visible As Boolean
    Friend checked As Boolean
    Friend enabled As Boolean = True

    Public Sub New(_name As String)
        name = _name
    End Sub

End Class

End Namespace
