Namespace ApplicationAddIns
    ''' <summary>
    ''' Plain coordinate pair with public fields; both default to zero.
    ''' </summary>
    Public Class GISPoint
        Public X As Double
        Public Y As Double
    End Class
End Namespace
