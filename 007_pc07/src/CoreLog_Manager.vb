' Manages core-log evaluations as a three-level tree. OR_CoreLogManager holds a project's
' evaluations, each CoreLogEvaluation holds its core logs (layer sets), and each CoreLogLayerset
' holds its layers. Each level builds its child collection on first read, passing itself as owner
' and handing down the same data adapter, so the whole tree reads and writes through one adapter.
' A new evaluation is linked to a feature data record and saved before its UniqueID is returned.
' Deletes go through the collection that owns the item, not through the item alone.
Option Explicit On
Option Strict On

Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports WelleRia.sharedstaticfunctions

Public Class OR_CoreLogManager
    Implements IManageCoreLogs

    Private mProject As IHaveCoreLog
    Private mDataAdapter As IUpdateData
    ''' <summary>
    ''' Stays Nothing until Collection is first read, and is reused after that.
    ''' </summary>
    Private mEvaluations As ICollectItems(Of ICoreLogEvaluation) = Nothing

    Public Sub New(Project As IHaveCoreLog, DataAdapter As IUpdateData)
        mProject = Project
        mDataAdapter = DataAdapter
    End Sub

#Region " delete "
    ''' <summary>
    ''' Reading Collection here builds it if needed, so a delete works even if no evaluation was
    ''' read first.
    ''' </summary>
    Public Sub DeleteEvaluation(Evaluation As IHaveFDR) Implements IManageCoreLogs.DeleteEvaluation
        Collection.Delete(Evaluation, True)
    End Sub
#End Region

#Region " Add "
    ''' <summary>
    ''' The evaluation is added unnamed, then its feature data record link is set and saved. The
    ''' second save is needed because the link is assigned only after AddNewItem has run. The
    ''' returned UniqueID is the key callers later pass to Evaluation.
    ''' </summary>
    Public Function AddEvaluationOrTestForFDR(currentProjectUID As String, EvaluationFDR As String) As String Implements IManageCoreLogs.AddEvaluationOrTestForFDR
        Dim NewEval As ICoreLogEvaluation = Collection.AddNewItem("", True)

        NewEval.UID_EvaluationFDR = EvaluationFDR
        NewEval.SaveChanges()
        Return NewEval.UniqueID
    End Function
#End Region

#Region " Properties "
    ''' <summary>
    ''' Looks up by UID in the same cached collection that add and delete use. This lookup is not
    ''' bound to IManageCoreLogs.
    ''' </summary>
    Public ReadOnly Property Evaluation(EvalUID As String) As IHaveFDR
        Get
            Return Collection.Item(EvalUID)
        End Get
    End Property

    Private ReadOnly Property DataAdapter As IUpdateData
        Get
            Return mDataAdapter
        End Get
    End Property

    Public ReadOnly Property All As IEnumerable(Of ICoreLogEvaluation) Implements IManageCoreLogs.All
        Get
            Return Collection.Members
        End Get
    End Property

    Public ReadOnly Property Collection As ICollectItems(Of ICoreLogEvaluation) Implements IManageCoreLogs.Collection
        Get
            ' Built once with the project as owner. Every later add, delete and lookup shares this
            ' instance and its member list.
            If mEvaluations Is Nothing Then mEvaluations = New CoreLogEvaluations(mProject, DataAdapter)
            Return mEvaluations
        End Get
    End Property

#End Region


End Class

Public Class CoreLogEvaluations
    Inherits ORMappingLight.Evaluations(Of CoreLogEvaluation, ICoreLogEvaluation, IHaveCoreLog)

    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
        ' Ties this collection to the CoreLog test type. EvaluationFilterName on CoreLogEvaluation
        ' returns the text of the same enum value.
        MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.CoreLog, "")
    End Sub


End Class

Public Class CoreLogEvaluation
    Inherits ORMappingLight.Evaluation(Of IHaveCoreLog)
    Implements ICoreLogEvaluation

    ''' <summary>
    ''' Built on first read of CoreLogs with this evaluation as owner.
    ''' </summary>
    Private mCoreLogs As ICollectItems(Of ICoreLog) = Nothing

    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
    End Sub

    Protected Overrides ReadOnly Property EvaluationFilterName As String
        Get
            ' The filter text is the enum name, so renaming the CoreLog member changes which
            ' stored evaluations match.
            Return Evaluation_Test_Types.CoreLog.ToString
        End Get
    End Property


    ''' <summary>
    ''' Each new layer set is a new core log, added to this evaluation with the given name.
    ''' </summary>
    Public Function NewLayerset(Optional newName As String = "") As ILayerSet Implements ICoreLogEvaluation.NewLayerset
        Return CoreLogs.AddNewItem(newName, True)
    End Function


    Public Sub VerifyToolSpecificBooleanIsSet() Implements pcToolsCore.IHaveFDR.VerifyToolSpecificBooleanIsSet
        ' Writes the flag only when it is False, so an already-selected record is left untouched.
        If Not Me.FDR.SYS_FDRCoreLogSelected Then Me.FDR.SYS_FDRCoreLogSelected = True
    End Sub

    Public ReadOnly Property All As IEnumerable(Of ICoreLog) Implements ICoreLogEvaluation.All
        Get
            Return CoreLogs.Members
        End Get
    End Property

    Public ReadOnly Property CoreLogs As ICollectItems(Of ICoreLog) Implements ICoreLogEvaluation.CoreLogs
        Get
            ' Passes this evaluation and its adapter down, so core logs are stored through the
            ' same adapter as their evaluation.
            If mCoreLogs Is Nothing Then mCoreLogs = New CoreLogLayersets(Me, Me.DataAdapter)
            Return mCoreLogs
        End Get
    End Property

    ''' <summary>
    ''' Exposes the same members as All under the IHaveFDR contract. Returning All is valid because
    ''' ICoreLog inherits ILayerSet.
    ''' </summary>
    Overloads ReadOnly Property Layersets As IEnumerable(Of pcToolsCore.ILayerSet) Implements pcToolsCore.IHaveFDR.Layersets
        Get
            Return Me.All
        End Get
    End Property

    Protected Overrides ReadOnly Property MemberCount As Integer
        Get
            ' Reading Count builds the core-log collection if it does not exist yet.
            Return CoreLogs.Count
        End Get
    End Property
End Class

Public Class CoreLogLayersets
    Inherits pc07.ORMappingLight.Layersets(Of CoreLogLayerset, ICoreLog, ICoreLogEvaluation)

    Public Sub New(owner As IHaveIdentity, dataAdapter As IUpdateData)
        MyBase.New(owner, dataAdapter)
    End Sub


End Class

Public Class CoreLogLayerset
    Inherits pc07.ORMappingLight.LayerSet(Of ICoreLogEvaluation, ICoreLogLayer)
    Implements ICoreLog

    ''' <summary>
    ''' Built on first read of LayersCollection, with this layer set as owner.
    ''' </summary>
    Private mLayers As ICollectItems(Of ICoreLogLayer) = Nothing

    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()
    End Sub

    Protected Overrides Sub DeleteThisLayer(Layer As ILayer)
        ' Both this and RemoveItem delete through LayersCollection, so either path removes the
        ' layer from the same collection.
        Me.LayersCollection.Delete(Layer, True)
    End Sub

    Public Overrides Function ToString() As String
        ' List displays show the layer set's name.
        Return Me.Name
    End Function

    Protected Overrides Sub PatternCalculation(Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), Scenario As ILayerSet, Pattern As pcToolsCore.ITrafficPattern, Progress As IProgress(Of Tuple(Of String, Integer)))

    End Sub

    Protected Overrides Sub OnSYS_DirtyChange(OldDirty As Boolean, NewDirty As Boolean)

    End Sub

    Protected ReadOnly Overrides Property OrderedLayerMembers As IEnumerable(Of ICoreLogLayer)
        Get
            ' The base class reads layers in RelativeLayerNumber order through this property.
            Return Me.All_Layers
        End Get
    End Property

    Public ReadOnly Property All_Layers As IEnumerable(Of ICoreLogLayer) Implements ICoreLog.All_Layers
        Get
            ' Sorted by RelativeLayerNumber on each read. For example, layers numbered 3, 1, 2
            ' come back as 1, 2, 3.
            Return Me.LayersCollection.Members.OrderBy(Function(x) x.RelativeLayerNumber)
        End Get
    End Property

    Public ReadOnly Property LayersCollection As ICollectItems(Of ICoreLogLayer) Implements ICoreLog.LayersCollection
        Get
            If mLayers Is Nothing Then mLayers = New CoreLogLayers(Me, Me.DataAdapter)
            Return mLayers
        End Get
    End Property

    Protected Overrides ReadOnly Property Layer(UID_Layer As String) As ILayer
        Get
            Return Me.LayersCollection.Item(UID_Layer)
        End Get
    End Property

    Protected Overrides ReadOnly Property IsMat As Boolean
        Get
            ' Takes the topmost layer by RelativeLayerNumber. For example, with a Mat layer
            ' numbered 2 and another layer numbered 1, the first layer is not Mat, so the result
            ' is False.
            Dim firstLayer As pcToolsCore.ILayer = Me.OrderedLayerMembers.FirstOrDefault
            ' An empty layer set counts as not a mat.
            If firstLayer Is Nothing Then Return False

            Return firstLayer.LayerTypeID = StaticLibraryTypes.LayerTypes.TypeIDs.Mat
        End Get
    End Property

    Public Overrides Sub Delete()
        ' The layer set is removed through its owner evaluation's CoreLogs collection.
        Me.Owner.CoreLogs.Delete(Me, True)
    End Sub

    Public Overrides Sub Layers_Clear()
        Me.LayersCollection.Clear()
    End Sub

    Public Overrides Function Copy() As ILayerSet
        Return Nothing
    End Function

    Protected Overrides Function AddNewItemLayersetSpecific(Optional newLayerTypeID As StaticLibraryTypes.LayerTypes.TypeIDs = StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN) As ILayer
        Dim newLayer As ILayer = Me.LayersCollection.AddNewItem("", True)
        ' UNKNOWN is the default argument, so it means "no type requested". The new layer then
        ' keeps whatever type it was created with.
        If newLayerTypeID <> StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN Then newLayer.LayerTypeID = newLayerTypeID
        Return newLayer
    End Function


    Protected Overrides Sub RemoveItem(Layer As pcToolsCore.ILayer)
        Me.LayersCollection.Delete(Layer, True)
    End Sub


End Class

Public Class CoreLogLayers
    Inherits pc07.ORMappingLight.Layers(Of CoreLogLayer, ICoreLogLayer, ICoreLog)

    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
        ' Layers are created with an empty string for the base class's third argument.
        MyBase.New(Owner, DataAdapter, "")
    End Sub

End Class

''' <summary>
''' All layer behaviour comes from the base Layer class. This type only adds the ICoreLogLayer
''' identity.
''' </summary>
Public Class CoreLogLayer
    Inherits pc07.ORMappingLight.Layer(Of ICoreLog)
    Implements ICoreLogLayer

End Class

''' <summary>
''' One layer of a core log.
''' </summary>
Public Interface ICoreLogLayer
    Inherits IHaveIdentity, SMS04AddIn.ORMapping.ISaveChanges, pcToolsCore.ILayer
End Interface

Public Interface ICoreLog
    Inherits IHaveIdentity, pcToolsCore.ILayerSet, SMS04AddIn.ORMapping.IHaveLayersThatCanReadWriteXML

    ReadOnly Property All_Layers As IEnumerable(Of ICoreLogLayer)
    ReadOnly Property LayersCollection As ICollectItems(Of ICoreLogLayer)

End Interface

''' <summary>
''' A core-log evaluation is also a feature data record evaluation, so the project's generic
''' evaluation code can treat it as one.
''' </summary>
Public Interface ICoreLogEvaluation
    Inherits IHaveIdentity, SMS04AddIn.ORMapping.ISaveChanges, SMS04AddIn.ORMapping.IHaveCommonEvaluationFields, pcToolsCore.IHaveFDR, pcToolsCore.IAmAnEvaluation

    ReadOnly Property All As IEnumerable(Of ICoreLog)
    ReadOnly Property CoreLogs As ICollectItems(Of ICoreLog)

End Interface
