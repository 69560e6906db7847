Option Strict On
Option Explicit On

Imports EngineeringModule
Imports pcToolsCore.StaticLibraryTypes

Namespace pcToolsCore
    Partial Public Interface IHaveFourteenGroupReportRowInformation
        ''' <summary>
        ''' Called to fill the fourteen group column values into reportrow
        ''' </summary>
        ''' <param name="reportRow"></param>
        ''' <param name="vehicleToGroupColumnsAndTotalPassesDictionary"></param>
        ''' <param name="frostResults">To populate the LEEP report pass the default value (false), for APE report true </param>
        Sub FillInFourteenGroupReportResults(reportRow As DataRow, vehicleToGroupColumnsAndTotalPassesDictionary As IDictionary(Of String, IHaveFourteenGroupReportRowInformation), frostResults As Boolean)
        ''' <summary>
        ''' This overload has no frost flag. For the APE frost columns, callers must use the
        ''' three-argument overload with True.
        ''' </summary>
        Sub FillInFourteenGroupReportResults(reportRow As DataRow, vehicleToGroupColumnsAndTotalPassesDictionary As IDictionary(Of String, IHaveFourteenGroupReportRowInformation))

    End Interface

End Namespace
