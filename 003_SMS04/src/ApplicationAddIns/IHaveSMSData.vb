Imports System.Data

Namespace ApplicationAddIns
    ''' <summary>
    ''' Actions are selected by a string name with ListItemMembers in and out. A misspelled name is
    ''' therefore caught only at run time, not at compile time.
    ''' </summary>
    Public Interface IHaveSMSData : Inherits IHaveBasicSMSData

        Enum PreferenceNames
            ShowEACondition
            ShowFODDISTIndex
            HasGeoSpatialInventorySampleData
            HasGeoSpatialDistressData
            HasGeoSpatialSampleData
            ChangeTrackingEnabled
            IsCompositeDatabase
            ShowRealProperty
        End Enum

        Enum TablurImportDataTypes
            Inventory
            Inspection
            WorkHistory
            WorkRequired
        End Enum

        Enum TabularImportTypes
            ValidateOnly
            ValidateAndImportIfAllOK
            ValidateAndImportOnlyValid
        End Enum


        Function PerformDatasetAction(ByVal WhichOne As String, ByVal Inputs As ListItemMembers, ByVal InputData As DataSet, _
                                      ByRef Outputs As ListItemMembers) As DataSet
        Sub PerformSimpleAction(ByVal WhichOne As String, ByVal Inputs As ListItemMembers, ByRef Outputs As ListItemMembers)
        Function TemporaryAddInTableExists(ByVal Whichone As String) As Boolean
        Function TemporaryAddInTableGet(ByVal Whichone As String) As DataSet
        ''' <summary>
        ''' overwrite is optional and defaults to True. Pass False explicitly when an existing table
        ''' must be kept.
        ''' </summary>
        Sub TemporaryAddInTableCreate(ByVal Whichone As String, ByVal DS As DataSet, Optional ByVal overwrite As Boolean = True)
        Sub TemporaryAddInTableDelete(ByVal Whichone As String)
        Function ValidateAndImportTabularData(ByVal TablurImportDataType As TablurImportDataTypes, ByVal TabularImportType As TabularImportTypes, ByVal ExternalData As DataSet) As DataSet
        ''' <summary>
        ''' Takes the same choices as the enum overload, but as text, so a bad value only surfaces
        ''' at run time.
        ''' </summary>
        Function ValidateAndImportTabularData(ByVal TablurImportDataType As String, ByVal TabularImportType As String, ByVal ExternalData As DataSet) As DataSet
        'Passes a database table row UID of the stringvalue table to the Data Portal.  Upon return the data portal will have replaced
        'the RowUID with the actual string.
        Function DecodeAddInData(ByVal stringToDecode As String) As String
        ReadOnly Property Selections() As IManageSelections
        ReadOnly Property ConnectionString() As String
        Property ConfigurationPreferences(ByVal Name As String) As String

    End Interface

    ''' <summary>
    ''' The three type parameters are constrained to the provider interfaces, so SystemTables
    ''' returns the concrete type without a cast.
    ''' </summary>
    Public Interface IHaveSMSData(Of SystemTableType As IProvideSystemTableData, InventoryType As ApplicationAddIns.IProvideInventoryData, SeriesDataType As IProvideTimeSeriesData)
        Inherits IHaveSMSData

        'The Desktop and Web versions of NBSI (hereafter called NBSI) each have a number of classes and methods that relate to 
        'managing the data but not how to display it.  In general these are centered around dealing with System Tables, the SQL
        'queries to manage these items and the actual database connection routines.
        'Desktop:
        'The VB6 version of the desktop is vastly different from the Modern WPF version of the desktop (hereafter called NBSI DP).  In
        'VB6 the cSMSDatabase class was cared for physical database access directly.  In the VB6 version there used to be a 
        'strong information tabularity that no longer exists.  A good example of this are ContourNumbers like the real ID and the EACondition.
        'In the Old VB6 GUI, editing these numbers was more complex than it needed to be and was fundamentally interwoven into the regular
        'data object.  In NBSI DP All information tabularity has been removed from the classes.
        ReadOnly Property SystemTables() As SystemTableType
        ReadOnly Property TimeSeriesData() As SeriesDataType

    End Interface
End Namespace
