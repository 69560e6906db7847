Imports System.Collections.Generic
'A one way interface, meaning that the interface pulls data from the controler but the controller must notify the interface about changes via interface events.
Namespace ApplicationAddIns
    ''' <summary>
    ''' All seven event arguments are plain strings, so the raiser has to flatten any structured
    ''' value into text before raising SessionChange.
    ''' </summary>
    Public Interface IHostSessionChanges
        'This will be needed primaraly to Web apps.
        'When the SessionChange even occurs, apps need to know two things.
        'Is it about the inventory or the system tables?
        'what action is being requested?
        'Then to which UID does it apply?
        'Lastly what other ancillary data does this operation need?
        'In general if it is an edit or deletion that is only in the UID list.
        'if it is a create however then P1 will be interpreted as the UID of the parent.
        'If it is an assignment operation P1 is the UID to assign to P2.
        'Do not put bigger structures into P1:P3 for Addins to interperet.
        Event SessionChange(ByVal InventoryOrSystemTables As String, ByVal Action As String, ByVal ClassUID As String, _
                            ByVal ItemUniqueID As String, ByVal P1 As String, ByVal P2 As String, ByVal P3 As String)
    End Interface


    Public Interface IHostStandAloneAddIns
        Inherits IHaveBasicAddInHostOperations

        Sub StartShortBusyWait()
        Sub EndShortBusyWait()
        ''' <summary>
        ''' BusyToken is ByRef so the host can write the token back into the caller's variable.
        ''' BusyIncrement and EndLongBusyWait take that same token by value.
        ''' </summary>
        Sub StartLongBusyWait(ByRef BusyToken As String, ByVal Min As Double, ByVal Max As Double, ByVal Caption As String, ByVal AllowCancel As Boolean)
        Sub EndLongBusyWait(ByVal BusyToken As String)
        ''' <summary>
        ''' UserWantsToQuit comes back ByRef. Check it after each increment when the wait was
        ''' started with AllowCancel set to True.
        ''' </summary>
        Sub BusyIncrement(ByVal BusyToken As String, ByVal Caption As String, ByRef UserWantsToQuit As Boolean)
        Sub ShowTable(ByVal tbl As System.Data.DataTable, ByVal Caption As String, ByVal LayoutUniqueID As String)
        ''' <summary>
        ''' FileName is ByRef, so the host writes the chosen path back into the caller's variable.
        ''' The Boolean result tells the caller whether to use it.
        ''' </summary>
        Function OpenFileDialog(ByVal Caption As String, ByVal FileListPattern As String, ByVal startingPath As String, ByRef FileName As String) As Boolean
        Function OpenDirectoryDialog(ByVal Caption As String, ByVal FileListPattern As String, ByVal startingPath As String, ByRef FileName As String) As Boolean
        Sub HostThisView(ByVal frm As Object, ByVal ViewUniqueID As String)
        Function ReadTabularData(ByVal Filename As String) As DataSet
    End Interface


    Public Interface IHostEssentialDesktopAddInOperations
        'Many AddIns need to manage their own resources just as applications do.  An example of this is
        'Loading Forms. Some AddIns may never request a form but many will need only one form.  They would not 
        'want to load a form each time they use the form I concept they might need many copies of the same form
        'as with the complex editors.  This behavior should be left to the Host. This is an important example of 
        'resources not explicitly meant to be shared.
        Inherits ILogErrors
        Inherits IManageBusyIndicators


        'Used to Request that the host call up a GUI to let the user select an inventory item
        'In an MDI style environment the left navigation tree is likely to serve the purpose of many selectors.
        Sub RequestDefaultInventorySelector()

        'This is needed to make sure extensions are marked correctly for 64 bit versions of DW.
        ReadOnly Property Is64BitMode() As Boolean

        ReadOnly Property IsFullVersion() As Boolean

        ''' <summary>
        ''' Carries the new system's name as text. The controller's OnUnitSystemChange reports the
        ''' same change as a Boolean.
        ''' </summary>
        Event UnitSystemChange(ByVal NewSystemName As String)

        ReadOnly Property MainApplicationMachineID() As String

        ReadOnly Property DesktopComputerID() As String

        ReadOnly Property ExecutingDirectory() As String

        'This is the DW's host object.
        'From this object an Addin can access the ActiveView property to get access to a view's GUI object.
        ReadOnly Property DesktopViewHost() As Object

        ''' <summary>
        ''' ActivateViewIfFound defaults to True, so a plain check also brings an open view forward.
        ''' Pass False to test without activating it.
        ''' </summary>
        ReadOnly Property ViewIsOpen(ByVal ViewFullTypeName As String, Optional ByVal ActivateViewIfFound As Boolean = True) As Boolean

        Sub ShowTable(ByVal Data As DataTable, ByVal Caption As String, ByVal LayoutUniqueID As String)

        Sub ShowText(ByVal Caption As String, ByVal Text As String, ByVal ViewUniqueID As String)

        Sub ShowHTMLText(ByVal Caption As String, ByVal HTMLText As String, ByVal ViewUniqueID As String)

        Function GetAddInPointerByFullTypeName(ByVal FullTypeName As String) As IAmAnAddin

    End Interface
    ''' <summary>
    ''' Shutdown has two overloads, one for a single add-in by full type name and one with no
    ''' arguments. The longer AddInLoaded overload also hands over the host and data portal.
    ''' </summary>
    Public Interface IManageAddInsLoaded
        Sub Shutdown(ByVal FullTypeName As String)
        Sub Shutdown()
        Sub FileOpened(ByVal CurrentInventoryIsReadWrite As Boolean)
        Function GetAddInPointerByFullTypeName(ByVal FullTypeName As String) As IAmAnAddin
        Sub AddInLoaded(ByVal AddIn As IAmAnAddin)
        Sub AddInLoaded(ByVal AddIn As IAmAnAddin, ByVal Host As IHostDesktopAddIns, ByVal DataPortal As IHaveSMSData)
    End Interface

    Public Interface ILogErrors
        Sub LogError(ByVal Message As String, ByVal ex As Exception)
    End Interface

    Public Interface IManageBusyIndicators
        Sub StartShortBusyWait()
        Sub EndShortBusyWait()
        Sub StartLongBusyWait(ByRef BusyToken As String, ByVal Min As Double, ByVal Max As Double, ByVal Caption As String, ByVal AllowCancel As Boolean)
        Sub BusyIncrement(ByVal BusyToken As String, ByVal Caption As String, ByRef UserWantsToQuit As Boolean)
        Sub EndLongBusyWait(ByVal BusyToken As String)
    End Interface

    ''' <summary>
    ''' Shape files travel as whole byte arrays keyed by name, so each create or read holds the
    ''' entire file in memory at once.
    ''' </summary>
    Public Interface IManageShapeFiles
        Sub CreateShapeFile(ByVal ShapeFileName As String, ByVal shapefile As Byte())
        Sub DeleteShapeFile(ByVal ShapeFileName As String)
        Function AvailableShapeFiles() As IList(Of String)
        Function shapefile(ByVal ShapeFileName As String) As Byte()
    End Interface
End Namespace
