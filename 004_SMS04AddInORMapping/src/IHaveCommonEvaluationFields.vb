''' <summary>
''' Adds an evaluation date and a UID_EvaluationFDR string to the comment and extended-data fields.
''' </summary>
Public Interface IHaveCommonEvaluationFields
    Inherits IHaveCommentAndExtendedData


    Property EvaluationDate() As DateTime
    Property UID_EvaluationFDR() As String
End Interface
