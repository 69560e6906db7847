' Extends BindingList so that a bound grid can sort it. ApplySortCore reorders the underlying list
' in place by one property and records that property and the direction. The Core overrides then
' report this state back to the binding framework. The constructor wraps the given list rather
' than copying it, so a sort also reorders the caller's list.
Imports System.ComponentModel
Imports SMS04.Collections

''' <summary>
''' Subclass of the base class to grab the protected constructor that
''' accept a list object.
''' </summary>
Public Class BindingListEx(Of T)
	Inherits System.ComponentModel.BindingList(Of T)
	Private _IsSorted As Boolean = False
	Private _SortDirection As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
	Private _SortProperty As PropertyDescriptor = Nothing

	Public Sub New(List As IList(Of T))
		MyBase.New(List)

	End Sub
	''' <summary>
	''' Subclass to get sorting working
	''' </summary>
	Protected Overrides Sub ApplySortCore(prop As PropertyDescriptor, direction As ComponentModel.ListSortDirection)
		' A property whose type does not implement IComparable is ignored without notice, and the
		' list order and sort state stay as they were.
		If Not prop.PropertyType.GetInterface("IComparable") Is Nothing Then
			' Assumes the wrapped list is a List(Of T); any other IList makes this cast fail.
			Dim items = CType(Me.Items, List(Of T))
			' Change events are switched off while sorting, and the single ResetBindings call
			' below tells bound controls to reread everything at once.
			RaiseListChangedEvents = False
			items.Sort(Function(x As T, y As T) As Integer
						   If prop.GetValue(x) IsNot Nothing Then
							   Return CType(prop.GetValue(x), IComparable).CompareTo(prop.GetValue(y)) * (If(direction = System.ComponentModel.ListSortDirection.Descending, -1, 1))
						   ElseIf prop.GetValue(y) IsNot Nothing Then
							   ' When x's value is Nothing, y is compared to x instead and the
							   ' sign is flipped again, so the result keeps the same meaning in
							   ' either direction.
							   Return CType(prop.GetValue(y), IComparable).CompareTo(prop.GetValue(x)) * (If(direction = System.ComponentModel.ListSortDirection.Descending, 1, -1))
						   Else
							   Return 0
						   End If
					   End Function)
			RaiseListChangedEvents = True
			_IsSorted = True
			_SortDirection = direction
			_SortProperty = prop
			ResetBindings()
		End If
	End Sub

	''' <summary>
	''' Tell it yes, we can do sorting.
	''' </summary>
	Protected Overrides ReadOnly Property SortDirectionCore As ComponentModel.ListSortDirection
		Get
			Return _SortDirection
		End Get
	End Property

	Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
		Get
			Return True
		End Get
	End Property

	Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
		Get
			Return _SortProperty
		End Get
	End Property

	Protected Overrides ReadOnly Property IsSortedCore As Boolean
		Get
			Return _IsSorted
		End Get
	End Property
	''' <summary>
	''' Only clears the flag; the list keeps its sorted order, and the last property and direction
	''' are still reported.
	''' </summary>
	Protected Overrides Sub RemoveSortCore()
		_IsSorted = False
	End Sub
End Class
