' Hosts a view under an ID and writes a DataSet to an Excel file.
Namespace ApplicationAddIns
    Public Interface IHaveExtendedMethods
        Sub HostThisView(ByVal View As Object, ByVal ViewUniqueID As String)
        Sub WriteExcelFile(ByVal DS As DataSet, ByVal filename As String)

    End Interface


End Namespace
