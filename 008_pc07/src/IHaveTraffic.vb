' Marks an identified item that exposes traffic patterns and can refresh them.
Imports SMS04.ApplicationAddIns
Imports pcToolsCore

Public Interface IHaveTraffic : Inherits IHaveIdentity
    ReadOnly Property Traffic As ICollectTrafficPatterns
    Sub TrafficPatternsRefresh()

End Interface 'IHaveTraffic
