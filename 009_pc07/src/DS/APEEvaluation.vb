Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace DS

    ''' <summary>
    ''' A project's APE evaluations: the Evaluation rows of type APE, one for each section.
    ''' </summary>
    Public Class APEEvaluations
        Inherits ORMappingLight.EvaluationsWithLayerModels(Of APEEvaluation, IAmAnAPEEvaluation, IHaveAPE_Leep)

        ''' <summary>
        ''' Every APEEvaluations gives the base the APE test type, so a collection of this class
        ''' never mixes in evaluations of another test type.
        ''' </summary>
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
            MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.APE, "")
        End Sub

    End Class

    ''' <summary>
    ''' One APE evaluation of a section. Its layer sets are the APE layer models.
    ''' </summary>
    Public Class APEEvaluation
        Inherits ORMappingLight.Evaluation(Of IHaveAPE_Leep)
        Implements IAmAnAPEEvaluation

        ''' <summary>
        ''' Stays Nothing until LayerSetsObject first runs. After that, every view of the layer sets
        ''' below works on this one instance.
        ''' </summary>
        Private mLayerSets As APELayersets = Nothing

        ''' <summary>
        ''' Gives the enum member's name as text, "APE", which agrees with the test type the
        ''' collection class passes to its base.
        ''' </summary>
        Protected Overrides ReadOnly Property EvaluationFilterName As String
            Get
                Return Evaluation_Test_Types.APE.ToString
            End Get
        End Property

        ''' <summary>
        ''' Reading the count goes through LayerSetsObject, so it creates the layer set collection
        ''' if nothing has created it yet.
        ''' </summary>
        Protected Overrides ReadOnly Property MemberCount As Integer
            Get
                Return LayerSetsCollection.Count
            End Get
        End Property

        ''' <summary>
        ''' Created on first use with this evaluation as owner and the same data adapter, then
        ''' reused for every later call.
        ''' </summary>
        Private ReadOnly Property LayerSetsObject As APELayersets
            Get
                If mLayerSets Is Nothing Then mLayerSets = New APELayersets(Me, DataAdapter)
                Return mLayerSets
            End Get
        End Property

        Public ReadOnly Property LayerSetsCollection As ICollectItems(Of IAmAnAPE_LayerSet) Implements IAmAnAPEEvaluation.LayerSetsCollection
            Get
                Return LayerSetsObject
            End Get
        End Property

        Public ReadOnly Property LayerSets As IEnumerable(Of IAmAnAPE_LayerSet) Implements IAmAnAPEEvaluation.LayerSets
            Get
                Return LayerSetsCollection.Members
            End Get
        End Property

        ''' <summary>
        ''' Private, so it is reached only through IHaveFDR. It gives the same members as LayerSets,
        ''' seen as the general ILayerSet.
        ''' </summary>
        Private ReadOnly Property FDRLayersets As IEnumerable(Of ILayerSet) Implements IHaveFDR.Layersets
            Get
                Return LayerSets
            End Get
        End Property

        ''' <summary>
        ''' Hands out the same collection object, so reading or writing XML changes the layer sets
        ''' the other members see.
        ''' </summary>
        Private ReadOnly Property LayerModelsCollection As IReadWriteXML Implements IHaveLayerModelsThatCanReadWriteXML.LayerModelsCollection
            Get
                Return LayerSetsObject
            End Get
        End Property

        ''' <summary>
        ''' With no name given, an empty string is passed on to AddNewItem. The new set is returned
        ''' as ILayerSet.
        ''' </summary>
        Public Function NewLayerset(Optional newName As String = "") As ILayerSet Implements IHaveFDR.NewLayerset
            Return LayerSetsCollection.AddNewItem(newName, True)
        End Function

        ''' <summary>
        ''' Writes the flag only when it is not already set, so repeated calls leave an already
        ''' marked record untouched.
        ''' </summary>
        Public Sub VerifyToolSpecificBooleanIsSet() Implements IHaveFDR.VerifyToolSpecificBooleanIsSet
            If Not FDR.SYS_FDRAPESelected Then FDR.SYS_FDRAPESelected = True
        End Sub

        ''' <summary>
        ''' Exposes the base evaluation's DCP layer sets under the APE interface.
        ''' </summary>
        Private ReadOnly Property APE_DCPLayersets As IEnumerable(Of ILayerSet) Implements IAmAnAPEEvaluation.DCPLayersets
            Get
                Return DCPLayersets
            End Get
        End Property

        Public Function EvaluationUID2EvaluationUID(Evaluation As IHaveFDR, WhichTypeOut As Evaluation_Test_Types) As String Implements IAmAnAPEEvaluation.EvaluationUID2EvaluationUID
            Return Owner.EvaluationUID2EvaluationUID(Evaluation, WhichTypeOut)
        End Function

        ''' <summary>
        ''' Whatever the caller passes in is overwritten with this evaluation's FDR UID. The return
        ''' value is the owner's UID.
        ''' </summary>
        Public Function ProjectUIDFromEvaluationUID(ByRef UID_FeatureDataRecord As String) As String Implements IAmAnAPEEvaluation.ProjectUIDFromEvaluationUID
            UID_FeatureDataRecord = UID_EvaluationFDR
            Return OwnerUIDValue
        End Function

        ''' <summary>
        ''' The unit of each input is carried in its parameter name (degrees F, kips, years). The
        ''' work is done by the layer set collection, which is created first if needed.
        ''' </summary>
        Public Function CreateNewLayersetLowVolume(sourceLayerSet As IAmALEEP_LayerSet, degfPavementSurfaceTemperature As Double, degfFiveDayMeanAirTemp As Double, kipsISM As Double, yearsPavementAge As Double) As IAmAnAPE_LayerSet Implements IAmAnAPEEvaluation.CreateNewLayersetLowVolume
            Return LayerSetsObject.CreateNewLayersetLowVolume(sourceLayerSet, degfPavementSurfaceTemperature, degfFiveDayMeanAirTemp, kipsISM, yearsPavementAge)
        End Function

    End Class

End Namespace
