' Declares objects with identity and project properties that expose PPD evaluations through a
' manager, which can add one for a project and FDR, returning a String, and can list and delete
' them.
Imports SMS04.ApplicationAddIns
Imports pcToolsCore

Public Interface IHavePPD
    Inherits IHaveIdentity, IHaveProjectProperties

    ReadOnly Property PPD As IManagePPD
End Interface


Public Interface IManagePPD

    Function AddEvaluationOrTestForFDR(currentProjectUID As String, EvaluationFDR As String) As String
    ReadOnly Property Evaluations As SMS04AddIn.ORMapping.ICollectItems(Of IAmAPPD_Evaluation)
    ReadOnly Property AllEvaluations As IEnumerable(Of IAmAPPD_Evaluation)

    Sub DeleteEvaluation(Evaluation As pcToolsCore.IHaveFDR)

End Interface
