' Holds design type and analysis type UIDs plus a PavementStructureType.IDs pavement type.
Imports pcToolsCore.StaticLibraryTypes

Namespace pcToolsCore

    Public Interface IHaveDesignTypeAndPavementType
        Property UID_DSAnalysisTypeCode As String
        Property PavementTypeDesignOrEvaluation As PavementStructureType.IDs
        Property UID_DesignType As String

    End Interface

End Namespace
