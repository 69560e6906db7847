Imports SMS04.ApplicationAddIns
Imports System.ComponentModel
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    ''' <summary>
    ''' One LEEP evaluation result row: an IAmALEEP_or_APE_Result whose quantities are declared
    ''' again, so a result class implements both.
    ''' </summary>
    Public Interface IAmALEEP_Result
        Inherits IHaveIdentity, IHaveAnOwner, INotifyPropertyChanging, INotifyPropertyChanged, ISaveChanges, IAmALEEP_or_APE_Result

        ''' <summary>
        ''' Both UIDs are plain strings, so nothing in the type system ties a result row to an
        ''' existing vehicle or scenario record.
        ''' </summary>
        Property UID_Vehicle As String
        Property UID_Scenario As String
        ''' <summary>
        ''' Plain, u and eng forms of a quantity are separate settable members, and the interface
        ''' does not tie them together, so an implementer decides whether setting one updates the
        ''' others.
        ''' </summary>
        Property EvaluationLoad As Double
        Property uEvaluationLoad As Double
        Property engEvaluationLoad As Double
        Property AGL As Double
        Property engAGL As Double
        Property uAGL As Double
        ''' <summary>
        ''' Frost_ members sit beside their non-frost counterparts, so both results for one vehicle
        ''' and scenario live on the same row.
        ''' </summary>
        Property Frost_AGL As Double
        Property uFrost_AGL As Double
        Property engFrost_AGL As Double
        ''' <summary>
        ''' Pass counts are Doubles rather than Integers, so fractional values can be stored.
        ''' </summary>
        Property EvaluationPasses As Double
        Property FrostEvaluationPasses As Double
        Property AllowablePasses As Double
        Property Frost_AllowablePasses As Double
        Property TotalPasses As Double
        Property Frost_TotalPasses As Double
        Property ACN As Double
        Property PCN As Double
        ''' <summary>
        ''' PCNString is a String held alongside the numeric PCN; nothing here derives one from the
        ''' other.
        ''' </summary>
        Property PCNString As String
        Property ACNPCN As Double
        Property MissionACNPCN As Double
        Property MissionACNPCN_Frost As Double
        ''' <summary>
        ''' These three u forms are read-only, unlike the other u members, so they cannot be
        ''' assigned through this interface.
        ''' </summary>
        ReadOnly Property uACNPCN As Double
        ReadOnly Property uMissionACNPCN As Double
        ReadOnly Property uMissionACNPCN_Frost As Double
        Property Frost_ACN As Double
        Property Frost_PCN As Double
        Property Frost_PCNString As String
        ''' <summary>
        ''' There are four overlay kinds with six members each: plain, u and eng, then the frost
        ''' forms of all three. The u frost AC member is spelled uFrostAC_Overlay, without the
        ''' underscore the PCC members have.
        ''' </summary>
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
        ''' <summary>
        ''' uFrostText is the only String among the u members.
        ''' </summary>
        Property uFrostText As String
        Property LifeUsed As Double
        Property Frost_Damage As Double
        Property AnalysisLoadForPasses As Double
        ''' <summary>
        ''' The frost and non-frost controlling IDs are kept as separate strings, matching the split
        ''' between frost and non-frost results.
        ''' </summary>
        Property frostControllingID As String
        Property controllingID As String
    End Interface
End Namespace
