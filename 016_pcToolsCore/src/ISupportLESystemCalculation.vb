' Returns a DataTable of stress and strain results for a vehicle, a Mass gross weight, Length
' depths and a calculation method.
Imports EngineeringModule
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface ISupportLESystemCalculation
        Function LESystemStressStrainResults(vehicle As IVehicle, grossWeight As Mass, calcDepths As Length(), calcMethod As LayeredElasticSystemImplementations) As DataTable
    End Interface

End Namespace
