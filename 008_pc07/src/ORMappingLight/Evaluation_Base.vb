' Generic collections and a base class model pavement evaluations, their layer sets and layers,
' and a plain holder for results. Each collection passes its table name, key column, name column
' and owner-link column to the shared ORMapping base; evaluation collections also pass a type
' column with the test type's text. For XML, each collection level adds a child-element tag and a
' function that gets the matching child collection from a member, so reading and writing go from
' evaluations to layer models, and from layer sets to layers and results. The Evaluation base
' class reads and writes fields of its own row and takes project-wide data from its Owner; some
' setters call overridable hooks and save. Layer sets that already hold results are not
' overwritten from XML, and a message is recorded for each one skipped.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn, SMS04AddIn.ORMapping
Imports System.Xml
Imports pcToolsCore

Namespace ORMappingLight

    ''' <summary>
    ''' Collection of evaluation members belonging to one owner, limited to one
    ''' Evaluation_Test_Types value.
    ''' </summary>
    Public Class Evaluations(Of MemberType As {New, ORMapping.InstanceInterfaceTypeWithInitialize}, InstanceInterfaceType As IHaveIdentity, OwnerInstanceInterfaceType As IHaveIdentity)
        Inherits ORMapping.ObjectCollectionWithOWner(Of MemberType, InstanceInterfaceType, OwnerInstanceInterfaceType)
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, TestType As Evaluation_Test_Types, Optional NameFieldName As String = "")
            ' The test type goes to the base as text, paired with the SYS_EvaluationType column,
            ' so this collection is tied to that one type.
            MyBase.New(Owner, DataAdapter, "Evaluation", "UID_Evaluation", NameFieldName, "UID_EvaluationProject", "SYS_EvaluationType", TestType.ToString)
        End Sub
        ''' <summary>
        ''' Finds the member whose row has the same evaluation type and FDR UID as evalRow. It scans
        ''' the members in order and returns the first match, so later duplicates are never
        ''' returned. Every member must implement IHaveADataRow, or the CType fails. Example:
        ''' evalRow has type "X" and FDR "F1", and evalType is X; the first member whose row also
        ''' has "X" and "F1" is returned, otherwise Nothing.
        ''' </summary>
        Protected Overridable Function MemberWithMatchingEvaluationTypeAndFDRUID(evalRow As DataRow, evalType As Evaluation_Test_Types) As InstanceInterfaceType
            Dim evalTypeString As String = evalRow.Item("SYS_EvaluationType").ToString
            Dim evalFDR As String = evalRow.Item("UID_EvaluationFDR").ToString
            ' No match is possible when the row's own type differs from the requested one or it
            ' has no FDR. In that case Nothing is returned without scanning.
            If evalTypeString <> evalType.ToString Or String.IsNullOrEmpty(evalFDR) Then Return Nothing
            For Each theMember In Me.Members()
                Dim theMembersRow As DataRow = CType(theMember, IHaveADataRow).ObjectRow
                Dim memberEvalType As String = theMembersRow.Item("SYS_EvaluationType").ToString
                Dim memberFDR As String = theMembersRow.Item("UID_EvaluationFDR").ToString
                If memberEvalType = evalType.ToString And memberFDR = evalFDR Then Return theMember
            Next
            Return Nothing
        End Function
    End Class
    ''' <summary>
    ''' Evaluation collection whose members also carry layer models that are read and written as XML
    ''' child elements.
    ''' </summary>
    Public MustInherit Class EvaluationsWithLayerModels(Of MemberType As {New, ORMapping.InstanceInterfaceTypeWithInitialize}, InstanceInterfaceType As {IHaveIdentity, IHaveLayerModelsThatCanReadWriteXML}, OwnerInstanceInterfaceType As IHaveIdentity)
        Inherits Evaluations(Of MemberType, InstanceInterfaceType, OwnerInstanceInterfaceType)
        Protected Const EvaluationLayerModelsTag = "EvaluationLayerModels"
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, TestType As Evaluation_Test_Types, Optional NameFieldName As String = "")
            MyBase.new(Owner, DataAdapter, TestType, NameFieldName)
        End Sub
        Protected Overrides ReadOnly Property XMLChildElementTags() As HashSet(Of String)
            Get
                ' Extends the base's tag set. HashSet.Add ignores a tag that is already there.
                Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
                result.Add(EvaluationLayerModelsTag)
                Return result
            End Get
        End Property
        Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction() As Dictionary(Of String, Func(Of InstanceInterfaceType, ORMapping.IReadWriteXML))
            Get
                Dim result As Dictionary(Of String, Func(Of InstanceInterfaceType, ORMapping.IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
                ' Dictionary.Add throws if the base already maps this tag, so each tag may be
                ' added at only one level of the hierarchy.
                result.Add(EvaluationLayerModelsTag, Function(memb) memb.LayerModelsCollection)
                Return result
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Plain holder for evaluation results, with no checks on its values. Only ACN and PCN change a
    ''' value on the way out.
    ''' </summary>
    Public Class TwoRowResults
        Private muAGL As Double
        Private mEvaluationPasses As Double
        Private mAllowablePasses As Double
        Private mACN As Double
        Private mPCN As Double
        Private mPCNString As String
        Private mTotalPasses As Double
        Private mAC_Overlay As Double
        Private mPCC_Unbonded_Overlay As Double
        Private mPCC_Partially_Bonded_Overlay As Double
        Private mPCC_Fully_Bonded_Overlay As Double
        Private mcontrollingID As String
        Private muEvaluationLoad As Double
        Private muACNPCN As Double
        Private muMissionACNPCN As Double
        Private mType As String
        Property Type() As String
            Get
                Return mType
            End Get
            Set(ByVal value As String)
                mType = Value
            End Set
        End Property
        Property uEvaluationLoad() As Double
            Get
                Return muEvaluationLoad
            End Get
            Set(ByVal value As Double)
                muEvaluationLoad = Value
            End Set
        End Property
        Property uACNPCN() As Double
            Get
                Return muACNPCN
            End Get
            Set(ByVal value As Double)
                muACNPCN = Value
            End Set
        End Property
        Property uMissionACNPCN() As Double
            Get
                Return muMissionACNPCN
            End Get
            Set(ByVal value As Double)
                muMissionACNPCN = Value
            End Set
        End Property
        Property uAGL() As Double
            Get
                Return muAGL
            End Get
            Set(ByVal value As Double)
                muAGL = Value
            End Set
        End Property
        Property EvaluationPasses() As Double
            Get
                Return mEvaluationPasses
            End Get
            Set(ByVal value As Double)
                mEvaluationPasses = Value
            End Set
        End Property
        Property AllowablePasses() As Double
            Get
                Return mAllowablePasses
            End Get
            Set(ByVal value As Double)
                mAllowablePasses = Value
            End Set
        End Property
        Property ACN() As Double
            Get
                ' The setter keeps the unrounded value and the getter rounds it. Math.Round rounds
                ' half to even by default, so 12.5 gives 12 and 13.5 gives 14.
                Return Math.Round(mACN, 0)
            End Get
            Set(ByVal value As Double)
                mACN = Value
            End Set
        End Property
        Property PCN() As Double
            Get
                ' Rounded the same way as ACN; the stored value stays unrounded.
                Return Math.Round(mPCN, 0)
            End Get
            Set(ByVal value As Double)
                mPCN = Value
            End Set
        End Property
        Property PCNString() As String
            Get
                Return mPCNString
            End Get
            Set(ByVal value As String)
                mPCNString = Value
            End Set
        End Property
        Property TotalPasses() As Double
            Get
                Return mTotalPasses
            End Get
            Set(ByVal value As Double)
                mTotalPasses = Value
            End Set
        End Property
        Property uAC_Overlay() As Double
            Get
                Return mAC_Overlay
            End Get
            Set(ByVal value As Double)
                mAC_Overlay = Value
            End Set
        End Property
        Property uPCC_Unbonded_Overlay() As Double
            Get
                Return mPCC_Unbonded_Overlay
            End Get
            Set(ByVal value As Double)
                mPCC_Unbonded_Overlay = Value
            End Set
        End Property
        Property uPCC_Partially_Bonded_Overlay() As Double
            Get
                Return mPCC_Partially_Bonded_Overlay
            End Get
            Set(ByVal value As Double)
                mPCC_Partially_Bonded_Overlay = Value
            End Set
        End Property
        Property uPCC_Fully_Bonded_Overlay() As Double
            Get
                Return mPCC_Fully_Bonded_Overlay
            End Get
            Set(ByVal value As Double)
                mPCC_Fully_Bonded_Overlay = Value
            End Set
        End Property
        Property controllingID() As String
            Get
                Return mcontrollingID
            End Get
            Set(ByVal Value As String)
                mcontrollingID = Value
            End Set
        End Property

    End Class

    Partial Public MustInherit Class Evaluation(Of OwnerType As IHaveProjectProperties)
        Inherits CollectionMemberPCASE(Of OwnerType)
        Implements IHaveAnInspectionDate, IHaveAnFDRRecord, IAmAnEvaluation, ICheckForUnassigned
        ''' <summary>
        ''' Passed straight to the owning project. PavementType is ByRef, so any change the owner
        ''' makes reaches the caller.
        ''' </summary>
        Public Function GetStandardSubgradeStrengthCategory(ByRef PavementType As Integer, ByVal SubgradeStrength As Double) As Integer Implements IAmAnEvaluation.GetStandardSubgradeStrengthCategory
            Return Owner.GetStandardSubgradeStrengthCategory(PavementType, SubgradeStrength)
        End Function
        Public Property DrainageCalculatedLayerThickness As Double Implements IAmAnEvaluation.DrainageCalculatedLayerThickness
            Get
                Return Me.DoubleValue("DrainageCalculatedLayerThickness")
            End Get
            Set(value As Double)
                ' After the stored thickness changes, design layer sets are marked dirty so that
                ' the new value is taken into account.
                Me.DoubleValue("DrainageCalculatedLayerThickness") = value
                MarkDesignLayersetsDirty()
            End Set
        End Property
        Public Property UID_DesignType() As String
            Get
                Return StringValue("UID_DesignType")
            End Get
            Set(ByVal value As String)
                ' The layer sets are cleared before they are marked dirty, so nothing built for
                ' the old design type survives.
                StringValue("UID_DesignType") = value
                ClearLayersets()
                MarkDesignLayersetsDirty()
            End Set
        End Property
        ''' <summary>
        ''' Empty hook; subclasses override it to drop their layer sets when the design type
        ''' changes.
        ''' </summary>
        Protected Overridable Sub ClearLayersets()
        End Sub
        ''' <summary>
        ''' Empty hook, called after the drainage thickness or the design type changes.
        ''' </summary>
        Protected Overridable Sub MarkDesignLayersetsDirty()
        End Sub
        Public ReadOnly Property IsUnassignedLocation As Boolean Implements ICheckForUnassigned.IsUnassignedLocation
            Get
                ' Reading FDR can itself assign the project's unassigned FDR and save, so this
                ' check may write to the database.
                If FDR Is Nothing Then Return True
                Return FDR.UID_LocationUniqueID = "UNASSIGNED"
            End Get
        End Property
        Protected MustOverride ReadOnly Property MemberCount As Integer Implements IAmAnEvaluation.MemberCount
        ''' <summary>
        ''' Subclasses supply the text stored as SYS_EvaluationType when a new item is created.
        ''' </summary>
        Protected MustOverride ReadOnly Property EvaluationFilterName As String
        Public ReadOnly Property EvaluationType As String Implements IAmAnEvaluation.EvaluationType
            Get
                Return StringValue("SYS_EvaluationType")
            End Get
        End Property

        Public ReadOnly Property DCPLayersets As IEnumerable(Of ILayerSet) Implements IAmAnEvaluation.DCPLayersets
            Get
                ' Layer sets are looked up by this evaluation's FDR UID as stored. The unassigned
                ' fallback in FDR is not used here.
                Return Owner.DCPLayersets(UID_EvaluationFDR)
            End Get
        End Property

#Region "applicable sub branches and ServiceLevel and LayerSets"
        Public Overrides Function ToString() As String
            ' Shows the owning project's default date in the current culture's short date format,
            ' not any date of the evaluation's own.
            Return Owner.DefaultDate.ToShortDateString
        End Function
        Public ReadOnly Property UID_ServiceCode As String Implements IAmAnEvaluation.UID_ServiceCode
            Get
                Return Owner.UID_ServiceCode
            End Get
        End Property
        Protected ReadOnly Property SeasonUIDs As HashSet(Of String) Implements IAmAnEvaluation.SeasonUIDs
            Get
                ' Owner must also implement IHaveSeasonSets, or this cast throws.
                Return CType(Owner, IHaveSeasonSets).SeasonSets.SeasonSetsCollection.SeasonUIDs
            End Get
        End Property
        Public ReadOnly Property AllYear As ISeasonSet Implements IAmAnEvaluation.AllYear
            Get
                Return CType(Owner, IHaveSeasonSets).SeasonSets.SeasonSetsCollection.AllYear
            End Get
        End Property
        Public Property UID_Final() As String Implements IAmAnEvaluation.UID_Final
            Get
                Return StringValue("UID_Final")
            End Get
            Set(ByVal value As String)
                ' The hook runs after the new value is stored and before the save, so an override
                ' sees the new status and its changes are saved with it.
                StringValue("UID_Final") = Value
                OnEvaluationStatusChanged()
                SaveChanges()
            End Set
        End Property
        Protected Overridable Sub OnEvaluationStatusChanged()
        End Sub
        Public ReadOnly Property IsRigidSurface() As Boolean Implements IAmAnEvaluation.IsRigidSurface
            Get
                ' Reads the stored FDR UID directly, so an empty UID is passed to Owner.FDR as it
                ' is. HasOverlay goes through the FDR property and gets the unassigned fallback.
                Dim myFDR As String = StringValue("UID_EvaluationFDR")
                Return Owner.FDR(myFDR).IsRigidSurface
            End Get
        End Property
        Public ReadOnly Property IsFlexibleSurface As Boolean Implements IAmAnEvaluation.IsFlexibleSurface
            Get
                Dim myFDR As String = StringValue("UID_EvaluationFDR")
                Return Owner.FDR(myFDR).IsFlexibleSurface
            End Get
        End Property
        Public ReadOnly Property HasOverlay As Boolean Implements IAmAnEvaluation.HasOverlay
            Get
                Return FDR.HasOverlay
            End Get
        End Property
        ''' <summary>
        ''' Gives the evaluation's feature data record. If none is stored yet, it first links the
        ''' evaluation to the project's unassigned FDR and saves that link.
        ''' </summary>
        Public ReadOnly Property FDR As IFeatureDataRecord Implements IAmAnEvaluation.FDR
            Get
                Dim feat As String = UID_EvaluationFDR
                ' All three statements belong to the single-line If: fetch the unassigned FDR's
                ' UID, store it, and save. A later read then finds the UID already set.
                If feat = "" Then feat = Owner.FDRForUnassigned.UniqueID : UID_EvaluationFDR = feat : SaveChanges()
                Dim result As IFeatureDataRecord = Owner.FDR(feat)
                Return result
            End Get
        End Property


        Public ReadOnly Property ProjectProperties As IHaveProjectProperties Implements IAmAnEvaluation.ProjectProperties
            Get
                Return Owner
            End Get
        End Property

        ''' <summary>
        ''' An evaluation drains as its project does: the project's drainage station.
        ''' </summary>
        Public ReadOnly Property Drainage As SMS04AddIn.ORMapping.StaticDrainageData.DrainageStationInformation Implements IHaveDrainageInformation.Drainage
            Get
                Return Owner.Drainage
            End Get
        End Property
#End Region

#Region "IHaveInspectionDate Interface"
        Public ReadOnly Property InspectionDateToUse As Date Implements IHaveAnInspectionDate.InspectionDateToUse
            Get
                ' Evaluations have no inspection date of their own; the project's default date is
                ' used.
                Return Owner.DefaultDate
            End Get
        End Property

#End Region

#Region "identifier functions"
        Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
            MyBase.InitializeCreateNewItemDefaultProperties()
            ' Set after the base defaults are applied so that it is not overwritten, which keeps a
            ' new item inside its type-filtered collection.
            StringValue("SYS_EvaluationType") = EvaluationFilterName
        End Sub

        ''' <summary>
        ''' Public entry point for TrafficArea_BySectionInternal.
        ''' </summary>
        Function TrafficArea_BySection(SectionName As String, ProjDefault As String, ErrorLoggingKey As Object) As String
            Return TrafficArea_BySectionInternal(SectionName, ProjDefault, ErrorLoggingKey)
        End Function
        ''' <summary>
        ''' Scans the section name from its last character back to its first and stops at the first
        ''' A, B, C or D, which picks the traffic area. If the name has none of these, or is empty,
        ''' ProjDefault is returned. If an exception occurs, it is logged and an empty string is
        ''' returned instead. Example: "12B3" checks "3" and then "B", giving
        ''' "1-B-ParkingAreasAprons".
        ''' </summary>
        Protected Function TrafficArea_BySectionInternal(SectionName As String, ProjDefault As String, ErrorLoggingKey As Object) As String
            Try
                Dim determinedArea As String = ""
                Dim possibleArea As Integer = 1
                Dim possibleAreaChar As String
                Dim stillDetermining As Boolean = True
                ' In Visual Basic a Nothing string also equals "", so a missing section name gives
                ' ProjDefault as well.
                If SectionName = "" Then Return ProjDefault
                ' possibleArea counts back from the end of the string; 1 means the last character.
                possibleAreaChar = SectionName.Substring(SectionName.Length - possibleArea, 1)

                While stillDetermining
                    If possibleAreaChar <> "A" And possibleAreaChar <> "B" And possibleAreaChar <> "C" And possibleAreaChar <> "D" Then
                        ' Moves one character to the left. For "123", possibleArea reaches 4,
                        ' which is beyond the length of 3, so ProjDefault is returned.
                        possibleArea += 1
                        ' The less-than-or-equal lets index 0 be checked as well. For "CX1" the 1,
                        ' X and C are checked, and the C gives its traffic area.
                        If possibleArea <= SectionName.Length Then
                            possibleAreaChar = SectionName.Substring(SectionName.Length - possibleArea, 1)
                        Else
                            determinedArea = ProjDefault
                            Return determinedArea
                        End If
                    Else
                        ' Only A to D get past the test above, so the loop always ends once this
                        ' branch runs.
                        stillDetermining = False
                        Select Case possibleAreaChar
                            Case "A"
                                determinedArea = "0-A-RunwayEndsPrimaryTaxiways"
                            Case "B"
                                determinedArea = "1-B-ParkingAreasAprons"
                            Case "C"
                                determinedArea = "2-C-RnyInsideScndTaxiHanger"
                            Case "D"
                                determinedArea = "3-D-RnwyEdgesOverruns"
                            Case "S"
                                determinedArea = "4-S-Shoulders"
                            Case Else
                                determinedArea = ProjDefault
                        End Select
                    End If
                End While
                Return determinedArea
            Catch ex As Exception
                ' The error is logged under the key "Area_BySection" together with the caller's
                ' key, and the caller gets "" rather than ProjDefault.
                SMS.LogErrorToUser("Area_BySection", ErrorLoggingKey, ex)
                Return ""
            End Try
        End Function
#End Region
    End Class

    ''' <summary>
    ''' Layers of one layer set, stored in Evaluation_Layer and linked by UID_LayerLayerset. No type
    ''' filter is used.
    ''' </summary>
    Public Class Layers(Of MemberType As {New, ORMapping.InstanceInterfaceTypeWithInitialize}, InstanceInterfaceType As ILayer, OwnerInstanceInterfaceType As ILayerSet)
        Inherits ORMapping.ObjectCollectionWithOWner(Of MemberType, InstanceInterfaceType, OwnerInstanceInterfaceType)
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData, Optional fldNameFIeld As String = "")
            MyBase.New(Owner, DataAdapter, "Evaluation_Layer", "UID_Layer", fldNameFIeld, "UID_LayerLayerset", "", "")
        End Sub
        ''' <summary>
        ''' The base creates and fills the copy; this also copies the pattern's position in its
        ''' category. A pattern that is not an InstanceInterfaceType makes the DirectCast throw.
        ''' </summary>
        Protected Overrides Function CopyAndAddNewItem(Optional NewName As String = "", Optional ByVal PatternToCopy As IHaveIdentity = Nothing) As InstanceInterfaceType
            Dim NewTOR As InstanceInterfaceType = MyBase.CopyAndAddNewItem(NewName, PatternToCopy)
            If PatternToCopy IsNot Nothing Then
                Dim TOR As InstanceInterfaceType = DirectCast(PatternToCopy, InstanceInterfaceType)
                NewTOR.LayerPositionInCategory = TOR.LayerPositionInCategory
            End If
            Return NewTOR
        End Function
        ''' <summary>
        ''' Of the collections here, only Layers overrides this, and it answers True for every
        ''' member.
        ''' </summary>
        Protected Overrides ReadOnly Property XMLDeleteMembersNotRead As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides Sub Delete(WhichOne As IHaveIdentity, Optional Save As Boolean = True)
            ' Forwards to the base with the caller's Save flag unchanged.
            MyBase.Delete(WhichOne, Save)
        End Sub
    End Class
    ''' <summary>
    ''' Layer sets of one evaluation, stored in Evaluation_LayerSet with a Name column and linked by
    ''' UID_LayerSetEvaluation. Their layers are read and written as XML children.
    ''' </summary>
    Public Class Layersets(Of MemberType As {New, ORMapping.InstanceInterfaceTypeWithInitialize}, InstanceInterfaceType As {IHaveIdentity, IHaveLayersThatCanReadWriteXML}, OwnerInstanceInterfaceType As IHaveIdentity)
        Inherits ORMapping.ObjectCollectionWithOWner(Of MemberType, InstanceInterfaceType, OwnerInstanceInterfaceType)
        Private Const LayerModelLayersTag = "LayerModelLayers"
        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
            MyBase.New(Owner, DataAdapter, "Evaluation_LayerSet", "UID_LayerSet", "Name", "UID_LayerSetEvaluation", "", "")
        End Sub

        Protected Overrides ReadOnly Property XMLChildElementTags() As HashSet(Of String)
            Get
                Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
                result.Add(LayerModelLayersTag)
                Return result
            End Get
        End Property
        Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction() As Dictionary(Of String, Func(Of InstanceInterfaceType, ORMapping.IReadWriteXML))
            Get
                Dim result As Dictionary(Of String, Func(Of InstanceInterfaceType, ORMapping.IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
                ' Maps the tag to each member's layers collection used for XML.
                result.Add(LayerModelLayersTag, Function(memb) memb.LayersCollectionForReadWriteXML)
                Return result
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Layer sets with result collections, used by both APE and LEEP. XML import leaves alone any
    ''' layer set that already has results.
    ''' </summary>
    Public MustInherit Class LayersetsCollectionAPELEEPShared(Of MemberType As {New, ORMapping.InstanceInterfaceTypeWithInitialize}, InstanceInterfaceType As {IHaveIdentity, IHaveResultsThatCanReadWriteXML}, OwnerInstanceInterfaceType As IHaveIdentity)
        Inherits Layersets(Of MemberType, InstanceInterfaceType, OwnerInstanceInterfaceType)
        Private Const LayerModelResultsTag = "LayerModelResults"

        Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
            MyBase.new(Owner, DataAdapter)
        End Sub

        ''' <summary>
        ''' Subclasses return, through the ByRef arguments, the type name and description used in
        ''' the "not imported" message.
        ''' </summary>
        Protected MustOverride Sub LayersetPropertiesForXMLReadResult(member As InstanceInterfaceType, ByRef layersetTypeName As String, ByRef layersetDescription As String)
        Protected Overrides Function XMLReadOverwriteMemberProperties(member As InstanceInterfaceType, rowFromXML As DataRow, resultCollection As ORMapping.ICollectXMLReadResults) As Boolean
            ' The member is overwritten from XML only when its results collection is empty. That
            ' collection must implement ICollectItems(Of IAmALEEP_or_APE_Result), or the CType
            ' throws.
            Return CType(member.ResultsCollectionForReadWriteXML, ICollectItems(Of IAmALEEP_or_APE_Result)).Count = 0
        End Function
        Protected Overrides Function XMLReadConsiderChildCollections(member As InstanceInterfaceType, resultCollection As ORMapping.ICollectXMLReadResults) As Boolean
            ' Uses the same test as the overwrite check, so a layer set with results is neither
            ' overwritten nor has its child collections read. Each one skipped adds a single entry
            ' to resultCollection.
            If CType(member.ResultsCollectionForReadWriteXML, ICollectItems(Of IAmALEEP_or_APE_Result)).Count > 0 Then
                Dim typeName As String = ""
                Dim description As String = ""
                LayersetPropertiesForXMLReadResult(member, typeName, description)
                resultCollection.AddResult(typeName, description, "Not imported because a matching layer model with results exists in this database")
                Return False
            End If
            Return True
        End Function

        Protected Overrides ReadOnly Property XMLChildElementTags() As HashSet(Of String)
            Get
                Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
                result.Add(LayerModelResultsTag)
                Return result
            End Get
        End Property
        Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction() As Dictionary(Of String, Func(Of InstanceInterfaceType, ORMapping.IReadWriteXML))
            Get
                Dim result As Dictionary(Of String, Func(Of InstanceInterfaceType, ORMapping.IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
                ' Results are added as a third child tag, after the layers tag from Layersets.
                result.Add(LayerModelResultsTag, Function(memb) memb.ResultsCollectionForReadWriteXML)
                Return result
            End Get
        End Property

    End Class
End Namespace
