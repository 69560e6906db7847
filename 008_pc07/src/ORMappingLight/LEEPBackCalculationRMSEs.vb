' Maps rows of LEEP_BackCalculationRMSE to objects owned by an NDT record, holding basin and
' modulus RMSE values per iteration along with a Final flag. The collection binds the table, key
' column and owner column, and each member reads and writes its columns by name through typed
' base-class helpers.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pcToolsCore

Namespace ORMappingLight
Public Class LEEPBackCalculationRMSEs
	Inherits ObjectCollectionWithOWner(Of LEEPBackCalculationRMSE, IAmALEEP_BackCalculationRMSE, IAmALEEP_NDT)

	Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData)
		' Rows are grouped by UID_LEEPNDT, the column each member exposes through its UID_LEEPNDT
		' property; no name column is given.
		MyBase.New(Owner, DataAdapter, "LEEP_BackCalculationRMSE",
				   "UID_LEEPBackCalculationRMSE",
				   NameFieldName:="", OwnerFieldName:="UID_LEEPNDT")
	End Sub

End Class
Public Class LEEPBackCalculationRMSE
	Inherits CollectionMemberPCASE(Of IAmALEEP_NDT)
	Implements IAmALEEP_BackCalculationRMSE

	Public Property BasinRMSE As Double Implements IAmALEEP_BackCalculationRMSE.BasinRMSE
		Get
			Return MyBase.DoubleValue("BasinRMSE")
		End Get
		Set(ByVal value As Double)
			MyBase.DoubleValue("BasinRMSE") = value
		End Set
	End Property

	''' <summary>
	''' Boolean column read through the base helper; nothing here limits how many rows of one NDT
	''' have it set.
	''' </summary>
	Public Property Final As Boolean Implements IAmALEEP_BackCalculationRMSE.Final
		Get
			Return MyBase.BooleanValue("Final")
		End Get
		Set(ByVal value As Boolean)
			MyBase.BooleanValue("Final") = value
		End Set
	End Property

	''' <summary>
	''' Integer iteration number with no range check here.
	''' </summary>
	Public Property Iteration As Integer Implements IAmALEEP_BackCalculationRMSE.Iteration
		Get
			Return MyBase.IntegerValue("Iteration")
		End Get
		Set(ByVal value As Integer)
			MyBase.IntegerValue("Iteration") = value
		End Set
	End Property

	Public Property ModulusRMSE As Double Implements IAmALEEP_BackCalculationRMSE.ModulusRMSE
		Get
			Return MyBase.DoubleValue("ModulusRMSE")
		End Get
		Set(ByVal value As Double)
			MyBase.DoubleValue("ModulusRMSE") = value
		End Set
	End Property

	''' <summary>
	''' Must hold the owning NDT's key for the row to be grouped under that owner.
	''' </summary>
	Public Property UID_LEEPNDT As String Implements IAmALEEP_BackCalculationRMSE.UID_LEEPNDT
		Get
			Return MyBase.StringValue("UID_LEEPNDT")
		End Get
		Set(ByVal value As String)
			MyBase.StringValue("UID_LEEPNDT") = value
		End Set
	End Property

	''' <summary>
	''' Key column named in the collection constructor.
	''' </summary>
	Public Property UID_LEEPBackCalculationRMSE As String Implements IAmALEEP_BackCalculationRMSE.UID_LEEPBackCalculationRMSE
		Get
			Return MyBase.StringValue("UID_LEEPBackCalculationRMSE")
		End Get
		Set(ByVal value As String)
			MyBase.StringValue("UID_LEEPBackCalculationRMSE") = value
		End Set
	End Property


End Class
End Namespace
