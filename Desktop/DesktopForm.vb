Imports BRADALIX.DD.Common
Imports BRADALIX.DD.vdb4E70
Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.Actions
Imports SMS04.ApplicationAddIns.GIS
Imports SMS04.ApplicationAddIns.Standalone
Imports SMS04.ApplicationAddIns.Standalone.DataManagement
Imports SMS04.DW.Desktop
Imports DatabaseType = SMS04.ApplicationAddIns.Standalone.DataManagement.IManageUpdatableAddInDataForStandaloneAddIns.DatabaseType
Imports KV = System.Collections.Generic.KeyValuePair(Of String, String)

''' <summary>
''' The desktop window: hosts the add-ins listed by AddInsSchema, its main menu named by MainMenuItems,
''' and does the host's part of what the add-ins ask (PerformAction, RequestApplicationAction).
''' </summary>
Public Class DesktopForm
    Inherits Form
    Implements IHostDesktopAddIns

    Private ReadOnly mMenu As New MenuStrip
    ''' <summary>
    ''' Add-in items that name no known parent (in AddMenuItem) and every screen that RegisterScreen
    ''' adds end up in this drop-down.
    ''' </summary>
    Private ReadOnly mAddInsMenu As New ToolStripMenuItem("&Add-ins") With {.Name = MainMenuItems.AddIns}
    Private ReadOnly mStatus As New StatusStrip
    ''' <summary>
    ''' Attempt, ImportVehicles, the long busy waits and the .e70 progress all write their messages
    ''' to this status label, and OpenDatabase sets it to the name of the open database.
    ''' </summary>
    Private ReadOnly mStatusText As New ToolStripStatusLabel
    ''' <summary>
    ''' LoadAddIns reports each add-in to this object. OpenDatabase and NewDatabaseFromE70 announce
    ''' an opened file to it, OnFormClosed shuts it down, and GetAddInPointerByFullTypeName looks
    ''' add-ins up through it.
    ''' </summary>
    Private ReadOnly mLoaded As New AddInsLoaded
    ''' <summary>
    ''' Maps each add-in's menu handler to the item that AddMenuItem made for it. Checked, Enabled
    ''' and Visible index this map directly, so a handler that was never added throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private ReadOnly mMenuItems As New Dictionary(Of IAmAnAddInMenuItem, ToolStripMenuItem)
    ''' <summary>
    ''' Holds the add-ins in load order, which is the order PerformAction forwards unknown actions
    ''' to them.
    ''' </summary>
    Private ReadOnly mAddIns As New List(Of IAmAnAddin)
    ''' <summary>
    ''' Maps action IDs to handlers without regard to case, so "importvehicles" finds
    ''' "ImportVehicles". A later registration under the same ID replaces the earlier handler.
    ''' </summary>
    Private ReadOnly mActions As New Dictionary(Of String, Action(Of String))(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Keeps every line that LogError writes, in memory, for the life of the form.
    ''' </summary>
    Public ReadOnly Log As New List(Of String)

    Public Sub New()
        ' Builds the File menu and registers the two .e70 actions. The add-in screens are
        ' registered later, and only when LoadAddIns finds at least one add-in.
        Text = "Pavement Engineering Desktop"
        StartPosition = FormStartPosition.Manual
        ' StartPosition is Manual so that these bounds, the working area of the primary screen,
        ' take effect.
        Bounds = Screen.PrimaryScreen.WorkingArea
        Dim FileMenu As New ToolStripMenuItem("&File") With {.Name = MainMenuItems.File}
        ' The database commands run through Attempt, so an error shows in the status bar instead
        ' of leaving the click handler. A cancelled InputBox gives an empty name, and NewDatabase
        ' and OpenDatabase ignore an empty name.
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("&New database...", Nothing, Sub() Attempt(Sub() NewDatabase(AskName("New database name", "")))) With {.Name = MainMenuItems.FileNew})
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("&Open database...", Nothing, Sub() Attempt(Sub() OpenDatabase(AskName("Database name", Preferences.LastOpenDatabase)))) With {.Name = MainMenuItems.FileOpen})
        ' Connect does not go through Attempt. It only stores preferences, and it ignores an empty
        ' string.
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("&Connect...", Nothing, Sub() Connect(AskName("SQL Server connection string", ServerConnectString()))) With {.Name = MainMenuItems.Connect})
        ' The item toggles the unit system: English becomes Metric, and anything else becomes
        ' English.
        Dim MetricUnits As New ToolStripMenuItem("&Metric units", Nothing, Sub() SetUnitSystem(If(CurrentUnitSystem = "English", "Metric", "English"))) With {.Name = "MetricUnits"}
        FileMenu.DropDownItems.Add(MetricUnits)
        ' The check mark is refreshed each time the File menu opens, so it follows changes to the
        ' preference made elsewhere.
        AddHandler FileMenu.DropDownOpening, Sub() MetricUnits.Checked = CurrentUnitSystem <> "English"
        ' These items request the action with no value, so the handlers registered below ask the
        ' user for the file.
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("New database from .e70 file...", Nothing, Sub() Attempt(Sub() RequestApplicationAction(IHostDesktopAddIns.pmtActions.FileNewE70Import))))
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("Export to .e70 file...", Nothing, Sub() Attempt(Sub() RequestApplicationAction(IHostDesktopAddIns.pmtActions.E70Export))))
        FileMenu.DropDownItems.Add(New ToolStripSeparator)
        FileMenu.DropDownItems.Add(New ToolStripMenuItem("E&xit", Nothing, Sub() Close()) With {.Name = "Exit"})
        mMenu.Items.AddRange(New ToolStripItem() {FileMenu, mAddInsMenu})
        MainMenuStrip = mMenu
        ' An empty value makes the handler ask for a file. A cancelled dialog gives an empty name
        ' again, and ExportE70 then returns without doing anything.
        RegisterApplicationAction(IHostDesktopAddIns.pmtActions.E70Export, Sub(File) ExportE70(If(File <> "", File, AskFile("Export to", True))))
        ' The file is asked for before the database name. If either is empty, NewDatabaseFromE70
        ' returns without creating a database.
        RegisterApplicationAction(IHostDesktopAddIns.pmtActions.FileNewE70Import, Sub(File) NewDatabaseFromE70(If(File <> "", File, AskFile("Import from", False)), AskName("New database name", "")))
        mStatus.Items.Add(mStatusText)
        Controls.Add(mMenu)
        Controls.Add(mStatus)
    End Sub

    Private ReadOnly Property Preferences As IManageStandaloneAddInUserPreferences
        Get
            ' Preferences are read from and written to DesktopController on every access; the form
            ' keeps no copy of them.
            Return DesktopController.Preferences
        End Get
    End Property

#Region "Databases"
    ''' <summary>The SQL Server the preferences name; the stand-in on this machine when none is set.</summary>
    Public Function ServerConnectString() As String
        ' A connection string stored in the preferences (by Connect) takes precedence. Otherwise a
        ' string for a server on this machine is built, using the port in the SQLPORT environment
        ' variable, or 14330 when that variable is unset.
        If Preferences.dbConnectString <> "" Then Return Preferences.dbConnectString
        Return "Data Source=127.0.0.1," & If(Environment.GetEnvironmentVariable("SQLPORT"), "14330") & ";User ID=sa;Password=sa;Encrypt=false;Pooling=false"
    End Function

    Private Function AskName(Prompt As String, Value As String) As String
        ' InputBox returns an empty string on cancel, and every caller treats an empty string as
        ' "do nothing".
        Return InputBox(Prompt, Text, Value)
    End Function

    Public Sub Connect(ConnectString As String)
        If ConnectString = "" Then Exit Sub
        ' The stored database type is also switched to SQL Server, and the saved string is what
        ' ServerConnectString returns from then on.
        Preferences.dbType = DatabaseType.SQL_Server
        Preferences.dbConnectString = ConnectString
    End Sub

    ''' <summary>
    ''' Creates the database on the server named by ServerConnectString and opens it at once.
    ''' Opening it also loads the add-ins, if this is the first database opened.
    ''' </summary>
    Public Sub NewDatabase(Name As String)
        If Name = "" Then Exit Sub
        ' FileName stays empty because only a server database is created here.
        Dim FileName As String = "", ConnectString As String = ServerConnectString()
        DesktopController.DataManager.CreateDatabase(DatabaseType.SQL_Server, Name, FileName, ConnectString)
        OpenDatabase(Name)
    End Sub

    Public Sub OpenDatabase(Name As String)
        If Name = "" Then Exit Sub
        ' The server string is copied into a builder so that InitialCatalog names the chosen
        ' database. For example, the name "Roads" gives the server string plus Initial
        ' Catalog=Roads.
        Dim Builder As New System.Data.SqlClient.SqlConnectionStringBuilder(ServerConnectString()) With {.InitialCatalog = Name}
        ' A test connection is opened and closed first. A missing database or an unreachable
        ' server therefore throws here, before the data manager, the preferences or the status bar
        ' are changed.
        Using Connection As New System.Data.SqlClient.SqlConnection(Builder.ConnectionString)
            Connection.Open()
        End Using
        DesktopController.DataManager.OpenDatabase(DatabaseType.SQL_Server, Name, Builder.ConnectionString, False)
        ' The name is saved only after a successful open, so OpenLastDatabase reopens this
        ' database next time.
        Preferences.LastOpenDatabase = Name
        mStatusText.Text = Name
        ' Add-ins load only on the first opened database; on later opens LoadAddIns returns at
        ' once.
        LoadAddIns()
        ' The opened file is announced after the add-ins are registered, so the add-ins just
        ' loaded also learn of it.
        mLoaded.FileOpened(True)
    End Sub

    ''' <summary>Runs a command of the menus; an error it meets (a database that exists already or isn't there, a wrong file) is logged and shown in the status bar.</summary>
    Private Sub Attempt(Command As Action)
        Try
            Command()
        Catch ex As Exception
            ' LogError records the full exception, while the status bar shows only ex.Message.
            LogError(ex.Message, ex)
            mStatusText.Text = ex.Message
        End Try
    End Sub

    Public Sub OpenLastDatabase()
        ' Unlike Attempt, a failure here is only logged and the status bar is left as it was. An
        ' empty LastOpenDatabase makes OpenDatabase return without an error.
        Try
            OpenDatabase(Preferences.LastOpenDatabase)
        Catch ex As Exception
            LogError("Open " & Preferences.LastOpenDatabase, ex)
        End Try
    End Sub
#End Region

#Region "Add-ins"
    ''' <summary>
    ''' The flag is set before the loop runs, so a load that throws partway is not repeated on a
    ''' later open.
    ''' </summary>
    Private mAddInsLoadedOnce As Boolean

    ''' <summary>Registers the add-ins found beside the program and hands each the host and its data portal.</summary>
    Public Sub LoadAddIns()
        If mAddInsLoadedOnce Then Exit Sub
        mAddInsLoadedOnce = True
        ' AddInsForAddInManager fills Created, but the value is not used further here.
        Dim Created As Boolean, Folder As String = Preferences.smsAddInDirectory
        ' With no folder configured, add-ins are looked for in an "addins" folder under the
        ' program's base directory. The folder is created if it is missing, so listing it does not
        ' fail on an absent folder.
        If Folder = "" Then Folder = IO.Path.Combine(ExecutingDirectory, "addins")
        IO.Directory.CreateDirectory(Folder)
        Dim List As DataSet = AddInsSchema.AddInsForAddInManager(Created, smsAddInDLLPath:=Folder)
        ' Each row of the first table describes one add-in. A failure on one row is logged under
        ' its type name, and the loop goes on with the next row.
        For Each Row As DataRow In List.Tables(0).Rows
            Dim FullTypeName As String = ""
            Try
                ' FullTypeName is passed ByRef, so it can be filled even when creating the add-in
                ' then throws; this gives the log line a name.
                Dim AddIn As IAmAnAddin = AddInsSchema.AddInFromAddInManagerRow(Row, FullTypeName)
                If AddIn IsNot Nothing Then
                    ' Add-ins that are controllers also get the data manager as their source of
                    ' specialized datasets, before they are registered.
                    If TypeOf AddIn Is SMS04.DW.User.IAmAnAddInController Then CType(AddIn, SMS04.DW.User.IAmAnAddInController).SetDSPortalClient = CType(DesktopController.DataManager, IGetSpecializedDatasets)
                    ' Each add-in gets this form as its host and a persistence store of its own,
                    ' keyed by its UniqueID.
                    mLoaded.AddInLoaded(AddIn, Me, DesktopController.DataManager.NewExternalPersistence(AddIn.UniqueID))
                    mAddIns.Add(AddIn)
                End If
            Catch ex As Exception
                LogError("Loading " & FullTypeName, ex)
            End Try
        Next
        ' RegisterScreens runs only when at least one add-in was loaded.
        If mAddIns.Count > 0 Then RegisterScreens()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' The loaded add-ins are shut down before the base class raises FormClosed.
        mLoaded.Shutdown()
        MyBase.OnFormClosed(e)
    End Sub

    Public Function GetAddInPointerByFullTypeName(FullTypeName As String) As IAmAnAddin Implements IHostEssentialDesktopAddInOperations.GetAddInPointerByFullTypeName
        Return mLoaded.GetAddInPointerByFullTypeName(FullTypeName)
    End Function

    Public Sub AddMenuItem(ClickHandler As IAmAnAddInMenuItem, Optional WhereToAddItem As IHostDesktopAddIns.MenuLocation = IHostDesktopAddIns.MenuLocation.AddInMenu, Optional ParentMenuItemUniqueID As String = "", Optional checked As Boolean = False) Implements IHostDesktopAddIns.AddMenuItem
        ' The item's text is the handler's ToString and its Name is the handler's UniqueID. A
        ' click is handed back to the handler. WhereToAddItem is not consulted.
        Dim Item As New ToolStripMenuItem(ClickHandler.ToString, Nothing, Sub() ClickHandler.RequestMenuItemClick()) With {.Name = ClickHandler.UniqueID, .Checked = checked}
        ' The parent is looked up by UniqueID among the items already added. With the default
        ' empty parent ID, or with a parent not yet added, the item goes directly under Add-ins,
        ' so parents must be added before their children.
        Dim Parent = mMenuItems.FirstOrDefault(Function(p) p.Key.UniqueID = ParentMenuItemUniqueID).Value
        If Parent IsNot Nothing Then Parent.DropDownItems.Add(Item) Else mAddInsMenu.DropDownItems.Add(Item)
        ' The map is assigned by index, so adding the same handler again points the map at the
        ' newer item.
        mMenuItems(ClickHandler) = Item
        ' The handler also keeps its own reference to the menu item.
        ClickHandler.GUIMenuItem = Item
    End Sub

    Default Public Property Checked(ClickHandler As IAmAnAddInMenuItem) As Boolean Implements IHostDesktopAddIns.Checked
        Get
            ' Throws KeyNotFoundException for a handler that AddMenuItem never received; Enabled
            ' and Visible behave the same way.
            Return mMenuItems(ClickHandler).Checked
        End Get
        Set(value As Boolean)
            mMenuItems(ClickHandler).Checked = value
        End Set
    End Property

    Public Property Enabled(ClickHandler As IAmAnAddInMenuItem) As Boolean Implements IHostDesktopAddIns.Enabled
        Get
            Return mMenuItems(ClickHandler).Enabled
        End Get
        Set(value As Boolean)
            mMenuItems(ClickHandler).Enabled = value
        End Set
    End Property

    Public Property Visible(ClickHandler As IAmAnAddInMenuItem) As Boolean Implements IHostDesktopAddIns.Visible
        Get
            Return mMenuItems(ClickHandler).Visible
        End Get
        Set(value As Boolean)
            mMenuItems(ClickHandler).Visible = value
        End Set
    End Property
#End Region

#Region "Actions the add-ins ask of the host"
    ''' <summary>Screens of other parts register the application actions they open.</summary>
    Public Sub RegisterApplicationAction(ActionID As String, Handler As Action(Of String))
        ' Replaces any handler already stored under the same ID, comparing IDs without regard to
        ' case.
        mActions(ActionID) = Handler
    End Sub

    Public Sub RequestApplicationAction(ActionID As String, Optional LimitToThisApplicationUID As String = "") Implements IHostDesktopAddIns.RequestApplicationAction
        ' An action requested without a value gets an empty string, which the file-taking handlers
        ' read as "ask the user".
        RequestApplicationActionWithUserSuppliedValue(ActionID, "", LimitToThisApplicationUID)
    End Sub

    Public Sub RequestApplicationActionWithUserSuppliedValue(ActionID As String, UserSuppliedValue As String, Optional LimitToThisApplicationUID As String = "") Implements IHostDesktopAddIns.RequestApplicationActionWithUserSuppliedValue
        ' LimitToThisApplicationUID is not used; the one handler registered under the ID runs. An
        ' unknown ID is only logged, so the caller sees no error.
        If mActions.ContainsKey(ActionID) Then
            mActions(ActionID)(UserSuppliedValue)
        Else
            LogError("No screen for the action " & ActionID, Nothing)
        End If
    End Sub

    Public Sub RequestApplicationActionWithUserSuppliedValue(ActionID As String, UserSuppliedValue As DataSet, Optional LimitToThisApplicationUID As String = "") Implements IHostDesktopAddIns.RequestApplicationActionWithUserSuppliedValue
        RequestApplicationActionWithUserSuppliedValue(ActionID, "", LimitToThisApplicationUID)
    End Sub

    ''' <summary>
    ''' The host's own operations (PerformActionNames) on the open database; any other name goes to every loaded add-in.
    ''' </summary>
    Public Sub PerformAction(WhichOne As String, InputParameters As IList(Of KV), ByRef outputParameters As IList(Of KV), Optional DatasetData As DataSet = Nothing) Implements IHostDesktopAddIns.PerformAction
        ' The host's own actions are matched first; only a name that matches none of them is
        ' broadcast to the add-ins.
        Select Case WhichOne
            Case PerformActionNames.CreateNewNetwork
                ' A network has no parent, so the empty ParentParameter and ParentField mean no
                ' parent column is filled. The new ID is returned as the only output parameter.
                outputParameters = New List(Of KV) From {New KV("UID_NUniqueID", AddInventoryRow("Network", "UID_NUniqueID", "", "", InputParameters))}
            Case PerformActionNames.CreateNewBranch
                ' A branch takes the network's ID from the UID_NUniqueID parameter and stores it
                ' in UID_BNUniqueID.
                outputParameters = New List(Of KV) From {New KV("UID_BUniqueID", AddInventoryRow("Branch", "UID_BUniqueID", "UID_NUniqueID", "UID_BNUniqueID", InputParameters))}
            Case PerformActionNames.CreateNewSection
                outputParameters = New List(Of KV) From {New KV("UID_SUniqueID", AddInventoryRow("Section", "UID_SUniqueID", "UID_BUniqueID", "UID_SBUniqueID", InputParameters))}
            Case PerformActionNames.SyncToSectionByUID
                ' Only the first parameter's value is used, as the section's unique ID; an empty
                ' parameter list throws.
                DesktopController.DataManager.CurrentSelection("Section") = InputParameters(0).Value
            Case UpdateItems.UpdateData
                UpdateData(InputParameters, DatasetData)
            Case "SelectItems"
                ' The add-in's own table is filled in place, and the caller reads the picked IDs
                ' from its DataSet afterwards.
                SelectSections(DatasetData.Tables(0))
            Case Else
                ' Each add-in receives the same outputParameters by reference, so a later add-in
                ' can replace what an earlier one set.
                For Each AddIn As IAmAnAddin In mAddIns
                    AddIn.PerformAction(WhichOne, InputParameters, outputParameters, DatasetData)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' SelectItems: the user checks sections (Network::Branch::Section) in a list; their unique IDs replace the rows
    ''' of the add-in's table, which stays empty when the list is closed without OK.
    ''' </summary>
    Private Sub SelectSections(UIDs As DataTable)
        ' The sections are sorted by PID, which is each section's display text. The list's indices
        ' therefore match the rows of Sections, which is how CheckedIndices maps back to
        ' UID_SUniqueID.
        Dim Sections As DataTable = DesktopController.DataManager.OpenDataset("SELECT [UID_SUniqueID], [PID] FROM [PIDs] ORDER BY [PID]", "", "").Tables(0)
        Dim List As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        List.Items.AddRange(Sections.Rows.Cast(Of DataRow).Select(Function(r) r("PID")).ToArray)
        ' The OK button carries DialogResult OK and closes the dialog with that result; closing
        ' the window any other way yields Cancel.
        Using Picker As New Form With {.Text = "Select sections", .Name = "SelectItems", .AcceptButton = New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}}
            Picker.Controls.AddRange({List, CType(Picker.AcceptButton, Button)})
            Dim Picked As Boolean = Picker.ShowDialog(Me) = DialogResult.OK
            ' The table is cleared in either case, so a cancelled choice leaves the caller an
            ' empty table rather than its old rows.
            UIDs.Rows.Clear()
            If Picked Then
                For Each i As Integer In List.CheckedIndices
                    ' Each UID is written to the first column of the caller's table. For example,
                    ' checking the 2nd and 5th PIDs adds two rows, holding the UIDs of Sections
                    ' rows 1 and 4.
                    UIDs.Rows.Add(Sections.Rows(i)("UID_SUniqueID"))
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' UpdateItems.UpdateData: applies the added, changed and deleted rows of the add-in's table to the table of
    ''' the open database that TableName names, each found by its key (UIDFieldName, else the table's primary key). The whole table is read,
    ''' because a changed row need not be among those that the add-in's sql selects.
    ''' </summary>
    Private Sub UpdateData(Parameters As IList(Of KV), Data As DataSet)
        ' ToDictionary throws on a repeated parameter name, and the lookups below throw when
        ' TableName or UIDFieldName is missing.
        Dim P = Parameters.ToDictionary(Function(x) x.Key, Function(x) x.Value)
        Dim Table As String = P(UpdateItems.TableName), Key As String = P(UpdateItems.UIDFieldName)
        ' The table name is placed between brackets as given. The returned datasource can write
        ' changes back through Update.
        Dim View = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [" & Table & "]", Table, "", "")
        Dim Target As DataTable = View.Datasource.Table
        ' An empty UIDFieldName falls back to the first primary key column; a table with no
        ' primary key throws here.
        If Key = "" Then Key = Target.PrimaryKey(0).ColumnName
        ' A table in the add-in's DataSet with the same name as the target is preferred; otherwise
        ' the first table is used.
        Dim Source As DataTable = If(Data.Tables.Contains(Table), Data.Tables(Table), Data.Tables(0))
        For Each Row As DataRow In Source.Rows
            ' Only rows with pending changes are applied, so an untouched source row never
            ' overwrites the database row.
            If Row.RowState = DataRowState.Unchanged Then Continue For
            ' A deleted row's current values can't be read, so its key comes from the original
            ' version. For example, a deleted source row with key "A1" deletes the target row
            ' whose key is "A1".
            Dim Version = If(Row.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current)
            Dim UID As String = Row(Key, Version).ToString
            ' Keys are compared as strings, and target rows already deleted in this pass are
            ' skipped. This is a linear search for each changed row.
            Dim Found As DataRow = Target.Rows.Cast(Of DataRow).FirstOrDefault(Function(t) t.RowState <> DataRowState.Deleted AndAlso t(Key).ToString = UID)
            If Row.RowState = DataRowState.Deleted Then
                ' Deleting a key that the target lacks is ignored.
                If Found IsNot Nothing Then Found.Delete()
                Continue For
            End If
            ' An added row, or a modified row whose key is not in the target, becomes a new target
            ' row.
            If Found Is Nothing Then
                Found = Target.NewRow
                Target.Rows.Add(Found)
            End If
            ' Only columns present in both tables are copied. Other source columns are dropped,
            ' and target columns missing from the source keep their values, or their defaults in a
            ' new row.
            For Each Column As DataColumn In Source.Columns
                If Target.Columns.Contains(Column.ColumnName) Then Found(Column.ColumnName) = Row(Column)
            Next
        Next
        ' All the changes are written to the database in a single Update after the loop.
        View.Update()
    End Sub

    ''' <summary>
    ''' Adds a row to an inventory table: the parameters whose names are its columns, the parent's unique ID
    ''' (ParentParameter) in its ParentField, a new unique ID; the new item becomes the current selection of its class.
    ''' </summary>
    Private Function AddInventoryRow(Table As String, UIDField As String, ParentParameter As String, ParentField As String, Values As IList(Of KV)) As String
        ' WHERE 1 = 0 reads no rows but still yields the table's schema, so the new row has typed
        ' columns to fill.
        Dim View = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [" & Table & "] WHERE 1 = 0", Table, "", "")
        Dim Row As DataRowView = View.Datasource.AddNew
        ' The new ID is a GUID written as 32 hex digits without hyphens ("N" format).
        Dim UID As String = Guid.NewGuid.ToString("N")
        Row(UIDField) = UID
        For Each Value As KV In Values
            Dim Column = View.Datasource.Table.Columns(Value.Key)
            ' The parent's ID arrives under the parent's key name and is stored under this table's
            ' parent column. For a branch, the UID_NUniqueID parameter goes to UID_BNUniqueID.
            If Value.Key = ParentParameter Then Row(ParentField) = Value.Value
            ' Empty values are skipped, so those columns keep their defaults. Other values are
            ' converted from text to the column's type, and text that doesn't parse throws.
            If Column IsNot Nothing AndAlso Value.Value <> "" Then Row(Value.Key) = Convert.ChangeType(Value.Value, Column.DataType)
        Next
        Row.EndEdit()
        View.Update()
        ' The table name also serves as the selection class, for example "Section".
        DesktopController.DataManager.CurrentSelection(Table) = UID
        Return UID
    End Function
#End Region

#Region "Views, tables and dialogs"
    Public Sub HostThisView(View As Object, ViewUniqueID As String, StringDatasource As IHaveSMSData, Optional ApplyLanguageTranslation As Boolean = True) Implements IHostDesktopAddIns.HostThisView
        Dim Frm = TryCast(View, Form)
        ' Anything that is not a Form is ignored. StringDatasource and ApplyLanguageTranslation
        ' take no part.
        If Frm Is Nothing Then Exit Sub
        ' The view ID becomes the form's Name, which IsThisViewOpen can later match against
        ' LimitToThisSubType.
        Frm.Name = ViewUniqueID
        ' The form is shown modeless and owned by this form, which places it in OwnedForms.
        Frm.Show(Me)
    End Sub

    Public ReadOnly Property ViewIsOpen(ViewFullTypeName As String, Optional ActivateViewIfFound As Boolean = True) As Boolean Implements IHostEssentialDesktopAddInOperations.ViewIsOpen
        Get
            ' Passing an empty LimitToThisSubType matches any owned form of the type; the found
            ' name is discarded.
            Return IsThisViewOpen(ViewFullTypeName, "", ActivateViewIfFound)
        End Get
    End Property

    Public Function IsThisViewOpen(PrimaryType As String, ByRef MySubType As String, Optional ActivateIfFound As Boolean = True, Optional LimitToThisSubType As String = "") As Boolean Implements SMS04.DW.UI.IDetectAView.IsThisViewOpen
        ' Only forms owned by the desktop are searched, by full type name, and the first match
        ' wins. The forms built by ShowTable, ShowText and ShowHTMLText are all plain
        ' System.Windows.Forms.Form.
        Dim Found = OwnedForms.FirstOrDefault(Function(f) f.GetType.FullName = PrimaryType AndAlso (LimitToThisSubType = "" OrElse f.Name = LimitToThisSubType))
        If Found Is Nothing Then Return False
        ' MySubType returns the Name that HostThisView gave the form, which is its view ID.
        MySubType = Found.Name
        If ActivateIfFound Then Found.Activate()
        Return True
    End Function

    Public Sub ShowTable(Data As DataTable, Caption As String, LayoutUniqueID As String) Implements IHostEssentialDesktopAddInOperations.ShowTable
        Dim Frm As New Form With {.Text = Caption, .Name = LayoutUniqueID}
        ' The grid binds directly to the caller's table and is read-only.
        Frm.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .DataSource = Data, .ReadOnly = True})
        HostThisView(Frm, LayoutUniqueID, Nothing)
    End Sub

    Public Sub ShowText(Caption As String, Text As String, ViewUniqueID As String) Implements IHostEssentialDesktopAddInOperations.ShowText
        Dim Frm As New Form With {.Text = Caption}
        Frm.Controls.Add(New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Text = Text})
        ' HostThisView names the form after ViewUniqueID.
        HostThisView(Frm, ViewUniqueID, Nothing)
    End Sub

    Public Sub ShowHTMLText(Caption As String, HTMLText As String, ViewUniqueID As String) Implements IHostEssentialDesktopAddInOperations.ShowHTMLText
        Dim Frm As New Form With {.Text = Caption}
        ' The HTML is loaded from the string itself, not from a file.
        Frm.Controls.Add(New WebBrowser With {.Dock = DockStyle.Fill, .DocumentText = HTMLText})
        HostThisView(Frm, ViewUniqueID, Nothing)
    End Sub

    Public Function OpenFileDialog(Caption As String, FileList As String, StartingValue As String, ByRef UserSelectedFileName As String) As Boolean Implements IHostDesktopAddIns.OpenFileDialog
        ' FileList is used as the dialog's filter string, for example "Text (*.txt)|*.txt".
        Using Dlg As New OpenFileDialog With {.Title = Caption, .Filter = FileList, .FileName = StartingValue}
            ' On cancel, the ByRef file name is left as the caller passed it.
            If Dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
            UserSelectedFileName = Dlg.FileName
            Return True
        End Using
    End Function

    Public Function OpenDirectoryDialog(Caption As String, FileList As String, StartingValue As String, ByRef UserSelectedPath As String) As Boolean Implements IHostDesktopAddIns.OpenDirectoryDialog
        ' FileList has no use in a folder picker.
        Using Dlg As New FolderBrowserDialog With {.Description = Caption, .SelectedPath = StartingValue}
            If Dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
            UserSelectedPath = Dlg.SelectedPath
            Return True
        End Using
    End Function

    Public Function ReadTabularData(Filename As String) As DataSet Implements IHostDesktopAddIns.ReadTabularData
        Dim Result As New DataSet
        ' The file is read as DataSet XML; its tables come from the schema in the file, or are
        ' inferred when it has none.
        Result.ReadXml(Filename)
        Return Result
    End Function

    Public Sub WriteXLSFile(Filename As String) Implements IHostDesktopAddIns.WriteXLSFile
        LogError("No spreadsheet writer in the desktop: " & Filename, Nothing)
    End Sub
#End Region

#Region "Logging and busy indicators"
    Public Sub LogError(Message As String, ex As Exception) Implements ILogErrors.LogError
        ' ex may be Nothing, as for unknown actions, and then only the message is kept. Otherwise
        ' the exception's full ToString, stack trace included, is appended.
        Dim Line As String = Message & If(ex Is Nothing, "", ": " & ex.ToString)
        Log.Add(Line)
        ' Each line is also written to standard error.
        Console.Error.WriteLine(Line)
    End Sub

    Public Sub StartShortBusyWait() Implements IManageBusyIndicators.StartShortBusyWait
        ' The short wait only changes this form's cursor, and nested starts are not counted, so
        ' the first End restores the default cursor.
        Cursor = Cursors.WaitCursor
    End Sub

    Public Sub EndShortBusyWait() Implements IManageBusyIndicators.EndShortBusyWait
        Cursor = Cursors.Default
    End Sub

    Public Sub StartLongBusyWait(ByRef BusyToken As String, Min As Double, Max As Double, Caption As String, AllowCancel As Boolean) Implements IManageBusyIndicators.StartLongBusyWait
        ' Each wait gets a fresh GUID as its token, but the token is not checked later. Min, Max
        ' and AllowCancel have no effect.
        BusyToken = Guid.NewGuid.ToString
        mStatusText.Text = Caption
        StartShortBusyWait()
    End Sub

    Public Sub BusyIncrement(BusyToken As String, Caption As String, ByRef UserWantsToQuit As Boolean) Implements IManageBusyIndicators.BusyIncrement
        mStatusText.Text = Caption
        ' The user is always reported as not wanting to quit, so callers run to the end.
        UserWantsToQuit = False
    End Sub

    Public Sub EndLongBusyWait(BusyToken As String) Implements IManageBusyIndicators.EndLongBusyWait
        EndShortBusyWait()
    End Sub
#End Region

#Region "Facts about the desktop"
    ''' <summary>The unit system that the preferences name (File › Metric units): English unless it is Metric.</summary>
    Public ReadOnly Property CurrentUnitSystem As String Implements IHostDesktopAddIns.CurrentUnitSystem
        Get
            ' Any stored value other than exactly "Metric", including an empty or missing one,
            ' reads as English.
            Return If(Preferences("UnitSystem") = "Metric", "Metric", "English")
        End Get
    End Property

    ''' <summary>Keeps the unit system in the preferences and tells the add-ins (UnitSystemChange).</summary>
    Public Sub SetUnitSystem(Name As String)
        ' The name is stored as given, and CurrentUnitSystem reads anything but "Metric" as
        ' English.
        Preferences("UnitSystem") = Name
        ' Subscribed add-ins are told right after the preference changes.
        RaiseEvent UnitSystemChange(Name)
    End Sub

    Public ReadOnly Property Is64BitMode As Boolean Implements IHostEssentialDesktopAddInOperations.Is64BitMode
        Get
            Return Environment.Is64BitProcess
        End Get
    End Property

    ''' <summary>The desktop is no licensed full version.</summary>
    Public ReadOnly Property IsFullVersion As Boolean Implements IHostEssentialDesktopAddInOperations.IsFullVersion
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsRemoteServer As Boolean Implements IHostDesktopAddIns.IsRemoteServer
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property MainApplicationMachineID As String Implements IHostEssentialDesktopAddInOperations.MainApplicationMachineID
        Get
            ' Both this ID and DesktopComputerID are the machine name, so the main application and
            ' the desktop count as the same computer.
            Return Environment.MachineName
        End Get
    End Property

    Public ReadOnly Property DesktopComputerID As String Implements IHostEssentialDesktopAddInOperations.DesktopComputerID
        Get
            Return Environment.MachineName
        End Get
    End Property

    Public ReadOnly Property ExecutingDirectory As String Implements IHostEssentialDesktopAddInOperations.ExecutingDirectory
        Get
            ' This is the app domain's base directory; LoadAddIns builds its default add-ins
            ' folder from it.
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Public ReadOnly Property DesktopViewHost As Object Implements IHostEssentialDesktopAddInOperations.DesktopViewHost
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property CurrentPAVERUserUniqueID As String Implements IHostDesktopAddIns.CurrentPAVERUserUniqueID
        Get
            ' The Windows user name serves as the user's unique ID.
            Return Environment.UserName
        End Get
    End Property

    Public ReadOnly Property CurrentPAVERWorkGroupName As String Implements IHostDesktopAddIns.CurrentPAVERWorkGroupName
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property UISession As Object Implements IHostDesktopAddIns.UISession
        Get
            Return Nothing
        End Get
    End Property
#End Region

#Region "What a desktop without maps, selectors, translations and report viewers leaves undone"
    ''' <summary>
    ''' These events are declared for the interfaces, and UnitSystemChange is the only one this
    ''' class raises.
    ''' </summary>
    Public Event SessionChange(InventoryOrSystemTables As String, Action As String, ClassUID As String, ItemUniqueID As String, P1 As String, P2 As String, P3 As String) Implements IHostSessionChanges.SessionChange
    Public Event UnitSystemChange(NewSystemName As String) Implements IHostEssentialDesktopAddInOperations.UnitSystemChange
    Public Event LanguageSelectionChanged(NewResourceName As String) Implements IHostDesktopAddIns.LanguageSelectionChanged
    Public Event UserLoginChanged(NewUserLoginUID As String, NewUserWorkgroup As String) Implements IHostDesktopAddIns.UserLoginChanged

    Public Sub RequestOpenSelector(whichone As String, Optional Options As IList(Of KeyValuePair(Of String, Object)) = Nothing) Implements IHostDesktopAddIns.RequestOpenSelector
        ' Selectors and desktop tools are treated as application actions of the same name, so a
        ' name with no registered handler is only logged.
        RequestApplicationAction(whichone)
    End Sub

    Public Sub RequestOpenDesktopTool(WhichOne As String, Optional Options As IList(Of KeyValuePair(Of String, Object)) = Nothing) Implements IHostDesktopAddIns.RequestOpenDesktopTool
        RequestApplicationAction(WhichOne)
    End Sub

    ''' <summary>
    ''' This member does nothing, and neither do the GIS, translation, distress and report members
    ''' below. Those that return values return an empty list, an empty DataSet, an empty string or
    ''' Nothing.
    ''' </summary>
    Public Sub RequestDefaultInventorySelector() Implements IHostEssentialDesktopAddInOperations.RequestDefaultInventorySelector
    End Sub

    Public Sub RequestGoToGPSPoint(WGS84_X As Double, WGS84_Y As Double) Implements IHostDesktopAddIns.RequestGoToGPSPoint
    End Sub

    Public Function RequestFeaturesAtGPSPoint(WGS84_X As Double, WGS84_Y As Double) As IList(Of KV) Implements IHostDesktopAddIns.RequestFeaturesAtGPSPoint
        Return New List(Of KV)
    End Function

    Public Function GeoSpatialMetaData() As DataSet Implements IHostDesktopAddIns.GeoSpatialMetaData
        Return New DataSet
    End Function

    Public Sub AddMyTranslationStrings(AddInData As IHaveSMSData, Strings As IDictionary(Of String, String)) Implements IHostDesktopAddIns.AddMyTranslationStrings
    End Sub

    Public ReadOnly Property DistressHTMLFileName(DistressNumber As Integer, Severity As String) As String Implements IHostDesktopAddIns.DistressHTMLFileName
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property DistressPicture(Type As IHostDesktopAddIns.ImageOrIcon, DistressNumber As Integer, Severity As String) As Image Implements IHostDesktopAddIns.DistressPicture
        Get
            Return Nothing
        End Get
    End Property

    Public Sub RegisterGIS_Tool_Item(Action As IAmAGISClickAction) Implements IHostDesktopAddIns.RegisterGIS_Tool_Item
    End Sub

    Public Sub RegisterGIS_Marker_Source(SelectionClassUniqueID As String, FontColor As Color, FillColor As Color, PointStyle As IHostDesktopAddIns.PointStyles, FillStyle As IHostDesktopAddIns.FillStyles, DataSource As IManageGISMarkers) Implements IHostDesktopAddIns.RegisterGIS_Marker_Source
    End Sub

    Public Sub ReqestGIS_Marker_Refresh(DataSource As IManageGISMarkers, Optional ForceOpen As Boolean = False) Implements IHostDesktopAddIns.ReqestGIS_Marker_Refresh
    End Sub

    Public Sub RegisterGIS_Report_Source(Report As IProvideGISReportData) Implements IHostDesktopAddIns.RegisterGIS_Report_Source
    End Sub

    Public Sub Register_Report_Source(WhichCategory As String, Report As IAmAddInAction) Implements IHostDesktopAddIns.Register_Report_Source
    End Sub

    Public Sub Register_Report(Report As IAmAddInAction, ReportTypeName As String, Definition As DataSet) Implements IHostDesktopAddIns.Register_Report
    End Sub

    Public Sub Register_ReportViewerReport(Report As IAmAddInAction, SummaryItems As IList(Of IAmAddInAction), DetailItems As IList(Of IAmAddInAction), Definition As DataSet) Implements IHostDesktopAddIns.Register_ReportViewerReport
    End Sub
#End Region

#Region "The add-in's screens"
    ''' <summary>
    ''' The screens (part 015) that the add-in asks the desktop to open through RequestApplicationAction,
    ''' each also under Add-ins.
    ''' </summary>
    Private Sub RegisterScreens()
        ' Each call both registers the action and adds an Add-ins menu item for it. The lambda
        ' runs on each request, so every request opens a new window of that screen.
        RegisterScreen("OpenForm.ProjectChecklist", "Projects checklist", Function(Value) New obvoVan.ProjectTreeSelector)
        ' The request's value is handed to the screen's constructor; when started from the menu,
        ' that value is empty.
        RegisterScreen("ProjectValues", "Project values for evaluation", Function(Value) New obvoVan.ProjectValuesForEvaluation(Value, pc07.Evaluation_Test_Types.APE))
        RegisterScreen("DesignWizard", "Project values for design", Function(Value) New obvoVan.ProjectValuesForDesign)
        RegisterScreen("Import209Data", "Import 2.09 data", Function(Value) New obvoVan.Import209Data)
        RegisterScreen("CalcPCI", "On-the-fly PCI", Function(Value) New pc07.UI.Common.CalcPCI)
        RegisterScreen("RelocatePCData", "Relocate evaluation data between sections", Function(Value) New obvoVan.RelocatePCData)
        ' APE and LEEP share one form class and differ only in the test type passed in. Their
        ' Names, which are the action IDs, still differ.
        RegisterScreen("OpenForm.APE", "APE evaluation", Function(Value) New peldeNia.EvaluationLEEP_APE(pc07.Evaluation_Test_Types.APE))
        RegisterScreen("OpenForm.LEEP", "LEEP evaluation", Function(Value) New peldeNia.EvaluationLEEP_APE(pc07.Evaluation_Test_Types.LEEP))
        RegisterScreen("OpenForm.ACNACR", "ACN/ACR charts", Function(Value) New obvoVan.TrafficForms.ACNACRCharts())
        RegisterScreen("VehicleEditor", "Vehicles", Function(Value) New pc07.UI.Common.EditVehiclesForm)
        RegisterScreen("OpenForm.Reports", "Evaluation reports", Function(Value) New obvoVan.Reports(Value))
        ' The import asks for a *.vehicles file when the request carries no file name.
        RegisterApplicationAction("ImportVehicles", Sub(File) ImportVehicles(If(File <> "", File, AskFile("Import vehicles", False, "Vehicle Export File (*.vehicles)|*.vehicles"))))
        ' Unlike the screens' items, this item runs through Attempt, so a failure shows in the
        ' status bar.
        mAddInsMenu.DropDownItems.Add(New ToolStripMenuItem("Import vehicles...", Nothing, Sub() Attempt(Sub() RequestApplicationAction("ImportVehicles"))) With {.Name = "ImportVehicles"})
    End Sub

    ''' <summary>
    ''' Adds the custom vehicles of a file that the vehicle editor exported to the add-in's vehicles; those
    ''' it holds already are skipped.
    ''' </summary>
    Public Sub ImportVehicles(FileName As String)
        If FileName = "" Then Exit Sub
        ' The add-in is looked up by the full type name of its class. If it was not loaded, the
        ' result is Nothing and the next call throws; when the import was started from the menu,
        ' Attempt reports that.
        Dim AddIn = CType(GetAddInPointerByFullTypeName(GetType(pc07.DS.pcAddIn).FullName), pc07.DS.pcAddIn)
        ' Imported and Skipped are Integers declared here and filled ByRef by ImportUserVehicles;
        ' a Vehicles of Nothing marks a file that isn't a vehicles file.
        Dim Vehicles As DataSet = AddIn.ReadCustomVehicles(FileName), Imported, Skipped As Integer
        If Vehicles Is Nothing Then
            mStatusText.Text = "Not a vehicles file: " & FileName
        Else
            AddIn.ImportUserVehicles(Vehicles, Imported, Skipped)
            ' For example, a file of 15 vehicles, 3 of them already held, shows "12 vehicles
            ' imported, 3 skipped".
            mStatusText.Text = String.Format("{0} vehicles imported, {1} skipped", Imported, Skipped)
        End If
    End Sub

    Private Sub RegisterScreen(ActionID As String, Text As String, NewScreen As Func(Of String, Form))
        ' The ActionID also becomes the hosted form's Name, so IsThisViewOpen can find the screen
        ' by this ID.
        RegisterApplicationAction(ActionID, Sub(Value) HostThisView(NewScreen(Value), ActionID, Nothing))
        ' Clicks go through RequestApplicationAction with an empty value, the same path an add-in
        ' would take.
        mAddInsMenu.DropDownItems.Add(New ToolStripMenuItem(Text, Nothing, Sub() RequestApplicationAction(ActionID)) With {.Name = ActionID})
    End Sub
#End Region

#Region ".e70 exchange files"
    ''' <summary>Writes the open database's tables into an .e70 file (pmtActions.E70Export).</summary>
    Public Sub ExportE70(E70File As String)
        If E70File = "" Then Exit Sub
        ' Any existing file is deleted first, so the export starts from an empty file.
        If IO.File.Exists(E70File) Then IO.File.Delete(E70File)
        ' The system temp folder serves as the working directory.
        Dim Export As IExportE70Tables = New ExportE70Tables("", E70File, IO.Path.GetTempPath, CType(DesktopController.DataManager, IHelpProcessExportData))
        ' StatusProgress shows the progress messages in the status bar.
        Export.MakeExportFile(IHostDesktopAddIns.pmtActions.E70Export, New StatusProgress(Me))
    End Sub

    ''' <summary>Creates a new database and moves an .e70 file's tables into it (pmtActions.FileNewE70Import).</summary>
    Public Sub NewDatabaseFromE70(E70File As String, Name As String)
        If E70File = "" OrElse Name = "" Then Exit Sub
        ' The importer is built before the database exists. NewDatabase then creates and opens the
        ' new database, so the import writes into it.
        Dim Import As IImportE70Tables = New ImportE70Tables(False, "", E70File, IO.Path.GetTempPath, CType(DesktopController.DataManager, IHelpProcessImportData))
        NewDatabase(Name)
        Import.ImportE70Data(IHostDesktopAddIns.pmtActions.FileNewE70Import, New StatusProgress(Me))
        ' The opened file is announced again after the import, so the add-ins see the filled
        ' database; OpenDatabase already announced it once while it was empty.
        mLoaded.FileOpened(True)
    End Sub

    Private Function AskFile(Caption As String, Save As Boolean, Optional Filter As String = "Exchange files (*.e70)|*.e70") As String
        ' One FileDialog variable serves both cases: a SaveFileDialog for export and an
        ' OpenFileDialog for import. The CType gives If a common type.
        Using Dlg As FileDialog = If(Save, CType(New SaveFileDialog, FileDialog), New OpenFileDialog)
            Dlg.Title = Caption
            Dlg.Filter = Filter
            ' Cancel gives an empty string, which every caller treats as "no file".
            Return If(Dlg.ShowDialog(Me) = DialogResult.OK, Dlg.FileName, "")
        End Using
    End Function

    ''' <summary>
    ''' Sends the .e70 progress messages to the desktop's status bar; as a nested class it can reach
    ''' the private mStatusText.
    ''' </summary>
    Private Class StatusProgress
        Inherits ProgressMessages
        Private ReadOnly mDesk As DesktopForm
        Public Sub New(Desk As DesktopForm)
            mDesk = Desk
        End Sub
        Public Overrides Sub RaiseBusyIncrement(BusyToken As String, Message As String)
            ' BusyToken is ignored, and each message simply replaces the previous one.
            mDesk.mStatusText.Text = Message
        End Sub
    End Class
#End Region

End Class
