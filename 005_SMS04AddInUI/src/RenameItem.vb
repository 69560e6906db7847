''' <summary>
''' Asks the user for a new name for an item. GetNewName returns True only for a name that is not
''' empty, not the old name and not one of ExistingNames; a name already in use is refused and asked
''' for again.
''' </summary>
Public Class RenameItem
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtName As New TextBox With {.Dock = DockStyle.Top}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

    Private Sub New(OldName As String, MaxNameLength As Integer)
        Text = "Rename " & OldName
        ClientSize = New Size(320, 50)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        txtName.MaxLength = MaxNameLength
        txtName.Text = OldName
        Controls.AddRange({cmdOK, cmdCancel, txtName})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Public Shared Function GetNewName(ExistingNames As HashSet(Of String), OldName As String, MaxNameLength As Integer, ByRef NewName As String) As Boolean
        Using dlg As New RenameItem(OldName, MaxNameLength)
            Do While dlg.ShowDialog() = DialogResult.OK
                Dim Name As String = dlg.txtName.Text.Trim
                If Name = "" OrElse Name = OldName Then Return False
                If Not ExistingNames.Contains(Name) Then
                    NewName = Name
                    Return True
                End If
                MsgBox("The name """ & Name & """ is already in use.", MsgBoxStyle.Exclamation, "Rename")
            Loop
        End Using
        Return False
    End Function
End Class
