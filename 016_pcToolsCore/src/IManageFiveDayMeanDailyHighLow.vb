Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IManageFiveDayMeanDailyHighLow
        ReadOnly Property DailyHighLowTemperatures As ICollectItems(Of CymeFenDailyHighLowTemp)
        Sub UpdateDailyHighLowTemp(Data As List(Of CymeFenDailyHighLowTemp))

        ''' <summary>
        ''' Returns the daily values for the given NDT test date as a List.
        ''' </summary>
        Function GetDailyHighLowTempForNDTDate(ByVal NDTDate As Date) As List(Of CymeFenDailyHighLowTemp)
    End Interface

End Namespace
