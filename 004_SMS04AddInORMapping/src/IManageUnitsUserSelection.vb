''' <summary>
''' Reports whether the user has chosen English units; False is treated as metric.
''' </summary>
Public Interface IManageUnitsUserSelection
    ReadOnly Property IsEnglishUnitsUser() As Boolean
End Interface
