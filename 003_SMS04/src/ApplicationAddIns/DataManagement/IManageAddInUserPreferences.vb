Namespace ApplicationAddIns.DataManagement
    Public Interface IManageAddInUserPreferences
        ''' <summary>
        ''' Marked Default, so callers index an implementer directly by preference name: Prefs(Name)
        ''' means Prefs.Preference(Name).
        ''' </summary>
        Default Property Preference(ByVal Name As String) As String
    End Interface

    Public Interface IManagePersistentDatasets
        ReadOnly Property DatasetExists() As Boolean
        Sub Save(ByVal DS As DataSet)
        Function Open() As DataSet
    End Interface
End Namespace
