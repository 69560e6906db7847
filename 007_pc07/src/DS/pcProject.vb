' Maps one project row to an object model. Scalar settings are read and written through typed
' column accessors, with user-unit conversions where needed. Related data (feature data records,
' season sets, traffic patterns, designs, APE/LEEP, DCP, FWD and climate tables) is reached
' through managers that are built lazily with this project and its DataAdapter. Many setters
' cascade: a change of service, station, season or air temperature can mark design layer sets
' dirty, notify the APE/LEEP manager or reseed climate rows. Climate grids are pivoted for editing
' and written back by comparing row versions. A project can be copied selectively, and its
' evaluation data can be exported to a tagged XML file and imported back.
Option Strict On
Option Explicit On

Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Xml

Imports pc07.ORMappingLight
Imports pc07.DS.pcAddInBase
Imports pc07.ORMapping
Imports SMS04.ApplicationAddIns
Imports pcToolsCore
Namespace DS

  Partial Public Class pcProject
    Inherits CollectionMemberPCASE(Of IHaveIdentity)
    Implements IAmDaldaraProject, pcToolsCore.IManageFiveDayMeanDailyHighLow, IManageCalcPCI

#Region "Tags used for project to tools export/import"
    ''' <summary>
    ''' Root element of an export file. Its two attributes carry the project UID and name.
    ''' ImportFromXMLFile accepts a file only when the UID attribute equals this project's UniqueID;
    ''' the name is used only in the mismatch message.
    ''' </summary>
    Public Const EvaluationExportTag As String = "PCASE7EvaluationExport"
    Public Const EvaluationExportProjectUIDAttribute = "projectUID"
    Public Const EvaluationExportProjectNameAttribute = "projectName"
    ''' <summary>
    ''' Each section tag maps to exactly one collection in both ExportToXMLFile and
    ''' processTopLevelTag. A new section needs a tag here, entries in both of those methods, and an
    ''' entry in the element Case of ImportFromXMLFile, or its import is rejected as an unexpected
    ''' element.
    ''' </summary>
    Public Const FeatureDataRecordsTag = "FDRs"
    Public Const APEEvalsTag = "APEEvaluations"
    Public Const LEEPEvalsTag As String = "LEEPEvaluations"
    Public Const DCPTestsTag As String = "DCPTests"
    Public Const DCPLayerModelsTag As String = "DCPLayerModels"
    Public Const FWDFilesTag As String = "FWDFiles"
    Public Const FWDTestsTag As String = "FWDTests"
#End Region

#Region "Internal members"
    ''' <summary>
    ''' Backing fields for the lazily built managers and collections. Each stays Nothing until its
    ''' property is first read and is then reused for the life of this object. Two are exceptions:
    ''' InitializeCreateNewItemDefaultProperties clears mFeatureDataRecords, and
    ''' TrafficPatternsRefresh clears mTrafficPatterns.
    ''' </summary>
    Private mEvaluations As ICollectItems(Of ICalcPCI_Evaluation) = Nothing
    Private mWelleRia_Defaults As WelleRia_Defaults = Nothing
    Private mFeatureDataRecords As pc07.FeatureDataRecords = Nothing
    Private mCoreLogManager As IManageCoreLogs = Nothing
    Private mPPDManager As IManagePPD = Nothing
    Private mNDTManager As NDTManager = Nothing
    Private mSeasonSetsManager As SeasonSetsManager = Nothing
    Private mDesign As IManageDesigns = Nothing
    Private mDCP As IManageDCP = Nothing
    Private mAPE_Leep As pcToolsCore.IManageAPE_LEEP = Nothing
    Private mTrafficPatterns As pcToolsCore.ICollectTrafficPatterns = Nothing

    ''' <summary>Doubles single quotes so a value can be placed inside a quoted SQL literal</summary>
    Private Shared Function SqlText(ByVal value As String) As String
      ' Nothing becomes an empty string, and every single quote is doubled, so it's turns into
      ' it''s inside a '...' literal. Text values built into SQL in this class pass through here.
      ' Enum-derived IDs and library constants are inserted as they are.
      If value Is Nothing Then Return ""
      Return value.Replace("'", "''")
    End Function
#End Region

#Region "Calc PCI router calls"
    Public ReadOnly Property ProjectOrDescendentsHaveChanges As Boolean Implements pc07.IAmDaldaraProject.ProjectOrDescendentsHaveChanges
      Get
        ' Reports a pending change on the project row or on any row reachable from it through
        ' child relations in the loaded DataSet.
        Return CheckForChanges(ObjectRow)
      End Get
    End Property
    Private Shared Function CheckForChanges(ByVal row As DataRow) As Boolean
      ' Added, Modified and Deleted are separate flag bits, so a nonzero AND with their union
      ' means the row itself has a pending change. Unchanged and Detached rows fall through to the
      ' child check.
      If (row.RowState And (DataRowState.Modified Or DataRowState.Deleted Or DataRowState.Added)) > 0 Then
        Return True
      End If

      ' Depth-first walk over every child relation of the row's table. The first changed
      ' descendant ends the search, so every reachable row is visited only when the tree has no
      ' changes.
      For Each Relation As DataRelation In row.Table.ChildRelations
        For Each EachRow As DataRow In row.GetChildRows(Relation.RelationName)
          If CheckForChanges(EachRow) Then
            Return True
          End If
        Next
      Next
      Return False
    End Function

    ReadOnly Property Evaluations As ICollectItems(Of ICalcPCI_Evaluation) Implements IManageCalcPCI.Evaluations
      Get
        ' Built once per project object and bound to its DataAdapter. CalcPCI returns Me, so both
        ' routes reach this same collection.
        If mEvaluations Is Nothing Then
          mEvaluations = New CalcPCIEvaluations(Me, DataAdapter)
        End If
        Return mEvaluations
      End Get
    End Property
    ''' <summary>
    ''' The project implements IManageCalcPCI itself, so this property hands back the same object
    ''' viewed through that interface.
    ''' </summary>
    ReadOnly Property CalcPCI As IManageCalcPCI Implements pc07.IAmDaldaraProject.CalcPCI
      Get
        Return Me
      End Get
    End Property
    Function AddEvaluationOrTestForFDR(ByVal EvaluationFDR As String) As String Implements IHaveCalcPCIData.AddEvaluationOrTestForFDR

      ' Creates an unnamed evaluation through the CalcPCI collection and links it to the given FDR
      ' by unique ID. It returns the new evaluation's UniqueID so the caller can store the link.
      Dim ce As pc07.ICalcPCI_Evaluation = CalcPCI.Evaluations.AddNewItem("", True)
      ce.FDRUniqueID = EvaluationFDR
      Return CType(ce, IHaveIdentity).UniqueID
    End Function
    Function GetStandardSubgradeStrengthCategory(ByRef PavementType As Integer, ByVal SubgradeStrength As Double) As Integer Implements pcToolsCore.IHaveProjectProperties.GetStandardSubgradeStrengthCategory
      ' Delegates to the traffic pattern collection. PavementType is ByRef, so any value that call
      ' writes back reaches the caller.
      Return Traffic.GetStandardSubgradeStrengthCategory(PavementType, SubgradeStrength)
    End Function
#End Region

#Region "Creation and property lookups"

    ''' <summary>
    ''' Initialize
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
      ' Defaults are applied in dependency order. Each season setter notifies the APE/LEEP manager
      ' only when its value differs from the stored one, and the first such notification builds
      ' that manager.
      MyBase.InitializeCreateNewItemDefaultProperties()
      ProjectLocation = ""
      ProjectDesigner = ""
      SetFreezingSeasonStartMonth(12, Nothing) 'Dec
      SetFreezingSeasonEndMonth(2, Nothing) 'Feb
      SetNormalSeasonStartMonth(3, Nothing)  'March
      SetNormalSeasonEndMonth(11, Nothing)  'Nov
      ' Air temperature, pavement temperature and failure SCI are written through the plain column
      ' properties. These bypass the unit-converting u and eng variants, so the numbers go to
      ' storage unchanged.
      DesignAirTemp = 22.2
      DesignPavTemp = 0
      DefaultFailureSCI = 50
      UID_DefaultTrafficArea = Defaults.UID_DefaultTrafficArea
      UID_DefaultRigidCriteria = Defaults.UID_DefaultRigidCriteria
      UID_DefaultCalculateOverlays = Defaults.UID_DefaultCalculateOverlays
      ' Must stay after DefaultFailureSCI and UID_DefaultRigidCriteria. This setter stores the
      ' service as the last-selected preference and can replace both of those values: from
      ' preferences for the EvaluationService match, or fixed values for the three services in its
      ' Select. It then marks every design layer set dirty.
      UID_ServiceCode = DataAdapter.Preference("ServiceUIDLastSelectecd")
      ' Iteration and RMSE defaults come from the user profile. The getters later clamp
      ' MaxIterations and both RMSE percentages to at least 1.
      MaxIterations = UserProfile.MaxIterations
      RMSEBasinPercent = UserProfile.RMSEBasin
      RMSEModulusValuesPercent = UserProfile.RMSEModulus
      SYS_UseRMSE = UserProfile.UseRMSE
      SYS_RMSELimits = UserProfile.RMSELimits
      ' The all-year season set and the unassigned FDR are created before the FDR collection is
      ' saved. CreateUnassignedFDR may add a record through FeatureDataRecords and save it.
      SeasonSets.CreateAllYearSeasonset()
      CreateUnassignedFDR()
      ' mFeatureDataRecords is non-Nothing here only if this method touched FeatureDataRecords.
      ' CreateUnassignedFDR does so when it has to create the record.
      If mFeatureDataRecords IsNot Nothing Then
        DirectCast(mFeatureDataRecords, ISaveChanges).SaveChanges()
      End If
      'Force it to reload as this will not create seasonset records otherwise
      mFeatureDataRecords = Nothing
    End Sub

    Private Sub CreateUnassignedFDR()
      ' Looks in the database rather than the loaded collection, so a record saved by any path is
      ' found. The location ID is the literal UNASSIGNED, the same marker that FDRForUnassigned
      ' and SectionSelectionData test for.
      Dim SearchString As String = "SELECT * FROM  FeatureDataRecords WHERE UID_FDRProjectUniqueID = '" & SqlText(UniqueID) & "' AND UID_LocationUniqueID = 'UNASSIGNED'"
      Dim DS As DataSet = DataAdapter.OpenDataset(SearchString)
      ' When no row is found, the new FDR is saved at once so this query finds it next time, and
      ' its UID is stored on the project. Otherwise the first matching row's UID is used, even if
      ' several rows match.
      If DS.Tables(0).Rows.Count = 0 Then 'We need to create the unassigned FDR
        Dim NewFDR As IFeatureDataRecord = FeatureDataRecords.AddNewItem("Unassigned", True)
        NewFDR.UID_LocationUniqueID = "UNASSIGNED"
        DirectCast(NewFDR, ISaveChanges).SaveChanges()
        UnAssigned_FDRUniqueID = NewFDR.UniqueID
      Else
        UnAssigned_FDRUniqueID = DS.Tables(0).Rows(0)("UID_FDRUniqueID").ToString
      End If
    End Sub

    Public Property UnAssigned_FDRUniqueID() As String Implements pcToolsCore.IHaveProjectProperties.UnAssigned_FDRUniqueID
      Get
        ' An empty stored UID makes the getter repair itself. CreateUnassignedFDR finds or creates
        ' the record and writes its UID through the setter below, so a plain read can cause a
        ' database query and an insert.
        If StringValue(ColumnnNames.UnAssigned_FDRUniqueID, "UnAssigned_FDRUniqueID") = "" Then
          CreateUnassignedFDR()
        End If
        Return StringValue(ColumnnNames.UnAssigned_FDRUniqueID, "UnAssigned_FDRUniqueID")
      End Get
      Set(ByVal value As String)
        StringValue(ColumnnNames.UnAssigned_FDRUniqueID, "UnAssigned_FDRUniqueID") = value
      End Set
    End Property

    ''' <summary>Returns the combination of all layersets with a layermodel</summary>
    ''' <param name="AvoidThisItem">The layerset UID to avoid</param>
    ''' <param name="ProjectsToSearch">Which projects to look at for layermodels</param>
    ''' <param name="SectionUID">The section_uniqueid to limit layermodels to; Nothing for all</param>
    ''' <param name="AllowOnlyTheseEvaluationTypes">List of evaluation types to allow; nothing for all types allowed</param>
    ''' <param name="DisallowTheseDesignAnalysisTypes">List of design analysis types to disallow</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function AvailableLayerModels(Optional ByVal AvoidThisItem As String = "", _
                                  Optional ByVal ProjectsToSearch As IAmDaldaraProject.ProjectSelection = IAmDaldaraProject.ProjectSelection.OnlyThisProject,
                                  Optional ByVal SectionUID As String = Nothing,
                                  Optional ByVal AllowUnsurfaced As Boolean = True,
                                  Optional ByVal AllowOnlyTheseEvaluationTypes As IList(Of String) = Nothing,
                                  Optional ByVal UseCategory As IFeatureDataRecord.PavementUseCategories = IFeatureDataRecord.PavementUseCategories.UNKNOWN,
                                  Optional ByVal SurfaceTypeCategory As IFeatureDataRecord.SurfaceOrStructureTypeCategories = IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN,
                                  Optional ByVal DisallowTheseDesignAnalysisTypes As IList(Of String) = Nothing) As DataSet Implements IAmDaldaraProject.AvailableLayerModels

#Region "ShapeTable"
      ' Joins each layer set to its evaluation, that evaluation's FDR and the owning project. It
      ' returns one row per layer set with the project, evaluation and layer set UIDs and names,
      ' the evaluation type and the traffic pattern UID.
      Dim SearchString As String = ""

      SearchString += "SELECT "
      SearchString += "pcProjects.UID_ProjectUniqueID AS ProjectUID, pcProjects.ProjectName AS ProjectName, Evaluation.UID_Evaluation AS EvaluationUID, Evaluation.Name AS EvaluationName, Evaluation_LayerSet.UID_LayerSet AS LayersetUID, Evaluation_LayerSet.Name AS LayersetName, Evaluation.SYS_EvaluationType AS EvaluationType, Evaluation_LayerSet.[UID_TrafficPattern]"
      SearchString += "FROM (((Evaluation "
      SearchString += "INNER JOIN  Evaluation_LayerSet ON Evaluation.UID_Evaluation = Evaluation_LayerSet.UID_LayerSetEvaluation) "
      SearchString += "INNER JOIN  FeatureDataRecords ON Evaluation.UID_EvaluationFDR = FeatureDataRecords.UID_FDRUniqueID) "
      SearchString += "INNER JOIN pcProjects ON Evaluation.UID_EvaluationProject = pcProjects.UID_ProjectUniqueID) "
      ' Every later filter starts with AND, so this WHERE clause must stay first. AvoidThisItem is
      ' escaped before it is compared with the layer set UID.
      SearchString += String.Format("WHERE UID_LayerSet <> '{0}'", SqlText(AvoidThisItem))

      ' AllProjects adds no project filter. OnlyThisProject compares the FDR's project UID with =,
      ' and any other selection uses <>, which returns layer sets from the other projects.
      If ProjectsToSearch <> IAmDaldaraProject.ProjectSelection.AllProjects Then
        SearchString += String.Format(" AND FeatureDataRecords.UID_FDRProjectUniqueID {0} '{1}'", If(ProjectsToSearch = IAmDaldaraProject.ProjectSelection.OnlyThisProject, "=", "<>"), SqlText(UniqueID))
      End If
      ' A SectionUID that is Nothing, empty or only whitespace leaves sections unrestricted.
      If Not String.IsNullOrWhiteSpace(SectionUID) Then
        SearchString += String.Format(" AND FeatureDataRecords.UID_LocationUniqueID = '{0}'", SqlText(SectionUID))
      End If
      If Not AllowUnsurfaced Then
        SearchString += String.Format(" AND Evaluation_LayerSet.UID_SurfaceTypeCategory <> '{0}'", StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory)
      End If
      ' For both category parameters, UNKNOWN means no restriction. Any other value is converted
      ' to its stored UID by the FeatureDataRecordAttributes converters.
      If UseCategory <> IFeatureDataRecord.PavementUseCategories.UNKNOWN Then
        SearchString += String.Format(" AND FeatureDataRecords.SYS_FDRUseCategoryUID = '{0}'", ORMappingLight.FeatureDataRecordAttributes.UseCategory2UseCategoryUID(UseCategory))
      End If
      ' Builds an exclusion list of design structure types: each of the three categories that
      ' differs from the requested one adds its group. Non-design evaluations then match on the
      ' layer set's surface category UID. Design evaluations are kept only when their
      ' UID_DesignType equals none of the listed types.
      If SurfaceTypeCategory <> IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN Then
        'Create all the items for a given category
        Dim ListOfDesignStuctureTypes As New List(Of StaticLibraryTypes.PavementStructureType.IDs)
        If SurfaceTypeCategory <> IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid Then
          'If we are NOT looking at rigid items then and unsurfaced, flexible and struner designs in
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.Flexible)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.UnsurfacedStabilized)
        End If
        If SurfaceTypeCategory <> IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible Then
          'If we are NOT looking at flexible other the unsurfaced and structure, then add rigid items to the list
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.Rigid)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid)
        End If
        If SurfaceTypeCategory <> IFeatureDataRecord.SurfaceOrStructureTypeCategories.[Structure] Then
          'If we are NOT looking at the structure category, then add other types of flexible to list
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible)
          ListOfDesignStuctureTypes.Add(StaticLibraryTypes.PavementStructureType.IDs.Mat)
        End If
        'Now finally, build the query for this
        '1. The evaluation category
        '2. Any design type that IS NOT any of the items in the list
        SearchString += String.Format(" AND ( ( Evaluation_LayerSet.UID_SurfaceTypeCategory = '{0}' AND Evaluation.SYS_EvaluationType <> 'Design' )", ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(SurfaceTypeCategory))
        ' The design branch joins every excluded type with AND inside the OR group. The closing "
        ' ))" ends both this group and the category group opened just above, so the parentheses
        ' must stay balanced if a branch is added.
        SearchString += " OR ( Evaluation.SYS_EvaluationType = 'Design'"
        For i As Integer = 0 To ListOfDesignStuctureTypes.Count - 1
          SearchString += String.Format(" AND Evaluation_LayerSet.UID_DesignType <> '{0}'", StaticLibraryTypes.PavementStructureType.ConvertID2String(ListOfDesignStuctureTypes.Item(i)))
        Next
        SearchString += " ))"
      End If
      ' A non-empty list becomes one OR group in parentheses. For the list X, Y the text is AND (
      ' Evaluation.SYS_EvaluationType = 'X' OR Evaluation.SYS_EvaluationType = 'Y' ). Nothing or
      ' an empty list allows every type.
      If AllowOnlyTheseEvaluationTypes IsNot Nothing AndAlso AllowOnlyTheseEvaluationTypes.Count > 0 Then
        SearchString += String.Format(" AND ( Evaluation.SYS_EvaluationType = '{0}'", SqlText(AllowOnlyTheseEvaluationTypes.Item(0)))
        For i As Integer = 1 To AllowOnlyTheseEvaluationTypes.Count - 1
          SearchString += String.Format(" OR Evaluation.SYS_EvaluationType = '{0}'", SqlText(AllowOnlyTheseEvaluationTypes.Item(i)))
        Next
        SearchString += " )"
      End If
      ' Each disallowed analysis type adds its own <> test, so a returned layer set must differ
      ' from all of them.
      If DisallowTheseDesignAnalysisTypes IsNot Nothing AndAlso DisallowTheseDesignAnalysisTypes.Count > 0 Then
        For i As Integer = 0 To DisallowTheseDesignAnalysisTypes.Count - 1
          SearchString += String.Format(" AND Evaluation_LayerSet.UID_DSAnalysisTypeCode <> '{0}'", SqlText(DisallowTheseDesignAnalysisTypes.Item(i)))
        Next

      End If
#End Region
      ' The assembled SQL runs against the project database. Nothing is cached, so each call
      ' queries again.
      Return DataAdapter.OpenDataset(SearchString)
    End Function

    ''' <summary>Creates a dataset with each <c>fdr</c> in <c>FDRs</c> as a record in the dataset (SectionUniqueID, PID, DisplayName).  If <paramref name="IncludeAPECount"/> is <c>True</c> adds the number of APE scenarios for that section (unreleased); if <paramref name="IncludeLEEPCount"/> is <c>True</c> adds the number of LEEP scenarios with LEEP results.</summary>
    ''' <param name="AllowDuplicates"></param>
    ''' <param name="AvoidThisItem"></param>
    ''' <param name="AllowUnsurfaced"></param>
    ''' <param name="AllowUnassigned"></param>
    ''' <param name="IncludeAPECount"></param>
    ''' <param name="IncludeLEEPCount"></param>
    ''' <returns></returns>
    Function SectionSelectionData(ByVal AllowDuplicates As Boolean,
                                  ByVal AvoidThisItem As String,
                                  ByVal AllowUnsurfaced As Boolean,
                                  ByVal AllowUnassigned As Boolean,
                                  ByVal IncludeAPECount As Boolean,
                                  ByVal IncludeLEEPCount As Boolean) As DataSet Implements IAmDaldaraProject.SectionSelectionData
      ' One table holds the FDR UID, location UID and PID columns, plus integer APE and LEEP count
      ' columns only when requested. Rows are added by position, so this column order must match
      ' the Rows.Add call below.
      Dim Data As New DataSet
      Dim DT As New DataTable
      With DT.Columns
        .Add("UID_FDRUniqueID")
        .Add("UID_LocationUniqueID")
        .Add("PID")
        If IncludeAPECount Then .Add("APE", GetType(Integer))
        If IncludeLEEPCount Then .Add("LEEP", GetType(Integer))

      End With
      Data.Tables.Add(DT)

      ' Holds location UIDs already written. Both the FDR pass and the PIDs pass share it, so the
      ' second pass sees the sections the first one added.
      Dim ExistingFDRs As New HashSet(Of String)
      'Add FDR section_uniqueids to the dataset
      For Each FDR As pcToolsCore.IFeatureDataRecord In FeatureDataRecords
        ' Each FDR is filtered by its location UID. The UNASSIGNED marker passes only when
        ' AllowUnassigned is True.
        Dim LocationUID As String = FDR.UID_LocationUniqueID
        If (Not ExistingFDRs.Contains(LocationUID) OrElse (ExistingFDRs.Contains(LocationUID) AndAlso Not AllowDuplicates)) _
          And (AllowUnassigned Or Not (LocationUID = "UNASSIGNED")) Then
          ' For FDR rows, the PID column gets the FDR's LocationName, and the count columns get
          ' the FDR's own APE and LEEP counts.
          Dim DR As DataRow = DT.Rows.Add(FDR.UniqueID, FDR.UID_LocationUniqueID, FDR.LocationName)
          If IncludeAPECount Then DR("APE") = FDR.APECount
          If IncludeLEEPCount Then DR("LEEP") = FDR.LEEPCount
          ExistingFDRs.Add(LocationUID)
        End If
      Next

      'Add in the pavPIDs
      Dim PaverDS As DataSet = DataAdapter.OpenPAVERDataset("SeLECT * FROM PIDs")
      ' Rows from the PIDs table read through OpenPAVERDataset come after the FDR rows. They have
      ' no FDR, so the FDR UID is empty and both counts are 0. This pass does not apply the
      ' UNASSIGNED filter.
      For Each r As DataRow In PaverDS.Tables(0).Rows
        Dim SectionUniqueID As String = AllowNull.StringValue(r(ColumnnNames.UID_SUniqueID))
        Dim pid As String = AllowNull.StringValue(r(ColumnnNames.PID))
        If (Not ExistingFDRs.Contains(SectionUniqueID)) OrElse (ExistingFDRs.Contains(SectionUniqueID) AndAlso Not AllowDuplicates) Then
          Dim DR As DataRow = DT.NewRow
          With DR
            .Item("UID_FDRUniqueID") = ""
            .Item("UID_LocationUniqueID") = SectionUniqueID
            .Item("PID") = pid
            If IncludeAPECount Then .Item("APE") = 0
            If IncludeLEEPCount Then .Item("LEEP") = 0
          End With
          DT.Rows.Add(DR)
          ExistingFDRs.Add(SectionUniqueID)
        End If
      Next
      Return Data
    End Function

    Function InventoryTreeData() As DataSet Implements IAmDaldaraProject.InventoryTreeData
      'Add in any "unused" PavPIDs
      Dim ExistingFDRs As New HashSet(Of String)
      ' Builds one table named with the FDR export tag. It lists every FDR and then the sections
      ' from the PIDs table that have no FDR, in the columns FDR UID, location name and location
      ' UID.
      Dim Data As New DataSet
      Dim FDRTable As New DataTable(FeatureDataRecordsTag)
      With FDRTable.Columns
        .Add(ColumnnNames.UID_FDRUniqueID)
        .Add("LocationName")
        .Add(ColumnnNames.UID_LocationUniqueID)
      End With
      Data.Tables.Add(FDRTable)

      ' Unlike SectionSelectionData, this lists every FDR, including the unassigned one and
      ' records that share a location.
      For Each FDR As IFeatureDataRecord In FeatureDataRecords
        ExistingFDRs.Add(FDR.UID_LocationUniqueID)
        With FDR
          Data.Tables(0).Rows.Add(FDR.UniqueID, FDR.LocationName, FDR.UID_LocationUniqueID)
        End With
      Next

      Dim SearchString As String
      SearchString = "select uid_suniqueid, pid from [PIDs]"
      Dim PaverDS As DataSet = DataAdapter.OpenPAVERDataset(SearchString)
      ' PIDs rows get an empty FDR UID and carry their PID in the LocationName column.
      ' ExistingFDRs holds only FDR locations and is not extended here, so each PIDs row whose
      ' section has no FDR is listed.
      For Each PidFDR As DataRow In PaverDS.Tables(0).Rows
        Dim SectionUniqueID As String = PidFDR("uid_suniqueid").ToString()
        If Not ExistingFDRs.Contains(SectionUniqueID) Then
          Dim SectionID As String = PidFDR("pid").ToString()
          Data.Tables(0).Rows.Add("", SectionID, SectionUniqueID)
        End If
      Next
      Return Data
    End Function

    Private Function SectionUIDMatches(ByVal Item As pcToolsCore.IHaveFDR, ByVal SectionUID As String) As Boolean
      ' An empty SectionUID matches every item. Otherwise the item is cast to IHaveAnFDR, so an
      ' item without that interface raises InvalidCastException.
      If SectionUID = "" Then
        Return True
      End If
      Return (CType(Item, pcToolsCore.IHaveAnFDR).FDR.UID_LocationUniqueID = SectionUID)
    End Function

    Public ReadOnly Property GetNDTFile(UID_File As String) As pcToolsCore.IAmAnNDTFWDFile Implements pcToolsCore.IHaveEvaluations.GetNDTFile
      Get
        ' Linear scan over the FWD files. Returns Nothing when no file has the UID.
        For Each H As pcToolsCore.IAmAnNDTFWDFile In NDTFWD.Files
          If H.UniqueID = UID_File Then
            Return H
          End If
        Next
        Return Nothing
      End Get
    End Property

    Public Overrides Function ToString() As String
      ' Shows the project name followed by the default date in parentheses, in the current
      ' culture's short date format.
      Return ProjectName + " (" + DefaultDate.ToShortDateString() + ")"
    End Function

    Protected Overrides Sub CopyPropertiesFromSource(ByVal srcDataRow As DataRow, ByVal srcObject As IHaveIdentity)
      ' Copies the row values first, then clears PreventChanges on the copy and saves it before
      ' any child collection is copied.
      MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
      BooleanValue(ColumnnNames.PreventChanges, "CopyPropertiesFromSource") = False
      Dim Source As pcProject = DirectCast(srcObject, pcProject)
      ' Each copy fills an old-to-new UID map that later copies read. Design needs the FDR,
      ' traffic pattern, season set and season maps, so it must stay last, after the season set
      ' and traffic pattern copies.
      Dim FDRMap As IDictionary(Of String, String) = New Dictionary(Of String, String)
      Dim TrafficPatternMap As IDictionary(Of String, String) = New Dictionary(Of String, String)
      Dim SeasonSetMap As IDictionary(Of String, String) = New Dictionary(Of String, String)
      Dim SeasonMap As IDictionary(Of String, String) = New Dictionary(Of String, String)
      SaveChanges()
      FeatureDataRecords.CopyFromOtherProject(Source.FeatureDataRecords, FDRMap)
      ' The all-year season set is created in the copy before the source's season sets are copied
      ' in.
      SeasonSets.CreateAllYearSeasonset()
      SeasonSets.CopyFromOtherCollection(Source.SeasonSets.SeasonSets, SeasonSetMap, SeasonMap)
      TrafficPatterns.CopyFromOtherCollection(Source.TrafficPatterns, TrafficPatternMap)
      Design.CopyFromOtherProject(Source.Design, FDRMap, TrafficPatternMap, SeasonSetMap, SeasonMap)
    End Sub

    Public Function FDR(ByVal UID As String) As pcToolsCore.IFeatureDataRecord Implements pcToolsCore.IHaveProjectProperties.FDR
      ' Looks the record up by unique ID through the collection's indexer.
      Return CType(FeatureDataRecords, ICollectItems(Of pcToolsCore.IFeatureDataRecord))(UID)
    End Function

    Public Function FDRNew() As pcToolsCore.IFeatureDataRecord Implements pcToolsCore.IHaveProjectProperties.FDRNew
      Return CType(FeatureDataRecords, ICollectItems(Of pcToolsCore.IFeatureDataRecord)).AddNewItem("", True)
    End Function

    Public Function FDRForUnassigned() As pcToolsCore.IFeatureDataRecord Implements pcToolsCore.IHaveProjectProperties.FDRForUnassigned
      ' First searches the loaded collection for the UNASSIGNED location. If none is found,
      ' CreateUnassignedFDR makes sure a database record exists, and the collection is searched
      ' once more.
      Dim Unassigned As pcToolsCore.IFeatureDataRecord = CType(FeatureDataRecords, IEnumerable(Of pcToolsCore.IFeatureDataRecord)).Where(Function(record) record.UID_LocationUniqueID = "UNASSIGNED").FirstOrDefault()
      If Unassigned Is Nothing Then
        CreateUnassignedFDR()
        Unassigned = CType(FeatureDataRecords, IEnumerable(Of pcToolsCore.IFeatureDataRecord)).Where(Function(record) record.UID_LocationUniqueID = "UNASSIGNED").FirstOrDefault()
      End If
      Return Unassigned
    End Function

    Public ReadOnly Property FDRs As IEnumerable(Of pcToolsCore.IFeatureDataRecord) Implements pcToolsCore.IHaveProjectProperties.FDRs
      Get
        ' Exposes the same collection as FeatureDataRecords, typed as an enumerable for the
        ' interface.
        Return FeatureDataRecords
      End Get
    End Property

    Protected Overridable Function FDRHasEvaluationData(ByVal fdr As pcToolsCore.IFeatureDataRecord) As Boolean Implements IAmDaldaraProject.FDRHasEvaluationData
      ' Returns True as soon as any data is found. It checks, in turn: APE layer sets with
      ' results, LEEP layer sets with results or NDT tests, FWD data for the FDR, DCP evaluations
      ' with tests, and DCP layer model evaluations with layer sets. An FDR whose evaluations hold
      ' none of these counts as having no data.
      Dim fdrUID As String = CType(fdr, IHaveIdentity).UniqueID
      For Each Evaluation As pcToolsCore.IAmAnAPEEvaluation In APE_Leep.APEEvaluations
        If CType(Evaluation, IHaveCommonEvaluationFields).UID_EvaluationFDR = fdrUID Then
          For Each LayerSet As pcToolsCore.IAmAnAPE_LayerSet In Evaluation.LayerSets
            If LayerSet.Results.Count() > 0 Then Return True
          Next
        End If
      Next
      For Each Evaluation As pcToolsCore.IAmALEEPEvaluation In APE_Leep.LEEPEvaluations
        If CType(Evaluation, IHaveCommonEvaluationFields).UID_EvaluationFDR = fdrUID Then
          For Each LayerSet As pcToolsCore.IAmALEEP_LayerSet In Evaluation.LayerSets
            If LayerSet.Results.Count() > 0 Then Return True
            If CType(LayerSet, pcToolsCore.IHaveLayerSetProperties).NDTs.Count() > 0 Then Return True
          Next
        End If
      Next
      If NDTFWDExists(fdrUID) Then Return True
      For Each Evaluation As IAmADCPTestEvaluation In DCP.TestEvaluations
        If CType(Evaluation, IHaveCommonEvaluationFields).UID_EvaluationFDR = fdrUID AndAlso Evaluation.DCP_Tests.Count() > 0 Then Return True
      Next
      For Each Evaluation As IAmADCPLayerModelEvaluation In DCP.LayerModelEvaluations
        If CType(Evaluation, IHaveCommonEvaluationFields).UID_EvaluationFDR = fdrUID AndAlso CType(Evaluation, pcToolsCore.IAmAnEvaluation).DCPLayersets.Count() > 0 Then Return True
      Next
      Return False
    End Function

    Public Function FeatureDataRecordUIDfromSectionUID(ByVal SectionUniqueID As String, Optional ByVal CreateIfMissing As Boolean = True) As String Implements pcToolsCore.IHaveProjectProperties.FeatureDataRecordUIDfromSectionUID
      Return FeatureDataRecords.FeatureDataRecordUIDfromSectionUID(SectionUniqueID, CreateIfMissing, "")
    End Function

    Friend ReadOnly Property Defaults As WelleRia_Defaults
      Get
        If mWelleRia_Defaults Is Nothing Then
          ' DirectCast throws InvalidCastException if the adapter does not implement
          ' IAmDaldaraDataContextWithoutProjects.
          mWelleRia_Defaults = New WelleRia_Defaults(DirectCast(DataAdapter, IAmDaldaraDataContextWithoutProjects))
        End If
        Return mWelleRia_Defaults
      End Get
    End Property

    Private Function EvaluationUID2EvaluationUID(ByVal Evaluation As pcToolsCore.IHaveFDR, ByVal WhichTypeOut As Evaluation_Test_Types) As String Implements pcToolsCore.IHaveEvaluations.EvaluationUID2EvaluationUID
      ' Routes by output type, each keyed by the location UID of the evaluation's FDR. APE and
      ' LEEP go to the APE/LEEP manager, DCP test and DCP layer set go to the DCP manager, and any
      ' other type returns Nothing. The evaluation must implement IHaveAnFDR or the cast throws.
      Dim LocationUID As String = CType(Evaluation, pcToolsCore.IHaveAnFDR).FDR.UID_LocationUniqueID
      Dim Project As IAmDaldaraProject = Me
      Select Case WhichTypeOut
        Case Evaluation_Test_Types.APE, Evaluation_Test_Types.LEEP
          Return CType(Project, pcToolsCore.IHaveAPE_Leep).APE_Leep.EvaluationUID2EvaluationUID(LocationUID, WhichTypeOut)
        Case Evaluation_Test_Types.DCPTest, Evaluation_Test_Types.DCPLayerSet
          Return CType(Project, IHaveDCP).DCP.LocationUID2EvaluationUID(LocationUID, WhichTypeOut)
        Case Else
          Return Nothing
      End Select
    End Function

    ''' <summary>The APE, LEEP or DCP evaluations of a section, by the manager of their type; other types list none.</summary>
    Public Function EvaluationsList(ByVal WhichOne As Evaluation_Test_Types, ByVal SectionUID As String) As ListItemMembers Implements IAmDaldaraProject.EvaluationsList
      Select Case WhichOne
        Case Evaluation_Test_Types.APE, Evaluation_Test_Types.LEEP
          Return APE_Leep.EvaluationsList(WhichOne, SectionUID)
        Case Evaluation_Test_Types.DCPTest, Evaluation_Test_Types.DCPLayerSet
          Return DCP.EvaluationsList(WhichOne, SectionUID)
        Case Else
          Return New ListItemMembers
      End Select
    End Function

    Private Function RepresentativeUIDFromEvaluationUIDDCP(ByVal Evaluation As pcToolsCore.IHaveFDR) As String Implements IAmDaldaraProject.RepresentativeUIDFromEvaluationUIDDCP
      ' Returns the evaluation's UID_Final. The cast to IAmAnEvaluation throws for any IHaveFDR
      ' that does not implement it.
      Return CType(Evaluation, pcToolsCore.IAmAnEvaluation).UID_Final
    End Function

    Friend Function FeaturedataRecordUIDfromEvaluationUID(ByVal WhichType As Evaluation_Test_Types, ByVal Evaluation As pcToolsCore.IHaveFDR) As String Implements IAmDaldaraProject.FeaturedataRecordUIDfromEvaluationUID
      ' The result is the unique ID of the evaluation's FDR, reached through IHaveAnFDR.
      Return CType(CType(Evaluation, pcToolsCore.IHaveAnFDR).FDR, IHaveIdentity).UniqueID
    End Function
#End Region

#Region "Climate month readings"
    Public ReadOnly Property MonthReadingsPIVOTED As DataTable Implements IAmDaldaraProject.MonthReadingsPIVOTED
      Get
        ' Reading this property can write to the database. When the project has no ClimateData
        ' rows and changes are allowed, it creates twelve rows for MonthIndex 1 to 12 and saves
        ' them before pivoting. They are seeded from the frost station's monthly min, max and
        ' average, or with zeros when no station summary is stored.
        Dim ProjectUID As String = UniqueID
        Dim DBData As DataSet = DataAdapter.OpenDataset("SELECT * FROM ClimateData WHERE UID_ClimateDataProject = '" & SqlText(ProjectUID) & "' ORDER BY MonthIndex")
        Dim DBTable As DataTable = DBData.Tables(0)
        If DBTable.Rows.Count = 0 AndAlso Not PreventChanges Then
          ' Frost parses the stored summary on each read, so it is read once here for the whole
          ' seeding loop.
          Dim FrostInformation As StaticWeatherData.FrostStationInformation = Frost
          For MonthIndex As Integer = 1 To 12
            Dim NewRow As DataRow = DBTable.NewRow()
            With NewRow
              .Item("UID_ClimateData") = SMS04AddIn.ORMapping.Utilities.MakeUniqueID()
              .Item("UID_ClimateDataProject") = ProjectUID
              If FrostInformation IsNot Nothing Then
                .Item("MinMean") = FrostInformation.MonthlyTempByParameter(CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months), StaticWeatherData.FrostStationInformation.TemperatureTypes.Min)
                .Item("MaxMean") = FrostInformation.MonthlyTempByParameter(CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months), StaticWeatherData.FrostStationInformation.TemperatureTypes.Max)
                .Item("Mean") = FrostInformation.MonthlyTempByParameter(CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months), StaticWeatherData.FrostStationInformation.TemperatureTypes.Avg)
              Else
                .Item("MinMean") = 0
                .Item("MaxMean") = 0
                .Item("Mean") = 0
              End If
              ' Month holds the enum name for the index. MonthIndex is the key that the pivot and
              ' the ordering of later queries depend on.
              .Item("Month") = CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months).ToString()
              .Item("MonthIndex") = MonthIndex
            End With
            DBTable.Rows.Add(NewRow)
          Next
          DataAdapter.UpdateTableData(DBData, "ClimateData", "ClimateData", "UID_ClimateData")
        End If

        ' Grid layout: column 0 is RowHeader, then one Double column per entry of MonthNames, then
        ' RowType, then one Diff column per month. With twelve month names, a month's value sits
        ' at column MonthIndex and its Diff at MonthIndex + 13; March uses columns 3 and 16.
        Dim Readings As New DataTable
        Readings.TableName = "TemperatureReadings"
        With Readings.Columns
          .Add("RowHeader").Caption = ""
          For Each MonthTitle As String In pcAddInBase.MonthNames
            .Add(MonthTitle, GetType(Double))
          Next
          .Add("RowType", GetType(String))
          For Each MonthTitle As String In pcAddInBase.MonthNames
            .Add(String.Format("{0}Diff", MonthTitle), GetType(Double))
          Next
        End With
        ' Rows are added in the order Max, Avg, Min. SetMonthReadingsPIVOTED reads rows 0 and 1 as
        ' the max and the mean, so this order must not change.
        Dim MaxRow As DataRow = Readings.NewRow()
        Readings.Rows.Add(MaxRow)
        MaxRow("RowHeader") = "Mean Daily Max"
        MaxRow("RowType") = "Max"
        Dim AvgRow As DataRow = Readings.NewRow()
        Readings.Rows.Add(AvgRow)
        AvgRow("RowHeader") = "Mean"
        AvgRow("RowType") = "Avg"
        Dim MinRow As DataRow = Readings.NewRow()
        Readings.Rows.Add(MinRow)
        MinRow("RowHeader") = "Mean Daily Min"
        MinRow("RowType") = "Min"

        ' Each stored row fills its month's cell in all three rows. ClimateMonthReadingFromDB
        ' converts to Fahrenheit for English-unit users and rounds to one decimal.
        For Each DBRow As DataRow In DBTable.Rows
          Dim MonthIndex As Integer = AllowNull.IntegerValue(DBRow("MonthIndex"))
          MaxRow(MonthIndex) = ClimateMonthReadingFromDB(DBRow, "MaxMean")
          AvgRow(MonthIndex) = ClimateMonthReadingFromDB(DBRow, "Mean")
          MinRow(MonthIndex) = ClimateMonthReadingFromDB(DBRow, "MinMean")
          Dim DiffIndex As Integer = MonthIndex + 13
          ' Diff columns hold the frost station's monthly values in user units. They stay DBNull
          ' when no station summary is stored.
          If Frost IsNot Nothing Then
            MaxRow(DiffIndex) = Frost.uMonthlyTempByParameter(CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months), StaticWeatherData.FrostStationInformation.TemperatureTypes.Max)
            AvgRow(DiffIndex) = Frost.uMonthlyTempByParameter(CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months), StaticWeatherData.FrostStationInformation.TemperatureTypes.Avg)
            MinRow(DiffIndex) = Frost.uMonthlyTempByParameter(CType(MonthIndex, StaticWeatherData.FrostStationInformation.Months), StaticWeatherData.FrostStationInformation.TemperatureTypes.Min)
          Else
            MaxRow(DiffIndex) = DBNull.Value
            AvgRow(DiffIndex) = DBNull.Value
            MinRow(DiffIndex) = DBNull.Value
          End If
        Next
        ' AcceptChanges makes the returned grid start Unchanged. Edits the caller makes then
        ' appear as Modified rows for GetChanges in SetMonthReadingsPIVOTED.
        DBData.AcceptChanges()
        Readings.AcceptChanges()
        Return Readings
      End Get
    End Property

    Public Sub SetMonthReadingsPIVOTED(ByVal value As DataTable, ByVal ErrorLoggingKey As Object) Implements IAmDaldaraProject.SetMonthReadingsPIVOTED
      ' Does nothing while PreventChanges is set. Otherwise it writes edited month cells back and
      ' then recomputes the design air temperature from the grid, even when no cell changed.
      If Not PreventChanges Then
        Dim Changes As DataTable = value.GetChanges()
        If Changes IsNot Nothing AndAlso Changes.Rows.Count > 0 Then
          Dim ProjectUID As String = UniqueID
          Dim DBData As DataSet = DataAdapter.OpenDataset("SELECT * FROM ClimateData WHERE UID_ClimateDataProject = '" & SqlText(ProjectUID) & "' ORDER BY MonthIndex")
          Dim DBRows As New List(Of DataRow)
          For Each DBRow As DataRow In DBData.Tables(0).Rows
            DBRows.Add(DBRow)
          Next
          ' Each changed row's RowType picks the field to update. MonthPosition counts month
          ' columns from 0, skipping RowHeader, RowType and Diff columns, and indexes DBRows,
          ' which the query orders by MonthIndex. An edit to March in the Avg row gives position
          ' 2, so DBRows(2) gets its Mean updated.
          For Each ChangedRow As DataRow In Changes.Rows
            Dim RowName As String = AllowNull.StringValue(ChangedRow("RowType"))
            Dim MonthPosition As Integer = 0
            For Each Column As DataColumn In Changes.Columns
              If Column.ColumnName <> "RowHeader" And Column.ColumnName <> "RowType" And Not Column.ColumnName.Contains("Diff") Then
                Dim OriginalValue As String = ChangedRow(Column, DataRowVersion.Original).ToString()
                Dim CurrentValue As String = ChangedRow(Column, DataRowVersion.Current).ToString()
                Dim NewValue As Double
                ' Original and current versions are compared as text, and only a current value
                ' that parses as Double is written. Cleared or non-numeric cells leave the stored
                ' reading as it was.
                If OriginalValue <> CurrentValue AndAlso Double.TryParse(CurrentValue, NewValue) Then
                  ClimateMonthReadingToDB(NewValue, DBRows, RowName, MonthPosition)
                End If
                MonthPosition += 1
              End If
            Next
          Next
          DataAdapter.UpdateTableData(DBData, "", "ClimateData", "UID_ClimateData")
        End If
        ' For each month, the Mean Daily Max (row 0) and Mean (row 1) are averaged and the highest
        ' average is kept. A month with max 30 and mean 24 gives 27. Months where either cell is
        ' DBNull are skipped.
        Dim HighestAverage As Double = Double.MinValue
        Dim AllValuesPresent As Boolean = True
        For MonthIndex As Integer = 1 To 12
          Dim MaxValue As Object = value.Rows(0)(MonthIndex)
          Dim MeanValue As Object = value.Rows(1)(MonthIndex)
          If Not (IsDBNull(MaxValue) Or IsDBNull(MeanValue)) Then
            Dim Average As Double = (CDbl(MaxValue) + CDbl(MeanValue)) / 2
            If Average > HighestAverage Then
              HighestAverage = Average
            End If
          ElseIf AllValuesPresent Then
            AllValuesPresent = False
          End If
        Next
        ' Assigned in user units. The uDesignAirTemp setter therefore also recomputes the design
        ' pavement temperature and notifies the APE/LEEP manager.
        uDesignAirTemp = HighestAverage
      End If
    End Sub

    Private Function ClimateMonthReadingFromDB(ByVal row As DataRow, ByVal FieldName As String) As Double
      ' Converts the stored Celsius reading to Fahrenheit for English-unit users, then rounds to
      ' one decimal, so a metric user sees a stored 20.04 as 20.0.
      Dim Reading As Double = AllowNull.DoubleValue(row(FieldName))
      If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
        Reading = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Celsius, SMS04.pcTemperatureUnits.Fahrenheit, Reading)
      End If
      Return Math.Round(Reading, 1)
    End Function

    Private Sub ClimateMonthReadingToDB(ByVal value As Double, ByVal DBrows As List(Of DataRow), ByVal RowName As String, ByVal Month As Integer)
      ' Converts a user-unit value back to Celsius before storing it. Month is a 0-based position
      ' into rows ordered by MonthIndex, so the list must have a row at that position. An
      ' unrecognised RowName writes MaxMean.
      If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
        value = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Fahrenheit, SMS04.pcTemperatureUnits.Celsius, value)
      End If
      Dim Row As DataRow = DBrows(Month)
      Dim FieldName As String = "MaxMean"
      Select Case RowName
        Case "Max"
          FieldName = "MaxMean"
        Case "Avg"
          FieldName = "Mean"
        Case "Min"
          FieldName = "MinMean"
      End Select
      Row(FieldName) = value
    End Sub

    Public Sub MonthyReadingsDelete() Implements IAmDaldaraProject.MonthyReadingsDelete
      ' Marks every climate row of the project deleted and saves. The next read of
      ' MonthReadingsPIVOTED reseeds twelve rows when changes are allowed.
      Dim ProjectUID As String = UniqueID
      Dim DBData As DataSet = DataAdapter.OpenDataset("Select * FROM ClimateData WHERE UID_ClimateDataProject = '" & SqlText(ProjectUID) & "' ORDER BY MonthIndex")
      Dim DBTable As DataTable = DBData.Tables(0)
      For Each Row As DataRow In DBTable.Rows
        Row.Delete()
      Next
      DataAdapter.UpdateTableData(DBData, "ClimateData", "ClimateData", "UID_ClimateData")
    End Sub

    Public Property TemperatureReadings As DataTable Implements IAmDaldaraProject.TemperatureReadings
      Get
        ' Returns the project's daily high and low rows, ordered by date. For English-unit users
        ' both temperatures are converted in place, and AcceptChanges keeps that conversion from
        ' counting as an edit. The returned table is in user units, so edits must go back through
        ' the setter, which converts them again.
        Dim ProjectUID As String = UniqueID
        Dim DBData As DataSet = DataAdapter.OpenDataset("SELECT * FROM DailyHighLowTemp WHERE UID_DailyHighLowTempProject = '" & SqlText(ProjectUID) & "' ORDER BY DateOfTemp")
        If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
          For Each Row As DataRow In DBData.Tables(0).Rows
            Row("High") = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Celsius, SMS04.pcTemperatureUnits.Fahrenheit, AllowNull.DoubleValue(Row("High")))
            Row("Low") = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Celsius, SMS04.pcTemperatureUnits.Fahrenheit, AllowNull.DoubleValue(Row("Low")))
          Next
          DBData.AcceptChanges()
        End If
        Return DBData.Tables(0)
      End Get
      Set(ByVal value As DataTable)
        ' Applies only the caller's pending changes, matched to freshly read database rows by
        ' UID_DailyHighLowTemp. Both sides are keyed by the original version of that UID.
        Dim Changes As DataTable = value.GetChanges()
        If Changes IsNot Nothing AndAlso Changes.Rows.Count > 0 Then
          Dim OriginalValue, CurrentValue As String
          Dim ProjectUID As String = UniqueID
          Dim DBData As DataSet = DataAdapter.OpenDataset("SELECT * FROM DailyHighLowTemp WHERE UID_DailyHighLowTempProject = '" & SqlText(ProjectUID) & "' ORDER BY DateOfTemp")
          Dim DBRows As New Dictionary(Of String, DataRow)
          For Each DBRow As DataRow In DBData.Tables(0).Rows
            DBRows.Add(DBRow("UID_DailyHighLowTemp", DataRowVersion.Original).ToString(), DBRow)
          Next
          For Each ChangedRow As DataRow In Changes.Rows
            Select Case ChangedRow.RowState
              ' Added rows get a new unique ID and this project's UID. Only the date, high and low
              ' come from the edited row, converted from Fahrenheit for English-unit users.
              Case DataRowState.Added
                Dim NewRow As DataRow = DBData.Tables(0).NewRow()
                With NewRow
                  .Item("UID_DailyHighLowTemp") = SMS04AddIn.ORMapping.Utilities.MakeUniqueID()
                  .Item("UID_DailyHighLowTempProject") = UniqueID
                  .Item("DateOfTemp") = ChangedRow("DateOfTemp")
                  If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                    .Item("High") = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Fahrenheit, SMS04.pcTemperatureUnits.Celsius, AllowNull.DoubleValue(ChangedRow("High")))
                    .Item("Low") = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Fahrenheit, SMS04.pcTemperatureUnits.Celsius, AllowNull.DoubleValue(ChangedRow("Low")))
                  Else
                    .Item("High") = ChangedRow("High")
                    .Item("Low") = ChangedRow("Low")
                  End If
                End With
                DBData.Tables(0).Rows.Add(NewRow)
              Case DataRowState.Deleted
                ' Deleted rows are found by their original UID. A UID that is no longer in the
                ' database is ignored.
                OriginalValue = ChangedRow("UID_DailyHighLowTemp", DataRowVersion.Original).ToString()
                If DBRows.ContainsKey(OriginalValue) Then
                  DBRows(OriginalValue).Delete()
                End If
              Case DataRowState.Modified
                ' For a modified row, each column whose text changed is copied separately. The two
                ' UID columns are never overwritten, and the temperature columns are converted
                ' back to Celsius for English-unit users.
                Dim RowUID As String = ChangedRow("UID_DailyHighLowTemp", DataRowVersion.Original).ToString()
                For Each Column As DataColumn In Changes.Columns
                  OriginalValue = ChangedRow(Column, DataRowVersion.Original).ToString()
                  CurrentValue = ChangedRow(Column, DataRowVersion.Current).ToString()
                  If OriginalValue <> CurrentValue AndAlso DBRows.ContainsKey(RowUID) Then
                    Select Case Column.ColumnName
                      Case "UID_DailyHighLowTemp", "UID_DailyHighLowTempProject"
                      Case "DateOfTemp"
                        DBRows(RowUID)("DateOfTemp") = ChangedRow(Column, DataRowVersion.Current)
                      Case "High"
                        If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                          DBRows(RowUID)("High") = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Fahrenheit, SMS04.pcTemperatureUnits.Celsius, AllowNull.DoubleValue(ChangedRow(Column, DataRowVersion.Current)))
                        Else
                          DBRows(RowUID)("High") = ChangedRow(Column, DataRowVersion.Current)
                        End If
                      Case "Low"
                        If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                          DBRows(RowUID)("Low") = SMS04.Main.Measurements().Temperature.Convert(SMS04.pcTemperatureUnits.Fahrenheit, SMS04.pcTemperatureUnits.Celsius, AllowNull.DoubleValue(ChangedRow(Column, DataRowVersion.Current)))
                        Else
                          DBRows(RowUID)("Low") = ChangedRow(Column, DataRowVersion.Current)
                        End If
                    End Select
                  End If
                Next
              Case DataRowState.Detached
              Case DataRowState.Unchanged
              Case DataRowState.Detached Or DataRowState.Unchanged
            End Select
          Next
          ' All collected additions, edits and deletions are saved in a single UpdateTableData
          ' call after the loop.
          DataAdapter.UpdateTableData(DBData, "", "DailyHighLowTemp", "UID_DailyHighLowTemp")
        End If
      End Set
    End Property
#End Region

#Region "Copy projects"
    Protected Function CreateNewBaseEvaluation(ByVal NewName As String, ByVal NewDate As Date, ByVal ErrorLoggingKey As Object) As IAmDaldaraProject
      ' The new project is created through the Projects collection of the data context. DirectCast
      ' throws if the adapter is not an IAmDaldaraDataContext.
      Return DirectCast(DataAdapter, IAmDaldaraDataContext).Projects.CreateNewBaseEvaluation(NewName, NewDate, ErrorLoggingKey)
    End Function

    Public Function CopyBaseEvaluation(ByVal NewName As String, ByVal NewDate As Date, ByVal CopyClimate As Boolean, ByVal CopyTraffic As Boolean, ByVal CopySections As Boolean, ByVal CopyAPE As Boolean, ByVal CopyDCP As Boolean, ByVal CopyLEEP As Boolean, ByVal UpdateEvaluationSettings As Boolean, ByVal Progress As IProgress(Of Tuple(Of String, Integer)), ByVal ErrorLoggingKey As Object) As IAmDaldaraProject Implements IAmDaldaraProject.CopyBaseEvaluation
      ' Progress is reported as a stage label with a rough percentage: 10 and 20 here, then 30,
      ' 40, 50 and 90 from ProjectCopier.AfterSave as each optional stage runs.
      Progress.Report(New Tuple(Of String, Integer)("Creating new project", 10))
      Dim NewProject As IAmDaldaraProject = CreateNewBaseEvaluation(NewName, NewDate, ErrorLoggingKey)
      Progress.Report(New Tuple(Of String, Integer)("Copying project settings", 20))
      Dim Copier As New ProjectCopier(UserProfile, CopyClimate, CopyTraffic, CopySections, CopyAPE, CopyLEEP, UpdateEvaluationSettings, Progress, ErrorLoggingKey)
      ' ProjectCopier's overrides below hold the project-specific rules: which columns to skip,
      ' the defaults applied in OnCopy, and the optional climate, traffic and section stages in
      ' AfterSave.
      Copier.CopyObject(Me, NewProject, Nothing)
      Return NewProject
    End Function

    ''' <summary>
    ''' Copies a project's settings and, depending on its flags, the climate data, traffic patterns
    ''' and sections into a new project. The flags are fixed when the copier is constructed.
    ''' </summary>
    Private Class ProjectCopier
      Inherits CollectionMemberPCASE(Of IHaveIdentity).ChildElementCopier(Of IAmDaldaraProject)
      Private ReadOnly mErrorLoggingKey As Object
      Private ReadOnly mCopyClimate As Boolean
      Private ReadOnly mCopyTraffic As Boolean
      Private ReadOnly mCopySections As Boolean
      Private ReadOnly mCopyAPE As Boolean
      Private ReadOnly mCopyLEEP As Boolean
      Private ReadOnly mUpdateEvaluationSettings As Boolean

      ''' <summary>The progress object</summary>
      Private ReadOnly mProgress As IProgress(Of Tuple(Of String, Integer))

      Public Sub New(ByVal UserProfile As IUserProfile, _
                     ByVal copyClimate As Boolean, _
                     ByVal copyTraffic As Boolean, _
                     ByVal copySections As Boolean, _
                     ByVal CopyAPE As Boolean, _
                     ByVal CopyLEEP As Boolean, _
                     ByVal UpdateEvaluationSettings As Boolean, _
                     ByVal Progress As IProgress(Of Tuple(Of String, Integer)), _
                     ByVal loggingKey As Object)
        MyBase.New(UserProfile)
        mErrorLoggingKey = loggingKey
        mCopyClimate = copyClimate
        mCopyTraffic = copyTraffic
        mCopySections = copySections
        mCopyAPE = CopyAPE
        mCopyLEEP = CopyLEEP
        mUpdateEvaluationSettings = UpdateEvaluationSettings
        mProgress = Progress

      End Sub

      ''' <summary>
      ''' These column names tell the base copier how to identify and name a project. Projects have
      ''' no owner column, so OwnerField is empty.
      ''' </summary>
      Protected Overrides ReadOnly Property UniqueIDField As String
        Get
          Return ColumnnNames.UID_ProjectUniqueID
        End Get
      End Property
      Protected Overrides ReadOnly Property OwnerField As String
        Get
          Return ""
        End Get
      End Property
      Protected Overrides ReadOnly Property NameField As String
        Get
          Return ColumnnNames.ProjectName
        End Get
      End Property
      ''' <summary>The fields to not update when initially creating a new project</summary>
      Protected Overrides ReadOnly Property ColumnsToSkip As System.Collections.Generic.HashSet(Of String)
        Get
          ' These columns are not copied from the source at this stage. Climate-related fields are
          ' copied in AfterSave when climate is copied, and the default traffic pattern is
          ' remapped there when traffic is copied. DesignAirTemp and DesignPavTemp are recomputed
          ' when AfterSave calls SetMonthReadingsPIVOTED.
          Return New HashSet(Of String) From {ColumnnNames.UID_AnalysisFrostCityCountyUniqueID, _
                                              ColumnnNames.UID_AnalysisFrostStationUniqueID, _
                                              ColumnnNames.SYS_FrostDataSummary, _
                                              ColumnnNames.EvidenceOfFrost, _
                                              ColumnnNames.SeasonThawStart, _
                                              ColumnnNames.SeasonThawStop, _
                                              ColumnnNames.DesignAirTemp, _
                                              ColumnnNames.DesignPavTemp, _
                                              ColumnnNames.UID_DefaultTrafficPattern, _
                                              ColumnnNames.DefaultDate, _
                                              ColumnnNames.UnAssigned_FDRUniqueID, _
                                              ColumnnNames.PreventChanges}
        End Get
      End Property


      Protected Overrides Sub OnCopy(ByVal source As IAmDaldaraProject, ByVal destination As IAmDaldaraProject)

        ' The service code comes from the source. If the destination's service or rigid criteria
        ' is empty, or its failure SCI is 0, the user profile value is used instead; for the SCI
        ' only when the profile value parses as a number. RMSE limits are read through the source
        ' property, so an empty source value arrives as the profile default.
        With CType(destination, pcToolsCore.IHaveProjectProperties)
          .UID_ServiceCode = CType(source, pcToolsCore.IHaveProjectProperties).UID_ServiceCode
          If .UID_ServiceCode = "" Then .UID_ServiceCode = _UserProfile.Service
          If .UID_DefaultRigidCriteria = "" Then .UID_DefaultRigidCriteria = _UserProfile.RigidCriteria
          Dim Failure As Double = 0
          If (.DefaultFailureSCI = 0) And Double.TryParse(_UserProfile.RigidFailure, Failure) Then
            .DefaultFailureSCI = Failure
          End If
          .SYS_RMSELimits = CType(source, pcToolsCore.IHaveProjectProperties).SYS_RMSELimits
        End With
      End Sub

      Protected Overrides Sub AfterSave(ByVal source As IAmDaldaraProject, ByVal destination As IAmDaldaraProject)
        ' The DirectCast requires the source to be a pcProject. Both UIDs are taken through
        ' IHaveIdentity for the child-row copy.
        Dim sourcePP As pcProject = DirectCast(source, pcProject)
        Dim sourceUID As String = CType(source, IHaveIdentity).UniqueID
        Dim destinationUID As String = CType(destination, IHaveIdentity).UniqueID
        If mCopyClimate Then
          mProgress.Report(New Tuple(Of String, Integer)("Copying climate data", 30))
          ' Climate rows are copied first. Setting the frost county and station on the destination
          ' afterwards can delete and reseed its climate rows, so the pivot grid is then
          ' overwritten cell by cell from the source and saved with SetMonthReadingsPIVOTED.
          sourcePP.copyChildRows(sourceUID, destinationUID, ColumnnNames.UID_ClimateData, ColumnnNames.UID_ClimateDataProject, TableNames.ClimateData, Nothing, "")
          With CType(destination, pcToolsCore.IHaveProjectProperties)
            .SetUID_AnalysisFrostCityCountyUniqueID(CType(source, pcToolsCore.IHaveProjectProperties).UID_AnalysisFrostCityCountyUniqueID, mErrorLoggingKey)
            .SetUID_AnalysisFrostStationUniqueID(CType(source, pcToolsCore.IHaveProjectProperties).UID_AnalysisFrostStationUniqueID, mErrorLoggingKey)
            .SYS_FrostDataSummary = CType(source, pcToolsCore.IHaveProjectProperties).SYS_FrostDataSummary
            .EvidenceOfFrost = CType(source, pcToolsCore.IHaveProjectProperties).EvidenceOfFrost
            .SetFreezingSeasonStartMonth(CType(source, pcToolsCore.IHaveProjectProperties).FreezingSeasonStartMonth, mErrorLoggingKey)
            .SetFreezingSeasonEndMonth(CType(source, pcToolsCore.IHaveProjectProperties).FreezingSeasonEndMonth, mErrorLoggingKey)
            Dim MonthlyReadings As DataTable = destination.MonthReadingsPIVOTED
            ' Every cell of the destination grid is copied from the source grid, including month,
            ' Diff and label columns. The setter saves only month cells whose text changed and
            ' recomputes the design air temperature. source.MonthReadingsPIVOTED is read again for
            ' every cell.
            For i As Integer = 0 To MonthlyReadings.Rows.Count - 1
              For j As Integer = 0 To MonthlyReadings.Columns.Count - 1
                MonthlyReadings.Rows(i)(j) = source.MonthReadingsPIVOTED.Rows(i)(j)
              Next
            Next
            destination.SetMonthReadingsPIVOTED(MonthlyReadings, mErrorLoggingKey)
          End With
        End If

        ' Maps source traffic pattern UIDs to the UIDs of their copies. It stays empty when
        ' traffic is not copied, and is passed to the FDR copier in either case.
        Dim TrafficPatternMap As New Dictionary(Of String, String)

        If mCopyTraffic Then
          mProgress.Report(New Tuple(Of String, Integer)("Copying traffic patterns", 40))
          CType(destination, IHaveTraffic).Traffic.CopyFromOtherCollection(CType(source, IHaveTraffic).Traffic, TrafficPatternMap)
          'Fix default traffic pattern uid to the new item
          Dim Value As String = CType(source, pcToolsCore.IHaveProjectProperties).UID_DefaultTrafficPattern
          ' The default pattern is remapped only when it was among the copied patterns. It is
          ' saved immediately; otherwise the destination keeps its own default.
          If TrafficPatternMap.ContainsKey(Value) Then
            CType(destination, pcToolsCore.IHaveProjectProperties).UID_DefaultTrafficPattern = TrafficPatternMap(Value)
            CType(destination, ISaveChanges).SaveChanges()
          End If
        End If

        If mCopySections Then
          mProgress.Report(New Tuple(Of String, Integer)("Copying sections", 50))
          ' Source APE and LEEP layer sets flagged SYS_Dirty are saved before the FDR copier is
          ' built.
          For Each layerset In sourcePP.Layersets(Evaluation_Test_Types.APE).Concat(sourcePP.Layersets(Evaluation_Test_Types.LEEP)).Where(Function(ls) ls.SYS_Dirty)
            DirectCast(layerset, ISaveChanges).SaveChanges()
          Next
          ' Sections are copied by an FDRCopier that receives the APE, LEEP and settings flags,
          ' the source adapter, both projects and the traffic pattern map.
          Dim fdrCopier As New FDRCopier(_UserProfile, mCopyAPE, mCopyLEEP, mUpdateEvaluationSettings, sourcePP.DataAdapter, source, destination, TrafficPatternMap)
          fdrCopier.CopyCollection(source.FeatureDataRecords, destination.FeatureDataRecords)
        End If
        mProgress.Report(New Tuple(Of String, Integer)("Saving changes", 90))
        ' One final save of the destination, after every optional stage has run.
        DirectCast(destination, ISaveChanges).SaveChanges()
      End Sub
    End Class

#End Region

#Region "FDR routines"


    ''' <summary>Returns the FeatureDataRecords collection for the object</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property FeatureDataRecords() As ICollectFeatureDataRecords Implements IAmDaldaraProject.FeatureDataRecords
      Get
        ' Built on first use. InitializeCreateNewItemDefaultProperties resets it, so the next read
        ' builds a new collection from the database.
        If mFeatureDataRecords Is Nothing Then
          mFeatureDataRecords = New pc07.FeatureDataRecords(Me, DataAdapter)
        End If
        Return CType(mFeatureDataRecords, ICollectFeatureDataRecords)
      End Get
    End Property

    Private ReadOnly Property CoreLogs As IManageCoreLogs Implements IHaveCoreLog.CoreLogs
      Get
        ' The core log, PPD, NDT/FWD, season set, design and DCP managers follow the same lazy
        ' pattern. Each is built once with this project and its DataAdapter and then reused.
        If mCoreLogManager Is Nothing Then
          mCoreLogManager = New OR_CoreLogManager(Me, DataAdapter)
        End If
        Return mCoreLogManager
      End Get
    End Property

    Private ReadOnly Property PPD As IManagePPD Implements IHavePPD.PPD
      Get
        If mPPDManager Is Nothing Then
          mPPDManager = New OR_PPDManager(Me, DataAdapter)
        End If
        Return mPPDManager
      End Get
    End Property

    Public ReadOnly Property NDTFWD As pcToolsCore.IManageNDTFWD Implements pcToolsCore.IHaveNDTFWD.NDTFWD
      Get
        If mNDTManager Is Nothing Then
          mNDTManager = New NDTManager(Me, DataAdapter)
        End If
        Return mNDTManager
      End Get
    End Property

    Private ReadOnly Property FiveDayMean As pcToolsCore.IManageFiveDayMeanDailyHighLow Implements IAmDaldaraProject.FiveDayMean
      Get
        ' The project implements IManageFiveDayMeanDailyHighLow itself, so FiveDayMean returns Me.
        Return Me
      End Get
    End Property
    Public Sub UpdateDailyHighLowTemp(Data As List(Of pcToolsCore.IDailyHighLowTemp)) Implements pcToolsCore.IManageFiveDayMeanDailyHighLow.UpdateDailyHighLowTemp
      ' Each item is cast to DailyHighLowTempItem and saved separately. An item of another
      ' implementation throws InvalidCastException.
      For Each Item As DailyHighLowTempItem In Data
        Item.SaveChanges()
      Next
    End Sub

    Public Function GetDailyHighLowTempForNDTDate(NDTDate As DateTime) As List(Of pcToolsCore.IDailyHighLowTemp) Implements pcToolsCore.IManageFiveDayMeanDailyHighLow.GetDailyHighLowTempForNDTDate
      ' The window is the test date plus the four days before it, five dates in all; a test on day
      ' D covers D-4 through D. Matching uses exact DateTime equality, so a time-of-day part on
      ' either side excludes a reading.
      Dim Range As New HashSet(Of DateTime)
      Range.Add(NDTDate)

      For t As Integer = 1 To 4
        Range.Add(DateAdd(DateInterval.Day, -t, NDTDate))
      Next

      Dim Data As New List(Of pcToolsCore.IDailyHighLowTemp)
      ' DailyHighLowTemperatures builds a new collection object on each read, and its members are
      ' copied to a list before filtering.
      For Each Item As pcToolsCore.IDailyHighLowTemp In DailyHighLowTemperatures.Members.ToList()
        If Range.Contains(Item.DateOfTemp) Then
          Data.Add(Item)
        End If
      Next
      Return Data
    End Function

    ''' <summary>Returns a seasonset manager that allows for IO on seasonset properties</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Private ReadOnly Property SeasonSets As IManageSeasonSets Implements IHaveSeasonSets.SeasonSets
      Get
        If mSeasonSetsManager Is Nothing Then
          mSeasonSetsManager = New SeasonSetsManager(Me, DataAdapter)
        End If
        Return mSeasonSetsManager
      End Get
    End Property

    Public ReadOnly Property Design As IManageDesigns Implements IAmDaldaraProject.Design
      Get
        If mDesign Is Nothing Then
          mDesign = New DesignManager(Me, DataAdapter)
        End If
        Return mDesign
      End Get
    End Property

    ''' <summary>Mark all design layersets dirty</summary>
    ''' <remarks>These items are mainly impacted by climate and subgradepavementtype, so they shouldn't change very often.  This
    '''          code should be deleted if we ever create more uncoupled calculations that don't reprocess on changes in these properties,
    '''          though, as it creates a performance drag on updating roadway properties that do DB calls on entire database.</remarks>
    Private Sub MarkDesignLayersetsDirty()
      ' Marks every layer set of every design and saves each design in turn, so one call writes
      ' all designs of the project. The service, drainage station and frost station setters call
      ' it.
      For Each dsgn In Design.DesignsCollection.Members
        For Each Layerset In dsgn.Layersets
          Layerset.SYS_Dirty = True
        Next
        DirectCast(dsgn, ISaveChanges).SaveChanges()
      Next
    End Sub
#End Region

#Region "Integration with evaluation projects"

    Public ReadOnly Property DCP As IManageDCP Implements IAmDaldaraProject.DCP
      Get
        If mDCP Is Nothing Then
          mDCP = New DCPManager(Me, DataAdapter)
        End If
        Return mDCP
      End Get

    End Property

    Public Function NDTFWDExists(featureDataRecordUID As String) As Boolean Implements pcToolsCore.IHaveAPE_Leep.NDTFWDExists

      ' Forwards to the NDT/FWD manager, which is built on first use.
      Return Me.NDTFWD.NDTFWDExists(featureDataRecordUID)
    End Function

    Public Function DCPLayersets(featureDataRecordUID As String) As IEnumerable(Of pcToolsCore.ILayerSet) Implements pcToolsCore.IHaveAPE_Leep.DCPLayersets, pcToolsCore.IHaveProjectProperties.DCPLayersets

      ' Returns the layer sets of the first DCP layer model evaluation linked to the FDR, or
      ' Nothing when none is. Callers must handle Nothing, not an empty sequence.
      For Each dcpTest In Me.DCP.LayerModelEvaluations
        If dcpTest.UID_EvaluationFDR = featureDataRecordUID Then
          Return dcpTest.Layersets
        End If
      Next
      Return Nothing
    End Function

    Public Function HasDCP(fdrUID As String) As Boolean Implements pcToolsCore.IHaveAPE_Leep.HasDCP
      ' True when at least one DCP layer model evaluation references the FDR.
      Return DCP.LayerModelEvaluations.Where(Function(e) e.UID_EvaluationFDR = fdrUID).Count > 0
    End Function

    ReadOnly Property FiveDayMeanItems() As List(Of pcToolsCore.IDailyHighLowTemp) Implements pcToolsCore.IHaveAPE_Leep.FiveDayMeanItems
      Get
        ' Copies the daily readings into a new list each time, from a freshly built collection.
        Return (From r In FiveDayMean.DailyHighLowTemperatures.Members Select r).ToList
      End Get
    End Property

    ReadOnly Property APE_Leep As IManageAPE_LEEP Implements pcToolsCore.IHaveAPE_Leep.APE_Leep
      Get
        ' On first access, the engineering routines are registered with
        ' IHaveAPE_LEEPEngineering.EngineeringModule before the manager is built. Each project
        ' object registers its own new instance once.
        If mAPE_Leep Is Nothing Then
          IHaveAPE_LEEPEngineering.EngineeringModule.SetRtns(New APE_LEEPEngineering())

          mAPE_Leep = New OR_APE_LEEP_Manager(Me, DataAdapter)
        End If
        Return mAPE_Leep
      End Get
    End Property

    Public Function GenerateFourteenGroupReportTable() As DataSet Implements pcToolsCore.IHaveAPE_Leep.GenerateFourteenGroupReportTable
      ' Returns only the report schema, with no rows. It has columns for the layer set UID,
      ' location name, pass intensity level and pass order, then fourteen Double capacity columns
      ' and fourteen String rating columns, numbered 01 to 14.
      Dim Report As New DataSet
      Dim ReportTable As DataTable = Report.Tables.Add("FourteenGroupsReport")
      ReportTable.Columns.Add("UID_Layerset", GetType(String))
      ReportTable.Columns.Add("Location Name", GetType(String))
      ReportTable.Columns.Add("Pass Intensity Level", GetType(String))
      ReportTable.Columns.Add("PassOrder", GetType(Integer))
      ReportTable.Columns.Add("Group01Capacity", GetType(Double))
      ReportTable.Columns.Add("Group02Capacity", GetType(Double))
      ReportTable.Columns.Add("Group03Capacity", GetType(Double))
      ReportTable.Columns.Add("Group04Capacity", GetType(Double))
      ReportTable.Columns.Add("Group05Capacity", GetType(Double))
      ReportTable.Columns.Add("Group06Capacity", GetType(Double))
      ReportTable.Columns.Add("Group07Capacity", GetType(Double))
      ReportTable.Columns.Add("Group08Capacity", GetType(Double))
      ReportTable.Columns.Add("Group09Capacity", GetType(Double))
      ReportTable.Columns.Add("Group10Capacity", GetType(Double))
      ReportTable.Columns.Add("Group11Capacity", GetType(Double))
      ReportTable.Columns.Add("Group12Capacity", GetType(Double))
      ReportTable.Columns.Add("Group13Capacity", GetType(Double))
      ReportTable.Columns.Add("Group14Capacity", GetType(Double))
      ReportTable.Columns.Add("Group01Rating", GetType(String))
      ReportTable.Columns.Add("Group02Rating", GetType(String))
      ReportTable.Columns.Add("Group03Rating", GetType(String))
      ReportTable.Columns.Add("Group04Rating", GetType(String))
      ReportTable.Columns.Add("Group05Rating", GetType(String))
      ReportTable.Columns.Add("Group06Rating", GetType(String))
      ReportTable.Columns.Add("Group07Rating", GetType(String))
      ReportTable.Columns.Add("Group08Rating", GetType(String))
      ReportTable.Columns.Add("Group09Rating", GetType(String))
      ReportTable.Columns.Add("Group10Rating", GetType(String))
      ReportTable.Columns.Add("Group11Rating", GetType(String))
      ReportTable.Columns.Add("Group12Rating", GetType(String))
      ReportTable.Columns.Add("Group13Rating", GetType(String))
      ReportTable.Columns.Add("Group14Rating", GetType(String))
      Return Report
    End Function

    ''' <summary>
    ''' Implements IHaveAPE_LEEPEngineering by forwarding each call to the WelleRia engineering
    ''' routines, packing parameters into structures where those routines need them.
    ''' </summary>
    Private Class APE_LEEPEngineering
      Implements IHaveAPE_LEEPEngineering

      Function PercentLoadTransferFromDeflectionRatio(InDeflectionRatio As Double) As Double Implements IHaveAPE_LEEPEngineering.PercentLoadTransferFromDeflectionRatio
        Return WelleRia.pcFORTRAN.RTNs.P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO(InDeflectionRatio)
      End Function

      Function JointDeflectionRatioFromLoadTransfer(InPercentLoadTransfer As Double) As Double Implements IHaveAPE_LEEPEngineering.JointDeflectionRatioFromLoadTransfer
        Return WelleRia.pcFORTRAN.RTNs.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(InPercentLoadTransfer)
      End Function

      Public Function CalculateACModulusFromMeanTempBackCalculation(Layer As pcToolsCore.ILayer, ByRef fiveDay() As Double, PavementTemp As Double, InLoadFrequency As Double) As Double Implements IHaveAPE_LEEPEngineering.CalculateACModulusFromMeanTempBackCalculation

        ' The five daily temperatures and the pavement surface temperature are packed into the
        ' climate structure. The routine fills the result structure, and only its asphalt concrete
        ' modulus is returned.
        Dim strFiveDayMeanClimateData As WelleRia.Structures.strFiveDayMeanClimateData
        strFiveDayMeanClimateData.DailyTemperatures = fiveDay
        strFiveDayMeanClimateData.PavementSurfaceTemperature = PavementTemp

        Dim strResultsACModulusTempBackCalc As WelleRia.Structures.strResultsACModulusTempBackCalc

        WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC(
                          Layer.engThickness,
                          strFiveDayMeanClimateData,
                          InLoadFrequency,
                          strResultsACModulusTempBackCalc)

        Return strResultsACModulusTempBackCalc.AsphaltConcreteModulus
      End Function

      Public Sub CalculatePCCModulusFromFlexStrength(Layer As pcToolsCore.ILayer) Implements IHaveAPE_LEEPEngineering.CalculatePCCModulusFromFlexStrength
        ' Writes the modulus computed from the layer's flexural strength directly onto the layer.
        Layer.engModulus = WelleRia.pcFORTRAN.RTNs.P7EMPCCMODULUSFROMFLEXURALSTRENGTH(Layer.engFlexStrength)
      End Sub

      Public Function DepthToBedrock(L As pcToolsCore.ILayerSet, pBedrockDepth As Double) As Boolean Implements IHaveAPE_LEEPEngineering.DepthToBedrock
        Return WelleRia.PCASE.Utilities.DepthToBedrock(L, pBedrockDepth)
      End Function

      Public Sub GetACModulusFromTemperature(L As pcToolsCore.ILayerSet, DesignAirTemp As Double) Implements IHaveAPE_LEEPEngineering.GetACModulusFromTemperature
        ' Load frequency is 10 when the FDR's AnalysisLoadFrequency is exactly "10 - Runways" and
        ' 2 for any other value. The design air temperature is first converted to a mean pavement
        ' temperature, and the resulting modulus is applied to the layer set.
        Dim InLoadFrequency As Double = If(CType(CType(L, IHaveAnFDR).FDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency = "10 - Runways", 10.0, 2.0)
        Dim MeanPavTemp As Double = CalculateMeanPavementTempFromDesignAirTemp(DesignAirTemp)
        L.SetLayerModulusFromTemperature(WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(MeanPavTemp, InLoadFrequency))
      End Sub

      ''' <summary>
      ''' Also public on its own, so callers can get the mean pavement temperature without setting a
      ''' modulus.
      ''' </summary>
      Public Function CalculateMeanPavementTempFromDesignAirTemp(designAirTemp As Double) As Double
        Return WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(designAirTemp)
      End Function

      Public Function CalculateEnLayeredElasticModulus(Layer As pcToolsCore.ILayer, inEnPlus1 As Double) As Double Implements IHaveAPE_LEEPEngineering.CalculateEnLayeredElasticModulus
        ' Passes 5 as the first argument when the layer's type is BASE and 6 otherwise, followed
        ' by the layer thickness and inEnPlus1.
        Return WelleRia.pcFORTRAN.RTNs.P7EMENLAYEREDELASTIC(If(TypeOf (Layer.LayerType) Is StaticLibraryTypes.LayerTypes.BASE, 5, 6),
                                                                         Layer.engThickness, inEnPlus1)
      End Function

      Public Function CalculateControllingVehicle(L As pcToolsCore.ILayerSet, TP As pcToolsCore.ITrafficPattern, subgradeStrength As Double, Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)) As pcToolsCore.OnTheFlyTrafficPatternResults Implements IHaveAPE_LEEPEngineering.CalculateControllingVehicle
        ' The remaining members pass their arguments straight through to WelleRia routines. The
        ' APE and LEEP calculations report progress through the IProgress they are given.
        Return WelleRia.PCASE.TrafficPatterns.CalculateControllingForLeepOrAPE(L, TP, Vehicles, subgradeStrength)
      End Function

      Public Function GetDepthOfFrostResults(engInMeanAnnualTemperature As Double, engInMeanAnnualFreezingDegreeDays As Double, ByRef engInStdDevMeanAnnualFreezingDays As Double, InMeanLengthFreezingSeason As Double, InStdDevMeanLengthFreezingSeason As Double, layerModel As pcToolsCore.ILayerSet) As Double Implements IHaveAPE_LEEPEngineering.GetDepthOfFrostResults
        Return WelleRia.Fortran.Frost.GetDepthOfFrostResults(engInMeanAnnualTemperature, engInMeanAnnualFreezingDegreeDays, engInStdDevMeanAnnualFreezingDays, InMeanLengthFreezingSeason, InStdDevMeanLengthFreezingSeason, layerModel)
      End Function

      Public Sub APE_Calculation(Vehicles As IDictionary(Of String, IVehicle), Scenario As pcToolsCore.IAmAnAPE_LayerSet, Pattern As pcToolsCore.ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer))) Implements IHaveAPE_LEEPEngineering.APE_Calculation
        WelleRia.PCASE.APE.Calculation(Vehicles, Scenario, Pattern, Progress)
      End Sub

      Public Sub LEEP_Calculation(Vehicles As IDictionary(Of String, IVehicle), Scenario As pcToolsCore.IAmALEEP_LayerSet, Pattern As pcToolsCore.ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer))) Implements IHaveAPE_LEEPEngineering.LEEP_Calculation
        WelleRia.PCASE.Leep.Calculation(Vehicles, Scenario, Pattern, Progress)
      End Sub

      Public Sub APE_CalculateCBRsLowVolume(layerModel As pcToolsCore.IAmAnAPE_LayerSet, degfPavementSurfaceTemperature As Double, degfFiveDayMeanAirTemperature As Double, kipsISM As Double, yearsPavementAge As Double) Implements IHaveAPE_LEEPEngineering.APE_CalculateCBRsLowVolume
        WelleRia.PCASE.APE.CalculateCBRsLowVolume(layerModel, degfPavementSurfaceTemperature, degfFiveDayMeanAirTemperature, kipsISM, yearsPavementAge)
      End Sub

      Public Function KValueFromModulus(modulus As SMS04AddIn.ORMapping.Pressure) As Double Implements IHaveAPE_LEEPEngineering.KValueFromModulus
        Return WelleRia.PCASE.Utilities.KValueFromModulus(modulus)
      End Function

      Public Function CBRValueFromModulus(modulus As SMS04AddIn.ORMapping.Pressure) As Double Implements IHaveAPE_LEEPEngineering.CBRValueFromModulus
        Return WelleRia.PCASE.Utilities.CBRFromModulus(modulus)
      End Function
    End Class

#End Region

#Region "Daily high low"
    Private Function FiveDayMeans() As DailyHighLowTempItems
      ' Creates a new collection object on every call; nothing is cached.
      Return New DailyHighLowTempItems(Me, DataAdapter)
    End Function

    Public ReadOnly Property DailyHighLowTemperatures As ICollectItems(Of pcToolsCore.IDailyHighLowTemp) Implements pcToolsCore.IManageFiveDayMeanDailyHighLow.DailyHighLowTemperatures
      Get
        Return FiveDayMeans()
      End Get
    End Property
#End Region

#Region "Unit information"

    Protected Overrides ReadOnly Property Frost As StaticWeatherData.FrostStationInformation
      Get
        ' Deserialised from SYS_FrostDataSummary on every read, so each access builds a new
        ' object. An empty summary means no station data and yields Nothing.
        Dim SerializedData As String = StringValue(ColumnnNames.SYS_FrostDataSummary, "Frost")
        If SerializedData = "" Then Return Nothing
        Return New StaticWeatherData.FrostStationInformation(SerializedData, DirectCast(DataAdapter, IManageUnitsUserSelection))
      End Get
    End Property

    Public Property EvidenceOfFrost As Boolean Implements pcToolsCore.IHaveProjectProperties.EvidenceOfFrost
      Get
        Return BooleanValue(ColumnnNames.EvidenceOfFrost, "EvidenceOfFrost")
      End Get
      Set(value As Boolean)
        ' Setting True also sets EvidenceOfFrostDamage on every FDR. Setting False clears only the
        ' project flag and leaves the FDR flags unchanged.
        BooleanValue(ColumnnNames.EvidenceOfFrost, "EvidenceOfFrost") = value
        If value Then
          For Each Record As pcToolsCore.IFeatureDataRecord In FDRs
            CType(Record, pcToolsCore.IHaveEvidenceOfFrost).EvidenceOfFrostDamage = True
          Next
        End If
      End Set
    End Property

    Public Overrides ReadOnly Property AnalysisShouldConsiderFrost As Boolean
      Get
        ' Analysis considers frost only when the project flag is set.
        Return Me.EvidenceOfFrost
      End Get
    End Property

#End Region

#Region "Drainage"

    Public Property SYS_DrainageSummary As String Implements pcToolsCore.IHaveProjectProperties.SYS_DrainageSummary
      Get
        ' Keyed by a literal column name rather than a ColumnnNames constant.
        Return StringValue("SYS_DrainageSummary", "SYS_DrainageSummary")
      End Get
      Set(value As String)
        StringValue("SYS_DrainageSummary", "SYS_DrainageSummary") = value
      End Set
    End Property

    Public Property SYS_FrostDataSummary As String Implements pcToolsCore.IHaveProjectProperties.SYS_FrostDataSummary
      Get
        Return StringValue(ColumnnNames.SYS_FrostDataSummary, "SYS_FrostDataSummary")
      End Get
      Set(value As String)
        StringValue(ColumnnNames.SYS_FrostDataSummary, "SYS_FrostDataSummary") = value
      End Set
    End Property

    ReadOnly Property Drainage As StaticDrainageData.DrainageStationInformation Implements pcToolsCore.IHaveDrainageInformation.Drainage
      Get
        ' Like Frost, this is parsed from the stored drainage summary on each read and is Nothing
        ' when the summary is empty.
        Dim SerializedData As String = SYS_DrainageSummary
        If SerializedData = "" Then Return Nothing
        Return New StaticDrainageData.DrainageStationInformation(SerializedData, DirectCast(DataAdapter, IManageUnitsUserSelection))
      End Get
    End Property

#End Region

#Region "Traffic pattern project level functions"
    Private Sub TrafficPatternsRefresh() Implements pc07.IHaveTraffic.TrafficPatternsRefresh
      ' Drops the cached collection, so the next read of Traffic or TrafficPatterns builds a new
      ' one.
      mTrafficPatterns = Nothing
    End Sub

    Private ReadOnly Property Traffic As pcToolsCore.ICollectTrafficPatterns Implements pc07.IHaveTraffic.Traffic
      Get
        Return TrafficPatterns
      End Get
    End Property

    Friend ReadOnly Property TrafficPatterns As pcToolsCore.ICollectTrafficPatterns
      Get
        If mTrafficPatterns Is Nothing Then
          mTrafficPatterns = New TrafficPatterns(Me, DataAdapter)
        End If
        Return mTrafficPatterns
      End Get
    End Property

    ''' <summary>The layer sets of every APE, LEEP or design evaluation of this project.</summary>
    Friend Function Layersets(ByVal WhichType As Evaluation_Test_Types) As IEnumerable(Of ILayerSet)
      ' Flattens the layer sets of all APE evaluations, all LEEP evaluations or all designs. Any
      ' other type yields an empty list. The sequences are lazy, so they reflect the managers'
      ' contents when enumerated.
      Select Case WhichType
        Case Evaluation_Test_Types.APE
          Return APE_Leep.APEEvaluations.SelectMany(Function(e) e.LayerSets).Cast(Of ILayerSet)()
        Case Evaluation_Test_Types.LEEP
          Return APE_Leep.LEEPEvaluations.SelectMany(Function(e) e.LayerSets).Cast(Of ILayerSet)()
        Case Evaluation_Test_Types.Design
          Return Design.Designs.SelectMany(Function(d) d.Layersets).Cast(Of ILayerSet)()
        Case Else
          Return New List(Of ILayerSet)
      End Select
    End Function

    Private Function setLayerModelsUsingTrafficToDirty(ByVal layerSets As IEnumerable(Of ILayerSet), ByVal changedPatternUIDs As HashSet(Of String), Optional ByVal isDesign As Boolean = False) As Boolean
      ' Each matching layer set is flagged and saved immediately. The return value reports whether
      ' any matched.
      Dim anyDirty As Boolean = False
      For Each layerSet In layerSets
        ' OrElse reaches the cast to IDesignLayerset only when isDesign is True and the pattern
        ' did not already match. With isDesign True, a non-design layerset throws at that cast.
        If changedPatternUIDs.Contains(layerSet.UID_TrafficPattern) OrElse (isDesign AndAlso changedPatternUIDs.Contains(CType(layerSet, IDesignLayerset).UID_DSGNTPUniqueId)) Then
          layerSet.SYS_Dirty = True
          DirectCast(layerSet, ISaveChanges).SaveChanges()
          anyDirty = True
        End If
      Next
      Return anyDirty
    End Function

    ''' <summary>
    '''   Called by the traffic pattern collection when it detects that a traffic pattern value has been changed
    ''' </summary>
    ''' <param name="changedPatternUIDs">A hashset of all of the traffic pattern UIDs that have been changed</param>
    ''' <returns>True if any layer sets were marked dirty</returns>
    Friend Function TrafficPatternDetailsChange(ByVal changedPatternUIDs As HashSet(Of String)) As Boolean Implements IAmDaldaraProject.TrafficPatternDetailsChanged
      Dim anyDirty As Boolean = False
      'If preventchanges is true then we are reading from the DB and there are NO changes to apply to the results
      If PreventChanges Then Return False

      ' Or, not OrElse, is used so all three groups are processed even after one returns True.
      anyDirty = anyDirty Or setLayerModelsUsingTrafficToDirty(Layersets(Evaluation_Test_Types.LEEP), changedPatternUIDs)
      anyDirty = anyDirty Or setLayerModelsUsingTrafficToDirty(Layersets(Evaluation_Test_Types.APE), changedPatternUIDs)
      ' Only design layer sets are also matched on their design traffic pattern UID.
      anyDirty = anyDirty Or setLayerModelsUsingTrafficToDirty(Layersets(Evaluation_Test_Types.Design), changedPatternUIDs, isDesign:=True)
      Return anyDirty
    End Function
#End Region

#Region "Pcase101 API"

    Property DesignStormIndex As Double Implements pcToolsCore.IHaveProjectProperties.DesignStormIndex
      Get
        Return DoubleValue(ColumnnNames.DesignStormIndex, "DesignStormIndex")
      End Get
      Set(value As Double)
        DoubleValue(ColumnnNames.DesignStormIndex, "DesignStormIndex") = value
      End Set
    End Property

    Property uDesignStormIndex As Double Implements pcToolsCore.IHaveProjectProperties.uDesignStormIndex
      Get
        ' Stored in millimetres. English-unit users get inches rounded to two decimals, and metric
        ' users get millimetres rounded to whole numbers, so a stored 50.6 reads as 51.
        If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
          Return Math.Round(SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Millimeter, SMS04.pcLengthUnits.Inch, DesignStormIndex), 2) 'retrieved value is always metric db value
        Else
          Return Math.Round(DesignStormIndex, 0)
        End If
      End Get
      Set(value As Double)
        If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
          DesignStormIndex = SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Inch, SMS04.pcLengthUnits.Millimeter, value) 'convert back to metric (storage) value
        Else
          DesignStormIndex = value
        End If
      End Set
    End Property

    Property UID_ServiceCode As String Implements pcToolsCore.IHaveProjectProperties.UID_ServiceCode
      Get
        Return StringValue(ColumnnNames.UID_Service, "UID_ServiceCode")
      End Get
      Set(value As String)
        ' Stores the code and records it as the last-selected service preference. Failure SCI and
        ' rigid criteria are then taken from preferences when the code equals the
        ' EvaluationService preference, set to fixed values for the three services listed, and
        ' left unchanged for any other code. Every assignment ends by saving all designs through
        ' MarkDesignLayersetsDirty.
        StringValue(ColumnnNames.UID_Service, "UID_ServiceCode") = value
        If DataAdapter.Preference("ServiceUIDLastSelectecd") <> value Then
          DataAdapter.Preference("ServiceUIDLastSelectecd") = value
        End If
        If value = DataAdapter.Preference("EvaluationService") Then
          Dim failure As Double
          ' The preference failure value is used only if it parses as a Double. The criteria
          ' preference is copied whether or not it is empty.
          If (Double.TryParse(DataAdapter.Preference("RigidFailure"), failure)) Then DefaultFailureSCI = failure
          UID_DefaultRigidCriteria = DataAdapter.Preference("RigidCriteria")
        Else
          Select Case value
            Case "1 - Army", "2 - Navy"
              DefaultFailureSCI = 50
              UID_DefaultRigidCriteria = "First Crack"
            Case "0 - Air Force"
              DefaultFailureSCI = 0
              UID_DefaultRigidCriteria = "Shatter Slab"
          End Select
        End If
        MarkDesignLayersetsDirty()
      End Set
    End Property

    Public Property UID_ProjectUniqueID As String
      Get
        ' Reads and writes the project UID column directly. ProjectPropertiesUniqueID below serves
        ' the interface, and its getter reads the base UniqueID instead.
        Return StringValue(ColumnnNames.UID_ProjectUniqueID, "UID_ProjectUniqueID")
      End Get
      Set(value As String)
        StringValue(ColumnnNames.UID_ProjectUniqueID, "UID_ProjectUniqueID") = value
      End Set
    End Property

    Private Property ProjectPropertiesUniqueID As String Implements pcToolsCore.IHaveProjectProperties.UID_ProjectUniqueID
      Get
        Return UniqueID
      End Get
      Set(value As String)
        StringValue(ColumnnNames.UID_ProjectUniqueID, "uid") = value
      End Set
    End Property

    Public Property AccountForDrainage As Boolean Implements pcToolsCore.IHaveProjectProperties.AccountForDrainage
      Get
        Return BooleanValue(ColumnnNames.AccountForDrainage, "AccountForDrainage")
      End Get
      Set(value As Boolean)
        BooleanValue(ColumnnNames.AccountForDrainage, "AccountForDrainage") = value
      End Set
    End Property

    Public Property ProjectComments() As String Implements pcToolsCore.IHaveProjectProperties.ProjectComments
      Get
        Return StringValue(ColumnnNames.ProjectComments)
      End Get
      Set(ByVal Value As String)
        StringValue(ColumnnNames.ProjectComments) = Value
      End Set
    End Property

    Public Property DefaultDate As Date Implements pcToolsCore.IHaveProjectProperties.DefaultDate
      Get
        Return DateValue(ColumnnNames.DefaultDate, "DefaultDate")
      End Get
      Set(value As Date)
        DateValue(ColumnnNames.DefaultDate, "DefaultDate") = value
      End Set
    End Property


    Public Property DefaultDepthOfFrost As Double Implements pcToolsCore.IHaveProjectProperties.DefaultDepthOfFrost
      Get
        Return DoubleValue(ColumnnNames.DefaultDepthOfFrost, "DefaultDepthOfFrost")
      End Get
      Set(value As Double)
        DoubleValue(ColumnnNames.DefaultDepthOfFrost, "DefaultDepthOfFrost") = value
      End Set
    End Property

    Public Property DefaultFailureSCI As Double Implements pcToolsCore.IHaveProjectProperties.DefaultFailureSCI
      Get
        Return DoubleValue(ColumnnNames.DefaultFailureSCI, "DefaultFailureSCI")
      End Get
      Set(value As Double)
        DoubleValue(ColumnnNames.DefaultFailureSCI, "DefaultFailureSCI") = value
      End Set
    End Property


    Property ProjectDesigner() As String Implements pcToolsCore.IHaveProjectProperties.ProjectDesigner
      Get
        Return StringValue(ColumnnNames.ProjectDesigner, "ProjectDesigner")
      End Get
      Set(value As String)
        StringValue(ColumnnNames.ProjectDesigner, "ProjectDesigner") = value
      End Set
    End Property

    Public Property DesignPavTemp As Double Implements pcToolsCore.IHaveProjectProperties.DesignPavTemp
      Get
        Return DoubleValue(ColumnnNames.DesignPavTemp, "DesignPavTemp")
      End Get
      Set(value As Double)
        DoubleValue(ColumnnNames.DesignPavTemp, "DesignPavTemp") = value
      End Set
    End Property

    Public Property uDesignPavTemp As Double Implements pcToolsCore.IHaveProjectProperties.uDesignPavTemp
      Get
        ' The u and eng variants convert the same stored column through base-class helpers. The
        ' plain property reads it unconverted.
        Return uFarenheight2Celsius(ColumnnNames.DesignPavTemp, "uDesignPavTemp")
      End Get
      Set(value As Double)
        uFarenheight2Celsius(ColumnnNames.DesignPavTemp, "uDesignPavTemp") = value
      End Set
    End Property

    Public Property engDesignPavTemp As Double Implements pcToolsCore.IHaveProjectProperties.engDesignPavTemp
      Get
        Return engFarenheight2Celsius(ColumnnNames.DesignPavTemp, "engDesignPavTemp")
      End Get
      Set(value As Double)
        engFarenheight2Celsius(ColumnnNames.DesignPavTemp, "engDesignPavTemp") = value
      End Set
    End Property

    Public Property DesignAirTemp As Double Implements pcToolsCore.IHaveProjectProperties.DesignAirTemp
      Get
        Return DoubleValue(ColumnnNames.DesignAirTemp, "DesignAirTemp")
      End Get
      Set(value As Double)
        DoubleValue(ColumnnNames.DesignAirTemp, "DesignAirTemp") = value
      End Set
    End Property

    Public Property uDesignAirTemp As Double Implements pcToolsCore.IHaveProjectProperties.uDesignAirTemp
      Get
        Return uFarenheight2Celsius(ColumnnNames.DesignAirTemp, "uDesignAirTemp")
      End Get
      Set(value As Double)
        ' After the value is stored, the pavement design temperature is recomputed from the eng
        ' air temperature through the data context. The u pavement property then raises a change
        ' notification, and the APE/LEEP manager is told the air temperature changed.
        uFarenheight2Celsius(ColumnnNames.DesignAirTemp, "uDesignAirTemp") = value
        engDesignPavTemp = DirectCast(DataAdapter, IAmDaldaraDataContext).CalculatePavementDesignTemperature(engDesignAirTemp)
        RaisePropertyChanged("uDesignPavTemp")
        APE_Leep.ProjectPropertyChanged(UniqueID, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.DesignAirTemperature, False, "DesignAirTemperatureSet")
      End Set
    End Property

    Public Property engDesignAirTemp As Double Implements pcToolsCore.IHaveProjectProperties.engDesignAirTemp
      Get
        Return engFarenheight2Celsius(ColumnnNames.DesignAirTemp, "engDesignAirTemp")
      End Get
      Set(value As Double)
        engFarenheight2Celsius(ColumnnNames.DesignAirTemp, "engDesignAirTemp") = value
      End Set
    End Property


    ''' <summary>
    '''  State number (FIPS code for FHWA or ATD for USACE projects) indicating which area is selected for the drainage lookup
    ''' </summary>
    ''' <value></value>
    ''' <remarks>DOCTYPE: ProjectProperty.GeneralProperties.DrainageInformation.State</remarks>
    Property UID_AnalysisDrainageStateCountryUniqueID() As String Implements pcToolsCore.IHaveProjectProperties.UID_AnalysisDrainageStateCountryUniqueID
      Get
        Return StringValue(ColumnnNames.UID_AnalysisDrainageStateCountryUniqueID, "UID_AnalysisDrainageStateCountryUniqueID")
      End Get
      Set(ByVal value As String)
        ' A different state invalidates the station, so the station is cleared before the new
        ' state is stored. Clearing to an empty station skips the drainage reload.
        If UID_AnalysisDrainageStateCountryUniqueID <> value Then UID_AnalysisDrainageStationUniqueID = ""
        StringValue(ColumnnNames.UID_AnalysisDrainageStateCountryUniqueID, "UID_AnalysisDrainageStateCountryUniqueID") = value
      End Set
    End Property

    Property UID_AnalysisDrainageStationUniqueID() As String Implements pcToolsCore.IHaveProjectProperties.UID_AnalysisDrainageStationUniqueID
      Get
        Return StringValue(ColumnnNames.UID_AnalysisDrainageStationUniqueID, "UID_AnalysisDrainageStationUniqueID")
      End Get
      Set(ByVal value As String)
        ' For a non-empty station, the drainage data is looked up and serialised into
        ' SYS_DrainageSummary before Drainage reads it back. The storm index is then set from
        ' Drainage.uDaily2Year. An unknown station clears the summary and leaves the storm index
        ' as it was.
        StringValue(ColumnnNames.UID_AnalysisDrainageStationUniqueID, "UID_AnalysisDrainageStationUniqueID") = value
        If value <> "" Then
          'Load up the drainage information for the given city if it is not null (clearing prior information if the city is being unselected)
          Dim DrainInformation As StaticDrainageData.DrainageStationInformation = DirectCast(Climate.Drainage, IManageDrainage).StationInformationDrainage(UID_AnalysisDrainageStateCountryUniqueID, UID_AnalysisDrainageStationUniqueID)
          If DrainInformation Is Nothing Then
            SYS_DrainageSummary = ""
          Else
            SYS_DrainageSummary = DrainInformation.Serialize()
          End If
          'Set the dsi if the station exists
          If Drainage IsNot Nothing Then uDesignStormIndex = Drainage.uDaily2Year
          'Since unit 100 units have designpavtemp on a project level, on station change, set dirty
          MarkDesignLayersetsDirty()
        End If
      End Set
    End Property

    ReadOnly Property UID_AnalysisFrostCityCountyUniqueID() As String Implements pcToolsCore.IHaveProjectProperties.UID_AnalysisFrostCityCountyUniqueID
      Get
        Return StringValue(ColumnnNames.UID_AnalysisFrostCityCountyUniqueID, "UID_AnalysisFrostCityCountyUniqueID")
      End Get
    End Property
    Public Sub SetUID_AnalysisFrostCityCountyUniqueID(value As String, ErrorLoggingKey As Object) Implements pcToolsCore.IHaveProjectProperties.SetUID_AnalysisFrostCityCountyUniqueID
      ' A change of county clears the frost station first, through the full station setter with
      ' all its side effects.
      If UID_AnalysisFrostCityCountyUniqueID <> value Then SetUID_AnalysisFrostStationUniqueID("", ErrorLoggingKey)
      StringValue(ColumnnNames.UID_AnalysisFrostCityCountyUniqueID, "SetUID_AnalysisFrostCityCountyUniqueID") = value
    End Sub

    Public ReadOnly Property UID_AnalysisFrostStationUniqueID() As String Implements pcToolsCore.IHaveProjectProperties.UID_AnalysisFrostStationUniqueID
      Get
        Return StringValue(ColumnnNames.UID_AnalysisFrostStationUniqueID, "UID_AnalysisFrostStationUniqueID")
      End Get
    End Property


    Public Sub SetUID_AnalysisFrostStationUniqueID(value As String, ErrorLoggingKey As Object) Implements pcToolsCore.IHaveProjectProperties.SetUID_AnalysisFrostStationUniqueID
      ' Runs only when the station actually changes. The steps are: store the station, update the
      ' shared frost cache, mark design layer sets dirty, and notify the APE/LEEP manager with a
      ' flag that is True when a station is selected.
      If (StringValue(ColumnnNames.UID_AnalysisFrostStationUniqueID, "SetUID_AnalysisFrostStationUniqueID") <> value) Then
        StringValue(ColumnnNames.UID_AnalysisFrostStationUniqueID, "SetUID_AnalysisFrostStationUniqueID") = value
        FrostCacheShared(UID_AnalysisFrostCityCountyUniqueID, value, Climate.Frost)
        MarkDesignLayersetsDirty()
        APE_Leep.ProjectPropertyChanged(UniqueID, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FrostStateOrStation, value <> "", ErrorLoggingKey)

        ' The climate rows are deleted and the getter reseeds them from the current Frost data.
        ' The freshly read table has no pending edits, so the setter writes no rows and only
        ' recomputes the design air temperature. The freezing months then take the station
        ' averages, and the project is saved.
        MonthyReadingsDelete()
        SetMonthReadingsPIVOTED(MonthReadingsPIVOTED, ErrorLoggingKey)
        If Frost IsNot Nothing Then
          SetFreezingSeasonStartMonth(Frost.AverageFreezingSeasonStartMonth, ErrorLoggingKey)
          SetFreezingSeasonEndMonth(Frost.AverageFreezingSeasonEndMonth, ErrorLoggingKey)
        End If
        SaveChanges()
      End If
    End Sub

    ReadOnly Property FrostWeatherStationName() As String Implements pcToolsCore.IHaveProjectProperties.FrostWeatherStationName
      Get
        ' Returns an empty name when no station summary is stored.
        If Frost Is Nothing Then Return ""
        Return Frost.Station
      End Get
    End Property

    ReadOnly Property FrostStateOrCountryName() As String Implements pcToolsCore.IHaveProjectProperties.FrostStateOrCountryName
      Get
        If Frost Is Nothing Then Return ""
        Return Frost.Country
      End Get
    End Property

    ''' <summary>Name of the freeze start month (eg "December")</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ReadOnly Property FreezingSeasonStartName() As String Implements pcToolsCore.IHaveProjectProperties.FreezingSeasonStartName
      Get
        ' Month numbers start at 1 and Months is indexed from 0, so month 12 reads Months(11).
        Return Months(FreezingSeasonStartMonth - 1)
      End Get
    End Property

    ''' <summary>Name of the freeze end month (eg "February")</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ReadOnly Property FreezingSeasonEndName() As String Implements pcToolsCore.IHaveProjectProperties.FreezingSeasonEndName
      Get
        Return Months(FreezingSeasonEndMonth - 1)
      End Get
    End Property

    ''' <summary>Name of the thaw start month (eg "March")</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ReadOnly Property NonFreezingSeasonStartName() As String Implements pcToolsCore.IHaveProjectProperties.NonFreezingSeasonStartName
      Get
        ' The non-freezing season starts the month after freezing ends, wrapping 12 to 1: an end
        ' month of 2 gives 3, and an end month of 12 gives 1.
        Dim p As Integer = FreezingSeasonEndMonth + 1
        If p > 12 Then p = 1
        Return Months(p - 1)
      End Get
    End Property

    ''' <summary>Name of the thaw end month (eg "November")</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ReadOnly Property NonFreezingSeasonEndName() As String Implements pcToolsCore.IHaveProjectProperties.NonFreezingSeasonEndName
      Get
        ' The non-freezing season ends the month before freezing starts, wrapping 0 to 12: a start
        ' month of 12 gives 11, and a start month of 1 gives 12.
        Dim p As Integer = FreezingSeasonStartMonth - 1
        If p < 1 Then p = 12
        Return Months(p - 1)
      End Get
    End Property

    Property ProjectLocation As String Implements pcToolsCore.IHaveProjectProperties.ProjectLocation
      Get
        Return StringValue(ColumnnNames.ProjectLocation)
      End Get
      Set(value As String)
        StringValue(ColumnnNames.ProjectLocation) = value
      End Set
    End Property

    Public Property PreventChanges() As Boolean Implements pcToolsCore.IHaveProjectProperties.PreventChanges
      Get
        Return BooleanValue(ColumnnNames.PreventChanges, "PreventChanges")
      End Get
      Set(ByVal value As Boolean)
        ' Only a change from True to False does extra work: every APE, LEEP and DCP layer model
        ' layer set then updates its subgrade layers. Setting True, or setting the same value
        ' again, only stores the flag.
        Dim OldValue As Boolean = BooleanValue(ColumnnNames.PreventChanges, "PreventChanges")
        BooleanValue(ColumnnNames.PreventChanges, "PreventChanges") = value
        If OldValue AndAlso Not value Then
          'Leaving small transaction results arrays.  On initial read, subgradelayers are synchnonized with defauts; call here to do the same
          For Each Ev In APE_Leep.APEEvaluations
            For Each ls In Ev.LayerSets
              ls.UpdateSubgradeLayersIfNeeded()
            Next
          Next
          For Each Ev In APE_Leep.LEEPEvaluations
            For Each ls In Ev.LayerSets
              ls.UpdateSubgradeLayersIfNeeded()
            Next
          Next
          For Each Ev In DCP.LayerModelEvaluations
            For Each ls In Ev.DCP_Layersets
              ls.UpdateSubgradeLayersIfNeeded()
            Next
          Next
        End If
      End Set
    End Property
    Property ProjectName() As String Implements pcToolsCore.IHaveProjectProperties.ProjectName
      Get
        Return StringValue(ColumnnNames.ProjectName)
      End Get
      Set(ByVal Value As String)
        StringValue(ColumnnNames.ProjectName) = Value
      End Set
    End Property
    Property SYS_ProjectType() As String Implements pcToolsCore.IHaveProjectProperties.SYS_ProjectType
      Get
        Return StringValue(ColumnnNames.SYS_ProjectType)
      End Get
      Set(ByVal Value As String)
        StringValue(ColumnnNames.SYS_ProjectType) = Value
      End Set
    End Property

    Property SYS_RMSELimits() As String Implements pcToolsCore.IHaveProjectProperties.SYS_RMSELimits
      Get
        Dim Value As String = StringValue(ColumnnNames.SYS_RMSELimits)
        ' An empty stored value falls back to the user profile's limits, without storing them.
        If Value = "" Then
          Return UserProfile.RMSELimits
        Else
          Return Value
        End If
      End Get
      Set(ByVal Value As String)
        StringValue(ColumnnNames.SYS_RMSELimits) = Value
      End Set
    End Property

    Property SYS_UseRMSE() As Boolean Implements IHaveProjectProperties.SYS_UseRMSE
      Get
        Return BooleanValue(ColumnnNames.SYS_UseRMSE)
      End Get
      Set(ByVal Value As Boolean)
        BooleanValue(ColumnnNames.SYS_UseRMSE) = Value
      End Set
    End Property

    Property MaxIterations() As Integer Implements pcToolsCore.IHaveProjectProperties.MaxIterations
      Get
        ' Clamped to at least 1, so an unset or zero column reads as 1. The two RMSE percentages
        ' below are clamped the same way; a stored 0.5 reads as 1.
        Return Math.Max(1, IntegerValue(ColumnnNames.MaxIterations))
      End Get
      Set(ByVal Value As Integer)
        IntegerValue(ColumnnNames.MaxIterations) = Value
      End Set
    End Property

    Property RMSEBasinPercent() As Double Implements pcToolsCore.IHaveProjectProperties.RMSEBasinPercent
      Get
        Return Math.Max(1, DoubleValue(ColumnnNames.RMSEBasinPercent))
      End Get
      Set(ByVal Value As Double)
        DoubleValue(ColumnnNames.RMSEBasinPercent) = Value
      End Set
    End Property

    Property RMSEModulusValuesPercent() As Double Implements pcToolsCore.IHaveProjectProperties.RMSEModulusValuesPercent
      Get
        Return Math.Max(1, DoubleValue(ColumnnNames.RMSEModulusValuesPercent))
      End Get
      Set(ByVal Value As Double)
        DoubleValue(ColumnnNames.RMSEModulusValuesPercent) = Value
      End Set
    End Property

    Public ReadOnly Property NormalSeasonStartMonth As Integer Implements pcToolsCore.IHaveProjectProperties.NormalSeasonStartMonth
      Get
        Return IntegerValue(ColumnnNames.SeasonNormalStart)
      End Get
    End Property

    Public Sub SetNormalSeasonStartMonth(value As Integer, ErrorLoggingkey As Object) Implements pcToolsCore.IHaveProjectProperties.SetNormalSeasonStartMonth
      ' Each season setter writes and notifies the APE/LEEP manager only when the value changes.
      ' Normal and freezing months alike report the FreezingSeason property.
      If (IntegerValue(ColumnnNames.SeasonNormalStart) <> value) Then
        IntegerValue(ColumnnNames.SeasonNormalStart) = value
        APE_Leep.ProjectPropertyChanged(UniqueID, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FreezingSeason, False, ErrorLoggingkey)
      End If
    End Sub
    Public ReadOnly Property NormalSeasonEndMonth As Integer Implements pcToolsCore.IHaveProjectProperties.NormalSeasonEndMonth
      Get
        Return IntegerValue(ColumnnNames.SeasonNormalStop)
      End Get
    End Property

    Public Sub SetNormalSeasonEndMonth(value As Integer, ErrorLoggingKey As Object) Implements pcToolsCore.IHaveProjectProperties.SetNormalSeasonEndMonth
      If (IntegerValue(ColumnnNames.SeasonNormalStop) <> value) Then
        IntegerValue(ColumnnNames.SeasonNormalStop) = value
        APE_Leep.ProjectPropertyChanged(UniqueID, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FreezingSeason, False, ErrorLoggingKey)

      End If
    End Sub
    Public ReadOnly Property FreezingSeasonStartMonth() As Integer Implements pcToolsCore.IHaveProjectProperties.FreezingSeasonStartMonth
      Get
        ' Freezing season months are stored in the SeasonThawStart and SeasonThawStop columns.
        ' ProjectCopier skips these columns and copies them again only together with climate data.
        Return IntegerValue(ColumnnNames.SeasonThawStart)
      End Get
    End Property
    Public Sub SetFreezingSeasonStartMonth(value As Integer, ErrorLoggingKey As Object) Implements pcToolsCore.IHaveProjectProperties.SetFreezingSeasonStartMonth
      If (IntegerValue(ColumnnNames.SeasonThawStart) <> value) Then
        IntegerValue(ColumnnNames.SeasonThawStart) = value
        APE_Leep.ProjectPropertyChanged(UniqueID, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FreezingSeason, False, ErrorLoggingKey)
      End If
    End Sub

    Public ReadOnly Property FreezingSeasonEndMonth() As Integer Implements pcToolsCore.IHaveProjectProperties.FreezingSeasonEndMonth
      Get
        Return IntegerValue(ColumnnNames.SeasonThawStop)
      End Get
    End Property

    ''' <summary>
    ''' Sets the freeze end month
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub SetFreezingSeasonEndMonth(value As Integer, ErrorLoggingKey As Object) Implements pcToolsCore.IHaveProjectProperties.SetFreezingSeasonEndMonth
      If (IntegerValue(ColumnnNames.SeasonThawStop) <> value) Then
        IntegerValue(ColumnnNames.SeasonThawStop) = value
        APE_Leep.ProjectPropertyChanged(UniqueID, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FreezingSeason, False, ErrorLoggingKey)
      End If
    End Sub

    ''' <summary>Force show on design form</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Property SYS_ShowInDesign() As Boolean Implements IHaveProjectProperties.SYS_ShowInDesign
      Get
        Return BooleanValue(ColumnnNames.SYS_ShowInDesign, "SYS_ShowInDesign")
      End Get
      Set(ByVal Value As Boolean)
        BooleanValue(ColumnnNames.SYS_ShowInDesign, "SYS_ShowInDesign") = Value
      End Set
    End Property

    ''' <summary>Force show on APE/LEEP form</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Property SYS_ShowInEvaluation() As Boolean Implements IHaveProjectProperties.SYS_ShowInEvaluation
      Get
        Return BooleanValue(ColumnnNames.SYS_ShowInEvaluation, "SYS_ShowInEvaluation")
      End Get
      Set(ByVal Value As Boolean)
        BooleanValue(ColumnnNames.SYS_ShowInEvaluation, "SYS_ShowInEvaluation") = Value
      End Set
    End Property

    Property SYS_ProjectExtendedProperties() As String Implements pcToolsCore.IHaveProjectProperties.SYS_ProjectExtendedProperties
      Get
        Return StringValue(ColumnnNames.SYS_ProjectExtendedProperties)
      End Get
      Set(value As String)
        StringValue(ColumnnNames.SYS_ProjectExtendedProperties) = value
      End Set
    End Property

    Property SYS_ProjectWGS84_X() As Double Implements pcToolsCore.IHaveProjectProperties.SYS_ProjectWGS84_X
      Get
        Return DoubleValue(ColumnnNames.SYS_ProjectWGS84_X, "SYS_ProjectWGS84_X")
      End Get
      Set(ByVal Value As Double)
        DoubleValue(ColumnnNames.SYS_ProjectWGS84_X, "SYS_ProjectWGS84_X") = Value
      End Set
    End Property

    Property SYS_ProjectWGS84_Y() As Double Implements pcToolsCore.IHaveProjectProperties.SYS_ProjectWGS84_Y
      Get
        Return DoubleValue(ColumnnNames.SYS_ProjectWGS84_Y, "SYS_ProjectWGS84_Y")
      End Get
      Set(ByVal Value As Double)
        DoubleValue(ColumnnNames.SYS_ProjectWGS84_Y, "SYS_ProjectWGS84_Y") = Value
      End Set
    End Property

    Property UID_DefaultCalculateOverlays() As String Implements pcToolsCore.IHaveProjectProperties.UID_DefaultCalculateOverlays
      Get
        Return StringValue("UID_DefaultCalculateOverlays")
      End Get
      Set(ByVal Value As String)
        StringValue("UID_DefaultCalculateOverlays") = Value
      End Set
    End Property

    Property DefaultCalculateOverlays() As Boolean Implements pcToolsCore.IHaveProjectProperties.DefaultCalculateOverlays
      Get
        Return BooleanValue("DefaultCalculateOverlays")
      End Get
      Set(ByVal Value As Boolean)
        BooleanValue("DefaultCalculateOverlays") = Value
      End Set
    End Property

    Public Property DefaultUseAlpha As Boolean Implements pcToolsCore.IHaveProjectProperties.DefaultUseAlpha
      Get
        Return BooleanValue(ColumnnNames.DefaultUseAlpha, "DefaultUseAlpha")
      End Get
      Set(value As Boolean)
        BooleanValue(ColumnnNames.DefaultUseAlpha, "DefaultUseAlpha") = value
      End Set
    End Property

    Public Property DefaultModulusReductionMethod As String Implements pcToolsCore.IHaveProjectProperties.DefaultModulusReductionMethod
      Get
        ' The first read of an empty value stores UseModulusReductionFactors and saves the
        ' project, so this getter can write to the database.
        Dim Answer As String = StringValue(ColumnnNames.UID_ThawModulusReductionMethod, "DefaultModulusReductionMethod")
        If Answer = "" Then
          Answer = StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors
          StringValue(ColumnnNames.UID_ThawModulusReductionMethod, "DefaultModulusReductionMethod") = Answer
          SaveChanges()
        End If
        Return Answer
      End Get
      Set(value As String)
        StringValue(ColumnnNames.UID_ThawModulusReductionMethod, "DefaultModulusReductionMethod") = value
      End Set
    End Property

    Public Property UID_DefaultRigidCriteria As String Implements pcToolsCore.IHaveProjectProperties.UID_DefaultRigidCriteria
      Get
        Return StringValue(ColumnnNames.UID_DefaultRigidCriteria, "UID_DefaultRigidCriteria")
      End Get
      Set(value As String)
        StringValue(ColumnnNames.UID_DefaultRigidCriteria, "UID_DefaultRigidCriteria") = value
      End Set
    End Property


    Public Property UID_DefaultTrafficArea As String Implements pcToolsCore.IHaveProjectProperties.UID_DefaultTrafficArea
      Get
        Return StringValue(ColumnnNames.UID_DefaultTrafficArea, "UID_DefaultTrafficArea")
      End Get
      Set(value As String)
        StringValue(ColumnnNames.UID_DefaultTrafficArea, "UID_DefaultTrafficArea") = value
      End Set
    End Property

    Property UID_DefaultTrafficPattern() As String Implements pcToolsCore.IHaveProjectProperties.UID_DefaultTrafficPattern
      Get
        Return StringValue(ColumnnNames.UID_DefaultTrafficPattern, "UID_DefaultTrafficPattern")
      End Get
      Set(ByVal Value As String)
        StringValue(ColumnnNames.UID_DefaultTrafficPattern, "UID_DefaultTrafficPattern") = Value
      End Set
    End Property

    Private ReadOnly Property UniqueID1 As String Implements IHaveIdentity.UniqueID
      Get
        ' Explicit IHaveIdentity implementation that forwards to the base UniqueID.
        Return UniqueID
      End Get
    End Property

    Public Property UID_ProjectRPSUID As String Implements pcToolsCore.IHaveProjectProperties.UID_ProjectRPSUID
      Get
        Return StringValue(ColumnnNames.UID_ProjectRPSUID, "UID_ProjectRPSUID")
      End Get
      Set(ByVal Value As String)
        StringValue(ColumnnNames.UID_ProjectRPSUID, "UID_ProjectRPSUID") = Value
      End Set
    End Property

#Region "Mission Data"
    ''' <summary>True is using aircraft for 99 runway thickness analyses or mission data</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811")>
    Public Property UseMissionAircraft As Boolean Implements pcToolsCore.IHaveMissionCriticalAircraft.UseMissionAircraft
      Get
        Return BooleanValue(ColumnnNames.UseMissionAircraft, "UseMissionAircraft")
      End Get
      Set(value As Boolean)
        BooleanValue(ColumnnNames.UseMissionAircraft, "UseMissionAircraft") = value
      End Set
    End Property

    ''' <summary>Aircraft for the mission analysis</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property UID_MissionVehicle As String Implements pcToolsCore.IHaveMissionCriticalAircraft.UID_MissionVehicle
      Get
        Return StringValue(ColumnnNames.UID_MissionVehicle, "UID_MissionVehicle")
      End Get
      Set(value As String)
        StringValue(ColumnnNames.UID_MissionVehicle, "UID_MissionVehicle") = value
      End Set
    End Property

    ''' <summary>Metric load in kilograms; uMissionLoad returns in English</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property MissionLoad As Double Implements pcToolsCore.IHaveMissionCriticalAircraft.MissionLoad
      Get
        Return DoubleValue(ColumnnNames.MissionLoad, "MissionLoad")
      End Get
      Set(value As Double)
        DoubleValue(ColumnnNames.MissionLoad, "MissionLoad") = value
      End Set
    End Property

    ''' <summary>Always English; user maintence layer</summary>
    ''' <value>Mission load</value>
    ''' <remarks></remarks>
    Public Property engMissionLoad As Double Implements pcToolsCore.IHaveMissionCriticalAircraft.engMissionLoad
      Get
        ' Converts the stored kilogram load through the pound helper, in both directions.
        Return engPoundAvoirdupois2Kilogram(ColumnnNames.MissionLoad, "engMissionLoad")
      End Get
      Set(value As Double)
        engPoundAvoirdupois2Kilogram(ColumnnNames.MissionLoad, "engMissionLoad") = value
      End Set
    End Property


    ''' <summary>Units based on pavements client profile</summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Property uMissionLoad As Double Implements pcToolsCore.IHaveMissionCriticalAircraft.uMissionLoad
      Get
        ' English-unit users read and write through the eng conversion; all others use the stored
        ' kilogram value.
        Return If(DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser, engMissionLoad, MissionLoad)
      End Get
      Set(value As Double)
        If DirectCast(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
          engMissionLoad = value
        Else
          MissionLoad = value
        End If
      End Set
    End Property

#End Region

#End Region

#Region "Import/export for PCASE to project APE/LEEP/DCP/FWD information"



    Public Function ExportToXMLFile(exportFilePath As String, progress As IProgress(Of Tuple(Of String, Integer)), ByRef failureErrorMessage As String) As Boolean Implements pcToolsCore.ISupportXMLFileImportExport.ExportToXMLFile
      ' Writes one root element carrying the project UID and name. It then writes one section per
      ' non-empty collection in a fixed order: FDRs, APE, LEEP, DCP tests, DCP layer models, FWD
      ' files and FWD tests. Empty collections produce no section.
      Try
        ' FileMode.Create replaces any existing file. An early Return False from a collection
        ' writer still disposes the writer and stream through the Using blocks, which leaves a
        ' partly written file and the collection's own message in failureErrorMessage.
        Using fs As New FileStream(exportFilePath, FileMode.Create)
          Dim xrs As New System.Xml.XmlWriterSettings()
          xrs.Indent = True
          Using writer As XmlWriter = System.Xml.XmlWriter.Create(fs, xrs)
            'Add opening tag and project's UID as an attribute; if this evaluation/project is not the evalaution that gets imported into later, stopfuture readers
            writer.WriteStartElement(EvaluationExportTag)
            writer.WriteAttributeString(EvaluationExportProjectUIDAttribute, UniqueID)
            writer.WriteAttributeString(EvaluationExportProjectNameAttribute, ProjectName)

            'Feature Data Records
            progress.Report(New Tuple(Of String, Integer)("Section Information", 20))
            If FeatureDataRecords.Count > 0 Then
              writer.WriteStartElement(FeatureDataRecordsTag)
              If Not DirectCast(FeatureDataRecords, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'APE Evaluations
            progress.Report(New Tuple(Of String, Integer)("APE Evaluations", 30))
            If APE_Leep.APEEvaluationsCollection.Count > 0 Then
              writer.WriteStartElement(APEEvalsTag)
              If Not DirectCast(APE_Leep.APEEvaluationsCollection, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'LEEP Evaluations
            progress.Report(New Tuple(Of String, Integer)("LEEP Evaluations", 40))
            If APE_Leep.LEEPEvaluationsCollection.Count > 0 Then
              writer.WriteStartElement(LEEPEvalsTag)
              If Not DirectCast(APE_Leep.LEEPEvaluationsCollection, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'Test results
            progress.Report(New Tuple(Of String, Integer)("DCP Tests", 50))
            If DCP.TestEvaluationsCollection.Count > 0 Then
              writer.WriteStartElement(DCPTestsTag)
              If Not DirectCast(DCP.TestEvaluationsCollection, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'DCP layermodels
            progress.Report(New Tuple(Of String, Integer)("DCP Layer Models", 60))
            If DCP.LayerModelEvaluationsCollection.Count > 0 Then
              writer.WriteStartElement(DCPLayerModelsTag)
              If Not DirectCast(DCP.LayerModelEvaluationsCollection, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'FWD Files
            progress.Report(New Tuple(Of String, Integer)("FWD Files", 70))
            If NDTFWD.FilesCollection.Count > 0 Then
              writer.WriteStartElement(FWDFilesTag)
              If Not DirectCast(NDTFWD.FilesCollection, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'FWD tests
            progress.Report(New Tuple(Of String, Integer)("FWD Tests", 80))
            If NDTFWD.TestsCollection.Count > 0 Then
              writer.WriteStartElement(FWDTestsTag)
              If Not DirectCast(NDTFWD.TestsCollection, IReadWriteXML).WriteToXML(writer, failureErrorMessage) Then Return False
              writer.WriteEndElement()
            End If

            'Close export element
            writer.WriteEndElement()
            progress.Report(New Tuple(Of String, Integer)("Closing File", 100))
          End Using
        End Using
        Return True
      Catch ex As Exception
        failureErrorMessage = String.Format("An unexpected error occurred during write: {0}", ex.Message)
        Return False
      End Try
    End Function

    Private Function processTopLevelTag(reader As XmlReader, resultCollection As ICollectXMLReadResults, tagJustRead As String, tagStack As Stack(Of String), ByRef failureErrorMessage As String) As Boolean
      'Process an item within the export tags; the stack should be primedwith the exporttag and should show we are 1 leve "deap" at this point
      If tagStack.Count = 1 And tagStack.Peek() = EvaluationExportTag Then
        'We are now in subelements.  Add the passed element tag to the stack for reading
        tagStack.Push(tagJustRead)
        ' Picks the collection that reads this section. imp stays Nothing only for a tag outside
        ' the seven known ones.
        Dim imp As IReadWriteXML = Nothing
        Select Case tagJustRead
          Case FeatureDataRecordsTag : imp = FeatureDataRecords
          Case APEEvalsTag : imp = DirectCast(APE_Leep.APEEvaluationsCollection, IReadWriteXML)
          Case LEEPEvalsTag : imp = DirectCast(APE_Leep.LEEPEvaluationsCollection, IReadWriteXML)
          Case DCPTestsTag : imp = DirectCast(DCP.TestEvaluationsCollection, IReadWriteXML)
          Case DCPLayerModelsTag : imp = DirectCast(DCP.LayerModelEvaluationsCollection, IReadWriteXML)
          Case FWDFilesTag : imp = DirectCast(NDTFWD.FilesCollection, IReadWriteXML)
          Case FWDTestsTag : imp = DirectCast(NDTFWD.TestsCollection, IReadWriteXML)
        End Select
        If imp Is Nothing Then
          failureErrorMessage = String.Format("Unknown element <{0}>", tagJustRead)
          Return False
        End If
        ' The collection's reader must consume the whole section and leave the reader on its
        ' matching end element, or the import fails. On success the tag is popped, so the stack is
        ' back to the root alone.
        If Not imp.ReadFromXML(reader, resultCollection, failureErrorMessage) Then
          Return False
        Else
          'Check that we ended with the correct tag
          If reader.NodeType <> XmlNodeType.EndElement Or reader.Name <> tagJustRead Then
            failureErrorMessage = String.Format("Unexpected node type or tag encountered after reading {0}: <{1}::{2}>", tagJustRead, reader.NodeType, reader.Name)
            Return False
          End If
          tagStack.Pop()
          Return True
        End If
      Else
        ' A section tag anywhere other than directly inside the root, such as nested inside
        ' another section, is rejected.
        failureErrorMessage = String.Format("Encountered element <{0}> when not expected", tagJustRead)
        Return False
      End If
    End Function
    Public Function ImportFromXMLFile(importFilePath As String, progress As IProgress(Of Tuple(Of String, Integer)), resultCollection As ICollectXMLReadResults, ByRef failureErrorMessage As String, Optional ByVal overwriteExisting As Boolean = True) As Boolean Implements pcToolsCore.ISupportXMLFileImportExport.ImportFromXMLFile
      ' Reads the file node by node, keeping a stack of the known tags that are open. The root
      ' must come first, exactly once, and carry this project's UID. Each section is passed to
      ' processTopLevelTag, and every end element must match the top of the stack.
      Try
        'Open the file
        Using fs As New FileStream(importFilePath, FileMode.Open)
          Dim xrs As New System.Xml.XmlReaderSettings()
          xrs.Async = False
          Using reader As XmlReader = XmlReader.Create(fs, xrs)
            Dim tagStack As New Stack(Of String)
            ' The progress value starts at 1 and rises by 10 for the root and for each section, so
            ' it is only a rough counter.
            Dim progressValue As Integer = 1
            While reader.Read()
              Select Case reader.NodeType
                Case XmlNodeType.Element
                  'Read only "know" elements and tags
                  Select Case reader.Name
                    Case EvaluationExportTag
                      If tagStack.Count = 0 Then
                        'Read the project name; if a match the collection with be empty an we can add the element
                        If reader.GetAttribute(EvaluationExportProjectUIDAttribute) = UniqueID Then
                          ' Only a matching project UID pushes the root. A different UID fails,
                          ' and the message quotes the file's project name when the attribute is
                          ' present.
                          tagStack.Push(EvaluationExportTag)
                          progress.Report(New Tuple(Of String, Integer)("Importing project", progressValue))
                          progressValue += 10
                        Else
                          Dim projectName As String = reader.GetAttribute(EvaluationExportProjectNameAttribute)
                          If Not String.IsNullOrEmpty(projectName) Then
                            failureErrorMessage = String.Format("The file being imported is for a different evaluation ({0}) and cannot be imported into this one", projectName)
                          Else
                            failureErrorMessage = "The file being imported is for a different evaluation and cannot be imported into this one"
                          End If
                          Return False

                        End If
                      Else
                        failureErrorMessage = String.Format("Encountered element <{0}> when not expected", EvaluationExportTag)
                        Return False
                      End If
                    ' Section tags are valid only directly under the root. processTopLevelTag
                    ' checks this and hands the reader to the matching collection.
                    Case FeatureDataRecordsTag, APEEvalsTag, LEEPEvalsTag, DCPLayerModelsTag, DCPTestsTag, FWDFilesTag, FWDTestsTag
                      progress.Report(New Tuple(Of String, Integer)(String.Format("Importing {0}", reader.Name), progressValue))
                      progressValue += 10
                      If Not processTopLevelTag(reader, resultCollection, reader.Name, tagStack, failureErrorMessage) Then Return False
                    Case Else
                      ' Any other element reached by this loop aborts the import.
                      failureErrorMessage = String.Format("Unexpected element {0} encountered in export file", reader.Name)
                      Return False
                  End Select
                ' An end element that arrives with an empty stack makes Peek throw
                ' InvalidOperationException, and the Catch turns that into a failure message.
                Case XmlNodeType.EndElement
                  'Read only "known" elements and tags
                  If reader.Name <> tagStack.Peek() Then
                    failureErrorMessage = String.Format("Unexpected node end element <{0}> encountered", reader.Name)
                    Return False
                  Else
                    tagStack.Pop()
                  End If
                ' Text, whitespace, entity-end and declaration nodes are ignored. Any other node
                ' type matches no Case and has no effect.
                Case XmlNodeType.Text

                Case XmlNodeType.Whitespace

                Case XmlNodeType.SignificantWhitespace

                Case XmlNodeType.EndEntity

                Case XmlNodeType.XmlDeclaration

              End Select
            End While
          End Using
        End Using
        ' Reaching the end of the file returns True, even if no section was read.
        Return True
      Catch ex As Exception
        failureErrorMessage = String.Format("Unexpected error reading file {0}: {1}", importFilePath, ex.Message)
        Return False
      End Try
    End Function


    Public Sub DeleteFDRAndAssociatedEvaluations(fdr As pcToolsCore.IFeatureDataRecord) Implements IAmDaldaraProject.DeleteFDRAndAssociatedEvaluations
      'Delete all evaluation items
      deleteEvaluationsWithFDR(Of pcToolsCore.IAmAnAPEEvaluation)(APE_Leep.APEEvaluationsCollection, fdr)
      deleteEvaluationsWithFDR(Of pcToolsCore.IAmALEEPEvaluation)(APE_Leep.LEEPEvaluationsCollection, fdr)
      deleteEvaluationsWithFDR(Of pc07.IAmADCPLayerModelEvaluation)(DCP.LayerModelEvaluationsCollection, fdr)
      deleteEvaluationsWithFDR(Of pc07.IAmADCPTestEvaluation)(DCP.TestEvaluationsCollection, fdr)
      'Now for the FWD items; find all tests with the fdr uniqueid and delete them
      Dim tbdTests As New List(Of pcToolsCore.IAmAnNDTFWDTest)
      ' FWD tests are linked through UID_NDTTestFDRUniqueID, so they are gathered separately. They
      ' are collected first and deleted afterwards, so the collection is not changed while it is
      ' being enumerated.
      For Each aTest In NDTFWD.TestsCollection
        If aTest.UID_NDTTestFDRUniqueID = fdr.UniqueID Then
          tbdTests.Add(aTest)
        End If
      Next
      For Each delTest In tbdTests
        NDTFWD.TestsCollection.Delete(delTest, True)
      Next

      ' The FDR itself is deleted only after everything that references it, and then the project
      ' is saved.
      Me.FeatureDataRecords.Delete(fdr, True)
      SaveChanges()
    End Sub

    ''' <summary>Delete any evaluation of type EvaluationType in collection with parent UID_EvaluationFDR = fdr.UniqueId</summary>
    ''' <typeparam name="EvaluationType"></typeparam>
    ''' <param name="collection"></param>
    ''' <param name="fdr"></param>
    ''' <remarks></remarks>
    Private Sub deleteEvaluationsWithFDR(Of EvaluationType As pcToolsCore.IAmAnEvaluation)(collection As ICollectItems(Of EvaluationType), fdr As pcToolsCore.IFeatureDataRecord)
      Dim tbd As New List(Of pcToolsCore.IAmAnEvaluation)
      ' Evaluations with no FDR are skipped. Matches are collected first and deleted in a second
      ' pass, so the collection is not changed during its own enumeration.
      For Each anEvaluation As pcToolsCore.IAmAnEvaluation In collection
        If anEvaluation.FDR IsNot Nothing AndAlso anEvaluation.FDR.UniqueID = fdr.UniqueID Then
          tbd.Add(anEvaluation)
        End If
      Next
      For Each delEvaluation In tbd
        collection.Delete(delEvaluation, True)
      Next
    End Sub
#End Region
  End Class
End Namespace
