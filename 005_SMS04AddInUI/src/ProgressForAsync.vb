Imports SMS04AddIn.ORMapping

''' <summary>
''' Shows a small progress window over a form while work runs, on the form's thread or in a task
''' awaited from it. Each report gives the text to show and the percent done; reports made from
''' another thread are passed to the window's thread. Dispose closes the window.
''' </summary>
Public Class ProgressForAsync
    Implements IProgress(Of Tuple(Of String, Integer)), IDisposable

    Private ReadOnly mWindow As New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .ControlBox = False, .ShowInTaskbar = False,
                                              .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(360, 60), .Text = "Working..."}
    Private ReadOnly mLabel As New Label With {.Dock = DockStyle.Top, .Height = 30, .AutoEllipsis = True}
    Private ReadOnly mBar As New ProgressBar With {.Dock = DockStyle.Bottom, .Minimum = 0, .Maximum = 100}

    Public Sub New(ParentForm As Form, TopMost As Boolean)
        mWindow.Controls.AddRange({mLabel, mBar})
        mWindow.TopMost = TopMost
        mWindow.Show(ParentForm)
        mWindow.Refresh()
    End Sub

    Public Sub Report(value As Tuple(Of String, Integer)) Implements IProgress(Of Tuple(Of String, Integer)).Report
        If mWindow.InvokeRequired Then
            mWindow.BeginInvoke(New Action(Of Tuple(Of String, Integer))(AddressOf Report), value)
        ElseIf Not mWindow.IsDisposed Then
            mLabel.Text = value.Item1
            ' The bar only takes 0 to 100.
            mBar.Value = value.Item2.Clamp(0, 100)
            mWindow.Refresh()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mWindow.InvokeRequired Then
            mWindow.Invoke(New Action(AddressOf Dispose))
        Else
            mWindow.Close()
            mWindow.Dispose()
        End If
    End Sub
End Class
