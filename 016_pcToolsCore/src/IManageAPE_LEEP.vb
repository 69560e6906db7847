' Manages APE and LEEP evaluations for a project. It lists, counts and reports status per
' Evaluation_Test_Types value, and adds an evaluation or test for an FDR UID, returning a string.
' It indexes evaluations by type and UID, deletes them, and exposes both kinds as collections and
' as sequences. ProjectPropertyChanged receives an enum value naming the changed project property.
Imports pc07
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace pcToolsCore
    Public Interface IManageAPE_LEEP

        ''' <summary>
        ''' Has three members. ProjectPropertyChanged takes one value per call, so a change touching
        ''' several of these properties needs one call for each.
        ''' </summary>
        Enum ProjectPropertiesAffectingAPELEEPEvaluation
            FrostStateOrStation
            FreezingSeason
            DesignAirTemperature
        End Enum

        Function EvaluationUID2EvaluationUID(ByVal UID_Location As String, ByVal WhichTypeOut As Evaluation_Test_Types) As String

        Function EvaluationsList(ByVal WhichOne As Evaluation_Test_Types, ByVal LocationUID As String) As ListItemMembers
        Function EvaluationsStatus(ByVal WhichOne As Evaluation_Test_Types, ByVal FDR As IFeatureDataRecord) As String


        Function EvaluationsCount(ByVal WhichOne As Evaluation_Test_Types, ByVal FDR As IFeatureDataRecord) As Integer
        Function AddEvaluationOrTestForFDR(ByVal currentProjectUID As String, ByVal whichone As Evaluation_Test_Types, ByVal EvaluationFDR As String) As String

        ''' <summary>
        ''' This is a default two-key indexer, so manager(type, uid) returns an IHaveFDR without
        ''' naming the property.
        ''' </summary>
        Default ReadOnly Property Evaluation(ByVal whichone As Evaluation_Test_Types, ByVal EvalUID As String) As IHaveFDR

        ''' <summary>
        ''' Takes the FDR, the type and the evaluation object itself rather than a UID.
        ''' </summary>
        Sub DeleteEvaluation(ByVal FDR As IFeatureDataRecord,
                ByVal WhichType As Evaluation_Test_Types,
                ByVal Evaluation As IHaveFDR)


        ' all APE evaluations in the project
        ReadOnly Property APEEvaluationsCollection As ICollectItems(Of IAmAnAPEEvaluation)
        ReadOnly Property APEEvaluations As IEnumerable(Of IAmAnAPEEvaluation)

        ReadOnly Property LEEPEvaluationsCollection As ICollectItems(Of IAmALEEPEvaluation)
        ReadOnly Property LEEPEvaluations As IEnumerable(Of IAmALEEPEvaluation)

        Sub ProjectPropertyChanged(ByVal projectUID As String, ByVal whichProperty As ProjectPropertiesAffectingAPELEEPEvaluation, ByVal locationExists As Boolean, ErrorLoggingKey As Object)

        Function CreateLEEPISMReportDataset() As DataSet

    End Interface

End Namespace
