' Two bindings for standard-vehicle editing: a check box that toggles the controller's editing
' mode, and an info icon whose tooltip explains what happens to changes to standard vehicles.
' Toggling the box stores the flag, reloads the vehicle list and notifies listeners. The icon is
' created with the check box as its parent and builds its tooltip from the check box's
' EditStandardInfoMessage. The check box also listens to VehicleSelection, so its enabled state
' follows the current vehicle's validity.
Imports SMS04AddIn.UI

Friend Class EditStandardVehicles
    Inherits VehicleCheckBoxBase

    ''' <summary>
    ''' Used both for the validity check and to reload the list after a mode change.
    ''' </summary>
    Private ReadOnly mVehicleListHelper As VehicleSelection

    Friend Sub New(ByVal controller As EditVehicles.EditVehiclesController, form As EditVehiclesForm, ByVal parent As BindingBase, ByVal vehicleListHelper As VehicleSelection)
        MyBase.New(controller, form.chkEditStandard, "Enable/Disable editing of standard vehicles", parent)
        mVehicleListHelper = vehicleListHelper
        ' Re-evaluates this box whenever the vehicle list or selection changes.
        vehicleListHelper.RequestNotificationOnChange(Me)
        controller.AddBinding(New EditStandardVehiclesInfoMessage(controller, form, Me))
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ctl.Visible = controller.UserCanEditStandardVehicles
        ' The mode cannot be switched while the current vehicle has errors.
        ctl.Enabled = mVehicleListHelper.CurrentVehicleIsValid
    End Sub

    Protected Overrides Property BooleanValue() As Boolean
        Get
            Return controller.UserWantsToEditStandardVehicles
        End Get
        Set(value As Boolean)
            controller.UserWantsToEditStandardVehicles = value
            ' Reloads the list and notifies its dependents before this binding notifies its own
            ' listeners.
            mVehicleListHelper.RefreshVehiclesList()

            NotifyInterestedParties()
        End Set
    End Property

    ''' <summary>
    ''' Blank when no standard vehicles changed. Otherwise the message says whether the changes will
    ''' be written when the editor closes (mode on) or discarded (mode off).
    ''' </summary>
    Friend ReadOnly Property EditStandardInfoMessage As String
        Get
            Dim msg As String
            If BooleanValue() Then
                If controller.ThereAreChangesToStandardVehicles Then
                    msg = "Changes you made to standard vehicles will be written to disk when the vehicle editor is closed."
                Else
                    msg = ""
                End If
            Else
                If controller.ThereAreChangesToStandardVehicles Then
                    msg = "Changes you made to standard vehicles will not be written to disk when the vehicle editor is closed." & Environment.NewLine &
                        "Close and re-open PCASE to restore standard vehicles to their previous state."
                Else
                    msg = ""
                End If
            End If

            Return msg
        End Get
    End Property

End Class

Friend Class EditStandardVehiclesInfoMessage
    Inherits Picturebox(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    Private ReadOnly mParent As EditStandardVehicles

    Friend Sub New(ByVal controller As EditVehicles.EditVehiclesController, form As EditVehiclesForm, parent As EditStandardVehicles)
        MyBase.New(controller, form.pbEditStandardVehicles, "", parent)
        mParent = parent
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ' The icon appears only when standard vehicles have pending changes, regardless of the
        ' mode.
        ctl.Visible = controller.ThereAreChangesToStandardVehicles
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        ' The tooltip is recomputed on every notification so it tracks both the mode and the
        ' pending changes.
        SetToolTip(mParent.EditStandardInfoMessage)
    End Sub
End Class
