Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    Public Interface ISubgradeCategoryType : Inherits IHaveAreadonlyName

#Region "Properties"
        ''' <summary>
        ''' Two display forms, besides the inherited read-only name.
        ''' </summary>
        ReadOnly Property LongName As String
        ReadOnly Property ShortName As String
#End Region

    End Interface
End Namespace
