Option Strict On

Imports SMS04.ApplicationAddIns

''' <summary>
''' Base class for all items that we create for a collection base on a single field.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class CollectionMemberWithoutOwner
    Inherits ObjectFromDataRow
    Implements InstanceInterfaceTypeWithInitialize, IHaveChildCollections, IInitializeOnCreateOrDeleteItem

    Private mCollectionTableName As String
    Private mUID_FieldName As String
    Private mUniqueID As String
    Private mOwnerFieldName As String = ""
    Private mNameFieldName As String
    ''' <summary>
    ''' Keyed by class UID, so each child class holds at most one collection here.
    ''' </summary>
    Private mChildren As New Dictionary(Of String, ISaveChanges)
    Private mOwnerObject As IHaveIdentity = Nothing
    Private Shared ROW_LOADS As Integer = 0

    Public Sub New()
    End Sub

    Protected ReadOnly Property NameFieldName() As String
        Get
            Return mNameFieldName
        End Get
    End Property

    ''' <summary>
    ''' Constructor for existing objects - 
    ''' NOTE : THIS IS ONLY PUBLIC TO ALLOW CREATING A 'FAKE / NULL' INSTANCE OF THE CLASS TO CALL THE SHARED CREATE METHOD.
    ''' USERS SHOULD NOT CALL THIS CONSTRUCTOR, BUT SHOULD USE ONE OF THE SHARED METHODS.
    ''' </summary>
    ''' <param name="Owner"></param>
    ''' <param name="row"></param>
    ''' <param name="CollectionTableName"></param>
    ''' <param name="UID_FieldName"></param>
    ''' <param name="NameFieldName"></param>
    ''' <param name="IsExisting"></param>
    ''' <param name="OwnerFieldName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
        MyBase.New
        ' This constructor passes Nothing as the adapter.
        InitializeForInterface(Owner, Nothing, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

    ''' <summary>
    ''' Constructor for existing objects - 
    ''' NOTE : THIS IS ONLY PUBLIC TO ALLOW CREATING A 'FAKE / NULL' INSTANCE OF THE CLASS TO CALL THE SHARED CREATE METHOD.
    ''' USERS SHOULD NOT CALL THIS CONSTRUCTOR, BUT SHOULD USE ONE OF THE SHARED METHODS.
    ''' </summary>
    ''' <param name="Owner"></param>
    ''' <param name="DataAdapter"></param>
    ''' <param name="row"></param>
    ''' <param name="CollectionTableName"></param>
    ''' <param name="UID_FieldName"></param>
    ''' <param name="NameFieldName"></param>
    ''' <param name="IsExisting"></param>
    ''' <param name="OwnerFieldName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
        MyBase.New
        InitializeForInterface(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

    ''' <summary>
    ''' Sets all the necessary default property values on a item.  Called by the construction that creates the row.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub InitializeCreateNewItemDefaultProperties()
    End Sub

    ''' <summary>
    ''' The interface members are implemented privately and forward to the protected overridable
    ''' methods. Subclasses override those methods and do not implement the interface
    ''' themselves.
    ''' </summary>
    Private Sub InitializeCreateNewItemDefaultProperties1() Implements IInitializeOnCreateOrDeleteItem.InitializeCreateNewItemDefaultProperties
        InitializeCreateNewItemDefaultProperties()
    End Sub

    ''' <summary>
    ''' Copies the ObjectID back from the tempID copy of the item into the actual ID field of the original row.
    ''' </summary>
    ''' <param name="srcDataRow"></param>
    ''' <param name="srcObject"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub CopyPropertiesFromSource(ByVal srcDataRow As DataRow, ByVal srcObject As IHaveIdentity)
    End Sub

    Private Sub CopyPropertiesFromSource1(ByVal srcDataRow As DataRow, ByVal srcObject As IHaveIdentity) Implements IInitializeOnCreateOrDeleteItem.CopyPropertiesFromSource
        CopyPropertiesFromSource(srcDataRow, srcObject)
    End Sub

    Protected Overridable Sub BeforeDelete()
    End Sub

    Private Sub BeforeDelete1() Implements IInitializeOnCreateOrDeleteItem.BeforeDelete
        BeforeDelete()
    End Sub

    Protected Overridable Sub AfterDelete()
    End Sub

    Private Sub AfterDelete1() Implements IInitializeOnCreateOrDeleteItem.AfterDelete
        AfterDelete()
    End Sub

    ''' <summary>
    ''' Setup the CompareTo so that items of these types can be sorted within collection.
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        '
        ' Implement the compare function
        ' Note: This required the IComparable must be defined on the member that is one the list.
        '       Aslo, the member that is placed on this list must define the Implement IComparable on it.
        '
        Dim otherMember As IHaveAName = CType(obj, IHaveAName)
        ' obj must implement IHaveAName, or the cast throws InvalidCastException.
        ' String.Compare uses the current culture and is case-sensitive, so "apple" sorts
        ' before "Banana".
        Return String.Compare(Me.Name, otherMember.Name)
    End Function

    Public Overrides Function ToString() As String
        ' With no name field configured, the base ToString is returned instead of a row value.
        If mNameFieldName = "" Then Return (MyBase.ToString)
        Return Me(mNameFieldName, "ToString")
    End Function

    ''' <summary>
    ''' Does this user use English Units.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property EnglishUnitsSelected() As Boolean
        Get
            Return DataAdapter.IsEnglishUnitsUser
        End Get
    End Property

    Private Sub AddChildCollection(ByVal ClassUID As String, ByVal Collection As ISaveChanges) Implements IHaveChildCollections.AddChildCollection
        With mChildren
            ' A second collection registered under the same ClassUID is ignored, and the first
            ' one is kept.
            If Not .ContainsKey(ClassUID) Then
                .Add(ClassUID, Collection)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Remove any item that may be holding a reference to a child collection.
    ''' </summary>
    ''' <param name="ClassUID"></param>
    ''' <param name="Collection"></param>
    ''' <remarks></remarks>
    Protected Sub RemoveChildCollection(ByVal ClassUID As String, ByVal Collection As ISaveChanges)
        ' Removal goes by ClassUID alone. The Collection argument is not compared against the
        ' stored collection.
        If mChildren.ContainsKey(ClassUID) Then
            mChildren.Remove(ClassUID)
        End If
    End Sub

    ''' <summary>
    ''' Save changes to the database - This will call all the appropriate UPDATE, INSERT and DELETE statements
    ''' based on how the item was defined.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveChanges() Implements ISaveChanges.SaveChanges
        SaveChanges(UniqueID)
    End Sub

    Private Sub SaveChildChanges()
        ' Child collections are saved in dictionary order, and then the descendant hook runs
        ' after all of them.
        For Each saveItem As ISaveChanges In mChildren.Values
            saveItem.SaveChanges()
        Next
        Me.SaveChangesForDescendents()
    End Sub

    ''' <summary>
    ''' Save the changes to the database for a specific collection.  
    ''' This method acts like a static function in that it can save you to the
    ''' same table marked by the UniqueID, rather than itself.
    ''' </summary>
    ''' <param name="UniqueID"></param>
    ''' <remarks></remarks>
    Protected Sub SaveChanges(ByVal UniqueID As String, Optional ByVal isDeleteChange As Boolean = False)

        ' Deleting saves the child collections before this row so that child rows go before
        ' the parent they point to. Saving does the reverse at the end of this method, so a
        ' new parent exists before its children are written.
        If isDeleteChange Then SaveChildChanges() 'Deleting the parent item before deleting the child object from the database.

        If HasChanges Then
            ' The whole DataSet goes to the adapter along with the id, table name and id
            ' field, not just this row.
            Dim ds As DataSet = ObjectRow.Table.DataSet()
            DataAdapter.UpdateTableData(ds, UniqueID, mCollectionTableName, mUID_FieldName)
            If Not (ObjectRow.RowState = DataRowState.Detached) Then ObjectRow.AcceptChanges() ' 6.1.7739 : This was failing when called when we do a Save All.
        ElseIf ObjectRow.RowState = DataRowState.Detached Then
            ObjectRow.Table.Rows.Add(ObjectRow)
            SaveChanges(UniqueID)
        End If

        If Not (isDeleteChange) Then SaveChildChanges() 'Saving a parent item before adding or updating a child item.

    End Sub

    Protected Overridable Sub SaveChangesForDescendents()
    End Sub

    Private Function MakeTableSQL() As String
        Dim SQLString As String = "SELECT * FROM [" & mCollectionTableName & "] "
        ' The WHERE clause is added only when both the owner field name and the owner id are
        ' non-empty. Otherwise every row of the table is selected.
        If mOwnerFieldName <> "" And OwnerUIDValue <> "" Then ' Only filter if we have an owner.  If we don't - then we are no longer know what we are doing.
            ' Single quotes are doubled so the owner id stays inside the string literal, for
            ' example a'b becomes 'a''b'.
            SQLString &= " WHERE [" & mOwnerFieldName & "] = '" & OwnerUIDValue.Replace("'", "''") & "'"
        End If
        Return SQLString
    End Function

    ''' <summary>
    ''' Delete this item from the DB and the Data Set.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Delete() Implements InstanceInterfaceTypeWithInitialize.Delete
        ' The id is read before the row is marked deleted, while the row still has current
        ' values to read from.
        Dim ExistingID As String = UniqueID
        If (Not (ObjectRow.RowState = DataRowState.Detached)) And (Not (ObjectRow.RowState = DataRowState.Deleted)) Then
            '
            ' This object is in a data set, so we can remove it directly
            '
            SetRowDelete()
            ' True makes SaveChanges write the children before the deleted parent row.
            SaveChanges(ExistingID, True)
        End If
    End Sub

    ''' <summary>
    ''' State that we the object is in starting..
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property DataState() As DataRowState Implements InstanceInterfaceTypeWithInitialize.DataState
        Get
            ' An object with no row yet reports itself as Detached.
            If ObjectRow Is Nothing Then
                Return DataRowState.Detached
            Else
                Return ObjectRow.RowState
            End If
        End Get
    End Property

    ''' <summary>
    ''' This runs from the base constructors, so an override runs before the derived
    ''' constructor's own body. It also runs again whenever the interface Initialize is called
    ''' on an existing object.
    ''' </summary>
    Protected Overridable Sub InitializeForInterface(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, _
                    ByVal row As DataRow, ByVal CollectionTableName As String, _
                    ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, _
                    Optional ByVal OwnerFieldName As String = "")

        mOwnerObject = Owner
        mUID_FieldName = UID_FieldName
        ' The id is captured once here. ItemUniqueID keeps this value, while UniqueID reads
        ' the field again on every call.
        mUniqueID = row(UID_FieldName).ToString
        mCollectionTableName = CollectionTableName
        ' Accepting an existing row puts it in the Unchanged state, so SaveChanges writes
        ' nothing for it until a property is edited.
        If IsExisting Then row.AcceptChanges() '  This is to make sure that we dont try to save this value if it has been modified.
        SetObjectRow(row)
        mOwnerFieldName = OwnerFieldName
        mNameFieldName = NameFieldName
        SetDataAdapter(DataAdapter)
        ' The Initialize hook runs last, so an override sees the table, id, owner, name field
        ' and adapter already set.
        Initialize(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

    Private Sub Initialize1(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, _
                    ByVal row As DataRow, ByVal CollectionTableName As String, _
                    ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, _
                    Optional ByVal OwnerFieldName As String = "") Implements InstanceInterfaceTypeWithInitialize.Initialize
        InitializeForInterface(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

    Protected Overridable Sub Initialize(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, _
                    ByVal row As DataRow, ByVal CollectionTableName As String, _
                    ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, _
                    Optional ByVal OwnerFieldName As String = "")
    End Sub

    Protected ReadOnly Property OwnerObject() As IHaveIdentity
        Get
            Return mOwnerObject
        End Get
    End Property

    Private Property Name() As String Implements IHaveAName.Name
        Get
            Return Me(mNameFieldName, "IHaveAName_Name")
        End Get
        Set(ByVal value As String)
            Me(mNameFieldName, "IHaveAName_Name") = value
        End Set
    End Property

    ''' <summary>
    ''' This reads the id field on every call, so it follows edits to the row, unlike
    ''' ItemUniqueID.
    ''' </summary>
    Public Overridable ReadOnly Property UniqueID() As String Implements IHaveIdentity.UniqueID
        Get
            Return Me(UID_FieldName, "UniqueID")
        End Get
    End Property

    Protected ReadOnly Property CollectionTableName() As String
        Get
            Return mCollectionTableName
        End Get
    End Property

    Protected ReadOnly Property UID_FieldName() As String
        Get
            Return mUID_FieldName
        End Get
    End Property

    Protected ReadOnly Property ItemUniqueID() As String
        Get
            Return mUniqueID
        End Get
    End Property

    Protected ReadOnly Property OwnerFieldName() As String
        Get
            Return mOwnerFieldName
        End Get
    End Property

    ''' <summary>
    ''' Return the UID of the assigned owner.
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    ''' The UIDValue of the object or "" if there is not owner assigned to this object.
    ''' </returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property OwnerUIDValue() As String
        Get
            '
            ' If we do not have an assigned Owner object then look to see if we can get the owner value from the field in the table.
            '
            If mOwnerObject Is Nothing Then
                If mOwnerFieldName <> "" Then
                    Return Me(Me.mOwnerFieldName, "OwnerUIDValue")
                Else
                    Return ""
                End If
            Else
                Return mOwnerObject.UniqueID
            End If
        End Get
    End Property

End Class

''' <summary>
''' Base class for a child item that has a 1 to many relationship with the owner but does not have a self referential parent id.
''' </summary>
''' <typeparam name="OwnerType"></typeparam>
''' <remarks></remarks>
Public MustInherit Class CollectionMember(Of OwnerType As IHaveIdentity)
    Inherits CollectionMemberWithoutOwner
    Implements IHaveAnOwner

    Private mOwner As OwnerType = Nothing

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Constructor for existing objects - 
    ''' NOTE : THIS IS ONLY PUBLIC TO ALLOW CREATING A 'FAKE / NULL' INSTANCE OF THE CLASS TO CALL THE SHARED CREATE METHOD.
    ''' USERS SHOULD NOT CALL THIS CONSTRUCTOR, BUT SHOULD USE ONE OF THE SHARED METHODS.
    ''' </summary>
    ''' <param name="Owner"></param>
    ''' <param name="row"></param>
    ''' <param name="CollectionTableName"></param>
    ''' <param name="UID_FieldName"></param>
    ''' <param name="NameFieldName"></param>
    ''' <param name="IsExisting"></param>
    ''' <param name="OwnerFieldName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
        MyBase.New(Owner, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
        ' The cast throws InvalidCastException if Owner is not an OwnerType. A Nothing owner
        ' leaves mOwner empty until the Owner property resolves it.
        If Not Owner Is Nothing Then
            mOwner = CType(Owner, OwnerType)
        End If

    End Sub

    ''' <summary>
    ''' Constructor for existing objects - 
    ''' NOTE : THIS IS ONLY PUBLIC TO ALLOW CREATING A 'FAKE / NULL' INSTANCE OF THE CLASS TO CALL THE SHARED CREATE METHOD.
    ''' USERS SHOULD NOT CALL THIS CONSTRUCTOR, BUT SHOULD USE ONE OF THE SHARED METHODS.
    ''' </summary>
    ''' <param name="Owner"></param>
    ''' <param name="DataAdapter"></param>
    ''' <param name="row"></param>
    ''' <param name="CollectionTableName"></param>
    ''' <param name="UID_FieldName"></param>
    ''' <param name="NameFieldName"></param>
    ''' <param name="IsExisting"></param>
    ''' <param name="OwnerFieldName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
        MyBase.New(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
        If Not Owner Is Nothing Then
            mOwner = CType(Owner, OwnerType)
        End If

    End Sub

    Protected ReadOnly Property Owner() As OwnerType
        Get
            ' The owner is resolved from OwnerObject on first use and then cached. If
            ' OwnerObject is Nothing, the lookup is tried again on each call.
            If mOwner Is Nothing Then mOwner = CType(OwnerObject, OwnerType)
            Return mOwner
        End Get
    End Property

    Private Property Owner1() As String Implements IHaveAnOwner.Owner
        Get
            ' Without an owner field, the owner id reads as "".
            If OwnerFieldName = "" Then
                Return ""
            Else
                Return Me(OwnerFieldName, "OwnerUID")
            End If
        End Get
        Set(ByVal value As String)
            ' Without an owner field, setting the owner id does nothing.
            If OwnerFieldName <> "" Then
                Me(OwnerFieldName, "OwnerUID") = value
            End If
        End Set
    End Property

End Class

Public MustInherit Class CollectionMemberWithOwner(Of OwnerTypeName As IHaveIdentity)
    Inherits CollectionMember(Of OwnerTypeName)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Constructor for existing objects - 
    ''' NOTE : THIS IS ONLY PUBLIC TO ALLOW CREATING A 'FAKE / NULL' INSTANCE OF THE CLASS TO CALL THE SHARED CREATE METHOD.
    ''' USERS SHOULD NOT CALL THIS CONSTRUCTOR, BUT SHOULD USE ONE OF THE SHARED METHODS.
    ''' </summary>
    ''' <param name="Owner"></param>
    ''' <param name="row"></param>
    ''' <param name="CollectionTableName"></param>
    ''' <param name="UID_FieldName"></param>
    ''' <param name="NameFieldName"></param>
    ''' <param name="IsExisting"></param>
    ''' <param name="OwnerFieldName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
        MyBase.New(Owner, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

    ''' <summary>
    ''' Constructor for existing objects - 
    ''' NOTE : THIS IS ONLY PUBLIC TO ALLOW CREATING A 'FAKE / NULL' INSTANCE OF THE CLASS TO CALL THE SHARED CREATE METHOD.
    ''' USERS SHOULD NOT CALL THIS CONSTRUCTOR, BUT SHOULD USE ONE OF THE SHARED METHODS.
    ''' </summary>
    ''' <param name="Owner"></param>
    ''' <param name="DataAdapter"></param>
    ''' <param name="row"></param>
    ''' <param name="CollectionTableName"></param>
    ''' <param name="UID_FieldName"></param>
    ''' <param name="NameFieldName"></param>
    ''' <param name="IsExisting"></param>
    ''' <param name="OwnerFieldName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData, ByVal row As DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
        MyBase.New(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
    End Sub

End Class
