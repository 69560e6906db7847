''' <summary>
''' Wraps a CheckedListBox as a ListWithButtons list and forwards check and selection events to
''' hooks that derived classes must implement. Both handlers read BindingManager.BindingIsActive so
''' that changes made while binding is active skip the hooks. The SelectedIndex setter opens such a
''' window itself around its assignment. Exceptions raised in the handlers are logged to the user
''' with UserVisibleErrorString and ErrorLoggingKey.
''' </summary>
Public MustInherit Class CheckedlistBox(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits ListWithButtons(Of ControllerType, System.Windows.Forms.CheckedListBox, Formtype)

    Public Sub New(ByVal Controller As ControllerType,
           ByVal ctl As System.Windows.Forms.CheckedListBox,
           ByVal TooltipText As String,
           ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean, ByVal BindingSource As BindingSource,
           Optional ByVal CreateButton As Button = Nothing,
           Optional ByVal EditButton As Button = Nothing,
           Optional ByVal CopyButton As Button = Nothing,
           Optional ByVal DeleteButton As Button = Nothing,
           Optional ByVal Aux1 As Button = Nothing,
           Optional ByVal Aux2 As Button = Nothing)

        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2)
        mctl = ctl

    End Sub


    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.CheckedListBox,
                   ByVal TooltipText As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean, ByVal BindingBase As BindingBase,
                   Optional ByVal CreateButton As Button = Nothing,
                   Optional ByVal EditButton As Button = Nothing,
                   Optional ByVal CopyButton As Button = Nothing,
                   Optional ByVal DeleteButton As Button = Nothing,
                   Optional ByVal Aux1 As Button = Nothing,
                   Optional ByVal Aux2 As Button = Nothing)

        ' Unlike the BindingSource overload, this one calls the base constructor that takes rename
        ' and reports buttons and passes Nothing for both.
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2, Nothing, Nothing)
        mctl = ctl

    End Sub


    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mctl = Nothing
    End Sub

    ''' <summary>
    ''' The Handles clauses depend on this field, so clearing it in OnShutDown detaches them.
    ''' </summary>
    Private WithEvents mctl As System.Windows.Forms.CheckedListBox

    Protected Overrides Function ItemsExist() As Boolean

        ' Index 0 is a real item here, so any item at all counts.
        Return mctl.Items.Count > 0

    End Function

    Private Sub mctl_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles mctl.ItemCheck
        Try
            ' Only the hook is skipped during binding; NotifyInterestedParties still runs for
            ' every check change, including those made by binding.
            If Not BindingManager.BindingIsActive Then
                OnItemCheck(sender, e)
            End If
            NotifyInterestedParties()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected MustOverride Sub OnItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)

    Private Sub mctl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mctl.SelectedIndexChanged
        Try
            ' Here notification is inside the guard as well, so selection changes made while
            ' binding is active notify no one.
            If Not BindingManager.BindingIsActive() Then
                OnSelectedIndexChanged(sender, e)
                NotifyInterestedParties()
            End If
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected MustOverride Sub OnSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Protected Property SelectedIndex() As Integer
        Get
            Return mctl.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Try
                ' BindingStart comes before the assignment so the SelectedIndexChanged it raises
                ' skips both the hook and the notification. Finally ends the window even when the
                ' assignment throws, for example on an out-of-range index.
                BindingManager.BindingStart()
                mctl.SelectedIndex = Value
            Finally
                BindingManager.BindingStop()
            End Try
        End Set
    End Property


End Class
