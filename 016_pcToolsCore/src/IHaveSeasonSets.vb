' Exposes a read-only season set manager for its holder.
Namespace pcToolsCore

    Public Interface IHaveSeasonSets
        ReadOnly Property SeasonSets As IManageSeasonSets
    End Interface

End Namespace
