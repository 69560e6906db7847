' Holds four calculation option UIDs, one each for CBR, K, LE and vehicle.
Namespace pcToolsCore

    Public Interface IHaveAnalysisCalculationOptions
        Property UID_CBRCalculationOption As String
        Property UID_KCalculationOption As String
        Property UID_LECalculationOption As String
        Property UID_VehicleCalculationOption As String

    End Interface

End Namespace
