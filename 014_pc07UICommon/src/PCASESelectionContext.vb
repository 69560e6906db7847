''' <summary>
''' Groups the evaluation project class identifier under a nested Evaluation class.
''' </summary>
Public Class PCASESelectionContext
    Public Class Evaluation
        Public Const ProjectClassUID As String = "EvaluationProject"
    End Class
End Class
