' Declares report computations that return either a chart DataView or multi-table add-in report
' data. Every call takes a BusyToken first. The date-based reports take a start date and an
' integer duration, optionally limited to a list of IDs.
Namespace ApplicationAddIns
    Public Interface IComputeReportData
        ''' <summary>
        ''' UID_CND is "PCI" when the caller omits it.
        ''' </summary>
        Function SummaryChartData(ByVal BusyToken As String, ByVal UID_X As String, ByVal UID_Y As String, Optional ByVal UID_CND As String = "PCI") As DataView


        Enum Reports
            ConditionaAnalysis
            WorkPlan
        End Enum

        'PMT Addin Data
        Function ConditionAnalysis(ByVal BusyToken As String, ByVal StartDate As Date, ByVal Duration As Integer, Optional ByVal LimitToTheseSUniqueIDs As IList(Of String) = Nothing) As IHaveAddInMultiTableReportData
        Function WorkPlan(ByVal BusyToken As String, ByVal StartDate As Date, ByVal Duration As Integer, ByVal StopGapCostByPCI_UID As String, ByVal PreventiveCostbyPCI_UID As String, ByVal GlobalCostByWorkType_UID As String, ByVal GlobalMinimalWorkType_UID As String, ByVal GlobalClimateWorkType_UID As String, ByVal GlobalSkidWorkType_UID As String, ByVal MajorCostByPCI_UID As String, ByVal RequiredWork As Boolean, ByVal UseAssignedWorkModels As Boolean, Optional ByVal LimitToTheseSUniqueIDs As IList(Of String) = Nothing, Optional ByVal AdditioonalParameters As Dictionary(Of String, String) = Nothing) As IHaveAddInMultiTableReportData

        ''' <summary>
        ''' Selects the report by ReportUniqueID and takes the same start, duration, ID limit and
        ''' extra string-parameter dictionary that WorkPlan takes.
        ''' </summary>
        Function Report(ByVal BusyToken As String, ByVal ReportUniqueID As String, ByVal StartDate As DateTime, ByVal Duration As Integer, Optional ByVal LimitToTheseSUniqueIDs As IList(Of String) = Nothing, Optional ByVal AdditioonalParameters As Dictionary(Of String, String) = Nothing) As IHaveAddInMultiTableReportData

    End Interface

End Namespace
