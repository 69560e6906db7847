' Creates the unsurfaced surface category with its SurfaceCategoryUIDs identifier and empty layer
' name lists.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class SurfaceCategoryUnsurfaced
    Inherits SurfaceCategoryBase

    Public Sub New()
        MyBase.New(SurfaceCategoryUIDs.UnsurfacedSurfaceCategory, New List(Of String), New List(Of String), New List(Of String))
    End Sub
End Class
End Namespace
