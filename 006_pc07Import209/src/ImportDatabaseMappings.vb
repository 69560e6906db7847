''' <summary>
''' Every grouping of the import, in the order ImportData runs them. Inventory, the shared pavement
''' inventory, comes first and is mapped before the inspections are sorted into projects. Traffic
''' comes before the designs and evaluations that look up its per-project pattern copies, and NDT
''' before the evaluations whose back-calculations need its stations and drops.
''' </summary>
Public Class ImportDatabaseMappings
    Inherits List(Of ImportDatabaseMapping)

    Private mInventory As ImportDatabaseMapping = New ImportDatabaseMapping_Pavement

    Public Sub New()
        Add(mInventory)
        Add(New ImportDatabaseMapping_Traffic)
        Add(New ImportDatabaseMapping_Design)
        Add(New ImportDatabaseMapping_NDTFWD)
        Add(New ImportDatabaseMapping_Evaluation)
        Add(New ImportDatabaseMapping_DCP)
    End Sub

    Public ReadOnly Property Inventory As ImportDatabaseMapping
        Get
            Return mInventory
        End Get
    End Property
End Class

''' <summary>
''' Base of the groupings read from the 2.09 program's own databases, as against the shared
''' pavement inventory. It removes no table of its own; a grouping with obsolete tables removes
''' them in its override.
''' </summary>
Friend MustInherit Class ImportDatabaseMapping_pcase
    Inherits ImportDatabaseMapping

    Sub New(ByVal databaseName As String)
        MyBase.New(databaseName)
    End Sub

    Public Overrides Sub RemoveObsoleteTables(OldDataSet As DataSet)
    End Sub
End Class

''' <summary>
''' The traffic database: patterns come before their entries, because the per-project pattern
''' copies give the entries their pattern UIDs.
''' </summary>
Friend Class ImportDatabaseMapping_Traffic
    Inherits ImportDatabaseMapping_pcase

    Public Sub New()
        MyBase.New("traffic")
        Add(New TrafficPatterns)
        Add(New Traffic)
    End Sub

    Public Overrides Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
        TableName = ""
        FieldName = ""
    End Sub

    Public Overrides Sub ConsolidateOldTables(OldDataSet As DataSet, helper As IAmAnImportContext)
    End Sub
End Class
