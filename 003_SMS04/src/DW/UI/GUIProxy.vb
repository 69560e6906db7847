' Describes how an application helper plugs into the desktop shell. Configure hands the helper an
' IUserProfileProxy, whose Add methods each create an item, group or nested list under a given
' parent and return it so further entries can go beneath it. OnRequestAction receives an
' IResponsesProxy, whose Item holds a structured identity and whose AddShowView asks for a view,
' together with the add-in controller. The controller, also handed over at program load and file
' open, raises focus, unit and generalized events and offers selectors, dataset queries and action
' requests.
Imports System.IO
Imports System.Drawing
Imports System.Collections.Generic


Namespace DW.UI

    Public Interface IDetectAView
        ''' <summary>
        ''' MySubType is ByRef so the subtype of a matching view can come back; a two-argument call
        ''' passes True for ActivateIfFound and an empty LimitToThisSubType.
        ''' </summary>
        Function IsThisViewOpen(ByVal PrimaryType As String, ByRef MySubType As String, Optional ByVal ActivateIfFound As Boolean = True, Optional ByVal LimitToThisSubType As String = "") As Boolean
    End Interface

End Namespace

Namespace DW.User

    ''' <summary>
    ''' Has no members, so it serves only as the common base type of the descriptors that
    ''' AddShowView accepts.
    ''' </summary>
    Public MustInherit Class ReflectionViewDescriptor
    End Class

    Public Interface IResponsesProxy
        ReadOnly Property Item() As DW.Identities.IStructuredIdentity
        ''' <summary>
        ''' Marked Obsolete; use the overload below, which takes only the descriptor, and both leave
        ''' Modal False unless told otherwise.
        ''' </summary>
        <Obsolete()> Sub AddShowView(ByVal Controller As Object, ByVal LoadDescriptor As ReflectionViewDescriptor, Optional ByVal Modal As Boolean = False)
        Sub AddShowView(ByVal LoadDescriptor As ReflectionViewDescriptor, Optional ByVal Modal As Boolean = False)
    End Interface

    Public Interface IUserProfileProxy

        '****************************************************
        '*                  Properties                      *
        '****************************************************
        ReadOnly Property Logger() As ApplicationAddIns.ILogErrors
        ReadOnly Property Profile() As IDescribeAUserProfile

        '****************************************************
        '*                   Unique Methods                 *
        '****************************************************
        Function AddAUserSelectableListofUserSelectableItems(ByVal Parent As DeskTop.IListUserSelectableItems, ByVal Text As String, ByVal UniqueID As String, ByVal ToolTip As String, _
                    ByVal Image As Image, Optional ByVal RequiresGeoSpatialData As Boolean = False, Optional ByVal RequiresAdminStatus As Boolean = False, Optional ByVal RequiresReadwriteInventory As Boolean = False, Optional ByVal RequiresAssetMgt As Boolean = False, _
                                                             Optional ByVal RequiresEditUsersForCurrentDSPortal As Boolean = False, Optional ByVal RequiresAnOpenInventory As Boolean = True, Optional ByVal AllowInCompositeDatabase As Boolean = True, Optional ByVal ParticipatesInRoles As Boolean = True, Optional ByVal RoleGroupName As String = "", _
                    Optional ByVal RequiresLocalDatabase As Boolean = False, Optional ByVal RequiresSQLServerData As Boolean = False, Optional ByVal IsAllowedInReadonlyRole As Boolean = True, _
                    Optional ByVal AdditionalOptions As IList(Of KeyValuePair(Of String, Object)) = Nothing) As DeskTop.IUserSelectableListofUserSelectableItems
        ''' <summary>
        ''' Unlike the list and launch-view variants, every flag here is required; those variants
        ''' default RequiresAnOpenInventory, AllowInCompositeDatabase, ParticipatesInRoles and
        ''' IsAllowedInReadonlyRole to True, RoleGroupName to empty and the other flags to False.
        ''' </summary>
        Function AddAUserSelectableActionItem(ByVal Parent As DeskTop.IListUserSelectableItems, ByVal Text As String, ByVal ToolTip As String, _
                    ByVal DWIdentity As String, ByVal Image As Image, ByVal RequiresGeoSpatialData As Boolean, _
                    ByVal RequiresAdminStatus As Boolean, ByVal RequiresReadwriteInvetnory As Boolean, ByVal RequiresAssetMgt As Boolean, _
                    ByVal RequiresEditUsersForCurrentDSPortal As Boolean, ByVal RequiresAnOpenInventory As Boolean, ByVal AllowInCompositeDatabase As Boolean, _
                    ByVal ParticipatesInRoles As Boolean, ByVal RoleGroupName As String, _
                    ByVal RequiresLocalDatabase As Boolean, ByVal RequiresSQLServerData As Boolean, _
                    ByVal IsAllowedInReadonlyRole As Boolean, _
                    Optional ByVal AdditionalOptions As IList(Of KeyValuePair(Of String, Object)) = Nothing) As DeskTop.IUserSelectableActionItem

        ''' <summary>
        ''' Called with only parent, text, tooltip, identity and image, the item allows one
        ''' instance, needs an open inventory, and is allowed in composite databases and the
        ''' read-only role.
        ''' </summary>
        Function AddALaunchViewActionItem(ByVal Parent As DeskTop.IListUserSelectableItems, ByVal Text As String, ByVal ToolTip As String, _
                                          ByVal DWIdentity As String, ByVal Image As Image, Optional ByVal AllowMultipleInstances As Boolean = False, Optional ByVal RequiresGeoSpatialData As Boolean = False, Optional ByVal RequiresAdminStatus As Boolean = False, Optional ByVal RequiresReadwriteInventory As Boolean = False, _
                                                     Optional ByVal RequiresAssetMgt As Boolean = False, Optional ByVal RequiresEditUsersForCurrentDSPortal As Boolean = False, Optional ByVal RequiresAnOpenInventory As Boolean = True, Optional ByVal AllowInCompositeDatabase As Boolean = True, Optional ByVal ParticipatesInRoles As Boolean = True, _
                                                     Optional ByVal RoleGroupName As String = "", _
                                          Optional ByVal RequiresLocalDatabase As Boolean = False, Optional ByVal RequiresSQLServerData As Boolean = False, Optional ByVal IsAllowedInReadonlyRole As Boolean = True, _
                                          Optional ByVal AdditionalOptions As IList(Of KeyValuePair(Of String, Object)) = Nothing) As DeskTop.IUserSelectableActionItem

        ''' <summary>
        ''' The returned group's Items list is the Parent to pass to the Add methods for its
        ''' entries.
        ''' </summary>
        Function AddAnActivityGroup(ByVal Parent As DeskTop.IListActivityGroupDescriptors, ByVal Text As String, ByVal UniqueID As String) As DeskTop.IDescribeAnActivityGroup
        'Used in specialized situations where the user, by invoking one thing, indirectly causes other activities to be added.
        'An example of this would be Policy which is part of a parent activity distinct to the file open event.
        'A more complex example is section break finding where several menu items need to work so a customized listview
        'item is a good choice.
        Function AddItem(ByVal Parent As DeskTop.IListUserSelectableItems, ByVal Options As IList(Of KeyValuePair(Of String, Object))) As Object
    End Interface

    Public Interface IHelpAnApplicationController
        ''' <summary>
        ''' Both end hooks receive the add-in controller, giving the helper a point to subscribe to
        ''' its events once the program or a file has loaded.
        ''' </summary>
        Sub OnProgramLoadEnds(ByVal Controller As IAmAnAddInController)
        Sub OnFileOpenEnds(ByVal Controller As IAmAnAddInController)
        Property ConnectionString() As String
        ''' <summary>
        ''' Receives the profile proxy whose Add methods the helper uses to build its menu items.
        ''' </summary>
        Sub Configure(ByVal ProfileToModify As IUserProfileProxy)
        Sub OnRequestAction(ByVal Responses As IResponsesProxy, ByVal AddInController As IAmAnAddInController)
    End Interface

    ''' <summary>
    ''' Item looks up a single entry by UniqueID, while Activities and ActivityGroups give the two
    ''' top-level lists.
    ''' </summary>
    Public Interface IDescribeAUserProfile
        ReadOnly Property Activities() As DeskTop.IListUserSelectableItems
        ReadOnly Property Item(ByVal UniqueID As String) As DeskTop.IUserSelectableItem
        ReadOnly Property ActivityGroups() As DeskTop.IListActivityGroupDescriptors
    End Interface

    Public Interface IAmAnAddInController
        Inherits ApplicationAddIns.ILogErrors
        Sub OpenSelector(ByVal WhichOne As String)
        ''' <summary>
        ''' Write-only: the client is handed in and cannot be read back through this interface.
        ''' </summary>
        WriteOnly Property SetDSPortalClient() As ApplicationAddIns.IGetSpecializedDatasets
        Event OnUserFocusChange(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String)
        ''' <summary>
        ''' Carries only whether the new system is English; EnglishUnitsSelected gives the same
        ''' answer on demand.
        ''' </summary>
        Event OnUnitSystemChange(ByVal NewSystemIsEnglish As Boolean)
        Event OnGeneralizedEvent(ByVal WhichOne As String, ByVal Options As IList(Of KeyValuePair(Of String, Object)))
        Sub HostForm(ByVal f As Object, ByVal ViewUniqueID As String)
        ReadOnly Property IsSQLServerData() As Boolean
        Function OpenDataset(ByVal Sql As String) As System.Data.DataSet
        Property SelectedSectionUID() As String
        ReadOnly Property EnglishUnitsSelected() As Boolean
        Sub OpenDefaultSelector()
        Sub StartListeningToSelections()
        Sub StopListeningToSelections()
        ''' <summary>
        ''' Outputs is ByRef, so the callee may replace the whole list rather than only fill the one
        ''' the caller passed.
        ''' </summary>
        Sub RequestPerformAction(ByVal WhichOne As String, ByVal Inputs As IList(Of KeyValuePair(Of String, Object)), ByRef Outputs As IList(Of KeyValuePair(Of String, Object)))

    End Interface

End Namespace
