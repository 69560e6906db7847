Namespace DW.Desktop
''' <summary>
''' Constant names of predefined GUI items on the desktop
''' </summary>
Public Class MainMenuItems
    ''' <summary>
    ''' File MainMenue
    ''' </summary>
    Public Const File As String = "File"
    ''' <summary>
    ''' NewFile SubMenu item
    ''' </summary>
    Public Const FileNew As String = "FileNew"
    ''' <summary>
    ''' OpenFile SubMenu item
    ''' </summary>
    Public Const FileOpen As String = "FileOpen"
    ''' <summary>
    ''' Connect to database MainMenu Item
    ''' </summary>
    Public Const Connect As String = "Connect"
    ''' <summary>
    ''' Language Selector MainManu
    ''' </summary>
    Public Const Language As String = "Language"
    ''' <summary>
    ''' Preferences MenuItem
    ''' </summary>
    Public Const Preferences As String = "Preferences"
    ''' <summary>
    ''' AddIns MainMenu Item
    ''' </summary>
    Public Const AddIns As String = "AddIns"
    ''' <summary>
    ''' Window Configuration MainMenu item
    ''' </summary>
    Public Const Window As String = "Window"
    ''' <summary>
    ''' Help MainMenu item
    ''' </summary>
    Public Const Help As String = "Help"
End Class
End Namespace
