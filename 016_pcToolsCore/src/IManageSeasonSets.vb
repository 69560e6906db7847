' Exposes season sets as a sequence and as an ICollectSeasonSets collection, creates the all-year
' set, and copies sets from another sequence using separate UID maps for season sets and for
' seasons.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IManageSeasonSets


        ReadOnly Property SeasonSets As IEnumerable(Of ISeasonSet)
        ReadOnly Property SeasonSetsCollection As ICollectSeasonSets

        Function CreateAllYearSeasonset() As ISeasonSet
        Sub CopyFromOtherCollection(otherSSCollection As IEnumerable(Of ISeasonSet), seasonSetUIDMapping As IDictionary(Of String, String), seasonUIDMapping As IDictionary(Of String, String))

    End Interface

End Namespace
