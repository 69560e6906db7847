Imports SMS04AddIn.ORMapping

Namespace pcToolsCore

    Public Interface IHaveTraffic

        ''' <summary>
        ''' progress receives a text and Integer pair. ErrorLoggingKey is passed through for
        ''' logging.
        ''' </summary>
        Sub Calculate(pattern As ITrafficPattern, progress As IProgress(Of Tuple(Of String, Integer)), ErrorLoggingKey As Object)
        ''' <summary>
        ''' Normal and frost controlling layers are held separately so the two results can name
        ''' different layers.
        ''' </summary>
        Property UID_ControllingLayer As String
        Property UID_FrostControllingLayer As String
        ReadOnly Property UID_SubgradeCategoryForTrafficForm As String
        Property UID_TrafficPattern As String
        Function ControllingResultsFromLayerModel(ByVal TP As ITrafficPattern) As OnTheFlyTrafficPatternResults
        ''' <summary>
        ''' The three results come back ByRef, so pass variables to receive them.
        ''' </summary>
        Sub GetControllingVehicleForEvaluation(ByVal TP As ITrafficPattern, ByRef controllingVehicleUID As String, ByRef engControllingVehicleLoad As Double, ByRef equiavlentPasses As Double)
        ''' <summary>
        ''' PercentProgress is ByRef, so the caller's running value carries across calls.
        ''' </summary>
        Sub Percentprogress(ByRef PercentProgress As Double, numberEntries As Integer, vehicleName As String, engLoad As Double, passes As Double, Progress As IProgress(Of Tuple(Of String, Integer)))

        Property UID_TrafficMode As String

        Property UID_ControllingVehicle As String

        ''' <summary>
        ''' f factors for AGL directive living on the factors form.
        ''' </summary>
        Function FFactors(ByVal pattern As ITrafficPattern, ByVal uidTrafficArea As String, isLayeredElastic As Boolean) As DataSet

        ''' <summary>
        ''' f factors for PCN living on the Coverages form.
        ''' </summary>
        ''' <param name="isLayeredElastic">Use true to denote that a layer elastic approach was used.</param>
        Function FFactors(ByVal vehicle As IVehicle, ByVal load As Double, ByVal passes As Double, uidTrafficArea As String, ByVal isLayeredElastic As Boolean) As DataSet

        ''' <summary>
        ''' Coverages and Pass to Coverage ratios
        ''' </summary>
        Function PassToCoverageRatioAndCoverage(ByVal pattern As ITrafficPattern, uidTrafficArea As String) As DataSet
        ''' <summary>
        ''' Coverages and Pass to Coverage ratios
        ''' </summary>
        Function PassToCoverageRatioAndCoverage(ByVal vehicle As IVehicle, ByVal passes As Double, uidTrafficArea As String) As DataSet
    End Interface


End Namespace
