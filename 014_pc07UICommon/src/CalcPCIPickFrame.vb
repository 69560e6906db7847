''' <summary>
''' Lists the frames of an evaluation by number and returns the UniqueID of the one picked; "" on Cancel.
''' </summary>
Public Class CalcPCIPickFrame
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DisplayMember "Name" makes the list show each frame's Name, while the items themselves stay
    ''' the PCIFrame objects that PickFrameUID casts back.
    ''' </summary>
    Friend WithEvents lstFrames As New ListBox With {.Name = "lstFrames", .Dock = DockStyle.Fill, .DisplayMember = "Name"}
    ''' <summary>
    ''' OK starts disabled and is enabled by lstFrames_SelectedIndexChanged once a row is selected,
    ''' so OK cannot be pressed before a pick.
    ''' </summary>
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "&Ok", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Enabled = False}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "&Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}

    Private Sub New(Frames As IEnumerable(Of PCIFrame))
        Text = "Select Frame"
        ClientSize = New Size(240, 220)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        lstFrames.Items.AddRange(Frames.ToArray)
        Dim Buttons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Buttons.Controls.AddRange({cmdCancel, cmdOK})
        ' lstFrames comes first in the collection, so it is docked last and fills only the space
        ' the bottom button panel leaves.
        Controls.AddRange({lstFrames, Buttons})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Private Sub lstFrames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstFrames.SelectedIndexChanged
        cmdOK.Enabled = lstFrames.SelectedItem IsNot Nothing
    End Sub

    Private Sub lstFrames_DoubleClick(sender As Object, e As EventArgs) Handles lstFrames.DoubleClick
        ' Setting DialogResult closes the modal dialog, so a double-click on a row acts like OK.
        If lstFrames.SelectedItem IsNot Nothing Then DialogResult = DialogResult.OK
    End Sub

    Public Shared Function PickFrameUID(Evaluation As ICalcPCI_Evaluation) As String
        Using F As New CalcPCIPickFrame(Evaluation.Frames.Items)
            ' Cancel, closing the window, or an OK without a selected row all give "".
            If F.ShowDialog() <> DialogResult.OK OrElse F.lstFrames.SelectedItem Is Nothing Then Return ""
            Return DirectCast(F.lstFrames.SelectedItem, PCIFrame).UniqueID
        End Using
    End Function
End Class
