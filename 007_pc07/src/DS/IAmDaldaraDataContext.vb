' Declares what a data context must provide beyond the project-less context it inherits: a notice
' before a feature data record is deleted, project lookup and copying, controlled list items and
' report definitions. A second interface exposes report column groups as a collection.
Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace DS


    Public Interface IAmDaldaraDataContext
        Inherits IAmDaldaraDataContextWithoutProjects


#Region " BeforeFeatureDataRecordDeleted"
        Event BeforeFeatureDataRecordDeleted(deletedFDRUID As String)
        ''' <summary>
        ''' VB allows RaiseEvent only inside the declaring class, so this method lets other code
        ''' trigger the event through the interface.
        ''' </summary>
        Sub RaiseBeforeFeatureDataRecordDeleted(deletedFDRUID As String)
#End Region

#Region " Projects"

        Property SelectedFDRUID As String
        ReadOnly Property RespondToDesktopSelectionsAllowed As Boolean

        ReadOnly Property Projects As ICollectpcProjects
        Function CopyProject(Of ProjectType As IHaveProjectProperties)(src As ProjectType) As ProjectType
        Function Project(Of ProjectType As IHaveProjectProperties)(ProjectUID As String) As ProjectType
#End Region


#Region " Helper list items (controlled lists)	"

        Function CalculateContingencyPCI(PCIEvaluation As DataSet) As Double

        ReadOnly Property AnalysisLoadFrequencyNames As ListItemMembers


        ReadOnly Property PavementSurfaceTypeNames(Optional Category As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, Optional AddDescription As Boolean = True) As ListItemMembers
        ''' <summary>
        ''' Because it is Default, it can be read as context(category); AddDescription defaults to
        ''' False here, unlike in PavementSurfaceTypeNames.
        ''' </summary>
        Default ReadOnly Property PavementUseNames(Category As pcToolsCore.IFeatureDataRecord.PavementUseCategories, Optional AddDescription As Boolean = False) As ListItemMembers
#End Region

        ReadOnly Property PPDReportDefinitions As PPDReportDefinitionCollection


    End Interface


    Public Interface IOwnPPDReportDefinitionColumnGroups
        ReadOnly Property ColumnGroups As ICollectItems(Of PPDReportDefinitionColumnGroup)
    End Interface


End Namespace
