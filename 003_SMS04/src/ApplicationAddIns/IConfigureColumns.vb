Namespace ApplicationAddIns
    Public Interface IConfigureColumns
        ''' <summary>
        ''' As a Sub it returns nothing, so any configuration is applied to the DataView object
        ''' passed in.
        ''' </summary>
        Sub ConfigureUsingFormatProperties(ByVal CurrentDataView As DataView)
        ''' <summary>
        ''' ToolName is required here, while TableName may be omitted; the configured view is
        ''' returned.
        ''' </summary>
        Function ConfigureDataView(ByVal DV As DataView, ByVal KeyColumnName As String, ByVal ToolName As String, Optional ByVal TableName As String = "") As DataView
        ''' <summary>
        ''' Unlike ConfigureDataView, ToolName may also be omitted, so only the view and
        ''' KeyColumnName are required.
        ''' </summary>
        Function ConfigureInventoryDataView(ByVal DV As DataView, ByVal KeyColumnName As String, Optional ByVal ToolName As String = "", Optional ByVal TableName As String = "") As DataView
        Sub ConfigureUserDefinedReportDataView(ByVal DV As DataView)
        ''' <summary>
        ''' Takes the logical name as a String rather than as a Formats value, and returns the
        ''' format as a String.
        ''' </summary>
        Function ColumnFormatString(ByVal LogicalName As String) As String
        ''' <summary>
        ''' Values follow declaration order, from BLANK = 0 through YesSlashNo = 16. An unassigned
        ''' Formats variable is BLANK, and inserting a member renumbers every later one.
        ''' </summary>
        Enum Formats
            BLANK
            IntegerWithZero
            IntegerNoZero
            Date4digitYearWithDashes
            GeneralDate
            Float2Zeroes
            Float0point2Digits
            Float3Digits
            Float0dot3Digits
            Float0point1Digit
            FloatNoZeroes2Digits
            Float0dot00
            Float0dot0
            FloatDot0
            Currency2Zeroes
            Currency
            YesSlashNo
        End Enum
    End Interface
End Namespace
