' Presents a mapped gear-tire data row through the ITire interface used by the traffic engineering
' code. Most ITire members forward to a matching member of the base mapping class, or read and
' write a named column through DoubleValue or BooleanValue. Area and pressure cross the interface
' only in English units: area goes out as EnglishValue and pressure as PSI, and the setters wrap
' the incoming number in a new Area or Pressure object. The two private FORTRAN helpers convert
' between stored booleans and the 0/1 integers exposed by FixPressure.
Imports SMS04AddIn
Imports System.Data
Imports SMS04.pcAreaUnits
Imports SMS04.pcPressureUnits
Imports SMS04.pcAircraftLoadUnits

Namespace DS.DataContracts.Vehicles

    ''' <summary>
    ''' Subclass implementing properties not present in the parent and also
    ''' implementing the ITire interface.
    ''' </summary>
    Public Class GearTire
        Inherits ORMapping.GearTire
        Implements EngineeringModule.Traffic.ITire
#Region " ITire wrappers "

        ''' <summary>
        ''' Hands the row, the owning vehicle and the unit selection straight to the base mapping
        ''' class; no other state is kept in this subclass.
        ''' </summary>
        Public Sub New(Row As DataRow, V As ORMapping.IVehicle, Units As ORMapping.IManageUnitsUserSelection)
            MyBase.New(Row, V, Units)
        End Sub

        Public Property ContactArea As Double Implements EngineeringModule.Traffic.ITire.ContactArea
            Get
                ' Always returns the English-unit value, whatever units the user has selected, so
                ' ITire callers work in one unit system.
                Return ContactAreaForTire.EnglishValue
            End Get
            Set(value As Double)
                ' Builds a new Area object instead of changing the existing one, passing the value
                ' with a True flag in the same way the Pressure setter does.
                ContactAreaForTire = New ORMapping.Area(value, True)
            End Set
        End Property

        Public Property PctGW As Double Implements EngineeringModule.Traffic.ITire.PctGW
            Get
                Return PercentLoad
            End Get
            Set(value As Double)
                PercentLoad = value
            End Set
        End Property

        Public Property Pressure As Double Implements EngineeringModule.Traffic.ITire.Pressure
            Get
                ' Pressure leaves in PSI, which matches the English units ContactArea uses.
                Return PressureForTire.PSI
            End Get
            Set(value As Double)
                PressureForTire = New ORMapping.Pressure(value, True)
            End Set
        End Property

        Public Property ShapeRatio As Double Implements EngineeringModule.Traffic.ITire.ShapeRatio
            Get
                Return ShapeRatioForTire
            End Get
            Set(value As Double)
                ShapeRatioForTire = value
            End Set
        End Property

        Public Property Shape As EngineeringModule.Traffic.Shape Implements EngineeringModule.Traffic.ITire.Shape
            Get
                ' The cast relies on the stored integer matching an underlying value of Shape;
                ' because the setter stores CInt(value), a Shape written here reads back
                ' unchanged.
                Return CType(ShapeType, EngineeringModule.Traffic.Shape)
            End Get
            Set(value As EngineeringModule.Traffic.Shape)
                ShapeType = CInt(value)
            End Set
        End Property

        ''' <summary>
        ''' Overloads hides any base member named x by name; the value is kept directly in the row's
        ''' xCoordinate column, and y uses yCoordinate the same way.
        ''' </summary>
        Public Overloads Property x As Double Implements EngineeringModule.Traffic.ITire.x
            Get
                Return DoubleValue("xCoordinate")
            End Get
            Set(value As Double)
                DoubleValue("xCoordinate") = value
            End Set
        End Property

        Public Overloads Property y As Double Implements EngineeringModule.Traffic.ITire.y
            Get
                Return DoubleValue("yCoordinate")
            End Get
            Set(value As Double)
                DoubleValue("yCoordinate") = value
            End Set
        End Property

        ''' <summary>
        ''' Treats only 1 as True. A value of 0, and any other integer such as 2 or -1, gives False.
        ''' </summary>
        Private Shared Function BooleanFromFORTRAN(FORTRAN As Integer) As Boolean
            Select Case FORTRAN
                Case 0
                    Return False
                Case 1
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Reverses BooleanFromFORTRAN for the two boolean values: True becomes 1 and False becomes
        ''' 0.
        ''' </summary>
        Private Shared Function BooleanToFORTRAN(B As Boolean) As Integer
            If B Then
                Return 1
            Else
                Return 0
            End If
        End Function

        Public Property UsePCC As Boolean Implements EngineeringModule.Traffic.ITire.UsePCC
            Get
                Throw New NotImplementedException
            End Get
            Set(value As Boolean)
                Throw New NotImplementedException
            End Set
        End Property

        ''' <summary>
        ''' Each Use flag from here on passes straight through to the base member with the matching
        ''' UseIn name, with no conversion.
        ''' </summary>
        Public Property UseESWL As Boolean Implements EngineeringModule.Traffic.ITire.UseESWL
            Get
                Return UseInEswl
            End Get
            Set(value As Boolean)
                UseInEswl = value
            End Set
        End Property

        Public Property UseACN As Boolean Implements EngineeringModule.Traffic.ITire.UseACN
            Get
                Return UseInAcn
            End Get
            Set(value As Boolean)
                UseInAcn = value
            End Set
        End Property

        Public Property UsePCR As Boolean Implements EngineeringModule.Traffic.ITire.UsePCR
            Get
                Return UseInPcr
            End Get
            Set(value As Boolean)
                UseInPcr = value
            End Set
        End Property

        Public Property UseLED As Boolean Implements EngineeringModule.Traffic.ITire.UseLED
            Get
                Return UseInLed
            End Get
            Set(value As Boolean)
                UseInLed = value
            End Set
        End Property

        Public Property UseBETA As Boolean Implements EngineeringModule.Traffic.ITire.UseBETA
            Get
                Return UseInBeta
            End Get
            Set(value As Boolean)
                UseInBeta = value
            End Set
        End Property


        ''' <summary>
        ''' In the legacy world of the FWD analysis, it really
        ''' doesn't make any sense to fix both pressure and contact area, at the same time.
        ''' </summary>
        Public Property FixTire As EngineeringModule.Traffic.FixPressureOrContactArea Implements EngineeringModule.Traffic.ITire.FixTire
            Get
                Throw New System.NotFiniteNumberException
            End Get
            Set(value As EngineeringModule.Traffic.FixPressureOrContactArea)
                Throw New System.NotFiniteNumberException
            End Set
        End Property

        ''' <summary>
        ''' Stored as a boolean but exposed as a 0/1 integer. Writing 1 stores True; any other
        ''' integer stores False, so setting 5 later reads back as 0.
        ''' </summary>
        Public Property FixPressure() As Integer '0 if fix contact area, 1 if fix pressure
            Get
                Return BooleanToFORTRAN(BooleanValue("FixPressure"))
            End Get
            Set(value As Integer)
                BooleanValue("FixPressure") = BooleanFromFORTRAN(value)
            End Set
        End Property


        Public Property ID As String Implements EngineeringModule.Traffic.ITire.ID
            Get
                Throw New NotImplementedException()
            End Get
            Set(value As String)
                Throw New NotImplementedException()
            End Set
        End Property
#End Region
    End Class
End Namespace
