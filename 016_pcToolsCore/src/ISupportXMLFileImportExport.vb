Imports pcToolsCore.StaticLibraryTypes
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    ''' <summary>
    ''' Both methods return a Boolean and also report through failureErrorMessage, where an empty
    ''' message means success. progress receives a text and Integer pair.
    ''' </summary>
    Public Interface ISupportXMLFileImportExport
        ''' <param name="failureErrorMessage">Blank for success. Other than blank means failure, text indicates cause.</param>
        Function ExportToXMLFile(ByVal exportFilePath As String, progress As IProgress(Of Tuple(Of String, Integer)), ByRef failureErrorMessage As String) As Boolean

        ''' <summary>
        ''' Import an XML file to the collection.
        ''' </summary>
        ''' <param name="importFilePath">XML file</param>
        ''' <param name="failureErrorMessage">Blank for success. Other than blank means failure, text indicates cause.</param>
        ''' <param name="overwriteExisting">Replace an item with this UID if one already exists with the same UID? Or, keep existing and ignore incoming?</param>
        Function ImportFromXMLFile(ByVal importFilePath As String, progress As IProgress(Of Tuple(Of String, Integer)), resultCollection As ICollectXMLReadResults, ByRef failureErrorMessage As String, Optional ByVal overwriteExisting As Boolean = True) As Boolean


    End Interface

End Namespace
