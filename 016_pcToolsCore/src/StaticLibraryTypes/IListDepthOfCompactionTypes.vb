' Declares a list of depth-of-compaction classes that exposes each class as its own named
' property, alongside the inherited lookups by unique ID, by a list of IDs and as a name list. The
' classes fall into Air Force, Army, Navy and road families, and four more properties return each
' family as a sequence. Callers can reach a known class directly instead of by its unique ID
' string.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' The inherited Item and Items lookups and the IList contract all work on
    ''' IDepthOfCompactionType values.
    ''' </summary>
    Public Interface IListDepthOfCompactionTypes : Inherits ICollectObjectsWithAReadonlyName(Of IDepthOfCompactionType)

        ''' <summary>
        ''' Air Force classes, in alphabetical order of their suffixes.
        ''' </summary>
        ReadOnly Property CompactionClassAirforceAirforceAuxilliary As IDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceHeavy As IDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceLight As IDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceMedium As IDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceModifiedHeavy As IDepthOfCompactionType
        ReadOnly Property CompactionClassAirforceShortField As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIA As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIB As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIIA As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIIB As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIIC As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIID As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIII As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIVA As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIVB As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassIVC As IDepthOfCompactionType
        ReadOnly Property CompactionClassArmyClassV As IDepthOfCompactionType
        ''' <summary>
        ''' Navy classes include Single, Primary and Secondary alongside classes with designation
        ''' suffixes.
        ''' </summary>
        ReadOnly Property CompactionClassNavySingle As IDepthOfCompactionType
        ReadOnly Property CompactionClassNavyP3 As IDepthOfCompactionType
        ReadOnly Property CompactionClassNavyC130 As IDepthOfCompactionType
        ReadOnly Property CompactionClassNavyC141C17 As IDepthOfCompactionType
        ReadOnly Property CompactionClassNavyC5A As IDepthOfCompactionType
        ReadOnly Property CompactionClassNavyPrimary As IDepthOfCompactionType
        ReadOnly Property CompactionClassNavySecondary As IDepthOfCompactionType
        ''' <summary>
        ''' Road classes; the second name uses Roads, plural, so match it exactly.
        ''' </summary>
        ReadOnly Property CompactionClassRoadStructural As IDepthOfCompactionType
        ReadOnly Property CompactionClassRoadsNonStructural As IDepthOfCompactionType
        ''' <summary>
        ''' The four family groups are IEnumerable, so callers can iterate them but cannot index or
        ''' change them through this interface.
        ''' </summary>
        ReadOnly Property CompactionClassRoadClassTypes As IEnumerable(Of IDepthOfCompactionType)
        ReadOnly Property CompactionClassArmyClassTypes As IEnumerable(Of IDepthOfCompactionType)
        ReadOnly Property CompactionClassNavyClassTypes As IEnumerable(Of IDepthOfCompactionType)
        ReadOnly Property CompactionClassAirforceClassTypes As IEnumerable(Of IDepthOfCompactionType)
    End Interface

End Namespace
