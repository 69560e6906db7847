''' <summary>
''' A modal dialog that edits a block of text. The edited text is handed back only on OK.
''' </summary>
Public Class GeneralTextEditDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' AcceptsReturn lets Enter insert a new line in the text box.
    ''' </summary>
    Friend WithEvents txtText As New TextBox With {.Name = "txtText", .Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True}
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

    Private Sub New(Title As String, Text As String)
        Me.Text = Title
        ClientSize = New Size(420, 240)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        txtText.Text = Text
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Buttons.Controls.AddRange({cmdCancel, cmdOK})
        Controls.AddRange({txtText, Buttons})
        ' Only CancelButton is set, so Escape cancels the dialog while Enter stays in the text.
        CancelButton = cmdCancel
    End Sub

    Public Shared Function ShowEditTextModalDialog(Title As String, Text As String, ByRef EditedText As String) As DialogResult
        Using dlg As New GeneralTextEditDialog(Title, Text)
            Dim Result As DialogResult = dlg.ShowDialog()
            ' On Cancel or when the window is closed, EditedText is left untouched, so the caller
            ' keeps its previous value.
            If Result = DialogResult.OK Then EditedText = dlg.txtText.Text
            ' The result is returned so the caller can tell whether EditedText was written.
            Return Result
        End Using
    End Function
End Class
