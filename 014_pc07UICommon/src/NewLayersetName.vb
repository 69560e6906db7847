Public Class NewLayersetName

    ''' <summary>
    ''' Shared: keeps the last typed text after Cancel until the dialog loads again.
    ''' </summary>
    Public Shared NewName As String = ""
    Public Shared LabelText As String = ""

    Private Sub onLoad() Handles Me.Load
        NewName = txtNewName.Text
        If LabelText IsNot "" Then
            lblInstructions.Text = LabelText
        End If
    End Sub

    Private Sub txtNewName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewName.TextChanged
        NewName = txtNewName.Text
    End Sub

End Class
