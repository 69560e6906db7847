''' <summary>
''' Wraps a PictureBox in the binding helper base and keeps a WithEvents reference to it, which is
''' released at shutdown. Three constructors accept either a BindingSource or a BindingBase; the
''' shortest needs no error string and starts enabled. Clearing and accessibility use the control's
''' Text, and changes to the binding's current item are ignored.
''' </summary>
Public MustInherit Class Picturebox(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits BindingHelperBase(Of ControllerType, System.Windows.Forms.PictureBox, Formtype)
    Private WithEvents mPicturebox As System.Windows.Forms.PictureBox

    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.PictureBox,
                   ByVal TooltipText As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean, BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mPicturebox = ctl
    End Sub

    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.PictureBox,
                   ByVal TooltipText As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean, Bindingbase As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, Bindingbase)
        mPicturebox = ctl
    End Sub

    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.PictureBox,
                   ByVal TooltipText As String, Bindingbase As BindingBase)
        ' Passes an empty error string and True for StartsEnabled.
        MyBase.New(Controller, ctl, TooltipText, "", True, Bindingbase)
        mPicturebox = ctl
    End Sub

    Protected Overrides Sub ClearUIData()
        ctl.Text = ""
    End Sub

    Public Overrides Sub Set508ComplianceItems([PrimaryIndex] As Integer)
        MyBase.Set508ComplianceItems([PrimaryIndex])
        With ctl
            ' Both texts come from ctl.Text at call time and must be set again if the text
            ' changes. With Text "Map" the description is " Request Map", leading space included.
            .AccessibleName = ctl.Text
            .AccessibleDefaultActionDescription = " Request " & .Text
            .AccessibleDescription = ToolTipText()
        End With
    End Sub

    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mPicturebox = Nothing
    End Sub

    ''' <summary>
    ''' Empty override, so moving the binding's current item changes nothing on this control.
    ''' </summary>
    Protected Overrides Sub OnBindingCurrentChanged(sender As Object, e As EventArgs)
    End Sub
End Class
