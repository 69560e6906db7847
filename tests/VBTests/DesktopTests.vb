Imports SMS04.ApplicationAddIns.Standalone
Imports SMS04.DW.Desktop
Imports Xunit

Public Class DesktopTests
    <Fact>
    Public Sub DesktopOpensWithItsMainMenuAndClosesFromFileExit()
        Dim Desk As New Desktop.DesktopForm
        DesktopController.Start("DesktopTests", Desk)
        Desk.Show()
        Dim FileMenu = CType(Desk.MainMenuStrip.Items(MainMenuItems.File), ToolStripMenuItem)
        For Each Name As String In {MainMenuItems.FileNew, MainMenuItems.FileOpen, MainMenuItems.Connect}
            Assert.NotNull(FileMenu.DropDownItems(Name))
        Next
        FileMenu.DropDownItems("Exit").PerformClick()
        Assert.True(Desk.IsDisposed)
    End Sub
End Class
