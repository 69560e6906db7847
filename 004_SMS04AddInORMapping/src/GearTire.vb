' Wraps one tire row of a DataTable as an IGearTire, reading and writing columns through the
' ObjectFromDataRow accessors. The row holds English values: Length and Area setters store
' EnglishValue, and pressure is stored in PSI. The u-prefixed properties convert to or from the
' unit system reported by the IManageUnitsUserSelection on each access. The contact area is
' derived from PercentLoad, the owning vehicle's MaximumLoadValue and the pressure, and it is
' written back to the row when the object is built and after CopyFrom. DeleteTire removes the row
' and renumbers the vehicle's tires by position.
Imports SMS04.ApplicationAddIns

Public Class GearTire
    Inherits ObjectFromDataRow
    Implements IGearTire

    ''' <summary>
    ''' Owning vehicle. Its MaximumLoadValue feeds the contact-area calculation, and its
    ''' GearTireList is renumbered when a tire is deleted.
    ''' </summary>
    Private mV As IVehicle
    ''' <summary>
    ''' Asked again on every unit-dependent access, so a change in the user's choice affects the
    ''' next read or write without rebuilding the tire.
    ''' </summary>
    Private ReadOnly mUnits As IManageUnitsUserSelection

    Public Sub New(Row As DataRow, V As IVehicle, Units As IManageUnitsUserSelection)
        MyBase.New(Row)
        mV = V
        mUnits = Units
        ' Needs the row from the base constructor and mV set first, because the calculation reads
        ' both. Any contact area already in the row is replaced by the derived value each time a
        ' tire object is built.
        SetDatabaseContactArea()
    End Sub

    Protected ReadOnly Property EnglishUnitsSelected() As Boolean
        Get
            Return mUnits.IsEnglishUnitsUser
        End Get
    End Property

    Public Property UID_Bogie() As String
        Get
            Return Me("UID_Bogie", "UID_Bogie")
        End Get
        Set(value As String)
            Me("UID_Bogie", "UID_Bogie") = value
        End Set
    End Property

    Public Property ContactAreaForTire() As Area Implements IGearTire.ContactAreaForTire
        Get
            ' The stored number is treated as English (flag True), matching the setter, which
            ' writes value.EnglishValue.
            Return New Area(DoubleValue("ContactArea", "ContactAreaForTire"), True)
        End Get
        Set(value As Area)
            DoubleValue("ContactArea", "ContactAreaForTire") = value.EnglishValue
        End Set
    End Property

    Public Property FixType() As String Implements IGearTire.FixType
        Get
            Dim R As String
            ' Only two texts come back: "Pressure" when the FixPressure flag is set, otherwise
            ' "Contact Area".
            If BooleanValue("FixPressure", "FixType") Then
                R = "Pressure"
            Else
                R = "Contact Area"
            End If
            Return R
        End Get
        Set(value As String)
            ' Case-insensitive match on "pressure". Any other text, including "Contact Area", an
            ' unknown word or Nothing, clears the flag.
            If String.Compare(value, "pressure", True) = 0 Then
                BooleanValue("FixPressure", "FixType") = True
            Else
                BooleanValue("FixPressure", "FixType") = False
            End If

        End Set
    End Property

    Public Property IsNoseGearTire() As Boolean Implements IGearTire.IsNoseGearTire
        Get
            Return BooleanValue("NoseGearTire", "IsNoseGearTire")
        End Get
        Set(value As Boolean)
            BooleanValue("NoseGearTire", "IsNoseGearTire") = value
        End Set
    End Property

    Public Property Owner() As String Implements IHaveAnOwner.Owner
        Get
            Return Me("VehicleId", "OwnerUID")
        End Get
        Set(value As String)
            Me("VehicleId", "OwnerUID") = value
        End Set
    End Property

    Public Property PercentLoad() As Double Implements IGearTire.PercentLoad
        Get
            Return DoubleValue("PercentOfLoad", "PercentLoad")
        End Get
        Set(value As Double)
            DoubleValue("PercentOfLoad", "PercentLoad") = value
            ' The derived area depends on PercentLoad, so listeners of uContactAreaForTire are
            ' told to read it again. The stored ContactArea column is not rewritten here.
            RaisePropertyChanged("uContactAreaForTire")
        End Set
    End Property

    Public Property PressureForTire() As Pressure Implements IGearTire.PressureForTire
        Get
            Return New Pressure(DoubleValue("Pressure", "PressureForTire"), True)
        End Get
        Set(value As Pressure)
            DoubleValue("Pressure", "PressureForTire") = value.PSI
        End Set
    End Property

    Public Property ShapeRatioForTire() As Double Implements IGearTire.ShapeRatioForTire
        Get
            Return DoubleValue("Shape", "ShapeRatioForTire")
        End Get
        Set(value As Double)
            DoubleValue("Shape", "ShapeRatioForTire") = value
        End Set
    End Property

    Public Property ShapeType() As Integer Implements IGearTire.ShapeType
        Get
            Return IntegerValue("ShapeType", "ShapeType")
        End Get
        Set(value As Integer)
            IntegerValue("ShapeType", "ShapeType") = value
        End Set
    End Property

    Public Property UseInAcn() As Boolean Implements IGearTire.UseInAcn
        Get
            Return BooleanValue("UseForAcn", "UseInAcn")
        End Get
        Set(value As Boolean)
            BooleanValue("UseForAcn", "UseInAcn") = value
        End Set
    End Property

    Public Property UseInBeta() As Boolean Implements IGearTire.UseInBeta
        Get
            Return BooleanValue("UseForBeta", "UseInBeta")
        End Get
        Set(value As Boolean)
            BooleanValue("UseForBeta", "UseInBeta") = value
        End Set
    End Property

    Public Property UseInEswl() As Boolean Implements IGearTire.UseInEswl
        Get
            Return BooleanValue("UseForEswl", "UseInEswl")
        End Get
        Set(value As Boolean)
            BooleanValue("UseForEswl", "UseInEswl") = value
        End Set
    End Property

    Public Property UseInLed() As Boolean Implements IGearTire.UseInLed
        Get
            Return BooleanValue("UseForLed", "UseInLed")
        End Get
        Set(value As Boolean)
            BooleanValue("UseForLed", "UseInLed") = value
        End Set
    End Property

    Public Property UseInPcr() As Boolean Implements IGearTire.UseInPcr
        Get
            Return BooleanValue("UseForPcr", "UseInPcr")
        End Get
        Set(value As Boolean)
            BooleanValue("UseForPcr", "UseInPcr") = value
        End Set
    End Property

    Public Property UseInStress() As Boolean Implements IGearTire.UseInStress
        Get
            Return BooleanValue("UseForStress", "UseInStress")
        End Get
        Set(value As Boolean)
            BooleanValue("UseForStress", "UseInStress") = value
        End Set
    End Property

    Public Property X() As Length Implements IGearTire.X
        Get
            Return New Length(DoubleValue("xCoordinate", "X"), True)
        End Get
        Set(value As Length)
            DoubleValue("xCoordinate", "X") = value.EnglishValue
        End Set
    End Property

    Public Property Y() As Length Implements IGearTire.Y
        Get
            Return New Length(DoubleValue("yCoordinate", "Y"), True)
        End Get
        Set(value As Length)
            DoubleValue("yCoordinate", "Y") = value.EnglishValue
        End Set
    End Property

    Public ReadOnly Property UniqueID() As String Implements IHaveIdentity.UniqueID
        Get
            ' Joins Owner with the first six characters of each English coordinate, separated
            ' by "|", e.g. "V1", 12.3456789 and -4.5 give "V1|12.345|-4.5". Tires whose
            ' coordinates agree in those characters get the same ID.
            Return Owner & "|" & Left(X.EnglishValue.ToString, 6) & "|" & Left(Y.EnglishValue.ToString, 6)
        End Get
    End Property

    Public Property uX() As Double Implements IGearTire.uX
        Get
            ' Returns the coordinate in the user's unit system. The setter below builds a Length
            ' from a number given in that same system.
            Return X(EnglishUnitsSelected)
        End Get
        Set(value As Double)
            X = New Length(value, EnglishUnitsSelected)
        End Set
    End Property

    Public Property uY() As Double Implements IGearTire.uY
        Get
            Return Y(EnglishUnitsSelected)
        End Get
        Set(value As Double)
            Y = New Length(value, EnglishUnitsSelected)
        End Set
    End Property

    Public Property uPressureForTire() As Double Implements IGearTire.uPressureForTire
        Get
            Return PressureForTire(EnglishUnitsSelected)
        End Get
        Set(value As Double)
            PressureForTire = New Pressure(value, EnglishUnitsSelected)
            ' Pressure is the divisor of the derived area, so the displayed area is invalidated as
            ' well.
            RaisePropertyChanged("uContactAreaForTire")
        End Set
    End Property

    Public ReadOnly Property uContactAreaForTire() As Double Implements IGearTire.uContactAreaForTire
        Get
            ' Computed on each read rather than taken from the ContactArea column, so it follows
            ' the current load, pressure and unit choice.
            Return uCalculatedContactAreaForTire
        End Get
    End Property

    Private Sub SetDatabaseContactArea()
        ' Converts the user-unit result to an Area and stores its English value, bringing the
        ' column in line with the current inputs.
        ContactAreaForTire = New Area(uCalculatedContactAreaForTire, EnglishUnitsSelected)
    End Sub

    Private ReadOnly Property uCalculatedContactAreaForTire() As Double Implements IGearTire.uCalculatedContactAreaForTire
        Get
            Dim A As Double
            ' The load share is divided by the pressure, with all values in the user's units. For
            ' example, PercentLoad 25, maximum load 100000 and pressure 200 give 0.25 × 100000 /
            ' 200 = 125. A zero pressure gives Infinity, or NaN when the load is also zero, rather
            ' than an exception.
            A = PercentLoad / 100 * mV.MaximumLoadValue(EnglishUnitsSelected) / PressureForTire(EnglishUnitsSelected)
            ' Metric results are divided by a further 100000, so the same figures in metric would
            ' give 0.00125.
            If Not EnglishUnitsSelected Then A /= 100000

            Return A

        End Get
    End Property

    Public Property TireNumber() As Integer Implements IGearTire.TireNumber
        Get
            Return IntegerValue("Number", "TireNumber")
        End Get
        Set(value As Integer)
            IntegerValue("Number", "TireNumber") = value
        End Set
    End Property

    Private Shared Function BooleanFromFORTRAN(ByVal FORTRAN As Integer) As Boolean

        Select Case FORTRAN

        End Select

        Return False

    End Function

    Private Shared Function BooleanToFORTRAN(ByVal B As Boolean) As Integer

        If B = True Then
            Return 1
        Else
            Return 0
        End If

    End Function

    Public Sub CopyFrom(sourceTire As IGearTire, bogieUIDMapping As Dictionary(Of String, String)) Implements IGearTire.CopyFrom 'implementation of IGearTire
        With sourceTire
            Me.IsNoseGearTire = .IsNoseGearTire
            ' Copies whole Length objects. The setters store English values, so the unit selection
            ' plays no part in the copy.
            Me.X = .X
            Me.Y = .Y
            Me.UseInAcn = .UseInAcn
            Me.UseInBeta = .UseInBeta
            Me.UseInEswl = .UseInEswl
            Me.UseInLed = .UseInLed
            Me.UseInPcr = .UseInPcr
            Me.UseInStress = .UseInStress
            Me.TireNumber = .TireNumber
            ' Round-trips through the text "Pressure" or "Contact Area", which the setter maps
            ' back to the same flag.
            Me.FixType = .FixType
            Me.PercentLoad = .PercentLoad
            Me.PressureForTire = .PressureForTire
            Me.ContactAreaForTire = .ContactAreaForTire
            Me.ShapeRatioForTire = .ShapeRatioForTire
            Me.ShapeType = .ShapeType

            ' Must come after the PercentLoad and PressureForTire copies. It replaces the area
            ' copied above with one derived from this tire's own vehicle, so the result differs
            ' from the source's area when the two vehicles' maximum loads differ.
            Me.SetDatabaseContactArea()
            'rem me.Owner intentionally skipped
            'rem ontology table columns tireID; Owner; BogieId not handled
        End With
    End Sub

    Public Sub DeleteTire() Implements IGearTire.DeleteTire
        ' Takes the row out of its table outright rather than marking it Deleted, so no deleted
        ' row is left in the table for later change tracking.
        ObjectRow.Table.Rows.Remove(ObjectRow)
        Dim n As Integer = 1
        ' Numbers the tires from 1 in ascending uX, with ties broken by ascending uY, in the
        ' user's units. For example, tires at (3,-1), (0,5) and (0,0) become 3, 2 and 1.
        For Each SortedTire In mV.GearTireList.OrderBy(Function(t) t.uX).ThenBy(Function(t) t.uY)
            SortedTire.TireNumber = n
            n += 1
        Next

    End Sub
End Class
