' Maps rows of the LEEP_BackCalculationDefl table to objects owned by an NDT record. The
' collection class binds the table, key column and owner column, and each member reads and writes
' its columns by name through typed helpers of its base class. Each deflection column has three
' views: a plain value, plus u- and eng- variants that pass the same column name to base
' conversion helpers. Offset is handled differently: it lives in a private field with -1 as the
' unset value, and uOffset picks inches or millimetres from the user's unit setting.
Imports SMS04
Imports SMS04.Main
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pcToolsCore

Namespace ORMappingLight
''' <summary>
''' Holds the back-calculation deflection rows of one NDT owner; the generic arguments fix the
''' member class, its interface and the owner interface.
''' </summary>
Public Class LEEPBackCalculationDefls
	Inherits ObjectCollectionWithOWner(Of LEEPBackCalculationDefl, IAmALEEP_BackCalculationDefl, IAmALEEP_NDT)

	Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData)
		' The owner column UID_LEEPNDT is the same column each member exposes as UID_LEEPNDT, so
		' rows are grouped by that value.
		MyBase.New(Owner, DataAdapter, "LEEP_BackCalculationDefl",
				   "UID_LEEPBackCalculationDefl",
				   NameFieldName:="", OwnerFieldName:="UID_LEEPNDT")
	End Sub

End Class
''' <summary>
''' One deflection row of a back-calculation, tied to its NDT record through the IAmALEEP_NDT owner
''' type.
''' </summary>
Public Class LEEPBackCalculationDefl
	Inherits CollectionMemberPCASE(Of IAmALEEP_NDT)
	Implements IAmALEEP_BackCalculationDefl
#Region " Deflection Properties "
#Region " Computed from the Properties "
	Public Property ComputedDeflection As Double Implements IAmALEEP_BackCalculationDefl.ComputedDeflection
		Get
			Return MyBase.DoubleValue("ComputedDeflection")
		End Get
		Set(ByVal value As Double)
			MyBase.DoubleValue("ComputedDeflection") = value
		End Set
	End Property

	''' <summary>
	''' Passes the same column name as ComputedDeflection and engComputedDeflection, so the three
	''' properties are views of one stored value, not separate fields.
	''' </summary>
	Public Property uComputedDeflection As Double Implements IAmALEEP_BackCalculationDefl.uComputedDeflection
		Get
			Return MyBase.uMil2Micrometer("ComputedDeflection")
		End Get
		Set(ByVal value As Double)
			MyBase.uMil2Micrometer("ComputedDeflection") = value
		End Set
	End Property

	Public Property engComputedDeflection As Double Implements IAmALEEP_BackCalculationDefl.engComputedDeflection
		Get
			Return MyBase.engMil2Micrometer("ComputedDeflection")
		End Get
		Set(ByVal value As Double)
			MyBase.engMil2Micrometer("ComputedDeflection") = value
		End Set
	End Property


	Public Property MeasuredDeflection As Double Implements IAmALEEP_BackCalculationDefl.MeasuredDeflection
		Get
			Return MyBase.DoubleValue("MeasuredDeflection")
		End Get
		Set(ByVal value As Double)
			MyBase.DoubleValue("MeasuredDeflection") = value
		End Set
	End Property


	Public Property uMeasuredDeflection As Double Implements IAmALEEP_BackCalculationDefl.uMeasuredDeflection
		Get
			Return MyBase.uMil2Micrometer("MeasuredDeflection")
		End Get
		Set(ByVal value As Double)
			MyBase.uMil2Micrometer("MeasuredDeflection") = value
		End Set
	End Property

	Public Property engMeasuredDeflection As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.engMeasuredDeflection
		Get
			' Unlike the other eng properties, this one passes a second name after the column name
			' to the helper; the column it reads is still MeasuredDeflection.
			Return MyBase.engMil2Micrometer("MeasuredDeflection", "engMeasuredDefelection")
		End Get
		Set(ByVal value As Double)
			MyBase.engMil2Micrometer("MeasuredDeflection", "engMeasuredDefelection") = value
		End Set
	End Property

	Public Property Difference As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.Difference
		Get
			Return MyBase.DoubleValue("Difference")
		End Get
		Set(ByVal value As Double)
			MyBase.DoubleValue("Difference") = value
		End Set
	End Property

	Public Property uDifference As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.uDifference
		Get
			Return MyBase.uMil2Micrometer("Difference")
		End Get
		Set(ByVal value As Double)
			MyBase.uMil2Micrometer("Difference") = value
		End Set
	End Property

	Public Property engDifference As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.engDifference
		Get
			Return MyBase.engMil2Micrometer("Difference")
		End Get
		Set(ByVal value As Double)
			MyBase.engMil2Micrometer("Difference") = value
		End Set
	End Property

	''' <summary>
	''' Integer iteration number for this row, with no range check here.
	''' </summary>
	Public Property Iteration As Integer Implements pcToolsCore.IAmALEEP_BackCalculationDefl.Iteration
		Get
			Return MyBase.IntegerValue("Iteration")
		End Get
		Set(ByVal value As Integer)
			MyBase.IntegerValue("Iteration") = value
		End Set
	End Property

	Public Property PercentError As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.PercentError
		Get
			Return MyBase.DoubleValue("PercentError")
		End Get
		Set(ByVal value As Double)
			MyBase.DoubleValue("PercentError") = value
		End Set
	End Property

	''' <summary>
	''' Must hold the owning NDT's key, because the collection groups rows by the UID_LEEPNDT
	''' column.
	''' </summary>
	Public Property UID_LEEPNDT As String Implements pcToolsCore.IAmALEEP_BackCalculationDefl.UID_LEEPNDT
		Get
			Return MyBase.StringValue("UID_LEEPNDT")
		End Get
		Set(ByVal value As String)
			MyBase.StringValue("UID_LEEPNDT") = value
		End Set
	End Property

	''' <summary>
	''' Primary key column named in the collection constructor.
	''' </summary>
	Public Property UID_LEEPBackCalculationDefl As String Implements pcToolsCore.IAmALEEP_BackCalculationDefl.UID_LEEPBackCalculationDefl
		Get
			Return MyBase.StringValue("UID_LEEPBackCalculationDefl")
		End Get
		Set(ByVal value As String)
			MyBase.StringValue("UID_LEEPBackCalculationDefl") = value
		End Set
	End Property

	Public Property UID_NDTDefl As String Implements pcToolsCore.IAmALEEP_BackCalculationDefl.UID_NDTDefl
		Get
			Return MyBase.StringValue("UID_NDTDefl")
		End Get
		Set(ByVal value As String)
			MyBase.StringValue("UID_NDTDefl") = value
		End Set
	End Property
#End Region

	' The value may be left empty (-1) or set on the front end.
	Public Property uOffset As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.uOffset
		Get
			' English-units users see engOffset rounded to 2 places; others see Offset rounded to
			' whole units. Math.Round rounds halves to even, so 2.5 shows as 2. The unset -1
			' converts to -0.04 in for English users.
			If DataAdapter.IsEnglishUnitsUser Then
				Return System.Math.Round(Me.engOffset, 2)
			Else
				Return System.Math.Round(Me.Offset, 0)
			End If
		End Get
		Set(ByVal value As Double)
			' The setter does not round: 0.1234 in is stored as 3.134 mm but reads back as 0.12.
			If DataAdapter.IsEnglishUnitsUser Then
				' Routes through engOffset, so the inch value is converted before it reaches
				' _Offset; writing -1 here stores -25.4, which is no longer the unset -1.
				engOffset = value
			Else
				Offset = value
			End If
		End Set
	End Property


	''' <summary>
	''' Kept in memory rather than in the base value store that the other properties use; -1 marks
	''' an offset that has not been set.
	''' </summary>
	Dim _Offset As Double = -1

	''' <summary>
	''' Raw value with no conversion or rounding; uOffset and engOffset both read and write this
	''' same field.
	''' </summary>
	Public Property Offset As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.Offset
		Get
			Return _Offset
		End Get
		Set(ByVal value As Double)
			_Offset = value
		End Set
	End Property

	Public Property engOffset As Double Implements pcToolsCore.IAmALEEP_BackCalculationDefl.engOffset
		Get
			' _Offset is in millimetres, as the sensor's XOffset it is taken from; a stored 254
			' reads as 10.
			Return Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, _Offset)
		End Get
		Set(ByVal value As Double)
			' Converts inches back to millimetres, so 1 in is held as 25.4 and reads back as 1
			' through engOffset.
			_Offset = Measurements.Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, value)
		End Set
	End Property

#End Region
End Class
End Namespace
