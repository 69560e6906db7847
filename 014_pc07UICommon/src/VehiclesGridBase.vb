' Abstract base for vehicle-editor grids, limited to 100 rows. A grid is read-only when changes
' are disallowed. At 100 or more rows it shows an info icon with a tooltip from the subclass's
' CreateInfo, and creating rows is blocked. Delete needs at least one selected row, and Aux1 needs
' AllowChanges.
Imports SMS04AddIn.UI

Friend MustInherit Class VehiclesGridBase
    Inherits DataGridViewHelper(Of EditVehicles.EditVehiclesController, EditVehiclesForm)

    ''' <summary>
    ''' Set from the constructor and used without a Nothing check, so a real PictureBox must be
    ''' passed.
    ''' </summary>
    Private _InfoIcon As System.Windows.Forms.PictureBox
    Private ReadOnly Property InfoIcon As System.Windows.Forms.PictureBox
        Get
            Return _InfoIcon
        End Get
    End Property

    ''' <summary>
    ''' A ToolTip owned by this binding, used only for the info icon.
    ''' </summary>
    Private mToolTip As New ToolTip
    ''' <summary>
    ''' Supplies the tooltip text shown when the row limit is reached.
    ''' </summary>
    Protected MustOverride Function CreateInfo() As String


    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal ctl As System.Windows.Forms.DataGridView, ByVal infoIcon As PictureBox, ByVal TooltipText As String, ByVal parent As BindingBase,
            Optional ByVal CreateButton As Windows.Forms.Button = Nothing,
            Optional ByVal EditButton As Windows.Forms.Button = Nothing,
            Optional ByVal CopyButton As Windows.Forms.Button = Nothing,
            Optional ByVal DeleteButton As Windows.Forms.Button = Nothing,
            Optional ByVal Aux1 As Windows.Forms.Button = Nothing,
            Optional ByVal Aux2 As System.Windows.Forms.Button = Nothing)

        ' The category passed here is "Vehicle Editor".
        MyBase.New(Controller, ctl, TooltipText, "Vehicle Editor", True, parent, CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2)
        _InfoIcon = infoIcon
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ctl.ReadOnly = Not controller.AllowChanges

        ' 99 rows hide the icon; 100 rows show it. That is the same count at which AllowCreate
        ' turns False, so the icon appears exactly when creation is blocked by size.
        If ctl.Rows.Count < 100 Then
            InfoIcon.Visible = False
        Else
            InfoIcon.Visible = True
            mToolTip.SetToolTip(InfoIcon, CreateInfo())
        End If
    End Sub

    ''' <summary>Return True to allow the user to create an item, false to prevent it (i.e., maximum number exceeded.)</summary>
    Protected Overrides Function AllowCreate() As Boolean
        ' Example: a grid with 100 rows returns False even when everything else allows creating.
        Return MyBase.AllowCreate AndAlso controller.AllowChanges AndAlso ctl.Rows.Count < 100
    End Function

    Protected Overrides Function AllowDelete() As Boolean
        ' Deleting needs an actual row selection in addition to edit permission.
        Return MyBase.AllowDelete AndAlso controller.AllowChanges AndAlso ctl.SelectedRows.Count > 0
    End Function

    Protected Overrides Function AllowAux1() As Boolean
        ' Aux1 is disabled in read-only mode.
        Return MyBase.AllowAux1 AndAlso controller.AllowChanges
    End Function

    Public Overrides ReadOnly Property ObjectBeingBound As Object
        Get
            ' Binding to the UID ties the grid to whichever vehicle is selected.
            Return controller.SelectedVehicleUID
        End Get
    End Property

End Class
