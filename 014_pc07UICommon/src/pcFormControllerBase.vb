''' <summary>
''' Fixes the project type to IAmDaldaraProject; both constructors only forward to the base.
''' </summary>
Public Class pcFormControllerBase(Of DataContextType As SMS04AddIn.ORMapping.IDataContext)
    Inherits pcFormControllerBase(Of DataContextType, IAmDaldaraProject)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal dummy As String)
        MyBase.New(dummy)
    End Sub
End Class
