' Keeps the collection of pavement projects and serves as the data target for an import: it
' creates feature data records (FDRs) and evaluations, sets FDR usage from numeric codes, converts
' imperial values to metric and passes SQL and dataset updates to the owning add-in. Construction
' first makes sure every project has an unassigned FDR. New projects go through CreateNewProject,
' which sets seasons and saves, before design or evaluation defaults from the user profile are
' applied. Evaluation lookups find an existing entry for a section or, when asked, create an FDR,
' then an evaluation, then set the FDR's usage, in that order. One pcMeasurements instance is
' shared by all collections for unit conversion.
Option Explicit On
Imports pcToolsCore
Imports SMS04

Namespace DS
Public Class pcProjects
    Inherits SMS04AddIn.ORMapping.ObjectCollectionWithOWner(Of pcProject, IAmDaldaraProject, pcAddInBase)
    Implements ICollectpcProjects, Import209.IManageDestinationDatabaseData

    Public Sub New(ByVal Owner As ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter, "PCProjects", "UID_ProjectUniqueID", "ProjectName", "", "", "")
        ' This runs as the last step of construction, so each collection instance has checked its
        ' projects before any caller gets it.
        VerifyUnassignedFDRs()
    End Sub

    ''' <summary>
    ''' Gives each project that lacks an unassigned FDR a new one whose location ID is the literal
    ''' "UNASSIGNED", then stores that FDR's ID on the project; projects that already hold an ID are
    ''' skipped, so repeat loads add nothing.
    ''' </summary>
    Private Sub VerifyUnassignedFDRs()
        Using ProjectEnumerator = Me.GetEnumerator
            While ProjectEnumerator.MoveNext
                Dim Project As IAmDaldaraProject = ProjectEnumerator.Current
                If Project.UnAssigned_FDRUniqueID = "" Then
                    Dim FDR As IFeatureDataRecord = Project.FeatureDataRecords.AddNewItem("", True)
                    FDR.UID_LocationUniqueID = "UNASSIGNED"
                    Project.UnAssigned_FDRUniqueID = FDR.UniqueID
                    ' The new record is saved before the project that refers to it by ID.
                    FDR.SaveChanges()
                    Project.SaveChanges()
                End If
            End While
        End Using
    End Sub

#Region "ICollectpcProjects"

    Public ReadOnly Property AtLeastOneProjectExists As Boolean Implements ICollectpcProjects.AtLeastOneProjectExists
        Get
            ' The list is every member sorted by date, so this is True exactly when the collection
            ' has at least one member; an empty collection gives False.
            Return ProjectsForDesignAndEvaluation.ToList.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Looks up the layer type by its UID and returns, through the two ByRef arguments, the default
    ''' moisture percentage and dry weight of that layer type's default material.
    ''' </summary>
    Public Sub GetLayerInfo(ByVal UID_LayerType As String, ByRef DefPercentMoistureContent As Double, ByRef DefDryWeight As Double) Implements Import209.IManageDestinationDatabaseData.GetLayerInfo
        Dim LayerType As pcToolsCore.StaticLibraryTypes.LayerType = pcToolsCore.StaticLibraryTypes.LayerTypes.Item(UID_LayerType)
        DefPercentMoistureContent = LayerType.DefPercentMoistureContent(LayerType.UID_DefaultMaterialType)
        DefDryWeight = LayerType.DefDryWeight(LayerType.UID_DefaultMaterialType)
    End Sub

    ''' <summary>
    ''' All instances share the one converter created when the type is initialised, so the
    ''' conversion functions below keep no per-collection state.
    ''' </summary>
    Public Shared ReadOnly Property Measurements As pcMeasurements
        Get
            Return mMeasurements
        End Get
    End Property

    ''' <summary>
    ''' Each conversion below hands the value and a fixed pair of source and target units to the
    ''' shared converter; the import calls them through the interface to turn imperial source values
    ''' into metric.
    ''' </summary>
    Public Function InchesToMillimeters(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.InchesToMillimeters
        Return Measurements.Length.Convert(SMS04.pcLengthUnits.Inch, SMS04.pcLengthUnits.Millimeter, srcValue)
    End Function

    Public Function FarenheightToCelsius(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.FarenheightToCelsius
        Return Measurements.Temperature.Convert(SMS04.pcTemperatureUnits.Fahrenheit, SMS04.pcTemperatureUnits.Celsius, srcValue)
    End Function

    Public Function mil2MicroM(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.mil2MicroM
        Return Measurements.Length.Convert(SMS04.pcLengthUnits.Mil, SMS04.pcLengthUnits.Micrometer, srcValue)
    End Function
    Public Function PoundForcePerSquareInch2MegaPascal(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.PoundForcePerSquareInch2MegaPascal
        Return Measurements.Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.MegaPascal, srcValue)
    End Function
    Public Function PoundsPerCubicFoot2KilogramsPerCubicMeter(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.PoundsPerCubicFoot2KilogramsPerCubicMeter
        Return Measurements.DryWeight.Convert(SMS04.pcDryWeightUnits.PoundsPerCubicFoot, SMS04.pcDryWeightUnits.KilogramsPerCubicMeter, srcValue)
    End Function
    Public Function PoundsPerCubicInch2KiloPascalsPerMillimeter(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.PoundsPerCubicInch2KiloPascalsPerMillimeter
        Return Measurements.SoilReaction.Convert(SMS04.pcSoilReactionUnits.PoundsPerCubicInch, SMS04.pcSoilReactionUnits.KiloPascalsPerMillimeter, srcValue)
    End Function
    Public Function KiloPascalsPerMillimeter2PoundsPerCubicInch(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.KiloPascalsPerMillimeter2PoundsPerCubicInch
        Return Measurements.SoilReaction.Convert(SMS04.pcSoilReactionUnits.KiloPascalsPerMillimeter, SMS04.pcSoilReactionUnits.PoundsPerCubicInch, srcValue)
    End Function
    Public Function PoundForce2KiloNewton(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.PoundForce2KiloNewton
        Return Measurements.Force.Convert(SMS04.pcForceUnits.PoundForce, SMS04.pcForceUnits.KiloNewton, srcValue)
    End Function
    Public Function PoundAvoirdupois2Kilogram(ByVal srcValue As Double) As Double Implements Import209.IManageDestinationDatabaseData.PoundAvoirdupois2Kilogram
        Return Measurements.Mass.Convert(SMS04.pcMassUnits.PoundAvoirdupois, SMS04.pcMassUnits.Kilogram, srcValue)
    End Function
    ''' <summary>
    ''' Passed straight to the shared FORTRAN routine, with the load transfer argument unchanged.
    ''' </summary>
    Public Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(ByVal LoadTransfer As Double) As Double Implements Import209.IManageDestinationDatabaseData.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER
        Return WelleRia.pcFORTRAN.RTNs.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(LoadTransfer)
    End Function
    ''' <summary>
    ''' Fixed code strings for DCP hammer and soil correlation choices, each a leading number, a
    ''' dash and a label, used by the import as stored values.
    ''' </summary>
    Public ReadOnly Property DCPHammer_Large() As String Implements Import209.IManageDestinationDatabaseData.DCPHammer_Large
        Get
            Return "0 - Large"
        End Get
    End Property
    Public ReadOnly Property DCPHammer_Small() As String Implements Import209.IManageDestinationDatabaseData.DCPHammer_Small
        Get
            Return "1 - Small"
        End Get
    End Property
    Public ReadOnly Property DCPSoilCorrelation_AllSoils() As String Implements Import209.IManageDestinationDatabaseData.DCPSoilCorrelation_AllSoils
        Get
            Return "0 - All Soils"
        End Get
    End Property
    Public ReadOnly Property DCPSoilCorrelation_HeavyClay() As String Implements Import209.IManageDestinationDatabaseData.DCPSoilCorrelation_HeavyClay
        Get
            Return "1 - Heavy Clay"
        End Get
    End Property

    Public ReadOnly Property DCPSoilCorrelation_LeanClay() As String Implements Import209.IManageDestinationDatabaseData.DCPSoilCorrelation_LeanClay
        Get
            Return "2 - Lean Clay"
        End Get
    End Property
    ''' <summary>
    ''' Private but part of the import interface, so it is reached only through that interface; the
    ''' message and exception go to the add-in's error log.
    ''' </summary>
    Private Sub logerror(ByVal message As String, ByVal ex As Exception) Implements Import209.IUpdateDestinationdata.logerror
        Me.pcAddIn.LogEMSError(message, ex)
    End Sub



    ''' <summary>
    ''' Like logerror, reachable only through the interface; the SQL goes unchanged to the data
    ''' adapter.
    ''' </summary>
    Private Function OpenDataset(ByVal sql As String) As DataSet Implements Import209.XMLorSQLData.OpenDataSet
        Return MyBase.DataAdapter.OpenDataset(sql)
    End Function

    Public Function OpenPAVERDataset(ByVal SQL As String) As DataSet Implements Import209.IManageDestinationDatabaseData.OpenPAVERDataset
        Return MyBase.DataAdapter.OpenPAVERDataset(SQL)
    End Function


    ''' <summary>
    ''' Writes the dataset's table back through the add-in, matching rows on the named UID field.
    ''' </summary>
    Public Sub UpdateDestinationData(ByVal DS As DataSet, ByVal TableName As String, ByVal UIDFieldName As String) Implements Import209.IManageDestinationDatabaseData.UpdateDestinationData
        Me.pcAddIn.UpdateDestinationData(DS, TableName, UIDFieldName)
    End Sub

    ''' <summary>
    ''' Builds a starter evaluation project: it is shown in evaluation, dated now and has no frost.
    ''' The freezing season is months 12 to 2, wrapping the year end, and the normal season is
    ''' months 3 to 11. The project is saved once, after the default traffic pattern has been
    ''' attached.
    ''' </summary>
    Public Sub AutoCreateCurrentEvaluationProject(ByVal ErrorLoggingKey As Object) Implements ICollectpcProjects.AutoCreateCurrentEvaluationProject
        Dim p As IAmDaldaraProject = Me.AddNewItem("", True)
        p.ProjectName = "My first evaluation"
        p.SYS_ShowInEvaluation = True
        p.DefaultDate = Now
        p.EvidenceOfFrost = False
        p.SetFreezingSeasonStartMonth(12, ErrorLoggingKey)
        p.SetFreezingSeasonEndMonth(2, ErrorLoggingKey)
        p.SetNormalSeasonStartMonth(3, ErrorLoggingKey)
        p.SetNormalSeasonEndMonth(11, ErrorLoggingKey)

        AddDefaultTrafficPatternToNewProject(p, ErrorLoggingKey)
        p.SaveChanges()
    End Sub

    ''' <summary>
    ''' Reads the "DefaultEvaluationTrafficPattern" preference; when it is Nothing or empty the
    ''' project's traffic is left untouched. Otherwise it copies that one standard pattern read-only
    ''' into the project and makes the first pattern in the project's list the default. No save
    ''' happens here, so callers save the project themselves.
    ''' </summary>
    Private Sub AddDefaultTrafficPatternToNewProject(ByVal p As IAmDaldaraProject, ByVal ErrorLoggingKey As Object)
        Dim DefaultEvaluationTrafficPattern As String = MyBase.DataAdapter.Preference("DefaultEvaluationTrafficPattern")
        If Not String.IsNullOrEmpty(DefaultEvaluationTrafficPattern) Then
            Dim L As New List(Of String)
            L.Add(DefaultEvaluationTrafficPattern)
            p.Traffic.AddStandardTraffic(pcToolsCore.ITrafficPattern.StandardCopyModes.ReadOnlyCopy, L, ErrorLoggingKey)
            Dim TP As pcToolsCore.ITrafficPattern = p.Traffic.Patterns.FirstOrDefault
            If TP IsNot Nothing Then
                p.UID_DefaultTrafficPattern = TP.UniqueID
            End If
        End If
    End Sub

    ''' <summary>
    ''' The add-in is the same object as DataAdapter, taken from it on first access and kept in
    ''' mpcAddIn for later calls.
    ''' </summary>
    Private ReadOnly Property pcAddIn As pcAddIn
        Get
            If mpcAddIn Is Nothing Then
                mpcAddIn = DataAdapter
            End If
            Return mpcAddIn
        End Get
    End Property
    Private mpcAddIn As pcAddIn = Nothing


    ''' <summary>
    ''' Raised only by the SharedEvaluationProject setter, with the new project as sender.
    ''' </summary>
    Public Event SharedEvaluationProjectChanged As ICollectpcProjects.SharedEvaluationProjectChangedEventHandler Implements ICollectpcProjects.SharedEvaluationProjectChanged

#End Region


#Region "Import209"
    ''' <summary>
    ''' Adds an FDR to the project found by ProjectUID through the collection's indexer, links it to
    ''' the section, location name and inspection, and saves it at once. The new FDR's UniqueID is
    ''' returned so the import can refer to it.
    ''' </summary>
    Private Function FDR_Create(ByVal ProjectUID As String, ByVal SUniqueID As String, ByVal PID As String, ByVal INSPUniqueID As String) As String Implements Import209.IManageDestinationDatabaseData.FDR_Create
        Dim FDR As IFeatureDataRecord = Me(ProjectUID).FeatureDataRecords.AddNewItem("", True)
        FDR.UID_LocationUniqueID = SUniqueID
        FDR.LocationName = PID
        FDR.SYS_FDRInspectionUID = INSPUniqueID
        FDR.SaveChanges()
        Return FDR.UniqueID
    End Function

    ''' <summary>
    ''' The same adapter object viewed as the data context; the project factories read the user
    ''' profile from it.
    ''' </summary>
    Private ReadOnly Property DataContext As IAmDaldaraDataContext
        Get
            Return Me.DataAdapter
        End Get
    End Property

    ''' <summary>
    ''' Builds a new section-level FDR row in the caller's table without saving it; the caller owns
    ''' tblExisting and writes it out later. Use, surface and area come from the inspection row when
    ''' one exists. With no matching inspection, the area stays 0 and the category fields stay empty
    ''' strings.
    ''' </summary>
    Private Function AddFeatureDataRecord(ByVal tblExisting As DataTable, ByVal BaseEvaluationUID As String, ByVal SectionUID As String, ByVal PID As String, ByVal INSPUniqueID As String) As String Implements Import209.IManageDestinationDatabaseData.AddFeatureDataRecord
        Dim row As DataRow = tblExisting.NewRow
        ' Run on the new row before any field is set, so columns this method never assigns are
        ' also filled.
        SMS04AddIn.ORMapping.Utilities.PreventNulls(row)
        Dim FeatureLevel As String
        Dim CalcArea As Double = 0.0
        Dim UseCategory As String = ""
        Dim BranchUse As String = ""
        FeatureLevel = "Section"
        Dim SurfaceCategory As String = ""
        Dim InspectedSurface As String = ""
        Dim SurfaceTypeName As String = ""
        Dim BranchUseName As String = ""

        ' The row's FDR ID reuses the inspection ID, and the same value is returned.
        Dim FDRUniqueID As String = INSPUniqueID

        ' Single quotes in the ID are doubled so the value stays inside the SQL string literal;
        ' only the first returned row is read.
        Dim ds As DataSet = DataAdapter.OpenPAVERDataset("Select * From Inspections WHERE UID_INSPUniqueID = '" & Replace(INSPUniqueID, "'", "''") & "'")
        If ds.Tables(0).Rows.Count > 0 Then
            Dim tt As DataRow = ds.Tables(0).Rows(0)
            SurfaceCategory = ApplicationAddIns.AllowNull.StringValue(tt("UID_Surface Category"))
            UseCategory = ApplicationAddIns.AllowNull.StringValue(tt("UID_Use Category"))
            CalcArea = ApplicationAddIns.AllowNull.DoubleValue(tt("SYS_Inspected Area"))
            InspectedSurface = ApplicationAddIns.AllowNull.StringValue(tt("UID_Inspected Surface"))
            BranchUse = ApplicationAddIns.AllowNull.StringValue(tt("UID_Inspected Use"))
        End If

        row("UID_FDRUniqueID") = FDRUniqueID
        row("UID_FDRProjectUniqueID") = BaseEvaluationUID
        row("SYS_FeatureLevel") = FeatureLevel
        row("UID_LocationUniqueID") = SectionUID
        row("LocationName") = PID
        row("SYS_FDRInspectionUID") = INSPUniqueID
        row("AdHoc") = False
        row("SYS_FDRUseCategoryUID") = UseCategory
        row("SYS_FDRTrueArea") = CalcArea
        ' SurfaceTypeName and BranchUseName are never filled above, so both are stored as empty
        ' strings.
        row("SurfaceTypeName") = SurfaceTypeName
        row("BranchUseName") = BranchUseName
        row("SYS_FDRSurfaceTypeUID") = InspectedSurface
        row("SYS_FDRSurfaceCategoryUID") = SurfaceCategory
        row("SYS_FDRBranchUseUID") = BranchUse

        row("SYS_FDRUseCategoryUID") = UseCategory

        tblExisting.Rows.Add(row)
        Return FDRUniqueID
    End Function

    ''' <summary>
    ''' Returns the first evaluation of the given type already listed for the section. If there is
    ''' none and CreateIfMissing is True, it gets or makes the section's FDR, adds the evaluation
    ''' through the add-in and sets the FDR's usage. It returns "" when CreateIfMissing is False or
    ''' no FDR ID comes back.
    ''' </summary>
    Public Function EvaluationUIDfromSectionUID(ByVal WhichType As Evaluation_Test_Types, ByVal SectionUniqueID As String, ByVal EvaluationProject As IAmDaldaraProject, Optional ByVal CreateIfMissing As Boolean = True) As String Implements ICollectpcProjects.EvaluationUIDfromSectionUID
        Dim UID_ProjectUniqueID As String = EvaluationProject.UniqueID
        Dim ListFeature As ApplicationAddIns.ListItemMembers = EvaluationProject.EvaluationsList(WhichType, SectionUniqueID)
        If ListFeature.Count > 0 Then
            Return ListFeature.Item(0).UniqueID
        ElseIf CreateIfMissing Then
            Dim FDRUid As String = EvaluationProject.FeatureDataRecords.FeatureDataRecordUIDfromSectionUID(SectionUniqueID, CreateIfMissing, "")
            If FDRUid = "" Then
                Return ""
            Else
                Dim EBT_Id As String = pcAddIn.AddEvaluationOrTestForFDR(UID_ProjectUniqueID, WhichType, FDRUid)
                ' This passes only the type, so every other setting takes its default: the
                ' project's DesignAirTemp becomes 0, Cr, Cb and the SCI values become 0, the use
                ' becomes RUNWAY/Airfield, the traffic area becomes
                ' "0-A-RunwayEndsPrimaryTaxiways", PCI becomes 100 and frost damage becomes False.
                FeatureDataRecordSetUsage(EvaluationProject, FDRUid, WhichType)
                Return EBT_Id
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Import entry point that resolves the project through the collection's indexer by UID and
    ''' forwards every argument to the overload below.
    ''' </summary>
    Private Sub FeatureDataRecordSetUsage(ByVal ProjectUID As String, ByVal FDRUid As String, ByVal WhichType As pc07.Evaluation_Test_Types, Optional ByVal EvalFrequ As Integer = 0, Optional ByVal RigidOrFlex As String = "", Optional ByVal PavementUse As Integer = 0, Optional ByVal TrafficArea As Integer = 0, Optional ByVal Condition As Integer = 0, Optional ByVal FailureSCI As Double = 0.0, Optional ByVal SCI As Double = 0.0, Optional ByVal Cb As Double = 0.0, Optional ByVal Cr As Double = 0.0, Optional ByVal DesignAirTemp As Double = 0.0, Optional ByVal EvidenceOfFrost As Boolean = False) Implements Import209.IManageDestinationDatabaseData.FeatureDataRecordSetUsage
        FeatureDataRecordSetUsage(Me(ProjectUID), FDRUid, WhichType, EvalFrequ, RigidOrFlex, PavementUse, TrafficArea, Condition, FailureSCI, SCI, Cb, Cr, DesignAirTemp, EvidenceOfFrost)
    End Sub

    ''' <summary>
    ''' Overwrites the project's DesignAirTemp and the FDR's Cr, Cb, SCI, failure SCI, PCI and frost
    ''' flag on every call, even when only defaults were passed. Test-type selection flags are only
    ''' ever set True, never cleared. A Nothing project makes the call do nothing at all.
    ''' </summary>
    Private Sub FeatureDataRecordSetUsage(ByVal EvaluationProject As IAmDaldaraProject, ByVal FDRUid As String, ByVal WhichType As pc07.Evaluation_Test_Types, Optional ByVal EvalFrequ As Integer = 0, Optional ByVal RigidOrFlex As String = "", Optional ByVal PavementUse As Integer = 0, Optional ByVal TrafficArea As Integer = 0, Optional ByVal Condition As Integer = 0, Optional ByVal FailureSCI As Double = 0.0, Optional ByVal SCI As Double = 0.0, Optional ByVal Cb As Double = 0.0, Optional ByVal Cr As Double = 0.0, Optional ByVal DesignAirTemp As Double = 0.0, Optional ByVal EvidenceOfFrost As Boolean = False) Implements ICollectpcProjects.FeatureDataRecordSetUsage
        If (EvaluationProject Is Nothing) Then
            Exit Sub
        Else
            EvaluationProject.DesignAirTemp = DesignAirTemp
            Dim FDR As IFeatureDataRecord = EvaluationProject.FeatureDataRecords(FDRUid)
            FDR.Cr = Cr
            FDR.Cb = Cb
            FDR.SCIOverlay = SCI
            FDR.EvaluationFailureSCI = FailureSCI
            Select Case WhichType
                Case Evaluation_Test_Types.APE
                    FDR.SYS_FDRAPESelected = True
                Case Evaluation_Test_Types.LEEP
                    FDR.SYS_FDRLEEPSelected = True
                    ' Any EvalFrequ other than 2, including the default 0, gives the runways
                    ' frequency.
                    If EvalFrequ = 2 Then
                        FDR.AnalysisLoadFrequency = "2 - Overruns, Taxi, and Aprons"
                    Else
                        FDR.AnalysisLoadFrequency = "10 - Runways"
                    End If
                Case Evaluation_Test_Types.DCPTest
                    FDR.SYS_FDRDCPTestSelected = True
                Case Evaluation_Test_Types.DCPLayerSet
                    FDR.SYS_FDRDCPLayerModelSelected = True
                Case Evaluation_Test_Types.CoreLog
                    FDR.SYS_FDRCoreLogSelected = True
                Case Evaluation_Test_Types.PPD
                    FDR.SYS_FDRPPDSelected = True
                Case Evaluation_Test_Types.NDTFWDTest
                    FDR.SYS_FDRNDTFWDSelected = True
            End Select
            ' An empty RigidOrFlex leaves the surface untouched; any other text besides the two
            ' exact rigid and flexible strings becomes composite with an ACOV surface type.
            If RigidOrFlex <> "" Then
                If RigidOrFlex = "Pavement Type: Rigid" Then
                    FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                    FDR.SYS_FDRSurfaceTypeUID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC.ToString
                ElseIf RigidOrFlex = "Pavement Type: Flexible" Then
                    FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                    FDR.SYS_FDRSurfaceTypeUID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC.ToString
                Else
                    FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Composite
                    FDR.SYS_FDRSurfaceTypeUID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.ACOV.ToString
                End If
            End If
            ' Only codes 0 and 1 set a use; any other code leaves the use unchanged.
            Select Case PavementUse
                Case 0
                    FDR.SYS_FDRUseUID = "RUNWAY"
                    FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.Airfield
                Case 1
                    FDR.SYS_FDRUseUID = "ROADWAY"
                    FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.Roadway_Parking
            End Select
            ' Any PavementUse other than 0 takes the roadway branch. Example: PavementUse 1 with
            ' TrafficArea 2 sets use ROADWAY but leaves the traffic area unchanged, since only 0,
            ' 1 and 4 are handled there.
            If PavementUse = 0 Then
                Select Case TrafficArea
                    Case 0
                        FDR.UID_TrafficArea = "0-A-RunwayEndsPrimaryTaxiways"
                    Case 1
                        FDR.UID_TrafficArea = "1-B-ParkingAreasAprons"
                    Case 2
                        FDR.UID_TrafficArea = "2-C-RnyInsideScndTaxiHanger"
                    Case 3
                        FDR.UID_TrafficArea = "3-D-RnwyEdgesOverruns"
                    Case 4
                        FDR.UID_TrafficArea = "4-S-Shoulders"
                End Select
            Else
                Select Case TrafficArea
                    Case 0
                        FDR.UID_TrafficArea = "0 - area roads"
                    Case 1
                        FDR.UID_TrafficArea = "1 - area parking"
                    Case 4
                        FDR.UID_TrafficArea = "4-S-Shoulders"
                End Select
            End If
            ' Condition 0 gives PCI 100; every other value, for example 1 or 5, gives 40.
            If Condition = 0 Then
                FDR.PCI = 100
            Else
                FDR.PCI = 40
            End If
            FDR.EvidenceOfFrostDamage = EvidenceOfFrost
            FDR.SaveChanges()
            FDR = Nothing
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Refreshes members first so a project added since the last load can be found by its UID, then
    ''' runs the project-based overload.
    ''' </summary>
    Public Function EvaluationUIDfromSectionUID(ByVal WhichType As Evaluation_Test_Types, ByVal SectionUniqueID As String, ByVal EvaluationProjectUID As String, Optional ByVal CreateIfMissing As Boolean = True) As String Implements Import209.IManageDestinationDatabaseData.EvaluationUIDfromSectionUID
        MyBase.RefreshMembers()
        Dim EvaluationProject As IAmDaldaraProject = Me(EvaluationProjectUID)
        Return EvaluationUIDfromSectionUID(WhichType, SectionUniqueID, EvaluationProject, CreateIfMissing)
    End Function

    ''' <summary>
    ''' True when at least one project is shown in evaluation and does not prevent changes; an empty
    ''' collection gives False.
    ''' </summary>
    Public Function allowAdHoc() As Boolean Implements ICollectpcProjects.allowAdHoc
        Using ProjectEnumerator = Me.Members.GetEnumerator
            While ProjectEnumerator.MoveNext
                Dim AProject As IAmDaldaraProject = ProjectEnumerator.Current
                If AProject.SYS_ShowInEvaluation = True AndAlso AProject.PreventChanges = False Then
                    Return True
                End If
            End While
        End Using
        Return False
    End Function


#Region "New projects"
    ''' <summary>
    ''' Creates and saves a design-only project, then copies designer, service, frost and drainage
    ''' settings from the user profile. These later values are not saved here.
    ''' </summary>
    Public Function CreateNewDesignProject(ByVal NewName As String, ByVal newDate As Date, ByVal ErrorLoggingKey As Object) As IHaveDesigns Implements ICollectpcProjects.CreateNewDesignProject
        Dim DesProject As IAmDaldaraProject = CreateNewProject(True, False, NewName, newDate, ErrorLoggingKey)
        DesProject.ProjectDesigner = DataContext.UserProfile.DesignerName
        DesProject.UID_ServiceCode = DataContext.UserProfile.Service
        DesProject.EvidenceOfFrost = DataContext.UserProfile.IncludeFrost
        DesProject.AccountForDrainage = DataContext.UserProfile.IncludeDrainage
        Return DesProject
    End Function

    ''' <summary>
    ''' Creates and saves an evaluation-only project, then applies the profile's overlay, alpha,
    ''' frost, service, rigid criteria, failure SCI, iteration and RMSE settings. After that it
    ''' attaches the default traffic pattern; none of these later changes is saved within this
    ''' method.
    ''' </summary>
    Public Function CreateNewBaseEvaluation(ByVal NewName As String, ByVal newDate As Date, ByVal ErrorLoggingKey As Object) As IAmDaldaraProject Implements ICollectpcProjects.CreateNewBaseEvaluation
        Dim EvalProject As IAmDaldaraProject = CreateNewProject(False, True, NewName, newDate, ErrorLoggingKey)
        EvalProject.DefaultCalculateOverlays = DataContext.UserProfile.CalculateOverlays
        EvalProject.DefaultUseAlpha = DataContext.UserProfile.UseAlpha

        EvalProject.EvidenceOfFrost = DataContext.UserProfile.IncludeFrost
        EvalProject.UID_ServiceCode = DataContext.UserProfile.DefaultEvaluationService
        EvalProject.UID_DefaultRigidCriteria = DataContext.UserProfile.RigidCriteria
        EvalProject.DefaultFailureSCI = DataContext.UserProfile.RigidFailure
        EvalProject.MaxIterations = DataContext.UserProfile.MaxIterations
        EvalProject.RMSEBasinPercent = DataContext.UserProfile.RMSEBasin
        EvalProject.RMSEModulusValuesPercent = DataContext.UserProfile.RMSEModulus
        EvalProject.SYS_RMSELimits = DataContext.UserProfile.RMSELimits
        EvalProject.DefaultModulusReductionMethod = DataContext.UserProfile.ModulusReduction
        AddDefaultTrafficPatternToNewProject(EvalProject, ErrorLoggingKey)


        Return EvalProject
    End Function

    ''' <summary>
    ''' Shared first step of both factories: it adds the named project, sets the date and the design
    ''' and evaluation visibility flags, turns frost off and sets seasons to months 12 to 2 and 3 to
    ''' 11. It then saves before returning.
    ''' </summary>
    Private Function CreateNewProject(ByVal IsDesign As Boolean, ByVal IsEvaluation As Boolean, ByVal NewName As String, ByVal newDate As Date, ByVal ErrorLoggingKey As Object) As IAmDaldaraProject
        Dim p As IAmDaldaraProject = Me.AddNewItem(NewName, True)
        p.DefaultDate = newDate
        p.SYS_ShowInDesign = IsDesign
        p.SYS_ShowInEvaluation = IsEvaluation
        p.EvidenceOfFrost = False
        p.SetFreezingSeasonStartMonth(12, ErrorLoggingKey)
        p.SetFreezingSeasonEndMonth(2, ErrorLoggingKey)
        p.SetNormalSeasonStartMonth(3, ErrorLoggingKey)
        p.SetNormalSeasonEndMonth(11, ErrorLoggingKey)
        p.SaveChanges()
        Return p
    End Function
#End Region

    ''' <summary>
    ''' Unlike the two filtered lists below, this returns every member whatever its visibility
    ''' flags.
    ''' </summary>
    Public ReadOnly Property ProjectsForDesignAndEvaluation As IEnumerable(Of IAmDaldaraProject) Implements ICollectpcProjects.ProjectsForDesignAndEvaluation
        Get
            Return ByDateDescending(Me.Members)
        End Get
    End Property

    ''' <summary>
    ''' The flag filters below copy matching members into a new list, so later changes to the
    ''' collection do not alter a list already returned.
    ''' </summary>
    Private ReadOnly Property ProjectsForDesign As IEnumerable(Of IAmDaldaraProject) Implements ICollectpcProjects.ProjectsForDesign
        Get
            Dim L As New List(Of IAmDaldaraProject)
            Using ProjectEnumerator = Me.Members.GetEnumerator
                While ProjectEnumerator.MoveNext
                    Dim p As IAmDaldaraProject = ProjectEnumerator.Current
                    If p.SYS_ShowInDesign Then
                        L.Add(p)
                    End If
                End While
            End Using
            Return ByDateDescending(L)
        End Get
    End Property

    Private ReadOnly Property ProjectsForEvaluation As IEnumerable(Of IAmDaldaraProject) Implements ICollectpcProjects.ProjectsForEvaluation
        Get
            Dim L As New List(Of IAmDaldaraProject)
            Using ProjectEnumerator = Me.Members.GetEnumerator
                While ProjectEnumerator.MoveNext
                    Dim p As IAmDaldaraProject = ProjectEnumerator.Current
                    If p.SYS_ShowInEvaluation Then
                        L.Add(p)
                    End If
                End While
            End Using
            Return ByDateDescending(L)
        End Get
    End Property

    ''' <summary>
    ''' Setting the same object again raises nothing; a different object, including Nothing, is
    ''' stored and then announced through SharedEvaluationProjectChanged.
    ''' </summary>
    Public Property SharedEvaluationProject As IAmDaldaraProject Implements ICollectpcProjects.SharedEvaluationProject
        Get
            Return _SharedEvaluationProject
        End Get
        Set(value As IAmDaldaraProject)
            If value IsNot _SharedEvaluationProject Then
                _SharedEvaluationProject = value
                RaiseEvent SharedEvaluationProjectChanged(value, Nothing)
            End If
        End Set
    End Property

    Private _SharedEvaluationProject As IAmDaldaraProject

    ''' <summary>
    ''' Newest DefaultDate comes first, and the result is materialised with ToList, so it is a
    ''' snapshot of the projects at the time of the call.
    ''' </summary>
    Private Function ByDateDescending(ByVal L As IEnumerable(Of IAmDaldaraProject)) As IEnumerable(Of IAmDaldaraProject)
        Return (From p In L Order By p.DefaultDate Descending Select p).ToList
    End Function

    ''' <summary>
    ''' Created once for the whole type and returned by the shared Measurements property.
    ''' </summary>
    Shared mMeasurements As pcMeasurements = New pcMeasurements

End Class
End Namespace
