''' <summary>
''' Adapts a WinForms ComboBox to the list-with-buttons framework. Its SelectedIndexChanged event
''' runs the abstract OnSelectedIndexChanged hook, then validation, then change notification.
''' Loading the list and setting the selection in code are wrapped in BindingManager.BindingStart
''' and BindingStop. The event handler returns at once while BindingManager.BindingIsActive is true,
''' so the derived hook can skip changes made by code. Rename collects the current item names, asks
''' for a new name, and stores an accepted name first through the database hook and then in the
''' displayed item; derived classes supply the selection hook and may override the loading, naming
''' and storage hooks.
''' </summary>
Public MustInherit Class ComboBox(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits ListWithButtons(Of ControllerType, ComboBox, Formtype)
    Protected MustOverride Sub OnSelectedIndexChanged()
    ''' <summary>
    ''' Declared WithEvents so the SelectedIndexChanged handler below is attached when the control
    ''' is assigned and detached when OnShutDown sets it to Nothing.
    ''' </summary>
    Private WithEvents mCombobox As ComboBox

    Public Sub New(Controller As ControllerType, ctl As ComboBox, TooltipText As String, UserVisibleErrorString As String, BindingBase As BindingBase, _
                       Optional CreateButton As Button = Nothing, Optional EditButton As Button = Nothing, Optional CopyButton As Button = Nothing, _
                       Optional DeleteButton As Button = Nothing, Optional Aux1 As Button = Nothing, Optional Aux2 As Button = Nothing, Optional RenameButton As Button = Nothing)
        ' Passes True as StartsEnabled and Nothing for the reports button, so a combo box never
        ' gets a reports button.
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, True, BindingBase, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2, RenameButton, Nothing)
        mCombobox = ctl
        RespondToClick = False
        ' Runs from the constructor, so an override executes before the derived class's own
        ' constructor body and field initialisers have run.
        LoadStaticMembers()
    End Sub
    Public Overrides ReadOnly Property ParentHasNonEmptyStringvalue As Boolean
        Get
            ' SelectedIndex is -1 when nothing is selected, so any selection, even of an item with
            ' empty text, counts as a value here.
            Return mCombobox.SelectedIndex >= 0
        End Get
    End Property
    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        ' Clearing the WithEvents field detaches the SelectedIndexChanged handler;
        ' ParentHasNonEmptyStringvalue and ItemsExist read this field and must not be used after
        ' shutdown.
        mCombobox = Nothing
    End Sub
    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
    End Sub
    ''' <summary>
    ''' Filling the data source can raise SelectedIndexChanged; the Finally makes sure BindingStop
    ''' runs even if the load throws.
    ''' </summary>
    Protected Sub LoadComboBox(DisplayMember As String, ValueMember As String, Datasource As Object)
        Try
            BindingManager.BindingStart()
            Call BindingBase.LoadComboBox(DisplayMember, ValueMember, ctl, Datasource)
        Finally
            BindingManager.BindingStop()
        End Try
    End Sub
    Protected Overrides Function AllowRename() As Boolean
        ' Adds to the base rule (enabled and non-empty) the need for a selected item, because
        ' OnRenameClick reads SelectedItem.ToString.
        Return MyBase.AllowRename AndAlso ctl.SelectedItem IsNot Nothing
    End Function
    Protected Overrides Sub OnRenameClick()
        Dim ExistingItems As HashSet(Of String) = ExistingItemNames()
        Dim OldName As String = ctl.SelectedItem.ToString
        Dim NewName As String = ""
        ' GetNewName returns True only when the user supplied an acceptable new name, which comes
        ' back in NewName; otherwise nothing is stored.
        Dim BrandNewName As Boolean = RenameItem.GetNewName(ExistingItems, OldName, MaxNameLength, NewName)
        If BrandNewName Then
            ' The database is updated before the display, so if StoreNewNameInDB throws, the item
            ' keeps its old name and the rename click handler logs the error.
            StoreNewNameInDB(ctl.SelectedItem, NewName)
            StoreNewNameInGUI(ctl.SelectedItem, NewName)
        End If
        'don't need rebindlist here because combobox is bound to an object that doesn't get rebound on rename
    End Sub
    ''' <summary>
    ''' Builds the set from each item's ToString, the same text used as OldName; items with equal
    ''' text collapse into one entry.
    ''' </summary>
    Protected Overridable Function ExistingItemNames() As HashSet(Of String)
        Dim ExistingNames As New HashSet(Of String)
        For Each item As Object In ctl.Items
            ExistingNames.Add(item.ToString)
        Next
        Return ExistingNames
    End Function
    Protected Overridable ReadOnly Property MaxNameLength As Integer
        Get
            ' Upper bound on name length passed to RenameItem.GetNewName.
            Return 50
        End Get
    End Property
    ''' <summary>
    ''' Only ListItem and IHaveAName items are renamed in place; any other item type is left
    ''' unchanged.
    ''' </summary>
    Protected Overridable Sub StoreNewNameInGUI(SelectedItem As Object, NewName As String)
        'derived classes where items are bound to a listbox are listitems - this just a friendly 
        If TypeOf SelectedItem Is SMS04.ApplicationAddIns.ListItem Then
            CType(SelectedItem, SMS04.ApplicationAddIns.ListItem).Name = NewName
        ElseIf TypeOf SelectedItem Is SMS04.ApplicationAddIns.IHaveAName Then
            CType(SelectedItem, SMS04.ApplicationAddIns.IHaveAName).Name = NewName
            RebindList()
        End If

    End Sub
    Private Sub RebindList()

    End Sub
    Protected Overridable Sub StoreNewNameInDB(SelectedItem As Object, NewName As String)
        'no way to do it in the base case
        'derived classes where items are bound to something other than someone else's listbox should override me
    End Sub
    Protected ReadOnly Property SelectedStringValue As String
        Get
            Return SMS04.ApplicationAddIns.AllowNull.StringValue(ctl.SelectedValue)
        End Get
    End Property
    Protected Overridable Property SelectedListItemUniqueID As String
        Get
            Dim Item As SMS04.ApplicationAddIns.ListItem = Nothing
            ' Returns an empty string when nothing is selected or the selected item is not a
            ' ListItem.
            If TypeOf ctl.SelectedItem Is SMS04.ApplicationAddIns.ListItem Then
                Item = ctl.SelectedItem
            End If
            If Item Is Nothing Then Return ""
            Return Item.UniqueID
        End Get
        Set(value As String)
            ' Selects the first ListItem whose UniqueID matches; if none matches, the current
            ' selection stays as it was. This setter does not call BindingStart, so unless binding
            ' is already active the change runs through the SelectedIndexChanged handler like a
            ' user's choice.
            For I As Integer = 0 To ctl.Items.Count - 1
                If TypeOf ctl.Items(I) Is SMS04.ApplicationAddIns.ListItem AndAlso _
                        CType(ctl.Items(I), SMS04.ApplicationAddIns.ListItem).UniqueID = value Then
                    ctl.SelectedIndex = I
                    Return
                End If
            Next
        End Set
    End Property
    Protected Property SelectedValue As Object
        Get
            Return ctl.SelectedValue
        End Get
        Set(value As Object)
            ' This setter and those of SelectedItem and SelectedIndex share one pattern: the
            ' change and NotifyInterestedParties run between BindingStart and BindingStop. The
            ' SelectedIndexChanged handler returns early while binding is active, and the Finally
            ' makes sure BindingStop runs even if the assignment throws.
            Try
                BindingManager.BindingStart()
                ctl.SelectedValue = value
                NotifyInterestedParties()
            Finally
                BindingManager.BindingStop()
            End Try

        End Set
    End Property
    Protected Property SelectedItem As Object
        Get
            Return ctl.SelectedItem
        End Get
        Set(value As Object)
            Try
                BindingManager.BindingStart()
                ctl.SelectedItem = value
                NotifyInterestedParties()
            Finally
                BindingManager.BindingStop()
            End Try

        End Set
    End Property
    Protected Property SelectedIndex As Integer
        Get
            Return ctl.SelectedIndex
        End Get
        Set(value As Integer)
            Try
                BindingManager.BindingStart()
                ctl.SelectedIndex = value
                NotifyInterestedParties()
            Finally
                BindingManager.BindingStop()
            End Try
        End Set
    End Property
    Protected Overridable Sub LoadStaticMembers()
        'load static members here, if you have any
    End Sub
    Private Sub mCombobox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mCombobox.SelectedIndexChanged
        Try
            ' Returns early while BindingManager.BindingIsActive is true.
            If BindingManager.BindingIsActive Then Exit Sub
            ' Shows the busy cursor for the duration of the work; Using restores it even when the
            ' hook throws.
            Using controller.BusyMouse(ctl.FindForm, False)
                ' Order matters: the derived hook updates state first, then ValidateItem checks
                ' it, then dependants are notified.
                OnSelectedIndexChanged()
                ValidateItem()
                NotifyInterestedParties()
            End Using
        Catch ex As Exception
            ' Any failure is reported to the user with this control's error string instead of
            ' escaping the event.
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected Overrides Function ItemsExist() As Boolean
        Return mCombobox.Items.Count > 0
    End Function
End Class
