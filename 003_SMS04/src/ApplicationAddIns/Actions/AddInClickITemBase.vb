' Holds the fixed settings of one add-in action and exposes them to the host through
' IAmAddInAction. The constructor copies its arguments into private fields, and GUIMenuItem is the
' only setter in the class. Interface members are Private properties, so the host reads them only
' through an IAmAddInAction reference. Derived classes see Protected, mostly Overridable, versions
' of the display values: text, tooltip, icon and compatibility mode. Inheriting MarshalByRefObject
' lets the host reach an instance across an application domain boundary through a proxy.
Imports AppFramework30

Namespace ApplicationAddIns.Actions
Public MustInherit Class AddInClickITemBase

    Inherits MarshalByRefObject
    Implements IAmAddInAction

#Region "New"
    Public Sub New(ByVal UniqueID As String, _
                   ByVal MenuItemText As String, _
                   ByVal AddIn As IAmAnAddin, _
                   ByVal RequiresNetwork As Boolean, _
                   ByVal RequiresNBS As Boolean, _
                   ByVal RequiresFullVersion As Boolean, _
                   ByVal RequiresGeoSpatialData As Boolean, _
                   ByVal RequiresGeoSpatialSampleData As Boolean, _
                   Optional ByVal GUICompatibilityMode As IAmAddInAction.GUICompatibilityModes = IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
                   Optional ByVal ToolTipText As String = "", _
                   Optional ByVal Icon As System.Drawing.Bitmap = Nothing)


        mMenuItemText = MenuItemText
        mToolTipText = ToolTipText
        mGUICompatibilityMode = GUICompatibilityMode

        mUniqueID = UniqueID
        mRequiresNetwork = RequiresNetwork
        mRequiresNBS = RequiresNBS
        mRequiresFullVersion = RequiresFullVersion

        ' When no owner is passed and this action object itself implements IAmAnAddin, it becomes
        ' its own owner. Otherwise the argument is kept as it is, even if it is Nothing.
        If AddIn Is Nothing AndAlso TypeOf Me Is IAmAnAddin Then
            mAddIn = CType(Me, IAmAnAddin)
        Else
            mAddIn = AddIn
        End If

        mIcon = Icon

        mRequiresGeoSpatialData = RequiresGeoSpatialData
        mRequiresGeoSpatialSampleData = RequiresGeoSpatialSampleData

    End Sub
#End Region

    Private mMenuItemText As String
    Private mUniqueID As String
    ''' <summary>
    ''' Friend rather than Private so AddInMenuItemBase can log through the owning add-in when a
    ''' click handler throws.
    ''' </summary>
    Friend mAddIn As IAmAnAddin
    Private mRequiresNetwork As Boolean
    Private mRequiresNBS As Boolean
    Private mRequiresFullVersion As Boolean
    Private mGUICompatibilityMode As IAmAddInAction.GUICompatibilityModes
    Private mToolTipText As String
    Private mIcon As System.Drawing.Bitmap

    Private mRequiresGeoSpatialData As Boolean
    Private mRequiresGeoSpatialSampleData As Boolean

    ''' <summary>
    ''' Holds the menu item object handed in by the host. It stays Nothing until the host sets
    ''' GUIMenuItem.
    ''' </summary>
    Private mGUIDMenuItem As Object


    ''' <summary>
    ''' Private but bound to the interface member, so callers reach it only through an
    ''' IAmAddInAction reference. The other Requires properties and AddIn follow the same pattern.
    ''' </summary>
    Private ReadOnly Property RequiresGeoSpatialData() As Boolean Implements IAmAddInAction.RequiresGeoSpatialData
        Get
            Return mRequiresGeoSpatialData
        End Get
    End Property

    Private ReadOnly Property RequiresGeoSpatialSampleData() As Boolean Implements IAmAddInAction.RequiresGeoSpatialSampleData
        Get
            Return mRequiresGeoSpatialSampleData

        End Get
    End Property

    ''' <summary>
    ''' Returns True here, and derived classes can override it with their own test.
    ''' </summary>
    Protected Overridable ReadOnly Property IsVisibleForTheCurrentInventory() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overridable ReadOnly Property Icon() As System.Drawing.Bitmap
        Get
            Return mIcon
        End Get
    End Property

    Protected Overridable ReadOnly Property ToolTipText() As String
        Get
            Return mToolTipText
        End Get

    End Property

    Protected Overridable ReadOnly Property GUICompatibilityMode() As IAmAddInAction.GUICompatibilityModes
        Get
            Return mGUICompatibilityMode
        End Get
    End Property

    Private ReadOnly Property RequiresNetwork() As Boolean Implements IAmAddInAction.RequiresNetwork
        Get
            Return mRequiresNetwork
        End Get
    End Property

    Private ReadOnly Property RequiresNBS() As Boolean Implements IAmAddInAction.RequiresNBS
        Get
            Return mRequiresNBS
        End Get
    End Property

    Private ReadOnly Property RequiresFullVersion() As Boolean Implements IAmAddInAction.RequiresFullVersion
        Get
            Return mRequiresFullVersion
        End Get
    End Property

    Private ReadOnly Property AddIn() As IAmAnAddin Implements IAmAddInAction.AddIn
        Get
            Return mAddIn
        End Get
    End Property

    ''' <summary>
    ''' Implements IHaveIdentity.UniqueID. This is possible only because IAmAddInAction brings in
    ''' IHaveIdentity. It is Protected, so outside code reads it through the interface.
    ''' </summary>
    Protected ReadOnly Property UniqueID() As String Implements IHaveIdentity.UniqueID
        Get
            Return mUniqueID
        End Get
    End Property

    ''' <summary>
    ''' Write-only entry through which the host hands over its menu item. Derived classes read the
    ''' stored object back through GUIDMenuItem.
    ''' </summary>
    Private WriteOnly Property GUIMenuItem() As Object Implements IAmAddInAction.GUIMenuItem
        Set(ByVal value As Object)
            mGUIDMenuItem = value
        End Set
    End Property

    Protected ReadOnly Property GUIDMenuItem() As Object
        Get
            Return mGUIDMenuItem
        End Get
    End Property

    Protected Overridable ReadOnly Property MenuItemText() As String
        Get
            Return mMenuItemText
        End Get
    End Property


End Class

End Namespace
