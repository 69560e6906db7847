''' <summary>
''' Modal digit keypad for entering a value. GetValue puts the starting text in the text box, shows
''' the form modally, and reads the text back only if OK set OkClicked. Digit buttons append the
''' digit stored in their Tag, and backspace removes the last character.
''' </summary>
Public Class frmEnterOrCalculateValue
    ''' <summary>
    ''' Stays False unless OK is pressed, so Cancel or closing the window reports that no value was
    ''' entered.
    ''' </summary>
    Public OkClicked As Boolean = False
    Public Shared Function GetValue(ByVal StartingValue As String, ByRef ResultValue As String) As Boolean
        Using dlg As New frmEnterOrCalculateValue

            dlg.txtValue.Text = StartingValue

            dlg.ShowDialog()

            ' The form can still be read after ShowDialog returns because disposal waits until End
            ' Using.
            If dlg.OkClicked Then
                ResultValue = dlg.txtValue.Text
                Return True
            Else
                ResultValue = ""
                Return False
            End If
        End Using

    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The shared digit handler reads the digit from Tag, so these must be set before any
        ' click.
        Me.cmd0.Tag = "0"
        Me.cmd1.Tag = "1"
        Me.cmd2.Tag = "2"
        Me.cmd3.Tag = "3"
        Me.cmd4.Tag = "4"
        Me.cmd5.Tag = "5"
        Me.cmd6.Tag = "6"
        Me.cmd7.Tag = "7"
        Me.cmd8.Tag = "8"
        Me.cmd9.Tag = "9"
    End Sub

    Private Sub cmdBackSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBackSpace.Click
        Dim Value As String = Me.txtValue.Text
        ' This guard keeps Left from getting a length of -1 on empty text, which would throw.
        If Len(Value) > 0 Then
            Me.txtValue.Text = Strings.Left(Value, Len(Value) - 1)
        End If
    End Sub

    Private Sub cmd0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd0.Click, cmd1.Click, cmd2.Click, cmd3.Click, cmd4.Click, cmd5.Click, cmd6.Click, cmd7.Click, cmd8.Click, cmd9.Click
        'based on which button the user clicks, concatenate the associated number to the value in the textbox
        Dim cmd As Button = sender

        ' For example, "12" followed by a click on cmd3 gives "123".
        Me.txtValue.Text = Me.txtValue.Text & CStr(cmd.Tag)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'don't save the value
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'save the value as the user confirmed they want to keep it
        Me.OkClicked = True
        Me.Close()
    End Sub
End Class
