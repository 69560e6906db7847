' Binding helper for a GroupBox that adds only constructors and an empty ClearUIData to
' BindingHelperBase.
Imports SMS04.ModDWUserSupport

Public MustInherit Class groupBox(Of ControllerType As FormControllerBase, Formtype As {Form})
    Inherits BindingHelperBase(Of ControllerType, GroupBox, Formtype)
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As GroupBox, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)

    End Sub

    ''' <summary>
    ''' Takes a parent binding in place of a binding source; otherwise it matches the constructor
    ''' above.
    ''' </summary>
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As GroupBox, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal parent As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, parent)

    End Sub


    ''' <summary>
    ''' Left empty, so the group box stays as it is when the bound data is cleared.
    ''' </summary>
    Protected Overrides Sub ClearUIData()
    End Sub

End Class
