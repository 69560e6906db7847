' Defines the collection of projects. It covers creating evaluation and design projects, recording
' how a feature data record is used for a given test type, and mapping a section to its evaluation
' UID. It also filters projects by design or evaluation use and keeps one shared evaluation
' project, raising an event with the changer whenever that project changes.
Imports SMS04AddIn.ORMapping

Namespace DS
    Public Interface ICollectpcProjects
        Inherits ICollectItems(Of pc07.IAmDaldaraProject)

        Sub AutoCreateCurrentEvaluationProject(ErrorLoggingKey As Object)

        ''' <summary>
        ''' Most arguments are optional, with zero, empty string or False defaults, so callers pass
        ''' only the values their test type uses.
        ''' </summary>
        Sub FeatureDataRecordSetUsage(EvaluationProject As pc07.IAmDaldaraProject, FDRUid As String, WhichType As pc07.Evaluation_Test_Types, Optional EvalFrequ As Integer = 0, Optional RigidOrFlex As String = "", Optional PavementUse As Integer = 0, Optional TrafficArea As Integer = 0, Optional Condition As Integer = 0, Optional FailureSCI As Double = 0, Optional SCI As Double = 0, Optional Cb As Double = 0, Optional Cr As Double = 0, Optional DesignAirTemp As Double = 0, Optional EvidenceOfFrost As Boolean = False)

        ''' <summary>
        ''' CreateIfMissing defaults to True, so by default a missing evaluation for the section may
        ''' be created rather than left unreturned.
        ''' </summary>
        Function EvaluationUIDfromSectionUID(WhichType As pc07.Evaluation_Test_Types, SectionUniqueID As String, EvaluationProject As pc07.IAmDaldaraProject, Optional CreateIfMissing As Boolean = True) As String

        Function allowAdHoc() As Boolean

        ReadOnly Property ProjectsForDesign As IEnumerable(Of pc07.IAmDaldaraProject)

        ReadOnly Property ProjectsForEvaluation As IEnumerable(Of pc07.IAmDaldaraProject)

        ReadOnly Property ProjectsForDesignAndEvaluation As IEnumerable(Of pc07.IAmDaldaraProject)

        ReadOnly Property AtLeastOneProjectExists As Boolean

        Function CreateNewBaseEvaluation(NewName As String, newDate As Date, ErrorLoggingKey As Object) As pc07.IAmDaldaraProject

        Function CreateNewDesignProject(NewName As String, newDate As Date, ErrorLoggingKey As Object) As pc07.IHaveDesigns

        Property SharedEvaluationProject As pc07.IAmDaldaraProject

        Event SharedEvaluationProjectChanged(Project As pc07.IAmDaldaraProject, Changer As Object)

        ''' <summary>
        ''' Data-binding member names, meant for lists whose display text is Name and whose value is
        ''' UniqueID.
        ''' </summary>
        Class EvaluationDates
            Public Const DisplayMember As String = "Name"
            Public Const ValueMember As String = "UniqueID"
        End Class

        Enum Evaluation_Test_Status As Integer
            LayerSetCreated = 1
        End Enum
    End Interface
End Namespace
