Namespace pcToolsCore.StaticLibraryTypes
   ''' <summary>
   ''' Base rules for a layer category. The interface methods apply the shared checks (maximum
   ''' count, design minimum, same-category neighbour), then defer to the On... hooks that derived
   ''' categories supply.
   ''' </summary>
   Public MustInherit Class LayerTypeCategory
      Inherits DefCommon
      Implements ILayerTypeCategory
#Region "Private Fields"

      Private mCategoryNumber As UInt16
      Private mMinimumNumberOfLayersInThisCategory As UInt16
      Private mMaximumNumberOfLayersInThisCategory As UInt16
      Private mIsSubgrade As Boolean
      Private mHasFrostCode As Boolean
      Private mAllowLayerTypeChange As Boolean
#End Region
#Region "Contructors / Destructors"

      Friend Sub New(UID As String,
                     Description As String,
                     enumeration As Integer,
                     categoryNumber As UInt16,
                     minimumNumberOfLayersInThisCategory As UInt16,
                     maximumNubmerOfLayersInThisCategory As UInt16,
                     isSubgrade As Boolean,
                     hasFrostCode As Boolean,
                     allowLayerTypeChange As Boolean)
         MyBase.New(UID, Description, enumeration)
         mCategoryNumber = categoryNumber 'order by number
         mMinimumNumberOfLayersInThisCategory = minimumNumberOfLayersInThisCategory
         mMaximumNumberOfLayersInThisCategory = maximumNubmerOfLayersInThisCategory
         mIsSubgrade = isSubgrade
         mHasFrostCode = hasFrostCode
         mAllowLayerTypeChange = allowLayerTypeChange
      End Sub

#End Region
#Region "Protected Properties"

      Protected ReadOnly Property CategoryNumber() As UInt16 Implements ILayerTypeCategory.CategoryNumber
         Get
            Return mCategoryNumber
         End Get
      End Property

      Protected ReadOnly Property MinimumNumberOfLayersInThisCategory As UInt16
         Get
            Return mMinimumNumberOfLayersInThisCategory
         End Get
      End Property

      ''' <summary>
      ''' Public, unlike the other limits. A maximum of 0 means no layer of this category can ever
      ''' be inserted.
      ''' </summary>
      Public ReadOnly Property MaximumNumberOfLayersInThisCategory As UInt16
         Get
            Return mMaximumNumberOfLayersInThisCategory
         End Get
      End Property

      ''' <summary>
      ''' Recomputed from UniqueID on every access. It is the key used for all layerSet queries in
      ''' this class.
      ''' </summary>
      Protected ReadOnly Property CategoryID() As Integer Implements ILayerTypeCategory.CategoryID
         Get
            Return CInt(LayerTypeCategories.DBUID2Id(UniqueID))
         End Get
      End Property

      Protected ReadOnly Property IsSubgrade() As Boolean Implements ILayerTypeCategory.IsSubgrade
         Get
            Return mIsSubgrade
         End Get
      End Property
      Protected ReadOnly Property HasFrostCode() As Boolean Implements ILayerTypeCategory.HasFrostCode
         Get
            Return mHasFrostCode
         End Get
      End Property

#End Region
#Region "Protected Methods"

      ''' <summary>
      ''' Candidates are this category's layer types that are neither already used in the layer set
      ''' nor already in the target list. Each must also pass OnAddLayerTypeToChangeFor. The target
      ''' list may already hold entries from other categories, and those are kept.
      ''' </summary>
      Protected Overridable Sub AddMyLayerTypesThatCanBeChangedFor(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeSelected As IList(Of LayerType)) Implements ILayerTypeCategory.AddMyLayerTypesThatCanBeChangedFor

         Dim curList As IList(Of LayerType) = layerSet.LayerTypeList(CategoryID)
         Dim addList As IList(Of LayerType) = MyLayerTypesNotInList(layerTypesThatCanBeSelected, curList)
         For Each lt As LayerType In addList
            If Not curList.Contains(lt) And Not layerTypesThatCanBeSelected.Contains(lt) Then
               If OnAddLayerTypeToChangeFor(layerTypeToChange, lt, layerSet, isDesign, PavementOrDesignType) Then
                  layerTypesThatCanBeSelected.Add(lt)
               End If
            End If
         Next
      End Sub

      ''' <summary>
      ''' Default accepts every candidate. Override to reject specific replacements.
      ''' </summary>
      Protected Overridable Function OnAddLayerTypeToChangeFor(layerTypeToChange As LayerType, candidateChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
         Return True
      End Function

      ''' <summary>
      '''  Adds this types to the list of allowed layers
      ''' </summary>
      ''' <param name="layerSet"></param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <param name="layerTypesThatCanBeInserted"></param>
      ''' <remarks></remarks>
      Protected Overridable Sub AddMyLayerTypesThatCanBeInserted(layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType)) Implements ILayerTypeCategory.AddMyLayerTypesThatCanBeInserted
         ' Insertion is offered only while the count is below the maximum. With a maximum of 2, a
         ' layer set holding 2 layers of this category gets nothing added.
         If layerSet.NumberOfLayersInCategory(CategoryID) < MaximumNumberOfLayersInThisCategory Then
            OnAddMyLayerTypesThatCanBeInserted(layerSet.LayerTypeList(CategoryID), layerSet, isDesign, PavementOrDesignType, layerTypesThatCanBeInserted)
         End If
      End Sub

      ''' <summary>
      ''' Most common "AddMethod".
      ''' </summary>
      ''' <param name="currentLayerTypes"></param>
      ''' <param name="layerSet">Contains a list of layers that are currently added to the layerSet.</param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <param name="layerTypesThatCanBeInserted">List of layer types to be added to</param>
      ''' <remarks></remarks>
      Protected Overridable Sub OnAddMyLayerTypesThatCanBeInserted(currentLayerTypes As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, layerTypesThatCanBeInserted As IList(Of LayerType))
         '' Exclude those already in list from the list of candidates
         For Each lt In MyLayerTypesNotInList(currentLayerTypes)
            ' Skip types already listed, so several categories can fill the same list without
            ' duplicates.
            If Not layerTypesThatCanBeInserted.Contains(lt) Then
               layerTypesThatCanBeInserted.Add(lt)
            End If
         Next
      End Sub
#End Region

#Region "Protected Methods"
      ''' <summary>
      ''' Scans the whole layer type library in library order, keeping this category's members that
      ''' are absent from both lists. currentList must not be Nothing, since Contains is called on
      ''' it directly.
      ''' </summary>
      Protected Function MyLayerTypesNotInList(currentList As IList(Of LayerType), Optional additionalList As IList(Of LayerType) = Nothing) As IList(Of LayerType)
         Dim le As New List(Of LayerType)
         For Each mlt As LayerType In pcStaticLibrary.Types.LayerTypes
            If mlt.Category.UniqueID = UniqueID And Not currentList.Contains(mlt) Then
               If additionalList Is Nothing OrElse Not additionalList.Contains(mlt) Then
                  le.Add(mlt)
               End If
            End If
         Next
         Return le
      End Function
      ''' <summary>
      ''' Like MyLayerTypesNotInList but without the currentList filter. Every type of this category
      ''' is returned except those in additionalList.
      ''' </summary>
      Protected Function MyLayerTypes(Optional additionalList As IList(Of LayerType) = Nothing) As IList(Of LayerType)
         Dim le As New List(Of LayerType)
         For Each mlt As LayerType In pcStaticLibrary.Types.LayerTypes
            If mlt.Category.UniqueID = UniqueID Then
               If additionalList Is Nothing OrElse Not additionalList.Contains(mlt) Then
                  le.Add(mlt)
               End If
            End If
         Next
         Return le
      End Function

      ''' <summary>
      ''' Returns false if layerTypeToDelete is the only layer in category
      ''' </summary>
      ''' <param name="layerTypeAbove"></param>
      ''' <param name="layerTypeToDelete"></param>
      ''' <param name="layerTypeBelow"></param>
      ''' <param name="layerSet">Returns number of layers in this category</param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Protected Overridable Function AllowLayerDelete(layerTypeAbove As LayerType, layerTypeToDelete As LayerType, layerTypeBelow As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean Implements ILayerTypeCategory.AllowLayerDelete
         ' The minimum is enforced only for design. With a minimum of 1 and one layer present,
         ' design deletion is refused. Outside design, the same case goes to OnAllowLayerDelete,
         ' which alone decides.
         Dim categoryCount As Integer = layerSet.NumberOfLayersInCategory(CategoryID)
         ''Design layers that are the lowest minimum category layer prohibit deletion
         If (categoryCount <= MinimumNumberOfLayersInThisCategory) And isDesign Then Return False
         ' The count is passed on so overrides need not query the layer set again.
         Return OnAllowLayerDelete(layerTypeAbove, layerTypeToDelete, layerTypeBelow, categoryCount, layerSet, isDesign, PavementOrDesignType, SurfaceThickness)
      End Function
      ''' <summary>
      ''' Override this function to when a final check of the currently deleted layer for it to be deleted
      ''' </summary>
      ''' <param name="layerAbove"></param>
      ''' <param name="layerToDelete"></param>
      ''' <param name="layerBelow"></param>
      ''' <param name="numberOfLayersInCategory">The number of layers currently in the category of the layerToDelete</param>
      ''' <param name="layerSet"></param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <param name="SurfaceThickness"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Protected MustOverride Function OnAllowLayerDelete(layerAbove As LayerType, layerToDelete As LayerType, layerBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs, SurfaceThickness As Double) As Boolean

      ''' <summary>
      ''' Return True if the layerTypeToMove can be changed to another
      ''' </summary>
      ''' <param name="layerTypeToChange"></param>
      ''' <param name="layerSet"></param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Protected Overridable Function AllowLayerTypeChange(layerTypeToChange As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean Implements ILayerTypeCategory.AllowLayerTypeChange
         ' Two gates. The hook must allow a change, and at least one replacement type must exist.
         ' A category whose types are all already used in the layer set returns False even when
         ' the flag allows change.
         Dim layerTypesInCategory As IList(Of LayerType) = layerSet.LayerTypeList(CategoryID)
         If OnAllowLayerTypeChange(layerTypeToChange, layerTypesInCategory, layerSet, isDesign, PavementOrDesignType) Then
            ' Throwaway list, used only to count the candidates.
            Dim atLeastOneCanBeChangedTo As IList(Of LayerType) = New List(Of LayerType)
            AddMyLayerTypesThatCanBeChangedFor(layerTypeToChange, layerSet, isDesign, PavementOrDesignType, atLeastOneCanBeChangedTo)
            Return atLeastOneCanBeChangedTo.Count > 0
         Else
            Return False
         End If
      End Function
      ''' <summary>
      ''' Override to implement validation. Default returns mAllowLayerTypeChange.
      ''' </summary>
      ''' <param name="layerTypeToChange"></param>
      ''' <param name="layerTypesInCategory"></param>
      ''' <param name="layerSet"></param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Protected Overridable Function OnAllowLayerTypeChange(layerTypeToChange As LayerType, layerTypesInCategory As IList(Of LayerType), layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
         ' Returns the allowLayerTypeChange value given to the constructor.
         Return mAllowLayerTypeChange
      End Function

      ''' <summary>
      ''' Default implementation is that only a layertype in a category other than bottom layer can be moved up
      ''' </summary>
      ''' <param name="layerTypeAbove"></param>
      ''' <param name="layerTypeToMoveUp"></param>
      ''' <param name="layerTypeBelow"></param>
      ''' <param name="layerSet"></param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Protected Overridable Function AllowLayerMoveUp(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean Implements ILayerTypeCategory.AllowLayerMoveUp
         ' Layers only move within their own category. The top layer (nothing above) and a layer
         ' whose upper neighbour is in another category both return False without calling the
         ' hook.
         If (Not layerTypeAbove Is Nothing) AndAlso (layerTypeAbove.Category.UniqueID = UniqueID) Then
            Return OnAllowLayerMoveUp(layerTypeAbove, layerTypeToMoveUp, layerTypeBelow, layerSet.NumberOfLayersInCategory(CategoryID), layerSet, isDesign, PavementOrDesignType)
         Else
            Return False
         End If
      End Function
      ''' <summary>
      ''' The hook is called only after the upper neighbour is known to share this category.
      ''' </summary>
      Protected MustOverride Function OnAllowLayerMoveUp(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
      ''' <summary>
      '''  Default implementation is that only a layertype in a category other than top layer can be moved down
      ''' </summary>
      ''' <param name="layerTypeAbove"></param>
      ''' <param name="layerTypeToMoveUp"></param>
      ''' <param name="layerTypeBelow"></param>
      ''' <param name="layerSet"></param>
      ''' <param name="isDesign"></param>
      ''' <param name="PavementOrDesignType"></param>
      ''' <returns></returns>
      ''' <remarks></remarks>
      Protected Overridable Function AllowLayerMoveDown(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean Implements ILayerTypeCategory.AllowLayerMoveDown
         ' The count is read before the neighbour check, so the layer set is queried even when the
         ' result is False.
         Dim numberOfLayersInLayerSet As Integer = layerSet.NumberOfLayersInCategory(CategoryID)
         ' Mirror of the move-up rule. The bottom layer, or one whose lower neighbour is in
         ' another category, cannot move down.
         If (Not layerTypeBelow Is Nothing) AndAlso (layerTypeBelow.Category.UniqueID = UniqueID) Then
            Return OnAllowLayerMoveDown(layerTypeAbove, layerTypeToMoveUp, layerTypeBelow, numberOfLayersInLayerSet, layerSet, isDesign, PavementOrDesignType)
         Else
            Return False
         End If
      End Function
      ''' <summary>
      ''' The hook is called only after the lower neighbour is known to share this category.
      ''' </summary>
      Protected MustOverride Function OnAllowLayerMoveDown(layerTypeAbove As LayerType, layerTypeToMoveUp As LayerType, layerTypeBelow As LayerType, numberOfLayersInCategory As Integer, layerSet As IProvideLayersetSupportToCategoryRules, isDesign As Boolean, PavementOrDesignType As PavementStructureType.IDs) As Boolean
#End Region
   End Class
End Namespace
