' Adapts a WinForms DataGridView to the generic DataGrid base by turning the grid's events into
' overridable hooks. Each private handler is bound through the WithEvents field, forwards to an
' empty Protected Overridable On... method, and catches any exception, passing it to the SMS
' object's LogErrorToUser with the user-visible error string and the error logging key. The
' constructor builds the click helper, stores the grid and puts it into edit-on-enter mode. Cells
' that carry error text are painted by hand so their text stops short of the error icon. ErrorText
' and IsValid combine the base check with a scan of row and visible cell errors.
Imports SMS04AddIn.ORMapping
Imports System.Windows.Forms
Imports SMS04AddIn.Controller
Imports System.Drawing.Drawing2D

''' <summary>
''' Subclasses supply the controller and form types and override only the hooks they need; an
''' exception thrown from a hook is caught and logged by its wrapper instead of escaping into the
''' grid's event.
''' </summary>
Public MustInherit Class DataGridViewHelper(Of ControllerType As FormControllerBase, Formtype As Form)
	Inherits DataGrid(Of ControllerType, DataGridView, Formtype)

	Public Sub New(Controller As ControllerType, ctl As DataGridView, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, BindingBase As BindingBase, Optional CreateButton As Button = Nothing, Optional EditButton As Button = Nothing, Optional CopyButton As Button = Nothing, Optional DeleteButton As Button = Nothing, Optional Aux1 As Button = Nothing, Optional Aux2 As Button = Nothing)
		MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2)
		' MyBase.New has already run, so AllowColumnVisibilityEdits and ErrorLoggingKey are
		' available here; the helper's error string joins the user-visible string and the grid
		' name with a pipe, e.g. "Orders" and a grid named dgvLines give "Orders|dgvLines".
		mGridClickHelper = New gridTableHelperDataGridView(ctl, Controller.AddInController.SMS, UserVisibleErrorString & "|" & ctl.Name, Me.AllowColumnVisibilityEdits, Me.ErrorLoggingKey)
		' Assigning the WithEvents field is what attaches every Handles mDataGridView handler
		' below, so no grid event reaches this class before this line.
		mDataGridView = ctl
		' EditOnEnter starts editing as soon as a cell becomes current, so EditingControlShowing
		' fires on plain navigation, which is where combo boxes get dropped down.
		ctl.EditMode = DataGridViewEditMode.EditOnEnter
	End Sub

	Protected ReadOnly Property GridClickHelper As gridTableHelperDataGridView
		Get
			Return mGridClickHelper
		End Get
	End Property
	''' <summary>
	''' Refers to the same grid the base class holds as ctl; it is kept separately so that events
	''' can be declared with Handles.
	''' </summary>
	Dim WithEvents mDataGridView As DataGridView
	''' <summary>
	''' Created once in the constructor and exposed read-only through GridClickHelper.
	''' </summary>
	Dim mGridClickHelper As gridTableHelperDataGridView
	''' <summary>
	''' Adds a bound text column; RO maps to ReadOnly, and Tag is set only for a non-empty tag, so
	''' "" leaves Tag as Nothing.
	''' </summary>
	Protected Overrides Sub AddGridColumn(Name As String, HeaderText As String, DataPropertyName As String, tag As String, RO As Boolean)
		Dim c As New DataGridViewTextBoxColumn
		c.Name = Name
		c.HeaderText = HeaderText
		c.DataPropertyName = DataPropertyName
		c.ReadOnly = RO
		If tag <> "" Then c.Tag = tag
		ctl.Columns.Add(c)
	End Sub

	Protected Overrides Function ItemsExist() As Boolean
		' Rows.Count includes the new-row placeholder when the grid allows users to add rows, so
		' such a grid reports items even with no data rows.
		Return mDataGridView.Rows.Count > 0
	End Function
	Private Sub mDataGridView_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles mDataGridView.Paint
		Try
			OnPaint(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnPaint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
	End Sub
	Private Sub mDataGridView_DataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles mDataGridView.DataBindingComplete
		Try
			If Not ctl Is Nothing Then
				' Binding can complete off the UI thread; Invoke runs the hook on the grid's
				' thread and waits for it to finish.
				If ctl.InvokeRequired Then
					ctl.Invoke(Sub() OnDataBindingComplete(sender, e))
				Else
					OnDataBindingComplete(sender, e)
				End If
			End If
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnDataBindingComplete(sender As Object, e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
	End Sub
	Private Sub mDataGridView_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles mDataGridView.CellValueChanged
		Try
			' The hook runs only for a bound grid and not while BindingManager reports an active
			' binding pass, so values pushed in during that pass are not passed to
			' OnCellValueChanged.
			If mDataGridView.DataSource IsNot Nothing AndAlso Not BindingManager.BindingIsActive AndAlso Not ctl Is Nothing Then
				OnCellValueChanged(sender, e)
			End If
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs)
	End Sub
	Private Sub mDataGridView_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles mDataGridView.CellPainting
		Try
			' Column and row header cells report an index of -1, so only data cells get the error
			' painting.
			If e.ColumnIndex > -1 And e.RowIndex > -1 Then              'must have both indexes
				If mDataGridView(e.ColumnIndex, e.RowIndex).ErrorText <> String.Empty Then
					' Paints every part except the content foreground and the error icon; the text
					' is drawn by hand next, then the icon on top.
					e.Paint(e.ClipBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.Focus Or DataGridViewPaintParts.SelectionBackground)
					' The text rectangle is 20 pixels narrower than the cell, e.g. a 100-pixel
					' cell gets an 80-pixel text area, leaving room at the right edge for the
					' error icon.
					Dim rFull As New RectangleF(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width - 20, e.CellBounds.Height)
					Using format As New StringFormat(StringFormat.GenericDefault)
						ApplyStringAlignment(e.CellStyle.Alignment, format)
						Using s As New SolidBrush(e.CellStyle.ForeColor)
							e.Graphics.DrawString(e.FormattedValue.ToString(), e.CellStyle.Font, s, rFull, format)
						End Using
					End Using
					e.Paint(e.ClipBounds, DataGridViewPaintParts.ErrorIcon)
					' Marking the event handled stops the grid's default painting, which would
					' otherwise draw the content again over the custom text.
					e.Handled = True
				End If
			End If
			' OnCellPainting still runs after the error painting, so for error cells a subclass
			' receives e.Handled already set to True.
			If mDataGridView.DataSource IsNot Nothing Then
				OnCellPainting(sender, e)
			End If
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	''' <summary>
	''' The vertical part of the grid alignment (Top, Middle, Bottom) sets LineAlignment and the
	''' horizontal part (Left, Center, Right) sets Alignment, each to Near, Center or Far; e.g.
	''' MiddleRight gives Center and Far. NotSet matches no case and keeps the GenericDefault
	''' values.
	''' </summary>
	Private Sub ApplyStringAlignment(GridAlignment As DataGridViewContentAlignment, ByVal format As StringFormat)
		Select Case GridAlignment
			Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.TopRight
				format.LineAlignment = System.Drawing.StringAlignment.Near
			Case DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight
				format.LineAlignment = System.Drawing.StringAlignment.Center
			Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.BottomRight
				format.LineAlignment = System.Drawing.StringAlignment.Far
		End Select

		Select Case GridAlignment
			Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
				format.Alignment = System.Drawing.StringAlignment.Near
			Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
				format.Alignment = System.Drawing.StringAlignment.Center
			Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
				format.Alignment = System.Drawing.StringAlignment.Far
		End Select
	End Sub

	Public Overrides ReadOnly Property IsValid As Boolean
		Get
			' Valid exactly when ErrorText is empty or only whitespace.
			Return String.IsNullOrWhiteSpace(Me.ErrorText)
		End Get
	End Property
	Public Overrides ReadOnly Property ErrorText As String
		Get
			' Base errors take priority; only when the base reports valid are the grid's rows
			' scanned.
			If Not MyBase.IsValid Then   '(the base class has a good check for no fields)
				Return MyBase.ErrorText
			End If
			'look for validation errors on the cells or row
			For Each r As DataGridViewRow In mDataGridView.Rows
				' Returns the first error found, going row by row from the top, a row's own error
				' before its cells, and cells in index order; errors on hidden cells are ignored.
				If Not String.IsNullOrWhiteSpace(r.ErrorText) Then Return r.ErrorText
				For Each c As DataGridViewCell In r.Cells
					If c.Visible Then
						If Not String.IsNullOrWhiteSpace(c.ErrorText) Then Return c.ErrorText
					End If
				Next
			Next
			' An empty string signals that no row or visible cell holds an error.
			Return ""
		End Get
	End Property

	Protected Overridable Sub OnCellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
	End Sub
	Protected Overridable Sub mDataGridView_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles mDataGridView.DataError	'Required when add and delete rows (this suppress other errors in the event log)
		' Handling the event suppresses the grid's default error dialog, and Cancel keeps the
		' failed operation from throwing; unlike the other handlers nothing is logged, and
		' subclasses may override this.
		e.Cancel = True
	End Sub
	Private Sub mDataGridView_MouseEnter(sender As Object, e As EventArgs) Handles mDataGridView.MouseEnter
		Try
			OnMouseEnter(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnMouseEnter(sender As Object, e As EventArgs)
	End Sub
	Private Sub mDataGridView_DataSourceChanged(sender As Object, e As EventArgs) Handles mDataGridView.DataSourceChanged
		' Runs on every data source replacement, so combo columns added before rebinding are
		' restyled too; it has no try/catch of its own.
		AdjustColumnStyles()
	End Sub
	Private Sub AdjustColumnStyles()
		'to avoid flashing effect in combobox cells of dBgridViews
		'http://stackoverflow.com/questions/3473837/why-this-effect-when-I-click-on-a-datagridview-combobox
		For Each c As DataGridViewColumn In Me.ctl.Columns
			If TypeOf (c) Is DataGridViewComboBoxColumn Then
				CType(c, DataGridViewComboBoxColumn).FlatStyle = FlatStyle.Flat
			End If
		Next
	End Sub
	Private Sub mDataGridView_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles mDataGridView.EditingControlShowing
		Try
			' When a combo box editor opens closed, sending F4 drops its list open, so one click
			' both enters the cell and shows the choices; SendKeys targets whatever window is
			' active.
			If TypeOf e.Control Is DataGridViewComboBoxEditingControl AndAlso CType(e.Control, DataGridViewComboBoxEditingControl).DroppedDown = False Then
				System.Windows.Forms.SendKeys.Send("{F4}")
			End If
			' The hook runs after F4 has been queued, before the drop-down actually opens.
			OnEditingControlShowing(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnEditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
	End Sub

	Private Sub mDataGridView_CurrentCellDirtyStateChanged(sender As Object, e As System.EventArgs) Handles mDataGridView.CurrentCellDirtyStateChanged
		Try
			' The hook is skipped when the base's ctl is Nothing, so subclasses can rely on a grid
			' being present.
			If Not ctl Is Nothing Then OnCurrentCellDirtyStateChanged(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCurrentCellDirtyStateChanged(sender As Object, e As EventArgs)
	End Sub
	Private Sub mDataGridView_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles mDataGridView.CellBeginEdit
		Try
			OnCellBeginEdit(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs)
	End Sub
	Private Sub mDataGridView_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles mDataGridView.CellEndEdit
		Try
			OnCellEndEdit(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	''' <summary>
	''' Public, unlike the other hooks, so code outside the class hierarchy can call it directly.
	''' </summary>
	Public Overridable Sub OnCellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
	Private Sub mDataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles mDataGridView.CellClick
		Try
			OnCellClick(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellClick(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
	Private Sub mDataGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles mDataGridView.CellContentClick
		Try
			OnCellContentClick(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellContentClick(sender As Object, e As DataGridViewCellEventArgs)
	End Sub

	Private Sub mDataGridView_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles mDataGridView.RowsAdded
		Try
			OnRowsAdded(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnRowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs)
	End Sub
	Private Sub mDataGridView_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles mDataGridView.CellFormatting
		Try
			OnCellFormatting(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
	End Sub
	Private Sub mDataGridView_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles mDataGridView.CellValidated
		Try
			OnCellValidated(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellValidated(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
	Private Sub mDataGridView_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles mDataGridView.CellValidating
		Try
			OnCellValidating(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnCellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
	End Sub

	Private Sub mDataGridView_SelectionChanged(sender As Object, e As EventArgs) Handles mDataGridView.SelectionChanged
		' Mono clears the selection while the closed form disposes its grids, after the data context is shut down.
		If controller.AddInController Is Nothing Then Exit Sub
		Try
			OnEnableAndVisibleCheck()			 '<- to carry over behavior from previous versions
			' The base's enable and visibility check always runs before the subclass hook on each
			' selection change.
			OnSelectionChanged(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try

	End Sub
	Protected Overridable Sub OnSelectionChanged(sender As Object, e As EventArgs)
	End Sub
	Private Sub mDataGridView_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles mDataGridView.RowValidated
		Try
			' Called once the grid has validated the row being left, after any cell validation
			' events for it.
			OnRowValidated(sender, e)
		Catch ex As Exception
			CType(Me.controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnRowValidated(sender As Object, e As DataGridViewCellEventArgs)
	End Sub
End Class
