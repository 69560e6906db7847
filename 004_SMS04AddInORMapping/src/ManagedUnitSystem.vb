' Wraps physical quantities so each value is held once in a fixed metric base unit and converted
' on demand. The generic Measurement base takes the unit enumeration and the concrete subclass as
' type parameters. That lets its shared operators build results of the concrete type. Each
' subclass supplies a converter through GenerateConverter, which the base constructors call before
' storing the value. The mass, length, pressure and area converters are created lazily as single
' instances, fix which metric and English units serve as bases, and pass every conversion on to
' the SMS04 Measurements() set. Equality, ordering and arithmetic all work on the stored metric
' value.
Imports SMS04
Imports SMS04.Main
Imports SMS04AddIn


#Region " Measurment "

''' <summary>
''' SubclassType must have a public parameterless constructor and derive from this same closed type.
''' That lets the arithmetic operators return the concrete type (Mass + Mass gives a Mass) by
''' creating an empty instance and then setting its value.
''' </summary>
Public MustInherit Class Measurement(Of EnumType, SubclassType As {New, Measurement(Of EnumType, SubclassType)})

#Region " interface to subtypes "

#Region " Construction and Initialization "

    Protected Sub New()
        ' The converter must exist before any value is set, which is why every constructor calls
        ' GenerateConverter first. Because it is an overridable call made from the base
        ' constructor, it runs before the subclass's own field initializers. Overrides should
        ' therefore only hand back a shared converter, as the shown ones do.
        mConverter = GenerateConverter()
        MetricValue = 0
    End Sub

    Protected Sub New(ByVal value As Double, Optional isEnglish As Boolean = True)
        mConverter = GenerateConverter()
        ' English input is converted from the English base unit into the metric base, and metric
        ' input is stored as is. This base default is True, while the shown subclasses default to
        ' False and always pass the flag on, so New Mass(5) is taken as 5 kilograms.
        If isEnglish Then
            MetricValue = mConverter.ConvertToMetric(value)
        Else
            MetricValue = value
        End If
    End Sub

    Protected Sub New(ByVal value As Double, ByVal valueUnits As EnumType)
        mConverter = GenerateConverter()
        ' Any unit of the enumeration is converted straight to BaseMetricUnit. For example, New
        ' Length(2, pcLengthUnits.Meter) stores the value in millimeters.
        MetricValue = Converter.Convert(valueUnits, Converter.BaseMetricUnit, value)
    End Sub

    ''' <summary>
    ''' Only the arithmetic operators call this, to set the value of the fresh instance they create
    ''' with New SubclassType. It skips conversion, so the argument must already be in the metric
    ''' base unit.
    ''' </summary>
    Private Sub Initialize(ByVal value As Double)
        MetricValue = value
    End Sub

    Protected MustOverride Function GenerateConverter() As IConvertUnits(Of EnumType)

#End Region

    ''' <summary>
    ''' Exposes the subclass's converter so derived properties can reach units other than the two
    ''' bases, as Feet and Meters do.
    ''' </summary>
    Protected ReadOnly Property Converter() As IConvertUnits(Of EnumType)
        Get
            Return mConverter
        End Get
    End Property

#End Region

#Region " member variables "

    Private mConverter As IConvertUnits(Of EnumType)
    Private mMetricValue As Double

#End Region

    ''' <summary>
    ''' This is the only stored quantity. The setter is private, so a measurement never changes
    ''' after construction, and the operators return new instances instead.
    ''' </summary>
    Public Property MetricValue() As Double
        Get
            Return mMetricValue
        End Get
        Private Set(ByVal Value As Double)
            mMetricValue = Value
        End Set
    End Property

    Public ReadOnly Property EnglishValue() As Double
        Get
            ' Computed from the stored metric value on every read; no English value is cached.
            Return mConverter.ConvertToEnglish(MetricValue)
        End Get
    End Property

    ''' <summary>
    ''' Default property, so callers can write m(isEnglish) to get the value in whichever system the
    ''' current user works in.
    ''' </summary>
    Default Public Overloads ReadOnly Property Value(ByVal IsEnglish As Boolean) As Double
        Get
            Return If(IsEnglish, EnglishValue, MetricValue)
        End Get
    End Property

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same metric value that equality compares, so equal measurements give equal
        ' hash codes.
        Return MetricValue.GetHashCode()
    End Function

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        ' Only the exact closed generic type matches, so a Mass never equals a Length even when
        ' the numbers are the same. Nothing yields False.
        If TypeOf obj Is Measurement(Of EnumType, SubclassType) Then
            Return Equals(DirectCast(obj, Measurement(Of EnumType, SubclassType)))
        Else
            Return False
        End If
    End Function
    Public Overloads Function Equals(other As Measurement(Of EnumType, SubclassType)) As Boolean
        Return Me = other
    End Function

    Public Shared Operator =(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Boolean
        ' Two Nothing operands are equal and a single Nothing is unequal. Otherwise the Double
        ' metric values are compared exactly, with no tolerance, and a NaN value equals nothing,
        ' itself included.
        If left Is Nothing AndAlso right Is Nothing Then
            Return True
        End If
        If left Is Nothing OrElse right Is Nothing Then
            Return False
        End If
        Return left.MetricValue = right.MetricValue
    End Operator

    Public Shared Operator <>(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Boolean
        Return Not left = right
    End Operator

    Public Shared Operator <(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Boolean
        ' The ordering operators read MetricValue from both operands directly, so unlike = they
        ' need both operands to be non-Nothing.
        Return left.MetricValue < right.MetricValue
    End Operator

    Public Shared Operator >(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Boolean
        Return left.MetricValue > right.MetricValue
    End Operator

    Public Shared Operator <=(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Boolean
        Return left.MetricValue <= right.MetricValue
    End Operator

    Public Shared Operator >=(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Boolean
        Return left.MetricValue >= right.MetricValue
    End Operator


    Public Shared Operator +(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As SubclassType
        Dim retValue As New SubclassType
        ' Both operands are already in the metric base, so the sum needs no conversion: 2 kg + 3
        ' kg stores 5.
        retValue.Initialize(left.MetricValue + right.MetricValue)
        Return retValue
    End Operator

    Public Shared Operator -(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As SubclassType
        Dim retValue As New SubclassType
        retValue.Initialize(left.MetricValue - right.MetricValue)
        Return retValue
    End Operator

    ''' <summary>
    ''' Scaling by a plain number keeps the unit. Both operand orders are declared, so both 2 * m
    ''' and m * 2 compile.
    ''' </summary>
    Public Shared Operator *(left As Measurement(Of EnumType, SubclassType), right As Double) As SubclassType
        Dim retValue As New SubclassType
        retValue.Initialize(left.MetricValue * right)
        Return retValue
    End Operator
    Public Shared Operator *(left As Double, right As Measurement(Of EnumType, SubclassType)) As SubclassType
        Dim retValue As New SubclassType
        retValue.Initialize(left * right.MetricValue)
        Return retValue
    End Operator
    Public Shared Operator /(left As Measurement(Of EnumType, SubclassType), right As Double) As SubclassType
        Dim retValue As New SubclassType
        ' This is Double division, so dividing by 0 gives infinity or NaN rather than throwing.
        retValue.Initialize(left.MetricValue / right)
        Return retValue
    End Operator

    Public Shared Operator /(left As Measurement(Of EnumType, SubclassType), right As Measurement(Of EnumType, SubclassType)) As Double
        ' Dividing two measurements of the same kind cancels the unit and returns a plain ratio,
        ' e.g. 500 mm / 250 mm = 2.
        Return left.MetricValue / right.MetricValue
    End Operator

    Public Function Clamp(ByVal min As SubclassType, ByVal max As SubclassType) As SubclassType
        ' The DirectCasts to the base type make these comparisons use this class's operators.
        ' Equal min and max are allowed. With value 7, min 2 and max 5, the max instance itself is
        ' returned, not a copy, and a value inside the range returns this instance.
        If DirectCast(min, Measurement(Of EnumType, SubclassType)) > DirectCast(max, Measurement(Of EnumType, SubclassType)) Then
            Throw New ArgumentOutOfRangeException("min or max", "The minimum cannot be greater than the maximum")
        End If
        If Me < DirectCast(min, Measurement(Of EnumType, SubclassType)) Then
            Return min
        End If
        If Me > DirectCast(max, Measurement(Of EnumType, SubclassType)) Then
            Return max
        End If
        Return DirectCast(Me, SubclassType)
    End Function

    Public Overrides Function ToString() As String
        ' Shows the metric base value with no unit symbol, whatever system the user works in.
        Return MetricValue.ToString()
    End Function
End Class


#End Region

#Region " Mass "

''' <summary>
''' Maps mass between kilograms as the metric base and avoirdupois pounds as the English base,
''' taking all factors from Measurements().Mass.
''' </summary>
Friend Class MassConverter
    Implements IConvertUnits(Of pcMassUnits)

    ''' <summary>
    ''' Created on the first read of Singleton and reused by every Mass instance after that. The
    ''' private constructor stops any other instance being made outside this class.
    ''' </summary>
    Private Shared mSingleton As MassConverter

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Singleton() As MassConverter
        Get
            If mSingleton Is Nothing Then
                mSingleton = New MassConverter
            End If
            Return mSingleton
        End Get
    End Property

#Region " IConvertUnits(of pcMassUnits) Implementation "
    Public Function ConvertToMetric(ByVal value As Double) As Double Implements IConvertUnits(Of pcMassUnits).ConvertToMetric
        Return Measurements().Mass.Convert(pcMassUnits.PoundAvoirdupois, pcMassUnits.Kilogram, value)
    End Function

    Public Function ConvertToEnglish(ByVal value As Double) As Double Implements IConvertUnits(Of pcMassUnits).ConvertToEnglish
        Return Measurements().Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, value)
    End Function

    ''' <summary>
    ''' General conversion between any two mass units. The Measurement constructor that takes a unit
    ''' calls this with BaseMetricUnit as the target.
    ''' </summary>
    Public Function Convert(ByVal sourceUnit As pcMassUnits, ByVal destUnit As pcMassUnits, ByVal value As Double) As Double Implements IConvertUnits(Of pcMassUnits).Convert
        Return Measurements().Mass.Convert(sourceUnit, destUnit, value)
    End Function

    Public ReadOnly Property BaseMetricUnit() As pcMassUnits Implements IConvertUnits(Of pcMassUnits).BaseMetricUnit
        Get
            Return pcMassUnits.Kilogram
        End Get
    End Property

    Public ReadOnly Property BaseEnglishUnit() As pcMassUnits Implements IConvertUnits(Of pcMassUnits).BaseEnglishUnit
        Get
            Return pcMassUnits.PoundAvoirdupois
        End Get
    End Property
#End Region

End Class

''' <summary>
''' represents units of mass
''' </summary>
''' <remarks>
''' for universality all values are
''' stored in the metric units of "pcMassUnits.Kilogram"
''' </remarks>
Public NotInheritable Class Mass
    Inherits Measurement(Of pcMassUnits, Mass)

#Region " interface "
    ''' <summary>
    ''' Creates a mass of zero kilograms.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal value As Double, Optional IsEnglish As Boolean = False)
        MyBase.New(value, IsEnglish)
    End Sub

    Public Sub New(ByVal value As Double, ByVal valueUnits As pcMassUnits)
        MyBase.New(value, valueUnits)
    End Sub

#End Region

#Region " implementation "
    ''' <summary>
    ''' Every Mass shares the one MassConverter.
    ''' </summary>
    Protected Overrides Function GenerateConverter() As IConvertUnits(Of pcMassUnits)
        Return MassConverter.Singleton
    End Function
#End Region

#Region " Mass Interface "
    Public ReadOnly Property PoundsAvoirdupois() As Double
        Get
            Return EnglishValue
        End Get
    End Property

    Public ReadOnly Property Kg() As Double
        Get
            Return MetricValue
        End Get
    End Property

    Public ReadOnly Property Kips() As Double
        Get
            ' Kips are taken as thousands of pounds: 2500 lb gives 2.5.
            Return EnglishValue / 1000
        End Get
    End Property

    Public ReadOnly Property Tonnes() As Double
        Get
            ' Tonnes are thousands of kilograms: 1500 kg gives 1.5.
            Return MetricValue / 1000
        End Get
    End Property

#End Region
End Class

#End Region

#Region " Length "

''' <summary>
''' Same pattern as MassConverter, with millimeters as the metric base and inches as the English
''' base.
''' </summary>
Friend Class LengthConverter
    Implements IConvertUnits(Of pcLengthUnits)

    Private Shared mSingleton As LengthConverter

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Singleton() As LengthConverter
        Get
            If mSingleton Is Nothing Then
                mSingleton = New LengthConverter
            End If
            Return mSingleton
        End Get
    End Property

#Region " IConvertUnits(of pcLengthUnits) Implementation "
    Public Function ConvertToMetric(ByVal value As Double) As Double Implements IConvertUnits(Of pcLengthUnits).ConvertToMetric
        Return Measurements().Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
    End Function

    Public Function ConvertToEnglish(ByVal value As Double) As Double Implements IConvertUnits(Of pcLengthUnits).ConvertToEnglish
        Return Measurements().Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, value)
    End Function

    Public Function Convert(ByVal sourceUnit As pcLengthUnits, ByVal destUnit As pcLengthUnits, ByVal value As Double) As Double Implements IConvertUnits(Of pcLengthUnits).Convert
        Return Measurements().Length.Convert(sourceUnit, destUnit, value)
    End Function

    Public ReadOnly Property BaseMetricUnit() As pcLengthUnits Implements IConvertUnits(Of pcLengthUnits).BaseMetricUnit
        Get
            Return pcLengthUnits.Millimeter
        End Get
    End Property

    Public ReadOnly Property BaseEnglishUnit() As pcLengthUnits Implements IConvertUnits(Of pcLengthUnits).BaseEnglishUnit
        Get
            Return pcLengthUnits.Inch
        End Get
    End Property
#End Region

End Class

''' <summary>
''' represents units of length
''' </summary>
''' <remarks>
''' for universality all values are
''' stored in the metric units of "pcLengthUnits.Millimeter"
''' </remarks>
Public NotInheritable Class Length
    Inherits Measurement(Of pcLengthUnits, Length)

#Region " interface "
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(ByVal value As Double, Optional IsEnglish As Boolean = False)
        MyBase.New(value, IsEnglish)
    End Sub

    Public Sub New(ByVal value As Double, ByVal valueUnits As pcLengthUnits)
        MyBase.New(value, valueUnits)
    End Sub
#End Region

#Region " implementation "
    Protected Overrides Function GenerateConverter() As IConvertUnits(Of pcLengthUnits)
        Return LengthConverter.Singleton
    End Function
#End Region

#Region " Length Interface "
    ''' <summary>
    ''' Inches is the English base unit, so this is simply EnglishValue.
    ''' </summary>
    Public ReadOnly Property Inches() As Double
        Get
            Return EnglishValue
        End Get
    End Property

    Public ReadOnly Property Feet() As Double
        Get
            ' Feet and meters are not base units, so they go through the general Convert, starting
            ' from the stored millimeters.
            Return Converter.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Foot, MetricValue)
        End Get
    End Property

    Public ReadOnly Property Millimeters() As Double
        Get
            Return MetricValue
        End Get
    End Property

    Public ReadOnly Property Meters() As Double
        Get
            Return Converter.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Meter, MetricValue)
        End Get
    End Property
#End Region
End Class

#End Region

#Region " Pressure "
''' <summary>
''' Pairs megapascals as the metric base with pounds-force per square inch as the English base,
''' following the same single-instance pattern.
''' </summary>
Friend Class PressureConverter
    Implements IConvertUnits(Of pcPressureUnits)

    Private Shared mSingleton As PressureConverter

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Singleton() As PressureConverter
        Get
            If mSingleton Is Nothing Then
                mSingleton = New PressureConverter
            End If
            Return mSingleton
        End Get
    End Property

#Region " IConvertUnits(of pcPressureUnits) Implementation "
    ''' <summary>
    ''' SMS04 uses fixed base units for all measurement types
    ''' pcPressureUnits.MegaPascal is the base unit for pressure in the metric unit system
    ''' </summary>
    Public ReadOnly Property BaseMetricUnit() As pcPressureUnits Implements IConvertUnits(Of pcPressureUnits).BaseMetricUnit
        Get
            Return pcPressureUnits.MegaPascal
        End Get
    End Property

    ''' <summary>
    ''' SMS04 uses fixed base units for all measurement types
    ''' pcPressureUnits.PoundForcePerSquareInch is the base unit for pressure in the English unit system
    ''' </summary>
    Public ReadOnly Property BaseEnglishUnit() As pcPressureUnits Implements IConvertUnits(Of pcPressureUnits).BaseEnglishUnit
        Get
            Return pcPressureUnits.PoundForcePerSquareInch
        End Get
    End Property

    Public Function ConvertToMetric(ByVal value As Double) As Double Implements IConvertUnits(Of pcPressureUnits).ConvertToMetric
        Return Measurements().Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, value)
    End Function

    Public Function ConvertToEnglish(ByVal value As Double) As Double Implements IConvertUnits(Of pcPressureUnits).ConvertToEnglish
        Return Measurements().Pressure.Convert(pcPressureUnits.MegaPascal, pcPressureUnits.PoundForcePerSquareInch, value)
    End Function

    Public Function Convert(ByVal sourceUnit As pcPressureUnits, ByVal destUnit As pcPressureUnits, ByVal value As Double) As Double Implements IConvertUnits(Of pcPressureUnits).Convert
        Return Measurements().Pressure.Convert(sourceUnit, destUnit, value)
    End Function
#End Region

End Class

#End Region

#Region " Area "

''' <summary>
''' Square meters are the metric base and square inches the English base. An Area therefore stores
''' square meters while its English value is in square inches.
''' </summary>
Friend Class AreaConverter
    Implements IConvertUnits(Of pcAreaUnits)

    Private Shared mSingleton As AreaConverter

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Singleton() As AreaConverter
        Get
            If mSingleton Is Nothing Then
                mSingleton = New AreaConverter
            End If
            Return mSingleton
        End Get
    End Property

#Region " IConvertUnits(of pcAreaUnits) Implementation "

    Public ReadOnly Property BaseMetricUnit() As pcAreaUnits Implements IConvertUnits(Of pcAreaUnits).BaseMetricUnit
        Get
            Return pcAreaUnits.SquareMeter
        End Get
    End Property

    Public ReadOnly Property BaseEnglishUnit() As pcAreaUnits Implements IConvertUnits(Of pcAreaUnits).BaseEnglishUnit
        Get
            Return pcAreaUnits.SquareInch
        End Get
    End Property

    Public Function ConvertToMetric(ByVal value As Double) As Double Implements IConvertUnits(Of pcAreaUnits).ConvertToMetric
        Return Measurements().Area.Convert(pcAreaUnits.SquareInch, pcAreaUnits.SquareMeter, value)
    End Function

    Public Function ConvertToEnglish(ByVal value As Double) As Double Implements IConvertUnits(Of pcAreaUnits).ConvertToEnglish
        Return Measurements().Area.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareInch, value)
    End Function

    Public Function Convert(ByVal sourceUnit As pcAreaUnits, ByVal destUnit As pcAreaUnits, ByVal value As Double) As Double Implements IConvertUnits(Of pcAreaUnits).Convert
        Return Measurements().Area.Convert(sourceUnit, destUnit, value)
    End Function
#End Region

End Class

''' <summary>
''' represents units of area
''' </summary>
''' <remarks>
''' for universality all values are
''' stored in the metric units of "pcAreaUnits.SquareMeter"
''' </remarks>
Public NotInheritable Class Area
    Inherits Measurement(Of pcAreaUnits, Area)


#Region " interface "
    ''' <summary>
    ''' With no explicit MyBase.New, the parameterless base constructor runs implicitly, so a new
    ''' Area still gets its converter and a value of zero.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal value As Double, Optional IsEnglish As Boolean = False)
        MyBase.New(value, IsEnglish)
    End Sub

    Public Sub New(ByVal value As Double, ByVal sourceUnits As pcAreaUnits)
        MyBase.New(value, sourceUnits)
    End Sub

#End Region


#Region " implementation "
    Protected Overrides Function GenerateConverter() As IConvertUnits(Of pcAreaUnits)
        Return AreaConverter.Singleton
    End Function
#End Region

#Region " Area Interface "
    ''' <summary>
    ''' English name
    ''' </summary>
    Public ReadOnly Property SquareInches() As Double
        Get
            Return EnglishValue
        End Get
    End Property

    ''' <summary>
    ''' Metric Name
    ''' </summary>
    Public ReadOnly Property SquareMillimeters() As Double
        Get
            ' Converted from the stored square meters on every read, so 1 m² gives 1,000,000 mm².
            Return Converter.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareMillimeter, MetricValue)
        End Get
    End Property

    ''' <summary>
    ''' English name
    ''' </summary>
    Public ReadOnly Property SquareFeet() As Double
        Get
            ' Square feet are not a base unit, so they also go through the general Convert.
            Return Converter.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareFoot, MetricValue)
        End Get
    End Property

    ''' <summary>
    ''' Metric Name
    ''' </summary>
    Public ReadOnly Property SquareMeters() As Double
        Get
            Return MetricValue
        End Get
    End Property
#End Region

End Class

#End Region
