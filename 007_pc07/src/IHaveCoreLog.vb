' Declares objects with identity and project properties that expose core log evaluations through a
' manager, which can add one for a project and FDR, returning a String, and can list and delete
' them.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pcToolsCore

Public Interface IHaveCoreLog
    Inherits IHaveIdentity, IHaveProjectProperties

    ReadOnly Property CoreLogs As IManageCoreLogs

End Interface

Public Interface IManageCoreLogs

    Function AddEvaluationOrTestForFDR(currentProjectUID As String, EvaluationFDR As String) As String
    ReadOnly Property Collection As ICollectItems(Of ICoreLogEvaluation)
    ReadOnly Property All As IEnumerable(Of ICoreLogEvaluation)
    Sub DeleteEvaluation(Evaluation As IHaveFDR)

End Interface
