' Manages designs through a collection and an enumerable view, and copies designs in from another
' project's design manager.
Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Public Interface IManageDesigns
    ReadOnly Property DesignsCollection As ICollectItems(Of IDesign)

    ReadOnly Property Designs As IEnumerable(Of IDesign)

    ''' <summary>
    ''' Each of the four string-to-string dictionaries covers one kind of referenced item, so the
    ''' implementer can translate the references of the copied designs.
    ''' </summary>
    Sub CopyFromOtherProject(ByVal otherProjectDesigns As IManageDesigns,
                             ByVal FDRUIDMapping As IDictionary(Of String, String),
                             ByVal TrafficPatternUIDMapping As IDictionary(Of String, String),
                             ByVal SeasonSetUIDMapping As IDictionary(Of String, String),
                             ByVal SeasonUIDMapping As IDictionary(Of String, String)
                             )

End Interface 'IManageDesigns
