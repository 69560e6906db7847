' A structured identity renders as text, and workflow items expose an identity string.
Namespace DW.Identities
    Public Interface IStructuredIdentity
        Function ToString() As String
    End Interface

End Namespace

Namespace DW.DeskTop

    Public Interface IHaveADomainWorkFlowIdentity
        ReadOnly Property DWIdentity() As String
    End Interface

End Namespace
