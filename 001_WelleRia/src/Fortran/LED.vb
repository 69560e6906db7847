Namespace Fortran
	''' <summary>
	''' The class has no members, and the private constructor keeps it from being instantiated.
	''' </summary>
	Public NotInheritable Class LED
		Private Sub New()
			' This class cannot be instantiated.
		End Sub

	End Class
End Namespace
