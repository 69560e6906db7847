''' <summary>
''' Help window whose OK button only closes it.
''' </summary>
Public Class EditVehicles_BaseHelp

  Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
    Me.Close()
  End Sub
End Class
