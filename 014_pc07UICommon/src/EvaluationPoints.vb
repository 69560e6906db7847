' Shows the selected vehicle's evaluation points in a grid, sorted by position, and lets the user
' add, delete or recalculate them. Changes to the standard, minimum and maximum loads and to the
' vehicle type selection arrive through OnNotificationOfChange, which rebinds the grid and
' refreshes the unit headers. Every edit path follows the same order: tell the vehicle through
' EvaluationPointEdited, rebind, then call NotifyInterestedParties so dependent bindings refresh.
' The constructor also registers the gear chart and close-form bindings with the controller.
Imports System.ComponentModel
Imports pcCore.Units
Imports SMS04AddIn.ORMapping

Friend Class EvaluationPoints
    Inherits VehiclesGridBase

    ''' <summary>
    ''' Column names as they exist in the grid on the form; the same names are used for data binding
    ''' and for the header text.
    ''' </summary>
    Const X = "xCoordinate"
    Const Y = "yCoordinate"

    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController,
                   ByVal Form As EditVehiclesForm,
                   ByVal parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(Controller, Form.grdEvaluationPoints2, Form.pbAddEvaluationPointInfo, "manage evaluation points",
                   parent, Form.cmdAddPoint, Nothing, Nothing,
                   Form.cmdDeletePoint, Form.cmdCaluclateEvaluationPoints, Nothing)
        ' Each registration makes changes in that binding reach OnNotificationOfChange here, so
        ' the point list is rebuilt against the current vehicle.
        Controller.RequestNotificationOnChangeWithPending(Of StandardLoad)(Me)
        Controller.RequestNotificationOnChangeWithPending(Of MinimumLoad)(Me)
        Controller.RequestNotificationOnChangeWithPending(Of MaximumLoad)(Me)
        Controller.RequestNotificationOnChangeWithPending(Of VehicleTypeSelection)(Me)
        Controller.AddBinding(New C1GearChart(Controller, Form, Me))
        Controller.AddBinding(New CloseForm(Controller, Form, Me))

        ' Columns are mapped by hand, and AutoGenerateColumns is turned off, so the grid shows
        ' only its own columns rather than one for every property of the point.
        ctl.Columns(X).DataPropertyName = "uX"
        ctl.Columns(Y).DataPropertyName = "uY"

        ctl.SelectionMode = DataGridViewSelectionMode.FullRowSelect 'show an entire row as selected
        ctl.AutoGenerateColumns = False

    End Sub

    Private mRebinding As Boolean

    ''' <summary>
    ''' Mono's grid focuses its cell editor while it binds, which validates the focused load text box
    ''' again and would bind the grid anew in the middle of this binding; that second binding is skipped.
    ''' </summary>
    Private Sub RebindToData()
        If mRebinding Then Exit Sub
        Dim Points = New BindingList(Of IAmAnEvaluationPoint)
        ' With no vehicle selected, the grid is bound to the empty list so that no rows remain
        ' from an earlier vehicle.
        If controller.SelectedVehicle Is Nothing Then ctl.DataSource = Points : Exit Sub
        ' The sort key is X times 1000 plus Y, in descending order. For example, (2, 5) gives 2005
        ' and sorts before (1, 900), which gives 1900. However, (1, 1500) gives 2500 and would
        ' sort before (2, 5).
        For Each aPoint In controller.SelectedVehicle.EvaluationPointList.OrderByDescending(Function(ep) ep.uX * 1000.0 + ep.uY)
            Points.Add(aPoint)
        Next
        ' The flag is raised only around the DataSource assignment, because that is where the
        ' nested call can occur.
        mRebinding = True
        Try
            ctl.DataSource = Points
        Finally
            mRebinding = False
        End Try
    End Sub

    Private Sub UpdateHeaderUnits()
        ' Both coordinate headers use the Thickness unit text, which is the length unit of the
        ' current unit system.
        Dim lengthUnits = CType(controller.DataContext, IDataContext).UnitsText.Thickness
        ctl.Columns(X).HeaderText = String.Format("X ({0})", lengthUnits)
        ctl.Columns(Y).HeaderText = String.Format("Y ({0})", lengthUnits)
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As SMS04AddIn.UI.BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        RebindToData()
        UpdateHeaderUnits()
    End Sub

    Private Sub evaluationPointsChanged()
        If controller.SelectedVehicle IsNot Nothing Then
            controller.SelectedVehicle.EvaluationPointEdited()
        End If
    End Sub

    Protected Overrides Function CreateInfo() As String
        Return "Vehicles are limited to no more than 100 evaluation points"
    End Function

    Protected Overrides Sub OnDeleteClick()
        ' Full-row selection makes sure there is a selected row. AllowDelete keeps the button
        ' enabled only while more than one row exists, so at least one point always remains.
        CType(ctl.SelectedRows(0).DataBoundItem, IAmAnEvaluationPoint).DeletePoint()
        evaluationPointsChanged()
        RebindToData()
        NotifyInterestedParties()
    End Sub

    Protected Overrides Sub OnAux1_Click()
        ' The busy cursor stays on for the calculation, the rebind and the notification, and is
        ' released when the Using block ends, even on an exception.
        Using controller.BusyMouse(Me.Form, False)
            controller.CalculateEvaluationPoints()
            evaluationPointsChanged()
            RebindToData()
            NotifyInterestedParties()
        End Using
    End Sub

    Protected Overrides Function AllowDelete() As Boolean
        Return MyBase.AllowDelete() AndAlso ctl.Rows.Count > 1
    End Function

    Protected Overrides Function AllowAux1() As Boolean
        ' Calculation is offered only when the controller reports no error text for this binding.
        Return MyBase.AllowAux1() AndAlso String.IsNullOrWhiteSpace(controller.ErrorMessages(Me))
    End Function

    Protected Overrides Sub OnCellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        MyBase.OnCellValueChanged(sender, e)
        evaluationPointsChanged()
        NotifyInterestedParties()
    End Sub

    Public Overrides ReadOnly Property ErrorText As String
        Get
            ' The distinctness check takes priority over any error from the base class.
            If Not controller.EvaluationPointsDistinct() Then
                Return "All evaluation points must be distinct."
            End If
            Return MyBase.ErrorText
        End Get
    End Property

    Protected Overrides Async Function OnCreateClickAsync() As Task
        ' The await completes at once, so the rest of the method runs synchronously.
        Await Task.CompletedTask
        controller.SelectedVehicle.AddEvaluationPointRow()
        evaluationPointsChanged()
        RebindToData()
        NotifyInterestedParties()
    End Function

End Class
