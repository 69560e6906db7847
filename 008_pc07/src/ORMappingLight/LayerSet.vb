' Abstract layer set that passes its owner and member types to the base LayerSet and fixes the
' third argument to EngineeringModule.LayerModels.ILayer.
Option Strict Off
Option Explicit On

Imports pc07.TypedBaseList
Imports pc07.assembly07.ORMapping.Basics

Namespace ORMappingLight
Public MustInherit Class LayerSet(Of OwnerType As pcToolsCore.IAmAnEvaluation, MemberType As pcToolsCore.ILayer)
    Inherits LayerSet(Of OwnerType, MemberType, EngineeringModule.LayerModels.ILayer)

    ''' <summary>
    ''' Only derived classes can call this; it relies on the base parameterless constructor.
    ''' </summary>
    Protected Sub New()
    End Sub

End Class

End Namespace
