' Declares the system-table add-in contract. It combines persistence keyed by
' AddInSystemTablePersistenceIndices with the system-table description and the built-in
' installation, site and facility collections. Its default indexer finds a dataset collection by
' class, name type and up to four optional owner keys. Unlike the inventory variant, it takes no
' site argument. Nested classes hold fixed special-dataset names and the column names of its rows.
Namespace ApplicationAddIns
    Public Interface IHaveSystemTableAddInData
        Inherits IHaveEMSAddInData(Of AddInSystemTablePersistenceIndices)
        Inherits IDescribeSystemTableData
        Inherits IProvideBuiltInSystemTableCollectionData

        Default ReadOnly Property DatasetCollection(ByVal ClassUID As String, _
                                            ByVal NameType As DataManagement.IManageDatasetCollections.CollectionNameTypes, _
                                            Optional ByVal Owner_1 As String = "", _
                                            Optional ByVal Owner_2 As String = "", _
                                            Optional ByVal Owner_3 As String = "", _
                                            Optional ByVal Owner_4 As String = "" _
                                            ) As DataManagement.IManageDatasetCollections

        Function GetRealPropertyData() As DataSet
        ReadOnly Property ConditionMeasureExists(ByVal MeasureUniqueID As String) As Boolean
        ''' <summary>
        ''' When no measure ID is passed, categories are requested for "PCI".
        ''' </summary>
        ReadOnly Property ConditionCategories(Optional ByVal MeasureUniqueID As String = "PCI") As DataSet

        ''' <summary>
        ''' Names of the two load-defect criteria datasets, a default set and a working set.
        ''' </summary>
        Class SpecialDatasets
            Public Const DefaultLoadDefectCriteria As String = "DefaultLoadDefectCriteria"
            Public Const LoadDefectCriteria As String = "LoadDefectCriteria"
        End Class

        ''' <summary>
        ''' Owner column names use the UID_STOwner_ prefix, distinct from the UID_Owner_ columns of
        ''' IHaveInventoryAndSeriesAddInData.
        ''' </summary>
        Class schema
            Public Const RowUniqueIDFieldName As String = "UID_EMSAddInSTData"
            Public Const UID_Owner_1_FieldName As String = "UID_STOwner_1"
            Public Const UID_Owner_2_FieldName As String = "UID_STOwner_2"
            Public Const UID_Owner_3_FieldName As String = "UID_STOwner_3"
            Public Const UID_Owner_4_FieldName As String = "UID_STOwner_4"
        End Class
    End Interface
End Namespace
