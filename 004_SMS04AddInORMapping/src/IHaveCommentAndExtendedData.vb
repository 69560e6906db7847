''' <summary>
''' Gives read-write access to comment text and to an XMLtabularData string.
''' </summary>
Public Interface IHaveCommentAndExtendedData
  Property Comments() As String
  Property XMLtabularData() As String
End Interface
