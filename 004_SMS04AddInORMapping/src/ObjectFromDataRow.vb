' Maps a System.Data.DataRow onto typed properties for derived classes and raises change
' notifications around every write. Getters read a column through ObjectRowItem, which turns a
' missing, deleted or unreadable detached row into DBNull, and then pass it to an AllowNull
' converter. Setters go through SetField, which raises PropertyChanging, writes the column and
' raises PropertyChanged. CallerMemberName carries the derived property's name down to those
' events. The unit-aware "u" properties and ParseCompactionString read
' DataAdapter.IsEnglishUnitsUser, so SetDataAdapter must be called before they are used.
Imports SMS04
Imports SMS04.ApplicationAddIns

Public MustInherit Class ObjectFromDataRow
    Inherits SerializableDatasetData
    Implements System.ComponentModel.INotifyPropertyChanging
    Implements System.ComponentModel.INotifyPropertyChanged
    Implements IManageChanges, IHaveADataRow

    ''' <summary>
    ''' Set only through SetDataAdapter. Its IsEnglishUnitsUser flag picks the branch in every
    ''' unit-aware member below.
    ''' </summary>
    Private mDataAdapter As IUpdateData

    ''' <summary>
    ''' Stays Nothing after the parameterless constructor until SetObjectRow is called. Getters
    ''' tolerate that through ObjectRowItem, but RowState, HasChanges, SetRowDelete and the setters
    ''' dereference it directly.
    ''' </summary>
    Protected Property ObjectRow As System.Data.DataRow Implements IHaveADataRow.ObjectRow
    Public Sub New()
        ' The base class receives Nothing here, and ObjectRow is left unset.
        MyBase.New(Nothing)
    End Sub
    Public Sub New(ByVal Row As Data.DataRow)
        MyBase.New(Row)
        ObjectRow = Row
        ' Accepting changes at construction puts an Added or Modified row into Unchanged, so
        ' HasChanges starts out False for a freshly wrapped object. This commits the row in its
        ' table as well, not only in this object.
        Row.AcceptChanges()
    End Sub

    Protected ReadOnly Property RowState As System.Data.DataRowState
        Get
            Return ObjectRow.RowState
        End Get
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' SetField passes the outer property's name explicitly. The CallerMemberName default applies
    ''' only when a derived class calls this directly.
    ''' </summary>
    Protected Sub SendPropertyChanging(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "")
        RaiseEvent PropertyChanging(Me, New System.ComponentModel.PropertyChangingEventArgs(PropertyName))
    End Sub

    Protected Sub RaisePropertyChanged(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "")
        ' Exceptions from PropertyChanged handlers are swallowed because the column has already
        ' been written by then. PropertyChanging is not wrapped, so a handler that throws there
        ' stops the write.
        Try
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(PropertyName))
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    Protected ReadOnly Property DataAdapter As IUpdateData
        Get
            Return mDataAdapter
        End Get
    End Property

    Protected Sub SetDataAdapter(ByVal adapter As IUpdateData)
        mDataAdapter = adapter
    End Sub

    Protected Sub SetObjectRow(ByVal Row As Data.DataRow)
        ObjectRow = Row
    End Sub

    Protected Sub SetRowDelete()
        ObjectRow.Delete()
    End Sub

    Public Overridable ReadOnly Property HasChanges As Boolean Implements IManageChanges.HasChanges
        Get
            ' DataRowState is a flags enum: Detached=1, Unchanged=2, Added=4, Deleted=8,
            ' Modified=16, so the mask is 28. Modified gives 16 And 28 = 16, which is True.
            ' Unchanged gives 2 And 28 = 0, and Detached gives 1 And 28 = 0, both False.
            Return (CInt(ObjectRow.RowState) And (CInt(DataRowState.Added) + CInt(DataRowState.Modified) + CInt(DataRowState.Deleted))) > 0
        End Get
    End Property


    ''' <summary>
    ''' Returns the value only when its runtime type is exactly T. DBNull, or any other boxed type
    ''' such as a Decimal column read as Double, yields the default of T, which is 0 for Double.
    ''' </summary>
    Private Function GetField(Of T)(ByVal dbName As String) As T
        Dim value As Object = ObjectRowItem(ObjectRow, dbName)
        Dim retval As T = Nothing
        If TypeOf value Is T Then
            retval = value
        End If
        Return retval
    End Function

    ''' <summary>
    ''' The order is changing event, then write, then changed event. If the assignment throws
    ''' (unknown column, incompatible type, no row), PropertyChanged is not raised.
    ''' </summary>
    Private Sub SetField(Of T)(ByVal dbName As String, ByVal value As T, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "")
        Me.SendPropertyChanging(PropertyName)
        ObjectRow(dbName) = value
        Me.RaisePropertyChanged(PropertyName)
    End Sub

    ''' <summary>
    ''' Makes reads tolerant of the row's lifecycle. A null row and a Deleted row both give DBNull,
    ''' because reading the current values of a deleted row throws. A detached row is read directly,
    ''' and a RowNotInTableException is mapped to DBNull. Added, Modified and Unchanged rows are
    ''' read as they are.
    ''' </summary>
    Private Function ObjectRowItem(ByVal objectRow As Data.DataRow, ByVal whichOne As String) As Object
        If objectRow Is Nothing Then
            Return DBNull.Value
        ElseIf objectRow.RowState = DataRowState.Deleted Then
            Return DBNull.Value
        ElseIf objectRow.RowState = DataRowState.Detached Then
            Try
                Return objectRow(whichOne)
            Catch ex As Data.RowNotInTableException
                Return DBNull.Value
            End Try
        End If
        Return objectRow(whichOne)
    End Function

    ''' <summary>
    ''' As the Default property, derived code can write Me("COLUMN"). When a derived property calls
    ''' this, CallerMemberName supplies that property's name, so the change events report the public
    ''' property rather than the column name.
    ''' </summary>
    Default Protected Property StringValue(ByVal WhichOne As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As String
        Get
            Return SMS04.ApplicationAddIns.AllowNull.StringValue(ObjectRowItem(ObjectRow, WhichOne))
        End Get
        Set(ByVal value As String)
            Me.SetField(WhichOne, value, PropertyName)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as StringValue: reads go through ObjectRowItem and AllowNull.DateValue, and
    ''' writes store the Date through SetField.
    ''' </summary>
    Protected Property DateValue(ByVal WhichOne As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Date
        Get
            Return SMS04.ApplicationAddIns.AllowNull.DateValue(ObjectRowItem(ObjectRow, WhichOne))
        End Get
        Set(ByVal value As Date)
            Me.SetField(WhichOne, value, PropertyName)
        End Set
    End Property
    Protected Property BooleanValue(ByVal WhichOne As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Boolean
        Get
            Return SMS04.ApplicationAddIns.AllowNull.BooleanValue(ObjectRowItem(ObjectRow, WhichOne))
        End Get
        Set(ByVal value As Boolean)
            Me.SetField(WhichOne, value, PropertyName)
        End Set
    End Property
    Protected Property DoubleValue(ByVal WhichOne As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            Return SMS04.ApplicationAddIns.AllowNull.DoubleValue(ObjectRowItem(ObjectRow, WhichOne))
        End Get
        Set(ByVal value As Double)
            Me.SetField(WhichOne, value, PropertyName)
        End Set
    End Property
    Protected Property IntegerValue(ByVal WhichOne As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Integer
        Get
            Return SMS04.ApplicationAddIns.AllowNull.IntegerValue(ObjectRowItem(ObjectRow, WhichOne))
        End Get
        Set(ByVal value As Integer)
            Me.SetField(WhichOne, value, PropertyName)
        End Set
    End Property
    ''' <summary>
    ''' The column holds the Celsius figure. The getter returns Fahrenheit, and the setter takes
    ''' Fahrenheit and stores Celsius.
    ''' </summary>
    Protected Property engFarenheight2Celsius(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' The getter needs no PropertyName because only setters raise events.
            Return Main.Measurements.Temperature.Convert(pcTemperatureUnits.Celsius, pcTemperatureUnits.Fahrenheit, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            ' PropertyName is forwarded so the events name the derived property; without it
            ' CallerMemberName would supply this property's own name.
            DoubleValue(whichone, PropertyName) = Main.Measurements.Temperature.Convert(pcTemperatureUnits.Fahrenheit, pcTemperatureUnits.Celsius, value)
        End Set
    End Property


    Protected Property uFarenheight2Celsius(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' When IsEnglishUnitsUser is true, the column goes through the Celsius to
            ' Fahrenheit conversion both ways. Otherwise it is used as stored. Only that second
            ' branch rounds, to whole degrees.
            If Me.DataAdapter.IsEnglishUnitsUser Then
                Return engFarenheight2Celsius(whichone)
            Else
                ' Math.Round uses banker's rounding by default, so a stored 20.5 reads as 20 and
                ' 21.5 reads as 22.
                Return Math.Round(DoubleValue(whichone), 0)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' The setter stores exactly what the Celsius conversion produces; no rounding is
                ' applied on write.
                engFarenheight2Celsius(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    Protected Property Inch2Millimeter(ByVal WhichOne As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' Unlike the other converters, this reads through GetField(Of Double), so a column
            ' whose value is not boxed as Double, including DBNull, converts from 0.
            Return Main.Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, Me.GetField(Of Double)(WhichOne))
        End Get
        Set(ByVal value As Double)
            ' Converts inches to millimetres before storing, so the column always holds
            ' millimetres.
            Me.SetField(WhichOne, Main.Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value), PropertyName)
        End Set
    End Property

    Protected Property engPoundsPerCubicInch2KiloPascalsPerMillimeter(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' Stored kPa/mm is converted to pounds per cubic inch for display. The setter performs
            ' the reverse conversion.
            Return Main.Measurements.SoilReaction.Convert(pcSoilReactionUnits.KiloPascalsPerMillimeter, pcSoilReactionUnits.PoundsPerCubicInch, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.SoilReaction.Convert(pcSoilReactionUnits.PoundsPerCubicInch, pcSoilReactionUnits.KiloPascalsPerMillimeter, value)
        End Set
    End Property
    Protected Property engPoundAvoirdupois2Kilogram(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' The column holds kilograms, and the getter returns pounds.
            Return Main.Measurements.Mass.Convert(pcMassUnits.Kilogram, pcMassUnits.PoundAvoirdupois, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.mass.convert(pcMassUnits.PoundAvoirdupois, pcMassUnits.Kilogram, value)
        End Set
    End Property

    Protected Property uPoundAvoirdupois2Kilogram(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' Both branches round to two decimals. For example, a stored 12.3456 kg reads as
                ' 12.35 for a metric user.
                Return Math.Round(engPoundAvoirdupois2Kilogram(whichone), 2)
            Else
                Return Math.Round(DoubleValue(whichone), 2)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                engPoundAvoirdupois2Kilogram(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    Protected Property uPoundsPerCubicInch2KiloPascalsPerMillimeter(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' English values keep two decimals while metric values are rounded to whole
                ' kPa/mm. A stored 47.6 therefore reads as 48 for a metric user.
                Return Math.Round(engPoundsPerCubicInch2KiloPascalsPerMillimeter(whichone), 2)
            Else
                Return Math.Round(DoubleValue(whichone), 0)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                engPoundsPerCubicInch2KiloPascalsPerMillimeter(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rewrites a text that pairs an English and a metric figure, keeping only the figures for the
    ''' user's units. An integer token sets the English number, and the next token's characters from
    ''' index 4 on give the metric number. The token after that emits both pairs and is itself
    ''' dropped. For example, "Place 8 abcd200 end" gives "Place 8 in." for English users and "Place
    ''' 200 mm" for metric users.
    ''' </summary>
    Protected Function ParseCompactionString(ByVal compactionStr As String) As String

        Try

            ' Split() with no arguments breaks on whitespace. A double space produces an empty
            ' token, which is copied through, or fails Substring while a pair is pending.
            Dim tA As List(Of String) = compactionStr.Split.ToList

            Dim lbList As New List(Of String)
            Dim mmList As New List(Of String)

            Dim currentCharacter As String
            ' -1 means "not yet seen". The branches below use it to track where in a pair the loop
            ' is.
            Dim currentLB As Integer = -1
            Dim currentMM As Integer = -1

            For Each currentCharacter In tA
                Dim integerValue As Integer
                If Integer.TryParse(currentCharacter, integerValue) Then
                    ' An integer token always takes this branch first, even while a metric value
                    ' is pending, and then it overwrites the English number.
                    currentLB = integerValue
                ElseIf currentLB <> -1 And currentMM = -1 Then
                    'Parse Millimeter value
                    currentMM = Integer.Parse(currentCharacter.Substring(4))
                ElseIf currentMM <> -1 Then
                    ' A pair is emitted only when a token follows the metric value. A string
                    ' ending right after the metric token loses both numbers.
                    lbList.Add(currentLB.ToString)
                    lbList.Add("in.")
                    mmList.Add(currentMM.ToString)
                    mmList.Add("mm")
                    currentLB = -1
                    currentMM = -1
                Else
                    lbList.Add(currentCharacter)
                    mmList.Add(currentCharacter)
                End If
            Next

            Dim lbString As String = String.Join(" ", lbList)
            Dim mmString As String = String.Join(" ", mmList)

            ' A null DataAdapter throws here and is caught below.
            If Me.DataAdapter.IsEnglishUnitsUser Then
                Return lbString
            Else
                Return mmString
            End If

        Catch ex As Exception
            ' Any failure, such as a token shorter than five characters or a non-numeric suffix,
            ' returns the input unchanged. A null input fails at Split and comes back as Nothing.
            Return compactionStr
        End Try

    End Function

    Protected Property uInch2Millimeter(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' The English path goes through Inch2Millimeter and therefore GetField. It rounds
                ' inches to two decimals, while metric values are rounded to whole millimetres.
                Return Math.Round(Inch2Millimeter(whichone), 2)
            Else
                Return Math.Round(DoubleValue(whichone), 0)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                Inch2Millimeter(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    Protected Property uPoundForcePerSquareInch2MegaPascal(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' The precision is the reverse of most wrappers here: psi is rounded to whole
                ' units and megapascals to two decimals. A stored 2.456 MPa reads as 2.46 for a
                ' metric user.
                Return Math.Round(PoundForcePerSquareInch2MegaPascal(whichone), 0)
            Else
                Return Math.Round(DoubleValue(whichone), 2)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                PoundForcePerSquareInch2MegaPascal(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Repeats the conversion in engPoundsPerCubicInch2KiloPascalsPerMillimeter. The unit-aware
    ''' wrapper calls the eng- variant, not this one.
    ''' </summary>
    Protected Property PoundsPerCubicInch2KiloPascalsPerMillimeter(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            Return Main.Measurements.SoilReaction.Convert(pcSoilReactionUnits.KiloPascalsPerMillimeter, pcSoilReactionUnits.PoundsPerCubicInch, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.SoilReaction.Convert(pcSoilReactionUnits.PoundsPerCubicInch, pcSoilReactionUnits.KiloPascalsPerMillimeter, value)
        End Set
    End Property

    ''' <summary>
    ''' Used by uPoundForcePerSquareInch2MegaPascal for English users. The column holds megapascals.
    ''' </summary>
    Protected Property PoundForcePerSquareInch2MegaPascal(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            Return Main.Measurements.Pressure.Convert(pcPressureUnits.MegaPascal, pcPressureUnits.PoundForcePerSquareInch, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.Pressure.Convert(pcPressureUnits.PoundForcePerSquareInch, pcPressureUnits.MegaPascal, value)
        End Set
    End Property

    ''' <summary>
    ''' No unit-aware wrapper uses this, so a caller gets pounds per cubic foot regardless of
    ''' IsEnglishUnitsUser.
    ''' </summary>
    Protected Property PoundsPerCubicFoot2KilogramsPerCubicMeter(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            Return Main.Measurements.DryWeight.Convert(pcDryWeightUnits.KilogramsPerCubicMeter, pcDryWeightUnits.PoundsPerCubicFoot, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.DryWeight.Convert(pcDryWeightUnits.PoundsPerCubicFoot, pcDryWeightUnits.KilogramsPerCubicMeter, value)
        End Set
    End Property


    Protected Property engPoundForce2Newton(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' The column holds newtons, and the getter returns pounds-force.
            Return Main.Measurements.Force.Convert(pcForceUnits.Newton, pcForceUnits.PoundForce, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.Force.Convert(pcForceUnits.PoundForce, pcForceUnits.Newton, value)
        End Set
    End Property

    Protected Property uPoundForce2Newton(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' Pounds-force are rounded to whole units and newtons to two decimals.
                Return Math.Round(engPoundForce2Newton(whichone), 0)
            Else
                Return Math.Round(DoubleValue(whichone), 2)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                engPoundForce2Newton(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    Protected Property engPoundForce2KiloNewton(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' Converts the column's kilonewtons to pounds-force; the setter converts back.
            Return Main.Measurements.Force.Convert(pcForceUnits.KiloNewton, pcForceUnits.PoundForce, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            ' The setter stores kilonewtons, so English input is never written as pounds-force.
            DoubleValue(whichone, PropertyName) = Main.Measurements.Force.Convert(pcForceUnits.PoundForce, pcForceUnits.KiloNewton, value)
        End Set
    End Property

    Protected Property uPoundForce2KiloNewton(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' Rounding is the same as uPoundForce2Newton: whole pounds-force for English
                ' users, two decimals for metric users.
                Return Math.Round(engPoundForce2KiloNewton(whichone), 0)
            Else
                Return Math.Round(DoubleValue(whichone), 2)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                engPoundForce2KiloNewton(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property

    Protected Property engMil2Micrometer(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            ' The column holds micrometres, and the getter returns mils.
            Return Main.Measurements.Length.Convert(pcLengthUnits.Micrometer, pcLengthUnits.Mil, DoubleValue(whichone))
        End Get
        Set(ByVal value As Double)
            DoubleValue(whichone, PropertyName) = Main.Measurements.Length.Convert(pcLengthUnits.Mil, pcLengthUnits.Micrometer, value)
        End Set
    End Property
    Protected Property uMil2Micrometer(ByVal whichone As String, <System.Runtime.CompilerServices.CallerMemberName> Optional ByVal PropertyName As String = "") As Double
        Get
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' Both branches round to two decimals, so only the unit changes with
                ' IsEnglishUnitsUser.
                Return Math.Round(engMil2Micrometer(whichone), 2)
            Else
                Return Math.Round(DoubleValue(whichone), 2)
            End If
        End Get
        Set(ByVal value As Double)
            If Me.DataAdapter.IsEnglishUnitsUser Then
                ' English input is converted to micrometres before storing. Metric input is stored
                ' as given.
                engMil2Micrometer(whichone, PropertyName) = value
            Else
                DoubleValue(whichone, PropertyName) = value
            End If
        End Set
    End Property
End Class
