Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IListPavementSurfaceCategories : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenPavementSurfaceCategory)

        ''' <summary>
        ''' Returns the category name as a string, not an CymeFenPavementSurfaceCategory item.
        ''' </summary>
        Function PavementSurfaceCategoryFromSurfaceType(SurfaceType As String) As String

    End Interface

End Namespace
