Namespace ApplicationAddIns
    ''' <summary>
    ''' Abstract base for PMT "other assets" add-ins. It answers the IHostStandAloneAddIns calls by
    ''' forwarding them to Me.Host, and Host1 hands out this object as the host, so derived add-ins
    ''' reach the real host through it.
    ''' </summary>
    Public MustInherit Class AddInOtherAssets
        Inherits AddInCompositeBase
        Implements IHostStandAloneAddIns


        ''' <summary>
        ''' Unique ID given to the submenu that OnAddInLoaded creates on the add-in toolbar.
        ''' </summary>
        Public Const UID_PAVER_OtherAssetsSubMenu As String = "UID-PAVER-other-assets"
        Public Sub New(ByVal UserVisibleName As String)
            ' Right keeps the last 32 characters, so the prefix is cut first. "Signs" gives
            ' "PMT-other assetsSigns" (21 characters, kept whole), while a 20-character name makes
            ' 36 characters and loses the leading "PMT-".
            MyBase.New(AddInBase.RespondToTheseApplications.PMT, Right("PMT-other assets" & UserVisibleName, 32), UserVisibleName, False, Nothing, "", False, False, False, False, False, Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, False, Nothing, "P7x AddIn Preferences", "", Nothing)
            ' Kept for Name and Description, which both read it.
            mUserVisibleName = UserVisibleName
        End Sub
        Private mUserVisibleName As String

        Protected Overrides Sub OnAddInLoaded()
            ' Adds one menu-with-submenu item under UID_PAVER_OtherAssetsSubMenu to the top add-in
            ' toolbar when the add-in loads, limited to Windows mode.
            Me.Host.AddMenuItem(New Actions.AddInMenuWithSubMenu(UID_PAVER_OtherAssetsSubMenu, "", False, False, True, False, False, Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, "Manges related assets for pavements", Nothing), IHostDesktopAddIns.MenuLocation.ToolBarForAnAddIn_Top, "", False)
        End Sub
        Public Sub ShowTable(tbl As System.Data.DataTable, Caption As String, LayoutUniqueID As String) Implements IHostStandAloneAddIns.ShowTable
            Me.Host.ShowTable(tbl, Caption, LayoutUniqueID)
        End Sub
        Public Sub StartShortBusyWait() Implements IHostStandAloneAddIns.StartShortBusyWait

        End Sub
        Public Sub EndShortBusyWait() Implements IHostStandAloneAddIns.EndShortBusyWait

        End Sub
        ''' <summary>
        ''' BusyToken is ByRef so the host can hand back the token; the same value then goes to
        ''' BusyIncrement and EndLongBusyWait to address this wait.
        ''' </summary>
        Public Sub StartLongBusyWait(ByRef BusyToken As String, Min As Double, Max As Double, Caption As String, AllowCancel As Boolean) Implements IHostStandAloneAddIns.StartLongBusyWait
            Me.Host.StartLongBusyWait(BusyToken, Min, Max, Caption, AllowCancel)
        End Sub
        Public Sub EndLongBusyWait(ByVal BusyToken As String) Implements IHostStandAloneAddIns.EndLongBusyWait
            Me.Host.EndLongBusyWait(BusyToken)
        End Sub
        ''' <summary>
        ''' UserWantsToQuit is ByRef so the host can report a cancel request; callers read it after
        ''' the call to learn whether to stop.
        ''' </summary>
        Public Sub BusyIncrement(ByVal BusyToken As String, Caption As String, ByRef UserWantsToQuit As Boolean) Implements IHostStandAloneAddIns.BusyIncrement
            Me.Host.BusyIncrement(BusyToken, Caption, UserWantsToQuit)
        End Sub
        Public Sub HostThisView(ByVal frm As Object, ByVal ViewUniqueID As String) Implements IHostStandAloneAddIns.HostThisView
            ' Adds this add-in's DataPortal and True to the host call, which the interface form of
            ' the method does not carry.
            Me.Host.HostThisView(frm, ViewUniqueID, DataPortal, True)
        End Sub
        ''' <summary>
        ''' Returns the host's result; the chosen path comes back through the ByRef FileName.
        ''' </summary>
        Public Function OpenDirectoryDialog(Caption As String, FileListPattern As String, startingPath As String, ByRef FileName As String) As Boolean Implements IHostStandAloneAddIns.OpenDirectoryDialog
            Return Me.Host.OpenDirectoryDialog(Caption, FileListPattern, startingPath, FileName)
        End Function

        ''' <summary>
        ''' Same contract as OpenDirectoryDialog, but through the host's file dialog.
        ''' </summary>
        Public Function OpenFileDialog(Caption As String, FileListPattern As String, startingPath As String, ByRef FileName As String) As Boolean Implements IHostStandAloneAddIns.OpenFileDialog
            Return Me.Host.OpenFileDialog(Caption, FileListPattern, startingPath, FileName)
        End Function
        Public Function ReadTabularData(Filename As String) As DataSet Implements IHostStandAloneAddIns.ReadTabularData
            Return Me.Host.ReadTabularData(Filename)
        End Function
        Protected Overrides ReadOnly Property Publisher() As String
            Get
                Return "PAVER7(tm)"
            End Get
        End Property

        Protected Overrides ReadOnly Property SupportURL() As String
            Get
                Return ""
            End Get
        End Property

        Protected Overrides ReadOnly Property Description() As String
            Get
                ' The product prefix plus the name given to the constructor, e.g. "PAVER71(tm)
                ' Other Assets: Signs".
                Return "PAVER71(tm) Other Assets: " & mUserVisibleName
            End Get
        End Property

        Protected Overrides ReadOnly Property Name() As String
            Get
                Return mUserVisibleName
            End Get
        End Property

        ''' <summary>
        ''' This and the following event overrides are empty, so the add-in ignores language, item,
        ''' selection, menu, shutdown and login notifications unless a subclass overrides them
        ''' again.
        ''' </summary>
        Protected Overrides Sub OnLanguageSelectionChanged(ByVal NewResourceName As String)
            '    No action in P7x Base.
        End Sub
        Protected Overrides Sub OnNonSelectionItemAdded(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal ScopeOrContext As String)
            '    No action in P7x Base.
        End Sub
        Protected Overrides Sub OnNonSelectionItemModified(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal ScopeOrContext As String)
            '    No action in P7x Base.
        End Sub
        Protected Overrides Sub OnNonSelectionItemNotSpecified(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal ScopeOrContext As String)
            ' Nothing to do in P7x Base.
        End Sub
        Protected Overrides Sub OnNonSelectionItemRemoved(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal ScopeOrContext As String)
            '    No action in P7x Base.
        End Sub
        Protected Overrides Sub OnRequestMenuItemClick()
            ' Do nothing.
        End Sub

        Protected Overrides Sub OnSelectionItemAdded(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String)
            ' Do nothing.
        End Sub

        Protected Overrides Sub OnSelectionItemDeleted(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String)
            ' Do Nothing.
        End Sub
        Protected Overrides Sub OnSelectionItemNameChanged(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal FieldName As String, ByVal NewName As String)
            ' Not interested here.
        End Sub
        Protected Overrides Sub OnShutdown()
            ' No action reqired for PAVER7x Base.
        End Sub
        Protected Overrides Sub OnUserLoginChanged(ByVal NewUserLoginUID As String, ByVal NewUserWorkgroup As String)

        End Sub
        ''' <summary>
        ''' Private, so it is reached only through IHaveBasicAddInHostOperations; code asking this
        ''' add-in for its host that way gets the add-in itself, whose methods then forward to
        ''' Me.Host.
        ''' </summary>
        Private ReadOnly Property Host1() As IHostStandAloneAddIns Implements IHaveBasicAddInHostOperations.Host

            Get
                Return Me
            End Get
        End Property

    End Class
End Namespace
