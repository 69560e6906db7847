''' <summary>
''' Contract for starting and stopping data binding and reporting whether binding is active and
''' whether changes are allowed.
''' </summary>
Public Interface IManageDataBinding
	Sub BindingStart()
	Sub BindingStop()
	ReadOnly Property AllowChanges() As Boolean
	ReadOnly Property BindingIsActive() As Boolean
End Interface
