Option Strict On
Option Explicit On

Imports pc07
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports System.ComponentModel

Namespace pcToolsCore


    ''' <summary>
    ''' Contract for a LEEP evaluation that brings identity, FDR, inspection date, XML-capable layer
    ''' models, change notification and saving together under one interface. It adds lookup of NDT
    ''' files by UID, access to layer set scenarios, and conversion between evaluation UIDs and
    ''' project UIDs.
    ''' </summary>
    Public Interface IAmALEEPEvaluation
        Inherits IAmAnEvaluation, IHaveIdentity, IHaveFDR, IHaveAnInspectionDate, IHaveLayerModelsThatCanReadWriteXML, INotifyPropertyChanging, INotifyPropertyChanged, ISaveChanges, IHaveCommonEvaluationFields

        ''' <summary>
        ''' Default property, so evaluation(uid) is shorthand for GetNDTFile(uid).
        ''' </summary>
        Default ReadOnly Property GetNDTFile(ByVal UID_File As String) As IAmAnNDTFWDFile

        Function EvaluationUID2EvaluationUID(ByVal Evaluation As IHaveFDR, ByVal WhichTypeOut As Evaluation_Test_Types) As String
        ''' <summary>
        ''' Returns a List of the evaluation's layer set scenarios, while LayerSetScenario_ByID
        ''' looks up a single scenario by its UID_LayerSet string.
        ''' </summary>
        Function Get_LayerSetScenarios_ByEvaluationUID() As List(Of IAmALEEP_LayerSet)
        Function LayerSetScenario_ByID(ByVal UID_LayerSet As String) As IAmALEEP_LayerSet
        ''' <summary>
        ''' UID_FeatureDataRecord is ByRef, so the callee may overwrite the caller's variable.
        ''' </summary>
        Function ProjectUIDFromEvaluationUID(ByRef UID_FeatureDataRecord As String) As String

        ''' <summary>
        ''' Both properties yield IAmALEEP_LayerSet items: one as a plain IEnumerable for iteration,
        ''' the other through ICollectItems.
        ''' </summary>
        ReadOnly Property LayerSets() As IEnumerable(Of IAmALEEP_LayerSet)
        ReadOnly Property LayerSetsCollection() As ICollectItems(Of IAmALEEP_LayerSet)

        Property UID_EvaluationProject() As String
    End Interface
End Namespace
