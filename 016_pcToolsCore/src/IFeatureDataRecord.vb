Option Strict On
Option Explicit On

Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports System.ComponentModel


Namespace pcToolsCore


    ''' <summary>
    ''' Site record combining identity, change tracking, traffic area, frost evidence and load
    ''' frequency.
    ''' </summary>
    Public Interface IFeatureDataRecord
        Inherits IHaveIdentity, ISaveChanges, IManageChanges, IHaveTrafficArea, IHaveSCICrCb, IHaveEvidenceOfFrost, IHaveAnalysisLoadFrequency, INotifyPropertyChanged

        ''' <summary>
        ''' Values are explicit. UNKNOWN is 99 here but 3 in the surface enum, so do not compare the
        ''' two sentinels. A default-initialized value is Airfield, not UNKNOWN.
        ''' </summary>
        Enum PavementUseCategories
            ''' <summary>
            ''' Any Integer can be cast to this enum, so code converting stored numbers must handle
            ''' values from 2 to 98 and above 99, which have no named member.
            ''' </summary>
            Airfield = 0
            Roadway_Parking = 1
            UNKNOWN = 99
        End Enum

        ''' <summary>
        ''' A default-initialized value is Rigid, not UNKNOWN.
        ''' </summary>
        Enum SurfaceOrStructureTypeCategories
            Rigid = 0
            Flexible = 1
            Unsurfaced = 2
            UNKNOWN = 3
            ''' <summary>
            ''' The brackets are needed in this declaration because Structure is a reserved word in
            ''' Visual Basic.
            ''' </summary>
            [Structure] = 4
            Composite = 5
        End Enum

        ReadOnly Property AllowChanges() As Boolean
        ''' <summary>
        ''' IsRigidSurface and IsFlexibleSurface are separate read-only flags. The interface does
        ''' not define how they relate to SYS_FDRSurfaceCategory, so do not read both being False as
        ''' a particular category.
        ''' </summary>
        ReadOnly Property IsRigidSurface() As Boolean
        ReadOnly Property IsFlexibleSurface() As Boolean
        ReadOnly Property HasOverlay() As Boolean
        ReadOnly Property DefaultDate() As Date

        ''' <summary>
        ''' The ad hoc assignment takes only the section UID. AssignThisFDRToASection also takes a
        ''' location name and a save flag.
        ''' </summary>
        Sub AssignThisAdHocFeatureToASection(ByVal UIDSUniqueID As String)
        ''' <summary>
        ''' Values come back as Object, so callers must cast each one to its real type.
        ''' </summary>
        Function AllSectionProperties() As IDictionary(Of String, Object)
        ''' <summary>
        ''' save is True when omitted.
        ''' </summary>
        Sub AssignThisFDRToASection(ByVal sectionUID As String, ByVal locationName As String, Optional ByVal save As Boolean = True)

        Property AdHoc() As Boolean
        Property LocationName() As String
        ReadOnly Property LocationNameBySectionID() As String
        Property UID_SubgradeCategory() As String
        Property SYS_FeatureLevel() As String
        Property UID_LocationUniqueID() As String
        Property SYS_FDRWGS84_X() As Double
        Property SYS_FDRWGS84_Y() As Double
        Property SYS_FDRExtendedProperties() As String
        Property SYS_FDRTrueArea() As Double
        ''' <summary>
        ''' The use and surface categories are typed by the enums above, while SYS_FDRUseUID and
        ''' SYS_FDRSurfaceTypeUID hold string UIDs. Nothing here keeps the enum form and the UID
        ''' form in step.
        ''' </summary>
        Property SYS_FDRUseCategory() As PavementUseCategories
        Property SYS_FDRSurfaceCategory() As SurfaceOrStructureTypeCategories
        ''' <summary>
        ''' Surface and structure categories share one enum type, so either member can hold any of
        ''' its six values, including [Structure] and Composite.
        ''' </summary>
        Property SYS_FDRStructureCategory() As SurfaceOrStructureTypeCategories
        Property SYS_FDRUseUID() As String
        Property SYS_FDRSurfaceTypeUID() As String
        Property SurfaceTypeName() As String
        Property BranchUseName() As String
        ReadOnly Property PavementStructureType() As StaticLibraryTypes.PavementStructureType.IDs

        ''' <summary>
        ''' The status and count members for APE and LEEP are read-only. The Raise methods are the
        ''' only members here named for announcing a change to them.
        ''' </summary>
        Sub RaiseAPEStatusChanged()
        ReadOnly Property APEStatus() As String
        ReadOnly Property APECount() As Integer
        Sub RaiseLEEPStatusChanged()
        ReadOnly Property LEEPStatus() As String
        ReadOnly Property LEEPCount() As Integer

        Property SYS_FDRAPESelected() As Boolean
        Property SYS_FDRLEEPSelected() As Boolean
        Property SYS_FDRDCPTestSelected() As Boolean
        Property SYS_FDRDCPLayerModelSelected() As Boolean
        Property SYS_FDRNDTFWDSelected() As Boolean
        Property SYS_FDRCoreLogSelected() As Boolean
        Property SYS_FDRPPDSelected() As Boolean
        ''' <summary>
        ''' Integer, unlike the Boolean test-selection flags above it.
        ''' </summary>
        Property SYS_FDROtherTestsSelected() As Integer
        Property SYS_FDRInspectionUID() As String

        ''' <summary>
        ''' PCICategory is a read-only String beside the settable numeric PCI; nothing in the
        ''' interface ties the two together.
        ''' </summary>
        Property ConditionValue() As Double
        Property PCI() As Double
        ReadOnly Property PCICategory() As String
        Property PercentLoad() As Double
        Property LoadDistress() As Double
        Property Area() As Double
        Property uArea() As Double
        Property Length() As Double
        Property Width() As Double
        Property uLength() As Double
        Property uWidth() As Double

        ''' <summary>
        ''' Each workflow step is a separate Integer member rather than a collection, so adding a
        ''' step means adding a member to every implementer.
        ''' </summary>
        Property SYS_WorkFlowStep1() As Integer
        Property SYS_WorkFlowStep2() As Integer
        Property SYS_WorkFlowStep3() As Integer
        Property SYS_WorkFlowStep4() As Integer
        Property SYS_WorkFlowStep5() As Integer
        Property SYS_WorkFlowStep6() As Integer

        Property SYS_FDRPCIConditionData() As String
        ReadOnly Property IsUnassigned() As Boolean

        ''' <summary>
        ''' Changed properties arrive as names mapped to String values, so each value is text
        ''' whatever the target property's type.
        ''' </summary>
        Sub UpdatePropertiesFromChangeSet(ByVal changedProperties As Dictionary(Of String, String))
        ''' <summary>
        ''' The setter and the value share type T, so the compiler checks that they match.
        ''' </summary>
        Sub UpdateAssociatedLayersets(Of T)(ByVal setter As Action(Of ILayerSet, T), ByVal value As T)
    End Interface
End Namespace
