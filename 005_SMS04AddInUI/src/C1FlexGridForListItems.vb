' Turns a C1FlexGridExtended grid into a list of data items with action buttons, built on
' ListWithButtons. The constructor fixes how the grid behaves: it never adds or deletes rows
' itself, sorts on one column, stretches the last column and uses a light cyan focus and
' highlight. Derived classes build columns with ClearColumns and AddGridColumn and override the
' empty hooks that the grid's events are routed to. Selection is read and written through each
' row's DataSource cast to DataType, and row 0 is never treated as an item. OnShutDown drops the
' grid reference, so members that use mFlexGrid fail if called after it.
Imports C1.Win.C1FlexGrid

Public MustInherit Class C1FlexGridForListItems(Of ControllerType As FormControllerBase, FormType As Form, DataType As Class)
    Inherits ListWithButtons(Of ControllerType, C1FlexGridExtended, FormType)
    ''' <summary>
    ''' The Handles clauses below are tied to this WithEvents field, so setting it to Nothing in
    ''' OnShutDown also detaches every grid event handler.
    ''' </summary>
    Private WithEvents mFlexGrid As C1FlexGridExtended
    ''' <summary>
    ''' Tracks whether the combo drop-down has already been opened for the current cell. EnterCell
    ''' sets it to False and SetupEditor sets it back to True. It starts True, so an editor set up
    ''' before any EnterCell does not open its list.
    ''' </summary>
    Private CellEnterListShown As Boolean = True
    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As C1FlexGridExtended,
                   ByVal TooltipText As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean,
                   ByVal BindingBase As BindingBase,
                   Optional ByVal CreateButton As Button = Nothing,
                   Optional ByVal EditButton As Button = Nothing,
                   Optional ByVal CopyButton As Button = Nothing,
                   Optional ByVal DeleteButton As Button = Nothing,
                   Optional ByVal Aux1 As Button = Nothing,
                   Optional ByVal Aux2 As Button = Nothing,
                   Optional ByVal RenameButton As Button = Nothing,
                   Optional ByVal ReportsButton As Button = Nothing)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2, RenameButton, ReportsButton)
        mFlexGrid = ctl
        ' Rows are created and deleted through the base class's buttons, not by typing in the
        ' grid.
        mFlexGrid.AllowDelete = False
        mFlexGrid.AllowAddNew = False
        mFlexGrid.AllowSorting = AllowSortingEnum.SingleColumn
        mFlexGrid.ExtendLastCol = True
        ' Focus and highlight share the same colours, so the selected row looks the same whether
        ' or not the grid has focus.
        mFlexGrid.Styles.Focus.BackColor = System.Drawing.Color.LightCyan
        mFlexGrid.Styles.Highlight.BackColor = System.Drawing.Color.LightCyan
        mFlexGrid.Styles.Highlight.ForeColor = System.Drawing.Color.Black
    End Sub

    Protected Overrides Function AllowCreate() As Boolean
        ' Each Allow override ANDs the base rule with controller.AllowChanges, so a controller
        ' that forbids changes disables create, edit and delete. The non-short-circuit And
        ' evaluates both sides every time.
        Return MyBase.AllowCreate() And controller.AllowChanges
    End Function

    Protected Overrides Function AllowEdit() As Boolean
        Return MyBase.AllowEdit() And controller.AllowChanges
    End Function

    Protected Overrides Function AllowDelete() As Boolean
        Return MyBase.AllowDelete() And controller.AllowChanges
    End Function

    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mFlexGrid = Nothing
    End Sub

    Private Sub mFlexGrid_AfterSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles mFlexGrid.AfterSelChange
        Try
            ' Selection changes reach the hook only while the grid announces selection and the
            ' selected row is not a node row.
            If ctl.AnnounceSelection AndAlso (Not ctl.SelectedRowIsNode) Then
                OnSelectionChanged(sender, e)
            End If
        Catch ex As Exception
            ' Exceptions from the hook are logged to the user and do not propagate into the grid's
            ' event dispatch.
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected Overridable Sub OnSelectionChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
    End Sub

    Private Sub mFlexGrid_CellChecked(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mFlexGrid.CellChecked
        Try
            OnCellChecked(sender, e)
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected Overridable Sub OnCellChecked(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
    End Sub

    Protected Overrides Function ItemsExist() As Boolean

        ' Row 0 is never an item, so a count above 1 means at least one data row. A header plus
        ' two items gives Count 3 and True; a grid with only the header gives 1 and False.
        Return mFlexGrid.Rows.Count > 1

    End Function

    Public Function IsNonempty() As Boolean

        Return ItemsExist()

    End Function

    Protected Sub ClearColumns()

        ' Removes columns from the last one down to column 1 and keeps column 0. Going backwards
        ' keeps the remaining indices valid: with 4 columns it removes 3, then 2, then 1.
        For Col As Integer = mFlexGrid.Cols.Count - 1 To 1 Step -1
            mFlexGrid.Cols.Remove(Col)
        Next

    End Sub

    Protected Function AddGridColumn(ByVal DataPropertyName As String,
                                     ByVal HeaderText As String, ByVal [ReadOnly] As Boolean) As C1.Win.C1FlexGrid.Column

        ' Appends a column whose Name is DataPropertyName and whose Caption is the header text.
        ' Editing is allowed exactly when ReadOnly is False. The column is returned so the caller
        ' can set more properties.
        Dim rCol As C1.Win.C1FlexGrid.Column = mFlexGrid.Cols.Add

        rCol.Name = DataPropertyName
        rCol.Caption = HeaderText
        rCol.AllowEditing = Not [ReadOnly]

        Return rCol

    End Function
    Public Property SelectedItem() As DataType
        Get
            ' In multi-selection modes this returns the first selected row's item. In One mode it
            ' uses the current row, excluding row 0 and -1. A row whose DataSource is not a
            ' DataType yields Nothing through TryCast, and so does any other selection mode.
            If (mFlexGrid.SelectionMode = SelectionMode.MultiExtended Or mFlexGrid.SelectionMode = SelectionMode.MultiSimple) And mFlexGrid.Rows.Selected.Count > 0 Then
                Return TryCast(mFlexGrid.Rows.Selected.Item(0).DataSource, DataType)
            ElseIf mFlexGrid.SelectionMode = SelectionMode.One And mFlexGrid.Row > 0 Then
                Return TryCast(mFlexGrid.Rows.Item(mFlexGrid.Row).DataSource, DataType)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As DataType)
            ' Matches by object reference, not Equals, and moves to the first matching row. When
            ' Value is Nothing or no row holds it, Row becomes -1 and there is no current row.
            If Value IsNot Nothing Then
                For Each r As C1.Win.C1FlexGrid.Row In mFlexGrid.Rows
                    If ReferenceEquals(Value, r.DataSource) Then
                        mFlexGrid.Row = r.SafeIndex
                        Return
                    End If
                Next
            End If
            mFlexGrid.Row = -1
        End Set
    End Property

    Public Sub SelectLastItem()
        ' When only row 0 exists, nothing is selected. Otherwise the last index is Count - 1: with
        ' Count 5, row 4 is selected.
        If mFlexGrid.Rows.Count > 1 Then
            mFlexGrid.Row = mFlexGrid.Rows.Count - 1
        End If
    End Sub

    Public Sub SelectFirstItem()
        For Each r As C1.Win.C1FlexGrid.Row In mFlexGrid.Rows
            ' Chooses the first row that is neither a node row nor row 0. When no such row exists,
            ' Row becomes -1.
            If (r.IsNode = False) And (r.SafeIndex > 0) Then
                mFlexGrid.Row = r.SafeIndex
                Exit Sub
            End If
        Next
        mFlexGrid.Row = -1
    End Sub

    Private Sub mFlexGrid_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mFlexGrid.AfterEdit
        ' Edit events are forwarded without a Try block, so exceptions from OnAfterEdit or
        ' OnBeforeEdit propagate, unlike those from the selection and check hooks.
        OnAfterEdit(sender, e)
    End Sub

    Protected Overridable Sub OnAfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
    End Sub

    Private Sub mFlexGrid_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mFlexGrid.BeforeEdit
        OnBeforeEdit(sender, e)
    End Sub

    Protected Overridable Sub OnBeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
    End Sub

    Private Sub mFlexGrid_EnterCell(sender As Object, e As EventArgs) Handles mFlexGrid.EnterCell

        ' Entering a new cell allows the drop-down to open automatically once more.
        CellEnterListShown = False

    End Sub

    Private Sub mFlexGrid_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mFlexGrid.SetupEditor
        ' The null-conditional chain gives Nothing when there is no combo editor or item list. The
        ' If below then treats Nothing as False.
        Dim DropDownNeedsToOpen As Boolean? = (mFlexGrid.ComboBoxEditor?.Items?.Count > 0)
        ' The list is forced closed once it has already been shown for this cell.
        DropDownNeedsToOpen = If(CellEnterListShown = False, DropDownNeedsToOpen, False)
        If DropDownNeedsToOpen Then
            ' F4 opens the combo's drop-down. Setting the flag to True afterwards means that
            ' re-creating the editor in the same cell does not reopen the list. Example: EnterCell
            ' sets the flag to False; SetupEditor with 3 items sends F4 and sets it to True; a
            ' second SetupEditor in that cell does nothing.
            SendKeys.Send("{F4}")
            CellEnterListShown = True
        End If
    End Sub

    Protected Overridable Sub OnSelectedItemDoubleClick()
    End Sub

    Private Sub mFlexGrid_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles mFlexGrid.MouseDoubleClick
        ' VB gives And and AndAlso the same precedence and evaluates them left to right. The hook
        ' fires only in One mode, with an item selected and a data row current. The hit-tested row
        ' is then compared with the current row.
        If ItemSelected And mFlexGrid.SelectionMode = SelectionMode.One AndAlso mFlexGrid.Row > 0 Then
            Dim hti As HitTestInfo = mFlexGrid.HitTest(e.X, e.Y)
            If hti.Row = mFlexGrid.Row Then
                OnSelectedItemDoubleClick()
            ElseIf hti.Row > 0 AndAlso hti.Row = mFlexGrid.Row - 1 Then
                OnSelectedItemDoubleClick() 'Occurs when clicking the +/- icon at left of line
            End If
        End If
    End Sub

    Public Property SelectedItems() As System.Collections.Generic.IEnumerable(Of DataType)
        Get

            ' A new list is built on every call and never returns Nothing. Multi modes collect
            ' each selected row whose DataSource casts to DataType and skip the rest. One mode
            ' yields at most SelectedItem, and other modes yield an empty list.
            Dim result As System.Collections.Generic.List(Of DataType) = New System.Collections.Generic.List(Of DataType)
            If mFlexGrid.SelectionMode = SelectionMode.MultiExtended Or mFlexGrid.SelectionMode = SelectionMode.MultiSimple Then
                For Each dr As Row In mFlexGrid.Rows.Selected
                    Dim item As DataType = TryCast(dr.DataSource, DataType)
                    If item IsNot Nothing Then
                        result.Add(item)
                    End If
                Next
            ElseIf mFlexGrid.SelectionMode = SelectionMode.One Then
                Dim SelectedItem As DataType = Me.SelectedItem
                If SelectedItem IsNot Nothing Then
                    result.Add(SelectedItem)
                End If
            End If
            Return result

        End Get

        Set(ByVal Value As System.Collections.Generic.IEnumerable(Of DataType))

            ' Value must not be Nothing because it is enumerated. In One mode only the first item
            ' is selected; an empty Value gives Nothing, which clears the current row through the
            ' SelectedItem setter.
            If mFlexGrid.SelectionMode = SelectionMode.One Then

                Dim FirstItem As DataType

                FirstItem = Value.FirstOrDefault
                SelectedItem = FirstItem

            ElseIf (mFlexGrid.SelectionMode = SelectionMode.MultiSimple Or
                    mFlexGrid.SelectionMode = SelectionMode.MultiExtended) Then

                ' Every row's selection is set to whether its item is in Value, using Contains'
                ' default equality rather than reference matching. A row whose DataSource is not a
                ' DataType gives Nothing and is selected only if Value contains Nothing.
                For Each r As Row In mFlexGrid.Rows
                    Dim di As DataType = TryCast(r.DataSource, DataType)
                    If Value.Contains(di) Then

                        ' A row's Selected value is written only when it differs from the wanted
                        ' state.
                        If r.Selected = False Then
                            r.Selected = True
                        End If

                    Else

                        If r.Selected = True Then
                            r.Selected = False
                        End If

                    End If
                Next

            End If

        End Set

    End Property

    Public ReadOnly Property ItemSelected() As Boolean

        Get
            ' Multi modes count selected rows even when their DataSource is not a DataType. One
            ' mode requires the current row to cast to DataType, and other modes report False.
            If mFlexGrid.SelectionMode = SelectionMode.MultiExtended Or mFlexGrid.SelectionMode = SelectionMode.MultiSimple Then
                Return mFlexGrid.Rows.Selected.Count > 0
            ElseIf mFlexGrid.SelectionMode = SelectionMode.One Then
                Return SelectedItem IsNot Nothing
            Else
                Return False
            End If
        End Get

    End Property

End Class
