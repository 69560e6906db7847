' Holds a pressure as a single megapascal value and converts it to psi or any other pressure unit
' on read, using the SMS04 Measurements() set. It stands alone rather than deriving from
' Measurement, but keeps the same rules. It never changes after construction, and its constructors
' accept either a unit or an English/metric flag. Comparisons and arithmetic work on the stored
' megapascals and return new instances.
Imports SMS04
Imports SMS04.Main

Public Class Pressure

#Region " member variables "
    ''' <summary>
    ''' Always megapascals, set once by a constructor.
    ''' </summary>
    Private _MPa As Double
    Private Shared Function PSIToMPa(psi As Double) As Double
        Return Measurements().Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, psi)
    End Function
    Private Shared Function MPaToPSI(mpa As Double) As Double
        Return Measurements().Pressure.Convert(pcPressureUnits.MegaPascal, pcPressureUnits.PoundForcePerSquareInch, mpa)
    End Function
#End Region

#Region " Construction "
    ''' <summary>
    ''' Private, so only the arithmetic operators can build an instance straight from a value that
    ''' is already in megapascals, without conversion.
    ''' </summary>
    Private Sub New(mpaValue As Double)
        _MPa = mpaValue
    End Sub
    Public Sub New(value As Double, units As pcPressureUnits)
        _MPa = Measurements().Pressure.Convert(units, pcPressureUnits.MegaPascal, value)
    End Sub

    ''' <summary>
    ''' With the flag True the value is read as psi and converted; otherwise it is taken as
    ''' megapascals. Passing a Boolean selects this overload rather than the unit one.
    ''' </summary>
    Public Sub New(initialValueInCurrentUnitSystem As Double, CurrentUnitSystemIsEnglish As Boolean)
        If CurrentUnitSystemIsEnglish Then
            _MPa = PSIToMPa(initialValueInCurrentUnitSystem)
        Else
            _MPa = initialValueInCurrentUnitSystem
        End If
    End Sub
#End Region

#Region " Unit Conversion Properties "
    Public ReadOnly Property PSI As Double
        Get
            Return MPaToPSI(MPa)
        End Get
    End Property
    Public ReadOnly Property MPa As Double
        Get
            Return _MPa
        End Get
    End Property
    Default Public Overloads ReadOnly Property Value(units As pcPressureUnits) As Double
        Get
            ' Any unit is reached from the stored megapascals, so asking for MegaPascal returns
            ' the stored value as it is.
            Return Measurements().Pressure.Convert(pcPressureUnits.MegaPascal, units, MPa)
        End Get
    End Property
    Default Public Overloads ReadOnly Property Value(IsEnglish As Boolean) As Double
        Get
            If IsEnglish Then
                Return PSI
            Else
                Return MPa
            End If
        End Get
    End Property
#End Region

#Region " Boolean Operators "
    Public Shared Operator <(left As Pressure, right As Pressure) As Boolean
        ' The comparisons read MPa from both sides, so neither operand may be Nothing.
        Return left.MPa < right.MPa
    End Operator

    Public Shared Operator >(left As Pressure, right As Pressure) As Boolean
        Return left.MPa > right.MPa
    End Operator

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        ' Nothing, or any object that is not a Pressure, gives False. Otherwise the megapascal
        ' values are compared exactly.
        If TypeOf obj Is Pressure Then
            Return Equals(DirectCast(obj, Pressure))
        Else
            Return False
        End If
    End Function
    Public Overloads Function Equals(other As Pressure) As Boolean
        Return MPa = other.MPa
    End Function

    Public Shared Operator <=(left As Pressure, right As Pressure) As Boolean
        Return left.MPa <= right.MPa
    End Operator

    Public Shared Operator >=(left As Pressure, right As Pressure) As Boolean
        Return left.MPa >= right.MPa
    End Operator

#End Region
#Region " Arithmetic Operators "

    Public Shared Operator +(left As Pressure, right As Pressure) As Pressure
        Return New Pressure(left.MPa + right.MPa)
    End Operator

    Public Shared Operator -(left As Pressure, right As Pressure) As Pressure
        Return New Pressure(left.MPa - right.MPa)
    End Operator

    Public Shared Operator *(left As Pressure, right As Double) As Pressure
        Return New Pressure(left.MPa * right)
    End Operator
    Public Shared Operator *(left As Double, right As Pressure) As Pressure
        Return New Pressure(left * right.MPa)
    End Operator

    Public Shared Operator /(left As Pressure, right As Pressure) As Double
        ' Returns a ratio with no unit, e.g. 10 MPa / 4 MPa = 2.5.
        Return left.MPa / right.MPa
    End Operator

#End Region

    Public Function Clamp(ByVal min As Pressure, ByVal max As Pressure) As Pressure
        ' Equal min and max are allowed. A value outside the range returns the bound instance
        ' itself rather than a copy.
        If min > max Then
            Throw New ArgumentOutOfRangeException("min or max", "The minimum cannot be greater than the maximum")
        End If
        If Me < min Then
            Return min
        End If
        If Me > max Then
            Return max
        End If
        Return Me
    End Function

    Public Overrides Function ToString() As String
        ' Prints megapascals with no unit symbol.
        Return MPa.ToString()
    End Function
End Class
