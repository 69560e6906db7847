Namespace pc07.DS
''' <summary>
''' Concrete collection of a project's designs: the project's Evaluation rows of type Design, named
''' by their Name field.
''' </summary>
Public Class Designs
    Inherits ORMappingLight.Evaluations(Of Design, pcToolsCore.IDesign, IHaveDesigns)

    Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.Design, "Name")
    End Sub

    ''' <summary>
    ''' Copies every design of the other project, with its layer sets, and points each copy at this
    ''' project's FDRs, traffic patterns, season sets and seasons through the four mappings.
    ''' </summary>
    Friend Sub CopyFromOtherProject(otherDesigns As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IDesign), FDRUIDMapping As IDictionary(Of String, String),
                                    TrafficPatternUIDMapping As IDictionary(Of String, String), SeasonSetUIDMapping As IDictionary(Of String, String),
                                    SeasonUIDMapping As IDictionary(Of String, String))
        For Each srcDesign As pcToolsCore.IDesign In otherDesigns.Members.ToList
            Dim newDesign As pcToolsCore.IDesign = CopyAndAddNewItem(srcDesign.Name, srcDesign)
            newDesign.Name = srcDesign.Name
            newDesign.ApplyUIDMappingsAfterCopy(FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
        Next
    End Sub
End Class
End Namespace
