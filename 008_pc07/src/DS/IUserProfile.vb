' Declares two contracts with no code: the user's profile of tool choices, defaults and
' back-calculation settings, and the drop lists the screens offer. An implementer stores each
' property and answers each list. The enums nested in IUserProfile give their integer values
' explicitly, so any code that converts them to or from integers keeps its meaning only while
' those numbers stay as they are.
Imports SMS04AddIn.ORMapping

Namespace DS
Public Interface IUserProfile
    Property FullPAVER As Boolean
    Property ShowEvaluationManagerByDefault As Boolean
    Sub ShowEvaluationManager()
    Sub ShowDesignWizard()
    Property AutoCreateEvaluationForEvaluationManager As Boolean
    Property FocusOnSelectedSection As Boolean
    Property IncludeFrost As Boolean
    Property IncludeDrainage As Boolean
    Property WeatherState As String
    Property WeatherStation As String
    Property ThawFrom As String
    Property ThawTo As String
    ''' <summary>
    ''' WelleRia_Defaults passes a profile's RigidCriteria on unchanged as a new project's default
    ''' rigid criteria UID.
    ''' </summary>
    Property RigidCriteria As String
    Property RigidFailure As String

    Property Service As String
    Property DefaultEvaluationService As String
    Property DefaultPavementUseCategory As String
    Property DefaultAnalysisCategory As String
    Property DefaultEvaluationTrafficPattern As String

    Property DesignDefaultFailureSCI As Integer
    ''' <summary>
    ''' Indexed by preference name: names such as PCASEPreferences.ModulusPreferenceUIDs builds, for
    ''' example LEEPDefaultModulus_ followed by a layer type ID, pick the layer default being read
    ''' or written.
    ''' </summary>
    Default Property DefaultModulus(ByVal preferenceID As String, defaultValue As SMS04AddIn.ORMapping.Pressure) As SMS04AddIn.ORMapping.Pressure

    Sub ResetBackcalculationParameters()

    Enum DesignCBRCriteriaValues As Integer
        AlphaCriteria = 0
        BetaCriteria = 1
    End Enum 'DesignCBRCriteriaValues

    Property DesignCBRCriteria As DesignCBRCriteriaValues

    Property DesignDefaultPCCFlexStrength As pressure

    Enum BackcalcDefaultRepBasinOptions As Integer
        MeanModulus = 0
        MeanMeasurement = 1
    End Enum 'BackcalcDefaultRepBasinOptions

    Property BackcalcDefaultRepBasin As BackcalcDefaultRepBasinOptions

    Property ModulusReduction As String
    ''' <summary>
    ''' WelleRia_Defaults turns a profile's CalculateOverlays into the static library's overlay
    ''' choice "Yes" or "No".
    ''' </summary>
    Property CalculateOverlays As Boolean
    Property UseAlpha As Boolean
    Property MaxIterations As Integer
    Property RMSEBasin As Double
    Property RMSEModulus As Double
    Property RMSELimits As String
    Property UseRMSE As Boolean

    Property DesignerName As String

    ''' <summary>
    ''' The four roles cover both tools, design alone, evaluation alone and neither, numbered 0 to
    ''' 3.
    ''' </summary>
    Enum ToolRoles As Integer
        BothDesignAndEvaluation = 0
        DesignOnly = 1
        EvaluationOnly = 2
        NoTools = 3
    End Enum 'ToolRoles 
    Property ToolRole As ToolRoles

    Property APEDefaultPCCFlexStrength As pressure

    Property LEEPDefaultPCCFlexStrength As pressure

    Property UseFWD() As Boolean

    Property UseCalcPCI() As Boolean

    Property UseDCP() As Boolean

    Property UseAPE() As Boolean

    Property UseLEEP() As Boolean

    Property UseCoreLog As Boolean

    Property UsePPD As Boolean
End Interface 'IUserProfile

''' <summary>
''' Each function returns one drop list's members as ListItemMembers.
''' </summary>
Public Interface IHaveDropLists
    Function PavementUseList() As SMS04.ApplicationAddIns.ListItemMembers
    Function AnalysisCategoryList() As SMS04.ApplicationAddIns.ListItemMembers
    Function ServicesList() As SMS04.ApplicationAddIns.ListItemMembers
    Function StandardTrafficPatternsList() As SMS04.ApplicationAddIns.ListItemMembers
    Function TrafficModeList() As SMS04.ApplicationAddIns.ListItemMembers
    Function RigidCriteriaList() As SMS04.ApplicationAddIns.ListItemMembers
    Function SeasonThawList() As SMS04.ApplicationAddIns.ListItemMembers
    Function FCIList() As SMS04.ApplicationAddIns.ListItemMembers

End Interface 'IHaveDropLists
End Namespace
