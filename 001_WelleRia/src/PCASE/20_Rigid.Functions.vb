' Declares a non-inheritable Rigid class whose private constructor blocks instantiation.
Imports pcToolsCore.StaticLibraryTypes

Namespace PCASE
Public NotInheritable Class Rigid
    Private Sub New()
    End Sub

End Class
End Namespace
