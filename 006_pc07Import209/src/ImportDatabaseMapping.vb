' Abstract import plan for one source database: a list of table mappings, with derived classes
' supplying obsolete-table removal, consolidation and usage lookup, while AddMissingUIDColumns
' passes the context to each table mapping in list order.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq

Public MustInherit Class ImportDatabaseMapping
    Inherits List(Of OldToNewMapping)

    Public databaseName As String

    Sub New(ByVal databaseName As String)
        Me.databaseName = databaseName


    End Sub

    MustOverride Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
    Protected Sub removetable(ByVal ds As DataSet, ByVal name As String)
        ' Dataset tables are named database name, underscore, short name, so "Tests" under
        ' database "X" becomes "X_Tests"; an absent table is skipped.
        Dim tblname As String = databaseName & "_" & name
        If ds.Tables.Contains(tblname) Then
            ds.Tables.Remove(tblname)
        End If

    End Sub

    MustOverride Sub RemoveObsoleteTables(OldDataSet As DataSet)

    MustOverride Sub ConsolidateOldTables(OldDataSet As DataSet, helper As IAmAnImportContext)

    Friend Sub AddMissingUIDColumns(helper As IAmAnImportContext)
        For Each tbl As OldToNewMapping In Me
            tbl.AddMissingUIDColumns(helper)
        Next
    End Sub
End Class
