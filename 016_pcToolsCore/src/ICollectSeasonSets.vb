Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface ICollectSeasonSets
        Inherits ICollectItems(Of ISeasonSet)

        ''' <summary>
        ''' Returns a HashSet, so each season UID appears once; ILayer.VerifySeasonalValues
        ''' accepts this same type.
        ''' </summary>
        Function SeasonUIDs() As HashSet(Of String)
        Function GetSeasonSetData(UID_SeasonSet As String) As DataSet
        ''' <summary>
        ''' affectedLayersets lists the design layer sets that depend on this season set and may
        ''' need adjusting with it.
        ''' </summary>
        Sub CreateOrAdjustSeasonsets(ByVal UID_SeasonSet As String, ByVal currentData As DataSet, ByVal affectedLayersets As IList(Of IDesignLayerset))

        ' note : should be allowed to generalize all these to ISeasonSet
        ReadOnly Property AllYear As ISeasonSet
        Sub VerifySeasonalValues(Optional ByVal LayerSet As IDesignLayerset = Nothing)
        Function newSeasonSetObject(name As String, deletable As Boolean, IsAllYear As Boolean, includeDefaultSeason As Boolean) As ISeasonSet

        ''' <summary>
        ''' Change the name of the season (UID_Season), and update dependent items.
        ''' </summary>
        Sub RenameSeasonSet(ByVal UID_SeasonSet As String, ByVal NewName As String)
    End Interface

End Namespace
