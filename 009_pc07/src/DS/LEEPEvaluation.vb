Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace DS

    ''' <summary>
    ''' A project's LEEP evaluations: the Evaluation rows of type LEEP, one for each section.
    ''' </summary>
    Public Class LEEPEvaluations
        Inherits ORMappingLight.EvaluationsWithLayerModels(Of LEEPEvaluation, IAmALEEPEvaluation, IHaveAPE_Leep)

        ''' <summary>
        ''' Every LEEPEvaluations gives the base the LEEP test type, so its members are only
        ''' evaluations of that type.
        ''' </summary>
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
            MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.LEEP, "")
        End Sub

    End Class

    ''' <summary>
    ''' One LEEP evaluation of a section. Its layer sets are the LEEP scenarios, and the FWD files
    ''' they read are the project's.
    ''' </summary>
    Public Class LEEPEvaluation
        Inherits ORMappingLight.Evaluation(Of IHaveAPE_Leep)
        Implements IAmALEEPEvaluation

        ''' <summary>
        ''' Stays Nothing until LayerSetsObject first runs. From then on, all layer set views share
        ''' this instance.
        ''' </summary>
        Private mLayerSets As LEEPLayerSets = Nothing

        ''' <summary>
        ''' The enum member's name, "LEEP", matching the test type the collection class passes to
        ''' its base.
        ''' </summary>
        Protected Overrides ReadOnly Property EvaluationFilterName As String
            Get
                Return Evaluation_Test_Types.LEEP.ToString
            End Get
        End Property

        ''' <summary>
        ''' Counting goes through LayerSetsObject, so it creates the scenario collection if it does
        ''' not exist yet.
        ''' </summary>
        Protected Overrides ReadOnly Property MemberCount As Integer
            Get
                Return LayerSetsCollection.Count
            End Get
        End Property

        ''' <summary>
        ''' Created once, owned by this evaluation and using its data adapter. Later calls get the
        ''' same object.
        ''' </summary>
        Private ReadOnly Property LayerSetsObject As LEEPLayerSets
            Get
                If mLayerSets Is Nothing Then mLayerSets = New LEEPLayerSets(Me, DataAdapter)
                Return mLayerSets
            End Get
        End Property

        Public ReadOnly Property LayerSetsCollection As ICollectItems(Of IAmALEEP_LayerSet) Implements IAmALEEPEvaluation.LayerSetsCollection
            Get
                Return LayerSetsObject
            End Get
        End Property

        Public ReadOnly Property LayerSets As IEnumerable(Of IAmALEEP_LayerSet) Implements IAmALEEPEvaluation.LayerSets
            Get
                Return LayerSetsCollection.Members
            End Get
        End Property

        ''' <summary>
        ''' Private, so it is reached only through IHaveFDR. It gives the same scenarios as
        ''' LayerSets, typed as ILayerSet.
        ''' </summary>
        Private ReadOnly Property FDRLayersets As IEnumerable(Of ILayerSet) Implements IHaveFDR.Layersets
            Get
                Return LayerSets
            End Get
        End Property

        ''' <summary>
        ''' The XML read and write work on the same collection object as the other layer set
        ''' members.
        ''' </summary>
        Private ReadOnly Property LayerModelsCollection As IReadWriteXML Implements IHaveLayerModelsThatCanReadWriteXML.LayerModelsCollection
            Get
                Return LayerSetsObject
            End Get
        End Property

        Public Function NewLayerset(Optional newName As String = "") As ILayerSet Implements IHaveFDR.NewLayerset
            Return LayerSetsCollection.AddNewItem(newName, True)
        End Function

        ''' <summary>
        ''' Sets the LEEP flag only when it is still false, so calling it again changes nothing.
        ''' </summary>
        Public Sub VerifyToolSpecificBooleanIsSet() Implements IHaveFDR.VerifyToolSpecificBooleanIsSet
            If Not FDR.SYS_FDRLEEPSelected Then FDR.SYS_FDRLEEPSelected = True
        End Sub

        ''' <summary>
        ''' FWD files belong to the owner, so every evaluation of that owner resolves a file UID to
        ''' the same file.
        ''' </summary>
        Public ReadOnly Property GetNDTFile(UID_File As String) As IAmAnNDTFWDFile Implements IAmALEEPEvaluation.GetNDTFile
            Get
                Return Owner.GetNDTFile(UID_File)
            End Get
        End Property

        Public Function EvaluationUID2EvaluationUID(Evaluation As IHaveFDR, WhichTypeOut As Evaluation_Test_Types) As String Implements IAmALEEPEvaluation.EvaluationUID2EvaluationUID
            Return Owner.EvaluationUID2EvaluationUID(Evaluation, WhichTypeOut)
        End Function

        ''' <summary>
        ''' ToList builds a new list on each call. Adding to or removing from it does not change the
        ''' evaluation's scenarios.
        ''' </summary>
        Public Function Get_LayerSetScenarios_ByEvaluationUID() As List(Of IAmALEEP_LayerSet) Implements IAmALEEPEvaluation.Get_LayerSetScenarios_ByEvaluationUID
            Return LayerSets.ToList
        End Function

        ''' <summary>
        ''' The lookup is left entirely to the collection's Item by UID.
        ''' </summary>
        Public Function LayerSetScenario_ByID(UID_LayerSet As String) As IAmALEEP_LayerSet Implements IAmALEEPEvaluation.LayerSetScenario_ByID
            Return LayerSetsCollection.Item(UID_LayerSet)
        End Function

        ''' <summary>
        ''' The incoming value is ignored and replaced with this evaluation's FDR UID. The owner's
        ''' UID is returned.
        ''' </summary>
        Public Function ProjectUIDFromEvaluationUID(ByRef UID_FeatureDataRecord As String) As String Implements IAmALEEPEvaluation.ProjectUIDFromEvaluationUID
            UID_FeatureDataRecord = UID_EvaluationFDR
            Return OwnerUIDValue
        End Function

        ''' <summary>
        ''' Read and written directly in the UID_EvaluationProject column of this evaluation's row.
        ''' </summary>
        Public Property UID_EvaluationProject As String Implements IAmALEEPEvaluation.UID_EvaluationProject
            Get
                Return StringValue("UID_EvaluationProject")
            End Get
            Set(value As String)
                StringValue("UID_EvaluationProject") = value
            End Set
        End Property

    End Class

End Namespace
