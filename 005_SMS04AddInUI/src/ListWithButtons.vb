''' <summary>
''' Surrounds a bound list control with optional command buttons for create, edit, copy, delete,
''' rename, reports and two auxiliary actions. Each supplied button's Click is routed to an
''' overridable On...Click hook, and any exception is shown to the user through the controller's
''' LogErrorToUser. OnEnableAndVisibleCheck sets the Enabled state of each button present from the
''' Allow... functions and hides edit, copy, delete and rename while ItemsExist is false.
''' Set508ComplianceItems gives six of the buttons tab positions and accessibility text relative to
''' the list's own tab index, and OnShutDown releases every button reference.
''' </summary>
Public MustInherit Class ListWithButtons(Of ControllerType As FormControllerBase, ctlType As Control, FormType As Form)
    Inherits BindingHelperBase(Of ControllerType, ctlType, FormType)
    ''' <summary>
    ''' Drives both the Allow... defaults and the visibility of the edit, copy, delete and rename
    ''' buttons.
    ''' </summary>
    Protected MustOverride Function ItemsExist() As Boolean
    ''' <summary>
    ''' Buttons are optional; a Nothing field means that command is absent, and every use below
    ''' checks for it first. The create and first auxiliary buttons are Protected so derived classes
    ''' can reach them.
    ''' </summary>
    Protected WithEvents mCreateButton As Button
    Private WithEvents mEditButton As Button
    Private WithEvents mCopyButton As Button
    Private WithEvents mDeleteButton As Button
    Protected WithEvents mAux1 As Button
    Private WithEvents mAux2 As Button
    Private WithEvents mRenameButton As Button
    Private WithEvents mReportsButton As Button
    ''' <summary>
    ''' This overload takes a BindingSource and has no rename or reports button, so those two fields
    ''' stay Nothing.
    ''' </summary>
    Public Sub New(Controller As ControllerType, ctl As ctlType, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, _
               Optional BindingSource As BindingSource = Nothing, Optional CreateButton As Button = Nothing, Optional EditButton As Button = Nothing, _
               Optional CopyButton As Button = Nothing, Optional DeleteButton As Button = Nothing, _
               Optional Aux1 As Button = Nothing, Optional Aux2 As Button = Nothing)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mCreateButton = CreateButton
        mEditButton = EditButton
        mCopyButton = CopyButton
        mDeleteButton = DeleteButton
        mAux1 = Aux1
        mAux2 = Aux2
    End Sub
    ''' <summary>
    ''' ComboBox uses this overload, which takes a BindingBase and also accepts rename and reports
    ''' buttons.
    ''' </summary>
    Public Sub New(Controller As ControllerType, ctl As ctlType, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, _
               Optional BindingSource As BindingBase = Nothing, Optional CreateButton As Button = Nothing, Optional EditButton As Button = Nothing, _
               Optional CopyButton As Button = Nothing, Optional DeleteButton As Button = Nothing, _
               Optional Aux1 As Button = Nothing, Optional Aux2 As Button = Nothing, _
               Optional RenameButton As Button = Nothing, Optional ReportsButton As Button = Nothing)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mCreateButton = CreateButton
        mEditButton = EditButton
        mCopyButton = CopyButton
        mDeleteButton = DeleteButton
        mAux1 = Aux1
        mAux2 = Aux2
        mRenameButton = RenameButton
        mReportsButton = ReportsButton
    End Sub
    Protected Overrides Sub ClearUIData()
        'Derived class responsibility
    End Sub
    Public Overrides Sub Set508ComplianceItems(PrimaryIndex As Integer)
        MyBase.Set508ComplianceItems(PrimaryIndex)
        Dim AssociatedString As String = ctl.Name
        ' Accessible names use the associated control's text when there is one, otherwise the list
        ' control's Name.
        If AssociatedControl IsNot Nothing Then
            AssociatedString = AssociatedControl.Text
        End If
        ' Each button gets the list's tab index plus a fixed offset; with PrimaryIndex 100, create
        ' is 105, edit 110, copy 115, delete 120, aux1 125 and aux2 130. The rename and reports
        ' buttons get no tab position here.
        setbuttonstop(mCreateButton, PrimaryIndex, 5, "Create", AssociatedString)
        setbuttonstop(mEditButton, PrimaryIndex, 10, "Edit", AssociatedString)
        setbuttonstop(mCopyButton, PrimaryIndex, 15, "Copy", AssociatedString)
        setbuttonstop(mDeleteButton, PrimaryIndex, 20, "Delete", AssociatedString)
        Dim Adjunct As String
        ' The auxiliary buttons have no fixed verb, so their own caption serves as the action
        ' text.
        If mAux1 IsNot Nothing Then Adjunct = mAux1.Text Else Adjunct = ""
        setbuttonstop(mAux1, PrimaryIndex, 25, Adjunct, AssociatedString)
        If mAux2 IsNot Nothing Then Adjunct = mAux2.Text Else Adjunct = ""
        setbuttonstop(mAux2, PrimaryIndex, 30, Adjunct, AssociatedString)
    End Sub
    Private Sub setbuttonstop(button As Button, base As Integer, offset As Integer, actionstring As String, AssociatedString As String)
        If button IsNot Nothing Then
            button.TabStop = True
            button.TabIndex = base + offset
            button.AccessibleName = AssociatedString
            ' Joins the action and the associated name with two spaces, for example "Delete
            ' Orders".
            button.AccessibleDefaultActionDescription = actionstring & "  " & AssociatedString
            button.AccessibleDescription = ToolTipText()
        End If
    End Sub
    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        ' Clearing each WithEvents field also detaches its Click handler, so a shut-down helper no
        ' longer reacts to button presses.
        mCreateButton = Nothing
        mEditButton = Nothing
        mRenameButton = Nothing
        mReportsButton = Nothing
        mCopyButton = Nothing
        mDeleteButton = Nothing
        mAux1 = Nothing
        mAux2 = Nothing
    End Sub
    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
    End Sub
    Protected Overrides Sub OnEnableAndVisibleCheck()

        If mCreateButton IsNot Nothing Then mCreateButton.Enabled = AllowCreate()
        If mDeleteButton IsNot Nothing Then
            mDeleteButton.Enabled = AllowDelete()
            ' Delete, copy, edit and rename are hidden, not only disabled, while the list is
            ' empty; create stays visible so the first item can be added.
            mDeleteButton.Visible = ItemsExist()
        End If
        If mCopyButton IsNot Nothing Then
            mCopyButton.Enabled = AllowCopy()
            mCopyButton.Visible = ItemsExist()
        End If
        If mEditButton IsNot Nothing Then
            mEditButton.Enabled = AllowEdit()
            mEditButton.Visible = ItemsExist()
        End If
        If mRenameButton IsNot Nothing Then
            mRenameButton.Enabled = AllowRename()
            mRenameButton.Visible = ItemsExist()
        End If
        If mReportsButton IsNot Nothing Then
            ' The reports button is enabled whenever it exists, with no Allow... check.
            mReportsButton.Enabled = True
        End If
        If mAux1 IsNot Nothing Then mAux1.Enabled = AllowAux1()
        If mAux2 IsNot Nothing Then mAux2.Enabled = AllowAux2()
    End Sub
    Protected ReadOnly Property HasCrudCommands As Boolean
        Get
            ' Only the create button is checked; edit, copy and delete are not considered.
            Return mCreateButton IsNot Nothing
        End Get
    End Property
    Private Sub mRenamerButton_Click(sender As Object, e As EventArgs) Handles mRenameButton.Click
        Try
            ' Each click handler below follows this pattern: run the hook and show any exception
            ' to the user.
            OnRenameClick()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Private Sub mReportsButton_Click(sender As Object, e As EventArgs) Handles mReportsButton.Click
        Try
            OnReportsClick()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected Overridable Sub OnRenameClick()
        'Derived class responsiblity
    End Sub
    Protected Overridable Sub OnReportsClick()
        'Derived class responsiblity
    End Sub
    Private Sub mEditButton_Click(sender As Object, e As EventArgs) Handles mEditButton.Click
        Try
            OnEditClick()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Private Sub mCopyButton_Click(sender As Object, e As EventArgs) Handles mCopyButton.Click
        Try
            OnCopyClick()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Private Sub mDeleteButton_Click(sender As Object, e As EventArgs) Handles mDeleteButton.Click
        Try
            OnDeleteClick()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub
    Protected Overridable Sub OnCopyClick()
        'Derived class responsibility
    End Sub
    ''' <summary>
    ''' The returned Boolean is ignored by the edit click handler.
    ''' </summary>
    Protected Overridable Function OnEditClick() As Boolean
        'Derived class responsiblity
    End Function
    Protected Overridable Sub OnDeleteClick()
        'Derived class responsiblity
    End Sub
    Protected Overridable Function AllowCreate() As Boolean
        ' Creating needs only an enabled list; an empty list is allowed.
        Return ctl.Enabled
    End Function
    Protected Overridable Function AllowDelete() As Boolean
        'length check now made in derived class
        Return ctl.Enabled AndAlso ItemsExist()
    End Function
    Protected Overridable Function AllowEdit() As Boolean
        Return ctl.Enabled AndAlso ItemsExist()
    End Function
    Protected Overridable Function AllowRename() As Boolean
        ' Rename follows edit by default; ComboBox also requires a selected item.
        Return AllowEdit()
    End Function
    Protected Overridable Function AllowCopy() As Boolean
        Return ctl.Enabled AndAlso ItemsExist()
    End Function
    Private Sub mAux1_Click(sender As Object, e As EventArgs) Handles mAux1.Click
        Try
            OnAux1_Click()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Private Sub mAux2_Click(sender As Object, e As EventArgs) Handles mAux2.Click
        Try
            OnAux2_Click()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub
    Protected Overridable Sub OnAux1_Click()
        'Derived class responsiblity
    End Sub
    Protected Overridable Sub OnAux2_Click()
        'Derived class responsiblity
    End Sub
    Protected Overridable Function AllowAux1() As Boolean
        ' Both auxiliary commands default to the list control's enabled state.
        Return ctl.Enabled
    End Function
    Protected Overridable Function AllowAux2() As Boolean
        Return ctl.Enabled
    End Function
    ''' <summary>
    ''' Because the hook is awaited inside the Try, exceptions raised after its first await are
    ''' still caught and shown instead of escaping the Async Sub.
    ''' </summary>
    Private Async Sub mCreateButton_Click(sender As Object, e As EventArgs) Handles mCreateButton.Click
        Try
            Await OnCreateClickAsync()
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns an already completed task, so a create click does nothing unless a derived class
    ''' overrides this.
    ''' </summary>
    Protected Overridable Async Function OnCreateClickAsync() As Task

        'Derived class responsiblity
        Await Task.CompletedTask
    End Function
End Class
