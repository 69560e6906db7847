Namespace ApplicationAddIns
    ''' <summary>
    ''' AddInExtensionBase, to specify the Interface only.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class AddInExtensionBase
        Implements IAmAnAddInExtension

        ''' <summary>
        ''' Protected, so only subclasses can call it; together with MustInherit the type is never
        ''' created directly.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Each MustOverride member is bound to IAmAnAddInExtension, so every concrete subclass
        ''' must supply all three handlers.
        ''' </summary>
        Public MustOverride Sub OnFileOpened() Implements IAmAnAddInExtension.OnFileOpened
        Public MustOverride Sub OnUnitSystemChange(ByVal NewSystemName As String) Implements IAmAnAddInExtension.OnUnitSystemChange
        Public MustOverride Sub OnUserFocusChanged(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String) Implements IAmAnAddInExtension.OnUserFocusChanged

    End Class
End Namespace
