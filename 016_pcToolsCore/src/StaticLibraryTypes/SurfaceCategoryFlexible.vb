' Creates the flexible surface category with its identifier from SurfaceCategoryUIDs and three
' empty lists of layer names.
Imports System.Collections.Generic
Imports pcToolsCore

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class SurfaceCategoryFlexible
    Inherits SurfaceCategoryBase

    Public Sub New()
        MyBase.New(SurfaceCategoryUIDs.FlexSurfaceCategory, New List(Of String), New List(Of String), New List(Of String))
    End Sub
End Class
End Namespace
