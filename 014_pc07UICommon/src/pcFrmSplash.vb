''' <summary>
''' Splash form that closes on a Done click or a timer tick; ShowDone picks which path is active,
''' and ApplicationName fills the name label.
''' </summary>
Public NotInheritable Class pcFrmSplash

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Public WriteOnly Property ShowDone() As Boolean

        Set(ByVal value As Boolean)

            btnDone.Visible = value
            ' Showing the button stops the timer, so the form then stays open until Done is
            ' clicked.
            Timer1.Enabled = Not (value)

        End Set

    End Property

    Public WriteOnly Property ApplicationName() As String

        Set(ByVal value As String)

            appName.Text = value

        End Set

    End Property

End Class
