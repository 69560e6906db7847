Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' The lists that pcStaticLibrary hands out; each is a list of one item kind with the lookups
    ''' of ICollectObjectsWithAReadonlyName.
    ''' </summary>
    Public Interface IListBaseThicknessNumbers : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenBaseThicknessNumber)
    End Interface
    Public Interface IListDCPHammerTypes : Inherits ICollectObjectsWithAReadonlyName(Of IAmADCPHammerType)
    End Interface
    Public Interface IListDCPSoilCorrelationTypes : Inherits ICollectObjectsWithAReadonlyName(Of IAmADCPSoilCorrelationType)
    End Interface
    Public Interface IListFrostTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenFrostType)
    End Interface
    Public Interface IListLayerTypeCategories : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenLayerTypeCategory)
    End Interface
    Public Interface IListLayerTypes : Inherits ICollectObjectsWithAReadonlyName(Of LayerType)
    End Interface
    Public Interface IListPavementUses : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenPavementUseCategory)
    End Interface
    Public Interface IListShapeTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenShapeType)
    End Interface
    Public Interface IListSubgradeCategoryTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenSubgradeCategoryType)
    End Interface
    Public Interface IListSurfaceThicknessNumbers : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenSurfaceThicknessNumber)
    End Interface
    Public Interface IListTrafficPatternTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenTrafficPatternType)
    End Interface
    Public Interface ICollectMaterialTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenMaterialType)
    End Interface
End Namespace
