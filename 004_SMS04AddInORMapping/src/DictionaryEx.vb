' Keeps a Dictionary and an optional BindingList view of its values in step. Add, Remove, Clear
' and the indexer setter update the dictionary and then mirror the change in the view. The view is
' built lazily on the first read of BindingList, as a snapshot of the values that pass the
' optional filter; until then, mirroring is skipped. When an invoke helper is set and reports
' InvokeRequired, each change to the view is passed to its Invoke instead of running directly.
Imports System.Security

Public Class DictionaryEx(Of TKey, TValue)
	Inherits Dictionary(Of TKey, TValue)

	Private _BindingFilter As Func(Of TValue, Boolean)
	Sub New()

	End Sub

	Sub New(BindingFilter As Func(Of TValue, Boolean))
		_BindingFilter = BindingFilter
	End Sub

	Private __BindingListEx As BindingListEx(Of TValue)

	Public ReadOnly Property BindingList As System.ComponentModel.BindingList(Of TValue)
		Get
			' The view is built only once, and later changes reach it only through this class's
			' overloads; calls made through a Dictionary-typed reference bypass them.
			If __BindingListEx Is Nothing Then
				If _BindingFilter IsNot Nothing Then
					__BindingListEx = New BindingListEx(Of TValue)(Values.Where(_BindingFilter).ToList)
				Else
					__BindingListEx = New BindingListEx(Of TValue)(Values.ToList)
				End If
			End If
			Return __BindingListEx
		End Get
	End Property

	Private _bindingListInvokeHelper As IBindingListInvokeHelper = Nothing
	Public Property BindingListInvokeHelper As IBindingListInvokeHelper
		Get
			Return _BindingListInvokeHelper
		End Get
		Set(value As IBindingListInvokeHelper)
			_bindingListInvokeHelper = value
		End Set
	End Property

	Private ReadOnly Property BindingListEx As BindingListEx(Of TValue)
		Get
			Return __BindingListEx
		End Get
	End Property


	Public Overloads Sub Add(Key As TKey, Value As TValue)
		MyBase.Add(Key, Value)
		AddItemBindingList(Value)
	End Sub

	Public Overloads Function Remove(Key As TKey) As Boolean
		' Because the current value is read first, a missing key raises KeyNotFoundException
		' before anything is removed.
		Dim CurrValue As TValue = Me.Item(Key)

		Dim e = MyBase.Remove(Key)
		RemoveItemBindingList(CurrValue)
		Return e
	End Function

	Public Overloads Sub Clear()
		MyBase.Clear()
		If _bindingListInvokeHelper Is Nothing OrElse Not _bindingListInvokeHelper.InvokeRequired Then
			BindingListEx?.Clear()
		Else
			_bindingListInvokeHelper.Invoke(Sub() BindingListEx?.Clear())
		End If
	End Sub

	Default Public Overloads Property Item(Key As TKey) As TValue
		Get
			Return MyBase.Item(Key)
		End Get
		Set(value As TValue)
			' When a key is replaced, its old value is taken out of the view first so no stale
			' entry remains. The new value is added only if it passes the filter.
			If MyBase.ContainsKey(Key) Then
				RemoveItemBindingList(MyBase.Item(Key))
			End If
			MyBase.Item(Key) = value
			If BindingListEx IsNot Nothing Then
				AddItemBindingList(value)
			End If
		End Set
	End Property

	Private Sub AddItemBindingList(Value As TValue)
		Dim addit = If(_BindingFilter Is Nothing, True, _BindingFilter.Invoke(Value))

		If addit Then
			If _bindingListInvokeHelper Is Nothing OrElse Not _bindingListInvokeHelper.InvokeRequired Then
				BindingListEx?.Add(Value)
			Else
				_bindingListInvokeHelper.Invoke(Sub() BindingListEx?.Add(Value))
			End If
		End If
	End Sub

	Private Sub RemoveItemBindingList(Value As TValue)
		' Removal ignores the filter; removing a value the view never held does nothing.
		If _bindingListInvokeHelper Is Nothing OrElse Not _bindingListInvokeHelper.InvokeRequired Then
			BindingListEx?.Remove(Value)
		Else
			_bindingListInvokeHelper.Invoke(Sub() BindingListEx?.Remove(Value))
		End If
	End Sub
End Class
