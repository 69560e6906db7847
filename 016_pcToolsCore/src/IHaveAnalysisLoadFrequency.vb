' Exposes a read/write analysis load frequency, stored as a string.
Namespace pcToolsCore

    Public Interface IHaveAnalysisLoadFrequency
        Property AnalysisLoadFrequency As String

    End Interface

End Namespace
