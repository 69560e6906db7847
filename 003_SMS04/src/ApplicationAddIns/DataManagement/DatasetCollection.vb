' Manages collections of add-in datasets, where each row is found by a unique ID and up to four
' owner values, and an item's name is kept in the third and fourth owner columns. To create an
' item, the abstract DatasetCollection builds an empty DataSet through AddTables from an optional
' schema and property bag, then hands it to the subclass's Create(DS, Name), which splits the name
' with GetName into owner values and asks its data source to store it. Loaded items pass through
' CheckSchema, so they gain any schema tables or columns they lack. One branch keys rows by site
' for inventory and series data and the other keys system-table rows; further subclasses fix a
' class UID and property bag or add extra tables. PersistentDatasetManager separately declares
' opening, saving and an existence check for a single dataset.
Imports System.ComponentModel
Imports System.Collections.Specialized

Namespace ApplicationAddIns.DataManagement
Partial Public MustInherit Class DatasetCollection
    Implements IManageDatasetCollections

    ''' <summary>
    ''' Stores the data source and the column names that the rest of the class reads from rows.
    ''' UID_FieldName is the key column that AvailableItems reads, and the Owner_3 and Owner_4 names
    ''' are the columns that Rename and AvailableItems use for the item name.
    ''' InitialPropertyBagValues and Schema may be Nothing, and in that case AddTables and
    ''' CheckSchema skip them.
    ''' </summary>
    Protected Sub New(ByVal Data As IHaveEMSAddInData,
            ByVal NameType As IManageDatasetCollections.CollectionNameTypes,
            ByVal UID_FieldName As String,
            ByVal Owner_1FieldName As String,
            ByVal Owner_2FieldName As String,
            ByVal Owner_3FieldName As String,
            ByVal Owner_4FieldName As String,
            Optional ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String)) = Nothing,
            Optional ByVal Schema As DataSet = Nothing)
        mData = Data
        mNameType = NameType
        mUID_FieldName = UID_FieldName
        mOwner_1FieldName = Owner_1FieldName
        mOwner_2FieldName = Owner_2FieldName
        mOwner_3FieldName = Owner_3FieldName
        mOwner_4FieldName = Owner_4FieldName
        mInitialPropertyBagValues = InitialPropertyBagValues
        mSchema = Schema
    End Sub

    ''' <summary>
    ''' Key names for a point location and four corner locations. Its function is the default key
    ''' list for CreateWGS84LocationPropertyBagTable.
    ''' </summary>
    Public Class WGS85_FieldNames
        Public Const WGS84_X As String = "WGS84_X"
        Public Const WGS84_Y As String = "WGS84_Y"
        Public Const TopLeftWGS84_X As String = "TopLeftWGS84_X"
        Public Const TopLeftWGS84_Y As String = "TopLeftWGS84_Y"
        Public Const TopRightWGS84_X As String = "TopRightWGS84_X"
        Public Const TopRightWGS84_Y As String = "TopRightWGS84_Y"
        Public Const BottomLeftWGS84_X As String = "BottomLeftWGS84_X"
        Public Const BottomLeftWGS84_Y As String = "BottomLeftWGS84_Y"
        Public Const BottomRightWGS84_X As String = "BottomRightWGS84_X"
        Public Const BottomRightWGS84_Y As String = "BottomRightWGS84_Y"
        ''' <summary>
        ''' Builds a new list on each call, so a caller that adds to or edits the result does not
        ''' change the list that other callers get. It gives ten keys, each with an empty value.
        ''' </summary>
        Public Shared Function InitialPropertyBagValues() As IList(Of KeyValuePair(Of String, String))
            Return New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)(WGS84_X, ""), _
                                                                      New KeyValuePair(Of String, String)(WGS84_Y, ""), _
                                                                      New KeyValuePair(Of String, String)(TopLeftWGS84_X, ""), _
                                                                      New KeyValuePair(Of String, String)(TopRightWGS84_X, ""), _
                                                                      New KeyValuePair(Of String, String)(TopLeftWGS84_Y, ""), _
                                                                      New KeyValuePair(Of String, String)(TopRightWGS84_Y, ""), _
                                                                      New KeyValuePair(Of String, String)(BottomLeftWGS84_X, ""), _
                                                                      New KeyValuePair(Of String, String)(BottomLeftWGS84_Y, ""), _
                                                                      New KeyValuePair(Of String, String)(BottomRightWGS84_X, ""), _
                                                                      New KeyValuePair(Of String, String)(BottomRightWGS84_Y, "")
            }
        End Function
    End Class


    ''' <summary>
    ''' Runs the new name through GetName so that renaming and Create truncate and split the same
    ''' way. Owner_3 is passed as "", but ShortName writes only Name2, so the stored third owner
    ''' column is left as it is. With NoName this always throws: GetName throws when the name is not
    ''' empty, and the Select throws when it is. An empty name under ShortName or LongName writes ""
    ''' to the owner columns.
    ''' </summary>
    Protected Sub Rename(ByVal DatasetRowUniqueID As String, ByVal NewName As String)
        Dim Name1 = ""
        Dim Name2 = ""
        GetName(NewName, "", "", Name1, Name2)
        Select Case NameType
            Case IManageDatasetCollections.CollectionNameTypes.NoName
                Throw New Exception("Name should be blank when Name type is no name")

            Case IManageDatasetCollections.CollectionNameTypes.ShortName
                mData.UpdateRow(DatasetRowUniqueID, mOwner_4FieldName, Name2)

            Case IManageDatasetCollections.CollectionNameTypes.LongName
                mData.UpdateRow(DatasetRowUniqueID, mOwner_3FieldName, Name1)
                mData.UpdateRow(DatasetRowUniqueID, mOwner_4FieldName, Name2)

        End Select
    End Sub

    ''' <summary>
    ''' Explicit interface implementation that forwards to the protected Rename, so subclasses and
    ''' interface callers share one code path.
    ''' </summary>
    Private Sub IManageDatasetCollections_Rename(ByVal DatasetRowUniqueID As String, ByVal NewName As String) Implements IManageDatasetCollections.Rename
        Rename(DatasetRowUniqueID, NewName)
    End Sub

    ''' <summary>
    ''' Read by GetName, Rename and AvailableItems to choose how names map onto the third and fourth
    ''' owner columns.
    ''' </summary>
    Protected ReadOnly Property NameType() As IManageDatasetCollections.CollectionNameTypes
        Get
            Return mNameType
        End Get
    End Property

    ''' <summary>
    ''' Builds one list item per row of the first table returned by ExistingAddInRows. The UID
    ''' becomes both the key and, for name types not listed, the description. With NoName it throws
    ''' only when there is at least one row; an empty table gives an empty list.
    ''' </summary>
    Private ReadOnly Property AvailableItems() As ListItemMembers Implements IManageDatasetCollections.AvailableItems
        Get
            Dim DS = ExistingAddInRows
            Dim listItems As New ListItemMembers
            For Each row As DataRow In DS.Tables(0).Rows
                Dim UID As String = row(mUID_FieldName).ToString
                Dim Description As String
                Select Case NameType
                    Case IManageDatasetCollections.CollectionNameTypes.NoName
                        Throw New Exception("Available Items requires a name")
                    Case IManageDatasetCollections.CollectionNameTypes.ShortName
                        Description = row(mOwner_4FieldName).ToString
                    Case IManageDatasetCollections.CollectionNameTypes.LongName
                        ' Joins the two halves with no separator, which rebuilds a long name that
                        ' GetName split. For example, a 40-character name is stored as 32 plus 8
                        ' characters and comes back as the full 40.
                        Description = row(mOwner_3FieldName).ToString & row(mOwner_4FieldName).ToString
                    Case Else
                        Description = UID
                End Select
                listItems.Add(New ListItem(UID, Description, ""))
            Next
            Return listItems
        End Get
    End Property
    ''' <summary>
    ''' Starts every new item from a fresh DataSet that holds only what AddTables supplies, such as
    ''' schema copies, the property bag and any tables a subclass adds, and then lets the subclass
    ''' store it under the given name. It returns whatever string the subclass's Create returns.
    ''' </summary>
    Protected Overridable Function Create(ByVal Name As String) As String
        Return Create(AddTables(New DataSet), Name)
    End Function

    ''' <summary>
    ''' Subclasses must derive the row's owner values from Name, persist DS, and return the string
    ''' their data source gives back.
    ''' </summary>
    Protected MustOverride Function Create(ByVal DS As DataSet, ByVal Name As String) As String
    ''' <summary>
    ''' Must return a DataSet whose first table holds the UID and owner columns named in the
    ''' constructor, because AvailableItems reads them by those names.
    ''' </summary>
    Protected MustOverride ReadOnly Property ExistingAddInRows As DataSet

    Private Function CreateString(ByVal Name As String) As String Implements IManageDatasetCollections.Create
        Return [Create](Name)
    End Function

    ''' <summary>
    ''' Makes a two-column name/value table. Name is unique and the primary key, so a repeated key
    ''' in InitialPropertyBagValues makes Rows.Add throw a constraint exception. Both columns are
    ''' added without a type and so hold strings.
    ''' </summary>
    Public Shared Function CreatePropertyBagTable(ByVal TableName As String, ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String))) As DataTable
        Dim table As New DataTable(TableName)
        Dim tablecolumn = table.Columns.Add(PropertyBagNameFieldName)
        tablecolumn.Unique = True
        table.PrimaryKey = {tablecolumn}
        table.Columns.Add(PropertyBagValueFieldName)
        ' InitialPropertyBagValues must not be Nothing here; CreateWGS84LocationPropertyBagTable
        ' and AddTables check for that before calling.
        For Each value In InitialPropertyBagValues
            Dim row = table.NewRow
            row.Item(PropertyBagNameFieldName) = value.Key
            row.Item(PropertyBagValueFieldName) = value.Value
            table.Rows.Add(row)
        Next
        ' Marks the seeded rows as Unchanged, so later change tracking on this table reports only
        ' edits made after creation.
        table.AcceptChanges()
        Return table
    End Function

    Public Shared Function CreateWGS84LocationPropertyBagTable(ByVal Tablename As String,
                                                              Optional ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String)) = Nothing) As DataTable
        ' Falls back to the ten location keys when no list is given.
        If InitialPropertyBagValues Is Nothing Then InitialPropertyBagValues = DatasetCollection.WGS85_FieldNames.InitialPropertyBagValues
        Return CreatePropertyBagTable(Tablename, InitialPropertyBagValues)
    End Function

    ''' <summary>
    ''' Seeds a property bag with ten address keys, all with empty values. SiteProperties and
    ''' FacilityProperties each add one of these under their own table name.
    ''' </summary>
    Public Shared Function CreatePropertyBagForAnAddress(ByVal Tablename As String) As DataTable
        Dim InitialPropertyBagValues As New List(Of KeyValuePair(Of String, String))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Street Direction", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Street Name", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Street Number", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Street TypeCode", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("City Code", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("County Code", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Country Subdivision", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Rural Urban Code", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Country Code", ""))
        InitialPropertyBagValues.Add(New KeyValuePair(Of String, String)("Postal Code", ""))
        Return CreatePropertyBagTable(Tablename, InitialPropertyBagValues)
    End Function

    ''' <summary>
    ''' Copies each schema table with DataTable.Copy, which brings its rows and structure, and then
    ''' appends the property bag table named by the PropertyBag constant. If the schema already
    ''' holds a table with that name, Tables.Add throws a duplicate-name exception. Overrides call
    ''' this first and then append their own tables.
    ''' </summary>
    Protected Overridable Function AddTables(ByVal DS As DataSet) As DataSet
        If mSchema IsNot Nothing Then
            For Each datatable As DataTable In mSchema.Tables
                DS.Tables.Add(datatable.Copy)
            Next
        End If
        If mInitialPropertyBagValues IsNot Nothing Then
            DS.Tables.Add(CreatePropertyBagTable(PropertyBag, mInitialPropertyBagValues))
        End If
        Return DS
    End Function

    ''' <summary>
    ''' Removes the stored item by its row UID. No local state needs clearing because this class
    ''' keeps no cache of items.
    ''' </summary>
    Private Sub Delete(ByVal RowUID As String) Implements IManageDatasetCollections.Delete
        mData.DeleteAddInData(RowUID)
    End Sub

    ''' <summary>
    ''' Loads the stored DataSet for a row and brings it up to the current schema before returning
    ''' it.
    ''' </summary>
    Protected ReadOnly Property Item(ByVal RowUID As String) As DataSet
        Get
            Return CheckSchema(mData.GetDatasetByRowUID(RowUID))
        End Get
    End Property

    ''' <summary>
    ''' Brings a loaded DataSet up to mSchema in place and returns the same object. A table missing
    ''' from DS is copied in whole. A table that exists gains only its missing columns, each with
    ''' the schema column's type, its MaxLength when positive, and auto-increment seeded at 0 with
    ''' step 1 when the schema column auto-increments. Columns already in DS are not changed, and
    ''' extra tables or columns in DS are kept. With no schema, DS is returned untouched.
    ''' </summary>
    Public Function CheckSchema(ByVal DS As DataSet) As DataSet
        If mSchema IsNot Nothing Then
            For Each datatable As DataTable In mSchema.Tables
                If DS.Tables.Contains(datatable.TableName) Then
                    Dim originaltable = DS.Tables(datatable.TableName)
                    Dim columnCollectoin = originaltable.Columns
                    For Each datacol As DataColumn In datatable.Columns
                        If Not columnCollectoin.Contains(datacol.ColumnName) Then
                            Dim newColumn = originaltable.Columns.Add(datacol.ColumnName, datacol.DataType)
                            If datacol.MaxLength > 0 Then newColumn.MaxLength = datacol.MaxLength
                            If datacol.AutoIncrement Then
                                newColumn.AutoIncrement = datacol.AutoIncrement
                                newColumn.AutoIncrementSeed = 0
                                newColumn.AutoIncrementStep = 1
                            End If
                            newColumn = Nothing
                        End If
                    Next
                    columnCollectoin = Nothing
                Else
                    DS.Tables.Add(datatable.Copy)
                End If
            Next
        End If
        Return DS
    End Function

    ''' <summary>
    ''' Passes the owner arguments ByRef down to the data source, so any values it writes into them
    ''' reach the caller. The returned DataSet then goes through CheckSchema like Item.
    ''' </summary>
    Protected Function ItemData(ByVal RowUID As String,
                                ByRef Owner_1 As String,
                                ByRef Owner_2 As String,
                                ByRef Owner_3 As String,
                                ByRef Owner_4 As String) As DataSet

        Return CheckSchema(mData.ItemData(RowUID, Owner_1, Owner_2, Owner_3, Owner_4))
    End Function

    Private Function IManageDatasetCollections_ItemData(ByVal RowUID As String, ByRef Owner_1 As String, ByRef Owner_2 As String, ByRef Owner_3 As String, ByRef Owner_4 As String) As DataSet Implements IManageDatasetCollections.ItemData
        Return ItemData(RowUID, Owner_1, Owner_2, Owner_3, Owner_4)
    End Function

    ''' <summary>
    ''' Writes DS back to the store for this row as given; unlike loading, this step applies no
    ''' schema check.
    ''' </summary>
    Private Sub Update(ByVal RowUID As String, ByVal DS As DataSet) Implements IManageDatasetCollections.Update
        mData.UpdateAddInData(RowUID, DS)
    End Sub


    ''' <summary>
    ''' Maps a display name onto the third and fourth owner values. When Name is empty, Name1 and
    ''' Name2 keep whatever the caller passed in, which is "" at every call site here. ShortName
    ''' keeps the given Owner_3 and truncates the name into Name2. For example, a 40-character name
    ''' keeps its first 32 characters, and a 10-character name is kept whole because Left returns
    ''' the full string. Any other name type leaves both outputs unchanged.
    ''' </summary>
    Protected Sub GetName(ByVal Name As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByRef Name1 As String, ByRef Name2 As String)

        If Name.Count > 0 Then
            Select Case NameType
                Case IManageDatasetCollections.CollectionNameTypes.NoName
                    Throw New Exception("Name should be blank when Name type is no name")

                Case IManageDatasetCollections.CollectionNameTypes.ShortName
                    Name1 = Owner_3
                    Name2 = Left(Name, 32)
                Case IManageDatasetCollections.CollectionNameTypes.LongName
                    ' LongName puts characters 1-32 in Name1 and characters 33-64 in Name2. A
                    ' 40-character name gives 8 characters to Name2. A 20-character name starts
                    ' past its end, so Name2 is "".
                    Name1 = Left(Name, 32)
                    Name2 = Mid(Name, 33, 32)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Table name for the property bag that AddTables adds, and the column names that
    ''' CreatePropertyBagTable gives every bag. Code that reads a bag back must use the same names.
    ''' </summary>
    Public Const PropertyBag As String = "PropertyBag"
    Public Const PropertyBagNameFieldName As String = "Name"
    Public Const PropertyBagValueFieldName As String = "Value"


    Private Event CollectionChanged As NotifyCollectionChangedEventHandler Implements INotifyCollectionChanged.CollectionChanged
    Private Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Chosen once in the constructor and fixed for the object's life, so all names in one
    ''' collection follow the same layout.
    ''' </summary>
    Private mNameType As IManageDatasetCollections.CollectionNameTypes
    Private mData As IHaveEMSAddInData
    Private mUID_FieldName As String
    Private mOwner_2FieldName As String
    Private mOwner_1FieldName As String
    Private mOwner_3FieldName As String
    Private mOwner_4FieldName As String
    Private mInitialPropertyBagValues As IList(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' Optional template DataSet. AddTables copies its tables into new items, and CheckSchema uses
    ''' it to add missing tables and columns to loaded ones.
    ''' </summary>
    Private mSchema As DataSet
End Class


''' <summary>
''' Collection whose rows are scoped to one site as well as a dataset class and four owner values.
''' Rows are read and created through the inventory-and-series data source.
''' </summary>
Public Class DatasetCollectionInventorySeriesData
    Inherits DatasetCollection

    ''' <summary>
    ''' Passes the EMSAddInData column names to the base class and stores the site, class UID and
    ''' owner values as the search pattern. ExistingAddInRows uses that pattern unchanged, and
    ''' Create uses it as the template for new rows.
    ''' </summary>
    Sub New(ByVal NameType As IManageDatasetCollections.CollectionNameTypes,
            ByVal UID_Site As String,
            ByVal InventoryAndSeriesData As IHaveInventoryAndSeriesAddInData,
            ByVal DatasetClassUID As String,
            ByVal Owner_1_Value As String,
            Optional ByVal Owner_2_Value As String = "",
            Optional ByVal Owner_3_Value As String = "",
            Optional ByVal Owner_4_Value As String = "",
            Optional ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String)) = Nothing,
            Optional ByVal Schema As DataSet = Nothing)
        MyBase.New(InventoryAndSeriesData, NameType, AddInSchema.EMSAddInData.UniqueIDFieldName, _
                   AddInSchema.EMSAddInData.UID_Owner_1, _
                   AddInSchema.EMSAddInData.UID_Owner_2, _
                   AddInSchema.EMSAddInData.UID_Owner_3, _
                   AddInSchema.EMSAddInData.UID_Owner_4,
                   InitialPropertyBagValues,
                   Schema)
        mInventoryAndSeriesData = InventoryAndSeriesData
        mUID_Site = UID_Site
        mTableRowSearchPattern = New AddInPersistenceIndices(UID_Site, _
                                                DatasetClassUID, _
                                                Owner_1_Value, _
                                                Owner_2_Value, _
                                                Owner_3_Value, _
                                                Owner_4_Value)
    End Sub

    ''' <summary>
    ''' Copies the site, class name and first two owners from the collection's pattern and replaces
    ''' the third and fourth owners with GetName's result. Under ShortName a name "Pump A" with
    ''' pattern Owner_3 "X" gives Owner_3 "X" and Owner_4 "Pump A". An empty name leaves both as "",
    ''' so the new row's third owner is blank even when the pattern had one.
    ''' </summary>
    Protected Overrides Function Create(ByVal DS As DataSet, ByVal Name As String) As String
        Dim tableidxs = mTableRowSearchPattern
        Dim NewOwner_3 = ""
        Dim NewOwner_4 = ""
        GetName(Name,
                tableidxs.Owner_3,
                tableidxs.Owner_4,
                NewOwner_3,
                NewOwner_4)
        Dim NewTableRowSearchPattern = New AddInPersistenceIndices(mUID_Site,
                                                     tableidxs.UID_AddInClassName,
                                                     tableidxs.Owner_1,
                                                     tableidxs.Owner_2,
                                                     NewOwner_3,
                                                     NewOwner_4)
        Return mInventoryAndSeriesData.CreateAddInData(NewTableRowSearchPattern, DS, "")
    End Function


    ''' <summary>
    ''' Returns the rows matching the full search pattern as given to the constructor.
    ''' </summary>
    Protected Overrides ReadOnly Property ExistingAddInRows As DataSet
        Get
            Return mInventoryAndSeriesData.GetRowIndices(mTableRowSearchPattern)
        End Get
    End Property

    Private mInventoryAndSeriesData As IHaveInventoryAndSeriesAddInData
    Private mTableRowSearchPattern As AddInPersistenceIndices
    Private mUID_Site As String

End Class

''' <summary>
''' Collection over system-table add-in data, where rows are keyed by dataset class and four owner
''' values with no site.
''' </summary>
Public Class DatasetCollectionSysemTables
    Inherits DatasetCollection

    ''' <summary>
    ''' Same as the site-scoped constructor, but it uses the EMSAddInSystemTableData column names
    ''' and a search pattern that has no site.
    ''' </summary>
    Sub New(ByVal NameType As IManageDatasetCollections.CollectionNameTypes,
            ByVal SystemTableData As IHaveSystemTableAddInData,
            ByVal DatasetClassUID As String,
            ByVal Owner_1_Value As String,
            Optional ByVal Owner_2_Value As String = "",
            Optional ByVal Owner_3_Value As String = "",
            Optional ByVal Owner_4_Value As String = "",
            Optional ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String)) = Nothing,
            Optional ByVal Schema As DataSet = Nothing)
        MyBase.New(SystemTableData, NameType, AddInSchema.EMSAddInSystemTableData.UniqueIDFieldName, _
                   AddInSchema.EMSAddInSystemTableData.UID_Owner_1, _
                   AddInSchema.EMSAddInSystemTableData.UID_Owner_2, _
                   AddInSchema.EMSAddInSystemTableData.UID_Owner_3, _
                   AddInSchema.EMSAddInSystemTableData.UID_Owner_4,
                   InitialPropertyBagValues,
                   Schema)
        mSystemTableData = SystemTableData
        mTableRowSearchPattern = New AddInSystemTablePersistenceIndices(
                                                DatasetClassUID, _
                                                Owner_1_Value, _
                                                Owner_2_Value, _
                                                Owner_3_Value, _
                                                Owner_4_Value)
    End Sub

    ''' <summary>
    ''' Builds the new row's key from the collection's class name and first two owners, plus the
    ''' third and fourth owners that GetName derives from Name. The same ShortName and empty-name
    ''' results apply as in the site-scoped Create.
    ''' </summary>
    Protected Overrides Function Create(ByVal DS As DataSet, ByVal Name As String) As String
        Dim tableidxs = mTableRowSearchPattern
        Dim NewOwner_3 = ""
        Dim NewOwner_4 = ""
        GetName(Name,
                tableidxs.Owner_3,
                tableidxs.Owner_4,
                NewOwner_3,
                NewOwner_4)
        Dim NewTableRowSearchPattern = New AddInSystemTablePersistenceIndices(
                                                     tableidxs.UID_AddInClassName,
                                                     tableidxs.Owner_1,
                                                     tableidxs.Owner_2,
                                                     NewOwner_3,
                                                     NewOwner_4)
        Return mSystemTableData.CreateAddInData(NewTableRowSearchPattern, DS, "")
    End Function


    ''' <summary>
    ''' Returns the system-table rows that match the pattern given at construction.
    ''' </summary>
    Protected Overrides ReadOnly Property ExistingAddInRows As DataSet
        Get
            Return mSystemTableData.GetRowIndices(mTableRowSearchPattern)
        End Get
    End Property

    Private mSystemTableData As IHaveSystemTableAddInData
    Private mTableRowSearchPattern As AddInSystemTablePersistenceIndices

End Class

''' <summary>
''' Installation records are system-table items named with ShortName. Each new one starts with a
''' property bag of five installation keys and no schema.
''' </summary>
Public Class InstallationData
    Inherits DatasetCollectionSysemTables

    Public Const InstallationClassUID As String = "P7 AddIn-InstallationClass"

    Public Sub New(ByVal SystemTableData As IHaveSystemTableAddInData,
                   Optional ByVal Owner_1_Value As String = "",
                   Optional ByVal Owner_2_Value As String = "",
                   Optional ByVal Owner_3_Value As String = "",
                   Optional ByVal Owner_4_Value As String = "")
        ' The bare InitialPropertyBagValues in this argument list calls this class's private
        ' shared function, so every installation gets a fresh list of its five keys.
        MyBase.New(IManageDatasetCollections.CollectionNameTypes.ShortName, _
                   SystemTableData, _
                   InstallationClassUID, _
                   Owner_1_Value, _
                   Owner_2_Value, _
                   Owner_3_Value, _
                   Owner_4_Value, _
                   InitialPropertyBagValues)
    End Sub

    Public Const InstallationCode As String = "Installation Code"
    Public Const InstallationName As String = "Installation Name"
    Public Const InstallationVirtualIndicator As String = "Installation Virtual Indicator"
    Public Const InstallationCloseDate As String = "Installation Close Date"
    Public Const InstallationReportingComponentCode As String = "Installation Reporting Component Code"

    Private Shared Function InitialPropertyBagValues() As IList(Of KeyValuePair(Of String, String))
        Return New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)(InstallationCode, ""), _
                                                                  New KeyValuePair(Of String, String)(InstallationName, ""), _
                                                                  New KeyValuePair(Of String, String)(InstallationVirtualIndicator, ""), _
                                                                  New KeyValuePair(Of String, String)(InstallationCloseDate, ""), _
                                                                  New KeyValuePair(Of String, String)(InstallationReportingComponentCode, "")
                                                                  }
    End Function

End Class

''' <summary>
''' Site records are system-table items named with ShortName whose first owner is the installation
''' UID. Each new site gets a fourteen-key property bag plus address and location bags.
''' </summary>
Public Class SiteProperties
    Inherits DatasetCollectionSysemTables

    Public Const SitePropertiesClassUID As String = "P7 AddIn-SiteProperties"

    Public Sub New(ByVal SystemTableData As IHaveSystemTableAddInData,
                   ByVal InstallationPropertiesUID As String,
                   Optional ByVal PAVER_Site_UID As String = "",
                   Optional ByVal Owner_3_Value As String = "",
                   Optional ByVal Owner_4_Value As String = "")
        ' The installation UID becomes Owner_1 and the second parameter becomes Owner_2, so
        ' ExistingAddInRows lists only sites under that installation and owner value.
        MyBase.New(IManageDatasetCollections.CollectionNameTypes.ShortName, _
                   SystemTableData, _
                   SitePropertiesClassUID, _
                   InstallationPropertiesUID, _
                   PAVER_Site_UID, _
                   Owner_3_Value, _
                   Owner_4_Value, _
                   InitialPropertyBagValues)
    End Sub

    Public Const RPSUID As String = "RPSUID"
    Public Const SiteName As String = "Site Name"
    Public Const SiteCreationDate As String = "Site Creation Date"
    Public Const SitePrimaryActivityCode As String = "Site Primary Activity Code"
    Public Const SitePrimaryIndicator As String = "Site Primary Indicator"
    Public Const SiteOperationalStatusCode As String = "Site Operational Status Code"
    Public Const SiteReleaseDate As String = "Site Release Date"
    Public Const SiteCloseDate As String = "Site Close Date"
    Public Const SiteReportingComponentCode As String = "Site Reporting Component Code"
    Public Const CongressionalDistrictCode As String = "Congressional District Code"
    Public Const MetropolitanStatisticalAreaCode As String = "Metropolitan Statistical Area Code"
    Public Const SiteCode As String = "Site Code"
    Public Const EPARegionCode As String = "EPA Region Code"
    Public Const GSARegionCode As String = "GSA Region Code"

    ''' <summary>
    ''' Returns a new list on each call so that each SiteProperties instance gets its own copy.
    ''' </summary>
    Private Shared Function InitialPropertyBagValues() As IList(Of KeyValuePair(Of String, String))
        Return New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)(RPSUID, ""),
                                                                  New KeyValuePair(Of String, String)(SiteName, ""),
                                                                  New KeyValuePair(Of String, String)(SiteCreationDate, ""),
                                                                  New KeyValuePair(Of String, String)(SitePrimaryActivityCode, ""),
                                                                  New KeyValuePair(Of String, String)(SitePrimaryIndicator, ""),
                                                                  New KeyValuePair(Of String, String)(SiteOperationalStatusCode, ""),
                                                                  New KeyValuePair(Of String, String)(SiteReleaseDate, ""),
                                                                  New KeyValuePair(Of String, String)(SiteCloseDate, ""),
                                                                  New KeyValuePair(Of String, String)(SiteReportingComponentCode, ""),
                                                                  New KeyValuePair(Of String, String)(CongressionalDistrictCode, ""),
                                                                  New KeyValuePair(Of String, String)(MetropolitanStatisticalAreaCode, ""),
        New KeyValuePair(Of String, String)(SiteCode, ""),
                                                                  New KeyValuePair(Of String, String)(EPARegionCode, ""),
                                                                  New KeyValuePair(Of String, String)(GSARegionCode, "")}
    End Function

    ''' <summary>
    ''' Calls the base first so the schema copies and the main property bag come before the address
    ''' and location tables. The two extra table names must differ from PropertyBag and from any
    ''' schema table name, or Tables.Add throws.
    ''' </summary>
    Protected Overrides Function AddTables(ByVal DS As DataSet) As DataSet
        Dim returnDS = MyBase.AddTables(DS)
        returnDS.Tables.Add(CreatePropertyBagForAnAddress("SitePropertiesAddress"))
        returnDS.Tables.Add(CreateWGS84LocationPropertyBagTable("SitePropertiesLocation"))
        Return returnDS
    End Function

End Class

''' <summary>
''' Facility records are system-table items named with ShortName whose first owner is the site
''' properties UID. Each new facility gets a nine-key property bag plus address and location bags.
''' </summary>
Public Class FacilityProperties
    Inherits DatasetCollectionSysemTables

    Public Const FacilityPropertiesClassUID As String = "P7 AddIn-FacilityProperties"

    Public Sub New(ByVal SystemTableData As IHaveSystemTableAddInData,
                   ByVal SitePropertiesUID As String,
                   Optional ByVal PAVER_Facility_UID As String = "",
                   Optional ByVal Owner_3_Value As String = "",
                   Optional ByVal Owner_4_Value As String = "")
        ' The site properties UID becomes Owner_1, which links each facility row to its site in
        ' the same way that sites link to installations.
        MyBase.New(IManageDatasetCollections.CollectionNameTypes.ShortName, _
                   SystemTableData, _
                   FacilityPropertiesClassUID, _
                   SitePropertiesUID, _
                   PAVER_Facility_UID, _
                   Owner_3_Value, _
                   Owner_4_Value, _
                   InitialPropertyBagValues)
    End Sub

    Public Const RPUID As String = "RPUID"
    Public Const RPAName As String = "RPA Name"
    Public Const FacilityNumber As String = "Facility Number"
    Public Const LandAcquisitionTractIdentifier As String = "Land Acquisition Tract Identifier"
    Public Const RPAInterestTypeCode As String = "RPA Interest Type Code"
    Public Const RPPredominantDesignUseFACCode As String = "RP Predominant DesignUse FAC Code"
    Public Const RPAOperationalStatusCode As String = "RPAO perational Status Code"
    Public Const DisposalCompletionDate As String = "Disposal Completion Date"
    Public Const CongressionalDistrictCode As String = "Congressional District Code"

    ''' <summary>
    ''' Returns a new list on each call; the Name column's uniqueness in CreatePropertyBagTable
    ''' requires the keys in this list to be distinct.
    ''' </summary>
    Private Shared Function InitialPropertyBagValues() As IList(Of KeyValuePair(Of String, String))
        Return New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)(RPUID, ""),
                                                                    New KeyValuePair(Of String, String)(RPAName, ""),
                                                                    New KeyValuePair(Of String, String)(FacilityNumber, ""),
                                                                    New KeyValuePair(Of String, String)(LandAcquisitionTractIdentifier, ""),
                                                                    New KeyValuePair(Of String, String)(RPAInterestTypeCode, ""),
                                                                    New KeyValuePair(Of String, String)(RPPredominantDesignUseFACCode, ""),
                                                                    New KeyValuePair(Of String, String)(RPAOperationalStatusCode, ""),
                                                                    New KeyValuePair(Of String, String)(DisposalCompletionDate, ""),
                                                                    New KeyValuePair(Of String, String)(CongressionalDistrictCode, "")
                                                                    }
    End Function

    ''' <summary>
    ''' Same layout as SiteProperties.AddTables but with facility table names, so a facility item
    ''' holds its property bag, an address bag and a location bag.
    ''' </summary>
    Protected Overrides Function AddTables(ByVal DS As DataSet) As DataSet
        Dim returnDS = MyBase.AddTables(DS)
        returnDS.Tables.Add(CreatePropertyBagForAnAddress("FacilityPropertiesAddress"))
        returnDS.Tables.Add(CreateWGS84LocationPropertyBagTable("FacilityPropertiesLocation"))
        Return returnDS
    End Function

End Class

''' <summary>
''' Evaluation design projects are site-scoped series items named with ShortName. Because neither a
''' property bag nor a schema is passed, AddTables adds nothing and Create stores an empty DataSet.
''' </summary>
Public Class Evaluation_Design_Project
    Inherits DatasetCollectionInventorySeriesData

    Public Const EvaluationDesignProjectClassUID As String = "P7 AddIn-EvalDesignProject"

    Public Sub New(ByVal UID_Site As String,
                   ByVal SeriesData As IHaveInventoryAndSeriesAddInData,
                   Optional ByVal Owner_1_Value As String = "",
                   Optional ByVal Owner_2_Value As String = "",
                   Optional ByVal Owner_3_Value As String = "",
                   Optional ByVal Owner_4_Value As String = "")
        MyBase.New(IManageDatasetCollections.CollectionNameTypes.ShortName, _
                   UID_Site, _
                   SeriesData, _
                   EvaluationDesignProjectClassUID, _
                   Owner_1_Value, _
                   Owner_2_Value, _
                   Owner_3_Value, _
                   Owner_4_Value)
    End Sub

End Class

''' <summary>
''' System-table collection whose new items carry an empty table shaped like the
''' load-defect-criteria data.
''' </summary>
Public Class NamedHasLoadDefectCriteria
    Inherits DatasetCollectionSysemTables

    Public Sub New(ByVal NameType As IManageDatasetCollections.CollectionNameTypes,
                   ByVal SystemTableData As IHaveSystemTableAddInData,
                   ByVal DatasetClassUID As String,
                   ByVal Owner_1_Value As String,
                   Optional ByVal Owner_2_Value As String = "",
                   Optional ByVal Owner_3_Value As String = "",
                   Optional ByVal Owner_4_Value As String = "",
                   Optional ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String)) = Nothing,
                   Optional ByVal Schema As DataSet = Nothing)

        ' Stores the data source a second time so AddTables can query it; the base class keeps its
        ' own copy privately.
        MyBase.New(NameType, SystemTableData, DatasetClassUID, Owner_1_Value, Owner_2_Value, Owner_3_Value, Owner_4_Value, Nothing, Nothing)
        mSystemTableData = SystemTableData
    End Sub


    ''' <summary>
    ''' Asks the data source for its "LoadDefectCriteria" special dataset with an empty binding list
    ''' and clones the first table. Clone copies only columns and constraints, so the new item gets
    ''' the structure with no rows. The special dataset must have at least one table, or Tables(0)
    ''' throws.
    ''' </summary>
    Protected Overrides Function AddTables(ByVal DS As DataSet) As DataSet
        Dim RetDS = MyBase.AddTables(DS)
        Dim myBindings = New List(Of KeyValuePair(Of String, Object))
        Dim HasLoadDefectCriteriaTable = mSystemTableData.GetSpecialDataset("LoadDefectCriteria".ToString, myBindings, "")
        Dim table = HasLoadDefectCriteriaTable.Tables(0).Clone
        RetDS.Tables.Add(table)
        Return RetDS

    End Function

    Private mSystemTableData As IHaveSystemTableAddInData
End Class

''' <summary>
''' System-table collection whose new items carry an empty table shaped like the Measure Categories
''' table.
''' </summary>
Public Class NamedMeasureCategoryTable
    Inherits DatasetCollectionSysemTables

    Public Sub New(ByVal NameType As IManageDatasetCollections.CollectionNameTypes,
                   ByVal SystemTableData As IHaveSystemTableAddInData,
                   ByVal DatasetClassUID As String,
                   ByVal Owner_1_Value As String,
                   Optional ByVal Owner_2_Value As String = "",
                   Optional ByVal Owner_3_Value As String = "",
                   Optional ByVal Owner_4_Value As String = "",
                   Optional ByVal InitialPropertyBagValues As IList(Of KeyValuePair(Of String, String)) = Nothing,
                   Optional ByVal Schema As DataSet = Nothing)

        MyBase.New(NameType, SystemTableData, DatasetClassUID, Owner_1_Value, Owner_2_Value, Owner_3_Value, Owner_4_Value, Nothing, Nothing)
        mSystemTableData = SystemTableData
    End Sub


    ''' <summary>
    ''' The TOP 1 query fetches at most one row just to learn the table's columns. Clone then drops
    ''' that row, so the added table is empty even when Measure Categories has data.
    ''' </summary>
    Protected Overrides Function AddTables(ByVal DS As DataSet) As DataSet
        Dim RetDS = MyBase.AddTables(DS)
        Dim DefectCriteriaTable = mSystemTableData.GetData("SELECT TOP 1 * FROM [Measure Categories]")
        Dim table = DefectCriteriaTable.Tables(0).Clone
        RetDS.Tables.Add(table)
        Return RetDS

    End Function

    Private mSystemTableData As IHaveSystemTableAddInData
End Class

''' <summary>
''' Contract for one stored dataset: subclasses report whether it exists, save a DataSet and open
''' it. The members are protected and reached through the interface.
''' </summary>
Public MustInherit Class PersistentDatasetManager
    Implements IManagePersistentDatasets
    Protected MustOverride ReadOnly Property DatasetExists() As Boolean Implements IManagePersistentDatasets.DatasetExists
    Protected MustOverride Sub Save(ByVal DS As DataSet) Implements IManagePersistentDatasets.Save
    Protected MustOverride Function Open() As DataSet Implements IManagePersistentDatasets.Open

End Class

End Namespace
