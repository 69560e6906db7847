Namespace DS
    ''' <summary>
    ''' What the evaluation screens ask of the add-in beyond its data context: the host, the
    ''' inventory's PID lookup and the saving of an evaluation project's sections.
    ''' </summary>
    Public Interface ExtendedEvaluatorMethods
        Function PIDlookup() As IDictionary(Of String, String)
        Function HostDesktop() As SMS04.ApplicationAddIns.IHostDesktopAddIns
        Sub UpdateSectionsInEvaluation(FDRItems As DataSet, EvaluationProjectUID As String)
        Sub PreventNullsInRow(R As DataRow)
    End Interface

    ''' <summary>
    ''' What the design screens ask of the add-in: error logging.
    ''' </summary>
    Public Interface DesignerMethods
        Sub LogEMSError(Message As String, ex As Exception)
    End Interface
End Namespace
