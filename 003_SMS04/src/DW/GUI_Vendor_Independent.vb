' Vendor-neutral descriptions of desktop menu and launch items. An item carries identity, text,
' tooltip and image plus requirement flags. Because a list of items is itself an item, lists can
' nest, and activity groups hold such lists under a name. Action items add a workflow identity
' string, and launch-view items add whether several copies may open.
Namespace DW

    Public Interface IHaveToolTipText
        ReadOnly Property ToolTip() As String
    End Interface

End Namespace

Namespace DW.DeskTop

    ''' <summary>
    ''' Each flag corresponds to an argument of the Add methods in IUserProfileProxy.
    ''' </summary>
    Public Interface IUserSelectableItem
        Inherits ApplicationAddIns.IHaveIdentity
        Inherits IHaveToolTipText

        ReadOnly Property IsAllowedInReadonlyRole() As Boolean
        ReadOnly Property Text() As String
        ReadOnly Property Image() As System.Drawing.Image


        ReadOnly Property RequiresGeoSpatialData() As Boolean
        ReadOnly Property RequiresLocalDatabase() As Boolean
        ReadOnly Property RequiresSQLServerData() As Boolean
        ReadOnly Property RequiresAdminStatus() As Boolean
        ReadOnly Property RequiresReadwriteInvetnory() As Boolean
        ReadOnly Property RequiresAssetMgt() As Boolean
        ReadOnly Property RequiresEditUsersForCurrentDSPortal() As Boolean
        ReadOnly Property RequiresAnOpenInventory() As Boolean
        ReadOnly Property AllowInCompositeDatabase() As Boolean
        ReadOnly Property ParticipatesInRoles() As Boolean
        ReadOnly Property RoleGroupName() As String 'One of the Group Names or String.Empty
    End Interface

    Public Interface IUserSelectableLaunchViewActionItem
        Inherits IUserSelectableActionItem
        ReadOnly Property AllowMultipleInstances() As Boolean
    End Interface

    ''' <summary>
    ''' Because this type is itself an IUserSelectableItem, lists can contain lists, giving a menu
    ''' tree of any depth.
    ''' </summary>
    Public Interface IUserSelectableListofUserSelectableItems
        Inherits IUserSelectableItem
        ReadOnly Property Items() As IListUserSelectableItems
    End Interface

    ''' <summary>
    ''' Offers only enumeration, Add to append and Insert at an index; there is no Remove or Count
    ''' here, so consumers walk the list.
    ''' </summary>
    Public Interface IListUserSelectableItems
        Inherits IEnumerable(Of IUserSelectableItem)
        Sub Add(ByVal Item As IUserSelectableItem)
        Sub Insert(ByVal Index As Integer, ByVal Item As IUserSelectableItem)
    End Interface

    Public Interface IUserSelectableActionItem
        Inherits IUserSelectableItem, IHaveADomainWorkFlowIdentity
    End Interface

    Public Interface IListActivityGroupDescriptors
        Inherits IEnumerable(Of IDescribeAnActivityGroup)
    End Interface

    Public Interface IDescribeAnActivityGroup
        Inherits ApplicationAddIns.IHaveIdentity
        ReadOnly Property Items() As IListUserSelectableItems
        ReadOnly Property Name() As String
    End Interface

End Namespace
