' Keeps an in-memory, ID-keyed set of member objects over the rows of one database table,
' optionally narrowed to a single owner's rows and to one filter value. The first constructor
' builds a SELECT, loads a DataSet through the IUpdateData adapter, and then hands off to the
' second constructor, which registers the collection with its owner and wraps each row in a new
' MemberType. Adding, copying and deleting change both the dictionary and the members' rows, and
' the SaveChanges calls pass writes on to each member. XML export writes the whole DataSet
' followed by one wrapper element per member for each child collection tag. XML import merges rows
' by unique ID and then hands each wrapper element to the matching member's child collection, so
' the reader must sit where WriteToXML left the same layout.
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.SqlClient

Namespace Global.SMS04AddIn.ORMapping
    ''' <summary>The collection object that manages all of the data for foreign and join tables, plus links to the primary table for the parent class.
    ''' </summary>
    ''' <typeparam name="MemberType">The member type that manages the general functionality</typeparam>
    ''' <typeparam name="InstanceInterfaceType">The specific interface for the member type that is being managed</typeparam>
    ''' <remarks>This collection is the core of the data hub.  The intent is that through this reusable code, we can provide 
    ''' a standard way to manage all of the data associated with a data concept, for what we have called a "layer".
    ''' <para>The base class for all collections that are managed by a data table that is "linked" to muliple other larger objects</para> 
    ''' <para>It implements ReadXML and WriteXML to facilitate setting up new models based on pre-existing patterns</para></remarks>
    Public Class ObjectCollectionWithoutOwner(Of MemberType As {InstanceInterfaceTypeWithInitialize, New}, InstanceInterfaceType As IHaveIdentity)
        Implements ICollectItems(Of InstanceInterfaceType), IReadWriteXML



#Region " =================== IHaveStandardIDsOnItems ==================="
        ' Dictionary is an implementation of IHaveStandardIDsOnItems
        Private mDictionary As DictionaryEx(Of String, InstanceInterfaceType)
        ''' <summary>
        ''' Name of the DataTable inside mDS that holds the rows; it is also the key used to
        ''' register with the owner and the collection's own UniqueID.
        ''' </summary>
        Private mCollectionTableName As String
        ''' <summary>
        ''' Column whose value becomes each member's dictionary key.
        ''' </summary>
        Private mUID_FieldName As String
        ''' <summary>
        ''' Empty when rows are not tied to an owner; in that case no owner WHERE clause is built
        ''' and new rows get no owner value.
        ''' </summary>
        Private mOwnerFieldName As String
#End Region

#Region " =================== IUpdateData Implementation ==================="
        ''' <summary>
        ''' Passed to every member's Initialize and used for every reload, so members and collection
        ''' share one adapter.
        ''' </summary>
        Private mDataAdapter As IUpdateData
#End Region


#Region " =================== Declarations ==================="

        ''' <summary>
        ''' Replaced on each RefreshMembers; new rows are created from its table.
        ''' </summary>
        Private mDS As DataSet
        Private mNameFieldName As String
        Private mOwner As IHaveIdentity
        ''' <summary>
        ''' Defaults to empty, so a collection built with the DataSet constructor reloads without a
        ''' filter clause.
        ''' </summary>
        Private mFilterFieldName As String = ""
        Private mFilterFieldValue As String = ""
        ''' <summary>
        ''' Instance used only for TypeName when a default name is made, e.g. "New " followed by the
        ''' runtime class name of MemberType.
        ''' </summary>
        Private MT As New MemberType
#End Region

#Region " =================== Constructors and Initialize ==================="

        ''' <summary>Represents a collection of Layers (Details) that are linked to the Layer Model (Master)</summary>
        ''' <param name="Owner">The IHavePrimaryID that owns and accesses the ChildrenWithFKOwner</param>
        ''' <param name="DataAdapter">The IUpdateData object that handles opening and updating the data</param>
        ''' <param name="CollectionTableName">The table that has the data for all children, regardless of owner</param>
        ''' <param name="UID_FieldName">The Unique ID column</param>
        ''' <param name="NameFieldName">The Name field used for this class</param>
        ''' <param name="OwnerFieldName">The name of the column containing the UID of the owner</param>
        ''' <remarks>This has the user add the Filter and related values</remarks>
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, CollectionTableName As String, UID_FieldName As String, NameFieldName As String, Optional OwnerFieldName As String = "", Optional FilterFieldName As String = "", Optional FilterFieldValue As String = "")
            ' DSData has to be Shared because the chained Me.New call must come first, before any
            ' instance member can be used. The filter is stored after the chain returns so
            ' RefreshMembers can re-run the same query.
            Me.New(Owner, DataAdapter, DSData(Owner, DataAdapter, CollectionTableName, OwnerFieldName, FilterFieldName, FilterFieldValue), CollectionTableName, UID_FieldName, NameFieldName, OwnerFieldName)
            ' These assignments run after the chained constructor has already built the
            ' dictionary, so they only affect later reloads.
            mFilterFieldName = FilterFieldName
            mFilterFieldValue = FilterFieldValue
        End Sub

        ''' <summary>
        ''' Builds and runs the load query for one owner and filter. Example: table "Layers",
        ''' OwnerFieldName "ModelID", owner UID "A'1", filter "Kind"="X" gives SELECT * FROM
        ''' [Layers]  WHERE [ModelID] = 'A''1' AND [Kind] = 'X'.
        ''' </summary>
        Private Shared Function DSData(Owner As IHaveIdentity, DataAdapter As IUpdateData, CollectionTableName As String, OwnerFieldName As String, FilterFieldName As String, FilterFieldValue As String) As DataSet
            ' A missing owner gives an empty UID, so with an owner column the query matches only
            ' rows whose owner value is the empty string.
            Dim ThisOwnerUIDValue As String = CStr(If(Owner Is Nothing, "", Owner.UniqueID))

            Dim strDirectSelect As String = "SELECT * FROM [" & CollectionTableName & "] "
            Dim strWhere As String = ""
            ' Single quotes inside the value are doubled so that it stays one SQL string literal.
            If OwnerFieldName <> "" Then strWhere = " WHERE [" & OwnerFieldName & "] = '" & Replace(ThisOwnerUIDValue, "'", "''") & "'"

            ' The filter clause depends only on the value; a filter field name paired with an
            ' empty value adds nothing.
            If FilterFieldValue <> "" Then
                ' Joins with AND when an owner clause already exists, otherwise starts the WHERE
                ' clause.
                If strWhere <> "" Then strWhere &= " AND " Else strWhere = " WHERE "
                strWhere &= "[" & FilterFieldName & "] = '" & Replace(FilterFieldValue, "'", "''") & "'"
            End If

            strDirectSelect &= strWhere

            Dim DecodeDS As DataSet = DataAdapter.OpenDataset(strDirectSelect)
            ' The first result table is renamed so that the later lookups by mCollectionTableName
            ' in BuildDictionary and NewItemInMemoryOnly find it.
            DecodeDS.Tables(0).TableName = CollectionTableName
            Return DecodeDS

        End Function


        ''' <summary>Represents a collection of Layers (Details) that are linked to the Layer Model (Master)</summary>
        ''' <param name="Owner">The IHavePrimaryID that owns and accesses the ChildrenWithFKOwner</param>
        ''' <param name="DataAdapter">The IUpdateData object that handles opening and updating the data</param>
        ''' <param name="CollectionTableName">The table that has the data for all children, regardless of owner</param>
        ''' <param name="UID_FieldName">The Unique ID column</param>
        ''' <param name="NameFieldName">The Name field used for this class</param>
        ''' <param name="OwnerFieldName">The name of the column containing the UID of the owner</param>
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, DS As DataSet, CollectionTableName As String, UID_FieldName As String, NameFieldName As String, Optional OwnerFieldName As String = "")
            ' All fields are set before BuildDictionary, which reads mCollectionTableName and the
            ' field names while it wraps rows.
            mOwner = Owner
            mDataAdapter = DataAdapter
            mDS = DS
            mNameFieldName = NameFieldName
            mCollectionTableName = CollectionTableName
            mUID_FieldName = UID_FieldName
            mOwnerFieldName = OwnerFieldName

            ' Registration happens only when an owner exists and exposes child collections. It
            ' uses the table name as the key, which matches this collection's UniqueID.
            If Owner IsNot Nothing AndAlso TypeOf Owner Is IHaveChildCollections Then
                DirectCast(Owner, IHaveChildCollections).AddChildCollection(CollectionTableName, Me)
            End If

            ' Members are created here, so the owner and adapter passed to each member's
            ' Initialize are already set.
            BuildDictionary(DS)
        End Sub

#End Region

        ''' <summary>
        ''' The collection's identity is its table name, so two collections over the same table
        ''' report the same UniqueID.
        ''' </summary>
        Private ReadOnly Property UniqueID As String Implements IHaveIdentity.UniqueID
            Get
                Return mCollectionTableName
            End Get
        End Property

#Region " ================== Layers - Build Dictionary =================="

        ''' <summary>
        ''' Discards any previous dictionary and wraps every row of the named table, so calling it
        ''' again fully rebuilds the members.
        ''' </summary>
        Private Sub BuildDictionary(DS As DataSet)
            ' The overridable filter is handed to the new DictionaryEx. The base returns Nothing,
            ' and subclasses can supply a predicate.
            mDictionary = New DictionaryEx(Of String, InstanceInterfaceType)(MembersForUIFilter())

            For Each Row As DataRow In DS.Tables(mCollectionTableName).Rows
                ' Goes through the overridable factory, so subclasses decide which object wraps
                ' each loaded row.
                Dim NewMember As InstanceInterfaceType = NewMemberFromExistingRow(DataAdapter, Row, mCollectionTableName, mUID_FieldName, mNameFieldName, mOwnerFieldName)
                ' Keyed by the member's own UniqueID as reported after Initialize, not read
                ' straight from the row.
                mDictionary(NewMember.UniqueID) = NewMember
            Next
        End Sub


        ''' <summary>
        ''' Hook for subclasses. The base supplies no filter.
        ''' </summary>
        Protected Overridable Function MembersForUIFilter() As Func(Of InstanceInterfaceType, Boolean)
            Return Nothing
        End Function

#End Region

        ''' <summary>
        ''' Re-queries the table with the stored owner and filter, then rebuilds every member object
        ''' from the new rows.
        ''' </summary>
        Protected Sub RefreshMembers()

            ' Pending member edits are written first, because the old rows and member objects are
            ' dropped by the reload.
            SaveChanges()

            mDS = DSData(mOwner, DataAdapter, mCollectionTableName, mOwnerFieldName, mFilterFieldName, mFilterFieldValue)

            BuildDictionary(mDS)

        End Sub
#Region " =================== Public properties ==================="

        Public ReadOnly Property Owner As IHaveIdentity Implements ICollectItems(Of InstanceInterfaceType).Owner
            Get
                Return mOwner
            End Get
        End Property


        Protected ReadOnly Property DataAdapter As IUpdateData
            Get
                Return mDataAdapter
            End Get
        End Property
#End Region


#Region " ========================= ISaveChanges Functionality ========================"

        ''' <summary>
        ''' Each member must also implement ISaveChanges; if one does not, the DirectCast throws
        ''' InvalidCastException.
        ''' </summary>
        Public Sub SaveChanges() Implements ICollectItems(Of InstanceInterfaceType).SaveChanges
            For Each Member As InstanceInterfaceType In Members
                DirectCast(Member, ISaveChanges).SaveChanges()
            Next
        End Sub

#End Region

#Region "  ==================== Access to Layers ==================="

        ''' <summary>
        ''' Counts every dictionary entry, including members whose rows are marked deleted or
        ''' detached.
        ''' </summary>
        Public ReadOnly Property Count As Integer Implements ICollectItems(Of InstanceInterfaceType).Count
            Get
                Count = mDictionary.Count
            End Get
        End Property

        Public ReadOnly Property Members As IEnumerable(Of InstanceInterfaceType) Implements ICollectItems(Of InstanceInterfaceType).Members
            Get
                Return mDictionary.Values
            End Get
        End Property


        ''' <summary>
        ''' Returns the DictionaryEx's binding list for data binding; it belongs to the current
        ''' dictionary object.
        ''' </summary>
        Public ReadOnly Property MembersForUI As IBindingList Implements ICollectItems(Of InstanceInterfaceType).MembersForUI
            Get
                Return mDictionary.BindingList
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of InstanceInterfaceType) Implements IEnumerable(Of InstanceInterfaceType).GetEnumerator
            Return Members.GetEnumerator
        End Function

        ''' <summary>
        ''' The non-generic enumerator returns the same sequence as the generic one.
        ''' </summary>
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Members.GetEnumerator
        End Function
#End Region

#Region " =================== Add and Copy ==================="

        ''' <summary>
        ''' Empty when there is no owner; written into the owner column of new rows.
        ''' </summary>
        Private ReadOnly Property OwnerUIDValue As String
            Get
                OwnerUIDValue = CStr(If(Owner Is Nothing, "", Owner.UniqueID))
            End Get
        End Property


        ''' <summary>Makes a copy of the indicated custom Item and adds the copy to the CustomItems database and the Dictionary.</summary>
        ''' <param name="NewName">The name to be given to the new CustomItem.</param>
        ''' <param name="PatternToCopy">The CustomItem to be copied.</param>
        ''' <returns>The new CustomItem.</returns>
        Protected Overridable Function CopyAndAddNewItem(Optional NewName As String = "", Optional PatternToCopy As IHaveIdentity = Nothing) As InstanceInterfaceType Implements ICollectItems(Of InstanceInterfaceType).CopyAndAddNewItem
            ' AddItem saves the new member by default. The member is then saved again explicitly,
            ' and finally every member is saved.
            Dim retItem As InstanceInterfaceType = AddItem(NewItemInMemoryOnly(NewName, PatternToCopy))

            DirectCast(retItem, ISaveChanges).SaveChanges()
            SaveChanges()
            Return retItem
        End Function

        ''' <summary>
        ''' Builds a member over a fresh row from mDS's table, with a new or forced UID, the owner
        ''' UID and a unique name. It is not put in the dictionary; callers pass the result to
        ''' AddItem.
        ''' </summary>
        Protected Function NewItemInMemoryOnly(Optional NewName As String = "", Optional CopyFrom As IHaveIdentity = Nothing, Optional NameFieldLength As Integer = 50, Optional ForceThisUniqueID As String = "") As InstanceInterfaceType Implements ICollectItems(Of InstanceInterfaceType).NewItemInMemoryOnly
            ' A new wrapper object; its row is set up below before Initialize is called.
            Dim newMember As InstanceInterfaceTypeWithInitialize = New MemberType

            ' NewRow only creates a row with the table's schema; it is not added to the table's
            ' Rows here.
            Dim NewRow As DataRow = mDS.Tables(mCollectionTableName).NewRow
            Utilities.PreventNulls(NewRow)
            With NewRow

                ' XML import passes the UID from the file, so imported items keep their identity;
                ' otherwise a fresh ID is made.
                If ForceThisUniqueID = "" Then ForceThisUniqueID = AddInBase.MakeUniqueID
                .Item(mUID_FieldName) = ForceThisUniqueID
                If mOwnerFieldName <> "" Then .Item(mOwnerFieldName) = OwnerUIDValue

                ' Only string name columns get a default name. Numeric name columns such as a
                ' layer number keep whatever PreventNulls set.
                If mNameFieldName <> "" AndAlso NewRow.Table.Columns(mNameFieldName).DataType Is GetType(System.String) Then
                    If NewName = "" Then NewName = "New " & TypeName(MT)
                    .Item(mNameFieldName) = NewName
                End If
            End With

            Dim newRowObjectRow As DataRow

            ' Passes False where NewMemberFromExistingRow passes True for rows loaded from the
            ' table.
            newMember.Initialize(Owner, mDataAdapter, NewRow, mCollectionTableName, mUID_FieldName, mNameFieldName, False, mOwnerFieldName)

            ' Later steps edit the row the member reports after Initialize, not the local NewRow.
            newRowObjectRow = DirectCast(newMember, IHaveADataRow).ObjectRow

            ' A copy source takes precedence; the default-property hook runs only when nothing is
            ' copied.
            If CopyFrom IsNot Nothing Then
                CopyPropertiesFromSource(newMember, newRowObjectRow, CopyFrom, NameFieldLength)
            ElseIf TypeOf newMember Is IInitializeOnCreateOrDeleteItem Then
                DirectCast(newMember, IInitializeOnCreateOrDeleteItem).InitializeCreateNewItemDefaultProperties()
            End If


            'make sure there is no duplicate name
            If mNameFieldName <> "" Then
                ' Collects the names of current members whose rows are neither Detached nor
                ' Deleted. The new member is not yet in the dictionary, so its own name is never
                ' in this set.
                Dim existingNames As HashSet(Of String) = New HashSet(Of String)
                For Each member As IHaveADataRow In Me.Members
                    ' Uses And, so both RowState checks are always evaluated.
                    If Not (member.ObjectRow.RowState = DataRowState.Detached) And Not (member.ObjectRow.RowState = DataRowState.Deleted) Then
                        Dim name As String = AllowNull.StringValue(member.ObjectRow(mNameFieldName))
                        If Not existingNames.Contains(name) Then
                            existingNames.Add(name)
                        End If
                    End If
                Next

                'Loop until we create a new item that is not already used
                With newRowObjectRow
                    Dim thisItemName As String = AllowNull.StringValue(.Item(mNameFieldName))
                    ' The suffix loop runs only on a clash; a unique name is kept unchanged.
                    If existingNames.Contains(thisItemName) Then
                        Dim counter As Integer = 0
                        ' Each attempt is built from the original name, so suffixes replace one
                        ' another instead of piling up.
                        Dim BaseName As String = thisItemName
                        While existingNames.Contains(thisItemName)
                            counter += 1
                            ' The counter is padded to three digits, e.g. "Layer" gives
                            ' "Layer001", then "Layer002". Right keeps the last NameFieldLength
                            ' characters, so a long name loses leading characters rather than its
                            ' suffix.
                            thisItemName = Right(BaseName & Right("0000" & counter.ToString, 3), NameFieldLength)
                        End While
                        .Item(mNameFieldName) = thisItemName
                    End If
                End With
            End If

            ' The member must also implement InstanceInterfaceType, or the DirectCast throws.
            Return DirectCast(newMember, InstanceInterfaceType)
        End Function

        ''' <summary>
        ''' Copies into the destination's row every column that the source row's table also has,
        ''' except the UID and owner columns, so the item keeps its identity and parent link. XML
        ''' import uses it to load or overwrite values from a file row.
        ''' </summary>
        Protected Sub CopyPropertiesFromData(destination As InstanceInterfaceType, srcRow As DataRow)

            Dim destRow As DataRow = DirectCast(destination, IHaveADataRow).ObjectRow
            With destRow
                For Each column As DataColumn In destRow.Table.Columns
                    Dim columnName As String = column.ColumnName
                    If columnName = mUID_FieldName OrElse columnName = mOwnerFieldName OrElse Not srcRow.Table.Columns.Contains(columnName) Then Continue For

                    .Item(columnName) = srcRow.Item(columnName)
                Next
            End With
        End Sub


        ''' <summary>
        ''' Copies every destination column except UID and owner from the copied item's row, so the
        ''' source must have all those columns, or the DataRow indexer throws. It then marks the
        ''' name and lets the item run its own copy hook.
        ''' </summary>
        Protected Sub CopyPropertiesFromSource(Item As InstanceInterfaceTypeWithInitialize, DestinationRow As DataRow, CopyFrom As IHaveIdentity, Optional NameFieldLength As Integer = 50)

            'Copy all values from the source row
            Dim sourceRow As DataRow = DirectCast(CopyFrom, IHaveADataRow).ObjectRow
            With DestinationRow
                For Each column As DataColumn In DestinationRow.Table.Columns
                    Dim columnName As String = column.ColumnName
                    If columnName = mUID_FieldName OrElse columnName = mOwnerFieldName Then Continue For
                    .Item(columnName) = sourceRow.Item(columnName)
                Next

                ' Uses And, so both comparisons are always evaluated. A text name gets a suffix,
                ' e.g. "Base" becomes "Base - Copy", and Right trims leading characters beyond
                ' NameFieldLength.
                If mNameFieldName <> "" And mNameFieldName <> "LayerNumber" Then
                    .Item(mNameFieldName) = Right(AllowNull.StringValue(.Item(mNameFieldName)) & " - Copy", NameFieldLength)
                ElseIf mNameFieldName = "LayerNumber" Then
                    .Item(mNameFieldName) = AllowNull.IntegerValue(.Item(mNameFieldName))
                End If

            End With
            ' Runs after the row copy, so the item's hook sees the copied values along with the
            ' source row and object.
            If TypeOf Item Is IInitializeOnCreateOrDeleteItem Then
                DirectCast(Item, IInitializeOnCreateOrDeleteItem).CopyPropertiesFromSource(sourceRow, CopyFrom)
            End If
        End Sub


        ''' <summary>adds a new Item to the appropriate database and collection.</summary>
        ''' <param name="NewName">The name to be given to the new CustomItem.</param>
        ''' <returns>The new CustomItem.</returns>
        Public Function AddNewItem(Optional NewName As String = "", Optional Save As Boolean = True) As InstanceInterfaceType Implements ICollectItems(Of InstanceInterfaceType).AddNewItem
            ' Creates the member with a default or given name and registers it; Save controls
            ' whether the member writes its row now.
            Return AddItem(NewItemInMemoryOnly(NewName), Save)
        End Function

        ''' <summary>
        ''' Stores the item under its UniqueID, replacing any entry with the same key. It throws if
        ''' the item does not implement InstanceInterfaceType.
        ''' </summary>
        Public Function AddItem(NewItem As IHaveIdentity, Optional Save As Boolean = True) As InstanceInterfaceType Implements ICollectItems(Of InstanceInterfaceType).AddItem
            Dim NewRetType As InstanceInterfaceType = DirectCast(NewItem, InstanceInterfaceType)
            mDictionary(NewItem.UniqueID) = NewRetType

            ' Only the added member is saved, not the rest of the collection.
            If Save Then DirectCast(NewItem, InstanceInterfaceTypeWithInitialize).SaveChanges()
            Return NewRetType

        End Function

#End Region

#Region " ================= Delete ================="

        ''' <summary>
        ''' Items that implement IInitializeOnCreateOrDeleteItem get BeforeDelete and AfterDelete
        ''' around the removal, for example so they can handle their own children.
        ''' </summary>
        Public Overridable Sub Delete(WhichOne As IHaveIdentity, Optional Save As Boolean = True) Implements ICollectItems(Of InstanceInterfaceType).Delete
            Dim InitializeItem As IInitializeOnCreateOrDeleteItem = Nothing
            If TypeOf WhichOne Is IInitializeOnCreateOrDeleteItem Then InitializeItem = DirectCast(WhichOne, IInitializeOnCreateOrDeleteItem)

            If InitializeItem IsNot Nothing Then InitializeItem.BeforeDelete()
            DeleteAnItem(WhichOne.UniqueID, Save)
            If InitializeItem IsNot Nothing Then InitializeItem.AfterDelete()
        End Sub


        ''' <summary>
        ''' Unknown IDs are ignored. With Save False the member only leaves the dictionary and its
        ''' Delete is not called.
        ''' </summary>
        Private Sub DeleteAnItem(UniqueID As String, Optional Save As Boolean = True)
            With mDictionary
                If .ContainsKey(UniqueID) Then
                    ' The entry is read before Remove, so Member.Delete can still run on it after
                    ' it leaves the dictionary.
                    Dim Member As InstanceInterfaceTypeWithInitialize = CType(.Item(UniqueID), InstanceInterfaceTypeWithInitialize)
                    .Remove(UniqueID)
                    If Save Then Member.Delete()
                End If
            End With

        End Sub


#End Region

#Region  "===================== Clear ====================="

        ''' <summary>
        ''' Iterates a copy of the keys, because DeleteAnItem removes entries and changing a
        ''' dictionary during enumeration throws.
        ''' </summary>
        Public Sub Clear() Implements ICollectItems.Clear
            For Each UniqueID As String In mDictionary.Keys.ToArray
                DeleteAnItem(UniqueID)
            Next
            ' Saves whatever members remain after the deletions.
            SaveChanges()
        End Sub

        Public Sub ClearConcrete() Implements ICollectItems.ClearConcrete
            Clear(True, False)
        End Sub

        Public Sub ClearPending() Implements ICollectItems.ClearPending
            Clear(False, True)
        End Sub


        ''' <summary>
        ''' Concrete selects members whose rows are Modified or Unchanged, which came from the
        ''' table. Pending selects Added or Detached rows, which are new and not yet stored.
        ''' </summary>
        Private Sub Clear(Concrete As Boolean, Pending As Boolean)
            Dim CountConcrete As Integer
            Dim CountPending As Integer
            Dim CountNotSelected As Integer

            ' Iterates a snapshot array because matching items are removed inside the loop.
            For Each Item As KeyValuePair(Of String, InstanceInterfaceType) In mDictionary.ToArray
                Dim InitializeItem As InstanceInterfaceTypeWithInitialize = CType(Item.Value, InstanceInterfaceTypeWithInitialize)

                If Concrete And (InitializeItem.DataState = DataRowState.Modified Or InitializeItem.DataState = DataRowState.Unchanged) Then CountConcrete += 1
                If Pending And (InitializeItem.DataState = DataRowState.Added Or InitializeItem.DataState = DataRowState.Detached) Then CountPending += 1

                ' In VB, And binds tighter than Or, so this reads as (Concrete and a stored row)
                ' or (Pending and a new row).
                If Concrete And (InitializeItem.DataState = DataRowState.Modified Or InitializeItem.DataState = DataRowState.Unchanged) Or Pending And (InitializeItem.DataState = DataRowState.Added Or InitializeItem.DataState = DataRowState.Detached) Then

                    DeleteAnItem(Item.Key)
                Else
                    CountNotSelected += 1
                End If
            Next
            SaveChanges()
        End Sub
#End Region

#Region " ========================== Customized create, copy and read members ============================"

        ''' <summary>
        ''' Overridable factory for members over rows read from the table; it passes True to
        ''' Initialize, where new items pass False.
        ''' </summary>
        Protected Overridable Function NewMemberFromExistingRow(DataAdapter As IUpdateData, row As DataRow, CollectionTableName As String, UID_FieldName As String, NamefieldName As String, OwnerFieldName As String) As InstanceInterfaceType
            Dim NewMember As InstanceInterfaceTypeWithInitialize = New MemberType
            NewMember.Initialize(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NamefieldName, True, OwnerFieldName)

            Return DirectCast(NewMember, InstanceInterfaceType)
        End Function

#End Region

#Region " ==================== Access to the items in the collection ==========================="

        ''' <summary>
        ''' Each call builds a new list of ID/name pairs sorted by name.
        ''' </summary>
        Public ReadOnly Property Names As IList(Of ListItem)
            Get
                Dim Retval As ListItemMembers = GetList()

                Return Retval.OrderBy(Function(T) T.Name).ToList
            End Get
        End Property


        ''' <summary>
        ''' Same pairs, ordered by ListItemMembers' part-number sort instead of by name.
        ''' </summary>
        Public ReadOnly Property NamesPartNumberOrder As IList(Of ListItem) Implements ICollectItems(Of InstanceInterfaceType).NamesPartNumberOrder
            Get
                Dim Retval As ListItemMembers = GetList()

                Return Retval.PartNumberSort.ToList
            End Get
        End Property

        ''' <summary>
        ''' Every member must implement IHaveAName; the For Each conversion throws otherwise.
        ''' </summary>
        Private Function GetList() As ListItemMembers
            Dim retval As New ListItemMembers
            For Each Item As IHaveAName In mDictionary.Values
                retval.Add(Item.UniqueID, Item.Name)
            Next
            Return retval
        End Function

#End Region
#Region " ========================== ReadXML & WriteXML ============================"

        ''' <summary>
        ''' Writes the whole DataSet, including any rows not wrapped by a member, and then the child
        ''' collections. Exceptions become False plus a message.
        ''' </summary>
        Public Overridable Function WriteToXML(writer As Xml.XmlWriter, ByRef failureErrorMessage As String) As Boolean Implements IReadWriteXML.WriteToXML
            Try
                mDS.WriteXml(writer)

                If Not OnWriteChildElementsToXML(writer, failureErrorMessage) Then Return False
                Return True
            Catch ex As Exception
                failureErrorMessage = String.Format("Unexpected error writing {0} : {1}", mCollectionTableName, ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' For each child tag, writes one wrapper per member, e.g. tags {"Sub"} and members A and B
        ''' give &lt;Sub UID="A"&gt;…&lt;/Sub&gt;&lt;Sub UID="B"&gt;…&lt;/Sub&gt;, each holding that
        ''' member's child collection.
        ''' </summary>
        Protected Overridable Function OnWriteChildElementsToXML(writer As Xml.XmlWriter, ByRef failureErrorMessage As String) As Boolean
            ' The base returns no tags, so by default nothing follows the DataSet.
            Dim ChildTags As HashSet(Of String) = XMLChildElementTags
            If ChildTags.Count > 0 Then
                Try
                    Dim UIDAttribute As String = XMLUIDAttribute
                    Dim ChildTagToCollectionFunctionList As Dictionary(Of String, Func(Of InstanceInterfaceType, IReadWriteXML)) = XMLChildElementTagToCollectionFunction
                    For Each ChildTag As String In ChildTags
                        Dim ChildCollectionFunction As Func(Of InstanceInterfaceType, IReadWriteXML) = ChildTagToCollectionFunctionList(ChildTag)

                        For Each member As InstanceInterfaceType In Members
                            writer.WriteStartElement(ChildTag)
                            writer.WriteAttributeString(UIDAttribute, member.UniqueID)
                            ' Returns on the first failure, leaving the current wrapper element
                            ' open; the child's message stays in failureErrorMessage.
                            If Not ChildCollectionFunction.Invoke(member).WriteToXML(writer, failureErrorMessage) Then
                                Return False
                            End If
                            writer.WriteEndElement()
                        Next
                    Next
                    Return True
                Catch ex As Exception
                    failureErrorMessage = String.Format("Unexpected error writing children for {0}: {1}", mCollectionTableName, ex.Message)
                    Return False
                End Try
            Else
                Return True
            End If
        End Function
        ''' <summary>Updates and adds to the collection from the input XML</summary>
        ''' <param name="reader">A XMLTextReader that contains the data for the new collection</param>
        ''' <param name="failureErrorMessage">Output variable - only used if the return value is false.  Will contain the reason for the error.</param>
        ''' <returns>A true value indicates success, false indicates failure.</returns>
        ''' <remarks>If an error occurs, then a Failure message is returned in failureErrorMessage.
        ''' <para>Note that the XML writing for each member is handled by the item object based on the row that it is provided.</para></remarks>
        Public Function ReadFromXML(reader As Xml.XmlReader, readResults As ICollectXMLReadResults, ByRef failureErrorMessage As String) As Boolean Implements IReadWriteXML.ReadFromXML
            'Read the core data

            Try
                ' The reader is advanced once before the DataSet read, so it must start just
                ' before the DataSet element that WriteToXML produced.
                Dim CollectionDS As New DataSet()
                If reader.Read Then
                    CollectionDS.ReadXml(reader)
                Else
                    failureErrorMessage = "Unexpected end of file when trying to read a collection"
                    Return False
                End If

                ' A file section with no tables changes nothing and does not read child elements.
                If CollectionDS.Tables.Count > 0 Then
                    Dim UIDSInFile As New HashSet(Of String)
                    ' Holds the UIDs of rows skipped by the hook and of existing members whose
                    ' child collections should not be read; their child wrappers are skipped
                    ' later.
                    Dim ParentUIDsToIgnore As New HashSet(Of String) ' Rows are marked as to be ignored if this collection was told to not process new rows, or the members

                    For Each row As DataRow In CollectionDS.Tables(0).Rows()
                        ' Rows with an empty UID are neither imported nor counted as present, so
                        ' with deletion enabled they cannot keep a member alive.
                        Dim UID As String = row(mUID_FieldName).ToString
                        If Not String.IsNullOrEmpty(UID) Then
                            UIDSInFile.Add(UID)
                            'Load values from row into the item
                            Dim member As InstanceInterfaceType = Me(UID)

                            If member Is Nothing Then
                                'We dont have the member already, so add a new one
                                If XMLReadEntityRowShouldBeSkipped(row, readResults) Then
                                    ParentUIDsToIgnore.Add(UID)
                                Else
                                    ' The new member is given the file's UID so that child
                                    ' wrappers, which refer to it by UID, can find it.
                                    Dim newMember As InstanceInterfaceType = NewItemInMemoryOnly("", Nothing, 50, UID)
                                    CopyPropertiesFromData(newMember, row)
                                    ' AddItem saves the new member by default before the import
                                    ' hook runs.
                                    AddItem(newMember)
                                    XMLReadOnNewItemImported(newMember, readResults)
                                End If
                            Else
                                'We already have the member, so we need to see if we want to overwrite/update
                                Dim memberRow As DataRow = DirectCast(member, IHaveADataRow).ObjectRow
                                ' Compares each column of the file row with the member's row and
                                ' stops at the first difference, using Equals on the stored
                                ' values.
                                Dim ValuesChanged As Boolean = False
                                For Each column As DataColumn In CollectionDS.Tables(0).Columns
                                    If memberRow(column.ColumnName) Is Nothing Then
                                        If row(column.ColumnName) Is Nothing Then
                                            'Continue Look
                                        Else
                                            ValuesChanged = True
                                            Exit For 'Loop
                                        End If
                                    ElseIf Not memberRow(column.ColumnName).Equals(row(column.ColumnName)) Then
                                        ValuesChanged = True
                                        Exit For 'Loop
                                    End If
                                Next column

                                ' Values are overwritten only if something differs and the hook
                                ' agrees; the base hook returns False, so by default existing
                                ' members keep their values.
                                If ValuesChanged AndAlso XMLReadOverwriteMemberProperties(member, row, readResults) Then

                                    CopyPropertiesFromData(member, row)
                                End If

                                ' The member's child wrappers are skipped when the hook declines;
                                ' the base always accepts.
                                If Not XMLReadConsiderChildCollections(member, readResults) Then
                                    ParentUIDsToIgnore.Add(member.UniqueID)
                                End If

                            End If
                        End If
                    Next
                    ' Members missing from the file are removed only when a subclass enables it.
                    ' The list is built first because Delete changes the dictionary.
                    If XMLDeleteMembersNotRead Then
                        Dim DeleteList As New List(Of InstanceInterfaceType)
                        For Each member As InstanceInterfaceType In Members
                            If Not UIDSInFile.Contains(member.UniqueID) Then DeleteList.Add(member)
                        Next
                        For Each member As InstanceInterfaceType In DeleteList
                            Delete(member) ' this will delete all children
                        Next
                    End If

                    ' Members are saved before child collections are read, so children are
                    ' imported after their parents' rows are written.
                    SaveChanges()
                    Return OnReadChildElementsFromXML(reader, readResults, failureErrorMessage, ParentUIDsToIgnore)
                End If
                Return True
            Catch ex As Exception
                failureErrorMessage = String.Format("Unexpected error reading: {0}", ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Hook to reject new rows from the file. The base imports all of them.
        ''' </summary>
        Protected Overridable Function XMLReadEntityRowShouldBeSkipped(entityRow As DataRow, resultsCollection As ICollectXMLReadResults) As Boolean
            Return False
        End Function

        Protected Overridable Sub XMLReadOnNewItemImported(newItem As InstanceInterfaceType, resultCollection As ICollectXMLReadResults)
            'No action
        End Sub

        ''' <summary>
        ''' Base returns True, so child collections of existing members are read by default.
        ''' </summary>
        Protected Overridable Function XMLReadConsiderChildCollections(member As InstanceInterfaceType, resultCollection As ICollectXMLReadResults) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Base returns False, so existing members are never overwritten unless a subclass allows
        ''' it.
        ''' </summary>
        Protected Overridable Function XMLReadOverwriteMemberProperties(member As InstanceInterfaceType, rowFromXML As DataRow, resultCollection As ICollectXMLReadResults) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Base keeps members that are absent from the file.
        ''' </summary>
        Protected Overridable ReadOnly Property XMLDeleteMembersNotRead As Boolean
            Get
                Return False
            End Get
        End Property
        Protected Overridable ReadOnly Property XMLChildElementTags As HashSet(Of String)
            Get
                Return New HashSet(Of String)
            End Get
        End Property
        ''' <summary>
        ''' Attribute holding each member's UID in child wrappers; by default it is named after the
        ''' UID column.
        ''' </summary>
        Protected Overridable ReadOnly Property XMLUIDAttribute As String
            Get
                Return mUID_FieldName
            End Get
        End Property
        ''' <summary>
        ''' Maps each child tag to a function that returns a member's child collection; it must hold
        ''' a key for every tag in XMLChildElementTags, or the lookup throws.
        ''' </summary>
        Protected Overridable ReadOnly Property XMLChildElementTagToCollectionFunction As Dictionary(Of String, Func(Of InstanceInterfaceType, IReadWriteXML))
            Get
                Dim RetVal As New Dictionary(Of String, Func(Of InstanceInterfaceType, IReadWriteXML))
                Return RetVal
            End Get
        End Property

        ''' <summary>
        ''' Walks the wrapper elements that follow the DataSet, giving each one to the matching
        ''' member's child collection or skipping it. It stops at the first end tag that is not a
        ''' child tag.
        ''' </summary>
        Protected Overridable Function OnReadChildElementsFromXML(reader As Xml.XmlReader, readResults As ICollectXMLReadResults, ByRef failureErrorMessage As String, parentUIDsToIgnore As HashSet(Of String)) As Boolean


            ' Exceptions become False with a message, so a failure in a nested collection surfaces
            ' as a return value.
            Try
                'Get to the first child node if we are at a status node right now
                While reader.NodeType = Xml.XmlNodeType.Whitespace
                    If Not reader.Read() Then
                        failureErrorMessage = "Unexpected end of file reading child elements"
                        Return False
                    End If
                End While

                Dim ChildTags As HashSet(Of String) = XMLChildElementTags


                If ChildTags.Count > 0 Then
                    Dim UIDAttribute As String = XMLUIDAttribute
                    Dim ChildTagToCollectionFunctionList As Dictionary(Of String, Func(Of InstanceInterfaceType, IReadWriteXML)) = XMLChildElementTagToCollectionFunction


                    Dim FinishedReading As Boolean = False
                    While Not FinishedReading
                        Select Case reader.NodeType
                            Case Xml.XmlNodeType.EndElement
                                ' An end tag that is not a child tag belongs to an enclosing
                                ' element, so reading stops with the reader left on it.
                                If Not ChildTags.Contains(reader.Name) Then
                                    FinishedReading = True
                                End If
                            Case Xml.XmlNodeType.Element
                                ' Every start element at this level must be one of the known child
                                ' tags; anything else fails the whole read.
                                If Not ChildTags.Contains(reader.Name) Then
                                    failureErrorMessage = String.Format("Unexpected tag encountered reading: <{0}>", reader.Name)
                                    Return False
                                End If

                                Dim ChildTag As String = reader.Name
                                Dim UID As String = reader.GetAttribute(UIDAttribute)
                                Dim child As InstanceInterfaceType
                                ' Children of skipped or excluded parents are passed over by
                                ' reading until the wrapper's own end tag, so nothing in them is
                                ' imported.
                                If parentUIDsToIgnore.Contains(UID) Then

                                    'Skip to end of this position
                                    'We don't want the child information, so we need to skip to the end and get past it
                                    Dim hitEndTag As Boolean = False
                                    Do
                                        If reader.Read Then
                                            hitEndTag = reader.NodeType = Xml.XmlNodeType.EndElement AndAlso reader.Name = ChildTag
                                        Else
                                            failureErrorMessage = String.Format("Encountered unexpected end of file reading {0}", mCollectionTableName)
                                            Return False
                                        End If
                                    Loop Until hitEndTag


                                Else
                                    child = Me(UID)

                                    If child IsNot Nothing Then
                                        ' The child collection reads from the same reader; on
                                        ' success the parent gets the after-read hook, and on
                                        ' failure the error goes straight up.
                                        If ChildTagToCollectionFunctionList(ChildTag).Invoke(child).ReadFromXML(reader, readResults, failureErrorMessage) Then
                                            OnAfterChildCollectionReadFromXML(child, ChildTag, readResults)
                                        Else

                                            Return False
                                        End If
                                    End If

                                End If
                            Case Else
                                'Ignore other node types.
                        End Select
                        ' The reader is advanced after each node except the final end tag, and
                        ' running out of input first counts as an error.
                        If Not FinishedReading Then
                            If Not reader.Read() Then
                                failureErrorMessage = String.Format("Unexpected end of file reading {0}", mCollectionTableName)
                                Return False
                            End If
                        End If
                    End While

                End If
                Return True

            Catch ex As Exception
                failureErrorMessage = String.Format("Unexpected error reading layer model layers: {0}", ex.Message)
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Hook run after a member's child collection has been imported; the base does nothing.
        ''' </summary>
        Protected Overridable Sub OnAfterChildCollectionReadFromXML(parent As InstanceInterfaceType, childTypeTag As String, readResults As ICollectXMLReadResults)
            'Nothing By default
        End Sub
#End Region

        ''' <summary>
        ''' Sets the invoke helper on the current dictionary before returning its binding list.
        ''' </summary>
        Public Function MembersForUIWitInvokeHelper(helper As IBindingListInvokeHelper) As IBindingList Implements ICollectItems(Of InstanceInterfaceType).MembersForUIWitInvokeHelper
            mDictionary.BindingListInvokeHelper = helper
            Return mDictionary.BindingList
        End Function

        ''' <summary>
        ''' Default indexer; returns Nothing instead of throwing when the ID is unknown, which the
        ''' XML import relies on to detect new rows.
        ''' </summary>
        Default Public ReadOnly Property Item(UniqueID As String) As InstanceInterfaceType Implements IHaveStandardIDsOnItemStuff(Of InstanceInterfaceType).Item
            Get
                With mDictionary
                    If .ContainsKey(UniqueID) Then Return CType(.Item(UniqueID), InstanceInterfaceType)
                    Return Nothing
                End With

            End Get
        End Property

        ''' <summary>
        ''' Only a dictionary check, so it also finds members whose rows are marked deleted.
        ''' </summary>
        Public ReadOnly Property ContainsUniqueID(UniqueID As String) As Boolean Implements IHaveStandardIDsOnItemStuff(Of InstanceInterfaceType).ContainsUniqueID
            Get
                Return mDictionary.ContainsKey(UniqueID)
            End Get
        End Property

    End Class


End Namespace
