Imports SMS04.ApplicationAddIns

''' <summary>
''' Controls are declared in the designer partial. Behaviour is attached by EditVehiclesFormBinding.
''' </summary>
Partial Public Class EditVehiclesForm


End Class
