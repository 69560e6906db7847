' Binds a check box to a Boolean that subclasses supply through BooleanValue. Data changes are
' pushed into the check box inside a BindingStart/BindingStop bracket. User clicks are written
' back to BooleanValue and announced with NotifyInterestedParties, unless a binding update is in
' progress.
Imports SMS04.ModDWUserSupport
Imports SMS04AddIn.ORMapping.ModDataBase

Public MustInherit Class CheckBox(Of ControllerType As FormControllerBase, Formtype As {Form})
    Inherits BindingHelperBase(Of ControllerType, CheckBox, Formtype)

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As CheckBox, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mCheckBox = ctl
    End Sub

    ''' <summary>
    ''' Same as the constructor above, but chained to a parent binding instead of a binding source.
    ''' </summary>
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As CheckBox, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal parent As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, parent)
        mCheckBox = ctl
    End Sub

    Private WithEvents mCheckBox As CheckBox
    Protected Overrides Sub ClearUIData()
    End Sub
    Protected Overrides Sub OnBindingCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            BindingManager.BindingStart()
            ' Setting Checked inside the bracket raises CheckedChanged; the handler below skips
            ' that event because it only writes back while BindingIsActive is false.
            mCheckBox.Checked = myBooleanValue
        Finally
            BindingManager.BindingStop()
        End Try
    End Sub
    Private Sub mCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCheckBox.CheckedChanged
        Try
            If Not BindingManager.BindingIsActive Then
                BooleanValue = mCheckBox.Checked
                NotifyInterestedParties()
            End If
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    Private Property myBooleanValue As Boolean
        Get
            ' A failing read is logged and the box shows as unchecked.
            Try
                Return BooleanValue
            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            ' Bracketed like a binding update, so writing BooleanValue here does not go through
            ' the user-change path.
            Try
                BindingManager.BindingStart()
                BooleanValue = value

            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

            Finally
                BindingManager.BindingStop()
            End Try

        End Set
    End Property

    ''' <summary>
    ''' Subclasses map this to the underlying data; the callers in this class catch and log any
    ''' exception it throws.
    ''' </summary>
    Protected MustOverride Property BooleanValue As Boolean
End Class
