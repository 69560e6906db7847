' Defines how add-ins store and fetch their own data through a data portal. ISupplyAddInData
' offers two parallel families of calls, one for the inventory and one marked ST for the system
' tables. Each family stores either a plain string or a whole DataSet per row, found by add-in
' UID, class name and up to four owner keys, plus a site UID on the inventory side only. Create
' calls return the row UID that the get, update and delete calls then take.
' IManageUpdatableAddInData hands out views whose writes wait for Update, and
' IManageDatasetCollections exposes a named set of datasets that raises change notifications.
Namespace ApplicationAddIns.DataManagement

    Public Interface ISupplyAddInData
        'this gets data that is produced by a data portal that does not produce standard SMS 
        'datasets and information.  If a data portal is a custom data import, then this would be the route.
        Function GetDataForAddIn(ByVal SQL As String) As DataSet
        'This gets String data for the current selection.
        Function GetAddInStringData( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
             ByRef RowUID As String) As String
        'This gets Dataset data for the current selection.
        Function GetAddInDataset( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
             ByRef RowUID As String) As DataSet
        'Gets the index table from SMSIndexTable
        Function GetRowIndices( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String) As DataSet
        'Gets the Dataset stored in the stringvalue table
        Function GetDatasetByRowUID( _
            ByVal UID_Addin As String, _
            ByVal RowUID As String) As DataSet
        ''' <summary>
        ''' Looks a row up by row UID alone: the DataSet is returned, and the four ByRef owner
        ''' parameters let the call pass back the owner keys stored with that row.
        ''' </summary>
        Function ItemData(ByVal RowUID As String, _
    ByRef Owner_1 As String, _
    ByRef Owner_2 As String, _
    ByRef Owner_3 As String, _
    ByRef Owner_4 As String) As System.Data.DataSet
        'Gets the String stored in the stringvalue table
        Function GetStringByRowUID( _
            ByVal UID_Addin As String, _
            ByVal RowUID As String) As String
        ''' <summary>
        ''' Returns, as a list of strings, the site UIDs for one add-in; the inventory calls take
        ''' such a value as UID_AddInSite.
        ''' </summary>
        Function GetAddInSiteIDs(ByVal UID_Addin As String) As System.Collections.Generic.IList(Of String)
        ''' <summary>
        ''' The returned string is the row UID that the update, delete and ByRowUID calls later
        ''' take; UseThisRowUID lets the caller put forward the key to use.
        ''' </summary>
        Function CreateAddInDataInventoryDataset( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
            ByVal DS As DataSet, _
            ByVal UseThisRowUID As String) As String
        Function CreateAddInDataInventoryString( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
            ByVal StringValue As String, _
            ByVal UseThisRowUID As String) As String
        ''' <summary>
        ''' Once a row exists, the add-in UID and row UID are enough to address it, so the owner and
        ''' site keys are not needed to delete it.
        ''' </summary>
        Sub DeleteAddInDataInventory(ByVal UID_Addin As String, ByVal RowUID As String)
        Sub UpdateAddInDataInventoryDataset(ByVal UID_Addin As String, ByVal RowUID As String, ByVal DS As DataSet)
        Sub UpdateAddInDataInventoryString(ByVal UID_Addin As String, ByVal RowUID As String, ByVal StringValue As String)
        ''' <summary>
        ''' WhichOne names the single value of the row to change, and NewValue is always passed as a
        ''' string.
        ''' </summary>
        Sub UpdateAddInRowInventory(ByVal UID_Addin As String, ByVal RowUID As String, ByVal WhichOne As String, ByVal NewValue As String)
        ''' <summary>
        ''' Moves an existing row to another site by giving it a new UID_AddInSite, still addressed
        ''' by the same row UID.
        ''' </summary>
        Sub UpdateAddInSiteUID(ByVal UID_Addin As String, ByVal RowUID As String, ByVal UID_AddInSiteNewValue As String)
        ''' <summary>
        ''' System-table counterpart of GetAddInDataset: the same keys without UID_AddInSite, since
        ''' the ST calls take no site; RowUID is ByRef so the located row's key can come back.
        ''' </summary>
        Function GetSTAddInDataset( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
            ByRef RowUID As String) As DataSet
        Function GetStAddInStringData( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
            ByRef RowUID As String) As String
        ''' <summary>
        ''' System-table counterpart of UpdateAddInRowInventory, with the same WhichOne and NewValue
        ''' rules.
        ''' </summary>
        Sub UpdateAddInRowSystemTables(ByVal UID_Addin As String, ByVal RowUID As String, ByVal WhichOne As String, ByVal NewValue As String)
        ''' <summary>
        ''' System-table counterpart of GetDataForAddIn, taking a SQL string.
        ''' </summary>
        Function GetSTDataForAddIn(ByVal SQL As String) As DataSet
        Function GetSTDatasetByRowUID(ByVal UID_Addin As String, ByVal RowUID As String) As DataSet
        Function GetSTRowIndices( _
        ByVal UID_Addin As String, _
        ByVal UID_AddInClassName As String, _
        ByVal Owner_1 As String, _
        ByVal Owner_2 As String, _
        ByVal Owner_3 As String, _
        ByVal Owner_4 As String) As DataSet
        Function GetSTStringByRowUID(ByVal UID_Addin As String, ByVal RowUID As String) As String
        Function GetRealPropertyData() As System.Data.DataSet
        ''' <summary>
        ''' The system-table create calls mirror the inventory ones without UID_AddInSite and return
        ''' the row UID used by the ST get, update and delete calls.
        ''' </summary>
        Function CreateAddInDataSTDataset( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
            ByVal DS As DataSet, _
            ByVal UseThisRowUID As String) As String
        Function CreateAddInDataSTString( _
            ByVal UID_Addin As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String, _
            ByVal StringValue As String, _
            ByVal UseThisRowUID As String) As String
        Sub DeleteAddInDataST(ByVal UID_Addin As String, ByVal RowUID As String)
        Sub UpdateAddInDataSTDataset(ByVal UID_Addin As String, ByVal RowUID As String, ByVal DS As DataSet)
        Sub UpdateAddInDataSTString(ByVal UID_Addin As String, ByVal RowUID As String, ByVal StringValue As String)

    End Interface
    'An Updatable dataview holds on to the connection information for a dataset until the update method is called
    'by the client owning or using the datasource.  This is primarily intended for the work history designer 
    'so forms can directly bind to data but the data can only be written back when the ok button is pressed.
    'It is used there to avoid creating and destroying a template everytime the designer is shown and when
    'the designer would potentially abort on a cancel click.
    Public Interface IAmAnUpdatableAddInDataView
        ReadOnly Property Datasource() As DataView
        Sub Update()
    End Interface


    ''' <summary>
    ''' Each data call comes in two overloads: one addresses a single stored row by add-in UID and
    ''' row UID, the other uses site, class name and four owner keys, matching the keys of
    ''' ISupplyAddInData.
    ''' </summary>
    Public Interface IManageUpdatableAddInData
        Inherits IDescribeSystemTableData
        Function UpdatableDatasource(ByVal SQL As String, ByVal TableName As String, ByVal UID_Addin As String, ByVal RowUID As String) As IAmAnUpdatableAddInDataView
        Function UpdatableDatasource(ByVal SQL As String, ByVal TableName As String, ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String) As IAmAnUpdatableAddInDataView
        ''' <summary>
        ''' Plain read counterpart of UpdatableDatasource: the DataSet it returns has no Update path
        ''' back through this interface.
        ''' </summary>
        Function OpenDataset(ByVal SQL As String, ByVal UID_Addin As String, ByVal RowUID As String) As System.Data.DataSet
        Function OpenDataset(ByVal SQL As String, ByVal UID_Addin As String, _
            ByVal UID_AddInSite As String, _
            ByVal UID_AddInClassName As String, _
            ByVal Owner_1 As String, _
            ByVal Owner_2 As String, _
            ByVal Owner_3 As String, _
            ByVal Owner_4 As String) As System.Data.DataSet
        Sub logError(ByVal Text As String, ByVal ex As Exception)
    End Interface


    ''' <summary>
    ''' Inherits the standard collection and property change notifications, so a bound list can
    ''' refresh when items are created, renamed or deleted.
    ''' </summary>
    Public Interface IManageDatasetCollections
        Inherits System.Collections.Specialized.INotifyCollectionChanged
        Inherits System.ComponentModel.INotifyPropertyChanged
        ReadOnly Property AvailableItems() As ListItemMembers
        ''' <summary>
        ''' Same shape as ISupplyAddInData.ItemData: pass a row UID and get the DataSet, with the
        ''' owner keys returned ByRef.
        ''' </summary>
        Function ItemData(ByVal RowUID As String, ByRef Owner_1 As String, ByRef Owner_2 As String, ByRef Owner_3 As String, ByRef Owner_4 As String) As System.Data.DataSet
        Sub Delete(ByVal RowUID As String)
        Sub Update(ByVal RowUID As String, ByVal DS As System.Data.DataSet)
        ''' <summary>
        ''' Returns a string that Delete, Update and Rename then take as the row UID of the new
        ''' named dataset.
        ''' </summary>
        Function Create(ByVal Name As String) As String
        Sub Rename(ByVal DatasetRowUniqueID As String, ByVal NewName As String)
        ''' <summary>
        ''' NoName is the first member and so has the value 0, which is the value of any unset
        ''' variable of this type.
        ''' </summary>
        Enum CollectionNameTypes
            NoName
            ShortName
            LongName
        End Enum
    End Interface

End Namespace
