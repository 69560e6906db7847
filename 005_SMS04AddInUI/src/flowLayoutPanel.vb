' Binding helper for a FlowLayoutPanel that adds only constructors and an empty ClearUIData to
' BindingHelperBase.
Imports SMS04.ModDWUserSupport

Public MustInherit Class flowLayoutPanel(Of ControllerType As FormControllerBase, Formtype As {Form})
    Inherits BindingHelperBase(Of ControllerType, FlowLayoutPanel, Formtype)

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As FlowLayoutPanel, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)

    End Sub

    ''' <summary>
    ''' Takes a parent binding in place of a binding source; otherwise it matches the constructor
    ''' above.
    ''' </summary>
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As FlowLayoutPanel, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal parent As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, parent)

    End Sub


    ''' <summary>
    ''' No UI data to reset when the binding is cleared.
    ''' </summary>
    Protected Overrides Sub ClearUIData()
    End Sub
End Class
