' Models one APE layer set of an evaluation: an ordered stack of pavement layers plus the
' calculation results computed for it, each held in a child collection that is created on first
' access and bound to the same DataAdapter. Scalar settings live in the set's data row and are
' read and written through base-class value helpers keyed by column name, with English and
' user-unit variants computed from the same stored column. Copying runs either from another APE
' layer set (row, then layers, then results, with saves around the child copies) or from a LEEP
' layer set for low-volume work, field by field. Calculations are handed to the shared engineering
' module, while PseudoAnalysisStructureCalculationResults rebuilds a display breakdown of pseudo
' thicknesses from the XML stored on the first result.
Imports System.Collections.ObjectModel
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns

Namespace DS
''' <summary>
''' The base class is closed over the APE evaluation, layer and result interfaces, so members
''' inherited from it work on APE layers and results; this class supplies the concrete collections,
''' the copy logic and the APE-specific properties.
''' </summary>
Public Class APELayerset
    Inherits pc07.APEOrLEEPLayersetBase(Of pcToolsCore.IAmAnAPEEvaluation, pcToolsCore.IAmAnAPE_Layer, pcToolsCore.IAmAnAPE_Result)
    Implements pcToolsCore.IAmAnAPE_LayerSet

    ''' <summary>
    ''' Removal of a single layer goes straight to the layers collection; RemoveItem below makes the
    ''' same call.
    ''' </summary>
    Protected Overrides Sub DeleteThisLayer(ByVal Layer As pcToolsCore.ILayer)
        LayersCollection.Delete(Layer, True)
    End Sub

    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
        ' Base defaults are applied first; the shared initializer then receives the owner's
        ' current layer-set count, so its input depends on how many layer sets the owner holds
        ' when this one is created.
        LEEP_Or_APE_Or_Design_Layerset_Initialize(Owner.LayerSets.Count, Owner, Me)
    End Sub

    Public Overrides Sub InitializeNewLayerFromLayerTypeDefaults(ByVal NewLayer As pcToolsCore.ILayer, ByVal IsDesign As Boolean)
        MyBase.InitializeNewLayerFromLayerTypeDefaults(NewLayer, IsDesign)
        ' Only PCC layers have their flexural strength replaced after the base defaults are
        ' applied; the value is the layer's own PCC default in MPa, so any flex strength the base
        ' set on a PCC layer is overwritten.
        If NewLayer.IsPCC Then
            NewLayer.FlexStrength = NewLayer.GetDefaultPCCFlexStrengthInMPa()
        End If
    End Sub

    Protected Overrides Sub CopyPropertiesFromSource(ByVal srcDataRow As DataRow, ByVal srcObject As SMS04.ApplicationAddIns.IHaveIdentity)
        MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)

        ' The copied row values are saved before any child layer is added, and again at the end
        ' once layers and results are in place.
        SaveChanges()

        ' The source must be an APE layer set; CType throws InvalidCastException for anything
        ' else.
        Dim src As pcToolsCore.IAmAnAPE_LayerSet = CType(srcObject, pcToolsCore.IAmAnAPE_LayerSet)

        ' Layers are copied in the source's OrderedLayers order, each with an empty name argument.
        For Each lyr As pcToolsCore.IAmAnAPE_Layer In src.OrderedLayers
            LayersCollection.CopyAndAddNewItem("", lyr)
        Next lyr

        ' Results travel with the copy only when the source's SYS_Dirty is False; copying a dirty
        ' source gives a layer set with layers but no results.
        If src.SYS_Dirty = False Then
            For Each res As pcToolsCore.IAmAnAPE_Result In src.Results
                ResultsCollection.CopyAndAddNewItem("", res)
            Next res
        End If

        SaveChanges()
    End Sub

    ''' <summary>
    ''' Copies the LEEP layer set's frost, traffic, surface, criteria, overlay, bedrock and mission
    ''' settings one by one, then builds the layers and saves once at the end. Existing layers of
    ''' this set are not cleared here, so the new layers are appended to whatever the collection
    ''' already holds.
    ''' </summary>
    Friend Sub CopyFromLEEPLayersetForLowVolume(ByVal sourceLayerModel As pcToolsCore.IAmALEEP_LayerSet)
        Dim lyrSLEP As pcToolsCore.IAmALEEP_LayerSet = sourceLayerModel

        SYS_FrostDataSummary = lyrSLEP.SYS_FrostDataSummary

        UID_TrafficPattern = lyrSLEP.UID_TrafficPattern
        UID_FrostStateOrCountry = lyrSLEP.UID_FrostStateOrCountry
        UID_FrostWeatherStation = lyrSLEP.UID_FrostWeatherStation
        UID_SurfaceType = lyrSLEP.UID_SurfaceType
        UID_SurfaceTypeCategory = lyrSLEP.UID_SurfaceTypeCategory

        UID_TrafficMode = lyrSLEP.UID_TrafficMode

        CalculateOverlays = lyrSLEP.CalculateOverlays

        SCIOverlay = lyrSLEP.SCIOverlay
        EvaluationFailureSCI = lyrSLEP.EvaluationFailureSCI

        Cb = lyrSLEP.Cb
        Cr = lyrSLEP.Cr

        ThawSeasonStartMonth = lyrSLEP.ThawSeasonStartMonth
        ThawSeasonEndMonth = lyrSLEP.ThawSeasonEndMonth

        DefaultDepthOfFrost = lyrSLEP.DefaultDepthOfFrost

        UID_RigidCriteria = lyrSLEP.UID_RigidCriteria

        LoadTransfer = lyrSLEP.LoadTransfer

        AverageETemp = lyrSLEP.AverageETemp

        AvgDepthOfBedrock = lyrSLEP.AvgDepthOfBedrock
        MinDepthOfBedrock = lyrSLEP.MinDepthOfBedrock
        MaxDepthOfBedrock = lyrSLEP.MaxDepthOfBedrock

        FiveDayMeanValue = lyrSLEP.FiveDayMeanValue

        BCLoadFrequency = lyrSLEP.BCLoadFrequency

        FailureSCI = lyrSLEP.FailureSCI

        UID_MissionVehicle = lyrSLEP.UID_MissionVehicle
        MissionLoad = lyrSLEP.MissionLoad

        MissionACN = lyrSLEP.MissionACN

        UID_CBRCalculationOption = lyrSLEP.UID_CBRCalculationOption
        UID_VehicleCalculationOption = lyrSLEP.UID_VehicleCalculationOption
        ' Only the local alias is cleared; the loop below reads the layers through
        ' sourceLayerModel.
        lyrSLEP = Nothing

        For Each lyr As pcToolsCore.IAmALEEP_Layer In sourceLayerModel.OrderedLayers
            If lyr.LayerTypeID <> 28 Then
                ' Each kept LEEP layer gets a fresh layer from AddNewItem, which is cast to
                ' APELayer so it can copy its own values from the LEEP layer; the cast throws
                ' InvalidCastException if the collection returns another type.
                CType(LayersCollection.AddNewItem("", True), APELayer).CopyFromLEEPLayerForLowVolume(lyr)
            End If 'noframost doesn't get put in for Low Volume
        Next lyr

        SaveChanges()
    End Sub

    'NOTE: Make sure any changes to this object's members appear in LowVolumeDefaultMembers_Copier.
    'So that the copier will work reliably.
#Region "Story-specific Code"
#Region "Overrides"

    ''' <summary>
    ''' The engineering routine receives this layer set itself as its layer-set argument, together
    ''' with the traffic pattern, subgrade strength and vehicle dictionary.
    ''' </summary>
    Protected Overrides Function CalculateControllingVehicle(L As pcToolsCore.ILayerSet, TP As pcToolsCore.ITrafficPattern,
                                                             subgradeStrength As Double,
                                                             Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)) As pcToolsCore.OnTheFlyTrafficPatternResults
        Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.CalculateControllingVehicle(Me, TP, subgradeStrength, Vehicles)
    End Function

    ''' <summary>
    ''' Results are cleared and saved at once, so the removal is persisted without a separate
    ''' SaveChanges by the caller.
    ''' </summary>
    Public Sub ClearResults() Implements pcToolsCore.IAmAnAPE_LayerSet.ClearResults
        Dim R As ICollectItems(Of pcToolsCore.IAmAnAPE_Result) = ResultsCollection
        R.Clear()
        R.SaveChanges()
    End Sub

#End Region

    ''' <summary>
    ''' The owner must be an APEEvaluation; the cast throws otherwise. Deletion goes through the
    ''' evaluation's layer-set collection and the evaluation is saved immediately afterwards.
    ''' </summary>
    Public Overrides Sub Delete()
        Dim evaluation As APEEvaluation = CType(Owner, APEEvaluation)
        evaluation.LayerSetsCollection.Delete(Me, True)
        evaluation.SaveChanges()
    End Sub

    Public Overrides Property Name As String
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property

    ''' <summary>
    ''' The copy is created in the owner's layer-set collection under this set's name, with this set
    ''' as the source item.
    ''' </summary>
    Public Overrides Function Copy() As pcToolsCore.ILayerSet
        Return Owner.LayerSetsCollection.CopyAndAddNewItem(Name, Me)
    End Function

    Protected Overrides Sub PatternCalculation(ByVal Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Scenario As pcToolsCore.ILayerSet, ByVal Pattern As pcToolsCore.ITrafficPattern, ByVal Progress As IProgress(Of Tuple(Of String, Integer)))
        ' The thaw-weakened season is worked out from the weather station first, so any values it
        ' sets on this layer set are already in place when APE_Calculation reads it.
        CalculateThawWeakenedSeasonFromWeatherStation()
        IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.APE_Calculation(Vehicles, Me, Pattern, Progress)
    End Sub

    ''' <summary>
    ''' Walks the results in ResultsOrdered order, keeps those for the given vehicle whose
    ''' UID_Scenario is this set's UniqueID, then sorts descending by negating both keys. For loads
    ''' 30, 50, 50 with passes 10, 100, 200 the list comes back as (50, 200), (50, 100), (30, 10).
    ''' </summary>
    Public Function Get_Results_ByVehicle(ByVal UID_Vehicle As String, ByVal UID_Traffic As String) As System.Collections.Generic.List(Of pcToolsCore.IAmAnAPE_Result) Implements pcToolsCore.IAmAnAPE_LayerSet.Get_Results_ByVehicle
        Dim resultsList As New List(Of pcToolsCore.IAmAnAPE_Result)
        For Each res As pcToolsCore.IAmAnAPE_Result In ResultMembersOrdered
            If res.UID_Vehicle = UID_Vehicle AndAlso res.UID_Scenario = UniqueID Then resultsList.Add(res)
        Next res

        Return resultsList.OrderBy(Function(x) -x.EvaluationLoad).ThenBy(Function(y) -y.EvaluationPasses).ToList()
    End Function

    ''' <summary>
    ''' COM or SAND material, or a geo/mat layer type, rule the k-value out; an HQSTAB or DRA layer
    ''' is ruled out only when the layer directly before it in the base OrderedLayers has COM
    ''' material. Layers matching none of these, and an HQSTAB or DRA layer with nothing before it,
    ''' return True.
    ''' </summary>
    Protected Function KValueIsMeaningfulForLayer(ByVal layer As pcToolsCore.IAmAnAPE_Layer) As Boolean Implements pcToolsCore.IAmAnAPE_LayerSet.KValueIsMeaningfulForLayer
        If layer.MaterialTypeID = pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.COM Or
                layer.MaterialTypeID = pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.SAND Then
            Return False
        End If

        If pcToolsCore.StaticLibraryTypes.LayerTypes.IsGeoOrMat(layer.LayerTypeID) Then
            Return False
        End If

        If layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.HQSTAB _
            Or layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.DRA Then
            Dim previousLyr As pcToolsCore.IAmAnAPE_Layer = Nothing
            ' The neighbour is found by reference: previousLyr ends as the layer just before the
            ' matching one. If the layer is not in the set at all, the loop runs to the end and
            ' previousLyr is the last layer.
            For Each mLyr As pcToolsCore.IAmAnAPE_Layer In MyBase.OrderedLayers
                If mLyr Is layer Then Exit For
                previousLyr = mLyr
            Next mLyr
            If previousLyr Is Nothing = False Then
                Return Not previousLyr.MaterialTypeID = pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.COM
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Only rigid sets are checked. When any layer has a negative EffectiveK, the effective
    ''' k-values are recalculated, and any layer still negative afterwards is set to 0, so after
    ''' this call no layer of a rigid set keeps a negative EffectiveK.
    ''' </summary>
    Private Sub EffectiveKValuesVerify() Implements pcToolsCore.IAmAnAPE_LayerSet.EffectiveKValuesVerify
        If IsRigid Then
            If MyBase.OrderedLayers.Any(Function(l) l.EffectiveK < 0) Then
                GetEffectiveKValues()
                For Each l As pcToolsCore.ILayer In MyBase.OrderedLayers.Where(Function(m) m.EffectiveK < 0)
                    l.EffectiveK = 0
                Next l
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stored as text in the layer set's row through the base StringValue helper, like the other
    ''' string properties below.
    ''' </summary>
    Public Property UID_FrostControllingLayer As String Implements pcToolsCore.IAmAnAPE_LayerSet.UID_FrostControllingLayer
        Get
            Return StringValue("UID_FrostControllingLayer", "UID_FrostControllingLayer")
        End Get
        Set(value As String)
            StringValue("UID_FrostControllingLayer", "UID_FrostControllingLayer") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the serialized controlling traffic that APEControllingTraffic reads back and
    ''' SetAPEControllingTraffic writes.
    ''' </summary>
    Public Property SYS_ControllingTrafficData As String Implements pcToolsCore.IAmAnAPE_LayerSet.SYS_ControllingTrafficData
        Get
            Return StringValue("SYS_ControllingTrafficData", "SYS_ControllingTrafficData")
        End Get
        Set(value As String)
            StringValue("SYS_ControllingTrafficData", "SYS_ControllingTrafficData") = value
        End Set
    End Property

    Public Overrides Property UID_ControllingVehicle As String
        Get
            Return MyBase.UID_ControllingVehicle
        End Get
        Set(value As String)
            ' When no controlling vehicle is stored yet, results already exist and the new value
            ' is not empty, the column is written directly and the base setter is skipped; in
            ' every other case the base setter handles the value. Example: stored "", three
            ' results, value "V1" goes straight to the column; a later assignment, with "V1" now
            ' stored, goes through the base.
            If Me.StringValue("UID_ControllingVehicle", "UID_ControllingVehicle") = "" AndAlso ResultsCollection.Count > 0 AndAlso value <> "" Then
                Me.StringValue("UID_ControllingVehicle", "UID_ControllingVehicle") = value
            Else
                MyBase.UID_ControllingVehicle = value
            End If
        End Set
    End Property

    Public Property SYS_DrainageSummary As String Implements pcToolsCore.IAmAnAPE_LayerSet.SYS_DrainageSummary
        Get
            Return StringValue("SYS_DrainageSummary", "SYS_DrainageSummary")
        End Get
        Set(value As String)
            StringValue("SYS_DrainageSummary", "SYS_DrainageSummary") = value
        End Set
    End Property

    ''' <summary>
    ''' Raw stored value; engEquivalentPCCThickness and uEquivalentPCCThickness below read and write
    ''' the same EquivalentPCCThickness column through the base thickness converters, so setting any
    ''' one of the three changes what all three return.
    ''' </summary>
    Public Property EquivalentPCCThickness As Double Implements pcToolsCore.IAmAnAPE_LayerSet.EquivalentPCCThickness
        Get
            Return DoubleValue("EquivalentPCCThickness", "EquivalentPCCThickness")
        End Get
        Set(value As Double)
            DoubleValue("EquivalentPCCThickness", "EquivalentPCCThickness") = value
        End Set
    End Property

    Public Property engEquivalentPCCThickness As Double Implements pcToolsCore.IAmAnAPE_LayerSet.engEquivalentPCCThickness
        Get
            Return engThicknessLikeValue("EquivalentPCCThickness")
        End Get
        Set(value As Double)
            engThicknessLikeValue("EquivalentPCCThickness") = value
        End Set
    End Property

    Public Property uEquivalentPCCThickness As Double Implements pcToolsCore.IAmAnAPE_LayerSet.uEquivalentPCCThickness
        Get
            Return uThicknessLikeValue("EquivalentPCCThickness")
        End Get
        Set(value As Double)
            uThicknessLikeValue("EquivalentPCCThickness") = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the thickness properties: the eng and u variants below go through the base
    ''' pressure converter on the WeightedPCCFlexStrength column, passing their own property name as
    ''' the second argument.
    ''' </summary>
    Public Property WeightedPCCFlexStrength As Double Implements pcToolsCore.IAmAnAPE_LayerSet.WeightedPCCFlexStrength
        Get
            Return DoubleValue("WeightedPCCFlexStrength", "WeightedPCCFlexStrength")
        End Get
        Set(value As Double)
            DoubleValue("WeightedPCCFlexStrength", "WeightedPCCFlexStrength") = value
        End Set
    End Property

    Public Property engWeightedPCCFlexStrength As Double Implements pcToolsCore.IAmAnAPE_LayerSet.engWeightedPCCFlexStrength
        Get
            Return PoundForcePerSquareInch2MegaPascal("WeightedPCCFlexStrength", "engWeightedPCCFlexStrength")
        End Get
        Set(value As Double)
            PoundForcePerSquareInch2MegaPascal("WeightedPCCFlexStrength", "engWeightedPCCFlexStrength") = value
        End Set
    End Property

    Public Property uWeightedPCCFlexStrength As Double Implements pcToolsCore.IAmAnAPE_LayerSet.uWeightedPCCFlexStrength
        Get
            Return uPoundForcePerSquareInch2MegaPascal("WeightedPCCFlexStrength", "uWeightedPCCFlexStrength")
        End Get
        Set(value As Double)
            uPoundForcePerSquareInch2MegaPascal("WeightedPCCFlexStrength", "uWeightedPCCFlexStrength") = value
        End Set
    End Property

    ''' <summary>
    ''' The pattern is rebuilt from SYS_ControllingTrafficData on every read; the only writer shown
    ''' is SetAPEControllingTraffic, so a pattern changed after reading is stored by passing it back
    ''' through that method.
    ''' </summary>
    Public ReadOnly Property APEControllingTraffic As pcToolsCore.ITrafficPattern Implements pcToolsCore.IAmAnAPE_LayerSet.APEControllingTraffic
        Get
            Return TrafficPattern.Deserialize(SYS_ControllingTrafficData, DataAdapter)
        End Get
    End Property

    ''' <summary>
    ''' The traffic is serialized together with the given results into one string, replacing
    ''' whatever was stored before.
    ''' </summary>
    Public Sub SetAPEControllingTraffic(ByVal TP As pcToolsCore.ITrafficPattern, ByVal Results As pcToolsCore.OnTheFlyTrafficPatternResults) Implements pcToolsCore.IAmAnAPE_LayerSet.SetAPEControllingTraffic
        Dim serializedTraffic As String = TP.SerializeTraffic(Results)
        SYS_ControllingTrafficData = serializedTraffic
    End Sub
#End Region

    Protected Overrides Sub OnSYS_DirtyChange(OldDirty As Boolean, NewDirty As Boolean)
        ' The owner is cast to IAmAnEvaluation and its UID_Final is passed for both of the two UID
        ' arguments of CheckStoreConditions, along with the old and new dirty flags.
        CheckStoreConditions(Me, CType(Owner, pcToolsCore.IAmAnEvaluation).UID_Final, CType(Owner, pcToolsCore.IAmAnEvaluation).UID_Final, OldDirty, NewDirty)

        ' The status event is raised only when an FDR is attached, and only after the store
        ' conditions have been checked.
        If Me.FDR Is Nothing = False Then Me.FDR.RaiseAPEStatusChanged()
    End Sub

    ''' <summary>
    ''' Copies every column of this set's row into the target's row except UID_LayerSet and Name, so
    ''' the target keeps its own identity and name. The target row needs a column of each name; the
    ''' DataRow indexer throws ArgumentException for a missing one. Child layers and results are not
    ''' copied here.
    ''' </summary>
    Friend Sub CopyValuesTo(ByVal Copy As APELayerset)
        Dim src As DataRow = Me.ObjectRow
        Dim target As DataRow = Copy.ObjectRow

        For Each c As DataColumn In Me.ObjectRow.Table.Columns
            If c.ColumnName <> "UID_LayerSet" And c.ColumnName <> "Name" Then
                target(c.ColumnName) = src(c.ColumnName)
            End If
        Next

    End Sub

    'Overridden for the sake of deterministic sorting.
    Protected Overrides ReadOnly Property OrderedLayerMembers As IEnumerable(Of pcToolsCore.IAmAnAPE_Layer) Implements pcToolsCore.IAmAnAPE_LayerSet.OrderedLayers
        Get
            ' Ordered by RelativeLayerNumber and materialized into a list, so the result is a
            ' snapshot; OrderBy is stable, so layers with equal numbers keep their collection
            ' order.
            Return LayersCollection.Members.OrderBy(Function(f) f.RelativeLayerNumber).ToList
        End Get
    End Property

    ''' <summary>
    ''' This ILayerSet version sorts by LayerNumber rather than RelativeLayerNumber and copies into
    ''' a new list, so the two OrderedLayers implementations can order layers differently when the
    ''' two numbers disagree.
    ''' </summary>
    Public ReadOnly Property OrderedLayers As IEnumerable(Of pcToolsCore.ILayer) Implements pcToolsCore.ILayerSet.OrderedLayers
        Get
            Dim l As New List(Of pcToolsCore.ILayer)
            For Each lyr As pcToolsCore.ILayer In LayersCollection.Members.OrderBy(Function(f) f.LayerNumber).ToList
                l.Add(lyr)
            Next lyr
            Return l
        End Get
    End Property

    ''' <summary>
    ''' The default 99 leaves the new layer with whatever type AddNewItem gave it; any other value
    ''' overrides the type.
    ''' </summary>
    Protected Overrides Function AddNewItemLayersetSpecific(Optional ByVal newLayerTypeID As pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs = 99) As pcToolsCore.ILayer
        Dim newLayer As pcToolsCore.ILayer = LayersCollection.AddNewItem("", True)
        If newLayerTypeID <> 99 Then newLayer.LayerTypeID = newLayerTypeID
        Return newLayer
    End Function

    Protected Overrides Sub RemoveItem(Layer As pcToolsCore.ILayer)
        LayersCollection.Delete(Layer, True)
    End Sub

    ''' <summary>
    ''' Clears the layer collection without saving; unlike ClearResults, persisting is left to a
    ''' later SaveChanges.
    ''' </summary>
    Public Overrides Sub Layers_Clear()
        LayersCollection.Clear()
    End Sub

#Region "Collection"

#Region "APE Layers"
    ''' <summary>
    ''' Friend access exposes the lazily built APELayers to the rest of the assembly and, through
    ''' the interface, to callers of IAmAnAPE_LayerSet.
    ''' </summary>
    Friend ReadOnly Property LayersCollection As ICollectItems(Of pcToolsCore.IAmAnAPE_Layer) Implements pcToolsCore.IAmAnAPE_LayerSet.LayersCollection
        Get
            Return LayersCollectionObject
        End Get
    End Property

    Private ReadOnly Property LayersCollectionObject As APELayers
        Get
            ' Built on first access and kept for the life of this object, bound to this set and to
            ' the DataAdapter current at that moment.
            If mAPELayers Is Nothing Then mAPELayers = New APELayers(Me, DataAdapter)
            Return mAPELayers
        End Get
    End Property
    Private mAPELayers As APELayers = Nothing

    ''' <summary>
    ''' Hands out the same collection instance, so XML read/write and normal access share one set of
    ''' layer objects.
    ''' </summary>
    Protected Overrides ReadOnly Property LayersCollectionForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
        Get
            Return LayersCollectionObject
        End Get
    End Property

    Protected Overrides ReadOnly Property Layer(UID_Layer As String) As pcToolsCore.ILayer
        Get
            Return LayersCollection.Item(UID_Layer)
        End Get

    End Property

#End Region

#Region "APE Results"

    'Hmmm... the organization of the APE classes should be revisited in general.
    'I think ideally, many of these EF type classes should have been refactored
    'without any collections at all, with the collections added back in by the
    'concrete classes.  As the APELayerset loses its PCARC roots, I expect more 
    'and more asymmetry between APE and PCARC.  00:23 08-06-2012
    Public Overrides ReadOnly Property ResultMembers As IEnumerable(Of pcToolsCore.IAmAnAPE_Result) Implements pcToolsCore.IAmAnAPE_LayerSet.Results
        Get
            Return ResultsCollection.Members
        End Get
    End Property

    Public Overrides ReadOnly Property ResultMembersOrdered As System.Collections.Generic.IEnumerable(Of pcToolsCore.IAmAnAPE_Result) Implements pcToolsCore.IAmAnAPE_LayerSet.ResultsOrdered
        Get
            ' Ascending by uEvaluationLoad then TotalPasses; the query is not materialized, so the
            ' sort runs again on every enumeration.
            Return ResultMembers.OrderBy(Function(r) r.uEvaluationLoad).ThenBy(Function(r) r.TotalPasses)
        End Get
    End Property


    Private ReadOnly Property ResultsCollection As ICollectItems(Of pcToolsCore.IAmAnAPE_Result) Implements pcToolsCore.IAmAnAPE_LayerSet.ResultsCollection
        Get
            Return ResultsCollectionObject
        End Get
    End Property

    Private ReadOnly Property ResultsCollectionObject As APEResults
        Get
            ' Created on first use like the layers collection, and the same instance is returned
            ' by ResultsForReadWriteXML.
            If mResults Is Nothing Then mResults = New APEResults(Me, DataAdapter)
            Return mResults
        End Get
    End Property
    Private mResults As APEResults = Nothing

    Protected Overrides ReadOnly Property ResultsForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
        Get
            Return ResultsCollectionObject
        End Get
    End Property

#End Region

#End Region

    Public ReadOnly Property uFlexRigid As Boolean Implements pcToolsCore.IAmAnAPE_LayerSet.uFlexRigid
        Get
            ' True when the set is flexible, rigid, or both.
            Return IsFlexible Or IsRigid
        End Get
    End Property

    Public Sub CalculateCBRsLowVolume(ByVal degfPavementSurfaceTemperature As Double, ByVal degfFiveDayMeanAirTemperture As Double, ByVal kipsISM As Double, ByVal yearsPavementAge As Double) Implements pcToolsCore.IAmAnAPE_LayerSet.CalculateCBRsLowVolume
        ' Passes the four inputs unchanged to the engineering routine, in the units their
        ' parameter names state.
        IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.APE_CalculateCBRsLowVolume(Me, degfPavementSurfaceTemperature, degfFiveDayMeanAirTemperture, kipsISM, yearsPavementAge)
    End Sub


    ''' <summary>
    ''' True only when whichLayer is the very object returned by lowestPCCLayer; with no PCC-family
    ''' layer it is False for every layer.
    ''' </summary>
    Private Function thisIsTheLayerForPCCProperties(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Boolean
        Dim l As pcToolsCore.IAmAnAPE_Layer = lowestPCCLayer
        Return If(l Is Nothing, False, l Is whichLayer)
    End Function

    ''' <summary>
    ''' Scans OrderedLayerMembers in RelativeLayerNumber order and keeps the last PCC, PCCR, PCCRC,
    ''' PCCP or PCCBS layer seen. With a PCC layer at relative number 1 and a PCCBS layer at 3, the
    ''' PCCBS layer is returned; with none, Nothing.
    ''' </summary>
    Private ReadOnly Property lowestPCCLayer As pcToolsCore.IAmAnAPE_Layer
        Get
            Dim l As pcToolsCore.IAmAnAPE_Layer = Nothing

            For Each lyr As pcToolsCore.IAmAnAPE_Layer In OrderedLayerMembers
                Select Case lyr.LayerTypeID
                    Case pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC,
                         pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCR, pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCRC,
                         pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCP, pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS
                        l = lyr
                End Select
            Next lyr

            Return l
        End Get
    End Property
    ''' <summary>
    ''' Looks only at the first layer of the base OrderedLayers: True when it is a MAT layer, False
    ''' when it is anything else or the set is empty.
    ''' </summary>
    Protected Overrides ReadOnly Property IsMat As Boolean
        Get
            Dim l As pcToolsCore.ILayer = MyBase.OrderedLayers.FirstOrDefault
            Return If(l Is Nothing, False, l.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.MAT)
        End Get
    End Property
    ''' <summary>
    ''' The set-level PCC values are reported only against the layer picked by lowestPCCLayer; every
    ''' other layer gets -1. With a PCC slab over a PCCBS layer, asking for the slab returns -1 and
    ''' asking for the PCCBS layer returns EquivalentPCCThickness. The same rule holds for the five
    ''' functions below.
    ''' </summary>
    Public Function EquivalentPCCThicknessForLayer(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Double Implements pcToolsCore.IAmAnAPE_LayerSet.EquivalentPCCThicknessForLayer
        Return If(thisIsTheLayerForPCCProperties(whichLayer), EquivalentPCCThickness, -1)
    End Function

    Public Function engEquivalentPCCThicknessForLayer(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Double Implements pcToolsCore.IAmAnAPE_LayerSet.engEquivalentPCCThicknessForLayer
        Return If(thisIsTheLayerForPCCProperties(whichLayer), engEquivalentPCCThickness, -1)
    End Function


    Public Function uEquivalentPCCThicknessForLayer(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Double Implements pcToolsCore.IAmAnAPE_LayerSet.uEquivalentPCCThicknessForLayer
        Return If(thisIsTheLayerForPCCProperties(whichLayer), uEquivalentPCCThickness, -1)
    End Function


    Public Function WeightedPCCFlexStrengthForLayer(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Double Implements pcToolsCore.IAmAnAPE_LayerSet.WeightedPCCFlexStrengthForLayer
        Return If(thisIsTheLayerForPCCProperties(whichLayer), WeightedPCCFlexStrength, -1)
    End Function

    Public Function engWeightedPCCFlexStrengthForLayer(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Double Implements pcToolsCore.IAmAnAPE_LayerSet.engWeightedPCCFlexStrengthForLayer
        Return If(thisIsTheLayerForPCCProperties(whichLayer), engWeightedPCCFlexStrength, -1)
    End Function


    Public Function uWeightedPCCFlexStrengthForLayer(ByVal whichLayer As pcToolsCore.IAmAnAPE_Layer) As Double Implements pcToolsCore.IAmAnAPE_LayerSet.uWeightedPCCFlexStrengthForLayer
        Return If(thisIsTheLayerForPCCProperties(whichLayer), uWeightedPCCFlexStrength, -1)
    End Function

    Public Overrides Sub ProjectDesignAirTemperatureChanged()
        ' do nothing
    End Sub

    ''' <summary>
    ''' Returns False with errorMessage set when there are no results, no XML, no table in the XML
    ''' or a missing pseudo-thickness column; resultData is replaced only on success. The data comes
    ''' from the first item of the results collection.
    ''' </summary>
    Public Function PseudoAnalysisStructureCalculationResults(ByRef resultData As DataSet, ByRef errorMessage As String) As Boolean Implements pcToolsCore.IAmAnAPE_LayerSet.PseudoAnalysisStructureCalculationResults
        Dim mostRecentResult As pcToolsCore.IAmAnAPE_Result = ResultsCollection.FirstOrDefault

        If mostRecentResult Is Nothing Then
            errorMessage = "There are no results, so PCASE cannot display the analysis structure"
            Return False
        End If

        ' put the XML into a dataset and thence into a datatable with the schema as columns.
        Dim calculationData As New DataSet

        Dim xml As String = mostRecentResult.LayerResultsXML
        If String.IsNullOrEmpty(xml) Then
            errorMessage = "There is no analysis structure data associated with this layer model.  Re-running the analysis may fix the problem."
            Return False
        End If

        ' ReadXml infers tables from the XML; only the first table is used as the analysis
        ' structure, and its rows are matched to layers through their ID column.
        Using sr As New IO.StringReader(xml)
            calculationData.ReadXml(sr)
        End Using
        Dim analysisStructureTable As DataTable
        If calculationData.Tables.Count > 0 Then
            analysisStructureTable = calculationData.Tables(0)
        Else
            errorMessage = "There is no analysis structure data associated with this layer model.  Re-running the analysis may fix the problem."
            Return False
        End If
        If (analysisStructureTable.Columns.Contains("PseudoAsphaltThickness") = False OrElse
            analysisStructureTable.Columns.Contains("PseudoBaseThickness") = False OrElse
            analysisStructureTable.Columns.Contains("PseudoSubbaseThickness") = False OrElse
            analysisStructureTable.Columns.Contains("PseudoSubgradeThickness") = False) Then
            errorMessage = "There is no analysis structure data associated with this layer model.  Re-running the analysis may fix the problem."
            Return False
        End If

        ' now we need to decide the index of the last layer in the database that goes above the base level, the subgrade level,
        ' and the subbase level. Multiple layer types all go into these categories, so we shouldn't presume a given sort order on
        ' the layers in the database.
        Dim catIdx As Integer = 0

        ' define indices of first and last items in the base and subgrade categories
        Dim lastIdxAboveBase As Integer = -1
        Dim idxForBase As Integer = -1
        Dim idxForSubbase As Integer = -1
        Dim haveStabilizedBase As Boolean = False
        ' Indices are positions in the base OrderedLayers, and each one records the last layer of
        ' its group: surface layers set lastIdxAboveBase, base, drainage and separation layers
        ' other than PCCBS set idxForBase, and subbase-family and subgrade-category layers other
        ' than SUBG set idxForSubbase. Any DRA or HQSTAB layer marks the set as having a
        ' stabilized base.
        For Each lyr As pcToolsCore.ILayer In MyBase.OrderedLayers
            Dim cat As Integer = lyr.LayerType.Category.CategoryID
            Select Case cat
                Case pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySurface.ID
                    lastIdxAboveBase = catIdx
                Case pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategoryBase.ID, pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategoryDrainage.ID, pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySeparation.ID
                    If lyr.LayerTypeID <> pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS Then
                        idxForBase = catIdx
                    End If
                Case pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySubbase.ID, pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySubbaseDrainage.ID,
                     pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySubbaseSeparation.ID, pcToolsCore.StaticLibraryTypes.LayerTypeCategories.CategorySubgrade.ID
                    If lyr.LayerTypeID <> pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then
                        idxForSubbase = catIdx
                    End If
            End Select
            If lyr.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.DRA OrElse lyr.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.HQSTAB Then

                haveStabilizedBase = True
            End If

            catIdx += 1
        Next lyr

        ' Missing groups borrow the index above them. Example AC(0), SUBG(1): no base or subbase
        ' index, so idxForSubbase takes 0 and lastIdxAboveBase becomes -1. Example AC(0), BASE(1),
        ' SUBG(2): idxForBase is 1 with no subbase, so idxForSubbase becomes 1 and idxForBase -1.
        ' The second and third branches need the present index to be above 0; an index of exactly
        ' 0 leaves the values as they are.
        If idxForBase = -1 And idxForSubbase = -1 Then
            idxForSubbase = lastIdxAboveBase
            lastIdxAboveBase = -1
        ElseIf idxForBase = -1 And idxForSubbase > 0 Then
            idxForBase = lastIdxAboveBase
            lastIdxAboveBase = -1
        ElseIf idxForBase > 0 And idxForSubbase = -1 Then
            idxForSubbase = idxForBase
            idxForBase = -1
        End If

        ' The four tables are added in the order PseudoStructure, BaseCalculation,
        ' SubbaseCalculation and SubgradeCalculation, each created even if its fill adds no rows.
        ' The fills take the indices by position, so idxForBase becomes the subbase bound of the
        ' pseudo structure and idxForSubbase its subgrade bound.
        resultData = New DataSet

        ' fill in a large pseudo structure table first, summarizing the thicknesses above the base, subbase, and subgrade respectively.
        fillPseudoStructureTable(createPseudoStructureTable(resultData), haveStabilizedBase, lastIdxAboveBase, idxForBase, idxForSubbase, analysisStructureTable)

        ' build up and fill in a base calculation table
        fillBaseCalculationTable(createBaseCalculationTable(resultData), haveStabilizedBase, lastIdxAboveBase, analysisStructureTable)

        ' Create a subbase calculation and a subgrade calculation, irrespective of whether the analysis has them.                
        fillSubbaseOrSubgradeCalculationTable(createSubbaseSubgradeCalculationTable(resultData, False), lastIdxAboveBase, idxForBase, analysisStructureTable, False)
        ' The subbase table spans lastIdxAboveBase to idxForBase and the subgrade table
        ' lastIdxAboveBase to the larger of idxForSubbase and idxForBase. With the AC(0), BASE(1),
        ' SUBG(2) layout, adjusted to 0, -1 and 1, the subbase table stays empty and the subgrade
        ' table gets rows for the AC and base layers plus a TOTAL row when their sum is positive.
        fillSubbaseOrSubgradeCalculationTable(createSubbaseSubgradeCalculationTable(resultData, True), lastIdxAboveBase, Math.Max(idxForSubbase, idxForBase), analysisStructureTable, True)

        Return True
    End Function

    Private Function createPseudoStructureTable(ByVal resultDS As DataSet) As DataTable
        Dim t As DataTable = resultDS.Tables.Add("PseudoStructure")
        t.Columns.Add("LayerType", GetType(String))
        t.Columns.Add("uThicknessAbove", GetType(Double))
        Return t
    End Function

    ' Obtain the ordered layer at the indicated index.  Don't use OrderLayerMembers because
    ' we need the raw layers at the highest level.
    Private Function layerAtIdx(ByVal idx As Integer) As pcToolsCore.ILayer
        ' Walks the base OrderedLayers counting positions; an index past the end, or a negative
        ' one, returns Nothing because the reference-type local starts as Nothing.
        Dim theLayer As pcToolsCore.ILayer
        Dim theIdx As Integer = 0
        For Each lyr As pcToolsCore.ILayer In MyBase.OrderedLayers
            If theIdx = idx Then
                theLayer = lyr
                Exit For
            End If
            theIdx += 1
        Next lyr
        Return theLayer
    End Function

    ''' <summary>
    ''' Pairs the layer at idx with the first structure row whose ID equals the layer's UniqueID;
    ''' returns Nothing when the index has no layer or no row matches, and the callers skip that
    ''' case.
    ''' </summary>
    Private Function getLayerAndStructureRow(ByVal idx As Integer, ByVal structureTable As DataTable) As Tuple(Of pcToolsCore.ILayer, DataRow)
        Dim theLayer As pcToolsCore.ILayer = layerAtIdx(idx)
        If theLayer Is Nothing = False Then
            Dim layerUID As String = theLayer.UniqueID
            For Each r As DataRow In structureTable.Rows
                If AllowNull.StringValue(r.Item("ID")) = layerUID Then
                    Return New Tuple(Of pcToolsCore.ILayer, DataRow)(theLayer, r)
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The row is added before its fields are set; AcceptChanges ends the edit and leaves the row
    ''' Unchanged.
    ''' </summary>
    Private Sub addPseudoStructureRow(ByVal table As DataTable, ByVal layerType As String, ByVal thicknessAbove As Double)
        Dim r As DataRow = table.NewRow
        table.Rows.Add(r)
        r.BeginEdit()
        r.Item("LayerType") = layerType
        r.Item("uThicknessAbove") = thicknessAbove
        r.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Adds at most three rows, Base, Subbase and Subgrade, each holding the PseudoThickness of the
    ''' layer at the given index in current units. The Base row is left out when a stabilized base
    ''' exists, and an index below 0 or without a matching structure row adds nothing.
    ''' </summary>
    Private Sub fillPseudoStructureTable(ByVal table As DataTable, ByVal haveStabilizedBase As Boolean, ByVal lastIdxAboveBase As Integer, ByVal lastIdxAboveSubbase As Integer, ByVal lastIdxAboveSubgrade As Integer, ByVal structureTable As DataTable)
        If haveStabilizedBase = False And lastIdxAboveBase >= 0 Then
            Dim layerAndStructureRow As Tuple(Of pcToolsCore.ILayer, DataRow) = getLayerAndStructureRow(lastIdxAboveBase, structureTable)
            If layerAndStructureRow Is Nothing = False Then addPseudoStructureRow(table, "Base", engRowThicknessToCurrentUnits(layerAndStructureRow.Item2, "PseudoThickness"))
        End If
        If lastIdxAboveSubbase >= 0 Then
            Dim layerAndStructureRow As Tuple(Of pcToolsCore.ILayer, DataRow) = getLayerAndStructureRow(lastIdxAboveSubbase, structureTable)
            If layerAndStructureRow Is Nothing = False Then addPseudoStructureRow(table, "Subbase", engRowThicknessToCurrentUnits(layerAndStructureRow.Item2, "PseudoThickness"))
        End If
        If lastIdxAboveSubgrade >= 0 Then
            Dim layerAndStructureRow As Tuple(Of pcToolsCore.ILayer, DataRow) = getLayerAndStructureRow(lastIdxAboveSubgrade, structureTable)
            If layerAndStructureRow Is Nothing = False Then addPseudoStructureRow(table, "Subgrade", engRowThicknessToCurrentUnits(layerAndStructureRow.Item2, "PseudoThickness"))
        End If
    End Sub

    Private Function createBaseCalculationTable(ByVal resultDS As DataSet) As DataTable
        Dim t As DataTable = resultDS.Tables.Add("BaseCalculation")
        t.Columns.Add("LayerType", GetType(String))
        t.Columns.Add("uMinThickness", GetType(Double))
        t.Columns.Add("uThickness", GetType(Double))
        t.Columns.Add("uExtra", GetType(Double))
        t.Columns.Add("BaseEF", GetType(Double))
        t.Columns.Add("uBaseProd", GetType(Double))
        t.Columns.Add("uPseudoBaseThickness", GetType(Double))
        t.Columns.Add("uExtraSB", GetType(Double))
        t.Columns.Add("SubbaseEF", GetType(Double))
        t.Columns.Add("uSubbaseProd", GetType(Double))
        t.Columns.Add("uPseudoThickness", GetType(Double))
        Return t
    End Function

    ''' <summary>
    ''' Runs only when a surface index exists and there is no stabilized base. It visits layers from
    ''' index 0 through lastIdxAboveBase and adds a row for each structure row matching an AC layer;
    ''' with lastIdxAboveBase = 1, indices 0 and 1 are visited before the loop exits.
    ''' </summary>
    Private Sub fillBaseCalculationTable(ByVal table As DataTable, ByVal haveStabilizedBase As Boolean, ByVal lastIdxAboveBase As Integer, ByVal structureTable As DataTable)
        If lastIdxAboveBase >= 0 And haveStabilizedBase = False Then
            Dim idx As Integer = 0
            For Each lyr As pcToolsCore.ILayer In MyBase.OrderedLayers
                If lyr.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC Then
                    Dim layerUID As String = lyr.UniqueID
                    For Each r As DataRow In structureTable.Rows
                        If AllowNull.StringValue(r.Item("ID")) = layerUID Then
                            Me.addBaseCalculationRow(table, lyr, r)
                        End If
                    Next
                End If
                idx += 1
                If idx > lastIdxAboveBase Then Exit For
            Next lyr
        End If
    End Sub

    ''' <summary>
    ''' Wraps the stored value in a Length and returns inches for English-units users and
    ''' millimetres for everyone else.
    ''' </summary>
    Private Function engRowThicknessToCurrentUnits(ByVal row As DataRow, ByVal fieldName As String) As Double
        Dim l As Length = New Length(AllowNull.DoubleValue(row.Item(fieldName)), True)
        Return If(DataAdapter.IsEnglishUnitsUser, l.Inches, l.Millimeters)
    End Function

    Private Sub addBaseCalculationRow(ByVal table As DataTable, ByVal layer As pcToolsCore.ILayer, ByVal structureRow As DataRow)
        Dim r As DataRow = table.NewRow
        table.Rows.Add(r)

        ' Worked case: MinThickness 4, PseudoAsphaltThickness 6 and ExtraAsphault 2.5 give a
        ' thickness of 6.5 and extra 2.5; EquivalencyFactor 1.5 makes the base product 3.75; with
        ' PseudoBaseThickness 3 the subbase extra is 0.75, and PseudoSubbaseThickness 1.5 gives a
        ' subbase factor of 2. A pseudo asphalt thickness below the minimum leaves extra at 0, so
        ' the subbase extra is 0 and the factor falls back to 1.
        Dim minThickness As Double = engRowThicknessToCurrentUnits(structureRow, "MinThickness")
        Dim pseudoAsphaltThickness As Double = engRowThicknessToCurrentUnits(structureRow, "PseudoAsphaltThickness")
        If pseudoAsphaltThickness >= minThickness Then pseudoAsphaltThickness = engRowThicknessToCurrentUnits(structureRow, "ExtraAsphault") + minThickness
        Dim extra As Double = Math.Max(0, pseudoAsphaltThickness - minThickness)
        Dim ef As Double = AllowNull.DoubleValue(structureRow.Item("EquivalencyFactor"))
        Dim bProd As Double = ef * extra
        Dim pBT As Double = engRowThicknessToCurrentUnits(structureRow, "PseudoBaseThickness")
        Dim eXSB As Double = If(pBT < bProd, bProd - pBT, 0)
        Dim pSBT As Double = engRowThicknessToCurrentUnits(structureRow, "PseudoSubbaseThickness")
        Dim sbEF As Double = If(pSBT = 0 Or eXSB = 0, 1, pSBT / eXSB)
        r.BeginEdit()
        r.Item("LayerType") = layer.LayerType.Name
        r.Item("uMinThickness") = minThickness
        r.Item("uThickness") = pseudoAsphaltThickness
        r.Item("uExtra") = extra
        r.Item("BaseEF") = ef
        r.Item("uBaseProd") = bProd
        r.Item("uPseudoBaseThickness") = pBT
        r.Item("uExtraSB") = eXSB
        r.Item("SubbaseEF") = sbEF
        ' The uSubbaseProd column receives PseudoSubbaseThickness itself.
        r.Item("uSubbaseProd") = pSBT
        r.Item("uPseudoThickness") = engRowThicknessToCurrentUnits(structureRow, "PseudoThickness")
        r.AcceptChanges()
    End Sub

    Private Function createSubbaseSubgradeCalculationTable(ByVal resultDS As DataSet, ByVal isSubgrade As Boolean) As DataTable
        Dim t As DataTable = resultDS.Tables.Add(If(isSubgrade, "SubgradeCalculation", "SubbaseCalculation"))
        t.Columns.Add("LayerType", GetType(String))
        t.Columns.Add("uMinThickness", GetType(Double))
        t.Columns.Add("uThickness", GetType(Double))
        t.Columns.Add("uExtra", GetType(Double))
        t.Columns.Add("EF", GetType(Double))
        t.Columns.Add("uProd", GetType(Double))
        t.Columns.Add("uPseudoThickness", GetType(Double))
        Return t
    End Function

    ''' <summary>
    ''' Adds one row per index from firstIdx to lastIdx that maps to a layer and a structure row,
    ''' summing their pseudo thicknesses; nothing happens when lastIdx is negative or below
    ''' firstIdx, and a firstIdx of -1 just yields no row for that index. A TOTAL row carrying only
    ''' the sum follows when the sum is positive, its other columns left empty.
    ''' </summary>
    Private Sub fillSubbaseOrSubgradeCalculationTable(ByVal table As DataTable, ByVal firstIdx As Integer, ByVal lastIdx As Integer, ByVal structureTable As DataTable, ByVal isSubgrade As Boolean)
        If lastIdx >= 0 And firstIdx <= lastIdx Then
            Dim total As Double = 0
            For idx As Integer = firstIdx To lastIdx
                Dim layerAndStructureRow As Tuple(Of pcToolsCore.ILayer, DataRow) = getLayerAndStructureRow(idx, structureTable)
                If layerAndStructureRow Is Nothing = False Then
                    total += addSubbaseOrSubgradeCalculationRow(table, layerAndStructureRow.Item1, layerAndStructureRow.Item2)
                End If
            Next

            If total > 0 Then
                Dim r As DataRow = table.NewRow()
                table.Rows.Add(r)
                r.BeginEdit()
                r.Item("LayerType") = "TOTAL"
                r.Item("uPseudoThickness") = total
                r.AcceptChanges()
            End If
        End If
    End Sub

    Private Function addSubbaseOrSubgradeCalculationRow(ByVal table As DataTable, ByVal layer As pcToolsCore.ILayer, ByVal structureRow As DataRow) As Double
        Dim r As DataRow = table.NewRow
        table.Rows.Add(r)

        Dim minThickness As Double = engRowThicknessToCurrentUnits(structureRow, "MinThickness")
        Dim asLayerThickness As Double
        ' AC layers take their thickness from the pseudo asphalt values, using ExtraAsphault plus
        ' the minimum once the pseudo thickness reaches the minimum.
        If layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC Then
            Dim pseudoAsphaltThickness As Double = engRowThicknessToCurrentUnits(structureRow, "PseudoAsphaltThickness")

            If pseudoAsphaltThickness >= minThickness Then
                asLayerThickness = engRowThicknessToCurrentUnits(structureRow, "ExtraAsphault") + minThickness
            Else
                asLayerThickness = pseudoAsphaltThickness
            End If
        Else
            ' in all other cases, however, the layer thickness above is simply the layer thickness in the analysis.
            asLayerThickness = layer.uThickness
        End If
        Dim extra As Double
        Dim ef As Double
        ' AC layers use ExtraAsphault as the extra and a fixed factor of 2.3 in place of the row's
        ' EquivalencyFactor. Example: MinThickness 3, PseudoAsphaltThickness 4 and ExtraAsphault 1
        ' give thickness 4, product 2.3 and pseudo thickness 5.3.
        If layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC Then
            extra = engRowThicknessToCurrentUnits(structureRow, "ExtraAsphault")
            ef = 2.3
        Else
            extra = Math.Max(0, asLayerThickness - minThickness)
            ef = AllowNull.DoubleValue(structureRow.Item("EquivalencyFactor"))
        End If
        ' For other layers, thickness 8, minimum 6 and factor 1.2 give extra 2, product 2.4 and
        ' pseudo thickness 8.4; a thickness of 5 against a minimum of 6 gives extra 0, and the
        ' pseudo thickness stays 5. The returned value feeds the TOTAL row.
        Dim pseudoProd As Double = extra * ef
        Dim newPseudoThickness As Double
        If extra = 0 Then
            newPseudoThickness = asLayerThickness
        Else
            newPseudoThickness = pseudoProd + minThickness
        End If
        r.BeginEdit()
        r.Item("LayerType") = layer.LayerType.Name
        r.Item("uMinThickness") = minThickness
        r.Item("uThickness") = asLayerThickness
        r.Item("uExtra") = extra
        r.Item("EF") = ef
        r.Item("uProd") = pseudoProd
        r.Item("uPseudoThickness") = newPseudoThickness
        r.AcceptChanges()
        Return newPseudoThickness
    End Function

    ''' <summary>
    ''' Uses the first SUBG layer in base order and returns "Unknown" when there is none. Rigid sets
    ''' grade by engKValue and others by CBR, with an inclusive bound for Cat A and exclusive bounds
    ''' below it: a k of 442 is Cat A, 300 is Cat B and exactly 92 is Cat D; a CBR of 13 is Cat A, 8
    ''' is Cat C and 4 is Cat D.
    ''' </summary>
    Public Overrides ReadOnly Property SubGradeStrengthCategory As String Implements pcToolsCore.IAmAnAPE_LayerSet.SubGradeStrengthCategory
        Get
            Dim l As pcToolsCore.ILayer = MyBase.OrderedLayers.Where(Function(m) m.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.SUBG).FirstOrDefault()
            If l Is Nothing Then Return "Unknown"

            If IsRigid Then
                Dim k As Double = l.engKValue
                If k >= 442 Then
                    Return "Cat A"
                ElseIf k > 221 Then
                    Return "Cat B"
                ElseIf k > 92 Then
                    Return "Cat C"
                Else
                    Return "Cat D"
                End If
            Else
                Dim cbr As Double = l.CBR
                If cbr >= 13 Then
                    Return "Cat A"
                ElseIf cbr > 8 Then
                    Return "Cat B"
                ElseIf cbr > 4 Then
                    Return "Cat C"
                Else
                    Return "Cat D"
                End If
            End If
        End Get
    End Property

End Class

End Namespace
