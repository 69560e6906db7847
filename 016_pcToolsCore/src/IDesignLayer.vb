' Declares the design members a layer adds to ILayer: minimum-thickness rules for airfields and
' roadways, UID remapping after a copy, row icons, and thickness and strength values in plain, eng
' and u forms. ILayer already brings in IHaveIdentity and IHaveAnOwner, so listing them again here
' adds no members.
Option Strict On
Option Explicit On

Imports SMS04.ApplicationAddIns
Imports System.ComponentModel
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore

    ''' <summary>
    ''' Layer of a design layerset. Besides ILayer, it carries an owner through IHaveAnOwner.
    ''' </summary>
    Public Interface IDesignLayer
        Inherits IHaveIdentity, IHaveAnOwner, INotifyPropertyChanging, INotifyPropertyChanged, ISaveChanges, ILayer


        Sub AfterLayerTypeChange()

        ''' <summary>
        ''' The airfield and roadway variants share only the PavementStructureType.IDs value and
        ''' baseCBR. The airfield variant takes a vehicle and Integer codes. The roadway variant
        ''' takes ESALs, maximum tire pressure and iStructural.
        ''' </summary>
        Function MinimumThicknessForAirfield(ByVal pavementStructureType As StaticLibraryTypes.PavementStructureType.IDs, ByVal vehicle As IVehicle, ByVal trafficAreaID As Integer, ByVal baseCBR As Double, ByVal service As Integer, ByVal depthOfCompactionID As Integer, ByVal pavementType As Integer, ByVal materialType As Integer) As Double
        Function MinimumThicknessForRoadway(ByVal pavementStructureType As StaticLibraryTypes.PavementStructureType.IDs, ByVal esals As Double, ByVal baseCBR As Double, ByVal maximumTirePressure As Double, ByVal iStructural As Integer) As Double

        Sub ApplyUIDMappingsAfterCopy(ByVal FDRUIDMapping As IDictionary(Of String, String), ByVal TrafficPatternUIDMapping As IDictionary(Of String, String), ByVal SeasonSetUIDMapping As IDictionary(Of String, String), ByVal SeasonUIDMapping As IDictionary(Of String, String))

        ''' <summary>
        ''' Settable Bitmaps that sit beside ILayer's SYS_AllowDelete, SYS_AllowMoveUp and
        ''' SYS_AllowMoveDown flags.
        ''' </summary>
        Property DeleteIcon() As System.Drawing.Bitmap
        Property MoveUpIcon() As System.Drawing.Bitmap
        Property MoveDownIcon() As System.Drawing.Bitmap

        ''' <summary>
        ''' ILayer also declares Bond As Double, and this declaration shadows it. A caller holding
        ''' ILayer and a caller holding IDesignLayer reach different members unless the implementer
        ''' maps one property to both.
        ''' </summary>
        Property Bond() As Double
        Property Analyze() As Boolean
        Property CanBeDeleted() As Boolean
        Property DepthOfCompactionPercent() As Double
        Property DepthOfCompaction() As Double
        Property CompactionString() As String
        Property UID_LYFrostType() As String
        ''' <summary>
        ''' Depth is a Boolean, unlike the Double values DepthOfCompaction and
        ''' DepthOfCompactionPercent.
        ''' </summary>
        Property Depth() As Boolean
        Property CrCb() As Double
        Property LoadTransfer() As Double
        Property BaseEFactor() As Double
        Property SubbaseEFactor() As Double
        Property PercentSteel() As Double

        Property MinimumThickness() As Double
        Property engMinimumThickness() As Double
        Property uMinimumThickness() As Double

        Property RequiredThickness() As Double
        Property engRequiredThickness() As Double
        Property uRequiredThickness() As Double

        Property EquivalentThickness() As Double
        Property engEquivalentThickness() As Double
        Property uEquivalentThickness() As Double

        Property ReducedSubgradeStrengthThickness() As Double
        Property engReducedSubgradeStrengthThickness() As Double
        Property uReducedSubgradeStrengthThickness() As Double

        Property LimitedSubgradePenetrationThickness() As Double
        Property engLimitedSubgradePenetrationThickness() As Double
        Property uLimitedSubgradePenetrationThickness() As Double

        ''' <summary>
        ''' Separate from ILayer's FlexStrength triple. IDesignLayerset's uMinFlexuralStrength and
        ''' uMaxFlexuralStrength follow this name.
        ''' </summary>
        Property FlexuralStrength() As Double
        Property engFlexuralStrength() As Double
        Property uFlexuralStrength() As Double
    End Interface
End Namespace
