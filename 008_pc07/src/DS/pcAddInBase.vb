' Adapts the host's add-in base class to a pavement design and evaluation data context. Most user
' settings are kept as strings through the inherited Preference store. Typed properties convert
' those strings and fall back to defaults when the stored text is empty. Static data such as
' weather, drainage, vehicles and traffic patterns comes from GetSpecialDataset, which returns
' Nothing when no portal client is connected. Frost, drainage and vehicle managers live in one
' lazily built session-state object. Opening a file or shutting down discards that object, and the
' next reader rebuilds it. Actions that go through the host are named by plain strings or by the
' marker constants declared below.
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports pc07.Import209
Imports pcErrors
Imports pc07.ComTools
Imports pc07.PI
Imports pc07.Pavement
Imports pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types

Namespace DS
''' <summary>
''' Serves as the data context, user profile, climate manager, drop-list provider and vehicle store
''' for the calculation code. Several interface properties (DropLists, UserProfile, Climate) simply
''' return this same instance.
''' </summary>
Public Class pcAddInBase
    Inherits SMS04AddIn.ORMapping.AddIn
    Implements ORMapping.IGetStaticData, IAmDaldaraDataContextWithoutProjects, IUserProfile, IManageClimate,
        IHaveDropLists, ORMapping.IPersistVehicles, ExtendedEvaluatorMethods, DesignerMethods

    ''' <summary>
    ''' Declared for derived classes; nothing in this class reads or assigns it.
    ''' </summary>
    Protected mPersistence As pc07.Import209.XMLorSQLData
    ''' <summary>
    ''' Built on first access to InspectionConditions and kept for the life of the add-in.
    ''' </summary>
    Friend mInspectionConditions As pcToolsCore.IManageInspectionConditions = Nothing
    ''' <summary>
    ''' Backing field for PersistentState; Nothing means the state must be rebuilt on the next read.
    ''' </summary>
    Private mPersistentSessionState As PersistentSessionState = Nothing
    ''' <summary>
    ''' Joined with ProjectChecklist by LaunchProjectsSelector to form the action name
    ''' "OpenForm.ProjectChecklist".
    ''' </summary>
    Public Const OpenForm As String = "OpenForm"
    Public Const ProjectChecklist As String = "ProjectChecklist"


    Public Sub New()

        ' Registers with the host under the unique ID "PCASE7" without adding a menu entry.
        MyBase.New(addInUniqueID:="PCASE7", addToMenu:=False)

        ' The static library is shared, so it is initialised only while InitializationRequired
        ' reports true; later instances skip the load and the logger assignment.
        If pcToolsCore.StaticLibraryTypes.pcStaticLibrary.InitializationRequired Then
            Dim d = pcToolsCore.StaticLibraryTypes.EMData.DataSet
            pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Initialize(d)
            ' logging was set as early to be the handler for static library errors.
            WelleRia.Logging.Logger = pcErrors.Instance
        End If
        ' The calculations' log (pcErrors) writes to the error log of the add-in loaded last.
        pcErrors.SetAddIn(Me)

    End Sub

    Public ReadOnly Property PCASEVersion As String Implements IAmDaldaraDataContextWithoutProjects.PCASEVersion
        Get
            ' An absent key gives Nothing, and IsNullOrEmpty treats that the same as an empty
            ' value.
            Dim version = System.Configuration.ConfigurationManager.AppSettings("ApplicationVersion") ' May or may not get it from here.
            If String.IsNullOrEmpty(version) Then
                Return "Development Build"
            Else
                Return version
            End If
        End Get
    End Property

    Public ReadOnly Property InspectionConditions As pcToolsCore.IManageInspectionConditions Implements IAmDaldaraDataContextWithoutProjects.InspectionConditions
        Get
            ' Lazy creation passes this add-in to the manager; CreatePCASEMeasures depends on this
            ' getter to query existing measures.
            If mInspectionConditions Is Nothing Then mInspectionConditions = New InspectionConditionsManager(Me)
            Return mInspectionConditions
        End Get
    End Property


    Public Function GetFrostClimateData() As DataSet Implements ORMapping.IGetStaticData.GetFrostClimateData
        Return GetSpecialDataset("WeatherData", "", Nothing)

    End Function
    Public Function GetDrainageData() As System.Data.DataSet Implements ORMapping.IGetStaticData.GetDrainageData
        Return GetSpecialDataset("DrainageData", "", Nothing)
    End Function

    Public Function CalculatePavementDesignTemperature(ByRef DesignAirTemperature As Double) As Double Implements IAmDaldaraDataContextWithoutProjects.CalculatePavementDesignTemperature
        ' The design air temperature is passed by reference straight to the native routine, and
        ' its result is returned unchanged.
        Return WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(DesignAirTemperature)
    End Function

    Protected Overrides ReadOnly Property Vehicles As ORMapping.IManageVehicles
        Get
            ' Reading PersistentState first may build the whole session state, which itself reads
            ' this property to create the vehicle manager.
            Dim PS = PersistentState
            If PS.mVehicles Is Nothing Then
                ' The persistence object receives this instance twice, once for each interface
                ' role it needs.
                PS.mVehicles = New DataContracts.Vehicles.VehiclePersistenceXML(Me, Me)
            End If
            Return PS.mVehicles

        End Get
    End Property

    Private ReadOnly Property PersistentState As PersistentSessionState
        Get
            ' The state is built lazily so that no host data is touched until a caller first needs
            ' frost, drainage or vehicle data.
            If mPersistentSessionState Is Nothing Then
                ' The busy indicator wraps the whole build, and Finally ends it even if a loader
                ' throws.
                Try
                    CType(Me.Host, SMS04.ApplicationAddIns.IManageBusyIndicators).StartShortBusyWait()
                    ' The field is assigned before Frost, Drainage and Vehicles are read. Those
                    ' members call back into this getter, and they find the new object instead of
                    ' recursing. If a later step throws, the partly built state stays assigned.
                    mPersistentSessionState = New PersistentSessionState(Me)
                    ' Reading location values here loads frost and drainage data up front rather
                    ' than on the first calculation.
                    Frost.LocationValues()
                    Drainage.LocationValues()
                    ' The value is discarded; the read only forces the vehicle manager to be
                    ' created inside the busy wait.
                    Dim v = Vehicles
                Finally
                    CType(Me.Host, SMS04.ApplicationAddIns.IManageBusyIndicators).EndShortBusyWait()
                End Try
            End If
            Return mPersistentSessionState
        End Get
    End Property

    Public Sub ConnectionStringSet()
        ' Touching PersistentState is enough to build the session state once a connection exists.
        Dim p = PersistentState
    End Sub

    ''' <summary>
    ''' The next reader of PersistentState and of the shared session state (FileOpenState) rebuilds it from the new file.
    ''' </summary>
    Protected Overrides Sub OnFileOpened()
        ' The session state is dropped right away, and FileOpened also flags the shared session
        ' state for clearing.
        mPersistentSessionState = Nothing
        FileOpened()
    End Sub

    Public Sub FileOpened()
        ' Clear the persistent state in the next action.
        mSessionStateClearRequested = True
    End Sub

    Public Sub RequestImport209Data()
        ' Only asks the host to run the import action; the import itself happens outside this
        ' class.
        Host.RequestApplicationAction("Import209Data", "")
    End Sub

    Private ReadOnly Property IAmDaldaraDataContextWithoutProjects_DropLists As IHaveDropLists Implements IAmDaldaraDataContextWithoutProjects.DropLists
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property UserProfile As IUserProfile Implements IAmDaldaraDataContextWithoutProjects.UserProfile
        Get
            Return Me
        End Get
    End Property

    Public Property ToolRole As IUserProfile.ToolRoles Implements IUserProfile.ToolRole
        Get
            ' The stored text is compared with the enum member names. For example, "DesignOnly"
            ' gives DesignOnly, while an empty or unrecognised value gives
            ' BothDesignAndEvaluation.
            Select Case Preference("UserProfileRoles")
                Case IUserProfile.ToolRoles.BothDesignAndEvaluation.ToString
                    Return IUserProfile.ToolRoles.BothDesignAndEvaluation
                Case IUserProfile.ToolRoles.DesignOnly.ToString
                    Return IUserProfile.ToolRoles.DesignOnly
                Case IUserProfile.ToolRoles.EvaluationOnly.ToString
                    Return IUserProfile.ToolRoles.EvaluationOnly
                Case Else
                    Return IUserProfile.ToolRoles.BothDesignAndEvaluation
            End Select
        End Get
        Set(value As IUserProfile.ToolRoles)
            ' Stored as the enum name so the getter's string comparison can find it again.
            Preference("UserProfileRoles") = value.ToString
        End Set
    End Property

    Public Property Service As String Implements IUserProfile.Service
        Get
            ' Combo-style settings return the default only when the stored text is empty; any
            ' non-empty value is returned as is, without checking it against a list.
            Return RawPreferenceCombo("DesignService", "0 - Air Force")
        End Get
        Set(value As String)
            Preference("DesignService") = value
        End Set
    End Property

    Public Property DefaultEvaluationService As String Implements IUserProfile.DefaultEvaluationService
        Get
            Return RawPreferenceCombo("EvaluationService", "0 - Air Force")
        End Get
        Set(value As String)
            Preference("EvaluationService") = value
        End Set
    End Property

    Public Property DefaultPavementUseCategory As String Implements IUserProfile.DefaultPavementUseCategory
        Get
            Return RawPreferenceCombo("DesignDefaultPavementType", "Airfield")
        End Get
        Set(value As String)
            Preference("DesignDefaultPavementType") = value
        End Set
    End Property

    Public Property DefaultAnalysisCategory As String Implements IUserProfile.DefaultAnalysisCategory
        Get
            Return RawPreferenceCombo("DesignDefaultAnalysisCategory", "CBROrK")
        End Get
        Set(value As String)
            Preference("DesignDefaultAnalysisCategory") = value
        End Set
    End Property

    Public Property DefaultEvaluationTrafficPattern As String Implements IUserProfile.DefaultEvaluationTrafficPattern
        Get
            ' An empty default means callers may receive an empty pattern ID when none was chosen.
            Return RawPreferenceCombo("DefaultEvaluationTrafficPattern", "")
        End Get
        Set(value As String)
            Preference("DefaultEvaluationTrafficPattern") = value
        End Set
    End Property

    Public Property DesignerName As String Implements IUserProfile.DesignerName
        Get
            Return RawPreferenceString("DesignerName", "")
        End Get
        Set(value As String)
            Preference("DesignerName") = value
        End Set
    End Property

    Public Property IncludeDrainage As Boolean Implements IUserProfile.IncludeDrainage
        Get
            Return RawPreferenceBoolean("IncludeDrainage", False)
        End Get
        Set(value As Boolean)
            ' Booleans are stored as "TRUE" or "FALSE"; the reader compares case-insensitively, so
            ' older mixed-case values still read correctly.
            Preference("IncludeDrainage") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseFWD As Boolean Implements IUserProfile.UseFWD
        Get
            Return RawPreferenceBoolean("UseFWD", True)
        End Get
        Set(value As Boolean)
            Preference("UseFWD") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseCalcPCI As Boolean Implements IUserProfile.UseCalcPCI
        Get
            Return RawPreferenceBoolean("UseCalcPCI", True)
        End Get
        Set(value As Boolean)
            Preference("UseCalcPCI") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseDCP As Boolean Implements IUserProfile.UseDCP
        Get
            Return RawPreferenceBoolean("UseDCP", True)
        End Get
        Set(value As Boolean)
            Preference("UseDCP") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseAPE As Boolean Implements IUserProfile.UseAPE
        Get
            Return RawPreferenceBoolean("UseAPE", True)
        End Get
        Set(value As Boolean)
            Preference("UseAPE") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseLEEP As Boolean Implements IUserProfile.UseLEEP
        Get
            Return RawPreferenceBoolean("UseLEEP", True)
        End Get
        Set(value As Boolean)
            Preference("UseLEEP") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseCoreLog As Boolean Implements IUserProfile.UseCoreLog
        Get
            Return RawPreferenceBoolean("UseCorelog", True)
        End Get
        Set(value As Boolean)
            Preference("UseCorelog") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UsePPD As Boolean Implements IUserProfile.UsePPD
        Get
            Return RawPreferenceBoolean("UsePPD", True)
        End Get
        Set(value As Boolean)
            Preference("UsePPD") = value.ToString.ToUpper
        End Set
    End Property

    ''' <summary>
    ''' This indexed property lets callers keep any number of modulus defaults, each under its own
    ''' preference ID. The value is always held as MPa text. For example, a default of 100 MPa is
    ''' used until that preference has been written.
    ''' </summary>
    Public Property DefaultModulus(preferenceID As String, defaultValue As ORMapping.Pressure) As ORMapping.Pressure Implements IUserProfile.DefaultModulus
        Get
            ' The default is converted to MPa before the lookup, so the result is always built in
            ' MegaPascal units whatever units the default came in.
            Return New ORMapping.Pressure(RawPreferenceDouble(preferenceID, defaultValue.MPa), SMS04.pcPressureUnits.MegaPascal)
        End Get
        Set(value As ORMapping.Pressure)
            Preference(preferenceID) = value.MPa.ToString
        End Set
    End Property

    ''' <summary>
    ''' Parses with Double.TryParse using the current culture. For example, "3.5" gives 3.5, while
    ''' "", "abc" or Nothing give DefaultValue.
    ''' </summary>
    Public Shared ReadOnly Property RawPreferenceDoubleValue(strValue As String, Optional DefaultValue As Double = 0) As Double
        Get
            Dim D As Double
            If Double.TryParse(strValue, D) Then
                Return D
            Else
                Return DefaultValue
            End If
        End Get
    End Property

    Private ReadOnly Property RawPreferenceDouble(name As String, DefaultValue As Double) As Double
        Get
            ' Shared by all the double-valued preferences, such as the PCC flexural strength
            ' defaults.
            Return RawPreferenceDoubleValue(Preference(name), DefaultValue)
        End Get
    End Property

    ''' <summary>
    ''' ToUpper is called before the empty check, so strValue must not be Nothing. For example,
    ''' "true" gives True and "" gives DefaultValue. Any other text, such as "yes" or "1", gives
    ''' False.
    ''' </summary>
    Public Shared ReadOnly Property RawPreferenceBooleanValue(strValue As String, Optional DefaultValue As Boolean = True) As Boolean
        Get
            strValue = strValue.ToUpper
            If strValue = "" Then
                Return DefaultValue
            ElseIf strValue = "TRUE" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private ReadOnly Property RawPreferenceBoolean(name As String, DefaultValue As Boolean) As Boolean
        Get
            Return RawPreferenceBooleanValue(Preference(name), DefaultValue)
        End Get
    End Property

    Private ReadOnly Property RawPreferenceString(name As String, DefaultValue As String) As String
        Get
            ' Unlike the boolean helper, this also treats Nothing as empty, because VB string
            ' equality counts Nothing as equal to "".
            Dim STRval = Preference(name)
            If STRval = "" Then
                Return DefaultValue
            Else
                Return STRval
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shared so other code can apply the same empty-means-default rule to a string it already
    ''' holds.
    ''' </summary>
    Public Shared ReadOnly Property RawPreferenceComboValue(strValue As String, Optional DefaultValue As String = "") As String
        Get
            If strValue = "" Then
                Return DefaultValue
            Else
                Return strValue
            End If
        End Get
    End Property

    Private ReadOnly Property RawPreferenceCombo(name As String, DefaultValue As String) As String
        Get
            Return RawPreferenceComboValue(Preference(name), DefaultValue)
        End Get
    End Property

    Public Property AutoCreateEvaluationForEvaluationManager As Boolean Implements IUserProfile.AutoCreateEvaluationForEvaluationManager
        Get
            Return RawPreferenceBoolean("AutoCreateEvaluationMode", False)
        End Get
        Set(value As Boolean)
            Preference("AutoCreateEvaluationMode") = value.ToString.ToUpper
        End Set
    End Property

    Public Property FocusOnSelectedSection As Boolean Implements IUserProfile.FocusOnSelectedSection
        Get
            Return RawPreferenceBoolean("FocusOnSelectedSection", False)
        End Get
        Set(value As Boolean)
            Preference("FocusOnSelectedSection") = value.ToString.ToUpper
        End Set
    End Property

    Public Property IncludeFrost As Boolean Implements IUserProfile.IncludeFrost
        Get
            Return RawPreferenceBoolean("IncludeFrost", False)
        End Get
        Set(value As Boolean)
            Preference("IncludeFrost") = value.ToString.ToUpper
        End Set
    End Property

    Public Property WeatherState As String Implements IUserProfile.WeatherState
        Get
            Return Preference("WeatherState")
        End Get
        Set(value As String)
            Preference("WeatherState") = value
        End Set
    End Property

    Public Property WeatherStation As String Implements IUserProfile.WeatherStation
        Get
            Return Preference("WeatherStation")
        End Get
        Set(value As String)
            Preference("WeatherStation") = value
        End Set
    End Property

    Public Property ThawFrom As String Implements IUserProfile.ThawFrom
        Get
            Return Preference("ThawFrom")
        End Get
        Set(value As String)
            Preference("ThawFrom") = value
        End Set
    End Property

    Public Property ThawTo As String Implements IUserProfile.ThawTo
        Get
            Return Preference("ThawTo")
        End Get
        Set(value As String)
            Preference("ThawTo") = value
        End Set
    End Property

    Public Property RigidCriteria As String Implements IUserProfile.RigidCriteria
        Get
            Return RawPreferenceCombo("RigidCriteria", "First Crack")
        End Get
        Set(value As String)
            Preference("RigidCriteria") = value
        End Set
    End Property

    Public Property RigidFailure As String Implements IUserProfile.RigidFailure
        Get
            Return RawPreferenceCombo("RigidFailure", "0")
        End Get
        Set(value As String)
            Preference("RigidFailure") = value
        End Set
    End Property

    Public Property CalculateOverlays As Boolean Implements IUserProfile.CalculateOverlays
        Get
            Return RawPreferenceBoolean("CalculateOverlays", False)
        End Get
        Set(value As Boolean)
            Preference("CalculateOverlays") = value.ToString.ToUpper
        End Set
    End Property

    Public Property UseAlpha As Boolean Implements IUserProfile.UseAlpha
        Get
            Return RawPreferenceBoolean("UseAlpha", False)
        End Get
        Set(value As Boolean)
            Preference("UseAlpha") = value.ToString.ToUpper
        End Set
    End Property

    Public Property MaxIterations As Integer Implements IUserProfile.MaxIterations
        Get
            ' CInt throws when a stored value is not numeric. An empty value falls back to "20"
            ' before the conversion.
            Return CInt(RawPreferenceString("MaxIterations", "20"))
        End Get
        Set(value As Integer)
            Preference("MaxIterations") = value.ToString
        End Set
    End Property

    Public Property RMSEBasin As Double Implements IUserProfile.RMSEBasin
        Get
            ' CDbl goes through the current culture, so the text written by the setter's ToString
            ' is read back in the same format.
            Return CDbl(RawPreferenceString("RMSEBasin", "3"))
        End Get
        Set(value As Double)
            Preference("RMSEBasin") = value.ToString
        End Set
    End Property

    Public Property RMSEModulus As Double Implements IUserProfile.RMSEModulus
        Get
            Return CDbl(RawPreferenceString("RMSEModulus", "3"))
        End Get
        Set(value As Double)
            Preference("RMSEModulus") = value.ToString
        End Set
    End Property

    Public Property RMSELimits As String Implements IUserProfile.RMSELimits
        Get
            ' The default holds three values separated by "|"; this property does not split or
            ' check them.
            Return RawPreferenceString("RMSELimits", "1|1|1")
        End Get
        Set(value As String)
            Preference("RMSELimits") = value
        End Set
    End Property

    Public Property UseRMSE As Boolean Implements IUserProfile.UseRMSE
        Get
            ' Unlike the other booleans, this one is stored as "True"/"False" through ToString and
            ' read with CBool. Any text CBool cannot convert makes the getter throw.
            Return CBool(RawPreferenceString("UseRMSE", "True"))
        End Get
        Set(value As Boolean)
            Preference("UseRMSE") = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Blanking each key makes its getter fall back to its default: MaxIterations 20, RMSEBasin 3,
    ''' RMSEModulus 3, RMSELimits "1|1|1" and UseRMSE True.
    ''' </summary>
    Private Sub ResetBackcalculationParameters() Implements IUserProfile.ResetBackcalculationParameters
        Preference("RMSELimits") = ""
        Preference("RMSEModulus") = ""
        Preference("RMSEBasin") = ""
        Preference("MaxIterations") = ""
        Preference("UseRMSE") = ""
    End Sub

    Public Sub ShowEvaluationManager() Implements IUserProfile.ShowEvaluationManager
        ' Opens the evaluation manager through the desktop action named "ProjectValues".
        MyBase.PerformDesktopAction("ProjectValues")
    End Sub

    Public Sub ShowDesignWizard() Implements IUserProfile.ShowDesignWizard
        MyBase.PerformDesktopAction("DesignWizard")

    End Sub

    Private Property ShowEvaluationManagerByDefault As Boolean Implements IUserProfile.ShowEvaluationManagerByDefault
        Get
            Dim STRval = Preference("ShowEvaluationManagerByDefault")
            ' Like RawPreferenceBooleanValue with a default of False, this calls ToUpper on the
            ' stored value before the length check.
            STRval = STRval.ToUpper
            If Len(STRval) = 0 Then
                Return False
            ElseIf STRval = "TRUE" Then
                Return True
            Else
                Return False
            End If

        End Get
        Set(value As Boolean)
            Preference("ShowEvaluationManagerByDefault") = value.ToString.ToUpper
        End Set
    End Property

    Public Overloads Property FullPAVER As Boolean Implements IUserProfile.FullPAVER
        Get
            Dim Options As New List(Of KeyValuePair(Of String, String))
            Dim V As IList(Of KeyValuePair(Of String, String)) = Nothing
            ' The mode is held by the host, not in preferences; the host fills V with its result
            ' pairs.
            Call Host.PerformAction("GET_FullPAVERorPCASEmode", Options, V, Nothing) '- V will contain the Result KeyValuePair
            ' Only an explicit "PCASE_Only" reply gives False. No reply, an empty reply or any
            ' other value gives True.
            If V IsNot Nothing AndAlso V.Count > 0 Then
                Dim S As String = V.Item(0).Value
                Return S <> "PCASE_Only"
            End If
            Return True
        End Get
        Set(value As Boolean)
            Dim S As String
            If value Then
                S = "BOTH_PAVER_PCASE"
            Else
                S = "PCASE_Only"
            End If
            Dim Options As New List(Of KeyValuePair(Of String, String))
            ' The setter sends one option pair and ignores whatever result the host returns in V.
            Options.Add(New KeyValuePair(Of String, String)("FullPAVERorPCASEmode", S))
            Dim V As IList(Of KeyValuePair(Of String, String)) = Nothing
            Call Host.PerformAction("SET_FullPAVERorPCASEmode", Options, V, Nothing) '- V will contain the Result KeyValuePair
        End Set
    End Property

    Protected Overrides Sub CreateAdditionalMeasures()
        ' The base measures are created first, then the extra ones are added.
        MyBase.CreateAdditionalMeasures()
        CreatePCASEMeasures()
    End Sub
    ''' <summary>
    ''' Each measure is registered only if the inspection conditions do not already define it, so
    ''' running this more than once adds no duplicates.
    ''' </summary>
    Private Sub CreatePCASEMeasures()
        Dim MP As SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure


        If Not InspectionConditions.RequiredConditionMeasureExists("subgradecategory") Then
            ' The string-valued measures use the constructor without numeric bounds.
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("subgradecategory", "Subgrade Category", "Subgrade Category", True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("ACNString") Then
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("ACNString", "ACN String", "ACN String", True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("ACNStringFrost") Then
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("ACNStringFrost", "ACN String Frost", "ACN String Frost", True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("PCNString") Then
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("PCNString", "PCN String", "PCN String", True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("PCNStringFrost") Then
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("PCNStringFrost", "PCN String Frost", "PCN String Frost", True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If


        ' Shared upper bound for the numeric measures below.
        Dim DBmax As Double = 999999999
        If Not InspectionConditions.RequiredConditionMeasureExists("ACNPCNFrost") Then
            ' The ACN/PCN ratio may be 0. The load and pass measures below use a lower bound of 1.
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("ACNPCNFrost", "ACN/PCN Frost", "ACN/PCN Frost", 0, DBmax, True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("AGL") Then
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("AGL", "Allowable Gross Load", "Allowable Gross Load", 1, DBmax, True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("AGLFrost") Then
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("AGLFrost", "Allowable Gross Load Frost", "Allowable Gross Load Frost", 1, DBmax, True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("AllowablePasses") Then 'A field for outputing the allowable passes
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("AllowablePasses", "Allowable Passes", "Allowable Passes", 1, DBmax, True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If
        If Not InspectionConditions.RequiredConditionMeasureExists("AllowablePassesFrost") Then 'A field for outputing the allowable passes
            MP = New SMS04.ApplicationAddIns.AddInBase.AdditionalConditionMeasure("AllowablePassesFrost", "Allowable Passes Frost", "Allowable Passes Frost", 1, DBmax, True)
            ExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider(MP)
        End If

    End Sub

    '
    ' Temperature conversion
    '
    Public Function Celsius2Fahrenheit(C As Double) As Double Implements IManageClimate.Celsius2Fahrenheit ' this is now wrapped by the temperature class conversion
        ' Delegates to the shared temperature converter. For example, 100 °C gives 212 °F.
        Return ORMapping.Utilities.Measurements.Temperature.Convert(SMS04.pcTemperatureUnits.Celsius, SMS04.pcTemperatureUnits.Fahrenheit, C)
    End Function

    Protected Overrides Sub OnAddInLoaded()
    End Sub

    Public Sub LaunchProjectsSelector() Implements IAmDaldaraDataContextWithoutProjects.LaunchProjectsSelector
        Host.RequestApplicationAction(String.Format("{0}.{1}", OpenForm, ProjectChecklist), "")
    End Sub

    '
    '   Read Vehicles from a file.
    '
    Public Function ReadCustomVehicles(FilePath As String) As DataSet
        ' The extension is lowercased, so ".MDB" and ".mdb" take the same branch. Any extension
        ' not listed gives Nothing instead of an error.
        Select Case System.IO.Path.GetExtension(FilePath).ToLower
            Case ".mdb"
                ' The .mdb and .zip cases differ only in the second flag passed to the reader.
                ' Both pass True as the third argument and a clone of the vehicle schema, so the
                ' result has the vehicle table layout.
                Return pc07.DD.StaticDataReader.Reader.ReadData(FilePath, True, True, Vehicles.VehicleSchemaClone)
            Case ".zip"
                Return pc07.DD.StaticDataReader.Reader.ReadData(FilePath, False, True, Vehicles.VehicleSchemaClone)
            Case ".vehicles"
                ' Files with the ".vehicles" extension bypass the generic reader and are decoded
                ' by the vehicle manager.
                Return Vehicles.ImportFromCompressed(FilePath)
            Case Else
                Return Nothing
        End Select
    End Function

    Public Function ReadData(FilePath As String, Is_Directory As Boolean) As DataSet
        ' The generic read passes False and no schema, so the tables come back in whatever shape
        ' the source has.
        Return pc07.DD.StaticDataReader.Reader.ReadData(FilePath, Is_Directory, False, Nothing)
    End Function

    Public Sub ImportStandardVehicles(ds As DataSet, MDBPath As String)
    End Sub

    Public Sub ImportStandardTrafficPatterns(ds As DataSet, MDBPath As String)
        ' Only checks that both traffic tables are present, and throws when either is missing; no
        ' rows are copied here.
        If Not (ds.Tables.Contains("Traffic") And ds.Tables.Contains("TrafficPatterns")) Then
            Throw New Exception("Data linked does not have required tables.")
        End If
    End Sub

    ''' <summary>
    ''' For each vehicle row flagged Custom, this builds a small DataSet holding only that vehicle's
    ''' rows from the six related tables. Each set goes to the vehicle manager. Rows not flagged
    ''' Custom are counted neither as imported nor as skipped.
    ''' </summary>
    Public Sub ImportUserVehicles(ds As DataSet, ByRef NumImported As Integer, ByRef NumSkipped As Integer)
        Dim VehiclesTable As DataTable = ds.Tables("Vehicles")
        Dim CharacteristicsTable As DataTable = ds.Tables("Characteristics")
        Dim EvaluationPointsTable As DataTable = ds.Tables("EvaluationPoints")
        Dim SlopeInterceptsTable As DataTable = ds.Tables("SlopeIntercepts")
        Dim GearTiresTable As DataTable = ds.Tables("GearTires")
        Dim PicturesTable As DataTable = ds.Tables("Pictures")
        ' Both counters are reset here, so values passed in by the caller are overwritten.
        NumImported = 0
        NumSkipped = 0
        For Each R As DataRow In VehiclesTable.Rows
            If AllowNull.BooleanValue(R("Custom")) Then
                Dim VehicleDS As New DataSet
                Dim VehicleId As String = AllowNull.StringValue(R("VehicleId"))
                ' Single quotes are doubled for the DataView filter. For example, an ID of O'Neil
                ' becomes VehicleId= 'O''Neil'. A Nothing ID filters on the empty string.
                Dim Filter As String = "VehicleId= '" & If(VehicleId, "").Replace("'", "''") & "'"
                Dim DV As New DataView(VehiclesTable, Filter, "", DataViewRowState.CurrentRows)
                VehicleDS.Tables.Add(DV.ToTable)
                DV = New DataView(CharacteristicsTable, Filter, "", DataViewRowState.CurrentRows)
                VehicleDS.Tables.Add(DV.ToTable)
                DV = New DataView(EvaluationPointsTable, Filter, "", DataViewRowState.CurrentRows)
                VehicleDS.Tables.Add(DV.ToTable)
                DV = New DataView(SlopeInterceptsTable, Filter, "", DataViewRowState.CurrentRows)
                VehicleDS.Tables.Add(DV.ToTable)
                DV = New DataView(GearTiresTable, Filter, "", DataViewRowState.CurrentRows)
                VehicleDS.Tables.Add(DV.ToTable)
                DV = New DataView(PicturesTable, Filter, "", DataViewRowState.CurrentRows)
                VehicleDS.Tables.Add(DV.ToTable)
                ' The manager decides whether a vehicle is accepted; a False return is counted as
                ' skipped rather than raised.
                If Vehicles.ImportCustomVehicle(VehicleId, VehicleDS) Then
                    NumImported += 1
                Else
                    NumSkipped += 1
                End If
            End If
        Next
    End Sub

    Private Shared Function IsAlphanumeric(s As String) As Boolean
        For Each c As Char In s
            If Not Char.IsLetterOrDigit(c) Then Return False
        Next
        Return True
    End Function


    Public Sub UpdateDestinationData(DS As DataSet, TableName As String, UIDFieldName As String)
        ' After the base update writes the table, AcceptChanges marks every row unchanged, so a
        ' second call does not resend the same edits.
        MyBase.UpdateDataTable(DS, TableName, UIDFieldName, "")
        DS.AcceptChanges()
    End Sub

    Private ReadOnly Property Climate As IManageClimate Implements IAmDaldaraDataContextWithoutProjects.Climate
        Get
            Return Me
        End Get
    End Property

    Friend ReadOnly Property Frost As IManageFrost Implements IManageClimate.Frost
        Get
            ' Frost and Drainage return the same session object, seen through two interfaces, and
            ' both rebuild the session state if it was cleared.
            Return PersistentState.mFrostAndDrainage
        End Get
    End Property

    ''' <summary>
    ''' Index 0 is January. Months() and MonthNames read this same array.
    ''' </summary>
    Private Shared mMonths() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}

    Public Shared Function Months(monthIdx As Integer) As String
        ' Indexes are zero-based, so 0 gives "Jan" and 11 gives "Dec"; 12 or -1 gives "Unknown".
        If monthIdx >= 0 And monthIdx <= 11 Then Return mMonths(monthIdx)
        Return "Unknown"
    End Function

    Public Function SeasonThawList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.SeasonThawList
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        ' Keys are one-based month numbers while Months is zero-based, hence j - 1. For example,
        ' the key "1" displays as "Jan".
        For j = 1 To 12
            LI.Add(j.ToString, Months(j - 1))
        Next
        Return LI
    End Function
    Public ReadOnly Property Drainage As IManageDrainage Implements IManageClimate.Drainage
        Get
            Return PersistentState.mFrostAndDrainage
        End Get
    End Property
    Private Function GetStandardVehicles() As System.Data.DataSet Implements ORMapping.IPersistVehicles.GetStandardVehicles
        Return GetSpecialDataset("P209StandardVehicles", "", Nothing)

    End Function

    Public Function GetUserDefinedVehicleUIDs() As DataSet Implements ORMapping.IPersistVehicles.GetUserDefinedVehicleUIDs
        Return GetSpecialDataset("P7UserDefinedVehicleUIDs", "", Nothing)
    End Function
    Private Sub DeleteUserDefinedVechicle(UniqueID As String) Implements ORMapping.IPersistVehicles.DeleteUserDefinedVechicle
        ' User-defined and standard vehicles are stored under different dataset type names,
        ' "P7UserDefinedVehicle" and "P209StandardVehicles".
        DSPortalClient.DeleteSpecialDataset("P7UserDefinedVehicle", UniqueID)
    End Sub
    Private Sub DeleteStandardVehicle(uniqueID As String) Implements ORMapping.IPersistVehicles.DeleteStandardVehicle
        DSPortalClient.DeleteSpecialDataset("P209StandardVehicles", uniqueID)
    End Sub

    Private Function GetUserDefinedVehicle(UniqueID As String) As System.Data.DataSet Implements ORMapping.IPersistVehicles.GetUserDefinedVehicle
        ' The single option pair is converted to strings by GetSpecialDataset before it reaches
        ' the portal.
        Return GetSpecialDataset("P7UserDefinedVehicle", "", New List(Of KeyValuePair(Of String, Object)) From {
            New KeyValuePair(Of String, Object)("UniqueID", UniqueID)
        })
    End Function

    Private Sub IPersistVehicles_RevertStandardVehicle(uniqueID As String) Implements ORMapping.IPersistVehicles.RevertStandardVehicle
        ' Passes the vehicle ID with no dataset to the standard-vehicle store.
        DSPortalClient.SetSpecialDataset(uniqueID, Nothing, "P209StandardVehicles")
    End Sub

    '
    '   Permission to edit the standard vehicles
    '
    Private mVehicleEditorPermissions As DataSet = Nothing
    ''' <summary>
    ''' The permissions dataset is fetched once and cached. If the fetch returns Nothing, the cache
    ''' stays empty and the next read tries again.
    ''' </summary>
    Public ReadOnly Property UserCanEditStandardVehicles As Boolean Implements ORMapping.IPersistVehicles.UserCanEditStandardVehicles
        Get
            If mVehicleEditorPermissions Is Nothing Then
                mVehicleEditorPermissions = GetSpecialDataset("P7VehicleEditorPermissions", "", Nothing)
            End If

            ' A missing dataset, no tables, no rows or a missing column all deny editing.
            If mVehicleEditorPermissions Is Nothing OrElse mVehicleEditorPermissions.Tables.Count = 0 Then
                Return False
            Else
                Dim t = mVehicleEditorPermissions.Tables(0)
                If t.Rows.Count = 0 OrElse Not t.Columns.Contains("EditStandardVehicles") Then
                    Return False
                Else
                    ' Editing is allowed only when the first row's value matches this fixed token
                    ' exactly; any other value denies it.
                    Return t.Rows(0)("EditStandardVehicles").ToString = "4a08f68a-2b3d-4cf1-8ae2-8ce64604fe08"
                End If
            End If
        End Get
    End Property


    ''' <summary>
    ''' The host receives the caller's dataset along with the action name; the empty result list it
    ''' returns is discarded.
    ''' </summary>
    Private Sub AppendASpecialDataset(whichone As String, DS As DataSet)
        Dim Options As New List(Of KeyValuePair(Of String, String))
        Dim R As IList(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
        Host.PerformAction(whichone, Options, R, DS)
    End Sub

    Public Function UnitsMetaData() As DataSet

        Return GetaSpecialDataset(GetUnitsMetaData)

    End Function
    ''' <summary>
    ''' A new empty DataSet is handed to the host to fill. If the host adds nothing, an empty set
    ''' comes back rather than Nothing.
    ''' </summary>
    Private Function GetaSpecialDataset(whichone As String) As DataSet
        Dim D As New DataSet
        Dim Options As New List(Of KeyValuePair(Of String, String))
        Dim R As IList(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))
        Host.PerformAction(whichone, Options, R, D)
        Return D
    End Function


    ''' <summary>
    ''' These marker strings name host actions, and the angle brackets keep them apart from ordinary
    ''' action names.
    ''' </summary>
    Public Const UserDefinedReportsSchema As String = "<<UserDefinedReportsSchema>>"
    Public Const GetUnitsMetaData As String = "<<GetUnitsMetaData>>"
    Public Const AppendUnitsMetaData As String = "<<AppendUnitsMetaData>>"

    Public Const GetFieldPropertiesDataTemplate As String = "<<GetFieldPropertiesDataTemplate>>"
    Public Const AppendFieldPropertiesData As String = "<<AppendFieldPropertiesData>>"

    Public Sub AppendUserDefinedReportDefinition(DS As DataSet)
        AppendASpecialDataset(UserDefinedReportsSchema, DS)
    End Sub

    Public Function FieldPropertiesTemplate() As DataSet
        Return GetaSpecialDataset(GetFieldPropertiesDataTemplate)
    End Function
    Public Sub AppendFieldProperties(DS As DataSet)
        AppendASpecialDataset(AppendFieldPropertiesData, DS)
    End Sub
    Public Sub AppendUnitsData(DS As DataSet)
        AppendASpecialDataset(AppendUnitsMetaData, DS)
    End Sub

    Private Sub SaveUserDefinedVehicle(UniqueID As String, ds As DataSet) Implements ORMapping.IPersistVehicles.SaveUserDefinedVehicle
        ' AcceptChanges runs before the save, so the stored dataset carries no pending row states.
        ds.AcceptChanges()
        DSPortalClient.SetSpecialDataset(UniqueID, ds, "P7UserDefinedVehicle")
    End Sub

    Public Function SaveStandardVehicles() As Boolean Implements ORMapping.IPersistVehicles.SaveStandardVehicles


        Try
            ' An empty ID and no dataset are passed to the standard-vehicle store.
            DSPortalClient.SetSpecialDataset(String.Empty, Nothing, "P209StandardVehicles")
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function


    ''' <summary>
    ''' Shared initialisers run in textual order, so mMonths is already set here. Both names refer
    ''' to one array, so a change through either is seen by Months().
    ''' </summary>
    Public Shared MonthNames() As String = mMonths

    Public Sub UpdateDataTableForFriends(DS As DataSet, TableName As String, UniqueIDField As String, NameFieldName As String)
        MyBase.UpdateDataTable(DS, TableName, UniqueIDField, NameFieldName)
    End Sub
    ''' <summary>
    ''' Each option value is turned into text with ToString, so an option holding Nothing throws
    ''' before the portal check.
    ''' </summary>
    Public Function GetSpecialDataset(whichType As String, WhichOne As String, Options As IList(Of KeyValuePair(Of String, Object))) As DataSet

        Dim opts As New ListItemMembers
        If Options IsNot Nothing Then
            For Each KV In Options
                opts.Add(KV.Key, KV.Value.ToString)
            Next
        End If
        ' Callers must handle Nothing: the traffic-pattern list and the permission check both
        ' treat it as "no data".
        If DSPortalClient Is Nothing Then
            Return Nothing
        End If
        Return DSPortalClient.GetSpecialDataset(whichType, WhichOne, opts)
    End Function


    Friend Sub UpdateDataItemForFriends(DS As DataSet, ItemUID As String, TableName As String, UIDFieldName As String, NameFieldName As String, Optional ownerfieldname As String = "")
        MyBase.UpdateDataItem(DS, ItemUID, TableName, UIDFieldName, NameFieldName, ownerfieldname)
    End Sub
    Public Sub UpdateDataTablePublic(DS As DataSet, OwnerItemUID As String, TableName As String, UIDFieldName As String, NameFieldName As String, ownerfieldname As String)
        MyBase.UpdateDataTable(DS, OwnerItemUID, TableName, UIDFieldName, NameFieldName, ownerfieldname)
    End Sub

    Public Sub UpdateDataPerformActionForFriends(DS As DataSet, sql As String, TableName As String, UIDFieldName As String, NamefieldName As String, Optional ownerfieldname As String = "")
        MyBase.UpdateDataPerformAction(DS, sql, TableName, UIDFieldName, NamefieldName, ownerfieldname)
    End Sub
    Private Sub ClearDatasetCache()
        Dim Options As New List(Of KeyValuePair(Of String, String))
        Dim R As IList(Of KeyValuePair(Of String, String)) = Nothing
        Host.PerformAction("ClearDatasetCache", Options, R, Nothing)
    End Sub

    Private Function SectionsInEvaluationSQL(UID_EvaluationProjectUID As String) As String
        ' Selects every FeatureDataRecords row belonging to one evaluation project, with quotes
        ' doubled in the same way as the vehicle filter.
        Return "Select * FROM FeatureDataRecords WHERE UID_FDRProjectUniqueID = '" & If(UID_EvaluationProjectUID, "").Replace("'", "''") & "'"
    End Function

    Private ReadOnly Property SectionsInEvaluation(UID_EvaluationProjectUID As String) As DataSet
        Get
            Dim sql = SectionsInEvaluationSQL(UID_EvaluationProjectUID)
            Return OpenDataset(sql)
        End Get
    End Property
    ''' <summary>
    ''' Collects the distinct location IDs of the sections in an evaluation, so a section listed
    ''' twice appears once.
    ''' </summary>
    Private ReadOnly Property SectionsInEvaluationHashSet(SelectedProjectUID As String) As HashSet(Of String)
        Get
            Dim H As New HashSet(Of String)
            ' Only the first table of the query result is read.
            For Each R As DataRow In SectionsInEvaluation(SelectedProjectUID).Tables(0).Rows
                Dim UID_LocationUniqueID = AllowNull.StringValue(R("UID_LocationUniqueID"))
                If Not H.Contains(UID_LocationUniqueID) Then H.Add(UID_LocationUniqueID)
            Next
            Return H
        End Get
    End Property


    Public Function PIDlookup() As IDictionary(Of String, String) Implements ExtendedEvaluatorMethods.PIDlookup
        Return PIDs()
    End Function


    Public Function HostDesktop() As SMS04.ApplicationAddIns.IHostDesktopAddIns Implements ExtendedEvaluatorMethods.HostDesktop
        Return MyBase.Host
    End Function


    Public Sub UpdateSectionsInEvaluation(FDRItems As DataSet, EvaluationProjectUID As String) Implements ExtendedEvaluatorMethods.UpdateSectionsInEvaluation
        ' Nothing to save when the dataset is Nothing or has no pending changes, so no update call
        ' is made.
        If FDRItems IsNot Nothing AndAlso FDRItems.HasChanges Then
            ' The project UID is passed as the owner value, with UID_FDRProjectUniqueID named as
            ' the owner column.
            UpdateDataTablePublic(FDRItems, EvaluationProjectUID, "FeatureDataRecords", "UID_FDRUniqueID", "LocationName", "UID_FDRProjectUniqueID")
        End If
    End Sub

    Public Sub PreventNullsInRow(R As DataRow) Implements ExtendedEvaluatorMethods.PreventNullsInRow, ORMapping.IPersistVehicles.PreventNullsInRow
        ' One implementation serves both the evaluator interface and the vehicle-persistence
        ' interface.
        ORMapping.Utilities.PreventNulls(R)
    End Sub

    Public ReadOnly Property Logger As SMS04.ApplicationAddIns.ILogErrors
        Get
            ' The host object itself serves as the error logger.
            Return Host
        End Get
    End Property

    Public Sub LogEMSError(Message As String, ex As Exception) Implements DesignerMethods.LogEMSError
        LogError(Message, ex)
    End Sub

    Public Function CalculateOverlaysList() As SMS04.ApplicationAddIns.ListItemMembers
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        LI.Add("Yes".ToString, "Yes".ToString)
        LI.Add("No".ToString, "No".ToString)
        Return LI
    End Function

    Public Function PavementUseList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.PavementUseList
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        LI.Add("Airfield", "Airfield")
        LI.Add("Roadway/Parking", "Roadway")
        Return LI
    End Function

    Public Function AnalysisCategoryList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.AnalysisCategoryList
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        LI.Add("CBROrK", "CBR/K")
        LI.Add("LayeredElastic", "Layered Elastic")
        Return LI
    End Function

    Public Function ServicesList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.ServicesList
        Return pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypes
    End Function

    Public Function StandardTrafficPatternsList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.StandardTrafficPatternsList
        ' Pattern IDs become the keys and pattern names the display text. The list is empty when
        ' no dataset or no TrafficPatterns table is returned.
        Dim D As DataSet = GetSpecialDataset("TrafficStandardPatterns", "", Nothing)
        Dim LI As SMS04.ApplicationAddIns.ListItemMembers
        Dim DV As DataView
        If D IsNot Nothing AndAlso D.Tables.Contains("TrafficPatterns") Then
            Dim T As DataTable = D.Tables("TrafficPatterns")
            LI = New SMS04.ApplicationAddIns.ListItemMembers
            DV = T.DefaultView
            ' Sorting goes through the table's DefaultView, so the sort also stays on that view
            ' afterwards.
            DV.Sort = "PatternName asc"
            For Each R As DataRowView In DV
                LI.Add(R("UID_PTRNUniqueID").ToString, R("PatternName").ToString)
            Next
            Return LI
        Else
            Return New SMS04.ApplicationAddIns.ListItemMembers
        End If
    End Function

    Public Function TrafficModeList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.TrafficModeList
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        ' Each key starts with a numeric code followed by a name, while the text shown is the
        ' description.
        LI.Add("0 - UseDefaultFromPattern", "Use Controlling Vehicle from Pattern")
        LI.Add("1 - CalculateControlling", "Calculate Controlling Vehicle")
        LI.Add("2 - ChooseControlling", "Choose Controlling Vehicle")
        Return LI
    End Function

    Public Function FCIList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.FCIList
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        With LI
            .Add(0.ToString, 0.ToString)
            .Add(50.ToString, 50.ToString)
            .Add(80.ToString, 80.ToString)
        End With
        Return LI
    End Function

    Public Function RigidCriteriaList() As SMS04.ApplicationAddIns.ListItemMembers Implements IHaveDropLists.RigidCriteriaList
        Dim LI As New SMS04.ApplicationAddIns.ListItemMembers
        LI.Add("First Crack", "First Crack")
        LI.Add("Shatter Slab", "Shattered Slab")
        LI.Add("Complete Failure", "Complete Failure")
        Return LI
    End Function

    Public ReadOnly Property SectionCurrentUIDForFriends As String
        Get
            Return Me.SectionCurrentUID
        End Get
    End Property

    Public Property SelectionContext(ClassUID As String) As String
        Get
            ' Reads and writes the host's current selection for the given class ID.
            Return MyBase.DataPortal.Selections.CurrentSelection(ClassUID)
        End Get
        Set(value As String)
            MyBase.DataPortal.Selections.CurrentSelection(ClassUID) = value
        End Set
    End Property

    Protected Overrides ReadOnly Property Description As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides ReadOnly Property Name As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides ReadOnly Property Publisher As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides ReadOnly Property SupportURL As String
        Get
            Return ""
        End Get
    End Property

    Public Property DesignDefaultFailureSCI As Integer Implements IUserProfile.DesignDefaultFailureSCI
        Get
            Return Integer.Parse(RawPreferenceString("DesignDefaultFailureSCI", "50"))
        End Get
        Set(value As Integer)
            Preference("DesignDefaultFailureSCI") = value.ToString
        End Set
    End Property

    Public Property DesignCBRCriteria As IUserProfile.DesignCBRCriteriaValues Implements IUserProfile.DesignCBRCriteria
        Get
            Dim S As String = RawPreferenceString("DesignCBRCriteria", "")
            Dim Result As IUserProfile.DesignCBRCriteriaValues
            ' Enum.TryParse also accepts numeric text. Text that is empty or unknown fails the
            ' parse.
            If [Enum].TryParse(S, Result) Then
                Return Result
            Else
                ' On failure the getter writes BetaCriteria back to preferences, so this read can
                ' change stored data.
                Preference("DesignCBRCriteria") = IUserProfile.DesignCBRCriteriaValues.BetaCriteria.ToString
                Return IUserProfile.DesignCBRCriteriaValues.BetaCriteria
            End If
        End Get
        Set(value As IUserProfile.DesignCBRCriteriaValues)
            Preference("DesignCBRCriteria") = value.ToString
        End Set
    End Property

    Public Property BackcalcDefaultRepBasin As IUserProfile.BackcalcDefaultRepBasinOptions Implements IUserProfile.BackcalcDefaultRepBasin
        Get
            Dim S As String = RawPreferenceString("BackcalcDefaultRepBasin", "")
            Dim Result As IUserProfile.BackcalcDefaultRepBasinOptions
            If [Enum].TryParse(S, Result) Then
                Return Result
            Else
                ' As with DesignCBRCriteria, an unreadable value is replaced in storage with
                ' MeanModulus.
                Preference("BackcalcDefaultRepBasin") = IUserProfile.BackcalcDefaultRepBasinOptions.MeanModulus.ToString
                Return IUserProfile.BackcalcDefaultRepBasinOptions.MeanModulus
            End If
        End Get
        Set(value As IUserProfile.BackcalcDefaultRepBasinOptions)
            Preference("BackcalcDefaultRepBasin") = value.ToString
        End Set
    End Property

    Public Property ModulusReduction As String Implements IUserProfile.ModulusReduction
        Get
            Dim S As String = RawPreferenceString("ModulusReduction", "")
            If S = "" Then
                ' An empty setting is filled with the library's "use modulus reduction factors" ID
                ' and saved, so later reads find it stored.
                S = pcToolsCore.StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors
                Preference("ModulusReduction") = S
            End If
            Return S
        End Get
        Set(value As String)
            Preference("ModulusReduction") = value
        End Set
    End Property

    Private ReadOnly Property defaultPCCFlexStrength As ORMapping.Pressure
        Get
            ' Shared default for the design, APE and LEEP flexural strength settings below; only
            ' its MPa value is used.
            Return New ORMapping.Pressure(650, True)
        End Get
    End Property

    Public Property DesignDefaultPCCFlexStrength As ORMapping.Pressure Implements IUserProfile.DesignDefaultPCCFlexStrength
        Get
            ' The preference holds MPa text, and defaultPCCFlexStrength's MPa value is used when
            ' the stored text is empty or does not parse.
            Return New ORMapping.Pressure(RawPreferenceDouble("DesignDefaultPCCFlexStrength", defaultPCCFlexStrength.MPa), False)
        End Get
        Set(value As ORMapping.Pressure)
            Preference("DesignDefaultPCCFlexStrength") = value.MPa.ToString
        End Set
    End Property

    Public Property APEDefaultPCCFlexStrength As ORMapping.Pressure Implements IUserProfile.APEDefaultPCCFlexStrength
        Get
            Return New ORMapping.Pressure(RawPreferenceDouble("APEDefaultPCCFlexStrength", defaultPCCFlexStrength.MPa), False)
        End Get
        Set(value As ORMapping.Pressure)
            Preference("APEDefaultPCCFlexStrength") = value.MPa.ToString
        End Set
    End Property

    Public Property LEEPDefaultPCCFlexStrength As ORMapping.Pressure Implements IUserProfile.LEEPDefaultPCCFlexStrength
        Get
            Return New ORMapping.Pressure(RawPreferenceDouble("LEEPDefaultPCCFlexStrength", defaultPCCFlexStrength.MPa), False)
        End Get
        Set(value As ORMapping.Pressure)
            Preference("LEEPDefaultPCCFlexStrength") = value.MPa.ToString
        End Set
    End Property

    Protected Overrides Sub OnLanguageSelectionChanged(NewResourceName As String)
    End Sub

    Protected Overrides Sub OnNonSelectionItemAdded(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)
    End Sub

    Protected Overrides Sub OnNonSelectionItemModified(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)
    End Sub

    Protected Overrides Sub OnNonSelectionItemNotSpecified(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)
    End Sub

    Protected Overrides Sub OnNonSelectionItemRemoved(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)
    End Sub

    Protected Overrides Sub OnRequestMenuItemClick()
    End Sub

    Protected Overrides Sub OnSelectionItemAdded(ClassUniqueID As String, ItemUniqueID As String)
    End Sub

    Protected Overrides Sub OnSelectionItemDeleted(ClassUniqueID As String, ItemUniqueID As String)
    End Sub

    Protected Overrides Sub OnSelectionItemNameChanged(ClassUniqueID As String, ItemUniqueID As String, FieldName As String, NewName As String)
    End Sub

    Protected Overrides Sub OnShutdown()
        ' Dropping the state releases the frost, drainage and vehicle managers. A later read of
        ' PersistentState would build them again.
        mPersistentSessionState = Nothing
    End Sub

    Protected Overrides Sub OnUnitSystemChange(NewSystem As String)
        ' Only the exact text "English" selects English units; any other value, including
        ' "english", is treated as not English.
        Dim IsEnglish As Boolean = (NewSystem = "English")
        MyBase.RaiseOnUnitSystemChange(IsEnglish)
    End Sub

    Protected Overrides Sub OnUserLoginChanged(NewUserLoginUID As String, NewUserWorkgroup As String)
    End Sub

    ''' <summary>
    ''' Snapshot of one FeatureDataRecords row: its location ID and the per-method selection flags,
    ''' read once when the object is built.
    ''' </summary>
    Private Class EvaluationFDR

        Private mSUniqueID As String
        Private mAPESelected As Boolean

        Public ReadOnly Property SUniqueID As String
            Get
                Return mSUniqueID
            End Get
        End Property

        Public Property APESelected As Boolean
            Get
                Return mAPESelected
            End Get
            Set(value As Boolean)

                mAPESelected = value
            End Set
        End Property

        Private mLEEPSelected As Boolean

        Public Property LEEPSelected As Boolean
            Get
                Return mLEEPSelected
            End Get
            Set(value As Boolean)
                mLEEPSelected = value
            End Set
        End Property

        Private mDCPTestSelected As Boolean

        Public Property DCPTestSelected As Boolean
            Get
                Return mDCPTestSelected
            End Get
            Set(value As Boolean)
                mDCPTestSelected = value
            End Set
        End Property

        Private mDCPLayerModelSelected As Boolean

        Public Property DCPLayerModelSelected As Boolean
            Get
                Return mDCPLayerModelSelected
            End Get
            Set(value As Boolean)
                mDCPLayerModelSelected = value
            End Set
        End Property

        Private mNDTFWDSelected As Boolean

        Public Property NDTFWDSelected As Boolean
            Get
                Return mNDTFWDSelected
            End Get
            Set(value As Boolean)

                mNDTFWDSelected = value
            End Set
        End Property

        Private mCoreLogSelected As Boolean
        Private mPPDselected As Boolean

        Friend Sub New(R As DataRow)

            With R
                ' AllowNull converts database nulls, so an empty column does not throw here.
                mSUniqueID = AllowNull.StringValue(.Item("UID_LocationUniqueID"))
                mAPESelected = AllowNull.BooleanValue(.Item("SYS_FDRAPESelected"))
                mLEEPSelected = AllowNull.BooleanValue(.Item("SYS_FDRLEEPSelected"))
                mDCPTestSelected = AllowNull.BooleanValue(.Item("SYS_FDRDCPTestSelected"))
                mDCPLayerModelSelected = AllowNull.BooleanValue(.Item("SYS_FDRDCPLayerModelSelected"))
                mNDTFWDSelected = AllowNull.BooleanValue(.Item("SYS_FDRNDTFWDSelected"))
                mCoreLogSelected = AllowNull.BooleanValue(.Item("SYS_FDRCoreLogSelected"))
                mPPDselected = AllowNull.BooleanValue(.Item("SYS_FDRPPDSelected"))
            End With
        End Sub

    End Class


    ''' <summary>
    ''' Holds the managers that must be rebuilt when a file is opened. One Frost_And_Drainage_Data
    ''' object serves both the frost and the drainage interfaces.
    ''' </summary>
    Private Class PersistentSessionState
        Friend mFrostAndDrainage As Frost_And_Drainage_Data = Nothing
        ''' <summary>
        ''' Starts as Nothing and is filled by the Vehicles property on first read.
        ''' </summary>
        Friend mVehicles As SMS04AddIn.ORMapping.IManageVehicles = Nothing

        Public Sub New(StaticData As ORMapping.IGetStaticData)
            ' The frost and drainage data is given the add-in as its static-data source, so its
            ' weather and drainage tables come from GetSpecialDataset.
            mFrostAndDrainage = New Frost_And_Drainage_Data(StaticData)
        End Sub
    End Class

End Class
End Namespace
