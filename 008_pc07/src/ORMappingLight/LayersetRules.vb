' Keeps the ordered stack of pavement layers that belongs to one evaluation, together with that
' set's persisted analysis settings, and runs the layer-level engineering work for it. Derived
' classes supply storage through the MustOverride members (adding, removing, clearing and listing
' layers top to bottom). Every other routine walks OrderedLayers, treating the first layer as the
' surface and the lowest subgrade as the foundation. Structural edits follow one path: change the
' layers, consult LayersetRules, re-derive the surface category from the top layer, then call
' SaveChanges; changing UID_SurfaceTypeCategory in turn adds, retypes or deletes surface and
' overlay layers. Most setters write through the base class's named value accessors and raise
' SYS_Dirty only on a real change. Back calculation, effective k values, ESALs, F-factors and
' frost depth come from passing layer and vehicle data to the WelleRia routines and writing the
' results back to layers or NDT records.
Imports pc07.ORMappingLight
Imports pc07.NDT_FWD_Readers
Imports pcToolsCore
Imports SMS04
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace ORMappingLight
Partial Public MustInherit Class LayerSet(Of OwnerType As IAmAnEvaluation, MemberType As ILayer, EngineeringMemberType As EngineeringModule.LayerModels.ILayer)
    Inherits CollectionMemberPCASE(Of OwnerType)
    Implements ILayerSet
    Implements IHaveLayersThatCanReadWriteXML
    Implements IHaveAnInspectionDate
    Implements EngineeringModule.LayerModels.ILayerset(Of EngineeringMemberType)

    ''' <summary>
    ''' Does no setup of its own; all state is reached through the base class's value accessors, the
    ''' lazily built caches below and the abstract members each derived layer set supplies.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes a layer from storage only. DeleteLayer wraps it with the rules callbacks, surface
    ''' re-derivation and saving, while the surface-category cascade and
    ''' UpdateSubgradeLayersIfNeeded call it directly for bulk removals.
    ''' </summary>
    Protected MustOverride Sub DeleteThisLayer(Layer As ILayer)
    ''' <summary>
    ''' Factory behind every layer-creating path. AddNewLayer and the surface-category cascade pass
    ''' the real type ID; ImportLayers, AddEvaluationLayerOfType and the engineering AddNewLayer
    ''' pass UNKNOWN and set the type afterwards.
    ''' </summary>
    Protected MustOverride Function AddNewItemLayersetSpecific(Optional newLayerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs = StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN) As ILayer Implements IHaveLayerSetProperties.AddNewItemLayersetSpecific
    ''' <summary>
    ''' RemoveLayer reaches this through an Object cast, so whatever layer the engineering model
    ''' hands over must also be an ILayer.
    ''' </summary>
    Protected MustOverride Sub RemoveItem(Layer As ILayer) Implements IHaveLayerSetProperties.RemoveItem
    ''' <summary>
    ''' ImportLayers calls this first, so every import replaces the whole stack rather than
    ''' appending to it.
    ''' </summary>
    Public MustOverride Sub Layers_Clear() Implements ILayerSet.Layers_Clear, EngineeringModule.LayerModels.ILayerset(Of EngineeringMemberType).ClearLayers
    ''' <summary>
    ''' Typed source behind OrderedLayers. Its order defines "top" and "bottom" for
    ''' AbsoluteLayerPosition, LayerAbove/LayerBelow, surface detection and subgrade normalization,
    ''' so an override must return layers top to bottom.
    ''' </summary>
    Protected MustOverride ReadOnly Property OrderedLayerMembers As IEnumerable(Of MemberType)
    ''' <summary>
    ''' Looks up one layer by its unique identifier; the derived set decides what a missing
    ''' identifier yields.
    ''' </summary>
    Default Protected MustOverride ReadOnly Property Layer(UID_Layer As String) As ILayer Implements IHaveLayerSetProperties.Layer
    ''' <summary>
    ''' Surfaced to forms through LayersetIsMat.
    ''' </summary>
    Protected MustOverride ReadOnly Property IsMat As Boolean
    Public MustOverride Function Copy() As ILayerSet Implements ILayerSet.Copy
    Public MustOverride Sub Delete() Implements ILayerSet.Delete
    ''' <summary>
    ''' Calculate calls this with Me as Scenario and clears SYS_Dirty only if it returns without
    ''' throwing.
    ''' </summary>
    Protected MustOverride Sub PatternCalculation(Vehicles As IDictionary(Of String, IVehicle), Scenario As ILayerSet, Pattern As ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))
    ''' <summary>
    ''' Called by the SYS_Dirty setter after every write, with both the old and the new value, even
    ''' when the two are equal.
    ''' </summary>
    Protected MustOverride Sub OnSYS_DirtyChange(OldDirty As Boolean, NewDirty As Boolean)

    ''' <summary>
    ''' The engineering routine that APE and LEEP evaluations register finds the controlling
    ''' vehicle of the pattern for this layer set's subgrade strength.
    ''' </summary>
    Protected Overridable Function CalculateControllingVehicle(L As ILayerSet, TP As ITrafficPattern, subgradeStrength As Double, Vehicles As IDictionary(Of String, IVehicle)) As OnTheFlyTrafficPatternResults
        ' ControllingResultsFromLayerModel calls this after refreshing effective k values, passing
        ' Me and the subgrade value it chose; an override can replace the engineering routine
        ' while keeping that preparation.
        Return IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.CalculateControllingVehicle(L, TP, subgradeStrength, Vehicles)
    End Function

    '-----------------------------------------------------------------------------------------------------------
    'Initialize a new layerset from the project defaults
    '-----------------------------------------------------------------------------------------------------------
    Protected Overridable Sub LEEP_Or_APE_Or_Design_Layerset_Initialize(Count As Integer, Owner As IHaveFDR, NewLayerset As ILayerSet)
        ' Fills a new layer set with project defaults. Cr and Cb come from this set's own FDR, the
        ' owner's record. The remaining values come from the Owner argument's project properties
        ' or are fixed literals. Each assignment goes through its property setter, so the set may
        ' be flagged dirty along the way unless the project prevents changes.
        Dim ProjectProperties As IHaveProjectProperties
        Dim NewLayerSet1 As ILayerSet = NewLayerset
        ProjectProperties = Owner.ProjectProperties
        'Initialize properties
        With NewLayerSet1
            ' Only an unnamed set gets a number name, and Count is offset by one: Count 0 names
            ' the set "1", Count 4 names it "5".
            If .Name = "" Then .Name = (Count + 1).ToString
            .UID_TrafficPattern = ProjectProperties.UID_DefaultTrafficPattern
            ' This literal must match the first Case in GetControllingVehicleForEvaluation, which
            ' reads the controlling vehicle from the pattern's own controlling item.
            .UID_TrafficMode = "0 - UseDefaultFromPattern"
            .DefaultDepthOfFrost = ProjectProperties.DefaultDepthOfFrost
            .UID_FrostStateOrCountry = ProjectProperties.UID_AnalysisFrostCityCountyUniqueID
            .UID_FrostWeatherStation = ProjectProperties.UID_AnalysisFrostStationUniqueID
            .Cr = FDR.Cr
            .Cb = FDR.Cb
            ' Load transfer, joint deflection ratio, PCC overlay strength and modulus, and
            ' back-calculation load frequency start from fixed literal values rather than project
            ' settings.
            .LoadTransfer = 25
            .JointDeflectionRatio = 0.76
            .PCCOVFlexStrength = 4.48159224045
            .PCCOVModulus = 27579.02917
            .BCLoadFrequency = 20
            ' Thaw modulus reduction, rigid criteria and failure SCI are copied from the project,
            ' so later project changes do not reach this layer set.
            .UID_ThawModulusReductionMethod = ProjectProperties.DefaultModulusReductionMethod
            .UID_RigidCriteria = ProjectProperties.UID_DefaultRigidCriteria
            .EvaluationFailureSCI = ProjectProperties.DefaultFailureSCI
        End With
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the layer, matched by UniqueID rather than by reference, in
    ''' top-to-bottom order. The third layer from the top gives 3, and a layer not in this set gives
    ''' -1.
    ''' </summary>
    Protected Function AbsoluteLayerPosition(whichLayer As ILayer) As Integer Implements ILayerSet.AbsoluteLayerPosition
        Dim loopCounter As Integer = 1

        For Each l In OrderedLayers
            If l.UniqueID = whichLayer.UniqueID Then
                Return loopCounter
            Else
                loopCounter += 1
            End If
        Next
        Return -1
    End Function


    Public ReadOnly Property LocationName As String Implements ILayerSet.LocationName
        Get
            Return FDR.LocationName
        End Get
    End Property

    Public ReadOnly Property LocationNameBySectionID As String Implements ILayerSet.LocationNameBySectionID
        Get
            Return FDR.LocationNameBySectionID
        End Get
    End Property


    ''' <summary>
    ''' Derived sets that keep seasonal layer values override this to return True.
    ''' </summary>
    Protected Overridable ReadOnly Property UsesSeasonsets As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Deletion order matters. The type is read and seasonal values cleared while the layer is
    ''' still whole. The rules see the layer before it goes and only its category afterwards. The
    ''' surface category is re-derived because removing the top layer can turn a flexible set rigid
    ''' or unsurfaced. Finally the change is flagged and saved.
    ''' </summary>
    Public Sub DeleteLayer(Layer As ILayer) Implements ILayerSet.DeleteLayer
        ' Captured before deletion because only the category, not the removed layer, is handed to
        ' AfterLayerDeleted.
        Dim Category As StaticLibraryTypes.LayerType
        'Delete the Layer.
        Category = Layer.LayerType
        'Delete seasonal values associated with the layer being deleted.
        Layer.SeasonalValuesCollection.Clear()
        ' Runs while the layer is still in OrderedLayers, so the rules can inspect its neighbours.
        LayersetRules.BeforeLayerDeleted(Layer)
        Me.DeleteThisLayer(Layer)
        LayersetRules.AfterLayerDeleted(Category)
        DetermineSurfaceTypeUIDBasedOnLayerStructure()

        SYS_Dirty = True
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Every layer is cast to IDesignLayer, so this overload only works for layersets whose
    ''' layers are design layers. The cast throws otherwise.
    ''' </summary>
    Public Sub VerifySeasonalValues(SeasonUIDs As HashSet(Of String)) Implements ILayerSet.VerifySeasonalValues
        ' Each layer is checked against the supplied season identifiers; the first layer that is
        ' not an IDesignLayer stops the loop with an invalid cast.
        For Each Layer As ILayer In OrderedLayers
            CType(Layer, IDesignLayer).VerifySeasonalValues(SeasonUIDs)
        Next
    End Sub

    Public Sub VerifySeasonalValues() Implements ILayerSet.VerifySeasonalValues
        ' Uses the owning evaluation's seasons, so callers without their own season list get the
        ' evaluation's.
        VerifySeasonalValues(CType(Owner, IAmAnEvaluation).SeasonUIDs)
    End Sub
    Public ReadOnly Property DrainageCalculatedLayerThickness() As Double Implements ILayerSet.DrainageCalculatedLayerThickness
        Get
            Return Owner.DrainageCalculatedLayerThickness
        End Get
    End Property

    ''' <summary>
    ''' Result is 0 unless a SUBG layer is found. The first SUBG layer from the top decides: CBR for
    ''' flexible or unsurfaced sets, engKValue for rigid sets. If the category is none of the three,
    ''' the loop still exits at that layer and 0 is returned.
    ''' </summary>
    Public Function GetSubgradeStrength() As Double Implements ILayerSet.GetSubgradeStrength
        GetSubgradeStrength = 0
        For Each Layer As ILayer In OrderedLayers
            With Layer
                If .LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then
                    If IsFlexible Or IsUnsurfaced Then
                        GetSubgradeStrength = Layer.CBR
                    ElseIf IsRigid Then
                        GetSubgradeStrength = Layer.engKValue
                    End If
                    Exit For
                End If
            End With
        Next
    End Function
    ''' <summary>
    ''' Effective k values are computed by the external routine for the whole stack at once. Each
    ''' layer's English-unit properties are copied into consecutive slots starting at 0 in
    ''' OrderedLayerMembers order. The routine is run, and each slot's KVALUE is then written back
    ''' to engEffectiveK of the layer with the same UniqueID. Matching by ID rather than slot index
    ''' keeps results on the right layer.
    ''' </summary>
    Public Sub GetEffectiveKValues() Implements ILayerSet.GetEffectiveKValues
        Dim APERigidPavement As New WelleRia.Structures.strAPERigidPavement(1)
        Dim LayerCtr As Integer

        For Each Layer As MemberType In OrderedLayerMembers
            With APERigidPavement
                .Layers(LayerCtr) = New WelleRia.Structures.strAPERigidLayer
                .Layers(LayerCtr).THICKNESS = Layer.engThickness
                .Layers(LayerCtr).FLEXURALSTRENGTH = Layer.engFlexStrength
                .Layers(LayerCtr).MODULUS = Layer.engModulus
                .Layers(LayerCtr).POISSONRATIO = Layer.PoissonsRatio
                .Layers(LayerCtr).KVALUE = Layer.engKValue
                .Layers(LayerCtr).CBR = Layer.CBR
                .Layers(LayerCtr).DryWeight = Layer.engDryWeight
                .Layers(LayerCtr).MOISTURECONTENT = Layer.MoistureContent
                ' Layer and material types travel as their enum integer values, and the frost code
                ' string is mapped to the enumeration the routine expects.
                .Layers(LayerCtr).LAYERTYPE = CInt(Layer.LayerTypeID)
                .Layers(LayerCtr).MATERIALTYPE = CInt(Layer.MaterialTypeID)
                .Layers(LayerCtr).FROSTCODE = WelleRia.PCASE.Enumerations.GetFrostCodeEnumeration(Layer.UID_FrostCode)
                .Layers(LayerCtr).ID = Layer.UniqueID
                LayerCtr = LayerCtr + 1
            End With
        Next
        ' Tells the routine how many leading slots are filled; slots past this count are ignored.
        APERigidPavement.NUMLAYERS = LayerCtr
        ' The effective values are read back from the same structure's Layers entries after the
        ' call.
        WelleRia.pcFORTRAN.RTNs.P7EMPAVEMENTLAYEREFFECTIVEKS(APERigidPavement)

        'Pick up the effective k value calculated for each layer
        With APERigidPavement
            For CritLayerCtr = 0 To .NUMLAYERS - 1
                Dim CriticalLayer = .Layers(CritLayerCtr)
                Dim UID_ThisLayer = CriticalLayer.ID
                ' Enumerating as MemberType casts each ILayer, which is needed to write
                ' engEffectiveK; a slot whose ID matches no layer leaves every layer untouched.
                For Each ThisLayer As MemberType In OrderedLayers
                    If ThisLayer.UniqueID = UID_ThisLayer Then
                        ThisLayer.engEffectiveK = CriticalLayer.KVALUE
                        Exit For
                    End If
                Next
            Next
        End With

    End Sub

    ' The layerset rules are defined once
    Protected ReadOnly Property LayersetRules As LayersetRules
        Get
            ' Built once per layer set on first use. Design layer sets use the IDesignLayerset
            ' constructor, and all others the ILayerSet one. When the project's PreventChanges
            ' flag no longer matches the cached rules, they are re-initialized, so switching the
            ' project read-only takes effect on the next access without rebuilding.
            If mLayersetRules Is Nothing Then
                If TypeOf Me Is IDesignLayerset Then
                    mLayersetRules = New LayersetRules(Owner.ProjectProperties.PreventChanges, CType(Me, IDesignLayerset), "", "", Me.IsRigid)
                Else
                    mLayersetRules = New LayersetRules(Owner.ProjectProperties.PreventChanges, CType(Me, ILayerSet), False, Me.IsRigid)
                End If
            ElseIf mLayersetRules.PreventChanges <> Owner.ProjectProperties.PreventChanges Then
                ' Re-initializing in place keeps the same rules instance, so any caller holding it
                ' sees the new PreventChanges state.
                mLayersetRules.Initialize(Owner.ProjectProperties.PreventChanges, Me, Me.IsRigid)
            End If
            Return mLayersetRules
        End Get
    End Property
    Public Sub LimitUserActions() Implements ILayerSet.LimitUserActions
        ' Have the layer rules decide the current action controls
        LayersetRules().LimitUserActions()
    End Sub
    ''' <summary>
    ''' Cache for LayersetRules; stays Nothing until the property is first read.
    ''' </summary>
    Private mLayersetRules As LayersetRules = Nothing

    Public ReadOnly Property PavementStructureType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs Implements ILayerSet.PavementStructureType
        Get
            ' The set's own pavement type wins, then the owner's; with neither interface the
            ' result is Unknown.
            If TypeOf Me Is IHaveDesignTypeAndPavementType Then
                Return CType(Me, IHaveDesignTypeAndPavementType).PavementTypeDesignOrEvaluation
            ElseIf TypeOf Owner Is IHaveDesignTypeAndPavementType Then
                Return CType(Owner, IHaveDesignTypeAndPavementType).PavementTypeDesignOrEvaluation
            Else
                Return StaticLibraryTypes.PavementStructureType.IDs.Unknown
            End If
        End Get
    End Property

    Public Function LayerTypesAllowed(ID As StaticLibraryTypes.PavementStructureType.IDs, IsRigid As Boolean, IsDesign As Boolean, AllowUnsurfaced As Boolean) As IEnumerable(Of StaticLibraryTypes.LayerType) Implements ILayerSet.LayerTypesAllowed
        Return LayersetRules.LayerTypesAllowed(ID, IsRigid, IsDesign, AllowUnsurfaced)
    End Function

    Public Function LayerTypeChangesAllowed(layerToChange As ILayer, ID As StaticLibraryTypes.PavementStructureType.IDs, IsRigid As Boolean, IsDesign As Boolean) As IEnumerable(Of StaticLibraryTypes.LayerType) Implements ILayerSet.LayerTypeChangesAllowed
        Return LayersetRules.LayerTypeChangesAllowed(layerToChange, ID, IsRigid, IsDesign)
    End Function

    ''' <summary>
    ''' Finds the final back-calculated modulus for one layer number of one NDT drop. Every NDT
    ''' whose UID matches is searched, and a matching NDT without a final layer of that number does
    ''' not stop the search. Returns 0 when nothing matches.
    ''' </summary>
    Protected Function getLayerBackCalcMod(LEEP_NDTuid As String, LayerNumber As Integer) As Double Implements ILayerSet.getLayerBackCalcMod
        For Each ndt In NDTs
            If ndt.UID_LEEPNDT = LEEP_NDTuid Then
                Dim lyr = ndt.Layers.Where(Function(l) l.LayerNumber = LayerNumber And l.Final = True).FirstOrDefault()
                If lyr IsNot Nothing Then
                    Return lyr.Modulus
                End If

            End If
        Next
        Return 0

    End Function

    ''' <summary>
    ''' Back calculation works per FWD file because each file has its own load plate radius and
    ''' sensor layout. NDT drops are paired with their source file. One file means one call with
    ''' every NDT; several files mean one call per file, merged into the first result. On success
    ''' the settings used are copied into the "previous" properties so later screens can tell what
    ''' the stored results were computed with. Returns Nothing on no results or on any exception.
    ''' </summary>
    Public Function RunBackCalculation(Progress As IProgress(Of Tuple(Of String, Integer)), errorLoggingKey As Object) As IEnumerable(Of IAmALEEP_NDT) Implements ILayerSet.RunBackCalculation
        Dim filedropinfoFiles As IEnumerable(Of Tuple(Of IAmAnNDTFWDDropRaw, IAmALEEP_NDT))
        Dim uniquefiles As IEnumerable(Of IAmAnNDTFWDFileRaw)
        Dim CalculationResults As WelleRia.PCASE.BackCalculation.CalculationResults = Nothing

        Try
            ' Mean-modulus representative basins are the only profile choice that asks the routine
            ' to compute RMSEs and iterate.
            Dim CalculateRMSEsAndIterate As Boolean = UserProfile.BackcalcDefaultRepBasin = pc07.DS.IUserProfile.BackcalcDefaultRepBasinOptions.MeanModulus
            ' Materialized once so the distinct-file pass and each per-file filter work on the
            ' same snapshot of drop and NDT pairs.
            filedropinfoFiles = NDTs.Select(Function(ndt) New Tuple(Of IAmAnNDTFWDDropRaw, IAmALEEP_NDT)(ndt.Drop, ndt)).ToList()

            uniquefiles = filedropinfoFiles.Select(Function(d_ndt) d_ndt.Item1.Station.File).Distinct
            If (uniquefiles Is Nothing) Then
                Return Nothing
            End If
            ' With no NDTs Count is 0, neither branch runs, and the method returns Nothing.
            If uniquefiles.Count = 1 Then
                Dim plateradius = uniquefiles.First.engLoadPlateRadius()
                Dim sensors As List(Of IAmAnNDTFWDSensorRaw)
                sensors = uniquefiles.First.Sensors.ToList()
                ' Single-file case: every NDT of the set goes in one call with that file's plate
                ' radius and sensors.
                CalculationResults = WelleRia.PCASE.BackCalculation.CalculatePerformAndDo((plateradius),
                                                                                          sensors, CType(Me, ILayerSet),
                                                                                          NDTs(),
                                                                                          CalculateRMSEsAndIterate, Progress)

            ElseIf uniquefiles.Count > 1 Then
                For Each ndtFile In uniquefiles
                    ' Per-file progress is reported at a fixed 33 percent; the back-calculation
                    ' routine reports its own finer progress through the same object.
                    Progress?.Report(New Tuple(Of String, Integer)($"Calculating for file {ndtFile.FileName}", 33))

                    'pass the info for one file
                    Dim plateradius = ndtFile.engLoadPlateRadius
                    Dim sensors As List(Of IAmAnNDTFWDSensorRaw)
                    sensors = ndtFile.Sensors.ToList()
                    ' Files are matched with Is, so an NDT belongs to this pass only if its drop
                    ' points at this very file object.
                    Dim filedropinfo = filedropinfoFiles.Where(Function(d_ndt) d_ndt.Item1.Station.File Is ndtFile).Select(Function(d_ndt2) d_ndt2.Item2)

                    ' The first file's results become the accumulator. Later files are appended to
                    ' it and to its deflection, RMSE and layer lists, so all four grow file by
                    ' file in the same order.
                    If CalculationResults Is Nothing Then
                        CalculationResults = WelleRia.PCASE.BackCalculation.CalculatePerformAndDo(plateradius, sensors, CType(Me, ILayerSet),
                                                                                                  filedropinfo,
                                                                                                  CalculateRMSEsAndIterate, Progress)
                    Else
                        Dim currentCalculationResults = WelleRia.PCASE.BackCalculation.CalculatePerformAndDo(plateradius, sensors, CType(Me, ILayerSet),
                                                                                                             filedropinfo,
                                                                                                             CalculateRMSEsAndIterate, Progress)
                        CalculationResults.AddRange(currentCalculationResults)
                        CalculationResults.DeflectionList.AddRange(currentCalculationResults.DeflectionList)
                        CalculationResults.RMSEList.AddRange(currentCalculationResults.RMSEList)
                        CalculationResults.LayersList.AddRange(currentCalculationResults.LayersList)
                    End If
                Next
            End If
            ' Null-propagation makes a Nothing result compare as not True, so it falls through to
            ' return Nothing instead of throwing.
            If CalculationResults?.Count > 0 Then
                Progress?.Report(New Tuple(Of String, Integer)("Calculation Complete", 99))
                ' Only a run that produced results overwrites the history of limits, RMSE and
                ' method flags, error targets and iteration count.
                BackCalcPreviousLimits = BackCalcCurrentLimits
                BackCalcPreviousUseRMSE = BackCalcCurrentUseRMSE
                BackCalcPreviousUseYULEA = BackCalcCurrentUseYULEA
                BackCalcPreviousBasinError = RMSEDeflectionBasin
                BackCalcPreviousModuliError = RMSEModulusValues
                BackCalcPreviousIterations = MaxIterationsIn

                Return CalculationResults
            End If
            Return Nothing
        Catch ex As Exception
            ' Failures are shown to the user and reported as Nothing, the same value as "no
            ' results", so callers cannot tell the two apart.
            SMS.LogErrorToUser("failed writing back calc", errorLoggingKey, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the back-calculated layers of the first NDT whose UID matches and stops there.
    ''' Returns an empty list, never Nothing, when no NDT matches.
    ''' </summary>
    Protected Function GetLEEP_BackCalculationLayer(LEEP_NDTuid As String) As IEnumerable(Of IAmALEEP_BackCalculationLayer) Implements ILayerSet.GetLEEP_BackCalculationLayer
        Dim results As New List(Of IAmALEEP_BackCalculationLayer)
        For Each ndt In NDTs
            If ndt.UID_LEEPNDT = LEEP_NDTuid Then
                For Each lyr In ndt.Layers
                    results.Add(lyr)
                Next
                Return results
            End If
        Next
        Return results
    End Function

    ''' <summary>
    ''' Unlike the layer lookup, this gathers RMSE records from every NDT with the matching UID. The
    ''' list is empty when none match.
    ''' </summary>
    Protected Function GetLEEP_BackCalculationRMSE(LEEP_NDTUID As String) As IEnumerable(Of IAmALEEP_BackCalculationRMSE) Implements ILayerSet.GetLEEP_BackCalculationRMSE
        Dim results = New List(Of IAmALEEP_BackCalculationRMSE)
        For Each ndt In NDTs
            If ndt.UID_LEEPNDT = LEEP_NDTUID Then
                For Each rmse In ndt.BackCalculationRMSEs
                    results.Add(rmse)
                Next
            End If
        Next
        Return results
    End Function

    ''' <summary>
    ''' Replaces this set's NDT selection with one record per given drop. Each record is linked to
    ''' this layer set and to the drop, and is sorted by drop number. Changes are saved once after
    ''' all drops are added. An empty list leaves the set with no NDTs.
    ''' </summary>
    Public Sub SaveLEEP_NDTs(drops As List(Of IAmAnNDTFWDDropRaw)) Implements ILayerSet.SaveLEEP_NDTs
        ' Clear out any previous FWD for this layerset
        ' Replace it with NDT data for this layerset
        NDTsCollection.Clear()
        For Each item In drops
            Dim LEEP_NDT = NDTsCollection.AddNewItem("", True)
            LEEP_NDT.UID_LEEPNDTLayerset = UniqueID
            LEEP_NDT.UID_NDTDrop = item.UID_DropID
            LEEP_NDT.SortIndex = item.DropNumber
            LEEP_NDT.StationDMI = item.Station.StationDMI
            LEEP_NDT.DropNumber = item.DropNumber
        Next
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Reads through the shared lazily built collection, so it reflects SaveLEEP_NDTs immediately.
    ''' </summary>
    Public ReadOnly Property NDTs() As IEnumerable(Of IAmALEEP_NDT) Implements ILayerSet.NDTs
        Get
            Return NDTsCollection.Members()
        End Get
    End Property

    Private ReadOnly Property NDTsCollection As SMS04AddIn.ORMapping.ICollectItems(Of IAmALEEP_NDT) Implements ILayerSet.NDTsCollection
        Get
            Return LEEPNDTsCollectionObject()
        End Get
    End Property

    ''' <summary>
    ''' One collection object backs NDTs, NDTsCollection and the XML accessor, so additions through
    ''' any of them are seen by all; it is created with this set and its data adapter on first use.
    ''' </summary>
    Private ReadOnly Property LEEPNDTsCollectionObject As LEEPNDTS
        Get
            If mLEEPNDTs Is Nothing Then
                mLEEPNDTs = New LEEPNDTS(Me, DataAdapter)
            End If
            Return mLEEPNDTs
        End Get
    End Property
    ''' <summary>
    ''' Cache for the NDT collection; Nothing until first accessed.
    ''' </summary>
    Private mLEEPNDTs As LEEPNDTS = Nothing

    ''' <summary>
    ''' Exposes the same NDT collection as an XML reader and writer for export and import.
    ''' </summary>
    Protected ReadOnly Property LEEDPNDTsForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
        Get
            Return LEEPNDTsCollectionObject()
        End Get
    End Property

    ''' <summary>
    ''' Indexes the given set's NDTs by UniqueID for the three Create routines below; a duplicate
    ''' UID makes Dictionary.Add throw.
    ''' </summary>
    Private Function LEEP_NDTsByUID(Scenario As ILayerSet) As Dictionary(Of String, IAmALEEP_NDT)
        LEEP_NDTsByUID = New Dictionary(Of String, IAmALEEP_NDT)
        For Each NDT In Scenario.NDTsCollection()
            LEEP_NDTsByUID.Add(NDT.UniqueID, NDT)
        Next
    End Function
    ''' <summary>
    ''' Attaches each deflection record to the NDT named by its UID_LEEPNDT. Records naming an NDT
    ''' not in this set are skipped silently. The NDT is cast to the concrete LEEPNDT type to reach
    ''' its child collection.
    ''' </summary>
    Public Sub CreateLEEP_BackCalculationDefl(BackCalculationDeflectionList As List(Of IAmALEEP_BackCalculationDefl)) Implements ILayerSet.CreateLEEP_BackCalculationDefl
        Dim LEEP_BackCalculationDeflCollection As ICollectItems(Of IAmALEEP_BackCalculationDefl)
        Dim LEEP_NDT As IAmALEEP_NDT
        Dim LEEP_NDTsByUID As Dictionary(Of String, IAmALEEP_NDT)
        LEEP_NDTsByUID = Me.LEEP_NDTsByUID(Me)

        For Each BackCalculationDeflectionLayer In BackCalculationDeflectionList
            If LEEP_NDTsByUID.ContainsKey(BackCalculationDeflectionLayer.UID_LEEPNDT) Then
                LEEP_NDT = LEEP_NDTsByUID(BackCalculationDeflectionLayer.UID_LEEPNDT)
                LEEP_BackCalculationDeflCollection = CType(LEEP_NDT, LEEPNDT).BackCalculationDeflsCollection()
                LEEP_BackCalculationDeflCollection.AddItem(BackCalculationDeflectionLayer, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same routing as the deflection records, but into each NDT's layer collection; records for
    ''' unknown NDTs are dropped.
    ''' </summary>
    Public Sub CreateLEEP_BackCalculationLayer(BackCalculationLayers As List(Of IAmALEEP_BackCalculationLayer)) Implements ILayerSet.CreateLEEP_BackCalculationLayer
        Dim LEEP_BackCalculationLayerCollection As ICollectItems(Of IAmALEEP_BackCalculationLayer)
        Dim LEEP_NDT As IAmALEEP_NDT

        Dim LEEP_NDTsByUID As Dictionary(Of String, IAmALEEP_NDT)

        LEEP_NDTsByUID = Me.LEEP_NDTsByUID(Me)

        For Each BackCalculationLayer In BackCalculationLayers
            If LEEP_NDTsByUID.ContainsKey(BackCalculationLayer.UID_LEEPNDT) Then
                LEEP_NDT = LEEP_NDTsByUID(BackCalculationLayer.UID_LEEPNDT)
                LEEP_BackCalculationLayerCollection = CType(LEEP_NDT, LEEPNDT).LayersCollection()
                LEEP_BackCalculationLayerCollection.AddItem(BackCalculationLayer, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same routing again for RMSE records; records whose NDT is not in this set are skipped
    ''' without error.
    ''' </summary>
    Public Sub CreateLEEP_BackCalculationRMSE(BackCalculationrmse As List(Of IAmALEEP_BackCalculationRMSE)) Implements ILayerSet.CreateLEEP_BackCalculationRMSE
        Dim LEEP_BackCalculationRMSECollection As ICollectItems(Of IAmALEEP_BackCalculationRMSE)
        Dim LEEP_NDT As IAmALEEP_NDT
        Dim LEEP_NDTsByUID As Dictionary(Of String, IAmALEEP_NDT)

        LEEP_NDTsByUID = Me.LEEP_NDTsByUID(Me)


        For Each rmse In BackCalculationrmse
            If LEEP_NDTsByUID.ContainsKey(rmse.UID_LEEPNDT) Then
                LEEP_NDT = LEEP_NDTsByUID(rmse.UID_LEEPNDT)
                LEEP_BackCalculationRMSECollection = CType(LEEP_NDT, LEEPNDT).BackCalculationRMSEsCollection()
                LEEP_BackCalculationRMSECollection.AddItem(rmse, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Comes from the owner; ControllingResultsFromLayerModel compares it with "APE" to decide
    ''' whether to walk effective k values.
    ''' </summary>
    Public ReadOnly Property EvaluationType As String Implements IHaveLayersetContext.EvaluationType
        Get
            Return Owner.EvaluationType
        End Get
    End Property

    ''' <summary>
    ''' One property serves both interfaces; overrides change the name seen by both, while
    ''' LayersetName always reads the base value.
    ''' </summary>
    Public Overridable Property Name As String Implements ILayerSet.Name, EngineeringModule.LayerModels.ILayerset(Of EngineeringMemberType).Name
        Get
            Return MyBase.Name
        End Get
        Set(value As String)
            MyBase.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Creates an untyped layer with no defaults applied. The result is cast through Object so the
    ''' conversion is checked only at run time; the derived set's layer must also implement
    ''' EngineeringMemberType or this throws.
    ''' </summary>
    Public Function AddNewLayer() As EngineeringMemberType Implements EngineeringModule.LayerModels.ILayerset(Of EngineeringMemberType).AddNewLayer
        Return CType(CObj(AddNewItemLayersetSpecific(StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN)), EngineeringMemberType)
    End Function

#Region "Add new layers on the fly"



    ''' <summary>
    ''' Creates a layer of the given type. The type is looked up first so the derived factory can
    ''' build the right kind. Type and material are filled only if the factory left them empty. Type
    ''' defaults are then applied, the surface category re-derived and the set saved. The rules are
    ''' told about the new layer last, and bedrock is finally given a thickness of -1.
    ''' </summary>
    Public Overridable Function AddNewLayer(UID_LayerType As String, UID_MaterialType As String, isDesign As Boolean, Optional UID_Season As String = "", Optional ServiceType As String = "", Optional TrafficPattern As ITrafficPattern = Nothing, Optional PavementUseCategory As IFeatureDataRecord.PavementUseCategories = IFeatureDataRecord.PavementUseCategories.Airfield, Optional CompactionString As String = "", Optional pavementtype As String = "") As ILayer Implements ILayerSet.AddNewLayer
        Dim LayerType As StaticLibraryTypes.LayerType
        Dim Layer As ILayer
        LayerType = StaticLibraryTypes.LayerTypes.Item(UID_LayerType)
        Layer = AddNewItemLayersetSpecific(LayerType.TypeID)
        With Layer
            ' A factory that already set the type or material keeps its choice; the arguments only
            ' fill gaps.
            If .UID_LayerType = "" Then .LayerTypeID = LayerType.TypeID
            If .UID_MaterialType = "" Then .UID_MaterialType = UID_MaterialType
            If UID_Season <> "" Then .UID_Season = UID_Season
        End With
        ' Defaults come after the type and material are set because moisture content and dry
        ' weight are looked up by material.
        InitializeNewLayerFromLayerTypeDefaults(Layer, isDesign)
        DetermineSurfaceTypeUIDBasedOnLayerStructure()
        SaveChanges()
        ' The rules see the saved structure, including the new layer in its final position.
        LayersetRules.AfterNewLayerCreated(OrderedLayers, LayerType, Layer)
        ' Bedrock thickness is set to -1 after defaults and rules ran, so nothing earlier
        ' overwrites it.
        If Layer.LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK Then
            Layer.engThickness = -1
        End If
        Return Layer
    End Function

    ''' <summary>
    ''' Copies the layer type's defaults onto a layer; does nothing if the layer has no type.
    ''' Evaluation layers also get seed and range moduli, a zero back-calculated modulus and the
    ''' frost code. Design layers get the frost type through IDesignLayer, which throws for a layer
    ''' that is not a design layer.
    ''' </summary>
    Public Overridable Sub InitializeNewLayerFromLayerTypeDefaults(NewLayer As ILayer, IsDesign As Boolean)
        If NewLayer.LayerType IsNot Nothing Then
            With NewLayer.LayerType
                NewLayer.KValue = .DefaultKValue
                NewLayer.Modulus = NewLayer.GetDefaultModulusInMPa(Nothing, Nothing)
                NewLayer.PoissonsRatio = .DefPoissonsRatio
                NewLayer.CBR = .DefaultCBRValue    ' Only relevant for natural layer
                ' The layer's own material drives moisture and dry weight only when it is set and
                ' resolves; otherwise the type's default material is used.
                If Not String.IsNullOrEmpty(NewLayer.UID_MaterialType) AndAlso NewLayer.MaterialType IsNot Nothing Then
                    NewLayer.MoistureContent = .DefPercentMoistureContent(NewLayer.UID_MaterialType)
                    NewLayer.DryWeight = .DefDryWeight(NewLayer.UID_MaterialType)
                Else
                    NewLayer.MoistureContent = .DefPercentMoistureContent(.UID_DefaultMaterialType)   ' Only relevant for natural layer
                    NewLayer.DryWeight = .DefDryWeight(.UID_DefaultMaterialType) ' Only relevant for natural layer
                End If
                NewLayer.FlexStrength = .DefFlexStrength
                NewLayer.Bond = .DefBond
                If Not IsDesign Then
                    NewLayer.SeedModulus = NewLayer.GetDefaultModulusInMPa(Nothing, Nothing)
                    NewLayer.MinModulus = .MinSeedModulus
                    NewLayer.MaxModulus = .MaxSeedModulus
                    NewLayer.BackCalcModulus = 0
                    NewLayer.UID_FrostCode = "0-NFS"
                Else
                    CType(NewLayer, IDesignLayer).UID_LYFrostType = "0-NFS"
                End If
            End With
        End If
    End Sub
#End Region

#Region "change layer type"
    ''' <summary>
    ''' Called after the layer's UID_LayerType has already been changed; re-applies the new type's
    ''' defaults. Modulus, seed modulus, Poisson's ratio and a zero back-calculated modulus always
    ''' reset. The modulus range uses the seed limits for LEEP and the general limits otherwise.
    ''' Flexural strength resets only for the six PCC types listed. Thickness and material are kept.
    ''' </summary>
    Public Function ChangeLayer(ChangedLayer As ILayer, isDesign As Boolean, isLeep As Boolean) As ILayer Implements ILayerSet.ChangeLayer
        Dim LayerType As StaticLibraryTypes.LayerType
        Dim NewLayerType As StaticLibraryTypes.LayerType
        NewLayerType = StaticLibraryTypes.LayerTypes.Item(ChangedLayer.UID_LayerType)
        LayerType = NewLayerType
        ChangedLayer.Modulus = ChangedLayer.GetDefaultModulusInMPa(NewLayerType, Nothing)
        ' Only these PCC types get the default PCC flexural strength; any other type keeps its
        ' current value.
        If LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCC OrElse LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS OrElse LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV OrElse LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCP OrElse LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCRC OrElse LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV Then
            ChangedLayer.FlexStrength = ChangedLayer.GetDefaultPCCFlexStrengthInMPa()
        End If
        ChangedLayer.SeedModulus = ChangedLayer.GetDefaultModulusInMPa(NewLayerType, Nothing)
        If isLeep = True Then
            ChangedLayer.MinModulus = LayerType.MinSeedModulus
            ChangedLayer.MaxModulus = LayerType.MaxSeedModulus
        Else
            ChangedLayer.MinModulus = LayerType.MinModulus
            ChangedLayer.MaxModulus = LayerType.MaxModulus
        End If
        ChangedLayer.PoissonsRatio = LayerType.DefPoissonsRatio
        ChangedLayer.BackCalcModulus = 0

        ' Changing the top layer's type can change the surface category, which can in turn add or
        ' delete layers.
        DetermineSurfaceTypeUIDBasedOnLayerStructure()

        SaveChanges()
        Return ChangedLayer
    End Function

    ''' <summary>
    ''' Derives the surface category from the top layer, except for a composite stack (AC over PCC)
    ''' where either category is valid and the current one is kept. No layers or a non-AC, non-PCC
    ''' top gives unsurfaced; AC or ACOV gives flexible; any PCC type gives rigid. Each call goes
    ''' through setSurfaceCategoryUID, which does nothing when the category is unchanged.
    ''' </summary>
    Protected Overridable Sub DetermineSurfaceTypeUIDBasedOnLayerStructure()
        If CanBeEvaluatedAsFlexibleOrRigid() = False Then
            Dim SurfaceLayer = OrderedLayers.FirstOrDefault
            If SurfaceLayer Is Nothing Then
                SetUnsurfaced()
            Else
                If SurfaceLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.AC Or SurfaceLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.ACOV Then
                    SetFlexible()
                ElseIf StaticLibraryTypes.LayerTypes.IsPCC(SurfaceLayer.LayerTypeID) Then
                    SetRigid()
                Else
                    SetUnsurfaced()
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Packs each traffic item's vehicle and total passes into parallel arrays, then calls the
    ''' flexible or the rigid ESAL routine. Traffic must hold no more than NumberVehicles items, or
    ''' the array index runs out of range. Vehicle data goes as a byte array whose first element is
    ''' passed, so the routine receives the whole buffer.
    ''' </summary>
    Public Function GetAASHTOEsals(NumberVehicles As Integer, Traffic As IEnumerable(Of ITrafficItem), SubgradeCBROrK As Double, Optional topLayerFlexStrength As Double = -1) As Double
        Dim Passes(NumberVehicles - 1) As Double
        Dim VehicleData(NumberVehicles - 1) As WelleRia.Structures.strVehicleData

        Dim ctr As Integer = 0
        For Each Item In Traffic
            VehicleData(ctr) = WelleRia.Common.GetVehicleStructure(Vehicles(Item.UID_Vehicle), False)
            Passes(ctr) = Item.TotalPasses
            ctr += 1
        Next
        Dim VehicleArray() As Byte
        VehicleArray = WelleRia.Fortran.Utility.GetVehicleArray(VehicleData)
        ' Any set that is not flexible, unsurfaced included, takes the rigid path.
        If IsFlexible Then
            GetAASHTOEsals = WelleRia.pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALSFLEXIBLE(NumberVehicles, VehicleArray(0), Passes, SubgradeCBROrK)
        Else
            ' -1 means no flexural strength was supplied; otherwise the supplied value is
            ' converted from psi to MPa, and without one the set's engFlexStrengthValue is passed
            ' as is.
            If topLayerFlexStrength <> -1 Then
                GetAASHTOEsals = WelleRia.pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALSRIGID(NumberVehicles, VehicleArray(0), Passes, Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, topLayerFlexStrength), SubgradeCBROrK)
            Else
                GetAASHTOEsals = WelleRia.pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALSRIGID(NumberVehicles, VehicleArray(0), Passes, engFlexStrengthValue, SubgradeCBROrK)
            End If
        End If
    End Function

    ''' <summary>
    ''' Converts the gross weight from kilograms to pounds before the single-vehicle flexible
    ''' routine; passes and CBR go through unchanged.
    ''' </summary>
    Public Function GetAASHTOEsalsFlexibleForOneVehicle(vehicleUID As String, grossWeight As Double, passes As Double, SubgradeCBR As Double) As Double
        Dim vehicle As WelleRia.Structures.strVehicleData
        Dim Weight As Double = Measurements.Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, grossWeight)
        vehicle = WelleRia.Common.GetVehicleStructure(Vehicles(vehicleUID), False)
        Return WelleRia.pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE(vehicle, Weight, passes, SubgradeCBR)
    End Function

    ''' <summary>
    ''' Weight goes from kilograms to pounds and subgrade k from kPa/mm to pci. Flexural strength is
    ''' converted from psi to MPa before the single-vehicle rigid routine.
    ''' </summary>
    Public Function GetAASHTOEsalsRigidForOneVehicle(vehicleUID As String, grossWeight As Double, passes As Double, SubgradeK As Double, topLayerFlexStrength As Double) As Double
        Dim vehicle As WelleRia.Structures.strVehicleData
        Dim Weight As Double = Measurements.Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, grossWeight)
        Dim SK As Double = Measurements.SoilReaction.Convert(pcSoilReactionUnits.KiloPascalsPerMillimeter, pcSoilReactionUnits.PoundsPerCubicInch, SubgradeK)
        Dim FS As Double = Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, topLayerFlexStrength)
        vehicle = WelleRia.Common.GetVehicleStructure(Vehicles(vehicleUID), False)
        Return WelleRia.pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALSRIGIDVEHICLE(vehicle, Weight, passes, SK, FS)
    End Function

#Region "Remove a Layer"
    ''' <summary>
    ''' Remove the layer from the current layerset.
    ''' </summary>
    ''' <param name="Layer"></param>
    Public Sub RemoveLayer(Layer As EngineeringMemberType) Implements EngineeringModule.LayerModels.ILayerset(Of EngineeringMemberType).RemoveLayer
        ' The Object hop defers the type check to run time; the engineering layer must also be an
        ' ILayer.
        RemoveItem(CType(CObj(Layer), ILayer))
    End Sub
#End Region

    ''' <summary>
    ''' Get the layers of the current layerset ordered by their position
    ''' </summary>
    Public ReadOnly Property Layers As IList(Of EngineeringMemberType) Implements EngineeringModule.LayerModels.ILayerset(Of EngineeringMemberType).Layers
        Get
            ' Returns a new list each time; adding to or removing from it does not change the
            ' layer set.
            Return OrderedLayers.Cast(Of EngineeringMemberType).ToList
        End Get
    End Property

    ''' <summary>
    ''' Replaces this set's layers with copies of the source's. Season 1 of a design source is
    ''' selected during the copy and the previous season restored afterwards. Each copy starts from
    ''' its type's evaluation defaults before source values overwrite them. A surface layer is added
    ''' if the top is not surface-like, and subgrade layers are normalized last.
    ''' </summary>
    Public Overridable Sub ImportLayers(Source As ILayerSet) Implements ILayerSet.ImportLayers
        Layers_Clear()
        Dim DesignSourceScenario As IDesignLayerset = Nothing
        Dim CurrentSeasonNumber = 0
        If TypeOf Source Is IDesignLayerset Then
            DesignSourceScenario = CType(Source, IDesignLayerset)
            ' Season bookkeeping happens only for a design source that has layers and at least one
            ' season.
            If DesignSourceScenario.OrderedLayers.Count > 0 AndAlso DesignSourceScenario.SeasonSet.SeasonsCollection.Count >= 1 Then                  ' Is the layerset empty?
                If DesignSourceScenario.SeasonSet.SeasonsCollection.Count > 1 Then
                    ' The first layer's season identifies the one currently shown; it is
                    ' remembered only when there is more than one season to switch between.
                    Dim SeasonUID = DesignSourceScenario.OrderedLayers.FirstOrDefault.UID_Season
                    If String.IsNullOrEmpty(SeasonUID) = False Then
                        Dim LayersetSeason = DesignSourceScenario.SeasonSet.SeasonsCollection(SeasonUID)
                        If LayersetSeason IsNot Nothing Then
                            CurrentSeasonNumber = LayersetSeason.SeasonNumber
                        End If
                    End If
                End If
                ' Layer values are read from season 1, so imports from a design set do not depend
                ' on which season the user last viewed.
                DesignSourceScenario.SelectSeasonByNumber(1)

            End If
        End If
        ' NDT use follows a LEEP source; importing from any other kind switches it off for a LEEP
        ' target.
        If TypeOf Source Is IAmALEEP_LayerSet And TypeOf Me Is IAmALEEP_LayerSet Then
            CType(Me, IAmALEEP_LayerSet).UseNDT = CType(Source, IAmALEEP_LayerSet).UseNDT
        ElseIf TypeOf Me Is IAmALEEP_LayerSet Then
            CType(Me, IAmALEEP_LayerSet).UseNDT = False
        End If

        For Each SourceLayer In Source.OrderedLayers()
            Dim NewLayer As ILayer = Nothing
            ' Bedrock is copied only into LEEP or design targets; for other targets the source's
            ' bedrock is skipped.
            If SourceLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK Then
                If TypeOf Me Is IAmALEEP_LayerSet Or TypeOf Me Is IDesignLayerset Then
                    NewLayer = AddNewItemLayersetSpecific(StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN)
                End If
            Else
                NewLayer = AddNewItemLayersetSpecific(StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN)
            End If
            If NewLayer IsNot Nothing Then
                With NewLayer
                    .UID_LayerType = SourceLayer.UID_LayerType
                End With
                ' Defaults are applied as evaluation defaults (IsDesign False) so any value not
                ' copied below keeps its type default, such as flexural strength and k.
                Me.InitializeNewLayerFromLayerTypeDefaults(NewLayer, False) ''use default FBC and K values
                With NewLayer
                    .UID_MaterialType = SourceLayer.UID_MaterialType
                    .Thickness = SourceLayer.Thickness
                    .KValue = SourceLayer.KValue
                    .CBR = SourceLayer.CBR
                    ' Seed, range and back-calculated moduli are meaningful only from a LEEP
                    ' source; other sources leave the defaults just applied.
                    If TypeOf Source Is IAmALEEP_LayerSet Then
                        .BackCalcModulus = SourceLayer.BackCalcModulus
                        .SeedModulus = SourceLayer.SeedModulus
                        .MinModulus = SourceLayer.MinModulus
                        .MaxModulus = SourceLayer.MaxModulus
                    End If
                    .Modulus = SourceLayer.Modulus
                    ' A zero or negative source modulus falls back to the source material's
                    ' default, e.g. 0 becomes that material's DefaultModulus.
                    If .Modulus <= 0 Then
                        .Modulus = SourceLayer.MaterialType.DefaultModulus
                    End If

                    ' Only a positive Poisson's ratio overrides the type default.
                    If SourceLayer.PoissonsRatio > 0 Then
                        .PoissonsRatio = SourceLayer.PoissonsRatio
                    End If
                    ' LEEP and APE layers carry Bond directly. Design layers are read through
                    ' IDesignLayer. Any other source falls back to the layer type's default
                    ' bond.
                    If TypeOf SourceLayer Is IAmALEEP_Layer Or TypeOf SourceLayer Is IAmAnAPE_Layer Then
                        .Bond = SourceLayer.Bond
                    ElseIf TypeOf SourceLayer Is IDesignLayer Then
                        .Bond = CType(SourceLayer, IDesignLayer).Bond
                    Else
                        .Bond = .LayerType.DefBond
                    End If
                    .MoistureContent = SourceLayer.MoistureContent
                    .DryWeight = SourceLayer.DryWeight
                    Dim SourceFlexStrength As Double
                    Dim SourceFrostCode As String
                    ' Design layers keep flexural strength and frost type under different members
                    ' than evaluation layers, so both are read through IDesignLayer.
                    If TypeOf SourceLayer Is IDesignLayer Then
                        ' Values of 0 or below, and blank frost codes, leave the defaults in
                        ' place.
                        SourceFlexStrength = CType(SourceLayer, IDesignLayer).FlexuralStrength
                        SourceFrostCode = CType(SourceLayer, IDesignLayer).UID_LYFrostType
                    Else
                        SourceFlexStrength = SourceLayer.FlexStrength
                        SourceFrostCode = SourceLayer.UID_FrostCode
                    End If
                    If SourceFlexStrength > 0 Then
                        NewLayer.FlexStrength = SourceFlexStrength
                    End If
                    If Not String.IsNullOrWhiteSpace(SourceFrostCode) Then
                        NewLayer.UID_FrostCode = SourceFrostCode
                    End If
                End With
            End If
        Next

        ' Compares the top layer's category ID with 2. An empty stack yields a null comparison,
        ' which If treats as False, so no surface layer is added then. A top layer with category 0
        ' or 1 is kept as the surface. Category 2 or higher gets a new default surface layer for
        ' the current surface category.
        Dim SurfaceLayer = OrderedLayers.FirstOrDefault
        If Not (SurfaceLayer?.LayerType.Category.CategoryID < 2) Then
            Dim NewLayerObj = AddNewItemLayersetSpecific(StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN)
            ' The surface category is unchanged by the import, so the added layer matches the
            ' category the set already had; an unknown category gives UNKNOWN.
            NewLayerObj.LayerTypeID = defaultSurfaceLayerTypeIDForSurfaceCategory(UID_SurfaceTypeCategory)
            NewLayerObj.UID_MaterialType = NewLayerObj.LayerType.UID_DefaultMaterialType
            Me.InitializeNewLayerFromLayerTypeDefaults(NewLayerObj, False)
        End If

        ' Restores the season the design source showed before the import; season 0 means none was
        ' recorded.
        If Not DesignSourceScenario Is Nothing AndAlso CurrentSeasonNumber > 0 Then
            DesignSourceScenario.SelectSeasonByNumber(CurrentSeasonNumber)
        End If
        ' Runs last so the imported stack ends with exactly one natural subgrade.
        UpdateSubgradeLayersIfNeeded()

    End Sub

    ''' <summary>
    ''' Always the base-class name, even if a derived set overrides Name.
    ''' </summary>
    Public ReadOnly Property LayersetName() As String Implements ILayerSet.LayersetName
        Get
            Return MyBase.Name
        End Get
    End Property

    ''' <summary>
    ''' Converts the English-unit frost depth to metric by multiplying inches by 25.4: 40 inches
    ''' gives 1016 mm.
    ''' </summary>
    Protected Overridable Function DepthOfFrostBasedOnWeatherStation(ErrorLoggingKey As Object) As Double Implements IHaveLayerSetProperties.DepthOfFrostBasedOnWeatherStation
        Return engDepthOfFrostBasedOnWeatherStation(ErrorLoggingKey) * 25.4
    End Function
    ''' <summary>
    ''' Picks the English or metric frost depth by the user's unit preference.
    ''' </summary>
    Protected Overridable Function uDepthOfFrostBasedOnWeatherStation(ErrorLoggingKey As Object) As Double Implements IHaveLayerSetProperties.uDepthOfFrostBasedOnWeatherStation
        If DataAdapter.IsEnglishUnitsUser Then
            Return engDepthOfFrostBasedOnWeatherStation(ErrorLoggingKey)
        Else
            Return DepthOfFrostBasedOnWeatherStation(ErrorLoggingKey)
        End If
    End Function
    ''' <summary>
    ''' Computes frost depth from the project's frost station statistics: mean annual temperature,
    ''' freezing degree days and their spread, and freezing season length and its spread. Any
    ''' failure, including a project that does not expose frost station data, is shown to the user
    ''' and returns 0.
    ''' </summary>
    Protected Overridable Function engDepthOfFrostBasedOnWeatherStation(ErrorLoggingKey As Object) As Double Implements IHaveLayerSetProperties.engDepthOfFrostBasedOnWeatherStation
        Try

            'the frost station of the project is used as the source of the frost data
            With CType(Evaluation.ProjectProperties, IHaveFrostSatationInformation).Frost
                Dim FDOF As Double
                Dim MeanAnnualTemperature = .engMeanAnnualTemperature
                Dim MeanAnnualFreezingDegreeDays = .engMeanAnnualFreezingDegreeDays
                Dim SDOfMeanAnnualFreezingDegreeDays = .engSDOfMeanAnnualFreezingDegreeDays
                FDOF = WelleRia.Fortran.Frost.GetDepthOfFrostResults(MeanAnnualTemperature, MeanAnnualFreezingDegreeDays, SDOfMeanAnnualFreezingDegreeDays,
                                                                    .MeanLengthOfFreezingSeason, .SDOfLengthOfFreezingSeason, CType(Me, ILayerSet))
                Return FDOF
            End With

        Catch ex As Exception
            SMS.LogErrorToUser("Depth of frost penetration calculation", ErrorLoggingKey, ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Reads the test date of the first NDT FWD test evaluation recorded for this set's FDR. With
    ''' no such evaluation, Return Nothing yields the default Date value rather than a null.
    ''' </summary>
    Public Function getNDTTestDate() As Date Implements IHaveLayerSetProperties.getNDTTestDate
        Dim ndatafdr = CType(FDR, IHaveIdentity).UniqueID
        Dim EvalTestDate = NDTTestDate(ndatafdr, UniqueID)
        If EvalTestDate.Tables(0).Rows.Count > 0 Then
            Dim Dates As Date = AllowNull.DateValue(EvalTestDate.Tables(0).Rows(0).Item("FileDate"))
            Return Dates
        End If
        Return Nothing
    End Function
    Private Function NDTTestDate(featureDataRecordUID As String, UID_LayerSet As String) As DataSet
        Dim sqlString As String

        sqlString = "SELECT Evaluation.TestDate as FileDate "
        sqlString += "FROM Evaluation "
        ' Evaluation rows are filtered by FDR and by the NDT FWD test type only.
        sqlString += "WHERE UID_EvaluationFDR = '" & SqlText(featureDataRecordUID) & "' AND Sys_EvaluationType = 'NDTFWDTest'"
        Return DataAdapter.OpenDataset(sqlString)
    End Function

    ''' <summary>
    ''' Escapes a value for use inside a quoted SQL string literal
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        ' Nothing becomes an empty string; each single quote is doubled, e.g. a'b becomes a''b, so
        ' the value stays inside the quoted literal.
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function


    ''' <summary>
    ''' Uses the test date of the first distinct FWD file among this set's NDT drops. It defaults to
    ''' 1 January 1900 when there are none. An NDT without a drop contributes Nothing, and if that
    ''' comes first the default is returned.
    ''' </summary>
    Public Function getFiveDayMeanDate() As Date Implements IHaveLayerSetProperties.getFiveDayMeanDate
        Dim EvalTestDate As New DateTime(1900, 1, 1)
        Dim DropNumber As IAmAnNDTFWDFileRaw = NDTs.Select(Function(ndt) ndt.Drop?.Station.File).Distinct.FirstOrDefault
        If DropNumber IsNot Nothing Then
            EvalTestDate = DropNumber.TestDate
        End If
        Return EvalTestDate
    End Function

    ''' <summary>
    ''' Chains three queries: the NDT FWD test evaluation for the FDR, then the test's station, then
    ''' that station's test date. Each step reads only the first row, so an empty result at any step
    ''' throws.
    ''' </summary>
    Private Function FiveDayMeanDate(featureDataRecordUID As String, UID_LayerSet As String) As DataSet
        Dim sqlString As String

        sqlString = "SELECT Evaluation.UID_Evaluation as UID "
        sqlString += "FROM Evaluation "
        sqlString += "WHERE UID_EvaluationFDR = '" & SqlText(featureDataRecordUID) & "' AND Sys_EvaluationType = 'NDTFWDTest'"

        'NDT test identifier
        Dim ndatTestID = AllowNull.StringValue(DataAdapter.OpenDataset(sqlString).Tables(0).Rows(0).Item("UID"))

        Dim StationsBelongToTest As String
        StationsBelongToTest = "Select NDTTestStation.UID_TestStationStationID as UID2 FROM NDTTestStation WHERE UID_TestStationTestID = '" & SqlText(ndatTestID) & "'"
        Dim Stations = AllowNull.StringValue(DataAdapter.OpenDataset(StationsBelongToTest).Tables(0).Rows(0).Item("UID2"))
        Dim sqlString2 = "SELECT NDTStation.TestDate as FileDate "
        sqlString2 += "FROM NDTStation "
        sqlString2 += "WHERE UID_StationID = '" & SqlText(Stations) & "'"

        Return DataAdapter.OpenDataset(sqlString2)
    End Function
    Public Function engMeanPavementTemp() As Double Implements ILayerSet.engMeanPavementTemp
        ' Averages only stations that have a pavement temperature. It returns -99 when no
        ' station of the layerset's NDTs has a pavement temperature.
        Dim temps = NDTs.Where(Function(ndt1) ndt1.Drop.Station.engPavementTemp.HasValue).Select(Function(ndt2) ndt2.Drop.Station.engPavementTemp.Value).ToList()
        ' Averages only stations reporting a temperature, e.g. 70 and 80 give 75 while a station
        ' without a reading is left out.
        If temps.Count > 0 Then Return temps.Average(Function(dbl) dbl)
        Return -99
    End Function
    Public ReadOnly Property uDeflectionText As String Implements ILayerSet.uDeflectionText
        Get
            ' Deflections are labelled in mils for English-unit users and micrometres otherwise.
            If DataAdapter.IsEnglishUnitsUser Then
                Return Measurements.Length.Symbol(pcLengthUnits.Mil)
            Else
                Return Measurements.Length.Symbol(pcLengthUnits.Micrometer)
            End If
        End Get
    End Property
    Public ReadOnly Property UID_ServiceCode As String Implements ILayerSet.UID_ServiceCode
        Get
            ' Read-only here; the service code always comes from the owning record.
            Return (Owner().UID_ServiceCode)  'always pull from project record
        End Get

    End Property
    ''' <summary>
    ''' Like most persisted flags here, the setter returns early when the value is unchanged and
    ''' raises SYS_Dirty only on a real change.
    ''' </summary>
    Public Property CalculateOverlays As Boolean Implements ILayerSet.CalculateOverlays
        Get
            Return BooleanValue("CalculateOverlays", "CalculateOverlays")
        End Get
        Set(ByVal value As Boolean)
            If BooleanValue("CalculateOverlays", "CalculateOverlays") = value Then Exit Property
            BooleanValue("CalculateOverlays", "CalculateOverlays") = value
            SYS_Dirty = True
        End Set
    End Property
    Public Function Area_BySection(SectionName As String, ProjDefault As String, ErrorLoggingKey As Object) As String Implements ILayerSet.Area_BySection
        Return Area_BySectionInternal(SectionName, ProjDefault, ErrorLoggingKey)
    End Function

    ''' <summary>
    ''' Wraps the external conversion; JointDeflectionRatioFromLoadTransfer wraps the matching
    ''' routine for the other direction.
    ''' </summary>
    Public Function PercentLoadTransferFromDeflectionRatio(InDeflectionRatio As Double) As Double Implements ILayerSet.PercentLoadTransferFromDeflectionRatio
        Return WelleRia.pcFORTRAN.RTNs.P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO(InDeflectionRatio)
    End Function


    ''' <summary>
    ''' Computes the mission vehicle's rating from the lowest subgrade layer, because the loop keeps
    ''' the last IsSubgrade match. For LEEP the subgrade value is derived from the layer modulus
    ''' taken as psi: k for rigid, CBR for flexible. Otherwise the stored k or CBR is used. The
    ''' value is mapped to a strength category (code 1 rigid, code 0 flexible) before calling the
    ''' rigid or flexible routine. Unsurfaced sets return 0.
    ''' </summary>
    Public Function CalculateMissionVehicleACN(UID_MissionVehicle As String, Load As Double, type As String) As Double Implements ILayerSet.CalculateMissionVehicleACN

        Dim vehicle = WelleRia.PCASE.Vehicles.GetVehicleStructure(Vehicles.Item(UID_MissionVehicle))

        'default subgrade category
        Dim SubgradeCategoryCode As Integer = WelleRia.pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(0, 15.0)
        Dim SubgradeValue As Double
        For Each lyr In OrderedLayers
            If lyr.IsSubgrade Then
                If IsRigid Then
                    If type.Equals("LEEP") Then
                        SubgradeValue = WelleRia.PCASE.Utilities.KValueFromModulus(New Pressure(lyr.Modulus, pcPressureUnits.PoundForcePerSquareInch))
                    Else
                        SubgradeValue = lyr.engKValue
                    End If
                Else
                    If type.Equals("LEEP") Then
                        SubgradeValue = WelleRia.PCASE.Utilities.CBRFromModulus(New Pressure(lyr.Modulus, pcPressureUnits.PoundForcePerSquareInch))
                    Else
                        SubgradeValue = lyr.CBR
                    End If

                End If
            End If
        Next
        If IsRigid Then
            SubgradeCategoryCode = WelleRia.pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(1, SubgradeValue)
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETRIGIDPCN(vehicle, Load, SubgradeCategoryCode)
        ElseIf IsFlexible Then
            SubgradeCategoryCode = WelleRia.pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(0, SubgradeValue)
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETFLEXIBLEPCN(vehicle, Load, SubgradeCategoryCode)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' True if the mission aircraft is used in the allowable load calculation, false if otherwise
    ''' </summary>

    Public Property UseMissionAircraft As Boolean Implements ILayerSet.UseMissionAircraft
        Get
            ' Outside airfield use this is always False, whatever is stored.
            Return If(FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.Airfield, BooleanValue("UseMissionAircraft", "UseMissionAircraft"), False)
        End Get
        Set(value As Boolean)
            If BooleanValue("UseMissionAircraft", "UseMissionAircraft") = value Then Exit Property
            BooleanValue("UseMissionAircraft", "UseMissionAircraft") = value
            SYS_Dirty = True
        End Set
    End Property
    ''' <summary>
    ''' Command identifier of mission aircraft. This is an LEEP specific property.
    ''' </summary>
    Public Property UID_MissionVehicle As String Implements ILayerSet.UID_MissionVehicle
        Get
            Return StringValue("UID_MissionVehicle", "UID_MissionVehicle")
        End Get
        Set(value As String)
            If StringValue("UID_MissionVehicle", "UID_MissionVehicle") = value Then Exit Property
            StringValue("UID_MissionVehicle", "UID_MissionVehicle") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' Mission aircraft ACN value. This is an LEEP specific property.
    ''' </summary>
    Public Property MissionACN As Double Implements ILayerSet.MissionACN
        Get
            ' Reads are rounded to one decimal, e.g. 42.37 shows as 42.4; the setter stores the
            ' full value and does not flag the set dirty.
            Return Math.Round(DoubleValue("MissionACN", "MissionACN"), 1)
        End Get
        Set(value As Double)
            DoubleValue("MissionACN", "MissionACN") = value
        End Set
    End Property

    ''' <summary>
    ''' Mission aircraft allowable load value. This is an LEEP specific property.
    ''' </summary>
    Public Property MissionLoad As Double Implements ILayerSet.MissionLoad
        Get
            Return DoubleValue("MissionLoad", "MissionLoad")
        End Get
        Set(value As Double)
            'rounding off to the nearest hundredth to avoid false signals of dirty data
            '12.4567 vs 12.45
            '12.455 vs 12.46
            If Math.Round(DoubleValue("MissionLoad", "MissionLoad"), 2) = Math.Round(value, 2) Then Exit Property

            DoubleValue("MissionLoad", "MissionLoad") = value
            SYS_Dirty = True
        End Set
    End Property
    ''' <summary>
    ''' Mission aircraft allowable load value in English units. This is an LEEP specific property.
    ''' </summary>
    Public Property engMissionLoad As Double Implements ILayerSet.engMissionLoad
        Get
            ' Reads and writes the same stored MissionLoad column through the base class's
            ' pound/kilogram accessor.
            Return engPoundAvoirdupois2Kilogram("MissionLoad", "engMissionLoad")
        End Get
        Set(value As Double)
            'rounding off to the nearest hundredth to avoid false signals of dirty data
            If Math.Round(engPoundAvoirdupois2Kilogram("MissionLoad", "engMissionLoad"), 2) = Math.Round(value, 2) Then Exit Property

            engPoundAvoirdupois2Kilogram("MissionLoad", "engMissionLoad") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' Mission aircraft allowable load value in User's choice of Units. This is an LEEP specific property.
    ''' </summary>
    Public Property uMissionLoad As Double Implements ILayerSet.uMissionLoad
        Get
            ' Dispatches to the English or metric property, so the dirty-flag rounding of each
            ' applies.
            If DataAdapter.IsEnglishUnitsUser Then
                Return engMissionLoad
            Else
                Return MissionLoad
            End If
        End Get
        Set(value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engMissionLoad = value
            Else
                MissionLoad = value
            End If
        End Set
    End Property

    '' these are not LEEP only properties but is handled for backward compatibility
    Public Property JointDeflectionRatio As Double Implements ILayerSet.JointDeflectionRatio
        Get
            Return DoubleValue("JointDeflectionRatio", "JointDeflectionRatio")
        End Get
        Set(ByVal value As Double)
            If DoubleValue("JointDeflectionRatio", "JointDeflectionRatio") = value Then Exit Property
            DoubleValue("JointDeflectionRatio", "JointDeflectionRatio") = value
            SYS_Dirty = True
        End Set
    End Property

    Public ReadOnly Property uJointDeflectionRatio As Double Implements ILayerSet.uJointDeflectionRatio
        Get
            ' Display value rounded to two decimals: 0.756 becomes 0.76.
            Return Math.Round(JointDeflectionRatio, 2)
        End Get
    End Property
    Public Property PassesPercent As Double Implements ILayerSet.PassesPercent
        Get
            Return DoubleValue("PassesPercent", "PassesPercent")
        End Get
        Set(ByVal value As Double)
            If DoubleValue("PassesPercent", "PassesPercent") = value Then Exit Property
            DoubleValue("PassesPercent", "PassesPercent") = value
            SYS_Dirty = True
        End Set
    End Property
    ''' <summary>
    ''' design air temperature in english units as input by user or calculated by app
    ''' </summary>
    Public Property DesignAirTemp As Double Implements ILayerSet.DesignAirTemp
        Get
            ' Setter writes without a change check and without flagging the set dirty.
            Return DoubleValue("DesignAirTemp", "DesignAirTemp")
        End Get
        Set(ByVal value As Double)
            DoubleValue("DesignAirTemp", "DesignAirTemp") = value
        End Set
    End Property
    ''' <summary>
    '''  user input/displayed design air temp values in the units the user chooses
    ''' </summary>
    Public Property uDesignAirTemp As Double Implements ILayerSet.uDesignAirTemp
        Get
            Return uFarenheight2Celsius("DesignAirTemp", "uDesignAirTemp")
        End Get
        Set(value As Double)
            uFarenheight2Celsius("DesignAirTemp", "uDesignAirTemp") = value
        End Set
    End Property


    Public ReadOnly Property uDesignPavementTemp As Double Implements ILayerSet.uDesignPavementTemp
        Get
            ' English users get the computed temperature rounded to whole degrees Fahrenheit;
            ' others get it converted to Celsius first, e.g. 77 °F shows as 25.
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(DesignPavementTemp, 0)
            Else
                Return Math.Round((Measurements.Temperature.Convert(pcTemperatureUnits.Fahrenheit, pcTemperatureUnits.Celsius, DesignPavementTemp)), 0)
            End If
        End Get

    End Property
    Public ReadOnly Property DesignPavementTemp As Double Implements ILayerSet.DesignPavementTemp
        Get
            ' Recomputed from engDesignAirTemp on every read; nothing is cached.
            Return WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(engDesignAirTemp)
        End Get
    End Property
    Public Property engDesignAirTemp As Double Implements ILayerSet.engDesignAirTemp
        Get
            Return engFarenheight2Celsius("DesignAirTemp", "engDesignAirTemp")
        End Get
        Set(ByVal value As Double)
            engFarenheight2Celsius("DesignAirTemp", "engDesignAirTemp") = value
        End Set
    End Property
    Public ReadOnly Property uDesignAirTempText() As String Implements ILayerSet.uDesignAirTempText
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Measurements.Temperature.Symbol(pcTemperatureUnits.Fahrenheit)
            Else
                Return Measurements.Temperature.Symbol(pcTemperatureUnits.Celsius)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Every layer is told about the change on every assignment, even when the stored value is
    ''' unchanged and the set is not flagged dirty.
    ''' </summary>
    Public Property UseNDT As Boolean Implements ILayerSet.UseNDT
        Get
            Return BooleanValue("UseNDT", "UseNDT")
        End Get
        Set(ByVal value As Boolean)
            If BooleanValue("UseNDT", "UseNDT") <> value Then
                BooleanValue("UseNDT", "UseNDT") = value
                SYS_Dirty = True
            End If
            For Each layer As ILayer In OrderedLayers()
                layer.OnUseBackcalcChanged()
            Next
        End Set
    End Property
    Public Property BCLoadFrequency As Double Implements ILayerSet.BCLoadFrequency
        Get
            Return DoubleValue("BCLoadFrequency", "BCLoadFrequency")
        End Get
        Set(ByVal value As Double)
            If DoubleValue("BCLoadFrequency", "BCLoadFrequency") = value Then Exit Property
            DoubleValue("BCLoadFrequency", "BCLoadFrequency") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property AverageETemp As Double Implements ILayerSet.AverageETemp
        Get
            Return DoubleValue("AverageETemp", "AverageETemp")
        End Get
        Set(ByVal value As Double)
            ' A change below the hundredths, such as 71.234 to 71.236, is ignored entirely.
            If Math.Round(DoubleValue("AverageETemp", "AverageETemp"), 2) = Math.Round(value, 2) Then Exit Property
            DoubleValue("AverageETemp", "AverageETemp") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property uAverageETemp As Double Implements ILayerSet.uAverageETemp
        Get
            ' Goes through the base class's psi/MPa accessor on the AverageETemp column, so the
            ' dirty check applies after that accessor's conversion.
            Return uPoundForcePerSquareInch2MegaPascal("AverageETemp", "uAverageETemp")

        End Get
        Set(ByVal value As Double)
            If Math.Round(uPoundForcePerSquareInch2MegaPascal("AverageETemp", "uAverageETemp"), 2) = Math.Round(value, 2) Then Exit Property
            uPoundForcePerSquareInch2MegaPascal("AverageETemp", "uAverageETemp") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property engAverageETemp As Double Implements ILayerSet.engAverageETemp
        Get
            Return PoundForcePerSquareInch2MegaPascal("AverageETemp", "engAverageETemp")

        End Get
        Set(ByVal value As Double)
            If Math.Round(PoundForcePerSquareInch2MegaPascal("AverageETemp", "engAverageETemp"), 2) = Math.Round(value, 2) Then Exit Property
            PoundForcePerSquareInch2MegaPascal("AverageETemp", "engAverageETemp") = value
            SYS_Dirty = True
        End Set
    End Property
    Public ReadOnly Property engACLayerThickness As Double Implements IHaveLayerSetProperties.engACLayerThickness
        Get
            ' Sums the English-unit thickness of every asphalt layer in the stack; 0 when there
            ' are none.
            Return OrderedLayers.Where(Function(layer) layer.IsAsphalt).Select(Function(layer) layer.engThickness).Sum
        End Get

    End Property
    Public Function uLayerAGL(agl As Double) As Double Implements ILayerSet.uLayerAGL
        If DataAdapter.IsEnglishUnitsUser Then
            Return Math.Round(agl, 0)
        Else
            ' English users keep pounds; others see kilograms. Both are rounded to whole units.
            Return Math.Round(Measurements.Mass.Convert(pcMassUnits.PoundAvoirdupois, pcMassUnits.Kilogram, agl), 0)
        End If
    End Function
    Public Function uLayerMinThickness(minThickness As Double) As Double Implements ILayerSet.uLayerMinThickness
        If DataAdapter.IsEnglishUnitsUser Then
            Return Math.Round(minThickness, 2)
        Else
            ' Metric users see centimetres: 2 inches becomes 50.8 mm, then 5.08 cm, rounded to
            ' 5.1.
            Return Math.Round((Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, minThickness) / 10), 1)
        End If
    End Function
    Public Function uPseudothickness(pseudothickness As Double) As Double Implements ILayerSet.uPseudothickness
        If DataAdapter.IsEnglishUnitsUser Then
            Return Math.Round(pseudothickness, 2)
        Else
            ' Same conversion as uLayerMinThickness: inches with two decimals, or centimetres with
            ' one decimal.
            Return Math.Round((Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, pseudothickness) / 10), 1)
        End If
    End Function
    Public Function uExtraBase(extraBase As Double) As Double Implements ILayerSet.uExtraBase
        If DataAdapter.IsEnglishUnitsUser Then
            Return Math.Round(extraBase, 2)
        Else
            ' Same inch or centimetre display rule as the other thickness helpers.
            Return Math.Round((Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, extraBase) / 10), 1)
        End If

    End Function
    Public Function uExtraAsphault(extraAsphault As Double) As Double Implements ILayerSet.uExtraAsphault
        If DataAdapter.IsEnglishUnitsUser Then
            Return Math.Round(extraAsphault, 2)
        Else
            ' Same inch or centimetre display rule as the other thickness helpers.
            Return Math.Round((Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, extraAsphault) / 10), 1)
        End If
    End Function
    Public Overloads Property uPCCOVModulus As Double
        Get
            Return MyBase.uPCCOVModulus
        End Get
        Set(value As Double)
            'IMPORTANT! english and metric rounding have different comparer scales for English 0 digits but 2 digits for metric. 
            Dim oldvalue = MyBase.uPCCOVModulus

            If DataAdapter.IsEnglishUnitsUser Then
                ' Only the new value is rounded before comparing, and the unrounded value is
                ' stored. An English user moving from 500 to 500.4 compares 500 with 500, so
                ' nothing is written or flagged.
                If oldvalue <> Math.Round(value, 0) Then
                    MyBase.uPCCOVModulus = value
                    SYS_Dirty = True
                End If
            Else
                If oldvalue <> Math.Round(value, 2) Then
                    MyBase.uPCCOVModulus = value
                    SYS_Dirty = True
                End If
            End If

        End Set
    End Property

    Protected Overloads Property uPCCOVFlexStrength As Double
        Get
            Return MyBase.uPCCOVFlexStrength
        End Get
        Set(value As Double)
            'IMPORTANT! english and metric rounding have different comparer scales for English 0 digits but 2 digits for metric. 
            Dim oldvalue = MyBase.uPCCOVFlexStrength

            If DataAdapter.IsEnglishUnitsUser Then
                ' Same rule as uPCCOVModulus: whole units for English users, hundredths otherwise.
                If oldvalue <> Math.Round(value, 0) Then
                    MyBase.uPCCOVFlexStrength = value
                    SYS_Dirty = True
                End If
            Else
                If oldvalue <> Math.Round(value, 2) Then
                    MyBase.uPCCOVFlexStrength = value
                    SYS_Dirty = True
                End If
            End If

        End Set
    End Property

    Protected Overloads Property EvaluationFailureSCI As Double
        Get
            Return MyBase.EvaluationFailureSCI
        End Get
        Set(value As Double)
            Dim oldvalue = MyBase.EvaluationFailureSCI

            ' Exact comparison with no rounding; any difference is stored and flags the set dirty.
            If oldvalue <> value Then
                MyBase.EvaluationFailureSCI = value
                SYS_Dirty = True
            End If
        End Set
    End Property

    Public Property FiveDayMeanValue As Double Implements ILayerSet.FiveDayMeanValue
        Get
            Return DoubleValue("Mean5Day", "FiveDayMeanValue")
        End Get
        Set(value As Double)
            ' Stored without a change check and without flagging dirty; only uFiveDayMeanValue
            ' flags the set.
            DoubleValue("Mean5Day", "FiveDayMeanValue") = value
        End Set
    End Property
    Public Property uFiveDayMeanValue As Double Implements ILayerSet.uFiveDayMeanValue
        Get
            Return uFarenheight2Celsius("Mean5Day", "uFiveDayMeanValue")
        End Get
        Set(value As Double)
            If uFarenheight2Celsius("Mean5Day", "uFiveDayMeanValue") = value Then Exit Property
            uFarenheight2Celsius("Mean5Day", "uFiveDayMeanValue") = value
            SYS_Dirty = True
        End Set
    End Property
    Public Property engFiveDayMeanValue As Double Implements ILayerSet.engFiveDayMeanValue
        Get
            Return engFarenheight2Celsius("Mean5Day", "engFiveDayMeanValue")
        End Get
        Set(value As Double)
            ' Like FiveDayMeanValue, writes without flagging the set dirty.
            engFarenheight2Celsius("Mean5Day", "engFiveDayMeanValue") = value
        End Set
    End Property
    Public Property UseAverageETemp As Boolean Implements ILayerSet.UseAverageETemp
        Get
            Return BooleanValue("UseAverageETemp", "UseAverageETemp")
        End Get
        Set(ByVal value As Boolean)
            ' Stored without a change check and without flagging dirty.
            BooleanValue("UseAverageETemp", "UseAverageETemp") = value
        End Set
    End Property
    Private Property SYS_RMSELimits As String
        Get
            Return StringValue("SYS_RMSELimits", "SYS_RMSELimits")
        End Get
        Set(ByVal value As String)
            If StringValue("SYS_RMSELimits", "SYS_RMSELimits") = value Then Exit Property
            StringValue("SYS_RMSELimits", "SYS_RMSELimits") = value
            SYS_Dirty = True
        End Set
    End Property
    Public Property BackCalcCurrentLimits As IHaveLayerSetProperties.BackCalcLimits Implements ILayerSet.BackCalcCurrentLimits
        Get
            ' An empty per-set value falls back to the project's limits, and any unrecognized
            ' string reads as BasinOrModuli.
            Dim RMSELimitsString As String = StringValue("SYS_RMSELimits", "BackCalcCurrentLimits")

            If RMSELimitsString = "" Then RMSELimitsString = Owner.ProjectProperties.SYS_RMSELimits

            Select Case RMSELimitsString
                Case "1|0|0"
                    Return IHaveLayerSetProperties.BackCalcLimits.Basin
                Case "1|1|0"
                    Return IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli
                Case "1|1|1"
                    Return IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
                Case Else
                    Return IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
            End Select
        End Get
        Set(ByVal value As IHaveLayerSetProperties.BackCalcLimits)
            ' An enum value not handled below stores an empty string, which reads back as the
            ' project default.
            Dim newvalue As String = ""
            '            1|0|0  =  only the deflection basin error limit 
            '            1|1|0  =  both the deflection basin and the modulus error limits 
            '            1|1|1  =  either the deflection basin or the modulus error limit 

            Select Case value
                Case IHaveLayerSetProperties.BackCalcLimits.Basin
                    newvalue = "1|0|0"
                Case IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli
                    newvalue = "1|1|0"
                Case IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
                    newvalue = "1|1|1"
            End Select

            ' Setting the current limits does not flag the set dirty.
            StringValue("SYS_RMSELimits", "BackCalcCurrentLimits") = newvalue

        End Set
    End Property
    Public ReadOnly Property BackCalcCurrentUseYULEA As Boolean Implements ILayerSet.BackCalcCurrentUseYULEA
        Get
            ' True only when the layered-elastic option is the YULEA method.
            Return UID_LECalculationOption = StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod
        End Get
    End Property

    Public Property BackCalcCurrentUseRMSE As Boolean Implements ILayerSet.BackCalcCurrentUseRMSE
        Get
            ' The stored RMSE flag counts only under YULEA; with any other method this reads False
            ' whatever is stored.
            Return BackCalcCurrentUseYULEA And BooleanValue("SYS_UseRMSE", "BackCalcCurrentUseRMSE")
        End Get
        Set(ByVal value As Boolean)
            BooleanValue("SYS_UseRMSE", "BackCalcCurrentUseRMSE") = value
        End Set
    End Property

    ''' <summary>
    ''' RMSE limits used by the previous back calculation
    ''' </summary>
    Public Property BackCalcPreviousLimits As IHaveLayerSetProperties.BackCalcLimits Implements ILayerSet.BackCalcPreviousLimits
        Get
            ' Empty or unrecognized history falls back to the current limits, so a set never
            ' back-calculated reports its current settings.
            Dim myLimit As String = StringValue("SYS_HistoryRMSELimits", "BackCalcPreviousLimits")
            Select Case myLimit
                Case "1|0|0"
                    Return IHaveLayerSetProperties.BackCalcLimits.Basin
                Case "1|1|0"
                    Return IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli
                Case "1|1|1"
                    Return IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
                Case Else
                    Return BackCalcCurrentLimits
            End Select

        End Get
        Set(ByVal value As IHaveLayerSetProperties.BackCalcLimits)
            Dim newvalue As String = ""
            Select Case value
                Case IHaveLayerSetProperties.BackCalcLimits.Basin
                    newvalue = "1|0|0"
                Case IHaveLayerSetProperties.BackCalcLimits.BasinAndModuli
                    newvalue = "1|1|0"
                Case IHaveLayerSetProperties.BackCalcLimits.BasinOrModuli
                    newvalue = "1|1|1"
            End Select
            StringValue("SYS_HistoryRMSELimits", "BackCalcPreviousLimits") = newvalue

        End Set
    End Property

    Public Property BackCalcPreviousUseYULEA As Boolean Implements ILayerSet.BackCalcPreviousUseYULEA
        Get
            Dim myOption As String
            ' The getter has a side effect: with no history it seeds the history from the current
            ' option and writes it, so later method changes do not alter the reported previous
            ' method.
            myOption = StringValue("UID_HistoryLECalculationOption", "BackCalcPreviousUseYULEA")
            If myOption = "" Then
                myOption = UID_LECalculationOption
                StringValue("UID_HistoryLECalculationOption", "BackCalcPreviousUseYULEA") = myOption
            End If
            Return (myOption = StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod)
        End Get
        Set(ByVal value As Boolean)
            ' Only two options are recorded: True stores YULEA, False stores BELBEVIO5.
            If value Then
                StringValue("UID_HistoryLECalculationOption", "BackCalcPreviousUseYULEA") = StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod
            Else
                StringValue("UID_HistoryLECalculationOption", "BackCalcPreviousUseYULEA") = StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method
            End If
        End Set
    End Property

    Public Property BackCalcPreviousUseRMSE As Boolean Implements ILayerSet.BackCalcPreviousUseRMSE
        Get
            ' As with the current flag, the stored history counts only when the previous method
            ' was YULEA.
            Return BackCalcPreviousUseYULEA And BooleanValue("SYS_HistoryUseRMSE", "BackCalcPreviousUseRMSE")
        End Get
        Set(ByVal value As Boolean)
            BooleanValue("SYS_HistoryUseRMSE", "BackCalcPreviousUseRMSE") = value
        End Set

    End Property
    Public Property BackCalcPreviousBasinError As Double Implements ILayerSet.BackCalcPreviousBasinError
        Get
            Dim hist As Double = DoubleValue("HistoryRMSEDeflectionBasin", "BackCalcPreviousBasinError")
            ' Zero or negative history means none was recorded, so the current target is reported,
            ' which is always at least 1.
            If hist <= 0 Then
                Return RMSEDeflectionBasin
            End If

            Return hist

        End Get
        Set(ByVal value As Double)
            DoubleValue("HistoryRMSEDeflectionBasin", "BackCalcPreviousBasinError") = value
        End Set
    End Property

    Public Property BackCalcPreviousModuliError As Double Implements ILayerSet.BackCalcPreviousModuliError
        Get
            Dim hist As Double = DoubleValue("HistoryRMSEModulusValues", "BackCalcPreviousModuliError")
            ' Same fallback as the basin error: no recorded history reports the current modulus
            ' target.
            If hist <= 0 Then
                Return RMSEModulusValues
            End If

            Return hist
        End Get
        Set(ByVal value As Double)
            DoubleValue("HistoryRMSEModulusValues", "BackCalcPreviousModuliError") = value
        End Set
    End Property

    Public Property BackCalcPreviousIterations As Integer Implements ILayerSet.BackCalcPreviousIterations
        Get
            Dim hist As Integer = IntegerValue("HistoryMaxIterationsIn", "BackCalcPreviousIterations")
            ' No recorded iteration count reports the current maximum, which is at least 1.
            If hist <= 0 Then
                Return MaxIterationsIn
            End If

            Return hist
        End Get
        Set(value As Integer)
            IntegerValue("HistoryMaxIterationsIn", "BackCalcPreviousIterations") = value
        End Set
    End Property
    Public Property SYS_CalculationResultInformation As String Implements ILayerSet.SYS_CalculationResultInformation
        Get
            Return StringValue("SYS_CalculationResultInformation", "SYS_CalculationResultInformation")
        End Get
        Set(value As String)
            StringValue("SYS_CalculationResultInformation", "SYS_CalculationResultInformation") = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for CalculationResultInformationMessage_DataSet
    ''' </summary>
    Private mCalculationResultInformationDS As DataSet = Nothing
    ''' <summary>
    ''' Dataset containing calculation result information messages for the current layerset
    ''' </summary>
    Private Property calculationResultInformationDS As DataSet
        Get
            ' Built once from the stored text. An empty string gives a fresh table with Type and
            ' Message columns, and anything else is parsed as the XML that saveCalculationResultDS
            ' wrote. Later reads reuse the cached DataSet.
            If mCalculationResultInformationDS Is Nothing Then
                mCalculationResultInformationDS = New DataSet
                Dim ds As DataSet = mCalculationResultInformationDS

                Select Case SYS_CalculationResultInformation
                    Case Is = ""
                        ' Add table for calculation result information messages
                        With ds.Tables.Add("Calculation Result Information")
                            .Columns.Add("Type", GetType(String))
                            .Columns.Add("Message", GetType(String))
                        End With
                    Case Else
                        ' Load the stored result
                        Using Reader = New IO.StringReader(SYS_CalculationResultInformation)
                            ds.ReadXml(Reader)
                        End Using
                End Select
            End If
            Return mCalculationResultInformationDS
        End Get
        Set(value As DataSet)
            mCalculationResultInformationDS = value
            If mCalculationResultInformationDS Is Nothing Then
                SYS_CalculationResultInformation = ""
            Else
                saveCalculationResultDS()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Serializes the cached DataSet as XML into the persisted string; requires the cache to be
    ''' non-null.
    ''' </summary>
    Private Sub saveCalculationResultDS()
        '   persist the result data set
        Using Writer = New IO.StringWriter
            mCalculationResultInformationDS.WriteXml(Writer)
            SYS_CalculationResultInformation = Writer.ToString
        End Using
    End Sub

    Protected Sub CalculationResultInformation_Clear() Implements IHaveLayerSetProperties.CalculationResultInformation_Clear
        ' Goes through the setter, so both the cache and the stored text are cleared.
        calculationResultInformationDS = Nothing
    End Sub
    Protected ReadOnly Property CalculationResultInformationMessage_Count() As Integer Implements IHaveLayerSetProperties.CalculationResultInformationMessage_Count
        Get
            ' Messages are always in the first table, the only one built or written here.
            Return calculationResultInformationDS.Tables(0).Rows.Count
        End Get
    End Property
    ''' <summary>
    ''' Appends one message and stores the whole DataSet again right away, so the persisted text
    ''' never lags behind the cache. AcceptChanges keeps the row from being reported as pending.
    ''' </summary>
    Protected Sub CalculationResultInformationMessage_Add(messageType As String, messageValue As String) Implements IHaveLayerSetProperties.CalculationResultInformationMessage_Add
        Dim table As DataTable = calculationResultInformationDS.Tables(0)
        Dim row = table.NewRow
        row("Type") = messageType
        row("Message") = messageValue
        table.Rows.Add(row)
        table.AcceptChanges()

        saveCalculationResultDS()
    End Sub

    Public ReadOnly Property CalculationResultInformationMessage_DataSet As DataSet Implements ILayerSet.CalculationResultInformationMessage_DataSet
        Get
            Return calculationResultInformationDS
        End Get
    End Property

    ''' <summary>
    ''' minimum value is always 1
    ''' </summary>
    Public Property RMSEModulusValues As Double Implements ILayerSet.RMSEModulusValues
        Get
            ' Reads are floored at 1: a stored 0 or 0.5 reads as 1, but the setter stores whatever
            ' it is given.
            Return Math.Max(1, DoubleValue("RMSEModulusValues", "RMSEModulusValues"))
        End Get
        Set(ByVal value As Double)
            If DoubleValue("RMSEModulusValues", "RMSEModulusValues") = value Then Exit Property
            DoubleValue("RMSEModulusValues", "RMSEModulusValues") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' DEFAULT Root-Mean-Square Epsilon for Deflection Basin Compare must be greater than zero
    ''' </summary>
    Public Property RMSEDeflectionBasin As Double Implements ILayerSet.RMSEDeflectionBasin
        Get
            ' Reads are floored at 1, the same as the modulus target.
            Return Math.Max(1, DoubleValue("RMSEDeflectionBasin", "RMSEDeflectionBasin"))
        End Get
        Set(ByVal value As Double)
            If DoubleValue("RMSEDeflectionBasin", "RMSEDeflectionBasin") = value Then Exit Property
            DoubleValue("RMSEDeflectionBasin", "RMSEDeflectionBasin") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' DEFAULT Maximum Allowable Iterations must be an integer value greater than or equal to 1
    ''' </summary>
    Public Property MaxIterationsIn As Integer Implements ILayerSet.MaxIterationsIn
        Get
            ' An unset or zero count reads as 1 iteration.
            Return Math.Max(1, IntegerValue("MaxIterationsIn", "MaxIterationsIn"))
        End Get
        Set(ByVal value As Integer)
            If IntegerValue("MaxIterationsIn", "MaxIterationsIn") = value Then Exit Property
            IntegerValue("MaxIterationsIn", "MaxIterationsIn") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' Unique identifer of the modulus reduction method option used in the back-calculation of modulus values.
    ''' </summary>
    ''' <remarks>  The default is Use Modulus Reduction Factors</remarks>
    Public Overridable Property UID_ThawModulusReductionMethod As String Implements ILayerSet.UID_ThawModulusReductionMethod
        Get
            ' The getter writes and saves the default on first read, so an empty value never
            ' persists past one access.
            Dim value = StringValue("UID_ThawModulusReductionMethod", "UID_ThawModulusReductionMethod")
            If value = "" Then
                value = StaticLibraryTypes.EMModulusReductionMethodOptions.UniqueIDs.UseModulusReductionFactors
                StringValue("UID_ThawModulusReductionMethod", "UID_ThawModulusReductionMethod") = value
                SaveChanges()
            End If
            Return value
        End Get
        Set(ByVal value As String)
            StringValue("UID_ThawModulusReductionMethod", "UID_ThawModulusReductionMethod") = value
        End Set
    End Property

    ''' <summary>
    ''' Load transfer from PCC slabs in percent.  
    ''' </summary>
    Public Property LoadTransfer As Double Implements ILayerSet.LoadTransfer
        Get
            Return DoubleValue("LoadTransfer", "LoadTransfer")
        End Get
        Set(ByVal value As Double)
            'conditional dirty flag rounding off to the 1st decimal
            If Math.Round(DoubleValue("LoadTransfer", "LoadTransfer"), 1) = Math.Round(value, 1) Then Exit Property

            DoubleValue("LoadTransfer", "LoadTransfer") = value
            SYS_Dirty = True
        End Set

    End Property
    Public ReadOnly Property uLoadTransfer As Double Implements ILayerSet.uLoadTransfer
        Get
            ' Display value rounded to one decimal.
            Return Math.Round(LoadTransfer, 1)
        End Get
    End Property
    Public Function JointDeflectionRatioFromLoadTransfer(InPercentLoadTransfer As Double) As Double Implements ILayerSet.JointDeflectionRatioFromLoadTransfer
        Return WelleRia.pcFORTRAN.RTNs.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(InPercentLoadTransfer)
    End Function

#Region "ILayerSet Implementation"

    ''' <summary>
    ''' Reference to the Evaluation object that relates to the current layerset.
    ''' </summary>
    Public ReadOnly Property Evaluation As IAmAnEvaluation Implements ILayerSet.Evaluation
        Get
            ' The owner is the evaluation; FDR, inspection date and project properties are all
            ' reached through it.
            Return Owner
        End Get
    End Property

    ''' <summary>
    ''' The section record and the inspection date are those of the owning evaluation.
    ''' </summary>
    Public ReadOnly Property FDR As IFeatureDataRecord Implements IHaveAnFDR.FDR
        Get
            Return Owner.FDR
        End Get
    End Property

    Public ReadOnly Property InspectionDateToUse As Date Implements IHaveAnInspectionDate.InspectionDateToUse
        Get
            Return Owner.InspectionDateToUse
        End Get
    End Property


    ''' <summary>
    ''' Get or set the layerset modulus in English units
    ''' </summary>
    Private Overloads Property engModulus As Double Implements IHaveModulus.engModulus
        Get
            Return MyBase.engModulusValue
        End Get
        Set(ByVal value As Double)
            'IMPORTANT! english and metric rounding have different comparer scales for English 0 digits but 2 digits for metric.
            Dim oldvalue = MyBase.engModulusValue
            'the layerset is made dirty only if there is a real change
            If DataAdapter.IsEnglishUnitsUser Then
                If Math.Round(oldvalue, 0) <> Math.Round(value, 0) Then
                    MyBase.engModulusValue = value
                    SYS_Dirty = True
                End If
            Else
                If Math.Round(oldvalue, 2) <> Math.Round(value, 2) Then
                    MyBase.engModulusValue = value
                    SYS_Dirty = True
                End If
            End If


        End Set
    End Property
    ''' <summary>
    ''' Get or set the layer modulus unit presented to user
    ''' </summary>
    Private Overloads Property uModulus As Double Implements IHaveModulus.uModulus
        Get
            Return MyBase.uModulusValue
        End Get
        Set(ByVal value As Double)
            'IMPORTANT! english and metric rounding have different comparer scales for English 0 digits but 2 digits for metric. 
            value = Math.Abs(value)
            Dim oldvalue = MyBase.uModulusValue
            'the layerset is made dirty only if there is a real change
            If DataAdapter.IsEnglishUnitsUser Then
                If oldvalue <> Math.Round(value, 0) Then
                    MyBase.uModulusValue = value
                    SYS_Dirty = True
                End If
            Else
                If oldvalue <> Math.Round(value, 2) Then
                    MyBase.uModulusValue = value
                    SYS_Dirty = True
                End If
            End If

        End Set
    End Property
    ''' <summary>
    ''' Get or set the layerset modulus
    ''' </summary>
    Private Overloads Property Modulus As Double Implements IHaveModulus.Modulus
        Get
            Return MyBase.ModulusValue
        End Get
        Set(ByVal value As Double)
            'IMPORTANT! english and metric rounding have different comparer scales for English 0 digits but 2 digits for metric.
            Dim oldvalue = MyBase.ModulusValue
            'the layerset is made dirty only if there is a real change
            If DataAdapter.IsEnglishUnitsUser Then
                ' Compared like engModulus: both sides rounded to the unit-dependent precision
                ' before deciding whether to write.
                If Math.Round(oldvalue, 0) <> Math.Round(value, 0) Then
                    MyBase.ModulusValue = value
                    SYS_Dirty = True
                End If
            Else
                If Math.Round(oldvalue, 2) <> Math.Round(value, 2) Then
                    MyBase.ModulusValue = value
                    SYS_Dirty = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Month that ends the thaw weakened season
    ''' </summary>

    Public Overloads Property ThawSeasonEndMonth As Integer Implements ILayerSet.ThawSeasonEndMonth
        Get
            Return MyBase.ThawSeasonEndMonth
        End Get
        Set(value As Integer)

            ' Any different month is stored and flags the set dirty.
            If MyBase.ThawSeasonEndMonth <> value Then
                MyBase.ThawSeasonEndMonth = value
                SYS_Dirty = True
            End If
        End Set
    End Property
    Public Overloads Property ThawSeasonStartMonth As Integer Implements ILayerSet.ThawSeasonStartMonth
        Get
            Return MyBase.ThawSeasonStartMonth
        End Get
        Set(value As Integer)

            If MyBase.ThawSeasonStartMonth <> value Then
                MyBase.ThawSeasonStartMonth = value
                SYS_Dirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unique identifer  of the state or province. Used as the source of frost data.
    ''' </summary>
    Public Overloads Property UID_FrostStateOrCountry As String Implements IHaveFrostData.UID_FrostStateOrCountry
        Get
            Return MyBase.UID_FrostStateOrCountry
        End Get
        Set(value As String)
            ' An identical identifier is ignored; any change flags the set dirty.
            If MyBase.UID_FrostStateOrCountry = value Then Exit Property
            MyBase.UID_FrostStateOrCountry = value
            SYS_Dirty = True
        End Set
    End Property
    ''' <summary>
    ''' Unique identifier for the weather station used as the source of frost data.
    ''' </summary>
    Public Overloads Property UID_FrostWeatherStation As String Implements IHaveFrostData.UID_FrostWeatherStation
        Get
            Return MyBase.UID_FrostWeatherStation
        End Get
        Set(value As String)
            If MyBase.UID_FrostWeatherStation = value Then Exit Property
            MyBase.UID_FrostWeatherStation = value
            ' The new station and the current state or country are handed to the shared frost
            ' cache along with the climate frost data, before the set is flagged dirty.
            FrostCacheShared(UID_FrostStateOrCountry, value, Climate.Frost)
            SYS_Dirty = True
        End Set
    End Property
    Public Overloads Overrides Property UserDefinedDepthOfFrost As Boolean Implements IHaveFrostData.UserDefinedDepthOfFrost
        Get

            Return MyBase.UserDefinedDepthOfFrost
        End Get
        Set(value As Boolean)
            ' Unchanged values are ignored; a real change flags the set dirty.
            If MyBase.UserDefinedDepthOfFrost = value Then Exit Property

            MyBase.UserDefinedDepthOfFrost = value
            SYS_Dirty = True
        End Set
    End Property

    Public Overloads Property UserDefinedThawWeakenedSeason As Boolean Implements IHaveFrostData.UserDefinedThawWeakenedSeason
        Get

            Return MyBase.UserDefinedThawWeakenedSeason
        End Get
        Set(value As Boolean)
            If MyBase.UserDefinedThawWeakenedSeason = value Then Exit Property

            MyBase.UserDefinedThawWeakenedSeason = value
            SYS_Dirty = True
        End Set
    End Property
    Public Overloads Property uDefaultDepthOfFrost As Double Implements IHaveFrostData.uDefaultDepthOfFrost
        Get
            Return MyBase.uDefaultDepthOfFrost
        End Get
        Set(value As Double)
            'english and metric rounding have different comparer scales: 2 digits for English but 0 digits for metric. 
            Dim oldvalue = MyBase.uDefaultDepthOfFrost

            If DataAdapter.IsEnglishUnitsUser Then
                ' Only the new value is rounded before comparing; the unrounded value is stored.
                If oldvalue <> Math.Round(value, 2) Then
                    MyBase.uDefaultDepthOfFrost = value
                    SYS_Dirty = True
                End If
            Else
                If oldvalue <> Math.Round(value, 0) Then
                    MyBase.uDefaultDepthOfFrost = value
                    SYS_Dirty = True
                End If
            End If

        End Set
    End Property
    Public Overloads Property DefaultDepthOfFrost As Double Implements IHaveFrostData.DefaultDepthOfFrost
        Get
            Return MyBase.DefaultDepthOfFrost
        End Get
        Set(value As Double)
            Dim oldvalue = MyBase.DefaultDepthOfFrost
            ' Always written, but flagged dirty only when the whole-number value changes: 12.3 to
            ' 12.4 is stored without flagging.
            MyBase.DefaultDepthOfFrost = value

            If Math.Round(oldvalue, 0) <> Math.Round(value, 0) Then
                SYS_Dirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Finds the controlling vehicle from the layers. Effective k values are refreshed first. For a
    ''' rigid APE set, non-PCC layers are walked top down: while a layer's k is below its effective
    ''' k its own k is kept and the walk continues, otherwise its effective k is taken and the walk
    ''' stops. Layers 100/150 then 200/180 give 180. The natural subgrade then uses that value under
    ''' a rigid surface type, or its CBR otherwise.
    ''' </summary>
    Public Function ControllingResultsFromLayerModel(TP As ITrafficPattern) As OnTheFlyTrafficPatternResults Implements pcToolsCore.IHaveTraffic.ControllingResultsFromLayerModel
        Dim SubgradeValue As Double
        Dim thisvalue As Double = 0.0
        GetEffectiveKValues()
        If IsRigid And EvaluationType = "APE" Then ' since k can change in HMA...
            For Each lyr In OrderedLayers
                If lyr.MaterialType.TypeID <> StaticLibraryTypes.MaterialTypes.TypeIDs.PCC Then
                    ' The comparison uses the stored k values while the chosen value is the
                    ' English-unit one.
                    If lyr.KValue < lyr.EffectiveK Then
                        thisvalue = lyr.engKValue
                    Else
                        thisvalue = lyr.engEffectiveK
                        Exit For
                    End If
                End If
            Next
        End If
        For Each lyr In OrderedLayers

            ' With more than one natural subgrade the lowest wins, since the loop does not stop;
            ' with none SubgradeValue stays 0.
            If lyr.LayerType.IsNaturalSubgrade Then
                If Me.UID_SurfaceType = StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory Then
                    SubgradeValue = thisvalue
                Else
                    SubgradeValue = lyr.CBR
                End If
            End If

        Next
        Return CalculateControllingVehicle(Me, TP, SubgradeValue, Me.Vehicles)

    End Function

    Private Sub getOnTheFlyResults(pattern As ITrafficPattern, ByRef controllingVehicleUID As String,
                                   ByRef engControllingVehicleLoad As Double, ByRef equivalentPasses As Double)
        ' Adapts the layer-model result to the ByRef outputs, converting the load from kilograms
        ' to pounds.
        Dim Results = ControllingResultsFromLayerModel(pattern)
        controllingVehicleUID = Results.UID_VehicleId
        engControllingVehicleLoad = SMS04AddIn.ORMapping.Units.Measurements.Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, Results.Load)
        equivalentPasses = Results.EquivalentPasses
    End Sub

    ''' <summary>
    ''' Populates the output parameters vehicle UID, controlling vehicle load and equivalent passes with the relevant vehicle info based on layerset user's controlling traffic setting
    ''' </summary>
    ''' <param name="pattern">traffic pattern</param>
    ''' <param name="controllingVehicleUID">controlling vehicle UID</param>
    ''' <param name="engControllingVehicleLoad">controlling vehicle gross weight</param>
    ''' <param name="equivalentPasses">equivalent passes by controlling vehicle</param>
    Public Sub GetControllingVehicleForEvaluation(pattern As ITrafficPattern, ByRef controllingVehicleUID As String,
                                  ByRef engControllingVehicleLoad As Double, ByRef equivalentPasses As Double) Implements pcToolsCore.IHaveTraffic.GetControllingVehicleForEvaluation
        '== == == == == == == == == == == == 
        'The coding convention is this:

        'UID_TrafficItem only has meaning when UID_TrafficMode is "calculate controlling".It is set by the calculate 
        'of a pattern, when mode is set to "choose controlling". It only has a meaning in that case.

        'UID_Vehicle is used to initialize the drop downs when mode is set to "use default from pattern", and it is 
        'selected by the default when a new item is added to the pattern. It has no meaning if the mode is other than 
        'use default from pattern, other than to be initialized to the default vehicle for the pattern.

        'In the mode when "choose controlling" is selected, a vehicle is chosen from the traffic item entries in the 
        'traffic pattern, and only the vehicle properties are stored (UID_Vehicle and engLoad). In that mode the user 
        'chooses any vehicle to be controlling, not necessarily something requiring calculation.

        'In the mode when "calculate controlling" is selected, no vehicle is chosen by the user. Instead, layers 
        'information is used to calculate a controlling vehicle.

        '== == == == == == == == == == == == == 
        ' If a specific traffic pattern controlling item is identified, use it's vehicle in any case,
        ' otherwise, use the layerset's controlling vehicle.

        Select Case UID_TrafficMode

            ' If several items match, the last one wins; if none matches, the caller's vehicle and
            ' load are left as passed in. Equivalent passes always come from the pattern.
            Case "0 - UseDefaultFromPattern"
                ' A TP controlling identifier is found and set based on that entry's vehicle

                For Each item In pattern.TrafficCollection.Members()
                    If item.UID_TRFCUniqueID = pattern.UID_TPControllingTraffic Then
                        controllingVehicleUID = item.UID_Vehicle
                        engControllingVehicleLoad = item.engLoad
                    End If
                Next
                equivalentPasses = pattern.EquivalentPasses
                Return
            ' The controlling vehicle, load and passes are all computed from the layer model.
            Case "1 - CalculateControlling"
                getOnTheFlyResults(pattern, controllingVehicleUID, engControllingVehicleLoad, equivalentPasses)
            ' For a mode string matching none of these cases, all outputs are left as the caller
            ' passed them.
            Case "2 - ChooseControlling"
                ' Then, directly use the controlling vehicle from the layerset even if it is not in
                ' the traffic table.  The UID_ControllingVehicle may not be set if the traffic pattern
                ' was empty when they came to the forms. In that case, perform the calculation and use
                ' its controlling vehicle.
                Dim VehicleinPattern As Boolean = False
                ' The stored vehicle is reported even if the pattern lookup below fails, until the
                ' fallback replaces it.
                controllingVehicleUID = UID_ControllingVehicle
                For Each item In pattern.TrafficCollection.Members()
                    If item.UID_Vehicle = UID_ControllingVehicle Then
                        VehicleinPattern = True
                        engControllingVehicleLoad = item.engLoad
                        ' For this one traffic area code the item's Passes_D is used; every other
                        ' area uses total passes. The last matching item wins.
                        If pattern.UID_TPTrafficArea = "3-D-RnwyEdgesOverruns" Then
                            equivalentPasses = item.Passes_D
                        Else
                            equivalentPasses = item.TotalPasses
                        End If
                    End If
                Next
                ' Records a warning in the set's calculation messages, which are stored at once,
                ' then falls back to the layer-model result.
                If VehicleinPattern = False Then
                    ' Notify user and calculate the controlling vehicle from the layer model
                    CalculationResultInformationMessage_Add("Warning", "The controlling vehicle selected was not found in the traffic pattern; the controlling vehicle based on the layer model was used")
                    getOnTheFlyResults(pattern, controllingVehicleUID, engControllingVehicleLoad, equivalentPasses)

                End If
                Return

        End Select
    End Sub

    ''' <summary>
    ''' Each call adds 80 divided by the entry count to the running percentage: 4 entries add 20
    ''' each, ending 80 points higher. The count must be positive, since dividing by 0 gives
    ''' infinity and the integer conversion then throws. The load is shown in pounds or kilograms by
    ''' preference.
    ''' </summary>
    Public Sub Percentprogress(ByRef PercentProgress As Double, numberEntires As Integer, vehicleName As String, engLoad As Double, passes As Double, Progress As IProgress(Of Tuple(Of String, Integer))) Implements pcToolsCore.IHaveTraffic.Percentprogress
        PercentProgress += 80 / numberEntires
        Dim vehicleload As Double
        If DataAdapter.IsEnglishUnitsUser Then
            vehicleload = engLoad
        Else
            vehicleload = SMS04AddIn.ORMapping.Units.Measurements.Mass.Convert(pcMassUnits.PoundAvoirdupois, pcMassUnits.Kilogram, engLoad)
        End If


        Progress?.Report(New Tuple(Of String, Integer)($"Calculating for {vehicleName} ({vehicleload}, {passes})", CInt(PercentProgress)))
    End Sub

    ''' <summary>
    '''  Get the collection of layers explicitly ordered by the value of their LayerPosition property
    ''' </summary>
    Public ReadOnly Property OrderedLayers As IEnumerable(Of ILayer) Implements ILayerSet.OrderedLayers
        Get
            ' Delegates to the derived set, so order and contents are whatever OrderedLayerMembers
            ' provides.
            Return OrderedLayerMembers()
        End Get
    End Property

    Public Property UID_TrafficMode As String Implements ILayerSet.UID_TrafficMode
        Get
            ' Holds one of the three mode strings GetControllingVehicleForEvaluation switches on.
            Return StringValue("UID_TrafficMode", "UID_TrafficMode")
        End Get
        Set(value As String)
            If StringValue("UID_TrafficMode", "UID_TrafficMode") = value Then Exit Property
            StringValue("UID_TrafficMode", "UID_TrafficMode") = value
            SYS_Dirty = True
        End Set
    End Property
    Public Overridable Property UID_ControllingVehicle As String Implements ILayerSet.UID_ControllingVehicle
        Get
            Return StringValue("UID_ControllingVehicle", "UID_ControllingVehicle")
        End Get
        Set(value As String)
            If StringValue("UID_ControllingVehicle", "UID_ControllingVehicle") = value Then Exit Property
            StringValue("UID_ControllingVehicle", "UID_ControllingVehicle") = value
            SYS_Dirty = True
        End Set
    End Property
    Public Property FailureSCI As Double Implements ILayerSet.FailureSCI
        Get
            Return DoubleValue("FailureSCI", "FailureSCI")
        End Get
        Set(ByVal value As Double)
            'conditional dirty flag rounding 1 decimal due to adjustbox tick-tricks
            If Math.Round(DoubleValue("FailureSCI", "FailureSCI"), 1) = Math.Round(value, 1) Then Exit Property

            DoubleValue("FailureSCI", "FailureSCI") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' Uses the lowest IsSubgrade layer, and Last throws when there is none. Rigid sets pass code 1
    ''' with the English k value; others pass code 0 with CBR. The owner maps the pair to a category
    ''' index, which is turned into an identifier.
    ''' </summary>
    Public ReadOnly Property UID_SubgradeCategoryForTrafficForm As String Implements ILayerSet.UID_SubgradeCategoryForTrafficForm
        Get
            'the subgrade values are taken from the layers of this layerset
            Dim lastLayer = OrderedLayers.Where(Function(l) l.IsSubgrade()).Last
            Dim SubgradeCategoryCode As Integer
            Dim SubgradeValue As Double
            If IsRigid Then
                SubgradeCategoryCode = 1
                SubgradeValue = lastLayer.engKValue
            Else
                SubgradeCategoryCode = 0
                SubgradeValue = lastLayer.CBR
            End If
            Return StaticLibraryTypes.EMSubgradeCategoryTypes.Id(Owner.GetStandardSubgradeStrengthCategory(SubgradeCategoryCode, SubgradeValue))
        End Get
    End Property


    Public Property UID_TrafficPattern As String Implements ILayerSet.UID_TrafficPattern
        Get
            Return StringValue("UID_TrafficPattern", "UID_TrafficPattern")
        End Get
        Set(value As String)
            If StringValue("UID_TrafficPattern", "UID_TrafficPattern") = value Then Exit Property
            StringValue("UID_TrafficPattern", "UID_TrafficPattern") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property UID_CBRCalculationOption As String Implements ILayerSet.UID_CBRCalculationOption
        Get
            ' An empty option is seeded from the legacy UseAlpha flag (Alpha if set, Hybrid
            ' otherwise) and saved on first read.
            Dim PreferredOption = StringValue("UID_CBRCalculationOption", "UID_CBRCalculationOption")
            If PreferredOption = "" Then

                If BooleanValue("UseAlpha", "UID_CBRCalculationOption") Then
                    PreferredOption = StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs.AlphaCriteria
                Else
                    PreferredOption = StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs.HybridCriteria
                End If
                StringValue("UID_CBRCalculationOption", "UID_CBRCalculationOption") = PreferredOption
                SaveChanges()

            End If
            Return PreferredOption
        End Get
        Set(value As String)
            ' Always flags the set dirty, even when the value is unchanged.
            StringValue("UID_CBRCalculationOption", "UID_CBRCalculationOption") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property UID_KCalculationOption As String Implements ILayerSet.UID_KCalculationOption
        Get
            'PCASE7 is the default
            Dim PreferredOption = StringValue("UID_KCalculationOption", "UID_KCalculationOption")
            ' An empty option defaults to the PCASE7 method and is saved on first read.
            If PreferredOption = "" Then
                PreferredOption = StaticLibraryTypes.EMKCalculationOptions.UniqueIDs.PCASE7Default
                StringValue("UID_KCalculationOption", "UID_KCalculationOption") = PreferredOption
                SaveChanges()
            End If
            Return PreferredOption
        End Get
        Set(value As String)
            StringValue("UID_KCalculationOption", "UID_KCalculationOption") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property UID_LECalculationOption As String Implements ILayerSet.UID_LECalculationOption
        Get
            Dim PreferredOption = StringValue("UID_LECalculationOption", "UID_LECalculationOption")
            ' An empty option defaults to YULEA and is saved on first read, which also makes
            ' BackCalcCurrentUseYULEA True.
            If PreferredOption = "" Then
                PreferredOption = StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.YULEAMethod
                StringValue("UID_LECalculationOption", "UID_LECalculationOption") = PreferredOption
                SaveChanges()
            End If
            Return PreferredOption
        End Get
        Set(value As String)
            If StringValue("UID_LECalculationOption", "UID_LECalculationOption") = value Then Exit Property
            StringValue("UID_LECalculationOption", "UID_LECalculationOption") = value
            ' The hook runs after the new value is stored and before the set is flagged dirty.
            OnLECalculationOptionChanged()
            SYS_Dirty = True
        End Set
    End Property
    ''' <summary>
    ''' Empty by default; derived sets override it to react when the layered-elastic method changes.
    ''' </summary>
    Protected Overridable Sub OnLECalculationOptionChanged()
    End Sub

    Public Property UID_VehicleCalculationOption As String Implements ILayerSet.UID_VehicleCalculationOption
        Get
            Dim PreferredOption = StringValue("UID_VehicleCalculationOption", "UID_VehicleCalculationOption")
            ' An empty option defaults to constant tire contact pressure and is saved on first
            ' read.
            If PreferredOption = "" Then
                PreferredOption = StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactPressure
                StringValue("UID_VehicleCalculationOption", "UID_VehicleCalculationOption") = PreferredOption
                SaveChanges()
            End If
            Return PreferredOption
        End Get
        Set(value As String)
            StringValue("UID_VehicleCalculationOption", "UID_VehicleCalculationOption") = value
            SYS_Dirty = True
        End Set
    End Property

    Public Property UID_ControllingLayer As String Implements ILayerSet.UID_ControllingLayer
        Get
            Return StringValue("UID_ControllingLayer", "UID_ControllingLayer")
        End Get
        Set(value As String)
            ' Stored without a change check and without flagging the set dirty.
            StringValue("UID_ControllingLayer", "UID_ControllingLayer") = value
        End Set
    End Property

    ' Controlling layer for the thaw weakened season, stored at the layerset level.
    Public Property UID_FrostControllingLayer As String Implements ILayerSet.UID_FrostControllingLayer
        Get
            Return StringValue("UID_FrostControllingLayer", "UID_FrostControllingLayer")
        End Get
        Set(value As String)
            ' Stored without a change check and without flagging the set dirty.
            StringValue("UID_FrostControllingLayer", "UID_FrostControllingLayer") = value
        End Set
    End Property

    ''' <summary>
    ''' Commences the calculation for flexible and rigid pavement evaluation
    ''' </summary>
    ''' <param name="Progress"></param>
    ''' <param name="ErrorLoggingKey"></param>
    Public Sub Calculate(pattern As ITrafficPattern, progress As IProgress(Of Tuple(Of String, Integer)), ErrorLoggingKey As Object) Implements ILayerSet.Calculate
        ' Only a calculation that finishes clears SYS_Dirty; after an exception, logged for the
        ' user, the set stays dirty.
        Try
            Dim Vehicles = Me.Vehicles
            PatternCalculation(Vehicles, Me, pattern, progress)
            SYS_Dirty = False
        Catch ex As Exception
            SMS.LogErrorToUser("Evaluation Calculation ", ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected ReadOnly Property IsRigid As Boolean Implements IHaveSurfaceCategory.IsRigid
        Get
            ' Rigid means the stored surface category equals the rigid identifier, regardless of
            ' what the layers are.
            Return UID_SurfaceTypeCategory = StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
        End Get

    End Property


    Protected ReadOnly Property BasicStructureType As StaticLibraryTypes.PavementStructureType.IDs Implements IHaveSurfaceCategory.BasicStructureType
        Get
            ' Rigid is checked first, then flexible; anything else, including an empty category,
            ' counts as unsurfaced.
            If IsRigid Then Return StaticLibraryTypes.PavementStructureType.IDs.Rigid
            If IsFlexible Then Return StaticLibraryTypes.PavementStructureType.IDs.Flexible
            Return StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced
        End Get
    End Property
    ''' <summary>
    ''' Set the surface category and take care of dependent actions (refresh of layers)
    ''' </summary>
    Private Sub setSurfaceCategoryUID(newValue As String)
        ' Unchanged categories skip both the layer cascade and the rules refresh.
        If UID_SurfaceTypeCategory = newValue Then Exit Sub

        UID_SurfaceTypeCategory = newValue
        ' Runs after the category setter has already changed the layers, so the rules see the
        ' final stack.
        LimitUserActions()
    End Sub
    Protected Sub SetFlexible() Implements IHaveSurfaceCategory.SetFlexible
        setSurfaceCategoryUID(StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory)
    End Sub

    Protected Sub SetRigid() Implements IHaveSurfaceCategory.SetRigid
        setSurfaceCategoryUID(StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory)
    End Sub

    Protected Sub SetUnsurfaced() Implements IHaveSurfaceCategory.SetUnSurfaced
        setSurfaceCategoryUID(StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory)
    End Sub

    Protected ReadOnly Property IsFlexible As Boolean Implements IHaveSurfaceCategory.IsFlexible
        Get
            Return UID_SurfaceTypeCategory = StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
        End Get
    End Property
    Protected ReadOnly Property IsUnsurfaced As Boolean Implements IHaveSurfaceCategory.IsUnsurfaced
        Get
            Return UID_SurfaceTypeCategory = StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
        End Get
    End Property

    ''' <summary>
    ''' Reshapes the stack after a category change; the first assignment, from an empty category,
    ''' changes nothing. Overlays that do not fit are deleted: flexible keeps only ACOV, rigid keeps
    ''' all, unsurfaced keeps none. Unless the top layer already counts as a surface, a matching
    ''' surface layer is kept or a surface layer retyped, non-matching ones are deleted, and a
    ''' default one is added if none remains. The set is then saved.
    ''' </summary>
    Protected Overridable Sub UpdateLayersBasedOnSurfaceCategoryChange(uidOriginalCategory As String, uidNewCategory As String)
        If Not String.IsNullOrEmpty(uidOriginalCategory) Then

            '-- Delete any overlay layers that do not fit the new category
            Dim layersToDelete As New List(Of ILayer)

            For Each existingLayer In OrderedLayers
                If existingLayer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategoryOverlay.ID Then
                    Select Case uidNewCategory
                        Case StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                            If existingLayer.LayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.ACOV Then layersToDelete.Add(existingLayer)
                        Case StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                            ' no rigid overlays
                        Case StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
                            layersToDelete.Add(existingLayer)
                    End Select
                End If
            Next
            ' Deletion waits until the walk is finished so OrderedLayers is not changed while it
            ' is being enumerated.
            For Each existingLayer In layersToDelete
                DeleteThisLayer(existingLayer)
            Next

            '-- Set the surface layer to the new surface category
            ' Flag indicates the surface is set from either an existing layer or an assumed layer.
            Dim IsSurfaceSet As Boolean = False
            Dim SurfaceLayer = OrderedLayers.FirstOrDefault()
            If SurfaceLayer IsNot Nothing Then
                ' A top layer with category ID 2 or more counts as a surface already in place. So
                ' does an ACOV top layer when switching to flexible.
                IsSurfaceSet = SurfaceLayer.LayerType.Category.CategoryID >= 2
                IsSurfaceSet = IsSurfaceSet Or (SurfaceLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.ACOV AndAlso uidNewCategory = StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory)
            End If

            If IsSurfaceSet = False Then
                If thereAreSurfaceLayersMatchingSurfaceCategory(uidNewCategory) Then
                    ' There is an existing surface layer that matches the new category
                    deleteSurfaceLayersThatDontMatchSurfaceCategory(uidNewCategory)
                Else
                    ' No matching surface layer
                    ' Reuse any surface layer with a different category and update it
                    For Each lyr In OrderedLayers
                        If lyr.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySurface.ID Then
                            lyr.LayerTypeID = defaultSurfaceLayerTypeIDForSurfaceCategory(uidNewCategory)
                            lyr.UID_MaterialType = lyr.LayerType.UID_DefaultMaterialType
                            InitializeNewLayerFromLayerTypeDefaults(lyr, False)
                        End If
                    Next
                End If

                ' Delete any surface layer non matching the new category
                deleteSurfaceLayersThatDontMatchSurfaceCategory(uidNewCategory)
                ' Adds a default surface layer only if, after the retyping and deletions, no
                ' surface layer matches the new category.
                If thereAreSurfaceLayersMatchingSurfaceCategory(uidNewCategory) = False Then
                    ' Add a new surface layer of type default for the surface category
                    Dim NewLayer = AddNewItemLayersetSpecific(defaultSurfaceLayerTypeIDForSurfaceCategory(uidNewCategory))
                    NewLayer.UID_MaterialType = NewLayer.LayerType.UID_DefaultMaterialType
                    InitializeNewLayerFromLayerTypeDefaults(NewLayer, False)
                End If
            End If
            SaveChanges()
        End If
    End Sub
    ''' <summary>
    ''' True when any surface-category layer fits the category. For rigid, a PCCBS layer anywhere
    ''' also counts.
    ''' </summary>
    Private Function thereAreSurfaceLayersMatchingSurfaceCategory(uidSurfaceCategory As String) As Boolean
        For Each lyr In OrderedLayers
            If lyr.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySurface.ID AndAlso
             surfaceLayerMatchesCategory(lyr, uidSurfaceCategory) Then Return True
        Next

        ' PCC is a surface layer for flexible but a subgrade layer for rigid
        If uidSurfaceCategory = StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory Then
            Return OrderedLayers.Where(Function(l) l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS).Count > 0
        End If
        Return False
    End Function
    ''' <summary>
    ''' Flexible accepts only AC, not ACOV. Rigid accepts PCC, PCCP, PCCR and PCCRC. Unsurfaced
    ''' accepts UNS and MAT. An unknown category matches nothing.
    ''' </summary>
    Private Function surfaceLayerMatchesCategory(l As ILayer, uidSurfaceCategory As String) As Boolean
        Select Case uidSurfaceCategory
            Case StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                Return l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.AC
            Case StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                Return (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCC) Or
                       (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCP) Or
                       (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCR) Or
                       (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCRC)
            Case StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
                Return (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.UNS) Or
                       (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.MAT)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Default surface type per category: AC for flexible, PCC for rigid, UNS for unsurfaced,
    ''' UNKNOWN for anything else.
    ''' </summary>
    Private Function defaultSurfaceLayerTypeIDForSurfaceCategory(uidSurfaceCategory As String) As StaticLibraryTypes.LayerTypes.TypeIDs
        Select Case uidSurfaceCategory
            Case StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                Return StaticLibraryTypes.LayerTypes.TypeIDs.AC
            Case StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                Return StaticLibraryTypes.LayerTypes.TypeIDs.PCC
            Case StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
                Return StaticLibraryTypes.LayerTypes.TypeIDs.UNS
            Case Else
                Return StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN
        End Select
    End Function
    ''' <summary>
    ''' Collects first and deletes afterwards so the enumeration is not disturbed; only
    ''' surface-category layers are candidates.
    ''' </summary>
    Private Sub deleteSurfaceLayersThatDontMatchSurfaceCategory(uidSurfaceCategory As String)
        Dim layersToDelete As New List(Of ILayer)
        For Each lyr In OrderedLayers
            If lyr.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySurface.ID AndAlso
             Not surfaceLayerMatchesCategory(lyr, uidSurfaceCategory) Then
                layersToDelete.Add(lyr)
            End If
        Next
        For Each l In layersToDelete
            DeleteThisLayer(l)
        Next
    End Sub
    ''' <summary>
    ''' Unique identifier of the layerset surface type.
    ''' </summary>
    Public Property UID_SurfaceType As String Implements IHaveSurfaceCategory.UID_SurfaceType
        Get
            Return StringValue("UID_SurfaceType", "UID_SurfaceType")
        End Get
        Set(value As String)
            ' Stored without flagging the set dirty or re-checking the layers.
            StringValue("UID_SurfaceType", "UID_SurfaceType") = value
        End Set
    End Property
    Public Overridable Property UID_SurfaceTypeCategory As String Implements IHaveSurfaceCategory.UID_SurfaceTypeCategory
        Get
            Return StringValue("UID_SurfaceTypeCategory", "UID_SurfaceTypeCategory")
        End Get
        Set(value As String)
            ' The new value is stored before the cascade runs, so IsRigid, IsFlexible and new
            ' layers created in the cascade already see the new category.
            Dim oldValue = StringValue("UID_SurfaceTypeCategory", "UID_SurfaceTypeCategory")
            If oldValue <> value Then
                StringValue("UID_SurfaceTypeCategory", "UID_SurfaceTypeCategory") = value
                UpdateLayersBasedOnSurfaceCategoryChange(oldValue, value)
                SYS_Dirty = True
            End If
        End Set
    End Property
    Public WriteOnly Property UID_SurfaceTypeCategoryWithSurfaceChange() As String Implements IHaveSurfaceCategory.UID_SurfaceTypeCategoryWithSurfaceChange
        Set(value As String)
            ' Sets the surface category and updates the layers accordingly
            If value = UID_SurfaceTypeCategory Then Exit Property
            ' Routes to the same setter, so the layer cascade runs exactly as for a direct
            ' assignment.
            UID_SurfaceTypeCategory = value
        End Set
    End Property

    Public Property UID_RigidCriteria As String Implements ILayerSet.UID_RigidCriteria
        Get
            Return StringValue("UID_RigidCriteria", "UID_RigidCriteria")
        End Get
        Set(value As String)
            If StringValue("UID_RigidCriteria", "UID_RigidCriteria") = value Then Exit Property
            StringValue("UID_RigidCriteria", "UID_RigidCriteria") = value
            SYS_Dirty = True
        End Set
    End Property

    ''' <summary>
    ''' Two steps: the AC temperature is estimated from layer thickness, surface temperature and
    ''' five-day mean air temperature. That temperature then gives the modulus at the set's
    ''' back-calculation load frequency.
    ''' </summary>
    Public Function CalculateACModulusBasedOnAverageETemp(ACThickness As Double, PavementSurfaceTemp As Double, FiveDayMeanAirTemperature As Double) As Double Implements ILayerSet.CalculateACModulusBasedOnAverageETemp
        Dim ACTemperature As Double = WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEBACKCALCULATIONACTEMPERATURE(ACThickness, PavementSurfaceTemp, FiveDayMeanAirTemperature)
        Return WelleRia.pcFORTRAN.RTNs.P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(ACTemperature, BCLoadFrequency)
    End Function
    Public Function CalculateACModulusBasedOnAverageETemp(ACThickness As Double, PavementSurfaceTemp As Double) As Double Implements ILayerSet.CalculateACModulusBasedOnAverageETemp
        ' Uses the set's stored five-day mean air temperature in English units.
        Return CalculateACModulusBasedOnAverageETemp(ACThickness, PavementSurfaceTemp, engFiveDayMeanValue)
    End Function

    Public ReadOnly Property GetSelectedBasinCount As Integer Implements ILayerSet.GetSelectedBasinCount
        Get
            'get all NDTs associated with this layerset
            Dim SQLString = "SELECT Count(LEEP_NDT.UID_LEEPNDT) As CountOfUID_LEEPNDT, LEEP_NDT.UID_LEEPNDTLayerset FROM LEEP_NDT GROUP BY LEEP_NDT.UID_LEEPNDTLayerset "
            ' Counts NDT rows saved in the database for this set, so NDTs not yet saved are not
            ' counted; no row means 0.
            SQLString += "HAVING (((LEEP_NDT.UID_LEEPNDTLayerset)='" & SqlText(UniqueID) & "'));"
            Dim LayersetNDTds As DataSet = DataAdapter.OpenDataset(SQLString)
            If LayersetNDTds.Tables(0).Rows.Count = 0 Then
                Return 0
            Else
                Return AllowNull.IntegerValue(LayersetNDTds.Tables(0).Rows(0).Item("CountOfUID_LEEPNDT"))

            End If
        End Get
    End Property
    ''' <summary>
    ''' for a given feature data record, count all available NDT drops
    ''' </summary>
    Public ReadOnly Property GetAvailableBasinCount As Integer Implements ILayerSet.GetAvailableBasinCount
        Get
            ' Counts every drop of every station of the NDT FWD tests recorded for this set's FDR,
            ' one row per drop; both branches return the row count.
            Dim fdruid As String = CType(FDR, IHaveIdentity).UniqueID
            Dim sqlstring As String = ""
            sqlstring = "Select * "
            sqlstring += "FROM(((NDTTestStation INNER JOIN Evaluation on NDTTestStation.UID_TestStationTestID = Evaluation.UID_Evaluation) "
            sqlstring += "INNER Join NDTDrop ON NDTDrop.UID_StationID = NDTTestStation.UID_TestStationStationID) "
            sqlstring += "INNER Join FeatureDataRecords ON Evaluation.UID_EvaluationFDR = FeatureDataRecords.UID_FDRUniqueID) "
            sqlstring += "WHERE FeatureDataRecords.UID_FDRUniqueID = '" & SqlText(fdruid) & "';"
            Dim LayersetNDTdt As DataTable = DataAdapter.OpenDataset(sqlstring).Tables(0)
            If LayersetNDTdt.Rows.Count = 0 Then
                Return 0
            Else
                Return LayersetNDTdt.Rows.Count
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns true if this layerset has back calculation data in the defl table.
    ''' </summary>
    Public Function HasBackcalculationDefl() As Boolean Implements ILayerSet.HasBackcalculationDefl
        ' Only checks whether at least one stored deflection row exists for any of this set's
        ' NDTs.
        Dim sqlstring As String = String.Format("Select top 1 LEEP_NDT.[uid_leepndt] FROM [LEEP_NDT] inner join [leep_backcalculationdefl] on [leep_ndt].[uid_leepndt] = [leep_backcalculationdefl].[uid_leepndt]  WHERE [UID_LEEPNDTLayerset] = '{0}'", SqlText(UniqueID))
        Return DataAdapter.OpenDataset(sqlstring).Tables(0).Rows.Count() > 0
    End Function

    Public Function HasRepresentativeBasin() As Boolean Implements ILayerSet.HasRepresentativeBasin
        ' True when any NDT of the set is marked as the representative basin.
        Return GetRepresentativeBasin IsNot Nothing
    End Function

    Public Function GetRepresentativeStation() As String Implements ILayerSet.GetRepresentativeStation
        Dim rep = GetRepresentativeBasin
        ' Forms show "N/A" when no basin is marked representative.
        If rep Is Nothing Then Return "N/A"
        Return rep.StationDMI.ToString
    End Function

    Public Function GetRepresentativeDrop() As String Implements ILayerSet.GetRepresentativeDrop
        Dim rep = GetRepresentativeBasin
        If rep Is Nothing Then Return "N/A"
        Return rep.DropNumber.ToString
    End Function

    Private ReadOnly Property GetRepresentativeBasin As IAmALEEP_NDT
        Get
            ' If several NDTs are marked, the first in collection order is used.
            Return NDTsCollection.Where(Function(c) c.RepBasin).FirstOrDefault
        End Get
    End Property

    'this property only concerns if the top most layer is AC
    Public ReadOnly Property TopSurfaceLayerIsAsphalt As Boolean Implements ILayerSet.TopSurfaceLayerIsAsphalt
        Get
            Dim l = OrderedLayers.FirstOrDefault
            If l Is Nothing Then Return False
            ' ACOV counts as asphalt here just as AC does.
            Return ((l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.AC) Or (l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.ACOV))
        End Get
    End Property

    Public ReadOnly Property CanBeEvaluatedAsFlexibleOrRigid As Boolean Implements ILayerSet.CanBeEvaluatedAsFlexibleOrRigid
        'true if layer 1 is AC and there is PCC in any layer

        Get
            If TopSurfaceLayerIsAsphalt Then
                ' Any PCC type anywhere below an asphalt top makes the set composite;
                ' DetermineSurfaceTypeUIDBasedOnLayerStructure then leaves the category alone.
                Return OrderedLayers.Where(Function(l) StaticLibraryTypes.LayerTypes.IsPCC(l.LayerTypeID)).Count > 0
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' always a user input value
    ''' </summary>
    Public Property AvgDepthOfBedrock As Double Implements ILayerSet.AvgDepthOfBedrock
        Get
            Return DoubleValue("AvgDepthOfBedrock", "AvgDepthOfBedrock")
        End Get
        Set(ByVal value As Double)
            ' Unchanged values are ignored; a real change flags the set dirty.
            If DoubleValue("AvgDepthOfBedrock", "AvgDepthOfBedrock") = value Then Exit Property

            DoubleValue("AvgDepthOfBedrock", "AvgDepthOfBedrock") = value
            SYS_Dirty = True
        End Set

    End Property
    Public Property MaxDepthOfBedrock As Double Implements ILayerSet.MaxDepthOfBedrock
        Get
            Return DoubleValue("MaxDepthOfBedrock", "MaxDepthOfBedrock")
        End Get
        Set(value As Double)
            If DoubleValue("MaxDepthOfBedrock", "MaxDepthOfBedrock") = value Then Exit Property
            DoubleValue("MaxDepthOfBedrock", "MaxDepthOfBedrock") = value
            SYS_Dirty = True

        End Set
    End Property

    Public Property uMaxDepthOfBedrock As Double Implements ILayerSet.uMaxDepthOfBedrock
        Get
            Dim rounding = 0
            If DataAdapter.IsEnglishUnitsUser Then rounding = 0
            ' Both unit systems round to whole units here, so metric users see whole millimetres
            ' and English users whole inches.
            Return Math.Round(uInch2Millimeter("MaxDepthOfBedrock", "uMaxDepthOfBedrock"), rounding)
        End Get
        Set(ByVal value As Double)
            uInch2Millimeter("MaxDepthOfBedrock", "uMaxDepthOfBedrock") = value
        End Set
    End Property


    Public Property uAvgDepthOfBedrock As Double Implements ILayerSet.uAvgDepthOfBedrock
        Get
            Dim rounding = 0
            If DataAdapter.IsEnglishUnitsUser Then rounding = 0
            Return Math.Round(uInch2Millimeter("AvgDepthOfBedrock", "uAvgDepthOfBedrock"), rounding)
        End Get
        Set(ByVal value As Double)
            uInch2Millimeter("AvgDepthOfBedrock", "uAvgDepthOfBedrock") = value
        End Set
    End Property
    ''' <summary>
    ''' Maximum depth of bedrock in inches.
    ''' </summary>
    Public Property engMaxDepthOfBedrock As Double Implements ILayerSet.engMaxDepthOfBedrock
        Get
            ' Reads and writes the MaxDepthOfBedrock column through the base class's
            ' inch/millimetre accessor.
            Return Inch2Millimeter("MaxDepthOfBedrock", "engMaxDepthOfBedrock")
        End Get
        Set(ByVal value As Double)
            Inch2Millimeter("MaxDepthOfBedrock", "engMaxDepthOfBedrock") = value
        End Set
    End Property
    ''' <summary>
    ''' Minimum depth of bedrock in inches.
    ''' </summary>
    Public Property engMinDepthOfBedrock As Double Implements ILayerSet.engMinDepthOfBedrock
        Get
            Return Inch2Millimeter("MinDepthOfBedrock", "engMinDepthOfBedrock")
        End Get
        Set(ByVal value As Double)
            Inch2Millimeter("MinDepthOfBedrock", "engMinDepthOfBedrock") = value
        End Set
    End Property
    ''' <summary>
    ''' Average depth of bedrock in inches.
    ''' </summary>
    Public Property engAvgDepthOfBedrock As Double Implements ILayerSet.engAvgDepthOfBedrock
        Get
            Return Inch2Millimeter("AvgDepthOfBedrock", "engAvgDepthOfBedrock")
        End Get
        Set(ByVal value As Double)
            Inch2Millimeter("AvgDepthOfBedrock", "engAvgDepthOfBedrock") = value
        End Set
    End Property
    Public Property MinDepthOfBedrock As Double Implements ILayerSet.MinDepthOfBedrock
        Get
            Return DoubleValue("MinDepthOfBedrock", "MinDepthOfBedrock")
        End Get
        Set(value As Double)
            If DoubleValue("MinDepthOfBedrock", "MinDepthOfBedrock") = value Then Exit Property

            DoubleValue("MinDepthOfBedrock", "MinDepthOfBedrock") = value
            SYS_Dirty = True

        End Set
    End Property


    Public Property uMinDepthOfBedrock As Double Implements ILayerSet.uMinDepthOfBedrock
        Get
            Dim rounding = 0
            If DataAdapter.IsEnglishUnitsUser Then rounding = 0
            ' Rounded to whole units in both unit systems, like the other displayed bedrock
            ' depths.
            Return Math.Round(uInch2Millimeter("MinDepthOfBedrock", "uMinDepthOfBedrock"), rounding)
        End Get
        Set(ByVal value As Double)
            uInch2Millimeter("MinDepthOfBedrock", "uMinDepthOfBedrock") = value
        End Set
    End Property

    Public Property SYS_Dirty As Boolean Implements ILayerSet.SYS_Dirty
        Get
            Return BooleanValue("SYS_Dirty", "SYS_Dirty")
        End Get
        Set(ByVal value As Boolean)
            ' While the project prevents changes, every assignment is ignored, including the clear
            ' after Calculate, and the hook is not called.
            If Evaluation.ProjectProperties.PreventChanges Then Exit Property

            Dim oldValue = BooleanValue("SYS_Dirty", "SYS_Dirty")
            BooleanValue("SYS_Dirty", "SYS_Dirty") = value
            ' The hook is called on every accepted write, even when old and new are equal, so
            ' overrides must tolerate no-op notifications.
            OnSYS_DirtyChange(oldValue, value)
        End Set
    End Property

    ''' <summary>
    ''' Chooses a starting stack by template code. "GR", ST and MAT use their own templates only
    ''' when unsurfaced sets are allowed, otherwise the flexible AC default. Any other code follows
    ''' the category. Unsurfaced with AllowUnsurfaced gives GR, rigid gives the PCC default,
    ''' flexible the AC default. Unsurfaced without AllowUnsurfaced creates no layers. The hook runs
    ''' in every case.
    ''' </summary>
    Protected Overridable Sub CreateNewEvaluationLayers(SurfaceLayerTypeID As String, AllowUnsurfaced As Boolean, defaultFlexStrength As Double,
                                                        SurfaceCategory As StaticLibraryTypes.PavementStructureType.IDs) Implements ILayerSet.CreateNewEvaluationLayers
        Select Case SurfaceLayerTypeID
            Case "DALDARA" : CreateEvaluationLayers_DALDARA(defaultFlexStrength)
            Case "AAC" : CreateEvaluationLayers_AAC(defaultFlexStrength)
            Case "GR" : If AllowUnsurfaced Then CreateEvaluationLayers_GR(defaultFlexStrength) Else CreateEvaluationLayers_Default(defaultFlexStrength)
            Case StaticLibraryTypes.LayerTypes.TypeIDs.ST.ToString : If AllowUnsurfaced Then CreateEvaluationLayers_ST(defaultFlexStrength) Else CreateEvaluationLayers_Default(defaultFlexStrength)
            Case StaticLibraryTypes.LayerTypes.TypeIDs.MAT.ToString : If AllowUnsurfaced Then CreateEvaluationLayers_MAT(defaultFlexStrength) Else CreateEvaluationLayers_Default(defaultFlexStrength)
            Case Else
                If SurfaceCategory = StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced And AllowUnsurfaced Then ' ST-Unpaved
                    CreateEvaluationLayers_GR(defaultFlexStrength)
                ElseIf SurfaceCategory = StaticLibraryTypes.PavementStructureType.IDs.Rigid Then
                    CreateEvaluationLayers_Default(defaultFlexStrength, True)
                ElseIf SurfaceCategory = StaticLibraryTypes.PavementStructureType.IDs.Flexible Then
                    CreateEvaluationLayers_Default(defaultFlexStrength, False)
                End If

        End Select
        OnAfterInitialLayersCreated(SurfaceLayerTypeID, AllowUnsurfaced, defaultFlexStrength, SurfaceCategory)
    End Sub

    ''' <summary>
    ''' Layers are created untyped, typed afterwards, given their in-category position and filled
    ''' with evaluation defaults; the templates add them top to bottom.
    ''' </summary>
    Protected Function AddEvaluationLayerOfType(layerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs,
                                                layerPositionInCategory As Integer,
                                                defaultFlexStrength As Double) As ILayer
        Dim layer = AddNewItemLayersetSpecific(StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN)
        layer.LayerTypeID = layerTypeID
        layer.LayerPositionInCategory = layerPositionInCategory
        SetEvaluationLayerDefaults(layer, defaultFlexStrength)
        Return layer
    End Function
    Private Sub SetEvaluationLayerDefaults(layer As ILayer, defaultFlexStrength As Double)
        ' The type is looked up from the UID already set on the layer, so LayerTypeID must be
        ' assigned before this is called.
        Dim layerType = StaticLibraryTypes.LayerTypes.Item(layer.UID_LayerType)
        layer.FlexStrength = defaultFlexStrength
        Dim lt = layerType
        layer.UID_MaterialType = lt.UID_DefaultMaterialType
        layer.DryWeight = lt.DefDryWeight(lt.UID_DefaultMaterialType)
        layer.MoistureContent = lt.DefPercentMoistureContent(lt.UID_DefaultMaterialType)
        layer.Modulus = layer.GetDefaultModulusInMPa(layerType, Nothing)
        layer.PoissonsRatio = lt.DefPoissonsRatio
        layer.Bond = lt.DefBond
        layer.MinModulus = lt.MinSeedModulus
        layer.MaxModulus = lt.MaxSeedModulus
        layer.SeedModulus = layer.GetDefaultModulusInMPa(layerType, Nothing)
        layer.BackCalcModulus = 0

        'flex strength needs a value
        If layer.IsPCC Then
            layer.FlexStrength = layer.GetDefaultPCCFlexStrengthInMPa()
        End If
    End Sub
    Private Sub CreateEvaluationLayers_DALDARA(defaultFlexStrength As Double)
        'surface course
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.ACOV, 0, defaultFlexStrength)
        ' The PCCBS layer in this template gets a CBR of 100 after its defaults.
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS, 0, defaultFlexStrength).CBR = 100
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.BASE, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG, 0, defaultFlexStrength)
    End Sub

    Private Sub CreateEvaluationLayers_AAC(defaultFlexStrength As Double)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.ACOV, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.AC, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.BASE, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG, 0, defaultFlexStrength)
    End Sub

    Private Sub CreateEvaluationLayers_GR(defaultFlexStrength As Double)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.UNS, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG, 0, defaultFlexStrength)
    End Sub

    Private Sub CreateEvaluationLayers_MAT(defaultFlexStrength As Double)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.MAT, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SBASE, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG, 0, defaultFlexStrength)
    End Sub

    Private Sub CreateEvaluationLayers_ST(defaultFlexStrength As Double)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.ST, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.AC, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.BASE, 0, defaultFlexStrength)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG, 0, defaultFlexStrength)
    End Sub

    ''' <summary>
    ''' Only the surface layer gets the passed flexural strength; base and subgrade get 0.
    ''' </summary>
    Private Sub CreateEvaluationLayers_Default(defaultFlexStrength As Double, Optional IsPCC As Boolean = False)
        If IsPCC Then
            AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.PCC, 0, defaultFlexStrength)
        Else
            AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.AC, 0, defaultFlexStrength)
        End If
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.BASE, 0, 0)
        AddEvaluationLayerOfType(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG, 0, 0)
    End Sub

    ''' <summary>
    ''' Empty by default; called once after any template, with the same arguments, so derived sets
    ''' can add or adjust layers.
    ''' </summary>
    Protected Overridable Sub OnAfterInitialLayersCreated(SurfaceLayerTypeID As String, AllowUnsurfaced As Boolean, defaultFlexStrength As Double,
                                                          SurfaceCategory As StaticLibraryTypes.PavementStructureType.IDs)
    End Sub

    ''' <summary>
    ''' Moves a layer down by one position within the layer structure
    ''' </summary>
    ''' <param name="whichOne">Layer to move down</param>
    Protected Sub MoveLayerDown(whichOne As ILayer) Implements ILayerSet.MoveLayerDown
        ' Swap whichOne with the next layer of the same category
        Dim categorySubstance = whichOne.LayerType.Category.UniqueID
        ' Positions count within a category only. The swap is with the first same-category layer
        ' after this one in stack order that has a higher position: moving position 0 of 0, 1, 2
        ' swaps it with 1.
        Dim positionInCategory = whichOne.LayerPositionInCategory
        Dim LayersBelow = OrderedLayers.Where(Function(l) (l.LayerType.Category.UniqueID = categorySubstance) And (l.LayerPositionInCategory > positionInCategory))
        If LayersBelow.Count = 0 Then ' Preventive, should not get here as condition is guarded from the FORM
            'Don't move anything
        Else
            Dim NewLayerBelow = LayersBelow.First
            ' swap positions
            whichOne.LayerPositionInCategory = NewLayerBelow.LayerPositionInCategory
            NewLayerBelow.LayerPositionInCategory = positionInCategory
        End If
        'update the surface type based on the layer structure
        DetermineSurfaceTypeUIDBasedOnLayerStructure()
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Moves a layer up by one position within the layer stucture
    ''' </summary>
    ''' <param name="whichOne">Layer to move up</param>
    Protected Sub MoveLayerUp(whichOne As ILayer) Implements ILayerSet.MoveLayerUp
        ' Swap whichOne with the previous layer of the same category
        Dim categorySubstance = whichOne.LayerType.Category.UniqueID
        ' Mirror of MoveLayerDown: swaps with the last same-category layer before this one that
        ' has a lower position.
        Dim positionInCategory = whichOne.LayerPositionInCategory
        Dim LayersAbove = OrderedLayers.Where(Function(l) (l.LayerType.Category.UniqueID = categorySubstance) And (l.LayerPositionInCategory < positionInCategory))

        If LayersAbove.Count = 0 Then ' Preventive, should not get here as condition is guarded from the FORM
            'Don't move anything
        Else
            Dim NewLayerAbove = LayersAbove.Last
            ' swap positions
            whichOne.LayerPositionInCategory = NewLayerAbove.LayerPositionInCategory
            NewLayerAbove.LayerPositionInCategory = positionInCategory
        End If
        'update the surface type based on the layer structure
        DetermineSurfaceTypeUIDBasedOnLayerStructure()
        SaveChanges()
    End Sub

    ' Reset the layer rankings from top to bottom based on their current relative position
    Protected Sub NormalizeLayerPositions() Implements ILayerSet.NormalizeLayerPositions
        ' Renumbers each category's layers 0, 1, 2 and so on in their current order: positions 0,
        ' 3, 7 become 0, 1, 2. The list is materialized first because the sort key changes during
        ' the loop. Categories are matched by reference.
        For Each category In StaticLibraryTypes.pcStaticLibrary.Types.LayerTypeCategories
            Dim i = 0
            For Each layer As ILayer In OrderedLayers.Where(Function(l) l.LayerType.Category Is category).OrderBy(Function(l) l.LayerPositionInCategory).ToList
                layer.LayerPositionInCategory = i
                i += 1
            Next
        Next
        SaveChanges()
    End Sub

    Public Property IsRepresentative As Boolean Implements ILayerSet.IsRepresentative
        Get
            ' A lone layer set is always representative; otherwise it must be the owner's final
            ' set.
            If Owner().MemberCount() = 1 Then Return True
            Return Owner().UID_Final = UniqueID
        End Get
        Set(ByVal value As Boolean)
            ' Assigning either True or False makes this set the owner's final set; the hook then
            ' gets the previous final identifier.
            Dim old = Owner().UID_Final
            Owner().UID_Final = UniqueID
            OnIsRepresentativeChanged(old)
        End Set
    End Property

    ' Override to extend action
    Protected Overridable Sub OnIsRepresentativeChanged(oldUIDRepresentative As String)
    End Sub

    ' Used by Frost evaluation forms
    Public ReadOnly Property FrostStateOrCountryName As String Implements ILayerSet.FrostStateOrCountryName
        Get
            Return Owner.ProjectProperties.FrostStateOrCountryName
        End Get
    End Property
    ' Used by Frost evaluation forms
    Public ReadOnly Property FrostWeatherStationName As String Implements ILayerSet.FrostWeatherStationName
        Get
            Return Owner.ProjectProperties.FrostWeatherStationName
        End Get
    End Property
    ' Used by Frost evaluation forms
    Public ReadOnly Property EvidenceOfFrostProject As Boolean Implements ILayerSet.EvidenceOfFrostProject
        Get
            Return Owner.ProjectProperties.EvidenceOfFrost
        End Get
    End Property
    ''' <summary>
    ''' Returns the number of layers in the category with the specified Category ID value
    ''' </summary>
    Public Function NumberOfLayersInCategory(CategoryID As Integer) As Integer Implements ILayerSet.NumberOfLayersInCategory
        ' Counts layers whose type's category ID equals the one given; 0 for an unused category.
        Dim n = 0
        For Each layer As ILayer In OrderedLayers()
            If layer.LayerType.Category.CategoryID = CategoryID Then n += 1
        Next
        Return n
    End Function
    Public Function LayerTypeList(Optional CategoryID As Integer = -1) As IList(Of StaticLibraryTypes.LayerType) Implements ILayerSet.LayerTypeList
        ' Lists each layer type once, in top-down order of first appearance; a CategoryID of -1
        ' includes every category.
        LayerTypeList = New List(Of StaticLibraryTypes.LayerType)
        For Each layer As ILayer In OrderedLayers()
            If layer.LayerType.Category.CategoryID = CategoryID Or CategoryID = -1 Then
                If Not LayerTypeList.Contains(layer.LayerType) Then LayerTypeList.Add(layer.LayerType)
            End If
        Next
    End Function
    Public Function LayerAbove(myLayer As ILayer) As ILayer Implements ILayerSet.LayerAbove
        ' Walks the stack bottom up and returns the layer after the given one, matched by
        ' reference. For A, B, C, LayerAbove(B) is A. Returns Nothing for the top layer or a layer
        ' not in the set.
        Return OrderedLayers.Reverse.SkipWhile(Function(l) l IsNot myLayer).Skip(1).FirstOrDefault
    End Function
    Public Function LayerBelow(myLayer As ILayer) As ILayer Implements ILayerSet.LayerBelow
        ' Returns the next layer down, matched by reference; Nothing for the bottom layer or a
        ' layer not in the set.
        Return OrderedLayers.SkipWhile(Function(l) l IsNot myLayer).Skip(1).FirstOrDefault
    End Function
    ''' <summary>
    ''' The F-factor and pass-to-coverage tables' column names, which their forms show.
    ''' </summary>
    Private Const fFactorsLoadColumn As String = "Load"
    Private Const fFactorsFFactorColumn As String = "FFactor"
    Private Const pcrRatioColumn As String = "Pass to Coverage Ratio"
    ''' <summary>
    ''' Builds an empty table for vehicle, load, passes, F-factor and coverage.
    ''' </summary>
    Private Function createNewFFactorsDataSet() As DataSet
        Dim ds = New DataSet
        With ds.Tables.Add("F Factors")
            .Columns.Add("Vehicle", GetType(String))
            .Columns.Add(fFactorsLoadColumn, GetType(Double))
            .Columns.Add("Passes", GetType(Double))
            .Columns.Add(fFactorsFFactorColumn, GetType(Double))
            .Columns.Add("Coverage", GetType(Double))
        End With
        Return ds
    End Function

    ''' <summary>
    ''' Returns a dataset containing the layerset's fFactors for each vehicle in the given traffic pattern
    ''' </summary>
    ''' <param name="pattern"></param>
    ''' <param name="uidTrafficArea"></param>
    ''' <param name="isLayeredElastic">Boolean that determines if LayeredElastic ran or not</param>
    ''' <returns></returns>
    Public Function FFactors(pattern As ITrafficPattern, uidTrafficArea As String, isLayeredElastic As Boolean) As DataSet Implements ILayerSet.FFactors
        Dim ds = createNewFFactorsDataSet()
        Dim tbl = ds.Tables(0)
        ' The subgrade k value is worked out once and reused for every traffic item.
        Dim SubgradeKValue = getSubgradeKValue(isLayeredElastic)
        For Each trafficItem In pattern.TrafficCollection
            addVehicleEntryToFFactorsTable(trafficItem.Vehicle, trafficItem.Load, trafficItem.TotalPasses, uidTrafficArea, SubgradeKValue, tbl)
        Next
        tbl.AcceptChanges()
        Return ds
    End Function

    ''' <summary>
    ''' Returns the bottom most subgrade layer.  If the last layer is not a subgrade layer and no subgrade layer
    ''' is found, returns the last layer.
    ''' </summary>
    ''' <value>ReadOnly property</value>
    Protected ReadOnly Property SubgradeLayer As ILayer
        Get
            ' Last throws on an empty stack. When the bottom layer is not SUBG the lowest SUBG
            ' layer is taken, and with no SUBG at all the bottom layer is returned.
            Dim s = OrderedLayers.Last()
            If s IsNot Nothing AndAlso s.LayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then
                For Each lyr In OrderedLayers
                    If lyr.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then s = lyr
                Next
            End If
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Copies the fFactor value for the given vehicle, load and passes to the given data table
    ''' </summary>
    ''' <param name="vehicle"></param>
    ''' <param name="load">mass in English units</param>
    ''' <param name="passes"></param>
    ''' <param name="uidTrafficArea"></param>
    ''' <param name="subgradeKValue">Subgrade K-value in metric</param>
    ''' <param name="fFactorsTable">the target data table</param>
    Private Sub addVehicleEntryToFFactorsTable(vehicle As IVehicle, load As Double, passes As Double, uidTrafficArea As String, subgradeKValue As Double, fFactorsTable As DataTable)
        ' The subgrade k value arrives in kPa/mm and is converted to pci for the F-factor routine.
        ' The routine returns the F-factor and the coverage as a pair, which become one new row.
        Dim vehicleStruct = WelleRia.PCASE.Vehicles.GetVehicleStructure(vehicle)
        Dim TrafficArea = pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertAirfieldOrRoadway(uidTrafficArea)
        Dim FacilityType = WelleRia.PCASE.Enumerations.GetPavementUseCategoryEnumeration(FDR.SYS_FDRUseCategory.ToString())

        Dim FFactors = WelleRia.Fortran.Rigid.FFactor(vehicleStruct, passes, FacilityType, TrafficArea, SMS04AddIn.ORMapping.Units.Measurements.SoilReaction.Convert(pcSoilReactionUnits.KiloPascalsPerMillimeter, pcSoilReactionUnits.PoundsPerCubicInch, subgradeKValue))

        Dim row As DataRow
        row = fFactorsTable.NewRow()
        row("Vehicle") = vehicle.Name
        row(fFactorsLoadColumn) = load
        row("Passes") = passes
        row(fFactorsFFactorColumn) = FFactors.Item1
        row("Coverage") = FFactors.Item2
        fFactorsTable.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Get the layer set subgrade K-value: Calculated from the modulus if LE method or entered value otherwise
    ''' </summary>
    ''' <param name="isLayeredElastic">Boolean to indicate whether LayeredElastic vs. BELBEVIO5</param>
    Private Function getSubgradeKValue(isLayeredElastic As Boolean) As Double
        ' Returns 0 when there is no subgrade layer. For layered elastic, the subgrade modulus
        ' gives a k value in pci that is converted to kPa/mm. Otherwise the layer's stored k value
        ' is used.
        Dim kValue As Double = 0
        Dim subgrade = SubgradeLayer
        If subgrade IsNot Nothing Then
            If isLayeredElastic Then
                Dim subgradeModulus = OnGetLESubgradeModulusForFFactor(subgrade)
                kValue = SMS04AddIn.ORMapping.Units.Measurements.SoilReaction.Convert(pcSoilReactionUnits.PoundsPerCubicInch, pcSoilReactionUnits.KiloPascalsPerMillimeter, WelleRia.PCASE.Utilities.KValueFromModulus(subgradeModulus))
            Else
                kValue = subgrade.KValue
            End If
        End If
        Return kValue
    End Function

    ''' <summary>
    ''' Returns the layerset's LE subgrade modulus value necessary for LE-based F-factor calculations.  The default
    ''' implementation simply returns the given layer's modulus value; derived layersets may override it.
    ''' </summary>
    ''' <param name="subgradeLayer"></param>
    Protected Overridable Function OnGetLESubgradeModulusForFFactor(subgradeLayer As ILayer) As Pressure
        ' Default constant implemenation
        Return New Pressure(subgradeLayer.Modulus, pcPressureUnits.PoundForcePerSquareInch)
    End Function

    ''' <summary>
    ''' Returns a dataset containing the layerset's fFactor for the specified vehicle, load and passes
    ''' </summary>
    ''' <param name="vehicle"></param>
    ''' <param name="load">mass in English units</param>
    ''' <param name="passes"></param>
    ''' <param name="uidTrafficArea"></param>
    ''' <param name="isLayeredElastic">Boolean to indicate whether LayeredElastic vs. BELBEVIO5</param>
    ''' <returns></returns>
    Public Function FFactors(vehicle As IVehicle, load As Double, passes As Double, uidTrafficArea As String, isLayeredElastic As Boolean) As DataSet Implements ILayerSet.FFactors
        Dim ds As DataSet = createNewFFactorsDataSet()
        Dim tbl As DataTable = ds.Tables(0)
        addVehicleEntryToFFactorsTable(vehicle, load, passes, uidTrafficArea, getSubgradeKValue(isLayeredElastic), tbl)
        tbl.AcceptChanges()
        Return ds
    End Function
    ''' <summary>
    ''' Builds an empty table for vehicle, passes, pass-to-coverage ratio and coverage.
    ''' </summary>
    Private Function createNewPassToCoverageRatioAndCoveragesDataSet() As DataSet
        Dim ds = New DataSet
        With ds.Tables.Add("PCR")
            .Columns.Add("Vehicle", GetType(String))
            .Columns.Add("Passes", GetType(Double))
            .Columns.Add(pcrRatioColumn, GetType(Double))
            .Columns.Add("Coverage", GetType(Double))
        End With
        Return ds
    End Function
    ''' <summary>
    ''' Only flexible sets use code 0; rigid and unsurfaced sets both use 1. Facility type 0 selects
    ''' the airfield ratio routine and anything else the roadway one. Coverage is passes divided by
    ''' the ratio: 1000 passes at a ratio of 4 give 250.
    ''' </summary>
    Private Sub addVehicleEntryToPCRTable(vehicle As IVehicle, passes As Double, uidTrafficArea As String, pcrTable As DataTable)
        Dim vehicleStruct = WelleRia.PCASE.Vehicles.GetVehicleStructure(vehicle)
        Dim TrafficArea = pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertAirfieldOrRoadway(uidTrafficArea)
        'Pavement Type Code(0 = APEFA, 1 = APERP)
        Dim PavementTypeCode As Integer = If(IsFlexible, 0, 1)
        Dim FacilityType = WelleRia.PCASE.Enumerations.GetPavementUseCategoryEnumeration(FDR.SYS_FDRUseCategory.ToString())
        Dim PCR As Double
        Dim row As DataRow
        row = pcrTable.NewRow
        If FacilityType = 0 Then
            PCR = WelleRia.Fortran.Utility.AirfieldPassToCoverageRatio(vehicleStruct, PavementTypeCode, TrafficArea)
        Else
            PCR = WelleRia.Fortran.Utility.RoadwayPassToCoverageRatio(vehicleStruct, PavementTypeCode, TrafficArea)
        End If
        row("Vehicle") = vehicle.Name
        row("Passes") = passes
        row(pcrRatioColumn) = PCR
        row("Coverage") = passes / PCR
        pcrTable.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' One row per traffic item using its total passes; rows are accepted before the DataSet is
    ''' returned.
    ''' </summary>
    Protected Overridable Function PassToCoverageRatioAndCoverage(pattern As ITrafficPattern, uidTrafficArea As String) As DataSet Implements pcToolsCore.IHaveTraffic.PassToCoverageRatioAndCoverage
        Dim ds As DataSet = createNewPassToCoverageRatioAndCoveragesDataSet()
        Dim tbl As DataTable = ds.Tables(0)
        For Each trafficItem In pattern.TrafficCollection
            addVehicleEntryToPCRTable(trafficItem.Vehicle, trafficItem.TotalPasses, uidTrafficArea, tbl)
        Next

        tbl.AcceptChanges()
        Return ds
    End Function
    Protected Overridable Function PassToCoverageRatioAndCoverage(vehicle As IVehicle, passes As Double, uidTrafficArea As String) As DataSet Implements pcToolsCore.IHaveTraffic.PassToCoverageRatioAndCoverage
        Dim ds As DataSet = createNewPassToCoverageRatioAndCoveragesDataSet()
        Dim tbl As DataTable = ds.Tables(0)
        addVehicleEntryToPCRTable(vehicle, passes, uidTrafficArea, tbl)
        tbl.AcceptChanges()
        Return ds
    End Function
    ''' <summary>
    ''' True as soon as any layer reports itself frost susceptible; an empty stack gives False.
    ''' </summary>
    Public Function ThereIsAFrostSusceptibleLayer() As Boolean Implements ILayerSet.ThereIsAFrostSusceptibleLayer
        For Each lyr In OrderedLayers
            If lyr.IsFrostSusceptible Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' If the layer is PCC layer part of a fully bonded PCC block or a layer below the PCC block where the loss in temp and thus strength of the daldara below the block needs to be considered
    ''' </summary>
    Protected Function LayerIsPartOfFullyBondedPCCStructure(whichLayer As ILayer) As Tuple(Of Boolean, Double) Implements ILayerSet.LayerIsPartOfFullyBondedPCCStructure
        ''As per APEFA calculations, PCC below fully bonded PCC is effectively part of the PCC layer 
        ''and temperature is not reduced due to it - therefore we don't check anything below the fully bonded PCC
        ''and don't adjust based on anything below
        ''PCC block thickness also doesn't consider anything below it when fully bonded.									
        Dim isPartOfPCCPlusLayer As Boolean = False
        Dim PCCPlusTHK As Double = 0
        Dim adjLayer As ILayer

        ' Only layers of PCC material take part; all others return (False, 0). A PCCFBOV layer
        ' over a PCC-material layer, or a PCC-material layer directly under a PCCFBOV layer,
        ' returns True with the two English thicknesses summed. A 4-inch PCCFBOV over 10 inches of
        ' PCC gives (True, 14) for either layer. PCCPBOV and PCCUBOV layers always return (False,
        ' 0).
        If whichLayer.MaterialTypeID = StaticLibraryTypes.MaterialTypes.TypeIDs.PCC Then
            'include the actual PCC layer and (if exists) the layer below (when bonded pcc) 
            If whichLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV Then
                adjLayer = LayerBelow(whichLayer)
                If adjLayer IsNot Nothing AndAlso adjLayer.MaterialTypeID = StaticLibraryTypes.MaterialTypes.TypeIDs.PCC Then
                    isPartOfPCCPlusLayer = True
                    PCCPlusTHK = whichLayer.engThickness + adjLayer.engThickness
                End If
            Else
                If (whichLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCPBOV) Or (whichLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV) Then
                    Return New Tuple(Of Boolean, Double)(isPartOfPCCPlusLayer, PCCPlusTHK)
                Else
                    adjLayer = LayerAbove(whichLayer)
                    If adjLayer IsNot Nothing Then
                        ''include the actual PCC layer and (if exists) the layer above (when bonded pcc) 
                        If adjLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV Then
                            isPartOfPCCPlusLayer = True
                            PCCPlusTHK = whichLayer.engThickness + adjLayer.engThickness
                        End If
                    End If
                End If
            End If
        End If
        Return New Tuple(Of Boolean, Double)(isPartOfPCCPlusLayer, PCCPlusTHK)
    End Function

    Public Sub SetLayerModulusFromTemperature(engNewModulus As Double) Implements ILayerSet.SetLayerModulusFromTemperature
        ' The dirty flag is saved and restored around the write, so a temperature-driven modulus
        ' change does not mark the set dirty. Restoring still calls OnSYS_DirtyChange.
        Dim oldvalue = SYS_Dirty
        engModulus = engNewModulus
        SYS_Dirty = oldvalue

    End Sub


    ''' <summary>
    ''' Makes sure the layer structure has one natural subgrade layer at its bottom: earlier natural subgrade layers
    ''' become frost design subgrade layers, a missing natural subgrade is added or converted from the lowest subgrade
    ''' layer, and the layers below the natural subgrade (except load transfer layers) are removed.
    ''' </summary>
    Public Sub UpdateSubgradeLayersIfNeeded() Implements ILayerSet.UpdateSubgradeLayersIfNeeded
        Dim subgradeLayersCount As Integer = 0              ' Count of the natural subgrade layers
        Dim positionCounter = 1
        Dim subgradeIsAtLevel As Integer = 0                ' Location of the lowest natural subgrade layer in the structure
        Dim lastSubgradeIsAtLevel As Integer = 0            ' Location of the lowest layer of any subgrade type in the structure
        Dim lastLayerIsAtLevel As Integer = 0               ' Location of the lowest layer other than a load transfer layer
        Dim layerAtLastSubgradeLevel As ILayer = Nothing
        Dim firstPositionToDelete As Integer
        ' Categorize the layers
        For Each layer As ILayer In OrderedLayers
            Select Case layer.LayerTypeID
                Case StaticLibraryTypes.LayerTypes.TypeIDs.SUBG
                    subgradeLayersCount += 1
                    subgradeIsAtLevel = positionCounter
                    lastSubgradeIsAtLevel = positionCounter
                    layerAtLastSubgradeLevel = layer
                    lastLayerIsAtLevel = positionCounter

                Case StaticLibraryTypes.LayerTypes.TypeIDs.CSUBG, StaticLibraryTypes.LayerTypes.TypeIDs.MSUBG, StaticLibraryTypes.LayerTypes.TypeIDs.SSUBG
                    lastSubgradeIsAtLevel = positionCounter
                    layerAtLastSubgradeLevel = layer
                    lastLayerIsAtLevel = positionCounter

                Case StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK
                Case Else
                    lastLayerIsAtLevel = positionCounter
            End Select
            positionCounter += 1
        Next

        firstPositionToDelete = 0
        ' Nothing changes when there is exactly one SUBG layer and it is the lowest non-bedrock
        ' layer.
        If Not (subgradeLayersCount = 1 And subgradeIsAtLevel = lastLayerIsAtLevel) Then
            ' One SUBG with other layers under it: everything below it is removed.
            If subgradeLayersCount = 1 Then
                firstPositionToDelete = subgradeIsAtLevel
            ElseIf subgradeLayersCount = 0 And lastSubgradeIsAtLevel > 0 Then
                ' The lowest subgrade layer becomes the natural subgrade
                If lastSubgradeIsAtLevel = lastLayerIsAtLevel Then
                    ' With no SUBG, the lowest other subgrade-type layer becomes SUBG; layers
                    ' under it are removed if any.
                    layerAtLastSubgradeLevel.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG
                Else
                    layerAtLastSubgradeLevel.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG
                    firstPositionToDelete = lastSubgradeIsAtLevel
                End If
            ElseIf subgradeLayersCount = 0 And lastSubgradeIsAtLevel = 0 Then
                ' No subgrade layer at all, add one
                AddNewLayer(StaticLibraryTypes.LayerTypes.Id2DBUID(StaticLibraryTypes.LayerTypes.TypeIDs.SUBG), StaticLibraryTypes.MaterialTypes.Id2DBUID(StaticLibraryTypes.MaterialTypes.TypeIDs.COHCUT), False, "", "", Nothing, IFeatureDataRecord.PavementUseCategories.Airfield, "", "")
            Else
                ' More than one natural subgrade layer: only the lowest one stays a natural subgrade
                positionCounter = 1
                For Each layer As ILayer In OrderedLayers
                    ' Every SUBG above the lowest one becomes MSUBG; layers under the lowest SUBG
                    ' are then removed.
                    If layer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG And positionCounter < subgradeIsAtLevel Then
                        layer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.MSUBG
                    End If
                    positionCounter += 1
                Next
                If subgradeIsAtLevel < lastLayerIsAtLevel Then
                    firstPositionToDelete = subgradeIsAtLevel
                End If
            End If
        End If

        ' Removes every layer under the chosen position except bedrock. With SUBG third, BASE
        ' fourth and BEDROCK fifth, only BASE is deleted. Deletion goes through DeleteThisLayer
        ' without rules callbacks or saving.
        If firstPositionToDelete > 0 Then
            Dim ListofBases As New List(Of ILayer)
            positionCounter = 1
            For Each layer As ILayer In OrderedLayers
                If positionCounter > firstPositionToDelete And Not (layer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK) Then
                    ListofBases.Add(layer)
                End If
                positionCounter += 1
            Next
            For Each lyr In ListofBases
                DeleteThisLayer(lyr)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns a value that determines if the control should be editable.
    ''' </summary>
    Public ReadOnly Property LayersetIsRigid As Boolean Implements ILayerSet.LayersetIsRigid
        Get
            ' Mirrors the surface category, not the layer types.
            Return IsRigid
        End Get
    End Property


    ''' <summary>
    ''' Returns a value that determines if the control should be visible.
    ''' </summary>
    Public ReadOnly Property LayersetIsUnsurOrfMat() As Boolean Implements ILayerSet.LayersetIsUnsurOrfMat
        Get
            ' True only for the unsurfaced category.
            Return IsUnsurfaced
        End Get
    End Property
    ''' <summary>
    ''' Returns a value that determines if the control should be visible.
    ''' </summary>
    Public ReadOnly Property LayersetIsMat() As Boolean Implements ILayerSet.LayersetIsMat
        Get
            Return IsMat
        End Get
    End Property

    ''' <summary>
    ''' Determines if the layerset supports a bedrock layer.
    ''' </summary>
    Public Overridable ReadOnly Property LayersetSupportsBedrockLayer As Boolean Implements ILayerSet.LayersetSupportsBedrockLayer
        Get
            '  layerset of a given type will override to return true if the bedrock layer is supported
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Collection of layers for the reading and writing of XML data.
    ''' </summary>
    Protected Overridable ReadOnly Property LayersCollectionForReadWriteXML() As IReadWriteXML Implements IHaveLayersThatCanReadWriteXML.LayersCollectionForReadWriteXML
        Get
            ' Returns Nothing by default; derived sets that export their layers to XML override
            ' it.
            Return Nothing
        End Get
    End Property

#End Region

End Class
End Namespace
