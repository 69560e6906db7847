' Holds the fixed defaults and allowed value ranges for one kind of layer. The constructor takes
' the modulus, Poisson's ratio, bond, dry weight, moisture, CBR and thickness defaults, and sets
' the Poisson, bond and moisture ranges itself. Read-only properties expose these values.
' Subclasses supply the DCP and default-modulus preference values, and may override how
' material-dependent defaults are resolved from a material type UID. The comparison operators rank
' layer types by category number, and overlay compatibility is checked against the surface
' category of the existing surface layer type.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports SMS04.DefaultManager
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore.StaticLibraryTypes
    Public MustInherit Class LayerType
        Inherits DefCommon

#Region " FIELDS "
        ' valid inputs
        Protected Const Overlay As Boolean = True
        Protected Const NotOverlay As Boolean = False
        ''' <summary>
        ''' Default position for a new layer of this type; set once from DefLayerPosition and only
        ''' read afterwards.
        ''' </summary>
        Private mLayerPosition As Integer
        Private mDefaultKValue As Double
        ''' <summary>
        ''' Only the modulus range comes from constructor arguments; the Poisson, bond and moisture
        ''' ranges are the same for every layer type.
        ''' </summary>
        Private mMinModulus As Double
        Private mDefModulus As Double
        Private mMaxModulus As Double
        Private mMinPoissonsRatio As Double
        Private mDefPoissonsRatio As Double
        Private mMaxPoissonsRatio As Double
        Private mMinBond As Double
        Private mDefBond As Double
        Private mMaxBond As Double
        Private mDefFlexStrength As Double
        Private mDefDryWeight As Double
        Private mMinPercentMoistureContent As Double
        Private mDefPercentMoistureContent As Double
        Private mMaxPercentMoistureContent As Double
        Private mDefUID_MaterialType As MaterialTypes.TypeIDs
        Private mSurfaceCategory As SurfaceCategoryUIDs.SurfaceTypeCategory
        Private mLayerMaterials As List(Of MaterialTypes.TypeIDs)
        ''' <summary>
        ''' The same enum value is passed to the base constructor and is exposed here as TypeID.
        ''' </summary>
        Private mEnumerator As LayerTypes.TypeIDs
        Private mIsNaturalSubgrade As Boolean
        Private mCategory As ILayerTypeCategory
        Private mCBRCategory As LayerTypes.CBRRangeCategory
        Private mDefaultCBRValue As Double
        Private mDefaultNewLayerThickness As Double
        Private mIsUnboundLayerType As Boolean
        Private mIsOverlay As Boolean
        ''' <summary>
        ''' Surface category an existing surface must have for this type to go over it; Any accepts
        ''' every surface (see IsCompatibleSurfaceLayerType).
        ''' </summary>
        Private mSurfaceRequiredForOverlay As SurfaceCategoryUIDs.SurfaceTypeCategory
#End Region

        Public MustOverride ReadOnly Property DCPAllowCategory() As SurfaceCategoryUIDs.DCPTypeCategory
        Public MustOverride ReadOnly Property DCPAllowMeasure() As Boolean

        ''' <summary>
        ''' Every field is set once here and has no setter, so an instance does not change after
        ''' construction. When omitted, the optional arguments give a thickness and flex strength of
        ''' 0 and a natural subgrade flag of False.
        ''' </summary>
        Public Sub New(ByVal IsOverlay As Boolean, ByVal SurfaceRequiredForOverlay As SurfaceCategoryUIDs.SurfaceTypeCategory, ByVal UniqueID As String, ByVal Description As String, ByVal DefKValue As Double, _
           ByVal DefModulus As Double, ByVal MinModulus As Double, ByVal MaxModulus As Double, ByVal DefPoissonsRatio As Double, ByVal DefBond As Double, _
           ByVal DefDryWeight As Double, _
           ByVal DefPercentMoistureContent As Double, ByVal DefLayerPosition As Integer, _
           ByVal DefUID_MaterialType As MaterialTypes.TypeIDs, _
           ByVal Enumerator As LayerTypes.TypeIDs, ByVal Category As ILayerTypeCategory, ByVal LayerMaterials As MaterialTypes.TypeIDs(), ByVal SurfaceCategory As SurfaceCategoryUIDs.SurfaceTypeCategory, _
           ByVal cbrCategory As LayerTypes.CBRRangeCategory, ByVal defaultCBRValue As Double, ByVal isUnboundLayerType As Boolean, Optional ByVal defaultNewLayerThickness As Double = 0, Optional ByVal IsNaturalSubgrade As Boolean = False, Optional ByVal defFlexStrength As Double = 0)
            MyBase.New(UniqueID, Description, Enumerator)

            Me.mIsNaturalSubgrade = IsNaturalSubgrade
            Me.mIsOverlay = IsOverlay
            Me.mSurfaceRequiredForOverlay = SurfaceRequiredForOverlay
            Me.mEnumerator = Enumerator
            Me.mCategory = Category
            ' ToList copies the array, so later edits to the caller's array do not reach this
            ' layer type.
            Me.mLayerMaterials = LayerMaterials.ToList
            Me.mSurfaceCategory = SurfaceCategory
            Me.mDefaultKValue = DefKValue

            ' The moisture limits are fixed at 0 to 100 percent rather than taken from arguments.
            Me.mMinPercentMoistureContent = 0
            Me.mMaxPercentMoistureContent = 100

            ' Poisson's ratio is bounded at 0 to 0.5, and bond at 0 to 1 below; only the defaults
            ' vary per type.
            Me.mMinPoissonsRatio = 0
            Me.mMaxPoissonsRatio = 0.5

            Me.mMinBond = 0
            Me.mMaxBond = 1

            Me.mDefModulus = DefModulus
            Me.mMinModulus = MinModulus
            Me.mMaxModulus = MaxModulus
            Me.mDefDryWeight = DefDryWeight
            Me.mDefFlexStrength = defFlexStrength

            Me.mDefPoissonsRatio = DefPoissonsRatio
            Me.mDefBond = DefBond
            Me.mDefPercentMoistureContent = DefPercentMoistureContent

            Me.mDefUID_MaterialType = DefUID_MaterialType
            Me.mLayerPosition = DefLayerPosition
            Me.mCBRCategory = cbrCategory
            Me.mDefaultCBRValue = defaultCBRValue
            Me.mDefaultNewLayerThickness = defaultNewLayerThickness
            Me.mIsUnboundLayerType = isUnboundLayerType

        End Sub

        Public ReadOnly Property IsOverlay() As Boolean
            Get
                Return mIsOverlay
            End Get
        End Property

        Public ReadOnly Property CBRRangeCategory() As LayerTypes.CBRRangeCategory
            Get
                Return mCBRCategory
            End Get
        End Property

        Public ReadOnly Property DefaultCBRValue() As Double
            Get
                Return mDefaultCBRValue
            End Get
        End Property

        Public ReadOnly Property DefaultKValue() As Double
            Get
                Return mDefaultKValue
            End Get
        End Property

        Public ReadOnly Property DefaultNewLayerThickness() As Double
            Get
                Return mDefaultNewLayerThickness
            End Get
        End Property

        ''' <summary>
        ''' The parameter is the current surface's layer type, not an ID. When the required category
        ''' is Any, every surface passes and the argument is never touched. Otherwise the two
        ''' categories must match exactly, so a Nothing argument throws in that branch.
        ''' </summary>
        Public Function IsCompatibleSurfaceLayerType(ByVal CurrentSurfaceTypeID As LayerType) As Boolean

            If Me.mSurfaceRequiredForOverlay = SurfaceCategoryUIDs.SurfaceTypeCategory.Any Then
                Return True
            Else
                Return (Me.mSurfaceRequiredForOverlay = CurrentSurfaceTypeID.SurfaceCategory)
            End If
        End Function

        Public ReadOnly Property TypeID() As LayerTypes.TypeIDs
            Get
                Return mEnumerator
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Me.Description
        End Function

        ''' <summary>
        ''' Builds a new list on every read, converting each stored material enum to its database
        ''' UID string in constructor order. Callers can change the result without affecting this
        ''' type.
        ''' </summary>
        Public ReadOnly Property LayerMaterials() As List(Of String)
            Get
                Dim aList As New List(Of String)
                ' required for command object default binding
                For Each material As MaterialTypes.TypeIDs In mLayerMaterials
                    aList.Add(MaterialTypes.Id2DBUID(material))
                Next
                Return aList
            End Get
        End Property


        Public ReadOnly Property SurfaceCategory() As SurfaceCategoryUIDs.SurfaceTypeCategory
            Get
                Return mSurfaceCategory
            End Get
        End Property

        ''' <summary>
        ''' The seed range and seed value default to the modulus range and default modulus;
        ''' subclasses may override them independently.
        ''' </summary>
        Public Overridable ReadOnly Property MinSeedModulus() As Double
            Get
                Return MinModulus()
            End Get
        End Property

        Public Overridable ReadOnly Property MaxSeedModulus() As Double
            Get
                Return MaxModulus()
            End Get
        End Property

        Public Overridable ReadOnly Property SeedModulus() As Double
            Get
                Return mDefModulus
            End Get
        End Property

        Public ReadOnly Property UniqueID() As String
            Get
                Return MyBase.UniqueID
            End Get
        End Property

        ''' <summary>
        ''' Calls MyBase.Name explicitly. Me.Name would resolve to this class's own Name property,
        ''' which returns Description and would recurse.
        ''' </summary>
        Public ReadOnly Property Description() As String
            Get
                Return MyBase.Name()
            End Get
        End Property

        ' HERE WE CAN GET DEFAULT MODULUS VARIES BY STRUCTURAL DESIGN METHOD AND BY USER PREFERENCE
        Protected MustOverride ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(ByVal material As IMaterialType) As Double

        ''' <summary>
        ''' Converts through the shared measurement service; for example, 1000 psi comes back as
        ''' about 6.9 MPa.
        ''' </summary>
        Protected Function PSIToMPa(ByVal psi As Double) As Double
            Return SMS04.Main.Measurements().Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.MegaPascal, psi)
        End Function

        ''' <summary>
        ''' Looks up the UID in the material-type list and returns that material's default dry unit
        ''' weight. Only when the lookup yields Nothing does it fall back to the constructor value.
        ''' </summary>
        Overridable Function DefDryWeight(ByVal materialTypeUID As String) As Double
            Dim materialType As IMaterialType = MaterialTypes.List.Item(materialTypeUID)
            If materialType IsNot Nothing Then
                Return materialType.DefaultDryUnitWeight
            Else
                Return Me.mDefDryWeight
            End If
        End Function

        ''' <summary>
        ''' Uses the same lookup-then-fallback as DefDryWeight, with the material's default moisture
        ''' content.
        ''' </summary>
        Overridable Function DefPercentMoistureContent(ByVal materialTypeUID As String) As Double
            Dim materialType As IMaterialType = MaterialTypes.List.Item(materialTypeUID)
            If materialType IsNot Nothing Then
                Return materialType.DefaultMoistureContent
            Else
                Return Me.mDefPercentMoistureContent
            End If
        End Function

        ''' <summary>
        ''' Default property, so layerType(material) is shorthand for it. It wraps the subclass's
        ''' psi figure in a Pressure tagged as psi without converting it.
        ''' </summary>
        Default Public ReadOnly Property DefaultValueForDefaultModulusPreference(ByVal material As IMaterialType) As Pressure
            Get
                Return New Pressure(DefaultValueInPSIForDefaultModulusPreference(material), SMS04.pcPressureUnits.PoundForcePerSquareInch)
            End Get
        End Property
        ''' <summary>
        ''' The base ignores the material UID and returns the constructor's default modulus; both
        ''' subclasses in this document resolve it per material instead.
        ''' </summary>
        Overridable Function DefModulus(ByVal materialTypeUID As String) As Double
            Return Me.mDefModulus
        End Function

        Public ReadOnly Property DefFlexStrength() As Double
            Get
                Return Me.mDefFlexStrength
            End Get
        End Property

        Public ReadOnly Property DefPoissonsRatio() As Double
            Get
                Return Me.mDefPoissonsRatio
            End Get
        End Property

        Public ReadOnly Property DefBond() As Double
            Get
                Return Me.mDefBond
            End Get
        End Property

        Public ReadOnly Property MaxModulus() As Double
            Get
                Return Me.mMaxModulus
            End Get
        End Property

        Public ReadOnly Property MaxPercentMoistureContent() As Double
            Get
                Return Me.mMaxPercentMoistureContent
            End Get
        End Property

        Public ReadOnly Property MaxPoissonsRatio() As Double
            Get
                Return Me.mMaxPoissonsRatio
            End Get
        End Property

        Public ReadOnly Property MaxBond() As Double
            Get
                Return Me.mMaxBond
            End Get
        End Property

        Public ReadOnly Property MinModulus() As Double
            Get
                Return Me.mMinModulus
            End Get
        End Property

        Public ReadOnly Property MinPercentMoistureContent() As Double
            Get
                Return Me.mMinPercentMoistureContent
            End Get
        End Property

        Public ReadOnly Property MinPoissonsRatio() As Double
            Get
                Return Me.mMinPoissonsRatio
            End Get
        End Property

        Public ReadOnly Property MinBond() As Double
            Get
                Return Me.mMinBond
            End Get
        End Property

        Public ReadOnly Property LayerPosition() As Integer
            Get
                Return Me.mLayerPosition
            End Get
        End Property

        ''' <summary>
        ''' Stored as an enum and converted to the database UID string on each read.
        ''' </summary>
        Public ReadOnly Property UID_DefaultMaterialType() As String
            Get
                Return MaterialTypes.Id2DBUID(Me.mDefUID_MaterialType)
            End Get
        End Property

        Public ReadOnly Property Category() As ILayerTypeCategory
            Get
                Return Me.mCategory
            End Get
        End Property

        ''' <summary>
        ''' Ordering uses only Category.CategoryNumber. Two types in the same category are neither
        ''' greater nor less, and both &gt;= and &lt;= hold for them. A Nothing operand throws.
        ''' </summary>
        Public Shared Operator >(ByVal LayerType1 As LayerType, ByVal LayerType2 As LayerType) As Boolean
            Return LayerType1.Category.CategoryNumber > LayerType2.Category.CategoryNumber
        End Operator

        Public Shared Operator <(ByVal LayerType1 As LayerType, ByVal LayerType2 As LayerType) As Boolean
            Return LayerType1.Category.CategoryNumber < LayerType2.Category.CategoryNumber
        End Operator

        Public Shared Operator >=(ByVal LayerType1 As LayerType, ByVal LayerType2 As LayerType) As Boolean
            Return LayerType1.Category.CategoryNumber >= LayerType2.Category.CategoryNumber
        End Operator

        Public Shared Operator <=(ByVal LayerType1 As LayerType, ByVal LayerType2 As LayerType) As Boolean
            Return LayerType1.Category.CategoryNumber <= LayerType2.Category.CategoryNumber
        End Operator


        Public ReadOnly Property IsNaturalSubgrade() As Boolean
            Get
                Return Me.mIsNaturalSubgrade
            End Get
        End Property

        Public ReadOnly Property IsUnboundLayerType() As Boolean
            Get
                Return mIsUnboundLayerType
            End Get
        End Property

        ''' <summary>
        ''' Decides from UniqueID converted back to a type ID, not from mEnumerator; true for
        ''' exactly the four listed type IDs, false for all others.
        ''' </summary>
        Public ReadOnly Property IsMultiUse() As Boolean
            Get
                Select Case LayerTypes.DBUID2Id(Me.UniqueID)
                    Case LayerTypes.TypeIDs.STABSBASE, LayerTypes.TypeIDs.SBASE, LayerTypes.TypeIDs.SELFIL, LayerTypes.TypeIDs.CSUBG
                        Return True
                    Case Else
                        Return False
                End Select
            End Get

        End Property

        ''' <summary>
        ''' Alias for Description, which reads the base Name.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Return Me.Description
            End Get
        End Property


    End Class
End Namespace
