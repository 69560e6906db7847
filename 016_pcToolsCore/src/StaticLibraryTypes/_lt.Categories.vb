' Defines the pavement layer categories (overlay, surface, base, drainage, separation, subbase and
' their combined forms, subgrade, bedrock, unknown) and the rules each applies when a layer in a
' layer set is deleted, moved, changed to another type or inserted. The outer class keeps one
' shared dictionary of category instances keyed by UniqueID, built on first access, and converts
' between integer category IDs, UID strings and those instances. Each nested class passes its UID,
' description and ID to the LayerTypeCategory constructor and overrides that base class's hook
' methods. The hooks answer from the design flag, the pavement structure type and what the layer
' set reports: rigid, unsurfaced or mat, bedrock support, and layers per category. Several hooks
' read other categories' layers, so a rule in one category often pairs with a rule in another.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class LayerTypeCategories

    ''' <summary>
    ''' Filled by the LayerTypeCategoryByUID getter in the order the categories are created, then
    ''' indexed into mCategoryByUID; the members shown afterwards read the dictionary, not this
    ''' list.
    ''' </summary>
    Private Shared mCategories As IList(Of ILayerTypeCategory)

    ''' <summary>
    ''' Maps a category ID to its UID string through the CategoryIDs values. Any ID outside the enum
    ''' falls to the Else branch and comes back as its decimal text, so 42 yields "42" rather than
    ''' an error.
    ''' </summary>
    Public Shared Function Id2DBUID(id As Integer) As String
        Select Case id
            Case CategoryIDs.Base : Return UIDs.BASE
            Case CategoryIDs.Drainage : Return UIDs.DRAINAGE
            Case CategoryIDs.Overlay : Return UIDs.OVERLAY
            Case CategoryIDs.Separation : Return UIDs.SEPARATION
            Case CategoryIDs.SubBase : Return UIDs.SUBBASE
            Case CategoryIDs.Subgrade : Return UIDs.SUBGRADE
            Case CategoryIDs.Surface : Return UIDs.SURFACE
            Case CategoryIDs.Bedrock : Return UIDs.BEDROCK
            Case CategoryIDs.SubbbaseDrainage : Return UIDs.SUBBASEDRAINAGE
            Case CategoryIDs.SubbaseSeparation : Return UIDs.SUBBASESEPARATION
            ' UNKNOWN has its own UID, so it takes this case rather than falling through to the
            ' decimal text.
            Case CategoryIDs.UNKNOWN : Return UIDs.UNKNOWN
            Case Else : Return id.ToString
        End Select
    End Function

    ''' <summary>
    ''' Upper-cases the input and each UID before comparing, so "uid_base_category" still maps to
    ''' Base. A string that matches no UID, including the decimal text Id2DBUID returns for an
    ''' unlisted ID, gives UNKNOWN. A round trip of 42 therefore ends as UNKNOWN, not 42.
    ''' </summary>
    Friend Shared Function DBUID2Id(uid As String) As CategoryIDs
        Select Case UCase(uid)
            Case UIDs.BASE.ToUpper : Return CategoryIDs.Base
            Case UIDs.DRAINAGE.ToUpper : Return CategoryIDs.Drainage
            Case UIDs.OVERLAY.ToUpper : Return CategoryIDs.Overlay
            Case UIDs.SEPARATION.ToUpper : Return CategoryIDs.Separation
            Case UIDs.SUBBASE.ToUpper : Return CategoryIDs.SubBase
            Case UIDs.SUBGRADE.ToUpper : Return CategoryIDs.Subgrade
            Case UIDs.SURFACE.ToUpper : Return CategoryIDs.Surface
            Case UIDs.SUBBASEDRAINAGE.ToUpper : Return CategoryIDs.SubbbaseDrainage
            Case UIDs.SUBBASESEPARATION.ToUpper : Return CategoryIDs.SubbaseSeparation
            Case UIDs.BEDROCK.ToUpper : Return CategoryIDs.Bedrock
            Case UIDs.UNKNOWN.ToUpper : Return CategoryIDs.UNKNOWN
            ' An explicit UNKNOWN UID and any unmatched string both end with the same result.
            Case Else : Return CategoryIDs.UNKNOWN
        End Select
    End Function

    ''' <summary>
    ''' Lazily builds the shared category set on first read and returns the same dictionary on every
    ''' later read. Nothing shown clears it, so the eleven instances created here are the ones every
    ''' caller sees afterwards.
    ''' </summary>
    Friend Shared ReadOnly Property LayerTypeCategoryByUID As IDictionary(Of String, ILayerTypeCategory)
        Get
            ' The dictionary being Nothing is the only test for first use; mCategories is created
            ' only inside this branch.
            If (mCategoryByUID Is Nothing) Then
                mCategoryByUID = New Dictionary(Of String, ILayerTypeCategory)
                mCategories = New List(Of ILayerTypeCategory)
                With mCategories
                    ' Each category is created once here, through its Friend constructor.
                    .Add(New CategoryBase)
                    .Add(New CategoryDrainage)
                    .Add(New CategoryOverlay)
                    .Add(New CategorySeparation)
                    .Add(New CategorySubbase)
                    .Add(New CategorySubgrade)
                    .Add(New CategorySurface)
                    .Add(New CategorySubbaseDrainage)
                    .Add(New CategorySubbaseSeparation)
                    .Add(New CategoryBedrock)
                    .Add(New CategoryUnknown)
                End With
                ' Assigning through the indexer rather than calling Add means two categories
                ' sharing a UniqueID would not throw; the one added later would replace the
                ' earlier one.
                For Each cat As ILayerTypeCategory In mCategories
                    mCategoryByUID(cat.UniqueID) = cat
                Next
            End If
            ' Every call returns the same shared instance, so a caller that changes the dictionary
            ' changes what Categories and Item see as well.
            Return mCategoryByUID
        End Get
    End Property
    ''' <summary>
    ''' Both read the LayerTypeCategoryByUID map, so the categories are built on the first call
    ''' whether or not that property has been read before.
    ''' </summary>
    Public Shared Function Categories() As IList(Of ILayerTypeCategory)
        ' ToList copies the dictionary values into a new list on each call, so adding to or
        ' removing from the result leaves the shared map unchanged.
        Return LayerTypeCategoryByUID.Values.ToList
    End Function

    ''' <summary>
    ''' Scans the values and compares UniqueID with the = operator, without the upper-casing
    ''' DBUID2Id applies. An unmatched UID returns Nothing rather than the Unknown category.
    ''' </summary>
    Public Shared Function Item(ByVal UID As String) As ILayerTypeCategory
        For Each category As ILayerTypeCategory In LayerTypeCategoryByUID.Values
            If (category.UniqueID = UID) Then Return category
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Integer IDs that each nested class stores in its shared ID field and passes to the base
    ''' constructor. Id2DBUID and DBUID2Id translate them to and from the UIDs constants.
    ''' </summary>
    Friend Enum CategoryIDs
        Overlay = 0
        Surface = 1
        Base = 2
        Separation = 3
        SubBase = 4
        Subgrade = 5
        Drainage = 6
        SubbbaseDrainage = 7
        SubbaseSeparation = 8
        Bedrock = 28
        UNKNOWN = 99
    End Enum

    ''' <summary>
    ''' Starts as Nothing; the LayerTypeCategoryByUID getter checks for that to decide whether to
    ''' build the categories.
    ''' </summary>
    Private Shared mCategoryByUID As IDictionary(Of String, ILayerTypeCategory) = Nothing

#Region " Categories "

#Region " Names "
    ''' <summary>
    ''' Display names passed as the second constructor argument of each category.
    ''' </summary>
    Friend Class Descriptions
        Public Const OVERLAY As String = "Overlay"
        Public Const SURFACE As String = "Surface"
        Public Const BASE As String = "Base"
        Public Const SEPARATION As String = "Separation"
        Public Const SUBBASE As String = "Subbase"
        Public Const SUBGRADE As String = "Subgrade"
        Public Const DRAINAGE As String = "Drainage"
        Public Const SUBBASEDRAINAGE As String = "Subbase Drainage"
        Public Const SUBBASESEPARATION As String = "Subbase Separation"
        Public Const BEDROCK As String = "Bedrock"
        Public Const UNKNOWN As String = "Unknown"
    End Class

    ''' <summary>
    ''' UID strings that key the category dictionary. The drainage and separation classes also
    ''' compare Category.UniqueID against these to find layers of a related category in the layer
    ''' set.
    ''' </summary>
    Friend Class UIDs
        Public Const OVERLAY As String = "UID_Overlay_Category"
        Public Const SURFACE As String = "UID_Surface_Category"
        Public Const BASE As String = "UID_Base_Category"
        Public Const SEPARATION As String = "UID_Separation_Category"
        Public Const SUBBASE As String = "UID_Subbase_Category"
        Public Const SUBGRADE As String = "UID_Subgrade_Category"
        Public Const DRAINAGE As String = "UID_Drainage_Category"
        Public Const SUBBASEDRAINAGE As String = "UID_Subbase_Drainage_Category"
        Public Const SUBBASESEPARATION As String = "UID_Subbase_Separation_Category"
        Public Const BEDROCK As String = "UID_Bedrock_Category"
        Public Const UNKNOWN As String = "UID_Unknown_Category"
    End Class
#End Region

    ''' <summary>
    ''' Overlay category. Its move hooks refuse in every mode, it offers its PCC overlay types only
    ''' in rigid layer sets, and in design mode it limits deletion and type changes by the pavement
    ''' structure type.
    ''' </summary>
    Public Class CategoryOverlay

        Inherits LayerTypeCategory

        ''' <summary>
        ''' Shared copy of the enum value, read by the constructor and usable without an instance.
        ''' </summary>
        Public Shared ReadOnly ID As Integer = CategoryIDs.Overlay

        Friend Sub New()
            ' Passes the Overlay UID, description and ID, plus fixed numbers and flags, to
            ' LayerTypeCategory. The fourth argument here, 100, is the lowest of the series 100 to
            ' 800 used by the other categories; Unknown uses 10000.
            MyBase.New(UIDs.OVERLAY, Descriptions.OVERLAY, ID, 100, 0, 1, False, False, True)
        End Sub

        ''' <summary>
        ''' In design mode only the three PCC overlay types PCCFBOV, PCCPBOV and PCCUBOV may be
        ''' changed. Outside design the base rule decides for rigid layer sets, and non-rigid sets
        ''' allow no overlay type change at all.
        ''' </summary>
        Protected Overrides Function OnAllowLayerTypeChange(layerTypeToChange As LayerType, layerTypesInCategory As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If isDesign Then
                Return (layerTypeToChange.TypeID = LayerTypes.TypeIDs.PCCFBOV Or layerTypeToChange.TypeID = LayerTypes.TypeIDs.PCCPBOV Or layerTypeToChange.TypeID = LayerTypes.TypeIDs.PCCUBOV)
            ElseIf layerSet.LayersetIsRigid Then
                Return MyBase.OnAllowLayerTypeChange(layerTypeToChange, layerTypesInCategory, layerSet, isDesign, PavementOrDesignType)
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Design mode blocks overlay deletion for the four overlay-over structure types. Outside
        ''' design the check only matters when this is the last overlay layer: a PCC overlay in a
        ''' rigid set needs a PCC surface or a PCCBS base to remain, and an AC overlay in a
        ''' non-rigid set needs an AC surface.
        ''' </summary>
        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, layerCountInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            If isDesign Then
                If (PavementOrDesignType = PavementStructureType.IDs.ACOverlayOverAC Or
                        PavementOrDesignType = PavementStructureType.IDs.ACOverlayOverPCC Or
                        PavementOrDesignType = PavementStructureType.IDs.PCCOverlayOverAC Or
                        PavementOrDesignType = PavementStructureType.IDs.PCCOverlayOverPCC) Then Return False
                ' Every design structure type not listed above allows overlay deletion.
                Return True
            Else
                If (layerCountInCategory = 1) Then
                    If (layerSet.LayersetIsRigid AndAlso LayerTypes.IsPCC(layerToDelete.TypeID)) Then
                        ' Counts the PCC still present below. For example, no PCC surface but one
                        ' PCCBS base layer gives 0 + 1 = 1 > 0, so deletion is allowed, while 0 +
                        ' 0 blocks it. CategoryBase.OnAllowLayerDelete makes the matching check
                        ' before a PCCBS can go.
                        Dim numSurfacePCC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Surface) Where LayerTypes.IsPCC(lt.TypeID)).Count
                        Dim numBasePCC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Base) Where lt.TypeID = LayerTypes.TypeIDs.PCCBS).Count
                        Return ((numSurfacePCC + numBasePCC) > 0)
                    ElseIf (layerSet.LayersetIsRigid = False And LayerTypes.IsAC(layerToDelete.TypeID)) Then
                        Dim numSurfaceAC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Surface) Where LayerTypes.IsAC(lt.TypeID)).Count
                        Return (numSurfaceAC > 0)
                    End If
                    ' A single overlay layer that matches neither case, such as an AC overlay in a
                    ' rigid set, may be deleted.
                    Return True
                Else
                    ' With two or more overlay layers, deleting one leaves another, so no surface
                    ' check is made.
                    Return True
                End If
            End If
        End Function

        ''' <summary>
        ''' Overlay move hooks return False regardless of mode or structure.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return False
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Adds nothing in design mode or for an unsurfaced or mat layer set. A rigid set gets
        ''' every overlay type the helper returns, and a non-rigid set gets them minus the three PCC
        ''' overlay types. The output list itself, not currentLayerTypes, is passed as the first
        ''' argument of MyLayerTypesNotInList.
        ''' </summary>
        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), LayerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            If (isDesign Or LayerSet.LayersetIsUnsurOrfMat) Then Return
            If LayerSet.LayersetIsRigid Then
                For Each lt As LayerType In MyLayerTypesNotInList(layerTypesThatCanBeInserted, Nothing)
                    layerTypesThatCanBeInserted.Add(lt)
                Next
            Else
                For Each lt As LayerType In MyLayerTypesNotInList(layerTypesThatCanBeInserted, Nothing)
                    If (lt.TypeID <> LayerTypes.TypeIDs.PCCFBOV And
                       lt.TypeID <> LayerTypes.TypeIDs.PCCPBOV And
                       lt.TypeID <> LayerTypes.TypeIDs.PCCUBOV) Then
                        layerTypesThatCanBeInserted.Add(lt)
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' In design mode, AC overlay structures refuse the three PCC overlay candidates and PCC
        ''' overlay structures refuse ACOV. Outside design, an unsurfaced or mat set gets no
        ''' candidates and a rigid set defers to the base rule. A non-rigid set accepts only ACOV,
        ''' and that still has to pass the base rule.
        ''' </summary>
        Protected Overrides Function OnAddLayerTypeToChangeFor(layerTypeToChange As LayerType, candidate As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If isDesign Then
                If (PavementOrDesignType = PavementStructureType.IDs.ACOverlayOverAC Or PavementOrDesignType = PavementStructureType.IDs.ACOverlayOverPCC) Then
                    If (candidate.TypeID = LayerTypes.TypeIDs.PCCFBOV Or candidate.TypeID = LayerTypes.TypeIDs.PCCPBOV Or candidate.TypeID = LayerTypes.TypeIDs.PCCUBOV) Then Return False
                ElseIf ((PavementOrDesignType = PavementStructureType.IDs.PCCOverlayOverPCC Or PavementOrDesignType = PavementStructureType.IDs.PCCOverlayOverAC) AndAlso candidate.TypeID = LayerTypes.TypeIDs.ACOV) Then
                    Return False
                End If
                ' Only candidates that survive the structure-type filter reach the base rule; the
                ' layer set kind is not consulted in design mode.
                Return MyBase.OnAddLayerTypeToChangeFor(layerTypeToChange, candidate, layerSet, isDesign, PavementOrDesignType)
            ElseIf (layerSet.LayersetIsUnsurOrfMat) Then
                Return False
            ElseIf (layerSet.LayersetIsRigid) Then
                Return MyBase.OnAddLayerTypeToChangeFor(layerTypeToChange, candidate, layerSet, isDesign, PavementOrDesignType)
            ElseIf (candidate.TypeID <> LayerTypes.TypeIDs.ACOV) Then
                Return False
            Else
                Return MyBase.OnAddLayerTypeToChangeFor(layerTypeToChange, candidate, layerSet, isDesign, PavementOrDesignType)
            End If
        End Function
    End Class

    ''' <summary>
    ''' Surface category. Type changes are limited to swaps within PCC, PCCRC and PCCP, or between
    ''' MAT and UNS in unsurfaced or mat sets. Deletion must keep at least one PCC or AC layer,
    ''' counting surface and overlay layers together.
    ''' </summary>
    Public Class CategorySurface

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.Surface

        Friend Sub New()
            MyBase.New(UIDs.SURFACE, Descriptions.SURFACE, ID, 200, 0, 2, False, False, True)
        End Sub

        ''' <summary>
        ''' Design mode never allows a surface deletion. Outside design the rule depends on the
        ''' layer set kind: unsurfaced or mat sets protect their last UNS or MAT layer, rigid sets
        ''' their last PCC, and other sets their last AC.
        ''' </summary>
        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, layerCountInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean

            If isDesign Then
                Return False
            Else
                If (layerSet.LayersetIsUnsurOrfMat) Then
                    ' Counts UNS and MAT layers in this category. Deleting one of them needs at
                    ' least two: [UNS, MAT] lets UNS go (count 2), but [UNS] alone does not. Any
                    ' other type may be deleted regardless.
                    Dim unsrMatCount As Integer = (From lt In layerSet.LayerTypeList(ID) Where lt.TypeID = LayerTypes.TypeIDs.UNS Or lt.TypeID = LayerTypes.TypeIDs.MAT).Count
                    Return Not (layerToDelete.TypeID = LayerTypes.TypeIDs.UNS Or layerToDelete.TypeID = LayerTypes.TypeIDs.MAT) Or unsrMatCount > 1
                ElseIf layerSet.LayersetIsRigid Then
                    Dim numSurfacePCC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Surface) Where LayerTypes.IsPCC(lt.TypeID)).Count
                    Dim numOverlayPCC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Overlay) Where LayerTypes.IsPCC(lt.TypeID)).Count
                    ' Adding the overlay count means a PCC overlay lets the only PCC surface be
                    ' deleted. Surface 1 plus overlay 1 makes 2, so the layer-count check below
                    ' decides instead.
                    numSurfacePCC += numOverlayPCC
                    If LayerTypes.IsPCC(layerToDelete.TypeID) AndAlso numSurfacePCC = 1 Then
                        Return False
                    Else
                        ' Non-PCC layers, and PCC layers that aren't the last, still need more
                        ' layers in the category than MinimumNumberOfLayersInThisCategory.
                        ' Deleting therefore can't take the category below that minimum.
                        Return layerCountInCategory > MinimumNumberOfLayersInThisCategory
                    End If
                Else
                    Dim numSurfaceAC As Integer = (From lt In layerSet.LayerTypeList(ID) Where LayerTypes.IsAC(lt.TypeID)).Count
                    Dim numOverlayAC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Overlay) Where LayerTypes.IsAC(lt.TypeID)).Count
                    numSurfaceAC += numOverlayAC
                    ' Same check as the rigid branch but for AC. With one AC surface and no AC
                    ' overlay the sum is 1, and deleting that AC layer is refused.
                    If LayerTypes.IsAC(layerToDelete.TypeID) AndAlso numSurfaceAC = 1 Then
                        Return False
                    Else
                        Return layerCountInCategory > MinimumNumberOfLayersInThisCategory
                    End If
                End If
            End If


        End Function

        ''' <summary>
        ''' In design mode only a PCC, PCCRC or PCCP surface may change type, and the base rule is
        ''' not consulted; outside design the base rule decides.
        ''' </summary>
        Protected Overrides Function OnAllowLayerTypeChange(layerTypeToChange As LayerType, layerTypesInCategory As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If isDesign Then Return (layerTypeToChange.TypeID = LayerTypes.TypeIDs.PCC) Or (layerTypeToChange.TypeID = LayerTypes.TypeIDs.PCCRC) Or (layerTypeToChange.TypeID = LayerTypes.TypeIDs.PCCP)
            Return MyBase.OnAllowLayerTypeChange(layerTypeToChange, layerTypesInCategory, layerSet, isDesign, PavementOrDesignType)
        End Function

        ''' <summary>
        ''' Surface move hooks allow moves in both directions outside design and refuse them in
        ''' design mode.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return Not isDesign
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return Not isDesign
        End Function

        ''' <summary>
        ''' True only when both IDs are among PCC, PCCRC and PCCP and the two differ. PCC to PCCP is
        ''' allowed; PCC to PCC and AC to PCC are not.
        ''' </summary>
        Private Function isLegitimatePCCSurfaceTypeChange(ltIDToChange As LayerTypes.TypeIDs, ltIDCandidate As LayerTypes.TypeIDs) As Boolean
            If ((ltIDToChange = LayerTypes.TypeIDs.PCC) And (ltIDCandidate = LayerTypes.TypeIDs.PCCRC Or ltIDCandidate = LayerTypes.TypeIDs.PCCP)) Then
                Return True
            ElseIf ((ltIDToChange = LayerTypes.TypeIDs.PCCRC) And (ltIDCandidate = LayerTypes.TypeIDs.PCC Or ltIDCandidate = LayerTypes.TypeIDs.PCCP)) Then
                Return True
            ElseIf ((ltIDToChange = LayerTypes.TypeIDs.PCCP) And (ltIDCandidate = LayerTypes.TypeIDs.PCC Or ltIDCandidate = LayerTypes.TypeIDs.PCCRC)) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The base rule is not consulted here. Design mode and rigid sets allow only PCC-family
        ''' swaps, unsurfaced or mat sets only MAT to UNS or UNS to MAT, and any other set no
        ''' change.
        ''' </summary>
        Protected Overrides Function OnAddLayerTypeToChangeFor(layerTypeToChange As LayerType, candidateChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If (isDesign) Then
                Return isLegitimatePCCSurfaceTypeChange(layerTypeToChange.TypeID, candidateChange.TypeID)
            Else
                If (layerSet.LayersetIsUnsurOrfMat) Then
                    ' Only a MAT–UNS swap in either direction passes; every other pair, including
                    ' MAT to MAT, is refused.
                    Return (layerTypeToChange.TypeID = LayerTypes.TypeIDs.MAT And candidateChange.TypeID = LayerTypes.TypeIDs.UNS) Or (layerTypeToChange.TypeID = LayerTypes.TypeIDs.UNS And candidateChange.TypeID = LayerTypes.TypeIDs.MAT)
                ElseIf (layerSet.LayersetIsRigid) Then
                    Return isLegitimatePCCSurfaceTypeChange(layerTypeToChange.TypeID, candidateChange.TypeID)
                Else
                    Return False
                End If
            End If
        End Function

        ''' <summary>
        ''' Adds nothing in design mode or for unsurfaced or mat sets. Otherwise it takes each type
        ''' from MyLayerTypesNotInList, checked against currentLayerTypes. A type is offered if it
        ''' is PCC, PCCP or PCCRC in a rigid set, or AC in any other set, and only when the output
        ''' list doesn't already hold it.
        ''' </summary>
        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            If (isDesign) OrElse layerSet.LayersetIsUnsurOrfMat Then
                Return
            Else
                For Each lt As LayerType In MyLayerTypesNotInList(currentLayerTypes, Nothing)
                    Dim cond As Boolean = False
                    If (layerSet.LayersetIsRigid) Then
                        ' Rigid sets are offered the same PCC family that
                        ' isLegitimatePCCSurfaceTypeChange swaps between.
                        cond = (lt.TypeID = LayerTypes.TypeIDs.PCC) Or (lt.TypeID = LayerTypes.TypeIDs.PCCP) Or (lt.TypeID = LayerTypes.TypeIDs.PCCRC)
                    Else
                        cond = (lt.TypeID = LayerTypes.TypeIDs.AC)
                    End If
                    If (cond And (Not layerTypesThatCanBeInserted.Contains(lt))) Then
                        layerTypesThatCanBeInserted.Add(lt)
                    End If
                Next
            End If
        End Sub


    End Class

    ''' <summary>
    ''' Base category. Its move hooks always allow, a PCCBS in a rigid set is protected while no
    ''' overlay or surface PCC exists, and insertions stop once the category reaches its per-mode
    ''' limit.
    ''' </summary>
    Public Class CategoryBase

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.Base

        Friend Sub New()
            MyBase.New(UIDs.BASE, Descriptions.BASE, ID, 300, 0, 1, False, True, True)
        End Sub

        ''' <summary>
        ''' Overrides the outer insertion step rather than the On hook and caps the category before
        ''' the hook runs: design mode stops at one base layer, other modes at two. Below the cap,
        ''' the inherited OnAddMyLayerTypesThatCanBeInserted builds the list from the current base
        ''' layers.
        ''' </summary>
        Protected Overrides Sub AddMyLayerTypesThatCanBeInserted(layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            Dim numberOfLayersInCategory As Integer = layerSet.NumberOfLayersInCategory(CategoryID)
            ' Example: in design mode with one base layer this returns at once. Outside design,
            ' one existing base layer still lets a second be offered, while two stop it.
            If (isDesign And numberOfLayersInCategory >= 1) OrElse (Not isDesign And numberOfLayersInCategory >= 2) Then Return
            OnAddMyLayerTypesThatCanBeInserted(layerSet.LayerTypeList(CategoryID), layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
        End Sub

        ''' <summary>
        ''' In a rigid set a PCCBS may be deleted only while an overlay or surface PCC layer
        ''' remains; other base types, and every base type in non-rigid sets, may be deleted. This
        ''' is the counterpart of the Overlay rule that keeps a lone PCC overlay when no surface PCC
        ''' or PCCBS exists.
        ''' </summary>
        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            If layerSet.LayersetIsRigid Then
                Dim numOverlayPCC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Overlay) Where LayerTypes.IsPCC(lt.TypeID)).Count
                Dim numSurfacePCC As Integer = (From lt In layerSet.LayerTypeList(CategoryIDs.Surface) Where LayerTypes.IsPCC(lt.TypeID)).Count
                ' Example: a rigid set with no overlay or surface PCC and a PCCBS to delete gives
                ' False OrElse False, so the layer is kept. Any non-PCCBS type passes on the
                ' second test.
                Return ((numOverlayPCC + numSurfacePCC) > 0) OrElse (layerToDelete.TypeID <> LayerTypes.TypeIDs.PCCBS)
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Base move hooks return True in both directions and every mode.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

    End Class

    ''' <summary>
    ''' Drainage category. Its delete and move hooks always allow, and insertion is blocked while
    ''' the layer set holds a subbase drainage layer.
    ''' </summary>
    Public Class CategoryDrainage

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.Drainage

        Friend Sub New()
            MyBase.New(UIDs.DRAINAGE, Descriptions.DRAINAGE, ID, 400, 0, 1, False, True, False)
        End Sub

        ''' <summary>
        ''' Drainage delete and move hooks all return True regardless of mode.
        ''' </summary>
        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            'the logic here is pcTools can have a single subbase and a single drainage layer, so if a subbase drainage layer is present there aren't any layers that can be inserted
            Dim cnt As Integer = (From lt In layerSet.LayerTypeList(-1) Where lt.Category.UniqueID = UIDs.SUBBASEDRAINAGE).Count
            ' The base insertion rule runs only when no layer from LayerTypeList(-1) has the
            ' SUBBASEDRAINAGE category UID. CategorySubbaseDrainage applies the same test against
            ' DRAINAGE, so once either kind exists the other category offers nothing.
            If (cnt = 0) Then MyBase.OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
        End Sub

    End Class

    ''' <summary>
    ''' Separation category: deletion and insertion are allowed only outside design, and its move
    ''' hooks always allow.
    ''' </summary>
    Public Class CategorySeparation

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.Separation

        Friend Sub New()
            MyBase.New(UIDs.SEPARATION, Descriptions.SEPARATION, ID, 500, 0, 1, False, True, True)
        End Sub

        ''' <summary>
        ''' Separation layers can be deleted only outside design mode.
        ''' </summary>
        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            Return Not isDesign
        End Function

        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Outside design, the base rule runs only when no layer from LayerTypeList(-1) belongs to
        ''' the SUBBASESEPARATION category; design mode adds nothing.
        ''' </summary>
        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            If (Not isDesign) Then
                Dim cnt As Integer = (From lt In layerSet.LayerTypeList(-1) Where lt.Category.UniqueID = UIDs.SUBBASESEPARATION).Count
                If (cnt = 0) Then MyBase.OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Subbase category. In design mode its layers can be changed or moved only for overlay
    ''' structure types, while its delete hook always allows.
    ''' </summary>
    Public Class CategorySubbase

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.SubBase

        Friend Sub New()
            MyBase.New(UIDs.SUBBASE, Descriptions.SUBBASE, ID, 600, 0, 3, False, True, True)
        End Sub

        ''' <summary>
        ''' True outside design, and in design only when IsOverlayStructure accepts the structure
        ''' type.
        ''' </summary>
        Private Function CheckChange(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return (Not isDesign) Or (isDesign And PavementStructureType.IsOverlayStructure(PavementOrDesignType))
        End Function

        ''' <summary>
        ''' The base rule must accept the candidate first, and CheckChange then applies the
        ''' design-mode overlay restriction, so both must pass.
        ''' </summary>
        Protected Overrides Function OnAddLayerTypeToChangeFor(layerTypeToChange As LayerType, candidateChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If MyBase.OnAddLayerTypeToChangeFor(layerTypeToChange, candidateChange, layerSet, isDesign, PavementOrDesignType) Then
                Return (CheckChange(layerTypeToChange, layerSet, isDesign, PavementOrDesignType))
            Else
                Return False
            End If
        End Function

        Protected Overrides Function OnAllowLayerTypeChange(layerTypeToChange As LayerType, layerTypesInCategory As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            ' Whether a subbase layer may change type at all rests on CheckChange alone, without
            ' the base rule.
            Return CheckChange(layerTypeToChange, layerSet, isDesign, PavementOrDesignType)
        End Function

        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Same condition as CheckChange, so moves in both directions follow the same design-mode
        ''' restriction as type changes.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return (Not isDesign) Or (isDesign And PavementStructureType.IsOverlayStructure(PavementOrDesignType))
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return (Not isDesign) Or (isDesign And PavementStructureType.IsOverlayStructure(PavementOrDesignType))
        End Function

    End Class

    ''' <summary>
    ''' Subbase drainage category. Its delete and move hooks always allow, and insertion stops while
    ''' a drainage layer exists.
    ''' </summary>
    Public Class CategorySubbaseDrainage


        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.SubbbaseDrainage

        Friend Sub New()
            MyBase.New(UIDs.SUBBASEDRAINAGE, Descriptions.SUBBASEDRAINAGE, ID, 620, 0, 1, False, True, False)
        End Sub

        ''' <summary>
        ''' Subbase drainage delete and move hooks all return True regardless of mode.
        ''' </summary>
        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            'the logic here is pcTools can have a single subbase and a single drainage layer, so if a drainage layer is present there aren't any layers that can be inserted
            Dim cnt As Integer = (From lt In layerSet.LayerTypeList(-1) Where lt.Category.UniqueID = UIDs.DRAINAGE).Count
            ' Counterpart of CategoryDrainage: the base rule runs only when no layer from
            ' LayerTypeList(-1) has the DRAINAGE category UID.
            If (cnt = 0) Then MyBase.OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
        End Sub

    End Class

    ''' <summary>
    ''' Subbase separation category: deletion and insertion are allowed only outside design, and its
    ''' move hooks always allow.
    ''' </summary>
    Public Class CategorySubbaseSeparation

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.SubbaseSeparation

        Friend Sub New()
            MyBase.New(UIDs.SUBBASESEPARATION, Descriptions.SUBBASESEPARATION, ID, 640, 0, 1, False, True, True)
        End Sub

        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            Return Not isDesign
        End Function

        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            If (Not isDesign) Then
                Dim cnt As Integer = (From lt In layerSet.LayerTypeList(-1) Where lt.Category.UniqueID = UIDs.SUBBASESEPARATION).Count
                ' Tests the same SUBBASESEPARATION UID that CategorySeparation tests, so while any
                ' subbase separation layer exists neither category offers insertions.
                If (cnt = 0) Then MyBase.OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Subgrade category. SUBG can't change type, be deleted or move up, and no layer moves down
    ''' onto it. In design mode for non-overlay structures, the other subgrade types keep the order
    ''' SSUBG above MSUBG above CSUBG.
    ''' </summary>
    Public Class CategorySubgrade

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.Subgrade

        Friend Sub New()
            ' Unlike every other category here, this passes 1 as the fifth argument and True as
            ' the seventh to LayerTypeCategory.
            MyBase.New(UIDs.SUBGRADE, Descriptions.SUBGRADE, ID, 700, 1, 3, True, True, True)
        End Sub

        ''' <summary>
        ''' Overrides the outer AllowLayerTypeChange itself rather than an On hook. SUBG can never
        ''' change type, and every other subgrade layer may, whatever the mode or structure type.
        ''' </summary>
        Protected Overrides Function AllowLayerTypeChange(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return layerTypeToChange.TypeID <> LayerTypes.TypeIDs.SUBG
        End Function

        Protected Overrides Function OnAllowLayerDelete(layerTypeAbove As LayerType, layerTypeToDelete As LayerType, layerTypeBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            ' SUBG is refused; any other subgrade layer may be deleted.
            Return layerTypeToDelete.TypeID <> LayerTypes.TypeIDs.SUBG
        End Function

        ''' <summary>
        ''' SUBG never moves up. In design mode for non-overlay structures, an MSUBG can't rise
        ''' above an SSUBG and a CSUBG can't rise above an MSUBG or SSUBG. Each condition's last
        ''' operand is joined with And, which does not short-circuit, so layerAbove.TypeID is read
        ''' whenever the layer isn't SUBG. Example: in design mode for a new structure, [SSUBG,
        ''' MSUBG] with MSUBG moving up returns False.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToMoveUp As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If layerToMoveUp.TypeID = LayerTypes.TypeIDs.SUBG Then
                Return False
            ElseIf isDesign AndAlso
                       Not PavementStructureType.IsOverlayStructure(PavementOrDesignType) AndAlso
                       layerToMoveUp.TypeID = LayerTypes.TypeIDs.MSUBG And layerAbove.TypeID = LayerTypes.TypeIDs.SSUBG Then
                Return False
            ElseIf isDesign AndAlso
                       Not PavementStructureType.IsOverlayStructure(PavementOrDesignType) AndAlso
                       layerToMoveUp.TypeID = LayerTypes.TypeIDs.CSUBG And (layerAbove.TypeID = LayerTypes.TypeIDs.MSUBG Or layerAbove.TypeID = LayerTypes.TypeIDs.SSUBG) Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Counterpart of the move-up rule. No layer may move down when SUBG is directly below it.
        ''' In design mode for non-overlay structures, an SSUBG can't sink below an MSUBG, and an
        ''' MSUBG or SSUBG can't sink below a CSUBG.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToMoveDown As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            If layerBelow.TypeID = LayerTypes.TypeIDs.SUBG Then
                Return False
            ElseIf isDesign AndAlso
                      Not PavementStructureType.IsOverlayStructure(PavementOrDesignType) AndAlso
                      layerToMoveDown.TypeID = LayerTypes.TypeIDs.SSUBG And layerBelow.TypeID = LayerTypes.TypeIDs.MSUBG Then
                Return False
            ElseIf isDesign AndAlso
                       Not PavementStructureType.IsOverlayStructure(PavementOrDesignType) AndAlso
                       (layerToMoveDown.TypeID = LayerTypes.TypeIDs.MSUBG Or layerToMoveDown.TypeID = LayerTypes.TypeIDs.SSUBG) _
                        AndAlso layerBelow.TypeID = LayerTypes.TypeIDs.CSUBG Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Natural subgrade types are never offered. In design mode for non-overlay structures, a
        ''' Stabilized_Subgrade already in the category keeps Modified_Subgrade out of the offer, in
        ''' line with the SSUBG-above-MSUBG order. Every other type from the helper is offered.
        ''' </summary>
        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))

            Dim cannotAddMSG As Boolean = False

            If (isDesign AndAlso
                    Not PavementStructureType.IsOverlayStructure(PavementOrDesignType) AndAlso
                    currentLayerTypes.Contains(LayerTypes.LayerTypeByUID(LayerTypes.Id2DBUID(LayerTypes.Stabilized_Subgrade.ID)))) Then
                cannotAddMSG = True
            End If

            For Each lt As LayerType In MyLayerTypesNotInList(layerTypesThatCanBeInserted, currentLayerTypes)
                ' Empty branch: natural subgrade types are skipped.
                If lt.IsNaturalSubgrade Then
                ElseIf cannotAddMSG Then
                    If lt.TypeID <> LayerTypes.Modified_Subgrade.ID Then
                        layerTypesThatCanBeInserted.Add(lt)
                    End If
                Else
                    layerTypesThatCanBeInserted.Add(lt)
                End If
            Next

        End Sub

        ''' <summary>
        ''' SUBG gets no change targets. Outside design, or in design for overlay structures, the
        ''' base class builds the list. For other design structures the code below offers only
        ''' MSUBG, SSUBG or CSUBG, depending on where the changed layer sits relative to existing
        ''' ones.
        ''' </summary>
        Protected Overrides Sub AddMyLayerTypesThatCanBeChangedFor(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeSelected As IList(Of LayerType))
            ' Returning without adding leaves layerTypesThatCanBeSelected as the caller passed it.
            If layerTypeToChange.TypeID = LayerTypes.TypeIDs.SUBG Then
                Return
            ElseIf Not isDesign Then
                Call MyBase.AddMyLayerTypesThatCanBeChangedFor(layerTypeToChange, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeSelected)
                Return
            ElseIf isDesign AndAlso PavementStructureType.IsOverlayStructure(PavementOrDesignType) Then
                Call MyBase.AddMyLayerTypesThatCanBeChangedFor(layerTypeToChange, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeSelected)
                Return
            End If
            'There are restrictions: 1) you can't add an MSUBG above an SSUBG; and 2) you can't add an SSUBG or MSUBG below a CSUBG
            'so if we are in design mode, we have to look for where the layer exists and make sure we don't add a type that doesn't belong
            'first we determine if there are any restricted subgrade types (that is, don't have an SSUBG, MSUBG, CSUBG)
            Dim layerList As IList(Of LayerType) = layerSet.LayerTypeList(CategoryIDs.Subgrade)
            ' With no SSUBG, no index is below Integer.MinValue, and with no MSUBG, none exceeds
            ' Integer.MaxValue, so the position tests below are False for an absent type.
            Dim idxSSUBG As Integer = Integer.MinValue
            Dim idxMSUBG As Integer = Integer.MaxValue
            Dim idxCSUBG As Integer = Integer.MaxValue
            ' Index of the last layer in the list whose TypeID matches the layer being changed, or
            ' -1 if none matches.
            Dim ssubgFound As Integer = -1
            ' A True flag withholds a type from the offer. The flags are crossed: the SSUBG flag
            ' gates Modified_Subgrade and the MSUBG flag gates Stabilized_Subgrade, as the three
            ' Add lines at the end show.
            Dim ideallyWeWouldAddSSUBG As Boolean = False
            Dim ideallyWeWouldAddMSUBG As Boolean = False
            Dim ideallyWeWouldAddCSUBG As Boolean = False
            Dim cnt As Integer = 0
            For Each lt As LayerType In layerList
                Select Case lt.TypeID
                    ' Each subgrade type already present is withheld. An SSUBG sets the flag that
                    ' blocks Stabilized_Subgrade, an MSUBG the one that blocks Modified_Subgrade,
                    ' and a CSUBG blocks Compacted_Subgrade.
                    Case LayerTypes.Stabilized_Subgrade.ID : idxSSUBG = cnt : ideallyWeWouldAddMSUBG = True
                    Case LayerTypes.Modified_Subgrade.ID : idxMSUBG = cnt : ideallyWeWouldAddSSUBG = True
                    Case LayerTypes.Compacted_Subgrade.ID : ideallyWeWouldAddCSUBG = True
                    Case LayerTypes.Natural_Subgrade.ID
                    Case Else
                End Select
                ' Overwritten on each match, so with two layers of the changed type the later
                ' index wins.
                If lt.TypeID = layerTypeToChange.TypeID Then ssubgFound = cnt
                cnt += 1
            Next
            'ssubgFound is what we look for to create the list of possible members

            If ssubgFound < idxSSUBG Then ideallyWeWouldAddSSUBG = True
            ' Together with the test just above: a changed layer earlier than an SSUBG can't
            ' become MSUBG, and one later than an MSUBG can't become SSUBG.
            If ssubgFound > idxCSUBG Or ssubgFound > idxMSUBG Then ideallyWeWouldAddMSUBG = True
            ' A changed layer earlier than an SSUBG or an MSUBG keeps CSUBG out. With no MSUBG in
            ' the list, idxMSUBG keeps its Integer.MaxValue sentinel, which is not compared here.
            If ssubgFound < idxSSUBG Or (idxMSUBG <> Integer.MaxValue And ssubgFound < idxMSUBG) Then ideallyWeWouldAddCSUBG = True
            ' Example: in [SSUBG, CSUBG, SUBG], changing the CSUBG at index 1 gives idxSSUBG 0.
            ' SSUBG and CSUBG are withheld because they are present, and 1 < 0 is False, so
            ' Modified_Subgrade is the only type offered, giving SSUBG, MSUBG, SUBG.
            If Not ideallyWeWouldAddSSUBG Then layerTypesThatCanBeSelected.Add(LayerTypes.Item(LayerTypes.Id2DBUID(LayerTypes.Modified_Subgrade.ID)))
            If Not ideallyWeWouldAddMSUBG Then layerTypesThatCanBeSelected.Add(LayerTypes.Item(LayerTypes.Id2DBUID(LayerTypes.Stabilized_Subgrade.ID)))
            If Not ideallyWeWouldAddCSUBG Then layerTypesThatCanBeSelected.Add(LayerTypes.Item(LayerTypes.Id2DBUID(LayerTypes.Compacted_Subgrade.ID)))

        End Sub

    End Class

    ''' <summary>
    ''' Bedrock category. Its move hooks always refuse, and deletion outside design, like insertion
    ''' in any mode, depends on whether the layer set supports a bedrock layer.
    ''' </summary>
    Public Class CategoryBedrock

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.Bedrock

        Friend Sub New()
            MyBase.New(UIDs.BEDROCK, Descriptions.BEDROCK, ID, 800, 0, 1, False, False, False)
        End Sub

        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            ' OrElse skips the layer set query in design mode, where deletion is allowed outright.
            Return (isDesign OrElse layerSet.LayersetSupportsBedrockLayer)
        End Function

        ''' <summary>
        ''' Bedrock move hooks return False in both directions regardless of mode.
        ''' </summary>
        Protected Overrides Function OnAllowLayerMoveUp(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return False
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return False
        End Function

        Protected Overrides Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
            ' The base insertion rule runs, in either mode, only when the layer set supports
            ' bedrock; otherwise nothing is added.
            If (layerSet.LayersetSupportsBedrockLayer) Then
                Call MyBase.OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes, layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Unknown category. Its delete hook always allows and its move hooks always refuse; insertion
    ''' is left to the base class.
    ''' </summary>
    Public Class CategoryUnknown

        Inherits LayerTypeCategory

        Public Shared ReadOnly ID As Integer = CategoryIDs.UNKNOWN

        Friend Sub New()
            ' The last category the getter creates, with 10000 as its fourth argument and 0 for
            ' the two numbers after it.
            MyBase.New(UIDs.UNKNOWN, Descriptions.UNKNOWN, ID, 10000, 0, 0, False, False, False)
        End Sub

        Protected Overrides Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean
            Return True
        End Function

        Protected Overrides Function OnAllowLayerMoveUp(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return False
        End Function

        Protected Overrides Function OnAllowLayerMoveDown(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
            Return False
        End Function

    End Class

#End Region

End Class
End Namespace
