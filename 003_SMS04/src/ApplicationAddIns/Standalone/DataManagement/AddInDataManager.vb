' Stores add-in data as rows in a database table, each row identified by a unique ID and by
' add-in, site, class and four owner values, and carrying one text payload column that holds
' either a plain string or a DataSet serialized as XML with its schema. Public interface members
' choose one of two schema descriptors and then call shared private helpers. Those helpers build
' SQL text, fetch an updatable view from the injected store, edit rows through DataRowView and
' call Update to persist them. Dataset updates read the stored XML back into a DataSet and merge
' the caller's pending row changes into it by primary key. They then write the merged result back
' as XML.
Imports SMS04.ApplicationAddIns.DataManagement
Imports SMS04.ApplicationAddIns

Namespace ApplicationAddIns.Standalone.DataManagement
Public Class AddInDataManager
    Implements ISupplyAddInData
    ''' <summary>
    ''' The only data access object; every query, update and error log goes through it, and it is
    ''' set once in the constructor.
    ''' </summary>
    Private mDB As IManageUpdatableAddInData

    Sub New(ByVal DB As IManageUpdatableAddInData)
        mDB = DB
    End Sub

    ''' <summary>
    ''' Returns Nothing in every case and leaves the ByRef owner arguments as the caller passed
    ''' them.
    ''' </summary>
    Public Function ItemData(ByVal RowUID As String, ByRef Owner_1 As String, ByRef Owner_2 As String, ByRef Owner_3 As String, ByRef Owner_4 As String) As DataSet Implements ISupplyAddInData.ItemData
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects the single stored row for one add-in and row ID, wrapped in an updatable view so
    ''' callers can change or delete it and then call Update.
    ''' </summary>
    Private Function AddInDataByRowUID(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal RowUID As String) As IAmAnUpdatableAddInDataView
        Dim SQL$ = "SELECT * FROM [" & AddInSchema.Tablename & "] "
        ' Uses GetWhereClauseString, so an empty UID_Addin matches rows whose add-in column is
        ' empty or NULL.
        SQL &= " WHERE " & GetWhereClauseString(AddInSchema.UID_Addin, UID_Addin)
        ' Single quotes are doubled so the ID stays inside the SQL string literal; for example a'b
        ' becomes 'a''b'.
        SQL &= " AND " & AddInSchema.UniqueIDFieldName & " = '" & Replace(RowUID, "'", "''") & "' "
        Dim R = mDB.UpdatableDatasource(SQL, AddInSchema.Tablename, UID_Addin, RowUID)
        Return R
    End Function

    ''' <summary>
    ''' Returns an updatable view of every row whose identity columns match exactly. Here an empty
    ''' argument means the column must be blank, which differs from AddConditions, where an empty
    ''' value adds no filter at all.
    ''' </summary>
    Private Function AddInData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String) As IAmAnUpdatableAddInDataView
        Dim SQL$ = "SELECT * FROM [" & AddInSchema.Tablename & "] "
        SQL &= " WHERE " & GetWhereClauseString(AddInSchema.UID_Addin, UID_Addin)
        ' The site filter is added only when the schema names a site column, so a schema without
        ' one matches rows regardless of site.
        If AddInSchema.UID_AddInSite <> "" Then SQL &= " AND " & GetWhereClauseString(AddInSchema.UID_AddInSite, UID_AddInSite)
        SQL &= " AND " & GetWhereClauseString(AddInSchema.UID_Owner_1, Owner_1) &
               " AND " & GetWhereClauseString(AddInSchema.UID_AddInClassName, UID_AddInClassName) &
               " AND " & GetWhereClauseString(AddInSchema.UID_Owner_2, Owner_2) &
               " AND " & GetWhereClauseString(AddInSchema.UID_Owner_3, Owner_3) &
               " AND " & GetWhereClauseString(AddInSchema.UID_Owner_4, Owner_4)

        Return mDB.UpdatableDatasource(SQL, AddInSchema.Tablename, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4)
    End Function

    ''' <summary>
    ''' Builds one parenthesized equality test. An empty filter matches both '' and NULL, for
    ''' example "(Col = '' OR Col IS NULL) ", while "x'y" gives "(Col = 'x''y') ".
    ''' </summary>
    Private Function GetWhereClauseString(ByVal ColumnName As String, ByVal FilterValue As String) As String
        If FilterValue = "" Then
            GetWhereClauseString = String.Format("({0} = '' OR {0} IS NULL) ", ColumnName)
        Else
            GetWhereClauseString = String.Format("({0} = '{1}') ", ColumnName, Replace(FilterValue, "'", "''"))
        End If
    End Function

    ''' <summary>
    ''' Always appends a new row, even when rows with the same identity values already exist, and
    ''' returns the row ID that was used. An empty UseThisRowUID makes it generate an ID with
    ''' MakeUniqueID.
    ''' </summary>
    Private Function CreateAddInData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal StringValue As String, ByVal UseThisRowUID As String) As String
        Dim RowUID As String
        If UseThisRowUID = "" Then
            RowUID = SMS04.ApplicationAddIns.AddInBase.MakeUniqueID()
        Else
            RowUID = UseThisRowUID
        End If
        ' The matching set is queried only to get an updatable view that the new row can be added
        ' to; the existing rows in it are not changed.
        Dim DV = AddInData(AddInSchema, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4)

        Dim DRV = DV.Datasource.AddNew()

        DRV(AddInSchema.UniqueIDFieldName) = RowUID
        DRV(AddInSchema.UID_Addin) = UID_Addin
        If AddInSchema.UID_AddInSite <> "" Then DRV(AddInSchema.UID_AddInSite) = UID_AddInSite
        DRV(AddInSchema.UID_AddInClassName) = UID_AddInClassName
        DRV(AddInSchema.UID_Owner_1) = Owner_1
        DRV(AddInSchema.UID_Owner_2) = Owner_2
        DRV(AddInSchema.UID_Owner_3) = Owner_3
        DRV(AddInSchema.UID_Owner_4) = Owner_4
        DRV(AddInSchema.AddInData) = StringValue
        ' EndEdit commits the new row into the view before Update sends it to the database.
        DRV.EndEdit()
        DRV = Nothing

        DV.Update()

        Return RowUID
    End Function

    ''' <summary>
    ''' Checks the tables before the DataSet is serialized. Every table needs at least one primary
    ''' key column and a name that is unique ignoring case, because later dataset updates match
    ''' tables by name and rows by key.
    ''' </summary>
    Private Function CreateAddInData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal DS As DataSet, ByVal UseThisRowUID As String) As String
        Dim TableNames As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
        For Each DT As DataTable In DS.Tables
            ' Any table with no key columns is rejected before anything is written.
            If DT.PrimaryKey Is Nothing Or (DT.PrimaryKey IsNot Nothing AndAlso DT.PrimaryKey.Count = 0) Then
                Throw New Exception("Add In Tables must have a primary key: " & DT.TableName & " does not.")
            End If
            ' The comparison ignores case, so tables named Items and ITEMS would be rejected as
            ' duplicates.
            If TableNames.Contains(DT.TableName) Then
                Throw New Exception("Table names for Add In Data must be distinct: " & DT.TableName)
            End If
            TableNames.Add(DT.TableName)
        Next
        ' DS2xml calls AcceptChanges on the caller's DataSet, so its pending row states are
        ' cleared as a side effect.
        Return CreateAddInData(AddInSchema, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, DS2xml(DS), UseThisRowUID)
    End Function
    ''' <summary>
    ''' Works as an upsert on the identity columns. If no row matches, or ForceCreateNewRecord is
    ''' set, a new row with a fresh ID is added. Otherwise only the payload of the first matching
    ''' row is overwritten.
    ''' </summary>
    Private Sub SaveAddInStringData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal StringValue As String, ByVal ForceCreateNewRecord As Boolean)
        Dim DV = AddInData(AddInSchema, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4)
        With DV.Datasource
            If .Count = 0 Or ForceCreateNewRecord Then
                Dim DRV = .AddNew()
                DRV(AddInSchema.UniqueIDFieldName) = AddInBase.MakeUniqueID()
                DRV(AddInSchema.UID_Addin) = UID_Addin
                If AddInSchema.UID_AddInSite <> "" Then DRV(AddInSchema.UID_AddInSite) = UID_AddInSite
                DRV(AddInSchema.UID_AddInClassName) = UID_AddInClassName
                DRV(AddInSchema.UID_Owner_1) = Owner_1
                DRV(AddInSchema.UID_Owner_2) = Owner_2
                DRV(AddInSchema.UID_Owner_3) = Owner_3
                DRV(AddInSchema.UID_Owner_4) = Owner_4
                DRV(AddInSchema.AddInData) = StringValue
                DRV.EndEdit()
                DRV = Nothing
            Else
                ' With several matching rows, only the first row in the view is changed; the query
                ' has no ORDER BY, so which row comes first is not fixed by this code.
                .Item(0)(AddInSchema.AddInData) = StringValue
            End If
        End With
        DV.Update()
    End Sub

    ''' <summary>
    ''' Reads the payload and row ID from the first row of the view. If the view is empty it returns
    ''' "" and leaves RowUID as the caller passed it, so callers cannot use RowUID alone to tell
    ''' whether a row was found.
    ''' </summary>
    Private Function GetAddInStringData(ByVal DV As IAmAnUpdatableAddInDataView, ByVal AddInSchema As AddInSchema.FieldNames, ByRef RowUID As String) As String
        With DV.Datasource
            If .Count > 0 Then
                Dim DRV As DataRowView = .Item(0)
                RowUID = DRV(AddInSchema.UniqueIDFieldName).ToString
                Return DRV(AddInSchema.AddInData).ToString
            Else
                Return ""
            End If
        End With
    End Function

    ''' <summary>
    ''' Runs the exact-match query from AddInData and passes the resulting view to the overload
    ''' above.
    ''' </summary>
    Private Function GetAddInStringData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByRef RowUID As String) As String
        Return GetAddInStringData(AddInData(AddInSchema, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4), AddInSchema, RowUID)
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty string and also for any text that ReadXml cannot parse, so
    ''' callers see a missing payload and a non-XML string payload the same way.
    ''' </summary>
    Private Function GetAddInDataset(ByVal XML As String) As DataSet
        If XML = "" Then Return Nothing
        Try
            Dim SR As New System.IO.StringReader(XML)
            Dim DS As New DataSet
            DS.ReadXml(SR)
            ' Rows loaded by ReadXml are in the Added state; AcceptChanges marks them Unchanged so
            ' they act as the stored baseline.
            DS.AcceptChanges()
            Return DS
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Merges the caller's pending changes into the dataset stored in the addressed row. If the
    ''' stored payload cannot be read as XML, the payload is replaced with DS serialized in full.
    ''' When no row has that ID nothing is written, although Update is still called.
    ''' </summary>
    Private Sub UpdateAddInData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal RowUID As String, ByVal DS As DataSet)
        Dim DV = AddInDataByRowUID(AddInSchema, UID_Addin, RowUID)
        With DV.Datasource
            If .Count > 0 Then
                Dim ExistingData As DataSet = GetAddInDataset(.Item(0)(AddInSchema.AddInData).ToString)
                If ExistingData IsNot Nothing Then
                    ' UpdateAddInDS changes ExistingData in place and returns it serialized.
                    Dim xml = UpdateAddInDS(ExistingData, DS)
                    .Item(0)(AddInSchema.AddInData) = xml
                Else
                    .Item(0)(AddInSchema.AddInData) = DS2xml(DS)
                End If
            End If
        End With
        DV.Update()
    End Sub

    ''' <summary>
    ''' Overwrites the payload of the addressed row with the string as given, without merging; if no
    ''' row has that ID, nothing changes.
    ''' </summary>
    Private Sub UpdateAddInData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal RowUID As String, ByVal StringValue As String)
        Dim DV = AddInDataByRowUID(AddInSchema, UID_Addin, RowUID)
        With DV.Datasource
            If .Count > 0 Then .Item(0)(AddInSchema.AddInData) = StringValue
        End With
        DV.Update()
    End Sub

    Private Sub DeleteAddInData(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal RowUID As String)
        DeleteAddInData(AddInDataByRowUID(AddInSchema, UID_Addin, RowUID))
    End Sub

    ''' <summary>
    ''' Marks every row in the view as deleted, then a single Update call removes them from the
    ''' database.
    ''' </summary>
    Private Sub DeleteAddInData(ByVal WhichData As IAmAnUpdatableAddInDataView)
        With WhichData
            For Each DRV As DataRowView In .Datasource
                DRV.Delete()
            Next
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Builds an exact-match lookup on add-in and row ID. Unlike GetWhereClauseString there is no
    ''' NULL case, so an empty UID_Addin matches only rows holding ''.
    ''' </summary>
    Private Function RowUIDsql(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal AddIn_RowUniqueID As String) As String
        Return "SELECT * FROM [" & AddInSchema.Tablename & "] WHERE " & AddInSchema.UID_Addin & " = '" & Replace(UID_Addin, "'", "''") & "' AND " & AddInSchema.UniqueIDFieldName & " = '" & Replace(AddIn_RowUniqueID, "'", "''") & "'"
    End Function


    ''' <summary>
    ''' Returns a read-only dataset of the row ID and identity columns, without the payload column.
    ''' Empty or "$BLANK$" arguments act as wildcards here, so these filters are looser than the
    ''' ones in AddInData.
    ''' </summary>
    Private Function GetRowIndices(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal AddIn_BlankFieldValue As String) As DataSet
        Dim SQL$ = AddInSchema.UniqueIDFieldName
        ' The site column appears in the select list only when the schema names one, matching the
        ' rule used in AddInData.
        If AddInSchema.UID_AddInSite <> "" Then SQL &= ", " & AddInSchema.UID_AddInSite
        SQL &= ", " & AddInSchema.UID_AddInClassName & ", " &
                    AddInSchema.UID_Owner_1 & ", " &
                    AddInSchema.UID_Owner_2 & ", " &
                    AddInSchema.UID_Owner_3 & ", " &
                    AddInSchema.UID_Owner_4

        SQL = "SELECT " & SQL & " FROM [" & AddInSchema.Tablename & "] "
        AddConditions(AddInSchema, SQL, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, AddIn_BlankFieldValue)
        Return mDB.OpenDataset(SQL, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4)
    End Function


    ''' <summary>
    ''' The add-in filter is always applied, even when UID_Addin is empty. Each of the other six
    ''' filters is added by AddCondition only when it has a usable value.
    ''' </summary>
    Private Sub AddConditions(ByVal AddInSchema As AddInSchema.FieldNames, ByRef SQL As String, ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal AddIn_BlankFieldValue As String)
        SQL &= " WHERE " & AddInSchema.UID_Addin & " = '" & Replace(UID_Addin, "'", "''") & "'"
        AddCondition(SQL, AddInSchema.UID_AddInSite, UID_AddInSite, AddIn_BlankFieldValue)
        AddCondition(SQL, AddInSchema.UID_AddInClassName, UID_AddInClassName, AddIn_BlankFieldValue)
        AddCondition(SQL, AddInSchema.UID_Owner_1, Owner_1, AddIn_BlankFieldValue)
        AddCondition(SQL, AddInSchema.UID_Owner_2, Owner_2, AddIn_BlankFieldValue)
        AddCondition(SQL, AddInSchema.UID_Owner_3, Owner_3, AddIn_BlankFieldValue)
        AddCondition(SQL, AddInSchema.UID_Owner_4, Owner_4, AddIn_BlankFieldValue)
    End Sub

    Private Sub AddCondition(ByRef SQL As String, ByVal FieldName As String, ByVal FieldValue As String, ByVal AddIn_BlankFieldValue As String)
        ' A condition is skipped when the schema has no such column or the value is "" or
        ' "$BLANK$"; only the literal "$BLANK$" is compared here. For example, Owner_2 = "$BLANK$"
        ' leaves Owner_2 unfiltered.
        If FieldName <> "" AndAlso FieldValue <> "$BLANK$" And FieldValue <> "" Then
            SQL &= " AND " & FieldName & " = '" & Replace(FieldValue, "'", "''") & "' "
        End If
    End Sub

    ''' <summary>
    ''' Turns stored XML back into a DataSet; empty or unreadable text gives Nothing, and loaded
    ''' rows are marked Unchanged.
    ''' </summary>
    Private Function GetDatasetByRowUID(ByVal xml As String) As DataSet
        Dim DS As DataSet = Nothing
        If xml = "" Then Return Nothing
        Try
            Dim SR As New System.IO.StringReader(xml)
            DS = New DataSet
            DS.ReadXml(SR)
            DS.AcceptChanges()
        Catch ex As Exception
            Return Nothing
        End Try
        Return DS
    End Function

    ''' <summary>
    ''' Reads one field from the first row of the first table and returns "" when that table has no
    ''' rows.
    ''' </summary>
    Private Function GetStringByRowUID(ByVal DS As DataSet, ByVal FieldName As String) As String
        Dim DT = DS.Tables(0)
        If DT.Rows.Count = 0 Then
            Return ""
        Else
            Return DT.Rows(0).Item(FieldName).ToString
        End If
    End Function


    Private Function GetStringByRowUID(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal RowUID As String) As String
        ' Looks up the row by exact add-in and row ID and returns its payload text.
        Return GetStringByRowUID(mDB.OpenDataset(RowUIDsql(AddInSchema, UID_Addin, RowUID), UID_Addin, RowUID), AddInSchema.AddInData)
    End Function

    ''' <summary>
    ''' Only the table name is bracketed; the query returns every column and row.
    ''' </summary>
    Private Function RealPropertySQL(ByVal TableName$) As String
        RealPropertySQL = "SELECT * FROM [" & TableName & "]"
    End Function

    ''' <summary>
    ''' Writes with XmlWriteMode.WriteSchema so the inline schema travels with the data, which lets
    ''' ReadXml rebuild column types and constraints such as primary keys when the payload is read
    ''' back.
    ''' </summary>
    Private Function DS2xml(ByVal DS As DataSet) As String
        ' AcceptChanges first, so rows that are still marked deleted are removed and the XML holds
        ' only current rows, without change-tracking state.
        DS.AcceptChanges()
        Dim M As New System.IO.MemoryStream, SB As New System.Text.StringBuilder
        DS.WriteXml(M, XmlWriteMode.WriteSchema)
        M.Position = 0
        SB.Append(New System.IO.StreamReader(M).ReadToEnd)
        Return SB.ToString
    End Function

    ''' <summary>
    ''' Merges table by table. A table that already exists by name gets row-level changes through
    ''' UpdateAddInTbl, and a new table is added as a copy, so DS itself is not moved into
    ''' ExistingDS.
    ''' </summary>
    Private Function UpdateAddInDS(ByVal ExistingDS As DataSet, ByVal Ds As DataSet) As String
        For Each dt As DataTable In Ds.Tables
            If ExistingDS.Tables.Contains(dt.TableName) Then
                Dim tblExisting = ExistingDS.Tables(dt.TableName)
                UpdateAddInTbl(tblExisting, dt)
            Else
                ' A DataTable can belong to only one DataSet, so a copy is added instead of the
                ' caller's table.
                ExistingDS.Tables.Add(dt.Copy)
            End If
        Next
        ' Commits the merge, so deleted rows are dropped before serialization.
        ExistingDS.AcceptChanges()
        Return DS2xml(ExistingDS)
    End Function

    ''' <summary>
    ''' Joins the key values with "|", for example key columns holding 7 and "A" give "7|A". A
    ''' deleted row's current values cannot be read, so its Original version is used.
    ''' </summary>
    Private Function KeyFromRow(ByVal R As DataRow, ByVal PrimaryKey As DataColumn()) As String
        Dim L As New List(Of String)
        For Each dc As DataColumn In PrimaryKey
            If R.RowState = DataRowState.Deleted Then
                L.Add(R(dc.ColumnName, DataRowVersion.Original).ToString)
            Else
                L.Add(R(dc.ColumnName).ToString)
            End If
        Next
        Return String.Join("|", L)
    End Function

    ''' <summary>
    ''' Applies the Added, Deleted and Modified rows of tblModified to tblExisting, matching rows by
    ''' primary key. The existing table's key is preferred, and the modified table's key is used
    ''' only when the existing one is Nothing.
    ''' </summary>
    Private Sub UpdateAddInTbl(ByVal tblExisting As DataTable, ByVal tblModified As DataTable)
        Dim PK As DataColumn()

        If tblExisting.PrimaryKey IsNot Nothing Then
            PK = tblExisting.PrimaryKey
        ElseIf tblModified.PrimaryKey IsNot Nothing Then
            PK = tblModified.PrimaryKey
        Else
            Throw New Exception("Add In Table update requires a primary key for: " & tblExisting.TableName)
        End If
        ' The error is raised when the chosen key has no columns, for example when the stored
        ' table has an empty key array.
        If PK.Count <= 0 Then
            Throw New Exception("Add In Table update requires a primary key with count >0 for: " & tblExisting.TableName)
        End If

        ' Columns that exist only in the modified table are added to the stored table first, so
        ' the row copies further down can find them.
        For Each dc As DataColumn In tblModified.Columns
            If Not tblExisting.Columns.Contains(dc.ColumnName) Then
                Try
                    Dim newColumn = New DataColumn(dc.ColumnName, dc.DataType)
                    tblExisting.Columns.Add(newColumn)

                    newColumn.Caption = dc.Caption
                    newColumn.AllowDBNull = dc.AllowDBNull
                    newColumn.AutoIncrement = dc.AutoIncrement
                    newColumn.AutoIncrementSeed = dc.AutoIncrementSeed
                    newColumn.AutoIncrementStep = dc.AutoIncrementStep
                    newColumn.ColumnMapping = dc.ColumnMapping
                    newColumn.DateTimeMode = dc.DateTimeMode
                    newColumn.DefaultValue = dc.DefaultValue
                    newColumn.MaxLength = dc.MaxLength
                    ' The column is added before its ordinal is set, because SetOrdinal only works
                    ' on a column that already belongs to the table.
                    newColumn.SetOrdinal(dc.Ordinal)
                    newColumn.ReadOnly = dc.ReadOnly
                    newColumn.Site = dc.Site
                    newColumn.Unique = dc.Unique
                Catch ex As Exception
                    ' e.g. this property combination is invalid: Column AutoIncrementStep: Specified step value can not be set at 'AutoIncrement = false'.
                End Try
            End If
        Next

        ' The lookup ignores case, so the keys "a|1" and "A|1" are the same. If the stored table
        ' holds two rows whose keys differ only by case, Add throws here.
        Dim existingRowsByKey As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
        For Each R As DataRow In tblExisting.Rows
            existingRowsByKey.Add(KeyFromRow(R, PK), R)
        Next

        ' GetChanges returns Nothing when the modified table has no pending changes; in that case
        ' the stored table is left with only the columns added above.
        If tblModified.GetChanges IsNot Nothing Then
            For Each R As DataRow In tblModified.GetChanges.Rows
                Select Case R.RowState
                    Case DataRowState.Added
                        Dim K = KeyFromRow(R, PK)
                        Dim NewRowExisting As DataRow
                        ' An Added row whose key is already stored leaves the stored row as it is
                        ' instead of creating a duplicate.
                        If existingRowsByKey.ContainsKey(K) Then
                            NewRowExisting = existingRowsByKey(K)
                        Else
                            NewRowExisting = tblExisting.NewRow
                            With NewRowExisting
                                For Each dc As DataColumn In tblExisting.Columns
                                    ' Values are copied for every column of the stored table,
                                    ' which by now includes every column of the modified table.
                                    .Item(dc.ColumnName) = R(dc.ColumnName)
                                Next
                            End With
                            tblExisting.Rows.Add(NewRowExisting)
                        End If
                    Case DataRowState.Deleted
                        Dim K = KeyFromRow(R, PK)
                        ' A Deleted or Modified row must already exist by key in the stored table,
                        ' or this dictionary lookup throws.
                        Dim RowExisting = existingRowsByKey(K)
                        RowExisting.Delete()
                    Case DataRowState.Modified
                        Dim K = KeyFromRow(R, PK)
                        Dim RowExisting As DataRow = existingRowsByKey(K)
                        With RowExisting
                            For Each dc As DataColumn In tblExisting.Columns
                                .Item(dc.ColumnName) = R(dc.ColumnName)
                            Next
                        End With
                End Select
            Next
            ' Clears the pending changes on the caller's table, so passing the same DataSet again
            ' does not apply them twice.
            tblModified.AcceptChanges()
        End If
    End Sub


    ''' <summary>
    ''' Sets one column of the addressed row to NewValue, with the column chosen by name in
    ''' WhichOne. An error during assignment or Update is logged through the store and not passed to
    ''' the caller, and nothing happens if no row has that ID.
    ''' </summary>
    Private Sub UpdateAddIn(ByVal AddInSchema As AddInSchema.FieldNames, ByVal UID_Addin As String, ByVal AddIn_RowUniqueID As String, ByVal WhichOne$, ByVal NewValue$)
        Dim SQL$ = RowUIDsql(AddInSchema, UID_Addin, AddIn_RowUniqueID)
        Dim DV = mDB.UpdatableDatasource(SQL, AddInSchema.Tablename, UID_Addin, AddIn_RowUniqueID)
        If DV.Datasource.Count > 0 Then
            Try
                DV.Datasource.Item(0).Item(WhichOne) = NewValue
                DV.Update()
            Catch ex As Exception
                mDB.logError("UpdateAddIn " & AddInSchema.Tablename & " " & WhichOne, ex)
            End Try
        End If
    End Sub


#Region "AddIn Schema - data array"
    Private Function GetAddInStringData(ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByRef RowUID As String) As String Implements ISupplyAddInData.GetAddInStringData
        ' The same lookup as the private overload, always on the EMSAddInData schema.
        Return GetAddInStringData(AddInSchema.EMSAddInData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, RowUID)
    End Function

    Private Function GetAddInDataset(ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByRef RowUID As String) As DataSet Implements ISupplyAddInData.GetAddInDataset
        ' Returns Nothing when no row matches, because GetAddInStringData then returns "".
        Return GetAddInDataset(GetAddInStringData(UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, RowUID))
    End Function

    Private Function GetRowIndices(ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String) As DataSet Implements ISupplyAddInData.GetRowIndices
        ' "$BLANK$" is passed as the blank marker, so empty or "$BLANK$" arguments leave those
        ' columns unfiltered.
        Return GetRowIndices(AddInSchema.EMSAddInData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, "$BLANK$")
    End Function

    Private Function GetDatasetByRowUID(ByVal UID_Addin As String, ByVal RowUID As String) As DataSet Implements ISupplyAddInData.GetDatasetByRowUID
        ' The payload is fetched by exact row ID and parsed; Nothing is returned for an empty or
        ' unreadable payload.
        Return GetDatasetByRowUID(GetStringByRowUID(UID_Addin, RowUID))
    End Function

    Private Function GetStringByRowUID(ByVal UID_Addin As String, ByVal RowUID As String) As String Implements ISupplyAddInData.GetStringByRowUID
        ' Same as the private schema-taking overload, fixed to the EMSAddInData schema.
        Return GetStringByRowUID(mDB.OpenDataset(RowUIDsql(AddInSchema.EMSAddInData, UID_Addin, RowUID), UID_Addin, RowUID), AddInSchema.EMSAddInData.AddInData)
    End Function

    Private Function GetAddInSiteIDs(ByVal UID_Addin As String) As Collections.Generic.IList(Of String) Implements ISupplyAddInData.GetAddInSiteIDs
        ' DISTINCT gives one entry for each site value stored for this add-in.
        Dim SQL$ = "SELECT DISTINCT " & AddInSchema.EMSAddInData.UID_AddInSite & " FROM [" & AddInSchema.EMSAddInData.Tablename & "]"
        SQL &= " WHERE " & AddInSchema.EMSAddInData.UID_Addin & " = '" & Replace(UID_Addin, "'", "''") & "'"
        Dim L As New List(Of String)
        For Each R As DataRow In mDB.OpenDataset(SQL, UID_Addin, "").Tables(0).Rows
            ' DBNull.ToString gives "", so a row with a NULL site appears in the list as an empty
            ' string.
            L.Add(R(0).ToString)
        Next
        Return L
    End Function

    Private Function CreateAddInDataInventoryDataset(ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal DS As DataSet, ByVal UseThisRowUID As String) As String Implements ISupplyAddInData.CreateAddInDataInventoryDataset
        Return CreateAddInData(AddInSchema.EMSAddInData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, DS, UseThisRowUID)
    End Function

    Private Function CreateAddInDataInventoryString(ByVal UID_Addin As String, ByVal UID_AddInSite As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal StringValue As String, ByVal UseThisRowUID As String) As String Implements ISupplyAddInData.CreateAddInDataInventoryString
        Return CreateAddInData(AddInSchema.EMSAddInData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, StringValue, UseThisRowUID)
    End Function

    Private Sub DeleteAddInDataInventory(ByVal UID_Addin As String, ByVal RowUID As String) Implements ISupplyAddInData.DeleteAddInDataInventory
        DeleteAddInData(AddInSchema.EMSAddInData, UID_Addin, RowUID)
    End Sub

    Private Sub UpdateAddInDataInventoryDataset(ByVal UID_Addin As String, ByVal RowUID As String, ByVal DS As DataSet) Implements ISupplyAddInData.UpdateAddInDataInventoryDataset
        UpdateAddInData(AddInSchema.EMSAddInData, UID_Addin, RowUID, DS)
    End Sub

    Private Sub UpdateAddInDataInventoryString(ByVal UID_Addin As String, ByVal RowUID As String, ByVal StringValue As String) Implements ISupplyAddInData.UpdateAddInDataInventoryString
        UpdateAddInData(AddInSchema.EMSAddInData, UID_Addin, RowUID, StringValue)
    End Sub

    Private Sub UpdateAddInRowInventory(ByVal UID_Addin As String, ByVal RowUID As String, ByVal WhichOne As String, ByVal NewValue As String) Implements ISupplyAddInData.UpdateAddInRowInventory
        UpdateAddIn(AddInSchema.EMSAddInData, UID_Addin, RowUID, WhichOne, NewValue)
    End Sub

    Private Sub UpdateAddInSiteUID(ByVal UID_Addin As String, ByVal RowUID As String, ByVal UID_AddInSiteNewValue As String) Implements ISupplyAddInData.UpdateAddInSiteUID
        UpdateAddIn(AddInSchema.EMSAddInData, UID_Addin, RowUID, AddInSchema.EMSAddInData.UID_AddInSite, UID_AddInSiteNewValue)
    End Sub

    ' Pass-through
    Private Function GetDataForAddIn(ByVal SQL As String) As DataSet Implements ISupplyAddInData.GetDataForAddIn
        ' The SQL is sent exactly as given, with both ID arguments to OpenDataset empty.
        Return mDB.OpenDataset(SQL, "", "")
    End Function


#End Region

#Region "AddIn Schema - SYSINFO"

    Private Function GetSTAddInDataset(ByVal UID_Addin As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByRef RowUID As String) As DataSet Implements ISupplyAddInData.GetSTAddInDataset
        Return GetAddInDataset(GetStAddInStringData(UID_Addin, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, RowUID))
    End Function

    Private Function GetStAddInStringData(ByVal UID_Addin As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByRef RowUID As String) As String Implements ISupplyAddInData.GetStAddInStringData
        ' An empty site means AddInData requires a blank or NULL site column whenever the schema
        ' names one.
        Dim UID_AddInSite = ""
        Return GetAddInStringData(AddInData(AddInSchema.EMSAddInSystemTableData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4), AddInSchema.EMSAddInSystemTableData, RowUID)
    End Function

    Private Sub UpdateAddInRowSystemTables(ByVal UID_Addin As String, ByVal RowUID As String, ByVal WhichOne As String, ByVal NewValue As String) Implements ISupplyAddInData.UpdateAddInRowSystemTables
        UpdateAddIn(AddInSchema.EMSAddInSystemTableData, UID_Addin, RowUID, WhichOne, NewValue)
    End Sub

    ' Pass-through
    Private Function GetSTDataForAddIn(ByVal SQL As String) As DataSet Implements ISupplyAddInData.GetSTDataForAddIn
        ' The SQL is sent exactly as given, with both ID arguments to OpenDataset empty.
        Return mDB.OpenDataset(SQL, "", "")
    End Function

    Private Function GetSTDatasetByRowUID(ByVal UID_Addin As String, ByVal RowUID As String) As DataSet Implements ISupplyAddInData.GetSTDatasetByRowUID
        ' Same as GetDatasetByRowUID, but it reads from the EMSAddInSystemTableData schema.
        Return GetDatasetByRowUID(GetSTStringByRowUID(UID_Addin, RowUID))
    End Function

    Private Function GetSTRowIndices(ByVal UID_Addin As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String) As DataSet Implements ISupplyAddInData.GetSTRowIndices
        ' Here an empty site adds no site filter at all, because AddCondition skips empty values.
        Dim UID_AddInSite = ""
        Return GetRowIndices(AddInSchema.EMSAddInSystemTableData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, "$BLANK$")
    End Function

    Private Function GetSTStringByRowUID(ByVal UID_Addin As String, ByVal RowUID As String) As String Implements ISupplyAddInData.GetSTStringByRowUID
        ' Exact-match lookup on add-in and row ID in the EMSAddInSystemTableData schema.
        Return GetStringByRowUID(AddInSchema.EMSAddInSystemTableData, UID_Addin, RowUID)
    End Function

    Private Function GetRealPropertyData() As DataSet Implements ISupplyAddInData.GetRealPropertyData
        Dim DS As New DataSet
        ' The first table of each query is copied because a DataTable already owned by another
        ' DataSet cannot be added to this one.
        DS.Tables.Add(mDB.OpenDataset(RealPropertySQL("CATCD"), "", "").Tables(0).Copy)
        DS.Tables.Add(mDB.OpenDataset(RealPropertySQL("Site"), "", "").Tables(0).Copy)
        DS.Tables.Add(mDB.OpenDataset(RealPropertySQL("Facility"), "", "").Tables(0).Copy)
        Return DS
    End Function

    Public Function CreateAddInDataSTDataset(ByVal UID_Addin As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal DS As DataSet, ByVal UseThisRowUID As String) As String Implements ISupplyAddInData.CreateAddInDataSTDataset
        ' The site column, if the schema has one, is written as an empty string in the new row.
        Dim UID_AddInSite = ""
        Return CreateAddInData(AddInSchema.EMSAddInSystemTableData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, DS, UseThisRowUID)
    End Function

    Public Function CreateAddInDataSTString(ByVal UID_Addin As String, ByVal UID_AddInClassName As String, ByVal Owner_1 As String, ByVal Owner_2 As String, ByVal Owner_3 As String, ByVal Owner_4 As String, ByVal StringValue As String, ByVal UseThisRowUID As String) As String Implements ISupplyAddInData.CreateAddInDataSTString
        ' The site column, if the schema has one, is written as an empty string, and the row is
        ' appended even when the same identity values already exist.
        Dim UID_AddInSite = ""
        Return CreateAddInData(AddInSchema.EMSAddInSystemTableData, UID_Addin, UID_AddInSite, UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4, StringValue, UseThisRowUID)
    End Function

    Public Sub DeleteAddInDataST(ByVal UID_Addin As String, ByVal RowUID As String) Implements ISupplyAddInData.DeleteAddInDataST
        ' Deletes the row with this add-in and row ID from the EMSAddInSystemTableData schema; no
        ' match means nothing is removed.
        DeleteAddInData(AddInSchema.EMSAddInSystemTableData, UID_Addin, RowUID)
    End Sub

    Public Sub UpdateAddInDataSTDataset(ByVal UID_Addin As String, ByVal RowUID As String, ByVal DS As DataSet) Implements ISupplyAddInData.UpdateAddInDataSTDataset
        ' Merges pending changes by primary key into the stored dataset, as UpdateAddInData does,
        ' but against the EMSAddInSystemTableData schema.
        UpdateAddInData(AddInSchema.EMSAddInSystemTableData, UID_Addin, RowUID, DS)
    End Sub

    Public Sub UpdateAddInDataSTString(ByVal UID_Addin As String, ByVal RowUID As String, ByVal StringValue As String) Implements ISupplyAddInData.UpdateAddInDataSTString
        ' Replaces the payload outright, without any merge, and only if a row with that ID exists.
        UpdateAddInData(AddInSchema.EMSAddInSystemTableData, UID_Addin, RowUID, StringValue)
    End Sub

#End Region

End Class
End Namespace
