' Declares the services a desktop host exposes on top of three inherited interfaces. These cover
' opening selectors and tools, GPS lookups, string-identified application actions, hosted views
' with translation strings, and menu and toolbar items whose state is keyed by their click
' handler. They also cover GIS tools, markers and report sources, file dialogs and distress
' images. The nested smsActions, pmtActions and pvrActions classes hold action IDs as string
' constants, each class inheriting the one before. Two events announce language and login changes.
Imports SMS04.DW.UI
Imports SMS04.ApplicationAddIns.GIS
Imports SMS04.ApplicationAddIns.Actions

Namespace ApplicationAddIns
    Public Interface IHostDesktopAddIns
        Inherits IHostEssentialDesktopAddInOperations, IHostSessionChanges, IDetectAView

        ''' <summary>
        ''' Options is an optional list of name/object pairs and stays Nothing when omitted, as it
        ''' does for RequestOpenDesktopTool.
        ''' </summary>
        Sub RequestOpenSelector(ByVal whichone As String, Optional ByVal Options As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, Object)) = Nothing)
        Sub RequestOpenDesktopTool(ByVal WhichOne As String, Optional ByVal Options As IList(Of KeyValuePair(Of String, Object)) = Nothing)
        ReadOnly Property CurrentUnitSystem() As String

        ''' <summary>
        ''' Both GPS calls take WGS84 X and Y as doubles; the feature query returns its results as
        ''' key/value string pairs.
        ''' </summary>
        Sub RequestGoToGPSPoint(ByVal WGS84_X As Double, ByVal WGS84_Y As Double)
        Function RequestFeaturesAtGPSPoint(ByVal WGS84_X As Double, ByVal WGS84_Y As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, String))

        Function GeoSpatialMetaData() As DataSet
        ''' <summary>
        ''' Shadows hides any same-named member of the three inherited interfaces, so code using
        ''' this interface sees these enums. ImageOrIcon picks the form DistressPicture returns.
        ''' </summary>
        Shadows Enum ImageOrIcon
            Image
            Icon
        End Enum

        Shadows Enum InventoryOrSysteTables
            Inventory
            SystemTables
        End Enum

        ''' <summary>
        ''' Values start at 0 in listed order, so ItemAdded is 0 and notspecified is 3. An Action
        ''' variable never assigned therefore reads as ItemAdded, not notspecified, and reordering
        ''' members changes every stored number.
        ''' </summary>
        Shadows Enum Action
            ItemAdded
            ItemRemoved
            ItemModified
            notspecified
            UserFocusChange
            SelectionItemNameChanged
            SelectionItemAdded
            SelectionItemDeleted
        End Enum

        ''' <summary>
        ''' The two overloads differ only in carrying the user value as a DataSet or a string. Both
        ''' share the optional application UID that RequestApplicationAction also takes.
        ''' </summary>
        Sub RequestApplicationActionWithUserSuppliedValue(ByVal ActionID As String, ByVal UserSuppliedValue As DataSet, Optional ByVal LimitToThisApplicationUID As String = "")
        Sub RequestApplicationActionWithUserSuppliedValue(ByVal ActionID As String, ByVal UserSuppliedValue As String, Optional ByVal LimitToThisApplicationUID As String = "")


        Sub RequestApplicationAction(ByVal ActionID As String, Optional ByVal LimitToThisApplicationUID As String = "")
        ''' <summary>
        ''' Unlike IHaveExtendedMethods.HostThisView, this form also takes an IHaveSMSData string
        ''' source, and ApplyLanguageTranslation defaults to True.
        ''' </summary>
        Sub HostThisView(ByVal View As Object, ByVal ViewUniqueID As String, ByVal StringDatasource As IHaveSMSData, Optional ByVal ApplyLanguageTranslation As Boolean = True)
        Sub AddMyTranslationStrings(ByVal AddInData As IHaveSMSData, ByVal Strings As IDictionary(Of String, String))

        ''' <summary>
        ''' This has the same signature as IAmAnAddin.PerformAction, so host and add-ins exchange
        ''' named requests in one key/value form, with results written back through the ByRef list.
        ''' </summary>
        Sub PerformAction(ByVal WhichOne As String, ByVal InputParameters As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, String)), ByRef outputParameters As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, String)), Optional ByVal DatasetData As DataSet = Nothing)

        ReadOnly Property IsRemoteServer() As Boolean
        ReadOnly Property CurrentPAVERUserUniqueID() As String
        ReadOnly Property CurrentPAVERWorkGroupName() As String

        ''' <summary>
        ''' ReadTabularData returns the file as a DataSet, while WriteXLSFile takes only a file name
        ''' and no data argument.
        ''' </summary>
        Function ReadTabularData(ByVal Filename As String) As DataSet
        Sub WriteXLSFile(ByVal Filename As String)

        ''' <summary>
        ''' Values are explicit and not consecutive, so any stored or compared number must match
        ''' them. Menus sit at 10, 20 and 30 and toolbars at 40 and 41. Add-in toolbar edges step by
        ''' two from 60 (Top) to 66 (Bottom), and the five special locations run from 100 to 500 in
        ''' hundreds.
        ''' </summary>
        Enum MenuLocation
            BuilinP71MenuItem = 10
            AddInMenu = 20 'Used to distinguis an add-in specific menu from the generic one
            MainApplicationMenu = 30
            ToolBarItemAboveWizardBar = 40
            ToolBarBelowWizardBar = 41
            ToolBarForAnAddIn_Top = 60
            ToolBarForAnAddIn_Left = 62
            ToolBarForAnAddIn_Right = 64
            ToolBarForAnAddIn_Bottom = 66
            SpecialAddInMenuLocation_1 = 100
            SpecialAddInMenuLocation_2 = 200
            SpecialAddInMenuLocation_3 = 300
            SpecialAddInMenuLocation_4 = 400
            SpecialAddInMenuLocation_5 = 500
        End Enum

        ''' <summary>
        ''' Typed as Object, so callers cast it to the session type they expect.
        ''' </summary>
        ReadOnly Property UISession() As Object
        ''' <summary>
        ''' WhereToAddItem defaults to AddInMenu (20). The ClickHandler passed here is also the
        ''' index for Checked, Enabled and Visible, so the same object is needed to change the
        ''' item's state later.
        ''' </summary>
        Sub AddMenuItem(ByVal ClickHandler As IAmAnAddInMenuItem, Optional ByVal WhereToAddItem As MenuLocation = MenuLocation.AddInMenu, Optional ByVal ParentMenuItemUniqueID As String = "", Optional ByVal checked As Boolean = False)

        ''' <summary>
        ''' Register_Report_Source takes its category as a string, not as this enum; here
        ''' SummaryCharts is 0 and StandardReports is 1.
        ''' </summary>
        Enum ReportCategories
            SummaryCharts
            StandardReports
        End Enum

        ''' <summary>
        ''' Because Checked is the Default property, it can be written host(handler), while Enabled
        ''' and Visible must be named.
        ''' </summary>
        Default Property Checked(ByVal ClickHandler As IAmAnAddInMenuItem) As Boolean
        Property Enabled(ByVal ClickHandler As IAmAnAddInMenuItem) As Boolean
        Property Visible(ByVal ClickHandler As IAmAnAddInMenuItem) As Boolean

        ''' <summary>
        ''' Both distress lookups are keyed by a distress number and a severity string.
        ''' </summary>
        ReadOnly Property DistressHTMLFileName(ByVal DistressNumber As Integer, ByVal Severity As String) As String
        ReadOnly Property DistressPicture(ByVal Type As ImageOrIcon, ByVal DistressNumber As Integer, ByVal Severity As String) As System.Drawing.Image
        ''' <summary>
        ''' Both dialogs start from StartingValue, return a Boolean, and pass the chosen name back
        ''' through the ByRef string.
        ''' </summary>
        Function OpenFileDialog(ByVal Caption As String, ByVal FileList As String, ByVal StartingValue As String, ByRef UserSelectedFileName As String) As Boolean
        Function OpenDirectoryDialog(ByVal Caption As String, ByVal FileList As String, ByVal StartingValue As String, ByRef UserSelectedPath As String) As Boolean


        ''' <summary>
        ''' Each action ID is a public string constant whose value matches its name, with one
        ''' exception in pmtActions, and is read through the class, as in smsActions.ListSelector.
        ''' </summary>
        Class smsActions
            Public Const TranslationTool As String = "TranslationTool"
            Public Const ActivateUserPack As String = "ActivateUserPack"
            Public Const DeactivateUserPack As String = "DeactivateUserPack"
            Public Const ActivateUserLogin As String = "ActivateUserLogin"
            Public Const ManageLicenses As String = "ManageLicenses"
            Public Const ManageEMSEventLocations As String = "ManageEMSEventLocations"
            Public Const ManageEventFolders As String = "ManageEventFolders"
            Public Const AssignEvents As String = "AssignEvents"
            Public Const EditPCIFamilies As String = "EditPCIFamilies"
            Public Const AssignPCIDeteriorationFamilies As String = "AssignPCIDeteriorationFamilies"
            Public Const TreeAndGISSelector As String = "TreeAndGISSelector"
            Public Const GISSelector As String = "GISSelector"
            Public Const ListSelector As String = "ListSelector"
            Public Const ListSelectorLinearSegmentation As String = "ListSelectorLinearSegmentation"
            Public Const TreeSelector As String = "TreeSelector"
            Public Const TreeWithDatesSelector As String = "TreeWithDatesSelector"
            Public Const TabSelector As String = "TabSelector"
            Public Const SearchSelector As String = "SearchSelector"
            Public Const CombineInventories As String = "CombineInventories"
            Public Const EventTypes As String = "EventTypes"
        End Class

        ''' <summary>
        ''' Inherits smsActions, so pmtActions.TreeSelector gives the same "TreeSelector" string as
        ''' smsActions.TreeSelector.
        ''' </summary>
        Class pmtActions
            Inherits smsActions
            Public Const FileNewEmptyPavementInventory As String = "FileNewEmptyPavementInventory"
            Public Const FileOpenPavementInventory As String = "FileOpenPavementInventory"
            Public Const FileDeletePavementInventory As String = "FileDeletePavementInventory"

            Public Const FilePavementInventoryRecycleBin As String = "FilePavementInventoryRecycleBin"
            Public Const FileNewE60Import As String = "FileNewE60Import"
            Public Const FileNewE70Import As String = "FileNewE70Import"
            Public Const FileNewGISAndTabularImport As String = "FileNewGISAndTabularImport"
            Public Const E70Export As String = "E70Export"
            Public Const PAVERDefaultPreferences As String = "PAVERDefaultPreferences"
            Public Const DatabaseCleanupTool As String = "DatabaseCleanupTool"
            Public Const PaverVersion As String = "PaverVersion"
            Public Const PAVERHelp As String = "PAVERHelp"
            ''' <summary>
            ''' This is the only action constant in these three classes whose value is not its own
            ''' name; it holds "Workshop".
            ''' </summary>
            Public Const PaverWorkshop As String = "Workshop"
            Public Const PAVERAbout As String = "PAVERAbout"
            Public Const DefineInventory As String = "DefineInventory"
            Public Const DefineVirtualInventory As String = "DefineVirtualInventory"
            Public Const CopyAndMoveData As String = "CopyAndMoveData"
            Public Const DataBaseVerification As String = "DataBaseVerification"
            Public Const CoordinateToPIDConverter As String = "CoordinateToPIDConverter"
            Public Const ExportXML As String = "ExportXML"
            Public Const EditEngineeringInventoryPickLists As String = "EditEngineeringInventoryPickLists"
            Public Const EditDescriptiveInventoryPickLists As String = "EditDescriptiveInventoryPickLists"
            Public Const EditSystemTableCurrency As String = "EditSystemTableCurrency"
            Public Const ApplySystemTableTranslations As String = "ApplySystemTableTranslations"
            Public Const EditUserFields As String = "EditUserFields"

            Public Const EditWork As String = "EditWork"
            Public Const FieldInspectorSetupWizard As String = "FieldInspectorSetupWizard"
            Public Const FieldInspectorDataImportWizard As String = "FieldInspectorDataImportWizard"
            Public Const EditInspection As String = "EditInspection"
            Public Const GISReports As String = "GISReports"
            ''' <summary>
            ''' These two values are the same text as the ReportCategories member names, so
            ''' ReportCategories.SummaryCharts.ToString() equals this constant.
            ''' </summary>
            Public Const SummaryCharts As String = "SummaryCharts"
            Public Const StandardReports As String = "StandardReports"
            Public Const UserDefinedReports As String = "UserDefinedReports"
            Public Const SectionHistoryTrendReport As String = "SectionHistoryTrendReport"
            Public Const AFRollupReport As String = "AFRollupReport"
            Public Const ExportSDSFIEData As String = "ExportSDSFIEData"
            Public Const ExportLinearSegmentationData As String = "ExportLinearSegmentationData"
            Public Const SelectConditionTypes As String = "SelectConditionTypes"
            Public Const DefineConditionandAgeCategories As String = "DefineConditionandAgeCategories"

            Public Const GISAssignmentTool As String = "GISAssignmentTool"
            Public Const DefineInventoryFromGISData As String = "DefineInventoryFromGISData"
            Public Const UpdateInventoryFromtabularData As String = "UpdateInventoryFromtabularData"
            Public Const ImportSampleCentroids As String = "ImportSampleCentroids"
            Public Const ImportWorkHistoryFromtabularData As String = "ImportWorkHistoryFromtabularData"
            Public Const ConfigureGPS As String = "ConfigureGPS"

            Public Const PAVERShapeFileConverter As String = "PAVERShapeFileConverter"
            Public Const ShowFileOpenVerification As String = "ShowFileOpenVerification"

            Public Const SetupWizard As String = "SetupWizard"
        End Class
        ''' <summary>
        ''' Inherits pmtActions and, through it, smsActions, so pvrActions reaches all three sets of
        ''' IDs.
        ''' </summary>
        Class pvrActions
            Inherits pmtActions
            Public Const EditRequiredWork As String = "EditRequiredWork"
            Public Const NewConditionAnalysis As String = "NewConditionAnalysis"
            Public Const QuickConditionAnalysis As String = "QuickConditionAnalysis"
            Public Const NewConditionAnalysisWizard As String = "NewConditionAnalysisWizard"
            Public Const OpenConditionAnalysis As String = "OpenConditionAnalysis"
            Public Const NewMandRPlan As String = "NewMandRPlan"
            Public Const QuickMandRPlan As String = "QuickMandRPlan"
            Public Const OpenMandRPlan As String = "OpenMandRPlan"
            Public Const NewMandRWizard As String = "NewMandRWizard"
            Public Const OpenInspectionSchedule As String = "OpenInspectionSchedule"
            Public Const NewInspectionSchedule As String = "NewInspectionSchedule"
            Public Const InspectionSetupWizard As String = "InspectionSetupWizard"
            Public Const WorkEntryWizard As String = "WorkEntryWizard"
            Public Const LastConstructionDateWizard As String = "LastConstructionDateWizard"
            Public Const EditPropertiesWizard As String = "EditPropertiesWizard"
            Public Const SplitSectionWizard As String = "SplitSectionWizard"
            Public Const InspectionDataExport_XML As String = "InspectionDataExport_XML"

            Public Const AssignLocalizedStopGapFamilies As String = "AssignLocalizedStopGapFamilies"
            Public Const AssignLocalPreventiveFamilies As String = "AssignLocalPreventiveFamilies"
            Public Const AssignGlobalFamilies As String = "AssignGlobalFamilies"
            Public Const AssignMajorFamilies As String = "AssignMajorFamilies"

            Public Const LocalizedStopgapMRTables As String = "LocalizedStopgapMRTables"
            Public Const LocalizedPreventiveMRTables As String = "LocalizedPreventiveMRTables"
            Public Const GlobalMRTables As String = "GlobalMRTables"
            Public Const MajorMRTables As String = "MajorMRTables"
            Public Const PriorityTables As String = "PriorityTables"
            Public Const LayerTypesAndCosts As String = "LayerTypesAndCosts"
            Public Const Budgets As String = "Budgets"
            Public Const DefineUserDistressIndices As String = "DefineUserDistressIndices"
            Public Const Materials As String = "Materials"
            Public Const UnitofMeasure As String = "UnitofMeasure"
            Public Const BatchImport As String = "BatchImport"
        End Class

        Sub RegisterGIS_Tool_Item(ByVal Action As IAmAGISClickAction)
        ''' <summary>
        ''' The marker source is registered under SelectionClassUniqueID with its colours and its
        ''' PointStyles and FillStyles choices. ReqestGIS_Marker_Refresh takes that same DataSource,
        ''' and its ForceOpen is False unless passed.
        ''' </summary>
        Sub RegisterGIS_Marker_Source(ByVal SelectionClassUniqueID As String, ByVal FontColor As System.Drawing.Color, ByVal FillColor As System.Drawing.Color, ByVal PointStyle As PointStyles, ByVal FillStyle As FillStyles, ByVal DataSource As IManageGISMarkers)
        Sub ReqestGIS_Marker_Refresh(ByVal DataSource As IManageGISMarkers, Optional ByVal ForceOpen As Boolean = False)

        ''' <summary>
        ''' Report registration comes in four forms: GIS report data, an action under a category
        ''' string, an action with a type name and definition DataSet, and a viewer report with
        ''' summary and detail action lists.
        ''' </summary>
        Sub RegisterGIS_Report_Source(ByVal Report As IProvideGISReportData)
        Sub Register_Report_Source(ByVal WhichCategory As String, ByVal Report As IAmAddInAction)

        Sub Register_Report(ByVal Report As IAmAddInAction, ByVal ReportTypeName As String, ByVal Definition As DataSet)

        Sub Register_ReportViewerReport(ByVal Report As IAmAddInAction, ByVal SummaryItems As System.Collections.Generic.IList(Of IAmAddInAction), ByVal DetailItems As System.Collections.Generic.IList(Of IAmAddInAction), ByVal Definition As DataSet)


        ''' <summary>
        ''' Values are explicit and out of declaration order: Circle is 0, Star 1, Rhombus 2, and so
        ''' on up to Arrow at 10, so convert by value, not by list position.
        ''' </summary>
        Enum PointStyles
            Arrow = 10
            Circle = 0
            CircleWithLargeCenter = 7
            CircleWithSmallCenter = 6
            Cross = 5
            Rhombus = 2
            Square = 3
            SquareWithLargeCenter = 9
            SquareWithSmallCenter = 8
            Star = 1
            Triangle = 4
        End Enum

        ''' <summary>
        ''' Only Cross (6) and Solid (1) exist and neither is 0, so a FillStyles variable left at
        ''' its default matches no member.
        ''' </summary>
        Enum FillStyles
            Cross = 6
            Solid = 1
        End Enum

        Event LanguageSelectionChanged(ByVal NewResourceName As String)

        ''' <summary>
        ''' Passes the new login UID and its workgroup together.
        ''' </summary>
        Event UserLoginChanged(ByVal NewUserLoginUID As String, ByVal NewUserWorkgroup As String)

    End Interface
End Namespace
