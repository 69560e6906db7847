' Declares an object that exposes an APE_Leep manager and, given a feature data record UID,
' answers whether NDT FWD or DCP data exist and lists DCP layer sets. It also inherits identity,
' project properties and evaluations.
Imports pc07
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace pcToolsCore

    Public Interface IHaveAPE_Leep
        Inherits IHaveIdentity
        Inherits IHaveProjectProperties
        Inherits IHaveEvaluations

        ReadOnly Property APE_Leep As IManageAPE_LEEP

        Function NDTFWDExists(ByVal featureDataRecordUID As String) As Boolean

        Function DCPLayersets(ByVal featureDataRecordUID As String) As IEnumerable(Of ILayerSet)

        Function HasDCP(ByVal fdrUID As String) As Boolean
        ReadOnly Property FiveDayMeanItems() As List(Of IDailyHighLowTemp)
        Function GenerateFourteenGroupReportTable() As DataSet

    End Interface

End Namespace
