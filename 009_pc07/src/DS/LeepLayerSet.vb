' Represents one LEEP layer set (scenario) stored as a data row, together with its owned layers,
' NDT records and results, and passes engineering work to the shared engineering routines and
' back-calculation module. Layer and result collections are created lazily on first use and share
' the set's DataAdapter. Many setters report that stored inputs have changed by setting SYS_Dirty,
' and OnSYS_DirtyChange passes that change on to the owning record. Surface and subgrade flags are
' kept to one layer each by the flag-maintenance routines, which run after category or layer
' changes. Bedrock depths are stored in one unit and exposed in engineering and user units.
Imports System.ComponentModel
Imports pc07.ORMappingLight
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports pcToolsCore.StaticLibraryTypes.LayerTypes
Imports pcToolsCore.APEHelperClasses

Imports SMS04
Imports SMS04.ApplicationAddIns

Imports SMS04AddIn.ORMapping
Imports SMS04.General

Imports SMS04AddIn.ORMapping.ModelsInterfaces

Imports pc07.NDT_FWD_Readers
Imports System.Data.Common

Namespace DS
''' <summary>
''' Layer set for LEEP evaluations, built on the shared APE/LEEP base with LEEP-specific evaluation,
''' layer and result types.
''' </summary>
Public Class LEEPLayerSet
    Inherits APEOrLEEPLayersetBase(Of IAmALEEPEvaluation, IAmALEEP_Layer, IAmALEEP_Result)
    Implements IAmALEEP_LayerSet

#Region "addins stuff"
    Public Sub New()
    End Sub

#End Region

#Region "ILayerSet"
    ''' <summary>
    ''' The sentinel 99 means "keep whatever type AddNewItem assigned"; any other value overrides
    ''' the new layer's LayerTypeID.
    ''' </summary>
    Protected Overrides Function AddNewItemLayersetSpecific(Optional newLayerTypeID As TypeIDs = 99) As ILayer
        Dim newLayer As ILayer = Me.LayersCollection.AddNewItem("", True)
        If newLayerTypeID <> 99 Then newLayer.LayerTypeID = newLayerTypeID
        Return newLayer
    End Function

    Protected Overrides Sub DeleteThisLayer(Layer As ILayer)
        LayersCollection.Delete(Layer, True)
    End Sub
#End Region

#Region "New Item"

    ''' <summary>
    ''' The base defaults are applied first, then the shared LEEP/APE/design initializer runs with
    ''' the owner's current layer-set count, so that initializer sees the base values already in
    ''' place.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
        LEEP_Or_APE_Or_Design_Layerset_Initialize(Owner.LayerSets.Count, Owner, Me)
    End Sub

#End Region

#Region "Copy Self"

    ''' <summary>
    ''' The set's own properties come from the base copy and are saved before any child rows are
    ''' added, then saved again after all children are copied. Layers are copied in
    ''' RelativeLayerNumber order, and NDTs in source order. Results are copied only when the source
    ''' is not dirty, so each copied result still matches the copied inputs.
    ''' </summary>
    Protected Overrides Sub CopyPropertiesFromSource(srcDataRow As Data.DataRow, srcObject As ApplicationAddIns.IHaveIdentity)
        'set default properties
        MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
        Me.SaveChanges()
        '
        'copy layers
        Dim src As IAmALEEP_LayerSet = srcObject
        For Each srcLayer As IAmALEEP_Layer In src.OrderedLayers
            LayersCollection.CopyAndAddNewItem("", srcLayer)
        Next

        'copy ndt
        For Each srcNDT As IAmALEEP_NDT In src.NDTs
            CType(Me, ILayerSet).NDTsCollection.CopyAndAddNewItem("", srcNDT)
        Next

        'copy results
        If Not src.SYS_Dirty Then
            'can only copy results from non-dirty scenarios
            For Each oResults As IAmALEEP_Result In src.Results
                ResultsCollection.CopyAndAddNewItem("", oResults)
            Next
        End If
        Me.SaveChanges()
    End Sub

#End Region

#Region "Layer related"

    ''' <summary>
    ''' PCC layers get their default flexural strength in MPa after the base defaults are set.
    ''' Geotextile layers have Limit cleared; the DirectCast expects the layer to be a LEEPLayer
    ''' instance and throws otherwise.
    ''' </summary>
    Public Overrides Sub InitializeNewLayerFromLayerTypeDefaults(NewLayer As ILayer, IsDesign As Boolean)
        MyBase.InitializeNewLayerFromLayerTypeDefaults(NewLayer, IsDesign)
        If NewLayer.IsPCC Then NewLayer.FlexStrength = NewLayer.GetDefaultPCCFlexStrengthInMPa

        If LayerTypes.IsGeotextile(NewLayer.LayerTypeID) Then DirectCast(NewLayer, LEEPLayer).Limit = False
    End Sub

#End Region

    ''' <summary>
    ''' NDT files are held by the owning evaluation, so the lookup is passed to the owner.
    ''' </summary>
    Public ReadOnly Property GetNDTFile(UID_File As String) As IAmAnNDTFWDFile Implements IAmALEEP_LayerSet.GetNDTFile
        Get
            Return MyBase.Owner.GetNDTFile(UID_File)
        End Get
    End Property

    ''' <summary>
    ''' Indexed by layer unique ID through the lazily created layers collection.
    ''' </summary>
    Protected Overrides ReadOnly Property Layer(UID_Layer As String) As ILayer
        Get
            Return LayersCollection(UID_Layer)
        End Get
    End Property

    ''' <summary>
    ''' Thin pass-through to the engineering routines; fiveDay is ByRef there as well, so the callee
    ''' may replace the array.
    ''' </summary>
    Public Function CalculateACModulusFromMeanTempBackCalculation(Layer As IAmALEEP_Layer, ByRef fiveDay() As Double, surfaceTemp As Double, InLoadFrequency As Double) As Double Implements IAmALEEP_LayerSet.CalculateACModulusFromMeanTempBackCalculation
        Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.CalculateACModulusFromMeanTempBackCalculation(Layer, fiveDay, surfaceTemp, InLoadFrequency)
    End Function

    Protected Overrides Function CalculateControllingVehicle(L As ILayerSet, TP As ITrafficPattern, subgradeStrength As Double, Vehicles As IDictionary(Of String, IVehicle)) As OnTheFlyTrafficPatternResults
        Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.CalculateControllingVehicle(Me, TP, subgradeStrength, Vehicles)
    End Function

    ''' <summary>
    ''' Clears the results collection and saves at once, so the removal is persisted and not just
    ''' held in memory.
    ''' </summary>
    Public Sub ClearResults() Implements IAmALEEP_LayerSet.ClearResults
        Dim SR As ICollectItems(Of IAmALEEP_Result) = ResultsCollection
        SR.Clear()
        SR.SaveChanges()
    End Sub

#Region "actions"
    ''' <summary>
    ''' Each item is converted to the concrete LEEPNDT type by the For Each variable, so the list
    ''' must hold only that type; each one is saved on its own.
    ''' </summary>
    Public Sub Update(LeepNDTData As List(Of IAmALEEP_NDT)) Implements IAmALEEP_LayerSet.Update
        For Each NDT As ORMappingLight.LEEPNDT In LeepNDTData
            NDT.SaveChanges()
        Next
    End Sub


    Protected Function newLEEP_Result() As IAmALEEP_Result
        Dim R As IAmALEEP_Result = Me.ResultsCollection.AddNewItem("", True)
        Return R
    End Function
    ''' <summary>
    ''' Public interface entry point for the protected newLEEP_Result; both add a new result row to
    ''' this set's results collection.
    ''' </summary>
    Function newLEEP_Result_1() As IAmALEEP_Result Implements IAmALEEP_LayerSet.newLEEP_Result
        Return newLEEP_Result()
    End Function

    ''' <summary>
    ''' NDTs are grouped by their raw FWD file, because the bedrock estimate needs that file's
    ''' sensor list. Within each group the NDTs keep their order in NDTs. Example: five NDTs from
    ''' file A and two from file B lead to two estimate calls, one with five NDTs and A's sensors,
    ''' and one with two NDTs and B's sensors.
    ''' </summary>
    Public Sub EstimateDepthToBedrockForNDTs() Implements IAmALEEP_LayerSet.EstimateDepthToBedrockForNDTs
        'this must be as of unique RawNDTFile

        '1. Partition Depth Per Scenario Per File
        Dim PartitionedByFile As New Dictionary(Of IAmAnNDTFWDFileRaw, List(Of IAmALEEP_NDT))
        For Each LeepNDT As IAmALEEP_NDT In NDTs
            Dim File As IAmAnNDTFWDFileRaw = LeepNDT.Drop.Station.File
            If PartitionedByFile.ContainsKey(File) = False Then PartitionedByFile.Add(File, New List(Of IAmALEEP_NDT))
            PartitionedByFile(File).Add(LeepNDT)
        Next
        For Each File As IAmAnNDTFWDFileRaw In PartitionedByFile.Keys
            Dim Sensors As New List(Of IAmAnNDTFWDSensorRaw)
            ' The file's sensors are copied into a List because the estimator takes a list.
            For Each S As IAmAnNDTFWDSensorRaw In File.Sensors
                Sensors.Add(S)
            Next

            '2. Estimate
            WelleRia.PCASE.BackCalculation.EstimateDepthToBedrockForNDTs(PartitionedByFile(File), Sensors, Me)
        Next
    End Sub

    Public Function DepthToBedrock(pBedrockDepth As Double) As Boolean Implements IAmALEEP_LayerSet.DepthToBedrock
        Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.DepthToBedrock(Me, pBedrockDepth)
    End Function

#End Region

    Public Overrides Sub Delete()
        Dim LEEPEval As LEEPEvaluation = CType(MyBase.Owner, LEEPEvaluation)
        LEEPEval.LayerSetsCollection.Delete(Me, True)
        DirectCast(LEEPEval, SMS04AddIn.ORMapping.CollectionMemberWithoutOwner).SaveChanges()
    End Sub

    Public Overrides Function Copy() As ILayerSet
        Return Owner.LayerSetsCollection.CopyAndAddNewItem(Name, Me)
    End Function

    ''' <summary>
    ''' The thaw-weakened season is recomputed before each pattern calculation, ahead of the LEEP
    ''' engineering run.
    ''' </summary>
    Protected Overrides Sub PatternCalculation(Vehicles As IDictionary(Of String, IVehicle), Scenario As ILayerSet, Pattern As ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))
        'PCASE / LEEP have the same Layer Leveling conditions
        CalculateThawWeakenedSeasonFromWeatherStation()
        IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.LEEP_Calculation(Vehicles, Me, Pattern, Progress)
    End Sub

    ''' <summary>
    ''' Keeps results for the given vehicle that belong to this set. The negated keys sort them by
    ''' descending EvaluationLoad, then descending EvaluationPasses, which is the reverse of
    ''' ResultMembersOrdered. Example: loads 30, 50, 50 with passes 100 and 500 on the 50s come out
    ''' as 50/500, 50/100, 30.
    ''' </summary>
    Public Function Get_Results_ByScenario(UID_Vehicle As String, UID_Traffic As String) As List(Of IAmALEEP_or_APE_Result) Implements IAmALEEP_LayerSet.Get_Results_ByScenario
        Dim RGot As New List(Of IAmALEEP_or_APE_Result)
        For Each R As IAmALEEP_or_APE_Result In ResultMembersOrdered
            If R.UID_Vehicle = UID_Vehicle AndAlso R.Owner = UniqueID Then
                RGot.Add(R)
            End If
        Next
        '
        Return RGot.OrderBy(Function(x) -x.EvaluationLoad).ThenBy(Function(y) -y.EvaluationPasses).ToList
    End Function

#Region "LEEP Specific Properties"
    'LEEP Specific Properties
    '• Controlling Vehicles

    'These are rows, that hold xml data
    'These will be used in lieu of collection classes
    Public Property SYS_ControllingTrafficData As String Implements IAmALEEP_LayerSet.SYS_ControllingTrafficData
        Get
            ' XML text kept in a single column, standing in for a child collection;
            ' LEEPControllingTraffic reads it and SetLEEPControllingTraffic writes it.
            Return MyBase.StringValue("SYS_ControllingTrafficData", "SYS_ControllingTrafficData")
        End Get
        Set(value As String)
            MyBase.StringValue("SYS_ControllingTrafficData", "SYS_ControllingTrafficData") = value
        End Set
    End Property
    Public Property SYS_DrainageSummary As String Implements IAmALEEP_LayerSet.SYS_DrainageSummary
        Get
            Return MyBase.StringValue("SYS_DrainageSummary", "SYS_DrainageSummary")
        End Get
        Set(value As String)
            MyBase.StringValue("SYS_DrainageSummary", "SYS_DrainageSummary") = value
        End Set
    End Property
    Public ReadOnly Property LEEPControllingTraffic As ITrafficPattern Implements IAmALEEP_LayerSet.LEEPControllingTraffic
        Get
            ' The pattern is deserialized again on every read; to store a change, pass the pattern
            ' back through SetLEEPControllingTraffic.
            Return TrafficPattern.Deserialize(Me.SYS_ControllingTrafficData, DataAdapter)
        End Get
    End Property
    ''' <summary>
    ''' The pattern and its computed results are serialized together into
    ''' SYS_ControllingTrafficData.
    ''' </summary>
    Public Sub SetLEEPControllingTraffic(TP As ITrafficPattern, Results As OnTheFlyTrafficPatternResults) Implements IAmALEEP_LayerSet.SetLEEPControllingTraffic
        Dim xmlString As String = TP.SerializeTraffic(Results)
        SYS_ControllingTrafficData = xmlString
    End Sub

#End Region

    ''' <summary>
    ''' Store conditions are checked against the owning evaluation's UID_Final, which is passed for
    ''' both UID arguments. The FDR status event is raised only when an FDR is attached.
    ''' </summary>
    Protected Overrides Sub OnSYS_DirtyChange(OldDirty As Boolean, NewDirty As Boolean)
        MyBase.CheckStoreConditions(Me, CType(Owner, IAmAnEvaluation).UID_Final, CType(Owner, IAmAnEvaluation).UID_Final, OldDirty, NewDirty)
        If FDR IsNot Nothing Then FDR.RaiseLEEPStatusChanged()
    End Sub


    Public Sub RefreshBackCalculationResults() Implements IAmALEEP_LayerSet.RefreshBackCalculationResults
    End Sub

    ''' <summary>
    ''' Copies every column of the target row except UID_LayerSet, so the copy keeps its own key.
    ''' Columns are listed from the copy's table, so this row must have every one of those column
    ''' names.
    ''' </summary>
    Friend Sub CopyValuesTo(Copy As LEEPLayerSet)
        Dim Me_row As DataRow = Me.ObjectRow
        Dim Copy_row As DataRow = Copy.ObjectRow
        For Each Column As DataColumn In Copy.ObjectRow.Table.Columns
            Select Case Column.ColumnName
                Case "UID_LayerSet"
                    'Skip this
                Case Else
                    Copy_row.Item(Column.ColumnName) = Me_row.Item(Column.ColumnName)
            End Select
        Next
    End Sub

#Region "ordered Layer(s)"
    ''' <summary>
    ''' Layers are always returned sorted by RelativeLayerNumber, top first; the surface, subgrade
    ''' and bedrock routines depend on this order.
    ''' </summary>
    Protected Overrides ReadOnly Property OrderedLayerMembers() As IEnumerable(Of IAmALEEP_Layer) Implements IAmALEEP_LayerSet.OrderedLayers
        Get
            Return LayersCollection.Members.OrderBy(Function(f) f.RelativeLayerNumber).ToList
        End Get
    End Property

    Public Overrides Sub Layers_Clear()
        LayersCollection.Clear()
    End Sub

#End Region


    Private ReadOnly Property LayersCollection() As ICollectItems(Of IAmALEEP_Layer) Implements IAmALEEP_LayerSet.LayersCollection
        Get
            Return LayersCollectionObject
        End Get
    End Property
    ''' <summary>
    ''' Backing field for the layers collection; it is created on first access and then reused.
    ''' </summary>
    Dim mLEEPLayers As LEEPLayers = Nothing
    Private ReadOnly Property LayersCollectionObject() As LEEPLayers
        Get
            ' The collection is created with this set as owner and the set's DataAdapter.
            If mLEEPLayers Is Nothing Then mLEEPLayers = New LEEPLayers(Me, DataAdapter)
            Return mLEEPLayers
        End Get
    End Property

    Friend ReadOnly Property NDTsForReadWriteXML() As SMS04AddIn.ORMapping.IReadWriteXML
        Get
            Return MyBase.LEEDPNDTsForReadWriteXML
        End Get
    End Property
    ''' <summary>
    ''' Returns the same lazily created layers instance used for the XML read/write path.
    ''' </summary>
    Protected Overrides ReadOnly Property LayersCollectionForReadWriteXML() As SMS04AddIn.ORMapping.IReadWriteXML
        Get
            Return LayersCollectionObject
        End Get
    End Property


    Protected Overrides Sub RemoveItem(Layer As ILayer)
        Me.LayersCollection.Delete(Layer, True)
    End Sub

    ''' <summary>
    ''' Maps onto the base ModulusValue, which ProjectDesignAirTemperatureChanged also reads after
    ''' the temperature routine runs.
    ''' </summary>
    Public Property Modulus() As Double Implements IAmALEEP_LayerSet.Modulus
        Get
            Return ModulusValue
        End Get
        Set(value As Double)
            ModulusValue = value
        End Set
    End Property

#Region "Results"
    Public Overrides ReadOnly Property ResultMembers() As IEnumerable(Of IAmALEEP_Result) Implements IAmALEEP_LayerSet.Results
        Get
            Return ResultsCollection.Members
        End Get
    End Property
    Public Overrides ReadOnly Property ResultMembersOrdered() As IEnumerable(Of IAmALEEP_Result) Implements IAmALEEP_LayerSet.ResultsOrdered
        Get
            ' Ascending by uEvaluationLoad, then TotalPasses; Get_Results_ByScenario uses this
            ' sequence before it re-sorts.
            Return ResultMembers.OrderBy(Function(r) r.uEvaluationLoad).ThenBy(Function(r) r.TotalPasses)
        End Get
    End Property
    Friend ReadOnly Property ResultsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmALEEP_Result) Implements IAmALEEP_LayerSet.ResultsCollection
        Get
            Return ResultsCollectionObject
        End Get
    End Property

    ''' <summary>
    ''' Backing field for the results collection; it is created on first access and then reused.
    ''' </summary>
    Private mLEEPResults As LEEPResults = Nothing
    Private ReadOnly Property ResultsCollectionObject() As LEEPResults
        Get
            If mLEEPResults Is Nothing Then mLEEPResults = New LEEPResults(Me, DataAdapter)
            Return mLEEPResults
        End Get
    End Property

    Protected Overrides ReadOnly Property ResultsForReadWriteXML() As IReadWriteXML
        Get
            Return ResultsCollectionObject
        End Get
    End Property

#End Region

#Region "LEEP Specific"

    Public Property UID_NDTBasin() As String Implements IAmALEEP_LayerSet.UID_NDTBasin
        Get
            Return MyBase.StringValue("UID_NDTBasin", "UID_NDTBasin")
        End Get
        Set(value As String)
            MyBase.StringValue("UID_NDTBasin", "UID_NDTBasin") = value
        End Set
    End Property

#End Region

#Region "units"
    Public ReadOnly Property uLoadText As String Implements IAmALEEP_LayerSet.uLoadText
        Get
            Return UnitsText.Load
        End Get
    End Property

    Public ReadOnly Property uACCPCCText As String Implements IAmALEEP_LayerSet.uACCPCCText
        Get
            Return UnitsText.ACCPCC
        End Get
    End Property
#End Region

    Public Property AverageETemp As Double Implements IAmALEEP_LayerSet.AverageETemp
        Get
            Return DoubleValue("AverageETemp", "AverageETemp")
        End Get
        Set(value As Double)
            DoubleValue("AverageETemp", "AverageETemp") = value
        End Set
    End Property


    Public Property Mean5Day As Double Implements IAmALEEP_LayerSet.Mean5Day
        Get
            Return DoubleValue("Mean5Day", "Mean5Day")
        End Get
        Set(value As Double)
            DoubleValue("Mean5Day", "Mean5Day") = value
        End Set
    End Property

    ''' <summary>
    ''' The eng and u depth properties pass the same first argument, so both address one stored
    ''' value and differ only in the unit conversion applied.
    ''' </summary>
    <SMS04AddIn.ORMapping.LengthInFeetOrMillimeters>
    Public Property engAvgDepthOfBedrock As Double Implements IAmALEEP_LayerSet.engAvgDepthOfBedrock
        Get
            Return Inch2Millimeter("AvgDepthOfBedrock", "engAvgDepthOfBedrock")
        End Get
        Set(value As Double)
            Inch2Millimeter("AvgDepthOfBedrock", "engAvgDepthOfBedrock") = value
        End Set
    End Property

    <SMS04AddIn.ORMapping.LengthInFeetOrMillimeters>
    Public Property engMinDepthOfBedrock As Double Implements IAmALEEP_LayerSet.engMinDepthOfBedrock
        Get
            Return Inch2Millimeter("MinDepthOfBedrock", "engMinDepthOfBedrock")
        End Get
        Set(value As Double)
            Inch2Millimeter("MinDepthOfBedrock", "engMinDepthOfBedrock") = value
        End Set
    End Property

    <SMS04AddIn.ORMapping.LengthInFeetOrMillimeters>
    Public Property engMaxDepthOfBedrock As Double Implements IAmALEEP_LayerSet.engMaxDepthOfBedrock
        Get
            Return Inch2Millimeter("MaxDepthOfBedrock", "engMaxDepthOfBedrock")
        End Get
        Set(value As Double)
            Inch2Millimeter("MaxDepthOfBedrock", "engMaxDepthOfBedrock") = value
        End Set
    End Property

    Public Property uAvgDepthOfBedrock As Double Implements IAmALEEP_LayerSet.uAvgDepthOfBedrock
        Get
            Return uInch2Millimeter("AvgDepthOfBedrock", "uAvgDepthOfBedrock")
        End Get
        Set(value As Double)
            uInch2Millimeter("AvgDepthOfBedrock", "uAvgDepthOfBedrock") = value
        End Set
    End Property
    Public Property uMinDepthOfBedrock As Double Implements IAmALEEP_LayerSet.uMinDepthOfBedrock
        Get
            Return uInch2Millimeter("MinDepthOfBedrock", "uMinDepthOfBedrock")
        End Get
        Set(value As Double)
            uInch2Millimeter("MinDepthOfBedrock", "uMinDepthOfBedrock") = value
        End Set
    End Property
    Public Property uMaxDepthOfBedrock As Double Implements IAmALEEP_LayerSet.uMaxDepthOfBedrock
        Get
            Return uInch2Millimeter("MaxDepthOfBedrock", "uMaxDepthOfBedrock")
        End Get
        Set(value As Double)
            uInch2Millimeter("MaxDepthOfBedrock", "uMaxDepthOfBedrock") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the fixed 240-inch value in the user's units: 240 for English-unit users, or 240
    ''' inches converted to millimetres (6096) for the rest.
    ''' </summary>
    Public ReadOnly Property uBedrock240Text() As Double Implements IAmALEEP_LayerSet.uBedrock240Text
        Get
            Dim out As Double
            If DataAdapter.IsEnglishUnitsUser Then
                out = 240
            Else
                out = SMS04.Main.Measurements().Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, 240)
            End If
            Return out
        End Get
    End Property

    ''' <summary>
    ''' Gives the length symbol that matches the units used by uBedrock240Text and the u depth
    ''' properties.
    ''' </summary>
    Public ReadOnly Property uDepthOfBedrockText As String Implements IAmALEEP_LayerSet.uDepthOfBedrockText
        Get
            Dim units As String
            If DataAdapter.IsEnglishUnitsUser Then
                units = SMS04.Main.Measurements().Length.Symbol(pcLengthUnits.Inch)
            Else
                units = SMS04.Main.Measurements().Length.Symbol(pcLengthUnits.Millimeter)
            End If
            Return units
        End Get
    End Property

    ''' <summary>
    ''' Exposes the base NDTs through the IHaveLayerSetProperties interface.
    ''' </summary>
    Private ReadOnly Property Interface_NDTs() As IEnumerable(Of IAmALEEP_NDT) Implements pcToolsCore.IHaveLayerSetProperties.NDTs
        Get
            Return Me.NDTs
        End Get
    End Property

    ''' <summary>
    ''' The temperature routine runs first, then ModulusValue is read once for each layer.
    ''' Non-short-circuit Or makes every layer get SetACModulusFromTemperature even after one has
    ''' reported a change, and the set is marked dirty only if at least one layer changed.
    ''' </summary>
    Public Overrides Sub ProjectDesignAirTemperatureChanged()
        IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.GetACModulusFromTemperature(Me, CType(Owner, IHaveAnFDRRecord).ProjectProperties.engDesignAirTemp)
        Dim bChanged As Boolean = False
        For Each l As IAmALEEP_Layer In OrderedLayers
            bChanged = bChanged Or l.SetACModulusFromTemperature(ModulusValue)
        Next
        If bChanged Then SYS_Dirty = True
    End Sub

    Public Sub GetLowVolumeCalculationParametersNDT(ByRef degfPavementSurfaceTemperature As Double, _
                                                    ByRef degfFiveDayMeanAirTemperature As Double, _
                                                    ByRef kipsISM As Double) _
                                                Implements IAmALEEP_LayerSet.GetLowVolumeCalculationParametersNDT
        ' Five-day mean comes from engFiveDayMeanValue, not the Mean5Day property.
        degfFiveDayMeanAirTemperature = engFiveDayMeanValue
        ' The representative basin is preferred, and the first NDT is used when none is flagged.
        ' At least one NDT with a drop is expected here.
        Dim LeepNDT As IAmALEEP_NDT = NDTs.Where(Function(n) n.RepBasin).FirstOrDefault()
        If LeepNDT Is Nothing Then LeepNDT = NDTs.FirstOrDefault()
        Dim drop As IAmAnNDTFWDDropRaw = LeepNDT.Drop
        degfPavementSurfaceTemperature = drop.Station.engSurfaceTemp.Value
        ' ISM here is load divided by the deflection at the zero-offset sensor, so the drop must
        ' have a sensor at offset 0 with a nonzero deflection. Example: 9 kips over 0.012 gives
        ' 750.
        Dim zeroOffsetDD As IAmAnNDTFWDDropDeflectionRaw = drop.DropDeflections.Where(Function(DD) DD.Sensor.engXOffset = 0).FirstOrDefault
        kipsISM = drop.engLoadValue / zeroOffsetDD.engDeflValue
    End Sub

    Public Function RepBasinReportData(ByRef uISM As Double, _
                                       ByRef uLoad As Double, _
                                       ByRef uDeflections() As Double, _
                                       ByRef uXOffsets() As Double, _
                                       ByRef basinPercentError As Double, _
                                       ByRef modulusPercentError As Double) _
                                   As Boolean Implements IAmALEEP_LayerSet.RepBasinReportData
        ' Returns False, leaving every ByRef output untouched, when no NDT is flagged RepBasin or
        ' that NDT has no drop.
        Dim rtn As Boolean
        Dim LeepNDT As IAmALEEP_NDT = NDTs.Where(Function(b) b.RepBasin).FirstOrDefault
        If LeepNDT Is Nothing OrElse LeepNDT.Drop Is Nothing Then
            rtn = False
        Else
            Dim drop As IAmAnNDTFWDDropRaw = LeepNDT.Drop
            uLoad = drop.uLoadValue
            ' This report's ISM uses the largest deflection of the drop, unlike the zero-offset
            ' deflection used by GetLowVolumeCalculationParametersNDT.
            Dim maxDefl As Double = drop.DropDeflections.Max(Function(d) d.uDeflValue)
            uISM = uLoad / maxDefl
            ' Arrays are re-dimensioned to one slot per deflection and filled in DeflNumber order.
            ' A deflection with no sensor leaves its offset at the zero set by ReDim.
            ReDim uDeflections(drop.DropDeflections.Count() - 1)
            ReDim uXOffsets(drop.DropDeflections.Count() - 1)
            Dim jj As Integer = 0
            For Each defl As IAmAnNDTFWDDropDeflectionRaw In drop.DropDeflections.OrderBy(Function(dd) dd.DeflNumber)
                uDeflections(jj) = defl.uDeflValue
                If defl.Sensor IsNot Nothing Then uXOffsets(jj) = defl.Sensor.uXOffset
                jj += 1
            Next
            drop = Nothing
            basinPercentError = LeepNDT.BasinError
            modulusPercentError = LeepNDT.ModulusError
            rtn = True
        End If
        Return rtn
    End Function

    Public Sub AddISMReportData(ismReportDataset As System.Data.DataSet, _
                                fdrUIDToBranchName As System.Collections.Generic.Dictionary(Of String, String)) _
                            Implements IAmALEEP_LayerSet.AddISMReportData
        Dim IsmRptDsLeep As LEEP_ISMReportDataSet = CType(ismReportDataset, LEEP_ISMReportDataSet)

        Dim newRow As DataRow
        ' LocationName is split on "::". For "Main::B2::S7" branchName is Main, branch B2 and
        ' section S7. For "Main::S7" the branch falls back to the FDR's SYS_FDRUseUID. AdHoc
        ' records, or names without "::", use branchName "AdHoc" with the whole name as section.
        Dim locName As String = FDR.LocationName
        Dim delimPos As Integer = locName.IndexOf("::")
        Dim branchName As String
        Dim branch As String
        Dim section As String
        Dim branchFromUIDs As String
        If FDR.AdHoc Or delimPos = -1 Then
            branchName = "AdHoc"
            branch = FDR.SYS_FDRUseUID
            section = locName
            branchFromUIDs = branch
        Else
            branchName = locName.Substring(0, delimPos)
            Dim nextDelimPos As Integer = locName.IndexOf("::", delimPos + 2)
            If nextDelimPos = -1 Then
                branch = FDR.SYS_FDRUseUID
                section = locName.Substring(delimPos + 2)
            Else
                branch = locName.Substring(delimPos + 2, nextDelimPos - (delimPos + 2))
                section = locName.Substring(nextDelimPos + 2)
            End If
            ' The caller's map can replace the branch name taken from the location, keyed by FDR
            ' unique ID. AdHoc rows always use the branch value.
            If fdrUIDToBranchName.ContainsKey(Me.FDR.UniqueID) Then
                branchFromUIDs = fdrUIDToBranchName(Me.FDR.UniqueID)
            Else
                branchFromUIDs = branch
            End If
        End If

        'build a dict so we can compare the drops location to the ndt to get the right drop
        'may have to use multiple dispersions per location
        Dim lctionToBeUsedDrop As New Dictionary(Of Double, Integer)
        ' For each station (StationDMI) the highest drop number among its NDTs is kept, so only
        ' one drop per station is reported. NDTs without a drop add nothing.
        For Each ndt As IAmALEEP_NDT In Me.NDTs
            If Not lctionToBeUsedDrop.ContainsKey(ndt.StationDMI) Then
                If ndt.Drop IsNot Nothing Then
                    lctionToBeUsedDrop.Add(ndt.StationDMI, ndt.Drop.DropNumber)
                End If
            ElseIf ndt.Drop IsNot Nothing Then
                If ndt.Drop.DropNumber > lctionToBeUsedDrop(ndt.StationDMI) Then
                    lctionToBeUsedDrop(ndt.StationDMI) = ndt.Drop.DropNumber
                End If
            End If
        Next

        ' Counts only rows that are actually added, so StationPosition runs 0, 1, 2 in ascending
        ' station order.
        Dim stnPosition As Integer = 0
        For Each ndt As IAmALEEP_NDT In Me.NDTs.OrderBy(Function(s) s.StationDMI)
            ' A missing drop is compared as 0, and a station missing from the dictionary as -1, so
            ' NDTs whose drop is not the station's highest are skipped. Example: drops 1, 2 and 3
            ' at station 100 give one row, from drop 3.
            If If(ndt.Drop Is Nothing, 0, ndt.Drop.DropNumber) = (If(lctionToBeUsedDrop.ContainsKey(ndt.StationDMI), lctionToBeUsedDrop(ndt.StationDMI), -1)) Then
                Dim drop As IAmAnNDTFWDDropRaw = ndt.Drop
                Dim uLoad As Double = drop.uLoadValue
                Dim uMaxDefl As Double = drop.DropDeflections.Max(Function(d) d.uDeflValue)
                newRow = IsmRptDsLeep.ReportTable.NewRow
                newRow("Branch") = String.Format("{0}" & "::" & "{1}", branchName, branch)
                newRow("BranchName") = branchFromUIDs
                newRow("Section") = section
                newRow("LayerModel") = Name
                newRow("Station") = ndt.StationDMI
                newRow("StationPosition") = stnPosition
                ' ISM is the load divided by the largest deflection, as in RepBasinReportData.
                newRow("ISM") = uLoad / uMaxDefl
                IsmRptDsLeep.ReportTable.Rows.Add(newRow)
                stnPosition += 1
            End If
        Next

        ' Rows are accepted so the report table holds them as unchanged rather than added.
        IsmRptDsLeep.ReportTable.AcceptChanges()
    End Sub

    ''' <summary>
    ''' When exactly one layer is already flagged as surface, that flag is kept. Otherwise all
    ''' surface flags are cleared and one is chosen. For rigid sets the top layer is chosen if it is
    ''' PCC and not an overlay; if not, the first PCC layer; if there is none, the top layer. For
    ''' other sets the first AC layer in the overlay or surface category is chosen, and no layer is
    ''' flagged if none qualifies.
    ''' </summary>
    Protected Sub SetSurfaceAndSubgradeFlags()
        'First check to make sure there is only 1 flag
        Dim cnt As Integer = 0
        For Each l As IAmALEEP_Layer In OrderedLayers
            If l.Surface Then cnt += 1
        Next
        'Next unset and reset
        'if there are no ac surface layers then the first layer is the surface
        If cnt <> 1 Then
            For Each l As IAmALEEP_Layer In OrderedLayers
                l.Surface = False
            Next

            If LayersetIsRigid Then
                ' OrderedLayers.First expects at least one layer in a rigid set.
                Dim lTopLayer As IAmALEEP_Layer = DirectCast(OrderedLayers.First, IAmALEEP_Layer)
                If lTopLayer.IsOverlay Or Not LayerTypes.IsPCC(lTopLayer.LayerTypeID) Then
                    'top layer is something other than rigid find the rigid layer and set the rigid layer as the surface
                    Dim lPCC As ILayer = Nothing
                    For Each ls As ILayer In OrderedLayers
                        If LayerTypes.IsPCC(ls.LayerTypeID) Then
                            lPCC = ls
                            Exit For
                        End If
                    Next
                    If lPCC Is Nothing Then
                        lTopLayer.Surface = True
                    Else
                        CType(lPCC, IAmALEEP_Layer).Surface = True
                    End If
                Else
                    'top layer is rigid
                    lTopLayer.Surface = True
                End If
            Else
                Dim lAC As IAmALEEP_Layer = OrderedLayers.Where(Function(l) IsAC(l.LayerTypeID) AndAlso (l.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategoryOverlay.ID Or l.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySurface.ID)).FirstOrDefault
                If lAC IsNot Nothing Then lAC.Surface = True
            End If
        End If

        'Now check the Subgrade
        cnt = 0
        For Each l As IAmALEEP_Layer In OrderedLayers
            If l.Subgrade Then cnt += 1
        Next
        ' As with surface, exactly one subgrade flag is kept. Otherwise all are cleared and the
        ' deepest layer whose IsSubgrade is true gets the flag, or none does if no such layer
        ' exists.
        If cnt <> 1 Then
            'Unset all
            For Each l As IAmALEEP_Layer In OrderedLayers
                l.Subgrade = False
            Next
            'set the last subgrade layer in the list
            Dim oSG As IAmALEEP_Layer = OrderedLayers.Where(Function(l) l.IsSubgrade).LastOrDefault
            If oSG IsNot Nothing Then oSG.Subgrade = True
        End If

    End Sub

    Private Sub Interface_SetSurfaceAndSubgradeFlags() Implements IAmALEEP_LayerSet.SetSurfaceAndSubgradeFlags
        Me.SetSurfaceAndSubgradeFlags()
    End Sub

    ''' <summary>
    ''' Runs only when UID_SurfaceTypeCategory actually changes, and does nothing when there are no
    ''' layers. The current flag is kept only if exactly one layer is flagged and its type fits the
    ''' new category; unknown categories keep it. Otherwise the flags are cleared and the first
    ''' layer from the top that fits the category is flagged, falling back to the top layer.
    ''' Example: switching flexible to rigid over AC-on-PCC moves the flag from the AC to the PCC
    ''' layer.
    ''' </summary>
    Private Sub resetSurfaceFlagAfterSurfaceTypeCategoryChange()
        If LayersCollection.Count <> 0 Then 'prevents a no layer set
            Dim surfaceLayers As IEnumerable(Of IAmALEEP_Layer) = LayersCollection.Where(Function(l) l.Surface)
            Dim bHasClean As Boolean = False
            Dim surfaceCategory As String = UID_SurfaceTypeCategory
            If surfaceLayers.Count = 1 Then
                Dim oL As ILayer = surfaceLayers.First
                Select Case surfaceCategory
                    Case SurfaceCategoryUIDs.FlexSurfaceCategory
                        bHasClean = LayerTypes.IsAC(oL.LayerTypeID)
                    Case SurfaceCategoryUIDs.RigidSurfaceCategory
                        bHasClean = LayerTypes.IsPCC(oL.LayerTypeID)
                    Case SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
                        bHasClean = LayerTypes.IsUnsurfaced(oL.LayerTypeID)
                    Case Else
                        bHasClean = True
                End Select
            End If
            If bHasClean = False Then
                For Each l As IAmALEEP_Layer In LayersCollection
                    l.Surface = False
                Next
                'Find the First Correct Layer
                Dim bHasSurface As Boolean = False
                For Each l As IAmALEEP_Layer In OrderedLayers
                    If (surfaceCategory = SurfaceCategoryUIDs.FlexSurfaceCategory And IsAC(l.LayerTypeID)) OrElse
                       (surfaceCategory = SurfaceCategoryUIDs.RigidSurfaceCategory And IsPCC(l.LayerTypeID)) OrElse
                       (surfaceCategory = SurfaceCategoryUIDs.UnsurfacedSurfaceCategory And LayerTypes.IsUnsurfaced(l.LayerTypeID)) Then
                        l.Surface = True
                        bHasSurface = True
                        Exit For
                    End If
                Next
                If bHasSurface = False Then
                    'use the top layer
                    Dim P As ILayer = OrderedLayers.First
                    If P IsNot Nothing Then CType(P, IAmALEEP_Layer).Surface = True
                End If
            End If
        End If
    End Sub

    Public Overrides Property UID_SurfaceTypeCategory As String
        Get
            Return MyBase.UID_SurfaceTypeCategory
        End Get
        Set(value As String)
            ' The old value is compared with what the base reports after the set, so a value the
            ' base normalizes to the same thing does not trigger the surface-flag reset.
            Dim oldValue As String = MyBase.UID_SurfaceTypeCategory
            MyBase.UID_SurfaceTypeCategory = value
            If oldValue <> MyBase.UID_SurfaceTypeCategory Then
                Me.resetSurfaceFlagAfterSurfaceTypeCategoryChange()
            End If
        End Set
    End Property

    Public Overrides Property UID_ControllingVehicle() As String
        Get
            Return MyBase.UID_ControllingVehicle
        End Get
        Set(value As String)
            ' When no vehicle is stored yet, results already exist and a non-empty value arrives,
            ' the value is written straight to the column, skipping the base setter. Every other
            ' case goes through the base setter.
            If StringValue("UID_ControllingVehicle", "UID_ControllingVehicle") = "" AndAlso ResultsCollection.Count > 0 AndAlso value <> "" Then
                StringValue("UID_ControllingVehicle", "UID_ControllingVehicle") = value
            Else
                MyBase.UID_ControllingVehicle = value
            End If
        End Set
    End Property

    Public Overrides Property UID_ThawModulusReductionMethod As String Implements IAmALEEP_LayerSet.UID_ThawModulusReductionMethod
        Get
            Dim val As String = StringValue("UID_ThawModulusReductionMethod", "UID_ThawModulusReductionMethod")
            ' An empty stored value reads as UseModulusReductionFactors.
            Return If(String.IsNullOrEmpty(val), EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors, val)
        End Get
        Set(value As String)
            Dim currentValue As String = StringValue("UID_ThawModulusReductionMethod", "UID_ThawModulusReductionMethod")
            If value <> currentValue Then
                StringValue("UID_ThawModulusReductionMethod", "UID_ThawModulusReductionMethod") = value
                ' The set is marked dirty on any real change, except going from empty to
                ' UseModulusReductionFactors, because the getter already reported that value.
                ' Example: "" to another method marks dirty; "" to the default does not.
                If currentValue <> "" OrElse value <> EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors Then
                    'assume we need to recompute
                    SYS_Dirty = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clears the Subgrade flag on every other layer but does not set it on the new layer; the
    ''' caller sets that. The set is always marked dirty.
    ''' </summary>
    Protected Sub SelectedSubgradeLayerSetTo(newSubgradeLayer As IAmALEEP_Layer)
        'clear any other selected subgrade layers
        For Each l As IAmALEEP_Layer In LayersCollection
            If l IsNot newSubgradeLayer Then
                If l.Subgrade Then l.Subgrade = False
            End If
        Next
        SYS_Dirty = True
    End Sub

    Private Sub Interface_SelectedSubgradeLayerSetTo(newSubgradeLayer As IAmALEEP_Layer) Implements IAmALEEP_LayerSet.SelectedSubgradeLayerSetTo
        Me.SelectedSubgradeLayerSetTo(newSubgradeLayer)
    End Sub

    ''' <summary>
    ''' The deepest layer whose category is subgrade is made the subgrade, which also clears the
    ''' deselected layer and marks the set dirty. If the deselected layer is itself the deepest, its
    ''' flag is turned back on, so a subgrade always stays selected. Last() expects at least one
    ''' subgrade-category layer.
    ''' </summary>
    Protected Sub SelectedSubgradeLayerDeselected(deselectedLayer As IAmALEEP_Layer)
        'find the lowest subgrade layer and set it as selected, unless it is the deselected layer
        Dim lowestSubgrade As IAmALEEP_Layer = OrderedLayers.Where(Function(l) l.LayerType.Category.IsSubgrade).Last()
        If lowestSubgrade IsNot deselectedLayer Then
            lowestSubgrade.Subgrade = True
            SelectedSubgradeLayerSetTo(lowestSubgrade)
        Else
            deselectedLayer.Subgrade = True
        End If
    End Sub

    Private Sub Interface_SelectedSubgradeLayerDeselected(deselectedLayer As IAmALEEP_Layer) Implements IAmALEEP_LayerSet.SelectedSubgradeLayerDeselected
        Me.SelectedSubgradeLayerDeselected(deselectedLayer)
    End Sub

    ''' <summary>
    ''' The bedrock layer is added only for the calculation option that supports it. Subgrade
    ''' thickness is then set from the fixed 240 total in either case.
    ''' </summary>
    Protected Overrides Sub OnAfterInitialLayersCreated(SurfaceLayerTypeID As String, AllowUnsurfaced As Boolean, defaultFlexStrength As Double, SurfaceCategory As PavementStructureType.IDs)
        If Me.LayersetSupportsBedrockLayer Then
            addBedrockLayer()
        End If
        setSubgradeDepthToBedrock()
    End Sub

    Private Sub addBedrockLayer()
        ' A bedrock layer is added only if none exists, so repeated calls never create a second
        ' one; the new layer gets a fixed engModulus.
        Dim bedrockLayer As ILayer = OrderedLayers.Where(Function(l) l.LayerType.Category.CategoryID = LayerTypeCategories.CategoryBedrock.ID).FirstOrDefault
        If bedrockLayer Is Nothing Then
            AddEvaluationLayerOfType(TypeIDs.BEDROCK, 0, 0.0).engModulus = 1000000
        End If
    End Sub

    ''' <summary>
    ''' Only the deepest SUBG layer is resized, to 240 minus the summed thickness of every non-SUBG
    ''' layer (bedrock included). Example: 4 of AC plus 12 of base gives 224. Other SUBG layers are
    ''' not subtracted. Bond is set to 1.0 each time.
    ''' </summary>
    Private Sub setSubgradeDepthToBedrock()
        'first set bedrock to 240, but if there is anything other than a subgrade layer on the bedrock
        'set depth to bedrock to 240 - the depths of those other layers
        Dim sg As ILayer = OrderedLayers.Where(Function(l) l.LayerTypeID = TypeIDs.SUBG).LastOrDefault
        If sg IsNot Nothing Then
            Dim NonbedrockThickness As Double = 0
            For Each l As ILayer In OrderedLayers
                If l.LayerTypeID <> TypeIDs.SUBG Then
                    NonbedrockThickness += l.engThickness
                End If
            Next
            If NonbedrockThickness = 0 Then
                sg.engThickness = 240
            Else
                sg.engThickness = 240 - NonbedrockThickness
            End If
            sg.Bond = 1.0
        End If
    End Sub

    Public Overrides ReadOnly Property LayersetSupportsBedrockLayer As Boolean
        Get
            ' Bedrock is supported only under the YULEA layered-elastic calculation option;
            ' OnLECalculationOptionChanged and OnAfterInitialLayersCreated both rely on this.
            Return UID_LECalculationOption = StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod
        End Get
    End Property
    Protected Overrides ReadOnly Property IsMat As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SubGradeStrengthCategory As String
        Get
            Dim sBR As String
            ' The first SUBG layer's modulus is converted to a k-value and bucketed. For example,
            ' k = 442 gives Cat A, 300 gives Cat B, 221 gives Cat C, and 92 or below gives Cat D.
            ' Without a SUBG layer the result is "Unknown".
            Dim oSubgradeLayer As ILayer = OrderedLayers.Where(Function(l) l.LayerTypeID = LayerTypes.TypeIDs.SUBG).FirstOrDefault()
            If oSubgradeLayer Is Nothing Then
                sBR = "Unknown"
            Else
                Dim KValue As Double = WelleRia.PCASE.Utilities.KValueFromModulus(New Pressure(oSubgradeLayer.engModulus, True))
                If KValue >= 442 Then
                    sBR = "Cat A"
                ElseIf KValue > 221 Then
                    sBR = "Cat B"
                ElseIf KValue > 92 Then
                    sBR = "Cat C"
                Else
                    sBR = "Cat D"
                End If
            End If
            Return sBR
        End Get
    End Property

    ''' <summary>
    ''' Keeps the bedrock layer in step with the calculation option. It is removed when no longer
    ''' supported; when newly supported it is added and the subgrade is resized, so the 240 total
    ''' still holds. The set is marked dirty only when a layer was added or removed.
    ''' </summary>
    Protected Overrides Sub OnLECalculationOptionChanged()
        MyBase.OnLECalculationOptionChanged()
        Dim bedrockLayer As ILayer = OrderedLayers.Where(Function(l) l.LayerType.Category.CategoryID = LayerTypeCategories.CategoryBedrock.ID).FirstOrDefault

        If Not LayersetSupportsBedrockLayer Then
            If bedrockLayer IsNot Nothing Then
                DeleteLayer(bedrockLayer)
                SYS_Dirty = True
            End If
        Else
            If bedrockLayer Is Nothing Then
                addBedrockLayer()
                setSubgradeDepthToBedrock()
                SYS_Dirty = True
            End If
        End If
    End Sub

#Region "system stress strain results"
    ''' <summary>
    ''' Passes this set's layers to the layered-elastic routine with the given vehicle, weight,
    ''' depths and method, and returns its table.
    ''' </summary>
    Public Function LESystemStressStrainResults(vehicle As IVehicle,
                                                grossWeight As Mass,
                                                calcDepths() As Length,
                                                calcMethod As EngineeringModule.LayeredElasticSystemImplementations) As DataTable Implements IAmALEEP_LayerSet.LESystemStressStrainResults
        Return WelleRia.PCASE.Leep.GetLayeredElasticSystem(vehicle, grossWeight, Me, calcDepths, calcMethod)
    End Function
#End Region

End Class
End Namespace
