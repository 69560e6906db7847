Namespace ApplicationAddIns
    ''' <summary>
    ''' AddInExtensionBase, to specify the Interface only.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class AddInExtensionBase
        Implements IAmAnAddInExtension

        Protected Sub New()
        End Sub

    End Class
End Namespace
