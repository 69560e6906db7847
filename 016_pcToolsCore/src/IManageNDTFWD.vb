' Manages NDT FWD files and tests, each exposed both as a collection and as a read-only sequence,
' and filters tests by assignment, source file or feature data record UID.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IManageNDTFWD

#Region "NDTFWDFiles"

        ReadOnly Property FilesCollection As ICollectItems(Of IAmAnNDTFWDFile)
        ReadOnly Property Files() As IEnumerable(Of IAmAnNDTFWDFile)
#End Region

#Region "NDTFWDTests"

        ReadOnly Property Tests() As IEnumerable(Of IAmAnNDTFWDTest)
        ReadOnly Property TestsCollection As ICollectItems(Of IAmAnNDTFWDTest)

        ' new items
        Function newFile(ByVal Filename As String, Optional ByVal UID_FDR As String = "", Optional ByVal TextData As String = "", Optional SYS_TestType As String = "NDT-FWD", Optional OtherTestTypeXML As String = "", Optional comments As String = "") As IAmAnNDTFWDFile


        Function GETAassignedNDTFWDTests() As IEnumerable(Of IAmAnNDTFWDTest)
        Function GetTestsAssociatedWithFile(ByVal [file] As IAmAnNDTFWDFile) As IEnumerable(Of IAmAnNDTFWDTest)
        ''' <summary>
        ''' Unlike the sequence-returning filters above, these two return a List.
        ''' </summary>
        Function GetNDTFWDTestsByFeatureDataRecordUID(ByVal FeatureDataRecordUID As String) As List(Of IAmAnNDTFWDTest)
        Function GetNDTFWDTestsByUnassignment() As List(Of IAmAnNDTFWDTest)

#End Region
        ''' <summary>
        ''' Has the same signature as IHaveAPE_Leep.NDTFWDExists and is keyed by a feature data
        ''' record UID.
        ''' </summary>
        Function NDTFWDExists(ByVal featureDataRecordUID As String) As Boolean

    End Interface

End Namespace
