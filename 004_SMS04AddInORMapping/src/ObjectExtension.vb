Imports SMS04.ApplicationAddIns
''' <summary>
''' An implementation of the Extension Model Data table.  
''' The 4 char(32) columns allow the data to be pivoted in a copy table (Storing the model information in a 4 column table associated with another model.
''' Model based data includes the Modelname, Modeltype, and UID of the runables.  Accessors in the base class provide type casting..
''' </summary>
Public MustInherit Class Object_Extension
 Private mRow As System.Data.DataRow
 
 Private mUID_Owner_1 As String
 Private mUID_Owner_2 As String
 Private mUID_Owner_3 As String
 Private mUID_Owner_4 As String
 Private mUID_Addin As String
 Private mUID_AddInClassName As String
 ''' <summary>
 ''' Extension constructor 
 ''' </summary>
 Public Sub New(ByVal RowUID As String _
             , ByVal Data As IOpenUpdatableDataView _
             , Optional ByVal TableName As String = "EMSAddInData" _
             , Optional ByVal RowUIDFieldName As String = "UID_EMSAddInData" _
             , Optional ByVal UID_Owner_1 As String = "UID_Owner_1" _
             , Optional ByVal UID_Owner_2 As String = "UID_Owner_2" _
             , Optional ByVal UID_Owner_3 As String = "UID_Owner_3" _
             , Optional ByVal UID_Owner_4 As String = "UID_Owner_4" _
             , Optional ByVal UID_AddInClassName As String = "UID_AddInClassName" _
             , Optional ByVal UID_Addin As String = "UID_Addin")
   _RowUniqueID = RowUID
   _DataSource = Data

   '  Values used in persistence
   _ExtensionTableName = TableName
   ' RowUID serves as both the row unique ID and the extension row UID.
   _ExtensionRowUID = RowUID

   mUID_Owner_1 = UID_Owner_1
   mUID_Owner_2 = UID_Owner_2
   mUID_Owner_3 = UID_Owner_3
   mUID_Owner_4 = UID_Owner_4
   mUID_AddInClassName = UID_AddInClassName

   '  Connect to the extension table
   _ExtensionUniqueIDFieldName = RowUIDFieldName
   ' Selects the rows whose add-in column equals RowUID. Single quotes in RowUID are doubled so
   ' the value stays inside the SQL string literal. Table and column names are only bracketed.
   _UDV = Data.OpenUpdatableDataView("SELECT * FROM [" & TableName & "] WHERE [" & UID_Addin & "] = '" & Replace(RowUID, "'", "''") & "'", TableName, "", "", "")
   Dim DT As System.Data.DataTable = UDV.Dataset.Tables(0)
   ' The first access for a RowUID creates its extension row with a fresh unique ID and writes it
   ' to the database immediately.
   If DT.Rows.Count = 0 Then
     'create the extension record
     Dim NewRow As System.Data.DataRow = DT.NewRow
     NewRow(RowUIDFieldName) = SMS04.ApplicationAddIns.AddInBase.MakeUniqueID
     NewRow(UID_Addin) = RowUID
     DT.Rows.Add(NewRow)
     Update() 'Update because code for read only access by word writes a model extension for result models.  In an update case, would be overwritten with the original data set in BeginDataUpdate
     ' Clears the pending state of the new row, so the dataset holds no changes for it after
     ' construction.
     DT.AcceptChanges()
   End If
   ' When several rows match, only the first one is used.
   mRow = DT.Rows(0)
 End Sub
 ''' <summary>
 ''' Must insure that the this row is only updated when assigned in an update or receiving a ROW update with each field assignment.
 ''' </summary>
 ''' <remarks>Updates occur if there are datachanges</remarks>
 Public Sub Update()
   ' GetChanges returns Nothing when the dataset has no pending changes, so the database is
   ' written only after some field has been assigned.
   Dim dschangesdaddins = UDV.Dataset.GetChanges()
   If Not dschangesdaddins Is Nothing Then UDV.Update()
 End Sub
#Region " Accessors "
 ''' <summary>
 ''' Access to (4) 32 char strings
 ''' </summary>
 Protected Property String_32_01() As String
   Get
     ' Each accessor uses the column name passed to the constructor, so one accessor can serve
     ' tables with different column layouts.
     Return AllowNull.StringValue(mRow(mUID_Owner_1))
   End Get
   Set(ByVal value As String)
     ' This changes only the in-memory row; nothing reaches the database until Update is called.
     mRow(mUID_Owner_1) = value
   End Set
 End Property
 Protected Property String_32_02() As String
   Get
     Return AllowNull.StringValue(mRow(mUID_Owner_2))
   End Get
   Set(ByVal value As String)
     mRow(mUID_Owner_2) = value
   End Set
 End Property
 Protected Property String_32_03() As String
   Get
     Return AllowNull.StringValue(mRow(mUID_Owner_3))
   End Get
   Set(ByVal value As String)
     mRow(mUID_Owner_3) = value
   End Set
 End Property
 Protected Property String_32_04() As String
   Get
     Return AllowNull.StringValue(mRow(mUID_Owner_4))
   End Get
   Set(ByVal value As String)
     mRow(mUID_Owner_4) = value
   End Set
 End Property
 Protected Property String_90() As String
   Get
     Return AllowNull.StringValue(mRow(mUID_AddInClassName))
   End Get
   Set(ByVal value As String)
     mRow(mUID_AddInClassName) = value
   End Set
 End Property

#End Region
#Region " Class dependent methods and variables "
 '  These are used for tagging the StudySummaryItem and updating the right table in the database

 '  Used to open a datasource that can update the extension table
 Protected ReadOnly Property UDV() As IAmAnUpdatableDataView
   Get
     Return _UDV
   End Get
 End Property
 Private _UDV As IAmAnUpdatableDataView

 '  Used for persistence -- Gets the appropriate UniqueID (based on the type of row that is being tagged)
 Protected ReadOnly Property RowUniqueID() As String
   Get
     Return _RowUniqueID
   End Get
 End Property
 Private _RowUniqueID As String

 '  Used to update the database with changes
 Protected ReadOnly Property DataSource() As IOpenUpdatableDataView
   Get
     Return _DataSource
   End Get
 End Property
 Private _DataSource As IOpenUpdatableDataView

 '  The name of the extension table
 Protected ReadOnly Property ExtensionTableName() As String
   Get
     Return _ExtensionTableName
   End Get
 End Property
 Private _ExtensionTableName As String

 '  The row UID for the extension table
 Protected ReadOnly Property ExtensionRowUID() As String
   Get
     Return _ExtensionRowUID
   End Get
 End Property
 Private _ExtensionRowUID As String

 '  The fieldname for the MapSMS_Element ID
 Protected ReadOnly Property ExtensionUniqueIDFieldName() As String
   Get
     Return _ExtensionUniqueIDFieldName
   End Get
 End Property
 Private _ExtensionUniqueIDFieldName As String

#End Region

End Class
''' <summary>
''' Object Extension Base Class
''' </summary>
Public MustInherit Class Object_Extension_ST
 Inherits Object_Extension
 ''' <summary>
 ''' Points the base class at the system table and its ST column names, so derived classes only
 ''' supply the RowUID and the data source.
 ''' </summary>
 Public Sub New(ByVal RowUID As String, ByVal Data As IOpenUpdatableDataView)
   MyBase.New(RowUID, Data, _
              "EMSAddInSystemTableData", _
              "UID_EMSAddInSTData", _
              "UID_STOwner_1", _
              "UID_STOwner_2", _
              "UID_STOwner_3", _
              "UID_STOwner_4", _
              "UID_AddInSTClassName", _
              "UID_STAddin")
 End Sub
End Class
