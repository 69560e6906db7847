' Describes the current layer set to category rules: layer counts and layer types per category ID,
' plus flags for rigid, unsurfaced-or-mat, mat and bedrock-layer support.
Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IProvideLayersetSupportToCategoryRules
        Function NumberOfLayersInCategory(CategoryID As Integer) As Integer
        Function LayerTypeList(Optional CategoryID As Integer = -1) As IList(Of LayerType)

        ReadOnly Property LayersetIsRigid As Boolean
        ReadOnly Property LayersetIsUnsurOrfMat As Boolean
        ReadOnly Property LayersetIsMat As Boolean
        ReadOnly Property LayersetSupportsBedrockLayer As Boolean
    End Interface
End Namespace
