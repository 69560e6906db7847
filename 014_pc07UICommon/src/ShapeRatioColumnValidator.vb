Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

''' <summary>
''' Validates the Shape ratio column used in PCaseGridView.
''' </summary>
Class ShapeRatioColumnValidator
	Inherits GridColumnValidatorBase(Of IGearTire, IVehicle)

	Friend Sub New()
		MyBase.New("AspectRatio", "Aspect ratio", False)
	End Sub


	''' <summary>
	''' Determine validation for errors and return "" if everything is okay; otherwise,  return a specific error.
	''' </summary>
	Protected Overrides Function OnValidationError(Cell As DataGridViewCell, OwningItem As IVehicle, RowItem As IGearTire) As String
		Dim RetErrorString As String
		Dim ShapeRatioNumber As Double

		' Parsing uses the current culture. The accepted range is 0 < ratio <= 4: 4 passes,
		' 4.01 fails, and 0 fails as not positive.
		If Double.TryParse(Cell.Value.ToString, ShapeRatioNumber) Then
			If ShapeRatioNumber > 0 Then
				If ShapeRatioNumber <= 4 Then
					RetErrorString = ""
				Else
					RetErrorString = $"{ColumnNameForUserErrorMessage} cannot be greater than 4."
				End If

			Else
				RetErrorString = $"{ColumnNameForUserErrorMessage} must be positive."
			End If

		Else
			RetErrorString = $"{ColumnNameForUserErrorMessage} must be a number."
		End If

		Return RetErrorString
	End Function

End Class
