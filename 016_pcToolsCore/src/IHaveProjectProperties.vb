' Describes one project's settings for the rest of the program. Identity, frost, drainage and
' season data come through the inherited interfaces. The rest covers the project's feature data
' records (FDRs), its default design choices and its map position. Callers get an FDR by its UID,
' turn a section UID into an FDR UID, or fetch the FDR for unassigned data, then read or change
' it. Frost station, frost city or county and season month values are read through read-only
' properties and changed only through the matching Set methods, each of which also takes an error
' logging key.
Imports SMS04.ApplicationAddIns
Imports pc07.DD.pcSchema
Namespace pcToolsCore
Public Interface IHaveProjectProperties
    Inherits IHaveIdentity, _
            IHaveFrostSatationInformation, _
            IHaveDrainageInformation, _
            IHaveSeasonSets
   ''' <summary>
   ''' PavementType is passed ByRef, so an implementation may change the caller's variable as well
   ''' as return the category.
   ''' </summary>
   Function GetStandardSubgradeStrengthCategory(ByRef PavementType As Integer, SubgradeStrength As Double) As Integer
   ''' <summary>
   ''' The constant's value is the same text as its name, spelling included, so any code comparing
   ''' against it needs that exact string.
   ''' </summary>
   Class PreferenceUIDs
      Public Const ServiceUIDLastSelectecd As String = "ServiceUIDLastSelectecd"
   End Class
   Property UnAssigned_FDRUniqueID As String
    ''' <summary>
    ''' CreateIfMissing defaults to True, so a call that omits it asks for creation when the section
    ''' has no record; pass False to only look it up.
    ''' </summary>
    Function FeatureDataRecordUIDfromSectionUID(SectionUniqueID As String, Optional CreateIfMissing As Boolean = True) As String
   Function FDR(UID As String) As IFeatureDataRecord
   Function FDRForUnassigned() As IFeatureDataRecord
   Function FDRNew() As IFeatureDataRecord
   ReadOnly Property FDRs() As IEnumerable(Of IFeatureDataRecord)
   Property SYS_DrainageSummary() As String
   Property SYS_FrostDataSummary() As String
   Property DesignStormIndex() As Double
   Property uDesignStormIndex() As Double
   Property UID_ServiceCode() As String
   Property UID_ProjectRPSUID() As String
   Property UID_ProjectUniqueID() As String
   Property ProjectName() As String
   Property SYS_ShowInDesign() As Boolean
   Property SYS_ShowInEvaluation() As Boolean
   Property SYS_ProjectType() As String
   Property SYS_RMSELimits() As String
   Property SYS_UseRMSE() As Boolean
   Property DefaultDate() As Date
   ''' <summary>
   ''' Takes an FDR UID, the same kind of string that FeatureDataRecordUIDfromSectionUID returns.
   ''' </summary>
   Function DCPLayersets(ByVal featureDataRecordUID As String) As IEnumerable(Of ILayerSet)
   Property ProjectComments() As String
   Property ProjectLocation() As String
   Property ProjectDesigner() As String
   ReadOnly Property UID_AnalysisFrostCityCountyUniqueID As String
   ''' <summary>
   ''' Like the other Set methods below, this takes an ErrorLoggingKey typed Object, so any object
   ''' can be passed as the key.
   ''' </summary>
   Sub SetUID_AnalysisFrostCityCountyUniqueID(value As String, ErrorLoggingKey As Object)
   ReadOnly Property FrostWeatherStationName() As String
   ReadOnly Property FrostStateOrCountryName() As String
   ReadOnly Property FreezingSeasonStartName As String
   ReadOnly Property NonFreezingSeasonStartName As String
   ReadOnly Property FreezingSeasonEndName As String
   ReadOnly Property NonFreezingSeasonEndName As String
   ReadOnly Property UID_AnalysisFrostStationUniqueID As String
   Sub SetUID_AnalysisFrostStationUniqueID(value As String, ErrorLoggingKey As Object)
   Property UID_AnalysisDrainageStateCountryUniqueID As String
   Property UID_AnalysisDrainageStationUniqueID As String
    Property MaxIterations() As Integer
    Property RMSEBasinPercent() As Double
    Property RMSEModulusValuesPercent() As Double
   ReadOnly Property FreezingSeasonStartMonth As Integer
   Sub SetFreezingSeasonStartMonth(value As Integer, ErrorLoggingKey As Object)
   ReadOnly Property FreezingSeasonEndMonth As Integer
   Sub SetFreezingSeasonEndMonth(value As Integer, ByVal ErrorLoggingKey As Object)
   ReadOnly Property NormalSeasonStartMonth As Integer
   Sub SetNormalSeasonStartMonth(value As Integer, ErrorLoggingKey As Object)
   ReadOnly Property NormalSeasonEndMonth As Integer
   Sub SetNormalSeasonEndMonth(value As Integer, ErrorLoggingKey As Object)
   ''' <summary>
   ''' Each of the two temperatures has three separately settable Double properties. The interface
   ''' does not tie them together, so keeping the three consistent is up to the implementation.
   ''' </summary>
   Property DesignAirTemp As Double
   Property uDesignAirTemp As Double
   Property engDesignAirTemp As Double
   Property DesignPavTemp As Double
   Property uDesignPavTemp As Double
   Property engDesignPavTemp As Double
   Property EvidenceOfFrost As Boolean
   Property AccountForDrainage As Boolean
    Property DefaultDepthOfFrost() As Double
    Property DefaultFailureSCI() As Double
   Property UID_DefaultTrafficPattern() As String
   Property UID_DefaultTrafficArea() As String
   Property UID_DefaultRigidCriteria As String
   Property UID_DefaultCalculateOverlays As String
    ''' <summary>
    ''' The default overlay choice exists both as the UID_DefaultCalculateOverlays string and as
    ''' this Boolean, and each can be set on its own.
    ''' </summary>
    Property DefaultCalculateOverlays() As Boolean
   Property DefaultUseAlpha() As Boolean
   Property DefaultModulusReductionMethod() As String
    ''' <summary>
    ''' Project position is held as WGS84 X and Y Doubles.
    ''' </summary>
    Property SYS_ProjectWGS84_X() As Double
   Property SYS_ProjectWGS84_Y() As Double
   Property SYS_ProjectExtendedProperties() As String
   Property PreventChanges() As Boolean
End Interface
End Namespace
