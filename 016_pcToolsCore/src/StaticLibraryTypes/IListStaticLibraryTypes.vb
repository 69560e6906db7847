Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' The lists that pcStaticLibrary hands out; each is a list of one item kind with the lookups
    ''' of ICollectObjectsWithAReadonlyName.
    ''' </summary>
    Public Interface IListBaseThicknessNumbers : Inherits ICollectObjectsWithAReadonlyName(Of IBaseThicknessNumber)
    End Interface
    ''' <summary>
    ''' Each of these interfaces adds no members of its own. It only fixes the item type of
    ''' ICollectObjectsWithAReadonlyName. For example, a list of DCP hammer types answers Item,
    ''' Items and Names for IAmADCPHammerType items and accepts nothing else.
    ''' </summary>
    Public Interface IListDCPHammerTypes : Inherits ICollectObjectsWithAReadonlyName(Of IAmADCPHammerType)
    End Interface
    Public Interface IListDCPSoilCorrelationTypes : Inherits ICollectObjectsWithAReadonlyName(Of IAmADCPSoilCorrelationType)
    End Interface
    Public Interface IListFrostTypes : Inherits ICollectObjectsWithAReadonlyName(Of IFrostType)
    End Interface
    Public Interface IListLayerTypeCategories : Inherits ICollectObjectsWithAReadonlyName(Of ILayerTypeCategory)
    End Interface
    ''' <summary>
    ''' Unlike its neighbours, this list is typed by the LayerType class rather than by an
    ''' interface. Every subclass in LayerTypes fits it, and Item looks a type up by strings such as
    ''' "0 - AC" or "SUBBASE_DRAINAGE".
    ''' </summary>
    Public Interface IListLayerTypes : Inherits ICollectObjectsWithAReadonlyName(Of LayerType)
    End Interface
    Public Interface IListPavementUses : Inherits ICollectObjectsWithAReadonlyName(Of IPavementUseCategory)
    End Interface
    Public Interface IListShapeTypes : Inherits ICollectObjectsWithAReadonlyName(Of IShapeType)
    End Interface
    Public Interface IListSubgradeCategoryTypes : Inherits ICollectObjectsWithAReadonlyName(Of ISubgradeCategoryType)
    End Interface
    Public Interface IListSurfaceThicknessNumbers : Inherits ICollectObjectsWithAReadonlyName(Of ISurfaceThicknessNumber)
    End Interface
    Public Interface IListTrafficPatternTypes : Inherits ICollectObjectsWithAReadonlyName(Of ITrafficPatternType)
    End Interface
    ''' <summary>
    ''' It has the same shape as the IList interfaces above despite its ICollect name, and its items
    ''' are IMaterialType.
    ''' </summary>
    Public Interface ICollectMaterialTypes : Inherits ICollectObjectsWithAReadonlyName(Of IMaterialType)
    End Interface
End Namespace
