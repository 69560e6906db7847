''' <summary>
''' Gathers the seven NDT table mappings under the source prefix "basin". It names NDTTest.IUniqueId
''' as the field that links inspections. Consolidating old tables does nothing for this import.
''' </summary>
Friend Class ImportDatabaseMapping_NDTFWD

    Inherits ImportDatabaseMapping_pcase

    Public Sub New()
        MyBase.New("basin")
        Me.Add(New NDTFiles209)
        Me.Add(New NDTSensor209)
        Me.Add(New NDTStation209)
        Me.Add(New NDTDrop209)
        Me.Add(New NDTDeflection209)
        Me.Add(New NDTTest209)
        Me.Add(New NDTTestStation209)
    End Sub

    Public Overrides Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
        TableName = "NDTTest"
        FieldName = "IUniqueId"
    End Sub

    Public Overrides Sub ConsolidateOldTables(ByVal OldDataSet As System.Data.DataSet, ByVal helper As IAmAnImportContext)
    End Sub

End Class
