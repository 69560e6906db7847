' Designs pavement for a layer set by packing its layers, seasons and traffic into fixed
' structures, calling native routines in pcFORTRAN.RTNs, and copying the results back onto the
' layers. GetDefaultPavementStructure and SetDefaultValues create or refresh layers from native
' default records through the ReturnLayerList and Copy…LayerDefaults helpers. The
' ReCalculateDesign entry points route by pavement type to the flexible, rigid, unsurfaced, mat or
' layered-elastic design routines. Layer values are held per season: the code switches a layer's
' UID_Season before reading or writing it, and the layered-elastic path restores the original
' season afterwards. Native failures are logged and not rethrown, so callers go on with whatever
' the structures hold; damage results move between three-dimensional arrays and the DamageResults
' table through convertDamageArrayToDataset and FillCDFArraysFromDamageData.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports Statements "

Imports pcCoreStaticLib = pcToolsCore.StaticLibraryTypes.pcStaticLibrary
#End Region

Namespace PCASE
    ''' <summary>
    ''' Every field and method of Design is Shared, and the only state kept between calls is the
    ''' lookup dictionaries behind LayerTypes and FrostTypes, which are built on first use and then
    ''' reused.
    ''' </summary>
    Public NotInheritable Class Design
#Region " Fields "

        ''' <summary>
        ''' Backs LayerTypes: maps a layer type's Enumeration to the layer type, filled on the first
        ''' read and kept from then on.
        ''' </summary>
        Shared mlayertypes As Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.LayerType)

        Shared mMaterialTypes As Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.MaterialTypes.EMMaterialType)
        ''' <summary>
        ''' Backs FrostTypes: maps the native frost code in a default record to the frost type whose
        ''' UniqueID is stored on the layer.
        ''' </summary>
        Shared mFrostTypes As Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.EMFrostTypes.EMFrostType)
        ''' <summary>
        ''' Name of the one table that convertDamageArrayToDataset writes and
        ''' fillCDFArrayFromDamageData reads, so both damage datasets on a layer set must use it.
        ''' </summary>
        Private Const DamageResultsTableName As String = "DamageResults"
        Private Const UID_Vehicle_ColumnName As String = "UID_Vehicle"
        Private Const UID_Season_ColumnName As String = "UID_Season"
        Private Const UID_TrafficItem_ColumnName As String = "UID_TrafficItem"
        ''' <summary>
        ''' Load and Passes are written with each damage row for reference;
        ''' fillCDFArrayFromDamageData reads only the UID columns and the damage columns.
        ''' </summary>
        Private Const Load_ColumnName As String = "Load"
        Private Const Passes_ColumnName As String = "Passes"
        ''' <summary>
        ''' Damage columns are named with this prefix plus the offset formatted as "000"; for
        ''' example offset 7 gives "Offset-007".
        ''' </summary>
        Private Const Damage_Column_Prefix As String = "Offset-"
        Private Const Damage_Column_Format As String = "000"
        ''' <summary>
        ''' Offsets run from 0 to 200 inclusive, so there are 201 damage columns, and the third
        ''' dimension of every damage array has 201 slots.
        ''' </summary>
        Private Const Max_Damage_Column As Integer = 200

        ''' <summary>
        ''' Added as an information message on the layer set by UnsurfacedDesign and MATDesign
        ''' whenever an airfield's design passes above 10,000 are cut to 10,000.
        ''' </summary>
        Private Const unsurfacedOrMatPassLimitMessage As String = "For unsurfaced/Mat airfields, PCASE 7 restricts the total passes of the controlling vehicle to 10,000 passes when calculating pavement thickness.  This is to reflect that such airfields are typically not used for long periods, or if they are will require maintenance after 10,000 passes."

#End Region

#Region " Constructors "
        ''' <summary>
        ''' Private so the class cannot be instantiated; callers use the Shared members directly.
        ''' </summary>
        Private Sub New()

        End Sub
#End Region

        ''' <summary>
        ''' Builds the packed vehicle bytes and traffic-area enumeration the native default routines
        ''' need, then dispatches on the layer set's analysis type code: CBR and K models go to
        ''' DefaultLayerset_CBR_K, the layered-elastic model to DefaultLayerset_LayeredElastic. The
        ''' layers returned have already been added to L's LayersCollection by the list builders, so
        ''' the caller receives layers that are part of L, not detached copies.
        ''' </summary>
        Public Shared Function GetDefaultPavementStructure(ByVal FacilityType As Int32, ByVal Design As pcToolsCore.IDesign, ByVal L As pcToolsCore.IDesignLayerset, ByVal PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal ConsiderDrainage As Int32, ByVal Service As Int32) As List(Of pcToolsCore.IDesignLayer)
            Dim CEnum As Int32
            Dim Seasonz As pcToolsCore.ISeasonSet
            Dim VehicleArray As Byte()
            Dim FacilitytypeID As Integer
            Dim NumberVehicles As Integer = 0
            Seasonz = L.SeasonSet
            FacilitytypeID = Design.FDR.SYS_FDRUseCategory
            Dim VehicleData() As Structures.strVehicleData

            ' Shoulder pavements ignore the layer set's traffic: the ByRef overload sets
            ' NumberVehicles to 1 and CEnum to 0 and returns the bytes of the single default
            ' shoulder vehicle.
            If (PavementType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible Or PavementType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid) Then
                VehicleArray = DefaultAirfieldShoulderVehicle(NumberVehicles, CEnum)
            Else
                Dim VehicleCollection As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)
                VehicleCollection = Design.Vehicles
                ' One vehicle record is packed per traffic item, not per distinct vehicle, so a
                ' vehicle used by two traffic items appears twice in the packed array.
                NumberVehicles = L.TrafficPattern.TrafficCollection.Count

                ReDim VehicleData(NumberVehicles - 1)
                Dim idx As Int32
                idx = 0
                For Each item As pcToolsCore.ITrafficItem In L.TrafficPattern.TrafficCollection
                    ' Each traffic item's UID_Vehicle must be a key of Design.Vehicles, or the
                    ' dictionary lookup throws. The Boolean argument is True only when the layer
                    ' set uses the constant tire contact area option.
                    VehicleData(idx) = Common.GetVehicleStructure(VehicleCollection(item.UID_Vehicle), L.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
                    idx += 1
                Next

                ' Packs the structure array into the byte layout the native routines read; the
                ' first byte is later passed by reference so the routine sees the whole buffer.
                VehicleArray = Fortran.Utility.GetVehicleArray(VehicleData)
                ' The traffic area UniqueID must be a key of TrafficAreaTypes; its Enumeration is
                ' what the native routines take.
                CEnum = pcCoreStaticLib.Types.TrafficAreaTypes(L.TrafficArea.UniqueID).Enumeration
            End If

            Dim TrafficAreaEnumeration As Integer = pcCoreStaticLib.Types.DepthOfCompactionTypes(L.SYS_DepthOfCompactionClass).Enumeration
            ' The analysis type code is matched as an exact string; any code other than the three
            ' listed returns Nothing rather than an empty list.
            Select Case L.UID_DSAnalysisTypeCode
                Case "CBR_CalculationModel", "K_CalculationModel"
                    Return DefaultLayerset_CBR_K(L, Seasonz, PavementType, FacilitytypeID, NumberVehicles, VehicleArray, CEnum, ConsiderDrainage, Service, FacilityType)
                Case "LE_CalculationModel"
                    Return DefaultLayerset_LayeredElastic(Seasonz, Design, L, PavementType, NumberVehicles, VehicleArray, CEnum, ConsiderDrainage, Service)
                Case Else
                    Return Nothing
            End Select
        End Function


        ''' <summary>
        ''' Fills a layered-elastic default structure from the native routine and turns it into
        ''' layers. The pavement type sent to the native call comes from
        ''' L.PavementTypeDesignOrEvaluation, while the PavementType argument only controls the
        ''' overlay minimum-thickness step in ReturnLayerListLayeredElastic, so the two should name
        ''' the same type.
        ''' </summary>
        Private Shared Function DefaultLayerset_LayeredElastic(ByVal SeasonSet As pcToolsCore.ISeasonSet, ByVal Design As pcToolsCore.IDesign, ByVal L As pcToolsCore.IDesignLayerset, ByVal PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal vehicleNumber As Int32, ByRef ByteArray() As Byte, ByVal trafficAreaID As Int32, ByVal ConsiderDrainage As Int32, ByVal Service As Int32) As List(Of pcToolsCore.IDesignLayer)
            Dim ILEDPavementType As Integer
            Dim LEDPavement As New Structures.strDesignLEDefaultPavement(0)
            Dim DesignTypeId As Int32
            Dim DepthOfCompactionId As Int32
            ILEDPavementType = CInt(L.PavementTypeDesignOrEvaluation)
            DesignTypeId = Design.FDR.SYS_FDRUseCategory
            DepthOfCompactionId = pcCoreStaticLib.Types.DepthOfCompactionTypes(L.SYS_DepthOfCompactionClass).Enumeration
            ' Wander width is stored on the layer set here, before any design runs, because every
            ' design routine later reads L.engWanderWidth as its wander input.
            L.engWanderWidth = pcFORTRAN.RTNs.P7EMGETSTANDARDWANDERWIDTH(L.FDR.SYS_FDRUseCategory, Enumerations.GetTrafficAreaEnumeration(L.UID_TrafficArea)) ' set layer set properties from fortran memory
            ' LEDPavement is filled in place; its numLayers tells ReturnLayerListLayeredElastic
            ' how many DesignLELayer entries are valid, and those entries form a single season
            ' block.
            pcFORTRAN.RTNs.P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE(vehicleNumber, ByteArray(0), LEDPavement, DesignTypeId, trafficAreaID, ILEDPavementType, ConsiderDrainage, Service, DepthOfCompactionId)
            Return ReturnLayerListLayeredElastic(L, PavementType, SeasonSet, LEDPavement)
        End Function

        ''' <summary>
        ''' Picks the native default routine by pavement type and turns its structure into new
        ''' layers. The unsurfaced routine also serves UnsurfacedStabilized, and the mat and
        ''' unsurfaced calls take no traffic area. Any type outside the three groups gives an empty
        ''' list.
        ''' </summary>
        Private Shared Function DefaultLayerset_CBR_K(ByVal L As pcToolsCore.IDesignLayerset, ByVal SeasonSet As pcToolsCore.ISeasonSet, ByVal PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal FacilitytypeID As Integer, ByVal vehicleNumber As Integer, ByRef ByteArray() As Byte, ByVal trafficAreaID As Int32, ByVal ConsiderDrainage As Int32, ByVal Service As Int32, ByVal FacilityType As Int32) As List(Of pcToolsCore.IDesignLayer)
            ' set layer set properties from fortran memory
            L.engWanderWidth = pcFORTRAN.RTNs.P7EMGETSTANDARDWANDERWIDTH(L.FDR.SYS_FDRUseCategory, Enumerations.GetTrafficAreaEnumeration(L.UID_TrafficArea))
            ' Each group fills its own structure type in place through the native call, which sets
            ' the layer count and layer records, and hands it to the matching list builder.
            Select Case PavementType
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Flexible, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible
                    Dim pavementStructure As New Structures.strDesignFlexiblePavement(0)
                    ' InType carries the pavement type enumeration into the native routine;
                    ' ACOverlayOverAC overrides it with 0 below.
                    pavementStructure.InType = CInt(PavementType)
                    Select Case PavementType
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Flexible
                            pcFORTRAN.RTNs.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible
                            pcFORTRAN.RTNs.P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC
                            pavementStructure.InType = 0
                            ' The InType value of zero was used to indicate a flexible pavement in the dll
                            pcFORTRAN.RTNs.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case Else
                    End Select

                    ' The builder applies the overlay minimum-thickness step only when
                    ' IsOverlayStructure accepts PavementType, so Flexible and ShouldersFlexible
                    ' layers keep the minimum copied from the native record.
                    Return ReturnLayerListFlexible(L, PavementType, SeasonSet, pavementStructure)

                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Rigid, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid
                    Dim pavementStructure As New Structures.strDesignRigidPavement(0)
                    Select Case PavementType
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Rigid
                            pcFORTRAN.RTNs.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid
                            pcFORTRAN.RTNs.P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC
                            pcFORTRAN.RTNs.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC
                            pcFORTRAN.RTNs.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC
                            pcFORTRAN.RTNs.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, trafficAreaID, ConsiderDrainage, Service)
                    End Select

                    ' Rigid, shoulder and all three overlay variants share one rigid structure
                    ' type and one builder; only the native routine that fills it differs.
                    Return ReturnLayerListRigid(L, PavementType, SeasonSet, pavementStructure)

                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Mat, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.UnsurfacedStabilized
                    ' Mat and unsurfaced pavements share the unsurfaced structure type, so the mat
                    ' routine's output is read through the same record layout.
                    Dim pavementStructure As New Structures.strDesignUnsurfacedPavement(0)
                    Select Case PavementType
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Mat
                            pcFORTRAN.RTNs.P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE(vehicleNumber, ByteArray(0), pavementStructure, FacilitytypeID, ConsiderDrainage)
                        Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.UnsurfacedStabilized
                            ' This routine takes Service and FacilityType as its first arguments
                            ' and no facility category or traffic area, unlike the other default
                            ' routines.
                            pcFORTRAN.RTNs.P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE(Service, FacilityType, vehicleNumber, ByteArray(0), pavementStructure, ConsiderDrainage)
                    End Select

                    ' ReturnLayerListUnsurfaced takes no pavement type, so no overlay
                    ' minimum-thickness step runs for these layers.
                    Return ReturnLayerListUnsurfaced(L, SeasonSet, pavementStructure)

                Case Else
                    ' No native call is made and nothing is added to L for a type outside the
                    ' three groups.
                    Return New List(Of pcToolsCore.IDesignLayer)

            End Select
        End Function

        ''' <summary>
        ''' Numbers consecutive layers of the same category 0, 1, 2… and restarts at 0 when the
        ''' category changes, carrying state from call to call through the two ByRef arguments.
        ''' Callers start with "" and -1, so the first layer always gets 0: with categories A, A, B,
        ''' A the positions come out 0, 1, 0, 0, and a first layer with no category gives -1 + 1 =
        ''' 0.
        ''' </summary>
        Private Shared Sub SetNewLayerRelativePosition(newLayer As pcToolsCore.ILayer, ByRef lastCategoryUID As String, ByRef PositionInCategory As Integer)
            Dim newCat As String

            ' A layer with no type, or a type with no category, is compared as category "".
            If newLayer.LayerType Is Nothing OrElse newLayer.LayerType.Category Is Nothing Then
                newCat = ""
            Else
                newCat = newLayer.LayerType.Category.UniqueID
            End If

            If newCat = lastCategoryUID Then
                PositionInCategory += 1
            Else
                PositionInCategory = 0
            End If
            newLayer.LayerPositionInCategory = PositionInCategory
            ' Remembered for the next call's comparison; this reads Category directly, so by this
            ' point the layer must have a layer type with a category.
            lastCategoryUID = newLayer.LayerType.Category.UniqueID
        End Sub

        ''' <summary>
        ''' In overlay structures, existing layers that are neither overlay nor natural subgrade get
        ''' the native constructible minimum thickness, replacing the default minimum just copied.
        ''' In PCCOverlayOverPCC, PCC layers keep their default.
        ''' </summary>
        Private Shared Sub SetConstructableThicknessBelowOverlay(layer As pcToolsCore.IDesignLayer, PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs)
            If pcToolsCore.StaticLibraryTypes.PavementStructureType.IsOverlayStructure(PavementType) Then
                If Not (layer.LayerType.IsOverlay Or layer.LayerType.IsNaturalSubgrade) Then
                    ' Skips only a PCC layer in a PCCOverlayOverPCC structure.
                    If Not (PavementType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC) Or Not (layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC) Then
                        ' LayerTypeID is passed as its integer value; this runs after the copy
                        ' routine has set LayerTypeID, so the lookup uses the type just copied.
                        layer.engMinimumThickness = pcFORTRAN.RTNs.P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(CInt(layer.LayerTypeID))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Creates one new layer in Lset for each of the first InNumberOfLayers native records, in
        ''' native order, and returns them in that order. Defaults are copied before the overlay and
        ''' position steps because both read LayerType, which reflects the LayerTypeID set during
        ''' the copy.
        ''' </summary>
        Private Shared Function ReturnLayerListRigid(ByVal Lset As pcToolsCore.IDesignLayerset, ByVal PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal SeasonSet As pcToolsCore.ISeasonSet, ByVal pavementStructure As Structures.strDesignRigidPavement) As List(Of pcToolsCore.IDesignLayer)
            Dim L As New List(Of pcToolsCore.IDesignLayer)
            Dim CurData As Structures.strDesignRigidPavementLayer
            Dim lastCategoryUID As String = ""
            ' Starting at -1 makes the first SetNewLayerRelativePosition call yield 0 whether or
            ' not the first layer has a category.
            Dim positionInCategory As Integer = -1

            Dim overlayFlag As Boolean = pcToolsCore.StaticLibraryTypes.PavementStructureType.IsOverlayStructure(PavementType)

            For i As Integer = 0 To pavementStructure.InNumberOfLayers - 1
                ' The new layer joins Lset's collection before any property is set, and Owner ties
                ' it to this layer set by UniqueID.
                Dim newLyr As pcToolsCore.IDesignLayer = Lset.LayersCollection.AddNewItem("", True)
                newLyr.Owner = Lset.UniqueID
                CurData = pavementStructure.InLayers(i)

                CopyRigidLayerDefaults(Lset, newLyr, CurData, SeasonSet)
                If overlayFlag Then SetConstructableThicknessBelowOverlay(newLyr, PavementType)
                SetNewLayerRelativePosition(newLyr, lastCategoryUID, positionInCategory)

                L.Add(newLyr)
            Next

            Return L
        End Function

        ''' <summary>
        ''' Airfields get 25 percent load transfer; other use categories get 25 only when the
        ''' traffic area UID is exactly "1 - area parking", and 0 otherwise. The top PCC layer's
        ''' LoadTransfer set here is what RigidDesignHelper and LayeredElasticDesign later send to
        ''' the native design routines.
        ''' </summary>
        Public Shared Sub SetLoadTransferPercentToDefault(ByVal layerSet As pcToolsCore.IDesignLayerset, ByVal layer As pcToolsCore.IDesignLayer)
            With layer
                If layerSet.FDR.SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield Then
                    .LoadTransfer = 25
                Else
                    If layerSet.UID_TrafficArea = "1 - area parking" Then
                        .LoadTransfer = 25
                    Else
                        .LoadTransfer = 0
                    End If
                End If
            End With
        End Sub

        ''' <summary>
        ''' Copies one native rigid default record onto a layer: physical values, frost type, layer
        ''' and material type, analysis flag, minimum thickness, material E factors, fixed flags,
        ''' load transfer and the per-season K value, modulus and Poisson's ratio. SetDefaultValues
        ''' uses it on an existing layer and ReturnLayerListRigid on a new one, so it overwrites
        ''' rather than merges.
        ''' </summary>
        Private Shared Sub CopyRigidLayerDefaults(ByVal layerSet As pcToolsCore.IDesignLayerset, ByVal layer As pcToolsCore.IDesignLayer, ByVal strLayer As Structures.strDesignRigidPavementLayer, ByVal SeasonSet As pcToolsCore.ISeasonSet)
            layer.engDryWeight = strLayer.InDryWeight
            layer.MoistureContent = strLayer.InMoistureContent
            ' FrostTypes is keyed by frost enumeration, so a native frost code with no matching
            ' frost type throws KeyNotFoundException here.
            layer.UID_LYFrostType = FrostTypes(strLayer.InFrostCode).UniqueID
            ' LayerTypeID must be set before CopyLayerAnalyze, which reads it to decide whether an
            ' overlay-structure layer is analysed.
            layer.LayerTypeID = strLayer.InLayerType
            layer.LayerTypeID = strLayer.InLayerType
            layer.MaterialTypeID = strLayer.InMaterialType

            CopyLayerAnalyze(layerSet, layer, strLayer.Compute)
            ' Set after CopyLayerAnalyze; in overlay structures the list builder may replace it
            ' afterwards with the constructible minimum.
            layer.engMinimumThickness = strLayer.MinimumThickness

            ' The material id is turned into its database UID, which keys MaterialTypes.List; an
            ' id with no entry fails here.
            Dim mattye As pcToolsCore.StaticLibraryTypes.IMaterialType = pcToolsCore.StaticLibraryTypes.MaterialTypes.List()(pcToolsCore.StaticLibraryTypes.MaterialTypes.Id2DBUID(strLayer.InMaterialType))
            layer.BaseEFactor = mattye.BaseEFactor
            layer.SubbaseEFactor = mattye.SubbaseEFactor
            layer.engFlexuralStrength = strLayer.InFlexuralStrength
            layer.engThickness = strLayer.InThickness

            ' Fixed values for every layer this copy touches: not deletable, no steel, Depth off
            ' and CrCb zero, whatever the layer held before.
            layer.CanBeDeleted = False
            layer.PercentSteel = 0
            layer.Depth = False
            layer.CrCb = 0
            layer.engFlexStrength = strLayer.InFlexuralStrength
            SetLoadTransferPercentToDefault(layerSet, layer)
            ' Written last so the K value, modulus and Poisson's ratio go to each season; the
            ' layer is left on the last season of the set.
            SetSeasonalKDefaults(layer, SeasonSet, strLayer.InKValue, strLayer.InModulus, strLayer.InPoissonRatio)
        End Sub

        ''' <summary>
        ''' Switching UID_Season before each write makes the following property writes land on that
        ''' season, so the same modulus, Poisson's ratio and bond end up in every season. The layer
        ''' is left on the last season enumerated, and with an empty season set nothing is written.
        ''' </summary>
        Private Shared Sub SetSeasonalLEDDefaults(lyr As pcToolsCore.IDesignLayer, SeasonSet As pcToolsCore.ISeasonSet, engModulus As Double, PoissonsRatio As Double, Bond As Double)
            For Each TSE As pcToolsCore.ISeason In SeasonSet.SeasonItems
                lyr.UID_Season = TSE.UniqueID
                lyr.engModulus = engModulus
                lyr.PoissonsRatio = PoissonsRatio
                lyr.Bond = Bond
            Next
        End Sub

        ''' <summary>
        ''' Same per-season pattern as SetSeasonalLEDDefaults, writing only CBR; the layer ends on
        ''' the last season of the set.
        ''' </summary>
        Private Shared Sub SetSeasonalCBRDefaults(lyr As pcToolsCore.IDesignLayer, SeasonSet As pcToolsCore.ISeasonSet, CBR As Double)
            For Each TSE As pcToolsCore.ISeason In SeasonSet.SeasonItems
                lyr.UID_Season = TSE.UniqueID
                lyr.CBR = CBR
            Next
        End Sub

        ''' <summary>
        ''' Same per-season pattern, writing K value, modulus and Poisson's ratio to every season;
        ''' the layer ends on the last season of the set.
        ''' </summary>
        Private Shared Sub SetSeasonalKDefaults(lyr As pcToolsCore.IDesignLayer, SeasonSet As pcToolsCore.ISeasonSet, engKValue As Double, EngModulus As Double, InPoissonRatio As Double)
            For Each TSE As pcToolsCore.ISeason In SeasonSet.SeasonItems
                lyr.UID_Season = TSE.UniqueID
                lyr.engKValue = engKValue
                lyr.engModulus = EngModulus
                lyr.PoissonsRatio = InPoissonRatio
            Next
        End Sub

        ''' <summary>
        ''' Same loop as the rigid builder over unsurfaced records, without the overlay
        ''' minimum-thickness step. Mat defaults arrive here too, since DefaultLayerset_CBR_K fills
        ''' this structure type for mat pavements.
        ''' </summary>
        Private Shared Function ReturnLayerListUnsurfaced(ByVal Lset As pcToolsCore.IDesignLayerset, ByVal SeasonSet As pcToolsCore.ISeasonSet, ByVal pavementStructure As Structures.strDesignUnsurfacedPavement) As List(Of pcToolsCore.IDesignLayer)
            Dim L As New List(Of pcToolsCore.IDesignLayer)
            Dim CurData As Structures.strDesignUnsurfacedPavementLayer
            Dim lastCategoryUID As String = ""
            Dim positionInCategory As Integer = -1

            For i As Integer = 0 To pavementStructure.InNumberOfLayers - 1
                Dim newLyr As pcToolsCore.IDesignLayer = Lset.LayersCollection.AddNewItem("", True)
                newLyr.Owner = Lset.UniqueID
                CurData = pavementStructure.InLayers(i)

                CopyUnsurfacedLayerDefaults(newLyr, CurData, SeasonSet)
                SetNewLayerRelativePosition(newLyr, lastCategoryUID, positionInCategory)
                L.Add(newLyr)
            Next

            Return L
        End Function

        ''' <summary>
        ''' Unlike CopyLayerAnalyze, any positive Compute turns analysis on, 2 included, and the
        ''' overlay type is not consulted. LoadTransfer is forced to 0 and the only seasonal value
        ''' written is CBR.
        ''' </summary>
        Private Shared Sub CopyUnsurfacedLayerDefaults(ByVal lyr As pcToolsCore.IDesignLayer, ByVal strLayer As Structures.strDesignUnsurfacedPavementLayer, SeasonSet As pcToolsCore.ISeasonSet)
            With lyr
                .LayerTypeID = strLayer.InLayerType
                .MaterialTypeID = strLayer.InMaterialType
                If strLayer.Compute <= 0 Then
                    .Analyze = False
                Else
                    .Analyze = True
                End If
                .engThickness = strLayer.InThickness
                .engMinimumThickness = strLayer.MinimumThickness
                .CanBeDeleted = False
                .Depth = False
                .LoadTransfer = 0
            End With

            SetSeasonalCBRDefaults(lyr, SeasonSet, strLayer.InCBR)
        End Sub

        ''' <summary>
        ''' Mirrors CopyUnsurfacedLayerDefaults field for field for the mat record type;
        ''' SetDefaultValues is the caller that uses it.
        ''' </summary>
        Private Shared Sub CopyMatLayerDefaults(ByVal lyr As pcToolsCore.IDesignLayer, ByVal strLayer As Structures.strDesignMatPavementLayer, SeasonSet As pcToolsCore.ISeasonSet)
            With lyr
                .LayerTypeID = strLayer.InLayerType
                .MaterialTypeID = strLayer.InMaterialType
                If strLayer.Compute <= 0 Then
                    .Analyze = False
                Else
                    .Analyze = True
                End If
                .engThickness = strLayer.InThickness
                .engMinimumThickness = strLayer.MinimumThickness
                .CanBeDeleted = False
                .Depth = False
                .LoadTransfer = 0
            End With

            SetSeasonalCBRDefaults(lyr, SeasonSet, strLayer.InCBR)
        End Sub

        ''' <summary>
        ''' Reads the first numLayers entries of DesignLELayer, which the default routine fills as a
        ''' single season block, and builds layers in the same order of steps as the rigid builder.
        ''' </summary>
        Private Shared Function ReturnLayerListLayeredElastic(ByVal Lset As pcToolsCore.IDesignLayerset, ByVal PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal SeasonSet As pcToolsCore.ISeasonSet, ByVal pavementStructure As Structures.strDesignLEDefaultPavement) As List(Of pcToolsCore.IDesignLayer)
            Dim L As New List(Of pcToolsCore.IDesignLayer)
            Dim CurStruct As Structures.strDesignLELayer
            Dim lastCategoryUID As String = ""
            Dim positionInCategory As Integer = -1

            Dim overlayFlag As Boolean = pcToolsCore.StaticLibraryTypes.PavementStructureType.IsOverlayStructure(PavementType)

            For i As Integer = 0 To pavementStructure.numLayers - 1
                Dim newLyr As pcToolsCore.IDesignLayer = Lset.LayersCollection.AddNewItem("", True)
                newLyr.Owner = Lset.UniqueID
                CurStruct = pavementStructure.DesignLELayer(i)

                ' CopyLayeredElasticLayerDefaults compares this layer with OrderedLayers.First to
                ' pick a PCC bond; that works because AddNewItem has already placed the layer in
                ' Lset.
                CopyLayeredElasticLayerDefaults(Lset, newLyr, CurStruct, SeasonSet)
                If overlayFlag Then SetConstructableThicknessBelowOverlay(newLyr, PavementType)
                SetNewLayerRelativePosition(newLyr, lastCategoryUID, positionInCategory)

                L.Add(newLyr)
            Next

            Return L
        End Function

        ''' <summary>
        ''' A flag of 0 or below, or exactly 2, switches analysis off. Otherwise every layer is
        ''' analyzed, except in overlay structures, where only ACOV, PCCFBOV,
        ''' PCCPBOV and PCCUBOV are. Overlay is judged from layerSet's
        ''' PavementStructureType.
        ''' </summary>
        Private Shared Sub CopyLayerAnalyze(layerSet As pcToolsCore.IDesignLayerset, layer As pcToolsCore.IDesignLayer, layerCalculate As Int32)
            With layer
                ' Example: a flag of 1 on an AC layer in an overlay structure gives Analyze False,
                ' the same flag on an ACOV layer gives True, and a flag of 2 gives False on any
                ' layer.
                If layerCalculate <= 0 Or layerCalculate = 2 Then
                    .Analyze = False
                Else
                    ' The overlay test reads layerSet.PavementStructureType, not the PavementType
                    ' the list builders receive, so both must name the same kind of structure for
                    ' the overlay rules to line up.
                    If pcToolsCore.StaticLibraryTypes.PavementStructureType.IsOverlayStructure(layerSet.PavementStructureType) Then
                        If layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.ACOV Or
                           layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV Or
                           layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCPBOV Or
                           layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV Then
                            .Analyze = True
                        Else
                            .Analyze = False
                        End If
                    Else
                        .Analyze = True
                    End If
                End If

            End With
        End Sub
        ''' <summary>
        ''' Default bond by layer type: PCCFBOV fully bonded, PCCPBOV partially,
        ''' PCCUBOV unbonded. PCC is partially bonded when it is the first layer of the
        ''' set and fully otherwise, and every other type is fully bonded.
        ''' </summary>
        Private Shared Sub CopyLayeredElasticLayerDefaults(ByVal layerSet As pcToolsCore.IDesignLayerset, ByVal layer As pcToolsCore.IDesignLayer, ByVal strLayer As Structures.strDesignLELayer, SeasonSet As pcToolsCore.ISeasonSet)
            layer.LayerTypeID = strLayer.ilayertype
            layer.MaterialTypeID = strLayer.imatid

            ' Runs after LayerTypeID is set, because the overlay rule in CopyLayerAnalyze reads
            ' the layer type.
            CopyLayerAnalyze(layerSet, layer, strLayer.icalculate)

            layer.engMinimumThickness = strLayer.MinimumThickness
            layer.engFlexuralStrength = strLayer.flexuralstrength
            layer.engThickness = strLayer.thickness
            layer.CanBeDeleted = False
            layer.PercentSteel = 0
            layer.Depth = False
            layer.CrCb = 0
            ' Load transfer is reset to the default for the facility on every call, including a
            ' refresh through SetDefaultValues.
            SetLoadTransferPercentToDefault(layerSet, layer)
            Dim DefaultBond As Double
            If layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCFBOV Then
                DefaultBond = pcToolsCore.StaticLibraryTypes.EMBondTypes.FullyBondedBondValue
            ElseIf layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCPBOV Then
                DefaultBond = pcToolsCore.StaticLibraryTypes.EMBondTypes.PartiallyBondedBondValue
            ElseIf layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV Then
                DefaultBond = pcToolsCore.StaticLibraryTypes.EMBondTypes.UnbondedBondValue
            ElseIf layer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC Then
                ' A reference comparison against whatever OrderedLayers currently yields first, so
                ' the result depends on the layer already being in the set and on the set's
                ' present ordering.
                If layerSet.OrderedLayers.First Is layer Then
                    DefaultBond = pcToolsCore.StaticLibraryTypes.EMBondTypes.PartiallyBondedBondValue
                Else
                    DefaultBond = pcToolsCore.StaticLibraryTypes.EMBondTypes.FullyBondedBondValue
                End If
            Else
                DefaultBond = pcToolsCore.StaticLibraryTypes.EMBondTypes.FullyBondedBondValue
            End If
            ' Modulus, Poisson's ratio and the chosen bond go to every season in SeasonSet.
            SetSeasonalLEDDefaults(layer, SeasonSet, strLayer.modulus, strLayer.poissonratio, DefaultBond)
        End Sub

        ''' <summary>
        ''' Same structure and step order as ReturnLayerListRigid, over flexible records.
        ''' </summary>
        Private Shared Function ReturnLayerListFlexible(ByVal Lset As pcToolsCore.IDesignLayerset, ByVal PavementType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal SeasonSet As pcToolsCore.ISeasonSet, ByVal pavementStructure As Structures.strDesignFlexiblePavement) As List(Of pcToolsCore.IDesignLayer)
            Dim L As New List(Of pcToolsCore.IDesignLayer)
            Dim CurData As Structures.strDesignFlexiblePavementLayer
            Dim lastCategoryUID As String = ""
            Dim positionInCategory As Integer = -1

            Dim overlayFlag As Boolean = pcToolsCore.StaticLibraryTypes.PavementStructureType.IsOverlayStructure(PavementType)

            For i As Integer = 0 To pavementStructure.InNumberOfLayers - 1
                Dim newLyr As pcToolsCore.IDesignLayer = Lset.LayersCollection.AddNewItem("", True)
                newLyr.Owner = Lset.UniqueID
                CurData = pavementStructure.InLayers(i)

                CopyFlexibleLayerDefaults(Lset, newLyr, CurData, SeasonSet)
                If overlayFlag Then SetConstructableThicknessBelowOverlay(newLyr, PavementType)
                SetNewLayerRelativePosition(newLyr, lastCategoryUID, positionInCategory)
                L.Add(newLyr)
            Next

            Return L
        End Function

        ''' <summary>
        ''' Copies moisture, frost type, layer and material type, analysis flag, E factors,
        ''' thickness and minimum thickness, then writes CBR to every season. Unlike the rigid copy
        ''' it sets no flexural strength, steel, CrCb or load transfer, so those keep whatever the
        ''' layer held.
        ''' </summary>
        Private Shared Sub CopyFlexibleLayerDefaults(ByVal layerSet As pcToolsCore.IDesignLayerset, ByVal layer As pcToolsCore.IDesignLayer, ByVal strLayer As Structures.strDesignFlexiblePavementLayer, SeasonSet As pcToolsCore.ISeasonSet)
            layer.engDryWeight = strLayer.InDryWeight
            layer.MoistureContent = strLayer.InMoistureContent
            layer.UID_LYFrostType = FrostTypes(strLayer.InFrostCode).UniqueID
            layer.LayerTypeID = strLayer.InLayerType
            layer.MaterialTypeID = strLayer.InMaterialType

            CopyLayerAnalyze(layerSet, layer, strLayer.Compute)

            ' Same material lookup as the rigid copy: the material id becomes a database UID that
            ' must exist in MaterialTypes.List.
            With pcToolsCore.StaticLibraryTypes.MaterialTypes.List()(pcToolsCore.StaticLibraryTypes.MaterialTypes.Id2DBUID(strLayer.InMaterialType))
                layer.BaseEFactor = .BaseEFactor
                layer.SubbaseEFactor = .SubbaseEFactor
            End With

            layer.engThickness = strLayer.InThickness
            layer.engMinimumThickness = strLayer.MinimumThickness
            layer.CanBeDeleted = False
            layer.Depth = False

            SetSeasonalCBRDefaults(layer, SeasonSet, strLayer.InCBR)
        End Sub

        ''' <summary>
        ''' Asks the native routine to fill grid properties for a design pavement type. A thrown
        ''' error is logged with this method's full name, and the structure is returned as it stood,
        ''' which is its default value when the call failed before writing.
        ''' </summary>
        Private Shared Function GetDesignFlexibleLayerGridProperties(ByVal DesignPavementType As Int32, ByVal OutMaxNumberLayers As Int32) As Structures.DesignFlexibleLayerGridProperties
            Dim DE As New Structures.DesignFlexibleLayerGridProperties
            Try
                pcFORTRAN.RTNs.P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES(DesignPavementType, OutMaxNumberLayers, DE)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try
            Return DE
        End Function

        ''' <summary>
        ''' Recomputes one layer's defaults from the traffic, choosing the routine by surface type.
        ''' Every type not listed, UnsurfacedStabilized included, gets layered-elastic defaults.
        ''' </summary>
        Public Shared Sub SetDefaultValues(ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal layerSet As pcToolsCore.IDesignLayerset, ByVal layer As pcToolsCore.IDesignLayer, ByVal TrafficArea As Int32, ByVal NumberVehicles As Int32, ByVal Traffic As List(Of pcToolsCore.ITrafficItem), ByVal Service As Int32, ByVal LayerType As Int32, ByVal SurfaceType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs, ByVal SeasonSet As pcToolsCore.ISeasonSet)
            Select Case SurfaceType
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Flexible, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible
                    ' LayerType selects which layer's defaults the native routine returns; the
                    ' record is then copied onto the existing layer, overwriting its thickness,
                    ' minimum thickness and analysis flag.
                    Dim flexibleLayer As Structures.strDesignFlexiblePavementLayer = GetLayerDefaultsFlexible(TrafficArea, NumberVehicles, Vehicles, Traffic, Service, LayerType)
                    CopyFlexibleLayerDefaults(layerSet, layer, flexibleLayer, SeasonSet)
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Rigid, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid
                    Dim rigidLayer As Structures.strDesignRigidPavementLayer = GetLayerDefaultsRigid(TrafficArea, NumberVehicles, Vehicles, Traffic, Service, LayerType)
                    CopyRigidLayerDefaults(layerSet, layer, rigidLayer, SeasonSet)
                ' The mat and unsurfaced copies take no layer set, so load transfer is forced to 0
                ' rather than set by facility.
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Mat
                    Dim matLayer As Structures.strDesignMatPavementLayer = GetLayerDefaultsMat(TrafficArea, NumberVehicles, Vehicles, Traffic, Service, LayerType)
                    CopyMatLayerDefaults(layer, matLayer, SeasonSet)
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced
                    Dim unsurfacedLayer As Structures.strDesignUnsurfacedPavementLayer = GetLayerDefaultsUnsurfaced(TrafficArea, NumberVehicles, Vehicles, Traffic, Service, LayerType)
                    CopyUnsurfacedLayerDefaults(layer, unsurfacedLayer, SeasonSet)
                Case Else
                    Dim ledLayer As Structures.strDesignLELayer = GetLayerDefaultsLED(TrafficArea, NumberVehicles, Vehicles, Traffic, Service, LayerType)
                    CopyLayeredElasticLayerDefaults(layerSet, layer, ledLayer, SeasonSet)
            End Select
        End Sub

        ''' <summary>
        ''' Packs one vehicle record per traffic item, always with the constant tire contact area
        ''' flag off, and asks the native routine for the layered-elastic defaults of one layer
        ''' type. VehicleData is sized from NumberVehicles, so Traffic must hold no more items than
        ''' that; with fewer, the trailing records keep default values.
        ''' </summary>
        Private Shared Function GetLayerDefaultsLED(ByVal TrafficArea As Int32, ByVal NumberVehicles As Int32, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Traffic As List(Of pcToolsCore.ITrafficItem), ByVal Service As Int32, ByVal LayerType As Int32) As Structures.strDesignLELayer
            Dim LayerDefaults As New Structures.strDesignLELayer
            Dim VehicleData(NumberVehicles - 1) As Structures.strVehicleData
            Dim idx As Int32 = 0
            Dim VehicleArray() As Byte
            For Each item As pcToolsCore.ITrafficItem In Traffic
                VehicleData(idx) = Common.GetVehicleStructure(Vehicles(item.UID_Vehicle), False)
                idx += 1
            Next
            VehicleArray = Fortran.Utility.GetVehicleArray(VehicleData)
            Try
                ' The six trailing arguments are passed as zero, and TrafficArea and Service are
                ' not sent to this routine.
                pcFORTRAN.RTNs.P7EMGETDEFAULTLAYERPROPERTIESLED(LayerType, NumberVehicles, VehicleArray(0), LayerDefaults, 0, 0, 0, 0, 0, 0)
            Catch ex As Exception
                ' A thrown error is logged and the record is returned as it stood, default-valued
                ' if the call failed before writing; SetDefaultValues then copies it onto the
                ' layer as is.
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try
            Return LayerDefaults
        End Function

        ''' <summary>
        ''' Same packing as GetLayerDefaultsLED; the flexible routine also takes the traffic area
        ''' and service. On a logged failure the default-valued record is still returned.
        ''' </summary>
        Private Shared Function GetLayerDefaultsFlexible(ByVal TrafficArea As Int32, ByVal NumberVehicles As Int32, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Traffic As List(Of pcToolsCore.ITrafficItem), ByVal Service As Int32, ByVal LayerType As Int32) As Structures.strDesignFlexiblePavementLayer
            Dim LayerDefaults As New Structures.strDesignFlexiblePavementLayer
            Dim VehicleData(NumberVehicles - 1) As Structures.strVehicleData
            Dim idx As Int32 = 0
            Dim VehicleArray() As Byte
            For Each item As pcToolsCore.ITrafficItem In Traffic
                VehicleData(idx) = Common.GetVehicleStructure(Vehicles(item.UID_Vehicle), False)
                idx += 1
            Next
            VehicleArray = Fortran.Utility.GetVehicleArray(VehicleData)
            Try
                pcFORTRAN.RTNs.P7EMGETLAYERDEFAULTSFLEXIBLE(TrafficArea, NumberVehicles, VehicleArray(0), Service, LayerType, LayerDefaults)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try
            Return LayerDefaults
        End Function

        ''' <summary>
        ''' Same packing and failure handling as the flexible variant; the native rigid routine
        ''' fills K value, modulus and Poisson's ratio as well.
        ''' </summary>
        Private Shared Function GetLayerDefaultsRigid(ByVal TrafficArea As Int32, ByVal NumberVehicles As Int32, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Traffic As List(Of pcToolsCore.ITrafficItem), ByVal Service As Int32, ByVal LayerType As Int32) As Structures.strDesignRigidPavementLayer
            Dim LayerDefaults As New Structures.strDesignRigidPavementLayer
            Dim VehicleData(NumberVehicles - 1) As Structures.strVehicleData
            Dim idx As Int32 = 0
            Dim VehicleArray() As Byte
            For Each item As pcToolsCore.ITrafficItem In Traffic
                VehicleData(idx) = Common.GetVehicleStructure(Vehicles(item.UID_Vehicle), False)
                idx += 1
            Next
            VehicleArray = Fortran.Utility.GetVehicleArray(VehicleData)
            Try
                pcFORTRAN.RTNs.P7EMGETLAYERDEFAULTSRIGID(TrafficArea, NumberVehicles, VehicleArray(0), Service, LayerType, LayerDefaults)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try
            Return LayerDefaults
        End Function

        ''' <summary>
        ''' Same packing as the other variants; the unsurfaced routine takes no traffic area, so
        ''' TrafficArea has no effect here.
        ''' </summary>
        Private Shared Function GetLayerDefaultsUnsurfaced(ByVal TrafficArea As Int32, ByVal NumberVehicles As Int32, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Traffic As List(Of pcToolsCore.ITrafficItem), ByVal Service As Int32, ByVal LayerType As Int32) As Structures.strDesignUnsurfacedPavementLayer
            Dim LayerDefaults As New Structures.strDesignUnsurfacedPavementLayer
            Dim VehicleData(NumberVehicles - 1) As Structures.strVehicleData
            Dim idx As Int32 = 0
            Dim VehicleArray() As Byte
            For Each item As pcToolsCore.ITrafficItem In Traffic
                VehicleData(idx) = Common.GetVehicleStructure(Vehicles(item.UID_Vehicle), False)
                idx += 1
            Next
            VehicleArray = Fortran.Utility.GetVehicleArray(VehicleData)
            Try
                pcFORTRAN.RTNs.P7EMGETLAYERDEFAULTSUNSURFACED(NumberVehicles, VehicleArray(0), Service, LayerType, LayerDefaults)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try
            Return LayerDefaults
        End Function

        ''' <summary>
        ''' Same packing as the unsurfaced variant; the mat routine also takes no traffic area.
        ''' </summary>
        Private Shared Function GetLayerDefaultsMat(ByVal TrafficArea As Int32, ByVal NumberVehicles As Int32, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal Traffic As List(Of pcToolsCore.ITrafficItem), ByVal Service As Int32, ByVal LayerType As Int32) As Structures.strDesignMatPavementLayer
            Dim LayerDefaults As New Structures.strDesignMatPavementLayer
            Dim VehicleData(NumberVehicles - 1) As Structures.strVehicleData
            Dim idx As Int32 = 0
            Dim VehicleArray() As Byte
            For Each item As pcToolsCore.ITrafficItem In Traffic
                VehicleData(idx) = Common.GetVehicleStructure(Vehicles(item.UID_Vehicle), False)
                idx += 1
            Next
            VehicleArray = Fortran.Utility.GetVehicleArray(VehicleData)
            Try
                pcFORTRAN.RTNs.P7EMGETLAYERDEFAULTSMAT(NumberVehicles, VehicleArray(0), Service, LayerType, LayerDefaults)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try
            Return LayerDefaults
        End Function

        ''' <summary>
        ''' Built on the first read from LayerTypes.List, keyed by each type's Enumeration; a
        ''' duplicate enumeration would make Dictionary.Add throw. Later reads return the same
        ''' dictionary, so types added to the list afterwards are not seen.
        ''' </summary>
        Private Shared ReadOnly Property LayerTypes() As Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.LayerType)
            Get
                If mlayertypes Is Nothing Then
                    mlayertypes = New Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.LayerType)
                    For Each k As pcToolsCore.StaticLibraryTypes.LayerType In pcToolsCore.StaticLibraryTypes.LayerTypes.List()
                        mlayertypes.Add(k.Enumeration, k)
                    Next
                End If
                Return mlayertypes
            End Get
        End Property

        ''' <summary>
        ''' Built on the first read from EMFrostTypes.List in the same way as LayerTypes; a frost
        ''' code missing from that list is missing from the dictionary for the life of the process.
        ''' </summary>
        Private Shared ReadOnly Property FrostTypes() As Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.EMFrostTypes.EMFrostType)
            Get
                If mFrostTypes Is Nothing Then
                    mFrostTypes = New Dictionary(Of Int32, pcToolsCore.StaticLibraryTypes.EMFrostTypes.EMFrostType)
                    For Each k As pcToolsCore.StaticLibraryTypes.EMFrostTypes.EMFrostType In pcToolsCore.StaticLibraryTypes.EMFrostTypes.List()
                        mFrostTypes.Add(k.Enumeration, k)
                    Next
                End If
                Return mFrostTypes
            End Get
        End Property

        ''' <summary>
        ''' Uses the fixed shoulder vehicle and traffic: load 10,000 with 5,000 equivalent passes.
        ''' Only ShouldersFlexible and ShouldersRigid are designed; any other type leaves the layers
        ''' untouched.
        ''' </summary>
        Public Shared Sub ReCalculateDesign_AirfieldShoulder(ByVal UseFrost As Boolean, ByVal FrostPenetration As Double, ByVal Design As pcToolsCore.IDesign, ByVal L As pcToolsCore.IDesignLayerset, ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue), ByVal MeanAnnualTemperature As Double, ByVal StdDevMeanAnnualFreezingDegreeDay As Double, ByVal MeanAnnualFreezingDegreeDay As Double, ByVal MeanLengthFreezingSeason As Double, ByVal StdDevMeanLengthFreezingSeason As Double)

            Dim Vehicle As Structures.strVehicleData
            Dim LayerArray As List(Of pcToolsCore.IDesignLayer)
            ' OrderedLayersList is both the list the design routines pack and the list the
            ' drainage retry modifies.
            LayerArray = L.OrderedLayersList
            ' The controlling vehicle is the fixed shoulder vehicle, whatever traffic the layer
            ' set holds.
            Vehicle = DefaultAirfieldShoulderVehicle()
            Dim Load As Double
            Dim EquivalentPasses As Double
            Call DefaultAirfieldShoulderTraffic(Load, EquivalentPasses)

            Select Case L.PavementTypeDesignOrEvaluation
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible
                    ' True marks a shoulder design, which selects the native shoulder routine and
                    ' sends traffic area 0 instead of the layer set's.
                    FlexibleDesign(Vehicle, Load, EquivalentPasses, UseFrost, Design, FrostPenetration, True, LayerArray, SeasonalValues, L)

                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid
                    RigidDesign(Vehicle, Load, EquivalentPasses, UseFrost, Design, True, FrostPenetration, LayerArray, SeasonalValues, MeanAnnualTemperature, StdDevMeanAnnualFreezingDegreeDay, MeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason, L)
            End Select
        End Sub

        ''' <summary>
        ''' Load and passes come from the controlling traffic when one is set, otherwise from the
        ''' first traffic item, which must then exist. UnsurfacedStabilized and the two airfield
        ''' shoulder types are not designed here.
        ''' </summary>
        Public Shared Sub ReCalculateDesign_CBR_k(ByVal ControllingVehicle As SMS04AddIn.ORMapping.IVehicle, ByVal UseFrost As Boolean, ByVal FrostPenetration As Double, ByVal TrafficPattern As pcToolsCore.ITrafficPattern, ByVal Design As pcToolsCore.IDesign, ByVal L As pcToolsCore.IDesignLayerset, ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue), ByVal MeanAnnualTemperature As Double, ByVal StdDevMeanAnnualFreezingDegreeDay As Double, ByVal MeanAnnualFreezingDegreeDay As Double, ByVal MeanLengthFreezingSeason As Double, ByVal StdDevMeanLengthFreezingSeason As Double)
            ' The Boolean is True only when the layer set uses the constant tire contact area
            ' option.
            Dim Vehicle As Structures.strVehicleData = Common.GetVehicleStructure(ControllingVehicle, L.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
            Dim LayerArray As List(Of pcToolsCore.IDesignLayer) = L.OrderedLayersList
            Vehicle = Common.GetVehicleStructure(ControllingVehicle, L.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea)
            Dim Load As Double
            Dim EquivalentPasses As Double

            ' An empty controlling-traffic UID means no controlling traffic is set, so load and
            ' passes fall back to the first traffic item.
            If TrafficPattern.UID_TPControllingTraffic <> "" Then
                Load = TrafficPattern.engLoad
                EquivalentPasses = TrafficPattern.EquivalentPasses
            Else
                Load = TrafficPattern.TrafficCollection.Members.FirstOrDefault.engLoad ' gets called for all vehicles, if only 1 then load doesn't matter.

                EquivalentPasses = TrafficPattern.TrafficCollection.Members.FirstOrDefault.EquivalentPasses
            End If

            Select Case L.PavementTypeDesignOrEvaluation
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Flexible, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC
                    FlexibleDesign(Vehicle, Load, EquivalentPasses, UseFrost, Design, FrostPenetration, False, LayerArray, SeasonalValues, L)

                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Mat
                    ' Mat and unsurfaced designs take no frost data and no seasonal values.
                    MATDesign(Vehicle, Load, EquivalentPasses, Design, LayerArray, L)

                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced
                    UnsurfacedDesign(Vehicle, Load, EquivalentPasses, Design, LayerArray, L)
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Rigid, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC, pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC
                    RigidDesign(Vehicle, Load, EquivalentPasses, UseFrost, Design, False, FrostPenetration, LayerArray, SeasonalValues, MeanAnnualTemperature, StdDevMeanAnnualFreezingDegreeDay, MeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason, L)

                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.UnsurfacedStabilized
            End Select
        End Sub

        ''' <summary>
        ''' Unlike the CBR/K path, which designs for one controlling vehicle, every traffic item is
        ''' packed here, with the tire option taken from the layer set. The array follows the order
        ''' of TrafficCollection.Members, which LayeredElasticDesign walks again when filling
        ''' weights and passes, so the two orders line up.
        ''' </summary>
        Public Shared Sub ReCalculateDesign_LayeredElastic(ByVal Service As Int32, ByVal Vehicles As IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal TrafficPattern As pcToolsCore.ITrafficPattern, ByVal Design As pcToolsCore.IDesign, ByVal LyrSet As pcToolsCore.IDesignLayerset, ByVal SeasonSet As pcToolsCore.ISeasonSet)
            Dim VehicleArray(TrafficPattern.TrafficCollection.Members.Count - 1) As Structures.strVehicleData
            Dim idx As Int32 = 0
            For Each item In TrafficPattern.TrafficCollection.Members
                ' Each traffic item's UID_Vehicle must be a key of Vehicles, or the lookup throws.
                VehicleArray(idx) = Common.GetVehicleStructure(Vehicles(item.UID_Vehicle), (LyrSet.UID_VehicleCalculationOption = pcToolsCore.StaticLibraryTypes.EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea))
                idx += 1
            Next
            LayeredElasticDesign(Service, Design, VehicleArray, TrafficPattern, LyrSet, SeasonSet)
        End Sub

        ''' <summary>
        ''' Example: 7 gives "Offset-007" and 200 gives "Offset-200".
        ''' </summary>
        Private Shared Function DamageColumnName(ByVal i As Int32) As String
            Return Damage_Column_Prefix & i.ToString(Damage_Column_Format)
        End Function

        ''' <summary>
        ''' Copies one stored damage table into damageArray, indexed (traffic item position, season
        ''' position, offset) through the two maps. Rows whose season or traffic item is not in the
        ''' maps are skipped, leaving those cells as they were.
        ''' </summary>
        Private Shared Sub fillCDFArrayFromDamageData(ByVal trafficPattern As pcToolsCore.ITrafficPattern, ByVal damageTable As System.Data.DataTable, ByVal seasonUIDToIdx As Dictionary(Of String, Int32), ByVal trafficUIDToVehicleIdx As Dictionary(Of String, Int32), ByVal damageArray As Double(,,))
            For Each row As System.Data.DataRow In damageTable.Rows
                Dim damageVehicleUID As String = row(UID_Vehicle_ColumnName).ToString()

                Dim damageSeasonUID As String = row(UID_Season_ColumnName).ToString()

                Dim damageTrafficItemUID As String = ""

                If Not damageTable.Columns.Contains(UID_TrafficItem_ColumnName) Then
                    ' for backward compatibility in old orm file that don't include UID_TrafficItem column
                    ' There is only one traffic item for a vehicle in old orm file. So assume each veh has one traffic item.
                    For Each item In trafficPattern.TrafficCollection
                        ' Takes the first traffic item using this vehicle; if none matches, the
                        ' UID stays empty and the row is used only if the traffic map has an empty
                        ' key.
                        If item.UID_Vehicle = damageVehicleUID Then
                            damageTrafficItemUID = item.UniqueID
                            Exit For
                        End If
                    Next
                Else
                    damageTrafficItemUID = row(UID_TrafficItem_ColumnName).ToString()
                End If

                ' Both lookups must succeed before any cell is written, so a row for a season or
                ' traffic item that no longer exists is ignored.
                If seasonUIDToIdx.ContainsKey(damageSeasonUID) And trafficUIDToVehicleIdx.ContainsKey(damageTrafficItemUID) Then
                    Dim trafficIdx As Int32 = trafficUIDToVehicleIdx(damageTrafficItemUID)
                    Dim seasonIdx As Int32 = seasonUIDToIdx(damageSeasonUID)

                    ' Every row must have all 201 offset columns, or the DataRow indexer throws. A
                    ' cell that does not parse as Double, such as DBNull which converts to an
                    ' empty string, becomes 0; parsing uses the current culture.
                    For offset As Int32 = 0 To Max_Damage_Column
                        Dim damageValue As Double
                        If Double.TryParse(row(Damage_Column_Prefix & offset.ToString(Damage_Column_Format)).ToString, damageValue) Then
                            damageArray(trafficIdx, seasonIdx, offset) = damageValue
                        Else
                            damageArray(trafficIdx, seasonIdx, offset) = 0
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Numbers seasons and traffic items by enumeration order, so three seasons get 0, 1 and 2,
        ''' then fills each array from the DamageResults table of its dataset. Both arrays must
        ''' already be sized at least (traffic items, seasons, 201), both datasets must contain that
        ''' table, and a duplicate UID makes Dictionary.Add throw. The season map is returned so the
        ''' caller can find each season's slot.
        ''' </summary>
        Public Shared Function FillCDFArraysFromDamageData(ByVal trafficPattern As pcToolsCore.ITrafficPattern, ByVal seasonSet As pcToolsCore.ISeasonSet, ByVal surfaceDamageResults As System.Data.DataSet, ByVal subgradeDamageResults As System.Data.DataSet, ByVal surfaceDamageArray As Double(,,), ByVal subgradeDamageArray As Double(,,)) As System.Collections.Generic.Dictionary(Of String, Int32)

            Dim seasonNumber As Integer = 0
            Dim trafficItemNumber As Integer = 0
            Dim seasonUIDToIdx As New Dictionary(Of String, Int32)
            Dim trafficUIDToVehicleIdx As New Dictionary(Of String, Int32)

            For Each season As pcToolsCore.ISeason In seasonSet.SeasonItems
                seasonUIDToIdx.Add(season.UniqueID, seasonNumber)
                seasonNumber += 1
            Next

            For Each item In trafficPattern.TrafficCollection.Members
                trafficUIDToVehicleIdx.Add(item.UniqueID, trafficItemNumber)
                trafficItemNumber += 1
            Next
            fillCDFArrayFromDamageData(trafficPattern, surfaceDamageResults.Tables(DamageResultsTableName), seasonUIDToIdx, trafficUIDToVehicleIdx, surfaceDamageArray)
            fillCDFArrayFromDamageData(trafficPattern, subgradeDamageResults.Tables(DamageResultsTableName), seasonUIDToIdx, trafficUIDToVehicleIdx, subgradeDamageArray)

            Return seasonUIDToIdx
        End Function


        ''' <summary>
        ''' Builds a one-table dataset with the three UID columns, Load, Passes and 201 damage
        ''' columns, and adds one row per season and traffic item, season by season. Despite their
        ''' names, vehicleCount advances once per season and seasonCount once per traffic item, so
        ''' damageArray is read as (season position, traffic item position, offset), the shape
        ''' LayeredElasticDesign allocates. Example: 2 seasons and 3 traffic items give 6 rows, and
        ''' the fifth row is season 1, item 1, read from damageArray(1, 1, offset).
        ''' </summary>
        Private Shared Function convertDamageArrayToDataset(ByVal TrafficPattern As pcToolsCore.ITrafficPattern,
                                                            ByVal SeasonSet As pcToolsCore.ISeasonSet,
                                                            ByVal damageArray As Double(,,)) As System.Data.DataSet
            Dim result As New System.Data.DataSet
            Dim t As Data.DataTable = result.Tables.Add(DamageResultsTableName)

            Dim c As Data.DataColumnCollection = t.Columns
            c.Add(UID_Vehicle_ColumnName, GetType(String))
            c.Add(UID_Season_ColumnName, GetType(String))
            c.Add(UID_TrafficItem_ColumnName, GetType(String))
            c.Add(Load_ColumnName, GetType(Double)) ' load is probably a derived quantity that may change when the vehicle changes
            c.Add(Passes_ColumnName, GetType(Double)) ' pass may change if season changes
            For offset As Int32 = 0 To Max_Damage_Column
                c.Add(DamageColumnName(offset), GetType(Double))
            Next
            c = Nothing

            Dim vehicleCount As Integer = 0
            Dim seasonCount As Integer = 0

            For Each season As pcToolsCore.ISeason In SeasonSet.SeasonItems
                ' Reset per season so the second index restarts at the first traffic item for each
                ' season.
                seasonCount = 0
                For Each item In TrafficPattern.TrafficCollection.Members

                    ' code to add Damage Result to F7 dataset
                    Dim r As Data.DataRow = t.NewRow()
                    With r
                        .BeginEdit()
                        .Item(UID_Season_ColumnName) = season.UniqueID
                        .Item(UID_Vehicle_ColumnName) = item.UID_Vehicle
                        .Item(UID_TrafficItem_ColumnName) = item.UniqueID
                        .Item(Load_ColumnName) = item.Load
                        .Item(Passes_ColumnName) = item.Passes
                        For offset As Int32 = 0 To Max_Damage_Column
                            .Item(DamageColumnName(offset)) = damageArray(vehicleCount, seasonCount, offset)
                        Next
                    End With
                    t.Rows.Add(r)
                    ' AcceptChanges marks each row, and at the end the table, as Unchanged, so the
                    ' stored dataset carries no pending edits.
                    r.AcceptChanges()
                    seasonCount += 1
                Next
                vehicleCount += 1
            Next
            t.AcceptChanges()

            Return result
        End Function

        ''' <summary>
        ''' Serialises the dataset's XML through a StringWriter and overwrites fileName with it.
        ''' </summary>
        Private Shared Sub DebugWriteDamageLayerSetToXMLFile(ByVal damageResults As System.Data.DataSet, ByVal fileName As String)
            Dim stWriter As New System.IO.StringWriter
            damageResults.WriteXml(stWriter)
            System.IO.File.WriteAllText(fileName, stWriter.ToString)
        End Sub

        ''' <summary>
        ''' Writes only the vehicle and season UIDs, quoted, and the 201 damage columns; traffic
        ''' item, load and passes are not included. The file is overwritten.
        ''' </summary>
        Private Shared Sub DebugWriteDamageLayerSetToCSVFile(ByVal damageResults As System.Data.DataSet, ByVal fileName As String)
            Dim damageTable As System.Data.DataTable = damageResults.Tables(DamageResultsTableName)
            Dim stWriter As New System.IO.StringWriter
            stWriter.Write("UID_Vehicle, UID_Season, ")
            For offset As Int32 = 0 To Max_Damage_Column
                If (offset < Max_Damage_Column) Then
                    stWriter.Write(DamageColumnName(offset) & ", ")
                Else
                    stWriter.Write(DamageColumnName(offset))
                End If
            Next
            stWriter.WriteLine()
            For Each row As System.Data.DataRow In damageTable.Rows
                stWriter.Write("""" & row(UID_Vehicle_ColumnName).ToString() & """, """ & row(UID_Season_ColumnName).ToString() & """, ")
                For offset As Int32 = 0 To Max_Damage_Column
                    If (offset < Max_Damage_Column) Then
                        stWriter.Write(row(DamageColumnName(offset)).ToString() & ", ")
                    Else
                        stWriter.Write(row(DamageColumnName(offset)).ToString())
                    End If
                Next
                stWriter.WriteLine()
            Next
            System.IO.File.WriteAllText(fileName, stWriter.ToString)
        End Sub

        ''' <summary>
        ''' Reads damageArray as (season, vehicle, offset) over numSeasons by numVehicles rows, with
        ''' values formatted by CStr in the current culture, and overwrites fileName.
        ''' </summary>
        Private Shared Sub DebugWriteDamageArrayToCSVFile(ByVal damageArray As Double(,,), ByVal numSeasons As Integer, ByVal numVehicles As Integer, ByVal fileName As String)
            Dim stWriter As New System.IO.StringWriter
            stWriter.Write("SeasonIdx, VehicleIdx")
            For offset As Int32 = 0 To Max_Damage_Column
                stWriter.Write(", " & offset.ToString())
            Next

            stWriter.WriteLine()

            For seasonIdx As Integer = 0 To numSeasons - 1
                For vehicleIdx As Integer = 0 To numVehicles - 1
                    stWriter.Write(seasonIdx.ToString() & ", " & vehicleIdx.ToString())
                    For offset As Int32 = 0 To Max_Damage_Column
                        stWriter.Write(", " & CStr(damageArray(seasonIdx, vehicleIdx, offset)))
                    Next
                    stWriter.WriteLine()
                Next
            Next
            System.IO.File.WriteAllText(fileName, stWriter.ToString)
        End Sub

        ''' <summary>
        ''' Dumps the inputs of the layered-elastic native call as name = value lines and overwrites
        ''' fileName. Layer records are read at Si * 20 + Li, the same packing LayeredElasticDesign
        ''' uses, so season 1, layer 3 comes from slot 23.
        ''' </summary>
        Private Shared Sub debugWriteLEParametersToFile(ByVal NumVehicles As Int32,
                                                        ByVal VehicleData() As Structures.strVehicleData,
                                                        ByVal NumSeasons As Integer,
                                                        ByVal GrossWeights(,) As Double,
                                                        ByVal Passes(,) As Double,
                                                        ByVal Pavement As Structures.strDesignLEPavement,
                                                        ByVal Analysis As Structures.strDesignLEAnalysis,
                                                        ByVal fileName As String)
            Dim stWriter As New System.IO.StringWriter
            stWriter.WriteLine(String.Format("NumVehicles = {0}", NumVehicles))
            stWriter.WriteLine(String.Format("NumSeasons = {0}", NumSeasons))
            stWriter.WriteLine()
            For Vi As Integer = 0 To VehicleData.GetUpperBound(0)
                stWriter.WriteLine(String.Format("VehicleData[{0}].BaseGroupNumber = {1}", Vi, VehicleData(Vi).BaseGroupNumber))
                stWriter.WriteLine(String.Format("VehicleData[{0}].Id = {1}", Vi, VehicleData(Vi).Id))
                stWriter.WriteLine(String.Format("VehicleData[{0}].MAXLOAD = {1}", Vi, VehicleData(Vi).MAXLOAD))
                stWriter.WriteLine(String.Format("VehicleData[{0}].MINLOAD = {1}", Vi, VehicleData(Vi).MINLOAD))
                stWriter.WriteLine(String.Format("VehicleData[{0}].Name = {1}", Vi, VehicleData(Vi).Name))
                stWriter.WriteLine(String.Format("VehicleData[{0}].NEVAL = {1}", Vi, VehicleData(Vi).NEVAL))
                stWriter.WriteLine(String.Format("VehicleData[{0}].NTIRES = {1}", Vi, VehicleData(Vi).NTIRES))
                stWriter.WriteLine(String.Format("VehicleData[{0}].STDLOAD = {1}", Vi, VehicleData(Vi).STDLOAD))
                stWriter.WriteLine(String.Format("VehicleData[{0}].SurfaceGroupNumber = {1}", Vi, VehicleData(Vi).SurfaceGroupNumber))
                stWriter.WriteLine(String.Format("VehicleData[{0}].VehicleType = {1}", Vi, VehicleData(Vi).VehicleType))
                ' Points and tires are listed only up to NEVAL and NTIRES, not to the full
                ' capacity of their arrays.
                For Pi As Integer = 0 To VehicleData(Vi).NEVAL - 1
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Points[{1}] = {2}, {3}", Vi, Pi, VehicleData(Vi).Points(Pi).x, VehicleData(Vi).Points(Pi).y))
                Next
                For Ti As Integer = 0 To VehicleData(Vi).NTIRES - 1
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].ContactArea = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).ContactArea))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].Fix_Pressure = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).Fix_Pressure))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].Id = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).Id))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].PCTGW = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).PCTGW))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].Press = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).Press))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].Shape = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).Shape))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].ShapeRatio = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).ShapeRatio))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].USE_ACN = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).USE_ACN))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].USE_Beta = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).USE_Beta))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].USE_ESWL = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).USE_ESWL))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].USE_LED = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).USE_LED))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].USE_PCC = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).Use_PCC))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].USE_PCR = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).USE_PCR))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].x = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).x))
                    stWriter.WriteLine(String.Format("VehicleData[{0}].Tires[{1}].y = {2}", Vi, Ti, VehicleData(Vi).Tires(Ti).y))
                Next
            Next
            stWriter.WriteLine()
            ' GrossWeights and Passes are printed over their full bounds, first dimension then
            ' second.
            For Vi As Integer = 0 To GrossWeights.GetUpperBound(0)
                For Si As Integer = 0 To GrossWeights.GetUpperBound(1)
                    stWriter.WriteLine(String.Format("GrossWeights[{0},{1}]={2}", Vi, Si, GrossWeights(Vi, Si)))
                Next
            Next
            stWriter.WriteLine()
            For Vi As Integer = 0 To Passes.GetUpperBound(0)
                For Si As Integer = 0 To Passes.GetUpperBound(1)
                    stWriter.WriteLine(String.Format("Passes[{0},{1}]={2}", Vi, Si, Passes(Vi, Si)))
                Next
            Next
            stWriter.WriteLine()
            stWriter.WriteLine(String.Format("Pavement.idxbottomlayer={0}", Pavement.idxbottomlayer))
            stWriter.WriteLine(String.Format("Pavement.idxlayer={0}", Pavement.idxlayer))
            stWriter.WriteLine(String.Format("Pavement.idxtoplayer={0}", Pavement.idxtoplayer))
            stWriter.WriteLine(String.Format("Pavement.numLayers={0}", Pavement.numLayers))
            stWriter.WriteLine(String.Format("Pavement.numSeasons={0}", Pavement.numSeasons))
            stWriter.WriteLine()
            For Li As Integer = 0 To Pavement.numLayers - 1
                For Si As Integer = 0 To NumSeasons - 1
                    Dim idx As Int32 = Si * 20 + Li
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].CalculatedThickness = {2}", Li, Si, Pavement.DesignLELayer(idx).CalculatedThickness))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].flexuralstrength = {2}", Li, Si, Pavement.DesignLELayer(idx).flexuralstrength))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].icalculate = {2}", Li, Si, Pavement.DesignLELayer(idx).icalculate))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].ilayertype = {2}", Li, Si, Pavement.DesignLELayer(idx).ilayertype))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].imatid = {2}", Li, Si, Pavement.DesignLELayer(idx).imatid))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].interfacecondition = {2}", Li, Si, Pavement.DesignLELayer(idx).interfacecondition))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].MinimumThickness = {2}", Li, Si, Pavement.DesignLELayer(idx).MinimumThickness))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].modulus = {2}", Li, Si, Pavement.DesignLELayer(idx).modulus))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].poissonratio = {2}", Li, Si, Pavement.DesignLELayer(idx).poissonratio))
                    stWriter.WriteLine(String.Format("Pavement.Layer[{0}, {1}].thickness = {2}", Li, Si, Pavement.DesignLELayer(idx).thickness))
                Next
            Next
            stWriter.WriteLine()
            stWriter.WriteLine(String.Format("Analysis.Cb = {0}", Analysis.Cb))
            stWriter.WriteLine(String.Format("Analysis.Cr = {0}", Analysis.Cr))
            stWriter.WriteLine(String.Format("Analysis.ifacilitytype = {0}", Analysis.ifacilitytype))
            stWriter.WriteLine(String.Format("Analysis.itrafficarea = {0}", Analysis.itrafficarea))
            stWriter.WriteLine(String.Format("Analysis.pctloadtransfer = {0}", Analysis.pctloadtransfer))
            stWriter.WriteLine(String.Format("Analysis.sci = {0}", Analysis.sci))
            stWriter.WriteLine(String.Format("Analysis.service = {0}", Analysis.service))
            stWriter.WriteLine(String.Format("Analysis.wanderwith = {0}", Analysis.wanderwidth))
            System.IO.File.WriteAllText(fileName, stWriter.ToString)
        End Sub

        ''' <summary>
        ''' Packs every layer for every season into one flat structure, fills weights and
        ''' season-prorated passes for each season and traffic item, and runs the native
        ''' layered-elastic design. It then stores both damage arrays as datasets on the layer set,
        ''' writes back minimum and design thickness for analysed layers, and records the estimated
        ''' ESALs. Service is taken ByRef but only read.
        ''' </summary>
        Private Shared Sub LayeredElasticDesign(ByRef Service As Int32,
                ByVal Design As pcToolsCore.IDesign,
                ByVal VehicleData() As Structures.strVehicleData,
                ByVal TrafficPattern As pcToolsCore.ITrafficPattern,
                ByVal Layerset As pcToolsCore.IDesignLayerset,
                ByVal SeasonSet As pcToolsCore.ISeasonSet)

            Dim LayerArray As List(Of pcToolsCore.IDesignLayer) = Layerset.OrderedLayersList

            Dim VehicleArray() As Byte = Fortran.Utility.GetVehicleArray(VehicleData)
            Dim LEDPavement As New Structures.strDesignLEPavement(0)
            Dim LEDAnalysis As New Structures.strDesignLEAnalysis
            Dim ESTAS As Double
            Dim nveh_designPG, ns_designTPseason As Integer
            ' One entry per traffic item, since ReCalculateDesign_LayeredElastic packs a record
            ' per item.
            nveh_designPG = VehicleData.Count
            ns_designTPseason = SeasonSet.SeasonItems.Count
            ' GrossWeights, Passes and both damage arrays are sized seasons first, then traffic
            ' items; the damage arrays add 201 offsets.
            Dim GrossWeights(ns_designTPseason - 1, nveh_designPG - 1) As Double
            Dim Passes(ns_designTPseason - 1, nveh_designPG - 1) As Double
            Dim surfaceDamageArray(ns_designTPseason - 1, nveh_designPG - 1, Max_Damage_Column) As Double
            Dim subgradeDamageArray(ns_designTPseason - 1, nveh_designPG - 1, Max_Damage_Column) As Double


            Dim bottomLayer As pcToolsCore.ILayer
            ' The last ordered layer is taken as the bottom layer and is recognised below by
            ' reference.
            bottomLayer = Layerset.OrderedLayers.Last

            LEDPavement.numLayers = LayerArray.Count

            LEDPavement.numSeasons = SeasonSet.SeasonItems.Count
            ' idpav is 0 for flexible layer sets and for ACOverlayOverPCC, and 1 for every other
            ' type.
            LEDPavement.idpav = If(Layerset.IsFlexible Or Layerset.PavementTypeDesignOrEvaluation = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC, 0, 1)
            ' LayerNumber + 1 of the first layer with Analyze set; at least one layer must be
            ' analysed for Find to return a layer here.
            LEDPavement.idxlayer = LayerArray.Find(Function(x) x.Analyze).LayerNumber + 1
            LEDPavement.idxtoplayer = 1
            ' Example: four layers ending in SUBG give idxbottomlayer 3; four layers ending in any
            ' other type give 4.
            If (bottomLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.SUBG) Then
                LEDPavement.idxbottomlayer = LayerArray.Count - 1
            Else
                LEDPavement.idxbottomlayer = LayerArray.Count
            End If
            Dim Li As Int32 = 0
            Dim Si As Int32 = 0
            ' The first layer's current season is remembered so every layer can be put back on it
            ' after the packing loop switches seasons. If that layer has no season, the first
            ' season enumerated is used instead.
            Dim SeasonUID As String = LayerArray.FirstOrDefault.UID_Season
            ' Layers are packed in SeasonsCollection order while weights and passes follow
            ' SeasonItems, so the native call needs both to enumerate the same seasons in the same
            ' order.
            For Each TSE As pcToolsCore.ISeason In SeasonSet.SeasonsCollection
                Li = 0
                If String.IsNullOrEmpty(SeasonUID) Then
                    SeasonUID = TSE.UniqueID
                End If
                For Each T As pcToolsCore.IDesignLayer In LayerArray
                    ' Switching the layer's season makes the reads below return this season's
                    ' Poisson's ratio, bond and modulus.
                    T.UID_Season = TSE.UniqueID
                    ' Each season takes a block of 20 slots, so at most 20 layers fit per season;
                    ' for example season 2, layer 4 goes to slot 44.
                    With LEDPavement.DesignLELayer(Si * 20 + Li)
                        .poissonratio = T.PoissonsRatio
                        ' The stored bond is passed through Utilities.AdjustPartialBondValue
                        ' before it becomes the interface condition.
                        .interfacecondition = Utilities.AdjustPartialBondValue(T.Bond)
                        .modulus = T.engModulus
                        .flexuralstrength = T.engFlexuralStrength
                        .ilayertype = T.LayerTypeID
                        .imatid = T.MaterialTypeID
                        If T.Analyze = True Then .icalculate = 1 Else .icalculate = 0
                        .ID = DirectCast(T, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
                        ' The bottom layer goes in with thickness 0, whatever thickness it has
                        ' stored.
                        If T Is bottomLayer Then
                            .thickness = 0
                        Else
                            .thickness = T.engThickness
                        End If
                        .MinimumThickness = T.engMinimumThickness
                        Li += 1
                    End With
                Next
                Si += 1
            Next

            LEDAnalysis.wanderwidth = Layerset.engWanderWidth
            Dim topPCCLayer As pcToolsCore.IDesignLayer
            ' Load transfer comes from the first layer, in ordered position, for which IsPCC
            ' holds; with no PCC layer it is 0.
            topPCCLayer = LayerArray.Where(Function(l) l.IsPCC).FirstOrDefault
            If topPCCLayer IsNot Nothing Then
                LEDAnalysis.pctloadtransfer = topPCCLayer.LoadTransfer
            Else
                LEDAnalysis.pctloadtransfer = 0.0
            End If
            LEDAnalysis.sci = Layerset.FailureSCI
            LEDAnalysis.Cb = Layerset.CalcFactRigidOverlayCb
            LEDAnalysis.Cr = Layerset.CalcFactRigidOverlayCr
            LEDAnalysis.service = Service
            LEDAnalysis.ifacilitytype = CInt(Design.FDR.SYS_FDRUseCategory)
            ' The traffic area UID must be a key of TrafficAreaTypes, or the lookup throws.
            LEDAnalysis.itrafficarea = pcCoreStaticLib.Types.TrafficAreaTypes(Layerset.UID_TrafficArea).Enumeration
            Dim vehIdx As Int32 = 0

            For Each TSE As pcToolsCore.ISeason In SeasonSet.SeasonItems
                Dim seasonIdx As Int32 = 0
                Dim nDays As Int32
                ' Seasons that wrap past the year's end use the second formula: StartingDay 300
                ' and EndingDay 59 give 365 - 300 + 59 + 1 = 125 days. Equal start and end days
                ' take the wrap-around branch.
                If TSE.StartingDay < TSE.EndingDay Then
                    nDays = TSE.EndingDay - TSE.StartingDay + 1
                Else
                    nDays = 365 - TSE.StartingDay + TSE.EndingDay + 1
                End If
                For Each tpItm In TrafficPattern.TrafficCollection.Members
                    ' vehIdx advances once per season and seasonIdx once per traffic item, so both
                    ' arrays are filled as (season, traffic item), matching their declared shape.
                    ' Example: 10,000 total passes in a 125-day season become 10,000 × 125 / 365 ≈
                    ' 3,424.7 passes.
                    GrossWeights(vehIdx, seasonIdx) = tpItm.engLoad
                    Passes(vehIdx, seasonIdx) = tpItm.TotalPasses * (nDays / 365.0)
                    seasonIdx += 1
                Next
                vehIdx += 1
            Next

            Try
                ' A thrown error is logged and the method carries on with whatever the arrays,
                ' LEDPavement and ESTAS then hold, so the results below are written either way.
                pcFORTRAN.RTNs.P7EMDESIGNLAYEREDELASTIC(nveh_designPG, VehicleArray(0), ns_designTPseason, GrossWeights, Passes, LEDPavement, LEDAnalysis, surfaceDamageArray, subgradeDamageArray, ESTAS)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try

            ' Both datasets replace the previous damage results on the layer set on every run.
            Layerset.SYS_SurfaceDamageResults = convertDamageArrayToDataset(TrafficPattern, SeasonSet, surfaceDamageArray)
            Layerset.SYS_SubgradeDamageResults = convertDamageArrayToDataset(TrafficPattern, SeasonSet, subgradeDamageArray)

            Li = 0
            For Each T As pcToolsCore.IDesignLayer In LayerArray
                ' Puts each layer back on the season remembered before packing, so later reads see
                ' the same season as before the design.
                If SeasonUID <> "" Then T.UID_Season = SeasonUID
                If T.Analyze Then
                    ' Results are read from slots 0 to numLayers - 1, the first season's block;
                    ' layers not analysed keep their thickness and minimum.
                    T.engMinimumThickness = LEDPavement.DesignLELayer(Li).MinimumThickness
                    ' SelectThickness raises the calculated thickness to the layer's minimum and,
                    ' for DRA layers, to the design drainage thickness.
                    T.engThickness = SelectThickness(T, LEDPavement.DesignLELayer(Li).thickness, Design.engDrainageLayerThickness)
                    ' Both values are capped at 120 after selection, so the cap takes precedence
                    ' over the minimum and the drainage thickness.
                    If (T.engMinimumThickness > 120) Then
                        T.engMinimumThickness = 120
                    End If
                    If (T.engThickness > 120) Then
                        T.engThickness = 120
                    End If
                End If
                Li += 1
            Next

            Layerset.AASHTO_ESALs = ESTAS
        End Sub

        ''' <summary>
        ''' Packs the layers in list order into a flexible native structure, one record per layer,
        ''' and sets the layer count. EstimateAASHTOESALFlexible also uses it, with frost and
        ''' shoulder both off.
        ''' </summary>
        Private Shared Function createDesignFlexiblePavementStructure(ByVal Layers As List(Of pcToolsCore.IDesignLayer), ByVal useFrost As Boolean, ByVal isShoulderDesign As Boolean) As Structures.strDesignFlexiblePavement

            Dim DesignStructure As New Structures.strDesignFlexiblePavement(0)

            Dim LayerCount As Integer = 0
            Dim D2 As Structures.strDesignFlexiblePavementLayer
            For Each T As pcToolsCore.IDesignLayer In Layers
                D2 = New Structures.strDesignFlexiblePavementLayer
                D2.ID = DirectCast(T, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
                D2.InThickness = T.engThickness

                D2.InCBR = CDbl(T.CBR)


                D2.InDryWeight = CDbl(T.engDryWeight)
                D2.InMoistureContent = CDbl(T.MoistureContent)
                D2.InLayerType = T.LayerTypeID

                D2.InMaterialType = T.MaterialTypeID


                ' The frost code is 0 when frost is off or the layer has no frost type; otherwise
                ' the UID must be found in EMFrostTypes.List.
                If useFrost = False Or T.UID_LYFrostType = "" Then
                    D2.InFrostCode = 0
                Else
                    D2.InFrostCode = pcToolsCore.StaticLibraryTypes.EMFrostTypes.List(T.UID_LYFrostType).Enumeration
                End If
                ' Convert.ToInt32 turns Analyze into 1 or 0.
                D2.Compute = Convert.ToInt32(T.Analyze)

                DesignStructure.InLayers(LayerCount) = D2
                LayerCount += 1
            Next
            DesignStructure.InNumberOfLayers = LayerCount

            ' InType is 9 for a shoulder design and 0 otherwise; the comment in
            ' DefaultLayerset_CBR_K names 0 as flexible.
            If isShoulderDesign Then
                DesignStructure.InType = 9
            Else
                DesignStructure.InType = 0
            End If

            Return DesignStructure

        End Function

        ''' <summary>
        ''' Packs the layers, runs the shoulder or standard native flexible design and copies
        ''' thicknesses back through CopyLayerThicknessesAfterCalculate. It returns False when a
        ''' drainage layer would come out thinner than the design drainage thickness; the layer
        ''' set's ESALs are then put back to their earlier value, and no layer thickness has been
        ''' changed.
        ''' </summary>
        Private Shared Function FlexibleDesignHelper(ByVal Vehicle As Structures.strVehicleData,
               ByVal engLoad As Double,
               ByVal equivalentPasses As Double,
               ByVal UseFrost As Boolean,
               ByVal Design As pcToolsCore.IDesign,
               ByVal FrostPenetration As Double,
               ByVal isShoulderDesign As Boolean,
               ByRef Layers As List(Of pcToolsCore.IDesignLayer),
               ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue),
               ByRef LayerSet As pcToolsCore.IDesignLayerset) As Boolean

            Dim DesignStructure As Structures.strDesignFlexiblePavement = createDesignFlexiblePavementStructure(Layers, UseFrost, isShoulderDesign)

            Dim Analysis As New Structures.strDesignFlexibleAnalysis

            Dim ResultsNonFrost As New Structures.strDesignFlexibleResult(0)
            Dim ResultsFrost As Structures.strDesignFlexibleResult

            ResultsFrost = New Structures.strDesignFlexibleResult(0)
            Dim ResultsLimitedSubgradeFrost As Structures.strDesignFlexibleResult

            ResultsLimitedSubgradeFrost = New Structures.strDesignFlexibleResult(0)

            Dim EstimatedESALS As Double


            ' CBRCriteria 1 selects the alpha criteria option; any other CBR calculation option
            ' sends 0.
            If LayerSet.UID_CBRCalculationOption = pcToolsCore.StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs.AlphaCriteria Then
                Analysis.CBRCriteria = 1
            Else
                Analysis.CBRCriteria = 0
            End If

            Analysis.InDesignLoad = engLoad
            Analysis.InDesignPasses = equivalentPasses
            Analysis.InFrostDepth = FrostPenetration
            ' 1 when frost is considered, 0 otherwise.
            Analysis.ConsiderFrostEffects = Convert.ToInt32(UseFrost)
            Analysis.FacilityType = Design.FDR.SYS_FDRUseCategory

            ' set to General Apron (helicopter landing pad in PCASE 2.8, does not include p205 as valid solid subgrade layer)
            If isShoulderDesign Then
                Analysis.TrafficArea = 0
            Else
                Analysis.TrafficArea = pcCoreStaticLib.Types.TrafficAreaTypes(LayerSet.UID_TrafficArea).Enumeration
            End If
            Analysis.InWanderWidth = LayerSet.engWanderWidth
            Try
                If isShoulderDesign Then
                    pcFORTRAN.RTNs.P7EMSTANDARDDESIGNFLEXIBLESHOULDER(DesignStructure, Analysis, ResultsNonFrost, ResultsFrost, ResultsLimitedSubgradeFrost)
                Else
                    pcFORTRAN.RTNs.P7EMDESIGNSTANDARDFLEXIBLE(Vehicle, DesignStructure, Analysis, ResultsNonFrost, ResultsFrost, ResultsLimitedSubgradeFrost)
                End If
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try

            ' Saved before the overwrite so a rejected result can restore the earlier ESAL
            ' estimate.
            EstimatedESALS = LayerSet.AASHTO_ESALs
            LayerSet.AASHTO_ESALs = ResultsNonFrost.AASHTOEstimatedESALS

            ' For flexible results the same InThickness field serves the non-frost,
            ' reduced-subgrade-strength and limited-penetration thicknesses, each read from its
            ' own result array.
            Dim thicknessesCopied As Boolean = CopyLayerThicknessesAfterCalculate(Design, LayerSet, UseFrost, ResultsNonFrost.InLayers, ResultsFrost.InLayers, ResultsLimitedSubgradeFrost.InLayers,
            Function(f As Structures.strDesignFlexibleResultLayer) f.ID,
            Function(f As Structures.strDesignFlexibleResultLayer) f.InThickness,
            Function(f As Structures.strDesignFlexibleResultLayer) f.InThickness,
            Function(f As Structures.strDesignFlexibleResultLayer) f.InThickness,
            Function(f As Structures.strDesignFlexibleResultLayer) f.InMinimumThickness
             )
            If Not thicknessesCopied Then
                LayerSet.AASHTO_ESALs = EstimatedESALS
            End If
            Return thicknessesCopied
        End Function
        ''' <summary>
        ''' Runs the design once; if it is rejected for a thin drainage layer, DRA layers are fixed
        ''' at the drainage thickness and taken out of analysis, and the design runs a second time.
        ''' The result of the second run is used as it comes, whatever it returns.
        ''' </summary>
        Private Shared Sub FlexibleDesign(ByVal Vehicle As Structures.strVehicleData,
            ByVal engLoad As Double,
            ByVal equivalentPasses As Double,
            ByVal UseFrost As Boolean,
            ByVal Design As pcToolsCore.IDesign,
            ByVal FrostPenetration As Double,
            ByVal isShoulderDesign As Boolean,
            ByRef Layers As List(Of pcToolsCore.IDesignLayer),
            ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue),
            ByRef LayerSet As pcToolsCore.IDesignLayerset)

            If Not FlexibleDesignHelper(Vehicle, engLoad, equivalentPasses, UseFrost, Design, FrostPenetration, isShoulderDesign, Layers, SeasonalValues, LayerSet) Then
                ' Layers is the same list the helper packs, so the second run sees the changed DRA
                ' layers.
                TurnOffComputeForDrainageLayer(Layers, Design)
                FlexibleDesignHelper(Vehicle, engLoad, equivalentPasses, UseFrost, Design, FrostPenetration, isShoulderDesign, Layers, SeasonalValues, LayerSet)
            End If

        End Sub

        ''' <summary>
        ''' Only layers of type DRA are fixed here. Other types that
        ''' IsDrainage accepts keep their Analyze flag.
        ''' </summary>
        Private Shared Sub TurnOffComputeForDrainageLayer(ByRef Layers As List(Of pcToolsCore.IDesignLayer), Design As pcToolsCore.IDesign)
            For Each dl As pcToolsCore.IDesignLayer In Layers
                If dl.LayerType.TypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.DRA Then
                    dl.Analyze = False
                    dl.engThickness = Design.engDrainageLayerThickness
                End If
            Next
        End Sub
        ''' <summary>
        ''' Example: a DRA layer with calculated thickness 2, drainage thickness 4 and minimum 3
        ''' gets 4; a non-DRA layer with calculated 2 and minimum 3 gets 3.
        ''' </summary>
        Private Shared Function SelectThickness(ByVal layer As pcToolsCore.IDesignLayer, ByVal calculatedThickness As Double, ByVal designThickness As Double) As Double
            If layer.LayerType.TypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.DRA Then
                Return Math.Max(Math.Max(calculatedThickness, designThickness), layer.engMinimumThickness)
            Else
                Return Math.Max(calculatedThickness, layer.engMinimumThickness)
            End If
        End Function

        ''' <summary>
        ''' Generic over the native result record so flexible and rigid results share one copy
        ''' routine; the delegates pick out the ID, the three thickness kinds and the minimum. It
        ''' makes three passes over OrderedLayers: a check that can reject the whole result before
        ''' anything changes, the write-back, and a cap at 120.
        ''' </summary>
        Private Shared Function CopyLayerThicknessesAfterCalculate(Of FortranResultStructType As Structure)(Design As pcToolsCore.IDesign, LayerSet As pcToolsCore.IDesignLayerset, UseFrost As Boolean, ResultsNonFrost() As FortranResultStructType, ResultsRSS() As FortranResultStructType, ResultsLSFP() As FortranResultStructType, IDExtractor As Func(Of FortranResultStructType, String), ThicknessExtractor As Func(Of FortranResultStructType, Double), RSSThicknessExtractor As Func(Of FortranResultStructType, Double), LSFPThicknessExtractor As Func(Of FortranResultStructType, Double), MinThicknessExtractor As Func(Of FortranResultStructType, Double)) As Boolean
            ' True for the overlay types in which only overlay layers take results.
            Dim AnomalousAnalyze As Boolean = ((LayerSet.PavementTypeDesignOrEvaluation = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC) Or (LayerSet.PavementTypeDesignOrEvaluation = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC) Or (LayerSet.PavementTypeDesignOrEvaluation = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC))
            ' For PCCOverlayOverPCC, PCC and rigid overlay layers match the second clause; every
            ' layer already qualifies through the third.
            Dim AnomalousOverlay As Boolean = (LayerSet.PavementTypeDesignOrEvaluation = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC)
            For Each thisLayer As pcToolsCore.IDesignLayer In LayerSet.OrderedLayers
                ' For ACOverlayOverPCC, ACOverlayOverAC and PCCOverlayOverAC, only overlay layers take
                ' results. For every other pavement type, PCCOverlayOverPCC included, every layer
                ' qualifies.
                If (AnomalousAnalyze And thisLayer.LayerType.IsOverlay) Or (AnomalousOverlay And (thisLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC Or thisLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Overlay_Rigid_Pavement)) Or (Not AnomalousAnalyze) Then
                    ' The ID comparison on the next line skips a layer for which no single
                    ' matching record was found.
                    Dim ExtractedLayer = GetMatchingFortranResultLayerByUID(thisLayer, ResultsNonFrost, IDExtractor)
                    If thisLayer.Analyze And IDExtractor.Invoke(ExtractedLayer) = thisLayer.UniqueID Then
                        ' Example: an analysed drainage layer with calculated thickness 3, minimum
                        ' 4 and design drainage thickness 6 gives max 4, below 6, so the method
                        ' returns False before any layer is changed.
                        If pcToolsCore.StaticLibraryTypes.LayerTypes.IsDrainage(thisLayer.LayerTypeID) And Math.Max(ThicknessExtractor.Invoke(ExtractedLayer), thisLayer.engMinimumThickness) < Design.engDrainageLayerThickness Then
                            Return False
                        End If
                    End If
                End If
            Next


            For Each thisLayer As pcToolsCore.IDesignLayer In LayerSet.OrderedLayers
                Dim ExtractedLayer As FortranResultStructType
                If (AnomalousAnalyze And thisLayer.LayerType.IsOverlay) Or (AnomalousOverlay And (thisLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.PCC Or thisLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Overlay_Rigid_Pavement)) Or (Not AnomalousAnalyze) Then
                    ExtractedLayer = GetMatchingFortranResultLayerByUID(thisLayer, ResultsNonFrost, IDExtractor)
                    ' For roadway and parking, a positive minimum from the results replaces the
                    ' layer's minimum before the thickness is chosen, so the new minimum feeds the
                    ' Math.Max below.
                    If Design.FDR.SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Roadway_Parking AndAlso MinThicknessExtractor.Invoke(ExtractedLayer) > 0 Then thisLayer.engMinimumThickness = MinThicknessExtractor.Invoke(ExtractedLayer)
                    If thisLayer.Analyze And IDExtractor.Invoke(ExtractedLayer) = thisLayer.UniqueID Then
                        If LayerSet.UID_DesignType = "8 - AC overlay Over AC" And thisLayer.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.ACOV Then  'All AC on AC overlay designs need have the full minimum thickness of asphalt.  CRREL theory is being abandands on the basis that it is too cumbersome in the field and applying full new AC thickness over AC confuses construction crews.
                            Dim ExistingAC As pcToolsCore.ILayer = (From Lyr As pcToolsCore.ILayer In LayerSet.OrderedLayers Where Lyr.LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.AC Select Lyr).FirstOrDefault
                            Dim RequiredThickness As Double
                            If ExistingAC IsNot Nothing Then
                                ' Example: an overlay minimum of 5 over existing AC 3 thick gives
                                ' a required 2, so a calculated 1.5 becomes 2; with no AC layer
                                ' the full minimum applies. The test above compares UID_DesignType
                                ' with an exact string.
                                RequiredThickness = thisLayer.engMinimumThickness - ExistingAC.engThickness
                            Else
                                RequiredThickness = thisLayer.engMinimumThickness
                            End If
                            thisLayer.engThickness = Math.Max(ThicknessExtractor.Invoke(ExtractedLayer), RequiredThickness)
                        Else
                            thisLayer.engThickness = Math.Max(ThicknessExtractor.Invoke(ExtractedLayer), thisLayer.engMinimumThickness)
                        End If
                    End If
                End If
                ' Frost thicknesses are updated for every layer, qualifying or not, and set to 0
                ' on every layer when frost is off.
                If UseFrost Then
                    ExtractedLayer = GetMatchingFortranResultLayerByUID(thisLayer, ResultsRSS, IDExtractor)
                    If IDExtractor.Invoke(ExtractedLayer) = thisLayer.UniqueID Then
                        thisLayer.engReducedSubgradeStrengthThickness = RSSThicknessExtractor.Invoke(ExtractedLayer)
                    End If
                    ExtractedLayer = GetMatchingFortranResultLayerByUID(thisLayer, ResultsLSFP, IDExtractor)
                    If IDExtractor.Invoke(ExtractedLayer) = thisLayer.UniqueID Then
                        thisLayer.engLimitedSubgradePenetrationThickness = LSFPThicknessExtractor.Invoke(ExtractedLayer)
                    End If
                Else
                    thisLayer.engReducedSubgradeStrengthThickness = 0
                    thisLayer.engLimitedSubgradePenetrationThickness = 0
                End If
            Next

            For Each thisLayer As pcToolsCore.IDesignLayer In LayerSet.OrderedLayers
                ' The cap applies to every layer, analysed or not.
                If thisLayer.engMinimumThickness > 120 Then
                    thisLayer.engMinimumThickness = 120
                End If
                If thisLayer.engThickness > 120 Then
                    thisLayer.engThickness = 120
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Packs the layers into a rigid native structure, sets analysis parameters from the layer
        ''' set, the design and the climate arguments, runs the shoulder or standard native rigid
        ''' design and copies thicknesses back. It returns False when
        ''' CopyLayerThicknessesAfterCalculate rejects the result; in that case the ESALs and
        ''' effective K values are left untouched.
        ''' </summary>
        Private Shared Function RigidDesignHelper(ByVal Vehicle As Structures.strVehicleData,
              ByVal engLoad As Double,
              ByVal equivalentPasses As Double,
              ByVal UseFrost As Boolean,
              ByVal Design As pcToolsCore.IDesign,
              ByVal isShoulder As Boolean,
              ByVal FrostPenetration As Double,
              ByRef Layers As List(Of pcToolsCore.IDesignLayer),
              ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue),
              ByVal MeanAnnualTemperature As Double,
              ByVal StdDevMeanAnnualFreezingDegreeDay As Double,
              ByVal MeanAnnualFreezingDegreeDay As Double,
              ByVal MeanLengthFreezingSeason As Double,
              ByVal StdDevMeanLengthFreezingSeason As Double,
              ByVal LayerSet As pcToolsCore.IDesignLayerset) As Boolean

            Dim DesignStructure As New Structures.strDesignRigidPavement(0)
            Dim DesignParameters As New Structures.strDesignRigidAnalysis
            Dim DesignResult As New Structures.strDesignRigidResult(0)
            Dim D2 As Structures.strDesignRigidPavementLayer
            Dim LayerCount As Integer = 0
            For Each DL As pcToolsCore.IDesignLayer In Layers
                D2 = New Structures.strDesignRigidPavementLayer
                D2.ID = DirectCast(DL, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
                D2.InThickness = DL.engThickness

                ' A KValue of -1 is sent as 0.
                If DL.KValue = -1 Then
                    D2.InKValue = CDbl(0)
                Else
                    D2.InKValue = DL.engKValue
                End If
                D2.InCBR = DL.engKValue
                D2.InDryWeight = DL.engDryWeight
                D2.InMoistureContent = DL.MoistureContent
                D2.InFlexuralStrength = DL.engFlexuralStrength


                ' Modulus and Poisson's ratio come from the first SeasonalValues entry for this
                ' layer; with none, FirstOrDefault gives 0.
                Dim res = From r In SeasonalValues Where r.UID_SEASNVLYRUniqueID = DL.UniqueID Select r.engModulus
                D2.InModulus = res.FirstOrDefault

                Dim res2 = From r In SeasonalValues Where r.UID_SEASNVLYRUniqueID = DL.UniqueID Select r.PoissonsRatio
                D2.InPoissonRatio = res2.FirstOrDefault

                D2.InLayerType = DL.LayerTypeID
                D2.InMaterialType = DL.MaterialTypeID
                ' Same frost rule as the flexible packing: 0 when frost is off or the layer has no
                ' frost type.
                If UseFrost = False Or DL.UID_LYFrostType = "" Then
                    D2.InFrostCode = 0
                Else
                    D2.InFrostCode = pcToolsCore.StaticLibraryTypes.EMFrostTypes.List(DL.UID_LYFrostType).Enumeration
                End If
                D2.Compute = Convert.ToInt32(DL.Analyze)

                DesignStructure.InLayers(LayerCount) = D2
                LayerCount += 1
            Next
            DesignStructure.InNumberOfLayers = LayerCount

            DesignParameters.InDesignLoad = engLoad
            DesignParameters.InDesignPasses = equivalentPasses
            DesignParameters.InFrostDepth = FrostPenetration
            DesignParameters.ConsiderFrostEffects = Convert.ToInt32(UseFrost)
            DesignParameters.FacilityType = Design.FDR.SYS_FDRUseCategory
            ' Shoulder designs send traffic area 0, matching the flexible shoulder path.
            If isShoulder Then
                DesignParameters.TrafficArea = 0
            Else
                DesignParameters.TrafficArea = pcCoreStaticLib.Types.TrafficAreaTypes(LayerSet.UID_TrafficArea).Enumeration
            End If
            DesignParameters.InWanderWidth = LayerSet.engWanderWidth
            ' Load transfer and steel come from the first PCC layer in list order; with none, both
            ' are 0.
            Dim concreteLayer = (From l As pcToolsCore.IDesignLayer In Layers Where l.IsPCC).FirstOrDefault
            If concreteLayer IsNot Nothing Then
                DesignParameters.PercentLoadTransfer = concreteLayer.LoadTransfer
                DesignParameters.PercentSteel = concreteLayer.PercentSteel
            Else
                DesignParameters.PercentLoadTransfer = 0
                DesignParameters.PercentSteel = 0
            End If
            DesignParameters.Cb = LayerSet.CalcFactRigidOverlayCb
            DesignParameters.Cr = LayerSet.CalcFactRigidOverlayCr
            DesignParameters.MeanAnnualTemperature = MeanAnnualTemperature
            DesignParameters.StdDevMeanAnnualFreezingDegreeDay = StdDevMeanAnnualFreezingDegreeDay
            DesignParameters.MeanAnnualFreezingDegreeDay = MeanAnnualFreezingDegreeDay
            DesignParameters.MeanLengthFreezingSeason = MeanLengthFreezingSeason
            DesignParameters.StdDevMeanLengthFreezingSeason = StdDevMeanLengthFreezingSeason
            DesignParameters.ConsiderFrostEffects = Convert.ToInt32(UseFrost)
            DesignParameters.ThawStartingMonth = 0
            DesignParameters.ThawEndingMonth = 0
            DesignParameters.Criteria = 0
            ' Design must also implement IAmAnEvaluation, or CType throws InvalidCastException;
            ' its service code is converted to the native service value.
            DesignParameters.Service = pcCoreStaticLib.Types.ServiceTypeConvert((CType(Design, pcToolsCore.IAmAnEvaluation)).UID_ServiceCode)

            Try
                If isShoulder Then
                    pcFORTRAN.RTNs.P7EMDESIGNSTANDARDRIGIDSHOULDER(DesignStructure, DesignParameters, DesignResult)

                Else
                    pcFORTRAN.RTNs.P7EMDESIGNSTANDARDRIGID(Vehicle, DesignStructure, DesignParameters, DesignResult)

                End If
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

            End Try

            Select Case LayerSet.PavementTypeDesignOrEvaluation
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC
                    'AcOverlayOverPcc  No Code Change needed
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverAC
                    'PccOverAc  No Code Change needed
                Case pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.PCCOverlayOverPCC
            End Select

            ' The same result array is passed three times; the non-frost,
            ' reduced-subgrade-strength and limited-penetration thicknesses come from separate
            ' fields of each record.
            If Not CopyLayerThicknessesAfterCalculate(Design, LayerSet, UseFrost, DesignResult.InLayers, DesignResult.InLayers, DesignResult.InLayers,
            Function(f As Structures.strDesignRigidResultLayer) f.ID,
            Function(f As Structures.strDesignRigidResultLayer) f.InThickness,
            Function(f As Structures.strDesignRigidResultLayer) f.InThicknessRSS,
            Function(f As Structures.strDesignRigidResultLayer) f.InThicknessLSFP,
            Function(f As Structures.strDesignRigidResultLayer) f.MiminumThickness
             ) Then
                ' a Layer was not set with enough thickness, so adjust the Layer so it does not compute.
                Return False
            End If

            ' ESALs and effective K values are updated only when the thickness copy was accepted.
            LayerSet.AASHTO_ESALs = DesignResult.AASHTOEstimatedESALS

            ' Effective K values are recomputed after the new thicknesses are written, so they
            ' reflect this design.
            CType(LayerSet, pcToolsCore.ILayerSet).GetEffectiveKValues()
            Return True

        End Function

        ''' <summary>
        ''' Same retry scheme as FlexibleDesign: on rejection, DRA layers are fixed at the drainage
        ''' thickness and taken out of analysis, and the rigid design runs once more, with the
        ''' second result used as it comes.
        ''' </summary>
        Private Shared Sub RigidDesign(ByVal Vehicle As Structures.strVehicleData,
                ByVal engLoad As Double,
            ByVal equivalentPasses As Double,
            ByVal UseFrost As Boolean,
            ByVal Design As pcToolsCore.IDesign,
            ByVal isShoulder As Boolean,
            ByVal FrostPenetration As Double,
            ByRef Layers As List(Of pcToolsCore.IDesignLayer),
            ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue),
            ByVal MeanAnnualTemperature As Double,
            ByVal StdDevMeanAnnualFreezingDegreeDay As Double,
            ByVal MeanAnnualFreezingDegreeDay As Double,
            ByVal MeanLengthFreezingSeason As Double,
            ByVal StdDevMeanLengthFreezingSeason As Double,
            ByVal LayerSet As pcToolsCore.IDesignLayerset)

            If Not RigidDesignHelper(Vehicle, engLoad, equivalentPasses, UseFrost, Design, isShoulder, FrostPenetration, Layers, SeasonalValues, MeanAnnualTemperature, StdDevMeanAnnualFreezingDegreeDay, MeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason, LayerSet) Then
                TurnOffComputeForDrainageLayer(Layers, Design)
                RigidDesignHelper(Vehicle, engLoad, equivalentPasses, UseFrost, Design, isShoulder, FrostPenetration, Layers, SeasonalValues, MeanAnnualTemperature, StdDevMeanAnnualFreezingDegreeDay, MeanAnnualFreezingDegreeDay, MeanLengthFreezingSeason, StdDevMeanLengthFreezingSeason, LayerSet)
            End If
        End Sub


        ''' <summary>
        ''' Packs layers into the unsurfaced native structure, runs the native unsurfaced design and
        ''' writes back thickness, minimum thickness and the surface layer's CBR. Airfield passes
        ''' above 10,000 are cut to 10,000 first, and the layer set's ESALs are set to 0.
        ''' </summary>
        Private Shared Sub UnsurfacedDesign(ByVal Vehicle As Structures.strVehicleData,
            ByVal engLoad As Double,
            ByVal equivalentPasses As Double,
            ByVal Design As pcToolsCore.IDesign,
            ByRef Layers As List(Of pcToolsCore.IDesignLayer),
            ByVal LayerSet As pcToolsCore.IDesignLayerset)

            Dim DesignStructure As New Structures.strDesignUnsurfacedPavement(0)
            Dim DesignParameters As New Structures.strDesignUnsurfacedAnalysis
            Dim DesignResult As New Structures.strDesignUnsurfacedResult(0)
            Dim D2 As Structures.strDesignUnsurfacedPavementLayer
            Dim LayerCount As Integer = 0
            For Each DL As pcToolsCore.IDesignLayer In Layers
                D2 = New Structures.strDesignUnsurfacedPavementLayer
                D2.ID = DirectCast(DL, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
                D2.InThickness = DL.engThickness
                D2.InCBR = CDbl(DL.CBR)
                D2.InLayerType = DL.LayerTypeID
                D2.InMaterialType = DL.MaterialTypeID
                D2.Compute = Convert.ToInt32(DL.Analyze)

                DesignStructure.InLayers(LayerCount) = D2
                LayerCount += 1
            Next
            DesignStructure.InNumberOfLayers = LayerCount

            DesignParameters.InDesignLoad = engLoad
            DesignParameters.InDesignPasses = equivalentPasses
            ' Example: an airfield design with 25,000 passes runs with 10,000 and adds the
            ' information message; a roadway design keeps its 25,000.
            If Design.FDR.SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield And DesignParameters.InDesignPasses > 10000 Then
                DesignParameters.InDesignPasses = 10000
                LayerSet.CalculationResultInformationMessage_Add("Information", unsurfacedOrMatPassLimitMessage)
            End If
            DesignParameters.FacilityType = Design.FDR.SYS_FDRUseCategory
            DesignParameters.InWanderWidth = LayerSet.engWanderWidth

            Try
                pcFORTRAN.RTNs.P7EMDESIGNSTANDARDUNSURFACED(Vehicle, DesignStructure, DesignParameters, DesignResult)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try

            For Each thisLayer As pcToolsCore.IDesignLayer In Layers
                With thisLayer
                    Dim ExtractedLayer = GetMatchingFortranResultLayerByUID(thisLayer, DesignResult.InLayers, Function(f) f.ID)
                    ' Thickness is raised to the layer's minimum as it stood before this layer's
                    ' result minimum is applied on the next line.
                    If thisLayer.Analyze And DirectCast(thisLayer, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID = ExtractedLayer.ID Then .engThickness = Math.Max(thisLayer.engMinimumThickness, ExtractedLayer.InThickness)
                    ' TA7-10 - Extracted Minimum Thickness is not served currently by Airfield.
                    If Design.FDR.SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Roadway_Parking AndAlso ExtractedLayer.MiminumThickness > 0 Then thisLayer.engMinimumThickness = ExtractedLayer.MiminumThickness

                    If .LayerType.TypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.UNS Then
                        ' Math.Round rounds half to even by default, so 2.5 becomes 2; the result
                        ' is then held between 0 and 100, e.g. 104.6 becomes 105 and then 100.
                        .CBR = Math.Round(DesignResult.MinimumAggregateSurfaceCBRRequired, 0)
                        If .CBR > 100 Then
                            .CBR = 100
                        ElseIf .CBR < 0 Then
                            .CBR = 0
                        End If
                    End If
                    ' Both values are capped at 120 on every layer, after the updates above.
                    If thisLayer.engMinimumThickness > 120 Then
                        thisLayer.engMinimumThickness = 120
                    End If
                    If thisLayer.engThickness > 120 Then
                        .engThickness = 120
                    End If
                End With
            Next

            ' This path produces no ESAL estimate, so 0 replaces any earlier value.
            LayerSet.AASHTO_ESALs = 0
        End Sub

        ''' <summary>
        ''' Packs layers into the unsurfaced native structure with mat analysis parameters, runs the
        ''' native mat design and writes back thicknesses; a non-analysed second layer of a
        ''' base-like type gets the required aggregate CBR. Airfield passes above 10,000 are cut to
        ''' 10,000, and ESALs are set to 0.
        ''' </summary>
        Private Shared Sub MATDesign(ByVal vehicle As Structures.strVehicleData,
                ByVal engLoad As Double,
                   ByVal equivalentPasses As Double,
                   ByVal Design As pcToolsCore.IDesign,
                   ByRef Layers As List(Of pcToolsCore.IDesignLayer),
              ByVal LayerSet As pcToolsCore.IDesignLayerset)

            Dim DesignStructure As New Structures.strDesignUnsurfacedPavement(0)
            Dim DesignParameters As New Structures.strDesignMatAnalysis
            Dim DesignResult As New Structures.strDesignMatResult(0)
            Dim D2 As Structures.strDesignUnsurfacedPavementLayer
            Dim LayerCount As Integer = 0
            For Each DL As pcToolsCore.IDesignLayer In Layers
                D2 = New Structures.strDesignUnsurfacedPavementLayer
                D2.ID = DirectCast(DL, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
                D2.InThickness = DL.engThickness
                D2.InCBR = CDbl(DL.CBR)
                D2.InLayerType = DL.LayerTypeID
                D2.InMaterialType = DL.MaterialTypeID
                D2.Compute = Convert.ToInt32(DL.Analyze)

                DesignStructure.InLayers(LayerCount) = D2
                LayerCount += 1
            Next
            DesignStructure.InNumberOfLayers = LayerCount

            DesignParameters.InDesignLoad = engLoad
            DesignParameters.InDesignPasses = equivalentPasses
            If Design.FDR.SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield And DesignParameters.InDesignPasses > 10000 Then
                LayerSet.CalculationResultInformationMessage_Add("Information", unsurfacedOrMatPassLimitMessage)
                DesignParameters.InDesignPasses = 10000
            End If
            DesignParameters.FacilityType = Design.FDR.SYS_FDRUseCategory
            DesignParameters.InWanderWidth = LayerSet.engWanderWidth

            Try
                pcFORTRAN.RTNs.P7EMDESIGNSTANDARDMATSURFACED(vehicle, DesignStructure, DesignParameters, DesignResult)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try

            For Each thisLayer As pcToolsCore.IDesignLayer In Layers
                With thisLayer
                    ' The mat layer itself takes no results; only its thickness cap below applies.
                    If .LayerTypeID <> pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Mat Then
                        Dim D3 = GetMatchingFortranResultLayerByUID(thisLayer, DesignResult.InLayers, Function(f) f.ID)
                        If thisLayer.Analyze And D3.ID = DirectCast(thisLayer, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID Then .engThickness = Math.Max(thisLayer.engMinimumThickness, D3.InThickness)
                        ' LayerNumber 2 selects one layer position; only a non-analysed layer
                        ' there of the listed types takes the CBR.
                        If .LayerNumber = 2 And thisLayer.Analyze = False Then
                            Dim layerTypeID As pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs = .LayerTypeID
                            If layerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BASE Or
                               layerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.NaturalDense Or
                               layerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Natural_Sandy_Gravel Or
                               layerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Natural_Gravel_and_Sand Or
                               layerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.Sand Or
                               pcToolsCore.StaticLibraryTypes.LayerTypes.IsDrainage(layerTypeID) Or
                               layerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.STAB Then
                                ' The rounded CBR is held at 1 or more, e.g. 0.4 rounds to 0 and
                                ' becomes 1.
                                .CBR = Math.Max(Math.Round(DesignResult.MinimumAggregateSurfaceCBRRequired, 0), 1)
                            End If
                        End If
                    End If
                    If thisLayer.engMinimumThickness > 120 Then
                        thisLayer.engMinimumThickness = 120
                    End If
                    If .engThickness > 120 Then
                        .engThickness = 120
                    End If
                End With
            Next
            LayerSet.AASHTO_ESALs = 0
        End Sub

        ''' <summary>
        ''' Finds the one result record whose ID equals the layer's UniqueID. Natural subgrade
        ''' layers, missing IDs and duplicates all yield a default-valued record, and callers
        ''' compare the record's ID with the layer before using it.
        ''' </summary>
        Private Shared Function GetMatchingFortranResultLayerByUID(Of FortranResultStructType As Structure) _
            (layer As pcToolsCore.IDesignLayer,
            ResultArray() As FortranResultStructType,
            IDExtractor As Func(Of FortranResultStructType, String)) As FortranResultStructType
            ' Natural subgrade layers never take results, so no search is made for them.
            If layer.LayerType.IsNaturalSubgrade Then
                Return Activator.CreateInstance(Of FortranResultStructType)
            End If
            Dim L = From R As FortranResultStructType In ResultArray
                    Where layer.UniqueID = IDExtractor(R)
            ' Only a count above 1 is logged as duplicate layers; those layers then get the
            ' default record below.
            If L.Count <> 0 AndAlso L.Count > 1 Then Logging.LogError_DuplicateLayers(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name)

            If L.Count = 1 Then
                Return L.First
            Else
                Return Activator.CreateInstance(Of FortranResultStructType)
            End If

        End Function

        ''' <summary>
        ''' Calls P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT fortran function with appropriate parameters
        ''' </summary>
        ''' <param name="layerModel"></param>
        ''' <param name="reliability"></param>
        ''' <param name="standardDeviation"></param>
        ''' <param name="presentServiceabilityIndexChange"></param>
        ''' <param name="layerCoeffAsphalt"></param>
        ''' <param name="layerCoeffStabBase"></param>
        ''' <param name="layerCoeffBase"></param>
        ''' <param name="layerCoeffSubbase"></param>
        ''' <param name="drainageCoeffAsphalt"></param>
        ''' <param name="drainageCoeffStabBase"></param>
        ''' <param name="drainageCoeffBase"></param>
        ''' <param name="draingeCoeffSubbase"></param>
        Public Shared Function EstimateAASHTOESALFlexible(ByVal layerModel As pcToolsCore.IDesignLayerset,
                                                          ByVal reliability As Double,
                                                          ByVal standardDeviation As Double,
                                                          ByVal presentServiceabilityIndexChange As Double,
                                                          ByVal layerCoeffAsphalt As Double,
                                                          ByVal layerCoeffStabBase As Double,
                                                          ByVal layerCoeffBase As Double,
                                                          ByVal layerCoeffSubbase As Double,
                                                          ByVal drainageCoeffAsphalt As Double,
                                                          ByVal drainageCoeffStabBase As Double,
                                                          ByVal drainageCoeffBase As Double,
                                                          ByVal draingeCoeffSubbase As Double) As Double
            ' The layer set's ordered layers are packed with frost and shoulder off, so every
            ' frost code is 0 and InType is 0.
            Dim flexiblePavement As Structures.strDesignFlexiblePavement = createDesignFlexiblePavementStructure(layerModel.OrderedLayersList, False, False)
            Dim AASHTOFlexibleParameters As New Structures.strDesignAASHTOFlexibleParameters
            Dim estimatedESAL As Double

            AASHTOFlexibleParameters.Reliability = reliability
            AASHTOFlexibleParameters.StandardDeviation = standardDeviation
            AASHTOFlexibleParameters.ChangeInPSI = presentServiceabilityIndexChange
            AASHTOFlexibleParameters.LayerCoefAsphalt = layerCoeffAsphalt
            AASHTOFlexibleParameters.LayerCoefStabBase = layerCoeffStabBase
            AASHTOFlexibleParameters.LayerCoefBase = layerCoeffBase
            AASHTOFlexibleParameters.LayerCoefSubbase = layerCoeffSubbase
            AASHTOFlexibleParameters.DrainageCoefAsphalt = drainageCoeffAsphalt
            AASHTOFlexibleParameters.DrainageCoefStabBase = drainageCoeffStabBase
            AASHTOFlexibleParameters.DrainageCoefBase = drainageCoeffBase
            AASHTOFlexibleParameters.DrainageCoefSubbase = draingeCoeffSubbase

            Try
                ' A thrown error is logged and 0, the default of estimatedESAL, is returned.
                estimatedESAL = pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT(flexiblePavement, AASHTOFlexibleParameters)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try

            Return estimatedESAL
        End Function

        ''' <summary>
        ''' Calls P7EMESTIMATEAASHTOESALRIGIDPAVEMENT fortran function with appropriate parameters
        ''' </summary>
        ''' <param name="presentServiceabilityIndexChange"></param>
        ''' <param name="designTerminalServiceabilityIndex"></param>
        ''' <param name="drainageCoeff"></param>
        ''' <param name="overallStandardDeviation"></param>
        ''' <param name="reliability"></param>
        ''' <param name="loadTransferCoeff"></param>
        ''' <param name="layerBelowPCCengEffectiveK"></param>
        ''' <param name="engEffectivePCCThickness"></param>
        ''' <param name="topPCCLayerengFlexStrength"></param>
        ''' <param name="topPCCLayerengModulus"></param>
        Public Shared Function EstimateAASHTOESALRigid(ByVal layerModel As pcToolsCore.IDesignLayerset,
                                                       ByVal presentServiceabilityIndexChange As Double,
                                                       ByVal designTerminalServiceabilityIndex As Double,
                                                       ByVal drainageCoeff As Double,
                                                       ByVal overallStandardDeviation As Double,
                                                       ByVal reliability As Double,
                                                       ByVal loadTransferCoeff As Double,
                                                       ByVal layerBelowPCCengEffectiveK As Double,
                                                       ByVal engEffectivePCCThickness As Double,
                                                       ByVal topPCCLayerengFlexStrength As Double,
                                                       ByVal topPCCLayerengModulus As Double) As Double
            ' All inputs come from the arguments; no layers are packed for the rigid estimate.
            Dim AASHTORigidParameters As New Structures.strDesignAASHTORigidParameters
            Dim estimatedESAL As Double

            AASHTORigidParameters.ChangeInPSI = presentServiceabilityIndexChange
            AASHTORigidParameters.DesignTerminalServiceabilityIndex = designTerminalServiceabilityIndex
            AASHTORigidParameters.DrainageCoef = drainageCoeff
            AASHTORigidParameters.EffectiveK = layerBelowPCCengEffectiveK
            AASHTORigidParameters.EquivalentPCCThickness = engEffectivePCCThickness
            AASHTORigidParameters.FlexuralStrength = topPCCLayerengFlexStrength
            AASHTORigidParameters.LoadTransferCoef = loadTransferCoeff
            AASHTORigidParameters.Modulus = topPCCLayerengModulus
            AASHTORigidParameters.OverallStandardDeviation = overallStandardDeviation
            AASHTORigidParameters.Reliability = reliability

            Try
                ' A thrown error is logged and 0, the default of estimatedESAL, is returned.
                estimatedESAL = pcFORTRAN.RTNs.P7EMESTIMATEAASHTOESALRIGIDPAVEMENT(AASHTORigidParameters)
            Catch ex As Exception
                Logging.LogError(System.Reflection.MethodInfo.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End Try

            Return estimatedESAL
        End Function

        ''' <summary>
        ''' Call P7EMPCCJOINTREQUIREMENTS and P7EMPCCDOWELREQUIREMENTS fortran functions to get the parameters
        ''' </summary>
        ''' <param name="pccLayer">layer.GetLayerInDBFromID(layerid), must be of pcc type</param>
        ''' <param name="selectedThickness">selected concrete thickness</param>
        ''' <param name="minimumJointSpacing">minimum joint spacing, in meter</param>
        ''' <param name="maximumJointSpacing">maximum joint spacing, in meter</param>
        ''' <param name="minimumDowelLength">minimum doweling, in mm</param>
        ''' <param name="maximumDowelSpacing">maximum doweling spacing, in mm</param>
        ''' <param name="minimumDowelDiameter">minimum dowel diameter, in mm</param>
        ''' <param name="maximumDowelDiameter">maximum dowel diameter, in mm</param>
        Public Shared Sub GetPCCJointAndDowelRequirements(ByVal pccLayer As pcToolsCore.IDesignLayer, ByVal selectedThickness As Double,
                                               ByRef minimumJointSpacing As Double, ByRef maximumJointSpacing As Double,
                                               ByRef minimumDowelLength As Double, ByRef maximumDowelSpacing As Double,
                                               ByRef minimumDowelDiameter As Double, ByRef maximumDowelDiameter As Double)
            Dim JointAnalysis As New Structures.strJointRequirements
            Dim DowelRequirements As New Structures.strDowelsRequirements

            Dim LayerType As Int32
            Dim SteelRes As Int32

            LayerType = CInt(pccLayer.LayerTypeID)
            ' SteelRes is 1 for any positive steel percentage and 0 otherwise.
            If pccLayer.PercentSteel > 0.0 Then
                SteelRes = 1
            Else
                SteelRes = 0
            End If

            ' Joint requirements depend on thickness, steel flag, layer type and steel percentage;
            ' dowel requirements on thickness alone.
            pcFORTRAN.RTNs.P7EMPCCJOINTREQUIREMENTS(selectedThickness, SteelRes, LayerType, pccLayer.PercentSteel, JointAnalysis)

            pcFORTRAN.RTNs.P7EMPCCDOWELREQUIREMENTS(selectedThickness, DowelRequirements)

            ' Dowel values are multiplied by 25.4, converting inches to millimetres; for example
            ' 18 becomes 457.2.
            minimumDowelLength = DowelRequirements.MinimumLength * 25.4
            maximumDowelSpacing = DowelRequirements.MaximumSpacing * 25.4
            minimumDowelDiameter = DowelRequirements.MinimumDiameter * 25.4
            maximumDowelDiameter = DowelRequirements.MaximumDiameter * 25.4

            ' Joint spacings are multiplied by 0.3048, converting feet to metres; for example 15
            ' becomes 4.572.
            minimumJointSpacing = JointAnalysis.MinimumSpacing * 0.3048
            maximumJointSpacing = JointAnalysis.MaximumSpacing * 0.3048
        End Sub

        ''' <summary>
        ''' Default load (10000) and equivalent passes (5000) of the controlling vehicle
        ''' </summary>
        ''' <param name="engLoad"></param>
        ''' <param name="equivalentPasses"></param>
        Public Shared Sub DefaultAirfieldShoulderTraffic(ByRef engLoad As Double, ByRef equivalentPasses As Double)
            ' Fixed values used by ReCalculateDesign_AirfieldShoulder regardless of the layer
            ' set's traffic.
            engLoad = 10000
            equivalentPasses = 5000
        End Sub

        ''' <summary>
        ''' The default vehicle for both rigid and flexible shoulder pavement design.
        ''' </summary>
        Public Shared Function DefaultAirfieldShoulderVehicle() As Structures.strVehicleData
            Return Common.GetDefaultAirfieldShoulderVehicle()
        End Function


        ''' <summary>
        ''' The default vehicle for both rigid and flexible shoulder pavement design.
        ''' </summary>
        ''' <param name="vehicleNumber">number of vehicles, should be 1</param>
        ''' <param name="trafficAreaID">for shoulder design, it would be set to 0</param>
        Public Shared Function DefaultAirfieldShoulderVehicle(ByRef vehicleNumber As Int32, ByRef trafficAreaID As Int32) As Byte()
            ' Returns the one shoulder vehicle packed as bytes, and sets the traffic area to 0 so
            ' shoulder defaults never use the layer set's traffic area.
            vehicleNumber = 1
            Dim vehicleData(0) As Structures.strVehicleData
            vehicleData(0) = DefaultAirfieldShoulderVehicle()
            trafficAreaID = 0
            Return Fortran.Utility.GetVehicleArray(vehicleData)
        End Function

        ' Legacy Functions
        Friend Class JointInfo
            Implements EngineeringModule.Design.JointRequirements

            ''' <summary>
            ''' Plain holder for the joint requirements interface; both spacings read 0 until set.
            ''' </summary>
            Private mMinimumSpacing As Double = 0
            Private mMaximumSpacing As Double = 0

            Public Property MinimumSpacing As Double Implements EngineeringModule.Design.JointRequirements.MinimumSpacing
                Get
                    Return mMinimumSpacing
                End Get
                Set(value As Double)
                    mMinimumSpacing = value
                End Set
            End Property
            Public Property MaximumSpacing As Double Implements EngineeringModule.Design.JointRequirements.MaximumSpacing
                Get
                    Return mMaximumSpacing
                End Get
                Set(value As Double)
                    mMaximumSpacing = value
                End Set
            End Property
        End Class


        ''' <summary>
        ''' Plain holder for the dowel requirements interface; all four values read 0 until set.
        ''' </summary>
        Friend Class DowelInfo
            Implements EngineeringModule.Design.DowelsRequirements
            Private mMinimumLength As Double = 0
            Private mMaximumSpacing As Double = 0
            Private mMinimumDiameter As Double = 0
            Private mMaximumDiameter As Double = 0

            Public Property MinimumLength As Double Implements EngineeringModule.Design.DowelsRequirements.MinimumLength
                Get
                    Return mMinimumLength
                End Get
                Set(value As Double)
                    mMinimumLength = value
                End Set
            End Property
            Public Property MaximumSpacing As Double Implements EngineeringModule.Design.DowelsRequirements.MaximumSpacing
                Get
                    Return mMaximumSpacing
                End Get
                Set(value As Double)
                    mMaximumSpacing = value
                End Set
            End Property
            Public Property MinimumDiameter As Double Implements EngineeringModule.Design.DowelsRequirements.MinimumDiameter
                Get
                    Return mMinimumDiameter
                End Get
                Set(value As Double)
                    mMinimumDiameter = value
                End Set
            End Property
            Public Property MaximumDiameter As Double Implements EngineeringModule.Design.DowelsRequirements.MaximumDiameter
                Get
                    Return mMaximumDiameter
                End Get
                Set(value As Double)
                    mMaximumDiameter = value
                End Set
            End Property
        End Class

    End Class

End Namespace
