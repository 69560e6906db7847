' Abstract base for Edit Vehicles text boxes. These are disabled whenever the controller disallows
' changes and are bound to the selected vehicle's UID.
Imports SMS04AddIn.UI

Friend MustInherit Class VehicleTextBoxBase
    Inherits TextBox(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    'base class for text boxes on the Edit Vehicles Form
    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal ctl As System.Windows.Forms.TextBox, ByVal TooltipText As String, parent As BindingBase)

        MyBase.New(Controller, ctl, TooltipText, "Edit Vehicles", True, parent)
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ' Applied after the base check, so read-only mode always disables the box.
        ctl.Enabled = controller.AllowChanges
    End Sub

    Public Overrides ReadOnly Property ObjectBeingBound As Object
        Get
            ' Binding to the UID ties the box to whichever vehicle is selected.
            Return controller.SelectedVehicleUID
        End Get
    End Property

End Class
