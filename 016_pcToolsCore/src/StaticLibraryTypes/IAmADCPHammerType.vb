' Describes a DCP hammer type with a read-only unique ID, long and short names, and an inherited
' read-only name.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IAmADCPHammerType
        Inherits IHaveAreadonlyName
        ReadOnly Property UniqueID() As String
        ReadOnly Property LongName As String
        ReadOnly Property ShortName() As String
    End Interface

End Namespace
