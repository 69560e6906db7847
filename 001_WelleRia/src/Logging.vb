''' <summary>
''' Error log of the calculations. The add-in hands in its own log as Logger; until then, and
''' whenever it is Nothing, messages are dropped.
''' </summary>
Public NotInheritable Class Logging

    Private Sub New()
    End Sub

    Public Shared Property Logger As ICollection(Of String)

    ''' <summary>
    ''' Logs the failing routine, given as "Type.Method", with the exception's message.
    ''' </summary>
    Public Shared Sub LogError(ByVal Location As String, ByVal ex As Exception)
        Logger?.Add(Location & ": " & ex.Message)
    End Sub

    ''' <summary>
    ''' Logs that more than one result layer of a calculation carries the same layer ID.
    ''' </summary>
    Public Shared Sub LogError_DuplicateLayers(ByVal Location As String)
        Logger?.Add(Location & ": more than one result layer has the same ID.")
    End Sub

End Class
