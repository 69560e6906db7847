' Manages plate-deflection (PPD) evaluations for a project through a chain of owning collections:
' manager to evaluations to layer sets to layers. Each level builds its child collection on first
' read, passing itself as owner and handing down the same data adapter. Creating a PPD layer set
' saves it first and then adds a default stack of layers, chosen by whether the owner evaluation
' has a rigid surface and an overlay. New evaluations are linked to a feature data record and
' saved before their UniqueID is returned.
Option Explicit On
Option Strict On

Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports WelleRia.sharedstaticfunctions

Public Class OR_PPDManager
    Implements IManagePPD

    Private mProject As IHavePPD
    Private mDataAdapter As IUpdateData
    ''' <summary>
    ''' Stays Nothing until Evaluations is first read.
    ''' </summary>
    Private mEvaluations As ICollectItems(Of IAmAPPD_Evaluation) = Nothing

    Public Sub New(Project As IHavePPD, DataAdapter As IUpdateData)
        mProject = Project
        mDataAdapter = DataAdapter
    End Sub

#Region " delete "
    ''' <summary>
    ''' Reading Evaluations builds the collection if needed, so a delete works even if no evaluation
    ''' was read first.
    ''' </summary>
    Public Sub DeleteEvaluation(Evaluation As IHaveFDR) Implements IManagePPD.DeleteEvaluation
        Evaluations.Delete(Evaluation, True)
    End Sub
#End Region

#Region " Add "
    ''' <summary>
    ''' After the add, the feature data record link is set and saved again, because the add ran
    ''' before the link existed. The returned UniqueID identifies the new evaluation for later
    ''' lookups through Evaluation.
    ''' </summary>
    Public Function AddEvaluationOrTestForFDR(currentProjectUID As String, EvaluationFDR As String) As String Implements IManagePPD.AddEvaluationOrTestForFDR
        Dim NewEval As IAmAPPD_Evaluation = Evaluations.AddNewItem("", True)

        NewEval.UID_EvaluationFDR = EvaluationFDR
        NewEval.SaveChanges()
        Return NewEval.UniqueID
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' Looks up by UID in the cached collection. This lookup is not bound to IManagePPD.
    ''' </summary>
    Public ReadOnly Property Evaluation(EvalUID As String) As IHaveFDR
        Get
            Return Evaluations.Item(EvalUID)
        End Get
    End Property

    Public ReadOnly Property AllEvaluations As IEnumerable(Of IAmAPPD_Evaluation) Implements IManagePPD.AllEvaluations
        Get
            Return Evaluations.Members
        End Get
    End Property

    Public ReadOnly Property Evaluations As ICollectItems(Of IAmAPPD_Evaluation) Implements IManagePPD.Evaluations
        Get
            ' Built once with the project as owner and shared by every later add, delete and
            ' lookup.
            If mEvaluations Is Nothing Then mEvaluations = New PPDEvaluations(mProject, mDataAdapter)
            Return mEvaluations
        End Get
    End Property
#End Region


End Class

Public Class PPDEvaluations
    Inherits ORMappingLight.Evaluations(Of PPDEvaluation, IAmAPPD_Evaluation, IHavePPD)

    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
        ' Ties this collection to the PPD test type. PPDEvaluation's EvaluationFilterName returns
        ' the text of the same enum value.
        MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.PPD, "")
    End Sub


End Class

Public Class PPDEvaluation
    Inherits ORMappingLight.Evaluation(Of IHavePPD)
    Implements IAmAPPD_Evaluation

    Private mLayersets As ICollectItems(Of IAmAPPDLayerset) = Nothing

    ''' <summary>
    ''' The returned layer set already holds its default layers, built in
    ''' PPDLayerset.InitializeCreateNewItemDefaultProperties.
    ''' </summary>
    Public Function NewLayerset(Optional newName As String = "") As ILayerSet Implements IAmAPPD_Evaluation.NewLayerset

        'Adding Members to the collection automatically saves changes to the database.
        'The ID will be returned from the Database
        'merely the act of creating a layerset creates layers in PPD
        Return Me.Layersets.AddNewItem(newName, True)
    End Function

    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
    End Sub

    Protected Overrides ReadOnly Property EvaluationFilterName As String
        Get
            ' The filter text is the enum name, so it must stay in step with the type passed to
            ' PPDEvaluations.
            Return Evaluation_Test_Types.PPD.ToString
        End Get
    End Property

    Public Sub VerifyToolSpecificBooleanIsSet() Implements pcToolsCore.IHaveFDR.VerifyToolSpecificBooleanIsSet
        ' Writes the flag only when it is False, so an already-selected record is left untouched.
        If Not Me.FDR.SYS_FDRPPDSelected Then Me.FDR.SYS_FDRPPDSelected = True
    End Sub

    Public ReadOnly Property AllLayersets As IEnumerable(Of IAmAPPDLayerset) Implements IAmAPPD_Evaluation.AllLayersets
        Get
            Return Me.Layersets.Members
        End Get
    End Property

    Public ReadOnly Property Layersets As ICollectItems(Of IAmAPPDLayerset) Implements IAmAPPD_Evaluation.Layersets
        Get
            ' Passes this evaluation and its adapter down, so layer sets are stored through the
            ' same adapter.
            If mLayersets Is Nothing Then mLayersets = New PPDLayersets(Me, Me.DataAdapter)
            Return mLayersets
        End Get
    End Property

    Protected Overrides ReadOnly Property MemberCount As Integer
        Get
            ' Reading Count builds the layer-set collection if it does not exist yet.
            Return Layersets.Count
        End Get
    End Property

    ''' <summary>
    ''' Private, so callers reach it only through IHaveFDR.Layersets. It returns the same members as
    ''' AllLayersets, typed as ILayerSet.
    ''' </summary>
    Private ReadOnly Property Layersets_Interface As IEnumerable(Of pcToolsCore.ILayerSet) Implements pcToolsCore.IHaveFDR.Layersets
        Get
            Return Me.AllLayersets
        End Get
    End Property
End Class

Public Class PPDLayersets
    Inherits pc07.ORMappingLight.Layersets(Of PPDLayerset, IAmAPPDLayerset, IAmAPPD_Evaluation)

    Public Sub New(owner As IHaveIdentity, dataAdapter As IUpdateData)
        MyBase.New(owner, dataAdapter)
    End Sub


End Class

Public Class PPDLayerset
    Inherits pc07.ORMappingLight.LayerSet(Of IAmAPPD_Evaluation, IAmAPPD_Layer)
    Implements IAmAPPDLayerset

    ''' <summary>
    ''' Built on first read of LayersCollection, with this layer set as owner.
    ''' </summary>
    Private mLayers As ICollectItems(Of IAmAPPD_Layer) = Nothing

    Protected Overrides Sub DeleteThisLayer(Layer As ILayer)
        ' Both this and RemoveItem delete through LayersCollection.
        LayersCollection.Delete(Layer, True)
    End Sub

    Protected Overrides Sub PatternCalculation(Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), Scenario As ILayerSet, Pattern As pcToolsCore.ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))

    End Sub


    Protected Overrides Sub OnSYS_DirtyChange(OldDirty As Boolean, NewDirty As Boolean)

    End Sub

    ''' <summary>
    ''' Builds the default layer stack when a layer set is created. For example, a rigid surface
    ''' with an overlay gives PCCUBOV, PCCBS, STAB, BASE and SBASE, which is five layers. A
    ''' flexible surface with no overlay gives AC, STAB, BASE and SBASE, which is four.
    ''' </summary>
    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
        ' The layer set is saved before any layers are added, so it is stored before it becomes
        ' their owner.
        Me.SaveChanges()

        'Default Layers
        Dim isRigidSurface As Boolean = Me.Owner.IsRigidSurface
        ' Each default layer is added unnamed, given its type and position 0 in its category, and
        ' then saved. The cast assumes the collection yields PPDLayer instances.
        Dim AddDefaultLayerType = Sub(lt As StaticLibraryTypes.LayerTypes.TypeIDs)
                                      Dim newLayer As pcToolsCore.ILayer = Me.LayersCollection.AddNewItem("", True)

                                      newLayer.LayerTypeID = lt
                                      newLayer.LayerPositionInCategory = 0

                                      CType(newLayer, PPDLayer).SaveChanges()
                                  End Sub


        ' The overlay layer, if any, is added before the base layer, so it goes in first.
        If Me.Owner.HasOverlay Then
            If isRigidSurface Then
                '"conc surface"
                AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.PCCUBOV)
            Else
                '"AC surface"
                AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.ACOV)
            End If
        End If

        ' This layer is added whether or not there is an overlay, so every new layer set gets one
        ' surface-type layer followed by STAB, BASE and SBASE.
        If isRigidSurface Then
            '"pcc base"
            AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.PCCBS)
        Else
            '"AC base"
            AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.AC)
        End If

        '"lime treated"
        AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.STAB)
        '"unbound base"
        AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.BASE)
        '"subbase"
        AddDefaultLayerType(StaticLibraryTypes.LayerTypes.TypeIDs.SBASE)

    End Sub

    Public Overrides Sub Delete()
        ' The layer set is removed through its owner evaluation's Layersets collection.
        Me.Owner.Layersets.Delete(Me, True)
    End Sub

    Public Overrides Function Copy() As ILayerSet
        Return Nothing
    End Function

    Public Overrides Sub Layers_Clear()
        Me.LayersCollection.Clear()
    End Sub

    Protected Overrides Function AddNewItemLayersetSpecific(Optional newLayerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs = StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN) As ILayer
        Dim newLayer As ILayer = Me.LayersCollection.AddNewItem("", True)
        ' UNKNOWN is the default argument, so it means "no type requested". The new layer then
        ' keeps its created type.
        If newLayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN Then newLayer.LayerTypeID = newLayerTypeID
        Return newLayer
    End Function


    Protected Overrides Sub RemoveItem(Layer As pcToolsCore.ILayer)
        Me.LayersCollection.Delete(Layer, True)
    End Sub

    Protected ReadOnly Overrides Property OrderedLayerMembers As IEnumerable(Of IAmAPPD_Layer) Implements IAmAPPDLayerset.OrderedLayerMembers
        Get
            ' Sorted by RelativeLayerNumber on each read. For example, 3, 1, 2 comes back as 1, 2,
            ' 3.
            Return Me.LayersCollection.Members.OrderBy(Function(x) x.RelativeLayerNumber)
        End Get
    End Property

    Public ReadOnly Property LayersCollection As ICollectItems(Of IAmAPPD_Layer) Implements IAmAPPDLayerset.LayersCollection
        Get
            If mLayers Is Nothing Then mLayers = New PPDLayers(Me, Me.DataAdapter)
            Return mLayers
        End Get
    End Property

    Private ReadOnly Property OrderedLayers As IEnumerable(Of pcToolsCore.ILayer) Implements pcToolsCore.ILayerSet.OrderedLayers
        Get
            ' Reached only through ILayerSet.OrderedLayers. This view sorts by LayerNumber, while
            ' OrderedLayerMembers sorts by RelativeLayerNumber, so callers see the order of
            ' whichever interface they use.
            Return Me.LayersCollection.Members.OrderBy(Function(x) x.LayerNumber)
        End Get
    End Property

    Protected Overloads Overrides ReadOnly Property Layer(UID_Layer As String) As ILayer
        Get
            Return Me.LayersCollection.Item(UID_Layer)
        End Get
    End Property

    Protected Overrides ReadOnly Property IsMat As Boolean
        Get
            ' PPD layer sets always report not being a mat, whatever their first layer is.
            Return False
        End Get
    End Property

End Class

Public Class PPDLayers
    Inherits pc07.ORMappingLight.Layers(Of PPDLayer, IAmAPPD_Layer, IAmAPPDLayerset)

    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
        ' Layers are created with an empty string for the base class's third argument.
        MyBase.New(Owner, DataAdapter, "")
    End Sub


End Class

''' <summary>
''' All layer behaviour comes from the base Layer class. This type only adds the IAmAPPD_Layer
''' identity.
''' </summary>
Public Class PPDLayer
    Inherits pc07.ORMappingLight.Layer(Of IAmAPPDLayerset)
    Implements IAmAPPD_Layer


End Class

''' <summary>
''' One layer of a plate-deflection layer set.
''' </summary>
Public Interface IAmAPPD_Layer
    Inherits IHaveIdentity, SMS04AddIn.ORMapping.ISaveChanges, pcToolsCore.ILayer
End Interface

Public Interface IAmAPPDLayerset
    Inherits IHaveIdentity, pcToolsCore.ILayerSet, SMS04AddIn.ORMapping.IHaveLayersThatCanReadWriteXML

    ReadOnly Property OrderedLayerMembers As IEnumerable(Of IAmAPPD_Layer)
    ReadOnly Property LayersCollection As ICollectItems(Of IAmAPPD_Layer)

End Interface

''' <summary>
''' A PPD evaluation is also a feature data record evaluation, so generic evaluation code can use it
''' through IHaveFDR and IAmAnEvaluation.
''' </summary>
Public Interface IAmAPPD_Evaluation
    Inherits IHaveIdentity, SMS04AddIn.ORMapping.ISaveChanges, SMS04AddIn.ORMapping.IHaveCommonEvaluationFields, pcToolsCore.IHaveFDR, pcToolsCore.IAmAnEvaluation

    ReadOnly Property AllLayersets As IEnumerable(Of IAmAPPDLayerset)
    ReadOnly Property Layersets As ICollectItems(Of IAmAPPDLayerset)

End Interface
