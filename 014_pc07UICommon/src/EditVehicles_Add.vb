''' <summary>
''' Asks for the name and the kind (aircraft or ground vehicle) of a new vehicle. OK is enabled only for a
''' name that is not empty and not already used by another vehicle.
''' </summary>
Friend Class EditVehicles_Add
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Location = New Point(12, 12), .Width = 296}
    Friend WithEvents optAircraft As New RadioButton With {.Name = "optAircraft", .Text = "Aircraft", .Location = New Point(12, 42), .Checked = True}
    Friend WithEvents optGround As New RadioButton With {.Name = "optGround", .Text = "Ground vehicle", .Location = New Point(132, 42), .Width = 140}
    Friend WithEvents cmdOk As New Button With {.Name = "cmdOk", .Text = "&Ok", .DialogResult = DialogResult.OK, .Location = New Point(152, 76), .Enabled = False}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "&Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(233, 76)}
    Private ReadOnly mExistingNames As HashSet(Of String)

    Private Sub New(ExistingNames As HashSet(Of String))
        mExistingNames = ExistingNames
        Text = "Add Vehicle"
        ClientSize = New Size(320, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        Controls.AddRange({txtName, optAircraft, optGround, cmdOk, cmdCancel})
        AcceptButton = cmdOk
        CancelButton = cmdCancel
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        Dim Name As String = txtName.Text.Trim
        cmdOk.Enabled = Name <> "" AndAlso Not mExistingNames.Contains(Name)
    End Sub

    ''' <summary>
    ''' Returns True on OK, with the trimmed name and whether the vehicle is an aircraft.
    ''' </summary>
    Friend Shared Function GetNewVehicle(ExistingNames As HashSet(Of String), ByRef Name As String, ByRef IsAircraft As Boolean) As Boolean
        Using F As New EditVehicles_Add(ExistingNames)
            If F.ShowDialog() <> DialogResult.OK Then Return False
            Name = F.txtName.Text.Trim
            IsAircraft = F.optAircraft.Checked
            Return True
        End Using
    End Function
End Class
