' Holds one pavement design and persists it through the ORMappingLight evaluation base, which
' reads and writes named columns through StringValue, DoubleValue and similar helpers. Most
' measured values come in three forms: a stored metric value, an eng form converted to inches or
' feet, and a u form that chooses between them by DataAdapter.IsEnglishUnitsUser and rounds for
' display. Nearly every input setter then calls MarkDesignLayersetsDirty, which flags each layer
' set and saves, so a change to a design input makes its layer sets calculate again. Layer sets
' live in a lazily built DesignLayerSets collection; AddLayerModel fills a new one with defaults.
' Copying runs CopyPropertiesFromSource first, then ApplyUIDMappingsAfterCopy to point the copy at
' remapped records.
Option Strict On
Imports SMS04
Imports SMS04AddIn
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes.pcStaticLibrary

Namespace pc07.DS
Public Class Design
    Inherits ORMappingLight.Evaluation(Of IHaveDesigns)
    Implements IDesign
    ''' <summary>
    ''' Cached child collection; it is built on first use by LayersetsCollection and set back to
    ''' Nothing by RefreshLayerSets.
    ''' </summary>
    Private mDesignLayersets As DesignLayerSets = Nothing

    ''' <summary>
    ''' Runs when a new design is created. Each assignment below that goes through a marking setter
    ''' also saves once, so this routine saves several times.
    ''' </summary>
    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        ' Base defaults come first so the values below are not overwritten by them.
        MyBase.InitializeCreateNewItemDefaultProperties()
        Name = "New Design"

        ' Links the design to the owner's new FDR record. FDR is used just below, after this
        ' assignment.
        UID_EvaluationFDR = Owner.FDRNew.UniqueID
        FDR.SYS_FDRUseCategory = IFeatureDataRecord.PavementUseCategories.UNKNOWN

        ' With no drainage data on the owner, the storm index keeps whatever the base defaults
        ' left.
        If Not Owner.Drainage Is Nothing Then
            ' The owner's value goes into the eng property, so it is read as inches and stored in
            ' millimetres; a value of 2 is stored as 50.8.
            Me.engDesignStormIndex = Owner.Drainage.engDaily2Year  ' default to a 2 year design storm.
        End If
        PercentSlopeOfDrainagePath = Climate.Drainage.DefaultSlopeOfDrainagePath
        InfiltrationCoefficient = Climate.Drainage.DefaultInfiltrationCoefficient
        EnableDrainagePathCalculations = 1
        ' The standard wander width depends on the use category, and this call runs after that
        ' category was set to UNKNOWN above.
        UpdateWanderWidth(StaticLibraryTypes.pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.ToString)

        PermeabilityOfDrainageMaterial = 0
    End Sub

    ''' <summary>
    ''' CType throws InvalidCastException if FDR does not implement IHaveTrafficArea.
    ''' </summary>
    Public ReadOnly Property TrafficAreaName() As String Implements IHaveDesignPropertyNames.TrafficAreaName
        Get
            Return CType(FDR, IHaveTrafficArea).TrafficArea.Name
        End Get
    End Property

    ''' <summary>
    ''' The enum member name as text; AddLayerModel compares this text with "Airfield" to choose a
    ''' compaction class.
    ''' </summary>
    Public ReadOnly Property DesignTypeName() As String Implements IHaveDesignPropertyNames.DesignTypeName
        Get
            Return FDR.SYS_FDRUseCategory.ToString
        End Get
    End Property



    Protected Overrides ReadOnly Property EvaluationFilterName() As String
        Get
            Return Evaluation_Test_Types.Design.ToString
        End Get
    End Property

    ''' <summary>
    ''' Taken from the owner each time it is read, so every design under one owner gives the same
    ''' answer.
    ''' </summary>
    Public ReadOnly Property EvidenceOfFrost() As Boolean Implements IDesign.EvidenceOfFrost
        Get
            Return Owner.EvidenceOfFrost
        End Get
    End Property

    Public ReadOnly Property AccountForDrainage As Boolean Implements IDesign.AccountForDrainage
        Get
            Return Owner.AccountForDrainage
        End Get
    End Property

    ''' <summary>
    ''' The argument is looked up as a key in the owner's traffic pattern collection.
    ''' </summary>
    Public Function TrafficPatternForLayerSet(ByVal UID As String) As ITrafficPattern Implements IDesign.TrafficPatternForLayerSet
        Return Owner.Traffic.PatternsCollection.Item(UID)
    End Function

    Public Overloads Sub UpdateWanderWidth(ByVal UID_TrafficArea As String) Implements IDesign.UpdateWanderWidth
        ' Passes Me as an IDesign, so the private overload reads and writes only through the
        ' interface.
        UpdateWanderWidth(Me, UID_TrafficArea)
    End Sub

    ''' <summary>
    ''' Looks up a standard width from the use category number and the traffic area number. The
    ''' result is given in inches, since it is assigned to engWanderWidth, which stores millimetres
    ''' and marks the layer sets dirty.
    ''' </summary>
    Private Overloads Sub UpdateWanderWidth(ByVal Design As IDesign, ByVal UID_TrafficArea As String)
        Dim PavementUseCategoryID As Integer = CInt(Design.FDR.SYS_FDRUseCategory)
        Dim TrafficAreaID As Integer = WelleRia.PCASE.Enumerations.GetTrafficAreaEnumeration(UID_TrafficArea)

        Design.engWanderWidth = WelleRia.Fortran.Flexible.GetStandardWanderWidth(PavementUseCategoryID, TrafficAreaID)
    End Sub

    ''' <summary>
    ''' Empties the layer set collection and saves right away, so the removal is persisted without a
    ''' separate call.
    ''' </summary>
    Protected Overrides Sub ClearLayersets()
        LayersetsCollection.Clear()
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Sets SYS_Dirty on every layer set and then saves. Almost every design input setter calls
    ''' this, so any change makes all layer sets out of date at once.
    ''' </summary>
    Protected Overrides Sub MarkDesignLayersetsDirty()
        Dim E As IEnumerator(Of IDesignLayerset) = Nothing
        ' The enumerator is walked by hand so the Finally block always disposes it, even if
        ' setting a flag throws.
        Try
            E = Layersets.GetEnumerator

            Do While E.MoveNext
                E.Current.SYS_Dirty = True
            Loop
        Finally
            If Not E Is Nothing Then
                E.Dispose()
            End If
        End Try

        ' Runs even when there are no layer sets, so a design with an empty collection still
        ' saves.
        SaveChanges()
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function

#Region " Properties "

    ''' <summary>
    ''' Reads the UID_Evaluation column. This suggests the first argument of these base helpers
    ''' names the stored column and the second names the property.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueID() As String
        Get
            Return MyBase.StringValue("UID_Evaluation", "UniqueID")
        End Get
    End Property

    ''' <summary>
    ''' Changing the design type changes what the layer sets compute, so they are flagged.
    ''' </summary>
    Public Property SYS_AirfieldDesignType() As String Implements IDesign.SYS_AirfieldDesignType
        Get
            Return MyBase.StringValue("SYS_AirfieldDesignType", "SYS_AirfieldDesignType")
        End Get
        Set(ByVal Value As String)
            MyBase.StringValue("SYS_AirfieldDesignType", "SYS_AirfieldDesignType") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    Public Property UID_DSGNSSVUniqueID() As String Implements IDesign.UID_DSGNSSVUniqueID
        Get
            Return MyBase.StringValue("UID_DSGNSSVUniqueID", "UID_DSGNSSVUniqueID")
        End Get
        Set(ByVal Value As String)
            MyBase.StringValue("UID_DSGNSSVUniqueID", "UID_DSGNSSVUniqueID") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    ''' <summary>
    ''' Friend and read-only; nothing in this class assigns it.
    ''' </summary>
    Friend ReadOnly Property UID_SEASNSETUniqueID() As String
        Get
            Return MyBase.StringValue("UID_SEASNSETUniqueID", "UID_SEASNSETUniqueID")
        End Get
    End Property

    Public Property UID_DesignOverlayType() As String Implements IDesign.UID_DesignOverlayType
        Get
            Return MyBase.StringValue("UID_DesignOverlayType", "UID_DesignOverlayType")
        End Get
        Set(ByVal Value As String)
            MyBase.StringValue("UID_DesignOverlayType", "UID_DesignOverlayType") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    Public Property Name() As String Implements IDesign.Name
        Get
            Return MyBase.StringValue("Name", "Name")
        End Get
        Set(ByVal Value As String)
            ' Right keeps the last 50 characters, so a 60-character name loses its first 10. The
            ' Name setter does not mark layer sets dirty.
            MyBase.StringValue("Name", "Name") = Microsoft.VisualBasic.Right(Value, 50)
        End Set
    End Property

    Public Property Information() As String Implements IDesign.Information
        Get
            Return MyBase.StringValue("Information", "Information")
        End Get
        Set(ByVal Value As String)
            MyBase.StringValue("Information", "Information") = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored value with no dirty marking; the same holds for the other effective k setters below.
    ''' </summary>
    Public Property EffectiveK() As Double Implements IDesign.EffectiveK
        Get
            Return MyBase.DoubleValue("EffectiveK", "EffectiveK")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("EffectiveK", "EffectiveK") = Value
        End Set
    End Property
    ''' <summary>
    ''' English form of the same EffectiveK column, converted by a base helper.
    ''' </summary>
    Public Property engEffectiveK() As Double Implements IDesign.engEffectiveK
        Get
            Return MyBase.engPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK", "engEffectiveK")
        End Get
        Set(ByVal Value As Double)
            MyBase.engPoundsPerCubicInch2KiloPascalsPerMillimeter("EffectiveK", "engEffectiveK") = Value
        End Set
    End Property
    ''' <summary>
    ''' English users see a whole number and metric users see two decimals. Set writes the form that
    ''' matches the user's unit choice.
    ''' </summary>
    Public Property uEffectiveK() As Double Implements IDesign.uEffectiveK
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engEffectiveK, 0)
            Else
                Return Math.Round(EffectiveK, 2)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engEffectiveK = Value
            Else
                EffectiveK = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Frost version of effective k. It follows the same stored, eng and u pattern as EffectiveK.
    ''' </summary>
    Public Property FrostEffectiveK() As Double Implements IDesign.FrostEffectiveK
        Get
            Return MyBase.DoubleValue("FrostEffectiveK", "FrostEffectiveK")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("FrostEffectiveK", "FrostEffectiveK") = Value
        End Set
    End Property
    Public Property engFrostEffectiveK() As Double Implements IDesign.engFrostEffectiveK
        Get
            Return MyBase.engPoundsPerCubicInch2KiloPascalsPerMillimeter("FrostEffectiveK", "engFrostEffectiveK")
        End Get
        Set(ByVal Value As Double)
            MyBase.engPoundsPerCubicInch2KiloPascalsPerMillimeter("FrostEffectiveK", "engFrostEffectiveK") = Value
        End Set
    End Property
    ''' <summary>
    ''' English values are rounded to 0 decimals and metric values to 2 decimals.
    ''' </summary>
    Public Property uFrostEffectiveK() As Double Implements IDesign.uFrostEffectiveK
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engFrostEffectiveK, 0)
            Else
                Return Math.Round(FrostEffectiveK, 2)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engFrostEffectiveK = Value
            Else
                FrostEffectiveK = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reduced subgrade version of effective k. It follows the same stored, eng and u pattern as
    ''' EffectiveK.
    ''' </summary>
    Public Property ReducedSubgradeEffectiveK() As Double Implements IDesign.ReducedSubgradeEffectiveK
        Get
            Return MyBase.DoubleValue("ReducedSubgradeEffectiveK", "ReducedSubgradeEffectiveK")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("ReducedSubgradeEffectiveK", "ReducedSubgradeEffectiveK") = Value
        End Set
    End Property
    Public Property engReducedSubgradeEffectiveK() As Double Implements IDesign.engReducedSubgradeEffectiveK
        Get
            Return MyBase.engPoundsPerCubicInch2KiloPascalsPerMillimeter("ReducedSubgradeEffectiveK", "engReducedSubgradeEffectiveK")
        End Get
        Set(ByVal Value As Double)
            MyBase.engPoundsPerCubicInch2KiloPascalsPerMillimeter("ReducedSubgradeEffectiveK", "engReducedSubgradeEffectiveK") = Value
        End Set
    End Property
    ''' <summary>
    ''' English values are rounded to 0 decimals and metric values to 2 decimals.
    ''' </summary>
    Public Property uReducedSubgradeEffectiveK() As Double Implements IDesign.uReducedSubgradeEffectiveK
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engReducedSubgradeEffectiveK, 0)
            Else
                Return Math.Round(ReducedSubgradeEffectiveK, 2)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engReducedSubgradeEffectiveK = Value
            Else
                ReducedSubgradeEffectiveK = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored in millimetres, because engDesignStormIndex converts it from millimetres to inches.
    ''' </summary>
    Public Property DesignStormIndex() As Double Implements IDesign.DesignStormIndex
        Get
            Return MyBase.DoubleValue("DesignStormIndex", "DesignStormIndex")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("DesignStormIndex", "DesignStormIndex") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' Goes through the DesignStormIndex setter, so writing inches here also marks the layer sets
    ''' dirty.
    ''' </summary>
    Public Property engDesignStormIndex() As Double Implements IDesign.engDesignStormIndex
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, DesignStormIndex)
        End Get
        Set(ByVal Value As Double)
            DesignStormIndex = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, Value)
        End Set
    End Property
    ''' <summary>
    ''' Rounding here runs the other way from effective k: 2 decimals for inches and 0 for
    ''' millimetres. A stored 50.8 shows as 2.00 in inches or 51 in millimetres.
    ''' </summary>
    Public Property uDesignStormIndex() As Double Implements IDesign.uDesignStormIndex
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engDesignStormIndex, 2)
            Else
                Return Math.Round(DesignStormIndex, 0)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engDesignStormIndex = Value
            Else
                DesignStormIndex = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The lower bound is 1 mm. For English users it is shown as that length in inches, about
    ''' 0.0394.
    ''' </summary>
    Public ReadOnly Property uDesignStormIndexMinimum() As Double Implements IDesign.uDesignStormIndexMinimum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return ORMapping.Units.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, 1)
            Else
                Return 1
            End If
        End Get
    End Property
    ''' <summary>
    ''' The upper bound is 3000 mm, shown to English users as about 118.11 inches. The local
    ''' variable name is used only for this conversion.
    ''' </summary>
    Public ReadOnly Property uDesignStormIndexMaximum() As Double Implements IDesign.uDesignStormIndexMaximum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Dim MaximumCoverSoilPercentM As Double = 3000
                Return ORMapping.Units.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, MaximumCoverSoilPercentM)
            Else
                Return 3000
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored value, which the Minimum and Maximum bounds below treat as metres for metric users.
    ''' </summary>
    Public Property LengthOfDrainagePath() As Double Implements IDesign.LengthOfDrainagePath
        Get
            Return MyBase.DoubleValue("LengthOfDrainagePath", "LengthOfDrainagePath")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("LengthOfDrainagePath", "LengthOfDrainagePath") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' Writes through a base length helper and not through the LengthOfDrainagePath setter above.
    ''' </summary>
    Public Property engLengthOfDrainagePath() As Double Implements IDesign.engLengthOfDrainagePath
        Get
            Return MyBase.engLength("LengthOfDrainagePath")
        End Get
        Set(ByVal Value As Double)
            MyBase.engLength("LengthOfDrainagePath") = Value
        End Set
    End Property
    ''' <summary>
    ''' Display form; conversion and rounding are left to the base uLength helper.
    ''' </summary>
    Public Property uLengthOfDrainagePath() As Double Implements IDesign.uLengthOfDrainagePath
        Get
            Return MyBase.uLength("LengthOfDrainagePath")
        End Get
        Set(ByVal Value As Double)
            MyBase.uLength("LengthOfDrainagePath") = Value
        End Set
    End Property
    ''' <summary>
    ''' The bound is 5 feet for English users and about 1.524 metres for metric users, so both
    ''' describe the same length.
    ''' </summary>
    Public ReadOnly Property uLengthOfDrainagePathMinimum() As Double Implements IDesign.uLengthOfDrainagePathMinimum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return 5
            Else
                Return ORMapping.Units.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 5)
            End If
        End Get
    End Property
    ''' <summary>
    ''' The bound is 1500 feet for English users and 457.2 metres for metric users.
    ''' </summary>
    Public ReadOnly Property uLengthOfDrainagePathMaximum() As Double Implements IDesign.uLengthOfDrainagePathMaximum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return 1500
            Else
                Return ORMapping.Units.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 1500)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored in metres, because engLengthofTransverseSlope converts it from metres to feet.
    ''' </summary>
    Public Property LengthofTransverseSlope() As Double Implements IDesign.LengthofTransverseSlope
        Get
            Return MyBase.DoubleValue("LengthofTransverseSlope", "LengthofTransverseSlope")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("LengthofTransverseSlope", "LengthofTransverseSlope") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' The setter writes the converted metres straight to the column and not through the
    ''' LengthofTransverseSlope setter.
    ''' </summary>
    Public Property engLengthofTransverseSlope() As Double Implements IDesign.engLengthofTransverseSlope
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Meter, pcLengthUnits.Foot, LengthofTransverseSlope)
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("LengthofTransverseSlope", "engLengthofTransverseSlope") = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, Value)
        End Set
    End Property
    ''' <summary>
    ''' English values come back unrounded, while metric values are rounded to 1 decimal.
    ''' </summary>
    Public Property uLengthofTransverseSlope() As Double Implements IDesign.uLengthofTransverseSlope
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return engLengthofTransverseSlope
            Else
                Return Math.Round(LengthofTransverseSlope, 1)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engLengthofTransverseSlope = Value
            Else
                LengthofTransverseSlope = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The bound is 5 feet, or about 1.524 metres for metric users.
    ''' </summary>
    Public ReadOnly Property uLengthOfTransverseSlopeMinimum() As Double Implements IDesign.uLengthOfTransverseSlopeMinimum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return 5
            Else
                Return ORMapping.Units.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 5)
            End If
        End Get
    End Property
    ''' <summary>
    ''' The bound is 1000 feet, or 304.8 metres for metric users.
    ''' </summary>
    Public ReadOnly Property uLengthOfTransverseSlopeMaximum() As Double Implements IDesign.uLengthOfTransverseSlopeMaximum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return 1000
            Else
                Return ORMapping.Units.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 1000)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored in millimetres, because the eng form converts it from millimetres to inches.
    ''' GetDefaultPavementStructure compares it with the layer thicknesses when it builds a new
    ''' layer set.
    ''' </summary>
    Public Property DrainageLayerThickness() As Double Implements IDesign.DrainageLayerThickness
        Get
            Return MyBase.DoubleValue("DrainageLayerThickness", "DrainageLayerThickness")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("DrainageLayerThickness", "DrainageLayerThickness") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public Property engDrainageLayerThickness() As Double Implements IDesign.engDrainageLayerThickness
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, DrainageLayerThickness)
        End Get
        Set(ByVal Value As Double)
            DrainageLayerThickness = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, Value)
        End Set
    End Property
    ''' <summary>
    ''' Shown with 2 decimals in inches and 0 in millimetres. For example, a stored 152.4 shows as
    ''' 6.00 or 152.
    ''' </summary>
    Public Property uDrainageLayerThickness() As Double Implements IDesign.uDrainageLayerThickness
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engDrainageLayerThickness, 2)
            Else
                Return Math.Round(DrainageLayerThickness, 0)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engDrainageLayerThickness = Value
            Else
                DrainageLayerThickness = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' No stored property is declared here for this value; DrainageCalculatedLayerThickness comes
    ''' from the base class. Both directions convert between millimetres and inches.
    ''' </summary>
    Public Property engDrainageCalculatedLayerThickness() As Double Implements IDesign.engDrainageCalculatedLayerThickness
        Get
            Return Main.Measurements().Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, DrainageCalculatedLayerThickness)
        End Get
        Set(ByVal Value As Double)
            DrainageCalculatedLayerThickness = Main.Measurements().Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, Value)
        End Set
    End Property

    ''' <summary>
    ''' Rounds to 2 decimals in inches and to 0 in millimetres, the same as the entered drainage
    ''' thickness.
    ''' </summary>
    Public Property uDrainageCalculatedLayerThickness() As Double Implements IDesign.uDrainageCalculatedLayerThickness
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engDrainageCalculatedLayerThickness, 2)
            Else
                Return Math.Round(DrainageCalculatedLayerThickness, 0)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engDrainageCalculatedLayerThickness = Value
            Else
                DrainageCalculatedLayerThickness = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The design-level floor for drainage layers. GetDefaultPavementStructure raises the minimum
    ''' of each new drainage layer to at least this value.
    ''' </summary>
    Public Property DrainageMinimumThickness() As Double Implements IDesign.DrainageMinimumThickness
        Get
            Return MyBase.DoubleValue("DrainageMinimumThickness", "DrainageMinimumThickness")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("DrainageMinimumThickness", "DrainageMinimumThickness") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' Converts through a base helper rather than the DrainageMinimumThickness setter.
    ''' </summary>
    Public Property engDrainageMinimumThickness() As Double Implements IDesign.engDrainageMinimumThickness
        Get
            Return MyBase.Inch2Millimeter("DrainageMinimumThickness", "engDrainageMinimumThickness")
        End Get
        Set(ByVal Value As Double)
            MyBase.Inch2Millimeter("DrainageMinimumThickness", "engDrainageMinimumThickness") = Value
        End Set
    End Property
    Public Property uDrainageMinimumThickness() As Double Implements IDesign.uDrainageMinimumThickness
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engDrainageMinimumThickness, 2)
            Else
                Return Math.Round(DrainageMinimumThickness, 0)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engDrainageMinimumThickness = Value
            Else
                DrainageMinimumThickness = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored in metres; engLengthOfSlope converts it to feet.
    ''' </summary>
    Public Property LengthOfSlope() As Double Implements IDesign.LengthOfSlope
        Get
            Return MyBase.DoubleValue("LengthOfSlope", "LengthOfSlope")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("LengthOfSlope", "LengthOfSlope") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public Property engLengthOfSlope() As Double Implements IDesign.engLengthOfSlope
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Meter, pcLengthUnits.Foot, LengthOfSlope)
        End Get
        Set(ByVal Value As Double)
            LengthOfSlope = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, Value)
        End Set
    End Property
    ''' <summary>
    ''' English values come back unrounded, while metric values are rounded to 1 decimal.
    ''' </summary>
    Public Property uLengthOfSlope() As Double Implements IDesign.uLengthOfSlope
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return engLengthOfSlope
            Else
                Return Math.Round(LengthOfSlope, 1)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engLengthOfSlope = Value
            Else
                LengthOfSlope = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' InitializeCreateNewItemDefaultProperties sets this to 0 last for a new design.
    ''' </summary>
    Public Property PermeabilityOfDrainageMaterial() As Double Implements IDesign.PermeabilityOfDrainageMaterial
        Get
            Return MyBase.DoubleValue("PermeabilityOfDrainageMaterial", "PermeabilityOfDrainageMaterial")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("PermeabilityOfDrainageMaterial", "PermeabilityOfDrainageMaterial") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' Converted with the length converter's metre-to-foot factor. For example, a stored 30.48
    ''' reads as 100.
    ''' </summary>
    Public Property engPermeabilityOfDrainageMaterial() As Double Implements IDesign.engPermeabilityOfDrainageMaterial
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Meter, pcLengthUnits.Foot, PermeabilityOfDrainageMaterial)
        End Get
        Set(ByVal Value As Double)
            PermeabilityOfDrainageMaterial = Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, Value)
        End Set
    End Property
    ''' <summary>
    ''' English values are rounded to 0 decimals and metric values to 1 decimal.
    ''' </summary>
    Public Property uPermeabilityOfDrainageMaterial() As Double Implements IDesign.uPermeabilityOfDrainageMaterial
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engPermeabilityOfDrainageMaterial, 0)
            Else
                Return Math.Round(PermeabilityOfDrainageMaterial, 1)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engPermeabilityOfDrainageMaterial = Value
            Else
                PermeabilityOfDrainageMaterial = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' 100 for English users. Metric users get 30.48 rounded to 1 decimal, so 30.5.
    ''' </summary>
    Protected ReadOnly Property uPermeabilityOfDrainageMaterialMinimum() As Double Implements IDesign.uPermeabilityOfDrainageMaterialMinimum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return 100
            Else
                Return Math.Round(Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 100), 1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' 7000 for English users and 2133.6 for metric users.
    ''' </summary>
    Protected ReadOnly Property uPermeabilityOfDrainageMaterialMaximum() As Double Implements IDesign.uPermeabilityOfDrainageMaterialMaximum
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return 7000
            Else
                Return Math.Round(Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, 7000), 1)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stored in millimetres. UpdateWanderWidth fills it from a standard table through
    ''' engWanderWidth.
    ''' </summary>
    Public Property WanderWidth() As Double Implements IDesign.WanderWidth
        Get
            Return MyBase.DoubleValue("WanderWidth", "WanderWidth")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("WanderWidth", "WanderWidth") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public Property engWanderWidth() As Double Implements IDesign.engWanderWidth
        Get
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, WanderWidth)
        End Get
        Set(ByVal Value As Double)
            WanderWidth = Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, Value)
        End Set
    End Property
    ''' <summary>
    ''' English values are rounded to 0 decimals and metric values to 1 decimal. For example, 1778
    ''' mm shows as 70 inches.
    ''' </summary>
    Public Property uWanderWidth() As Double Implements IDesign.uWanderWidth
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(engWanderWidth, 0)
            Else
                Return Math.Round(WanderWidth, 1)
            End If
        End Get
        Set(ByVal Value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                engWanderWidth = Value
            Else
                WanderWidth = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept on the FDR record, not on the design row; the setter still flags the layer sets.
    ''' </summary>
    Public Property PCI() As Double Implements IDesign.PCI
        Get
            Return FDR.PCI
        End Get
        Set(ByVal Value As Double)
            FDR.PCI = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' Also kept on FDR, with the same dirty marking as PCI.
    ''' </summary>
    Public Property LoadDistress() As Double Implements IDesign.LoadDistress
        Get
            Return FDR.LoadDistress
        End Get
        Set(ByVal Value As Double)
            FDR.LoadDistress = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    Public Property StructuralConditionIndex() As Double Implements IDesign.StructuralConditionIndex
        Get
            Return MyBase.DoubleValue("StructuralConditionIndex", "StructuralConditionIndex")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("StructuralConditionIndex", "StructuralConditionIndex") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    ''' <summary>
    ''' The flag itself is stored, and changing it also flags every layer set.
    ''' </summary>
    Public Property Recalculate() As Boolean Implements IDesign.Recalculate
        Get
            Return MyBase.BooleanValue("Recalculate", "Recalculate")
        End Get
        Set(ByVal Value As Boolean)
            MyBase.BooleanValue("Recalculate", "Recalculate") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    ''' <summary>
    ''' Stored under the CalcFactRigidOverlayCb column. The setter does not mark anything dirty;
    ''' AddLayerModel passes this value to each new layer set.
    ''' </summary>
    Public Property DefaultRigidOverlayCSubB() As Double Implements IDesign.DefaultRigidOverlayCSubB
        Get
            Return MyBase.DoubleValue("CalcFactRigidOverlayCb", "DefaultRigidOverlayCSubB")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("CalcFactRigidOverlayCb", "DefaultRigidOverlayCSubB") = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored under CalcFactRigidOverlayCr, and passed to new layer sets together with the CSubB
    ''' value.
    ''' </summary>
    Public Property DefaultRigidOverlayCSubR() As Double Implements IDesign.DefaultRigidOverlayCSubR
        Get
            Return MyBase.DoubleValue("CalcFactRigidOverlayCr", "DefaultRigidOverlayCSubR")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("CalcFactRigidOverlayCr", "DefaultRigidOverlayCSubR") = Value
        End Set
    End Property

    Public Property EffectivePorosity() As Double Implements IDesign.EffectivePorosity
        Get
            Return MyBase.DoubleValue("EffectivePorosity", "EffectivePorosity")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("EffectivePorosity", "EffectivePorosity") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    ''' <summary>
    ''' Fixed bounds, the same in both unit systems, because porosity has no unit conversion.
    ''' </summary>
    Public ReadOnly Property EffectivePorosityMinimum() As Double Implements IDesign.EffectivePorosityMinimum
        Get
            Return 0.1
        End Get
    End Property
    Public ReadOnly Property EffectivePorosityMaximum() As Double Implements IDesign.EffectivePorosityMaximum
        Get
            Return 0.5
        End Get
    End Property

    ''' <summary>
    ''' A percentage with a default from Climate.Drainage that is set when the design is created; it
    ''' is valid from 0.1 to 10.
    ''' </summary>
    Public Property PercentSlopeOfDrainagePath() As Double Implements IDesign.PercentSlopeOfDrainagePath
        Get
            Return MyBase.DoubleValue("PercentSlopeOfDrainagePath", "PercentSlopeOfDrainagePath")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("PercentSlopeOfDrainagePath", "PercentSlopeOfDrainagePath") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public ReadOnly Property PercentSlopeOfDrainagePathMinimum() As Double Implements IDesign.PercentSlopeOfDrainagePathMinimum
        Get
            Return 0.1
        End Get
    End Property
    Public ReadOnly Property PercentSlopeOfDrainagePathMaximum() As Double Implements IDesign.PercentSlopeOfDrainagePathMaximum
        Get
            Return 10
        End Get
    End Property

    ''' <summary>
    ''' A coefficient valid from 0.1 to 0.9, with a default from Climate.Drainage.
    ''' </summary>
    Public Property InfiltrationCoefficient() As Double Implements IDesign.InfiltrationCoefficient
        Get
            Return MyBase.DoubleValue("InfiltrationCoefficient", "InfiltrationCoefficient")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("InfiltrationCoefficient", "InfiltrationCoefficient") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public ReadOnly Property InfiltrationCoefficientMinimum() As Double Implements IDesign.InfiltrationCoefficientMinimum
        Get
            Return 0.1
        End Get
    End Property
    Public ReadOnly Property InfiltrationCoefficientMaximum() As Double Implements IDesign.InfiltrationCoefficientMaximum
        Get
            Return 0.9
        End Get
    End Property

    ''' <summary>
    ''' Stored as an Integer, not a Boolean; new designs start with 1.
    ''' </summary>
    Public Property EnableDrainagePathCalculations() As Integer Implements IDesign.EnableDrainagePathCalculations
        Get
            Return MyBase.IntegerValue("EnableDrainagePathCalculations", "EnableDrainagePathCalculations")
        End Get
        Set(ByVal Value As Integer)
            MyBase.IntegerValue("EnableDrainagePathCalculations", "EnableDrainagePathCalculations") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

    ''' <summary>
    ''' A percentage valid from 0 to 10, with no unit conversion.
    ''' </summary>
    Public Property PercentTransverseSlope() As Double Implements IDesign.PercentTransverseSlope
        Get
            Return MyBase.DoubleValue("PercentTransverseSlope", "PercentTransverseSlope")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("PercentTransverseSlope", "PercentTransverseSlope") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public ReadOnly Property PercentTransverseSlopeMinimum() As Double Implements IDesign.PercentTransverseSlopeMinimum
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property PercentTransverseSlopeMaximum() As Double Implements IDesign.PercentTransverseSlopeMaximum
        Get
            Return 10
        End Get
    End Property

    ''' <summary>
    ''' A percentage valid from 0 to 10, with no unit conversion.
    ''' </summary>
    Public Property PercentLongitudinalSlope() As Double Implements IDesign.PercentLongitudinalSlope
        Get
            Return MyBase.DoubleValue("PercentLongitudinalSlope", "PercentLongitudinalSlope")
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("PercentLongitudinalSlope", "PercentLongitudinalSlope") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property
    Public ReadOnly Property PercentLongitudinalSlopeMinimum() As Double Implements IDesign.PercentLongitudinalSlopeMinimum
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property PercentLongitudinalSlopeMaximum() As Double Implements IDesign.PercentLongitudinalSlopeMaximum
        Get
            Return 10
        End Get
    End Property

    ''' <summary>
    ''' The getter rounds to 2 decimals, but the setter stores the full value, so a read may differ
    ''' slightly from what was written.
    ''' </summary>
    Public Property TimeFor85PercentDrainage() As Double Implements IDesign.TimeFor85PercentDrainage
        Get
            Return Math.Round(MyBase.DoubleValue("TimeFor85PercentDrainage", "TimeFor85PercentDrainage"), 2)
        End Get
        Set(ByVal Value As Double)
            MyBase.DoubleValue("TimeFor85PercentDrainage", "TimeFor85PercentDrainage") = Value
            MarkDesignLayersetsDirty()
        End Set
    End Property

#End Region ' Properties

    ''' <summary>
    ''' Read through LayersetsCollection, so reading it creates the collection if it does not exist
    ''' yet.
    ''' </summary>
    Public ReadOnly Property Layersets() As IEnumerable(Of IDesignLayerset) Implements IDesign.Layersets
        Get
            Return LayersetsCollection.Members
        End Get
    End Property

    ''' <summary>
    ''' Gives the IHaveFDR interface the same sequence, typed as ILayerSet.
    ''' </summary>
    Private ReadOnly Property FDRLayersets() As IEnumerable(Of ILayerSet) Implements IHaveFDR.Layersets
        Get
            Return Layersets
        End Get
    End Property

    ''' <summary>
    ''' An IHaveFDR request for a layer set goes to the same collection that AddLayerModel uses, but
    ''' without the default structure that AddLayerModel builds.
    ''' </summary>
    Private Function NewLayerset(Optional ByVal newName As String = "") As ILayerSet Implements IHaveFDR.NewLayerset
        Return LayersetsCollection.AddNewItem(newName, True)
    End Function

    ''' <summary>
    ''' The feature data record keeps no selection flag for designs, so there is nothing to set.
    ''' </summary>
    Private Sub VerifyToolSpecificBooleanIsSet() Implements IHaveFDR.VerifyToolSpecificBooleanIsSet
    End Sub

    ''' <summary>
    ''' Counts the members of LayersetsCollection each time it is read.
    ''' </summary>
    Protected Overrides ReadOnly Property MemberCount() As Integer
        Get
            Return Layersets.Count
        End Get
    End Property

    ''' <summary>
    ''' Drops the cached collection, so the next read of LayersetsCollection builds a new one from
    ''' the data adapter.
    ''' </summary>
    Friend Sub RefreshLayerSets()
        If Not mDesignLayersets Is Nothing Then
            mDesignLayersets = Nothing
            MyBase.RemoveChildCollection("Evaluation_LayerSet", mDesignLayersets)
        End If
    End Sub

    ''' <summary>
    ''' Builds the collection on first use with this design as parent and the same DataAdapter, and
    ''' keeps it until RefreshLayerSets clears it.
    ''' </summary>
    Friend ReadOnly Property LayersetsCollection() As ORMapping.ICollectItems(Of IDesignLayerset) Implements IDesign.LayersetsCollection
        Get
            If mDesignLayersets Is Nothing Then
                mDesignLayersets = New DesignLayerSets(Me, DataAdapter)
            End If

            Return mDesignLayersets
        End Get
    End Property

    ''' <summary>
    ''' Copies the design fields first and then the source's layer sets. Each copy is renamed to the
    ''' source name afterward, which covers whatever name CopyAndAddNewItem assigned. The source
    ''' must be an IDesign or the cast throws.
    ''' </summary>
    Protected Overrides Sub CopyPropertiesFromSource(ByVal srcDataRow As System.Data.DataRow, ByVal srcObject As ApplicationAddIns.IHaveIdentity)
        MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)

        SaveChanges()   ' Save changes to the design so the drainage layer gets created.

        ' CType throws if the source is not an IDesign. The base copy above has already run by
        ' then.
        Dim srcDesign As IDesign = CType(srcObject, IDesign)

        Dim E As IEnumerator(Of IDesignLayerset) = Nothing
        Try
            ' Walks the source design's layer sets, not this design's, so each new copy can be
            ' added to this collection as the loop runs.
            E = srcDesign.LayersetsCollection.GetEnumerator

            Do While E.MoveNext = True
                Dim Lset As IDesignLayerset = E.Current
                Dim NewSet As ApplicationAddIns.IHaveAName = CType(LayersetsCollection.CopyAndAddNewItem(Lset.Name, Lset), ApplicationAddIns.IHaveAName)
                NewSet.Name = Lset.Name
            Loop
        Finally
            If Not E Is Nothing Then
                E.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates a layer set, initializes it, chooses a compaction class, builds a default pavement
    ''' structure, saves, and then finishes initializing it. Finishing runs only after the layers
    ''' exist and are saved.
    ''' </summary>
    Public Function AddLayerModel(ByVal Name As String, ByVal PavementStructureType As String, ByVal AnalysisTypeUID As String, ByVal TrafficAreaUID As String, ByVal UID_TrafficPattern As String, ByVal UseDrainage As Boolean, ByVal FacilityType As Integer) As IDesignLayerset Implements IDesign.AddLayerModel
        ' The new set is already in the collection at this point, so Layersets.Count on the next
        ' line includes it; the first set gets 1.
        Dim newLayerModel As IDesignLayerset = LayersetsCollection.AddNewItem(Name, True)

        ' DirectCast throws if the collection returns some other IDesignLayerset, because the two
        ' initialize methods exist only on DesignLayerSet.
        Dim newset As DesignLayerSet = DirectCast(newLayerModel, DesignLayerSet)
        newset.InitializeAfterCreate(PavementStructureType, AnalysisTypeUID, TrafficAreaUID, UID_TrafficPattern, UseDrainage, Layersets.Count, DefaultRigidOverlayCSubB, DefaultRigidOverlayCSubR)

        ' Set default Compaction Traffic Class
        With newLayerModel
            ' Any use category other than the one whose name is "Airfield" gets the road
            ' structural class.
            If Me.DesignTypeName <> "Airfield" Then

                .SYS_DepthOfCompactionClass = Types.DepthOfCompactionTypes.CompactionClassRoadStructural.UniqueID

            Else    'Airfield

                ' Runs after InitializeAfterCreate has received the traffic pattern UID, because
                ' it reads the layer set's UID_DSGNTPUniqueId.
                .SYS_DepthOfCompactionClass = GetDefaultAirfieldCompactionTrafficClass(newLayerModel)

            End If
        End With

        ' Set Default Pavement Structure
        Dim useDrain As Integer = Convert.ToInt32(UseDrainage)
        Dim serviceID As Integer = StaticLibraryTypes.pcStaticLibrary.Types.ServiceTypeConvert(Me.Owner.UID_ServiceCode)

        ' Convert.ToInt32 turns True into 1 and False into 0. The returned list is not kept; the
        ' layers are changed in place.
        GetDefaultPavementStructure(FacilityType, Me, newLayerModel, StaticLibraryTypes.PavementStructureType.ConvertString2ID(PavementStructureType), useDrain, serviceID)

        ' Saves the layer set with its layers before InitializeAfterLayersCreated runs.
        newLayerModel.SaveChanges()
        newset.InitializeAfterLayersCreated()

        Return newLayerModel
    End Function

    ''' <summary>
    ''' Starts from the layer set's traffic pattern, takes the name of its source standard pattern,
    ''' and maps that name to a compaction class and service type. That default is used only when
    ''' its service matches UID_ServiceCode; otherwise a class is chosen by service code alone.
    ''' </summary>
    Private Function GetDefaultAirfieldCompactionTrafficClass(ByVal newLayerModel As IDesignLayerset) As String
        Dim theCompactionTrafficClass As String
        Dim theTrafficPattern As ITrafficPattern = Nothing
        Dim DefaultPatternName As String = ""
        Dim DefaultCompactionClassID As String = ""
        Dim DefaultServiceType As String = ""

        ' Get Traffic Pattern Type
        If newLayerModel.UID_DSGNTPUniqueId <> "" Then
            ' An empty pattern UID skips the lookup, so theTrafficPattern stays Nothing and the
            ' fallback is used.
            theTrafficPattern = Me.Owner.Traffic.PatternsCollection(newLayerModel.UID_DSGNTPUniqueId)
        End If

        If Not theTrafficPattern Is Nothing Then
            If theTrafficPattern.UID_SRCpattern <> "" Then
                ' Scans the standard TrafficPatterns table row by row; the first row whose
                ' UID_PTRNUniqueID matches supplies the name.
                Dim dt As System.Data.DataTable = Me.Owner.Traffic.StandardPatterns.Tables("TrafficPatterns")
                Dim r As System.Data.DataRow

                For Each r In dt.Rows
                    If ApplicationAddIns.AllowNull.StringValue(r.Item("UID_PTRNUniqueID")) = theTrafficPattern.UID_SRCpattern Then
                        DefaultPatternName = ApplicationAddIns.AllowNull.StringValue(r.Item("PatternName"))
                        Exit For
                    End If
                Next
            End If
        End If

        ' Set Default Compaction Traffic Class
        If DefaultPatternName <> "" Then
            ' UCase makes the match ignore case, but spacing and punctuation must match exactly.
            ' For example, "ARMY CLASS I- HELIPORT" has no space before its hyphen.
            Select Case UCase(DefaultPatternName)

                Case "AIR FORCE HEAVY"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassAirforceHeavy.UniqueID
                    DefaultServiceType = "0 - Air Force"

                Case "AIR FORCE LIGHT"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassAirforceLight.UniqueID
                    DefaultServiceType = "0 - Air Force"

                Case "AIR FORCE MEDIUM"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassAirforceMedium.UniqueID
                    DefaultServiceType = "0 - Air Force"

                Case "AIR FORCE MODIFIED HEAVY"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassAirforceModifiedHeavy.UniqueID
                    DefaultServiceType = "0 - Air Force"

                Case "ARMY CLASS I - HELIPAD"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIA.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS I- HELIPORT"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIB.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS II (IFR) - HELIPAD"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIIA.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS II (IFR) - HELIPORT"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIIB.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS II (VFR) - HELIPAD"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIIC.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS II (VFR) - HELIPORT"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIID.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS III AIRFIELD"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIII.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS IV <= 5000 FT (C-130)"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVA.UniqueID
                    DefaultServiceType = "1 - Army"

                ' C-130 and C-17 Class IV patterns and both Class VI landing zone patterns all map
                ' to the same ArmyClassIVA class.
                Case "ARMY CLASS IV <= 5000 FT (C-17)"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVA.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS IV > 5000 FT AND < 9000 FT"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVB.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS IV > 9000 FT"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVC.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS V"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassV.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS VI (C-130) PAVED LANDING ZONE"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVA.UniqueID
                    DefaultServiceType = "1 - Army"

                Case "ARMY CLASS VI (C-17) PAVED LANDING ZONES"
                    DefaultCompactionClassID = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVA.UniqueID
                    DefaultServiceType = "1 - Army"

                ' An unknown pattern name leaves the ID empty, so the fallback below is used.
                Case Else
                    DefaultCompactionClassID = ""
            End Select
        End If

        ' Make sure default matches servicetype defined in project properties
        theCompactionTrafficClass = ""
        ' For example, "Air Force Light" under UID_ServiceCode "1 - Army" gives a service
        ' mismatch, so the result falls to ArmyClassIVB.
        If DefaultCompactionClassID <> "" And DefaultServiceType = Me.UID_ServiceCode Then
            theCompactionTrafficClass = DefaultCompactionClassID

        Else
            ' Only "1 - Army" gets an Army class. Navy, Air Force and any other code all get
            ' AirforceMedium.
            Select Case Me.UID_ServiceCode
                Case "0 - Air Force"
                    theCompactionTrafficClass = Types.DepthOfCompactionTypes.CompactionClassAirforceMedium.UniqueID
                Case "1 - Army"
                    theCompactionTrafficClass = Types.DepthOfCompactionTypes.CompactionClassArmyClassIVB.UniqueID
                Case "2 - Navy"
                    theCompactionTrafficClass = Types.DepthOfCompactionTypes.CompactionClassAirforceMedium.UniqueID
                Case Else
                    theCompactionTrafficClass = Types.DepthOfCompactionTypes.CompactionClassAirforceMedium.UniqueID
            End Select
        End If

        Return theCompactionTrafficClass
    End Function

    Private Function GetDefaultPavementStructure(ByVal FacilityType As Integer, ByVal Design As IDesign, ByVal L As IDesignLayerset, ByVal PavementType As StaticLibraryTypes.PavementStructureType.IDs, ByVal ConsiderDrainage As Integer, ByVal Service As Integer) As List(Of IDesignLayer)

        ' Gets the default layer list for the facility, pavement type, drainage choice and service
        ' number. Each layer is then adjusted in place.
        Dim DefaultStructure As List(Of IDesignLayer) = WelleRia.PCASE.Design.GetDefaultPavementStructure(FacilityType, Design, L, PavementType, ConsiderDrainage, Service)

        For Each DesignLayer As IDesignLayer In DefaultStructure

            ' NOT ANALYZE LAYER RULES
            If DesignLayer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategoryDrainage.ID Then

                ' Makes a drainage layer thicker only when all four tests hold, so it never gets
                ' thinner. For example, a layer of 100 with minimum 75, and a design thickness of
                ' 150 with design minimum 100, becomes 150. A design thickness of 90 with design
                ' minimum 100 leaves it unchanged.
                If Me.DrainageLayerThickness > 0 Then
                    If (Me.DrainageLayerThickness >= Me.DrainageMinimumThickness) And (Me.DrainageLayerThickness >= DesignLayer.MinimumThickness) And (Me.DrainageLayerThickness > DesignLayer.Thickness) Then
                        DesignLayer.Thickness = Me.DrainageLayerThickness
                    End If
                End If

                ' Raises the layer's minimum to the design's drainage minimum, never lowering it.
                If Me.DrainageMinimumThickness > DesignLayer.MinimumThickness Then
                    DesignLayer.MinimumThickness = Me.DrainageMinimumThickness
                End If
                DesignLayer.Analyze = False

            ElseIf DesignLayer.LayerType.Category.CategoryID = StaticLibraryTypes.LayerTypeCategories.CategorySeparation.ID Then
                ' Separation layers are also excluded from analysis.
                DesignLayer.Analyze = False

            ElseIf StaticLibraryTypes.LayerTypes.IsGeotextile(DesignLayer.LayerType.TypeID) Or DesignLayer.LayerType.TypeID = StaticLibraryTypes.LayerTypes.TypeIDs.Geogrid Then
                ' Geotextile and geogrid layers are also excluded from analysis.
                DesignLayer.Analyze = False

            End If

            ' Runs for every layer, whatever branch it took above.
            DesignLayer.SetModulusToDefault()

            ' Update PCC's flexstrength to the default preference
            Dim DefaultFlexStrength As Double
            If DesignLayer.IsPCC Then
                ' TryParse uses the current culture. If the preference is empty or not a number,
                ' the flexural strength from the default structure is kept.
                If Double.TryParse(MyBase.DataAdapter.Preference("DesignDefaultPCCFlexStrength"), DefaultFlexStrength) Then
                    DesignLayer.FlexStrength = DefaultFlexStrength
                    DesignLayer.FlexuralStrength = DefaultFlexStrength
                End If
            End If

        Next

        Return DefaultStructure
    End Function

    ''' <summary>
    ''' Moves a copied design onto new record UIDs: its own FDR link first, then each of its layer
    ''' sets with all four mappings.
    ''' </summary>
    Protected Overloads Sub ApplyUIDMappingsAfterCopy( _
                                                            ByVal FDRUIDMapping As System.Collections.Generic.IDictionary(Of String, String), _
                                                            ByVal TrafficPatternUIDMapping As System.Collections.Generic.IDictionary(Of String, String), _
                                                            ByVal SeasonSetUIDMapping As System.Collections.Generic.IDictionary(Of String, String), _
                                                            ByVal SeasonUIDMapping As System.Collections.Generic.IDictionary(Of String, String))
        ' An empty link is skipped. A UID missing from the mapping keeps its old value.
        If Me.UID_EvaluationFDR <> "" Then
            If FDRUIDMapping.ContainsKey(Me.UID_EvaluationFDR) Then
                Me.UID_EvaluationFDR = FDRUIDMapping.Item(Me.UID_EvaluationFDR)
            End If
        End If

        ' Saves the new FDR link before the layer sets are processed.
        SaveChanges()

        Dim E As IEnumerator(Of IDesignLayerset) = Nothing

        Try
            E = LayersetsCollection.GetEnumerator

            Do While E.MoveNext
                E.Current.ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
            Loop
        Finally
            If Not E Is Nothing Then
                E.Dispose()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Explicit IDesign member that forwards to the protected overload, so callers that hold only
    ''' the interface reach the same code.
    ''' </summary>
    Private Sub IDesign_ApplyUIDMappingsAfterCopy(ByVal FDRUIDMapping As System.Collections.Generic.IDictionary(Of String, String), ByVal TrafficPatternUIDMapping As System.Collections.Generic.IDictionary(Of String, String), ByVal SeasonSetUIDMapping As System.Collections.Generic.IDictionary(Of String, String), ByVal SeasonUIDMapping As System.Collections.Generic.IDictionary(Of String, String)) Implements IDesign.ApplyUIDMappingsAfterCopy
        ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)

    End Sub

    ''' <summary>
    ''' Exposes the base class's Vehicles dictionary through IDesign.
    ''' </summary>
    Public Overloads ReadOnly Property Vehicles() As System.Collections.Generic.IDictionary(Of String, ORMapping.IVehicle) Implements IDesign.Vehicles
        Get
            Return MyBase.Vehicles
        End Get
    End Property

    ''' <summary>
    ''' Gives the unit symbol that goes with uDrainageLayerThickness: inches for English users and
    ''' millimetres otherwise.
    ''' </summary>
    Public ReadOnly Property uDrainageLayerThicknessUnits() As String Implements IDesign.uDrainageLayerThicknessUnits
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Main.Measurements().Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Main.Measurements().Length.Symbol(pcLengthUnits.Millimeter)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the symbol for values that are shown in feet or metres.
    ''' </summary>
    Public ReadOnly Property FootMeterUnit() As String Implements IDesign.FootMeterUnit
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Main.Measurements().Length.Symbol(pcLengthUnits.Foot)
            Else
                Return Main.Measurements().Length.Symbol(pcLengthUnits.Meter)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the symbol for values that are shown in inches or millimetres.
    ''' </summary>
    Public ReadOnly Property InchMillimeterUnit() As String Implements IDesign.InchMillimeterUnit
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Main.Measurements().Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Main.Measurements().Length.Symbol(pcLengthUnits.Millimeter)
            End If
        End Get
    End Property

End Class
End Namespace
