Public Interface IAmADCPReading
    Inherits SMS04.ApplicationAddIns.IHaveIdentity, SMS04.ApplicationAddIns.IHaveAnOwner, SMS04AddIn.ORMapping.ISaveChanges

    ReadOnly Property EngineeringReading() As EngineeringModule.DCP.IAmADCPReading
    ReadOnly Property UID_DCPReadingID() As String
    Property KValue() As Double
    Property uKValue() As Double
    Property engKValue() As Double
    Property UID_DCPTestID() As String
    Property Blows() As Integer
    ReadOnly Property Depth() As Double
    ReadOnly Property uDepth() As Double
    ReadOnly Property engDepth() As Double
    Property Penetration() As Double
    Property uPenetration() As Double
    Property engPenetration() As Double
    Property TotalPenetration() As Double
    Property SortNumber() As Integer
    Property UID_SurfaceTypeID() As String
    Property UID_HammerSize() As String
    Property UID_SoilCorrelation() As String
    Property Strength() As String
    Property CBR() As Double
    Property uCBR() As Double
    Property Modulus() As Double
    Property uModulus() As Double
    Property engModulus() As Double
    Property BearingCapacity() As Double
    Property engBearingCapacity() As Double
    Property uBearingCapacity() As Double

End Interface

Public Interface IAmADCPTest
    Inherits SMS04.ApplicationAddIns.IHaveIdentity, SMS04.ApplicationAddIns.IHaveAnOwner, SMS04.ApplicationAddIns.IHaveAName, SMS04AddIn.ORMapping.ISaveChanges, pcToolsCore.IHaveAnFDR

    ReadOnly Property EngineeringTest() As EngineeringModule.DCP.IAmADCPTest
    ReadOnly Property LayerSets() As IEnumerable(Of IAmADCPLayerSet)
    ReadOnly Property IsUsedInLayerset() As Boolean
    Sub Delete()
    Sub CalcCBRData(ByVal ErrorLoggingKey As Object)
    Readonly Property UID_DCPTestID() As String
    Property UID_DCPTestIDDCP_Evaluation() As String
    ReadOnly Property ReadingsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPReading)
    ReadOnly Property Readings() As IEnumerable(Of IAmADCPReading)
    Property Latitude() As Double
    Property Longitude() As Double
    Property Altitude() As Double
    Property uAltitude() As Double
    Property engAltitude() As Double
    Property StartDepth() As Double
    Property uStartDepth() As Double
    Property engStartDepth() As Double
    Property SurfaceDepth() As Double
    Property uSurfaceDepth() As Double
    Property engSurfaceDepth() As Double
    Property TestName() As String
    Property RepresentativeTest() As Boolean
    Property UID_HammerSize() As String
    Property UID_SoilCorrelation() As String
    Property UID_SurfaceTypeID() As String
    Property TestDate() As String
    ReadOnly Property uZeroBlowReading() As Double
    ReadOnly Property ZeroBlowReading() As Double
    Property TestNumber() As Integer

End Interface

Public Interface IAmADCPTestEvaluation
    Inherits IAmADCPTestOrLayerModelEvaluation, pcToolsCore.IAmAnEvaluation

    Function Parse(ByVal Name As String, ByVal stream As System.IO.Stream) As IEnumerable(Of IAmADCPTest)
    Function ProjectUIDFromEvaluationUID(ByRef UID_FeatureDataRecord As String) As String
    ReadOnly Property DCP_TestsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPTest)
    ReadOnly Property DCP_Tests() As IEnumerable(Of IAmADCPTest)

End Interface

Public Interface IAmADCPTestOrLayerModelEvaluation
    Inherits SMS04.ApplicationAddIns.IHaveIdentity, pcToolsCore.IHaveFDR, SMS04AddIn.ORMapping.IHaveAnInspectionDate, System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged, SMS04AddIn.ORMapping.ISaveChanges, SMS04AddIn.ORMapping.IHaveCommonEvaluationFields

    Readonly Property UID_DCPEvaluationID() As String

End Interface


Public Interface IAmADCPLayerModelEvaluation
    Inherits IAmADCPTestOrLayerModelEvaluation, pcToolsCore.IAmAnEvaluation, SMS04AddIn.ORMapping.IHaveLayerModelsThatCanReadWriteXML

    ReadOnly Property DCP_LayersetsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPLayerSet)
    ReadOnly Property DCP_Layersets() As IEnumerable(Of IAmADCPLayerSet)

End Interface

Public Interface IAmADCPLayer
    Inherits SMS04.ApplicationAddIns.IHaveIdentity, SMS04.ApplicationAddIns.IHaveAnOwner, SMS04AddIn.ORMapping.ISaveChanges, pcToolsCore.ILayer
    ReadOnly Property EngineeringModel() As EngineeringModule.DCP.IAmADCPLayer
    Property BearingCapacity() As Double
    Property engBearingCapacity() As Double
    Property uBearingCapacity() As Double
    Property StartingDepth() As Double
    Property engStartingDepth() As Double
    Property uStartingDepth() As Double
    ReadOnly Property IsDeleteAllowed() As Boolean
    ReadOnly Property IsSplitAllowed() As Boolean
    ReadOnly Property IsAdjustThicknessAllowed() As Boolean

End Interface

Public Interface IManageDCP
    ReadOnly Property Project() As pcToolsCore.IHaveProjectProperties
    ReadOnly Property HammerLargeUID() As String
    ReadOnly Property SoilCorrelationAllSoilsUID() As String
    Function CreateNewLayerSetRequired(ByVal whichone As Evaluation_Test_Types, ByVal FDR As pcToolsCore.IFeatureDataRecord, ByVal FeatureDataRecordUID As String, ByRef EvaluationOut As pcToolsCore.IHaveFDR) As Boolean
    ReadOnly Property EvaluationForBen(ByVal whichone As Evaluation_Test_Types, ByVal ProjectUID As String, ByVal UIDFDR As String) As pcToolsCore.IHaveFDR
    ReadOnly Property EvaluationForBenUnassigned(ByVal whichone As Evaluation_Test_Types, ByVal ProjectUID As String) As pcToolsCore.IHaveFDR
    Sub DeleteEvaluation(ByVal WhichType As Evaluation_Test_Types, ByVal Evaluation As pcToolsCore.IHaveFDR)
    Function TestsList(Optional ByVal UID_Project As String = "", Optional ByVal UID_Location As String = "") As Global.System.Collections.Generic.IEnumerable(Of IAmADCPTest)
    Function LayerModelsList(Optional ByVal UID_Project As String = "", Optional ByVal UID_Location As String = "") As IEnumerable(Of IAmADCPLayerSet)
    Function EvaluationsList(ByVal WhichOne As Evaluation_Test_Types, ByVal LocationUID As String) As SMS04.ApplicationAddIns.ListItemMembers
    Function LocationUID2EvaluationUID(ByVal UID_Location As String, ByVal WhichTypeOut As Evaluation_Test_Types) As String
    Function AddEvaluationOrTestForFDR(ByVal currentProjectUID As String, ByVal whichone As Evaluation_Test_Types, ByVal EvaluationFDR As String) As String

    ReadOnly Property TestEvaluationsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPTestEvaluation)
    ReadOnly Property TestEvaluations() As Global.System.Collections.Generic.IEnumerable(Of IAmADCPTestEvaluation)
    ReadOnly Property LayerModelEvaluationsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPLayerModelEvaluation)
    ReadOnly Property LayerModelEvaluations() As Global.System.Collections.Generic.IEnumerable(Of IAmADCPLayerModelEvaluation)
    ReadOnly Property EvaluationToFDRNames(ByVal ProjectUID As String, ByVal EvaluationType As String) As Global.System.Collections.Generic.Dictionary(Of String, String)

    Sub LayerModelsOwnersChanged()
    Sub TestsOwnersChanged()
End Interface
