' Adds menu items to a context menu or to an existing menu item's drop-down through two AddNewItem
' extension overloads that share one builder. Each returns the created item, so calls can nest:
' menu.AddNewItem("File").AddNewItem("Open") places Open under File.
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices

''' <summary>
''' Adding a new item to ContextMenuStrip or ToolStripItem
''' </summary>
Public Module ContextMenuStripExtensions

    <Extension()>
    Public Function AddNewItem(ByVal aContextMenuStriop As ContextMenuStrip, ByVal Name As String, Optional ByVal Text As String = "", Optional ByVal Image As Image = Nothing, Optional OnClick As EventHandler = Nothing, Optional ShortcutKeys As Keys = Keys.None) As ToolStripItem
        Return NewItemForInternal(aContextMenuStriop.Items, Name, Text, Image, OnClick, ShortcutKeys)
    End Function

    <Extension()>
    Public Function AddNewItem(ByVal aToolStripItem As ToolStripItem, ByVal Name As String, Optional ByVal Text As String = "", Optional ByVal Image As Image = Nothing, Optional OnClick As EventHandler = Nothing, Optional ShortcutKeys As Keys = Keys.None) As ToolStripItem
        ' Only a ToolStripMenuItem has a drop-down collection to add to; any other item type
        ' throws.
        Dim ParentToolStripMenuItem As ToolStripMenuItem = TryCast(aToolStripItem, ToolStripMenuItem)
        If ParentToolStripMenuItem IsNot Nothing Then
            Return NewItemForInternal(ParentToolStripMenuItem.DropDownItems, Name, Text, Image, OnClick, ShortcutKeys)
        Else
            Throw New Exception("Item does not support child collections, or must be implemented.")
        End If
    End Function

    Private Function NewItemForInternal(ItemCollection As ToolStripItemCollection, ByVal Name As String, ByVal Text As String, ByVal Image As Image, OnClick As EventHandler, ShortcutKeys As Keys) As ToolStripItem
        Dim aNewItem As ToolStripItem = Nothing
        ' The name "-" yields a separator, and the text, image, handler and shortcut are ignored
        ' for it.
        If Name = "-" Then
            aNewItem = New ToolStripSeparator
        Else
            ' An empty caption falls back to the item name, which also becomes the item's Name.
            If Text = "" Then Text = Name
            aNewItem = New ToolStripMenuItem(Text, Image, OnClick, Name) With {.ShortcutKeys = ShortcutKeys}
        End If
        ItemCollection.Add(aNewItem)
        Return aNewItem
    End Function

End Module
