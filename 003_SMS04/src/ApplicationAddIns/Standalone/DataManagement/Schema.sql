-- The program's database schema, in the SQL Server dialect: every table and column that the host,
-- the add-in data managers and the add-in read or write. StandaloneAddInDataManagerDatabase.CreateDatabase
-- runs it on a new database; GO separates the batches. Keys are the code's UID fields.

-- The host inventory and its system tables.
CREATE TABLE [Network] (
    [UID_NUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Comments] NVARCHAR(MAX),
    [NetworkID] NVARCHAR(MAX),
    [Name] NVARCHAR(MAX),
    [UID_NENUniqueID] NVARCHAR(255)
);

CREATE TABLE [Branch] (
    [SYS_Area] FLOAT,
    [SYS_Area Adjustment] FLOAT,
    [Comments] NVARCHAR(MAX),
    [UID_BUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_BNUniqueID] NVARCHAR(255),
    [UID_BUse] NVARCHAR(255),
    [UID_BEBUniqueID] NVARCHAR(255),
    [Name] NVARCHAR(MAX),
    [BranchID] NVARCHAR(MAX),
    [Sections] NVARCHAR(MAX),
    [_Area] NVARCHAR(MAX)
);

CREATE TABLE [Section] (
    [UID_SUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_SBUniqueID] NVARCHAR(255),
    [SectionID] NVARCHAR(MAX),
    [UID_SESUniqueID] NVARCHAR(255),
    [UID_SSurface] NVARCHAR(255),
    [SurfaceCategory] NVARCHAR(MAX),
    [Const_Date] DATETIME,
    [UID_LastMajorWorkDate] NVARCHAR(255),
    [UID_LastGlobalWorkDate] NVARCHAR(255),
    [UID_LastLocalWorkDate] NVARCHAR(255),
    [UID_LastDistressInsp] NVARCHAR(255),
    [From] NVARCHAR(MAX),
    [To] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [UID_SZone] NVARCHAR(255),
    [UID_SCategory] NVARCHAR(255),
    [Grade] NVARCHAR(MAX),
    [UID_SRank] NVARCHAR(255),
    [UID_SShoulder] NVARCHAR(255),
    [UID_SStreet_Type] NVARCHAR(255),
    [Lanes] NVARCHAR(MAX),
    [Slabs] NVARCHAR(MAX),
    [SYS_Joint_Len] FLOAT,
    [SYS_Length] FLOAT,
    [SYS_Width] FLOAT,
    [SYS_Area Adjustment] FLOAT,
    [SYS_Slab_Leng] FLOAT,
    [SYS_Slab_Width] FLOAT,
    [UID_SCATCDUniqueID] NVARCHAR(255),
    [UID_SFACILITYUniqueID] NVARCHAR(255),
    [_Area] NVARCHAR(MAX),
    [_Linear] NVARCHAR(MAX),
    [SYS_Area] FLOAT
);

CREATE TABLE [Network-History] (
    [UID_Network-HistoryID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_NHNUNIQUEID] NVARCHAR(255),
    [Comments] NVARCHAR(MAX)
);

CREATE TABLE [Network-Extension] (
    [UID_NENUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY
);

CREATE TABLE [Branch-History] (
    [UID_Branch-HistoryID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_BHNUNIQUEID] NVARCHAR(255),
    [UID_BHBUNIQUEID] NVARCHAR(255),
    [UID_BNetworkHistoryUID] NVARCHAR(255),
    [UID_BUse] NVARCHAR(255),
    [Sections] NVARCHAR(MAX),
    [SYS_Area] FLOAT,
    [SYS_Area Adjustment] FLOAT,
    [Comments] NVARCHAR(MAX)
);

CREATE TABLE [Branch-Extension] (
    [UID_BEBUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY
);

CREATE TABLE [Section-History] (
    [UID_Section-HistoryID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_SHSUNIQUEID] NVARCHAR(255),
    [UID_SHBUNIQUEID] NVARCHAR(255),
    [UID_SBranchHistoryUID] NVARCHAR(255),
    [From] NVARCHAR(MAX),
    [To] NVARCHAR(MAX),
    [Slabs] NVARCHAR(MAX),
    [Grade] NVARCHAR(MAX),
    [Lanes] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [UID_SZone] NVARCHAR(255),
    [UID_SCategory] NVARCHAR(255),
    [UID_SShoulder] NVARCHAR(255),
    [UID_SStreet_Type] NVARCHAR(255),
    [UID_SRank] NVARCHAR(255),
    [SYS_Length] FLOAT,
    [SYS_Width] FLOAT,
    [SYS_Area Adjustment] FLOAT,
    [SYS_Slab_Width] FLOAT,
    [SYS_Slab_Leng] FLOAT,
    [SYS_Joint_Len] FLOAT
);

CREATE TABLE [Section-Extension] (
    [UID_SESUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY
);

CREATE TABLE [Family Assignment] (
    [UID_FAUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_FASUniqueID] NVARCHAR(255),
    [UID_FAFAMUniqueID] NVARCHAR(255),
    [UID_FAFTUniqueID] NVARCHAR(255)
);

CREATE TABLE [Inspections] (
    [UID_INSPUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_INSPSUniqueID] NVARCHAR(255),
    [DATE] DATETIME,
    [Comments] NVARCHAR(MAX),
    [SAMPLES] NVARCHAR(MAX),
    [SYS_SURVEYED] BIT,
    [SYS_Dirty] BIT,
    [Source] NVARCHAR(MAX),
    [Inspector] NVARCHAR(MAX),
    [Details] NVARCHAR(MAX),
    [SYS_ConstructionInspection] BIT,
    [SYS_DistressInspection] BIT,
    [SYS_OtherCondInspection] BIT,
    [SYS_DataIsMissing] BIT,
    [SYS_Flag1] BIT,
    [SYS_Flag2] BIT,
    [SYS_Flag3] BIT,
    [SYS_Flag4] BIT,
    [SYS_HasLoadDefect] BIT,
    [UID_HistoryUniqueID] NVARCHAR(255),
    [SYS_Inspected Area] FLOAT,
    [Inspected Slabs] NVARCHAR(MAX),
    [Inspected Const Date] NVARCHAR(MAX),
    [UID_Inspected Surface] NVARCHAR(255),
    [UID_Inspected Use] NVARCHAR(255),
    [UID_Surface Category] NVARCHAR(255),
    [UID_Use Category] NVARCHAR(255),
    [Pavement Type] NVARCHAR(MAX),
    [Distress Count] INT,
    [InventoryHistory] NVARCHAR(MAX)
);

CREATE TABLE [Conditions] (
    [UID_CUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_CINSPUniqueID] NVARCHAR(255),
    [Source] NVARCHAR(MAX),
    [UID_CSUniqueID] NVARCHAR(255),
    [Other] NVARCHAR(MAX),
    [Climate/Durability] NVARCHAR(MAX),
    [Pct Load] FLOAT,
    [UID_CMeasureUniqueID] NVARCHAR(255),
    [TextValue] NVARCHAR(MAX),
    [SYS_Latest] BIT,
    [Condition] FLOAT,
    [Pct] NVARCHAR(MAX)
);

CREATE TABLE [Measures] (
    [UID_MeasureUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [IsDistress] NVARCHAR(MAX),
    [IsNumeric] NVARCHAR(MAX),
    [SYS_Selected] BIT
);

CREATE TABLE [Distress Codes] (
    [Distress Code] INT NOT NULL PRIMARY KEY,
    [Short Description] NVARCHAR(MAX),
    [UID_Domain Unit] NVARCHAR(255),
    [UID_SurfaceCategory] NVARCHAR(255),
    [UID_UseCategory] NVARCHAR(255)
);

CREATE TABLE [Measure Categories] (
    [UID_MCUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_MCMeasureUniqueId] NVARCHAR(255),
    [LowValue] FLOAT,
    [HighValue] FLOAT,
    [SYS_Color] INT,
    [SYS_GraphColor] INT,
    [SYS_Sort Order] NVARCHAR(MAX),
    [Name] NVARCHAR(MAX)
);

CREATE TABLE [Surface Type] (
    [UID_SurfaceUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Surface] NVARCHAR(MAX),
    [DESCRIBE] NVARCHAR(MAX),
    [Uses Slabs] NVARCHAR(MAX),
    [Surface Category] NVARCHAR(MAX)
);

CREATE TABLE [Branch Use] (
    [UID_USEUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Use] NVARCHAR(MAX),
    [Description] NVARCHAR(MAX),
    [UID_UseUCUniqueID] NVARCHAR(255),
    [UID_UseUPUniqueID] NVARCHAR(255)
);

-- The surface types and branch uses that the code names (LayerTypes' IDs and descriptions, the use IDs it
-- tests), in the categories it reads: the choices for ad-hoc sections and a section's properties.
INSERT INTO [Surface Type] ([UID_SurfaceUniqueID], [Surface], [DESCRIBE], [Surface Category]) VALUES
    ('AC', 'AC', 'Asphalt Concrete', 'Flexible'), ('PCC', 'PCC', 'Portland Cement Concrete', 'Rigid'), ('UNS', 'UNS', 'Unsurfaced', 'Unsurfaced');
INSERT INTO [Branch Use] ([UID_USEUniqueID], [Use], [UID_UseUCUniqueID]) VALUES
    ('RUNWAY', 'RUNWAY', 'Airfield'), ('TAXIWAY', 'TAXIWAY', 'Airfield'), ('APRON', 'APRON', 'Airfield'),
    ('ROADWAY', 'ROADWAY', 'Roadway/Parking'), ('PARKING', 'PARKING', 'Roadway/Parking');

CREATE TABLE [Extrapolated Distress] (
    [Distress] INT,
    [Severity] NVARCHAR(MAX),
    [UID_EDUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_EDINSPUniqueID] NVARCHAR(255),
    [UID_EDMeasureUniqueID] NVARCHAR(255),
    [SYS_Quantity] FLOAT,
    [SYS_QuantityUnits] FLOAT,
    [AuxReal1] NVARCHAR(MAX),
    [AuxReal2] NVARCHAR(MAX),
    [AuxReal3] NVARCHAR(MAX),
    [AuxReal4] NVARCHAR(MAX),
    [AuxInt1] NVARCHAR(MAX),
    [AuxInt2] NVARCHAR(MAX),
    [AuxStr] NVARCHAR(MAX)
);

CREATE TABLE [Work History] (
    [UID_WHUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_WTSUNIQUEID] NVARCHAR(255),
    [Work] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [DATE] DATETIME,
    [PROJECT] NVARCHAR(MAX),
    [PHASE] NVARCHAR(MAX),
    [UID_WTActUniqueID] NVARCHAR(255),
    [UID_WHINSPUniqueID] NVARCHAR(255),
    [SYS_QUANTITY] FLOAT,
    [COST] NVARCHAR(MAX),
    [UID_WTMATUniqueID] NVARCHAR(255),
    [SYS_THICKNESS] FLOAT,
    [Major MR] BIT,
    [SYS_BackCalculated] NVARCHAR(MAX)
);

CREATE TABLE [Activities] (
    [UID_ACTUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [Code] NVARCHAR(MAX),
    [UID_Domain Units] NVARCHAR(255),
    [Application Interval] NVARCHAR(MAX),
    [Delta X] NVARCHAR(MAX),
    [SYS_Activity Type] NVARCHAR(MAX),
    [Changes Surface] NVARCHAR(MAX),
    [SYS_BackCalculated] NVARCHAR(MAX)
);

CREATE TABLE [Materials] (
    [UID_MATUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Description] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [Item] NVARCHAR(MAX),
    [SYS_Sort Order] NVARCHAR(MAX)
);

CREATE TABLE [CATCD] (
    [UID_CATCDUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [CATCD] NVARCHAR(MAX),
    [Long title] NVARCHAR(MAX),
    [UID_CATCDFACUniqueID] NVARCHAR(255),
    [SYS_CATCDType] NVARCHAR(MAX)
);

CREATE TABLE [UserDefinedFieldCache] (
    [UID_UFPUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_UFUniqueID] NVARCHAR(255),
    [Level] NVARCHAR(MAX),
    [SYS_Field_Name] NVARCHAR(MAX),
    [SYS_IsTable] BIT,
    [SYS_UDFDecimalDigits] NVARCHAR(MAX),
    [SYS_UDFListFields] NVARCHAR(MAX),
    [SYS_UDFType] NVARCHAR(MAX),
    [User_Name] NVARCHAR(MAX),
    [User_Width] NVARCHAR(MAX)
);

CREATE TABLE [Report_Sect_LinSeg] (
    [UID_SectionUniqueID] NVARCHAR(255),
    [RPSUID] NVARCHAR(MAX),
    [Site Name] NVARCHAR(MAX)
);

-- Add-in records and preferences.
CREATE TABLE [EMSAddInData] (
    [UID_EMSAddInData] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_Addin] NVARCHAR(255),
    [UID_AddInSite] NVARCHAR(255),
    [UID_AddInClassName] NVARCHAR(255),
    [UID_Owner_1] NVARCHAR(255),
    [UID_Owner_2] NVARCHAR(255),
    [UID_Owner_3] NVARCHAR(255),
    [UID_Owner_4] NVARCHAR(255),
    [AddInData] NVARCHAR(MAX)
);

CREATE TABLE [EMSAddInSystemTableData] (
    [UID_EMSAddInSTData] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_STAddin] NVARCHAR(255),
    [UID_AddInSTClassName] NVARCHAR(255),
    [UID_STOwner_1] NVARCHAR(255),
    [UID_STOwner_2] NVARCHAR(255),
    [UID_STOwner_3] NVARCHAR(255),
    [UID_STOwner_4] NVARCHAR(255),
    [STAddInData] NVARCHAR(MAX)
);

CREATE TABLE [ConfigurationPreferences] (
    [UID_CPUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [Value] NVARCHAR(MAX)
);

-- The add-in's projects, evaluations, designs, tests and traffic.
CREATE TABLE [PCProjects] (
    [UID_ProjectUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [SYS_ProjectExtendedProperties] NVARCHAR(MAX),
    [DefaultDepthOfFrost] FLOAT,
    [DesignAirTemp] FLOAT,
    [DesignPavTemp] FLOAT,
    [ModulusLimitTolerancePercent] FLOAT,
    [SYS_ProjectWGS84_X] FLOAT,
    [SYS_ProjectWGS84_Y] FLOAT,
    [UID_ProjectLocationUniqueID] NVARCHAR(255),
    [ProjectName] NVARCHAR(MAX),
    [ProjectComments] NVARCHAR(MAX),
    [UID_Service] NVARCHAR(255),
    [SYS_ShowInDesign] BIT,
    [SYS_ShowInEvaluation] BIT,
    [SYS_ProjectType] NVARCHAR(MAX),
    [PreventChanges] BIT,
    [DefaultDate] DATETIME,
    [SYS_SelectedFrostInfo] NVARCHAR(MAX),
    [SYS_SelectedDrainageInfo] NVARCHAR(MAX),
    [ProjectLocation] NVARCHAR(MAX),
    [ProjectDesigner] NVARCHAR(MAX),
    [EvidenceOfFrost] BIT,
    [UID_AnalysisFrostCityCountyUniqueID] NVARCHAR(255),
    [UID_AnalysisFrostStationUniqueID] NVARCHAR(255),
    [AccountForDrainage] BIT,
    [UID_AnalysisDrainageStateCountryUniqueID] NVARCHAR(255),
    [UID_AnalysisDrainageStationUniqueID] NVARCHAR(255),
    [SYS_FrostDataSummary] NVARCHAR(MAX),
    [SYS_DrainageSummary] NVARCHAR(MAX),
    [UnAssigned_FDRUniqueID] NVARCHAR(255),
    [DesignStormIndex] FLOAT,
    [MaxIterations] INT,
    [RMSEBasinPercent] FLOAT,
    [RMSEModulusValuesPercent] FLOAT,
    [SeasonThawStart] NVARCHAR(MAX),
    [SeasonThawStop] NVARCHAR(MAX),
    [SeasonNormalStart] NVARCHAR(MAX),
    [SeasonNormalStop] NVARCHAR(MAX),
    [DefaultFailureSCI] FLOAT,
    [UID_DefaultPavementUse] NVARCHAR(255),
    [UID_DefaultTrafficPattern] NVARCHAR(255),
    [UID_DefaultTrafficArea] NVARCHAR(255),
    [UID_DefaultRigidCriteria] NVARCHAR(255),
    [UID_DefaultCalculateOverlays] NVARCHAR(255),
    [DefaultCalculateOverlays] BIT,
    [DefaultUseAlpha] BIT,
    [UID_ThawModulusReductionMethod] NVARCHAR(255),
    [UID_ProjectRPSUID] NVARCHAR(255),
    [SYS_RMSELimits] NVARCHAR(MAX),
    [SYS_UseRMSE] BIT,
    [UID_MissionVehicle] NVARCHAR(255),
    [MissionLoad] FLOAT,
    [UseMissionAircraft] BIT
);

CREATE TABLE [FeatureDataRecords] (
    [UID_FDRUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_FDRProjectUniqueID] NVARCHAR(255),
    [LocationName] NVARCHAR(MAX),
    [AdHoc] BIT,
    [SYS_FeatureLevel] NVARCHAR(MAX),
    [UID_LocationUniqueID] NVARCHAR(255),
    [SYS_FDRWGS84_X] FLOAT,
    [SYS_FDRWGS84_Y] FLOAT,
    [SYS_FDRLEEPSelected] BIT,
    [SYS_FDRAPESelected] BIT,
    [SYS_FDRCoreLogSelected] BIT,
    [SYS_FDRPPDSelected] BIT,
    [SYS_FDRDCPTestSelected] BIT,
    [SYS_FDRDCPLayerModelSelected] BIT,
    [SYS_FDRNDTFWDSelected] BIT,
    [SYS_FDROtherTestsSelected] BIT,
    [SYS_FDRInspectionUID] NVARCHAR(MAX),
    [SYS_FDRExtendedProperties] NVARCHAR(MAX),
    [SYS_FDRTrueArea] FLOAT,
    [SYS_FDRUseCategoryUID] NVARCHAR(MAX),
    [SYS_FDRSurfaceCategoryUID] NVARCHAR(MAX),
    [SYS_FDRBranchUseUID] NVARCHAR(MAX),
    [SYS_FDRSurfaceTypeUID] NVARCHAR(MAX),
    [SurfaceTypeName] NVARCHAR(MAX),
    [BranchUseName] NVARCHAR(MAX),
    [ConditionValue] FLOAT,
    [PercentLoad] FLOAT,
    [Area] FLOAT,
    [Length] FLOAT,
    [Width] FLOAT,
    [SYS_WorkFlowStep1] INT,
    [SYS_WorkFlowStep2] INT,
    [SYS_WorkFlowStep3] INT,
    [SYS_WorkFlowStep4] INT,
    [SYS_WorkFlowStep5] INT,
    [SYS_WorkFlowStep6] INT,
    [SYS_FDRPCIConditionData] NVARCHAR(MAX),
    [SYS_FDRStructureCategoryUID] NVARCHAR(MAX),
    [UID_TrafficArea] NVARCHAR(255),
    [UID_SubgradeCategory] NVARCHAR(255),
    [PCI] FLOAT,
    [PCICategory] NVARCHAR(MAX),
    [LoadDistress] FLOAT,
    [UID_FDRTrafficPattern] NVARCHAR(255),
    [UID_FDRTrafficControlling] NVARCHAR(255),
    [SCIOverlay] FLOAT,
    [Cb] FLOAT,
    [Cr] FLOAT,
    [SCIEvaluation] FLOAT,
    [EvidenceOfFrostDamage] BIT,
    [AnalysisLoadFrequency] NVARCHAR(MAX)
);

CREATE TABLE [Evaluation] (
    [UID_Evaluation] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_EvaluationProject] NVARCHAR(255),
    [UID_EvaluationFDR] NVARCHAR(255),
    [Comments] NVARCHAR(MAX),
    [XMLtabularData] NVARCHAR(MAX),
    [UID_Final] NVARCHAR(255),
    [Evaluation Date] DATETIME,
    [SYS_EvaluationType] NVARCHAR(MAX),
    [TestDate] NVARCHAR(MAX),
    [Name] NVARCHAR(MAX),
    [SYS_TestType] NVARCHAR(MAX),
    [FileName] NVARCHAR(MAX),
    [LoadPlateRadius] FLOAT,
    [DrainageCalculatedLayerThickness] FLOAT,
    [UID_DesignType] NVARCHAR(255),
    [CalcFactRigidOverlayCb] FLOAT,
    [CalcFactRigidOverlayCr] FLOAT,
    [DesignStormIndex] FLOAT,
    [DrainageLayerThickness] FLOAT,
    [DrainageMinimumThickness] FLOAT,
    [EffectiveK] FLOAT,
    [EffectivePorosity] FLOAT,
    [EnableDrainagePathCalculations] INT,
    [FrostEffectiveK] FLOAT,
    [InfiltrationCoefficient] FLOAT,
    [Information] NVARCHAR(MAX),
    [LengthOfDrainagePath] FLOAT,
    [LengthOfSlope] FLOAT,
    [LengthofTransverseSlope] FLOAT,
    [PercentLongitudinalSlope] FLOAT,
    [PercentSlopeOfDrainagePath] FLOAT,
    [PercentTransverseSlope] FLOAT,
    [PermeabilityOfDrainageMaterial] FLOAT,
    [Recalculate] BIT,
    [ReducedSubgradeEffectiveK] FLOAT,
    [SYS_AirfieldDesignType] NVARCHAR(MAX),
    [StructuralConditionIndex] FLOAT,
    [TimeFor85PercentDrainage] FLOAT,
    [UID_DSGNSSVUniqueID] NVARCHAR(255),
    [UID_DesignOverlayType] NVARCHAR(255),
    [UID_SEASNSETUniqueID] NVARCHAR(255),
    [WanderWidth] FLOAT,
    [Data] NVARCHAR(MAX),
    [HiddenDrops] NVARCHAR(MAX),
    [SoftwareVersion] FLOAT,
    [TestName] NVARCHAR(MAX),
    [TestType] NVARCHAR(MAX)
);

CREATE TABLE [Evaluation_LayerSet] (
    [UID_LayerSet] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [UID_LayerSetEvaluation] NVARCHAR(255),
    [Comments] NVARCHAR(MAX),
    [UID_LayersetProject] NVARCHAR(255),
    [XMLtabularData] NVARCHAR(MAX),
    [SYS_ControllingTrafficData] NVARCHAR(MAX),
    [UID_SurfaceTypeCategory] NVARCHAR(255),
    [UID_SurfaceType] NVARCHAR(255),
    [UID_TrafficMode] NVARCHAR(255),
    [UID_ControllingVehicle] NVARCHAR(255),
    [UID_TrafficArea] NVARCHAR(255),
    [UID_PavementUse] NVARCHAR(255),
    [UID_PavementUseCategory] NVARCHAR(255),
    [UID_FrostStateOrCountry] NVARCHAR(255),
    [UID_FrostWeatherStation] NVARCHAR(255),
    [UID_RigidCriteria] NVARCHAR(255),
    [UID_TrafficPattern] NVARCHAR(255),
    [LoadDistress] FLOAT,
    [CalculateOverlays] BIT,
    [UseAlpha] BIT,
    [PCCOVFlexStrength] FLOAT,
    [PCCOVModulus] FLOAT,
    [RMSEDeflectionBasin] FLOAT,
    [RMSEModulusValues] FLOAT,
    [ThawSeasonStart] NVARCHAR(MAX),
    [ThawSeasonEnd] NVARCHAR(MAX),
    [DefaultDepthOfFrost] FLOAT,
    [UID_ControllingLayer] NVARCHAR(255),
    [UID_FrostControllingLayer] NVARCHAR(255),
    [SYS_RMSELimits] NVARCHAR(MAX),
    [UserDefinedDepthOfFrost] BIT,
    [UserDefinedThawWeakenedSeason] BIT,
    [LoadPercent] FLOAT,
    [PavementConditionIndex] NVARCHAR(MAX),
    [PassesPercent] FLOAT,
    [SYS_DrainageSummary] NVARCHAR(MAX),
    [SYS_FrostDataSummary] NVARCHAR(MAX),
    [Thickness] FLOAT,
    [Modulus] FLOAT,
    [AGL] FLOAT,
    [EvaluationLoad] FLOAT,
    [EvaluationPasses] FLOAT,
    [DryWeight] FLOAT,
    [FlexStrength] FLOAT,
    [Frost_AGL] FLOAT,
    [SYS_Dirty] BIT,
    [ConditionPCI] NVARCHAR(MAX),
    [LowVolumeScreens] NVARCHAR(MAX),
    [FailureSCI] FLOAT,
    [DesignAirTemp] FLOAT,
    [DesignPavTemp] FLOAT,
    [UID_NDTBasin] NVARCHAR(255),
    [AverageETemp] FLOAT,
    [AvgDepthOfBedrock] FLOAT,
    [MinDepthOfBedrock] FLOAT,
    [MaxDepthOfBedrock] FLOAT,
    [UseNDT] BIT,
    [UseAverageETemp] BIT,
    [Mean5Day] FLOAT,
    [MaxIterationsIn] INT,
    [JointDeflectionRatio] FLOAT,
    [BCLoadFrequency] FLOAT,
    [ACCriteria] INT,
    [Identifier] NVARCHAR(MAX),
    [Method] NVARCHAR(MAX),
    [SortIndex] INT,
    [UID_ACCriteriaID] NVARCHAR(255),
    [Source] NVARCHAR(MAX),
    [StartingDepth] FLOAT,
    [UID_PredominateTest] NVARCHAR(255),
    [PavementTypeCode] INT,
    [PavementType] NVARCHAR(MAX),
    [UseMissionAircraft] BIT,
    [UID_MissionVehicle] NVARCHAR(255),
    [MissionLoad] FLOAT,
    [MissionACN] FLOAT,
    [UID_CBRCalculationOption] NVARCHAR(255),
    [UID_KCalculationOption] NVARCHAR(255),
    [UID_LECalculationOption] NVARCHAR(255),
    [UID_VehicleCalculationOption] NVARCHAR(255),
    [SYS_CalculationResultInformation] NVARCHAR(MAX),
    [UID_ThawModulusReductionMethod] NVARCHAR(255),
    [SYS_UseRMSE] BIT,
    [HistoryMaxIterationsIn] INT,
    [HistoryRMSEDeflectionBasin] FLOAT,
    [HistoryRMSEModulusValues] FLOAT,
    [SYS_HistoryRMSELimits] NVARCHAR(MAX),
    [SYS_HistoryUseRMSE] NVARCHAR(MAX),
    [UID_HistoryLECalculationOption] NVARCHAR(255),
    [UID_DesignType] NVARCHAR(255),
    [UID_DSAnalysisTypeCode] NVARCHAR(255),
    [WanderWidth] FLOAT,
    [UID_DSGNTPUniqueId] NVARCHAR(255),
    [DepthOfFrostPenetration] FLOAT,
    [CalcFactRigidOverlayCb] FLOAT,
    [CalcFactRigidOverlayCr] FLOAT,
    [ACNPCN] FLOAT,
    [EquivalentPCCThickness] FLOAT,
    [AASHTO_ESALs] FLOAT,
    [FrostLimitedSubgradePrep] FLOAT,
    [FrostReducedSubgradePrep] FLOAT,
    [SYS_DepthOfCompactionClass] NVARCHAR(255),
    [SYS_SubgradeDamageResults] NVARCHAR(MAX),
    [SYS_SurfaceDamageResults] NVARCHAR(MAX),
    [UID_SeasonSet] NVARCHAR(255),
    [LoadTransfer] FLOAT,
    [WeightedPCCFlexStrength] FLOAT,
    [UseDrainage] BIT,
    [SCIOverlay] FLOAT,
    [Cr] FLOAT,
    [Cb] FLOAT,
    [SCIEvaluation] FLOAT
);

CREATE TABLE [Evaluation_Layer] (
    [UID_Layer] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [LayerNumber] INT,
    [UID_LayerLayerset] NVARCHAR(255),
    [Strength] NVARCHAR(MAX),
    [CBR] FLOAT,
    [KValue] FLOAT,
    [EffectiveK] FLOAT,
    [FrostEffectiveK] FLOAT,
    [BaseEquivalencyFactor] FLOAT,
    [SubbaseEquivalencyFactor] FLOAT,
    [Result_UseResult] NVARCHAR(MAX),
    [Result_Equation] NVARCHAR(MAX),
    [UID_LayerType] NVARCHAR(255),
    [UID_MaterialType] NVARCHAR(255),
    [UID_FrostCode] NVARCHAR(255),
    [MaterialType] NVARCHAR(MAX),
    [LayerType] NVARCHAR(MAX),
    [MoistureContent] FLOAT,
    [PoisRatio] FLOAT,
    [Bond] FLOAT,
    [Modulus] FLOAT,
    [Thickness] FLOAT,
    [AGL] FLOAT,
    [EvaluationLoad] FLOAT,
    [EvaluationPasses] FLOAT,
    [DryWeight] FLOAT,
    [FlexStrength] FLOAT,
    [Frost_AGL] FLOAT,
    [SYS_Dirty] BIT,
    [AnalysisModulus] NVARCHAR(MAX),
    [BackCalcModulus] FLOAT,
    [Analysis] NVARCHAR(MAX),
    [BackCalc] NVARCHAR(MAX),
    [MaxModulus] FLOAT,
    [MinModulus] FLOAT,
    [SeedModulus] FLOAT,
    [ModulusError] FLOAT,
    [Limit] BIT,
    [Subgrade] BIT,
    [Surface] NVARCHAR(MAX),
    [LayerModulusHitUpperLimit] BIT,
    [LayerModulusHitLowerLimit] BIT,
    [BearingCapacity] FLOAT,
    [StartingDepth] FLOAT,
    [LayerResultPseudothickness] FLOAT,
    [LayerResultCBR] FLOAT,
    [LayerResultAllowableLoad] FLOAT,
    [LayerResultAllowablePasses] FLOAT,
    [LayerResultFrostAllowableLoad] FLOAT,
    [LayerResultFrostAllowablePasses] FLOAT,
    [LayerResultMinimumThickness] FLOAT,
    [LayerResultEquivalencyFactor] FLOAT,
    [LayerResultExtraBase] FLOAT,
    [LayerResultIsControllingLayer] BIT,
    [LayerResultIsControllingLayerFrost] BIT,
    [UID_LYFrostType] NVARCHAR(255),
    [Analyze] BIT,
    [MinimumThickness] FLOAT,
    [BaseEFactor] FLOAT,
    [SubbaseEFactor] FLOAT,
    [FlexuralStrength] FLOAT,
    [CanBeDeleted] BIT,
    [PercentSteel] FLOAT,
    [RequiredThickness] FLOAT,
    [EquivalentThickness] FLOAT,
    [ReducedSubgradeStrengthThickness] FLOAT,
    [LimitedSubgradePenetrationThickness] FLOAT,
    [Depth] BIT,
    [CrCb] FLOAT,
    [LoadTransfer] FLOAT,
    [Slip] INT,
    [CompactionString] NVARCHAR(MAX),
    [DepthOfCompaction] FLOAT,
    [DepthOfCompactionPercent] FLOAT
);

CREATE TABLE [Evaluation_Results] (
    [UID_EvaluationResults] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_EvaluationResultsLayerset] NVARCHAR(255),
    [AGL] FLOAT,
    [Frost_AGL] FLOAT,
    [EvaluationLoad] FLOAT,
    [EvaluationPasses] FLOAT,
    [FrostEvaluationPasses] FLOAT,
    [UID_Traffic] NVARCHAR(255),
    [UID_Vehicle] NVARCHAR(255),
    [UID_Season] NVARCHAR(255),
    [AllowablePasses] FLOAT,
    [XMLtabularData] NVARCHAR(MAX),
    [TotalPasses] FLOAT,
    [Frost_AllowablePasses] FLOAT,
    [Frost_TotalPasses] FLOAT,
    [LifeUsed] FLOAT,
    [ACN] FLOAT,
    [PCN] FLOAT,
    [PCNString] NVARCHAR(MAX),
    [ACNPCN] FLOAT,
    [MissionACNPCN] FLOAT,
    [MissionACNPCN_Frost] FLOAT,
    [Frost_ACN] FLOAT,
    [Frost_PCN] FLOAT,
    [Frost_PCNString] NVARCHAR(MAX),
    [AnalysisLoadForPasses] FLOAT,
    [AC_Overlay] FLOAT,
    [PCC_Unbonded_Overlay] FLOAT,
    [PCC_Partially_Bonded_Overlay] FLOAT,
    [PCC_Fully_Bonded_Overlay] FLOAT,
    [Frost_Damage] FLOAT,
    [Frost_AC_Overlay] FLOAT,
    [Frost_PCC_Unbonded_AC] FLOAT,
    [Frost_PCC_Partially_Bonded_AC] FLOAT,
    [Frost_PCC_Fully_Bonded_AC] FLOAT,
    [controllingID] NVARCHAR(MAX),
    [frostControllingID] NVARCHAR(MAX),
    [FrostSubKCBR] NVARCHAR(MAX),
    [SubKCBR] NVARCHAR(MAX),
    [SubgradeCode] INT,
    [FrostSubgradeCode] INT,
    [NormalStart] NVARCHAR(MAX),
    [NormalEnd] NVARCHAR(MAX),
    [FrostStart] INT,
    [FrostEnd] INT,
    [EffectiveK] FLOAT,
    [FrostEffectiveK] FLOAT
);

CREATE TABLE [SeasonalValues] (
    [UID_SEASNVUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_SEASNVSEANSUniqueID] NVARCHAR(255),
    [UID_SEASNVLYRUniqueID] NVARCHAR(255),
    [CBR] FLOAT,
    [KValue] FLOAT,
    [EffectiveK] FLOAT,
    [PoissonsRatio] FLOAT,
    [Slip] INT,
    [Slip_Double] FLOAT,
    [Modulus] FLOAT
);

CREATE TABLE [LEEP_NDT] (
    [UID_LEEPNDT] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_LEEPNDTLayerset] NVARCHAR(255),
    [UID_Season] NVARCHAR(255),
    [UID_NDTDrop] NVARCHAR(255),
    [SortIndex] INT,
    [Load] FLOAT,
    [PlateRadius] NVARCHAR(MAX),
    [XOffset] FLOAT,
    [YOffset] FLOAT,
    [Deflection] NVARCHAR(MAX),
    [DepthOfBedrock] FLOAT,
    [StationDMI] FLOAT,
    [StationName] NVARCHAR(MAX),
    [dblStation] FLOAT,
    [DropNumber] INT,
    [BasinError] FLOAT,
    [RepBasin] BIT,
    [ActiveBasin] BIT,
    [ModulusError] FLOAT,
    [TotalIterations] INT,
    [HitLimit] BIT
);

CREATE TABLE [DailyHighLowTemp] (
    [UID_DailyHighLowTemp] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_DailyHighLowTempProject] NVARCHAR(255),
    [Comments] NVARCHAR(MAX),
    [High] FLOAT,
    [Low] FLOAT,
    [DateOfTemp] DATETIME
);

CREATE TABLE [ClimateData] (
    [UID_ClimateData] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_ClimateDataProject] NVARCHAR(255),
    [Month] NVARCHAR(MAX),
    [MinMean] FLOAT,
    [Mean] FLOAT,
    [MaxMean] FLOAT,
    [MonthIndex] INT
);

CREATE TABLE [LEEP_BackCalculationLayer] (
    [UID_LEEPBackCalculationLayer] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_LEEPNDT] NVARCHAR(255),
    [LayerNumber] INT,
    [LayerName] NVARCHAR(MAX),
    [Iteration] INT,
    [Final] BIT,
    [HitLimit] BIT,
    [LayerModulusHitLowerLimit] BIT,
    [LayerModulusHitUpperLimit] BIT,
    [Modulus] FLOAT
);

CREATE TABLE [LEEP_BackCalculationRMSE] (
    [UID_LEEPBackCalculationRMSE] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_LEEPNDT] NVARCHAR(255),
    [BasinRMSE] FLOAT,
    [ModulusRMSE] FLOAT,
    [Iteration] INT,
    [Final] BIT,
    [UID_LEEPBackCalculation] NVARCHAR(255)
);

CREATE TABLE [LEEP_BackCalculationDefl] (
    [UID_LEEPBackCalculationDefl] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_LEEPNDT] NVARCHAR(255),
    [UID_NDTDefl] NVARCHAR(255),
    [Iteration] INT,
    [ComputedDeflection] FLOAT,
    [MeasuredDeflection] FLOAT,
    [Difference] FLOAT,
    [PercentError] FLOAT
);

CREATE TABLE [DCPTest] (
    [UID_DCPTestID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_DCPTestIDDCP_Evaluation] NVARCHAR(255),
    [TestName] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [XMLtabularData] NVARCHAR(MAX),
    [UID_SurfaceTypeID] NVARCHAR(255),
    [TestDate] NVARCHAR(MAX),
    [StartDepth] FLOAT,
    [ZeroBlowReading] FLOAT,
    [JoinLayersTolerance] NVARCHAR(MAX),
    [Checked] NVARCHAR(MAX),
    [Selected] NVARCHAR(MAX),
    [TestNumber] INT,
    [Latitude] FLOAT,
    [Longitude] FLOAT,
    [UID_HammerSize] NVARCHAR(255),
    [UID_SoilCorrelation] NVARCHAR(255),
    [SurfaceDepth] FLOAT,
    [Altitude] NVARCHAR(MAX),
    [RepresentativeTest] BIT,
    [Thickness] FLOAT
);

CREATE TABLE [DCPReadings] (
    [UID_DCPReadingID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_DCPTestID] NVARCHAR(255),
    [Comments] NVARCHAR(MAX),
    [UID_SurfaceTypeID] NVARCHAR(255),
    [UID_SoilCorrelation] NVARCHAR(255),
    [UID_HammerSize] NVARCHAR(255),
    [Blows] INT,
    [Depth] FLOAT,
    [Penetration] FLOAT,
    [TotalPenetration] FLOAT,
    [SortNumber] INT,
    [Strength] NVARCHAR(MAX),
    [CBR] FLOAT,
    [KValue] FLOAT,
    [BearingCapacity] FLOAT,
    [Modulus] FLOAT
);

CREATE TABLE [DCPTestToLayerModelMapping] (
    [UID_DCPTst2LayerModel] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_DCPTst2LayerModelPrjUID] NVARCHAR(255),
    [UID_DCPTst2LayerModelTestUID] NVARCHAR(255),
    [UID_DCPSRDLayerModelLayerModelUID] NVARCHAR(255),
    [UID_DCPTst2LayerModelLayerModelUID] NVARCHAR(255),
    [SYS_Option1] NVARCHAR(MAX),
    [SYS_Option2] NVARCHAR(MAX),
    [SYS_Options1] NVARCHAR(MAX),
    [SYS_Options2] NVARCHAR(MAX)
);

CREATE TABLE [NDTStation] (
    [UID_StationID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_StationFileUID] NVARCHAR(255),
    [Comments] NVARCHAR(MAX),
    [XMLtabularData] NVARCHAR(MAX),
    [Station] NVARCHAR(MAX),
    [AirTemp] FLOAT,
    [SurfaceTemp] FLOAT,
    [PavementTemp] FLOAT,
    [Lane] NVARCHAR(MAX),
    [Condition] NVARCHAR(MAX),
    [TestDate] NVARCHAR(MAX),
    [TestTime] NVARCHAR(MAX),
    [Latitude] NVARCHAR(MAX),
    [Longitude] NVARCHAR(MAX),
    [StationDMI] FLOAT
);

CREATE TABLE [NDTSensor] (
    [UID_SensorID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_SensorFileID] NVARCHAR(255),
    [XOffset] FLOAT,
    [YOffset] FLOAT
);

CREATE TABLE [NDTDrop] (
    [UID_DropID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_StationID] NVARCHAR(255),
    [DropNumber] INT,
    [LoadValue] FLOAT,
    [RepresentativeBasin] NVARCHAR(MAX)
);

CREATE TABLE [NDTDropDeflection] (
    [UID_DeflectionID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_DeflectionDropID] NVARCHAR(255),
    [UID_DeflectionSensorID] NVARCHAR(255),
    [DeflValue] FLOAT,
    [DeflNumber] NVARCHAR(MAX)
);

CREATE TABLE [NDTTestStation] (
    [UID_TestStationID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_TestStationTestID] NVARCHAR(255),
    [UID_TestStationStationID] NVARCHAR(255)
);

CREATE TABLE [SeasonSets] (
    [UID_SEASNSETUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [SeasonSetName] NVARCHAR(MAX),
    [UID_SEASNSETProject] NVARCHAR(255),
    [UID_VerifyId] NVARCHAR(255),
    [Deleteable] BIT,
    [SYS_IsAllYear] BIT
);

CREATE TABLE [Seasons] (
    [UID_SEASNUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_SEASNSETUniqueID] NVARCHAR(255),
    [SeasonNumber] INT,
    [StartingPoint] FLOAT,
    [EndingPoint] FLOAT,
    [StartingDay] INT,
    [EndingDay] INT
);

CREATE TABLE [TrafficPatterns] (
    [UID_PTRNUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [PatternName] NVARCHAR(MAX),
    [UID_PTRNProjectUniqueID] NVARCHAR(255),
    [SYS_UseInDesign] BIT,
    [SYS_UseInEvaluation] BIT,
    [UID_SRCpattern] NVARCHAR(255),
    [UID_TPPavementUseCategory] NVARCHAR(255),
    [UID_TPPavementSurfaceCategory] NVARCHAR(255),
    [UID_TPPatternType] NVARCHAR(255),
    [UID_TPSubgradeCategory] NVARCHAR(255),
    [UID_TPTrafficArea] NVARCHAR(255),
    [EquivalentPasses] FLOAT,
    [Load] FLOAT,
    [UID_VehicleId] NVARCHAR(255),
    [VehicleName] NVARCHAR(MAX),
    [AutoDetect] BIT,
    [UID_TPControllingTraffic] NVARCHAR(255),
    [Passes] FLOAT,
    [DesignPeriods] INT,
    [UID_TPDesignPeriodType] NVARCHAR(255),
    [SYS_AllowChanges] BIT,
    [SYS_AllowHeaderChanges] BIT,
    [PatternId] NVARCHAR(MAX),
    [LoadTransfer] FLOAT,
    [WanderWidth] FLOAT,
    [VerifyId] NVARCHAR(MAX)
);

CREATE TABLE [Traffic] (
    [UID_TRFCUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_TRFCPTRNUniqueID] NVARCHAR(255),
    [UID_Vehicle] NVARCHAR(255),
    [Load] FLOAT,
    [Passes] FLOAT,
    [ApplyInPeriod] INT,
    [StartInPeriod] FLOAT,
    [StopInPeriod] FLOAT,
    [GrowthRate] FLOAT,
    [TotalPasses] FLOAT,
    [EquivalentPasses] FLOAT,
    [PercentOfMix] FLOAT,
    [AdjustedPasses] NVARCHAR(MAX),
    [AllowableDamage] NVARCHAR(MAX),
    [TrafficName] NVARCHAR(MAX)
);

CREATE TABLE [PPDReportDefinition] (
    [UID_PPDReportDefinition] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [Comment] NVARCHAR(MAX),
    [SYS_IsDefaultDefinition] BIT,
    [SYS_DefaultDefinitionVersion] INT
);

CREATE TABLE [PPDReportDefinitionColumnGroup] (
    [UID_PPDReportDefinitionColumnGroup] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [Comment] NVARCHAR(MAX),
    [FK_PPDReportDefinitionColumnGroupUID] NVARCHAR(255),
    [FK_PPDReportDefinitionUID] NVARCHAR(255)
);

CREATE TABLE [PPDReportDefinitionColumn] (
    [UID_PPDReportDefinitionColumn] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [Comment] NVARCHAR(MAX),
    [SYS_SourceTable] NVARCHAR(MAX),
    [SYS_SourceField] NVARCHAR(MAX),
    [FK_PPDReportDefinitionColumnGroupUID] NVARCHAR(255)
);

CREATE TABLE [PPDReport] (
    [UID_PPDReport] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(MAX),
    [Comment] NVARCHAR(MAX),
    [FK_PPDReportDefinitionUID] NVARCHAR(255),
    [FK_ProjectUID] NVARCHAR(255)
);

CREATE TABLE [PPDReportToEvaluation] (
    [UID_PPDReportToEvaluation] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [FK_EvaluationUID] NVARCHAR(255),
    [FK_PPDReportUID] NVARCHAR(255)
);

CREATE TABLE [PPDReportRow] (
    [UID_PPDReportRow] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [FK_PPDReportToEvaluationUID] NVARCHAR(255)
);

-- Static datasets and the vehicle library, filled by users and imports.
CREATE TABLE [WeatherData] (
    [UID_STN_NAME] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [COUNTRY] NVARCHAR(MAX),
    [UID_COUNTRY] NVARCHAR(255),
    [STATE/PROVINCE] NVARCHAR(MAX),
    [STN_NAME] NVARCHAR(MAX),
    [FRACLAT] FLOAT,
    [FRACLON] FLOAT,
    [ELEVATION] FLOAT,
    [JAN_AVG_TEMP] FLOAT,
    [JAN_MIN_TEMP] FLOAT,
    [JAN_MAX_TEMP] FLOAT,
    [FEB_AVG_TEMP] FLOAT,
    [FEB_MIN_TEMP] FLOAT,
    [FEB_MAX_TEMP] FLOAT,
    [MAR_AVG_TEMP] FLOAT,
    [MAR_MIN_TEMP] FLOAT,
    [MAR_MAX_TEMP] FLOAT,
    [APR_AVG_TEMP] FLOAT,
    [APR_MIN_TEMP] FLOAT,
    [APR_MAX_TEMP] FLOAT,
    [MAY_AVG_TEMP] FLOAT,
    [MAY_MIN_TEMP] FLOAT,
    [MAY_MAX_TEMP] FLOAT,
    [JUN_AVG_TEMP] FLOAT,
    [JUN_MIN_TEMP] FLOAT,
    [JUN_MAX_TEMP] FLOAT,
    [JUL_AVG_TEMP] FLOAT,
    [JUL_MIN_TEMP] FLOAT,
    [JUL_MAX_TEMP] FLOAT,
    [AUG_AVG_TEMP] FLOAT,
    [AUG_MIN_TEMP] FLOAT,
    [AUG_MAX_TEMP] FLOAT,
    [SEP_AVG_TEMP] FLOAT,
    [SEP_MIN_TEMP] FLOAT,
    [SEP_MAX_TEMP] FLOAT,
    [OCT_AVG_TEMP] FLOAT,
    [OCT_MIN_TEMP] FLOAT,
    [OCT_MAX_TEMP] FLOAT,
    [NOV_AVG_TEMP] FLOAT,
    [NOV_MIN_TEMP] FLOAT,
    [NOV_MAX_TEMP] FLOAT,
    [DEC_AVG_TEMP] FLOAT,
    [DEC_MIN_TEMP] FLOAT,
    [DEC_MAX_TEMP] FLOAT,
    [YRLY_TAVG] FLOAT,
    [YRLY_AVG_FDD] FLOAT,
    [YRLY_STDEV_FDD] FLOAT,
    [YRLY_AVG_HDD] FLOAT,
    [YRLY_STDEV_HDD] FLOAT,
    [MLFS] FLOAT,
    [StDev_LFS] FLOAT,
    [average_start] NVARCHAR(MAX),
    [average_stop] NVARCHAR(MAX),
    [REQ_START_DATE] DATETIME,
    [REQ_END_DATE] DATETIME,
    [ACTUAL_START_DATE] DATETIME,
    [ACTUAL_END_DATE] DATETIME,
    [NOM_DATA] FLOAT,
    [ACTUAL_DATA] FLOAT,
    [CI] FLOAT,
    [dTratio_max] FLOAT,
    [dTratio_min] FLOAT,
    [F97] FLOAT,
    [Metric] BIT,
    [ID] INT
);

CREATE TABLE [DrainageData] (
    [UID_STN_NAME] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [COUNTRY] NVARCHAR(MAX),
    [STATE/PROVINCE] NVARCHAR(MAX),
    [STN_NAME] NVARCHAR(MAX),
    [REGION] NVARCHAR(MAX),
    [UID_REGION] NVARCHAR(255),
    [STATION] NVARCHAR(MAX),
    [UID_STATION] NVARCHAR(255),
    [fracLat] FLOAT,
    [fracLon] FLOAT,
    [LAT] NVARCHAR(MAX),
    [LONG] NVARCHAR(MAX),
    [ELEV] FLOAT,
    [RecYrs] NVARCHAR(MAX),
    [MAT] FLOAT,
    [MAFI] FLOAT,
    [MDFI] FLOAT,
    [DAFI] FLOAT,
    [EDFI] NVARCHAR(MAX),
    [MFT] FLOAT,
    [MAXFT] FLOAT,
    [DLFS] FLOAT,
    [Dly_1yr] FLOAT,
    [Dly_2yr] FLOAT,
    [Dly_5yr] FLOAT,
    [Dly_10yr] FLOAT,
    [Dly_25yr] FLOAT,
    [Dly_50yr] FLOAT,
    [Dly_100yr] FLOAT,
    [Metric] BIT,
    [ID] INT
);

CREATE TABLE [Vehicles] (
    [VehicleId] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [UID_VUniqueID] NVARCHAR(255),
    [UID_VUniqueIDProject] NVARCHAR(255),
    [Name] NVARCHAR(MAX),
    [Comments] NVARCHAR(MAX),
    [DateTimeUpdated] NVARCHAR(MAX),
    [UID_VSurfaceThicknessNumber] NVARCHAR(255),
    [UID_VBaseThicknessNumber] NVARCHAR(255),
    [StandardLoad] FLOAT,
    [MinimumLoad] FLOAT,
    [MaximumLoad] FLOAT,
    [Custom] BIT,
    [Aircraft] BIT,
    [UID_VGroundVehicleType] NVARCHAR(255),
    [SurfaceThicknessGroupNumber] FLOAT,
    [BaseThicknessGroupNumber] FLOAT,
    [TypeOfGroundVehicle] NVARCHAR(MAX),
    [NumberOfAxles] INT
);

CREATE TABLE [GearTires] (
    [UID_GTUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [VehicleId] NVARCHAR(255),
    [UID_Bogie] NVARCHAR(255),
    [Number] INT,
    [PercentOfLoad] FLOAT,
    [xCoordinate] FLOAT,
    [yCoordinate] FLOAT,
    [Pressure] FLOAT,
    [ContactArea] FLOAT,
    [Shape] FLOAT,
    [ShapeType] INT,
    [UseForStress] BIT,
    [UseForEswl] BIT,
    [UseForPcr] BIT,
    [UseForAcn] BIT,
    [UseForLed] BIT,
    [UseForBeta] BIT,
    [NoseGearTire] BIT,
    [FixPressure] BIT,
    [DateTimeUpdated] NVARCHAR(MAX)
);

CREATE TABLE [EvaluationPoints] (
    [UID_EPUniqueID] NVARCHAR(255) NOT NULL PRIMARY KEY,
    [VehicleId] NVARCHAR(255),
    [xCoordinate] FLOAT,
    [yCoordinate] FLOAT,
    [zCoordinate] FLOAT
);

CREATE TABLE [SlopeIntercepts] (
    [VehicleId] NVARCHAR(255),
    [Flexible] BIT,
    [SlopeA] FLOAT,
    [SlopeB] FLOAT,
    [SlopeC] FLOAT,
    [SlopeD] FLOAT,
    [InterceptA] FLOAT,
    [InterceptB] FLOAT,
    [InterceptC] FLOAT,
    [InterceptD] FLOAT
);

CREATE TABLE [Characteristics] (
    [VehicleId] NVARCHAR(255)
);

CREATE TABLE [Pictures] (
    [VehicleId] NVARCHAR(255)
);

CREATE TABLE [P7VehicleEditorPermissions] (
    [EditStandardVehicles] NVARCHAR(MAX)
);

GO
-- Each section's path name, Network::Branch::Section.
CREATE VIEW [PIDs] AS SELECT [Section].[UID_SUniqueID], CONCAT([Network].[NetworkID], '::', [Branch].[BranchID], '::', [Section].[SectionID]) AS [PID]
    FROM [Section] INNER JOIN [Branch] ON [Branch].[UID_BUniqueID] = [Section].[UID_SBUniqueID] INNER JOIN [Network] ON [Network].[UID_NUniqueID] = [Branch].[UID_BNUniqueID];
