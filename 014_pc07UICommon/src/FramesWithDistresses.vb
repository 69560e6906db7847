Imports SMS04AddIn.UI

''' <summary>
''' The distresses of the selected evaluation: of all its frames, or only of the frame in LimitToThisFrameUID, which
''' then becomes the current frame. Add asks a new distress for the current frame, Edit changes the selected distress,
''' Repeat adds a copy of the selected distress to the current frame, Delete removes it, and Calculate has the host
''' calculate the location's PCI from the distresses.
''' </summary>
Public Class FramesWithDistresses
    Inherits DataGridViewHelper(Of CalcPCIController, CalcPCI)

    Public Sub New(c As CalcPCIController, Form As CalcPCI, BindingBase As BindingBase)
        ' The five buttons go in the order Add, Edit, Repeat, Delete, Calculate. Calculate is
        ' served by the Aux1 overrides below.
        MyBase.New(c, Form.grdDistresses, "Distresses of the selected location", "contingency pci", True, BindingBase,
                   Form.cmdAddDistress, Form.cmdEditDistress, Form.cmdRepeat, Form.cmdDeleteDistress, Form.cmdCalculatePCI)
        ' The grid is read-only and has no new row, so distresses change only through the buttons.
        ctl.ReadOnly = True
        ctl.AllowUserToAddRows = False
        ctl.MultiSelect = False
        ctl.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    Public Overrides ReadOnly Property ObjectBeingBound As Object
        Get
            Return controller.PCIEvaluation
        End Get
    End Property

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        ' The base handles the change first, then the grid is rebuilt from the evaluation.
        MyBase.OnNotificationOfChange(ItemChanged)
        ReloadDistresses()
    End Sub

    ''' <summary>
    ''' Shows the distresses of the frame filter, one row each with its frame, and the PCI of the location.
    ''' </summary>
    Friend Sub ReloadDistresses()
        ' A new table replaces the DataSource on each call, so the grid columns are regenerated
        ' and the UID column must be hidden again after binding.
        Dim Table As New DataTable("Distresses")
        Table.Columns.Add("UID")
        Table.Columns.Add("Frame")
        Table.Columns.Add("Distress", GetType(Integer))
        Table.Columns.Add("Severity")
        Table.Columns.Add("Quantity", GetType(Double))
        Table.Columns.Add("Units")
        ' The labels are cleared first, so with no evaluation they stay empty.
        Form.lblCurrentFrame.Text = ""
        Form.lblPCI.Text = ""
        If controller.EvaluationExists Then
            With controller.PCIEvaluation
                ' With a filter set, the current frame is forced to the filtered frame, overriding
                ' whatever frame was current.
                If controller.LimitToThisFrameUID <> "" Then controller.PCIFrame = .Frames.Item(controller.LimitToThisFrameUID)
                For Each D As PCIDistress In .Distresses.Items
                    Dim F As PCIFrame = D.Frame
                    ' With no filter every distress is shown, including those without a frame,
                    ' which get a blank Frame cell. With a filter, frameless distresses are left
                    ' out.
                    If controller.LimitToThisFrameUID = "" OrElse (F IsNot Nothing AndAlso F.UniqueID = controller.LimitToThisFrameUID) Then
                        Table.Rows.Add(D.UniqueID, If(F Is Nothing, "", F.Name), D.Distress, D.Severity, D.Quantity, D.SYS_QuantityUnits)
                    End If
                Next
                Form.lblCurrentFrame.Text = If(controller.PCIFrame Is Nothing, "", controller.PCIFrame.Name)
                ' No decimals are shown. For example, 72.6 is displayed as "73".
                Form.lblPCI.Text = .ContingencyPCI.ToString("0")
            End With
        End If
        ctl.DataSource = Table
        ' UID stays in the table because SelectedDistress reads it from the current row.
        ctl.Columns("UID").Visible = False
        ' The button states are checked again, since the rows and the current row may have
        ' changed.
        OnEnableAndVisibleCheck()
    End Sub

    ''' <summary>The distress of the current row, or Nothing.</summary>
    Private ReadOnly Property SelectedDistress As PCIDistress
        Get
            If ctl.CurrentRow Is Nothing OrElse Not controller.EvaluationExists Then Return Nothing
            ' The row is mapped back to its distress through the hidden UID cell, not through the
            ' row's position.
            Return controller.PCIEvaluation.Distresses.Item(ctl.CurrentRow.Cells("UID").Value.ToString)
        End Get
    End Property

    Protected Overrides Function AllowCreate() As Boolean
        ' Add and Repeat put the new distress in controller.PCIFrame, so they need a current
        ' frame. Edit and Delete act only on an existing row.
        Return MyBase.AllowCreate() AndAlso controller.AllowChanges AndAlso controller.PCIFrame IsNot Nothing
    End Function

    Protected Overrides Function AllowEdit() As Boolean
        Return MyBase.AllowEdit() AndAlso controller.AllowChanges
    End Function

    Protected Overrides Function AllowCopy() As Boolean
        Return MyBase.AllowCopy() AndAlso controller.AllowChanges AndAlso controller.PCIFrame IsNot Nothing
    End Function

    Protected Overrides Function AllowDelete() As Boolean
        Return MyBase.AllowDelete() AndAlso controller.AllowChanges
    End Function

    Protected Overrides Function AllowAux1() As Boolean
        ' Calculate requires only that a distress exists. Unlike the other actions, it is not
        ' gated on AllowChanges.
        Return MyBase.AllowAux1() AndAlso controller.DistressExists
    End Function

    Protected Overrides Async Function OnCreateClickAsync() As Task
        ' Awaiting a completed task only satisfies the async signature. The dialog itself runs
        ' synchronously.
        Await Task.CompletedTask
        ' The grid is reloaded and others are notified only when the dialog reports a change.
        If CalcPCIAddDistress.AddDistress(controller, controller.PCIFrame) Then
            ReloadDistresses()
            NotifyInterestedParties()
        End If
    End Function

    Protected Overrides Function OnEditClick() As Boolean
        Dim D As PCIDistress = SelectedDistress
        If D Is Nothing OrElse Not CalcPCIAddDistress.EditDistress(controller, D) Then Return False
        ReloadDistresses()
        NotifyInterestedParties()
        Return True
    End Function

    Protected Overrides Sub OnCopyClick()
        Dim D As PCIDistress = SelectedDistress
        If D Is Nothing Then Exit Sub
        ' The copy takes the code, severity, units and quantity of the selected distress, but it
        ' is placed in the current frame, not in the source's frame.
        Dim Repeat As PCIDistress = controller.PCIEvaluation.Distresses.AddNewItem
        Repeat.Distress = D.Distress
        Repeat.Severity = D.Severity
        Repeat.SYS_QuantityUnits = D.SYS_QuantityUnits
        Repeat.Quantity = D.Quantity
        Repeat.Frame = controller.PCIFrame
        ' The copy is always marked as a real distress, whatever the source held.
        Repeat.NoDistresses = False
        ReloadDistresses()
        NotifyInterestedParties()
    End Sub

    Protected Overrides Sub OnDeleteClick()
        Dim D As PCIDistress = SelectedDistress
        If D Is Nothing Then Exit Sub
        controller.PCIEvaluation.Distresses.Delete(D)
        ReloadDistresses()
        NotifyInterestedParties()
    End Sub

    Protected Overrides Sub OnAux1_Click()
        ' The busy cursor is shown while the calculation runs, and the Using block restores it
        ' afterwards.
        Using controller.BusyMouse(Form, False)
            controller.PCIEvaluation.CalculateContingencyPCI()
        End Using
        ' The reload shows the new PCI in lblPCI. Unlike the other actions, no other parties are
        ' notified.
        ReloadDistresses()
    End Sub
End Class
