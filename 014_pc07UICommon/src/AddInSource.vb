Imports SMS04.ApplicationAddIns

Namespace Global.pc07.DS
    ''' <summary>
    ''' Hands the screens the add-in that the running desktop loaded, so that a screen works on the same
    ''' add-in, data portal and host as the menus that opened it.
    ''' </summary>
    Public NotInheritable Class AddInSource

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Sets AddIn to the add-in that the open desktop window holds (the last opened, if several are), unless
        ''' AddIn is set already and Reload is False. AddIn stays Nothing when no desktop window is open or it has
        ''' not loaded the add-in.
        ''' </summary>
        Public Shared Sub LoadAddIn(ByRef AddIn As pcAddIn, Reload As Boolean)
            If AddIn IsNot Nothing AndAlso Not Reload Then Exit Sub
            For Each Window As Form In Application.OpenForms.Cast(Of Form).Reverse
                Dim Host As IHostEssentialDesktopAddInOperations = TryCast(Window, IHostEssentialDesktopAddInOperations)
                If Host IsNot Nothing Then
                    AddIn = TryCast(Host.GetAddInPointerByFullTypeName(GetType(pcAddIn).FullName), pcAddIn)
                    If AddIn IsNot Nothing Then Exit Sub
                End If
            Next
        End Sub
    End Class
End Namespace
