' Maps two kinds of record, back-calculation layers and seasonal values, onto typed properties,
' each with a collection class that binds the records to an owner. Each collection constructor
' passes the base class a name plus the identifier field and owner-link field that its member
' class also reads and writes, so those strings must stay in step. Member properties keep no
' fields of their own: they read and write through the base accessors BooleanValue, IntegerValue,
' StringValue and DoubleValue, or the base ModulusValue family. SeasonalValue also offers
' unit-converted views of stored values and rewrites its season link after a copy, then saves.
Option Explicit On
Option Compare Binary
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports pcToolsCore
Imports pcToolsCore.UnitConversion.Identifiers
Imports pcToolsCore.UnitConversion
Namespace ORMappingLight
    ''' <summary>
    ''' Collection of LEEPBackCalculationLayer members, exposed through
    ''' IAmALEEP_BackCalculationLayer and owned by an IAmALEEP_NDT.
    ''' </summary>
    Public Class LEEPBackCalculationLayers
        Inherits ObjectCollectionWithOWner(Of LEEPBackCalculationLayer, IAmALEEP_BackCalculationLayer, IAmALEEP_NDT)


        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
            ' "UID_LEEPBackCalculationLayer" and "UID_LEEPNDT" are the same field names the
            ' member's identifier and owner-link properties use, so renaming a field on one side
            ' without the other breaks the binding.
            MyBase.New(Owner, DataAdapter, "LEEP_BackCalculationLayer", "UID_LEEPBackCalculationLayer", "", "UID_LEEPNDT", "", "")

        End Sub
    End Class

    ''' <summary>
    ''' Each property forwards to a base accessor; the class itself holds no state beyond what the
    ''' base stores.
    ''' </summary>
    Public Class LEEPBackCalculationLayer
        Inherits CollectionMemberPCASE(Of IAmALEEP_NDT)
        Implements IAmALEEP_BackCalculationLayer

        ''' <summary>
        ''' In every accessor call the first argument names the stored field and the second matches
        ''' the property name, as Bond further down shows by storing under a different field. Here
        ''' both are the same, so the property reads and writes a field of its own name.
        ''' </summary>
        Public Property LayerModulusHitUpperLimit As Boolean Implements IAmALEEP_BackCalculationLayer.LayerModulusHitUpperLimit
            Get
                Return Me.BooleanValue("LayerModulusHitUpperLimit", "LayerModulusHitUpperLimit")
            End Get
            Set(value As Boolean)
                Me.BooleanValue("LayerModulusHitUpperLimit", "LayerModulusHitUpperLimit") = value
            End Set
        End Property

        Public Property LayerModulusHitLowerLimit As Boolean Implements IAmALEEP_BackCalculationLayer.LayerModulusHitLowerLimit
            Get
                Return Me.BooleanValue("LayerModulusHitLowerLimit", "LayerModulusHitLowerLimit")
            End Get
            Set(value As Boolean)
                Me.BooleanValue("LayerModulusHitLowerLimit", "LayerModulusHitLowerLimit") = value
            End Set
        End Property

        ''' <summary>
        ''' engModulus, Modulus and uModulus go through the base ModulusValue members rather than a
        ''' named field accessor, so the field they touch is chosen in the base class.
        ''' </summary>
        Public Property engModulus As Double Implements IAmALEEP_BackCalculationLayer.engModulus
            Get
                Return MyBase.engModulusValue
            End Get
            Set(value As Double)
                MyBase.engModulusValue = value
            End Set
        End Property

        Public Property Final As Boolean Implements IAmALEEP_BackCalculationLayer.Final
            Get
                Return Me.BooleanValue("Final", "Final")
            End Get
            Set(value As Boolean)
                Me.BooleanValue("Final", "Final") = value
            End Set
        End Property

        ''' <summary>
        ''' HitLimit is stored as its own flag; nothing here derives it from the upper and lower
        ''' limit flags, so callers must set it themselves.
        ''' </summary>
        Public Property HitLimit As Boolean Implements IAmALEEP_BackCalculationLayer.HitLimit
            Get
                Return Me.BooleanValue("HitLimit", "HitLimit")
            End Get
            Set(value As Boolean)
                Me.BooleanValue("HitLimit", "HitLimit") = value
            End Set
        End Property

        ''' <summary>
        ''' Stored through IntegerValue, so it stays a whole number, unlike the Double modulus
        ''' values.
        ''' </summary>
        Public Property Iteration As Integer Implements IAmALEEP_BackCalculationLayer.Iteration
            Get
                Return Me.IntegerValue("Iteration", "Iteration")
            End Get
            Set(value As Integer)
                Me.IntegerValue("Iteration", "Iteration") = value
            End Set
        End Property

        Public Property LayerName As String Implements IAmALEEP_BackCalculationLayer.LayerName
            Get
                Return Me.StringValue("LayerName", "LayerName")
            End Get
            Set(value As String)
                Me.StringValue("LayerName", "LayerName") = value
            End Set
        End Property

        Public Property LayerNumber As Integer Implements IAmALEEP_BackCalculationLayer.LayerNumber
            Get
                Return Me.IntegerValue("LayerNumber", "LayerNumber")
            End Get
            Set(value As Integer)
                Me.IntegerValue("LayerNumber", "LayerNumber") = value
            End Set
        End Property

        Public Property Modulus As Double Implements IAmALEEP_BackCalculationLayer.Modulus
            Get
                Return MyBase.ModulusValue
            End Get
            Set(value As Double)
                MyBase.ModulusValue = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the owner link that the collection constructor names as its owner-link field.
        ''' </summary>
        Public Property UID_LEEPNDT As String Implements IAmALEEP_BackCalculationLayer.UID_LEEPNDT
            Get
                Return Me.StringValue("UID_LEEPNDT", "UID_LEEPNDT")
            End Get
            Set(value As String)
                Me.StringValue("UID_LEEPNDT", "UID_LEEPNDT") = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the record identifier that the collection constructor names as its key field.
        ''' </summary>
        Public Property UID_LEEPBackCalculationLayer As String Implements IAmALEEP_BackCalculationLayer.UID_LEEPBackCalculationLayer
            Get
                Return Me.StringValue("UID_LEEPBackCalculationLayer", "UID_LEEPBackCalculationLayer")
            End Get
            Set(value As String)
                Me.StringValue("UID_LEEPBackCalculationLayer", "UID_LEEPBackCalculationLayer") = value
            End Set
        End Property

        Public Property uModulus As Double Implements IAmALEEP_BackCalculationLayer.uModulus
            Get
                Return MyBase.uModulusValue
            End Get
            Set(value As Double)
                MyBase.uModulusValue = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Collection of SeasonalValue members owned by an IDesignLayer and linked to it through
    ''' UID_SEASNVLYRUniqueID.
    ''' </summary>
    Public Class SeasonalValues
        Inherits ObjectCollectionWithOWner(Of SeasonalValue, ISeasonalValue, IDesignLayer)


        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
            ' The key and owner-link names here must match the field names used by SeasonalValue's
            ' UID properties.
            MyBase.New(Owner, DataAdapter, "SeasonalValues", "UID_SEASNVUniqueID", "", "UID_SEASNVLYRUniqueID", "", "")

        End Sub
    End Class

    ''' <summary>
    ''' The base is typed on ISeason while the collection's owner is an IDesignLayer, so a member
    ''' carries both a layer link and a season link.
    ''' </summary>
    Public Class SeasonalValue
        Inherits CollectionMemberPCASE(Of ISeason)
        Implements ISeasonalValue

        Public Property UID_SEASNVUniqueID As String Implements ISeasonalValue.UID_SEASNVUniqueID
            Get
                Return Me.StringValue("UID_SEASNVUniqueID", "UID_SEASNVUniqueID")
            End Get
            Set(value As String)
                Me.StringValue("UID_SEASNVUniqueID", "UID_SEASNVUniqueID") = value
            End Set
        End Property

        ''' <summary>
        ''' Season link; ApplyUIDMappingsAfterCopy rewrites it when a copy is made.
        ''' </summary>
        Public Property UID_SEASNVSEANSUniqueID As String Implements ISeasonalValue.UID_SEASNVSEANSUniqueID
            Get
                Return Me.StringValue("UID_SEASNVSEANSUniqueID", "UID_SEASNVSEANSUniqueID")
            End Get
            Set(value As String)
                Me.StringValue("UID_SEASNVSEANSUniqueID", "UID_SEASNVSEANSUniqueID") = value
            End Set
        End Property

        ''' <summary>
        ''' Overloads because the base class already declares a member with this name; this one uses
        ''' the named field accessor.
        ''' </summary>
        Public Overloads Property UID_SEASNVLYRUniqueID As String Implements ISeasonalValue.UID_SEASNVLYRUniqueID
            Get
                Return Me.StringValue("UID_SEASNVLYRUniqueID", "UID_SEASNVLYRUniqueID")
            End Get
            Set(value As String)
                Me.StringValue("UID_SEASNVLYRUniqueID", "UID_SEASNVLYRUniqueID") = value
            End Set
        End Property

        ''' <summary>
        ''' EffectiveK, engEffectiveK and uEffectiveK all pass "EffectiveK" as the stored field, so
        ''' they are three views of one value and writing any of them changes what the others
        ''' return.
        ''' </summary>
        Public Property EffectiveK As Double Implements ISeasonalValue.EffectiveK
            Get
                Return Me.DoubleValue("EffectiveK", "EffectiveK")
            End Get
            Set(value As Double)
                Me.DoubleValue("EffectiveK", "EffectiveK") = value
            End Set
        End Property

        Public Property engEffectiveK As Double Implements ISeasonalValue.engEffectiveK
            Get
                ' The conversion helper receives the stored field name and the property name and
                ' does the unit work, so no scaling appears in this class.
                Return Me.engPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK", "engEffectiveK")
            End Get
            Set(value As Double)
                Me.engPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK", "engEffectiveK") = value
            End Set
        End Property

        Public Property uEffectiveK As Double Implements ISeasonalValue.uEffectiveK
            Get
                Return Me.uPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK", "uEffectiveK")
            End Get
            Set(value As Double)
                Me.uPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK", "uEffectiveK") = value
            End Set
        End Property

        ''' <summary>
        ''' KValue, uKValue and engKValue all address the one stored "KValue" field, the same way as
        ''' the EffectiveK group.
        ''' </summary>
        Public Property KValue As Double Implements ISeasonalValue.KValue
            Get
                Return Me.DoubleValue("KValue", "KValue")
            End Get
            Set(value As Double)
                Me.DoubleValue("KValue", "KValue") = value
            End Set
        End Property

        Public Property uKValue As Double Implements ISeasonalValue.uKValue
            Get
                Return Me.uPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue", "uKValue")
            End Get
            Set(value As Double)
                Me.uPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue", "uKValue") = value
            End Set
        End Property

        Public Property engKValue As Double Implements ISeasonalValue.engKValue
            Get
                Return Me.engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue", "engKValue")
            End Get
            Set(value As Double)
                Me.engPoundsPerCubicInch2KiloPascalsPerMillimeter("KValue", "engKValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Overloads a base member of the same name and forwards to the base ModulusValue, like the
        ''' modulus properties on the layer class.
        ''' </summary>
        Public Overloads Property Modulus As Double Implements ISeasonalValue.Modulus
            Get
                Return MyBase.ModulusValue
            End Get
            Set(value As Double)
                MyBase.ModulusValue = value
            End Set
        End Property

        Public Overloads Property engModulus As Double Implements ISeasonalValue.engModulus
            Get
                Return MyBase.engModulusValue
            End Get
            Set(value As Double)
                MyBase.engModulusValue = value
            End Set
        End Property

        Public Overloads Property uModulus As Double Implements ISeasonalValue.uModulus
            Get
                Return MyBase.uModulusValue
            End Get
            Set(value As Double)
                MyBase.uModulusValue = value
            End Set
        End Property

        ''' <summary>
        ''' A raw DoubleValue field with no converted companion properties.
        ''' </summary>
        Public Property CBR As Double Implements ISeasonalValue.CBR
            Get
                Return Me.DoubleValue("CBR", "CBR")
            End Get
            Set(value As Double)
                Me.DoubleValue("CBR", "CBR") = value
            End Set
        End Property

        Public Property PoissonsRatio As Double Implements ISeasonalValue.PoissonsRatio
            Get
                Return Me.DoubleValue("PoissonsRatio", "PoissonsRatio")
            End Get
            Set(value As Double)
                Me.DoubleValue("PoissonsRatio", "PoissonsRatio") = value
            End Set
        End Property

        ''' <summary>
        ''' Stored under the field "Slip_Double", not "Bond", so the first argument must keep that
        ''' name or existing data will no longer be found.
        ''' </summary>
        Public Property Bond As Double Implements ISeasonalValue.Bond
            Get
                Return Me.DoubleValue("Slip_Double", "Bond")
            End Get
            Set(value As Double)
                Me.DoubleValue("Slip_Double", "Bond") = value
            End Set
        End Property

        ''' <summary>
        ''' After a copy, swaps the season link from an old identifier to its new one. An empty link
        ''' is skipped, and a link missing from SeasonUIDMapping is left as it is. For example, a
        ''' link of "S1" with the mapping {"S1" -&gt; "S9"} becomes "S9". SeasonUIDMapping must be
        ''' non-null whenever the link is non-empty, or ContainsKey throws.
        ''' </summary>
        Protected Sub ApplyUIDMappingsAfterCopy(FDRUIDMapping As IDictionary(Of String, String), TrafficPatternUIDMapping As IDictionary(Of String, String), SeasonSetUIDMapping As IDictionary(Of String, String), SeasonUIDMapping As IDictionary(Of String, String)) Implements ISeasonalValue.ApplyUIDMappingsAfterCopy
            ' Skipping the empty link keeps records with no season unset instead of looking up an
            ' empty key.
            If UID_SEASNVSEANSUniqueID <> "" Then
                If SeasonUIDMapping.ContainsKey(UID_SEASNVSEANSUniqueID) Then
                    UID_SEASNVSEANSUniqueID = SeasonUIDMapping(UID_SEASNVSEANSUniqueID)
                End If
            End If
            ' Runs on every call, even when the link was not changed.
            Me.SaveChanges()
        End Sub

    End Class

End Namespace
