' Declares the contract for a layer set evaluated from NDT deflection data. It combines the many
' inherited capabilities with its own layers, results, controlling traffic and bedrock-depth
' figures. NDT records come in as a whole list through Update, and results are cleared by
' ClearResults and read back either by scenario or in order.
Option Strict On
Option Explicit On

Imports pc07.NDT_FWD_Readers
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports System.ComponentModel

Namespace pcToolsCore


    Public Interface IAmALEEP_LayerSet
        Inherits INotifyPropertyChanging, INotifyPropertyChanged, IAmAnAPE_Or_LEEP_LayerSet, IHaveIdentity, IHaveAnOwner, IHaveAName, ISaveChanges, IHaveCommonEvaluationFields, IHaveSurfaceCategory, ISupportLESystemCalculation

        ''' <summary>
        ''' Because this is the Default property, layerSet(uidFile) is shorthand for
        ''' layerSet.GetNDTFile(uidFile).
        ''' </summary>
        Default Overloads ReadOnly Property GetNDTFile(ByVal UID_File As String) As IAmAnNDTFWDFile


        Sub ClearResults()
        ''' <summary>
        ''' Takes the complete list of IAmALEEP_NDT records in one call rather than one record at a
        ''' time.
        ''' </summary>
        Overloads Sub Update(ByVal LeepNDTData As List(Of IAmALEEP_NDT))


        ''' <summary>
        ''' Results are looked up by the pair of vehicle and traffic UIDs and come back as the
        ''' shared LEEP-or-APE result type, not as IAmALEEP_Result.
        ''' </summary>
        Function Get_Results_ByScenario(ByVal UID_Vehicle As String, ByVal UID_Traffic As String) As List(Of IAmALEEP_or_APE_Result)


        Function DepthToBedrock(ByVal pBedrockDepth As Double) As Boolean
        Function newLEEP_Result() As IAmALEEP_Result

        ReadOnly Property LEEPControllingTraffic() As ITrafficPattern
        ''' <summary>
        ''' LEEPControllingTraffic is read-only, so traffic can only be set here, together with its
        ''' on-the-fly results.
        ''' </summary>
        Sub SetLEEPControllingTraffic(ByVal TP As ITrafficPattern, ByVal Results As OnTheFlyTrafficPatternResults)
        Property SYS_ControllingTrafficData() As String

        Property SYS_DrainageSummary() As String

        Sub RefreshBackCalculationResults()
        ''' <summary>
        ''' These text members are read-only; uBedrock240Text is typed Double.
        ''' </summary>
        ReadOnly Property uLoadText As String
        ReadOnly Property uACCPCCText As String
        ReadOnly Property uBedrock240Text As Double
        ReadOnly Property uDepthOfBedrockText As String
        ''' <summary>
        ''' Average, minimum and maximum bedrock depth each come as a settable u-prefixed and
        ''' eng-prefixed pair.
        ''' </summary>
        Property uAvgDepthOfBedrock() As Double
        Property uMinDepthOfBedrock() As Double
        Property uMaxDepthOfBedrock() As Double
        Property engAvgDepthOfBedrock As Double
        Property engMinDepthOfBedrock As Double
        Property engMaxDepthOfBedrock As Double

        Property UID_NDTBasin() As String

        Property Mean5Day() As Double
        Property AverageETemp() As Double

        ''' <summary>
        ''' Layers and results each have a read-only enumerable view and an ICollectItems
        ''' collection, and the Ordered members promise an order that the plain views do not.
        ''' </summary>
        ReadOnly Property OrderedLayers() As IEnumerable(Of IAmALEEP_Layer)

        ReadOnly Property LayersCollection() As ICollectItems(Of IAmALEEP_Layer)

        ReadOnly Property Results As IEnumerable(Of IAmALEEP_Result)
        ReadOnly Property ResultsOrdered() As IEnumerable(Of IAmALEEP_Result)
        ReadOnly Property ResultsCollection() As ICollectItems(Of IAmALEEP_Result)


        Property UID_ThawModulusReductionMethod() As String


#Region " Methods "
        ''' <summary>
        ''' fiveDay is passed ByRef, so an implementation may replace the caller's array, while the
        ''' AC modulus itself is the return value.
        ''' </summary>
        Function CalculateACModulusFromMeanTempBackCalculation(ByVal Layer As IAmALEEP_Layer, ByRef fiveDay() As Double, ByVal surfaceTemp As Double, ByVal InLoadFrequency As Double) As Double
        Sub SetSurfaceAndSubgradeFlags()
        ''' <summary>
        ''' All three outputs come back through ByRef parameters, so callers pass variables that the
        ''' method can assign.
        ''' </summary>
        Sub GetLowVolumeCalculationParametersNDT(ByRef degfPavementSurfaceTemperature As Double,
                                                 ByRef degfFiveDayMeanAirTemperature As Double,
                                                 ByRef kipsISM As Double)
        Sub AddISMReportData(ByVal ismReportDataset As DataSet, ByVal fdrUIDToBranchName As Dictionary(Of String, String))
        ''' <summary>
        ''' The representative-basin figures, including the deflection and offset arrays, are filled
        ''' through ByRef arguments, and a Boolean is returned alongside them.
        ''' </summary>
        Function RepBasinReportData(ByRef uISM As Double,
                ByRef uLoad As Double,
                ByRef uDeflections() As Double,
                ByRef uXOffsets() As Double,
                ByRef basinPercentError As Double,
                ByRef modulusPercentError As Double) As Boolean

        Sub SelectedSubgradeLayerSetTo(ByVal layer As IAmALEEP_Layer)
        Sub SelectedSubgradeLayerDeselected(ByVal deselectedLayer As IAmALEEP_Layer)

        ''' <summary>
        ''' Takes no arguments and returns nothing, so any estimate it makes can be seen only
        ''' through state such as the DepthOfBedrock properties.
        ''' </summary>
        Sub EstimateDepthToBedrockForNDTs()
#End Region
    End Interface

End Namespace
