' Serves as the base controller for add-in forms, holding the form's bindings and acting as the
' link between those bindings and a shared IDataContext supplied by the derived class. Events
' raised by the context are fanned out to each binding, while the RaiseEvent* methods send changes
' back through the context. A stack of binding states lets data-binding passes nest, and
' validation then enabling of all bindings runs only when the outermost pass ends.
' Change-notification requests for a binding type that is not yet present are parked until
' AddBinding receives a binding of exactly that type. It also builds a network/branch/section tree
' from the PAVER database and keeps column display settings in DataColumn and DataTable
' ExtendedProperties.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.UIToolkit.Helpers
Imports SMS04.DW
Imports SMS04.DW.User
Imports SMS04AddIn.ORMapping
Imports System.Data.OleDb


Public MustInherit Class FormControllerBase
    Implements IManageDataBinding

    ''' <summary>
    ''' Meant for a Using block: the constructor applies the wait cursor and, for long tasks,
    ''' disables the form, and Dispose undoes only the changes that this instance made itself.
    ''' </summary>
    Public NotInheritable Class BusyMouseCursor
        Implements IDisposable

        Dim mfrm As Form
        Dim mMDIFrm As Form
        ''' <summary>
        ''' Stays False when the form already showed the wait cursor, so an outer owner that set it
        ''' keeps it after this instance is disposed.
        ''' </summary>
        Dim mWeSetCursor As Boolean = False
        ''' <summary>
        ''' True only when this instance disabled a form, so Dispose never re-enables a form that
        ''' something else disabled.
        ''' </summary>
        Dim mWeSetLongRunningTask As Boolean = False

        ''' <summary>
        ''' The MDI parent is captured at construction, so Dispose re-enables the same form that was
        ''' disabled even if the child is re-parented in the meantime.
        ''' </summary>
        Sub New(ByVal frm As Form, ByVal LongRunningTask As Boolean)

            mfrm = frm
            mMDIFrm = mfrm.MdiParent

            If frm.UseWaitCursor = False Then
                mWeSetCursor = True
                frm.UseWaitCursor = True
            End If

            'Bug fix:    allow LongRunningTask to be set even if we did not set the mouse to Wait
            If LongRunningTask And mfrm.Enabled Then
                ' The whole MDI parent is disabled when there is one, so the user cannot switch to
                ' sibling child windows while the task runs; otherwise only the form itself is
                ' disabled.
                mWeSetLongRunningTask = True
                If Not mMDIFrm Is Nothing Then
                    mMDIFrm.Enabled = False
                Else
                    mfrm.Enabled = False
                End If
            End If

        End Sub

        ''' <summary>
        ''' Re-enabling happens only when disposing is True, but the cursor is reset either way;
        ''' clearing the flags afterwards makes a second Dispose call do nothing.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If mWeSetLongRunningTask Then
                    If Not mMDIFrm Is Nothing Then
                        mMDIFrm.Enabled = True
                    Else
                        mfrm.Enabled = True
                    End If
                    mWeSetLongRunningTask = False
                End If
            End If

            If mWeSetCursor Then
                mfrm.UseWaitCursor = False
                mWeSetCursor = False
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Call Dispose(True)
        End Sub

    End Class
    ''' <summary>
    ''' Raised with the new unit system so that subscribers, typically the form, can relabel or
    ''' convert displayed values.
    ''' </summary>
    Public Delegate Sub UnitSystemChangedEventHandler(ByVal NewSystemIsEnglish As Boolean)
    Public Event UnitSystemChanged As UnitSystemChangedEventHandler
    ''' <summary>
    ''' Raised only through RaiseEventuserFocusChanged, which is local to this controller and does
    ''' not pass through the data context.
    ''' </summary>
    Public Delegate Sub UserFocusChangedEventHandler(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String)
    Public Event UserFocusChanged As UserFocusChangedEventHandler
    ''' <summary>
    ''' Called from the base constructor, so an override runs before the derived class's field
    ''' initializers and constructor body, and must not depend on them; it must also return a
    ''' non-Nothing context, because the constructor reads from it immediately.
    ''' </summary>
    Protected MustOverride Function GetAddInController() As IDataContext


    ''' <summary>
    ''' Attaching the context to the WithEvents field hooks every Handles mAddIn handler below, and
    ''' the unit-system call then gives derived overrides the starting unit system.
    ''' </summary>
    Sub New()

        mAddIn = GetAddInController()
        OnUnitSystemChange(mAddIn.EnglishUnitsSelected)
    End Sub

    ''' <summary>
    ''' The context stays Nothing here, which is why the RaiseEvent* forwarders check it before use.
    ''' </summary>
    Sub New(ByVal dummy As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'This constructor exists as a means for the designer to display the ui
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    End Sub


    ''' <summary>
    ''' The controller instance itself serves as the key, so errors logged under it can be grouped
    ''' per controller.
    ''' </summary>
    ReadOnly Property ErrorLoggingKey() As Object
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Being WithEvents, assigning this field connects every Handles mAddIn handler in the class,
    ''' and assigning Nothing disconnects them.
    ''' </summary>
    Private WithEvents mAddIn As IDataContext

    Public Overridable ReadOnly Property EnglishUnitsSelected() As Boolean
        Get
            Return mAddIn.EnglishUnitsSelected
        End Get
    End Property

    ''' <summary>
    ''' Only listeners of this controller's UserFocusChanged hear this call;
    ''' RaiseEventOnUserFocusChange further down instead goes through the shared data context.
    ''' </summary>
    Protected Sub RaiseEventuserFocusChanged(ByVal classUniqueID As String, ByVal itemUniqueID As String, ByVal userText As String)
        RaiseEvent UserFocusChanged(classUniqueID, itemUniqueID, userText)
    End Sub

    ''' <summary>
    ''' Pending requests are matched on the exact runtime type of the new binding, so a request made
    ''' for a base type is not served by adding a derived-type binding. The binding is returned so
    ''' that a caller can create, register and keep it in one expression.
    ''' </summary>
    Public Overloads Function AddBinding(Of T As BindingBase)(ByVal NewBinding As T) As T
        mBindings.Add(NewBinding)

        'Look for and process any pending notifications for this binding
        Dim t1 As Type = NewBinding.GetType
        ' Keyed by exact type, for example a request parked under BindingA is replayed here only
        ' when a binding whose GetType is BindingA is added.
        Dim TargetList As List(Of BindingBase) = Nothing
        If mPendingNotificationRequests.TryGetValue(t1, TargetList) Then
            For Each Target In TargetList
                NewBinding.RequestNotificationOnChange(Target)
            Next

            'Throw away anything those specifically requested change-notifications when if the target binding was not adding
            Call mPendingNotificationRequests.Remove(t1)
        End If

        Return NewBinding
    End Function

    ''' <summary>
    ''' Called by the LocationDataChanged handler and sends the change to each binding in the order
    ''' the bindings were added.
    ''' </summary>
    Public Overridable Overloads Sub OnLocationDataChanged(ByVal Locations As Dictionary(Of String, String))
        For Each b1 In mBindings.Members
            b1.OnLocationDataChanged(Locations)
        Next
    End Sub

    ''' <summary>
    ''' Forwards to the data context instead of notifying bindings directly, so bindings react only
    ''' when the context raises its matching event; this does nothing when the context is Nothing,
    ''' as with the designer constructor or after ShutDownDataContext.
    ''' </summary>
    Public Overridable Sub RaiseEventLocationDataChanged(ByVal Locations As Dictionary(Of String, String))
        If Not mAddIn Is Nothing Then
            mAddIn.RaiseEventLocationDataChanged(Locations)
        End If
    End Sub

    'Module Start Data
    Public Overridable Overloads Sub OnLayerModelListChanged(ByVal projectUID As String, ByVal evaluationUID As String)
        For Each b1 In mBindings.Members
            b1.OnLayerModelListChanged(projectUID, evaluationUID)
        Next
    End Sub

    Public Overridable Sub RaiseEventLayerModelListChanged(ByVal projectUID As String, ByVal evaluationUID As String)
        If Not mAddIn Is Nothing Then
            mAddIn.RaiseEventLayerModelListChanged(projectUID, evaluationUID)
        End If
    End Sub

    'Module 2 Data
    Public Overridable Sub RaiseEventTrafficPatternsListChanged(ByVal projectUniqueID As String)
        If Not mAddIn Is Nothing Then
            mAddIn.RaiseEventTrafficPatternsListChanged(projectUniqueID)
        End If
    End Sub

    ''' <summary>
    ''' The set of changed pattern UIDs is passed along as given, so a receiver can refresh only
    ''' those patterns.
    ''' </summary>
    Public Overridable Sub RaiseEventTrafficPatternDetailsChanged(ByVal projectUniqueID As String, ByVal changedTrafficPatternUIDs As HashSet(Of String))
        If Me.mAddIn IsNot Nothing Then
            mAddIn.RaiseEventTrafficPatternDetailsChanged(projectUniqueID, changedTrafficPatternUIDs)
        End If
    End Sub

    'Module 3 Climate Data
    Public Overridable Sub RaiseEventProjectFrostStationChanged(ByVal projectUniqueID As String)
        If Me.mAddIn IsNot Nothing Then
            mAddIn.RaiseEventProjectFrostStationChanged(projectUniqueID)
        End If
    End Sub


    ''' <summary>
    ''' Like the other forwarders, this is a no-op once the context has been released.
    ''' </summary>
    Public Overridable Sub RaiseEventProjectThawMonthsChanged(ByVal projectUniqueID As String)
        If Me.mAddIn IsNot Nothing Then
            mAddIn.RaiseEventProjectThawMonthsChanged(projectUniqueID)
        End If
    End Sub


    Public Overridable Sub RaiseEventProjectIncludeFrostChanged(ByVal projectUniqueID As String)
        If Me.mAddIn IsNot Nothing Then
            mAddIn.RaiseEventProjectIncludeFrostChanged(projectUniqueID)
        End If
    End Sub
    'Module End Data

    Private mBindingStates As New Stack(Of Boolean)


    ''' <summary>
    ''' Insertion order is kept; every fan-out, validation pass and GetBinding lookup walks the
    ''' bindings in that order.
    ''' </summary>
    Private mBindings As New BindingsCollection
    ''' <summary>
    ''' Holds change-notification targets waiting for a source binding type that has not been added
    ''' yet; an entry is removed as soon as AddBinding replays it.
    ''' </summary>
    Private mPendingNotificationRequests As New Dictionary(Of Type, List(Of BindingBase))

    ''' <summary>
    ''' Lets each binding refresh itself when the form becomes active.
    ''' </summary>
    Public Sub OnFormActivate()
        For Each b1 In mBindings.Members
            b1.OnFormActivate()
        Next
    End Sub

    ''' <summary>
    ''' Only asks each binding to validate; read AllValid or ErrorMessages afterwards for the
    ''' outcome.
    ''' </summary>
    Public Sub ValidateAll()
        For Each b In mBindings.Members
            b.ValidateItem()
        Next
    End Sub

    ''' <summary>
    ''' Stops at the first invalid binding, and returns True when there are no bindings at all.
    ''' </summary>
    Public ReadOnly Property AllValid() As Boolean
        Get
            Dim Result As Boolean = True

            For Each b In mBindings.Members
                If b.IsValid = False Then
                    Result = False
                    Exit For
                End If
            Next

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Each invalid binding other than ExcludeMe adds its ErrorText on its own line, and the result
    ''' is an empty string when none is invalid.
    ''' </summary>
    Public Function ErrorMessages(ByVal ExcludeMe As BindingBase) As String
        Dim Result As New Text.StringBuilder()

        For Each b In mBindings.Members
            If b Is ExcludeMe Then
                'Inorder to keep the code clean and concise, we allow the control to test if its value is useful before seeing if there are any errors.
                'Exclude me prevents us from flagging the current control as still erroneous, even though the user was just forced to fix the problem.
                'It would be nice if we could set a property on each controll so that it knew when it was allowed to add its error string to this list and when it was not allowed.
                'Because of the complicated way the co-dependancies are set up however, we can not just set the controls initial condition to something.
                'I'm sure there is something clever we could do with extender providers, but was unable to get something working and left this as it was back when the .NET 1.1 platform was all we had to use.
            ElseIf b.IsValid = False Then
                ' AppendLine adds a line break after every message, so two errors give "A" newline
                ' "B" newline.
                Result.AppendLine(b.ErrorText)
            End If
        Next

        Return Result.ToString()
    End Function

    ''' <summary>
    ''' Returns the first binding, in insertion order, that is of the requested type or derives from
    ''' it, or Nothing when there is none; this is looser than the exact-type matching used for
    ''' pending requests.
    ''' </summary>
    Public Function GetBinding(Of BindingType As BindingBase)() As BindingType
        For Each ctrlHelper In Bindings
            If TypeOf ctrlHelper Is BindingType Then
                Return CType(ctrlHelper, BindingType)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns every match in insertion order, and an empty list rather than Nothing when no
    ''' binding matches.
    ''' </summary>
    Public Function GetBindings(Of BindingType As BindingBase)() As List(Of BindingType)
        Dim Result As New List(Of BindingType)

        For Each ctrlHelper In Bindings
            If TypeOf ctrlHelper Is BindingType Then
                Result.Add(CType(ctrlHelper, BindingType))
            End If
        Next

        Return Result
    End Function

    ''' <summary>
    ''' Returns the live member list, so changes made through it affect the controller directly.
    ''' </summary>
    Protected ReadOnly Property Bindings() As List(Of BindingBase)
        Get
            Return mBindings.Members
        End Get
    End Property


    ''' <summary>
    ''' When a source binding already exists, the request is registered at once. Otherwise it is
    ''' parked under GetType(ChangeSource); for example, two calls before the source is added leave
    ''' a list of two destinations, which AddBinding replays in that order.
    ''' </summary>
    Public Sub RequestNotificationOnChangeWithPending(Of ChangeSource As BindingBase)(ByVal changeDestination As BindingBase)
        Dim b As ChangeSource = GetBinding(Of ChangeSource)()
        If Not b Is Nothing Then
            b.RequestNotificationOnChange(changeDestination)
        Else
            'Add the specific request to the list of pending notification requests
            Dim t1 As Type = GetType(ChangeSource)
            Dim TargetList As List(Of BindingBase) = Nothing
            If mPendingNotificationRequests.TryGetValue(t1, TargetList) Then
                TargetList.Add(changeDestination)
            Else
                TargetList = New List(Of BindingBase) From {changeDestination}
                mPendingNotificationRequests.Add(t1, TargetList)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Empty hook, which derived controllers override to write out edits they hold back.
    ''' </summary>
    Public Overridable Sub SavePendingChanges()

    End Sub

    ''' <summary>
    ''' Returns a list with one root node for the current network, with branch nodes under it and
    ''' section nodes under each branch; Name holds the displayed ID and Tag holds the UID.
    ''' </summary>
    Public Function GetInventoryTree() As List(Of TreeNode)
        Dim list As New List(Of TreeNode)
        Dim DesiredNetworksUID As String = AddInController.Inventory.Networks.CurrentUID

        Dim SQL As String
        ' Doubling single quotes keeps the network UID inside the SQL string literal. The ORDER BY
        ' keeps each branch's rows together, which the loop below depends on.
        SQL = "SELECT [Branch].[UID_BUniqueID], [Branch].[UID_BNUniqueID], [Branch].[BranchID], [Section].[UID_SUniqueID], [Section].[SectionID]" &
            " FROM [Branch] INNER JOIN [Section] ON [Branch].[UID_BUniqueID] = [Section].[UID_SBUniqueID] " &
            " WHERE ((([Branch].[UID_BNUniqueID])='" & Replace(DesiredNetworksUID, "'", "''") & "')) " &
            " ORDER BY [Branch].[BranchID], [Section].[SectionID];"

        ' Because of the inner join, a network with no sections gives no rows, and the root node
        ' is returned without children.
        Dim ds As DataSet = AddInController.OpenPAVERDataset(SQL)

        'add the current network
        Dim networkID As String = AddInController.Inventory.Networks.NetworkID(DesiredNetworksUID)
        Dim networkNode As New TreeNode(networkID)
        Dim BranchNode As TreeNode = Nothing

        networkNode.Name = networkID
        networkNode.Tag = DesiredNetworksUID
        list.Add(networkNode)

        ' Rows (B1,S1), (B1,S2), (B2,S1) produce branch B1 with two sections and branch B2 with
        ' one, because a new branch node starts only when the branch UID differs from the previous
        ' row's.
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim branchUID As String = AllowNull.StringValue(dr("UID_BUniqueID"))

            ' The Tag of the last branch node holds its UID, so comparing with it detects the
            ' first row of the next branch.
            If BranchNode Is Nothing OrElse branchUID <> BranchNode.Tag.ToString() Then
                Dim branchID As String = AllowNull.StringValue(dr("BranchID"))
                BranchNode = New TreeNode(branchID)
                BranchNode.Name = branchID
                BranchNode.Tag = branchUID
                networkNode.Nodes.Add(BranchNode)
            End If

            Dim sectionUID As String = AllowNull.StringValue(dr("UID_SUniqueID"))
            Dim sectionID As String = AllowNull.StringValue(dr("SectionID"))
            Dim sectionNode As New TreeNode(sectionID)

            sectionNode.Name = sectionID
            sectionNode.Tag = sectionUID
            BranchNode.Nodes.Add(sectionNode)
        Next

        Return list
    End Function
    ''' <summary>
    ''' Returns "Unknown" when no section with that UID joins to a surface type; otherwise returns
    ''' the category from the first row.
    ''' </summary>
    Public Function GetSurfaceCategory(ByVal sectionUID As String) As String
        ' The section UID has its single quotes doubled, so it stays inside the literal.
        Dim SQL As String = "SELECT [Section].UID_SUniqueID, [Surface Type].[Surface Category] " &
                            "FROM [Section] INNER JOIN [Surface Type] ON [Section].UID_SSurface = [Surface Type].UID_SurfaceUniqueID" &
                            " WHERE [Section].UID_SUniqueID = '" & Replace(sectionUID, "'", "''") & "'"
        Dim table As DataTable = AddInController.OpenPAVERDataset(SQL).Tables(0)

        If table.Rows().Count = 0 Then
            Return "Unknown"
        End If

        Return AllowNull.StringValue(table.Rows(0)("Surface Category"))
    End Function

    ''' <summary>
    ''' This is Nothing when the designer constructor was used or after ShutDownDataContext, and
    ''' callers such as GetInventoryTree do not check for that.
    ''' </summary>
    Public ReadOnly Property AddInController() As IDataContext
        Get
            Return mAddIn
        End Get
    End Property


    ''' <summary>
    ''' Only True is ever pushed, so this reports True whenever at least one BindingStart has not
    ''' yet been matched by a BindingStop.
    ''' </summary>
    Private ReadOnly Property BindingIsActive As Boolean Implements IManageDataBinding.BindingIsActive
        Get
            If mBindingStates.Count = 0 Then
                Return False
            Else
                Return mBindingStates.Peek()
            End If
        End Get
    End Property


    ''' <summary>
    ''' Calls can nest: after two starts and one stop the depth is one and binding stays active.
    ''' </summary>
    Private Sub BindingStart() Implements IManageDataBinding.BindingStart
        mBindingStates.Push(True)
    End Sub


    ''' <summary>
    ''' Each stop must match an earlier start, because Pop on an empty stack throws; the follow-up
    ''' work runs only when the last stop brings the depth back to zero.
    ''' </summary>
    Private Sub BindingStop() Implements IManageDataBinding.BindingStop
        Call mBindingStates.Pop()

        If mBindingStates.Count = 0 Then
            Call VaildateAndEnableAllHelpers()
        End If
    End Sub


    ''' <summary>
    ''' All bindings are validated before any is enabled, so enabling logic sees the validity of
    ''' every binding, not only the bindings that come before it.
    ''' </summary>
    Private Sub VaildateAndEnableAllHelpers()
        For Each ctrlHelper In mBindings.Members
            ctrlHelper.ValidateAfterNotification()
        Next

        For Each ctrlHelper In mBindings.Members
            ctrlHelper.EnableAfterNotification()
        Next
    End Sub


    ''' <summary>
    ''' Base controllers always allow edits; derived controllers can override this to make the
    ''' bindings read-only.
    ''' </summary>
    Public Overridable ReadOnly Property AllowChanges() As Boolean Implements IManageDataBinding.AllowChanges
        Get
            Return True
        End Get
    End Property

#Region "Event Handling"
    ''' <summary>
    ''' Exceptions from the override are logged rather than thrown back into the data context that
    ''' raised the event.
    ''' </summary>
    Private Sub mAddInController_OnUserFocusChange(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String) Handles mAddIn.OnUserFocusChange
        Try
            OnUserFocusChange(ClassUniqueID, ItemUniqueID, UserText)
        Catch ex As Exception
            mAddIn.LogError("mDataContext_OnUserFocusChange", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Empty hook for derived controllers that react to focus changes announced through the data
    ''' context.
    ''' </summary>
    Protected Overridable Sub OnUserFocusChange(ByVal ClassUniqueID As String,
                             ByVal ItemUniqueID As String,
                             ByVal UserText As String)

    End Sub

    ''' <summary>
    ''' Runs both from the constructor and whenever the context's unit system changes, and failures
    ''' in subscribers are logged instead of being thrown.
    ''' </summary>
    Protected Overridable Sub OnUnitSystemChange(ByVal NewSystemIsEnglish As Boolean) Handles mAddIn.OnUnitSystemChange
        Try
            RaiseEvent UnitSystemChanged(NewSystemIsEnglish)
        Catch ex As Exception
            mAddIn.LogError("OnUnitSystemChange", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Empty hook that receives named events with key/value options from the context.
    ''' </summary>
    Protected Overridable Sub OnGeneralizedEvent(ByVal WhichOne As String, ByVal Options As IList(Of KeyValuePair(Of String, Object))) Handles mAddIn.OnGeneralizedEvent

    End Sub


    ''' <summary>
    ''' Each binding gets OnShutDown before the list is emptied, so no binding stays registered
    ''' afterwards.
    ''' </summary>
    Public Overridable Sub shutdown()
        'OnShutDown steps through everyboby to prevent any collection changed errors.
        For Each ctrlHelper In mBindings.Members
            ctrlHelper.OnShutDown()
        Next

        mBindings.Members.Clear() 'First time thrugh it is fast, every time through after that its slow.
    End Sub
#End Region

    ''' <summary>
    ''' Use inside Using so the cursor and the enabled state are restored even when an exception
    ''' leaves the block.
    ''' </summary>
    Function BusyMouse(ByVal frm As System.Windows.Forms.Form, Optional ByVal LongRunningTask As Boolean = False) As BusyMouseCursor
        Return New BusyMouseCursor(frm, LongRunningTask)
    End Function


    ''' <summary>
    ''' Key names under which the shared properties below store settings in a column's or table's
    ''' ExtendedProperties.
    ''' </summary>
    Public Class ExtendedProperties
        Friend Const DisplayWidth As String = "DisplayWidth"
        Friend Const Format As String = "Format"
        Public Const ValueList As String = "ValueList"
        Public Const HasBeenConfigured As String = "HasBeenConfigured"
        Friend Const SYS_Visible As String = "SYS_Visible"
    End Class

    ''' <summary>
    ''' Returns -1 when no width was stored; the setter stores the value without checking it.
    ''' </summary>
    Public Shared Property ColumnWidth(ByVal Item As DataColumn) As Integer
        Get
            If Item.ExtendedProperties.ContainsKey(ExtendedProperties.DisplayWidth) Then
                Return CType(( _
                       Item.ExtendedProperties(ExtendedProperties.DisplayWidth)),  _
                       Integer)
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            Item.ExtendedProperties(ExtendedProperties.DisplayWidth) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string when no format was stored.
    ''' </summary>
    Public Shared Property ColumnFormat(ByVal Item As DataColumn) As String
        Get
            If Item.ExtendedProperties.ContainsKey(ExtendedProperties.Format) Then
                Return Item.ExtendedProperties(ExtendedProperties.Format).ToString
            Else
                Return ""
            End If

        End Get
        Set(ByVal value As String)
            Item.ExtendedProperties(ExtendedProperties.Format) = value
        End Set
    End Property

    ''' <summary>
    ''' The single-argument setter forwards with an empty caption, so the column's Caption stays
    ''' unchanged while the list, the configured flag and visibility are still set.
    ''' </summary>
    Public Shared Property ColumnDropList(ByVal Item As DataColumn) As ListItemMembers
        Get
            If Item.ExtendedProperties.ContainsKey(ExtendedProperties.ValueList) Then
                Return CType(Item.ExtendedProperties(ExtendedProperties.ValueList), ListItemMembers)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ListItemMembers)
            ColumnDropList(Item, "") = value
        End Set
    End Property

    ''' <summary>
    ''' Giving a drop list also marks the column as configured and visible, so assigning a list can
    ''' reveal a column that had been hidden.
    ''' </summary>
    Public Shared WriteOnly Property ColumnDropList(ByVal Item As DataColumn, ByVal Caption As String) As ListItemMembers
        Set(ByVal value As ListItemMembers)
            Item.ExtendedProperties(ExtendedProperties.ValueList) = value
            If Caption <> "" Then
                Item.Caption = Caption
            End If

            'This may be better off in the DataGridCollectionHelper

            HasBeenConfigured(Item) = True
            Visible(Item) = True
        End Set
    End Property
    ''' <summary>
    ''' A column counts as visible until something explicitly stores False.
    ''' </summary>
    Public Shared Property Visible(ByVal Item As DataColumn) As Boolean
        Get
            If Item.ExtendedProperties.ContainsKey(ExtendedProperties.SYS_Visible) Then
                Return CType(Item.ExtendedProperties(ExtendedProperties.SYS_Visible), Boolean)
            Else
                Return True
            End If

        End Get
        Set(ByVal value As Boolean)
            Item.ExtendedProperties(ExtendedProperties.SYS_Visible) = value
        End Set
    End Property

    ''' <summary>
    ''' The table version treats a Nothing table as not configured and ignores assignments to it;
    ''' the column version below has no such check.
    ''' </summary>
    Public Shared Property HasBeenConfigured(ByVal Item As DataTable) As Boolean
        Get

            If Item Is Nothing Then
                Return False
            End If

            If Item.ExtendedProperties.ContainsKey(ExtendedProperties.HasBeenConfigured) Then
                Return CType(Item.ExtendedProperties(ExtendedProperties.HasBeenConfigured), Boolean)
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            If Item IsNot Nothing Then
                Item.ExtendedProperties(ExtendedProperties.HasBeenConfigured) = value
            End If
        End Set
    End Property

    Public Shared Property HasBeenConfigured(ByVal Item As DataColumn) As Boolean
        Get
            If Item.ExtendedProperties.ContainsKey(ExtendedProperties.HasBeenConfigured) Then
                Return CType(Item.ExtendedProperties(ExtendedProperties.HasBeenConfigured), Boolean)
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Item.ExtendedProperties(ExtendedProperties.HasBeenConfigured) = value
        End Set
    End Property

    ''' <summary>
    ''' Lets an object show its values by name and describe each property with a DataColumn, which
    ''' can then carry the column settings above.
    ''' </summary>
    Public Interface IHaveSimplePropertyValues
        Inherits IHaveIdentity

        ReadOnly Property PropertyValues() As IDictionary(Of String, Object)
        Default Property PropertyValue(ByVal PropertyName As String) As Object
        Function PropertyDescriptor(ByVal PropertyName As String) As DataColumn
    End Interface

    ''' <summary>
    ''' Clearing the WithEvents field unhooks every context handler, and after that the RaiseEvent*
    ''' forwarders do nothing.
    ''' </summary>
    Public Overridable Sub ShutDownDataContext()
        mAddIn = Nothing
    End Sub

    ''' <summary>
    ''' Passes the change to the overridable OnLocationDataChanged, so derived controllers can
    ''' intercept it before the bindings see it.
    ''' </summary>
    Private Sub mAddInController_LocationDataChanged(
    ByVal Locations As Dictionary(Of String, String)) Handles mAddIn.LocationDataChanged
        OnLocationDataChanged(Locations)
    End Sub

    ''' <summary>
    ''' Empty hook; bindings are not notified of project-list changes, so only overrides act on
    ''' them.
    ''' </summary>
    Protected Overridable Sub OnProjectsListChanged(reloadList As Boolean, projectsModified As Boolean)
    End Sub

    Public Sub mAddInController_ProjectsListChanged(reloadList As Boolean, projectsModified As Boolean) Handles mAddIn.ProjectsListChanged
        OnProjectsListChanged(reloadList, projectsModified)
    End Sub

    ''' <summary>
    ''' Sends the focus change to the data context, unlike RaiseEventuserFocusChanged, which raises
    ''' only this controller's own event.
    ''' </summary>
    Public Sub RaiseEventOnUserFocusChange(ByVal classUniqueID As String,
                                                  ByVal itemUniqueID As String,
                                                  ByVal userText As String)
        If mAddIn IsNot Nothing Then
            mAddIn.RaiseEventOnUserFocusChanged(classUniqueID, itemUniqueID, userText)
        End If
    End Sub

    Public Sub RaiseEventProjectsListChanged(ByVal reloadList As Boolean, ByVal projectsModified As Boolean)
        If mAddIn IsNot Nothing Then
            mAddIn.RaiseEventProjectsListChanged(reloadList, projectsModified)
        End If
    End Sub

    'Traffic 
    Private Sub mAddIn_TrafficPatternsListChanged(ByVal projectUniqueID As String) Handles mAddIn.TrafficPatternsListChanged
        OnTrafficPatternsListChanged(projectUniqueID)
    End Sub

    ''' <summary>
    ''' Sends the change to each binding in insertion order; an override that skips the base call
    ''' keeps the bindings from seeing it.
    ''' </summary>
    Protected Overridable Sub OnTrafficPatternsListChanged(ByVal projectUniqueID As String)
        For Each b1 In mBindings.Members
            b1.OnTrafficPatternsListChanged(projectUniqueID)
        Next
    End Sub

    Private Sub mAddIn_TrafficPatternDetailsChanged(ByVal projectUniqueID As String, ByVal changedTrafficPatternUIDs As HashSet(Of String)) Handles mAddIn.TrafficPatternDetailsChanged
        OnTrafficPatternDetailsChanged(projectUniqueID, changedTrafficPatternUIDs)
    End Sub

    ''' <summary>
    ''' Each binding receives the same HashSet instance.
    ''' </summary>
    Protected Overridable Sub OnTrafficPatternDetailsChanged(ByVal projectUniqueID As String, ByVal changedTrafficPatternUIDs As HashSet(Of String))
        For Each b1 In mBindings.Members
            b1.OnTrafficPatternDetailsChanged(projectUniqueID, changedTrafficPatternUIDs)
        Next
    End Sub

    'Module Start Events
    Private Sub mAddIn_LayerModelListChanged(ByVal projectUID As String, ByVal evaluationUID As String) Handles mAddIn.LayerModelListChanged


        ' Sends the layer-model change to each binding in insertion order.
        For Each b1 In mBindings.Members
            b1.OnLayerModelListChanged(projectUID, evaluationUID)
        Next
    End Sub
    ''' <summary>
    ''' Goes through the overridable method, so a derived controller can add to or replace the
    ''' notification of its bindings.
    ''' </summary>
    Private Sub mAddIn_ProjectFrostStationChanged(ByVal projectUniqueID As String) Handles mAddIn.ProjectFrostStationChanged

        OnProjectFrostStationChanged(projectUniqueID)
    End Sub

    Protected Overridable Sub OnProjectFrostStationChanged(ByVal projectUniqueID As String)
        For Each b1 In mBindings.Members
            b1.OnProjectFrostStationChanged(projectUniqueID)
        Next
    End Sub

    ''' <summary>
    ''' Both thaw-month and include-frost changes go through overridable methods before reaching the
    ''' bindings.
    ''' </summary>
    Private Sub mAddIn_ProjectThawMonthsChanged(ByVal projectUniqueID As String) Handles mAddIn.ProjectThawMonthsChanged
        OnProjectThawMonthsChanged(projectUniqueID)
    End Sub

    Private Sub mAddIn_ProjectIncludeFrostChanged(ByVal projectUniqueID As String) Handles mAddIn.ProjectIncludeFrostChanged
        OnProjectIncludeFrostChanged(projectUniqueID)
    End Sub

    Protected Overridable Sub OnProjectThawMonthsChanged(ByVal projectUniqueID As String)
        For Each b1 In mBindings.Members
            b1.OnProjectThawMonthsChanged(projectUniqueID)
        Next
    End Sub

    ''' <summary>
    ''' Sends the include-frost change to each binding in insertion order.
    ''' </summary>
    Protected Overridable Sub OnProjectIncludeFrostChanged(ByVal projectUniqueID As String)
        For Each b1 In mBindings.Members
            b1.OnProjectIncludeFrostChanged(projectUniqueID)
        Next
    End Sub

End Class
