Imports SMS04.ApplicationAddIns

''' <summary>
''' A generic type for holding data records (MemberType) of a given type (OwnerType).
''' </summary>
Public Class ChildCollection(Of OwnerType As SMS04.ApplicationAddIns.IHaveIdentity, MemberType As {New, IHaveObjectSelfAwareness(Of OwnerType)})
	Implements IChildCollection(Of OwnerType, MemberType)

	''' <summary>
	''' Never bound to a row; used only for the schema and the field names.
	''' </summary>
	Private mTemplate As New MemberType
	Private mtblData As DataTable
	Private mItems As New Dictionary(Of String, MemberType)
	Private mOwner As OwnerType
	Private mIsEnglishUnitsUser As IManageUnitsUserSelection
	Private mDataset As DataSet

	''' <summary>
	''' Sets up the collection for use.
	''' </summary>
	Sub New(ds As DataSet, Owner As OwnerType, IsEnglishUnitsUser As IManageUnitsUserSelection)
		mOwner = Owner
		' The schema is checked before the table is read, so a missing table is created empty
		' and missing columns exist before any member reads them.
		mTemplate.ValidateSchema(ds)
		mIsEnglishUnitsUser = IsEnglishUnitsUser
		mtblData = ds.Tables(mTemplate.tblName)
		mDataset = ds
		' Every row in the table becomes a member; the owner is passed on, not used to filter.
		For Each row As DataRow In mtblData.Rows
			AddItemInternal(row)
		Next
	End Sub

	''' <summary>
	''' This adds the given item type.
	''' </summary>
	Private Function AddItemInternal(row As DataRow) As MemberType
		Dim newIT As New MemberType
		newIT.SetRow(row, mOwner, mIsEnglishUnitsUser)
		' A repeated unique ID throws, leaving the collection partly filled.
		mItems.Add(newIT.UniqueID, newIT)
		Return newIT
	End Function

	''' <summary>
	''' Creates a new table row for the member type.
	''' </summary>
	Protected Function NewRow() As DataRow
		Dim row As DataRow = mtblData.NewRow
		' The row is attached before the ID is written. Its other columns stay null until set
		' through the member.
		mtblData.Rows.Add(row)
		row(mTemplate.UniqueIDFieldName) = Utilities.MakeUniqueID()
		Return row
	End Function
	''' <summary>
	''' Adds a new item to the collection of items, and initializes it.
	''' </summary>
	Public Function AddNewItem() As MemberType Implements IChildCollection(Of OwnerType, MemberType).AddNewItem
		Return AddItemInternal(NewRow())
	End Function
	''' <summary>
	''' Returns my members.
	''' </summary>
	Public Function Items() As System.Collections.Generic.IEnumerable(Of MemberType) Implements IChildCollection(Of OwnerType, MemberType).Items
		Return Me.mItems.Values
	End Function
	''' <summary>
	''' Returns the item for the specified ID.
	''' </summary>
	Public Function Item(UniqueID As String) As MemberType Implements IChildCollection(Of OwnerType, MemberType).Item
		Return Me.mItems(UniqueID)
	End Function
	''' <summary>
	''' Deletes the item from the collection.
	''' </summary>
	Public Sub Delete(Item As MemberType) Implements IChildCollection(Of OwnerType, MemberType).Delete
		' The ID is read before SetDeleted, since a deleted saved row's values can no longer
		' be read.
		Me.mItems.Remove(Item.UniqueID)
		Item.SetDeleted()
	End Sub

End Class
