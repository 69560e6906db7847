' Abstract base for Edit Vehicles combo boxes. It forwards up to seven optional action buttons to
' the generic combo binding. The combo's enabled state comes from AllowSelections, which defaults
' to the controller's AllowChanges; VehicleSelection overrides it with its validity flag. The edit
' action also requires AllowChanges.
Imports SMS04AddIn.UI

Friend MustInherit Class VehiclesComboBase
    Inherits ComboBox(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    'base class for combo boxes on the Edit Vehicles Form
    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal ctl As System.Windows.Forms.ComboBox, ByVal TooltipText As String, parent As BindingBase,
            Optional ByVal CreateButton As Windows.Forms.Button = Nothing,
            Optional ByVal EditButton As Windows.Forms.Button = Nothing,
            Optional ByVal CopyButton As Windows.Forms.Button = Nothing,
            Optional ByVal DeleteButton As Windows.Forms.Button = Nothing,
            Optional ByVal Aux1 As Windows.Forms.Button = Nothing, _
            Optional Aux2 As Windows.Forms.Button = Nothing,
            Optional RenameButton As Windows.Forms.Button = Nothing)

        ' Buttons not supplied arrive as Nothing, and the category is fixed as "Edit Vehicles".
        MyBase.New(Controller, ctl, TooltipText, "Edit Vehicles", parent, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2, RenameButton)
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ' Runs after the base check, so AllowSelections decides the final enabled state.
        ctl.Enabled = AllowSelections
    End Sub

    Protected Overridable ReadOnly Property AllowSelections As Boolean
        Get
            Return controller.AllowChanges
        End Get
    End Property

    Protected Overrides Function AllowEdit() As Boolean
        ' In read-only mode the edit action is disabled even if the base allows it.
        Return MyBase.AllowEdit AndAlso controller.AllowChanges
    End Function

    Public Overrides ReadOnly Property ObjectBeingBound As Object
        Get
            ' Binding to the UID ties the combo to whichever vehicle is selected.
            Return controller.SelectedVehicleUID
        End Get
    End Property

End Class
