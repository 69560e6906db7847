' Calculation contract in three steps: before, execute with progress reporting, after.
Namespace PCASE
Friend Interface IDoAPE_LEEPCalculations

    Sub BeforeCalculation()
    Sub ExecuteCalculation(ByVal Progress As IProgress(Of Tuple(Of String, Integer)))
    Sub AfterCalculation()

End Interface
End Namespace
