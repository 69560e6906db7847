' Declares what every add-in implements. Identity and error logging come from the inherited
' interfaces. The host and data portal arrive through AddInLoaded, and PerformAction answers named
' requests through key/value string lists, returning results by reference.
Namespace ApplicationAddIns
    Public Interface IAmAnAddin
        Inherits IHaveAddInIdentity, ILogErrors
        Sub PerformAction(ByVal WhichOne As String, ByVal InputParameters As IList(Of System.Collections.Generic.KeyValuePair(Of String, String)), ByRef outputParameters As IList(Of System.Collections.Generic.KeyValuePair(Of String, String)), Optional ByVal DatasetData As DataSet = Nothing)
        Sub AddInLoaded(ByVal Host As IHostDesktopAddIns, ByVal DataPortal As IHaveSMSData)
        Sub Register(ByVal AddInsList As DataTable, ByVal AddInFilePath As String, ByRef UpdateRequired As Boolean)
        Sub FileOpened(ByVal CurrentInventoryIsReadWrite As Boolean)
        Sub Shutdown()
    End Interface
End Namespace
