Namespace pcToolsCore
    ''' <summary>
    ''' Enables a child to check the property that denotes if it has a common parent. 
    ''' In ae08, a common parent is an FDR, and an FDR hosts a DCP-FDR and FWD-FDR.
    ''' </summary>
    Public Interface ICheckForUnassigned
        ''' <summary>
        ''' Read-only Boolean; callers should test it before relying on a parent record.
        ''' </summary>
        ReadOnly Property IsUnassignedLocation As Boolean
    End Interface

End Namespace
