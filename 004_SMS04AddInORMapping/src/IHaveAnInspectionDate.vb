''' <summary>
''' Exposes the date and time to use as the inspection date.
''' </summary>
Public Interface IHaveAnInspectionDate

  ReadOnly Property InspectionDateToUse() As DateTime

End Interface
