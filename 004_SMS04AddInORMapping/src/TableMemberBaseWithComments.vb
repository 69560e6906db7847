''' <summary>
''' A base table member based on UID and Name.
''' </summary>
''' <remarks>UID and Name are assumed not-null, so that they can be used as indexes.
''' </remarks>
Public MustInherit Class TableMemberBaseWithComments(Of OwnerType)
	Inherits TableMemberBase(Of OwnerType)
#Region "Fields"
	''' <summary>
	''' The Comments column is not among the base fields, so a subclass's AddAdditionalFields
	''' must create it, or reading the row throws.
	''' </summary>
	Private Const fldComments As String = "Comments"
#End Region
	Public Sub New(Tablename As String, fldUniqueID As String, fldName As String, Optional fldLongName As String = "", Optional fldOwnerUID As String = "")
		MyBase.new(Tablename, fldUniqueID, fldName, fldLongName, fldOwnerUID)
	End Sub
	Public Property Comments As String
		Get
			Return StringValue(fldComments)
		End Get
		Set(value As String)
			StringValue(fldComments) = value
		End Set
	End Property

End Class
