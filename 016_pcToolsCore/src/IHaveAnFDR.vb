Imports SMS04AddIn.ORMapping
Namespace pcToolsCore

    ''' <summary>
    ''' Must implement:
    '''  - FDR
    ''' </summary>
    Public Interface IHaveAnFDR
        ''' <summary>
        ''' Read-only; the record cannot be reassigned through this interface.
        ''' </summary>
        ReadOnly Property FDR As IFeatureDataRecord

    End Interface

End Namespace
