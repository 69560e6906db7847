''' <summary>
''' A dialog whose only behavior is to close itself when OK is clicked.
''' </summary>
Public Class EditVehicles_SurfaceHelp

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Me.Close()
  End Sub
End Class
