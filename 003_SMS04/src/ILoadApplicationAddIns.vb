' Declares loading an add-in by DLL, namespace, class and add-in UID, and LoadHelper keeps one
' shared loader for the whole process.
Imports SMS04.ApplicationAddIns

Public Interface ILoadApplicationAddIns
    Function LoadApplicationAddIn(ByVal ActivityControllerTypeName As String, ByVal DLLName As String, ByVal NamespaceName As String, ByVal ClassName As String, ByVal AddInUID As String) As IAmAnAddin
    Class LoadHelper
        Private Shared mLoader As ILoadApplicationAddIns
        Private Sub New()

        End Sub

        ''' <summary>
        ''' The first non-Nothing loader stays and later calls do nothing; Loader returns Nothing
        ''' until one is set.
        ''' </summary>
        Public Shared Sub SetLoader(ByVal loader As ILoadApplicationAddIns)
            If mLoader Is Nothing Then
                mLoader = loader
            End If
        End Sub

        Public Shared ReadOnly Property Loader() As ILoadApplicationAddIns
            Get
                Return mLoader
            End Get
        End Property


    End Class
End Interface
