' Base class for add-ins that act as a controller and as a lightweight network/branch/section
' inventory, working on top of the host and DataPortal. Each interface member is implemented
' privately and forwards to a protected or shared helper, so derived classes and interface callers
' run the same code. The network, branch and section managers are all this same object, and their
' "current" items are read and written through DataPortal.Selections. All reads go through
' OpenDataset, using SQL built with string formatting where single quotes in values are doubled.
' Writes go to the host's "UpdateData" action. Focus-change events are passed on only after
' StartListeningToSelections.
Imports SMS04.ApplicationAddIns

Namespace DW.User
Public MustInherit Class SMSAddInBaseExended
    Inherits AddInBase
    Implements IAmAnAddInController, IManageNetworks, IManageBranches, IManageSections, ILightWeightPavementInventory


#Region "Construction"
    ''' <summary>
    ''' Defaults: responds to any application, uses the unique ID "pcAddIn", and is kept off the
    ''' menu unless asked. There are no option values, no preference manager, and no network or data
    ''' requirements.
    ''' </summary>
    Public Sub New(Optional ByVal addInUniqueID As String = "pcAddIn", Optional ByVal MenuItemName As String = "", Optional ByVal AddToMenu As Boolean = False)
        MyBase.New(AddInBase.RespondToTheseApplications.Any, addInUniqueID, MenuItemName, AddToMenu, Nothing, "", False, False, False, False, False, Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, False, Nothing, "P7x AddIn Preferences", "", Nothing)
    End Sub

#End Region
#Region "Properties preferences access and opening selectors"
    Protected Property Preference(ByVal WhichOne As String) As String
        Get
            Return Me.Preferences(WhichOne)
        End Get
        Set(value As String)
            Me.Preferences(WhichOne) = value
        End Set
    End Property
    Protected Sub OpenSelector(ByVal WhichOne As String)
        ' Only the selector name is passed. The second argument of the host request is always
        ' Nothing here.
        Me.Host.RequestOpenSelector(WhichOne, Nothing)
    End Sub
    Private Sub OpenSelector_ByIAmAnAddInController(ByVal WhichOne As String) Implements IAmAnAddInController.OpenSelector
        OpenSelector(WhichOne)
    End Sub
    ''' <summary>
    ''' Builds a new list on every read. Example: datasets A, B and C with B current give A and C.
    ''' If no dataset matches the current ID, all are returned.
    ''' </summary>
    Protected ReadOnly Property AvailableDatasetsWithoutCurrentDatabase As ListItemMembers
        Get
            Dim DS = DataPortal.AvailableInventoryDatasets
            Dim CurrentID = DataPortal.CurrentInventoryUID
            Dim NewList As New ListItemMembers
            For Each li In DS
                If li.UniqueID <> CurrentID Then NewList.Add(li)
            Next
            Return NewList
        End Get
    End Property
    Protected ReadOnly Property ConnectionString() As String
        Get
            ' Removes only that exact text, spacing included. A connection string that writes the
            ' provider differently comes back unchanged.
            Return Replace(Me.DataPortal.ConnectionString, "Provider = SQLNCLI10;", "")
        End Get
    End Property
#End Region
#Region "DS Portal Client"
    ''' <summary>
    ''' Stays Nothing until the host assigns it through SetDSPortalClient. DSPortalClient returns
    ''' Nothing before then.
    ''' </summary>
    Private mDSPortalClient As SMS04.ApplicationAddIns.IGetSpecializedDatasets = Nothing
    Protected ReadOnly Property DSPortalClient() As SMS04.ApplicationAddIns.IGetSpecializedDatasets
        Get
            Return mDSPortalClient
        End Get
    End Property
    Private WriteOnly Property SetDSPortalClient As SMS04.ApplicationAddIns.IGetSpecializedDatasets Implements IAmAnAddInController.SetDSPortalClient
        Set(value As SMS04.ApplicationAddIns.IGetSpecializedDatasets)
            mDSPortalClient = value
        End Set
    End Property
#End Region

#Region "Monitoring Selections"
    ''' <summary>
    ''' Starts off, so RaiseOnUserFocusChange drops events until StartListeningToSelections is
    ''' called. The OnUserFocusChanged override goes through RaiseOnUserFocusChange, so it also
    ''' honours this flag.
    ''' </summary>
    Private mListenToSelections As Boolean = False
    Protected Sub OpenDefaultSelector()
        Host.RequestDefaultInventorySelector()
    End Sub
    Private Sub OpenDefaultSelector_byIAmAnAddInController() Implements IAmAnAddInController.OpenDefaultSelector
        OpenDefaultSelector()
    End Sub
    Protected Sub StartListeningToSelections()
        mListenToSelections = True
    End Sub
    Private Sub StartListeningToSelections_byIAmAnAddInController() Implements IAmAnAddInController.StartListeningToSelections
        StartListeningToSelections()
    End Sub
    Protected Sub StopListeningToSelections()
        mListenToSelections = False
    End Sub
    Private Sub StopListeningToSelections_byIAmAnAddInController() Implements IAmAnAddInController.StopListeningToSelections
        StopListeningToSelections()
    End Sub
#End Region

#Region "Events"


    Public Event OnUserFocusChange(ClassUniqueID As String, ItemUniqueID As String, UserText As String) Implements IAmAnAddInController.OnUserFocusChange
    Protected Sub RaiseOnUserFocusChange(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String)
        ' While not listening, the event is dropped rather than queued. Selections made before
        ' StartListeningToSelections are never delivered.
        If mListenToSelections Then RaiseEvent OnUserFocusChange(ClassUniqueID, ItemUniqueID, UserText)
    End Sub
    Public Event OnGeneralizedEvent(WhichOne As String, Options As IList(Of System.Collections.Generic.KeyValuePair(Of String, Object))) Implements IAmAnAddInController.OnGeneralizedEvent
    Protected Sub RaiseOnGeneralizedEvent(WhichOne As String, ByVal Options As IList(Of System.Collections.Generic.KeyValuePair(Of String, Object)))
        ' Unlike the focus event, generalized events are not gated by the listening flag.
        RaiseEvent OnGeneralizedEvent(WhichOne, Options)
    End Sub
    ''' <summary>
    ''' The event is private, so only handlers attached through IAmAnAddInController receive it. The
    ''' public raise method lets any caller fire it.
    ''' </summary>
    Private Event OnUnitSystemChangeForInterface(ByVal NewSystemIsEnglish As Boolean) Implements IAmAnAddInController.OnUnitSystemChange
    Public Sub RaiseOnUnitSystemChange(ByVal NewSystemIsEnglish As Boolean)
        RaiseEvent OnUnitSystemChangeForInterface(NewSystemIsEnglish)
    End Sub


#End Region
    Public Sub HostForm(f As Object, ViewUniqueID As String) Implements IAmAnAddInController.HostForm
        ' The view is always hosted with the current DataPortal and with the flag True.
        Host.HostThisView(f, ViewUniqueID, DataPortal, True)
    End Sub

#Region "AddInBase.IOwnAWindow implementations"
    Protected Overrides Sub OnUserFocusChanged(ClassUniqueID As String, ItemUniqueID As String, UserText As String)
        ' Base-class focus notifications go through the gate, so a derived class sees them as
        ' events only while listening.
        RaiseOnUserFocusChange(ClassUniqueID, ItemUniqueID, UserText)
    End Sub

#End Region

#Region "Selections"
    Private Property SelectedSectionUID As String Implements IAmAnAddInController.SelectedSectionUID
        Set(value As String)
            ' The setter goes through SelectSection, but the getter reads DataPortal.Selections
            ' directly. The two agree only if SelectSection updates that same selection.
            Me.SelectSection(value)
        End Set
        Get
            Dim ldvc = DataPortal
            Dim selections = ldvc.Selections
            Return selections.CurrentSectionUniqueID
        End Get
    End Property
    Private ReadOnly Property EnglishUnitsSelected As Boolean Implements IAmAnAddInController.EnglishUnitsSelected
        Get
            Return Me.CurrentUnitSystem = "English"
        End Get
    End Property
    Private ReadOnly Property IsSQLServerData As Boolean Implements IAmAnAddInController.IsSQLServerData
        Get
            Return DataPortal.InventoryAndSeriesAddInData.IsSQLServerData
        End Get
    End Property
#End Region
#Region "Updating Data"
    Protected Sub UpdateDataItem(ByVal DS As DataSet, ByVal ItemUID As String, ByVal TableName As String, ByVal UIDFieldName As String, ByVal NameFieldName As String, Optional ByVal ownerfieldname As String = "")
        ' Selects the single item by its UID field. Example: table Section, field UID_SUniqueID
        ' and UID O'Hare give SELECT * FROM [Section] WHERE [UID_SUniqueID] ='O''Hare'. Table and
        ' field names are only bracketed, not escaped.
        Const sqlLIKE As String = "SELECT * FROM [{0}] WHERE [{1}] ='{2}'"
        Dim sql As String = String.Format(sqlLIKE, TableName, UIDFieldName, Replace(ItemUID, "'", "''"))
        UpdateDataPerformAction(DS, sql, TableName, UIDFieldName, NameFieldName, ownerfieldname)
    End Sub

    Protected Sub UpdateDataTable(ByVal DS As DataSet, ByVal OwnerItemUID As String, ByVal TableName As String, ByVal UIDFieldName As String, ByVal NameFieldName As String, ByVal ownerfieldname As String)
        Const sqlLIKE As String = "SELECT * FROM [{0}] WHERE [{1}] ='{2}'"
        ' Filters on the owner field rather than the UID field, so the query covers every child
        ' row of that owner.
        Dim sql As String = String.Format(sqlLIKE, TableName, ownerfieldname, Replace(OwnerItemUID, "'", "''"))
        UpdateDataPerformAction(DS, sql, TableName, UIDFieldName, NameFieldName, ownerfieldname)
    End Sub

    Protected Sub UpdateDataTable(ByVal DS As DataSet, ByVal TableName As String, ByVal UIDFieldName As String, ByVal NameFieldName As String)
        ' No filter: the whole table is the scope, and the owner field is sent as empty.
        Const sqlLIKE As String = "SELECT * FROM [{0}]"
        Dim sql As String = String.Format(sqlLIKE, TableName)
        UpdateDataPerformAction(DS, sql, TableName, UIDFieldName, NameFieldName, "")
    End Sub

    Protected Sub UpdateDataPerformAction(ByVal DS As DataSet, ByVal sql As String, TableName As String, UIDFieldName As String, NamefieldName As String, Optional ownerfieldname As String = "")
        ' The inputs become five named string pairs, with the keys spelled exactly as written
        ' here. The host's Outputs are received into a local and then discarded.
        Dim param As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String)) = New System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))()
        Dim Outputs As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, String)) = Nothing
        param.Add(New System.Collections.Generic.KeyValuePair(Of String, String)("sql", sql))
        param.Add(New System.Collections.Generic.KeyValuePair(Of String, String)("TableName", TableName))
        param.Add(New System.Collections.Generic.KeyValuePair(Of String, String)("UIDFieldName", UIDFieldName))
        param.Add(New System.Collections.Generic.KeyValuePair(Of String, String)("NamefieldName", NamefieldName))
        param.Add(New System.Collections.Generic.KeyValuePair(Of String, String)("OwnerFieldName", ownerfieldname))
        ' DS carries the rows to write. The sql parameter defines which stored rows they are
        ' matched against.
        Host.PerformAction("UpdateData", param, Outputs, DS)
    End Sub

#End Region
#Region "IManageLWBNS"
    Protected ReadOnly Property Inventory As ILightWeightPavementInventory
        Get
            ' Inventory, Networks, Branches and Sections all return this object. All three levels
            ' therefore share one set of selections held in DataPortal.
            Return Me
        End Get
    End Property


    Private ReadOnly Property Networks As IManageNetworks Implements ILightWeightPavementInventory.Networks
        Get
            Return Me
        End Get
    End Property

    Private ReadOnly Property Branches As IManageBranches Implements ILightWeightPavementInventory.Branches
        Get
            Return Me
        End Get
    End Property


    Private ReadOnly Property Sections As IManageSections Implements ILightWeightPavementInventory.Sections
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' These class IDs, "Network", "Branch" and "Section", identify each level when selections are
    ''' reported.
    ''' </summary>
    Private ReadOnly Property SelectionClassUniqueID As String Implements IManageNetworks.SelectionClassUniqueID
        Get
            Return "Network"
        End Get
    End Property
    Private ReadOnly Property SelectionClassUniqueID1 As String Implements IManageBranches.SelectionClassUniqueID
        Get
            Return "Branch"
        End Get
    End Property
    Private ReadOnly Property SelectionClassUniqueID2 As String Implements IManageSections.SelectionClassUniqueID
        Get
            Return "Section"
        End Get
    End Property

    Private Function Data() As DataSet Implements IManageNetworks.Data
        Dim DS = DataPortal.InventoryAndSeriesAddInData.GetData("SELECT * FROM Network")
        Return DS
    End Function

    Private Function Data1(NetworkUniqueID As String) As DataSet Implements IManageBranches.Data
        ' Branches belong to a network through UID_BNUniqueID. The network UID has its quotes
        ' doubled before it is embedded.
        Dim Sql = String.Format("SELECT * FROM Branch WHERE UID_BNUniqueID = '{0}'", Replace(NetworkUniqueID, "'", "''"))
        Dim DS = DataPortal.InventoryAndSeriesAddInData.GetData(Sql)
        Return DS
    End Function

    Private Function Data2(BranchUniqueID As String) As DataSet Implements IManageSections.Data
        ' Sections belong to a branch through UID_SBUniqueID.
        Dim Sql = String.Format("SELECT * FROM [Section] Where UID_SBUniqueID ='{0}'", Replace(BranchUniqueID, "'", "''"))
        Dim DS = DataPortal.InventoryAndSeriesAddInData.GetData(Sql)
        Return DS
    End Function

    Private Function Add(Optional NetworkID As String = "", Optional NetworkName As String = "") As String Implements IManageNetworks.Add
        Return ExtendedInventoryMethods.CreateNewNetwork(NetworkID, NetworkName, True)
    End Function


    Private Function Add1(Optional BranchID As String = "", Optional BranchName As String = "", Optional BranchUseUID As String = "ROADWAY") As String Implements IManageBranches.Add
        ' The new branch is created under whatever network is currently selected.
        Return ExtendedInventoryMethods.CreateNewBranch(CurrentUID, BranchID, BranchName, BranchUseUID, True)
    End Function

    Private Function Add2() As String Implements IManageSections.Add
        ' The new section uses both the current network and the current branch. Both selections
        ' must be set first.
        Return ExtendedInventoryMethods.CreateNewSection(CurrentUID, CurrentUID1)
    End Function

    Private Sub EditCurrent(ByRef ChangesMade As Boolean) Implements IManageNetworks.EditCurrent
        ' Edit and delete always act on the current selection of their level. ChangesMade is
        ' passed by reference so the called helper can report back.
        EditNetwork(CurrentUID, ChangesMade)
    End Sub

    Private Sub EditCurrent1(ByRef ChangesMade As Boolean) Implements IManageBranches.EditCurrent
        EditBranch(CurrentUID1, ChangesMade)
    End Sub

    Private Sub EditCurrent2(ByRef ChangesMade As Boolean) Implements IManageSections.EditCurrent
        EditSection(SectionCurrentUID, ChangesMade)
    End Sub

    Private Sub DeleteCurrent(ByRef ChangesMade As Boolean) Implements IManageNetworks.DeleteCurrent
        DeleteNetwork(CurrentUID, ChangesMade)
    End Sub

    Private Sub DeleteCurrent1(ByRef ChangesMade As Boolean) Implements IManageBranches.DeleteCurrent
        DeleteBranch(CurrentUID1, ChangesMade)
    End Sub

    Private Sub DeleteCurrent2(ByRef ChangesMade As Boolean) Implements IManageSections.DeleteCurrent
        DeleteSection(SectionCurrentUID, ChangesMade)
    End Sub

    Private Function NetworkID(UID_Network As String) As String Implements IManageNetworks.NetworkID
        Return GetItemID("Network", "UID_NUniqueID", "NetworkID", UID_Network)
    End Function

    Private Function BranchID(UID_Branch As String) As String Implements IManageBranches.BranchID
        Return GetItemID("Branch", "UID_BUniqueID", "BranchID", UID_Branch)
    End Function

    Private Function SectionID(UID_Section As String) As String Implements IManageSections.SectionID
        Return GetItemID("Section", "UID_SUniqueID", "SectionID", UID_Section)
    End Function

    Private Function GetItemID(tablename As String, UID_fieldName As String, IDFieldName As String, UniqueID As String) As String
        ' Looks up by UID and returns the ID column of the first matching row, or "" when nothing
        ' matches. Example: Network, UID_NUniqueID, NetworkID with an unknown UID returns "".
        Dim Sql = String.Format("SELECT * FROM [{0}] WHERE [{1}] = '{2}'", tablename, UID_fieldName, Replace(UniqueID, "'", "''"))
        Dim ds = OpenDataset(Sql)
        ' Expects the result to contain at least one table. Only row 0 is read, even if more rows
        ' match.
        If ds.Tables(0).Rows.Count > 0 Then
            Return SMS04.ApplicationAddIns.AllowNull.StringValue(ds.Tables(0).Rows(0)(IDFieldName))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' These selection properties read and write DataPortal.Selections directly, with no check that
    ''' the UID exists.
    ''' </summary>
    Private Property CurrentUID() As String Implements IManageNetworks.CurrentUID
        Get
            Return DataPortal.Selections.CurrentNetworkUniqueID
        End Get
        Set(value As String)
            DataPortal.Selections.CurrentNetworkUniqueID = value
        End Set
    End Property

    Private Property CurrentUID1() As String Implements IManageBranches.CurrentUID
        Get
            Return DataPortal.Selections.CurrentBranchUniqueID
        End Get
        Set(value As String)
            DataPortal.Selections.CurrentBranchUniqueID = value
        End Set
    End Property

    Protected Property SectionCurrentUID As String Implements IManageSections.CurrentUID
        Get
            Return DataPortal.Selections.CurrentSectionUniqueID
        End Get
        Set(value As String)
            DataPortal.Selections.CurrentSectionUniqueID = value
        End Set
    End Property

    Protected Function PIDs() As IDictionary(Of String, String)
        ' Maps each section UID to its PID. If a UID appears in several rows, the indexer
        ' assignment means the last row wins.
        Dim ds = OpenDataset("SELECT * FROM PIDs")
        Dim PIDsList As New Dictionary(Of String, String)
        For Each R As DataRow In ds.Tables(0).Rows
            PIDsList(R("UID_SUniqueID").ToString) = SMS04.ApplicationAddIns.AllowNull.StringValue(R("PID"))
        Next
        Return PIDsList
    End Function
    Private Function PIDs1() As IDictionary(Of String, String) Implements ILightWeightPavementInventory.PIDs
        Return PIDs()
    End Function
    Protected Function PID(SectionUniqueID As String) As String Implements ILightWeightPavementInventory.PID
        ' Reloads the whole PIDs table on every call. An unknown section UID gives "".
        Dim PIDsList = PIDs()
        If PIDsList.ContainsKey(SectionUniqueID) Then Return PIDsList(SectionUniqueID)
        Return ""
    End Function

    Private ReadOnly Property NBS_Tree As System.Windows.Forms.TreeNode Implements ILightWeightPavementInventory.NBS_Tree
        Get
            ' The root has empty text and is stored under the key "" so that network rows, which
            ' have no owner field, can find it.
            Dim RootNode As New System.Windows.Forms.TreeNode("")
            RootNode.Name = "Root"
            RootNode.Tag = "Root"
            Dim ParentNodes As New Dictionary(Of String, System.Windows.Forms.TreeNode)
            ParentNodes.Add("", RootNode)
            Dim NetworkNodes As New Dictionary(Of String, System.Windows.Forms.TreeNode)
            Dim BranchNodes As New Dictionary(Of String, System.Windows.Forms.TreeNode)
            ' The order is required: each call fills the dictionary that the next call looks
            ' parents up in, so networks must come before branches and branches before sections.
            AddNodes(ParentNodes, NetworkNodes, Networks.Data, "UID_NUniqueID", "", "NetworkID")
            AddNodes(NetworkNodes, BranchNodes, OpenDataset("SELECT * FROM [Branch]"), "UID_BUniqueID", "UID_BNUniqueID", "BranchID")
            ' Sections are leaves, so no dictionary is kept for them.
            AddNodes(BranchNodes, Nothing, OpenDataset("SELECT * FROM [Section]"), "UID_SUniqueID", "UID_SBUniqueID", "SectionID")
            Return RootNode
        End Get
    End Property
    Private Sub AddNodes(ByVal ParentNodes As Dictionary(Of String, System.Windows.Forms.TreeNode), ByVal Nodes As Dictionary(Of String, System.Windows.Forms.TreeNode), ByVal dsItem As DataSet, ByVal UID_FieldName As String, ByVal OwnerUIDFieldName As String, ByVal ID_FieldName As String)
        Dim ParentNode As System.Windows.Forms.TreeNode = Nothing
        ' With no owner field, every row hangs under the root node stored at key "".
        If OwnerUIDFieldName = "" Then ParentNode = ParentNodes("")
        For Each R As DataRow In dsItem.Tables(0).Rows
            If OwnerUIDFieldName <> "" Then
                Dim ParentUniqueID As String = R.Item(OwnerUIDFieldName).ToString
                ' The dictionary indexer throws KeyNotFoundException if a row's owner UID has no
                ' node, for example a branch whose network is not loaded.
                ParentNode = ParentNodes(ParentUniqueID)
            End If
            Dim MyUniqueID As String = R.Item(UID_FieldName).ToString
            Dim MyID As String = SMS04.ApplicationAddIns.AllowNull.StringValue(R.Item(ID_FieldName))
            ' The displayed text is the readable ID. Name and Tag both hold the UID, so callers
            ' can find nodes by key and read the UID back.
            Dim MyNode As New System.Windows.Forms.TreeNode(MyID)
            MyNode.Name = MyUniqueID
            MyNode.Tag = MyUniqueID
            If Nodes IsNot Nothing Then
                ' Dictionary.Add throws ArgumentException if two rows share a UID at the same
                ' level.
                Nodes.Add(MyUniqueID, MyNode)
            End If
            ParentNode.Nodes.Add(MyNode)
        Next
    End Sub
    Protected Function OpenDataset(ByVal Sql As String) As DataSet
        Return Me.DataPortal.InventoryAndSeriesAddInData.GetData(Sql)
    End Function
    Private Function OpenDataset1(ByVal Sql As String) As DataSet Implements IAmAnAddInController.OpenDataset
        Return OpenDataset(Sql)
    End Function
    Public Sub RequestPerformAction(ByVal WhichOne As String, ByVal Inputs As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, Object)), ByRef Outputs As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, Object))) Implements IAmAnAddInController.RequestPerformAction

    End Sub
#End Region
End Class
End Namespace
