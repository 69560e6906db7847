' Shows a dialog where the user checks vehicles from a list that follows the Air, Ground or Both
' radio choice and, when asked, holds only custom vehicles. The constructor stores the vehicle
' source and the custom-only flag, builds the designer controls, then presets the Air or Ground
' option. Each option's CheckedChanged handler rebinds the checked list box through
' FilterListItems, so the stored fields must be set before any option changes. The Add and Cancel
' buttons set DialogResult and close, and the caller then reads SelectedItems.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Public Class ChooseVehicles

#Region "Run-time Status"

    Private ReadOnly Vehicles As IManageVehicles
    Private ReadOnly RestrictToCustom As Boolean

    ''' <summary>
    ''' Gives the live checked-item collection of the list box, so its entries are the bound list
    ''' members of whichever option was active when the dialog closed.
    ''' </summary>
    Public ReadOnly Property SelectedItems As CheckedListBox.CheckedItemCollection
        Get
            Return chkVehicleType.CheckedItems
        End Get
    End Property

    ''' <summary>
    ''' The fields are assigned before InitializeComponent and InitializeForm, because presetting a
    ''' radio option can run a handler that reads Vehicles and RestrictToCustom.
    ''' </summary>
    Public Sub New(ByVal Vehicles As IManageVehicles, ByVal StartWithGround As Boolean, ByVal RestrictToCustom As Boolean)

        Me.Vehicles = Vehicles
        Me.RestrictToCustom = RestrictToCustom

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeForm(StartWithGround)

    End Sub

#End Region

#Region "Form Construction and Presetup"

    ''' <summary>
    ''' True selects the Ground option and False the Air option; Both is never preset here.
    ''' </summary>
    Private Sub InitializeForm(ByVal PavementUseIsRoadway As Boolean)

        ' initializes the UI based on the passed in vehicle filter
        If PavementUseIsRoadway Then
            optGround.Checked = True
        Else
            optAir.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' When RestrictToCustom is set, builds a new list of only the entries whose vehicle, looked up
    ''' by UniqueID, is custom, so 5 aircraft with 2 custom give 2 items; otherwise the passed list
    ''' itself is returned unchanged.
    ''' </summary>
    Private Function FilterListItems(ByVal list As ListItemMembers) As ListItemMembers
        If RestrictToCustom Then
            Dim newList As ListItemMembers = New ListItemMembers
            newList.AddRange(list.Where(Function(x) Vehicles.Item(x.UniqueID).IsCustom))
            Return newList
        Else
            Return list
        End If
    End Function

#End Region

#Region "Command Buttons"

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub chkVehicleType_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles chkVehicleType.KeyDown

        ' handles enter key checking with CheckOnClick set to true
        chkVehicleType.CheckOnClick = False
        ' SelectedIndex is -1 when no item is selected, so Enter does nothing then.
        If e.KeyCode = Keys.Enter AndAlso chkVehicleType.SelectedIndex >= 0 Then
            chkVehicleType.SetItemChecked(chkVehicleType.SelectedIndex, Not chkVehicleType.CheckedIndices.Contains(chkVehicleType.SelectedIndex))
        End If

    End Sub

    Private Sub chkVehicleType_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles chkVehicleType.KeyUp
        ' handles enter key checking with CheckOnClick set to true
        chkVehicleType.CheckOnClick = True
    End Sub

    Private Sub optAir_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optAir.CheckedChanged
        If optAir.Checked Then
            ' Clearing DataSource first makes the new binding replace the old items, and
            ' DisplayMember is set on both sides of the rebind so items keep showing their "name"
            ' value.
            chkVehicleType.DataSource = Nothing
            chkVehicleType.DisplayMember = "name"
            chkVehicleType.DataSource = FilterListItems(Vehicles.Aircraft)
            chkVehicleType.DisplayMember = "name"
            chkVehicleType.Focus()
        End If
    End Sub

    Private Sub optGround_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optGround.CheckedChanged
        If optGround.Checked Then
            chkVehicleType.DataSource = Nothing
            chkVehicleType.DisplayMember = "name"
            chkVehicleType.DataSource = FilterListItems(Vehicles.Ground)
            chkVehicleType.DisplayMember = "name"
            chkVehicleType.Focus()
        End If
    End Sub

    Private Sub optBoth_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optBoth.CheckedChanged
        If optBoth.Checked Then
            chkVehicleType.DataSource = Nothing
            chkVehicleType.DisplayMember = "name"
            chkVehicleType.DataSource = FilterListItems(Vehicles.All)
            chkVehicleType.DisplayMember = "name"
            chkVehicleType.Focus()
        End If
    End Sub

#End Region

End Class
