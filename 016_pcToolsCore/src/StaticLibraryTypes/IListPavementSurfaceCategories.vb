Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IListPavementSurfaceCategories : Inherits ICollectObjectsWithAReadonlyName(Of IPavementSurfaceCategory)

        ''' <summary>
        ''' Returns the category name as a string, not an IPavementSurfaceCategory item.
        ''' </summary>
        Function PavementSurfaceCategoryFromSurfaceType(SurfaceType As String) As String

    End Interface

End Namespace
