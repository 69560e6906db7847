' Adapts an updatable add-in database into the IHaveBasicSMSData object that add-ins receive. The
' constructor wraps the database in an AddInDataManager and builds two nested helpers, one for
' inventory and series data and one for system table data. Both helpers share that manager and
' this add-in's UID, and most of their members forward calls to the manager with the UID
' prepended, which keeps stored rows scoped to the add-in. Built-in collections such as
' installations, site and facility properties, evaluation design projects and condition measures
' come from a second persistence object opened under the "P7 Builtin Add In Data" UID, unless this
' instance is itself for that UID.
Imports SMS04.ApplicationAddIns.DataManagement

Namespace ApplicationAddIns.Standalone.DataManagement
    '''<summary>
    '''Generic AddIn data management class for standalone version of the SMS addin data management
    '''</summary>
    ''' 
    Public Class StandaloneAddInDataManager
        Implements IHaveBasicSMSData

        ''' <summary>
        ''' AddInManager for database access for all sorts of basic data management
        ''' </summary>
        Private mInventoryAndSeriesAddInData As IHaveInventoryAndSeriesAddInData
        ''' <summary>
        ''' Built once in the constructor and handed out unchanged by the SystemTableAddInData
        ''' property.
        ''' </summary>
        Private mSystemTableAddnData As IHaveSystemTableAddInData
        ''' <summary>
        ''' Kept so the database can be released by Shutdown; the helpers never read this field.
        ''' </summary>
        Private mDB As IManageUpdatableAddInData
        ''' <summary>
        ''' Single manager shared by this class and both nested helpers, so all of their reads and
        ''' writes go to the same database.
        ''' </summary>
        Private mAddInManager As ISupplyAddInData

        ''' <summary>
        ''' UID_AddIn this data manager belongs to.
        ''' </summary>
        ''' <param name="UID_AddIn">UID AddIn identifyer</param>
        ''' <remarks>
        ''' Attention: When using this class keep in mind that multiple addins can use the class 
        '''   as mAddInDataManager = AddInManager(Parameters.ThisUID_AddIn, PermanentDB
        ''' So there is one shared instance for reporting 
        ''' </remarks>
        Public Sub New(ByVal UID_AddIn As String, ByVal DB As IManageUpdatableAddInDataForStandaloneAddIns)
            ' GetBuiltinData runs before the chained constructor, so the built-in persistence
            ' object exists by the time the helpers are built.
            Me.New(UID_AddIn, CType(DB, IManageUpdatableAddInData), GetBuiltinData(UID_AddIn, DB))
        End Sub

        'this is a little strange, the class is create but there is only access to it via the IHaveBasicSMSData interface supplied to AddIns by Host. 
        'so it may seem more logical to do as above, but then we would not be able to get the
        'hidden, internal create options.
        Public Sub New(ByVal UID_AddIn As String, ByVal DB As IManageUpdatableAddInData, ByVal BuiltinAddInData As IHaveSMSData)
            ' The fields are assigned in dependency order: the manager needs mDB, and both helpers
            ' need the manager.
            mDB = DB
            mAddInManager = New AddInDataManager(mDB)
            ' The shared-system-tables flag is read once here; the helper keeps that value, so
            ' later changes on the database are not seen. If BuiltinAddInData is Nothing, Nothing
            ' is passed on instead of reading a property from it.
            mSystemTableAddnData = New SystemTableDataInternal(mAddInManager, UID_AddIn, mDB.IsSharedSystemTables, (If(BuiltinAddInData Is Nothing, Nothing, BuiltinAddInData.SystemTableAddInData)))
            ' Same null guard as the line above, so the helper built for the built-in UID gets no
            ' built-in source.
            mInventoryAndSeriesAddInData = New InventoryAndSeriesDataInternal(mAddInManager, UID_AddIn, (If(BuiltinAddInData Is Nothing, Nothing, BuiltinAddInData.InventoryAndSeriesAddInData)))
        End Sub
        ''' <summary>
        ''' Returns Nothing only for the built-in UID. This stops the built-in store from opening a
        ''' second copy of itself and recursing.
        ''' </summary>
        Private Shared Function GetBuiltinData(ByVal UID_AddIn As String, ByVal DB As IManageUpdatableAddInDataForStandaloneAddIns) As IHaveSMSData
            ' The comparison is an exact, case-sensitive string match, so any other spelling of
            ' the UID would get its own built-in store.
            If UID_AddIn <> "P7 Builtin Add In Data" Then
                Return New StandalonePersistence("P7 Builtin Add In Data", DB)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Runs raw SQL through the shared manager; this method adds no add-in UID filter.
        ''' </summary>
        Protected Function OpenDataset(ByVal SQL As String) As DataSet
            Return mAddInManager.GetDataForAddIn(SQL)
        End Function

        ''' <summary>
        ''' Access to the inventory series DatasetCollections
        ''' </summary>
        ''' <remarks>
        ''' Functions in the class itself are used to access the AddInDatsetCollections
        ''' there are no properties in the class itself
        ''' yet the AddInDatsetCollections repsonds to the IHaveInventoryAndSeriesAddInData interface like always.
        ''' </remarks>
        Private ReadOnly Property InventoryAndSeriesAddInData() As IHaveInventoryAndSeriesAddInData Implements IHaveBasicSMSData.InventoryAndSeriesAddInData
            Get
                ' The helper is exposed only through the interface, because this property is
                ' Private and implements IHaveBasicSMSData.
                Return mInventoryAndSeriesAddInData
            End Get
        End Property

        ''' <summary>
        ''' Access to the SystemtTables AddInData
        ''' </summary>
        Private ReadOnly Property SystemTableAddInData() As IHaveSystemTableAddInData Implements IHaveBasicSMSData.SystemTableAddInData
            'simply return the subclass
            Get
                Return mSystemTableAddnData
            End Get
        End Property

        ''' <summary>
        ''' Only the database field is cleared. The manager and both helpers keep the references
        ''' they were given, so the objects already handed out are not disabled here.
        ''' </summary>
        Private Sub Shutdown() Implements IHaveBasicSMSData.Shutdown
            mDB = Nothing
        End Sub

        ''' <summary>
        ''' Base default is an empty name; derived classes that know the current dataset override
        ''' this.
        ''' </summary>
        Protected Overridable ReadOnly Property CurrentUserVisibleDatasetName() As String Implements IHaveBasicSMSData.CurrentUserVisibleDatasetName
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Base default is Nothing, so callers must treat Nothing as "no list available".
        ''' </summary>
        Public Overridable Function AvailableInventoryDatasets() As ListItemMembers Implements IHaveBasicSMSData.AvailableInventoryDatasets
            Return Nothing
        End Function

        ''' <summary>
        ''' Base default is Nothing; the standalone base has no current inventory.
        ''' </summary>
        Public Overridable Function CurrentInventoryUID() As String Implements IHaveBasicSMSData.CurrentInventoryUID
            Return Nothing
        End Function

#Region "IHaveInventoryAndSeriesAddInData"

        ''' <summary>
        ''' Inventory and series access to ADDIN data
        ''' </summary>
        Private Class InventoryAndSeriesDataInternal
            Implements IHaveInventoryAndSeriesAddInData

            ''' <summary>
            ''' Add-in UID passed as the first argument to every manager call below, so rows stay
            ''' separated per add-in.
            ''' </summary>
            Private mUID_AddIn As String
            Private mAddInManager As ISupplyAddInData
            ''' <summary>
            ''' Built-in source for collections and for the SQL Server flag; it is Nothing in the
            ''' helper created for the built-in UID itself.
            ''' </summary>
            Private mBuiltinAddInData As IHaveInventoryAndSeriesAddInData

            Public Sub New(ByVal AddInManager As ISupplyAddInData, ByVal UID_AddIn As String, ByVal BuiltinAddInData As IHaveInventoryAndSeriesAddInData)
                mAddInManager = AddInManager
                mUID_AddIn = UID_AddIn
                mBuiltinAddInData = BuiltinAddInData
            End Sub

            ''' <summary>
            ''' This is a precondition: the property reads from the built-in source, so it needs a
            ''' non-Nothing mBuiltinAddInData.
            ''' </summary>
            Private ReadOnly Property IsSQLServerData() As Boolean Implements IHaveEMSAddInData.IsSQLServerData
                Get
                    Return mBuiltinAddInData.IsSQLServerData
                End Get
            End Property

            ''' <summary>
            ''' The only name that BuiltinMainDatabaseAddInCollections recognises.
            ''' </summary>
            Public ReadOnly Property Evaluation_Design_Projects(ByVal UID_Site As String) As IManageDatasetCollections Implements IHaveInventoryAndSeriesAddInData.Evaluation_Design_Projects
                Get
                    Return BuiltinMainDatabaseAddInCollections("Evaluation_Design_Projects", UID_Site)
                End Get
            End Property

            ''' <summary>
            ''' The collection is built over the built-in source, not over this add-in's rows. The
            ''' owner arguments are accepted but not passed on. For example,
            ''' "Evaluation_Design_Projects" returns a new collection with four empty owners, and
            ''' any other name returns Nothing.
            ''' </summary>
            Protected Overridable ReadOnly Property BuiltinMainDatabaseAddInCollections(ByVal Whichone As String, ByVal UID_Site As String, Optional ByVal Owner_1_Value As String = "", Optional ByVal Owner_2_Value As String = "", Optional ByVal Owner_3_Value As String = "", Optional ByVal Owner_4_Value As String = "") As IManageDatasetCollections
                Get
                    Select Case Whichone
                        Case "Evaluation_Design_Projects"
                            ' Each read of the property builds a new collection object; callers
                            ' that need the same instance should keep it.
                            Return New Evaluation_Design_Project(UID_Site, mBuiltinAddInData, "", "", "", "")
                        Case Else
                            Return Nothing
                    End Select
                End Get

            End Property

            ''' <summary>
            ''' Implements DatasetCollection. The collection gets Me, so its create, read and update
            ''' calls route back through the forwarding methods of this helper under this add-in's
            ''' UID.
            ''' </summary>
            Private ReadOnly Property ItemByClassUID(ByVal ClassUID As String, ByVal UID_Site As String, ByVal NameType As IManageDatasetCollections.CollectionNameTypes, Optional ByVal Owner_1 As String = "", Optional ByVal Owner_2 As String = "", Optional ByVal Owner_3 As String = "", Optional ByVal Owner_4 As String = "") As IManageDatasetCollections Implements IHaveInventoryAndSeriesAddInData.DatasetCollection
                Get
                    Return New DatasetCollectionInventorySeriesData(NameType, UID_Site, Me, ClassUID, Owner_1, Owner_2, Owner_3, Owner_4, Nothing, Nothing)
                End Get
            End Property

            ''' <summary>
            ''' Maps the site, class name and four owners from Indices onto the manager's inventory
            ''' string call. UseThisRowUID defaults to empty; the manager decides what that means
            ''' and what the returned string holds.
            ''' </summary>
            Public Function CreateAddInData(ByVal Indices As AddInPersistenceIndices, ByVal StringValue As String, Optional ByVal UseThisRowUID As String = "") As String Implements IHaveInventoryAndSeriesAddInData.CreateAddInData
                With Indices
                    Return mAddInManager.CreateAddInDataInventoryString(mUID_AddIn, .UID_AddInSite, .UID_AddInClassName, .Owner_1, .Owner_2, .Owner_3, .Owner_4, StringValue, UseThisRowUID)
                End With
            End Function

            ''' <summary>
            ''' Dataset counterpart of the string overload above, with the same index mapping.
            ''' </summary>
            Public Function CreateAddInData(ByVal Indices As AddInPersistenceIndices, ByVal DS As System.Data.DataSet, Optional ByVal UseThisRowUID As String = "") As System.String Implements IHaveInventoryAndSeriesAddInData.CreateAddInData
                With Indices
                    Return mAddInManager.CreateAddInDataInventoryDataset(mUID_AddIn, .UID_AddInSite, .UID_AddInClassName, .Owner_1, .Owner_2, .Owner_3, .Owner_4, DS, UseThisRowUID)
                End With
            End Function

            ''' <summary>
            ''' Deletion is keyed by the add-in UID and the row UID, so another add-in's row with
            ''' the same RowUID is not addressed.
            ''' </summary>
            Public Sub DeleteAddInData(ByVal RowUID As String) Implements IHaveInventoryAndSeriesAddInData.DeleteAddInData
                mAddInManager.DeleteAddInDataInventory(mUID_AddIn, RowUID)
            End Sub

            ''' <summary>
            ''' Unlike most members here, this passes the SQL through with no add-in UID, so the
            ''' query itself must do any scoping.
            ''' </summary>
            Public Function GetData(ByVal SQL As String) As DataSet Implements IHaveInventoryAndSeriesAddInData.GetData
                Return mAddInManager.GetDataForAddIn(SQL)
            End Function

            Public Function GetDatasetByRowUID(ByVal RowUID As String) As DataSet Implements IHaveInventoryAndSeriesAddInData.GetDatasetByRowUID
                Return mAddInManager.GetDatasetByRowUID(mUID_AddIn, RowUID)
            End Function

            ''' <summary>
            ''' The owners are ByRef and passed on ByRef, so the manager can write owner values back
            ''' to the caller. The add-in UID is not passed here.
            ''' </summary>
            Public Function ItemData(ByVal RowUID As String, ByRef Owner_1 As String, ByRef Owner_2 As String, ByRef Owner_3 As String, ByRef Owner_4 As String) As System.Data.DataSet Implements IHaveInventoryAndSeriesAddInData.ItemData
                Return mAddInManager.ItemData(RowUID, Owner_1, Owner_2, Owner_3, Owner_4)
            End Function

            ''' <summary>
            ''' Looks up rows by site, class and owners; this is the read-side mirror of
            ''' CreateAddInData.
            ''' </summary>
            Public Function GetRowIndices(ByVal Indices As AddInPersistenceIndices) As DataSet Implements IHaveInventoryAndSeriesAddInData.GetRowIndices
                With Indices
                    Return mAddInManager.GetRowIndices(mUID_AddIn, .UID_AddInSite, .UID_AddInClassName, .Owner_1, .Owner_2, .Owner_3, .Owner_4)
                End With
            End Function

            Public Function GetStringByRowUID(ByVal RowUID As String) As String Implements IHaveInventoryAndSeriesAddInData.GetStringByRowUID
                Return mAddInManager.GetStringByRowUID(mUID_AddIn, RowUID)
            End Function

            ''' <summary>
            ''' Replaces a stored string value; the dataset overload below does the same for a
            ''' DataSet.
            ''' </summary>
            Public Sub UpdateAddInData(ByVal RowUID As String, ByVal StringValue As String) Implements IHaveInventoryAndSeriesAddInData.UpdateAddInData
                mAddInManager.UpdateAddInDataInventoryString(mUID_AddIn, RowUID, StringValue)
            End Sub

            Public Sub UpdateAddInData(ByVal RowUID As String, ByVal DS As System.Data.DataSet) Implements IHaveInventoryAndSeriesAddInData.UpdateAddInData
                mAddInManager.UpdateAddInDataInventoryDataset(mUID_AddIn, RowUID, DS)
            End Sub

            ''' <summary>
            ''' Changes one named field of an existing row; which names are valid is up to the
            ''' manager.
            ''' </summary>
            Public Sub UpdateRow(ByVal RowUID As String, ByVal WhichOne As String, ByVal NewValue As String) Implements IHaveInventoryAndSeriesAddInData.UpdateRow
                mAddInManager.UpdateAddInRowInventory(mUID_AddIn, RowUID, WhichOne, NewValue)
            End Sub

            Public Function GetAddInSiteIDs() As System.Collections.Generic.IList(Of String) Implements IHaveInventoryAndSeriesAddInData.GetAddInSiteIDs
                Return mAddInManager.GetAddInSiteIDs(mUID_AddIn)
            End Function

            ''' <summary>
            ''' Moves an existing row to another site without rewriting its stored value.
            ''' </summary>
            Public Sub UpdateSiteUID(ByVal RowUID As String, ByVal UID_AddInSiteNewValue As String) Implements IHaveInventoryAndSeriesAddInData.UpdateSiteUID
                mAddInManager.UpdateAddInSiteUID(mUID_AddIn, RowUID, UID_AddInSiteNewValue)
            End Sub

            ''' <summary>
            ''' Not served for inventory data: every call returns Nothing.
            ''' </summary>
            Public Function GetSpecialDataset(ByVal WhichOne As String, ByVal Options As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, Object)), ByVal WhichType As String) As DataSet Implements IHaveEMSAddInData.GetSpecialDataset
                Return Nothing
            End Function

        End Class
#End Region

#Region "System Table Calss"

        ''' <summary>
        ''' SystemTable data internal class.
        ''' </summary>
        Public Class SystemTableDataInternal
            Implements IHaveSystemTableAddInData
            Private mAddInManager As ISupplyAddInData
            Private mUID_AddIn As String
            ''' <summary>
            ''' Taken from the database at construction and reported through IsSharedSystemTables.
            ''' </summary>
            Private mIsShared As Boolean
            ''' <summary>
            ''' Source of condition measures and of the built-in system table collections. It is
            ''' Nothing in the instance built for the built-in UID.
            ''' </summary>
            Private mBuiltinAddInData As IHaveSystemTableAddInData
            Public Sub New(ByVal AddInManager As ISupplyAddInData, ByVal UID_AddIn As String, ByVal IsShared As Boolean, ByVal BuiltinAddInData As IHaveSystemTableAddInData)
                mAddInManager = AddInManager
                mUID_AddIn = UID_AddIn
                mIsShared = IsShared
                mBuiltinAddInData = BuiltinAddInData
            End Sub

            Private ReadOnly Property IsSQLServerData() As Boolean Implements IHaveEMSAddInData.IsSQLServerData
                Get
                    Return mBuiltinAddInData.IsSQLServerData
                End Get
            End Property

            ''' <summary>
            ''' Delegated completely to the built-in source; this helper keeps no measure data of
            ''' its own.
            ''' </summary>
            Protected Overridable ReadOnly Property ConditionMeasureExists(ByVal MeasureUniqueID As String) As Boolean Implements IHaveSystemTableAddInData.ConditionMeasureExists
                Get
                    Return mBuiltinAddInData.ConditionMeasureExists(MeasureUniqueID)
                End Get
            End Property

            Protected Overridable Sub AddConditionMeasure(ByVal MeasureUniqueID As String, ByVal Name As String, ByVal Description As String, ByVal MinimumValue As String, ByVal MaximumValue As String, ByVal PerfectValue As String, ByVal FailedValue As String, ByVal decreasesWithAge As Boolean, ByVal IsNumeric As Boolean, Optional ByVal DefaultValue As String = "", Optional ByVal IsDistress As Boolean = False, Optional ByVal IsConditionMeasure As Boolean = True, Optional ByVal Sys_CoClass As String = "", Optional ByVal SYS_Selected As Boolean = True, Optional ByVal additionalValues As IDictionary(Of String, String) = Nothing) Implements IProvideBuiltInSystemTableCollectionData.AddConditionMeasure
                ' This needs the built-in object to implement
                ' IProvideBuiltInSystemTableCollectionData as well, because the cast fails
                ' otherwise. All optional arguments are passed on unchanged.
                CType(mBuiltinAddInData, IProvideBuiltInSystemTableCollectionData).AddConditionMeasure(MeasureUniqueID, Name, Description, MinimumValue, MaximumValue, PerfectValue, FailedValue, decreasesWithAge, _
                                                                                                       IsNumeric, DefaultValue, IsDistress, IsConditionMeasure, Sys_CoClass, SYS_Selected, additionalValues)
            End Sub

            ''' <summary>
            ''' Goes straight to the built-in source, so updates change the built-in measure store,
            ''' not this add-in's rows.
            ''' </summary>
            Protected Overridable Sub UpdateConditionMeasure(ByVal MeasureUniqueID As String, ByVal Values As IDictionary(Of String, String)) Implements IProvideBuiltInSystemTableCollectionData.UpdateConditionMeasure
                mBuiltinAddInData.UpdateConditionMeasure(MeasureUniqueID, Values)
            End Sub

            ''' <summary>
            ''' Dispatches by name. "Installations" ignores all owners, while "SiteProperties" and
            ''' "FacilityProperties" pass owners 1 and 2 and blank owners 3 and 4. Any other name
            ''' returns Nothing.
            ''' </summary>
            Protected Overridable ReadOnly Property BuiltinSystemTables(ByVal Whichone As String, Optional ByVal Owner_1_Value As String = "", Optional ByVal Owner_2_Value As String = "", Optional ByVal Owner_3_Value As String = "", Optional ByVal Owner_4_Value As String = "") As IManageDatasetCollections
                Get
                    Select Case Whichone
                        Case "Installations"
                            Return New SMS04.ApplicationAddIns.DataManagement.InstallationData(mBuiltinAddInData, "", "", "", "")
                        Case "SiteProperties"
                            ' Owner 1 is the parent installation UID and owner 2 is the optional
                            ' site UID, as passed by the SiteProperties property.
                            Return New SMS04.ApplicationAddIns.DataManagement.SiteProperties(mBuiltinAddInData, Owner_1_Value, Owner_2_Value, "", "")
                        Case "FacilityProperties"
                            ' Owner 1 is the parent site-properties UID and owner 2 is the
                            ' optional facility UID, as passed by the FacilityProperties property.
                            Return New SMS04.ApplicationAddIns.DataManagement.FacilityProperties(mBuiltinAddInData, Owner_1_Value, Owner_2_Value, "", "")
                        Case Else
                            Return Nothing
                    End Select
                End Get

            End Property

            Public ReadOnly Property Installations() As IManageDatasetCollections Implements IHaveSystemTableAddInData.Installations
                Get
                    Return BuiltinSystemTables("Installations")
                End Get
            End Property

            Public ReadOnly Property SiteProperties(ByVal InstallationPropertiesUID As String, Optional ByVal PAVER_Site_UID As String = "") As IManageDatasetCollections Implements IHaveSystemTableAddInData.SiteProperties
                Get
                    Return BuiltinSystemTables("SiteProperties", InstallationPropertiesUID, PAVER_Site_UID)
                End Get
            End Property

            Public ReadOnly Property FacilityProperties(ByVal SitePropertiesUID As String, Optional ByVal PAVER_Facility_UID As String = "") As IManageDatasetCollections Implements IHaveSystemTableAddInData.FacilityProperties
                Get
                    Return BuiltinSystemTables("FacilityProperties", SitePropertiesUID, PAVER_Facility_UID)
                End Get
            End Property

            ''' <summary>
            ''' Same manager call as the inventory helper's ItemData; the owners are written back
            ''' through ByRef.
            ''' </summary>
            Public Function ItemData(ByVal RowUID As String, ByRef Owner_1 As String, ByRef Owner_2 As String, ByRef Owner_3 As String, ByRef Owner_4 As String) As System.Data.DataSet Implements IHaveSystemTableAddInData.ItemData
                Return mAddInManager.ItemData(RowUID, Owner_1, Owner_2, Owner_3, Owner_4)
            End Function

            Private ReadOnly Property ItemByClassUID(ByVal ClassUID As String, ByVal NameType As IManageDatasetCollections.CollectionNameTypes, Optional ByVal Owner_1 As String = "", Optional ByVal Owner_2 As String = "", Optional ByVal Owner_3 As String = "", Optional ByVal Owner_4 As String = "") As IManageDatasetCollections Implements IHaveSystemTableAddInData.DatasetCollection
                Get
                    ' The collection gets Me, so its operations use the system-table (ST)
                    ' forwarding methods below and not the inventory ones.
                    Return New DatasetCollectionSysemTables(NameType, Me, ClassUID, Owner_1, Owner_2, Owner_3, Owner_4, Nothing, Nothing)
                End Get
            End Property

            ''' <summary>
            ''' MeasureUniqueID defaults to "PCI". Single quotes are doubled before the value is
            ''' placed in the literal, so an input like O'Brien becomes O''Brien and the string
            ''' stays closed.
            ''' </summary>
            Protected ReadOnly Property ConditionCategories(Optional ByVal MeasureUniqueID As String = "PCI") As DataSet Implements IHaveSystemTableAddInData.ConditionCategories
                Get
                    Dim SQL As String = "SELECT Name, LowValue, SYS_Color, SYS_GraphColor, [SYS_Sort Order] " & _
                                   "FROM   dbo.[Measure Categories] WHERE (UID_MCMeasureUniqueID = '" & Replace(MeasureUniqueID, "'", "''") & "')"
                    ' This query runs through GetDataForAddIn, not GetSTDataForAddIn, which
                    ' GetData in this class uses.
                    Return mAddInManager.GetDataForAddIn(SQL)
                End Get
            End Property

            Private ReadOnly Property IsSharedSystemTables() As Boolean Implements IDescribeSystemTableData.IsSharedSystemTables
                Get
                    Return mIsShared
                End Get
            End Property

            ''' <summary>
            ''' System-table indices have no site, so only the class name and four owners reach the
            ''' manager.
            ''' </summary>
            Private Function CreateAddInData(ByVal Indices As AddInSystemTablePersistenceIndices, ByVal StringValue As String, Optional ByVal UseThisRowUID As String = "") As String Implements IHaveEMSAddInData(Of AddInSystemTablePersistenceIndices).CreateAddInData
                With Indices
                    Return mAddInManager.CreateAddInDataSTString(mUID_AddIn, .UID_AddInClassName, .Owner_1, .Owner_2, .Owner_3, .Owner_4, StringValue, UseThisRowUID)
                End With
            End Function

            ''' <summary>
            ''' Dataset counterpart of the string overload above, using the same index mapping.
            ''' </summary>
            Private Function CreateAddInData(ByVal Indices As AddInSystemTablePersistenceIndices, ByVal DS As System.Data.DataSet, Optional ByVal UseThisRowUID As String = "") As System.String Implements IHaveEMSAddInData(Of AddInSystemTablePersistenceIndices).CreateAddInData
                With Indices
                    Return mAddInManager.CreateAddInDataSTDataset(mUID_AddIn, .UID_AddInClassName, .Owner_1, .Owner_2, .Owner_3, .Owner_4, DS, UseThisRowUID)
                End With

            End Function

            ''' <summary>
            ''' From here on, each data member calls the ST variant of the manager method, which
            ''' keeps system-table rows apart from the inventory calls above.
            ''' </summary>
            Private Sub DeleteAddInData(ByVal RowUID As System.String) Implements IHaveEMSAddInData.DeleteAddInData
                mAddInManager.DeleteAddInDataST(mUID_AddIn, RowUID)
            End Sub

            ''' <summary>
            ''' Raw SQL is passed to the ST query path with no add-in UID added.
            ''' </summary>
            Private Function GetData(ByVal SQL As System.String) As DataSet Implements IHaveEMSAddInData.GetData
                Return mAddInManager.GetSTDataForAddIn(SQL)
            End Function

            Private Function GetDatasetByRowUID(ByVal RowUID As System.String) As DataSet Implements IHaveEMSAddInData.GetDatasetByRowUID
                Return mAddInManager.GetSTDatasetByRowUID(mUID_AddIn, RowUID)
            End Function

            ''' <summary>
            ''' Looks up system-table rows by class and owners; this is the read-side mirror of the
            ''' CreateAddInData overloads.
            ''' </summary>
            Private Function GetRowIndices(ByVal Indices As AddInSystemTablePersistenceIndices) As DataSet Implements IHaveEMSAddInData(Of AddInSystemTablePersistenceIndices).GetRowIndices
                With Indices
                    Return mAddInManager.GetSTRowIndices(mUID_AddIn, .UID_AddInClassName, .Owner_1, .Owner_2, .Owner_3, .Owner_4)
                End With
            End Function

            Private Function GetStringByRowUID(ByVal RowUID As System.String) As String Implements IHaveEMSAddInData.GetStringByRowUID
                Return mAddInManager.GetSTStringByRowUID(mUID_AddIn, RowUID)
            End Function

            Private Sub UpdateAddInData(ByVal RowUID As System.String, ByVal StringValue As String) Implements IHaveEMSAddInData.UpdateAddInData
                mAddInManager.UpdateAddInDataSTString(mUID_AddIn, RowUID, StringValue)
            End Sub

            Private Sub UpdateAddInData(ByVal RowUID As System.String, ByVal DS As System.Data.DataSet) Implements IHaveEMSAddInData.UpdateAddInData
                mAddInManager.UpdateAddInDataSTDataset(mUID_AddIn, RowUID, DS)
            End Sub

            Private Sub UpdateRow(ByVal RowUID As System.String, ByVal WhichOne As System.String, ByVal NewValue As System.String) Implements IHaveEMSAddInData.UpdateRow
                ' Changes one named field of a system-table row, keyed by add-in UID and row UID.
                mAddInManager.UpdateAddInRowSystemTables(mUID_AddIn, RowUID, WhichOne, NewValue)
            End Sub

            ''' <summary>
            ''' Not scoped by add-in UID; the manager returns the same real-property data to every
            ''' add-in.
            ''' </summary>
            Private Function GetRealPropertyData() As DataSet Implements IHaveSystemTableAddInData.GetRealPropertyData
                Return mAddInManager.GetRealPropertyData()
            End Function

            ''' <summary>
            ''' The Select has only Case Else, so every WhichOne returns Nothing.
            ''' </summary>
            Private Function GetSpecialDataset(ByVal WhichOne As String, ByVal Options As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, Object)), ByVal WhichType As String) As System.Data.DataSet Implements IHaveEMSAddInData.GetSpecialDataset
                Select Case WhichOne
                    Case Else
                        Return Nothing
                End Select
            End Function

        End Class

#End Region

        Private Sub ADDINStorageFunctionsUnitTests()
        End Sub

    End Class

End Namespace
