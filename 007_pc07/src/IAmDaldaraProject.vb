' Defines a project as the union of many capability interfaces: evaluations, falling-weight
' deflectometer (FWD) and dynamic cone penetrometer (DCP) tests, designs, traffic, drainage and
' frost, core logs, plate deflection (PPD), PCI and XML import and export. On top of these it adds
' DataSet queries for layer models, sections and the inventory tree. It also adds mappings between
' evaluations and feature data records, monthly temperature readings, and copying or deleting
' project data.
Option Explicit On
Option Strict On

Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns

Public Interface IAmDaldaraProject
    Inherits SMS04.ApplicationAddIns.IHaveIdentity, SMS04AddIn.ORMapping.ISaveChanges, pcToolsCore.IHaveEvaluations, pcToolsCore.IHaveNDTFWD, IHaveDCP, IHaveDesigns, pcToolsCore.IHaveAPE_Leep, pcToolsCore.IHaveSeasonSets, pcToolsCore.IHaveProjectProperties, IHaveTraffic, IHaveDrainageAndFrost, IHaveCoreLog, IHavePPD, IHaveCalcPCIData, pcToolsCore.IHaveMissionCriticalAircraft, pcToolsCore.ISupportXMLFileImportExport

    ''' <summary>
    ''' Every filter is optional. By default the search covers only this project, allows unsurfaced
    ''' sections and leaves the type lists and categories unset (Nothing or UNKNOWN). AvoidThisItem
    ''' and SectionUID narrow the search further.
    ''' </summary>
    Function AvailableLayerModels(Optional AvoidThisItem As String = "", Optional ProjectsToSearch As IAmDaldaraProject.ProjectSelection = IAmDaldaraProject.ProjectSelection.OnlyThisProject, Optional SectionUID As String = Nothing, Optional AllowUnsurfaced As Boolean = True, Optional AllowOnlyTheseEvaluationTypes As IList(Of String) = Nothing, Optional UseCategory As pcToolsCore.IFeatureDataRecord.PavementUseCategories = pcToolsCore.IFeatureDataRecord.PavementUseCategories.UNKNOWN, Optional SurfaceTypeCategory As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, Optional DisallowTheseDesignAnalysisTypes As IList(Of String) = Nothing) As DataSet

    ReadOnly Property ProjectOrDescendentsHaveChanges As Boolean

    Function SectionSelectionData(AllowDuplicates As Boolean, AvoidThisItem As String, AllowUnsurfaced As Boolean, AllowUnassigned As Boolean, IncludeAPECount As Boolean, IncludeLEEPCount As Boolean) As DataSet

    Function InventoryTreeData() As DataSet

    Function EvaluationsList(WhichOne As Evaluation_Test_Types, SectionUID As String) As SMS04.ApplicationAddIns.ListItemMembers

    Function RepresentativeUIDFromEvaluationUIDDCP(Evaluation As pcToolsCore.IHaveFDR) As String

    Function FeaturedataRecordUIDfromEvaluationUID(WhichType As Evaluation_Test_Types, Evaluation As pcToolsCore.IHaveFDR) As String

    ReadOnly Property MonthReadingsPIVOTED As DataTable

    ''' <summary>
    ''' Takes an error logging key, so the pivoted readings are set through this method rather than
    ''' a property setter.
    ''' </summary>
    Sub SetMonthReadingsPIVOTED(value As DataTable, ErrorLoggingKey As Object)

    Sub MonthyReadingsDelete()

    ''' <summary>
    ''' Each Copy flag selects one part of the base evaluation to carry into the new project, and
    ''' Progress reports a message and an integer per step.
    ''' </summary>
    Function CopyBaseEvaluation(NewName As String, NewDate As Date, CopyClimate As Boolean, CopyTraffic As Boolean, CopySections As Boolean, CopyAPE As Boolean, CopyDCP As Boolean, CopyLEEP As Boolean, UpdateEvaluationSettings As Boolean, Progress As IProgress(Of Tuple(Of String, Integer)), ErrorLoggingKey As Object) As IAmDaldaraProject

    ReadOnly Property FeatureDataRecords As pcToolsCore.ICollectFeatureDataRecords

    Property TemperatureReadings As DataTable

    ReadOnly Property FiveDayMean As pcToolsCore.IManageFiveDayMeanDailyHighLow

    Function TrafficPatternDetailsChanged(changedPatternUIDs As HashSet(Of String)) As Boolean

    Sub DeleteFDRAndAssociatedEvaluations(fdr As pcToolsCore.IFeatureDataRecord)

    Function FDRHasEvaluationData(fdr As pcToolsCore.IFeatureDataRecord) As Boolean

    ''' <summary>
    ''' Integer values are fixed, so stored or passed numbers map 0, 1 and 2 to these choices.
    ''' </summary>
    Enum ProjectSelection As Integer
        OnlyThisProject = 0
        OnlyOtherProjects = 1
        AllProjects = 2
    End Enum
End Interface
