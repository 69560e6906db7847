''' <summary>
''' Wraps a ListBox as a ListWithButtons list. LoadListBox fills it through BindingBase.LoadListBox
''' inside a binding window and can preselect the first item. SelectedIndexChanged reaches the
''' overridable hook only when no binding is active, and exceptions from the hook are logged to the
''' user. No interested parties are notified here.
''' </summary>
Public MustInherit Class listBox(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits ListWithButtons(Of ControllerType, System.Windows.Forms.ListBox, Formtype)

    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.ListBox,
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
                   ByVal ctl As System.Windows.Forms.ListBox,
                   ByVal TooltipText As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean, ByVal parent As BindingBase,
                   Optional ByVal CreateButton As Button = Nothing,
                   Optional ByVal EditButton As Button = Nothing,
                   Optional ByVal CopyButton As Button = Nothing,
                   Optional ByVal DeleteButton As Button = Nothing,
                   Optional ByVal Aux1 As Button = Nothing,
                   Optional ByVal Aux2 As Button = Nothing)

        ' Calls the base constructor that takes rename and reports buttons, passing Nothing for
        ' both.
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, parent, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2, Nothing, Nothing)
        mctl = ctl

    End Sub

    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mctl = Nothing
    End Sub

    Private WithEvents mctl As System.Windows.Forms.ListBox

    Protected Overrides Function ItemsExist() As Boolean

        ' Any item counts, since a ListBox has no row 0 that is not an item.
        Return mctl.Items.Count > 0

    End Function

    Protected Sub LoadListBox(DisplayMember As String, ValueMember As String, DataSource As Object, Optional ByVal SelectFirstItem As Boolean = True)
        Try
            ' The binding window makes selection changes raised while filling and preselecting
            ' skip the hook. Finally closes it even when loading throws.
            BindingManager.BindingStart()
            BindingBase.LoadListBox(DisplayMember, ValueMember, ctl, DataSource)
            ' The item count check keeps SelectedIndex = 0 from being set on an empty list, where
            ' it would throw.
            If SelectFirstItem AndAlso mctl.Items.Count > 0 Then
                mctl.SelectedIndex = 0
            End If
        Finally
            BindingManager.BindingStop()
        End Try
    End Sub

    Private Sub mctl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mctl.SelectedIndexChanged
        ' The binding check sits outside the Try, so only exceptions from the hook are caught and
        ' logged.
        If Not BindingManager.BindingIsActive Then
            Try
                OnSelectedIndexChanged(e)
            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Does nothing by default; derived classes override it to react to user selection.
    ''' </summary>
    Protected Overridable Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
    End Sub

End Class
