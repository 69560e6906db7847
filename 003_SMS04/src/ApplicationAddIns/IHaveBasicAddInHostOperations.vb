' Exposes the stand-alone add-in host through one read-only Host property.
Namespace ApplicationAddIns
    Public Interface IHaveBasicAddInHostOperations
        ReadOnly Property Host() As IHostStandAloneAddIns
    End Interface
End Namespace
