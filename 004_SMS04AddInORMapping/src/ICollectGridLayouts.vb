''' <summary>
''' Delete identifies a layout by tool name and table name together.
''' </summary>
Public Interface ICollectGridLayouts


    Sub ReadUserData(ClientDataDirectory As String)
    Sub WriteUserData()
    Sub Delete(ToolName As String, TableName As String)

End Interface
