' Exposes a dataset collection for each site ID and keeps its built-in identifier as a string
' constant.
Namespace ApplicationAddIns
    Public Interface IProvideBultinAddInDatasetCollections
        ReadOnly Property Evaluation_Design_Projects(ByVal UID_Site As String) As DataManagement.IManageDatasetCollections

        Class BuiltinIDs
            Public Const Evaluation_Design_Projects As String = "Evaluation_Design_Projects"
        End Class
    End Interface
End Namespace
