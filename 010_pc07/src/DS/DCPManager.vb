Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace DS
    ''' <summary>
    ''' Keeps a project's DCP evaluations: the test evaluations that hold DCP tests and the layer
    ''' model evaluations that hold DCP layer sets, each tied to one section. The collections are
    ''' built when first used.
    ''' </summary>
    Public Class DCPManager
        Implements IManageDCP

        ''' <summary>
        ''' The project that both collections are built from. Project returns it cast to
        ''' IHaveProjectProperties, so the object passed in must also implement that interface, or
        ''' the cast throws.
        ''' </summary>
        Private ReadOnly mProject As IHaveDCP
        ''' <summary>
        ''' Handed to each collection when it is built, including rebuilds after the owners-changed
        ''' methods clear a collection.
        ''' </summary>
        Private ReadOnly mDataAdapter As IUpdateData
        ''' <summary>
        ''' Stays Nothing until TestEvaluationsCollection first builds it. TestsOwnersChanged sets
        ''' it back to Nothing so that the next access reads it again.
        ''' </summary>
        Private mTestEvaluations As DCP_TestEvaluations = Nothing
        ''' <summary>
        ''' Follows the same lazy rule for the layer set evaluations and is cleared by
        ''' LayerModelsOwnersChanged.
        ''' </summary>
        Private mLayerModelEvaluations As DCP_LayerSetEvaluations = Nothing

        Public Sub New(Project As IHaveDCP, DataAdapter As IUpdateData)
            mProject = Project
            mDataAdapter = DataAdapter
        End Sub

        Public ReadOnly Property Project As IHaveProjectProperties Implements IManageDCP.Project
            Get
                Return CType(mProject, IHaveProjectProperties)
            End Get
        End Property

        ''' <summary>
        ''' Whether a section is marked as having a DCP test or a DCP layer model.
        ''' </summary>
        Public Shared Property Selected(FDR As IFeatureDataRecord, WhichType As Evaluation_Test_Types) As Boolean
            Get
                ' Any type other than DCPTest reads the layer model flag, so DCPLayerSet and any
                ' other value both land there.
                Return If(WhichType = Evaluation_Test_Types.DCPTest, FDR.SYS_FDRDCPTestSelected, FDR.SYS_FDRDCPLayerModelSelected)
            End Get
            Set(value As Boolean)
                ' Writes use the same mapping as reads, so a value other than DCPTest sets the
                ' layer model flag.
                If WhichType = Evaluation_Test_Types.DCPTest Then FDR.SYS_FDRDCPTestSelected = value Else FDR.SYS_FDRDCPLayerModelSelected = value
            End Set
        End Property

        Public ReadOnly Property HammerLargeUID As String Implements IManageDCP.HammerLargeUID
            Get
                Return EngineeringModule.DCP.Hammer.UniqueIDs.Large
            End Get
        End Property

        Public ReadOnly Property SoilCorrelationAllSoilsUID As String Implements IManageDCP.SoilCorrelationAllSoilsUID
            Get
                Return EngineeringModule.DCP.SoilCorrelation.UniqueIDs.AllSoils
            End Get
        End Property

        Public ReadOnly Property TestEvaluationsCollection As ICollectItems(Of IAmADCPTestEvaluation) Implements IManageDCP.TestEvaluationsCollection
            Get
                ' The first access builds the collection from the project and data adapter. Later
                ' accesses reuse it until TestsOwnersChanged clears it.
                If mTestEvaluations Is Nothing Then mTestEvaluations = New DCP_TestEvaluations(mProject, mDataAdapter)
                Return mTestEvaluations
            End Get
        End Property

        Public ReadOnly Property TestEvaluations As IEnumerable(Of IAmADCPTestEvaluation) Implements IManageDCP.TestEvaluations
            Get
                ' Reading through the collection property means enumerating the members triggers
                ' the lazy build.
                Return TestEvaluationsCollection.Members
            End Get
        End Property

        Public ReadOnly Property LayerModelEvaluationsCollection As ICollectItems(Of IAmADCPLayerModelEvaluation) Implements IManageDCP.LayerModelEvaluationsCollection
            Get
                ' This is built on first access like the test collection, and
                ' LayerModelsOwnersChanged discards it.
                If mLayerModelEvaluations Is Nothing Then mLayerModelEvaluations = New DCP_LayerSetEvaluations(mProject, mDataAdapter)
                Return mLayerModelEvaluations
            End Get
        End Property

        Public ReadOnly Property LayerModelEvaluations As IEnumerable(Of IAmADCPLayerModelEvaluation) Implements IManageDCP.LayerModelEvaluations
            Get
                Return LayerModelEvaluationsCollection.Members
            End Get
        End Property

        ''' <summary>
        ''' The evaluations of one DCP type, as evaluations of a section.
        ''' </summary>
        Private Function Evaluations(WhichOne As Evaluation_Test_Types) As IEnumerable(Of IHaveFDR)
            ' Both kinds are seen through IHaveFDR, so callers can filter either kind by its
            ' section fields without knowing the concrete type.
            Select Case WhichOne
                Case Evaluation_Test_Types.DCPTest
                    Return TestEvaluations.Cast(Of IHaveFDR)
                Case Evaluation_Test_Types.DCPLayerSet
                    Return LayerModelEvaluations.Cast(Of IHaveFDR)
            End Select
            ' Any other type yields an empty list, so lookups made through it find nothing instead
            ' of failing.
            Return New List(Of IHaveFDR)
        End Function

        Public ReadOnly Property EvaluationForBen(whichone As Evaluation_Test_Types, ProjectUID As String, UIDFDR As String) As IHaveFDR Implements IManageDCP.EvaluationForBen
            Get
                ' This matches the section UID stored on the evaluation, not the evaluation's own
                ' UID. The first match wins, and Nothing comes back when none matches.
                Return Evaluations(whichone).Where(Function(e) e.UID_EvaluationFDR = UIDFDR).FirstOrDefault
            End Get
        End Property

        Public ReadOnly Property EvaluationForBenUnassigned(whichone As Evaluation_Test_Types, ProjectUID As String) As IHaveFDR Implements IManageDCP.EvaluationForBenUnassigned
            Get
                ' This is the same lookup, using the UID of the project's unassigned section.
                Return EvaluationForBen(whichone, ProjectUID, Project.FDRForUnassigned.UniqueID)
            End Get
        End Property

        ''' <summary>
        ''' A section that has no evaluation of this type gets one; True tells that it was made.
        ''' </summary>
        Public Function CreateNewLayerSetRequired(whichone As Evaluation_Test_Types, FDR As IFeatureDataRecord, FeatureDataRecordUID As String, ByRef EvaluationOut As IHaveFDR) As Boolean Implements IManageDCP.CreateNewLayerSetRequired
            ' When an evaluation already exists, it is returned through EvaluationOut with False,
            ' and nothing is added.
            EvaluationOut = EvaluationForBen(whichone, mProject.UniqueID, FeatureDataRecordUID)
            If EvaluationOut IsNot Nothing Then Return False
            ' Only the new UID comes back, so the new object is looked up again in the collection
            ' by its own UniqueID.
            Dim EvaluationUID As String = AddEvaluationOrTestForFDR(mProject.UniqueID, whichone, FeatureDataRecordUID)
            ' For a type that AddEvaluationOrTestForFDR does not handle, it returns "" and
            ' Evaluations gives an empty list. EvaluationOut then ends as Nothing while True is
            ' still returned.
            EvaluationOut = Evaluations(whichone).Where(Function(e) e.UniqueID = EvaluationUID).FirstOrDefault
            Return True
        End Function

        Public Function AddEvaluationOrTestForFDR(currentProjectUID As String, whichone As Evaluation_Test_Types, EvaluationFDR As String) As String Implements IManageDCP.AddEvaluationOrTestForFDR
            Dim NewEvaluation As IHaveFDR = Nothing
            Select Case whichone
                Case Evaluation_Test_Types.DCPTest
                    ' The new item is held as IHaveFDR, so the section link and save below are the
                    ' same for both kinds.
                    NewEvaluation = TestEvaluationsCollection.AddNewItem()
                Case Evaluation_Test_Types.DCPLayerSet
                    NewEvaluation = LayerModelEvaluationsCollection.AddNewItem()
                ' Other types add nothing and return an empty UID.
                Case Else
                    Return ""
            End Select
            NewEvaluation.UID_EvaluationFDR = EvaluationFDR
            ' The section link is set and saved before the UID is read and returned.
            NewEvaluation.SaveChanges()
            Return NewEvaluation.UniqueID
        End Function

        ''' <summary>
        ''' The section no longer shows the deleted kind of DCP evaluation.
        ''' </summary>
        Public Sub DeleteEvaluation(WhichType As Evaluation_Test_Types, Evaluation As IHaveFDR) Implements IManageDCP.DeleteEvaluation
            ' The section is read before the delete, so its flag can still be cleared after the
            ' evaluation leaves the collection.
            Dim FDR As IFeatureDataRecord = Evaluation.FDR
            Select Case WhichType
                Case Evaluation_Test_Types.DCPTest
                    TestEvaluationsCollection.Delete(Evaluation, True)
                    If FDR IsNot Nothing Then FDR.SYS_FDRDCPTestSelected = False
                Case Evaluation_Test_Types.DCPLayerSet
                    LayerModelEvaluationsCollection.Delete(Evaluation, True)
                    If FDR IsNot Nothing Then FDR.SYS_FDRDCPLayerModelSelected = False
            End Select
        End Sub

        ''' <summary>
        ''' The tests of this project, or only those of one section when its location is given.
        ''' </summary>
        Public Function TestsList(Optional UID_Project As String = "", Optional UID_Location As String = "") As IEnumerable(Of IAmADCPTest) Implements IManageDCP.TestsList
            ' An empty UID_Location keeps every evaluation. With a location, evaluations without a
            ' section are dropped. For example, two evaluations at location A with 2 and 3 tests
            ' and one at B with 1 test give 6 tests for "", and 5 for A.
            Return TestEvaluations.Where(Function(e) UID_Location = "" OrElse (e.FDR IsNot Nothing AndAlso e.FDR.UID_LocationUniqueID = UID_Location)).SelectMany(Function(e) e.DCP_Tests).ToList
        End Function

        Public Function LayerModelsList(Optional UID_Project As String = "", Optional UID_Location As String = "") As IEnumerable(Of IAmADCPLayerSet) Implements IManageDCP.LayerModelsList
            ' The location filter works as in TestsList, but flattens each evaluation's layer sets
            ' instead of its tests.
            Return LayerModelEvaluations.Where(Function(e) UID_Location = "" OrElse (e.FDR IsNot Nothing AndAlso e.FDR.UID_LocationUniqueID = UID_Location)).SelectMany(Function(e) e.DCP_Layersets).ToList
        End Function

        ''' <summary>
        ''' The evaluations of a section, shown by their inspection date.
        ''' </summary>
        Public Function EvaluationsList(WhichOne As Evaluation_Test_Types, LocationUID As String) As ListItemMembers Implements IManageDCP.EvaluationsList
            Dim li As New ListItemMembers
            ' Evaluations without a section are skipped. Each item is keyed by the evaluation UID,
            ' and its text is the inspection date in the current culture's short date form.
            For Each Eval As IHaveFDR In Evaluations(WhichOne)
                If Eval.FDR IsNot Nothing AndAlso Eval.FDR.UID_LocationUniqueID = LocationUID Then
                    li.Add(Eval.UniqueID, Eval.InspectionDateToUse.ToShortDateString)
                End If
            Next
            Return li
        End Function

        Public Function LocationUID2EvaluationUID(UID_Location As String, WhichTypeOut As Evaluation_Test_Types) As String Implements IManageDCP.LocationUID2EvaluationUID
            ' The first evaluation at the location wins. The result is "" when none matches,
            ' including for types that Evaluations does not handle.
            For Each Eval As IHaveFDR In Evaluations(WhichTypeOut)
                If Eval.FDR IsNot Nothing AndAlso Eval.FDR.UID_LocationUniqueID = UID_Location Then Return Eval.UniqueID
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Evaluation UID to section name, for the evaluations of the type named by EvaluationType.
        ''' </summary>
        Public ReadOnly Property EvaluationToFDRNames(ProjectUID As String, EvaluationType As String) As Dictionary(Of String, String) Implements IManageDCP.EvaluationToFDRNames
            Get
                Dim Names As New Dictionary(Of String, String)
                ' Enum.Parse expects a member name of Evaluation_Test_Types, matched
                ' case-sensitively, and throws ArgumentException for text that names none.
                Dim WhichOne As Evaluation_Test_Types = CType([Enum].Parse(GetType(Evaluation_Test_Types), EvaluationType), Evaluation_Test_Types)
                For Each Eval As IHaveFDR In Evaluations(WhichOne)
                    ' Indexer assignment means a repeated UID overwrites the earlier entry instead
                    ' of throwing. An evaluation with no section maps to an empty name.
                    Names(Eval.UniqueID) = If(Eval.FDR Is Nothing, "", Eval.FDR.LocationName)
                Next
                Return Names
            End Get
        End Property

        ''' <summary>
        ''' Evaluations moved to other sections or projects: the collections are read again on next
        ''' use.
        ''' </summary>
        Public Sub LayerModelsOwnersChanged() Implements IManageDCP.LayerModelsOwnersChanged
            ' The next access to LayerModelEvaluationsCollection builds a new collection from the
            ' project, picking up the changed owners.
            mLayerModelEvaluations = Nothing
        End Sub

        Public Sub TestsOwnersChanged() Implements IManageDCP.TestsOwnersChanged
            ' The next access to TestEvaluationsCollection rebuilds the test evaluations from the
            ' project.
            mTestEvaluations = Nothing
        End Sub
    End Class
End Namespace
