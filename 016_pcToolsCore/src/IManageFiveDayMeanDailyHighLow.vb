' Holds daily high/low temperatures as a collection, updates them from a list, and selects those
' for an NDT date.
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IManageFiveDayMeanDailyHighLow
        ReadOnly Property DailyHighLowTemperatures As ICollectItems(Of IDailyHighLowTemp)
        Sub UpdateDailyHighLowTemp(Data As List(Of IDailyHighLowTemp))

        Function GetDailyHighLowTempForNDTDate(ByVal NDTDate As Date) As List(Of IDailyHighLowTemp)
    End Interface

End Namespace
