' Creates the rigid surface category with its identifier from SurfaceCategoryUIDs and empty layer
' name lists.
Imports pcToolsCore

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class SurfaceCategoryRigid
    Inherits SurfaceCategoryBase

    Public Sub New()
        MyBase.New(SurfaceCategoryUIDs.RigidSurfaceCategory, New List(Of String), New List(Of String), New List(Of String))
    End Sub
End Class
End Namespace
