Imports System.Collections.Generic
Imports System.Data
Imports System.Linq

''' <summary>
''' Each instance of this class holds the information necessary to convert the OLD table name to the new table name, together with the substitute UID field name
''' This relationship is one-to-one in some instances and in other cases many old tables contribute to a single new table. 
''' </summary>
Public Class OldToNewMapping
    Inherits List(Of FieldMapping)

    Public OldTableName As String
    Public NewTableName As String
    'Substitute columns that serve as uid fields. Every existing table has a unique integer for each row . non-unique indexes are constructed on the "uidold" columns
    ' These provide a unique string value to serve as a foregn key for relationships in other tables. 
    ' (In some cases I have also elected to add an integer field to simulate the old storage methods that use integers as keys
    Public OldUIDFieldName As String
    Public NewUIDFieldName As String
    ''' <summary>
    ''' Extension tables get their mappings from the columns they share with the destination table.
    ''' During orphan removal, they also accept owners from the history table.
    ''' </summary>
    Public IsExtension As Boolean

    Public OldOwnerTableName As String  ' table that holds the foreign key used in the table relationship
    Public OldOwnerfieldName As String  ' field in this table that holds the foreign key
    Public UserFriendlyName As String
    Dim mHistoryTableName As String = ""
    ''' <summary>
    ''' Defaults to True in the constructor, so orphan removal runs unless it is turned off.
    ''' </summary>
    Private mRemoveOrphans As Boolean

    ''' <summary>
    ''' This counter is per instance and drives the write progress in
    ''' StandardWriteToDBProgressReport.
    ''' </summary>
    Private mWriteToDBCounter As Integer = 0


    Sub New(ByVal oldTableName As String, ByVal newTableName As String, ByVal OldUIDFieldName As String, ByVal NewUIDFieldName As String, OldOwnerTableName As String, OldOwnerfieldName As String, UserFriendlyName As String, Optional ByVal IsExtension As Boolean = False, Optional ByVal HistoryTablename As String = "", Optional ByVal RemoveOrphans As Boolean = True)
        Me.OldTableName = oldTableName
        Me.NewTableName = newTableName
        Me.OldUIDFieldName = OldUIDFieldName
        Me.NewUIDFieldName = NewUIDFieldName
        Me.IsExtension = IsExtension
        Me.OldOwnerTableName = OldOwnerTableName
        Me.OldOwnerfieldName = OldOwnerfieldName
        Me.mHistoryTableName = HistoryTablename
        Me.mRemoveOrphans = RemoveOrphans
        Me.UserFriendlyName = UserFriendlyName

    End Sub

    ''' <summary>
    ''' The value stored is the enum name as a string, which is what
    ''' ExistingEvaluationDestinationItems filters on. Each call appends another SYS_EvaluationType
    ''' mapping.
    ''' </summary>
    Sub SetEvaluationType(tbl As DataTable, SYS_EvaluationType As Evaluation_Test_Types)
        If Not tbl.Columns.Contains("SYS_EvaluationType") Then tbl.Columns.Add("SYS_EvaluationType")
        Me.Add(New FieldMapping("SYS_EvaluationType"))


        For Each row As DataRow In tbl.Rows
            row("SYS_EvaluationType") = SYS_EvaluationType.ToString()
        Next

    End Sub
    ''' <summary>
    ''' Adds the columns in the sourceTable which are not present in ResultTable to ResultTable. (does not check for row/data compatibility. just column naes)
    ''' </summary>
    ''' <param name="ColumnsToMerge">List of columns to merge</param>
    Protected Sub JoinTableColumns(ByVal ResultTable As DataTable, tblColumnsToAdd As DataTable, ByRef ColumnsToMerge As IList(Of String))

        ' The ByRef list is replaced, not appended to. It names only columns added here, so values
        ' in columns ResultTable already had are never copied by JoinTableRows.
        ColumnsToMerge = New List(Of String)
        For Each column As DataColumn In tblColumnsToAdd.Columns

            If Not ResultTable.Columns.Contains(column.ColumnName) Then
                ' Only the name and data type are copied, not constraints or defaults.
                ResultTable.Columns.Add(column.ColumnName, column.DataType)
                ColumnsToMerge.Add(column.ColumnName)
            End If

        Next

    End Sub

    ''' <summary>
    ''' helper class to initialize the "name" field in layersets
    ''' </summary>
    Protected Sub AddNameColumn(tblLayersets As DataTable)
        ' Columns.Add throws DuplicateNameException if tblLayersets already has a "Name" column.
        tblLayersets.Columns.Add("Name")

        For Each row As DataRow In tblLayersets.Rows

            Dim value As String = AllowNull.IntegerValue(row("SortIndex")).ToString
            ' Pads to two characters, e.g. SortIndex 7 gives "07", while 12 and 123 stay as they
            ' are.
            If value.Length < 2 Then value = "0" + value
            row("Name") = value

        Next

    End Sub

    Protected Sub MergeProjectRowsIntoLayerset(ByVal srcTableName As String, helper As IAmAnImportContext, ByVal tblLayersets As DataTable)
        Dim ColumnsToMerge As IList(Of String) = Nothing
        Dim tblTests = helper.srcImportData.Tables(srcTableName)
        JoinTableColumns(tblLayersets, tblTests, ColumnsToMerge)


        'Join the the columns from tblTests to tblLayerset
        Dim DictTests = New Dictionary(Of String, DataRow)

        For Each Testrow As DataRow In tblTests.Rows
            ' Dictionary.Add throws ArgumentException if two source rows share an _IUniqueID.
            DictTests.Add(AllowNull.StringValue(Testrow("_IUniqueID")), Testrow)
        Next

        ' iterate over layersets and extract the data from tests and folder title and add it to the layerset rows.
        For Each LSrow As DataRow In tblLayersets.Rows
            Dim TestUID = AllowNull.StringValue(LSrow("_IUniqueID"))
            ' Layerset rows without a matching source row keep the added columns empty.
            If DictTests.ContainsKey(TestUID) Then JoinTableRows(LSrow, DictTests(TestUID), ColumnsToMerge)
        Next

    End Sub
    ''' <summary>
    ''' Adds the values in the listed ColumnsToMerge from  RowValuesToAdd to RowInResult
    ''' </summary>
    Protected Sub JoinTableRows(ByVal ResultRow As DataRow, RowValuesToAdd As DataRow, ColumnsToMerge As IList(Of String))

        For Each column As String In ColumnsToMerge
            ResultRow(column) = RowValuesToAdd(column)
        Next

    End Sub


    ''' <summary>
    ''' Returns the distinct UIDs found. dsItems is handed back holding every row of the table.
    ''' </summary>
    Protected Function ExistingDestinationItems(helper As IAmAnImportContext, TableName As String,
                                                UIDFieldName As String, ByRef dsItems As DataSet) As HashSet(Of String)
        Dim existingItems As New HashSet(Of String)


        dsItems = helper.Destination.OpenDataSet("SELECT * FROM [" + TableName + "]")

        For Each drItem As DataRow In dsItems.Tables(0).Rows
            Dim uid = AllowNull.StringValue(drItem(UIDFieldName))
            If Not existingItems.Contains(uid) Then existingItems.Add(uid)
        Next
        Return existingItems

    End Function

    ''' <summary>
    ''' Only rows whose SYS_EvaluationType equals the enum name written by SetEvaluationType are
    ''' loaded.
    ''' </summary>
    Protected Function ExistingEvaluationDestinationItems(WhichOne As Evaluation_Test_Types, helper As IAmAnImportContext, ByRef dsItems As DataSet) As HashSet(Of String)
        Dim existingItems As New HashSet(Of String)


        dsItems = helper.Destination.OpenDataSet("SELECT * FROM [Evaluation] WHERE SYS_EvaluationType ='" + WhichOne.ToString() + "'")

        For Each drItem As DataRow In dsItems.Tables(0).Rows
            Dim uid = AllowNull.StringValue(drItem("UID_Evaluation"))
            If Not existingItems.Contains(uid) Then existingItems.Add(uid)
        Next
        Return existingItems

    End Function

    ''' <summary>
    ''' Generates a list of the UIDs of the items which may be imported. 
    ''' </summary>
    ''' <param name="tblNewItems">assume SELECT * FROM tblNewItems</param>
    Protected Function ExistingNewItemUIDs(ByVal tblNewItems As DataTable) As HashSet(Of String)
        Dim existingItems As New HashSet(Of String)

        For Each drItem As DataRow In tblNewItems.Rows
            Dim uid = AllowNull.StringValue(drItem(NewUIDFieldName))
            If Not existingItems.Contains(uid) Then existingItems.Add(uid)
        Next
        Return existingItems

    End Function

    Protected Function ExistingNewItemRows(ByVal helper As IAmAnImportContext) As DataTable
        Dim tblNewItems = helper.Destination.OpenDataSet("SELECT * FROM [" + NewTableName + "]").Tables(0)
        Return tblNewItems

    End Function


    ''' <summary>
    ''' Generates a register of old parent UIDs
    ''' </summary>
    Protected Function OldParentUIDList(ByVal helper As IAmAnImportContext) As HashSet(Of String)
        ' ToString turns DBNull into "", so an owner row with a null key registers an empty item.
        Dim existingItems As New HashSet(Of String)
        Dim srcTable As DataTable

        'the list of items will be based on the OldOwnerTable as the source and the OldOwnerfieldName to provide the unique piece of information
        srcTable = helper.srcImportData.Tables(Me.OldOwnerTableName)

        For Each row As DataRow In srcTable.Rows

            Dim item As String = row(OldOwnerfieldName).ToString
            If Not existingItems.Contains(item) Then
                existingItems.Add(item)
            End If

        Next
        Return existingItems

    End Function

    ''' <summary>
    ''' Some Items are missing UIdFields in the original database or cannot be copied or constructed using the simple syntax in the case of extensions. This function handles the missing ones.
    ''' </summary>
    Friend Overridable Sub AddMissingUIDColumns(ByVal helper As IAmAnImportContext)

    End Sub

    ''' <summary>
    ''' This is an override point; the base version does nothing.
    ''' </summary>
    Friend Overridable Sub AdjustProjectDefaults(ByVal helper As IAmAnImportContext, ByVal Inspections As Inspections)

    End Sub


    ''' <summary>
    ''' totalCount must be greater than zero; MapData calls this only then. The percentage is
    ''' computed before the increment, so with counter starting at 1 and totalCount 4, the reports
    ''' are 25, 50, 75 and 100.
    ''' </summary>
    Protected Sub StandardConversionProgressReport(Progress As IProgress(Of Tuple(Of String, Integer)), totalCount As Integer, ByRef progressCount As Integer)
        Dim pctDone As Integer = CInt(Math.Round(CDbl(progressCount) / totalCount * 100, 0))
        If Progress IsNot Nothing Then Progress.Report(New Tuple(Of String, Integer)(String.Format("Converting {0} ({1}/{2})", UserFriendlyName, progressCount, totalCount), pctDone))
        progressCount += 1

    End Sub

    Protected Sub StandardWriteToDBProgressReport(ByVal Progress As IProgress(Of Tuple(Of String, Integer)), ByVal totalCount As Integer, Optional name As String = "")
        If name = "" Then name = UserFriendlyName
        Dim message As String = String.Format("Writing {0} to database", name)
        If totalCount > 1000 Then message += " (this may take a few minutes)"
        ' The number reported is the cycling counter, not a fraction of totalCount. It runs 0, 10,
        ' … 100 and then returns to 0.
        If Progress IsNot Nothing Then Progress.Report(New Tuple(Of String, Integer)(message, mWriteToDBCounter))
        mWriteToDBCounter += 10
        If mWriteToDBCounter > 100 Then mWriteToDBCounter = 0


    End Sub
    ''' <summary>
    ''' Applies the individual data relationship to convert data from the old format to the current format.
    ''' Caller is responsible for handling and reporting exceptions
    ''' </summary>
    Public Overridable Sub MapData(helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        'Remove any "orphaned" rows or tables associated with this step. This prevents unnecessary failures.
        If mRemoveOrphans Then RemoveOrphans(helper.srcImportData, helper.tabledefsOLD)
        'Allow a child class to remove any "junk" that needs to be removed, invalid rows etc..
        RemoveJunk(helper.srcImportData, helper.tabledefsOLD)
        ' If OldTableName is not in the data set, srcTable is Nothing, GetNewItems returns an
        ' empty list and nothing is written.
        Dim srcTable = helper.srcImportData.Tables(OldTableName)

        ' Both the new table and its UID field must be named; otherwise nothing is imported for
        ' this mapping.
        If NewTableName <> "" AndAlso NewUIDFieldName <> "" Then 'ignore those cases which don't have new tables yet.

            Dim DoesNotExistYet = GetNewItems(helper.Destination, srcTable)

            ' Starts at 1 so the first report reads "1/total".
            Dim counter = 1
            Dim totalCount = DoesNotExistYet.Count
            If totalCount > 0 Then
                ' This loads the table's schema and only the rows with an empty UID, not the whole
                ' table. New rows are added to this table, and the data set is written back with
                ' UpdateDestinationData.
                Dim ds = helper.Destination.OpenDataSet("SELECT [" + NewTableName + "].* FROM [" + NewTableName + "] WHERE [" + NewUIDFieldName + "] = ''")
                Dim tblOmNew = ds.Tables(0)

                ' HandleExtensionFields appends mappings on every call, so calling MapData again
                ' repeats them.
                If Me.IsExtension Then
                    HandleExtensionFields(srcTable, tblOmNew)
                End If


                ' Errors from mapping or saving are logged here and not rethrown, so the next
                ' table can still be imported. The write happens after the loop, so if any row
                ' fails, none of this table's rows are saved.
                Try
                    Dim omitted As New HashSet(Of String)
                    ' Rows already in tblOmNew are collected so that a source row with the same
                    ' UID is not added a second time.
                    For Each row As DataRow In tblOmNew.Rows
                        omitted.Add(AllowNull.StringValue(row(NewUIDFieldName)))
                    Next


                    For Each row As DataRow In DoesNotExistYet

                        StandardConversionProgressReport(Progress, totalCount, counter)

                        Dim uid = row(OldUIDFieldName).ToString
                        If Not omitted.Contains(uid) Then
                            Dim importrow = tblOmNew.NewRow
                            ' This runs before the UID and the mapped values are set, so those
                            ' assignments are the values that remain.
                            Utilities.PreventNulls(importrow)
                            importrow(NewUIDFieldName) = uid
                            MapFieldValues(importrow, row, helper)
                            tblOmNew.Rows.Add(importrow)
                        End If

                    Next
                    ' Reported before the update, which may run long for large tables.
                    StandardWriteToDBProgressReport(Progress, totalCount)
                    helper.Destination.UpdateDestinationData(ds, NewTableName, "")
                Catch ex As Exception
                    helper.logerror(Me.NewTableName + " failed to import from P209", ex)
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Applies the mapped field values to generate data saved on the data
    ''' </summary>
    ''' <param name="NewRow">Assumes a satisfactory UID and Type are already created</param>
    Public Overridable Sub MapFieldValues(NewRow As DataRow, OldRow As DataRow, ByVal helper As IAmAnImportContext)

        With helper
            For Each fld In Me
                If fld.NewFieldName <> "" AndAlso fld.OldFieldName <> "" Then 'ignore those fields without values that cannot be extracted from the old DB. 
                    Try
                        Select Case fld.UnitConversion
                            Case FieldMapping.UnitConversions.None
                                NewRow(fld.NewFieldName) = OldRow(fld.OldFieldName)
                            Case FieldMapping.UnitConversions.InchesToMillimeters
                                NewRow(fld.NewFieldName) = .Destination.InchesToMillimeters(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.FarenheightToCelsius
                                NewRow(fld.NewFieldName) = .Destination.FarenheightToCelsius(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.mil2MicroM
                                NewRow(fld.NewFieldName) = .Destination.mil2MicroM(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.PoundForcePerSquareInch2MegaPascal
                                NewRow(fld.NewFieldName) = .Destination.PoundForcePerSquareInch2MegaPascal(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.PoundsPerCubicFoot2KilogramsPerCubicMeter
                                NewRow(fld.NewFieldName) = .Destination.PoundsPerCubicFoot2KilogramsPerCubicMeter(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.PoundsPerCubicInch2KiloPascalsPerMillimeter
                                NewRow(fld.NewFieldName) = .Destination.PoundsPerCubicInch2KiloPascalsPerMillimeter(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.KiloPascalsPerMillimeter2PoundsPerCubicInch
                                NewRow(fld.NewFieldName) = .Destination.KiloPascalsPerMillimeter2PoundsPerCubicInch(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.PoundForce2KiloNewton
                                NewRow(fld.NewFieldName) = .Destination.PoundForce2KiloNewton(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                            Case FieldMapping.UnitConversions.PoundAvoirdupois2Kilogram
                                NewRow(fld.NewFieldName) = .Destination.PoundAvoirdupois2Kilogram(AllowNull.DoubleValue(OldRow(fld.OldFieldName)))
                        End Select
                    Catch ex As Exception
                        helper.logerror("Field Mapping Failed Old / New: " + fld.OldFieldName + "-->" + fld.NewFieldName, ex)
                        ' The original exception goes only to the log. The caller in MapData sees
                        ' this generic one, and the whole table is abandoned.
                        Throw New Exception("table mapping failed see log for fields")
                    End Try

                End If


            Next

        End With

    End Sub

    ''' <summary>
    ''' Get a list of row from pSrcTbl that do not exist in data using the UID comparison method. This is mostly to keep from creating things like blank contacts, preventing weird records from entering the form
    ''' </summary>
    Protected Overridable Function GetNewItems(ByVal helper As IManageDestinationDatabaseData, ByVal OldTable As DataTable) As List(Of DataRow)
        ' UIDs are compared as exact strings with the default comparer, so "abc" and "ABC" are
        ' different items. DBNull UIDs become "".
        Dim response As New List(Of DataRow)
        'list existing UIDS in the NewTableName specified for the OldtoNew Table Mapping
        Dim tblUIDs As New HashSet(Of String)
        Dim ds = helper.OpenDataSet("SELECT [" + NewUIDFieldName + "] FROM [" + NewTableName + "]")
        For Each row As DataRow In ds.Tables(0).Rows
            Dim UID As String = row(NewUIDFieldName).ToString
            tblUIDs.Add(UID)
        Next
        'create a list of rows from oldTable which do not yet exist using the OldUIDFieldName to check for matching in tblUIDs
        If OldTable IsNot Nothing Then
            For Each row As DataRow In OldTable.Rows
                Dim UID As String = row(OldUIDFieldName).ToString
                If Not tblUIDs.Contains(UID) Then
                    response.Add(row)
                End If
            Next
        End If


        Return response

    End Function

    ''' <summary>
    ''' Some extension tables have structures that differ from standard tables in terms of relationsips. The may serve multiple owner tables and share a single primary key
    ''' </summary>
    ''' <param name="oldTable">The src table used to assess the presence of the proper columns</param>
    ''' <param name="tblExisting">The existing balnk table that serves to add new rows from the old table</param>
    Protected Overridable Sub HandleExtensionFields(oldTable As DataTable, tblExisting As DataTable)
        ' Every column present in both tables becomes an unconverted mapping, appended after any
        ' existing ones. Mappings are applied in list order, so this plain copy is assigned after
        ' any earlier mapping to the same column. Each call appends the mappings again.
        Dim oldColumns As New HashSet(Of String)
        'get a register of old columns
        For Each col As DataColumn In oldTable.Columns
            oldColumns.Add(col.ColumnName)
        Next

        For Each col As DataColumn In tblExisting.Columns
            If oldColumns.Contains(col.ColumnName) Then
                Me.Add(New FieldMapping(col.ColumnName))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes any "junk" from the table. and allows some formatting to enter the new database such as making sure numeric values have numeric values etc...
    ''' </summary>
    Protected Overridable Sub RemoveJunk(srcDS As DataSet, TableDescriptors As IDictionary(Of String, OldToNewMapping))

        'Not implemented unless necessary
    End Sub


    ''' <summary>
    ''' Removes rows of data that require a primary key from a different table
    ''' </summary>
    Protected Overridable Sub RemoveOrphans(srcDS As DataSet, TableDescriptors As IDictionary(Of String, OldToNewMapping))
        If OldOwnerfieldName <> "" AndAlso OldOwnerTableName <> "" Then

            ' The IDictionary indexer throws KeyNotFoundException when OldOwnerTableName has no
            ' descriptor.
            Dim TableDescrip = TableDescriptors(OldOwnerTableName)
            Dim validOwners = New HashSet(Of String)
            ' The parent is looked up by the descriptor's OldTableName, not by OldOwnerTableName
            ' directly.
            Dim ParentTable = srcDS.Tables(TableDescrip.OldTableName)

            For Each row As DataRow In ParentTable.Rows
                ' ToString turns DBNull into "", so a parent with no UID registers an empty owner.
                validOwners.Add(row(TableDescrip.OldUIDFieldName).ToString)
            Next


            If Me.IsExtension Then
                ' mHistoryTableName must be both a key of TableDescriptors and a table in srcDS.
                ' Rows of that table count as valid owners too.
                Dim OwnerUIDfield = TableDescriptors(mHistoryTableName).OldUIDFieldName
                Dim HistoryTable = srcDS.Tables(mHistoryTableName)
                For Each row As DataRow In HistoryTable.Rows
                    validOwners.Add(row(OwnerUIDfield).ToString)
                Next
            End If
            Dim tblSrc = srcDS.Tables(OldTableName)

            Dim OrphanedRows As New List(Of DataRow)
            For Each row As DataRow In tblSrc.Rows
                ' The child value goes through AllowNull.StringValue, while owner values use
                ' ToString. Both must produce the same text for a row to count as owned.
                If Not validOwners.Contains(AllowNull.StringValue(row(OldOwnerfieldName))) Then
                    OrphanedRows.Add(row)
                End If
            Next

            ' Rows are deleted in a second pass so that Rows is not changed while it is being
            ' enumerated. Delete removes rows in Added state outright but only marks rows in
            ' Unchanged state as Deleted.
            For Each row In OrphanedRows
                row.Delete()
            Next

        End If

    End Sub


End Class
