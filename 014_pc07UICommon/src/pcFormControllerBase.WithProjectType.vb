' Extends a generic form controller with an add-in data context, a current project whose changes
' trigger overridable hooks, vehicle lists for pickers, per-test-type preferences, and forwarding
' of focus and record-deletion events. GetAddInController loads the add-in into mDataContext, and
' the DataContext properties, preference property, vehicle lists and focus filter all read that
' field. They therefore depend on that call having run and on ShutDownDataContext not having
' cleared it since. The nested TreeAssignmentBase turns a project's record location paths into a
' folder tree of assignment nodes.
Imports pc07.DS
Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04.DW.User
Imports SMS04.ApplicationUI
Imports SMS04AddIn.UI
Imports SMS04AddIn.ORMapping
Partial Public Class pcFormControllerBase(Of DataContextType As {IDataContext}, ProjectType As {IHaveProjectProperties}) : Inherits FormControllerBase
    ''' <summary>
    ''' Declared WithEvents, so assigning the add-in here hooks the BeforeFeatureDataRecordDeleted
    ''' handler below, and setting it to Nothing unhooks it.
    ''' </summary>
    Private WithEvents mDataContext As IAmDaldaraDataContext
    ''' <summary>
    ''' The test type's name is appended to this key, so each test type keeps its own stored
    ''' preference.
    ''' </summary>
    Private Const RespondToSelectionsPreference As String = "RespondToSelectionsPreference"
    Sub New()

    End Sub
    Sub New(dummy As String)
        MyBase.new(dummy)
    End Sub
    ''' <summary>
    ''' Get maps the stored text back onto the enum by comparing it with each member's name. An
    ''' empty, "None" or unrecognised value yields None. Set stores value.ToString, which the getter
    ''' reads back to the same member.
    ''' </summary>
    Default Public Property RespondToDesktopSelections(TestType As Evaluation_Test_Types) As RespondToSelectionsPreferenceTypes
        Get
            ' The data context must also implement IUpdateData; otherwise the CType throws
            ' InvalidCastException.
            Dim tmppref As String = CType(mDataContext, IUpdateData).Preference(RespondToSelectionsPreference & TestType.ToString)
            If tmppref = "" OrElse tmppref = RespondToSelectionsPreferenceTypes.None.ToString Then
                RespondToDesktopSelections = RespondToSelectionsPreferenceTypes.None
            ElseIf tmppref = RespondToSelectionsPreferenceTypes.Checked.ToString Then
                RespondToDesktopSelections = RespondToSelectionsPreferenceTypes.Checked
            ElseIf tmppref = RespondToSelectionsPreferenceTypes.Unchecked.ToString Then
                RespondToDesktopSelections = RespondToSelectionsPreferenceTypes.Unchecked
            Else
                RespondToDesktopSelections = RespondToSelectionsPreferenceTypes.None
            End If
        End Get
        Set(ByVal value As RespondToSelectionsPreferenceTypes)
            CType(mDataContext, IUpdateData).Preference(RespondToSelectionsPreference & TestType.ToString) = value.ToString
        End Set
    End Property


    ''' <summary>
    ''' LoadAddIn fills pcAddin through its ByRef parameter. Storing it in the WithEvents field also
    ''' attaches the deletion handler.
    ''' </summary>
    Protected Overrides Function GetAddInController() As SMS04AddIn.ORMapping.IDataContext
        Dim pcAddin As DS.pcAddIn = Nothing
        AddInSource.LoadAddIn(pcAddin, False)
        mDataContext = pcAddin
        Return mDataContext
    End Function
    Public ReadOnly Property DataContext() As IAmDaldaraDataContext
        Get
            Return mDataContext
        End Get
    End Property
    ''' <summary>
    ''' Returns the same object as DataContext, viewed through the interface without project
    ''' members.
    ''' </summary>
    Public ReadOnly Property DataContextWithoutProjects() As IAmDaldaraDataContextWithoutProjects
        Get
            Return mDataContext
        End Get
    End Property
#Region "Shutdown Addin"
    Public Overrides Sub ShutDownDataContext()
        MyBase.ShutDownDataContext()
        ' Cleared after the base shutdown, so DataContext returns Nothing from here on and the
        ' WithEvents handler detaches.
        mDataContext = Nothing
    End Sub
#End Region 'Shutdown Addin
#Region " Get Controller Lists "
    Protected Function GetAllVehicles() As ListItemMembers
        GetAllVehicles = GetVehicles(True, True)
    End Function
    Protected Function GetAirVehicles() As ListItemMembers
        GetAirVehicles = GetVehicles(True, False)
    End Function
    Protected Function GetGroundVehicles() As ListItemMembers
        GetGroundVehicles = GetVehicles(False, True)
    End Function
    ''' <summary>
    ''' An aircraft is kept when UseAir is set and any other vehicle when UseGround is set. Both
    ''' flags give all vehicles and neither gives an empty list. The description is always empty,
    ''' and the list is sorted by PartNumberSort before returning.
    ''' </summary>
    Private Function GetVehicles(ByVal UseAir As Boolean, ByVal UseGround As Boolean) As ListItemMembers
        Dim ret As New ListItemMembers
        For Each crft As IVehicle In DataContext.Vehicles.Dictionary.Values
            If (crft.IsAircraft And UseAir) Or (Not crft.IsAircraft And UseGround) Then
                Dim desc As String = ""
                ret.Add(New pcToolsCore.VehicleListItems(crft.UniqueID, crft.Name, desc))
            End If
        Next
        ret.PartNumberSort()
        Return ret
    End Function
#End Region ' Get Controller Lists
#Region "UDF Notifications"
    ''' <summary>
    ''' Only the inventory selection class and the two fixed class IDs are passed on; other focus
    ''' changes are ignored. Because Or does not short-circuit, DataContext.Inventory is read on
    ''' every call.
    ''' </summary>
    Protected Overrides Sub OnUserFocusChange(classUniqueID As String, itemUniqueID As String, userText As String)
        If classUniqueID = DataContext.Inventory.Sections.SelectionClassUniqueID Or
            classUniqueID = "EvaluationProject" Or
            classUniqueID = "FeatureDataRecord" Then
            SelectionContextUserFocusChanged(classUniqueID, itemUniqueID, userText)
        End If
    End Sub
    ''' <summary>
    ''' Overridable point so subclasses can react before or instead of raising the event.
    ''' </summary>
    Protected Overridable Sub SelectionContextUserFocusChanged(classUniqueID As String, itemUniqueID As String, userText As String)
        RaiseEventuserFocusChanged(classUniqueID, itemUniqueID, userText)
    End Sub

#End Region 'UDF Notifications
#Region "Project"
    Public ReadOnly Property NDTFWD_Project As IHaveNDTFWD
        Get
            Return Project
        End Get
    End Property
    Public Property Project As ProjectType
        Get
            Return _Project
        End Get
        Set(value As ProjectType)
            ' The old UID is captured before replacement. Going from a project with UID "A" to
            ' another object whose UID is also "A" runs OnProjectChanged but not
            ' OnProjectUIDChanged, and Nothing to Nothing compares "" with "".
            Dim OldUID As String = ProjectUID
            _Project = value
            OnProjectChanged()
            If ProjectUID <> OldUID Then OnProjectUIDChanged()
        End Set
    End Property
    ''' <summary>
    ''' The UniqueID of Project, or "" with no project set.
    ''' </summary>
    Public ReadOnly Property ProjectUID As String
        Get
            Return If(_Project Is Nothing, "", _Project.UniqueID)
        End Get
    End Property
    Private _Project As ProjectType = Nothing
    Protected Overridable Sub OnProjectChanged()
    End Sub
    ''' <summary>
    ''' No project, or a project with PreventChanges set, disallows changes.
    ''' </summary>
    Public Overrides ReadOnly Property AllowChanges As Boolean
        Get
            Return _Project IsNot Nothing AndAlso Not _Project.PreventChanges
        End Get
    End Property
    Protected Overridable Sub OnProjectUIDChanged()
    End Sub
#End Region ' Project
#Region "Shutdown"
    Public Overrides Sub shutdown()
        MyBase.shutdown()
    End Sub
#End Region ' Shutdown
#Region "Event Notifications"
    ''' <summary>
    ''' Forwards the data context event to an overridable hook that does nothing by default.
    ''' </summary>
    Private Sub mDataContext_BeforeFeatureDataRecordDeleted(deletedFDRUID As String) Handles mDataContext.BeforeFeatureDataRecordDeleted
        OnBeforeFeatureDataRecordDeleted(deletedFDRUID)
    End Sub
    Protected Overridable Sub OnBeforeFeatureDataRecordDeleted(deletedFDRUID As String)
    End Sub
#End Region 'Event Notifications
    Partial MustInherit Class TreeAssignmentBase(Of AssignItemType As {IHaveAnFDR, IHaveAName}) : Implements IAssignTree
        Protected mProject As ProjectType

        MustOverride Function AssignItem(ItemToAssign As IAssignTree.AssignableNode, AssignedTo As IAssignTree.InventoryLeafNode) As Boolean Implements IAssignTree.AssignItem
        MustOverride Function UnassignItem(ItemToUnassign As IAssignTree.AssignableNode) As Boolean Implements IAssignTree.UnassignItem
        MustOverride Sub DeleteItem(ItemToDelete As IAssignTree.AssignableNode) Implements IAssignTree.DeleteItem


        Public Sub New(Project As ProjectType)
            MyBase.New()
            mProject = Project
        End Sub
        Private Function FDRAssignmentTree() As IEnumerable(Of IAssignTree.IAssignmentNode)
            Dim rootNode As New List(Of IAssignTree.IAssignmentNode)
            ' Unassigned records are skipped, and descending order on the Boolean AdHoc puts ad
            ' hoc records first, then sorts by LocationName. "Wing::Bay 2::Panel" splits into Wing
            ' and Bay 2 as folders with Panel as the leaf, and empty parts are dropped.
            For Each fdr In mProject.FDRs.Where(Function(f1) Not f1.IsUnassigned).OrderByDescending(Function(f2) f2.AdHoc).ThenBy(Function(f3) f3.LocationName)
                Dim ConnectionNames As IEnumerable(Of String) = fdr.LocationName.Split(New String() {"::"}, StringSplitOptions.RemoveEmptyEntries)
                If fdr.AdHoc Then
                    ' Ad hoc records go under an "Ad hoc" folder, and only the first path part is
                    ' kept as the leaf name.
                    ConnectionNames = {"Ad hoc", ConnectionNames(0)}
                End If
                Dim ParentNode As List(Of IAssignTree.IAssignmentNode) = rootNode
                ' Every name except the last becomes a folder. An existing folder with the same
                ' name is reused, so records that share a path prefix merge into one branch.
                While ConnectionNames.Count > 1
                    Dim NextName As String = ConnectionNames.First
                    ConnectionNames = ConnectionNames.Skip(1)
                    Dim newParent As IAssignTree.IAssignmentNode = _
                        ParentNode.Where(Function(n) n.Name = NextName AndAlso TypeOf n IsNot IAssignTree.InventoryLeafNode).FirstOrDefault
                    If newParent Is Nothing Then
                        newParent = New IAssignTree.InventoryNode(NextName)
                        ParentNode.Add(newParent)
                    End If
                    ' An InventoryNode serves as the child list for the next level, so the walk
                    ' descends one folder per name.
                    ParentNode = DirectCast(newParent, IAssignTree.InventoryNode)
                End While
                ' Records whose location UID is "UNASSIGNED" still create their folders but get no
                ' leaf.
                If fdr.UID_LocationUniqueID <> "UNASSIGNED" Then
                    Dim sub1 As New IAssignTree.InventoryLeafNode(fdr.UniqueID, ConnectionNames.First, fdr.LocationName)
                    ParentNode.Add(sub1)
                End If
            Next
            FDRAssignmentTree = rootNode
        End Function
        Public Function FDRAssignmentTreeWithItems(ByRef Unassigned As IEnumerable(Of IAssignTree.AssignableNode)) As IEnumerable(Of IAssignTree.IAssignmentNode) Implements IAssignTree.FDRAssignmentTreeWithItems
            ' Passes the subclass's AssignmentItems to the two-argument overload, with Unassigned
            ' by reference so that overload's value reaches the caller.
            FDRAssignmentTreeWithItems = FDRAssignmentTreeWithItems(AssignmentItems, Unassigned)
        End Function
        Public MustOverride ReadOnly Property AssignmentItems As IEnumerable(Of AssignItemType)
    End Class
End Class
