' Classifies a surface as rigid, flexible or unsurfaced through paired read-only checks and Set
' methods, and holds surface type, category and rigid criteria UIDs.
Imports pcToolsCore.StaticLibraryTypes

Namespace pcToolsCore

    Public Interface IHaveSurfaceCategory
        ReadOnly Property IsRigid As Boolean
        ReadOnly Property BasicStructureType As PavementStructureType.IDs
        Sub SetRigid()
        ReadOnly Property IsFlexible As Boolean
        Sub SetFlexible()
        ReadOnly Property IsUnsurfaced As Boolean
        Sub SetUnSurfaced()
        Property UID_SurfaceType As String
        Property UID_SurfaceTypeCategory As String
        ''' <summary>
        ''' This property is write-only, so it can only assign the category UID; reading the
        ''' category goes through UID_SurfaceTypeCategory.
        ''' </summary>
        WriteOnly Property UID_SurfaceTypeCategoryWithSurfaceChange As String
        Property UID_RigidCriteria As String

    End Interface

End Namespace
