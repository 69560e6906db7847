' Combines inspection date, common evaluation fields, identity, change saving, FDR record access,
' evaluation and unassigned-location checks into one contract, and adds layer set creation and
' enumeration.
Imports pc07
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace pcToolsCore

    ''' <summary>
    ''' Must implement:
    '''   - LayerSets: access to the tool-specific LayerSet collection
    ''' </summary>
    Public Interface IHaveFDR
        Inherits SMS04AddIn.ORMapping.IHaveAnInspectionDate
        Inherits SMS04AddIn.ORMapping.IHaveCommonEvaluationFields
        Inherits SMS04.ApplicationAddIns.IHaveIdentity
        Inherits SMS04AddIn.ORMapping.ISaveChanges
        Inherits IHaveAnFDRRecord

        Inherits IAmAnEvaluation
        Inherits ICheckForUnassigned

        ' layer sets
        Function NewLayerset(Optional ByVal newName As String = "") As ILayerSet

        Sub VerifyToolSpecificBooleanIsSet()

        ''' <summary>
        ''' Layersets is read-only and typed as IEnumerable, which offers no add, so new layer sets
        ''' come through NewLayerset.
        ''' </summary>
        ReadOnly Property Layersets As IEnumerable(Of ILayerSet)

    End Interface


End Namespace
