Namespace pcToolsCore
    ''' <summary>
    ''' Marks a layer set whose pavement use (airfield or roadway) comes from its feature data record.
    ''' </summary>
    Public Interface IHavePavmeentUseCategory
    End Interface
End Namespace
