''' <summary>
''' Asks the number of a new frame of an evaluation, offering the next one, and adds the frame on OK. The three tab
''' indexes are those of the number, OK and Cancel, in the program's steps of 100.
''' </summary>
Public Class CalcPCINewFrame
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtFrameNumber As New TextBox With {.Name = "txtFrameNumber", .Location = New Point(110, 12), .Width = 100}
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "&Ok", .DialogResult = DialogResult.OK, .Location = New Point(54, 44)}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "&Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(135, 44)}

    Private Sub New(FrameNumber As String, NumberTabIndex As Integer, OKTabIndex As Integer, CancelTabIndex As Integer)
        Text = "Add Frame"
        ClientSize = New Size(224, 78)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        txtFrameNumber.Text = FrameNumber
        txtFrameNumber.TabIndex = NumberTabIndex
        cmdOK.TabIndex = OKTabIndex
        cmdCancel.TabIndex = CancelTabIndex
        Controls.AddRange({New Label With {.Text = "Frame number", .Location = New Point(12, 15), .AutoSize = True}, txtFrameNumber, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub txtFrameNumber_TextChanged(sender As Object, e As EventArgs) Handles txtFrameNumber.TextChanged
        cmdOK.Enabled = txtFrameNumber.Text.Trim <> ""
    End Sub

    ''' <summary>
    ''' The new frame, or Nothing on Cancel.
    ''' </summary>
    Public Shared Function GetNewFrame(Evaluation As ICalcPCI_Evaluation, NumberTabIndex As Integer, OKTabIndex As Integer, CancelTabIndex As Integer) As PCIFrame
        Using F As New CalcPCINewFrame((Evaluation.Frames.Items.Count + 1).ToString, NumberTabIndex, OKTabIndex, CancelTabIndex)
            If F.ShowDialog() <> DialogResult.OK Then Return Nothing
            Dim Frame As PCIFrame = Evaluation.Frames.AddNewItem
            Frame.Name = F.txtFrameNumber.Text.Trim
            Return Frame
        End Using
    End Function
End Class
