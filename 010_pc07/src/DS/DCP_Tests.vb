Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports pcToolsCore
Imports EngineeringModule.DCP
Namespace DS
	Public Class DCP_TestEvaluations
		Inherits ORMappingLight.Evaluations(Of DCP_TestEvaluation, IAmADCPTestEvaluation, IHaveDCP)

#Region "XML Input/Output"
		Private Const DCPTestsTag As String = "EvaluationDCPTests"

		Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
			MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.DCPTest, "")
		End Sub

		Protected Overrides Function XMLReadEntityRowShouldBeSkipped(entityRow As DataRow, resultsCollection As ICollectXMLReadResults) As Boolean
			Dim matchingMember As IAmADCPTestEvaluation = MyBase.MemberWithMatchingEvaluationTypeAndFDRUID(entityRow, Evaluation_Test_Types.DCPTest)
			If matchingMember IsNot Nothing Then
				Dim owner As pcToolsCore.IFeatureDataRecord = matchingMember.FDR
				If owner Is Nothing Then
					resultsCollection.AddResult("DCP Test", "Missing section", "Not imported because a DCP test for this section already exists in this database")
				Else
					resultsCollection.AddResult("DCP Test", $"Section {owner.LocationName}",
						"Not imported because a DCP test for this section already exists in this database")
				End If
				Return True
			End If
			Return False
		End Function

		Protected Overrides Function XMLReadConsiderChildCollections(member As IAmADCPTestEvaluation, resultCollection As ICollectXMLReadResults) As Boolean
			resultCollection.AddResult("DCP Tests", $"Section {member.FDR?.LocationName}", "Not imported because a matching test exists in this database")
			Return False
		End Function

		Protected Overrides ReadOnly Property XMLChildElementTags As HashSet(Of String)
			Get
				Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
				result.Add(DCPTestsTag)
				Return result
			End Get
		End Property

		Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction As Dictionary(Of String, Func(Of IAmADCPTestEvaluation, IReadWriteXML))
			Get
				Dim result As Dictionary(Of String, Func(Of IAmADCPTestEvaluation, IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
				result.Add(DCPTestsTag, Function(memb) memb.DCP_TestsCollection)
				Return result
			End Get
		End Property
#End Region
	End Class
	Public Class DCP_LayerSetEvaluations
		Inherits ORMappingLight.EvaluationsWithLayerModels(Of DCP_LayerSetEvaluation, IAmADCPLayerModelEvaluation, IHaveDCP)

		Public Sub New(owner As IHaveIdentity, dataAdapter As IUpdateData)
			MyBase.New(owner, dataAdapter, Evaluation_Test_Types.DCPLayerSet, "")
		End Sub

		Protected Overrides Function XMLReadEntityRowShouldBeSkipped(entityRow As DataRow, resultsCollection As ICollectXMLReadResults) As Boolean
			Dim matchingMember As IAmADCPLayerModelEvaluation = MyBase.MemberWithMatchingEvaluationTypeAndFDRUID(entityRow, Evaluation_Test_Types.DCPLayerSet)
			If matchingMember IsNot Nothing Then
				Dim owner As pcToolsCore.IFeatureDataRecord = matchingMember.FDR
				If owner Is Nothing Then
					resultsCollection.AddResult("DCP Layer Model", "Missing section", "Not imported because a DCP layer model for this section already exists in this database")
				Else
					resultsCollection.AddResult("DCP Layer Model", $"Section {owner.LocationName}",
						"Not imported because a DCP layer model for this section already exists in this database")
				End If
				Return True
			End If
			Return False
		End Function
	End Class
	Public MustInherit Class DCPEvaluation
		Inherits ORMappingLight.Evaluation(Of IHaveProjectProperties)
		Implements IHaveFDR

		Protected MustOverride Function NewLayerset(Optional newName As String = "") As ILayerSet Implements IHaveFDR.NewLayerset
		Protected MustOverride Sub VerifyToolSpecificBooleanIsSet() Implements IHaveFDR.VerifyToolSpecificBooleanIsSet
		Public ReadOnly Property Layersets As IEnumerable(Of ILayerSet) Implements IHaveFDR.Layersets
			Get
				Throw New NotImplementedException()
			End Get
		End Property

	End Class

	Public Class DCP_TestEvaluation
		Inherits DCPEvaluation
		Implements IAmADCPTestEvaluation, ICreateTestsAndLayerSets

		Public Sub New()

		End Sub
		Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
			MyBase.InitializeCreateNewItemDefaultProperties()
		End Sub
		Protected Overrides ReadOnly Property EvaluationFilterName As String
			Get
				Return [Enum].GetName(GetType(Evaluation_Test_Types), Evaluation_Test_Types.DCPTest)
			End Get
		End Property
		Protected Overrides Sub VerifyToolSpecificBooleanIsSet()
			If Not FDR.SYS_FDRDCPTestSelected Then FDR.SYS_FDRDCPTestSelected = True
		End Sub
		Protected Overrides Function NewLayerset(Optional newName As String = "") As ILayerSet
			Return Nothing
		End Function
		Public Function ProjectUIDFromEvaluationUID(ByRef UID_FeatureDataRecord As String) As String Implements IAmADCPTestEvaluation.ProjectUIDFromEvaluationUID
			UID_FeatureDataRecord = UID_EvaluationFDR
			Return OwnerUIDValue
		End Function
		Private mDCPTests As DCP_Tests = Nothing
		#Region "IAmADCPTestEvaluation Members"
		Private ReadOnly Property DCP_TestsCollection As ICollectItems(Of IAmADCPTest) Implements IAmADCPTestEvaluation.DCP_TestsCollection
			Get
				If mDCPTests Is Nothing Then mDCPTests = New DCP_Tests(Me, DataAdapter)
				Return mDCPTests
			End Get
		End Property
		Public ReadOnly Property DCP_Tests As IEnumerable(Of IAmADCPTest) Implements IAmADCPTestEvaluation.DCP_Tests
			Get
				Return DCP_TestsCollection.Members
			End Get
		End Property
		Protected Overrides ReadOnly Property MemberCount As Integer
			Get
				Return DCP_Tests.Count
			End Get
		End Property
		Public ReadOnly Property UID_DCPEvaluationID As String Implements IAmADCPTestEvaluation.UID_DCPEvaluationID
			Get
				Return StringValue("UID_Evaluation", NameOf(UID_DCPEvaluationID))
			End Get
		End Property

		#End Region

		#Region "Implementing ICreateTestAndLayersets"
		Public ReadOnly Property Factory As ICreateTestsAndLayerSets
			Get
				Return Me
			End Get
		End Property

		''' <summary>
		'''	parse the stream to create DCP_Tests and new DCP_Layersets that are children of
		'''	this DCP_TestEvaluation. Give the newly created test pre-defined name Name 
		''' </summary>
		Public Function Parse(Name As String, stream As IO.Stream) As IEnumerable(Of IAmADCPTest) Implements IAmADCPTestEvaluation.Parse
			If Not stream.CanRead Then Return Nothing
			Dim S As New List(Of String)
			Using Rdr As New IO.StreamReader(stream)
				Do Until Rdr.EndOfStream
					S.Add(Rdr.ReadLine)
				Loop
			End Using
			Dim result As New List(Of IAmADCPTest)
			Dim Buffer As New List(Of String)
			Dim MultipleTests As Boolean = False
			Dim TestNumber As Integer = 0
			Dim fileName As String = Name
			For Each line As String In S
				If MultipleTests And line.StartsWith("Generated by Automatic DCP", StringComparison.InvariantCultureIgnoreCase) Then
					result.Add(UtilitiesIO.ParseFile(fileName, Buffer, Me))
					TestNumber += 1
					fileName = $"{Name} ({TestNumber + 1})"
					Buffer.Clear()
				End If
				MultipleTests = True
				Buffer.Add(line)
			Next
			If MultipleTests Then result.Add(UtilitiesIO.ParseFile(fileName, Buffer, Me))
			Return result
		End Function
		''' <summary>
		''' The parser fills the readings of the test made here: a new, saved DCP test of this
		''' evaluation under the given name.
		''' </summary>
		Public Function CreateTest(TestName As String) As EngineeringModule.DCP.IAmADCPTest Implements ICreateTestsAndLayerSets.CreateTest
			Return DCP_TestsCollection.AddNewItem(TestName, True)
		End Function
		Public Function CreateLayerSet(LayerSetName As String) As EngineeringModule.DCP.IAmADCPLayerSet Implements ICreateTestsAndLayerSets.CreateLayerSet
			Throw New NotImplementedException()
		End Function

		#End Region
	End Class

	Public Class DCP_LayerSetEvaluation
		Inherits DCPEvaluation
		Implements IAmADCPLayerModelEvaluation
		Public Sub New()

		End Sub
		Protected Overrides Sub VerifyToolSpecificBooleanIsSet()
			If Not FDR.SYS_FDRDCPLayerModelSelected Then FDR.SYS_FDRDCPLayerModelSelected = True
		End Sub

		Public ReadOnly Property UID_DCPEvaluationID As String Implements IAmADCPLayerModelEvaluation.UID_DCPEvaluationID
			Get
				Return StringValue("UID_Evaluation", NameOf(UID_DCPEvaluationID))
			End Get
		End Property
		Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
			MyBase.InitializeCreateNewItemDefaultProperties()
		End Sub
		Protected Overrides ReadOnly Property EvaluationFilterName As String
			Get
				Return [Enum].GetName(GetType(Evaluation_Test_Types), Evaluation_Test_Types.DCPLayerSet)
			End Get
		End Property
		Private mDCPLayersets As DCPLayerSets = Nothing
		Protected Overrides Function NewLayerset(Optional newName As String = "") As ILayerSet
			Return DCP_LayersetsObject.AddNewItem(newName, True)
		End Function

		#Region "IAmADCPLayerModelEvaluation"
		''' <summary>exists to make Layersets visible</summary>
		''' <remarks>
		''' Don't remove this property even though it looks like it is never used. This property is used by
		''' the GUI program (OBA7) when accessing DCP_Layersets from DCP_LayerModels. If you remove it so the
		''' only way to access DCP_Layersets is via DCP_LayerModels.LayerSetsCollection you compilation for
		''' OBA7 will fail because OBA7 now sees more than one definition of DCP_LayerModels (the second is
		''' hidden behind an interface).
		''' </remarks>
		Public ReadOnly Property DCP_Layersets As IEnumerable(Of IAmADCPLayerSet) Implements IAmADCPLayerModelEvaluation.DCP_Layersets
			Get
				Return DCP_LayersetsCollection.Members
			End Get
		End Property

		Private ReadOnly Property DCP_LayersetsCollection As ICollectItems(Of IAmADCPLayerSet) Implements IAmADCPLayerModelEvaluation.DCP_LayersetsCollection
			Get
				Return DCP_LayersetsObject
			End Get
		End Property
		Private ReadOnly Property DCP_LayersetsObject As DCPLayerSets
			Get
				If mDCPLayersets Is Nothing Then mDCPLayersets = New DCPLayerSets(Me, DataAdapter)
				Return mDCPLayersets
			End Get
		End Property

		#End Region

		#Region "XML Input/Output implementation"
		Protected ReadOnly Property LayerModelsCollection As IReadWriteXML Implements IHaveLayerModelsThatCanReadWriteXML.LayerModelsCollection
			Get
				Return DCP_LayersetsObject
			End Get
		End Property

		Protected Overrides ReadOnly Property MemberCount As Integer
			Get
				Return DCP_Layersets.Count
			End Get
		End Property


		''' <summary>
		''' Give DCPTestAndLayersetsEvaluation explicit implementation of IHaveFDR.DCP_LayersetsCollection
		''' to hide it behind the IAmADCPLayerModelEvaluation.LayersCollection
		''' </summary>

		Private ReadOnly Property Layersets As IEnumerable(Of ILayerSet) Implements IHaveFDR.Layersets
			Get
				Return DCP_LayersetsObject.Members
			End Get
		End Property
		#End Region
	End Class
	Public Class DCP_Tests
		Inherits ObjectCollectionWithOWner(Of DCP_Test, IAmADCPTest, IAmADCPTestEvaluation)
		Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
			MyBase.New(Owner, DataAdapter, "DCPTest", NameOf(DCP_Test.UID_DCPTestID),
				NameOf(DCP_Test.TestName), NameOf(DCP_Test.UID_DCPTestIDDCP_Evaluation), "", "")
		End Sub


	#Region "XML Input/Output implementation"
		Private Const DCPTestReadingsTag As String = "DCPTestReadings"

		Protected Overrides ReadOnly Property XMLDeleteMembersNotRead As Boolean
			Get
				Return True
			End Get
		End Property
		Protected Overrides Sub XMLReadOnNewItemImported(newItem As IAmADCPTest, resultCollection As ICollectXMLReadResults)
			MyBase.XMLReadOnNewItemImported(newItem, resultCollection)
			resultCollection.AddResult("DCP Test", $"Test {newItem.TestName} Date {newItem.TestDate}", "Successfully imported")
		End Sub
		Protected Overrides ReadOnly Property XMLChildElementTags As HashSet(Of String)
			Get
				Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
				result.Add(DCPTestReadingsTag)
				Return result
			End Get
		End Property

		Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction As Dictionary(Of String, Func(Of IAmADCPTest, IReadWriteXML))
			Get
				Dim result As Dictionary(Of String, Func(Of IAmADCPTest, IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
				result.Add(DCPTestReadingsTag, Function(memb) CType(memb, DCP_Test).ReadingsCollectionForReadWriteXML)
				Return result
			End Get
		End Property
	#End Region
	End Class
End Namespace
