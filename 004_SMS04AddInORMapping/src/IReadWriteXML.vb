' Writes to an XmlWriter and reads from an XmlReader. Each returns success or failure and passes
' failure text back by reference; reading also reports results to a collector.
Imports System.Xml

Public Interface IReadWriteXML
  Function WriteToXML(ByVal writer As XmlWriter, ByRef failureErrorMessage As String) As Boolean
  Function ReadFromXML(ByVal reader As XmlReader, readResults As ICollectXMLReadResults, ByRef failureErrorMessage As String) As Boolean
End Interface
