''' <summary>
''' Contract for managing feature data records within an evaluation project. It removes records and
''' adds sections through a query tool shown over a parent form. Its default indexer returns a
''' DataSet for an evaluation project UID.
''' </summary>
Public Interface IManageFeatureDataRecordsInAnEvaluationProject
    ReadOnly Property DC() As pc07.DS.IAmDaldaraDataContext
    Sub RemoveSectionFromEvaluation(fdr As pcToolsCore.IFeatureDataRecord)
    Default ReadOnly Property TrafficPatternsInEvaluation(ByVal EvaluationProjectUID As String) As DataSet
    Sub AddSectionsUsingQueryTool(EvaluationProject As IAmDaldaraProject, parentForm As System.Windows.Forms.Form)

End Interface
