' Mirrors the InvokeRequired and Invoke pair: check first, then pass an Action.
Imports SMS04.ApplicationAddIns

Public Interface IBindingListInvokeHelper

    Function InvokeRequired() As Boolean

    Sub Invoke(a As Action)

End Interface
