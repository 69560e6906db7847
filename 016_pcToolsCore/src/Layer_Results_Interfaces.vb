' Declares the result records shared by LEEP and APE evaluations, plus the APE-specific one.
' IAmALEEP_or_APE_Result holds values such as evaluation load, allowable and total passes, ACN,
' PCN, overlay thicknesses and life used, most of them paired with a frost counterpart. It
' declares the property change events and saves through ORMapping.ISaveChanges. IAmAnAPE_Result
' adds only a layer results XML string.
Imports EngineeringModule
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn

Namespace pcToolsCore




    Public Interface IAmAnAPE_Result
        Inherits IAmALEEP_or_APE_Result
        Property LayerResultsXML() As String


    End Interface

    Public Interface IAmALEEP_or_APE_Result
        Inherits IHaveIdentity,
            IHaveAnOwner,
            ComponentModel.INotifyPropertyChanging,
            ComponentModel.INotifyPropertyChanged,
            ORMapping.ISaveChanges


        ''' <summary>
        ''' UID_Vehicle matches the vehicle UID that IAmAnAPE_LayerSet.Get_Results_ByVehicle takes.
        ''' </summary>
        Property UID_Vehicle As String
        Property UID_Scenario As String
        ''' <summary>
        ''' Load, AGL and each overlay thickness come as unprefixed, u and eng triplets, frost
        ''' versions included, while the passes values appear only unprefixed.
        ''' </summary>
        Property EvaluationLoad As Double
        Property uEvaluationLoad As Double
        Property engEvaluationLoad As Double
        Property AGL As Double
        Property engAGL As Double
        Property uAGL As Double
        Property Frost_AGL As Double
        Property uFrost_AGL As Double
        Property engFrost_AGL As Double
        Property EvaluationPasses As Double
        Property FrostEvaluationPasses As Double

        Property AllowablePasses As Double
        Property Frost_AllowablePasses As Double
        Property TotalPasses As Double
        Property Frost_TotalPasses As Double
        Property ACN As Double
        Property PCN As Double
        Property PCNString As String
        ''' <summary>
        ''' The plain ACNPCN values are settable, but their u-prefixed forms are read-only.
        ''' </summary>
        Property ACNPCN As Double
        Property MissionACNPCN As Double
        Property MissionACNPCN_Frost As Double
        ReadOnly Property uACNPCN As Double
        ReadOnly Property uMissionACNPCN As Double
        ReadOnly Property uMissionACNPCN_Frost As Double

        Property Frost_ACN As Double
        Property Frost_PCN As Double
        Property Frost_PCNString As String
        Property AC_Overlay As Double
        Property uAC_Overlay As Double
        Property engAC_Overlay As Double
        Property Frost_AC_Overlay As Double
        Property uFrostAC_Overlay As Double
        Property engFrost_AC_Overlay As Double
        Property PCC_Unbonded_Overlay As Double
        Property uPCC_Unbonded_Overlay As Double
        Property engPCC_Unbonded_Overlay As Double
        Property Frost_PCC_Unbonded_Overlay As Double
        Property uFrost_PCC_Unbonded_Overlay As Double
        Property engFrost_PCC_Unbonded_Overlay As Double
        Property PCC_Partially_Bonded_Overlay As Double
        Property uPCC_Partially_Bonded_Overlay As Double
        Property engPCC_Partially_Bonded_Overlay As Double
        Property Frost_PCC_Partially_Bonded_Overlay As Double
        Property uFrost_PCC_Partially_Bonded_Overlay As Double
        Property engFrost_PCC_Partially_Bonded_Overlay As Double
        Property PCC_Fully_Bonded_Overlay As Double
        Property uPCC_Fully_Bonded_Overlay As Double
        Property engPCC_Fully_Bonded_Overlay As Double
        Property Frost_PCC_Fully_Bonded_Overlay As Double
        Property uFrost_PCC_Fully_Bonded_Overlay As Double
        Property engFrost_PCC_Fully_Bonded_Overlay As Double
        Property uFrostText As String
        Property LifeUsed As Double
        Property Frost_Damage As Double
        Property AnalysisLoadForPasses As Double
        ''' <summary>
        ''' The controlling IDs are plain Strings, one for frost and one for the non-frost case.
        ''' </summary>
        Property frostControllingID As String
        Property controllingID As String
    End Interface
End Namespace
