''' <summary>
''' Collects result text for each entity and location reported during an XML read.
''' </summary>
Public Interface ICollectXMLReadResults
    Sub AddResult(entityName As String, locationDescription As String, readResult As String)
End Interface
