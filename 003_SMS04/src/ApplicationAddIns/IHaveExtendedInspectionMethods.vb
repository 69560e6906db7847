Imports SMS04.ApplicationAddIns

Namespace ApplicationAddIns
    ''' <summary>
    ''' Implementers supply both the measure registration and the inspection create-or-update call,
    ''' which takes an inspection date and string key/value pairs and returns a String.
    ''' </summary>
    Public Interface IHaveExtendedInspectionMethods
        ''' <summary>
        ''' As a Sub it gives the caller no result back.
        ''' </summary>
        Sub RegisterAdditionalConditionMeasureProvider(ByVal Measure As AddInBase.AdditionalConditionMeasure)
        ''' <summary>
        ''' DaysBefore and DaysAfter each default to 30 when omitted.
        ''' </summary>
        Function CreateOrUpdateNonPCIInspection(ByVal SUniqueID As String, ByVal InspectionDate As Date, ByVal L As IList(Of KeyValuePair(Of String, String)), Optional ByVal DaysBefore As Integer = 30, Optional ByVal DaysAfter As Integer = 30) As String

    End Interface
End Namespace
