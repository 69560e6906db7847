Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04AddIn.ORMapping

''' <summary>
''' Computes which layer types can be added or swapped and which move, delete and type change
''' actions each layer allows. Every decision is handed to the layer type category.
''' </summary>
Public Class LayersetRules
    Private mEvaluationConsiderDrainage As Boolean = False
    Private mPreventChanges As Boolean
    Friend mIsAirfield As Boolean
    Friend mIsRigid As Boolean
    Private mLayerset As ILayerSet
    Private mDesignlayerset As IDesignLayerset = Nothing
    Private mDesignLayersetUseDrainage As Boolean = False
    'NO LIBRARY TYPE CHECKING FOR VERY CUSTOMIZED LIBRARY

    Public Sub New(ByVal PreventChanges As Boolean, ByVal Layerset As ILayerSet, ConsiderDrainage As Boolean, IsRigid As Boolean)
        Initialize(PreventChanges, Layerset, IsRigid)
        mEvaluationConsiderDrainage = ConsiderDrainage
    End Sub
    ''' <summary>
    ''' Only this constructor sets mDesignlayerset, so IsDesign is true only for rules built here.
    ''' </summary>
    Public Sub New(ByVal PreventChanges As Boolean, ByVal Layerset As IDesignLayerset, ByVal DesignTypeUID As String, ByVal ServiceUID As String, IsRigid As Boolean)
        Initialize(PreventChanges, Layerset, IsRigid)
        mDesignlayerset = Layerset
        mDesignLayersetUseDrainage = Layerset.UseDrainage
    End Sub
    ''' <summary>
    ''' The four rule objects keep a reference to this instance and read mPreventChanges and
    ''' mLayerset when they are evaluated, not when they are created.
    ''' </summary>
    Friend Sub Initialize(ByVal PreventChanges As Boolean, ByVal Layerset As ILayerSet, IsRigid As Boolean)
        mLayerset = Layerset
        mIsRigid = IsRigid
        mPreventChanges = PreventChanges
        mTypeChangeRule = New AllowLayerTypeChangeRule(Me)
        mMoveUpRule = New AllowMoveUpRule(Me)
        mMoveDownRule = New AllowMoveDownRule(Me)
        mDeleteRule = New AllowDeleteRule(Me)
    End Sub '(PreventChanges As Boolean, Layerset As ILayerSet)

    Friend ReadOnly Property PreventChanges As Boolean
        Get
            Return mPreventChanges
        End Get
    End Property 'ReadOnly Property PreventChanges As Boolean


    ''' <summary>
    ''' Subbase layers get a fixed position by type and no other layer is renumbered. In other
    ''' categories the existing layers of the new layer's category are renumbered 1, 2, 3 in
    ''' ExistingLayers order, and the new layer keeps 0.
    ''' </summary>
    Friend Sub AfterNewLayerCreated(ByVal ExistingLayers As IEnumerable(Of ILayer), ByVal NewLayerType As LayerType, ByVal NewLayer As ILayer)
        ' Categories are matched by UniqueID. DirectCast throws if the category does not implement
        ' IHaveIdentity.
        Dim catuid = DirectCast(NewLayerType.Category, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID
        'BECAUSE THERE'S NO POSSIBILITY FOR DUPLICATES, WE CAN START WITH 1
        NewLayer.LayerPositionInCategory = 0
        If NewLayerType.Category.CategoryID = LayerTypeCategories.CategorySubbase.ID Then
            Select Case NewLayerType.TypeID
                Case LayerTypes.Stabilized_Subbase.ID : NewLayer.LayerPositionInCategory = 0
                Case LayerTypes.Subbase.ID : NewLayer.LayerPositionInCategory = 1
                Case LayerTypes.Select_Fill.ID : NewLayer.LayerPositionInCategory = 2
                Case Else
                    ' Any other subbase type goes one past the count mLayerset reports for the
                    ' category.
                    NewLayer.LayerPositionInCategory = mLayerset.NumberOfLayersInCategory(NewLayerType.Category.CategoryID) + 1
            End Select
            Exit Sub
        End If
        Dim NextPosition As Integer = 1
        ' Example: two existing base layers and a new base layer. The existing two become 1 and 2,
        ' and the new one stays 0.
        For Each l In ExistingLayers.Where(Function(x) DirectCast(x.LayerType.Category, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID = catuid)
            ' Reference comparison keeps the new layer out of the numbering even if ExistingLayers
            ' already contains it.
            If l IsNot NewLayer Then
                l.LayerPositionInCategory = NextPosition
                NextPosition += 1
            End If
        Next 'l
    End Sub 'AfterNewLayerCreated(ByVal ExistingLayers as System.Collections.Generic.IEnumerable(Of ILayer), ByVal NewLayerType as LayerType, ByVal NewLayer as ILayer)

    'COMMENT: MOST OF THIS IS IMPLEMENTED AS THE LAYER TYPE
    'BECAUSE MANY OF THESE RULES BECOME MORE COMPLICATED OVER TIME
    'AND CONCEPTUALLY DO NOT BELONG TO THE LAYERSET, BUT ONLY DEAL WITH
    'ITS TYPE AND OR THOSE OF ITS IMMEDIATE NEIGHBORS

    Public Sub BeforeLayerDeleted(ByVal whichLayer As ILayer)
        'reserved for later use
    End Sub 'BeforeLayerDeleted(ByVal whichLayer as ILayer)

    Public Sub AfterLayerDeleted(ByVal layerTypeDeleted As LayerType)
        'reserved for later use
    End Sub 'AfterLayerDeleted(ByVal layerTypeDeleted as LayerType)

    ''' <summary>
    ''' Adds up the thickness of every surface and overlay layer. Example: a 4 surface plus a 2
    ''' overlay gives 6. The delete rule receives this total.
    ''' </summary>
    Friend Function LayerSetSurfaceThickness() As Double
        Dim total As Double = 0.0#
        For Each LifthItem As ILayer In mLayerset.OrderedLayers
            Select Case LifthItem.LayerType.Category.CategoryID
                Case LayerTypeCategories.CategorySurface.ID, LayerTypeCategories.CategoryOverlay.ID
                    total += LifthItem.Thickness
            End Select
        Next
        Return total
    End Function 'LayerSetSurfaceThickness() as Double

    Private mTypeChangeRule As AllowLayerTypeChangeRule
    Private mMoveUpRule As AllowMoveUpRule
    Private mMoveDownRule As AllowMoveDownRule
    Private mDeleteRule As AllowDeleteRule
    Private ReadOnly Property TypeChangeRule As AllowLayerTypeChangeRule
        Get
            Return mTypeChangeRule
        End Get
    End Property 'ReadOnly Property TypeChangeRule as AllowLayerTypeChangeRule
    Private ReadOnly Property MoveUpRule As AllowMoveUpRule
        Get
            Return mMoveUpRule
        End Get
    End Property 'ReadOnly Property MoveUpRule as AllowMoveUpRule
    Private ReadOnly Property MoveDownRule As AllowMoveDownRule
        Get
            Return mMoveDownRule
        End Get
    End Property 'ReadOnly Property MoveDownRule as AllowMoveDownRule
    Private ReadOnly Property DeleteRule As AllowDeleteRule
        Get
            Return mDeleteRule
        End Get
    End Property 'ReadOnly Property DeleteRule as AllowDeleteRule

    ''' <summary>
    ''' Each category appends its insertable types to one shared list, in library category order.
    ''' Duplicates are not removed here. The structure type comes from mLayerset, not from ID.
    ''' </summary>
    Public Function LayerTypesAllowed(ByVal ID As PavementStructureType.IDs, ByVal IsRigid As Boolean, ByVal IsDesign As Boolean, ByVal AllowUnsurfaced As Boolean) As System.Collections.Generic.IEnumerable(Of LayerType)
        Dim AllowedLayerTypes As New List(Of LayerType)
        For Each cat As ILayerTypeCategory In pcStaticLibrary.Types.LayerTypeCategories
            cat.AddMyLayerTypesThatCanBeInserted(mLayerset, IsDesign, mLayerset.PavementStructureType, AllowedLayerTypes)
        Next 'cat
        Return AllowedLayerTypes
    End Function 'LayerTypesAllowed(ByVal ID As PavementStructureType.IDs, ByVal IsRigid As Boolean, ByVal IsDesign As Boolean) as System.Collections.Generic.IEnumerable(Of LayerType)

    ''' <summary>
    ''' The result holds only what the layer's own category adds. ID is passed through as given.
    ''' </summary>
    Public Function LayerTypeChangesAllowed(ByVal layerToChange As ILayer, ByVal ID As PavementStructureType.IDs, ByVal IsRigid As Boolean, ByVal IsDesign As Boolean) As System.Collections.Generic.IEnumerable(Of LayerType)
        Dim ThisCategory As ILayerTypeCategory = layerToChange.LayerType.Category
        Dim CandidateLayerTypeList As IList(Of LayerType) = New List(Of LayerType)
        Dim FullLayerTypeList As IList(Of LayerType) = New List(Of LayerType)
        For Each item In mLayerset.LayerTypeList(ThisCategory.CategoryID)
            If Not FullLayerTypeList.Contains(item) Then FullLayerTypeList.Add(item)
        Next 'item
        ThisCategory.AddMyLayerTypesThatCanBeChangedFor(layerToChange.LayerType, mLayerset, IsDesign, ID, CandidateLayerTypeList)
        Return CandidateLayerTypeList
    End Function 'LayerTypeChangesAllowed(ByVal layerToChange as ILayer, ByVal ID as PavementStructureType.IDs, ByVal IsRigid as Boolean, ByVal IsDesign as Boolean) as System.Collections.Generic.IEnumerable(Of LayerType)

    ''' <summary>
    ''' Aluminum mats and asphalt overlays are always refused. Bonded, partially bonded and unbonded
    ''' PCC overlays are allowed only for NewRigidOverlay3. Any type not listed is allowed.
    ''' </summary>
    Private Function GetAddThisItemDesign(ByVal CurrentSurfaceLayer As ILayer, ByVal item As LayerType, ByVal ID As PavementStructureType.IDs, ByVal HasDrainage As Boolean, ByVal ExistingLayerTypes As System.Collections.Generic.HashSet(Of LayerTypes.TypeIDs)) As Boolean
        Dim GetAddThisItem As Boolean = True
        Select Case item.TypeID
            Case LayerTypes.Aluminum_Mat.ID : GetAddThisItem = False
            Case LayerTypes.Asphalt_Overlay.ID : GetAddThisItem = False
            Case LayerTypes.PCC_Fully_Bonded_Overlay.ID, LayerTypes.PCC_Partially_Bonded_Overlay.ID, LayerTypes.PCC_Unbonded_Overlay.ID
                If ID <> PavementStructureType.IDs.PCCOverlayOverPCC Then GetAddThisItem = False
            Case LayerTypes.PCC_Base_Slab.ID, LayerTypes.PCC_Prestressed_Concrete.ID, LayerTypes.PCC_Reinforced_Concrete.ID, LayerTypes.PCC_Roller_Compacted.ID, LayerTypes.Portland_Cement_Concrete.ID
                ' ID 2 and any ID above 10 still allow these slab types.
                If ID = 0 OrElse ID = 1 OrElse (ID >= 3 AndAlso ID <= 10) Then GetAddThisItem = False
            Case LayerTypes.Asphalt_Concrete.ID
                Select Case ID
                    ' Any other ID keeps asphalt concrete allowed.
                    Case 1, 3, 4, 5, 8, 10 : GetAddThisItem = False
                End Select '(ID)
        End Select '(item.TypeID)
        Return GetAddThisItem
    End Function 'GetAddThisItemDesign(ByVal CurrentSurfaceLayer as ILayer, ByVal item as LayerType, ByVal ID as PavementStructureType.IDs, ByVal HasDrainage as Boolean, ByVal ExistingLayerTypes as System.Collections.Generic.HashSet(Of TypeIDs)) as Boolean

    ''' <summary>
    ''' Overlay types depend only on compatibility with the current surface layer. In that case
    ''' CurrentSurfaceLayer must not be Nothing. The other types follow the same table as the design
    ''' check.
    ''' </summary>
    Private Function GetAddThisItemEvaluation(ByVal CurrentSurfaceLayer As ILayer, ByVal item As LayerType, ByVal ID As PavementStructureType.IDs, ByVal HasDrainage As Boolean, ByVal ExistingLayerTypes As System.Collections.Generic.HashSet(Of LayerTypes.TypeIDs)) As Boolean
        Dim GetAddThisItem As Boolean = True
        If item.IsOverlay Then
            GetAddThisItem = item.IsCompatibleSurfaceLayerType(CurrentSurfaceLayer.LayerType)
        Else
            Select Case item.TypeID
                Case LayerTypes.Aluminum_Mat.ID : GetAddThisItem = False
                Case LayerTypes.Asphalt_Overlay.ID : GetAddThisItem = False
                Case LayerTypes.PCC_Fully_Bonded_Overlay.ID, LayerTypes.PCC_Partially_Bonded_Overlay.ID, LayerTypes.PCC_Unbonded_Overlay.ID
                    If ID <> PavementStructureType.IDs.PCCOverlayOverPCC Then GetAddThisItem = False
                Case LayerTypes.PCC_Base_Slab.ID, LayerTypes.PCC_Prestressed_Concrete.ID, LayerTypes.PCC_Reinforced_Concrete.ID, LayerTypes.PCC_Roller_Compacted.ID, LayerTypes.Portland_Cement_Concrete.ID
                    If ID = 0 OrElse ID = 1 OrElse (ID >= 3 AndAlso ID <= 10) Then GetAddThisItem = False
                Case LayerTypes.Asphalt_Concrete.ID
                    Select Case ID
                        Case 1, 3, 4, 5, 8, 10 : GetAddThisItem = False
                    End Select '(ID)
            End Select
        End If 'item.IsOverlay
        Return GetAddThisItem
    End Function 'GetAddThisItemEvaluation(ByVal CurrentSurfaceLayer as ILayer, ByVal item as LayerType, ByVal ID as PavementStructureType.IDs, ByVal HasDrainage as Boolean, ByVal ExistingLayerTypes as System.Collections.Generic.HashSet(Of TypeIDs)) as Boolean
    ''' <summary>
    ''' True only for rules built with a design layerset.
    ''' </summary>
    Friend ReadOnly Property IsDesign() As Boolean
        Get
            Return mDesignlayerset IsNot Nothing
        End Get
    End Property 'ReadOnly Property IsDesign() as Boolean

    ''' <summary>
    ''' Links layers in OrderedLayers order. The first has no PreviousLayer and the last has no
    ''' NextLayer. An empty layerset gives an empty list.
    ''' </summary>
    Private Function DoublyLinkedListOfLayers(ByVal Layerset As ILayerSet) As System.Collections.Generic.List(Of LinkedLayer)
        Dim ListOfLayers As New List(Of LinkedLayer)
        Dim lastll As LinkedLayer = Nothing
        For Each lyr As ILayer In Layerset.OrderedLayers
            Dim ll As New LinkedLayer(lyr)
            ll.PreviousLayer = lastll
            ListOfLayers.Add(ll)
            If lastll IsNot Nothing Then lastll.NextLayer = ll
            lastll = ll
        Next 'lyr
        Return ListOfLayers
    End Function 'DoublyLinkedListOfLayers(byval Layerset as ILayerSet) as System.Collections.Generic.List(Of LinkedLayer)

    ''' <summary>
    ''' The flags are snapshots. Call this again after any layer is added, removed, moved or
    ''' retyped, because the neighbours change. When changes are prevented, all four flags are
    ''' False.
    ''' </summary>
    Friend Sub LimitUserActions()
        Dim ListOfLayers As System.Collections.Generic.List(Of LinkedLayer) = DoublyLinkedListOfLayers(mLayerset)
        For Each ll As LinkedLayer In ListOfLayers
            Dim lyr As ILayer = ll.Layer
            lyr.SYS_AllowMoveDown = MoveDownRule.AllowOperation(ll)
            lyr.SYS_AllowMoveUp = MoveUpRule.AllowOperation(ll)
            lyr.SYS_AllowDelete = DeleteRule.AllowOperation(ll)
            lyr.SYS_AllowTypeChange = TypeChangeRule.AllowOperation(ll)
        Next 'll
    End Sub 'LimitUserActions()

    ''' <summary>
    ''' SetNotAllowed is applied to every layer in order.
    ''' </summary>
    Private Sub EnforceReadonly()
        For Each LIFTH As ILayer In mLayerset.OrderedLayers
            LIFTH.SetNotAllowed()
        Next 'LIFTH
    End Sub 'EnforceReadonly() 'PREVENTS FROM EVER RETURNING TRUE IN FUTURE

    ''' <summary>
    ''' BASE CLASS THAT ALLOWS EVERYTHING; MEANT TO BE INHERITED
    ''' </summary>
    Private Class AllowLayerOperation
        Protected mLayersetrules As LayersetRules
        Public Sub New(LayersetRules As LayersetRules)
            mLayersetrules = LayersetRules
        End Sub 'New(LayersetRules as LayersetRules)

        Protected Function LayerTypeAbove(ll As LinkedLayer) As LayerType
            ' Nothing for the top layer, which the category rules receive as no layer above.
            Return If(ll.PreviousLayer Is Nothing, Nothing, ll.PreviousLayer.Layer.LayerType)
        End Function 'LayerTypeAbove(ll as LinkedLayer) as LayerType
        Protected Function LayerTypeBelow(ll As LinkedLayer) As LayerType
            ' Nothing for the bottom layer.
            Return If(ll.NextLayer Is Nothing, Nothing, ll.NextLayer.Layer.LayerType)
        End Function 'LayerTypeBelow(ll as LinkedLayer) as LayerType

        Friend Function AllowOperation(ByVal LinkedLayer As LinkedLayer) As Boolean
            ' PreventChanges is checked first, so the subclass rules are never consulted while
            ' changes are prevented.
            Return If(mLayersetrules.mPreventChanges, False, OnAllowOperation(LinkedLayer))
        End Function 'AllowOperation(ByVal LinkedLayer as LinkedLayer) as Boolean 'E.G. 'AllowTypeChange'

        Protected Overridable Function OnAllowOperation(ByVal LinkedLayer As LinkedLayer) As Boolean
            Return True
        End Function 'OnAllowOperation(ByVal LinkedLayer as LinkedLayer) as Boolean
    End Class 'AllowLayerOperation

    Private Class AllowLayerTypeChangeRule : Inherits AllowLayerOperation
        Public Sub New(LayersetRules As LayersetRules)
            MyBase.New(LayersetRules)
        End Sub 'New(LayersetRules as LayersetRules)
        Protected Overrides Function OnAllowOperation(ByVal LinkedLayer As LinkedLayer) As Boolean
            ' A missing wrapper, layer or type blocks the type change.
            If LinkedLayer Is Nothing _
                OrElse LinkedLayer.Layer Is Nothing _
                OrElse LinkedLayer.Layer.LayerType Is Nothing Then Return False
            With LinkedLayer.Layer
                Return .LayerType.Category.AllowLayerTypeChange(.LayerType, mLayersetrules.mLayerset, mLayersetrules.IsDesign, mLayersetrules.mLayerset.PavementStructureType)
            End With
        End Function 'OnAllowOperation(ByVal LinkedLayer as LinkedLayer) as Boolean
    End Class 'AllowLayerTypeChangeRule

    Private Class AllowMoveUpRule : Inherits AllowLayerOperation
        Public Sub New(LayersetRules As LayersetRules)
            MyBase.New(LayersetRules)
        End Sub 'New(LayersetRules as LayersetRules)
        Protected Overrides Function OnAllowOperation(ByVal LinkedLayer As LinkedLayer) As Boolean
            ' A missing wrapper, layer or type blocks the move up.
            If LinkedLayer Is Nothing _
               OrElse LinkedLayer.Layer Is Nothing _
               OrElse LinkedLayer.Layer.LayerType Is Nothing Then Return False
            With LinkedLayer.Layer
                Return .LayerType.Category.AllowLayerMoveUp(
                    LayerTypeAbove(LinkedLayer),
                    .LayerType,
                    LayerTypeBelow(LinkedLayer),
                    mLayersetrules.mLayerset,
                    mLayersetrules.IsDesign,
                    mLayersetrules.mLayerset.PavementStructureType
                    )
            End With
        End Function 'OnAllowOperation(ByVal LinkedLayer as LinkedLayer) as Boolean
    End Class 'AllowMoveUpRule

    Private Class AllowMoveDownRule : Inherits AllowLayerOperation
        Public Sub New(LayersetRules As LayersetRules)
            MyBase.New(LayersetRules)
        End Sub 'New(LayersetRules as LayersetRules)
        Protected Overrides Function OnAllowOperation(ByVal LinkedLayer As LinkedLayer) As Boolean
            With LinkedLayer.Layer
                ' A layer with no type cannot move down.
                If .LayerType Is Nothing Then Return False
                Return .LayerType.Category.AllowLayerMoveDown(
                    LayerTypeAbove(LinkedLayer),
                    .LayerType,
                    LayerTypeBelow(LinkedLayer),
                    mLayersetrules.mLayerset,
                    mLayersetrules.IsDesign,
                    mLayersetrules.mLayerset.PavementStructureType
                    )
            End With
        End Function 'OnAllowOperation(ByVal LinkedLayer as LinkedLayer) as Boolean
    End Class 'AllowMoveDownRule

    Private Class AllowDeleteRule : Inherits AllowLayerOperation
        Public Sub New(LayersetRules As LayersetRules)
            MyBase.New(LayersetRules)
        End Sub 'New(LayersetRules as LayersetRules)
        ''' <summary>
        ''' The surface thickness total is recomputed over the whole layerset for every layer
        ''' checked.
        ''' </summary>
        Protected Overrides Function OnAllowOperation(ByVal LinkedLayer As LinkedLayer) As Boolean
            'PREVENT ACTIVE USED LAYERS IN DESIGN?
            With LinkedLayer.Layer
                If LinkedLayer.Layer.LayerType Is Nothing Then Return True
                'COMMENT: AN UNKNOWN LAYER TYPE MAY BE DELETED
                Return .LayerType.Category.AllowLayerDelete(
                    LayerTypeAbove(LinkedLayer),
                    .LayerType,
                    LayerTypeBelow(LinkedLayer),
                    mLayersetrules.mLayerset,
                    mLayersetrules.IsDesign,
                    mLayersetrules.mLayerset.PavementStructureType,
                    mLayersetrules.LayerSetSurfaceThickness
                    )
            End With
        End Function 'OnAllowOperation(ByVal LinkedLayer as LinkedLayer) as Boolean
    End Class 'AllowDeleteRule

    ''' <summary>
    ''' Wraps a layer with links to its neighbours. The links are set only by
    ''' DoublyLinkedListOfLayers.
    ''' </summary>
    Private Class LinkedLayer
        Private _Layer As ILayer
        Public Sub New(ByVal innerlayer As ILayer)
            _Layer = innerlayer
        End Sub 'New(ByVal innerlayer as ILayer)
        Public ReadOnly Property Layer As ILayer
            Get
                Return _Layer
            End Get
        End Property 'ReadOnly Property Layer as ILayer
        Public Property PreviousLayer As LinkedLayer = Nothing
        Public Property NextLayer As LinkedLayer = Nothing
    End Class 'LinkedLayer

End Class 'LayersetRules
