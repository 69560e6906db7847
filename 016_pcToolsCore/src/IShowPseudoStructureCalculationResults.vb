' Returns a Boolean and passes result data and error text back by reference.
Namespace pcToolsCore
    Public Interface IShowPseudoStructureCalculationResults
        Function PseudoAnalysisStructureCalculationResults(ByRef resultData As DataSet, ByRef errorMessage As String) As Boolean

    End Interface

End Namespace
