Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    ''' <summary>
    ''' Modulus calculation methods. The group properties return ListItemMembers rather than
    ''' IModulusCalculationType items, so they are read differently from the lists this interface
    ''' inherits.
    ''' </summary>
    Public Interface IListModulusCalculationTypes : Inherits ICollectObjectsWithAReadonlyName(Of IModulusCalculationType)
#Region "Properties"
        'Lists of modulus calculation types that have something in common
        ReadOnly Property AllModulusCalculationTypes As ListItemMembers
        ReadOnly Property ACModulusBackcalculationTypes As ListItemMembers
        ReadOnly Property ACModulusCalculationTypes As ListItemMembers
        ReadOnly Property ACModulusCalculationTypesNoTemp As ListItemMembers
        ReadOnly Property SubgModulusCalculationTypes As ListItemMembers
        ReadOnly Property OtherModulusCalculationTypes As ListItemMembers
        ReadOnly Property PCCModulusCalculationTypes As ListItemMembers
        ReadOnly Property BaseModulusCalculationTypes As ListItemMembers
        ReadOnly Property CSubgModulusCalculationTypes As ListItemMembers
        ReadOnly Property SBaseModulusCalculationTypes As ListItemMembers
        ReadOnly Property StabModulusCalculationTypes As ListItemMembers
        ReadOnly Property DefaultModulusCalculationTypes As ListItemMembers

#End Region


    End Interface



End Namespace
