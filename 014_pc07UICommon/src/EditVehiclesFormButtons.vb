' Abstract base classes for buttons and check boxes on the Edit Vehicles form. Both pass the "Edit
' Vehicles" category to the generic binding and report the selected vehicle's UID as the bound
' object. Check boxes are additionally enabled only while the controller allows changes.
Imports SMS04AddIn.UI

'Classes for buttons and Checkboxes
Friend MustInherit Class VehicleButtonBase
    Inherits Button(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    'base class for buttons on the Edit Vehicles Form
    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal ctl As System.Windows.Forms.Button, ByVal TooltipText As String, parent As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, "Edit Vehicles", True, parent)
    End Sub

    ''' <summary>
    ''' Binding to the UID ties each control to whichever vehicle is currently selected.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectBeingBound As Object
        Get
            Return controller.SelectedVehicleUID
        End Get
    End Property

End Class

Friend MustInherit Class VehicleCheckBoxBase
    Inherits CheckBox(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    'base class for check boxes on the Edit Vehicles Form
    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal ctl As System.Windows.Forms.CheckBox, ByVal TooltipText As String, parent As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, "Edit Vehicles", True, parent)
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ' Applied after the base check; subclasses such as IsUserDefined overwrite Enabled again
        ' after calling this.
        ctl.Enabled = controller.AllowChanges
    End Sub

    Public Overrides ReadOnly Property ObjectBeingBound As Object
        Get
            Return controller.SelectedVehicleUID
        End Get
    End Property

End Class
