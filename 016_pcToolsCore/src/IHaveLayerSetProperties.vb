' Gathers per-layer-set settings: design air and pavement temperatures, back-calculation choices
' with current and previous limits, and asphalt temperature averaging. It also covers load
' transfer and joint deflection ratio, mission vehicle ACN, frost depth from the weather station,
' overlay and passes options, and a result-information message log. It inherits SCI, Cr and Cb
' values and mission aircraft fields. It declares adding, removing and indexing layers too, so an
' implementer is both a settings holder and a layer container.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IHaveLayerSetProperties
        Inherits IHaveSCICrCb
        Inherits pcToolsCore.IHaveMissionCriticalAircraft


#Region "Design Air Temperature"
        ''' <summary>
        ''' All three air temperature forms are settable, while both pavement temperature forms are
        ''' read-only, so callers can set air temperature but not pavement temperature.
        ''' </summary>
        Property DesignAirTemp As Double
        Property uDesignAirTemp As Double
        ReadOnly Property uDesignPavementTemp As Double
        ReadOnly Property DesignPavementTemp As Double
        Property engDesignAirTemp As Double
        ReadOnly Property uDesignAirTempText As String
#End Region

        ' Which back calculation?
        Property UseNDT As Boolean

        ' Back calculation load frequency
        Property BCLoadFrequency As Double
#Region "Asphatlt Temperature or averaging"
        ''' <summary>
        ''' Average E temperature and five-day mean each come in plain, u and eng forms, and all of
        ''' them are settable.
        ''' </summary>
        Property uAverageETemp As Double
        Property AverageETemp As Double
        Property engAverageETemp As Double

        ReadOnly Property engACLayerThickness As Double
        ''' <summary>
        ''' Each of these five functions takes a Double and returns a Double instead of reading a
        ''' stored property. The caller supplies the value, for example a layer's minimum thickness,
        ''' to get its u form.
        ''' </summary>
        Function uLayerAGL(ByVal agl As Double) As Double
        Function uLayerMinThickness(ByVal minThickness As Double) As Double
        Function uPseudothickness(ByVal pseudothickness As Double) As Double
        Function uExtraAsphault(ByVal extraAsphault As Double) As Double
        Function uExtraBase(ByVal extraBase As Double) As Double

        Property FiveDayMeanValue As Double
        Property uFiveDayMeanValue As Double
        Property engFiveDayMeanValue As Double

        Property UseAverageETemp As Boolean
#End Region


#Region "Back Calculation"
        ''' <summary>
        ''' Has three members. Each limit property below holds exactly one of them, so a layer set
        ''' keeps one current and one previous mode.
        ''' </summary>
        Enum BackCalcLimits
            Basin
            BasinAndModuli
            BasinOrModuli
        End Enum

        ''' <summary>
        ''' Back-calculation settings come in current and previous pairs. BackCalcCurrentUseYULEA is
        ''' the only read-only one, so it cannot be set the way its previous counterpart can.
        ''' Previous basin error, moduli error and iteration count have no current counterpart.
        ''' </summary>
        Property BackCalcCurrentLimits As BackCalcLimits
        Property BackCalcPreviousLimits As BackCalcLimits
        ReadOnly Property BackCalcCurrentUseYULEA As Boolean
        Property BackCalcPreviousUseYULEA As Boolean
        Property BackCalcCurrentUseRMSE As Boolean
        Property BackCalcPreviousUseRMSE As Boolean
        Property BackCalcPreviousBasinError As Double
        Property BackCalcPreviousModuliError As Double
        Property BackCalcPreviousIterations As Integer


        ' 'back calc options
        Property RMSEModulusValues As Double
        Property RMSEDeflectionBasin As Double
        Property MaxIterationsIn As Integer
#End Region


        ' load transfer fields - Used for concrete overlayie a load transfer efficiency
        Property UID_ThawModulusReductionMethod As String
        ''' <summary>
        ''' LoadTransfer and JointDeflectionRatio are settable, but their u forms are read-only. The
        ''' two functions below map between the two values in each direction, taking the input as a
        ''' parameter.
        ''' </summary>
        Property LoadTransfer As Double
        ReadOnly Property uLoadTransfer As Double
        Property JointDeflectionRatio As Double
        Property MissionACN As Double
        ReadOnly Property uJointDeflectionRatio As Double

        Function PercentLoadTransferFromDeflectionRatio(ByVal InDeflectionRatio As Double) As Double
        ''' <summary>
        ''' Takes a mission vehicle UID, a load and a type string and returns a Double. MissionACN
        ''' above is a separate settable Double.
        ''' </summary>
        Function CalculateMissionVehicleACN(ByVal UID_MissionVehicle As String, ByVal Load As Double, type As String) As Double
        Function JointDeflectionRatioFromLoadTransfer(ByVal InPercentLoadTransfer As Double) As Double

        ' Add a new ILayer to the layer set.
        Shadows Function AddNewItemLayersetSpecific(Optional ByVal layerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs = StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN) As ILayer

        ''' <summary>
        ''' Overloads marks this ILayer-typed RemoveItem as one of a same-named set of overloads.
        ''' </summary>
        Overloads Sub RemoveItem(Layer As ILayer)

        ''' <summary>
        ''' Return the ILayer with this UID, or if no UID specified then the first ILayer in the collection.
        ''' </summary>
        ''' <param name="UID_Layer">UID of the matching layer</param>
        ''' <value>Empty (Nothing) if no match for UID</value>
        Default Overloads ReadOnly Property Layer(ByVal UID_Layer As String) As ILayer

        ''' <summary>
        ''' Exposes the LEEP NDT entries as a read-only sequence.
        ''' </summary>
        ReadOnly Property NDTs() As IEnumerable(Of IAmALEEP_NDT)


        Function getNDTTestDate() As Date
        Function getFiveDayMeanDate() As Date
        ''' <summary>
        ''' Frost depth from the weather station comes in plain, u and eng forms, each taking an
        ''' ErrorLoggingKey object. Area_BySection takes the same key plus a section name and a
        ''' project default string.
        ''' </summary>
        Function DepthOfFrostBasedOnWeatherStation(ErrorLoggingKey As Object) As Double
        Function uDepthOfFrostBasedOnWeatherStation(ErrorLoggingKey As Object) As Double
        Function engDepthOfFrostBasedOnWeatherStation(ErrorLoggingKey As Object) As Double
        Function Area_BySection(ByVal SectionName As String, ByVal ProjDefault As String, ErrorLoggingKey As Object) As String

        Property CalculateOverlays As Boolean
        Property PassesPercent As Double

        ''' <summary>
        ''' Result information is kept as a SYS string plus a message log that can be cleared,
        ''' appended with typed messages, counted, or read back as a DataSet. Shadows makes these
        ''' hide any same-named inherited member instead of overloading it.
        ''' </summary>
        Property SYS_CalculationResultInformation As String
        Shadows Sub CalculationResultInformation_Clear()
        Shadows ReadOnly Property CalculationResultInformationMessage_Count() As Integer
        Shadows Sub CalculationResultInformationMessage_Add(ByVal messageType As String, ByVal messageValue As String)
        Shadows ReadOnly Property CalculationResultInformationMessage_DataSet() As DataSet

    End Interface


End Namespace
