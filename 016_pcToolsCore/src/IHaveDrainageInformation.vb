' Exposes read-only drainage station information for its holder.
Imports SMS04AddIn.ORMapping.StaticDrainageData

Namespace pcToolsCore
    Public Interface IHaveDrainageInformation
        ReadOnly Property Drainage As DrainageStationInformation

    End Interface

End Namespace
