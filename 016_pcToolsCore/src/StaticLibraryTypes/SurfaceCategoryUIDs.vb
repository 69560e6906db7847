' Exposes the surface category names as strings built from SurfaceTypeCategory, and defines the
' DCP bit flags that DCPLayerTypesList combines with And.
Namespace pcToolsCore.StaticLibraryTypes
Public Class SurfaceCategoryUIDs
    Public Shared RigidSurfaceCategory As String = SurfaceTypeCategory.Rigid.ToString()
    Public Shared FlexSurfaceCategory As String = SurfaceTypeCategory.Flexible.ToString()
    Public Shared UnsurfacedSurfaceCategory As String = SurfaceTypeCategory.Unsurfaced.ToString()
#Region "Enumerations"
    ''' <summary>
    ''' Values are bits, so FlexibleOrRigid is 2 Or 4 and All is 1 Or 2 Or 4.
    ''' </summary>
    Public Enum DCPTypeCategory
        None = 0
        Unsurfaced = 1
        Flexible = 2
        Rigid = 4
        FlexibleOrRigid = 6
        All = 7
    End Enum
    Public Enum SurfaceTypeCategory
        Rigid
        Flexible
        Unsurfaced
        Any
        SurfaceTreatment
    End Enum
#End Region
End Class
End Namespace
