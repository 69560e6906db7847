''' <summary>
''' Delete identifies a layout by tool name and table name together.
''' </summary>
Public Interface ICollectGridLayouts


    Sub ReadUserData(ClientDataDirectory As String)
    Sub WriteUserData()
    Sub Delete(ToolName As String, TableName As String)
    ''' <summary>
    ''' The saved layout of a tool's table, or Nothing when none is saved.
    ''' </summary>
    Default Property Item(ToolName As String, TableName As String) As IDescribeAGridLayout

End Interface
