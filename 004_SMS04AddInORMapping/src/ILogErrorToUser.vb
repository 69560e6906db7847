''' <summary>
''' Reports an exception to the user, with a log-file message and a key.
''' </summary>
Public Interface ILogErrorToUser
  Sub LogErrorToUser(logfilemsg As String, key As Object, ex As Exception)
End Interface
