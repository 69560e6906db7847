Imports pcToolsCore
Imports SMS04AddIn.ORMapping

''' <summary>
''' Keeps one project's NDT/FWD files and tests. Each collection is built when it is first used.
''' New files are read from their text through the FWD file readers.
''' </summary>
Public Class NDTManager
    Implements IManageNDTFWD

    Private mProject As IHaveNDTFWD
    Private mDataAdapter As IUpdateData
    Private mFiles As NDTFiles = Nothing
    Private mTests As NDTTests = Nothing

    Public Sub New(Project As IHaveNDTFWD, DataAdapter As IUpdateData)
        mProject = Project
        mDataAdapter = DataAdapter
    End Sub

#Region " Files "
    Public ReadOnly Property FilesCollection As ICollectItems(Of IAmAnNDTFWDFile) Implements IManageNDTFWD.FilesCollection
        Get
            If mFiles Is Nothing Then mFiles = New NDTFiles(mProject, mDataAdapter)
            Return mFiles
        End Get
    End Property

    Public ReadOnly Property Files As IEnumerable(Of IAmAnNDTFWDFile) Implements IManageNDTFWD.Files
        Get
            Return FilesCollection.Members
        End Get
    End Property

    ''' <summary>
    ''' Adds a file to the project. When TextData holds the file's text, the reader chosen by its
    ''' first line fills in the sensors, stations, drops and deflections; a text that no reader
    ''' takes is refused.
    ''' </summary>
    Public Function newFile(Filename As String, Optional UID_FDR As String = "", Optional TextData As String = "", Optional SYS_TestType As String = "NDT-FWD", Optional OtherTestTypeXML As String = "", Optional comments As String = "") As IAmAnNDTFWDFile Implements IManageNDTFWD.newFile
        Dim Parser As NDT_FWD_Readers.IParser = Nothing
        If TextData <> "" Then
            If NDT_FWD_Readers.ParserFactory.Converter Is Nothing Then NDT_FWD_Readers.ParserFactory.Converter = New EnglishToMetricConverter
            Using Reader As New IO.StringReader(TextData)
                Parser = NDT_FWD_Readers.ParserFactory.Instance.CreateParser(UCase(Reader.ReadLine()))
            End Using
            If Parser Is Nothing Then Throw New NotSupportedException(String.Format("{0} is not in a known NDT/FWD file format", Filename))
        End If

        Dim result As IAmAnNDTFWDFile = FilesCollection.AddNewItem(Filename, True)
        result.FileName = Filename
        result.UID_NDTFileFDR = UID_FDR
        result.Data = TextData
        result.SYS_TestType = SYS_TestType
        result.XMLtabularData = OtherTestTypeXML
        result.Comments = comments
        If Parser IsNot Nothing Then
            Using Reader As New IO.StreamReader(New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(TextData)))
                Parser.ParseFile(Reader, result)
            End Using
        End If
        result.Save()
        Return result
    End Function
#End Region

#Region " Tests "
    Public ReadOnly Property TestsCollection As ICollectItems(Of IAmAnNDTFWDTest) Implements IManageNDTFWD.TestsCollection
        Get
            If mTests Is Nothing Then mTests = New NDTTests(mProject, mDataAdapter)
            Return mTests
        End Get
    End Property

    Public ReadOnly Property Tests As IEnumerable(Of IAmAnNDTFWDTest) Implements IManageNDTFWD.Tests
        Get
            Return TestsCollection.Members
        End Get
    End Property

    Public Function GETAassignedNDTFWDTests() As IEnumerable(Of IAmAnNDTFWDTest) Implements IManageNDTFWD.GETAassignedNDTFWDTests
        Return Tests.Where(Function(t) t.FDR IsNot Nothing AndAlso Not t.FDR.IsUnassigned).ToList
    End Function

    Public Function GetNDTFWDTestsByUnassignment() As List(Of IAmAnNDTFWDTest) Implements IManageNDTFWD.GetNDTFWDTestsByUnassignment
        Return Tests.Where(Function(t) t.FDR Is Nothing OrElse t.FDR.IsUnassigned).ToList
    End Function

    Public Function GetNDTFWDTestsByFeatureDataRecordUID(FeatureDataRecordUID As String) As List(Of IAmAnNDTFWDTest) Implements IManageNDTFWD.GetNDTFWDTestsByFeatureDataRecordUID
        Return Tests.Where(Function(t) t.UID_NDTTestFDRUniqueID = FeatureDataRecordUID).ToList
    End Function

    ''' <summary>
    ''' A test uses a file when one of its test stations points at a station of that file.
    ''' </summary>
    Public Function GetTestsAssociatedWithFile([file] As IAmAnNDTFWDFile) As IEnumerable(Of IAmAnNDTFWDTest) Implements IManageNDTFWD.GetTestsAssociatedWithFile
        Return Tests.Where(Function(t) t.TestStations.Any(Function(s) [file].Station(s.UID_TestStationStationID) IsNot Nothing)).ToList
    End Function

    Public Function NDTFWDExists(featureDataRecordUID As String) As Boolean Implements IManageNDTFWD.NDTFWDExists
        Return GetNDTFWDTestsByFeatureDataRecordUID(featureDataRecordUID).Count > 0
    End Function
#End Region

End Class
