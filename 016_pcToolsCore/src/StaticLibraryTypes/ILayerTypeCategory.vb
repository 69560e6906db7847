Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' Holds the edit rules for one category of layer types. It sees the layer set only through
    ''' IProvideLayersetSupportToCategoryRules.
    ''' </summary>
    Public Interface ILayerTypeCategory : Inherits SMS04.ApplicationAddIns.IHaveAreadonlyName

        ''' <summary>
        ''' CategoryNumber orders the categories from top to bottom; CategoryID is the category's
        ''' enumeration.
        ''' </summary>
        ReadOnly Property CategoryNumber As UInt16
        ReadOnly Property CategoryID As Integer
        ReadOnly Property IsSubgrade As Boolean
        ReadOnly Property HasFrostCode As Boolean

        Function AllowLayerTypeChange(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean

        ''' <summary>
        ''' Moves and deletes get the layer types above and below, so a rule can depend on the
        ''' layer's neighbours.
        ''' </summary>
        Function AllowLayerMoveUp(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
        Function AllowLayerMoveDown(layerTypeAbove As LayerType, layerTypeToMoveDown As LayerType, layerTypeBelow As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
        ''' <summary>
        ''' Delete alone also takes SurfaceThickness.
        ''' </summary>
        Function AllowLayerDelete(layerTypeAbove As LayerType, layerTypeToDelete As LayerType, layerTypeBelow As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean

        ''' <summary>
        ''' These add to a list the caller passes in rather than returning one, so several
        ''' categories can fill the same choice list.
        ''' </summary>
        Sub AddMyLayerTypesThatCanBeChangedFor(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeSelected As IList(Of LayerType))
        Sub AddMyLayerTypesThatCanBeInserted(layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))

    End Interface

End Namespace
