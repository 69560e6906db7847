' Combo box binding for choosing the vehicle to edit, and the hub of the Edit Vehicles form. Its
' constructor registers the bindings for all vehicle detail controls with itself as parent. It
' also hands the Add, View Report, Copy, Delete, Export, Pass-to-Coverage and Rename buttons to
' the generic combo binding. Selecting an item writes the UID to the controller.
' RefreshVehiclesList reloads the names, realigns the selection and notifies dependents, and it
' runs after every create, copy, delete and rename. The validity flag set by CloseForm gates
' selecting, creating, copying, the report and the auxiliary buttons.
Imports SMS04.ApplicationAddIns
Imports ApplicationAddIns = SMS04.ApplicationAddIns
Imports SMS04AddIn.UI

Friend Class VehicleSelection
    Inherits VehiclesComboBase


    Private TireLoads As TireLoads
    Private EvaluationPoints As EvaluationPoints


    Friend Sub New(ByVal C As EditVehicles.EditVehiclesController, Form As EditVehiclesForm, Parent As BindingBase)
        ' Button roles by position: cmdAdd creates, cmdViewReport is the edit action, cmdExport is
        ' Aux1, and cmdPassToCoverage is Aux2.
        MyBase.New(C, Form.cboVehicle, "Select the Vehicle to edit or review", Parent, Form.cmdAdd, Form.cmdViewReport, Form.cmdCopy, Form.cmdDelete, Form.cmdExport, Form.cmdPassToCoverage, Form.cmdRename)

        controller.AddBinding(New IsUserDefined(controller, Form, Me))
        controller.AddBinding(New VehicleTypeSelection(controller, Form, {Form.optVehicleTypeAircraft, Form.optVehicleTypeGround}, Me))
        controller.AddBinding(New EditVehicleComments(controller, Form.cmdVehicleComments, Me))

        controller.AddBinding(New MaximumLoad(controller, Form, Me))
        controller.AddBinding(New MinimumLoad(controller, Form, Me))
        controller.AddBinding(New StandardLoad(controller, Form, Me))
        controller.AddBinding(New MirrorTireEdits(controller, Form.chkAutoMirror, Me))
        controller.AddBinding(New TireLoads(controller, Form, Me))
        controller.AddBinding(New FlagSelector(controller, Form, Me))
        controller.AddBinding(New ShowTireNumbers(controller, Form.chkNumbers, Me))
        controller.AddBinding(New ShowEvaluationPoints(controller, Form.chkCalculationPoints, Me))

        ' Pushes the combo's initial selection into the controller once all detail bindings exist.
        OnSelectedIndexChanged()
    End Sub

    ''' <summary>Reloads the dropdown list in case the list of vehicles has changed.  Notifies bindings that may need to re-load because the
    ''' selected vehicle may have changed.</summary>
    Friend Sub RefreshVehiclesList()
        LoadComboBox("Name", "UniqueID", controller.VehicleNames)

        ' The combo is realigned to the controller's selection only when the two differ.
        If SMS04.AddInBindings.SelectedItemUID(ctl) <> controller.SelectedVehicleUID Then
            SMS04.AddInBindings.SetcboSelectedUID(controller.SelectedVehicleUID, ctl)
        End If

        NotifyInterestedParties()
    End Sub

    Protected Overrides Function AllowCreate() As Boolean
        Return mVehicleIsValid
    End Function

    Protected Overrides Function AllowDelete() As Boolean
        ' Deleting does not require a valid vehicle, so a vehicle with errors can still be
        ' removed.
        Return ItemsExist() AndAlso controller.AllowChanges
    End Function

    Protected Overrides Function AllowCopy() As Boolean
        Return ItemsExist() AndAlso controller.SelectedVehicle IsNot Nothing AndAlso mVehicleIsValid
    End Function

    Protected Overrides Function AllowEdit() As Boolean
        Return ItemsExist() AndAlso mVehicleIsValid
    End Function

    Protected Overrides Function AllowAux1() As Boolean
        ' Export is allowed when the vehicle is valid or when the editor is read-only.
        Return ItemsExist() AndAlso (mVehicleIsValid Or Not controller.AllowChanges)
    End Function

    Protected Overrides Function AllowAux2() As Boolean
        ' Pass-to-coverage needs the same conditions as export plus a selected vehicle.
        Return ItemsExist() AndAlso (mVehicleIsValid Or Not controller.AllowChanges) AndAlso controller.SelectedVehicle IsNot Nothing
    End Function

    Protected Overrides Function OnEditClick() As Boolean
        ' The edit action generates a vehicle report; the gear chart is first written to a
        ' temporary image file for the report to embed.
        Dim rep As New EditVehicles.VehicleReport(controller)

        'The form writes this graph to an image file and then we give the file to the report to use

        Dim tempPicFile As String = controller.GetBinding(Of C1GearChart).WriteVehicleChartImageToTempFile()
        rep.GenerateReport(tempPicFile)
    End Function

    Protected Overrides Sub OnCopyClick()
        controller.CopySelectedVehicle()
        RefreshVehiclesList()
    End Sub

    Protected Overrides Sub OnDeleteClick()
        ' Only standard (non-custom) vehicles, and only for users who may edit them, need
        ' confirmation; any answer but Yes aborts. Custom vehicles are deleted without a prompt.
        If controller.UserCanEditStandardVehicles AndAlso Not controller.SelectedVehicle.IsCustom AndAlso
            MessageBox.Show($"You are about to delete the standard vehicle {controller.SelectedVehicle.Name}; you will not be able to undo this operation.  Are you sure?",
                            "Confirm Standard Vehicle Delete",
                            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        controller.DeleteSelectedVehicle()
        RefreshVehiclesList()
    End Sub

    Protected Overrides Sub StoreNewNameInGUI(SelectedItem As Object, NewName As String)
        ' The list is reloaded so the combo shows the new name.
        MyBase.StoreNewNameInGUI(SelectedItem, NewName)
        RefreshVehiclesList()
    End Sub

    Protected Overrides Sub StoreNewNameInDB(SelectedItem As Object, NewName As String)
        MyBase.StoreNewNameInDB(SelectedItem, NewName)
        ' The controller renames the currently selected vehicle.
        controller.RenameSelectedVehicle(NewName)
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged()
        ' A user selection updates the controller's selected UID, which every bound control reads
        ' through ObjectBeingBound.
        controller.SelectedVehicleUID = SMS04.AddInBindings.SelectedItemUID(ctl)
    End Sub

    Protected Overrides ReadOnly Property AllowSelections() As Boolean
        Get
            ' The combo is disabled while the current vehicle is invalid, so the user cannot
            ' switch away from a vehicle with errors.
            Return mVehicleIsValid
        End Get
    End Property

    Protected Overrides Sub OnAux1_Click()
        Using frm As New ChooseVehicles(controller.DataContext.Vehicles, False, True)
            If frm.ShowDialog = DialogResult.OK Then
                'Make a list of the selected vehicle UIDs and export those vehicles
                Dim VehiclesToExport As New List(Of String)
                ' Only UniqueIDs are passed to the export.
                For Each selectedVehicle As ApplicationAddIns.ListItem In frm.SelectedItems
                    VehiclesToExport.Add(selectedVehicle.UniqueID)
                Next
                'Give the user a dialog to get a destination to save the export file
                Using SaveFileDialog As New SaveFileDialog With {
                    .Filter = "Vehicle Export File (*.vehicles)|*.vehicles",
                    .Title = "Select Export Destination"}

                    ' Cancelling the save dialog exports nothing.
                    If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                        'Export the vehicles, telling the user if it was successful
                        controller.DataContext.Vehicles.ExportToCompressed(VehiclesToExport, SaveFileDialog.FileName)
                        MessageBox.Show("Vehicles have been exported.", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End Using
            End If
        End Using
    End Sub

    Protected Overrides Sub OnAux2_Click()
        If controller.SelectedVehicle IsNot Nothing Then
            ' The same ratio list goes to the aircraft or ground-vehicle viewer, depending on the
            ' vehicle type.
            Dim ratios As List(Of Tuple(Of String, String, Double)) = controller.SelectedVehicle.PassToCoverageRatios

            If controller.SelectedVehicle.IsAircraft Then
                EditVehicles_PassToCoverage.ShowAircraftResults(controller.SelectedVehicle.Name, ratios)
            Else
                EditVehicles_PassToCoverage.ShowGroundVehicleResults(controller.SelectedVehicle.Name, ratios)
            End If
        End If
    End Sub


    Friend ReadOnly Property CurrentVehicleIsValid As Boolean
        Get
            Return mVehicleIsValid
        End Get
    End Property

    ''' <summary>
    ''' Re-runs the enable check right away so the combo and its buttons reflect the new validity;
    ''' CloseForm calls this on each of its own checks.
    ''' </summary>
    Friend Sub SetVehicleValid(ByVal vehicleIsValid As Boolean)
        mVehicleIsValid = vehicleIsValid
        OnEnableAndVisibleCheck()
    End Sub
    ''' <summary>
    ''' Starts True so the form is usable before any validity check runs.
    ''' </summary>
    Private mVehicleIsValid As Boolean = True

    ''' <summary>Create a new vehicle</summary>
    Protected Overrides Async Function OnCreateClickAsync() As Task
        ' Awaiting a completed task only satisfies the Async signature; the rest runs
        ' synchronously.
        Await Task.CompletedTask
        Dim vehName As String = Nothing
        Dim btn As Boolean
        ' The add dialog receives the existing names and returns a name plus a Boolean option; the
        ' vehicle is added only if the dialog returns True.
        If EditVehicles_Add.GetNewVehicle(ExistingItemNames(), vehName, btn) Then
            controller.AddNewVehicle(vehName, btn)
            RefreshVehiclesList()
        End If
    End Function

End Class
