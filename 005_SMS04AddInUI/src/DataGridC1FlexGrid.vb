''' <summary>
''' Base for grid screens. Each grid event is passed to an overridable hook. An exception from a
''' hook is reported to the user and logged through SMS, and never reaches the grid.
''' </summary>
Public MustInherit Class DataGridC1FlexGrid(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits DataGrid(Of ControllerType, C1.Win.C1FlexGrid.C1FlexGrid, Formtype)


    Private WithEvents mC1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Held as Object, so its members are reachable only by casting to
    ''' gridTableHelperC1FlexGrid.
    ''' </summary>
    Private dataGridC1Flexrbc As Object

    Public Sub New(Controller As ControllerType,
                   ctl As C1.Win.C1FlexGrid.C1FlexGrid,
                   TooltipText As String,
                   UserVisibleErrorString As String,
                   StartsEnabled As Boolean,
                   BindingBase As BindingBase,
                   Optional CreateButton As Button = Nothing,
                   Optional EditButton As Button = Nothing,
                   Optional CopyButton As Button = Nothing,
                   Optional DeleteButton As Button = Nothing,
                   Optional Aux1 As Button = Nothing,
                   Optional Aux2 As Button = Nothing)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2)
        ' The error string joins the user text and the grid name with "|". For example, "Order
        ' lines" and a grid named "grdLines" give "Order lines|grdLines". This helper is built
        ' before mC1FlexGrid is assigned, so it gets the grid through ctl only.
        dataGridC1Flexrbc = New gridTableHelperC1FlexGrid(ctl, Controller.AddInController?.SMS, UserVisibleErrorString & "|" & ctl.Name, Me.AllowColumnVisibilityEdits, ErrorLoggingKey)
        ' Handlers on a WithEvents field attach only when the field is assigned, so no grid
        ' event raised before this line reaches the hooks below.
        mC1FlexGrid = ctl

    End Sub

    Protected Overrides Sub AddGridColumn(ByVal Name As String,
                                        ByVal HeaderText As String,
                                        ByVal DataPropertyName As String,
                                        ByVal tag As String,
                                        ByVal RO As Boolean)

        Dim c As C1.Win.C1FlexGrid.Column
        c = ctl.Cols.Add
        ' The column is named after DataPropertyName, not Name. Looking a column up by name,
        ' as SetColumnEdit(String) does, needs the data property name.
        c.Name = DataPropertyName
        c.Caption = HeaderText
        ' RO set to True makes the column read-only.
        c.AllowEditing = Not RO
    End Sub

    Protected _Tags As New Dictionary(Of String, String)

    ''' <summary>
    ''' Paint fires on every repaint, so a hook that keeps failing reports its error again each
    ''' time.
    ''' </summary>
    Private Sub mC1FlexGrid_Paint(sender As Object, e As PaintEventArgs) Handles mC1FlexGrid.Paint

        Try

            OnPaint(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub


    Protected Overridable Sub OnPaint(sender As Object, e As PaintEventArgs)

    End Sub

    Protected Overrides Function ItemsExist() As Boolean

        ' Fixed header rows are not items. With 1 fixed row and 3 rows in all, this gives 2
        ' and returns True. A grid holding only its header returns False.
        Return (mC1FlexGrid.Rows.Count - mC1FlexGrid.Rows.Fixed) > 0
    End Function


    Private Sub mC1FlexGrid_DataBindingComplete(sender As Object, e As EventArgs) Handles mC1FlexGrid.DataBindingComplete

        Try

            OnDataBindingComplete(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub


    Protected Overridable Sub OnDataBindingComplete(sender As Object, e As EventArgs)

    End Sub

    Private Sub mC1FlexGrid_MouseEnter(sender As Object, e As EventArgs) Handles mC1FlexGrid.MouseEnter

        Try

            OnMouseEnter(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub

    Protected Overridable Sub OnMouseEnter(sender As Object, e As EventArgs)

    End Sub


    Private Sub mC1FlexGrid_CellChanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mC1FlexGrid.CellChanged

        Try

            OnCellChanged(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub
    ''' <summary> Use this method to do whatever you need to do if a cell changes </summary>
    ''' <param name = "sender" ></param>
    ''' <param name = "e" ></param>
    ''' 
    Protected Overridable Sub OnCellChanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)

    End Sub

    Private Sub mC1FlexGrid_CellButtonClick(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mC1FlexGrid.CellButtonClick
        Try

            OnCellButtonClick(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary> Overide this to change what happens when a Cell Button is Clicked </summary>
    ''' <param name="sender"> the object sender as passed in the Handles procedure</param>
    ''' <param name="e"> the eventargs as passed in the Handles procedure</param>
    ''' 
    Protected Overridable Sub OnCellButtonClick(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)

    End Sub

    ''' <summary>
    ''' An override can set e.Cancel to keep the cursor where it is.
    ''' </summary>
    Private Sub mC1FlexGrid_BeforeRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles mC1FlexGrid.BeforeRowColChange

        Try

            OnBeforeRowColChange(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

        End Try

    End Sub
    ''' <summary> Overide this to change what happens before a RowCol changes</summary>
    ''' <param name="sender"> the object sender as passed in the Handles procedure</param>
    ''' <param name="e"> the eventargs as passed in the Handles procedure</param>
    ''' 
    Protected Overridable Sub OnBeforeRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs)

    End Sub

    Private Sub mC1FlexGrid_AfterRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles mC1FlexGrid.AfterRowColChange

        Try

            OnAfterRowColChange(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

        End Try

    End Sub

    ''' <summary> Overide this to change what happens after a RowCol changes </summary>
    ''' <param name="sender"> the object sender as passed in the Handles procedure</param>
    ''' <param name="e"> the eventargs as passed in the Handles procedure</param>
    ''' 
    Protected Overridable Sub OnAfterRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs)

    End Sub

    ''' <summary>
    ''' An override can set e.Cancel to stop the cell from entering edit mode.
    ''' </summary>
    Private Sub mC1FlexGrid_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mC1FlexGrid.BeforeEdit

        Try

            OnBeforeEdit(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub
    ''' <summary> Overide this to change what happens before a Cell is being edited by the user </summary>
    ''' <param name="sender"> the object sender as passed in the Handles procedure</param>
    ''' <param name="e"> the eventargs as passed in the Handles procedure</param>
    ''' 
    Protected Overridable Sub OnBeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)

    End Sub

    Private Sub mC1FlexGrid_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles mC1FlexGrid.AfterEdit
        Try

            OnAfterEdit(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    ''' <summary> Overide this to change what happens after a Cell is being edited by the user </summary>
    ''' <param name="sender"> the object sender as passed in the Handles procedure</param>
    ''' <param name="e"> the eventargs as passed in the Handles procedure</param>
    ''' 
    Protected Overridable Sub OnAfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs)


    End Sub

    ''' <summary>
    ''' OnClick here overrides the base version with an empty body, so a screen must override it
    ''' again to react to clicks.
    ''' </summary>
    Private Sub mC1FlexGrid_Click(sender As Object, e As EventArgs) Handles mC1FlexGrid.Click
        Try

            OnClick(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub
    ''' <summary> Overide this to change what happens when a cell is clicked on/ selected</summary>
    ''' <param name="sender"> the object sender as passed in the Handles procedure</param>
    ''' <param name="e"> the eventargs as passed in the Handles procedure</param>
    ''' 
    Protected Overrides Sub OnClick(sender As Object, e As EventArgs)

    End Sub

    ''' <summary> Change a column to be edit or non-edit</summary>
    ''' <param name="ColumnIndex"> the index of the column to change</param>
    ''' <param name="Enabled"> True if the column is enabled for edit</param>
    ''' 
    Public Sub SetColumnEdit(ColumnIndex As Integer, Enabled As Boolean)

        ' An index outside the columns is reported to the user and logged, and is not thrown
        ' to the caller.
        Try
            mC1FlexGrid.Cols(ColumnIndex).AllowEditing = Enabled

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

        End Try

    End Sub

    ''' <summary> Change a column to be edit or non-edit</summary>
    ''' <param name="ColumnName"> the name of the column to change</param>
    ''' <param name="Enabled"> True if the column is enabled for edit</param>
    ''' 
    Public Sub SetColumnEdit(ColumnName As String, Enabled As Boolean)

        Try
            ' A failed name lookup is reported and logged, not thrown. The name must match the
            ' column's Name, which AddGridColumn sets to the data property name.
            mC1FlexGrid.Cols(ColumnName).AllowEditing = Enabled

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

        End Try

    End Sub


    ''' <summary> Change a column to be edit or non-edit</summary>
    ''' <param name="Column"> The column</param>
    ''' <param name="Enabled"> True if the column is enabled for edit</param>
    ''' 
    Public Sub SetColumnEdit(Column As C1.Win.C1FlexGrid.Column, Enabled As Boolean)

        Try
            Column.AllowEditing = Enabled

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

        End Try

    End Sub

    ''' <summary>
    ''' True when the current row is a group node rather than a data row.
    ''' </summary>
    Private ReadOnly Property SelectedRowIsNode As Boolean
        Get
            ' When there is no current row, Row is -1. Row 0 is the header row when Rows.Fixed
            ' is 1. Neither can be a node, and this check keeps Rows() from being indexed with
            ' -1.
            If ctl.Row <= 0 Then Return False

            Return ctl.Rows(ctl.Row).IsNode

        End Get
    End Property

    Private Sub mFlexGrid_AfterSelChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles mC1FlexGrid.AfterSelChange

        Try

            ' Selecting a group node row raises no OnSelectionChanged, so overrides only see
            ' data rows or an empty selection.
            If SelectedRowIsNode Then Return

            OnSelectionChanged(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)

        End Try

    End Sub

    Protected Overridable Sub OnSelectionChanged(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs)

    End Sub

    Protected Overridable Sub OnValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs)

    End Sub

    ''' <summary>
    ''' If the override throws, the error is logged and the edit goes ahead, unless e.Cancel was
    ''' already set before the throw.
    ''' </summary>
    Private Sub mC1FlexGrid_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles mC1FlexGrid.ValidateEdit

        Try

            OnValidateEdit(sender, e)

        Catch ex As Exception

            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

    End Sub

End Class
