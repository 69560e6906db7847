Public Class CalcPCI
    ''' <summary>
    ''' Each window owns one controller, which OnLoad hands to the binder.
    ''' </summary>
    Private Controller As New CalcPCIController

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Dim Binder As New CalcPCIFormHelper(Controller, Me)
        Controller.AddBinding(Of CalcPCIFormHelper)(Binder) 'must be before Start, otherwise binding will be shutdown automatically
        Binder.Start()
    End Sub
End Class
