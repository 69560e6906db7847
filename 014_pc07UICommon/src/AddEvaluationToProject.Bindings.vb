''' <summary>
''' Collects ad-hoc sections from a grid, each a PID with a surface type and a pavement use, and
''' hands them back in Rows. The controller loads surface types and branch uses from the PAVER
''' dataset into list members and category lookups keyed by UID, then adds the form helper, which
''' registers the cancel button and the grid helper. The grid helper fills its combo columns from
''' those lists and registers the OK button. OK is enabled only while ValidateItem passes; clicking
''' it stores the grid rows, with categories looked up by UID, in Rows, while Cancel stores an empty
''' list, and both close the form.
''' </summary>
Friend Class AddEvaluationToProjectController
    Inherits pcFormControllerBase(Of SMS04AddIn.ORMapping.IDataContext)


    ''' <summary>
    ''' Surface choices keyed by UID in the order the constructor builds; the grid's SurfaceType
    ''' column is filled from it and each new row defaults to its first item.
    ''' </summary>
    ReadOnly Property surfaceTypes As New SMS04.ApplicationAddIns.ListItemMembers
    ReadOnly Property Uses As New SMS04.ApplicationAddIns.ListItemMembers

    ''' <summary>
    ''' Has a key only for UIDs also added to surfaceTypes, so every surface the grid offers has a
    ''' category for GetRows to look up.
    ''' </summary>
    ReadOnly Property mSurfaceCategoryBySurfaceUID As New Dictionary(Of String, String)
    ''' <summary>
    ''' Filled with Dictionary.Add, so a use UID that appears twice in the table throws in the
    ''' constructor.
    ''' </summary>
    ReadOnly Property mUseCategoryByUseUID As New Dictionary(Of String, String)

    ''' <summary>
    ''' PIDs counted as already in use outside the grid; OnValidating flags a row whose PID is in
    ''' this list, and the list may be Nothing.
    ''' </summary>
    ReadOnly Property _FDRNames As IEnumerable(Of String)
    Public Property Rows As IEnumerable(Of AddEvaluationToProjectGridRowData)
    ReadOnly Property Form As AddEvaluationToProject

    ''' <summary>
    ''' AllowUnsurfaced admits surfaces whose category is "Unsurfaced". The lists must be filled
    ''' before AddBinding runs, because the grid helper reads them in its own constructor.
    ''' </summary>
    Public Sub New(ByVal form As AddEvaluationToProject, ByVal DataContext As pc07.DS.IAmDaldaraDataContext, ByVal AllowUnsurfaced As Boolean, ByVal FDRNames As IEnumerable(Of String))
        MyBase.New()

        Me.Form = form
        Me._FDRNames = FDRNames

        Dim ds As DataSet = DataContext.OpenPAVERDataset("SELECT * FROM [Surface Type]")
        ' The first pass walks the table, not this array, so the four chosen UIDs lead in table
        ' order: a table holding GR before AC lists GR first.
        Dim surfaceTypeUIDsToChooseFirst As String() = {"AC", "PCC", "GR", "MAT"}
        Dim sortedSurfaceRowPairs As New List(Of Tuple(Of String, DataRow))
        For Each row As DataRow In ds.Tables(0).Rows
            Dim UID As String = row("UID_SurfaceUniqueID").ToString
            If surfaceTypeUIDsToChooseFirst.Any(Function(s) s = UID) Then
                sortedSurfaceRowPairs.Add(New Tuple(Of String, DataRow)(UID, row))
            End If
        Next
        ' The second pass appends every other row in table order, skipping any UID already taken.
        For Each row As DataRow In ds.Tables(0).Rows
            Dim UID As String = row("UID_SurfaceUniqueID").ToString
            If Not sortedSurfaceRowPairs.Any(Function(uidrow) uidrow.Item1 = UID) Then
                sortedSurfaceRowPairs.Add(New Tuple(Of String, DataRow)(UID, row))
            End If
        Next

        For Each uidrow In sortedSurfaceRowPairs
            Dim surfaceUID As String = uidrow.Item1
            Dim surfaceCategory As String = uidrow.Item2.Item("Surface Category").ToString
            Dim surface As String = uidrow.Item2.Item("Surface").ToString
            Dim describe As String = uidrow.Item2.Item("DESCRIBE").ToString

            ' A row with Surface "X" and DESCRIBE "Y" is shown as "X - Y".
            Dim displayName As String = String.Format("{0} - {1}", surface, describe)

            ' The parentheses matter: without them And would bind first, and ST would pass
            ' whenever AllowUnsurfaced is True.
            If (AllowUnsurfaced Or surfaceCategory <> "Unsurfaced") And surfaceUID <> "ST" Then 'Is a surface, not a structure or unsurfaced without "allow unsurfaced" enabled
                surfaceTypes.Add(surfaceUID, displayName)
                mSurfaceCategoryBySurfaceUID(surfaceUID) = surfaceCategory
            End If
        Next

        ds = DataContext.OpenPAVERDataset("SELECT * FROM [Branch Use]")
        For Each row As DataRow In ds.Tables(0).Rows
            Dim UID As String = row.Item("UID_UseUniqueID").ToString
            Uses.Add(UID, row.Item("Use").ToString)
            mUseCategoryByUseUID.Add(UID, row.Item("UID_UseUCUniqueID").ToString)
        Next

        ' Must come last, since building the grid helper reads surfaceTypes and Uses.
        MyBase.AddBinding(New AddEvaluationToProjectFormHelper(Me, form))
    End Sub

    Public Overrides ReadOnly Property AllowChanges() As Boolean
        Get
            Return True

        End Get
    End Property

    ''' <summary>
    ''' OK and Cancel both set Rows before calling this.
    ''' </summary>
    Public Sub Close()
        Form.Close()
    End Sub
End Class

''' <summary>
''' Once the form loads, it notifies interested parties; any exception goes to LogErrorToUser
''' instead of escaping the Load handler.
''' </summary>
Friend Class AddEvaluationToProjectFormHelper
    Inherits SMS04AddIn.UI.BindingHelperForm(Of AddEvaluationToProjectController, AddEvaluationToProject)

    Private WithEvents Form As Windows.Forms.Form
    Public Sub New(ByVal controller As AddEvaluationToProjectController, ByVal form As AddEvaluationToProject)
        MyBase.New(controller, form, "", "", Nothing)
        Me.Form = form

        ' OK is not registered here; the grid helper registers it, because OK needs the grid
        ' helper as its parent.
        controller.AddBinding(Of AddEvaluationToProjectCancelButton)(New AddEvaluationToProjectCancelButton(controller, form, Me))
        controller.AddBinding(Of AddEvaluationToProjectGridHelper)(New AddEvaluationToProjectGridHelper(controller, form, Me))
    End Sub

    Private Sub FormOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles Form.Load
        Try
            Me.NotifyInterestedParties()
        Catch ex As Exception
            Me.controller.AddInController.SMS.LogErrorToUser(Me.UserVisibleErrorString, Me.ErrorLoggingKey, ex)
        End Try
    End Sub

End Class

''' <summary>
''' Ends the dialog with the grid's rows; it is enabled only while the grid validates.
''' </summary>
Friend Class AddEvaluationToProjectOkButton
    Inherits SMS04AddIn.UI.Button(Of AddEvaluationToProjectController, AddEvaluationToProject)

    Private Parent As AddEvaluationToProjectGridHelper

    Public Sub New(ByVal controller As AddEvaluationToProjectController, ByVal form As AddEvaluationToProject, ByVal parent As AddEvaluationToProjectGridHelper)
        MyBase.New(controller, form.cmdOk, "", parent)
        Me.Parent = parent
    End Sub

    Protected Overrides Sub OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' GetRows reads the grid before Close runs.
        controller.Rows = Me.Parent.GetRows
        controller.Close()
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        Dim valid As Boolean = Parent.ValidateItem

        Ctl.Enabled = valid
    End Sub
End Class

Friend Class AddEvaluationToProjectCancelButton
    Inherits SMS04AddIn.UI.Button(Of AddEvaluationToProjectController, AddEvaluationToProject)

    Public Sub New(ByVal controller As AddEvaluationToProjectController, ByVal form As AddEvaluationToProject, ByVal parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(controller, form.cmdCancel, "", parent)
    End Sub

    Protected Overrides Sub OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Cancel gives an empty list rather than leaving Rows unset.
        controller.Rows = New List(Of AddEvaluationToProjectGridRowData)
        controller.Close()
    End Sub

End Class

Friend Class AddEvaluationToProjectGridHelper
    Inherits SMS04AddIn.UI.DataGridViewHelper(Of AddEvaluationToProjectController, AddEvaluationToProject)

    Private pavementUseColumn As Windows.Forms.DataGridViewComboBoxColumn
    Private surfaceTypeColumn As Windows.Forms.DataGridViewComboBoxColumn

    Private WithEvents dgv As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Exposes Name and Item as properties so the combo columns can use them as DisplayMember and
    ''' ValueMember.
    ''' </summary>
    Private Class ListItemWrapper
        ReadOnly Property Name As String
            Get
                Return Item.Name
            End Get
        End Property
        ReadOnly Property Item As SMS04.ApplicationAddIns.ListItem
        Public Sub New(ByVal item As SMS04.ApplicationAddIns.ListItem)
            Me.Item = item
        End Sub
        ' Mono's combo cells list the items by their text, not by DisplayMember.
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' Looks up a designer column by name, so that column must be a combo box column. Cells then
    ''' hold ListItem objects and show their Name.
    ''' </summary>
    Private Function PrepareComboBoxColumn(ByVal columnName As String, ByVal items As SMS04.ApplicationAddIns.ListItemMembers) As Windows.Forms.DataGridViewComboBoxColumn
        Dim ColumnAsComboBoxColumn As Windows.Forms.DataGridViewComboBoxColumn = Ctl.Columns(columnName)
        ColumnAsComboBoxColumn.Items.AddRange(
        items.Select(Function(item) New ListItemWrapper(item)).ToArray
        )
        ColumnAsComboBoxColumn.DisplayMember = "Name"
        ColumnAsComboBoxColumn.ValueMember = "Item"
        Return ColumnAsComboBoxColumn
    End Function

    Public Sub New(ByVal controller As AddEvaluationToProjectController, ByVal form As AddEvaluationToProject, ByVal parent As SMS04AddIn.UI.BindingBase)

        MyBase.New(controller, form.dgvAdHocSections, "", "", True, parent, form.cmdAddRow, Nothing, Nothing, form.cmdDeleteSelectedRow, Nothing, Nothing)

        dgv = Ctl

        ' The columns must be filled before AddRow, which reads Items(0) of each, so both lists
        ' need at least one item.
        surfaceTypeColumn = PrepareComboBoxColumn("SurfaceType", controller.surfaceTypes)
        pavementUseColumn = PrepareComboBoxColumn("PavementUse", controller.Uses)
        AddRow()

        controller.AddBinding(Of AddEvaluationToProjectOkButton)(New AddEvaluationToProjectOkButton(controller, form, Me))
    End Sub

    ''' <summary>
    ''' Each grid row gives its PID text and the ListItems in its combo cells. Categories come from
    ''' the controller maps: a row whose surface UID is "AC" gets
    ''' mSurfaceCategoryBySurfaceUID("AC").
    ''' </summary>
    Public Function GetRows() As List(Of AddEvaluationToProjectGridRowData)
        Dim frmFR As New List(Of AddEvaluationToProjectGridRowData)
        For Each row As Windows.Forms.DataGridViewRow In Ctl.Rows

            Dim toAdd As New AddEvaluationToProjectGridRowData
            toAdd.PID = row.Cells("PID").Value.ToString
            toAdd.SurfaceType = row.Cells(surfaceTypeColumn.Name).Value
            toAdd.PavementUse = row.Cells(pavementUseColumn.Name).Value
            toAdd.SurfaceCategory = controller.mSurfaceCategoryBySurfaceUID(toAdd.SurfaceType.UniqueID)
            toAdd.UseCategory = controller.mUseCategoryByUseUID(toAdd.PavementUse.UniqueID)

            frmFR.Add(toAdd)
        Next

        Return frmFR
    End Function

    ''' <summary>
    ''' A new row starts with an empty PID and the first item of each column, so only its PID needs
    ''' entering.
    ''' </summary>
    Private Sub AddRow()
        Dim rowIndex As Integer = Ctl.Rows.Add

        Dim row As Windows.Forms.DataGridViewRow = Ctl.Rows(rowIndex)

        row.Cells("PID").Value = ""
        DirectCast(row.Cells(surfaceTypeColumn.Name), Windows.Forms.DataGridViewComboBoxCell).Value = DirectCast(surfaceTypeColumn.Items(0), ListItemWrapper).Item
        DirectCast(row.Cells(pavementUseColumn.Name), Windows.Forms.DataGridViewComboBoxCell).Value = DirectCast(pavementUseColumn.Items(0), ListItemWrapper).Item
    End Sub

    ''' <summary>
    ''' The base task is returned without being awaited; the row is added and parties are notified
    ''' right away.
    ''' </summary>
    Protected Overrides Function OnCreateClickAsync() As System.Threading.Tasks.Task
        Dim t As System.Threading.Tasks.Task = MyBase.OnCreateClickAsync()
        AddRow()

        Me.NotifyInterestedParties()
        Return t
    End Function

    ''' <summary>
    ''' Prefers the first fully selected row; otherwise it takes the row of the first selected cell,
    ''' and Nothing when nothing is selected.
    ''' </summary>
    Private ReadOnly Property SelectedRow As Windows.Forms.DataGridViewRow
        Get
            Dim result As Windows.Forms.DataGridViewRow = Nothing
            If Ctl.SelectedRows.Count > 0 Then
                result = Ctl.SelectedRows(0)
            Else
                If Ctl.SelectedCells.Count > 0 Then
                    result = Ctl.Rows(Ctl.SelectedCells(0).RowIndex)
                End If
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' AllowDelete keeps at least one row, so a row remains after this removal.
    ''' </summary>
    Protected Overrides Sub OnDeleteClick()

        Ctl.Rows.Remove(SelectedRow)

        Me.NotifyInterestedParties()
        MyBase.OnDeleteClick()
    End Sub

    ''' <summary>
    ''' Checks every row, sets error text on each failing cell and clears it on passing ones. It
    ''' returns the message from the last failing check, or "" if all pass: if row 1 lacks a PID and
    ''' row 2 lacks a use, the pavement-use message is returned.
    ''' </summary>
    Protected Overrides Function OnValidating(sender As Object, e As System.ComponentModel.CancelEventArgs) As String

        MyBase.OnValidating(sender, e)

        Const FieldRequiredError As String = "Required"
        Const DuplicateNameError As String = "Name in use"
        Dim formError As String = ""

        For Each dr As Windows.Forms.DataGridViewRow In Me.Form.dgvAdHocSections.Rows
            Dim pavementUseCell As Windows.Forms.DataGridViewComboBoxCell = dr.Cells(Me.pavementUseColumn.Name)
            Dim surfaceCell As Windows.Forms.DataGridViewComboBoxCell = dr.Cells(Me.surfaceTypeColumn.Name)

            ' A new cell's value may be Nothing; it counts as an empty PID.
            Dim PID As String = ""
            If dr.Cells("PID").Value IsNot Nothing Then PID = dr.Cells("PID").Value.ToString
            If PID = "" Then
                formError = "A PID is required for each row"
                dr.Cells("PID").ErrorText = FieldRequiredError
            Else
                dr.Cells("PID").ErrorText = ""
            End If

            ' A PID is in use if it is in _FDRNames or in another grid row.
            ' A Nothing list makes the first part Nothing, which If treats as False.
            If controller._FDRNames?.Contains(PID) OrElse (PID <> "" AndAlso Me.Form.dgvAdHocSections.Rows.Cast(Of Windows.Forms.DataGridViewRow).Any(Function(other) other IsNot dr AndAlso other.Cells("PID").Value?.ToString = PID)) Then
                formError = "You cannot have multiple ad-hoc sections with the same PID"
                dr.Cells("PID").ErrorText = DuplicateNameError
            ElseIf PID <> "" Then
                dr.Cells("PID").ErrorText = ""
            End If

            If pavementUseCell.Value Is Nothing Then
                formError = "A pavement use is required for each row"
                pavementUseCell.ErrorText = FieldRequiredError
            Else
                pavementUseCell.ErrorText = ""
            End If

            If surfaceCell.Value Is Nothing Then
                formError = "A surface type is required for each row"
                surfaceCell.ErrorText = FieldRequiredError
            Else
                surfaceCell.ErrorText = ""
            End If
        Next
        Return formError

    End Function

    ''' <summary>
    ''' Changes made while a binding is active are ignored. Errors are logged to the user rather
    ''' than thrown from the event.
    ''' </summary>
    Private Sub dgv_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellValueChanged
        Try
            If Not Me.BindingManager.BindingIsActive AndAlso Ctl IsNot Nothing Then
                OnCellValueChanged(sender, e)
            End If
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    Protected Overrides Sub OnCellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Mono's combo cells keep the text chosen, not its item's ValueMember: the cell takes the item of that name.
        Dim Column = TryCast(Ctl.Columns(e.ColumnIndex), Windows.Forms.DataGridViewComboBoxColumn)
        ' A row index below zero means the header, so no cell is taken.
        Dim Cell = If(e.RowIndex < 0, Nothing, Ctl.Rows(e.RowIndex).Cells(e.ColumnIndex))
        If Column IsNot Nothing AndAlso TypeOf Cell?.Value Is String Then
            ' Setting Value raises CellValueChanged again with a ListItem, or Nothing if no name
            ' matches, so that second pass runs the base handling and notification.
            Cell.Value = Column.Items.Cast(Of ListItemWrapper).FirstOrDefault(Function(w) w.Name = CStr(Cell.Value))?.Item
            Exit Sub
        End If
        MyBase.OnCellValueChanged(sender, e)
        Me.NotifyInterestedParties()
    End Sub

    ''' <summary>
    ''' Passes change notices from other bindings on to this helper's own listeners.
    ''' </summary>
    Protected Overrides Sub OnNotificationOfChange(ItemChanged As SMS04AddIn.UI.BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        Me.NotifyInterestedParties()
    End Sub

    ''' <summary>
    ''' With a single row, delete is refused whatever the base allows.
    ''' </summary>
    Protected Overrides Function AllowDelete() As Boolean
        Return MyBase.AllowDelete AndAlso Ctl.Rows.Count > 1
    End Function

End Class
