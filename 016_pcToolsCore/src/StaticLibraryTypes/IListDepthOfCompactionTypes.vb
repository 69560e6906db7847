Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' Fixed list of depth-of-compaction classes. Each class can be reached by its property below,
    ''' or through the inherited list and string indexer.
    ''' </summary>
    Public Interface IListDepthOfCompactionTypes : Inherits ICollectObjectsWithAReadonlyName(Of CymeFenDepthOfCompactionType)

        ''' <summary>
        ''' There is one property per class, grouped by the Airforce, Army, Navy and Road prefixes.
        ''' A new class needs a property here and a place in the matching group below.
        ''' </summary>
        ReadOnly Property CompactionClassAirforceAirforceAuxilliary As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceHeavy As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceLight As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceMedium As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceModifiedHeavy As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceShortField As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIA As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIB As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIIA As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIIB As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIIC As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIID As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIII As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIVA As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIVB As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIVC As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassV As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavySingle As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavyP3 As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavyC130 As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavyC141C17 As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavyC5A As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavyPrimary As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassNavySecondary As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassRoadStructural As CymeFenDepthOfCompactionType
        ReadOnly Property CompactionClassRoadsNonStructural As CymeFenDepthOfCompactionType
        ''' <summary>
        ''' The group sequences are IEnumerable, so callers must enumerate them to count or index.
        ''' </summary>
        ReadOnly Property CompactionClassRoadClassTypes As IEnumerable(Of CymeFenDepthOfCompactionType)
        ReadOnly Property CompactionClassArmyClassTypes As IEnumerable(Of CymeFenDepthOfCompactionType)
        ReadOnly Property CompactionClassNavyClassTypes As IEnumerable(Of CymeFenDepthOfCompactionType)
        ReadOnly Property CompactionClassAirforceClassTypes As IEnumerable(Of CymeFenDepthOfCompactionType)
    End Interface

End Namespace
