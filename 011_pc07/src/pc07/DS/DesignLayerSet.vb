' Implements a design layer set: an ordered stack of pavement layers together with its design
' settings. Every setting is read and written through the keyed StringValue, DoubleValue,
' IntegerValue and BooleanValue accessors of the mapped base class, and eng and u wrappers convert
' stored lengths for display. Calculate is the main path. It derives the frost inputs and checks
' the traffic pattern, then runs either the CBR/K thickness routines (with an iterative
' frost-depth loop) or the layered elastic routine. It then packs the layers into a compaction
' structure for the airfield or roadway routines and copies the results back onto each layer.
' CalculateMinimumThicknesses separately raises layer thicknesses from a controlling vehicle or
' from ESALs. Setters flag changes through SYS_Dirty, which the calculation paths clear and
' IsReportable reads.
Imports System.IO
Imports SMS04AddIn.ORMapping
Imports WelleRia
Imports SMS04.ApplicationAddIns
Imports SMS04
Imports pcToolsCore
Imports EngineeringModule

Namespace pc07.DS
    ''' <summary>
    ''' Layer set owned by an IDesign. Its layers live in a DesignLayers collection created on first
    ''' use, and most property changes set SYS_Dirty so that callers can tell stale results from
    ''' fresh ones.
    ''' </summary>
    Public Class DesignLayerSet
        Inherits pc07.ORMappingLight.LayerSet(Of IDesign, IDesignLayer)
        Implements IDesignLayerset

        ''' <summary>
        ''' Cached DataSets behind SYS_SurfaceDamageResults and SYS_SubgradeDamageResults. Nothing
        ''' means the stored XML has not been parsed yet.
        ''' </summary>
        Private mSurfaceDamageResults As DataSet = Nothing
        Private mSugradeDamageResults As DataSet = Nothing
        ''' <summary>
        ''' Message logged for any exception caught during a thickness calculation. Calculate and
        ''' the frost loop both use it.
        ''' </summary>
        Private Const unexpectedErrorMessage As String = "An unexpected error occured when trying to calculate the design"
        ''' <summary>
        ''' Backing field for LayersCollection, created on first access and then kept.
        ''' </summary>
        Private mDesignLayers As DesignLayers = Nothing
        ''' <summary>
        ''' Sets the defaults of a freshly created layer set and saves them in one SaveChanges call.
        ''' SortIndex takes the current layer set count, so the new set sorts after those already
        ''' present. Non-positive Cb or Cr defaults fall back to 1, and the result goes to both the
        ''' plain and the CalcFactRigidOverlay property. For example, defaultRigidOverlayCSubB = 0
        ''' gives Cb = 1, while 0.75 gives 0.75 for both.
        ''' </summary>
        Friend Sub InitializeAfterCreate(ByVal structureType As String, ByVal analysisTypeUID As String, ByVal trafficAreaUID As String, ByVal trafficPatternUID As String, ByVal considerDrainage As Boolean, ByVal layersetsCount As Integer, ByVal defaultRigidOverlayCSubB As Double, ByVal defaultRigidOverlayCSubR As Double)
            SYS_Dirty = True
            SortIndex = layersetsCount
            PavementTypeDesignOrEvaluation = StaticLibraryTypes.PavementStructureType.ConvertString2ID(structureType)
            UID_DSAnalysisTypeCode = analysisTypeUID
            UID_DSGNTPUniqueId = trafficPatternUID
            UID_TrafficArea = trafficAreaUID
            UseDrainage = considerDrainage
            FailureSCI = 50
            If defaultRigidOverlayCSubB > 0 Then
                Cb = defaultRigidOverlayCSubB
                CalcFactRigidOverlayCb = defaultRigidOverlayCSubB
            Else
                Cb = 1
                CalcFactRigidOverlayCb = 1
            End If
            If defaultRigidOverlayCSubR > 0 Then
                Cr = defaultRigidOverlayCSubR
                CalcFactRigidOverlayCr = defaultRigidOverlayCSubR
            Else
                Cr = 1
                CalcFactRigidOverlayCr = 1
            End If
            SaveChanges()
        End Sub
        ''' <summary>
        ''' Computes and stores an initial frost penetration depth only when the owning design shows
        ''' frost evidence and has a frost station; otherwise nothing changes. The depth routine
        ''' receives this layer set, so it is meant to run once the layers exist.
        ''' </summary>
        Friend Sub InitializeAfterLayersCreated()
            If Owner.EvidenceOfFrost Then
                If Owner.ProjectProperties.Frost IsNot Nothing Then
                    Dim engMeanAnnualTemperature As Double
                    Dim engStdDevMeanAnnualFreezingDegreeDay As Double
                    Dim engMeanAnnualFreezingDegreeDay As Double
                    Dim engMeanLengthFreezingSeason As Double
                    Dim engStdDevMeanLengthFreezingSeason As Double

                    ' The five station values come back through ByRef arguments. The two
                    ' freezing-degree-day figures arrive already scaled inside
                    ' getEngFrostCalculationParameters.
                    getEngFrostCalculationParameters(Owner, engMeanAnnualTemperature, engStdDevMeanAnnualFreezingDegreeDay, engMeanAnnualFreezingDegreeDay, engMeanLengthFreezingSeason, engStdDevMeanLengthFreezingSeason)

                    engDepthOfFrostPenetration = engCalculateDepthOfFrostFromFrostStationParameters(Owner, engMeanAnnualTemperature, engStdDevMeanAnnualFreezingDegreeDay, engMeanAnnualFreezingDegreeDay, engMeanLengthFreezingSeason, engStdDevMeanLengthFreezingSeason)
                    SaveChanges()
                End If
            End If
        End Sub

        ''' <summary>
        ''' An unchanged value returns at once, so the load-transfer reset and the dirty flag below
        ''' only happen on a real change.
        ''' </summary>
        Public Property UID_TrafficArea As String _
            Implements IDesignLayerset.UID_TrafficArea
            Get
                Return StringValue("UID_TrafficArea", "UID_TrafficArea")
            End Get
            Set(value As String)
                If StringValue("UID_TrafficArea", "UID_TrafficArea") = value Then Return
                StringValue("UID_TrafficArea", "UID_TrafficArea") = value
                ' For rigid, rigid-shoulder and PCC-over-AC structures used for roadway or
                ' parking, a traffic area change resets the top layer's load transfer percent to
                ' its default. A layer set with no layers is skipped, so Item(0) is never read on
                ' an empty list.
                If Me.OrderedLayersList.Count > 0 AndAlso ((Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.Rigid Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC) And Owner.FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.Roadway_Parking) Then
                    WelleRia.PCASE.Design.SetLoadTransferPercentToDefault(Me, Me.OrderedLayersList.Item(0))
                End If
                MarkDesignLayersetDirty()
            End Set
        End Property

        ''' <summary>
        ''' The user-selected traffic pattern for the design.  In IPCM, this is UID_DesignTrafficPattern
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property UID_DSGNTPUniqueId As String _
            Implements IDesignLayerset.UID_DSGNTPUniqueId
            Get
                Return StringValue("UID_DSGNTPUniqueId", "UID_DSGNTPUniqueId")
            End Get
            Set(value As String)
                StringValue("UID_DSGNTPUniqueId", "UID_DSGNTPUniqueId") = value
                MarkDesignLayersetDirty()
            End Set
        End Property


        ''' <summary>
        ''' The user-selected season set for the design, or nothing if no season set is selected.  In IPCM, this is UID_SeasonSet
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SeasonSet As ISeasonSet Implements IDesignLayerset.SeasonSet
            Get
                ' The UID getter may first fill in a default season set. Nothing is returned only
                ' when no default could be found either. Otherwise the set is looked up by UID in
                ' the project's season-set collection.
                If UID_SeasonSetUniqueID = "" Then
                    Return Nothing
                Else
                    Return Owner.ProjectProperties.SeasonSets.SeasonSetsCollection(UID_SeasonSetUniqueID)
                End If
            End Get
        End Property
        ''' <summary>
        ''' The user-selected season set for the design, or the design season set for a layered elastic calculation, or the all year season set otherwise.  In IPCM, this is UID_SeasonSet.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property UID_SeasonSetUniqueID As String Implements IDesignLayerset.UID_SeasonSetUniqueID
            Get
                ' The getter writes back a default when the stored UID is empty. A layered elastic
                ' set adopts the owning Design's season set, and any other analysis type adopts
                ' the AllYear set. This write happens inside a getter and does not mark the set
                ' dirty. When no default is available, the empty string is returned and nothing is
                ' stored.
                Dim mUID_SeasonSetUniqueId As String = StringValue("UID_SeasonSet", "UID_SeasonSetUniqueID")
                If mUID_SeasonSetUniqueId = "" Then
                    If UID_DSAnalysisTypeCode = "LE_CalculationModel" Then
                        ' Owner is cast to the concrete Design class here, so this branch expects
                        ' the owner to be that class.
                        Dim ownerDesign As Design = Owner
                        If ownerDesign.UID_SEASNSETUniqueID <> "" Then
                            StringValue("UID_SeasonSet", "UID_SeasonSetUniqueID") = ownerDesign.UID_SEASNSETUniqueID
                            Return ownerDesign.UID_SEASNSETUniqueID
                        Else
                            Return mUID_SeasonSetUniqueId
                        End If
                    Else
                        If Me.AllYear IsNot Nothing AndAlso AllYear.UniqueID <> "" Then
                            StringValue("UID_SeasonSet", "UID_SeasonSetUniqueID") = AllYear.UniqueID
                            Return AllYear.UniqueID
                        Else
                            Return mUID_SeasonSetUniqueId
                        End If
                    End If
                Else
                    Return mUID_SeasonSetUniqueId
                End If
            End Get
            Set(value As String)
                StringValue("UID_SeasonSet", "UID_SeasonSetUniqueID") = value
                MarkDesignLayersetDirty()
            End Set
        End Property

        ''' <summary>
        ''' Stored wander width. Its setter marks the set dirty, and engWanderWidth and uWanderWidth
        ''' are views over this value.
        ''' </summary>
        Public Property WanderWidth As Double _
            Implements IDesignLayerset.WanderWidth
            Get
                Return DoubleValue("WanderWidth", "WanderWidth")
            End Get
            Set(value As Double)
                DoubleValue("WanderWidth", "WanderWidth") = value
                MarkDesignLayersetDirty()
            End Set
        End Property

        ''' <summary>
        ''' Reads convert the stored WanderWidth with the Inch/Foot pair, and writes convert back
        ''' with the Foot/Inch pair. Writing through this property and reading it again returns the
        ''' same number up to floating error.
        ''' </summary>
        Public Property engWanderWidth As Double _
            Implements IDesignLayerset.engWanderWidth
            Get
                Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Foot, Me.WanderWidth)
            End Get
            Set(value As Double)
                Me.WanderWidth = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Inch, value)
                MarkDesignLayersetDirty()
            End Set
        End Property

        ''' <summary>
        ''' DataAdapter.IsEnglishUnitsUser picks the unit system. Reads are rounded for display: to
        ''' 2 decimals for the eng value and to 0 for the stored value, so a stored 457.6 reads as
        ''' 458. Writes are stored unrounded.
        ''' </summary>
        Public Property uWanderWidth As Double Implements IDesignLayerset.uWanderWidth
            Get
                If DataAdapter.IsEnglishUnitsUser Then
                    Return Math.Round(Me.engWanderWidth, 2)
                Else
                    Return Math.Round(Me.WanderWidth, 0)
                End If
            End Get
            Set(value As Double)
                If DataAdapter.IsEnglishUnitsUser Then
                    Me.engWanderWidth = value
                Else
                    Me.WanderWidth = value
                End If
                MarkDesignLayersetDirty()
            End Set
        End Property

        ''' <summary>
        ''' Replaces this set's layers with copies of another layer set's layers. Existing layers
        ''' are cleared first and the wander width is copied. For layered elastic sources, the
        ''' season set is matched or copied into the project so that the new layers refer to a
        ''' season set that exists here.
        ''' </summary>
        Public Overrides Sub ImportLayers(Source As ILayerSet)
            Layers_Clear()
            Dim sourceLayerset As IDesignLayerset = Source
            ' The source must be an IDesignLayerset with a season set. Its season count, taken
            ' before any mapping, drives the inner copy loop. A count of 0 would create the layers
            ' but copy none of their values.
            Dim nSeasons As Integer = sourceLayerset.SeasonSet.SeasonsCollection.Count

            WanderWidth = sourceLayerset.WanderWidth

            If sourceLayerset.UID_DSAnalysisTypeCode = "LE_CalculationModel" Then
                Dim foundSeasonSet As Boolean = False
                ' Every existing season set is compared by value. When several match, the last one
                ' compared is kept.
                For Each existingSeasonset In Owner.ProjectProperties.SeasonSets.SeasonSets
                    If existingSeasonset.ValueEquals(sourceLayerset.SeasonSet) Then
                        'Paste to the same season set
                        UID_SeasonSetUniqueID = existingSeasonset.UniqueID
                        foundSeasonSet = True
                    End If
                Next
                If Not foundSeasonSet Then
                    'Paste to a different season set
                    Dim seasonSetUIDMap As New Dictionary(Of String, String)
                    Dim seasonUIDMap As New Dictionary(Of String, String)
                    Dim seasonSetList As New List(Of ISeasonSet) From {sourceLayerset.SeasonSet}
                    Owner.ProjectProperties.SeasonSets.CopyFromOtherCollection(seasonSetList, seasonSetUIDMap, seasonUIDMap)
                    UID_SeasonSetUniqueID = seasonSetUIDMap(sourceLayerset.UID_SeasonSetUniqueID)
                End If
            End If
            For Each sourceLayer As IDesignLayer In sourceLayerset.OrderedLayers
                ' AddNewItemLayersetSpecific is called with its default type argument, so no
                ' type-specific Analyze or bedrock handling runs here. The layer type arrives
                ' below through UID_LayerType.
                Dim newLayer As IDesignLayer = AddNewItemLayersetSpecific()
                ' The whole property block runs once per season number, starting at 1. Both layer
                ' sets are switched to the same season number first, so values read while a season
                ' is selected on the source are written while the same season is selected here.
                For Each iSeason As Integer In Enumerable.Range(1, nSeasons)
                    sourceLayerset.SelectSeasonByNumber(iSeason)
                    SelectSeasonByNumber(iSeason)
                    newLayer.UID_LayerType = sourceLayer.UID_LayerType
                    newLayer.UID_MaterialType = sourceLayer.UID_MaterialType
                    newLayer.Thickness = sourceLayer.Thickness
                    newLayer.MinimumThickness = sourceLayer.MinimumThickness
                    newLayer.KValue = sourceLayer.KValue
                    newLayer.CBR = sourceLayer.CBR
                    newLayer.Modulus = sourceLayer.Modulus
                    newLayer.PoissonsRatio = sourceLayer.PoissonsRatio
                    newLayer.FlexuralStrength = sourceLayer.FlexuralStrength
                    newLayer.Bond = sourceLayer.Bond
                    newLayer.DryWeight = sourceLayer.DryWeight
                    newLayer.UID_LYFrostType = sourceLayer.UID_LYFrostType
                    newLayer.MoistureContent = sourceLayer.MoistureContent
                    newLayer.Analyze = sourceLayer.Analyze
                    newLayer.CompactionString = sourceLayer.CompactionString
                    newLayer.DepthOfCompaction = sourceLayer.DepthOfCompaction
                    newLayer.DepthOfCompactionPercent = sourceLayer.DepthOfCompactionPercent
                    newLayer.EquivalentThickness = sourceLayer.EquivalentThickness
                    newLayer.LimitedSubgradePenetrationThickness = sourceLayer.LimitedSubgradePenetrationThickness
                    newLayer.LoadTransfer = sourceLayer.LoadTransfer
                    newLayer.PercentSteel = sourceLayer.PercentSteel
                    newLayer.ReducedSubgradeStrengthThickness = sourceLayer.ReducedSubgradeStrengthThickness
                    newLayer.RequiredThickness = sourceLayer.RequiredThickness
                Next
            Next

        End Sub


        ''' <summary>
        ''' Delegates to the layered elastic routine with this layer set as the structure, passing
        ''' calcDepths and calcMethod through unchanged. The routine returns its results as a
        ''' DataTable.
        ''' </summary>
        Public Function LESystemStressStrainResults(vehicle As IVehicle, grossWeight As Mass, calcDepths() As Length, calcMethod As EngineeringModule.LayeredElasticSystemImplementations) As DataTable _
            Implements IDesignLayerset.LESystemStressStrainResults
            Return WelleRia.PCASE.Leep.GetLayeredElasticSystem(vehicle, grossWeight, Me, calcDepths, calcMethod)
        End Function


        ''' <summary>
        ''' Looks up the standard wander width for the given use category and traffic area
        ''' enumerations. The result is stored through engWanderWidth, so it is treated as an eng
        ''' value and converted before storage. The parameter UID_TrafficArea shadows the property
        ''' of the same name, so the argument is used, not the stored area.
        ''' </summary>
        Public Sub UpdateWanderWidth(SYS_FDRUseCategory As String, UID_TrafficArea As String) Implements IDesignLayerset.UpdateWanderWidth
            Dim FDRType As Integer = WelleRia.PCASE.Enumerations.GetPavementUseCategoryEnumeration(SYS_FDRUseCategory)
            Dim TrArea As Integer = WelleRia.PCASE.Enumerations.GetTrafficAreaEnumeration(UID_TrafficArea)
            Me.engWanderWidth = WelleRia.Fortran.Flexible.GetStandardWanderWidth(FDRType, TrArea)
        End Sub
        ''' <summary>
        ''' Unlike most setters here, this one sets SYS_Dirty directly and skips the write when the
        ''' value is unchanged.
        ''' </summary>
        Public Property CalcFactRigidOverlayCb As Double _
            Implements IDesignLayerset.CalcFactRigidOverlayCb
            Get
                Return DoubleValue("CalcFactRigidOverlayCb", "CalcFactRigidOverlayCb")
            End Get
            Set(value As Double)
                If DoubleValue("CalcFactRigidOverlayCb", "CalcFactRigidOverlayCb") = value Then Return
                DoubleValue("CalcFactRigidOverlayCb", "CalcFactRigidOverlayCb") = value
                SYS_Dirty = True
            End Set

        End Property

        ''' <summary>
        ''' Same pattern as CalcFactRigidOverlayCb: an equal value returns early, and a change is
        ''' stored and sets SYS_Dirty.
        ''' </summary>
        Public Property CalcFactRigidOverlayCr As Double _
            Implements IDesignLayerset.CalcFactRigidOverlayCr
            Get
                Return DoubleValue("CalcFactRigidOverlayCr", "CalcFactRigidOverlayCr")
            End Get
            Set(value As Double)
                If DoubleValue("CalcFactRigidOverlayCr", "CalcFactRigidOverlayCr") = value Then Return
                DoubleValue("CalcFactRigidOverlayCr", "CalcFactRigidOverlayCr") = value
                SYS_Dirty = True
            End Set
        End Property

        ''' <summary>
        ''' UID of the depth-of-compaction class. Calculate runs the airfield compaction routine
        ''' only when this UID resolves in DepthOfCompactionTypes.
        ''' CompactionTrafficClassMatchesProjectService checks it against the service's class list.
        ''' </summary>
        Property SYS_DepthOfCompactionClass As String _
          Implements IDesignLayerset.SYS_DepthOfCompactionClass
            Get
                Return StringValue("SYS_DepthOfCompactionClass", "SYS_DepthOfCompactionClass")
            End Get
            Set(value As String)
                StringValue("SYS_DepthOfCompactionClass", "SYS_DepthOfCompactionClass") = value
                MarkDesignLayersetDirty()
            End Set
        End Property

        ''' <summary>
        ''' Parsed from stored XML on first read and then cached; an empty stored string yields an
        ''' empty DataSet. Changes made to the returned DataSet are not written back until the
        ''' setter is called again, which serializes the whole DataSet to XML at once.
        ''' </summary>
        Public Property SYS_SurfaceDamageResults() As DataSet _
            Implements IDesignLayerset.SYS_SurfaceDamageResults
            Get
                If mSurfaceDamageResults Is Nothing Then
                    Dim damageResults As New DataSet
                    Dim storedXml As String = StringValue("SYS_SurfaceDamageResults", "SYS_SurfaceDamageResults")
                    If storedXml <> "" Then
                        Using stream As New StringReader(storedXml)
                            damageResults.ReadXml(stream)
                        End Using
                    End If
                    mSurfaceDamageResults = damageResults
                End If
                Return mSurfaceDamageResults
            End Get
            Set(value As DataSet)
                mSurfaceDamageResults = value
                Using stream As New StringWriter
                    mSurfaceDamageResults.WriteXml(stream)
                    StringValue("SYS_SurfaceDamageResults", "SYS_SurfaceDamageResults") = stream.ToString
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Same lazy XML cache as SYS_SurfaceDamageResults, used for the subgrade damage table.
        ''' getMostDamagingSeasonalModulus passes both tables to the CDF fill routine.
        ''' </summary>
        Public Property SYS_SubgradeDamageResults() As DataSet _
            Implements IDesignLayerset.SYS_SubgradeDamageResults
            Get
                If (mSugradeDamageResults Is Nothing) Then
                    Dim damageResults As New DataSet
                    Dim storedXml As String = StringValue("SYS_SubgradeDamageResults", "SYS_SubgradeDamageResults")
                    If storedXml <> "" Then
                        Using stream As New StringReader(storedXml)
                            damageResults.ReadXml(stream)
                        End Using
                    End If
                    mSugradeDamageResults = damageResults
                End If
                Return mSugradeDamageResults
            End Get
            Set(value As DataSet)
                mSugradeDamageResults = value
                Using stream As New StringWriter
                    mSugradeDamageResults.WriteXml(stream)
                    StringValue("SYS_SubgradeDamageResults", "SYS_SubgradeDamageResults") = stream.ToString
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Set from considerDrainage at creation. Unlike the wander width and season setters, this
        ''' setter does not mark the layer set dirty.
        ''' </summary>
        Public Property UseDrainage() As Boolean _
            Implements IDesignLayerset.UseDrainage
            Get
                Return BooleanValue("UseDrainage", "UseDrainage")
            End Get
            Set(value As Boolean)
                BooleanValue("UseDrainage", "UseDrainage") = value
            End Set
        End Property


        ''' <summary>
        ''' Resets LoadTransfer to the standard percent only when the pavement type's surface
        ''' category is "Rigid"; other categories leave it untouched. The structure ID is turned
        ''' into its string and then into a surface category name for that test. The traffic area
        ''' comes from the stored UID, and the use category comes from the argument.
        ''' </summary>
        Public Sub UpdateLoadTransfer(ByVal SYS_FDRUseCategory As String) Implements IDesignLayerset.UpdateLoadTransfer
            Dim pvtpc As String
            pvtpc = StaticLibraryTypes.pcStaticLibrary.Types.PavementSurfaceCategories.PavementSurfaceCategoryFromSurfaceType(StaticLibraryTypes.PavementStructureType.ConvertID2String(Me.PavementTypeDesignOrEvaluation))
            If pvtpc = "Rigid" Then
                Dim FDRType As Integer
                Dim TrArea As Integer
                FDRType = WelleRia.PCASE.Enumerations.GetPavementUseCategoryEnumeration(SYS_FDRUseCategory)
                TrArea = WelleRia.PCASE.Enumerations.GetTrafficAreaEnumeration(Me.UID_TrafficArea)
                Me.LoadTransfer = WelleRia.Fortran.Rigid.GetStandardPercentLoadTransfer(FDRType, TrArea)
            End If
        End Sub

        ''' <summary>
        ''' Returns the enum name of the structure type via ToString, not a library display name.
        ''' </summary>
        Public ReadOnly Property PavementTypeName As String Implements IDesignLayerset.PavementTypeName
            Get
                Return PavementTypeDesignOrEvaluation.ToString
            End Get
        End Property

        ''' <summary>
        ''' Returns an empty string when TrafficPattern is Nothing, which includes the case of an
        ''' empty pattern UID.
        ''' </summary>
        Public ReadOnly Property TrafficPatternName As String Implements IDesignLayerset.TrafficPatternName
            Get
                If TrafficPattern Is Nothing Then
                    Return ""
                Else
                    Return TrafficPattern.PatternName
                End If
            End Get
        End Property

        ''' <summary>
        ''' TrafficArea falls back to area A, so an empty or unknown UID yields area A's name here
        ''' rather than an error.
        ''' </summary>
        Public ReadOnly Property TrafficAreaName As String Implements IDesignLayerset.TrafficAreaName
            Get
                Return TrafficArea.Name
            End Get
        End Property


        ''' <summary>
        ''' Maps the stored UID to one of six library traffic area types by comparing UniqueIDs,
        ''' falling back to area A for an empty or unrecognised UID. The setter goes through
        ''' UID_TrafficArea, so it inherits that property's early return and load-transfer reset.
        ''' </summary>
        Public Property TrafficArea As StaticLibraryTypes.ITrafficAreaType Implements IDesignLayerset.TrafficArea
            Get
                Select Case UID_TrafficArea
                    Case StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.UniqueID
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA
                    Case StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB.UniqueID
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB
                    Case StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC.UniqueID
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC
                    Case StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD.UniqueID
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD
                    Case StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaR.UniqueID
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaR
                    Case StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaP.UniqueID
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaP
                    Case Else
                        Return StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA
                End Select
            End Get
            Set(value As StaticLibraryTypes.ITrafficAreaType)
                Me.UID_TrafficArea = value.UniqueID
                MarkDesignLayersetDirty()
            End Set
        End Property


        ''' <summary>
        ''' Looks up the calculation model's display name by its code. A null or empty code gives an
        ''' empty string instead of a lookup.
        ''' </summary>
        Public ReadOnly Property AnalysisTypeName As String Implements IDesignLayerset.AnalysisTypeName
            Get
                If String.IsNullOrEmpty(Me.UID_DSAnalysisTypeCode) Then
                    Return ""
                Else
                    Return StaticLibraryTypes.EMDesignPavementCalculationModelTypes.List(Me.UID_DSAnalysisTypeCode).Name
                End If
            End Get
        End Property

        ''' <summary>
        ''' The single place that property setters use to flag that stored results no longer match
        ''' the inputs. The frost loop and the layered elastic path clear SYS_Dirty after a
        ''' successful run, and IsReportable reads it.
        ''' </summary>
        Protected Sub MarkDesignLayersetDirty()
            SYS_Dirty = True
        End Sub

        ''' <summary>
        ''' ESAL count that Calculate passes to the roadway compaction routine. Setting it does not
        ''' mark the set dirty.
        ''' </summary>
        Public Property AASHTO_ESALs() As Double _
            Implements IDesignLayerset.AASHTO_ESALs
            Get
                Return DoubleValue("AASHTO_ESALs", "AASHTO_ESALs")
            End Get
            Set(value As Double)
                DoubleValue("AASHTO_ESALs", "AASHTO_ESALs") = value
            End Set
        End Property

        ''' <summary>
        ''' Stored limited-penetration subgrade preparation depth. Calculate fills it through
        ''' engFrostLimitedSubgradePrep for frost projects where subgrade preparation applies.
        ''' </summary>
        Public Property FrostLimitedSubgradePrep() As Double _
            Implements IDesignLayerset.FrostLimitedSubgradePrep
            Get
                Return DoubleValue("FrostLimitedSubgradePrep", "FrostLimitedSubgradePrep")
            End Get
            Set(value As Double)
                DoubleValue("FrostLimitedSubgradePrep", "FrostLimitedSubgradePrep") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same Inch/Foot conversion pair as engWanderWidth, in both directions.
        ''' </summary>
        Public Property engFrostLimitedSubgradePrep() As Double _
            Implements IDesignLayerset.engFrostLimitedSubgradePrep
            Get
                Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Foot, Me.FrostLimitedSubgradePrep)
            End Get
            Set(value As Double)
                Me.FrostLimitedSubgradePrep = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Inch, value)
            End Set
        End Property
        ''' <summary>
        ''' Reads are rounded to whole units in both unit systems; writes go through unrounded.
        ''' </summary>
        Public Property uFrostLimitedSubgradePrep() As Double _
            Implements IDesignLayerset.uFrostLimitedSubgradePrep
            Get
                If DataAdapter.IsEnglishUnitsUser Then
                    Return Math.Round(Me.engFrostLimitedSubgradePrep, 0)
                Else
                    Return Math.Round(FrostLimitedSubgradePrep, 0)
                End If
            End Get
            Set(value As Double)
                If DataAdapter.IsEnglishUnitsUser Then
                    Me.engFrostLimitedSubgradePrep = value
                Else
                    Me.FrostLimitedSubgradePrep = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reduced-strength counterpart of FrostLimitedSubgradePrep, filled by Calculate in the
        ''' same step.
        ''' </summary>
        Public Property FrostReducedSubgradePrep() As Double _
            Implements IDesignLayerset.FrostReducedSubgradePrep
            Get
                Return DoubleValue("FrostReducedSubgradePrep", "FrostReducedSubgradePrep")
            End Get
            Set(value As Double)
                DoubleValue("FrostReducedSubgradePrep", "FrostReducedSubgradePrep") = value
            End Set
        End Property

        Public Property engFrostReducedSubgradePrep() As Double _
        Implements IDesignLayerset.engFrostReducedSubgradePrep
            Get
                Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Foot, Me.FrostReducedSubgradePrep)
            End Get
            Set(value As Double)
                Me.FrostReducedSubgradePrep = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Inch, value)
            End Set
        End Property
        Public Property uFrostReducedSubgradePrep() As Double _
            Implements IDesignLayerset.uFrostReducedSubgradePrep
            Get
                If DataAdapter.IsEnglishUnitsUser Then
                    Return Math.Round(Me.engFrostReducedSubgradePrep, 0)
                Else
                    Return Math.Round(FrostReducedSubgradePrep, 0)
                End If
            End Get
            Set(value As Double)
                If DataAdapter.IsEnglishUnitsUser Then
                    Me.engFrostReducedSubgradePrep = value
                Else
                    Me.FrostReducedSubgradePrep = value
                End If
            End Set
        End Property


        ''' <summary>
        ''' Calculation model code. LE_CalculationModel, CBR_CalculationModel and K_CalculationModel
        ''' select the paths in Calculate, and any other value makes Calculate throw. Setting it
        ''' does not mark the set dirty.
        ''' </summary>
        Public Property UID_DSAnalysisTypeCode() As String _
            Implements IDesignLayerset.UID_DSAnalysisTypeCode
            Get
                Return StringValue("UID_DSAnalysisTypeCode", "UID_DSAnalysisTypeCode")
            End Get
            Set(value As String)
                StringValue("UID_DSAnalysisTypeCode", "UID_DSAnalysisTypeCode") = value
            End Set
        End Property


        ''' <summary>
        ''' Stored as the string UID_DesignType and converted to and from the IDs enum on every
        ''' access.
        ''' </summary>
        Public Property PavementTypeDesignOrEvaluation As StaticLibraryTypes.PavementStructureType.IDs Implements IDesignLayerset.PavementTypeDesignOrEvaluation
            Get
                Return StaticLibraryTypes.PavementStructureType.ConvertString2ID(Me.UID_DesignType)
            End Get
            Set(value As StaticLibraryTypes.PavementStructureType.IDs)
                Me.UID_DesignType = StaticLibraryTypes.PavementStructureType.ConvertID2String(value)
            End Set
        End Property

        ''' <summary>
        ''' AnalyzeableLayerNeeded compares this string directly with "5 - mat".
        ''' </summary>
        Public Property UID_DesignType() As String _
            Implements IDesignLayerset.UID_DesignType
            Get
                Return StringValue("UID_DesignType", "UID_DesignType")
            End Get
            Set(value As String)
                StringValue("UID_DesignType", "UID_DesignType") = value
            End Set
        End Property

        ''' <summary>
        ''' Adds a layer through the base class and then applies companion rules. A drainage layer
        ''' brings a matching separation layer. A compacted subgrade in a non-overlay structure is
        ''' slotted relative to modified or stabilized subgrade layers. Existing PCC or AC layers
        ''' start with Analyze off. The original layer is returned, not any companion.
        ''' </summary>
        Public Overrides Function AddNewLayer(UID_LayerType As String, UID_MaterialType As String, isDesign As Boolean, Optional UID_Season As String = "", Optional ServiceType As String = "", Optional TrafficPattern As ITrafficPattern = Nothing, Optional PavementUseCategory As IFeatureDataRecord.PavementUseCategories = Nothing, Optional CompactionString As String = "", Optional pavementtype As String = "") As ILayer
            Dim layer As ILayer = MyBase.AddNewLayer(UID_LayerType, UID_MaterialType, isDesign, UID_Season, ServiceType, TrafficPattern, PavementUseCategory, CompactionString, pavementtype)
            Dim layerTypeID As Integer = layer.LayerType.TypeID
            If StaticLibraryTypes.LayerTypes.IsDrainage(layerTypeID) Then
                Dim sep As StaticLibraryTypes.LayerType
                ' A plain drainage layer pairs with a separation layer, and any other drainage
                ' type pairs with a subbase separation layer. Each companion is created with its
                ' type's default material.
                If layerTypeID = StaticLibraryTypes.LayerTypes.Drainage.ID Then
                    sep = StaticLibraryTypes.LayerTypes.ItemByTypeID(StaticLibraryTypes.LayerTypes.Separation.ID)
                Else
                    sep = StaticLibraryTypes.LayerTypes.ItemByTypeID(StaticLibraryTypes.LayerTypes.SubbaseSeparation.ID)
                End If
                ' The companion is added with the same season, service, traffic and compaction
                ' options as the original layer.
                AddNewLayer(sep.UniqueID, sep.UID_DefaultMaterialType, isDesign, UID_Season, ServiceType, TrafficPattern, PavementUseCategory, CompactionString, pavementtype)
            ElseIf layerTypeID = StaticLibraryTypes.LayerTypes.Compacted_Subgrade.ID Then
                If Not StaticLibraryTypes.PavementStructureType.IsOverlayStructure(Me.PavementStructureType) Then
                    ' The compacted layer takes the position of the last modified or stabilized
                    ' subgrade layer, and every subgrade-category layer at or before that position
                    ' is decremented by one. Example: with modified at 1, stabilized at 2 and a
                    ' new compacted layer at 3, otherPosition is 2. The first two layers become 0
                    ' and 1, and the compacted layer becomes 2, directly after them.
                    Dim modifiedOrStabilizedSubgradeLayers = Me.OrderedLayers.Where(Function(l) l.LayerType.TypeID = StaticLibraryTypes.LayerTypes.Modified_Subgrade.ID Or l.LayerType.TypeID = StaticLibraryTypes.LayerTypes.Stabilized_Subgrade.ID)
                    If modifiedOrStabilizedSubgradeLayers.Count > 0 Then
                        Dim otherPosition As Integer = modifiedOrStabilizedSubgradeLayers.Last.LayerPositionInCategory
                        For Each otherLayer As ILayer In Me.OrderedLayers.Where(Function(l) l.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySubgrade.ID)
                            If otherLayer.LayerPositionInCategory <= otherPosition Then
                                otherLayer.LayerPositionInCategory -= 1
                            End If
                        Next
                        layer.LayerPositionInCategory = otherPosition
                        SaveChanges()
                    End If

                End If
            End If
            ' Existing pavement layers are created with Analyze off. This check runs for every
            ' layer type, after the companion handling.
            If layerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.Existing_PCC Or layerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.Existing_AC Then
                CType(layer, IDesignLayer).Analyze = False
            End If
            Return layer
        End Function

        ''' <summary>
        ''' Creates a layer directly in LayersCollection with Analyze off. The default argument 99
        ''' means no type was given: the type is left unset and only the default-thickness check
        ''' runs. With a type, Analyze becomes True only for flexible, mat, unsurfaced and
        ''' flexible-shoulder structures, and only for types the geo/mat, drainage, separation,
        ''' subgrade and bedrock branches don't catch. Every other path leaves Analyze False.
        ''' </summary>
        Protected Overrides Function AddNewItemLayersetSpecific(Optional newLayerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs = 99) As ILayer
            Dim l As IDesignLayer = LayersCollection.AddNewItem("", True)
            l.Analyze = False
            If newLayerTypeID <> 99 Then
                l.LayerTypeID = newLayerTypeID
                If StaticLibraryTypes.LayerTypes.IsGeoOrMat(newLayerTypeID) Or _
                    StaticLibraryTypes.LayerTypes.IsDrainage(newLayerTypeID) Or _
                    StaticLibraryTypes.LayerTypes.IsSeparation(newLayerTypeID) Or _
                    newLayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then
                    l.Analyze = False
                ElseIf newLayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.Bedrock Then
                    l.Analyze = False
                    ' Adding bedrock sets Bond = 1 on the last subgrade layer in order. If that
                    ' layer's thickness is negative, it also gets an eng thickness of 240. The
                    ' query uses Last, so a subgrade layer must already exist when bedrock is
                    ' added.
                    Dim subgradeLayer As ILayer = (From dLayer As ILayer In Me.OrderedLayers
                                                      Where dLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG).Last
                    If subgradeLayer IsNot Nothing Then
                        subgradeLayer.Bond = 1
                        If subgradeLayer.Thickness < 0 Then
                            subgradeLayer.engThickness = 240
                        End If
                    End If
                ElseIf Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.Rigid Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid Then
                    If newLayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.PCC And newLayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.PCCR Then
                        l.Analyze = False
                    End If
                ElseIf Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.Flexible Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.Mat Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible Then
                    l.Analyze = True
                ElseIf Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC Then
                    l.Analyze = False
                End If
            End If

            ' When the layer type defines a positive default thickness, both Thickness and
            ' MinimumThickness start at it. Otherwise both keep whatever the new item was created
            ' with.
            If l.LayerType.DefaultNewLayerThickness > 0 Then
                l.Thickness = l.LayerType.DefaultNewLayerThickness
                l.MinimumThickness = l.LayerType.DefaultNewLayerThickness
            End If
            SYS_Dirty = True
            Return l
        End Function


        ''' <summary>
        ''' When True, Calculate and the frost loop use the stored engDepthOfFrostPenetration
        ''' instead of computing a depth from the frost station.
        ''' </summary>
        Public Overrides Property UserDefinedDepthOfFrost() As Boolean
            Get
                Return MyBase.UserDefinedDepthOfFrost
            End Get
            Set(value As Boolean)
                MyBase.UserDefinedDepthOfFrost = value
            End Set
        End Property

        ''' <summary>
        ''' Tells the base class that this layer set works with season sets.
        ''' </summary>
        Protected Overrides ReadOnly Property UsesSeasonsets As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Chooses the compaction identifier passed to MinimumThicknessForAirfield from the service
        ''' string. Air Force uses the traffic pattern's traffic area enumeration, and Navy always
        ''' uses 24. Any other service looks up the enumeration of the compaction class UID, which
        ''' must exist in DepthOfCompactionTypes.
        ''' </summary>
        Private Function DepthOfCompactionIDForMinThickness(ServiceType As String, isShoulder As Boolean, compactionTrafficUID As String, Optional TrafficPattern As ITrafficPattern = Nothing) As Integer
            If ServiceType = "0 - Air Force" Then
                If isShoulder OrElse TrafficPattern Is Nothing Then
                    'the fortran code always assumes the most severe condition
                    Return 0
                Else
                    'air strip
                    Return WelleRia.PCASE.Enumerations.GetTrafficAreaEnumeration(TrafficPattern.UID_TPTrafficArea)
                End If
            ElseIf ServiceType = "2 - Navy" Then
                Return 24
            Else
                Return CInt(StaticLibraryTypes.pcStaticLibrary.Types.DepthOfCompactionTypes(compactionTrafficUID).Enumeration)
            End If
        End Function
        ''' <summary>
        ''' Determines the CBR or K of a layer either from the layer data or estimate from the subgrade modulus
        ''' </summary>
        ''' <param name="l">A layer</param>
        ''' <param name="isLayeredElastic">Whether this is a layered elastic calculation.  If true, then the layer must be the subgrade</param>
        ''' <returns>The layer's CBR or K</returns>
        Private Function determineLayerCBRFromContext(l As ILayer, isLayeredElastic As Boolean) As Double
            ' For layered elastic, the layer is cast to the concrete DesignLayer to read its
            ' lowest modulus over all seasons. That modulus is read as megapascals and converted
            ' to a CBR. Non-elastic flexible sets use the layer's own CBR, and any other surface
            ' category gets 80, the same value CalculateMinimumThicknesses uses when there is no
            ' base.
            If isLayeredElastic Then
                Dim subgradeModulusMPa As Double = CType(l, DesignLayer).MinimumModulusAcrossSeasons
                Dim subgradeModulus As New Pressure(subgradeModulusMPa, pcPressureUnits.MegaPascal)
                Return WelleRia.PCASE.Utilities.CBRFromModulus(subgradeModulus)
            ElseIf (CType(Me, IHaveSurfaceCategory).IsFlexible) Then
                Return l.CBR
            Else
                Return 80
            End If
        End Function

        ''' <summary>
        ''' Assigns a minimum thickness to all of the layers in the layerset
        ''' </summary>
        ''' <param name="ServiceType">The service type (Air Force, Army, or Navy)</param>
        ''' <param name="TrafficPattern">The traffic pattern</param>
        ''' <param name="compactionTrafficUID">The user-selected traffic uid</param>
        ''' <param name="pavementtype">Flexible, Rigid, or Composite (moot for Air Force)</param>
        ''' <param name="PavementUseCategory">Airfield or Roadway</param>
        ''' <remarks></remarks>
        Public Overridable Sub CalculateMinimumThicknesses(ServiceType As String, TrafficPattern As ITrafficPattern, compactionTrafficUID As String, pavementtype As String, PavementUseCategory As IFeatureDataRecord.PavementUseCategories, Optional topLayerFlexStrength As Double = -1) Implements IDesignLayerset.CalculateMinimumThicknesses
            ' The layer loop first sets the subgrade strength and the base value modBase. Then the
            ' airfield routine (normal or shoulder) or the roadway routine produces a depth for
            ' each layer. In every branch, a negative engMinimumThickness is never overwritten,
            ' and engThickness is only ever raised, never lowered.
            Dim modBase As Double
            Dim mostDamagingVehicleUID_Vehicle As String = ""
            Dim projectService As Integer
            Dim strPavemntType As Integer
            Dim maxTirePress As Double
            Dim calcLoad As Double
            Dim calcEP As Double
            Dim mindepth As Double
            Dim depthComac As Integer
            Dim FDRType As Integer
            Dim vehicle As IVehicle
            Dim esal As Double
            Dim subgradeStrength As Double
            Dim subgradeMaterialType As Integer
            Dim subgradeIsLayeredElastic As Boolean = (UID_DSAnalysisTypeCode = "LE_CalculationModel")

            ' A caller passing -1 (the default) gets the top layer's flexural strength, so the set
            ' needs at least one layer. Only the rigid ESAL calculation on the roadway path uses
            ' it.
            If topLayerFlexStrength = -1 Then topLayerFlexStrength = Me.OrderedLayersList.Item(0).FlexuralStrength

            'if modbase is never set in the loop then there is a problem
            modBase = -1  'initialize to invalid
            Dim modSubbase As Double = -1 ' initialize to invalid
            ' Every layer is visited and later matches overwrite earlier ones. With several base
            ' layers, the last one in layer order sets modBase; likewise the last drainage layer
            ' sets modSubbase.
            For Each design_layer As ILayer In OrderedLayers
                If design_layer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then
                    subgradeMaterialType = design_layer.MaterialTypeID
                    ' For layered elastic, the subgrade strength comes from its smallest seasonal
                    ' modulus in MPa: a CBR for flexible surfaces, otherwise a k value.
                    ' Non-elastic sets read CBR or engKValue directly. subgradeStrength is used
                    ' only by the roadway ESAL calls.
                    If subgradeIsLayeredElastic Then
                        Dim subgrade As DesignLayer = design_layer
                        Dim subgradeModulusMPa As Double = subgrade.MinimumModulusAcrossSeasons
                        Dim subgradeModulus As New Pressure(subgradeModulusMPa, pcPressureUnits.MegaPascal)
                        If CType(Me, IHaveSurfaceCategory).IsFlexible Then
                            subgradeStrength = WelleRia.PCASE.Utilities.CBRFromModulus(subgradeModulus)
                        Else
                            subgradeStrength = WelleRia.PCASE.Utilities.KValueFromModulus(subgradeModulus)
                        End If
                    Else
                        If CType(Me, IHaveSurfaceCategory).IsFlexible Then
                            subgradeStrength = design_layer.CBR
                        Else
                            subgradeStrength = design_layer.engKValue
                        End If
                    End If
                End If
                If design_layer.IsBase Then
                    ' Recycled HMA and crushed layers get a fixed 100 instead of a value from
                    ' determineLayerCBRFromContext.
                    If (design_layer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.HMA_Recycled) Or (design_layer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.Crushed_Layer) Then
                        'using recycled asphalt with no calibration
                        modBase = 100.0
                    Else
                        modBase = determineLayerCBRFromContext(design_layer, subgradeIsLayeredElastic)
                    End If
                ElseIf StaticLibraryTypes.LayerTypes.IsDrainage(design_layer.LayerTypeID) Then
                    modSubbase = determineLayerCBRFromContext(design_layer, subgradeIsLayeredElastic)
                End If
            Next
            'if there is no subbase or base then the next base layer will control so find next base layer
            If modBase = -1 And modSubbase = -1 Then
                'there are no  base or subbase layers above the subgrade, so assign 80 to the CBR that
                'will be used to evaluate the subgrade thickness
                modBase = 80
            ElseIf modBase = -1 Then
                ' With no base but a drainage layer, the drainage value stands in. For example, no
                ' base and a drainage CBR of 50 give modBase 50.
                modBase = modSubbase
            End If

            ' Airfield sets convert the service string and the pavement type string to codes once
            ' here, and both branches below use them.
            If PavementUseCategory = IFeatureDataRecord.PavementUseCategories.Airfield Then
                projectService = StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypeConvert(ServiceType)
                strPavemntType = StaticLibraryTypes.PavementStructureType.ConvertString2ID(pavementtype)
                ' Non-shoulder airfield structures need a traffic pattern and its controlling
                ' vehicle; shoulder structures use neither.
                If Not Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible And Not Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid Then
                    Dim TotalVehicles As Integer = TrafficPattern.TrafficCollection.Members.Count
                    'set all depths to 0 so the fortran code will have a thickess to work with  even if the
                    ' user entered thickness has been exceeded.
                    depthComac = DepthOfCompactionIDForMinThickness(ServiceType, False, compactionTrafficUID, TrafficPattern)
                    ' After this reset, any positive routine depth exceeds the stored minimum, so
                    ' the minimum becomes exactly that depth. A depth of 0 or less leaves it at 0.
                    For Each layer As IDesignLayer In Me.OrderedLayers
                        If layer.engMinimumThickness >= 0 Then
                            layer.engMinimumThickness = 0
                        End If
                    Next
                    FDRType = WelleRia.PCASE.Enumerations.GetTrafficAreaEnumeration(Me.UID_TrafficArea)
                    ' The controlling vehicle's UID is looked up in Me.Vehicles, so the vehicle
                    ' chosen by the calculation must be present there.
                    Dim trafficCompaction As pcToolsCore.OnTheFlyTrafficPatternResults = CalculateControllingVehicleForLayerSet()
                    vehicle = Me.Vehicles.Item(trafficCompaction.UID_VehicleId)
                    For Each layer As IDesignLayer In Me.OrderedLayers


                        Dim depth As Double = layer.MinimumThicknessForAirfield( _
                                                                                 Me.PavementStructureType, _
                                                                                   vehicle, _
                                                                                   FDRType, _
                                                                                   modBase, _
                                                                                   projectService, _
                                                                                   depthComac, _
                                                                                   strPavemntType, _
                                                                                   subgradeMaterialType)
                        ' Layers with a negative minimum are skipped. Otherwise a larger depth
                        ' raises the minimum and, if needed, the thickness. Example: with the
                        ' minimum reset to 0 and a thickness of 6, a depth of 8 gives minimum 8
                        ' and thickness 8. A depth of 4 gives minimum 4, and the thickness stays
                        ' 6.
                        If layer.engMinimumThickness >= 0 And depth > layer.engMinimumThickness Then
                            'set the minimum thickness
                            layer.engMinimumThickness = depth
                            'set the thickness
                            If depth > layer.engThickness Then
                                layer.engThickness = depth
                            End If

                        End If
                    Next
                Else
                    ' filling in shoulder information
                    FDRType = 0
                    ' The shoulder path passes no vehicle and an FDRType of 0. It overwrites every
                    ' non-negative minimum with the depth, even a smaller one, while the thickness
                    ' is still only raised.
                    depthComac = DepthOfCompactionIDForMinThickness(ServiceType, True, compactionTrafficUID, Nothing)
                    For Each layer As IDesignLayer In Me.OrderedLayers

                        Dim depth As Double = layer.MinimumThicknessForAirfield( _
                                                                               Me.PavementStructureType, _
                                                                               Nothing, _
                                                                               FDRType, _
                                                                               modBase, _
                                                                               projectService, _
                                                                               depthComac, _
                                                                               strPavemntType, _
                                                                               subgradeMaterialType)

                        If layer.engMinimumThickness >= 0 Then  'if the minimum thickness was not entered by the user, but is now being entered
                            layer.engMinimumThickness = depth
                            If depth > layer.engThickness Then
                                layer.engThickness = depth
                            End If
                        End If

                    Next
                End If
            Else ' roadway
                ' The roadway path treats the structure as one lane. It takes the controlling
                ' vehicle, load and equivalent passes from the traffic pattern's own calculation,
                ' then converts them to ESALs with the flexible or rigid AASHTO method, chosen by
                ' surface category.
                Dim numLanes As Integer = 1
                Dim TotalVehicles As Integer = TrafficPattern.TrafficCollection.Members.Count
                Dim calculationResults As OnTheFlyTrafficPatternResults = TrafficPattern.CalculateControllingTrafficForDesignLayerSet(Owner, Me, "", "")
                mostDamagingVehicleUID_Vehicle = calculationResults.UID_VehicleId
                calcLoad = calculationResults.Load
                calcEP = calculationResults.EquivalentPasses

                If CType(Me, IHaveSurfaceCategory).IsFlexible Then

                    esal = Me.GetAASHTOEsalsFlexibleForOneVehicle(mostDamagingVehicleUID_Vehicle, _
                                                                  calcLoad, calcEP, subgradeStrength)
                Else
                    esal = Me.GetAASHTOEsalsRigidForOneVehicle(mostDamagingVehicleUID_Vehicle, _
                                                               calcLoad, calcEP, subgradeStrength, topLayerFlexStrength)
                End If

                ' maxTirePress becomes the highest tire pressure in psi across every gear tire of
                ' every vehicle in the pattern. It starts at 0, so a pattern without tires passes
                ' 0.
                For Each TItem As ITrafficItem In TrafficPattern.TrafficCollection.Members
                    For Each GearTire As IGearTire In TItem.Vehicle.GearTireList
                        If maxTirePress < GearTire.PressureForTire.PSI Then maxTirePress = GearTire.PressureForTire.PSI
                    Next

                Next
                ' engThickness is raised to the routine's depth even for layers with a negative
                ' minimum. Only non-negative minimums are replaced, and they are replaced even
                ' when the new depth is smaller.
                For Each layer As IDesignLayer In Me.OrderedLayers
                    mindepth = layer.MinimumThicknessForRoadway( _
                                                               Me.PavementStructureType, _
                                                               esal, _
                                                               modBase, _
                                                               maxTirePress, _
                                                               numLanes _
                                                               )
                    If mindepth > layer.engThickness Then
                        layer.engThickness = mindepth
                    End If
                    If layer.engMinimumThickness >= 0 Then  ' if the minimum thickness was not entered by the user
                        layer.engMinimumThickness = mindepth
                    End If
                Next

            End If
            ' One save at the end stores every minimum and thickness changed above.
            SaveChanges()
        End Sub

        ''' <summary>
        ''' Deleting a drainage or separation layer also deletes every layer of the paired category
        ''' before deleting the layer itself. The pairs are drainage with separation and subbase
        ''' drainage with subbase separation, and the rule works in both directions.
        ''' </summary>
        Protected Overrides Sub DeleteThisLayer(Layer As ILayer)
            Dim maybeDeleteDrainage = Sub(categoryID As Integer)
                                          Dim others = From dl As IDesignLayer In LayersCollection
                                                       Where dl.LayerType.Category.CategoryID = categoryID
                                          ' The query is deferred over LayersCollection, so its
                                          ' results are first copied into a list. The deletions
                                          ' then run over that copy, not over the sequence being
                                          ' deleted from.
                                          Dim othersInALuckyList As IList(Of IDesignLayer) = New List(Of IDesignLayer)
                                          For Each oDl In others
                                              othersInALuckyList.Add(oDl)
                                          Next
                                          For Each od In othersInALuckyList
                                              LayersCollection.Delete(od, True)
                                          Next
                                      End Sub
            If Layer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategoryDrainage.ID Then
                maybeDeleteDrainage(StaticLibraryTypes.LayerTypeCategories.CategorySeparation.ID)
            ElseIf Layer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySubbaseDrainage.ID Then
                maybeDeleteDrainage(StaticLibraryTypes.LayerTypeCategories.CategorySubbaseSeparation.ID)
            ElseIf Layer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySeparation.ID Then
                maybeDeleteDrainage(StaticLibraryTypes.LayerTypeCategories.CategoryDrainage.ID)
            ElseIf Layer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySubbaseSeparation.ID Then
                maybeDeleteDrainage(StaticLibraryTypes.LayerTypeCategories.CategorySubbaseDrainage.ID)
            End If
            LayersCollection.Delete(Layer, True)
            SYS_Dirty = True
        End Sub

        ''' <summary>
        ''' Removal is routed through the owner's layer-set collection, not through this set's
        ''' layers collection.
        ''' </summary>
        Public Overrides Sub Delete()
            Owner.LayersetsCollection.Delete(Me, True)
        End Sub
        ''' <summary>
        ''' Traffic calculation for this class happens in Calculate and
        ''' CalculateControllingVehicleForLayerSet; this base hook does nothing here.
        ''' </summary>
        Protected Overrides Sub PatternCalculation(Vehicles As IDictionary(Of String, IVehicle), Scenario As ILayerSet, Pattern As ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))
            'NOP Do nothing
        End Sub
        ''' <summary>
        ''' Copies the set through the owner's collection under the same name and returns the new
        ''' layer set.
        ''' </summary>
        Public Overrides Function Copy() As ILayerSet
            Return Owner.LayersetsCollection.CopyAndAddNewItem(Name, Me)
        End Function
        Public Overrides Sub Layers_Clear()
            LayersCollection.Clear()
        End Sub


        ''' <summary>
        ''' Looks up a layer by its UID directly in LayersCollection.
        ''' </summary>
        Default Protected Overrides ReadOnly Property Layer(UID_Layer As String) As ILayer
            Get
                Return LayersCollection(UID_Layer)
            End Get
        End Property

        ''' <summary>
        ''' Unlike DeleteThisLayer, this removes only the given layer, without its drainage or
        ''' separation companions.
        ''' </summary>
        Protected Overrides Sub RemoveItem(ByVal Layer As ILayer)
            LayersCollection.Delete(Layer, True)
            MarkDesignLayersetDirty()
        End Sub
        Protected Overrides Sub OnSYS_DirtyChange(ByVal OldDirty As Boolean, ByVal NewDirty As Boolean)
            'NOP

        End Sub
        ''' <summary>
        ''' After the base defaults, the shared layer set initialisation runs with the owner's
        ''' current layer set count. The season set is then set to the owner's AllYear set, so a new
        ''' set starts with a season set selected.
        ''' </summary>
        Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
            MyBase.InitializeCreateNewItemDefaultProperties()
            LEEP_Or_APE_Or_Design_Layerset_Initialize(Owner.Layersets.Count, Owner, Me)
            UID_SeasonSetUniqueID = AllYear.UniqueID
        End Sub

        ''' <summary>
        ''' Finds the seasonal values of every layer in this layer set through a join on the layer
        ''' UID, doubling single quotes in the UID for the SQL literal. Each returned row is then
        ''' marked deleted in the DataSet that comes back.
        ''' </summary>
        Protected Overrides Sub BeforeDelete()
            MyBase.BeforeDelete()
            Dim sql As String = "SELECT SeasonalValues.* FROM Evaluation_Layer INNER JOIN SeasonalValues ON Evaluation_Layer.UID_Layer = SeasonalValues.UID_SEASNVLYRUniqueID WHERE (((Evaluation_Layer.UID_LayerLayerset)='" & Replace(UniqueID, "'", "''") & "'));"

            Dim ds As DataSet = DataAdapter.OpenDataset(sql)
            For Each row As DataRow In ds.Tables(0).Rows
                row.Delete()
            Next
        End Sub

        ''' <summary>
        ''' The layer set's own values are copied and saved before its layers are copied, and the
        ''' copies are then saved together. Each source layer is copied in OrderedLayersList order
        ''' with an empty name.
        ''' </summary>
        Protected Overrides Sub CopyPropertiesFromSource(srcDataRow As DataRow, srcObject As IHaveIdentity)
            MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
            SaveChanges()
            Dim sourceDesignLayerSet As IDesignLayerset = srcObject
            SYS_Dirty = True
            For Each srcLayer As IDesignLayer In sourceDesignLayerSet.OrderedLayersList()
                LayersCollection.CopyAndAddNewItem("", srcLayer)
            Next
            SaveChanges()
        End Sub

        ''' <summary>
        ''' Sets analyze field for layers.
        ''' </summary>
        Public Sub SetAnalyze() Implements IDesignLayerset.SetAnalyze
            ' Only overlay structures are changed. PCC over PCC, PCC over AC and
            ' AC over AC analyze only the overlay layers. AC over PCC analyzes
            ' only PCC layers. Every other type keeps its current Analyze flags.
            Dim PavementTypeDesignOrEvaluation = Me.PavementTypeDesignOrEvaluation
            ' The local copy of PavementTypeDesignOrEvaluation avoids converting the stored type
            ' string again for every layer.
            For Each layer As IDesignLayer In Me.OrderedLayers
                Select Case PavementTypeDesignOrEvaluation
                    Case StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC, _
                         StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC, _
                         StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC
                        If layer.IsOverlay = False Then
                            layer.Analyze = False
                        Else
                            layer.Analyze = True
                        End If
                    Case StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC
                        If layer.LayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.PCC Then
                            layer.Analyze = False
                        Else
                            layer.Analyze = True
                        End If

                End Select
            Next
        End Sub

        ''' <summary>
        ''' Owner must be an IAmAnEvaluation. AllYear and SeasonUIDs both come from it unchanged.
        ''' </summary>
        Public ReadOnly Property AllYear() As ISeasonSet Implements IDesignLayerset.AllYear
            Get
                Return CType(Owner, IAmAnEvaluation).AllYear
            End Get
        End Property

        Public ReadOnly Property SeasonUIDs() As HashSet(Of String) Implements IDesignLayerset.SeasonUIDs
            Get
                Return CType(Owner, IAmAnEvaluation).SeasonUIDs
            End Get
        End Property

        ''' <summary>
        ''' Calculate throws when this is Nothing for a non-shoulder structure.
        ''' </summary>
        Public ReadOnly Property TrafficPattern As ITrafficPattern Implements IDesignLayerset.TrafficPattern
            Get
                If UID_DSGNTPUniqueId = "" Then
                    'must return nothing when the layer set does not contain a traffic pattern
                    Return Nothing
                Else
                    Return Owner.TrafficPatternForLayerSet(UID_DSGNTPUniqueId)
                End If
            End Get
        End Property

        ''' <summary>
        ''' For the K model, layers are scanned in order and the first one whose engKValue isn't -1
        ''' and that has a positive k or effective k is used. With both values positive the smaller
        ''' wins; otherwise the larger wins, so a non-positive value never beats a positive one.
        ''' Example: k 200 and effective 150 give 150, while k 200 and effective 0 give 200. If no
        ''' layer qualifies, the result is 0.
        ''' </summary>
        Public Function engGetSubgradeStrength() As Double Implements IDesignLayerset.engGetSubgradeStrength
            Dim meng_SubgradeStrength As Double

            If UID_DSAnalysisTypeCode = "K_CalculationModel" Then

                For Each design_layer As IDesignLayer In OrderedLayers
                    If design_layer.engKValue <> -1 AndAlso (design_layer.engKValue > 0 Or design_layer.engEffectiveK > 0) Then
                        If design_layer.engKValue > 0 And design_layer.engEffectiveK > 0 Then
                            meng_SubgradeStrength = Math.Min(design_layer.engKValue, design_layer.engEffectiveK)
                        Else
                            meng_SubgradeStrength = Math.Max(design_layer.engKValue, design_layer.engEffectiveK)
                        End If
                        Exit For
                    End If
                Next
            Else
                ' FirstOrDefault returns Nothing when there is no subgrade layer, so this branch
                ' expects the set to have one. A structure type not listed below leaves the result
                ' at 0.
                Dim subgrade As IDesignLayer = OrderedLayers.Where(Function(l) l.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG).FirstOrDefault

                Select Case Me.PavementTypeDesignOrEvaluation
                    Case StaticLibraryTypes.PavementStructureType.IDs.Flexible
                        meng_SubgradeStrength = subgrade.CBR
                    Case StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced
                        meng_SubgradeStrength = subgrade.CBR
                    Case StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC
                        meng_SubgradeStrength = subgrade.CBR
                    Case StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC
                        meng_SubgradeStrength = subgrade.engKValue
                    Case StaticLibraryTypes.PavementStructureType.IDs.Mat
                        meng_SubgradeStrength = subgrade.CBR
                    Case StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC
                        meng_SubgradeStrength = subgrade.engKValue
                    Case StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC
                        meng_SubgradeStrength = subgrade.engKValue
                    Case StaticLibraryTypes.PavementStructureType.IDs.Rigid
                        meng_SubgradeStrength = subgrade.engKValue
                    Case StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible
                        meng_SubgradeStrength = subgrade.CBR
                    Case StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid
                        meng_SubgradeStrength = subgrade.engKValue
                    Case StaticLibraryTypes.PavementStructureType.IDs.UnsurfacedStabilized
                        meng_SubgradeStrength = subgrade.CBR
                End Select
            End If
            engGetSubgradeStrength = meng_SubgradeStrength
        End Function

        ''' <summary>
        ''' Runs the controlling-traffic calculation for this set's current traffic pattern and
        ''' vehicles, with empty extra arguments. Calculate and CalculateMinimumThicknesses both
        ''' rely on it.
        ''' </summary>
        Public Function CalculateControllingVehicleForLayerSet() As pcToolsCore.OnTheFlyTrafficPatternResults Implements IDesignLayerset.CalculateControllingVehicleForLayerSet
            Return CalculateControllingForDesignLayerSet(Owner, Me, Me.TrafficPattern, Me.Vehicles)
        End Function

        Private Function CalculateControllingForDesignLayerSet(D As IDesign, L As IDesignLayerset, TrafficPattern As ITrafficPattern, Vehicles As IDictionary(Of String, IVehicle)) As OnTheFlyTrafficPatternResults
            Return WelleRia.PCASE.TrafficPatterns.CalculateControllingForDesignLayerSet(D, L, TrafficPattern, Vehicles, "", "")
        End Function

        ''' <summary>
        ''' chosenFrostSolution is always written. The other ByRef outputs are written only when the
        ''' top layer is one of the listed PCC types; otherwise they keep the caller's values.
        ''' </summary>
        Public Sub GetPCCJointAndDowelRequirements(ByRef minimumJointSpacing As Double, ByRef maximumJointSpacing As Double, ByRef minimumDowelLength As Double, ByRef maximumDowelSpacing As Double, ByRef minimumDowelDiameter As Double, ByRef maximumDowelDiameter As Double, ByRef chosenFrostSolution As IDesignLayerset.PossibleFrostSolutions) Implements IDesignLayerset.GetPCCJointAndDowelRequirements
            'threshold is the top layer thickness
            Dim firstLayer As IDesignLayer = CType(Me.OrderedLayers.First, IDesignLayer)
            Dim layerType As StaticLibraryTypes.LayerTypes.TypeIDs = firstLayer.LayerTypeID
            Dim threshold As Double
            ' The threshold is the top layer's thickness under the preferred frost solution.
            ' NoSelectedFrostSolution falls to the Else branch, so it is reported back as
            ' NonFrost with the plain thickness.
            If PreferredFrostSolution = IDesignLayerset.PossibleFrostSolutions.LimitedSubgradeFrostPenetration Then
                threshold = firstLayer.engLimitedSubgradePenetrationThickness
                chosenFrostSolution = IDesignLayerset.PossibleFrostSolutions.LimitedSubgradeFrostPenetration
            ElseIf PreferredFrostSolution = IDesignLayerset.PossibleFrostSolutions.ReducedSubgradeStrength Then
                threshold = firstLayer.engReducedSubgradeStrengthThickness
                chosenFrostSolution = IDesignLayerset.PossibleFrostSolutions.ReducedSubgradeStrength
            Else
                threshold = firstLayer.engThickness
                chosenFrostSolution = IDesignLayerset.PossibleFrostSolutions.NonFrost
            End If
            If layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCC Or layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV Or layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCCPBOV Or layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV Or layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCCRC Or layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCCP Or layerType = StaticLibraryTypes.LayerTypes.TypeIDs.PCCR Then
                WelleRia.PCASE.Design.GetPCCJointAndDowelRequirements(firstLayer, threshold, minimumJointSpacing, maximumJointSpacing, minimumDowelLength, maximumDowelSpacing, minimumDowelDiameter, maximumDowelDiameter)
            End If
        End Sub
        ''' <summary>
        ''' True only for frost projects whose first subgrade layer carries one of the three listed
        ''' frost type codes. A frost project therefore needs a subgrade layer, because First is
        ''' used.
        ''' </summary>
        Public Function SubgradePreparationIsRelevant() As Boolean Implements IDesignLayerset.SubgradePreparationIsRelevant
            If Not Me.EvidenceOfFrostProject Then
                Return False
            Else
                Select Case LayersCollection.Where(Function(f) f.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG).First.UID_LYFrostType
                    Case "4-F1", "5-F2", "6-F3F4"
                        Return True
                    Case Else
                        Return False
                End Select
            End If
        End Function
        ''' <summary>
        ''' Figures out whether using the reduced strength method or the add to the structure method is more optimal for either P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION or P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property PreferredFrostSolution As IDesignLayerset.PossibleFrostSolutions Implements IDesignLayerset.PreferredFrostSolution
            Get
                ' Sums the positive RSS, LSFP and design thicknesses of all non-subgrade layers,
                ' then compares both frost sums with the design sum. When both reach it, equal
                ' sums give NonFrost; otherwise the smaller frost sum wins, with ties going to
                ' reduced strength. Example: reduced 30, limited 24, design 24 gives
                ' LimitedSubgradeFrostPenetration. Reduced 20, limited 0, design 24 gives
                ' NonFrost. Both frost sums at 0 with a positive design sum give
                ' NoSelectedFrostSolution.
                If Owner.ProjectProperties.EvidenceOfFrost AndAlso Me.DepthOfFrostPenetration > 0 Then

                    Dim reducedStrengthSum As Double = 0
                    Dim limitedPenetrationSum As Double = 0
                    Dim designSum As Double = 0

                    For Each design_layer As IDesignLayer In Me.OrderedLayers
                        If design_layer.LayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.SUBG Then
                            If design_layer.ReducedSubgradeStrengthThickness > 0 Then
                                reducedStrengthSum += design_layer.ReducedSubgradeStrengthThickness
                            End If
                            If design_layer.LimitedSubgradePenetrationThickness > 0 Then
                                limitedPenetrationSum += design_layer.LimitedSubgradePenetrationThickness
                            End If
                            If design_layer.Thickness > 0 Then
                                designSum += design_layer.Thickness
                            End If

                        End If
                    Next

                    If reducedStrengthSum >= designSum And limitedPenetrationSum >= designSum Then
                        If reducedStrengthSum = designSum And limitedPenetrationSum = designSum Then
                            Return IDesignLayerset.PossibleFrostSolutions.NonFrost
                        ElseIf reducedStrengthSum <= limitedPenetrationSum Then
                            Return IDesignLayerset.PossibleFrostSolutions.ReducedSubgradeStrength
                        Else
                            Return IDesignLayerset.PossibleFrostSolutions.LimitedSubgradeFrostPenetration
                        End If
                    ElseIf reducedStrengthSum >= designSum Then
                        Return IDesignLayerset.PossibleFrostSolutions.ReducedSubgradeStrength
                    ElseIf limitedPenetrationSum >= designSum Then
                        Return IDesignLayerset.PossibleFrostSolutions.LimitedSubgradeFrostPenetration
                    Else
                        If limitedPenetrationSum = 0 AndAlso reducedStrengthSum = 0 Then
                            Return IDesignLayerset.PossibleFrostSolutions.NoSelectedFrostSolution
                        Else
                            Return IDesignLayerset.PossibleFrostSolutions.NonFrost
                        End If
                    End If
                Else
                    ' Without frost evidence, or with a frost depth of 0 or less, no frost
                    ' solution applies.
                    Return IDesignLayerset.PossibleFrostSolutions.NoSelectedFrostSolution
                End If
            End Get
        End Property

        ''' <summary>
        ''' Roadway or parking sets always match. Otherwise the stored compaction class UID must
        ''' occur exactly once among the classes of the design's service. An unrecognised service
        ''' gets an empty list and so never matches.
        ''' </summary>
        Public ReadOnly Property CompactionTrafficClassMatchesProjectService As Boolean Implements IDesignLayerset.CompactionTrafficClassMatchesProjectService
            Get
                Dim oFDR As IDesign = Owner
                If oFDR.FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.Roadway_Parking Then
                    Return True
                Else
                    Dim compactionClasses As IEnumerable(Of StaticLibraryTypes.IDepthOfCompactionType)
                    Select Case CType(oFDR, IAmAnEvaluation).UID_ServiceCode
                        Case "0 - Air Force"
                            compactionClasses = StaticLibraryTypes.pcStaticLibrary.Types.DepthOfCompactionTypes.CompactionClassAirforceClassTypes
                        Case "1 - Army"
                            compactionClasses = StaticLibraryTypes.pcStaticLibrary.Types.DepthOfCompactionTypes.CompactionClassArmyClassTypes
                        Case "2 - Navy"
                            compactionClasses = StaticLibraryTypes.pcStaticLibrary.Types.DepthOfCompactionTypes.CompactionClassNavyClassTypes
                        Case Else
                            compactionClasses = New List(Of StaticLibraryTypes.IDepthOfCompactionType)
                    End Select
                    Return compactionClasses.Where(Function(c) c.UniqueID = SYS_DepthOfCompactionClass).Count = 1
                End If

            End Get
        End Property

        ''' <summary>
        ''' Copies the frost station's values into the ByRef outputs. The two freezing-degree-day
        ''' figures are multiplied by 1.8, and the other three pass through unchanged. The project
        ''' properties must implement IHaveFrostSatationInformation with a non-null Frost.
        ''' </summary>
        Private Sub getEngFrostCalculationParameters(ownerDesign As IDesign, ByRef MeanAnnualTemperature As Double, ByRef StdDevMeanAnnualFreezingDegreeDay As Double, ByRef MeanAnnualFreezingDegreeDay As Double, _
                                                     ByRef MeanLengthFreezingSeason As Double, ByRef StdDevMeanLengthFreezingSeason As Double)
            Dim FS As StaticWeatherData.FrostStationInformation
            FS = CType(ownerDesign.ProjectProperties, IHaveFrostSatationInformation).Frost
            MeanAnnualTemperature = FS.engMeanAnnualTemperature
            StdDevMeanAnnualFreezingDegreeDay = FS.SDOfMeanAnnualFreezingDegreeDays * 1.8
            MeanAnnualFreezingDegreeDay = FS.MeanAnnualFreezingDegreeDays * 1.8
            MeanLengthFreezingSeason = FS.MeanLengthOfFreezingSeason
            StdDevMeanLengthFreezingSeason = FS.SDOfLengthOfFreezingSeason
            FS = Nothing
        End Sub
        ''' <summary>
        ''' Passes the station values to the frost depth routine with the freezing-degree-day mean
        ''' placed before its standard deviation, unlike this method's own parameter order. This
        ''' layer set is passed too, so the result depends on the current layers.
        ''' </summary>
        Private Function engCalculateDepthOfFrostFromFrostStationParameters(ownerDesign As IDesign, MeanAnnualTemperature As Double, StdDevMeanAnnualFreezingDegreeDay As Double, MeanAnnualFreezingDegreeDay As Double, _
                                                     MeanLengthFreezingSeason As Double, StdDevMeanLengthFreezingSeason As Double) As Double
            Return WelleRia.Fortran.Frost.GetDepthOfFrostResults(MeanAnnualTemperature, MeanAnnualFreezingDegreeDay, StdDevMeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason, Me)
        End Function
        ''' <summary>
        ''' One thickness pass. Shoulder structures go to the airfield shoulder routine, which takes
        ''' no vehicle or traffic pattern; every other structure goes to the CBR/k routine with the
        ''' controlling vehicle.
        ''' </summary>
        Private Sub recalculateOnceCBRK(controllingVehicle As IVehicle, useFrost As Boolean, engFrostPenetration As Double, seasonalValues As List(Of pcToolsCore.ISeasonalValue), trafficPattern As ITrafficPattern, _
                                   meanAnnualTemperature As Double, stdDevMeanAnnualFreezingDegreeDay As Double, meanAnnualFreezingDegreeDay As Double, _
                                   meanLengthFreezingSeason As Double, stdDevMeanLengthFreezingSeason As Double)
            If Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible Then
                RecalculateDesign_AirfieldShoulder(useFrost, engFrostPenetration, Owner, Me, seasonalValues, meanAnnualTemperature, stdDevMeanAnnualFreezingDegreeDay, meanAnnualFreezingDegreeDay, meanLengthFreezingSeason, stdDevMeanLengthFreezingSeason)
            Else
                ReCalculateDesign_CBR_k(controllingVehicle, useFrost, engFrostPenetration, trafficPattern, Owner, Me, seasonalValues, meanAnnualTemperature, stdDevMeanAnnualFreezingDegreeDay, meanAnnualFreezingDegreeDay, meanLengthFreezingSeason, stdDevMeanLengthFreezingSeason)
            End If
        End Sub
        ''' <summary>
        ''' Couples thickness and frost depth: each pass recalculates thicknesses with the current
        ''' depth, then recomputes the depth from the station values and the new layers. The loop
        ''' stops when the depth moves by less than 1 or after 11 passes (i &gt; 10), and the last
        ''' computed depth is stored. Example: a start of 60, then 62.5 (change 2.5), then 63.1
        ''' (change 0.6) stores 63.1.
        ''' </summary>
        Private Sub recalculateCBRKWithFrostLoop(progress As IProgress(Of Tuple(Of String, Integer)), controllingVehicle As IVehicle, useFrost As Boolean, engFrostPenetrationInitial As Double, seasonalValues As List(Of pcToolsCore.ISeasonalValue), trafficPattern As ITrafficPattern, _
                                   meanAnnualTemperature As Double, stdDevMeanAnnualFreezingDegreeDay As Double, meanAnnualFreezingDegreeDay As Double, _
                                   meanLengthFreezingSeason As Double, stdDevMeanLengthFreezingSeason As Double, errorLoggingKey As Object)
            Try
                If useFrost = False OrElse UserDefinedDepthOfFrost Then
                    'the depth of frost is set and doesn't need to be calculated.  just look up the thicknesses
                    If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Calculating thicknesses", 50))
                    recalculateOnceCBRK(controllingVehicle, useFrost, engFrostPenetrationInitial, seasonalValues, trafficPattern, meanAnnualTemperature, stdDevMeanAnnualFreezingDegreeDay, meanAnnualFreezingDegreeDay, meanLengthFreezingSeason, stdDevMeanLengthFreezingSeason)
                Else
                    Dim engFrostPenetration As Double = engFrostPenetrationInitial
                    Dim converged As Boolean = False
                    Dim i As Integer = 0
                    Do
                        i += 1
                        If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Calculating thicknesses", 40 + i))
                        recalculateOnceCBRK(controllingVehicle, useFrost, engFrostPenetration, seasonalValues, trafficPattern, meanAnnualTemperature, stdDevMeanAnnualFreezingDegreeDay, meanAnnualFreezingDegreeDay, meanLengthFreezingSeason, stdDevMeanLengthFreezingSeason)
                        Dim newFrostPenetration As Double = engCalculateDepthOfFrostFromFrostStationParameters(Owner, meanAnnualTemperature, stdDevMeanAnnualFreezingDegreeDay, meanAnnualFreezingDegreeDay, meanLengthFreezingSeason, stdDevMeanLengthFreezingSeason)
                        converged = Math.Abs(newFrostPenetration - engFrostPenetration) < 1 Or i > 10
                        engFrostPenetration = newFrostPenetration
                    Loop While (converged = False)
                    engDepthOfFrostPenetration = engFrostPenetration
                End If
                ' Only reached when no exception occurred, so a failed calculation leaves
                ' SYS_Dirty as it was. Errors are logged to the user rather than rethrown.
                SYS_Dirty = False
                SaveChanges()
            Catch ex As Exception
                SMS.LogErrorToUser(unexpectedErrorMessage, errorLoggingKey, ex)
            End Try
        End Sub
        ''' <summary>
        ''' Runs the full design calculation and then the compaction step. A missing or empty
        ''' traffic pattern or an unknown model throws ArgumentException, while errors inside the
        ''' thickness routines are logged with ErrorLoggingKey instead. A failure while finding the
        ''' controlling vehicle ends the method before the compaction step.
        ''' </summary>
        Public Sub Calculate(progress As IProgress(Of Tuple(Of String, Integer)), ErrorLoggingKey As Object) Implements IDesignLayerset.Calculate
            Dim D As IDesign = Owner
            Dim TrafficPattern As ITrafficPattern = Nothing

            Dim FrostEngAirTemp As Double = 0
            Dim FrostEngStdAirTemp As Double = 0
            Dim FrostEngAirThaw As Double = 0
            Dim FrostEngMean As Double = 0
            Dim FrostEngStdMean As Double = 0
            Dim strDbFrostCalculationType As String = UID_DSAnalysisTypeCode
            Dim engFrostPenetration As Double = 0

            ' Station parameters are read whenever a station exists. The penetration is computed
            ' from them unless the user fixed the depth, in which case the stored depth is used.
            ' Without frost evidence every frost value stays 0.
            If D.EvidenceOfFrost = True Then
                Dim hasFrostStation As Boolean = D.ProjectProperties.Frost IsNot Nothing
                If hasFrostStation Then getEngFrostCalculationParameters(D, FrostEngAirTemp, FrostEngStdAirTemp, FrostEngAirThaw, FrostEngMean, FrostEngStdMean)
                If Me.UserDefinedDepthOfFrost = False Then
                    If hasFrostStation Then engFrostPenetration = engCalculateDepthOfFrostFromFrostStationParameters(D, FrostEngAirTemp, FrostEngStdAirTemp, FrostEngAirThaw, FrostEngMean, FrostEngStdMean)
                Else
                    engFrostPenetration = Me.engDepthOfFrostPenetration
                End If
            End If

            ' Frost iteration applies only to CBR/K models with a positive penetration; the
            ' layered elastic model never runs it.
            Dim bPerformingFrostCalculation As Boolean = D.EvidenceOfFrost And engFrostPenetration > 0 And strDbFrostCalculationType <> "LE_CalculationModel"


            CalculationResultInformation_Clear() 'clear from all layersets when you run traffic
            If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Preparing to calculate", 0))

            'check to see if the layer model has any frost sensitive layers first
            If bPerformingFrostCalculation = True AndAlso Me.ThereIsAFrostSusceptibleLayer = False Then
                CalculationResultInformationMessage_Add("Information", "Frost design thicknesses were requested but no frost-susceptible layers were identified.  RSS and LSFP results will therefore be the same as non-frost.")
            End If

            ' For rigid-type structures, a first PCC layer with more than 0.5 percent steel adds
            ' an informational message. The calculation itself is not changed here.
            If Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.Rigid Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid Or Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC Then
                Dim firstPCCLayer As IDesignLayer = (From layer As IDesignLayer In Me.OrderedLayersList _
                                                       Where CType(layer, ILayer).IsPCC).FirstOrDefault
                If firstPCCLayer IsNot Nothing Then
                    If firstPCCLayer.PercentSteel > 0.5 Then
                        CalculationResultInformationMessage_Add("Information", "Per UFC 3-260-02 'Pavement Design for Airfields' 30 June 2001 Paragraph 5.d(2) and UFC 3-250-01 'Pavement Design for Roads and Parking Areas' 12 November 2016, 'No further reduction in the required thickness of plain concrete pavement will be allowed over than indicated for 0.5 percent steel reinforcement...regardless of the percent steel used.'")
                    End If
                End If
            End If
            'verify the traffic pattern exists
            If Not Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid And Not Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible Then
                ' Shoulder structures skip this check, so TrafficPattern stays Nothing for them.
                ' These argument errors are thrown before any thickness calculation runs.
                TrafficPattern = Me.TrafficPattern
                If TrafficPattern Is Nothing Then Throw New ArgumentException("Can't calculate because there is no traffic pattern for the layer model")
                If TrafficPattern.TrafficCollection.Members.Count = 0 Then Throw New ArgumentException("Can't calculate because the traffic pattern for the layer model has no traffic")
            End If

            Dim OrderedLayers As List(Of IDesignLayer) = Me.OrderedLayersList

            Select Case strDbFrostCalculationType
                Case "CBR_CalculationModel", "K_CalculationModel"
                    Dim seasonalValues As New List(Of ISeasonalValue)
                    ' Only seasonal values belonging to the first season of the AllYear set are
                    ' collected, across all layers, for the CBR/K routines.
                    Dim AllYearUID As String = AllYear.SeasonUIDs.First
                    For Each layer As IDesignLayer In Me.OrderedLayers
                        For Each value In CType(layer, ILayer).SeasonalValues
                            If value.UID_SEASNVSEANSUniqueID = AllYearUID Then
                                seasonalValues.Add(value)
                            End If
                        Next
                    Next
                    If Not Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid And Not Me.PavementStructureType = StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible Then
                        Dim controllingVehicle As IVehicle = Nothing
                        If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Calculating controlling vehicle", 10))
                        Try
                            ' The controlling results are stored on the traffic pattern and
                            ' serialized into SYS_ControllingTrafficData, which
                            ' DesignControllingTraffic later deserializes.
                            Dim design_level_final_airfield_traffic_pattern_results As OnTheFlyTrafficPatternResults = CalculateControllingVehicleForLayerSet()
                            TrafficPattern.EquivalentPasses = design_level_final_airfield_traffic_pattern_results.EquivalentPasses
                            TrafficPattern.Load = design_level_final_airfield_traffic_pattern_results.Load
                            TrafficPattern.UID_TPControllingTraffic = design_level_final_airfield_traffic_pattern_results.UID_TPControllingTraffic
                            controllingVehicle = D.Vehicles.Item(design_level_final_airfield_traffic_pattern_results.UID_VehicleId)
                            SetDesignControllingTraffic(TrafficPattern, design_level_final_airfield_traffic_pattern_results)
                        Catch ex As Exception
                            SMS.LogErrorToUser(unexpectedErrorMessage, ErrorLoggingKey, ex)
                            ' Exit Sub skips the thickness pass and the whole compaction step.
                            Exit Sub
                        End Try
                        'check to see if we want to perform the frost dual recalculation loop
                        recalculateCBRKWithFrostLoop(progress, controllingVehicle, bPerformingFrostCalculation, engFrostPenetration, seasonalValues, TrafficPattern, FrostEngAirTemp, FrostEngStdAirTemp, FrostEngAirThaw, FrostEngMean, FrostEngStdMean, ErrorLoggingKey)
                    Else
                        ' Shoulders have no controlling vehicle, and TrafficPattern is still
                        ' Nothing on this path.
                        recalculateCBRKWithFrostLoop(progress, Nothing, bPerformingFrostCalculation, engFrostPenetration, seasonalValues, TrafficPattern, FrostEngAirTemp, FrostEngStdAirTemp, FrostEngAirThaw, FrostEngMean, FrostEngStdMean, ErrorLoggingKey)

                    End If
                Case "LE_CalculationModel"
                    Try
                        Dim SeasonSet As ISeasonSet = Me.SeasonSet
                        'if no layer is analyzable then don't perform a calculation
                        Dim bAtLeastOneLayerIsAnalyzable As Boolean = False
                        ' Layered elastic runs only when at least one layer has Analyze set.
                        ' Otherwise SYS_Dirty is left as it was, but the set is saved either way.
                        For Each L As IDesignLayer In Me.LayersCollection
                            If L.Analyze = True Then
                                bAtLeastOneLayerIsAnalyzable = True
                            End If
                        Next
                        If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Calculating thicknesses", 50))
                        If bAtLeastOneLayerIsAnalyzable Then
                            ' The service code string is converted to the numeric service code the
                            ' routine takes.
                            ReCalculateDesign_LayeredElastic(StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypeConvert(Me.UID_ServiceCode), D.Vehicles, TrafficPattern, Owner, Me, SeasonSet)
                            SYS_Dirty = False
                        End If
                        SaveChanges()
                    Catch ex As Exception
                        SMS.LogErrorToUser(unexpectedErrorMessage, ErrorLoggingKey, ex)
                    End Try
                Case Else
                    Throw New ArgumentException("Unknown design calculation type")
            End Select

            If progress IsNot Nothing Then
                If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Copying results to database", 80))
            End If
            ' Each layer is packed into a compaction structure using the thickness of the
            ' preferred frost solution. The pavement type code is 1 for the rigid family, 4 for
            ' unsurfaced, mat and stabilized unsurfaced, and 0 otherwise.
            Dim engrESals As Double = AASHTO_ESALs
            Dim PVDAT As New WelleRia.Structures.strCompactionPavement(0)
            PVDAT.NumLayers = Me.LayersCollection.Count
            Select Case Me.PavementStructureType
                Case StaticLibraryTypes.PavementStructureType.IDs.Rigid, StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC, StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC, StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid
                    PVDAT.PavementType = 1
                Case StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced, StaticLibraryTypes.PavementStructureType.IDs.Mat, StaticLibraryTypes.PavementStructureType.IDs.UnsurfacedStabilized
                    PVDAT.PavementType = 4
                Case Else
                    PVDAT.PavementType = 0
            End Select

            Dim ReducedSubgradeStrengthThickness As Double = 0
            Dim LimitedSubgradePenetrationThickness As Double = 0
            Dim NumPVLayers As Integer = 0
            ' Both frost properties are read once before the loop instead of being re-evaluated
            ' for every layer.
            Dim SubgradePreparationIsRelevant As Boolean = Me.SubgradePreparationIsRelevant
            Dim PreferredFrostSolution As IDesignLayerset.PossibleFrostSolutions = Me.PreferredFrostSolution
            For Each layer As IDesignLayer In Me.OrderedLayerMembers
                ' Unlike PreferredFrostSolution, these sums include every layer, the subgrade too.
                ' They feed the frost subgrade preparation routines below.
                ReducedSubgradeStrengthThickness += layer.engReducedSubgradeStrengthThickness
                LimitedSubgradePenetrationThickness += layer.engLimitedSubgradePenetrationThickness
                Dim pvdat_lyr As New WelleRia.Structures.strCompactionLayer
                pvdat_lyr.ID = layer.UniqueID
                pvdat_lyr.MaterialType = layer.MaterialTypeID
                ' Percent of compaction, depth of compaction and the compaction string start empty
                ' here; they are read back from PVDAT after the routine has run.
                pvdat_lyr.PercentCompaction = 0
                pvdat_lyr.DepthOfCompaction = 0
                Select Case PreferredFrostSolution
                    Case IDesignLayerset.PossibleFrostSolutions.NonFrost, IDesignLayerset.PossibleFrostSolutions.NoSelectedFrostSolution
                        pvdat_lyr.Thickness = layer.engThickness
                    Case IDesignLayerset.PossibleFrostSolutions.ReducedSubgradeStrength
                        pvdat_lyr.Thickness = layer.engReducedSubgradeStrengthThickness
                    Case IDesignLayerset.PossibleFrostSolutions.LimitedSubgradeFrostPenetration
                        pvdat_lyr.Thickness = layer.engLimitedSubgradePenetrationThickness
                    Case Else
                        pvdat_lyr.Thickness = layer.engThickness
                End Select
                pvdat_lyr.LayerType = layer.LayerTypeID
                pvdat_lyr.CBR = layer.CBR
                pvdat_lyr.CompactionString = ""
                ' Layers fill PavementStr from index 0 in layer order.
                PVDAT.PavementStr(NumPVLayers) = pvdat_lyr
                NumPVLayers += 1
            Next

            If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Calculating compaction requirements", 70))

            Select Case D.FDR.SYS_FDRUseCategory
                Case IFeatureDataRecord.PavementUseCategories.Airfield
                    ' The airfield routine runs only when the stored compaction class resolves.
                    ' Otherwise PVDAT keeps its zero compaction values, and those are copied to
                    ' the layers below.
                    If StaticLibraryTypes.pcStaticLibrary.Types.DepthOfCompactionTypes(Me.SYS_DepthOfCompactionClass) IsNot Nothing Then
                        WelleRia.pcFORTRAN.RTNs.P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION( _
                            StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypeConvert(Me.UID_ServiceCode), _
                            CInt(StaticLibraryTypes.pcStaticLibrary.Types.DepthOfCompactionTypes(Me.SYS_DepthOfCompactionClass).Enumeration), _
                            CInt(Me.TrafficArea.Enumeration), _
                            PVDAT)
                    End If

                    ' Subgrade preparation depths are calculated for both frost solutions from the
                    ' stored penetration depth and the summed frost thicknesses, and stored
                    ' through the eng setters.
                    If Owner.ProjectProperties.EvidenceOfFrost And SubgradePreparationIsRelevant Then
                        engFrostLimitedSubgradePrep = WelleRia.pcFORTRAN.RTNs.P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH(CInt(Me.TrafficArea.Enumeration), engDepthOfFrostPenetration, LimitedSubgradePenetrationThickness)
                        engFrostReducedSubgradePrep = WelleRia.pcFORTRAN.RTNs.P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH(CInt(Me.TrafficArea.Enumeration), engDepthOfFrostPenetration, ReducedSubgradeStrengthThickness)
                    End If
                Case IFeatureDataRecord.PavementUseCategories.Roadway_Parking
                    ' Roadway compaction is driven by the stored AASHTO_ESALs, not by the traffic
                    ' pattern.
                    WelleRia.pcFORTRAN.RTNs.P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION(engrESals, PVDAT)

                    If Owner.ProjectProperties.EvidenceOfFrost And SubgradePreparationIsRelevant Then
                        engFrostLimitedSubgradePrep = WelleRia.pcFORTRAN.RTNs.P7EMROADFROSTSUBGRADEPREPARATIONDEPTH(CInt(Me.TrafficArea.Enumeration), engDepthOfFrostPenetration, LimitedSubgradePenetrationThickness)
                        engFrostReducedSubgradePrep = WelleRia.pcFORTRAN.RTNs.P7EMROADFROSTSUBGRADEPREPARATIONDEPTH(CInt(Me.TrafficArea.Enumeration), engDepthOfFrostPenetration, ReducedSubgradeStrengthThickness)
                    End If
            End Select

            ' Results are matched back to layers by checking that the layer's UniqueID contains
            ' the structure's ID, and the first match is used. The compaction string is trimmed
            ' before it is stored.
            For Each e6Layer In Me.LayersCollection
                Dim PVDAT_Layer = PVDAT.PavementStr.Where(Function(pvth) e6Layer.UniqueID.Contains(pvth.ID)).FirstOrDefault
                e6Layer.DepthOfCompactionPercent = PVDAT_Layer.PercentCompaction
                e6Layer.DepthOfCompaction = PVDAT_Layer.DepthOfCompaction
                e6Layer.CompactionString = PVDAT_Layer.CompactionString.Trim
            Next
            If progress IsNot Nothing Then
                If progress IsNot Nothing Then progress.Report(New Tuple(Of String, Integer)("Calculation Complete", 100))
            End If
        End Sub

        ''' <summary>
        ''' Thin wrapper that passes its arguments unchanged to the shared design routine.
        ''' SeasonalValues is ByRef, so the routine may replace the caller's list.
        ''' </summary>
        Private Sub RecalculateDesign_AirfieldShoulder(ByVal UseFrost As Boolean, _
                                                        ByVal FrostPenetration As Double, _
                                                         ByVal Design As IDesign, _
                                                         ByVal L As IDesignLayerset, _
                                                         ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue), _
                                                         ByVal MeanAnnualTemperature As Double, _
                                                         ByVal StdDevMeanAnnualFreezingDegreeDay As Double, _
                                                         ByVal MeanAnnualFreezingDegreeDay As Double, _
                                                         ByVal MeanLengthFreezingSeason As Double, _
                                                         ByVal StdDevMeanLengthFreezingSeason As Double)
            WelleRia.PCASE.Design.ReCalculateDesign_AirfieldShoulder(UseFrost, FrostPenetration, Design, L, SeasonalValues, MeanAnnualTemperature, StdDevMeanAnnualFreezingDegreeDay, MeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason)
        End Sub
        ''' <summary>
        ''' Same pass-through as RecalculateDesign_AirfieldShoulder, adding the controlling vehicle
        ''' and traffic pattern for the CBR/k routine.
        ''' </summary>
        Private Sub ReCalculateDesign_CBR_k(ControllingVehicle As IVehicle, ByVal UseFrost As Boolean, _
                                            ByVal FrostPenetration As Double, _
                                            TrafficPattern As ITrafficPattern, _
                                            ByVal Design As IDesign, _
                                            ByVal L As IDesignLayerset, _
                                            ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue), _
                                            ByVal MeanAnnualTemperature As Double, _
                                            ByVal StdDevMeanAnnualFreezingDegreeDay As Double, _
                                            ByVal MeanAnnualFreezingDegreeDay As Double, _
                                            ByVal MeanLengthFreezingSeason As Double, _
                                            ByVal StdDevMeanLengthFreezingSeason As Double)
            WelleRia.PCASE.Design.ReCalculateDesign_CBR_k(ControllingVehicle, UseFrost, FrostPenetration, TrafficPattern, Design, L, SeasonalValues, MeanAnnualTemperature, StdDevMeanAnnualFreezingDegreeDay, MeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason)
        End Sub

        ''' <summary>
        ''' Pass-through to the layered elastic design routine with the numeric service code and the
        ''' chosen season set.
        ''' </summary>
        Private Sub ReCalculateDesign_LayeredElastic(ByVal Service As Integer, ByVal Vehicles As IDictionary(Of String, IVehicle), TrafficPattern As ITrafficPattern, Design As IDesign, LyrSet As IDesignLayerset, SeasonSet As ISeasonSet)
            WelleRia.PCASE.Design.ReCalculateDesign_LayeredElastic(Service, Vehicles, TrafficPattern, Design, LyrSet, SeasonSet)
        End Sub

        ''' <summary>
        ''' Serialized controlling traffic, written by SetDesignControllingTraffic during Calculate.
        ''' </summary>
        Public Property SYS_ControllingTrafficData As String Implements IDesignLayerset.SYS_ControllingTrafficData
            Get
                Return StringValue("SYS_ControllingTrafficData", "SYS_ControllingTrafficData")
            End Get
            Set(value As String)
                StringValue("SYS_ControllingTrafficData", "SYS_ControllingTrafficData") = value
            End Set
        End Property

        ''' <summary>
        ''' Deserialized from the stored string on every read; nothing is cached.
        ''' </summary>
        Public ReadOnly Property DesignControllingTraffic As ITrafficPattern Implements IDesignLayerset.DesignControllingTraffic
            Get
                Return pc07.DS.TrafficPattern.Deserialize(Me.SYS_ControllingTrafficData, Me.DataAdapter)
            End Get
        End Property

        Public Sub SetDesignControllingTraffic(ByVal TP As ITrafficPattern, ByVal Results As OnTheFlyTrafficPatternResults) Implements IDesignLayerset.SetDesignControllingTraffic
            Dim trafficData As String = TP.SerializeTraffic(Results)
            Me.SYS_ControllingTrafficData = trafficData
        End Sub

        ''' <summary>
        ''' Points every layer at the season with the given number in the current season set and
        ''' returns True if any layer's season changed. An unknown number gives an empty UID, which
        ''' is then applied the same way.
        ''' </summary>
        Public Function SelectSeasonByNumber(ByVal WhichOne As Integer) As Boolean Implements IDesignLayerset.SelectSeasonByNumber
            Dim Result As Boolean = False
            Dim uid_season As String = GetSeasonUIDByNumber(WhichOne)


            For Each Fdl As DesignLayer In OrderedLayers
                If AllowNull.StringValue(Fdl.UID_Season) <> uid_season Then
                    Fdl.UID_Season = uid_season
                    Result = True
                End If
            Next
            Return Result
        End Function

        ''' <summary>
        ''' Returns the UID of the first season whose SeasonNumber matches, or an empty string when
        ''' there is no season set or no match.
        ''' </summary>
        Public Function GetSeasonUIDByNumber(ByVal Whichone As Integer) As String Implements IDesignLayerset.GetSeasonUIDByNumber
            Dim NewUid As String = ""

            Dim currentSeasonSet As ISeasonSet = Me.SeasonSet
            If currentSeasonSet IsNot Nothing Then
                For Each season As ISeason In currentSeasonSet.SeasonItems
                    If (season.SeasonNumber = Whichone) Then
                        NewUid = season.UniqueID
                        Exit For
                    End If
                Next
            End If
            Return NewUid
        End Function
        Public Overrides Function ToString() As String
            Return MyBase.Name
        End Function

        ''' <summary>
        ''' Surface category enumerations above 1 are folded to 0 before the lookup, so only values
        ''' of 1 or below reach the routine; for example, 2 becomes 0. The category text is then
        ''' looked up from that value and engGetSubgradeStrength.
        ''' </summary>
        Public Function UID_SubgradeCategory() As String Implements IDesignLayerset.UID_SubgradeCategory
            Dim pvth As Integer = WelleRia.PCASE.Enumerations.GetPavementSurfaceCategoryEnumeration(UID_SurfaceTypeCategory)
            If pvth > 1 Then pvth = 0
            Return WelleRia.PCASE.Enumerations.GetSubgradeCategoryText(WelleRia.pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(pvth, engGetSubgradeStrength()))
        End Function

        ''' <summary>
        ''' Replaces traffic pattern and season set UIDs with their copies' UIDs when the maps
        ''' contain them, and leaves unmapped values as they are. Reading UID_SeasonSetUniqueID can
        ''' itself fill in a default season set before the map is checked. The set is saved before
        ''' each layer applies the same maps.
        ''' </summary>
        Protected Sub ApplyUIDMappingsAfterCopy(ByVal FDRUIDMapping As IDictionary(Of String, String), ByVal TrafficPatternUIDMapping As IDictionary(Of String, String), ByVal SeasonSetUIDMapping As IDictionary(Of String, String), ByVal SeasonUIDMapping As IDictionary(Of String, String))
            If UID_TrafficPattern <> "" AndAlso TrafficPatternUIDMapping.ContainsKey(UID_TrafficPattern) Then
                UID_TrafficPattern = TrafficPatternUIDMapping.Item(UID_TrafficPattern)
            End If

            If UID_DSGNTPUniqueId <> "" AndAlso TrafficPatternUIDMapping.ContainsKey(UID_DSGNTPUniqueId) Then
                UID_DSGNTPUniqueId = TrafficPatternUIDMapping.Item(UID_DSGNTPUniqueId)
            End If

            If UID_SeasonSetUniqueID <> "" AndAlso SeasonSetUIDMapping.ContainsKey(UID_SeasonSetUniqueID) Then
                UID_SeasonSetUniqueID = SeasonSetUIDMapping.Item(UID_SeasonSetUniqueID)
            End If
            SaveChanges()
            For Each layer As IDesignLayer In LayersCollection
                layer.ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
            Next
        End Sub

        ''' <summary>
        ''' Interface entry point that forwards to the protected method.
        ''' </summary>
        Private Sub IDesignLayerset_ApplyUIDMappingsAfterCopy(FDRUIDMapping As IDictionary(Of String, String), TrafficPatternUIDMapping As IDictionary(Of String, String), SeasonSetUIDMapping As IDictionary(Of String, String), SeasonUIDMapping As IDictionary(Of String, String)) Implements IDesignLayerset.ApplyUIDMappingsAfterCopy
            ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
        End Sub

        Public Property PavementType() As String _
        Implements IDesignLayerset.PavementType
            Get
                Return StringValue("PavementType", "PavementType")
            End Get
            Set(value As String)
                StringValue("PavementType", "PavementType") = value
            End Set
        End Property

        Public Property PavementTypeCode() As Integer _
        Implements IDesignLayerset.PavementTypeCode
            Get
                Return IntegerValue("PavementTypeCode", "PavementTypeCode")
            End Get
            Set(value As Integer)
                IntegerValue("PavementTypeCode", "PavementTypeCode") = value
            End Set
        End Property


        ''' <summary>
        ''' Set to the existing layer set count when the set is created.
        ''' </summary>
        Public Property SortIndex() As Integer _
           Implements IDesignLayerset.SortIndex
            Get
                Return IntegerValue("SortIndex", "SortIndex")
            End Get
            Set(value As Integer)
                IntegerValue("SortIndex", "SortIndex") = value
            End Set
        End Property

        ''' <summary>
        ''' Lazy ordering by RelativeLayerNumber, re-evaluated on each enumeration.
        ''' OrderedLayersList gives the same order as a fixed List.
        ''' </summary>
        Protected Overrides ReadOnly Property OrderedLayerMembers() As IEnumerable(Of IDesignLayer)
            Get
                Return LayersCollection.Members.OrderBy(Function(x) x.RelativeLayerNumber)
            End Get
        End Property

        Public ReadOnly Property OrderedLayersList As List(Of IDesignLayer) Implements IDesignLayerset.OrderedLayersList
            Get
                Return LayersCollection.Members.OrderBy(Function(x) x.RelativeLayerNumber).ToList
            End Get
        End Property

        ''' <summary>
        ''' Created on first access and kept for the life of the layer set.
        ''' </summary>
        Friend ReadOnly Property LayersCollection As ICollectItems(Of IDesignLayer) Implements IDesignLayerset.LayersCollection
            Get
                If mDesignLayers Is Nothing Then
                    mDesignLayers = New DesignLayers(Me, DataAdapter)
                End If
                Return mDesignLayers
            End Get
        End Property

        ''' <summary>
        ''' Writes only when the stored and new values differ after rounding both to 2 decimals, so
        ''' a smaller change neither writes nor marks the set dirty. Example: stored 12.344 and new
        ''' 12.3449 both round to 12.34, so nothing is written.
        ''' </summary>
        Public Property DepthOfFrostPenetration As Double Implements IDesignLayerset.DepthOfFrostPenetration
            Get
                Return DoubleValue("DepthOfFrostPenetration", "DepthOfFrostPenetration")
            End Get
            Set(value As Double)
                If Math.Round(DoubleValue("DepthOfFrostPenetration", "DepthOfFrostPenetration"), 2) <> Math.Round(value, 2) Then
                    DoubleValue("DepthOfFrostPenetration", "DepthOfFrostPenetration") = value
                    MarkDesignLayersetDirty()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Uses the same Inch/Foot conversion pair as the other eng properties.
        ''' </summary>
        Public Property engDepthOfFrostPenetration As Double Implements IDesignLayerset.engDepthOfFrostPenetration
            Get
                Return Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Foot, Me.DepthOfFrostPenetration)
            End Get
            Set(value As Double)
                Me.DepthOfFrostPenetration = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Inch, value)
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other u properties, reads here are not rounded. The English setter converts
        ''' inline with the same Foot/Inch pair that engDepthOfFrostPenetration uses.
        ''' </summary>
        Public Property uDepthOfFrostPenetration As Double Implements IDesignLayerset.uDepthOfFrostPenetration
            Get
                If DataAdapter.IsEnglishUnitsUser Then
                    Return engDepthOfFrostPenetration
                Else
                    Return DepthOfFrostPenetration
                End If
            End Get
            Set(value As Double)
                If DataAdapter.IsEnglishUnitsUser Then
                    DepthOfFrostPenetration = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Inch, value)
                Else
                    DepthOfFrostPenetration = value
                End If
            End Set
        End Property
        'Implement IHaveMinimumAndMaximumFlexuralStrength
        Public ReadOnly Property uMinFlexuralStrength As Double Implements IDesignLayerset.uMinFlexuralStrength
            Get
                ' Lower flexural strength bound of 300 psi, returned as is for English users.
                ' Metric users get it converted to MPa and rounded to 2 decimals, about 2.07.
                Dim minStrength As Double = 300
                If DataAdapter.IsEnglishUnitsUser Then
                    Return minStrength
                Else
                    Return Math.Round(Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, minStrength), 2)
                End If
            End Get
        End Property
        Public ReadOnly Property uMaxFlexuralStrength As Double Implements IDesignLayerset.uMaxFlexuralStrength
            Get
                ' Upper bound of 1000 psi, shown to metric users as about 6.89 MPa.
                Dim maxStrength As Double = 1000
                If DataAdapter.IsEnglishUnitsUser Then
                    Return maxStrength
                Else
                    Return Math.Round(Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, maxStrength), 2)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Dry Weight Density Max 150 pcf
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property uDryWeightMax As Double Implements IDesignLayerset.uDryWeightMax
            Get
                ' 150 pcf converts to about 2402.77 kg/m³ for metric users.
                Dim maxDryWeight As Double = 150
                If DataAdapter.IsEnglishUnitsUser Then
                    Return maxDryWeight
                Else
                    Return Math.Round(Main.Measurements.DryWeight.Convert(pcDryWeightUnits.PoundsPerCubicFoot, pcDryWeightUnits.KilogramsPerCubicMeter, maxDryWeight), 2)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the seasonal value that results in the largest damage ratio from a damage results table
        ''' </summary>
        ''' <param name="subgradeSeasonalValues">The list of seasons for which the user wants to compare depend upon layer set usage</param>
        ''' <returns>The modulus of the most damaging seasonal value, or -1 if none is found</returns>
        ''' <remarks></remarks>
        Private Function getMostDamagingSeasonalModulus(subgradeSeasonalValues As IEnumerable(Of pcToolsCore.ISeasonalValue)) As Double
            ' Builds one vehicle structure per traffic item, in pattern order, with the
            ' constant-contact-area option taken from the set's vehicle calculation setting. These
            ' are packed into the byte array the critical-damage routine reads. The CDF and
            ' pass-level arrays hold 201 intervals per vehicle and season and are filled from the
            ' stored surface and subgrade damage results.
            Dim iVehicle As Integer
            Dim msgVehicles(Me.TrafficPattern.TrafficCollection.Members.Count - 1) As WelleRia.Structures.strVehicleData
            For Each trafficItem As ITrafficItem In Me.TrafficPattern.TrafficCollection.Members
                msgVehicles(iVehicle) = WelleRia.Common.GetVehicleStructure(Me.Vehicles.Item(trafficItem.UID_Vehicle), Me.UID_VehicleCalculationOption = StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
                iVehicle += 1
            Next
            Dim nSeasons As Integer = Me.SeasonSet.SeasonsCollection.Count
            Dim surface_or_overlay_type As Integer
            If CType(Me, IHaveSurfaceCategory).IsFlexible Then
                surface_or_overlay_type = 0
            Else
                surface_or_overlay_type = 1
            End If
            Dim damageArray() As Byte = WelleRia.Fortran.Utility.GetVehicleArray(msgVehicles)
            Dim cdf_by_vehicle_traffic_item_season_interval(,,) As Double = New Double(iVehicle - 1, nSeasons - 1, 200) {}
            Dim pass_level_by_vehicle_traffic_item_season_interval(,,) As Double = New Double(iVehicle - 1, nSeasons - 1, 200) {}
            Dim damage_order_season_order_by_sequence_number As Dictionary(Of String, Integer) = WelleRia.PCASE.Design.FillCDFArraysFromDamageData(Me.TrafficPattern, _
                                                            Me.SeasonSet, Me.SYS_SurfaceDamageResults, Me.SYS_SubgradeDamageResults, cdf_by_vehicle_traffic_item_season_interval, pass_level_by_vehicle_traffic_item_season_interval)
            'returns the critical damage, critical season number,and critical vehicle number
            Dim logicalFileMissingOrInvalid As Integer
            Dim criticalDamage As Integer
            Dim CriticalSeasonNumber As Integer
            Dim CriticalVehicleNumber As Integer
            ' CriticalSeasonNumber is reduced by 1 before it is compared with the sequence numbers
            ' in the dictionary from FillCDFArraysFromDamageData. The modulus of the first
            ' seasonal value mapped to that number is returned, or -1 when none matches.
            WelleRia.pcFORTRAN.RTNs.P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA(surface_or_overlay_type, iVehicle, nSeasons, damageArray(0), cdf_by_vehicle_traffic_item_season_interval, pass_level_by_vehicle_traffic_item_season_interval, logicalFileMissingOrInvalid, criticalDamage, CriticalSeasonNumber, CriticalVehicleNumber)
            CriticalSeasonNumber -= 1
            Dim mostDamagingModulus As Double = Double.NaN
            For Each sv As pc07.ORMappingLight.SeasonalValue In subgradeSeasonalValues
                If damage_order_season_order_by_sequence_number.ContainsKey(sv.UID_SEASNVSEANSUniqueID) AndAlso damage_order_season_order_by_sequence_number(sv.UID_SEASNVSEANSUniqueID) = CriticalSeasonNumber Then
                    mostDamagingModulus = sv.Modulus
                    Exit For
                End If
            Next
            If Double.IsNaN(mostDamagingModulus) Then
                mostDamagingModulus = -1
            End If
            Return mostDamagingModulus
        End Function

        ''' <summary>
        ''' Chooses one subgrade modulus, in MPa, for the layered elastic F-factor, and the order of
        ''' the tests matters. A single-season set is handled first, even when the subgrade has
        ''' several values. Next, a subgrade with no seasonal values falls back to its plain
        ''' Modulus. Only then are multiple seasonal values compared.
        ''' </summary>
        Protected Overloads Overrides Function OnGetLESubgradeModulusForFFactor(subgradeLayer As ILayer) As Pressure
            Dim result As Pressure
            Dim subgrade As IDesignLayer = subgradeLayer
            ' verify that the subgrade layer set has the correct number and type of seasonal values given the layerset containing the subgrade
            subgrade.VerifySeasonalValues(SeasonSet.SeasonUIDs)
            'if there is only one season then get the first season and search for that uid and store it
            If SeasonSet.SeasonsCollection.Count = 1 Then
                ' The season's UID is matched against each seasonal value. result stays Nothing
                ' when none matches, which triggers the fallback below.
                Dim uid_season As String = SeasonSet.SeasonsCollection.First.UID_SEASNUniqueID
                For Each sv As ISeasonalValue In subgrade.SeasonalValues
                    If sv.UID_SEASNVSEANSUniqueID = uid_season Then
                        result = New Pressure(sv.Modulus, pcPressureUnits.MegaPascal)
                        Exit For
                    End If
                Next
                If result Is Nothing Then
                    'there was an error return the first seasonal value
                    result = New Pressure(subgrade.SeasonalValues.First.Modulus, pcPressureUnits.MegaPascal)
                End If

            ElseIf subgrade.SeasonalValues.Count = 0 Then
                'there are no seasonal values then use the value of the default e value for the subgrade
                result = New Pressure(subgrade.Modulus, pcPressureUnits.MegaPascal)
            Else
                ' If all seasons have the same modulus value there is NOT a critical season and just use that value
                ' Else if there is one season that is more damaging than another, Determine from traffic patterns and 
                ' data deliverer object which season is most damaging

                Dim seasonalValues = subgrade.SeasonalValues
                ' Example: moduli of 80, 80 and 80 give 80 with no damage analysis. Moduli of 80
                ' and 60 call getMostDamagingSeasonalModulus, whose -1 for no match becomes a
                ' Pressure of -1 MPa.
                Dim modulus As Double = Double.NaN
                Dim multipleDistinctModuli As Boolean = False
                For Each sv As ISeasonalValue In seasonalValues
                    If Double.IsNaN(modulus) Then
                        modulus = sv.Modulus
                    ElseIf sv.Modulus <> modulus Then
                        multipleDistinctModuli = True
                        Exit For
                    End If
                Next
                If multipleDistinctModuli Then
                    result = New Pressure(getMostDamagingSeasonalModulus(seasonalValues), pcPressureUnits.MegaPascal)
                Else
                    result = New Pressure(modulus, pcPressureUnits.MegaPascal)
                End If

            End If
            Return result
        End Function

        ''' <summary>
        ''' Passes the layer set and all coefficients straight to the flexible ESAL estimator, in
        ''' the same order.
        ''' </summary>
        Public Function EstimateAASHTOESALsFlex(ByVal reliability As Double, ByVal standardDeviation As Double, ByVal presentServiceabilityIndexChange As Double, _
                                            ByVal layerCoeffAsphalt As Double, ByVal layerCoeffStabBase As Double, ByVal layerCoeffBase As Double, ByVal layerCoeffSubbase As Double, _
                                            ByVal drainageCoeffAsphalt As Double, ByVal drainageCoeffStabBase As Double, ByVal drainageCoeffBase As Double, ByVal drainageCoeffSubbase As Double) As Double Implements IDesignLayerset.EstimateAASHTOESALsFlex
            Return WelleRia.PCASE.Design.EstimateAASHTOESALFlexible(Me, reliability, standardDeviation, presentServiceabilityIndexChange, layerCoeffAsphalt, layerCoeffStabBase, layerCoeffBase, layerCoeffSubbase, drainageCoeffAsphalt, drainageCoeffStabBase, drainageCoeffBase, drainageCoeffSubbase)
        End Function

        ''' <summary>
        ''' The rigid estimator takes its arguments in a different order than this method declares
        ''' them: serviceability change, terminal index, drainage, standard deviation and
        ''' reliability come first.
        ''' </summary>
        Public Function EstimateAASHTOESALsRigid(ByVal reliability As Double, ByVal overallStandardDevication As Double, ByVal designTerminalServiceabilityIndex As Double, ByVal presentServiceabilityIndexChange As Double, _
                                                ByVal drainageCoeff As Double, ByVal loadTransferCoeff As Double, ByVal layerBelowPCCengEffectiveK As Double, ByVal engEffectivePCCThickness As Double, ByVal topPCCLayerengFlexStrength As Double, ByVal topPCCLayerengModulus As Double) As Double Implements IDesignLayerset.EstimateAASHTOESALsRigid
            Return WelleRia.PCASE.Design.EstimateAASHTOESALRigid(Me, presentServiceabilityIndexChange, designTerminalServiceabilityIndex, drainageCoeff, overallStandardDevication, reliability, loadTransferCoeff, layerBelowPCCengEffectiveK, engEffectivePCCThickness, topPCCLayerengFlexStrength, topPCCLayerengModulus)
        End Function

        ''' <summary>
        ''' Only the layered elastic model supports bedrock layers.
        ''' </summary>
        Public Overrides ReadOnly Property LayersetSupportsBedrockLayer As Boolean
            Get
                Return (UID_DSAnalysisTypeCode = "LE_CalculationModel")
            End Get
        End Property

        ''' <summary>
        ''' Decided by the top layer alone; an empty layer set is not a mat.
        ''' </summary>
        Protected Overloads Overrides ReadOnly Property IsMat As Boolean
            Get
                Dim firstLayer As ILayer = OrderedLayers.FirstOrDefault
                If firstLayer Is Nothing Then
                    Return False
                Else
                    Return (firstLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.MAT)
                End If
            End Get
        End Property

        ''' <summary>
        ''' False only for a "5 - mat" design with exactly two layers, a MAT layer on top and a
        ''' subgrade at the bottom. Every other layer set needs an analyzable layer.
        ''' </summary>
        Public ReadOnly Property AnalyzeableLayerNeeded As Boolean Implements IDesignLayerset.AnalyzeableLayerNeeded
            Get
                Dim anAnalyzableLayerIsNeeded As Boolean = True
                If (UID_DesignType = "5 - mat" And OrderedLayers.Count = 2) AndAlso (OrderedLayers.FirstOrDefault.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.MAT And OrderedLayers.LastOrDefault.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.SUBG) Then
                    anAnalyzableLayerIsNeeded = False
                End If
                Return anAnalyzableLayerIsNeeded
            End Get
        End Property

        ''' <summary>
        ''' A clean set is reportable. A dirty set is reportable only when the project prevents
        ''' changes and every layer other than geo, bedrock and subgrade has a positive thickness. A
        ''' dirty set in an editable project is not reportable.
        ''' </summary>
        Public ReadOnly Property IsReportable As Boolean Implements IDesignLayerset.IsReportable
            Get
                If Not SYS_Dirty Then
                    Return True
                ElseIf Owner.ProjectProperties.PreventChanges Then
                    For Each ldl As IDesignLayer In OrderedLayers
                        If Not StaticLibraryTypes.LayerTypes.IsGeoOrBedrock(ldl.LayerTypeID) AndAlso ldl.LayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.SUBG AndAlso ldl.Thickness <= 0 Then
                            Return False
                        End If
                    Next
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
    End Class
End Namespace
