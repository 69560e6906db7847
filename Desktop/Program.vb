Imports SMS04.ApplicationAddIns.Standalone

''' <summary>
''' The program's start: the application-wide controller, the database the preferences name, the desktop.
''' </summary>
Public Module Program
    Public Const DesktopUID As String = "PavementDesktop"

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Dim Desk As New DesktopForm
        DesktopController.Start(DesktopUID, Desk)
        Desk.OpenLastDatabase()
        Application.Run(Desk)
    End Sub
End Module
