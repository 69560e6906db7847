' Maps one stored layer record, owned by a layer set, onto typed properties, mostly in three unit
' flavors (plain, eng and u), read and written through the base class's named field indexers.
' Modulus, CBR, k-value and Poisson's ratio go either to the layer's own fields or to the
' seasonal-value row picked by UID_Season, depending on whether mCurrentSeasonalValues is set.
' Most setters pass through one generic change helper that compares old and new values, writes
' through a delegate, raises PropertyChanged and marks the owner dirty. Modulus and seed-modulus
' changes are pushed to the layer above, which in EN1 mode recomputes its own modulus. Derived
' classes adjust behaviour through the overridable hooks.
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports pc07.Import209

Namespace ORMappingLight

    Partial Public MustInherit Class Layer(Of OwnerType As {pcToolsCore.ILayerSet})
        Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of OwnerType)
        Implements pcToolsCore.ILayer, EngineeringModule.LayerModels.ILayer

        ''' <summary>
        ''' Either argument may be omitted. A missing layer type falls back to this layer's
        ''' LayerType, and a missing material UID falls back to that type's default material, not to
        ''' this layer's own material. The lookup itself is left to the overridable implementation,
        ''' so derived classes can replace it while callers keep this defaulting.
        ''' </summary>
        Public Function GetDefaultModulusInMPa(Optional layerTypeValue As pcToolsCore.StaticLibraryTypes.LayerType = Nothing, Optional materialTypeUID As String = Nothing) As Double Implements pcToolsCore.ILayer.GetDefaultModulusInMPa
            If layerTypeValue Is Nothing Then layerTypeValue = LayerType
            ' Runs after the layer-type fallback, so a defaulted type supplies the material UID.
            ' Only Nothing triggers the fallback; an empty string is passed on as it is.
            If materialTypeUID Is Nothing Then materialTypeUID = layerTypeValue.UID_DefaultMaterialType
            Return GetDefaultModulusInMPaImplementation(layerTypeValue, materialTypeUID)
        End Function

        ''' <summary>
        ''' In MPa
        ''' </summary>
        Public Overridable Function GetDefaultPCCFlexStrengthInMPa() As Double Implements ILayer.GetDefaultPCCFlexStrengthInMPa
            ' Returns a fixed figure that does not depend on this layer: a Pressure built from
            ' 650.0 with the flag True, read back in MPa. It is Overridable, so derived layer
            ' kinds may return their own value.
            Return New SMS04AddIn.ORMapping.Pressure(650.0, True).MPa
        End Function

        ''' <summary>
        ''' Base lookup: asks the layer-type table for the default modulus of the given material.
        ''' Overrides receive the arguments already defaulted by GetDefaultModulusInMPa.
        ''' </summary>
        Protected Overridable Function GetDefaultModulusInMPaImplementation(layerTypeValue As pcToolsCore.StaticLibraryTypes.LayerType, materialTypeUID As String) As Double
            Return layerTypeValue.DefModulus(materialTypeUID)
        End Function

        Public Sub SetModulusToDefault() Implements ILayer.SetModulusToDefault
            ' Uses the layer's current material UID, not the type's default material. The write
            ' goes through the Modulus setter, so it lands on the selected seasonal row when there
            ' is one and notifies the layer above.
            Modulus = GetDefaultModulusInMPa(LayerType, UID_MaterialType)
        End Sub

        Protected Sub SetNotAllowed()
            ' Clears all four permission flags together. Nothing in this class sets them back, so
            ' a caller that wants to unlock a layer must reset each SYS_Allow property on its own.
            SYS_AllowDelete = False
            SYS_AllowMoveDown = False
            SYS_AllowMoveUp = False
            SYS_AllowTypeChange = False
        End Sub
        ''' <summary>
        '''  ver2.0.7
        ''' </summary>
        Private Sub ILayer_SetNotAllowed() Implements pcToolsCore.ILayer.SetNotAllowed
            ' Interface entry point that forwards to the protected method, so code holding only an
            ' ILayer can lock the layer.
            SetNotAllowed()
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Private mLayerPositionInCategory As Integer = 0

        ''' <summary>
        ''' The four SYS_Allow flags start as True on each new instance. They live only in private
        ''' fields, not in the record's named fields, so the indexers used elsewhere do not store
        ''' them.
        ''' </summary>
        Private mSYS_AllowTypeChange As Boolean = True
        Public Property SYS_AllowTypeChange() As Boolean Implements pcToolsCore.ILayer.SYS_AllowTypeChange
            Get
                Return mSYS_AllowTypeChange
            End Get
            Set(ByVal value As Boolean)
                mSYS_AllowTypeChange = value
            End Set
        End Property
        Private mSYS_AllowMoveUp As Boolean = True
        Public Property SYS_AllowMoveUp() As Boolean Implements pcToolsCore.ILayer.SYS_AllowMoveUp
            Get
                Return mSYS_AllowMoveUp
            End Get
            Set(ByVal value As Boolean)
                mSYS_AllowMoveUp = value
            End Set
        End Property
        Private mSYS_AllowMoveDown As Boolean = True
        Public Property SYS_AllowMoveDown() As Boolean Implements pcToolsCore.ILayer.SYS_AllowMoveDown
            Get
                Return mSYS_AllowMoveDown
            End Get
            Set(ByVal value As Boolean)
                mSYS_AllowMoveDown = value
            End Set
        End Property
        Private mSYS_AllowDelete As Boolean = True
        Public Property SYS_AllowDelete() As Boolean Implements pcToolsCore.ILayer.SYS_AllowDelete
            Get
                Return mSYS_AllowDelete
            End Get
            Set(ByVal value As Boolean)
                mSYS_AllowDelete = value
            End Set
        End Property

        Public ReadOnly Property IsAsphalt() As Boolean Implements pcToolsCore.ILayer.IsAsphalt
            Get
                ' MaterialType already falls back to the Unknown entry when the UID is not found,
                ' so the Nothing branch only matters if that fallback is missing too; the layer
                ' then counts as not asphalt.
                Return If(MaterialType Is Nothing, False, MaterialType.IsAsphalt)
            End Get
        End Property

        Public ReadOnly Property IsPCC() As Boolean Implements pcToolsCore.ILayer.IsPCC
            Get
                ' Same guard as IsAsphalt: with no resolvable material type the layer is treated
                ' as not PCC.
                Return If(MaterialType Is Nothing, False, MaterialType.IsPCC)
            End Get
        End Property

        Public ReadOnly Property IsSurface() As Boolean Implements pcToolsCore.ILayer.IsSurface
            Get
                ' Compares the layer type's category ID with the library's surface category. The
                ' AndAlso guard makes the result False, rather than an exception, when no layer
                ' type resolves.
                Return (LayerType IsNot Nothing AndAlso LayerType.Category.CategoryID = LayerTypeCategories.CategorySurface.ID)
            End Get
        End Property

        Public ReadOnly Property IsOverlay() As Boolean Implements pcToolsCore.ILayer.IsOverlay
            Get
                ' Same pattern as IsSurface, tested against the overlay category.
                Return (LayerType IsNot Nothing AndAlso LayerType.Category.CategoryID = LayerTypeCategories.CategoryOverlay.ID)
            End Get
        End Property

        Public ReadOnly Property IsBase() As Boolean Implements pcToolsCore.ILayer.IsBase
            Get
                ' Unlike IsSurface and IsOverlay, this check and the two after it read
                ' LayerType.Category without a guard, so they need LayerType to resolve to an
                ' entry.
                Return LayerType.Category.CategoryID = LayerTypeCategories.CategoryBase.ID
            End Get
        End Property

        Public ReadOnly Property IsSubbase() As Boolean Implements pcToolsCore.ILayer.IsSubbase
            Get
                Return LayerType.Category.CategoryID = LayerTypeCategories.CategorySubbase.ID
            End Get
        End Property

        Public ReadOnly Property IsSubgrade() As Boolean Implements pcToolsCore.ILayer.IsSubgrade
            Get
                Return LayerType.Category.CategoryID = LayerTypeCategories.CategorySubgrade.ID
            End Get
        End Property

        ''' <summary>
        ''' Creates a seasonal row for one season and seeds its CBR, modulus, Poisson's ratio and
        ''' bond from the layer type. The modulus uses the type's default material, not the layer's
        ''' current material. If LayerType is Nothing, the row keeps whatever values the collection
        ''' gives new items.
        ''' </summary>
        Protected Function AddNewSeasonalValue(SeasonUID As String) As pcToolsCore.ISeasonalValue
            Dim SV As pcToolsCore.ISeasonalValue

            SV = SeasonalValuesCollection.AddNewItem("", True)
            SV.UID_SEASNVSEANSUniqueID = SeasonUID
            If LayerType IsNot Nothing Then
                With LayerType
                    SV.CBR = .DefaultCBRValue
                    SV.Modulus = GetDefaultModulusInMPa(LayerType, .UID_DefaultMaterialType)
                    SV.PoissonsRatio = .DefPoissonsRatio
                    SV.Bond = .DefBond
                End With
            End If
            ' Saves the collection at once, so the new row is stored before the UID_Season setter
            ' makes it the current row.
            SeasonalValuesCollection.SaveChanges()
            Return SV
        End Function

        ''' <summary>
        ''' Reconciles the seasonal rows with the given season UIDs. For each UID in the set the
        ''' first row found is kept; later duplicates and rows whose UID is not in the set are
        ''' deleted, and every UID with no row gets a fresh one. Example: set {A, B} and rows A, A,
        ''' C: the second A and C are deleted, B is added, leaving A and B.
        ''' </summary>
        Public Sub VerifySeasonalValues(SeasonUIDs As HashSet(Of String)) Implements ILayer.VerifySeasonalValues
            Dim todelete As New List(Of pcToolsCore.ISeasonalValue)
            Dim missing As New List(Of String)
            Dim existingAndOk As New HashSet(Of String)
            Dim Save As Boolean = False
            Dim uid As String
            ' This first pass only classifies rows; deletions wait for the second loop so the
            ' collection is not changed while it is being enumerated.
            For Each sv As pcToolsCore.ISeasonalValue In SeasonalValues
                uid = sv.UID_SEASNVSEANSUniqueID
                If SeasonUIDs.Contains(uid) Then
                    If existingAndOk.Contains(uid) Then
                        todelete.Add(sv)
                    Else
                        existingAndOk.Add(uid)
                    End If
                Else
                    todelete.Add(sv)
                End If
            Next
            For Each sv In todelete
                ' If the row being deleted is the current one, the cache is cleared so the
                ' seasonal-aware properties fall back to the layer fields instead of a deleted
                ' row. mUID_Season is left as it is, so assigning UID_Season again reselects or
                ' recreates a row.
                If sv Is mCurrentSeasonalValues Then mCurrentSeasonalValues = Nothing
                SeasonalValuesCollection.Delete(sv, True)
                Save = True
            Next
            ' Runs after the deletions, so existingAndOk holds exactly the UIDs that still have
            ' one surviving row.
            For Each s As String In SeasonUIDs
                If Not existingAndOk.Contains(s) Then
                    ' AddNewSeasonalValue already saves the collection; setting Save here also
                    ' triggers the layer-level SaveChanges below.
                    AddNewSeasonalValue(s)
                    Save = True
                End If
            Next
            ' The layer is saved only when a row was deleted or added, so a call on already
            ' consistent data writes nothing.
            If Save Then SaveChanges()
        End Sub

        ''' <summary>
        ''' Empty base hook. ILayer.SetDefaultValues reaches it through the private forwarder, and
        ''' derived classes fill it in.
        ''' </summary>
        Protected Overridable Sub SetDefaultValues(seasonset As pcToolsCore.ISeasonSet, ByVal ErrorLoggingKey As Object)
        End Sub
        ''' <summary>
        '''  ver2.0.7
        ''' </summary>
        Private Sub ILayer_SetDefaultValues(seasonset As pcToolsCore.ISeasonSet, ByVal ErrorLoggingKey As Object) Implements pcToolsCore.ILayer.SetDefaultValues
            SetDefaultValues(seasonset, ErrorLoggingKey)
        End Sub

        ''' <summary>
        ''' mCurrentSeasonalValues decides where Modulus, CBR, the k-values and Poisson's ratio
        ''' live. When it is Nothing they use the layer's own fields; otherwise they use this row.
        ''' Only the UID_Season setter sets it, and VerifySeasonalValues clears it.
        ''' </summary>
        Protected mUID_Season As String '-- The uid of the season
        Protected mCurrentSeasonalValues As pcToolsCore.ISeasonalValue

        ''' <summary>
        ''' Created lazily by SeasonalValuesCollection and kept for the life of this instance.
        ''' </summary>
        Private mSeasonalValues As SeasonalValues = Nothing

        ''' <summary>
        ''' Selecting a season picks the first row with that UID, or creates one with layer-type
        ''' defaults. After a normal return mCurrentSeasonalValues is non-Nothing, so every
        ''' seasonal-aware property switches to that row.
        ''' </summary>
        Public Property UID_Season() As String Implements pcToolsCore.ILayer.UID_Season
            Get
                Return mUID_Season
            End Get
            Set(ByVal value As String)
                ' The UID is stored before the early return, so UID_Season reports the last value
                ' assigned even when the current row is kept.
                mUID_Season = value
                'if UID is same and CurrentSeasonalValues are set, then don't do anything
                If mCurrentSeasonalValues IsNot Nothing AndAlso mCurrentSeasonalValues.UID_SEASNVSEANSUniqueID = value Then Return
                ' The cache is cleared before searching, so a failed search reaches the creation
                ' branch. If duplicate rows exist, the first one enumerated wins.
                mCurrentSeasonalValues = Nothing
                For Each sv As pcToolsCore.ISeasonalValue In SeasonalValues
                    If sv.UID_SEASNVSEANSUniqueID = mUID_Season Then
                        mCurrentSeasonalValues = sv
                        Exit For
                    End If
                Next
                If mCurrentSeasonalValues Is Nothing Then
                    ' Creating the row here means that simply assigning a season can write to the
                    ' database, because AddNewSeasonalValue saves the collection.
                    mCurrentSeasonalValues = AddNewSeasonalValue(mUID_Season)
                End If
            End Set
        End Property
        Public ReadOnly Property SeasonalValues As IEnumerable(Of pcToolsCore.ISeasonalValue) Implements pcToolsCore.ILayer.SeasonalValues
            Get
                ' Reading this creates the backing collection on first use.
                Return SeasonalValuesCollection.Members
            End Get
        End Property
        Protected Friend ReadOnly Property SeasonalValuesCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.ISeasonalValue) Implements ILayer.SeasonalValuesCollection
            Get
                If mSeasonalValues Is Nothing Then
                    ' Built with this layer and its DataAdapter on first access, then reused by
                    ' every later call.
                    mSeasonalValues = New SeasonalValues(Me, DataAdapter)
                End If
                Return mSeasonalValues
            End Get
        End Property
        ''' <summary>
        '''  ver2.0.7 -- create a new SeasonalValue
        ''' </summary>
        Public Function newSeasonalValue() As pcToolsCore.ISeasonalValue Implements pcToolsCore.ILayer.newSeasonalValue
            ' Unlike AddNewSeasonalValue, the new row gets no season UID and no defaults, and
            ' nothing is saved here; the caller must do all three.
            Return SeasonalValuesCollection.AddNewItem("", True)
        End Function

        '__________________________________________________________________________________
        '
        '-- Some devolpment tools for Property setters
        '__________________________________________________________________________________
        Protected Delegate Function PropertyChangeCompareFunc(Of T)(fOldValue As T, fNewValue As T, ByVal intCompareParameter As Integer, boolCompareParameter As Boolean) As Boolean
        ''' <summary>
        ''' The plain getter and setter shapes wrap a property or lambda. The WithName shapes take a
        ''' field name, so the base indexers can be passed with AddressOf. The compare delegate
        ''' returns True when two values differ; its integer and boolean parameters carry the
        ''' rounding digits or the ignore-case flag.
        ''' </summary>
        Protected Delegate Sub PropertySetter(Of T)(newValue As T)
        Protected Delegate Function PropertyGetter(Of T)() As T
        Protected Delegate Sub PropertySetterWithName(Of T)(whichOne As String, newValue As T)
        Protected Delegate Function PropertyGetterWithName(Of T)(whichOne As String) As T

        ''' <summary>
        ''' Shared core of every UpdateXxxPropertyIfChanged call. It writes only when compareFunc
        ''' reports a difference, then raises PropertyChanged under the given name and marks the
        ''' owner dirty. The Boolean result lets callers chain side effects only on a real change,
        ''' as UID_LayerType and uThickness do. Equal values cause no write, no event and no dirty
        ''' flag.
        ''' </summary>
        Private Function updatePropertyIfChangedCommon(Of T)(oldValue As T, newValue As T, raiseChangedName As String, setter As PropertySetter(Of T), whichOne As String, setterWithName As PropertySetterWithName(Of T), compareFunc As PropertyChangeCompareFunc(Of T), ByVal intCompareParameter As Integer, _
                ByVal boolCompareParameter As Boolean) As Boolean
            Dim Changed As Boolean = compareFunc(oldValue, newValue, intCompareParameter, boolCompareParameter)

            If Changed = True Then
                ' The named path wins when a field name and a named setter are both given. A name
                ' with no named setter falls back to the plain setter, and with neither setter an
                ' ArgumentException is thrown.
                If whichOne <> "" And setterWithName IsNot Nothing Then
                    setterWithName(whichOne, newValue)
                ElseIf setter IsNot Nothing Then
                    setter(newValue)
                Else
                    Throw New System.ArgumentException("Invalid setter parameters to Layer.updatePropertyIfChangedCommon")
                End If

                ' An empty name skips the event. Many setters in this class pass none, so UI bound
                ' to those properties gets no notification from here.
                If raiseChangedName <> "" Then
                    RaisePropertyChanged(raiseChangedName)
                End If
                ' Owner is used without a Nothing check, so any recorded change needs the layer to
                ' belong to a layer set.
                With Owner
                    .SYS_Dirty = True
                End With
            End If

            Return Changed

        End Function

        '__________________________________________________________________________________
        '
        '-- Delegates to change Database values on CollectObjectsWithAProperty level
        '__________________________________________________________________________________
        Protected Function DoubleValueGetDelegateWithName(whichOne As String) As Double
            ' This wrapper and the setter below adapt the base class's named Double indexer to the
            ' WithName delegate shapes, so AddressOf can hand them to
            ' UpdateDoublePropertyIfChanged; the String, Integer and Boolean pairs further down do
            ' the same.
            Return DoubleValue(whichOne)
        End Function
        Protected Sub DoubleValueSetDelegateWithName(whichOne As String, newValue As Double)
            DoubleValue(whichOne) = newValue
        End Sub
        Private Function updateDoublePropertyIfChangedCommon(oldValue As Double, newValue As Double, roundTo As Integer, raiseChangedName As String, setter As PropertySetter(Of Double), whichOne As String, setterWithName As PropertySetterWithName(Of Double)) As Boolean
            ' Passes roundTo as the integer compare parameter and False for the unused boolean
            ' one, so a single lambda serves both exact and rounded comparison.
            Return updatePropertyIfChangedCommon(Of Double)(oldValue, newValue, raiseChangedName, setter, whichOne, setterWithName, _
            Function(fOldValue As Double, fNewValue As Double, _
                ByVal intCompareParameter As Integer, boolCompareParameter As Boolean) As Boolean
                ' A non-negative roundTo compares rounded values, but the setter still stores the
                ' unrounded new value. Example with roundTo 2: old 3.141 and new 3.144 both round
                ' to 3.14, so nothing is stored; new 3.146 rounds to 3.15, so 3.146 itself is
                ' stored. Math.Round rounds halves to even by default, so 2.125 rounds to 2.12.
                If (intCompareParameter >= 0) Then
                    Return Math.Round(fOldValue, intCompareParameter) <> Math.Round(fNewValue, intCompareParameter)
                Else
                    Return fOldValue <> fNewValue
                End If
            End Function, roundTo, False)
        End Function

        Protected Function UpdateDoublePropertyIfChanged(getter As PropertyGetterWithName(Of Double), setter As PropertySetterWithName(Of Double), whichOne As String, newValue As Double, Optional roundTo As Integer = -1, Optional raiseChangedName As String = "") As Boolean
            ' Reads the current value through the named getter. roundTo defaults to -1, which
            ' means an exact comparison.
            Return updateDoublePropertyIfChangedCommon(getter(whichOne), newValue, roundTo, raiseChangedName, Nothing, whichOne, setter)
        End Function

        Protected Function UpdateDoublePropertyIfChanged(getter As PropertyGetter(Of Double), setter As PropertySetter(Of Double), newValue As Double, Optional roundTo As Integer = -1, Optional raiseChangedName As String = "") As Boolean
            ' Plain overload: the getter and setter are usually lambdas over a backing value or a
            ' seasonal row. The empty name and Nothing make the core use the plain setter.
            Return updateDoublePropertyIfChangedCommon(getter(), newValue, roundTo, raiseChangedName, setter, "", Nothing)
        End Function

        Protected Function StringValueGetDelegateWithName(whichOne As String) As String
            Return StringValue(whichOne)
        End Function
        Protected Sub StringValueSetDelegateWithName(whichOne As String, newValue As String)
            StringValue(whichOne) = newValue
        End Sub
        Private Function updateStringPropertyIfChangedCommon(oldValue As String, newValue As String, ignoreCase As Boolean, raiseChangedName As String, setter As PropertySetter(Of String), whichOne As String, setterWithName As PropertySetterWithName(Of String)) As Boolean
            Return updatePropertyIfChangedCommon(Of String)(oldValue, newValue, raiseChangedName, setter, whichOne, setterWithName, _
                Function(fOldValue As String, fNewValue As String, _
                    ByVal intCompareParameter As Integer, boolCompareParameter As Boolean) As Boolean
                    ' The boolean parameter carries ignoreCase. String.Compare ranks Nothing below
                    ' every string, including the empty one, so changing Nothing to "" counts as a
                    ' change and is written.
                    Return (String.Compare(fOldValue, fNewValue, boolCompareParameter) <> 0)
                End Function, -1, ignoreCase)
        End Function
        Protected Function UpdateStringPropertyIfChanged(getter As PropertyGetterWithName(Of String), setter As PropertySetterWithName(Of String), whichOne As String, newValue As String, Optional ignoreCase As Boolean = False, Optional raiseChangedName As String = "") As Boolean
            ' The result is assigned to the function name instead of using Return; it behaves the
            ' same as the Double overloads.
            UpdateStringPropertyIfChanged = updateStringPropertyIfChangedCommon(getter(whichOne), newValue, ignoreCase, raiseChangedName, Nothing, whichOne, setter)
        End Function
        Protected Function UpdateStringPropertyIfChanged(getter As PropertyGetter(Of String), setter As PropertySetter(Of String), newValue As String, Optional ignoreCase As Boolean = False, Optional raiseChangedName As String = "") As Boolean
            UpdateStringPropertyIfChanged = updateStringPropertyIfChangedCommon(getter(), newValue, ignoreCase, raiseChangedName, setter, "", Nothing)
        End Function

        Protected Function IntegerValueGetDelegateWithName(whichOne As String) As Integer
            Return IntegerValue(whichOne)
        End Function
        Protected Sub IntegerValueSetDelegateWithName(whichOne As String, newValue As Integer)
            IntegerValue(whichOne) = newValue
        End Sub
        Private Function updateIntegerPropertyIfChangedCommon(oldValue As Integer, newValue As Integer, raiseChangedName As String, setter As PropertySetter(Of Integer), whichOne As String, setterWithName As PropertySetterWithName(Of Integer)) As Boolean
            Return updatePropertyIfChangedCommon(Of Integer)(oldValue, newValue, raiseChangedName, setter, whichOne, setterWithName, _
                Function(fOldValue As Integer, fNewValue As Integer, _
                    ByVal intCompareParameter As Integer, boolCompareParameter As Boolean) As Boolean
                    ' Integers compare exactly; the rounding and case parameters are ignored.
                    Return fOldValue <> fNewValue
                End Function, -1, False)
        End Function
        Protected Function UpdateIntegerPropertyIfChanged(getter As PropertyGetterWithName(Of Integer), setter As PropertySetterWithName(Of Integer), whichOne As String, newValue As Integer, Optional raiseChangedName As String = "") As Boolean
            Return updateIntegerPropertyIfChangedCommon(getter(whichOne), newValue, raiseChangedName, Nothing, whichOne, setter)
        End Function
        Protected Function UpdateIntegerPropertyIfChanged(getter As PropertyGetter(Of Integer), setter As PropertySetter(Of Integer), newValue As Integer, Optional raiseChangedName As String = "") As Boolean
            Return updateIntegerPropertyIfChangedCommon(getter(), newValue, raiseChangedName, setter, "", Nothing)
        End Function

        Protected Function BooleanValueGetDelegateWithName(whichOne As String) As Boolean
            Return BooleanValue(whichOne)
        End Function
        Protected Sub BooleanValueSetDelegateWithName(whichOne As String, newValue As Boolean)
            BooleanValue(whichOne) = newValue
        End Sub
        Private Function updateBooleanPropertyIfChangedCommon(oldValue As Boolean, newValue As Boolean, raiseChangedName As String, setter As PropertySetter(Of Boolean), whichOne As String, setterWithName As PropertySetterWithName(Of Boolean)) As Boolean
            Return updatePropertyIfChangedCommon(Of Boolean)(oldValue, newValue, raiseChangedName, setter, whichOne, setterWithName, _
                Function(fOldValue As Boolean, fNewValue As Boolean, _
                    ByVal intCompareParameter As Integer, boolCompareParameter As Boolean) As Boolean
                    ' Booleans compare exactly; the extra parameters are ignored.
                    Return fOldValue <> fNewValue
                End Function, -1, False)
        End Function
        Protected Function UpdateBooleanPropertyIfChanged(getter As PropertyGetterWithName(Of Boolean), setter As PropertySetterWithName(Of Boolean), whichOne As String, newValue As Boolean, Optional raiseChangedName As String = "") As Boolean
            Return updateBooleanPropertyIfChangedCommon(getter(whichOne), newValue, raiseChangedName, Nothing, whichOne, setter)
        End Function
        Protected Function UpdateBooleanPropertyIfChanged(getter As PropertyGetter(Of Boolean), setter As PropertySetter(Of Boolean), newValue As Boolean, Optional raiseChangedName As String = "") As Boolean
            Return updateBooleanPropertyIfChangedCommon(getter(), newValue, raiseChangedName, setter, "", Nothing)
        End Function

        ''' <summary>
        ''' Is this controlling?
        ''' </summary>
        Public ReadOnly Property Result_ControllingResult() As Boolean Implements ILayer.Result_ControllingResult
            Get
                ' Worked out on every read by comparing the owner's controlling-layer UID with
                ' this layer's UniqueID. Nothing here ties it to the stored
                ' LayerResultIsControllingLayer flag.
                Return (Owner.UID_ControllingLayer = UniqueID)
            End Get
        End Property

        ''' <summary>
        ''' Is this the frost controlling layer?
        ''' </summary>
        ''' <remarks>Sect 52</remarks>
        Public ReadOnly Property Result_FrostControllingResult() As Boolean Implements ILayer.Result_FrostControllingResult
            Get
                ' Same comparison against the owner's frost-controlling layer UID.
                Return (Owner.UID_FrostControllingLayer = UniqueID)
            End Get
        End Property

        Public Property LayerResultIsControllingLayer() As Boolean Implements ILayer.LayerResultIsControllingLayer
            Get
                ' A stored flag, read and written directly; unlike Result_ControllingResult it is
                ' not derived from the owner.
                Return BooleanValue("LayerResultIsControllingLayer")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("LayerResultIsControllingLayer") = value
            End Set
        End Property

        Public Property LayerResultIsControllingLayerFrost() As Boolean Implements ILayer.LayerResultIsControllingLayerFrost
            Get
                ' Stored frost counterpart of the flag above, likewise written directly and not
                ' derived from the owner.
                Return BooleanValue("LayerResultIsControllingLayerFrost")
            End Get
            Set(ByVal Value As Boolean)
                BooleanValue("LayerResultIsControllingLayerFrost") = Value
            End Set
        End Property

        Private ReadOnly Property OverrideAnalysisZeroModulusValue() As Boolean
            Get
                Dim boolTemp As Boolean
                With Me
                    ' True only when all four hold: an owner exists and is not in NDT mode, the
                    ' raw Analysis field is "BackCalc", the raw Modulus field is 0 or less, and
                    ' the layer is not bedrock. Example: NDT off, Analysis "BackCalc", Modulus
                    ' field 0, a base layer: the Modulus getters return the seed modulus. It reads
                    ' the raw Analysis field, not AnalysisMode, which would report "Manual" here.
                    ' Because plain And is used, every operand is evaluated even when Owner is
                    ' Nothing.
                    boolTemp = ((Owner IsNot Nothing AndAlso Not Owner.UseNDT) And _
                                  (StringValue("Analysis") = "BackCalc") And _
                                  (DoubleValue("Modulus") <= 0.0#) And _
                                  .LayerTypeID <> LayerTypes.TypeIDs.Bedrock)
                End With
                Return boolTemp
            End Get
        End Property

        Private Sub FixInvalidBedrockModulusValue()
            ' The Modulus read below comes back here: the inner call leaves the value as it is.
            Static Fixing As Boolean
            ' A VB Static local in an instance method belongs to one instance. The guard also
            ' covers the setter on the fix line, since UpdateDoublePropertyIfChanged reads the old
            ' value through the Modulus getter, which calls back here.
            If Fixing Then Exit Sub
            Fixing = True
            ' Reads Modulus through its getter, so the bedrock check applies to the current
            ' seasonal row when one is selected.
            If LayerTypeID = LayerTypes.TypeIDs.Bedrock And Modulus <= 0.0 Then
                ' Writes 1000 × 1000 in pounds per square inch, converted to MPa, through the
                ' Modulus setter. A mere read of any modulus getter can therefore store a value,
                ' raise uModulus, mark the owner dirty and notify the layer above.
                Modulus = Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, 1000.0 * 1000.0)
            End If
            Fixing = False

        End Sub

        Protected Property Modulus() As Double Implements ILayer.Modulus
            Get
                ' The bedrock fix runs before the branch, so a fixed value is already in place
                ' when the field or row is read.
                FixInvalidBedrockModulusValue()
                If OverrideAnalysisZeroModulusValue Then
                    '-- Use a backcalc mode of single value, then use the seed modulus.
                    Return SeedModulus
                ElseIf SeasonalDataDoesNotExist Then
                    ' With no seasonal row selected, the value comes from the layer's own Modulus
                    ' field.
                    Return DoubleValue("Modulus")
                Else
                    Return mCurrentSeasonalValues.Modulus
                End If

            End Get
            Set(ByVal value As Double)
                ' The setter does not check the seed-modulus override. Example: Analysis
                ' "BackCalc", NDT off, field 0; writing 500 stores 500 in the field, the override
                ' ends because the field is now positive, and the getter returns 500.
                If SeasonalDataDoesNotExist Then
                    ' Exact comparison, and PropertyChanged is raised as "uModulus", so displays
                    ' bound to the user-unit property refresh.
                    UpdateDoublePropertyIfChanged(AddressOf DoubleValueGetDelegateWithName, AddressOf DoubleValueSetDelegateWithName, "Modulus", value, , "uModulus")
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.Modulus, Sub(newValue As Double)
                                                                                                    mCurrentSeasonalValues.Modulus = newValue
                                                                                                End Sub, value, , "uModulus")
                End If
                ' The null-conditional call skips the top layer, which has no layer above. It runs
                ' even when the value did not change.
                Owner.LayerAbove(Me)?.OnLayerBelowModulusChanged(Me)

            End Set
        End Property
        Protected Property engModulus() As Double Implements pcToolsCore.ILayer.engModulus, EngineeringModule.LayerModels.ILayer.engModulus
            Get
                FixInvalidBedrockModulusValue()
                ' Same three-way choice as Modulus, read through the eng accessor of the same
                ' Modulus field or through the row's engModulus.
                If OverrideAnalysisZeroModulusValue Then
                    '-- Use a backcalc mode of single value, then use the seed modulus.
                    Return engSeedModulus
                ElseIf SeasonalDataDoesNotExist Then
                    Return PoundForcePerSquareInch2MegaPascal("Modulus")
                Else
                    Return mCurrentSeasonalValues.engModulus
                End If

            End Get
            Set(ByVal value As Double)
                If SeasonalDataDoesNotExist Then
                    ' Same routing as the Modulus setter, through the eng accessor of the Modulus
                    ' field; the event is again raised as "uModulus".
                    UpdateDoublePropertyIfChanged(Function() PoundForcePerSquareInch2MegaPascal("Modulus"), Sub(newValue As Double)
                                                                                                               PoundForcePerSquareInch2MegaPascal("Modulus") = newValue
                                                                                                           End Sub, value, , "uModulus")
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.engModulus, Sub(newValue As Double)
                                                                                                    mCurrentSeasonalValues.engModulus = value
                                                                                                End Sub, value, , "uModulus")
                End If
                ' Notifies the layer above just as the Modulus setter does.
                ' OnLayerBelowModulusChanged writes engModulus on an EN1 layer, which notifies the
                ' next layer up in turn.
                Owner.LayerAbove(Me)?.OnLayerBelowModulusChanged(Me)
            End Set
        End Property
        Public Property uModulus() As Double Implements pcToolsCore.ILayer.uModulus
            Get
                FixInvalidBedrockModulusValue()
                ' Same three-way choice, read through the user-unit accessor of the Modulus field
                ' or through the row's uModulus.
                If OverrideAnalysisZeroModulusValue Then
                    '-- Use a backcalc mode of single value, then use the seed modulus.
                    Return uSeedModulus
                ElseIf SeasonalDataDoesNotExist Then
                    Return uPoundForcePerSquareInch2MegaPascal("Modulus")
                Else
                    Return mCurrentSeasonalValues.uModulus
                End If

            End Get
            Set(ByVal value As Double)

                ' The user's value goes through OnUModulusChanged in MPa before it is stored. The
                ' base hook returns it unchanged, so apart from floating-point round trips the
                ' stored value is what was entered.
                value = ValidateModulus(value, AddressOf OnUModulusChanged)

                If SeasonalDataDoesNotExist Then
                    UpdateDoublePropertyIfChanged(Function() uPoundForcePerSquareInch2MegaPascal("Modulus"), Sub(newValue As Double)
                                                                                                                uPoundForcePerSquareInch2MegaPascal("Modulus") = newValue
                                                                                                            End Sub, value, , "uModulus")
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.uModulus, Sub(newValue As Double)
                                                                                                  mCurrentSeasonalValues.uModulus = newValue
                                                                                              End Sub, value, , "uModulus")
                End If
                ' As in the other modulus setters, the layer above is notified whether or not the
                ' stored value changed.
                Owner.LayerAbove(Me)?.OnLayerBelowModulusChanged(Me)

            End Set
        End Property
        ''' <summary>
        ''' Converts the user value to MPa for an English-units user, runs the validator, then
        ''' converts back. Example: an English user enters a psi value; it is converted to MPa,
        ''' handed to the hook, and converted back to psi. The CType needs DataAdapter to implement
        ''' IManageUnitsUserSelection, or an InvalidCastException is thrown.
        ''' </summary>
        Private Function ValidateModulus(ByVal uValue As Double, validator As Func(Of Double, Double)) As Double
            Dim mValue As Double
            Dim value As Double
            If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser Then
                mValue = Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, uValue)
            Else
                mValue = uValue
            End If

            ' The validator always works in MPa, whatever units the user has chosen.
            mValue = validator(mValue)

            If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser Then
                ' The unit check is made again here, after the validator, so the stored value is
                ' back in the user's units.
                value = Main.Measurements.Pressure.Convert(pcPressureUnits.MegaPascal, pcPressureUnits.PoundForcePerSquareInch, mValue)
            Else
                value = mValue
            End If


            Return value
        End Function

        ''' <summary>
        ''' Receives and returns a metric modulus. The base version accepts it as it is; derived
        ''' classes can clamp or replace it.
        ''' </summary>
        Protected Overridable Function OnUModulusChanged(metricValue As Double) As Double
            Return metricValue
        End Function

        Public ReadOnly Property LayerType() As pcToolsCore.StaticLibraryTypes.LayerType Implements pcToolsCore.ILayer.LayerType
            Get
                ' A UID with no entry falls back to the "99 - Unknown" entry. If the library lacks
                ' that entry too, the result is Nothing, which the Nothing-guarded checks above
                ' allow for.
                If pcStaticLibrary.Types.LayerTypes(UID_LayerType) Is Nothing Then
                    Return pcStaticLibrary.Types.LayerTypes("99 - Unknown")
                Else
                    Return pcStaticLibrary.Types.LayerTypes(UID_LayerType)
                End If
            End Get
        End Property

        Public ReadOnly Property MaterialType() As pcToolsCore.StaticLibraryTypes.IMaterialType Implements pcToolsCore.ILayer.MaterialType
            Get
                If pcStaticLibrary.Types.MaterialTypes(UID_MaterialType) Is Nothing Then
                    ' A missing material falls back to the entry keyed by the name of the Unknown
                    ' enum member, taken from ToString.
                    Return pcStaticLibrary.Types.MaterialTypes(StaticLibraryTypes.MaterialTypes.TypeIDs.Unknown.ToString)
                Else
                    Return pcStaticLibrary.Types.MaterialTypes(UID_MaterialType)
                End If

            End Get
        End Property

        Public Property MaterialTypeName() As String Implements pcToolsCore.ILayer.MaterialTypeName
            Get
                ' Holds the description text. The UID_MaterialType setter writes the same field
                ' from the material row, and setting this property does not change the material
                ' UID.
                Return StringValue("MaterialType")
            End Get
            Set(ByVal value As String)
                StringValue("MaterialType") = value
            End Set
        End Property

        Public Property MaterialTypeID() As StaticLibraryTypes.MaterialTypes.TypeIDs Implements pcToolsCore.ILayer.MaterialTypeID
            Get
                ' Converts the stored UID with DBUID2Id. The setter goes through UID_MaterialType,
                ' so its default-refresh logic runs.
                Return pcToolsCore.StaticLibraryTypes.MaterialTypes.DBUID2Id(UID_MaterialType)
            End Get
            Set(ByVal value As StaticLibraryTypes.MaterialTypes.TypeIDs)
                UID_MaterialType = pcToolsCore.StaticLibraryTypes.MaterialTypes.Id2DBUID(value)
            End Set
        End Property

        Public Property UID_FrostCode() As String Implements pcToolsCore.ILayer.UID_FrostCode
            Get
                Return StringValue("UID_FrostCode")
            End Get
            Set(ByVal value As String)
                ' Case-sensitive comparison with no event name, so only the dirty flag reflects
                ' the change.
                UpdateStringPropertyIfChanged(AddressOf StringValueGetDelegateWithName, AddressOf StringValueSetDelegateWithName, "UID_FrostCode", value)
            End Set
        End Property

        Public Property UID_LayerType() As String Implements pcToolsCore.ILayer.UID_LayerType
            Get
                Return StringValue("UID_LayerType")
            End Get
            Set(ByVal value As String)
                ' Works out a position value when the category changes. A new type with a lower
                ' category ID gets 99, a higher one gets -1, and the same category leaves the
                ' position untouched. Example: old category ID 3, new 1 gives 99.
                Dim category As Integer = 0
                ' On the first assignment the stored UID is empty, so no position is set and no
                ' normalization runs. Otherwise both the old and the new UID must resolve in the
                ' layer-type table, because their categories are read without a check.
                If UID_LayerType <> "" Then
                    Dim OldLayerType As pcToolsCore.StaticLibraryTypes.LayerType = pcStaticLibrary.Types.LayerTypes(UID_LayerType)
                    Dim NewLayerType As pcToolsCore.StaticLibraryTypes.LayerType = pcStaticLibrary.Types.LayerTypes(value)
                    If OldLayerType.Category.CategoryID > NewLayerType.Category.CategoryID Then
                        category = 99
                    ElseIf OldLayerType.Category.CategoryID < NewLayerType.Category.CategoryID Then
                        category = -1
                    End If
                End If

                '-- Assign LayerPositionsInCategory before the UID is set.
                If category <> 0 Then LayerPositionInCategory = category

                ' Plain And evaluates both sides, so the UID write always happens. The owner
                ' renumbers positions only when the UID really changed and the category moved.
                If UpdateStringPropertyIfChanged(AddressOf StringValueGetDelegateWithName, AddressOf StringValueSetDelegateWithName, "UID_LayerType", value) And category <> 0 Then
                    Owner.NormalizeLayerPositions()
                End If
            End Set
        End Property

        Public Property SubbaseEquivalencyFactor() As Double Implements pcToolsCore.ILayer.SubbaseEquivalencyFactor
            Get
                ' Filled from the material row by the UID_MaterialType setter, or set to -1 when
                ' the row is missing; written directly, with no change helper.
                Return DoubleValue("SubbaseEquivalencyFactor")
            End Get
            Set(ByVal value As Double)
                DoubleValue("SubbaseEquivalencyFactor") = value
            End Set
        End Property

        Public Property BaseEquivalencyFactor() As Double Implements pcToolsCore.ILayer.BaseEquivalencyFactor
            Get
                ' Same as the subbase factor: set by the UID_MaterialType setter and written
                ' directly.
                Return DoubleValue("BaseEquivalencyFactor")
            End Get
            Set(ByVal value As Double)
                DoubleValue("BaseEquivalencyFactor") = value
            End Set
        End Property

        ''' <summary>
        ''' On a material change, dry weight, moisture content and modulus are replaced by the new
        ''' material's defaults only if they still equal the old material's defaults, so values the
        ''' user edited survive. When no material was set before, all three are reset.
        ''' </summary>
        Public Overridable Property UID_MaterialType() As String Implements pcToolsCore.ILayer.UID_MaterialType
            Get
                Return StringValue("UID_MaterialType")
            End Get
            Set(ByVal value As String)
                Dim oldValue As String = StringValue("UID_MaterialType")
                Dim noOldValues As Boolean = (oldValue = "")
                Dim DeltaDryWeight As Boolean
                Dim DeltaMoistureContent As Boolean
                Dim DeltaModulus As Boolean
                ' The Delta flags mean "still at the old default". They are computed before the
                ' UID is written, so the old material's defaults are the ones compared.
                If noOldValues Then
                    DeltaDryWeight = True
                    DeltaMoistureContent = True
                    DeltaModulus = True
                Else
                    ' Dry weight is compared at two decimals, moisture content exactly, and
                    ' modulus to whole units. List.Item(oldValue) needs the old UID to be present
                    ' in the material list.
                    DeltaDryWeight = (Math.Round(DryWeightValue, 2) = Math.Round(StaticLibraryTypes.MaterialTypes.List.Item(oldValue).DefaultDryUnitWeight, 2))
                    DeltaMoistureContent = (MoistureContent = StaticLibraryTypes.MaterialTypes.List.Item(oldValue).DefaultMoistureContent)
                    ' Example: old default modulus 350 and a current Modulus of 350.3 both round
                    ' to 350, so the modulus is replaced; a user value of 400 is kept. Modulus is
                    ' read through its getter, so a selected seasonal row or the seed override is
                    ' what gets compared.
                    DeltaModulus = (Math.Round(Modulus, 0) = Math.Round(GetDefaultModulusInMPa(LayerType, oldValue), 0))
                End If
                If UpdateStringPropertyIfChanged(AddressOf StringValueGetDelegateWithName, AddressOf StringValueSetDelegateWithName, "UID_MaterialType", value) Then
                    ' MatTypeRow looks up the new material. If it is missing, the description
                    ' becomes "Invalid" and both equivalency factors become -1.
                    Dim matRow As StaticLibraryTypes.IMaterialType = MatTypeRow(value)

                    If matRow Is Nothing = False Then
                        StringValue("MaterialType") = matRow.Description
                        BaseEquivalencyFactor = matRow.BaseEFactor
                        SubbaseEquivalencyFactor = matRow.SubbaseEFactor
                    Else
                        StringValue("MaterialType") = "Invalid"
                        BaseEquivalencyFactor = -1
                        SubbaseEquivalencyFactor = -1
                    End If

                    ' Defaults come from the current layer type for the new material UID.
                    If DeltaDryWeight Then DryWeightValue = LayerType.DefDryWeight(value)

                    If DeltaMoistureContent Then MoistureContent = LayerType.DefPercentMoistureContent(value)

                    ' Passes through OnUpdateDefaultModulus, so a derived class can redirect where
                    ' the default modulus goes.
                    If DeltaModulus Then OnUpdateDefaultModulus(GetDefaultModulusInMPa(LayerType, value))

                End If

            End Set
        End Property

        Protected Overridable Sub OnUpdateDefaultModulus(ByVal DefaultModulus As Double)

            ' Base behaviour writes through Modulus, so the value goes to the selected seasonal
            ' row and the layer above is notified.
            Modulus = DefaultModulus

        End Sub

        Public Property MoistureContent() As Double Implements ILayer.MoistureContent
            Get
                Return DoubleValue("MoistureContent")
            End Get
            Set(ByVal value As Double)
                ' Two-decimal comparison with no event name: moisture changes below 0.005 are
                ' ignored rather than stored.
                UpdateDoublePropertyIfChanged(AddressOf DoubleValueGetDelegateWithName, AddressOf DoubleValueSetDelegateWithName, "MoistureContent", value, 2)
            End Set
        End Property

        Public Property uDryWeight() As Double Implements pcToolsCore.ILayer.uDryWeight
            Get
                Return uDryWeightValue
            End Get
            Set(ByVal value As Double)
                ' The three dry-weight flavors wrap their backing values in the change helper with
                ' two-decimal comparison and no event name, so small edits do not mark the owner
                ' dirty.
                UpdateDoublePropertyIfChanged(Function() uDryWeightValue, Sub(newValue As Double)
                                                                              uDryWeightValue = newValue
                                                                          End Sub, value, 2)

            End Set
        End Property

        Public Property DryWeight() As Double Implements ILayer.DryWeight
            Get
                Return DryWeightValue
            End Get
            Set(ByVal value As Double)
                ' Plain-unit dry weight, compared at two decimals like the other flavors.
                UpdateDoublePropertyIfChanged(Function() DryWeightValue, Sub(newValue As Double)
                                                                             DryWeightValue = newValue
                                                                         End Sub, value, 2)
            End Set
        End Property

        Public Property engDryWeight() As Double Implements ILayer.engDryWeight
            Get
                Return engDryWeightValue
            End Get
            Set(ByVal value As Double)
                ' Eng-unit dry weight, compared at two decimals.
                UpdateDoublePropertyIfChanged(Function() engDryWeightValue, Sub(newValue As Double)
                                                                                engDryWeightValue = newValue
                                                                            End Sub, value, 2)
            End Set
        End Property

        Public Property Bond() As Double Implements pcToolsCore.ILayer.Bond
            Get
                Return DoubleValue("Bond")
            End Get
            Set(ByVal value As Double)
                ' Two-decimal comparison on the Bond field, the same field AddNewSeasonalValue
                ' seeds per season from the layer type.
                UpdateDoublePropertyIfChanged(AddressOf DoubleValueGetDelegateWithName, AddressOf DoubleValueSetDelegateWithName, "Bond", value, 2)
            End Set
        End Property

        Public Property engFlexStrength() As Double Implements ILayer.engFlexStrength
            Get
                Return engFlexStrengthValue
            End Get
            Set(ByVal value As Double)
                ' The flex-strength flavors use the same two-decimal change helper with no event
                ' name.
                UpdateDoublePropertyIfChanged(Function() engFlexStrengthValue, Sub(newValue As Double)
                                                                                   engFlexStrengthValue = newValue
                                                                               End Sub, value, 2)
            End Set
        End Property
        Public Property uFlexStrength() As Double Implements ILayer.uFlexStrength
            Get
                Return uFlexStrengthValue
            End Get
            Set(ByVal value As Double)
                ' User-unit flex strength, compared at two decimals.
                UpdateDoublePropertyIfChanged(Function() uFlexStrengthValue, Sub(newValue As Double)
                                                                                 uFlexStrengthValue = newValue
                                                                             End Sub, value, 2)
            End Set
        End Property
        Public Property FlexStrength() As Double Implements ILayer.FlexStrength
            Get
                Return FlexStrengthValue
            End Get
            Set(ByVal value As Double)
                ' Plain-unit flex strength, compared at two decimals.
                UpdateDoublePropertyIfChanged(Function() FlexStrengthValue, Sub(newValue As Double)
                                                                                FlexStrengthValue = newValue
                                                                            End Sub, value, 2)
            End Set
        End Property

        Public Property LayerModulusHitUpperLimit() As Boolean Implements pcToolsCore.ILayer.LayerModulusHitUpperLimit
            Get
                ' The limit flags are written directly through the indexer, bypassing the change
                ' helper, so this class raises no event and sets no dirty flag for them.
                Return BooleanValue("LayerModulusHitUpperLimit")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("LayerModulusHitUpperLimit") = value
            End Set
        End Property

        Public Property LayerModulusHitLowerLimit() As Boolean Implements pcToolsCore.ILayer.LayerModulusHitLowerLimit
            Get
                ' Lower-limit counterpart, written directly in the same way.
                Return BooleanValue("LayerModulusHitLowerLimit")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("LayerModulusHitLowerLimit") = value
            End Set
        End Property

        Public Property BackCalcMode() As String Implements pcToolsCore.ILayer.BackCalcMode
            Get
                ' Uses the "BackCalc" field, separate from the "Analysis" field behind
                ' AnalysisMode.
                Return StringValue("BackCalc")
            End Get
            Set(ByVal value As String)
                StringValue("BackCalc") = value
                ' "TempAvg" copies the owner's uAverageETemp into uSeedModulus. The stored mode is
                ' now "TempAvg", so the seed setter's limit clamp, which needs "BackCalc", does
                ' not apply, but the layer above is still notified.
                If value = "TempAvg" Then
                    uSeedModulus = Owner.uAverageETemp
                End If
            End Set
        End Property

        Public Property MinModulus() As Double Implements ILayer.MinModulus
            Get
                Return DoubleValue("MinModulus")
            End Get
            Set(ByVal value As Double)
                ' Direct write with no event; only engMinModulus and uMinModulus raise
                ' notifications for this field.
                DoubleValue("MinModulus") = value
            End Set
        End Property

        Public Property engMinModulus() As Double Implements ILayer.engMinModulus
            Get
                Return PoundForcePerSquareInch2MegaPascal("MinModulus")
            End Get
            Set(ByVal value As Double)
                ' Raises "uMinModulus" because the eng and u properties share the MinModulus
                ' field. It does not apply the clamping that uMinModulus does.
                PoundForcePerSquareInch2MegaPascal("MinModulus") = value
                RaisePropertyChanged("uMinModulus")
            End Set
        End Property

        Public Property MaxModulus() As Double Implements ILayer.MaxModulus
            Get
                Return DoubleValue("MaxModulus")
            End Get
            Set(ByVal value As Double)
                DoubleValue("MaxModulus") = value
            End Set
        End Property
        Public Property engMaxModulus() As Double Implements ILayer.engMaxModulus
            Get
                Return PoundForcePerSquareInch2MegaPascal("MaxModulus")
            End Get
            Set(ByVal value As Double)
                ' Raises "uMaxModulus" for the same reason, again without the clamping of
                ' uMaxModulus.
                PoundForcePerSquareInch2MegaPascal("MaxModulus") = value
                RaisePropertyChanged("uMaxModulus")
            End Set
        End Property

        Public Property SeedModulus() As Double Implements pcToolsCore.ILayer.SeedModulus
            Get
                Return DoubleValue("SeedModulus")
            End Get
            Set(ByVal value As Double)
                ' Stores directly, with no change check, and notifies the layer above on every
                ' write.
                DoubleValue("SeedModulus") = value
                Owner.LayerAbove(Me)?.OnLayerBelowSeedModulusChanged(Me)

            End Set
        End Property
        Public Property engSeedModulus() As Double Implements pcToolsCore.ILayer.engSeedModulus
            Get
                Return PoundForcePerSquareInch2MegaPascal("SeedModulus")
            End Get
            Set(ByVal value As Double)
                ' Notifies the layer above before raising the uSeedModulus event.
                PoundForcePerSquareInch2MegaPascal("SeedModulus") = value
                Owner.LayerAbove(Me)?.OnLayerBelowSeedModulusChanged(Me)
                RaisePropertyChanged("uSeedModulus")
            End Set
        End Property

        Public Property uBackCalcModulus() As Double Implements ILayer.uBackCalcModulus
            Get
                Return uBackCalcValue
            End Get
            Set(ByVal value As Double)
                ' Stored in its own backing value; unlike BackCalcModulus, setting it does not
                ' copy anything into the modulus.
                uBackCalcValue = value
            End Set
        End Property
        Public Property BackCalcModulus() As Double Implements ILayer.BackCalcModulus
            Get
                Return DoubleValue("BackCalcModulus")
            End Get
            Set(ByVal value As Double)
                DoubleValue("BackCalcModulus") = value
                ' AnalysisMode reports "Manual" instead of "BackCalc" when NDT is off, so the copy
                ' into Modulus happens only in NDT mode and never for bedrock.
                If AnalysisMode = "BackCalc" And LayerTypeID <> LayerTypes.TypeIDs.Bedrock Then Modulus = BackCalcModulus

            End Set
        End Property
        Public Property engBackCalcModulus() As Double Implements ILayer.engBackCalcModulus
            Get
                Return PoundForcePerSquareInch2MegaPascal("BackCalcModulus")
            End Get
            Set(ByVal value As Double)
                PoundForcePerSquareInch2MegaPascal("BackCalcModulus") = value
                ' Copies into engModulus whenever AnalysisMode reads "BackCalc"; the layer type is
                ' not tested here.
                If AnalysisMode = "BackCalc" Then engModulus = engBackCalcModulus
            End Set
        End Property
        Public Property uMinModulus() As Double Implements ILayer.uMinModulus
            Get

                ' Reads the user-unit accessor of the MinModulus field.
                Return uPoundForcePerSquareInch2MegaPascal("MinModulus")


            End Get
            Set(ByVal value As Double)
                'Fixes null displayed units problem
                value = Math.Min(value, uMaxModulus)
                ' The clamp puts the minimum in [0, uMaxModulus]; because the zero floor comes
                ' second, a negative maximum still gives 0.
                value = Math.Max(value, 0.0)

                ' The seed is raised before the new minimum is stored, so if the seed setter
                ' clamps, it uses the old minimum. Example: min 100, max 1000, seed 200, new min
                ' 500: the seed becomes 500, then the minimum becomes 500.
                If uSeedModulus < value Then
                    uSeedModulus = value
                End If
                uPoundForcePerSquareInch2MegaPascal("MinModulus") = value
            End Set
        End Property
        Public Property uMaxModulus() As Double Implements ILayer.uMaxModulus
            Get
                Return uPoundForcePerSquareInch2MegaPascal("MaxModulus")
            End Get
            Set(ByVal value As Double)
                'Fixes null displayed units problem
                value = Math.Max(value, uMinModulus)
                ' The maximum is kept at or above the current minimum and at least 0.
                value = Math.Max(value, 0.0)

                ' The seed is lowered to a new maximum below it. Example: max 1000, seed 900, new
                ' max 800: the seed becomes 800, then the maximum is stored.
                If uSeedModulus > value Then
                    uSeedModulus = value
                End If
                uPoundForcePerSquareInch2MegaPascal("MaxModulus") = value
            End Set
        End Property
        Public Property uSeedModulus() As Double Implements ILayer.uSeedModulus
            Get
                Return uPoundForcePerSquareInch2MegaPascal("SeedModulus")
            End Get
            Set(ByVal value As Double)
                Dim boolTemp As Boolean
                boolTemp = BooleanValue("Limit")
                ' The clamp applies only when the stored mode is "BackCalc" and the stored "Limit"
                ' flag is set. Example: min 100, max 1000, value 1500 stores 1000.
                If BackCalcMode = "BackCalc" And boolTemp Then
                    '-- Make sure we don't put a limited seed modulus value outside the limiting range
                    value = Math.Max(uMinModulus, Math.Min(uMaxModulus, value))
                End If
                uPoundForcePerSquareInch2MegaPascal("SeedModulus") = value
                ' Notifies the layer above after every write, changed or not.
                Owner.LayerAbove(Me)?.OnLayerBelowSeedModulusChanged(Me)
            End Set
        End Property

        Public Property AnalysisMode() As String Implements pcToolsCore.ILayer.AnalysisMode
            Get
                Dim currentAnalysisMode = StringValue("Analysis")
                ' The stored value is never rewritten here, so turning NDT back on brings back
                ' "BackCalc" where the user had chosen it.
                If Owner.UseNDT Then
                    Return currentAnalysisMode
                Else
                    '-- in non-NDT, convert BackCalc to Manual
                    If currentAnalysisMode = "BackCalc" Then
                        Return "Manual"
                    Else
                        Return currentAnalysisMode
                    End If
                End If
            End Get
            Set(ByVal value As String)
                ' Stores the raw value even when NDT is off, so the getter may still report it as
                ' "Manual".
                StringValue("Analysis") = value
                If value = "BackCalc" Then
                    ' Goes through the uModulus setter, with its validation hook and notification
                    ' of the layer above.
                    uModulus = uBackCalcModulus
                ElseIf value = "EN1" Then
                    Dim layerBelow As pcToolsCore.ILayer = Owner.LayerBelow(Me)
                    ' The bottom layer has no layer below, so EN1 is then only recorded and
                    ' nothing is computed.
                    If layerBelow IsNot Nothing Then OnLayerBelowModulusChanged(layerBelow)
                End If
            End Set
        End Property

        Private Sub OnUseBackcalcChanged() Implements pcToolsCore.ILayer.OnUseBackcalcChanged
            ' Tests the "BackCalc" field through BackCalcMode, not AnalysisMode. The AnalysisMode
            ' event follows because that getter depends on UseNDT.
            If Owner.UseNDT And BackCalcMode = "BackCalc" And LayerTypeID <> LayerTypes.TypeIDs.Bedrock Then
                uModulus = uBackCalcModulus
            End If
            RaisePropertyChanged("AnalysisMode")
        End Sub

        Public Property uCBR() As String Implements pcToolsCore.ILayer.uCBR
            Get
                ' One decimal, formatted for the current culture.
                Return String.Format("{0:F1}", Math.Round(CBR, 1))
            End Get
            Set(ByVal value As String)
                Dim tempValue As Double
                With Me
                    ' TryParse uses the current culture, and text that does not parse is ignored
                    ' without any error. Example: CBR 12.3 and input "12.34": the CBR setter
                    ' compares at one decimal, finds no change, and keeps 12.3.
                    If Double.TryParse(value, tempValue) = True Then
                        .CBR = tempValue
                    End If
                End With
            End Set
        End Property

        Private ReadOnly Property SeasonalDataDoesNotExist() As Boolean
            Get
                ' Depends only on mCurrentSeasonalValues. With no season selected, every
                ' seasonal-aware property reads the layer fields.
                Return mCurrentSeasonalValues Is Nothing
            End Get
        End Property
        Public Property CBR() As Double Implements pcToolsCore.ILayer.CBR, EngineeringModule.LayerModels.ILayer.CBR
            Get
                If SeasonalDataDoesNotExist Then
                    Return DoubleValue("CBR")
                Else
                    Return mCurrentSeasonalValues.CBR
                End If

            End Get
            Set(ByVal value As Double)
                If SeasonalDataDoesNotExist Then
                    ' One-decimal comparison on the layer's CBR field.
                    UpdateDoublePropertyIfChanged(AddressOf DoubleValueGetDelegateWithName, AddressOf DoubleValueSetDelegateWithName, "CBR", value, 1)
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.CBR, Sub(newValue As Double)
                                                                                             mCurrentSeasonalValues.CBR = value
                                                                                         End Sub, value, 1)
                End If
                ' Raised on every write, even when nothing was stored.
                RaisePropertyChanged("uCBR")

            End Set
        End Property

        Public Property engKValue() As Double Implements pcToolsCore.ILayer.engKValue, EngineeringModule.LayerModels.ILayer.engKValue
            Get
                If SeasonalDataDoesNotExist Then
                    ' With no seasonal row, the eng k-value comes from the eng accessor of the
                    ' layer's KValue field; the setter compares exactly, with no event name.
                    Return engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue")
                Else
                    Return mCurrentSeasonalValues.engKValue
                End If

            End Get
            Set(ByVal value As Double)
                If SeasonalDataDoesNotExist Then
                    UpdateDoublePropertyIfChanged(Function() engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue"), Sub(newValue As Double)
                                                                                                                          engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue") = newValue
                                                                                                                      End Sub, value)
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.engKValue, Sub(newValue As Double)
                                                                                                   mCurrentSeasonalValues.engKValue = newValue
                                                                                               End Sub, value)
                End If
            End Set
        End Property

        Public Property uKValue() As Double Implements ILayer.uKValue
            Get
                If SeasonalDataDoesNotExist Then
                    ' The user-unit k-value follows the same seasonal routing, with exact
                    ' comparison and no event.
                    Return uPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue")
                Else
                    Return mCurrentSeasonalValues.uKValue
                End If
            End Get
            Set(ByVal value As Double)
                If SeasonalDataDoesNotExist Then
                    UpdateDoublePropertyIfChanged(Function() uPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue"), Sub(newValue As Double)
                                                                                                                        uPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue") = newValue
                                                                                                                    End Sub, value)
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.uKValue, Sub(newValue As Double)
                                                                                                 mCurrentSeasonalValues.uKValue = newValue
                                                                                             End Sub, value)
                End If
            End Set
        End Property
        Public Property KValue() As Double Implements ILayer.KValue
            Get
                If SeasonalDataDoesNotExist Then
                    ' The plain k-value uses its own backing value when no seasonal row is
                    ' selected.
                    Return KValueValue
                Else
                    Return mCurrentSeasonalValues.KValue
                End If
            End Get
            Set(ByVal value As Double)
                If SeasonalDataDoesNotExist Then
                    UpdateDoublePropertyIfChanged(Function() KValueValue, Sub(newValue As Double)
                                                                              KValueValue = newValue
                                                                          End Sub, value)
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.KValue, Sub(newValue As Double)
                                                                                                mCurrentSeasonalValues.KValue = newValue
                                                                                            End Sub, value)
                End If
            End Set
        End Property

        Public Property engEffectiveK() As Double Implements pcToolsCore.ILayer.engEffectiveK
            Get
                If SeasonalDataDoesNotExist Then
                    Return engPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK")

                Else
                    Return mCurrentSeasonalValues.engEffectiveK
                End If

            End Get
            Set(ByVal value As Double)

                If SeasonalDataDoesNotExist Then
                    ' The effective-k setters write directly, with no change helper, so no event
                    ' and no dirty flag come from this class.
                    engPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK") = value
                Else
                    mCurrentSeasonalValues.engEffectiveK = value
                End If
            End Set
        End Property

        Public Property uEffectiveK() As Double Implements pcToolsCore.ILayer.uEffectiveK
            Get
                If SeasonalDataDoesNotExist Then
                    ' Rounding to a whole number happens only on read; the stored value keeps its
                    ' fraction.
                    Return Math.Round(uPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK"), 0)

                Else
                    Return Math.Round(mCurrentSeasonalValues.uEffectiveK, 0)
                End If
            End Get
            Set(ByVal value As Double)

                If SeasonalDataDoesNotExist Then
                    ' Writes the user's value unrounded, so a later read may differ from what was
                    ' written by less than one.
                    uPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK") = value
                Else
                    mCurrentSeasonalValues.uEffectiveK = value
                End If
            End Set
        End Property

        Public Property EffectiveK() As Double Implements pcToolsCore.ILayer.EffectiveK
            Get
                If SeasonalDataDoesNotExist Then
                    Return EffectiveKValue
                Else
                    Return mCurrentSeasonalValues.EffectiveK
                End If
            End Get
            Set(ByVal value As Double)
                If SeasonalDataDoesNotExist Then
                    ' With no seasonal row, the plain effective k goes to its own backing value;
                    ' otherwise it goes to the row.
                    EffectiveKValue = value
                Else
                    mCurrentSeasonalValues.EffectiveK = value
                End If
            End Set
        End Property

        Public Property engFrostEffectiveK() As Double Implements ILayer.engFrostEffectiveK
            Get
                ' Frost effective k is not seasonal; it always uses the layer's own field.
                Return engPoundsPerCubicInch2KiloPascalsPerMillimeter("FrostEffectiveK")
            End Get
            Set(ByVal value As Double)
                engPoundsPerCubicInch2KiloPascalsPerMillimeter("FrostEffectiveK") = value
            End Set
        End Property

        Public Property uFrostEffectiveK() As Double Implements pcToolsCore.ILayer.uFrostEffectiveK
            Get
                ' Rounded to a whole number on read only.
                Return Math.Round(uPoundsPerCubicInch2KiloPascalsPerMillimeter("FrostEffectiveK"), 0)
            End Get
            Set(ByVal value As Double)
                uPoundsPerCubicInch2KiloPascalsPerMillimeter("FrostEffectiveK") = value
            End Set
        End Property

        Public Property FrostEffectiveK() As Double Implements ILayer.FrostEffectiveK
            Get
                Return FrostEffectiveKValue
            End Get
            Set(ByVal value As Double)
                FrostEffectiveKValue = value
            End Set
        End Property

        Public Property PoissonsRatio() As Double Implements pcToolsCore.ILayer.PoissonsRatio
            Get
                If SeasonalDataDoesNotExist Then
                    ' The field is named "PoisRatio"; the setter below compares at two decimals.
                    Return DoubleValue("PoisRatio")

                Else
                    Return mCurrentSeasonalValues.PoissonsRatio
                End If

            End Get
            Set(ByVal value As Double)

                If SeasonalDataDoesNotExist Then
                    UpdateDoublePropertyIfChanged(AddressOf DoubleValueGetDelegateWithName, AddressOf DoubleValueSetDelegateWithName, "PoisRatio", value, 2)
                Else
                    UpdateDoublePropertyIfChanged(Function() mCurrentSeasonalValues.PoissonsRatio, Sub(newValue As Double)
                                                                                                       mCurrentSeasonalValues.PoissonsRatio = newValue
                                                                                                   End Sub, value, 2)
                End If
            End Set
        End Property

        Public Property LayerTypeName() As String Implements pcToolsCore.ILayer.LayerTypeName
            Get
                ' Stores the description text only; it is not kept in step with UID_LayerType
                ' here.
                Return StringValue("LayerType")
            End Get
            Set(ByVal value As String)
                StringValue("LayerType") = value
            End Set
        End Property
        Public Property LayerTypeID() As StaticLibraryTypes.LayerTypes.TypeIDs Implements pcToolsCore.ILayer.LayerTypeID
            Get
                Return pcToolsCore.StaticLibraryTypes.LayerTypes.DBUID2Id(UID_LayerType)
            End Get
            Set(ByVal value As StaticLibraryTypes.LayerTypes.TypeIDs)
                ' Goes through UID_LayerType, so a category change still renumbers positions.
                UID_LayerType = pcToolsCore.StaticLibraryTypes.LayerTypes.Id2DBUID(value)
            End Set
        End Property

        Private Property EngineeringLayerTypeID() As EngineeringModule.LayerModels.LayerType Implements EngineeringModule.LayerModels.ILayer.LayerTypeID
            Get
                ' Exposes the same UID under the engineering interface's enum type; the value
                ' crosses between the two enum types by its numeric value.
                Return pcToolsCore.StaticLibraryTypes.LayerTypes.DBUID2Id(UID_LayerType)
            End Get
            Set(ByVal value As EngineeringModule.LayerModels.LayerType)
                UID_LayerType = pcToolsCore.StaticLibraryTypes.LayerTypes.Id2DBUID(value)
            End Set
        End Property

        Private Property EngineeringMaterialTypeID() As EngineeringModule.LayerModels.MaterialType Implements EngineeringModule.LayerModels.ILayer.MaterialTypeID
            Get
                ' Same cross-enum mapping for materials; the setter goes through UID_MaterialType,
                ' so its defaults logic runs.
                Return pcToolsCore.StaticLibraryTypes.MaterialTypes.DBUID2Id(UID_MaterialType)
            End Get
            Set(ByVal value As EngineeringModule.LayerModels.MaterialType)
                UID_MaterialType = pcToolsCore.StaticLibraryTypes.MaterialTypes.Id2DBUID(value)
            End Set
        End Property

        Protected ReadOnly Property LayerNumber() As Integer Implements ILayer.LayerNumber
            Get
                ' The absolute position comes from the owner, not from the stored LayerNumber
                ' field.
                Return Owner.AbsoluteLayerPosition(Me)
            End Get
        End Property

        Protected Property LayerNumberForEngineering() As Integer Implements EngineeringModule.LayerModels.ILayer.LayerNumber
            Get
                ' Reads and writes go to different quantities: reading gives the absolute
                ' position, while writing sets LayerPositionInCategory.
                Return LayerNumber
            End Get
            Set(ByVal value As Integer)
                LayerPositionInCategory = value
            End Set
        End Property

        Public Property Thickness() As Double Implements pcToolsCore.ILayer.Thickness, EngineeringModule.LayerModels.ILayer.Thickness
            Get
                Return Me("Thickness")
            End Get
            Set(ByVal value As Double)
                ' Thickness uses the default indexer, compares at two decimals, and raises
                ' "uThickness" so displays in user units refresh.
                UpdateDoublePropertyIfChanged(Function() Me("Thickness"), Sub(newValue As Double)
                                                                                Me("Thickness") = newValue

                                                                            End Sub, value, 2, "uThickness")
            End Set
        End Property
        Public Property engThickness() As Double Implements ILayer.engThickness
            Get
                Return engThicknessLikeValue("Thickness")
            End Get
            Set(ByVal value As Double)
                ' Eng thickness uses the same two-decimal comparison and the same "uThickness"
                ' event.
                UpdateDoublePropertyIfChanged(Function() engThicknessLikeValue("Thickness"), Sub(newValue As Double)
                                                                                                 engThicknessLikeValue("Thickness") = newValue

                                                                                             End Sub, value, 2, "uThickness")
            End Set
        End Property
        Public Property uThickness() As Double Implements pcToolsCore.ILayer.uThickness
            Get
                Return uThicknessLikeValue("Thickness")
            End Get
            Set(ByVal value As Double)
                ' The change in the user's units goes to OnUThicknessValueChanged once it is stored.
                Dim uDeltaThickness As Double = value - uThicknessLikeValue("Thickness")
                ' The change reaches the hook only if it survives the two-decimal comparison.
                ' Example: stored 10.00 and input 10.004 give no write and no hook; input 10.5
                ' stores it and passes a delta of 0.5.
                If UpdateDoublePropertyIfChanged(Function() uThicknessLikeValue("Thickness"), Sub(newValue As Double) uThicknessLikeValue("Thickness") = newValue, value, 2, "uThickness") Then OnUThicknessValueChanged(uDeltaThickness)
            End Set
        End Property

        ''' <summary>
        ''' Empty in the base class; derived classes react to thickness changes here.
        ''' </summary>
        Protected Overridable Sub OnUThicknessValueChanged(ByVal uDeltaThickness As Double)

        End Sub

        ''' <summary>
        ''' The seed-modulus setters call this on the layer above; the base version does nothing.
        ''' </summary>
        Public Sub OnLayerBelowSeedModulusChanged(ByVal layerBelow As pcToolsCore.ILayer) Implements pcToolsCore.ILayer.OnLayerBelowSeedModulusChanged
        End Sub

        Public Sub OnLayerBelowModulusChanged(ByVal layerBelow As pcToolsCore.ILayer) Implements pcToolsCore.ILayer.OnLayerBelowModulusChanged
            ' Only an EN1 layer reacts. Setting engModulus notifies its own layer above, so the
            ' update climbs through consecutive EN1 layers and stops at the top or at the first
            ' layer in another mode.
            If AnalysisMode = "EN1" Then
                engModulus = CalculateEn1Modulus(layerBelow.engModulus)
            Else
                '-- any other mode, don't care about this.
            End If
        End Sub

        Protected Overridable Function CalculateEn1Modulus(ByVal InputEngModulus As Double) As Double
            ' The base version returns the input, so a plain EN1 layer copies the eng modulus of
            ' the layer below.
            Return InputEngModulus 'none reference layers, dont do anything
        End Function

        Public Property LayerResultPseudoThickness() As Double Implements ILayer.LayerResultPseudoThickness
            Get
                ' This result value and the others below it are plain backing values, read and
                ' written directly with no change detection, no event and no dirty flag.
                Return LayerResultPseudothicknessValue
            End Get
            Set(ByVal value As Double)
                LayerResultPseudothicknessValue = value
            End Set
        End Property
        Public Property uLayerResultPseudoThickness() As Double Implements ILayer.uLayerResultPseudoThickness
            Get
                Return uLayerResultPseudothicknessValue
            End Get
            Set(ByVal value As Double)
                uLayerResultPseudothicknessValue = value
            End Set
        End Property
        Public Property engLayerResultPseudoThickness() As Double Implements ILayer.engLayerResultPseudoThickness
            Get
                Return engLayerResultPseudothicknessValue
            End Get
            Set(ByVal value As Double)
                engLayerResultPseudothicknessValue = value
            End Set
        End Property

        ''' <summary>
        ''' This displays in the results view and is the computed CBR
        ''' </summary>
        Public Property LayerResultCBR() As Double Implements ILayer.LayerResultCBR
            Get
                Return LayerResultCBRValue
            End Get
            Set(ByVal value As Double)
                LayerResultCBRValue = value
            End Set
        End Property

        Public Property LayerResultAllowableLoad() As Double Implements ILayer.LayerResultAllowableLoad
            Get
                Return LayerResultAllowableLoadValue
            End Get
            Set(ByVal value As Double)
                LayerResultAllowableLoadValue = value
            End Set
        End Property
        Public Property uLayerResultAllowableLoad() As Double Implements ILayer.uLayerResultAllowableLoad
            Get
                Return uLayerResultAllowableLoadValue
            End Get
            Set(ByVal value As Double)
                uLayerResultAllowableLoadValue = value
            End Set
        End Property
        Public Property engLayerResultAllowableLoad() As Double Implements ILayer.engLayerResultAllowableLoad
            Get
                Return engLayerResultAllowableLoadValue
            End Get
            Set(ByVal value As Double)
                engLayerResultAllowableLoadValue = value
            End Set
        End Property

        Public Property LayerResultAllowablePasses() As Double Implements ILayer.LayerResultAllowablePasses
            Get
                Return LayerResultAllowablePassesValue
            End Get
            Set(ByVal value As Double)
                LayerResultAllowablePassesValue = value
            End Set
        End Property

        Public Property LayerResultFrostAllowablePasses() As Double Implements pcToolsCore.ILayer.LayerResultFrostAllowablePasses
            Get
                Return LayerResultFrostAllowablePassesValue
            End Get
            Set(ByVal value As Double)
                LayerResultFrostAllowablePassesValue = value
            End Set
        End Property

        Public Property LayerResultFrostAllowableLoad() As Double Implements pcToolsCore.ILayer.LayerResultFrostAllowableLoad
            Get
                Return LayerResultFrostAllowableLoadValue
            End Get
            Set(ByVal value As Double)
                LayerResultFrostAllowableLoadValue = value
            End Set
        End Property

        Public Property uLayerResultFrostAllowableLoad() As Double Implements pcToolsCore.ILayer.uLayerResultFrostAllowableLoad
            Get
                Return uLayerResultFrostAllowableLoadValue
            End Get
            Set(ByVal value As Double)
                uLayerResultFrostAllowableLoadValue = value
            End Set
        End Property

        Public Property engLayerResultFrostAllowableLoad() As Double Implements pcToolsCore.ILayer.engLayerResultFrostAllowableLoad
            Get
                Return engLayerResultFrostAllowableLoadValue
            End Get
            Set(ByVal value As Double)
                engLayerResultFrostAllowableLoadValue = value
            End Set
        End Property

        Public Property LayerResultMinimumThickness() As Double Implements ILayer.LayerResultMinimumThickness
            Get
                Return LayerResultMinimumThicknessValue
            End Get
            Set(ByVal value As Double)
                LayerResultMinimumThicknessValue = value
            End Set
        End Property
        Public Property uLayerResultMinimumThickness() As Double Implements ILayer.uLayerResultMinimumThickness
            Get
                Return uLayerResultMinimumThicknessValue
            End Get
            Set(ByVal value As Double)
                uLayerResultMinimumThicknessValue = value
            End Set
        End Property
        Public Property engLayerResultMinimumThickness() As Double Implements ILayer.engLayerResultMinimumThickness
            Get
                Return engLayerResultMinimumThicknessValue
            End Get
            Set(ByVal value As Double)
                engLayerResultMinimumThicknessValue = value
            End Set
        End Property
        Public Property LayerResultEquivalencyFactor() As Double Implements ILayer.LayerResultEquivalencyFactor
            Get
                Return LayerResultEquivalencyFactorValue
            End Get
            Set(ByVal value As Double)
                LayerResultEquivalencyFactorValue = value
            End Set
        End Property

        Public Property LayerResultExtraBase() As Double Implements ILayer.LayerResultExtraBase
            Get
                Return LayerResultExtraBaseValue
            End Get
            Set(ByVal value As Double)
                LayerResultExtraBaseValue = value
            End Set
        End Property
        Public Property uLayerResultExtraBase() As Double Implements ILayer.uLayerResultExtraBase
            Get
                Return uLayerResultExtraBaseValue
            End Get
            Set(ByVal value As Double)
                uLayerResultExtraBaseValue = value
            End Set
        End Property
        Public Property engLayerResultExtraBase() As Double Implements ILayer.engLayerResultExtraBase
            Get
                Return engLayerResultExtraBaseValue
            End Get
            Set(ByVal value As Double)
                engLayerResultExtraBaseValue = value
            End Set
        End Property
        Public Property LayerResultExtraAsphalt() As Double Implements ILayer.LayerResultExtraAsphalt
            Get
                Return LayerResultExtraAsphaltValue
            End Get
            Set(ByVal value As Double)
                LayerResultExtraAsphaltValue = value
            End Set
        End Property
        Public Property uLayerResultExtraAsphalt() As Double Implements ILayer.uLayerResultExtraAsphalt
            Get
                Return uLayerResultExtraAsphaltValue
            End Get
            Set(ByVal value As Double)
                uLayerResultExtraAsphaltValue = value
            End Set
        End Property
        Public Property engLayerResultExtraAsphalt() As Double Implements ILayer.engLayerResultExtraAsphalt
            Get
                Return engLayerResultExtraAsphaltValue
            End Get
            Set(ByVal value As Double)
                engLayerResultExtraAsphaltValue = value
            End Set
        End Property

        Public Property LayerPositionInCategory() As Integer Implements ILayer.LayerPositionInCategory
            Get
                ' Stored in the "LayerNumber" field. The UID_LayerType setter writes 99 or -1
                ' here, and RelativeLayerNumber adds this value to the category number.
                Return IntegerValue("LayerNumber")
            End Get
            Set(ByVal value As Integer)
                ' Exact integer comparison with no event name; only the dirty flag records the
                ' change.
                UpdateIntegerPropertyIfChanged(AddressOf IntegerValueGetDelegateWithName, AddressOf IntegerValueSetDelegateWithName, "LayerNumber", value)

            End Set
        End Property

        ''' <summary>
        ''' returns an approximately 5-digit number,
        ''' that represents the layer's vertical position
        ''' in CompAnalysis, considering the position weighting system
        ''' </summary>
        Public ReadOnly Property RelativeLayerNumber() As Integer Implements pcToolsCore.ILayer.RelativeLayerNumber
            Get
                If LayerType Is Nothing OrElse LayerType.Category Is Nothing Then
                    ' With no type or category the base is 10000, so the layer still gets a
                    ' number. Example: a category number of 20000 and position 2 give 20002.
                    Return 10000 + LayerPositionInCategory
                Else
                    Return LayerType.Category.CategoryNumber + LayerPositionInCategory
                End If
            End Get
        End Property

        ''' <summary>
        ''' used in sect 61, determines if frost resistance method can be applied
        ''' </summary>
        Protected Overridable ReadOnly Property IsFrostSusceptible() As Boolean Implements pcToolsCore.ILayer.IsFrostSusceptible
            Get
                ' In VB, Nothing compares equal to "", so a missing frost code counts as not
                ' susceptible. Plain And evaluates both tests, and any other non-empty code counts
                ' as susceptible.
                Return UID_FrostCode <> "" And UID_FrostCode <> "0-NFS"
            End Get
        End Property

        ''' <summary>
        ''' Returns true if any kind of nonCohesive Soil with the exception of
        ''' DGA (16, StaticLibraryTypes.MaterialTypes.TypeIDs.DGA)
        ''' Select Case LayerType.ID
        '''  Case 21, 26
        '''      Select case MaterialType.ID
        '''         Case 14, 15
        '''             return false
        '''         End Select
        '''  End Select
        ''' return true
        ''' </summary>
        Protected Overridable ReadOnly Property IsNonCohesiveSoil() As Boolean Implements ILayer.IsNonCohesiveSoil
            Get
                ' Only cohesive cut or fill in a natural, modified or compacted subgrade layer
                ' returns False. Every other combination, including all other layer types, returns
                ' True.
                Select Case LayerTypeID
                    Case LayerTypes.TypeIDs.SUBG, LayerTypes.TypeIDs.MSUBG, LayerTypes.TypeIDs.CSUBG
                        Select Case MaterialTypeID
                            Case StaticLibraryTypes.MaterialTypes.TypeIDs.COHCUT, StaticLibraryTypes.MaterialTypes.TypeIDs.COHFILL
                                Return False
                            Case Else
                        End Select
                    Case Else
                End Select
                Return True
            End Get
        End Property

    End Class

End Namespace
