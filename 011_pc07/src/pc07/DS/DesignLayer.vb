' Holds one persisted pavement design layer: every value is read and written by name through the
' base Layer's DoubleValue, StringValue and BooleanValue accessors, and changes are committed with
' SaveChanges. Design defaults come first from DataAdapter preferences and fall back to the layer
' type's built-in defaults when a preference is missing or does not parse as a number. Changing
' the layer type (AfterLayerTypeChange) or the material type (UID_MaterialType) pushes fresh
' defaults into modulus, strength, ratios and moisture. Minimum thickness for airfields and
' roadways is delegated to the WelleRia pcFORTRAN routines. Thicknesses are kept in millimetres
' and flexural strength in MPa, with eng* and u* wrappers converting for English-unit users.
Imports pcToolsCore
Imports pc07.ORMappingLight
Imports SMS04.ApplicationAddIns
Imports SMS04
Imports WelleRia
Imports SMS04AddIn.ORMapping
Imports pcToolsCore.StaticLibraryTypes

Namespace pc07.DS

''' <summary>
''' Design-specific layer bound to an IDesignLayerset owner; the members shown read Owner as a
''' traffic holder, an ILayerSet and an IHaveDesignTypeAndPavementType, and a cast throws if the
''' owner lacks one of these.
''' </summary>
Public Class DesignLayer
    Inherits pc07.ORMappingLight.Layer(Of IDesignLayerset)
    Implements IDesignLayer
#Region " shared methods "

    ''' <summary>
    ''' Builds a preference key from the layer type ID and a subgrade material category, then parses
    ''' the stored text. Natural subgrade uses Coarse or FineOrNonplastic according to the material;
    ''' every other layer type uses category None. Example: a coarse subgrade whose preference holds
    ''' "3000" returns 3000.0, while an empty or non-numeric preference returns
    ''' layerType.DefModulus(materialTypeUID).
    ''' </summary>
    Protected Overrides Function GetDefaultModulusInMPaImplementation( _
            ByVal layerType As pcToolsCore.StaticLibraryTypes.LayerType, ByVal materialTypeUID As String) As Double

        Dim Modulus As Double
        ' Stays empty when the subgrade material UID does not resolve, so TryParse fails and the
        ' layer type default is used.
        Dim strModulus As String = ""

        ' This is a runtime type test on the layer type object, so only instances of the
        ' Natural_Subgrade class take the coarse/fine branch.
        If TypeOf (layerType) Is StaticLibraryTypes.LayerTypes.Natural_Subgrade Then

            Dim materialType As IMaterialType = StaticLibraryTypes.MaterialTypes.ItemByUID(materialTypeUID)
            If materialType Is Nothing = False Then
                If materialType.Coarse Then
                    strModulus = DataAdapter.Preference(PCASEPreferences.ModulusPreferenceUIDs.DesignModulusPreferenceID(layerType.TypeID, PCASEPreferences.ModulusPreferenceUIDs.LayerMaterialCategoryForSubgrade.Coarse))
                Else
                    strModulus = DataAdapter.Preference(PCASEPreferences.ModulusPreferenceUIDs.DesignModulusPreferenceID(layerType.TypeID, PCASEPreferences.ModulusPreferenceUIDs.LayerMaterialCategoryForSubgrade.FineOrNonplastic))
                End If
            End If
        Else
            strModulus = DataAdapter.Preference(PCASEPreferences.ModulusPreferenceUIDs.DesignModulusPreferenceID(layerType.TypeID, PCASEPreferences.ModulusPreferenceUIDs.LayerMaterialCategoryForSubgrade.None))
        End If

        ' Double.TryParse uses the current culture's number format, so preference text must match
        ' it to be accepted.
        If Double.TryParse(strModulus, Modulus) Then
            Return Modulus
        Else
            Return layerType.DefModulus(materialTypeUID)
        End If

    End Function

    ''' <summary>
    ''' Runs the base initialisation first so that any minimum thickness it supplies is kept; only a
    ''' zero value is replaced by 25.4 mm, which is one inch. New layers always start with Analyze
    ''' on.
    ''' </summary>
    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()

        If Me.MinimumThickness = 0 Then Me.MinimumThickness = 25.4R
        Me.Analyze = True

    End Sub

    ''' <summary>
    ''' Scans every seasonal value and keeps the lowest modulus. Example: seasons of 200, 150 and
    ''' 300 give 150. With no seasonal values the result stays Double.MaxValue, so callers must
    ''' treat that as "no data".
    ''' </summary>
    Friend Function MinimumModulusAcrossSeasons() As Double
        Dim TheModulus As Double = Double.MaxValue
        ' take the minimum modulus for now, though we should ask
        For Each sv As ISeasonalValue In SeasonalValues
            If sv.Modulus < TheModulus Then
                TheModulus = sv.Modulus
            End If
        Next
        Return TheModulus
    End Function

    ''' <summary>
    ''' Re-derives all type-dependent properties from the current LayerType and then saves once at
    ''' the end. Modulus is looked up with the current UID_MaterialType, so the material type should
    ''' be set before the type change is applied. Flexural strength is reset only for PCC layers;
    ''' every other property is overwritten unconditionally, which discards values the user entered
    ''' for the old type.
    ''' </summary>
    Protected Overridable Sub AfterLayerTypeChange()
        Dim LT As pcToolsCore.StaticLibraryTypes.LayerType = Me.LayerType

        Me.Modulus = GetDefaultModulusInMPa(Me.LayerType, Me.UID_MaterialType)
        If IsPCC Then FlexuralStrength = Me.GetDefaultPCCFlexStrengthInMPa()
        Me.PoissonsRatio = LT.DefPoissonsRatio
        Me.KValue = LT.DefaultKValue
        Me.CBR = LT.DefaultCBRValue
        Me.Bond = LT.DefBond

        ' And binds tighter than Or here, so this reads as Cementitious_Recycled Or
        ' (SELFIL And Analyze). Both operands are always evaluated because Or and
        ' And do not short-circuit. Either way a matching layer ends with Analyze = False, so it
        ' does not act as an interlayer.
        If LT.TypeID = LayerTypes.TypeIDs.Cementitious_Recycled Or LT.TypeID = LayerTypes.TypeIDs.SELFIL And Me.Analyze Then
            ' select material and cementitious recycled shouldn't be analyzed by default otherwise they act as interlayers
            Me.Analyze = False
        End If
        ' Dry weight and moisture defaults are keyed by both the new layer type and the current
        ' material type.
        Me.DryWeightValue = LT.DefDryWeight(UID_MaterialType)
        Me.MoistureContent = LT.DefPercentMoistureContent(UID_MaterialType)
        LT = Nothing
        ' A single SaveChanges commits every assignment above together.
        Me.SaveChanges()
    End Sub

    ''' <summary>
    ''' The interface entry forwards to the overridable method, so a subclass override also runs
    ''' when the layer is reached through IDesignLayer.
    ''' </summary>
    Private Sub IDesignLayer_AfterLayerTypeChange() Implements IDesignLayer.AfterLayerTypeChange
        Me.AfterLayerTypeChange()
    End Sub

    ''' <summary>
    ''' Reads "DesignDefaultPCCFlexStrength" from the preferences and falls back to the base class
    ''' default when the text is missing or not numeric.
    ''' </summary>
    Public Overrides Function GetDefaultPCCFlexStrengthInMPa() As Double

        Dim defaultFlexStrength As Double
        Dim structuralAttrib As String = Me.DataAdapter.Preference( _
          "DesignDefaultPCCFlexStrength")

        If Double.TryParse(structuralAttrib, defaultFlexStrength) Then
            Return defaultFlexStrength
        Else
            Return MyBase.GetDefaultPCCFlexStrengthInMPa
        End If
    End Function

    ''' <summary>
    ''' Returns True only for overlay pavement structures, and then only for layers that match none
    ''' of the exceptions. Because And binds tighter than Or, the test reads IsOverlay Or
    ''' (ACOverlayOverPCC And layer is PCC) Or natural subgrade, and all operands are evaluated.
    ''' Example: in an AC-over-PCC overlay, the existing PCC layer returns False, while an existing
    ''' base layer returns True.
    ''' </summary>
    Private Function UseMinimumConstructableThickness(ByVal pavementStructureType As PavementStructureType.IDs) As Boolean
        If pcToolsCore.StaticLibraryTypes.PavementStructureType.IsOverlayStructure(pavementStructureType) Then
            If Me.IsOverlay Or pavementStructureType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC And _
            Me.LayerType.TypeID = LayerTypes.TypeIDs.PCC Or Me.LayerType.IsNaturalSubgrade Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Chooses among three thickness sources. A constructible minimum, looked up by layer TypeID,
    ''' is used when UseMinimumConstructableThickness says so. Non-shoulder structures use the
    ''' computed airfield minimum for the given vehicle. Shoulders use the same routine, but with
    ''' the default shoulder vehicle in place of the vehicle argument.
    ''' </summary>
    Protected Overridable Function MinimumThicknessForAirfield( _
                       ByVal pavementStructureType As PavementStructureType.IDs, _
                       ByVal vehicle As IVehicle, _
                       ByVal trafficAreaID As Integer, _
                       ByVal baseCBR As Double, _
                       ByVal service As Integer, _
                       ByVal depthOfCompactionID As Integer, _
                       ByVal pavementType As Integer, _
                       ByVal materialType As Integer) As Double Implements pcToolsCore.IDesignLayer.MinimumThicknessForAirfield

        If Me.UseMinimumConstructableThickness(pavementStructureType) Then
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(LayerType.TypeID)
        ElseIf pavementStructureType <> pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersRigid And _
        pavementStructureType <> pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ShouldersFlexible Then
            ' The vehicle is converted to the routine's structure form, and the computed routine
            ' receives LayerType.Enumeration rather than TypeID.
            Dim vehicle7 As Structures.strVehicleData
            vehicle7 = Common.GetVehicleStructure(vehicle, False)
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS( _
                LayerType.Enumeration, vehicle7, trafficAreaID, baseCBR, service, depthOfCompactionID, pavementType, materialType)
        Else
            ' set to default
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS( _
                LayerType.Enumeration, Common.GetDefaultAirfieldShoulderVehicle, _
                trafficAreaID, baseCBR, service, depthOfCompactionID, pavementType, materialType)
        End If
    End Function

    ''' <summary>
    ''' Takes the constructible minimum in the same cases as the airfield version; otherwise
    ''' computes the roadway minimum from ESALs, base CBR, tire pressure and the structural flag.
    ''' </summary>
    Protected Overridable Function MinimumThicknessForRoadway( _
                        ByVal pavementStructureType As PavementStructureType.IDs, _
                        ByVal esals As Double, _
                        ByVal baseCBR As Double, _
                        ByVal maximumTirePressure As Double, _
                        ByVal iStructural As Integer) As Double Implements pcToolsCore.IDesignLayer.MinimumThicknessForRoadway

        If UseMinimumConstructableThickness(pavementStructureType) Then
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(LayerType.TypeID)
        Else
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETMINIMUMLAYERTHICKNESSROADS( _
                LayerType.Enumeration, esals, baseCBR, maximumTirePressure, iStructural)
        End If
    End Function

    ''' <summary>
    ''' The base copies the row properties, and they are saved before the child seasonal values are
    ''' added. The source object must implement IDesignLayer, or the CType throws
    ''' InvalidCastException.
    ''' </summary>
    Protected Overrides Sub CopyPropertiesFromSource(ByVal srcDataRow As System.Data.DataRow, ByVal srcObject As SMS04.ApplicationAddins.IHaveIdentity)
        MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
        Me.SaveChanges()
        ' need objects
        Dim srcObjectLayer As IDesignLayer = CType(srcObject, IDesignLayer)
        ' Each source seasonal value is copied into this layer's collection, with an empty string
        ' as the first argument, and a second save commits the additions.
        For Each sv As ISeasonalValue In srcObjectLayer.SeasonalValuesCollection
            SeasonalValuesCollection.CopyAndAddNewItem("", sv)
        Next
        Me.SaveChanges()
    End Sub

    ''' <summary>
    ''' Gathers the owner's traffic items and service type, then lets the PCASE design routine fill
    ''' in defaults for this layer in the given season set. Any exception, including a missing
    ''' traffic pattern or a failed cast, is logged under ErrorLoggingKey and not rethrown, so the
    ''' layer may be left partly defaulted.
    ''' </summary>
    Protected Overrides Sub SetDefaultValues(ByVal seasonset As ISeasonSet, ByVal ErrorLoggingKey As Object)
        Try
            Dim trafficItems As List(Of ITrafficItem) = Owner.TrafficPattern.TrafficCollection.Members.ToList
            ' vehicles collection has storage for the base pcase vehicle
            Dim service As Integer = pcToolsCore.StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypeConvert(CType(Owner, pcToolsCore.ILayerSet).UID_ServiceCode)
            ' Hands the traffic list, service type, traffic area, layer type and pavement
            ' structure to the engineering defaults routine. Owner must also be an ILayerSet,
            ' or the casts throw and are caught below.
            WelleRia.PCASE.Design.SetDefaultValues(Vehicles, Owner, Me, _
                                            pcToolsCore.StaticLibraryTypes.TrafficArea.ConvertAirfieldOrRoadway(Owner.UID_TrafficArea), trafficItems.Count, trafficItems, service, CInt(LayerTypeID), CType(Owner, ILayerSet).PavementStructureType, seasonset)
            ' Runs only when the defaults routine finished without throwing; the modulus is then
            ' reset from the layer's default lookup.
            SetModulusToDefault()

        Catch ex As Exception
            ' This cast is inside the Catch block, so if SMS does not implement ILogErrorToUser
            ' the new exception escapes this method.
            CType(SMS, ILogErrorToUser).LogErrorToUser("problem setting defaults", _
            ErrorLoggingKey, ex)
        End Try

    End Sub

    ' when cut pasting between fdrid's, the UIDs have to be adjusted otherwise it causes problems
    Protected Sub ApplyUIDMappingsAfterCopy( _
        ByVal FDRUIDMapping As IDictionary(Of String, String), _
        ByVal TrafficPatternUIDMapping As IDictionary(Of String, String), _
        ByVal SeasonSetUIDMapping As IDictionary(Of String, String), _
        ByVal SeasonUIDMapping As IDictionary(Of String, String))

        ' Season UIDs that are absent from the mapping are left unchanged. SeasonUIDMapping must
        ' not be Nothing whenever either season UID is non-empty.
        If Me.UID_Season <> "" Then
            If SeasonUIDMapping.ContainsKey(Me.UID_Season) Then
                Me.UID_Season = SeasonUIDMapping(UID_Season)
            End If
        End If
        ' The field is compared with the already remapped property value, so it is remapped
        ' separately only when it is set and still differs. Example: with the mapping C→D, a field
        ' holding C becomes D, whatever UID_Season holds.
        If mUID_Season <> "" And mUID_Season <> Me.UID_Season Then
            If SeasonUIDMapping.ContainsKey(mUID_Season) Then
                mUID_Season = SeasonUIDMapping(mUID_Season)
            End If
        End If
        ' The layer's own remapping is saved before each seasonal value applies all four mappings
        ' to itself.
        Me.SaveChanges()
        For Each sv As ISeasonalValue In Me.SeasonalValuesCollection
            sv.ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
        Next
    End Sub
    ''' <summary>
    ''' The interface entry forwards to the protected method, so the interface and the class follow
    ''' the same path.
    ''' </summary>
    Private Sub IDesignLayer_ApplyUIDMappingsAfterCopy( _
        ByVal FDRUIDMapping As IDictionary(Of String, String), _
        ByVal TrafficPatternUIDMapping As IDictionary(Of String, String), _
        ByVal SeasonSetUIDMapping As IDictionary(Of String, String), _
        ByVal SeasonUIDMapping As IDictionary(Of String, String)) Implements IDesignLayer.ApplyUIDMappingsAfterCopy
        Me.ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
    End Sub

    ''' <summary>
    ''' Frost susceptible means a frost type is set and it is not "0-NFS". In VB a Nothing string
    ''' compares equal to "", so an unset frost type counts as not susceptible.
    ''' </summary>
    Protected Overrides ReadOnly Property IsFrostSusceptible() As Boolean
        Get
            Return Me.UID_LYFrostType <> "" And Me.UID_LYFrostType <> "0-NFS"
        End Get
    End Property
#End Region
#Region " instance methods "

#Region "icons"
    ''' <summary>
    ''' Shared fallback images, used by every layer that has not set its own icon.
    ''' </summary>
    Public Shared Property DefaultDeleteIcon As System.Drawing.Bitmap = Nothing
    Public Shared Property DefaultMoveUpIcon As System.Drawing.Bitmap = Nothing
    Public Shared Property DefaultMoveDownIcon As System.Drawing.Bitmap = Nothing


    ''' <summary>
    ''' Per-instance overrides; while they are Nothing, the getters return the shared defaults.
    ''' </summary>
    Private mDeleteIcon As System.Drawing.Bitmap = Nothing
    Private mMoveUPIcon As System.Drawing.Bitmap = Nothing
    Private mMoveDownIcon As System.Drawing.Bitmap = Nothing


    ''' <summary>
    ''' The setter stores only the instance icon, so assigning Nothing makes the getter return the
    ''' shared default again.
    ''' </summary>
    Public Property DeleteIcon() As System.Drawing.Bitmap Implements IDesignLayer.DeleteIcon
        Get
            If mDeleteIcon IsNot Nothing Then Return mDeleteIcon
            Return DefaultDeleteIcon
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            mDeleteIcon = value
        End Set
    End Property

    Public Property MoveUpIcon() As System.Drawing.Bitmap Implements IDesignLayer.MoveUpIcon
        Get
            If mMoveUPIcon IsNot Nothing Then Return mMoveUPIcon
            Return DefaultMoveUpIcon
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            mMoveUPIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Same fallback as the other icons, with the test written in the opposite order.
    ''' </summary>
    Public Property MoveDownIcon() As System.Drawing.Bitmap Implements IDesignLayer.MoveDownIcon
        Get
            If mMoveDownIcon Is Nothing Then Return DefaultMoveDownIcon
            Return mMoveDownIcon
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            mMoveDownIcon = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Stored as a plain named double, with no change check on write.
    ''' </summary>
    Public Property DepthOfCompactionPercent() As Double Implements IDesignLayer.DepthOfCompactionPercent
        Get
            Return DoubleValue( _
            "DepthOfCompactionPercent", _
            "DepthOfCompactionPercent")
        End Get
        Set(ByVal value As Double)
            DoubleValue("DepthOfCompactionPercent", _
            "DepthOfCompactionPercent") = value
        End Set
    End Property

    Public Property DepthOfCompaction() As Double Implements IDesignLayer.DepthOfCompaction
        Get
            Return DoubleValue( _
            "DepthOfCompaction", _
            "DepthOfCompaction")
        End Get
        Set(ByVal value As Double)
            DoubleValue("DepthOfCompaction", _
            "DepthOfCompaction") = value
        End Set
    End Property

    ''' <summary>
    ''' The stored text is passed through ParseCompactionString on every read, so a read can differ
    ''' from the text that was written.
    ''' </summary>
    Public Property CompactionString() As String Implements IDesignLayer.CompactionString
        Get
            Return Me.ParseCompactionString(StringValue( _
            "CompactionString", _
            "CompactionString"))
        End Get
        Set(ByVal value As String)
            StringValue("CompactionString", _
            "CompactionString") = value
        End Set
    End Property

    ''' <summary>
    ''' The base value is stored before the modulus check. The modulus is reset only when all of
    ''' these hold: the layer is SUBG, a previous material was set (so the first assignment never
    ''' resets), the owner's analysis type is "LE_CalculationModel", both UIDs resolve, and the
    ''' coarse flag flips. Example: coarse to fine resets the modulus, while coarse to coarse keeps
    ''' it. Thanks to AndAlso, the Owner cast runs only after the first two tests pass.
    ''' </summary>
    Public Overrides Property UID_MaterialType() As String
        Get
            Return MyBase.UID_MaterialType
        End Get
        Set(ByVal Value As String)
            Dim oldValue As String = MyBase.UID_MaterialType
            MyBase.UID_MaterialType = Value

            ' if subgrade on a lct pavement, if going to or from a coare to a fine or vice versa and the modulus 
            ' hasn't been set previous, reset the modulus
            If LayerTypeID = LayerTypes.TypeIDs.SUBG AndAlso _
            Not String.IsNullOrEmpty(oldValue) AndAlso _
            CType(Owner, IHaveDesignTypeAndPavementType).UID_DSAnalysisTypeCode = "LE_CalculationModel" Then
                Dim OldMatType As IMaterialType = StaticLibraryTypes.MaterialTypes.ItemByUID(oldValue)
                Dim NewMatType As IMaterialType = StaticLibraryTypes.MaterialTypes.ItemByUID(Value)

                If OldMatType Is Nothing = False AndAlso NewMatType Is Nothing = False Then
                    If (OldMatType.Coarse AndAlso NewMatType.Coarse = False) OrElse _
                    (OldMatType.Coarse = False AndAlso NewMatType.Coarse) Then
                        ' changed from a fine to coarse or vice versa
                        Me.Modulus = GetDefaultModulusInMPa(LayerType, Value)
                    End If
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes go through UpdateStringPropertyIfChanged with the named get/set delegates, unlike the
    ''' plain StringValue assignments used by several other properties.
    ''' </summary>
    Public Property UID_LYFrostType() As String Implements IDesignLayer.UID_LYFrostType
        Get
            Return StringValue( _
      "UID_LYFrostType", _
      "UID_LYFrostType")
        End Get
        Set(ByVal Value As String)
            UpdateStringPropertyIfChanged( _
                                        AddressOf StringValueGetDelegateWithName, _
                                        AddressOf StringValueSetDelegateWithName, _
                                        "UID_LYFrostType", Value, False, "")
        End Set
    End Property
    ''' <summary>
    ''' AfterLayerTypeChange and InitializeCreateNewItemDefaultProperties both write this flag, so a
    ''' user's choice is overwritten when the type changes.
    ''' </summary>
    Public Property Analyze() As Boolean Implements IDesignLayer.Analyze
        Get
            Return Me.BooleanValue("Analyze", _
                                    "Analyze")
        End Get
        Set(ByVal value As Boolean)
            Me.UpdateBooleanPropertyIfChanged( _
                                            AddressOf BooleanValueGetDelegateWithName, _
                                            AddressOf BooleanValueSetDelegateWithName, _
                                            "Analyze", _
                                            value, "")
        End Set
    End Property

    ''' <summary>
    ''' Base and subbase factors are plain named doubles, written without a change check.
    ''' </summary>
    Public Property BaseEFactor() As Double Implements IDesignLayer.BaseEFactor
        Get
            Return Me.DoubleValue( _
                        "BaseEFactor", _
                        "BaseEFactor")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue( _
                "BaseEFactor", _
                        "BaseEFactor") = value
        End Set
    End Property

    Public Property SubbaseEFactor() As Double Implements IDesignLayer.SubbaseEFactor
        Get
            Return Me.DoubleValue( _
                        "SubbaseEFactor", _
                        "SubbaseEFactor")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue( _
                "SubbaseEFactor", _
                        "SubbaseEFactor") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored with a plain BooleanValue assignment.
    ''' </summary>
    Public Property CanBeDeleted() As Boolean Implements IDesignLayer.CanBeDeleted
        Get
            Return Me.BooleanValue("CanBeDeleted", _
                                "CanBeDeleted")
        End Get
        Set(ByVal value As Boolean)
            Me.BooleanValue("CanBeDeleted", _
                                    "CanBeDeleted") = value
        End Set
    End Property
    ''' <summary>
    ''' Written through UpdateDoublePropertyIfChanged with a numeric argument, as are the other
    ''' guarded double properties.
    ''' </summary>
    Public Property PercentSteel() As Double Implements IDesignLayer.PercentSteel
        Get
            Return Me.DoubleValue("PercentSteel", _
                                    "PercentSteel")
        End Get
        Set(ByVal value As Double)
            Me.UpdateDoublePropertyIfChanged( _
                                            AddressOf DoubleValueGetDelegateWithName, _
                                            AddressOf DoubleValueSetDelegateWithName, _
                                            "PercentSteel", _
                                            value, 2, "")
        End Set
    End Property

    ''' <summary>
    ''' A Boolean stored under the name "Depth"; it is unrelated to the DepthOfCompaction double.
    ''' </summary>
    Public Property Depth() As Boolean Implements IDesignLayer.Depth
        Get
            Return Me.BooleanValue("Depth", _
                                            "Depth")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("Depth", _
                                    "Depth") = value
        End Set
    End Property

    Public Property CrCb() As Double Implements IDesignLayer.CrCb
        Get
            Return Me.DoubleValue("CrCb", _
                                "CrCb")
        End Get
        Set(value As Double)
            Me.DoubleValue("CrCb", _
                            "CrCb") = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other guarded setters, this one passes "LoadTransfer" rather than an empty string
    ''' as the last argument.
    ''' </summary>
    Public Property LoadTransfer() As Double Implements IDesignLayer.LoadTransfer
        Get
            Return Me.DoubleValue("LoadTransfer", _
                                    "LoadTransfer")
        End Get
        Set(value As Double)
            Me.UpdateDoublePropertyIfChanged( _
                                            AddressOf DoubleValueGetDelegateWithName, _
                                            AddressOf DoubleValueSetDelegateWithName, _
                                            "LoadTransfer", _
                                            value, 2, "LoadTransfer")
        End Set
    End Property
    ''' <summary>
    ''' When a current seasonal value is selected, bond is read from and written to that season, so
    ''' the value depends on which season is active. Otherwise it is stored under the name "Slip",
    ''' not "Bond".
    ''' </summary>
    Public Property Bond() As Double Implements IDesignLayer.Bond
        Get
            If mCurrentSeasonalValues Is Nothing Then
                Return DoubleValue("Slip", _
                                        "Bond")
            Else
                Return mCurrentSeasonalValues.Bond
            End If
        End Get
        Set(value As Double)
            If mCurrentSeasonalValues Is Nothing Then
                UpdateDoublePropertyIfChanged( _
                                        AddressOf DoubleValueGetDelegateWithName, _
                                        AddressOf DoubleValueSetDelegateWithName, _
                                        "Slip", _
                                        value, 4, "")
            Else
                UpdateDoublePropertyIfChanged( _
                                        Function() mCurrentSeasonalValues.Bond, _
                                        Sub(newValue) mCurrentSeasonalValues.Bond = newValue, _
                                        value, 4, "")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The stored value is in millimetres; the eng and u wrappers below convert from it.
    ''' </summary>
    Public Property MinimumThickness() As Double Implements IDesignLayer.MinimumThickness
        Get
            Return DoubleValue("MinimumThickness", _
                            "minimumThickness")
        End Get
        Set(ByVal Value As Double)
            DoubleValue( _
                            "MinimumThickness", _
                            "minimumThickness") = _
                            Value
        End Set
    End Property

    ''' <summary>
    ''' Converts between the stored millimetres and inches in both directions.
    ''' </summary>
    Public Property engMinimumThickness() As Double Implements IDesignLayer.engMinimumThickness
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, Me.MinimumThickness)
        End Get
        Set(value As Double)
            Me.MinimumThickness = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
        End Set
    End Property
    ''' <summary>
    ''' English-unit users see inches rounded to 2 decimals; everyone else sees whole millimetres.
    ''' Example: 25.4 mm shows as 1 for an English user and 25 for a metric user. Math.Round here
    ''' rounds halves to even, and the setter stores the value without rounding.
    ''' </summary>
    Public Property uMinimumThickness() As Double Implements IDesignLayer.uMinimumThickness
        Get
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return Math.Round(Me.engMinimumThickness, 2)
            End If
            Return Math.Round(Me.MinimumThickness, 0)
        End Get
        Set(value As Double)
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Me.engMinimumThickness = value
            Else
                Me.MinimumThickness = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same millimetre storage and eng/u conversion pattern as MinimumThickness.
    ''' </summary>
    Public Property RequiredThickness() As Double Implements IDesignLayer.RequiredThickness
        Get
            Return Me.DoubleValue("RequiredThickness", _
                                    "RequiredThickness")
        End Get
        Set(value As Double)
            Me.DoubleValue("RequiredThickness", _
                                "RequiredThickness") = value
        End Set
    End Property

    ''' <summary>
    ''' Inch view of RequiredThickness; the setter converts back to millimetres before storing.
    ''' </summary>
    Public Property engRequiredThickness() As Double Implements IDesignLayer.engRequiredThickness
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, Me.RequiredThickness)
        End Get
        Set(value As Double)
            Me.RequiredThickness = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
        End Set
    End Property
    ''' <summary>
    ''' Displays inches to 2 decimals or whole millimetres, depending on the user's unit choice.
    ''' </summary>
    Public Property uRequiredThickness() As Double Implements IDesignLayer.uRequiredThickness
        Get
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return Math.Round(Me.engRequiredThickness, 2)
            End If
            Return Math.Round(Me.RequiredThickness, 0)
        End Get
        Set(value As Double)
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Me.engRequiredThickness = value
            Else
                Me.RequiredThickness = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Another millimetre-stored thickness with the same wrapper set.
    ''' </summary>
    Public Property EquivalentThickness() As Double Implements IDesignLayer.EquivalentThickness
        Get
            Return Me.DoubleValue("EquivalentThickness", _
                                    "EquivalentThickness")
        End Get
        Set(value As Double)
            Me.DoubleValue("EquivalentThickness", _
                                "EquivalentThickness") = value
        End Set
    End Property

    Public Property engEquivalentThickness() As Double Implements IDesignLayer.engEquivalentThickness
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, Me.EquivalentThickness)
        End Get
        Set(value As Double)
            Me.EquivalentThickness = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
        End Set
    End Property
    ''' <summary>
    ''' The rounding rules match uMinimumThickness.
    ''' </summary>
    Public Property uEquivalentThickness() As Double Implements IDesignLayer.uEquivalentThickness
        Get
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return Math.Round(Me.engEquivalentThickness, 2)
            End If
            Return Math.Round(Me.EquivalentThickness, 0)
        End Get
        Set(value As Double)
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Me.engEquivalentThickness = value
            Else
                Me.EquivalentThickness = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Millimetre-stored thickness with inch and user-unit wrappers.
    ''' </summary>
    Public Property ReducedSubgradeStrengthThickness() As Double Implements IDesignLayer.ReducedSubgradeStrengthThickness
        Get
            Return Me.DoubleValue("ReducedSubgradeStrengthThickness", _
                                    "ReducedSubgradeStrengthThickness")
        End Get
        Set(value As Double)
            Me.DoubleValue("ReducedSubgradeStrengthThickness", _
                                "ReducedSubgradeStrengthThickness") = value
        End Set
    End Property

    Public Property engReducedSubgradeStrengthThickness() As Double Implements IDesignLayer.engReducedSubgradeStrengthThickness
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, Me.ReducedSubgradeStrengthThickness)
        End Get
        Set(value As Double)
            Me.ReducedSubgradeStrengthThickness = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
        End Set
    End Property
    ''' <summary>
    ''' Displays inches to 2 decimals or whole millimetres.
    ''' </summary>
    Public Property uReducedSubgradeStrengthThickness() As Double Implements IDesignLayer.uReducedSubgradeStrengthThickness
        Get
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return Math.Round(Me.engReducedSubgradeStrengthThickness, 2)
            End If
            Return Math.Round(Me.ReducedSubgradeStrengthThickness, 0)
        End Get
        Set(value As Double)
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Me.engReducedSubgradeStrengthThickness = value
            Else
                Me.ReducedSubgradeStrengthThickness = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Millimetre-stored thickness with the same conversion wrappers.
    ''' </summary>
    Public Property LimitedSubgradePenetrationThickness() As Double Implements IDesignLayer.LimitedSubgradePenetrationThickness
        Get
            Return Me.DoubleValue("LimitedSubgradePenetrationThickness", _
                                    "LimitedSubgradePenetrationThickness")
        End Get
        Set(value As Double)
            Me.DoubleValue("LimitedSubgradePenetrationThickness", _
                                "LimitedSubgradePenetrationThickness") = value
        End Set
    End Property

    Public Property engLimitedSubgradePenetrationThickness() As Double Implements IDesignLayer.engLimitedSubgradePenetrationThickness
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, Me.LimitedSubgradePenetrationThickness)
        End Get
        Set(value As Double)
            Me.LimitedSubgradePenetrationThickness = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
        End Set
    End Property
    ''' <summary>
    ''' Displays inches to 2 decimals or whole millimetres.
    ''' </summary>
    Public Property uLimitedSubgradePenetrationThickness() As Double Implements IDesignLayer.uLimitedSubgradePenetrationThickness
        Get
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return Math.Round(Me.engLimitedSubgradePenetrationThickness, 2)
            End If
            Return Math.Round(Me.LimitedSubgradePenetrationThickness, 0)
        End Get
        Set(value As Double)
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Me.engLimitedSubgradePenetrationThickness = value
            Else
                Me.LimitedSubgradePenetrationThickness = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored in MPa; AfterLayerTypeChange sets it from the design preference only for PCC layers.
    ''' </summary>
    Public Property FlexuralStrength() As Double Implements IDesignLayer.FlexuralStrength
        Get
            Return Me.DoubleValue( _
                "FlexuralStrength", _
                "FlexuralStrength")
        End Get
        Set(value As Double)
            Me.UpdateDoublePropertyIfChanged( _
                                        AddressOf DoubleValueGetDelegateWithName, _
                                        AddressOf DoubleValueSetDelegateWithName, _
                                        "FlexuralStrength", _
                                        value, 2, "")
        End Set
    End Property

    ''' <summary>
    ''' Converts between the stored MPa and psi.
    ''' </summary>
    Public Property engFlexuralStrength() As Double Implements IDesignLayer.engFlexuralStrength
        Get
            Return Main.Measurements.Pressure.Convert(pcPressureUnits.MegaPascal, pcPressureUnits.PoundForcePerSquareInch, Me.FlexuralStrength)
        End Get
        Set(value As Double)
            Me.FlexuralStrength = Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, value)
        End Set
    End Property
    ''' <summary>
    ''' The rounding is reversed from the thickness wrappers: English users get whole psi and metric
    ''' users get MPa to 2 decimals. Example: 4.5 MPa is about 652.7 psi and shows as 653.
    ''' </summary>
    Public Property uFlexuralStrength() As Double Implements IDesignLayer.uFlexuralStrength
        Get
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return Math.Round(Me.engFlexuralStrength)
            End If
            Return Math.Round(Me.FlexuralStrength, 2)
        End Get
        Set(value As Double)
            If CType(DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Me.engFlexuralStrength = value
            Else
                Me.FlexuralStrength = value
            End If
        End Set
    End Property
#End Region
End Class
End Namespace
