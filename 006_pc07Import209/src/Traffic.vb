' Describes how traffic entry rows move to the destination. These are the same traffic_Groups rows
' that TrafficPatterns copies per project. The constructor registers one column mapping per field,
' and PatternId and VehicleId are given different destination column names.
Imports PavementCoreImport


Friend Class Traffic
    Inherits OldToNewMapping


    Public Sub New()
        MyBase.New("traffic_Groups", "Traffic", "TrafficId", "UID_TRFCUniqueID", "", "" _
                   , "Traffic Entries", False, "", True)

        Add(New FieldMapping("PatternId", "UID_TRFCPTRNUniqueID"))
        Add(New FieldMapping("VehicleId", "UID_Vehicle"))
        ' Load uses its own mapping type instead of a plain FieldMapping, unlike every other
        ' column here.
        Add(New FieldMappingPoundAvoirdupois2Kilogram("Load"))
        Add(New FieldMapping("Passes"))
        Add(New FieldMapping("ApplyInPeriod"))
        Add(New FieldMapping("StartInPeriod"))
        Add(New FieldMapping("StopInPeriod"))
        Add(New FieldMapping("GrowthRate"))
        Add(New FieldMapping("TotalPasses"))
        Add(New FieldMapping("EquivalentPasses"))
        Add(New FieldMapping("PercentOfMix", ""))
        Add(New FieldMapping("AdjustedPasses", ""))
        Add(New FieldMapping("AllowableDamage", ""))
        Add(New FieldMapping("TrafficName", ""))
        Add(New FieldMapping("Units", ""))
        Add(New FieldMapping("bitUnits", ""))

    End Sub

End Class
