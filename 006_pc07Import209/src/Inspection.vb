''' <summary>
''' One source inspection that the imported data refers to, with the project and feature data
''' record it lands in; both stay "" until the import finds or makes them.
''' </summary>
Public Class Inspection
    Public INSPUniqueID As String
    Public SUniqueID As String
    Public PID As String = ""
    Public InspectionDate As Date
    Public ProjectUID As String = ""
    Public FDRuid As String = ""

    ''' <summary>
    ''' SourceRow is a pavement_Inspections row; PIDs gives the section's PID by section UID.
    ''' </summary>
    Public Sub New(ByVal SourceRow As DataRow, ByVal PIDs As Dictionary(Of String, String))
        INSPUniqueID = AllowNull.StringValue(SourceRow("_INSPUniqueID"))
        SUniqueID = AllowNull.StringValue(SourceRow("_SUNIQUEID"))
        InspectionDate = AllowNull.DateValue(SourceRow("Date"))
        If PIDs.ContainsKey(SUniqueID) Then PID = PIDs(SUniqueID)
    End Sub
End Class
