''' <summary>
''' Holds one NDTFiles209 and one NDTTest209 mapping, created with the object and exposed read-only,
''' so every read returns the same instance.
''' </summary>
Friend Class NDT209BaseAPEEvaluation
    Private mNDTFile As New NDTFiles209
    Private mNDTTest As New NDTTest209

    Public ReadOnly Property NDTFile() As NDTFiles209
        Get
            Return mNDTFile
        End Get
    End Property

    Public ReadOnly Property NDTTest() As NDTTest209
        Get
            Return mNDTTest
        End Get
    End Property
End Class
