''' <summary>
''' A dialog whose OK and Cancel buttons set the DialogResult the caller reads, and whose three help
''' buttons each open a modal DisplayHTMLContent window on a named HTML page.
''' </summary>
Public Class frmCompatibilityOptions209

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        ' Setting DialogResult alone closes a form shown with ShowDialog, so no Close call is
        ' needed.
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub cmdLEHelp_Click(sender As Object, e As EventArgs) Handles cmdLEHelp.Click
        Dim dlg As DisplayHTMLContent

        dlg = New DisplayHTMLContent("Layered Elastic", "pc07.UI.Common.Layered Elastic Model.htm")
        dlg.ShowDialog()
        ' Modally shown forms are not disposed on close, so this disposes the help window after
        ' ShowDialog returns.
        dlg.Dispose()

    End Sub

    Private Sub cmdTireHelp_Click(sender As Object, e As EventArgs) Handles cmdTireHelp.Click
        Dim dlg As DisplayHTMLContent

        dlg = New DisplayHTMLContent("Tire Contact", "pc07.UI.Common.Tire Contact Option.htm")
        dlg.ShowDialog()
        dlg.Dispose()

    End Sub

    Private Sub cmdCBRHelp_Click(sender As Object, e As EventArgs) Handles cmdCBRHelp.Click
        Dim dlg As DisplayHTMLContent

        dlg = New DisplayHTMLContent("CBR", "pc07.UI.Common.CBR Criteria.htm")
        dlg.ShowDialog()
        dlg.Dispose()

    End Sub
End Class
