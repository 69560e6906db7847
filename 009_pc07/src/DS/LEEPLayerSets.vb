Imports pcToolsCore

Namespace DS
''' <summary>
''' Collection of LEEP layer sets that customises XML import. An existing layer set is overwritten
''' only when it holds no NDTs, each decision is reported to the result collection, and the NDTs
''' child element is mapped to each member's NDTs collection.
''' </summary>
Public Class LEEPLayerSets
    Inherits pc07.ORMappingLight.LayersetsCollectionAPELEEPShared(Of LEEPLayerSet, IAmALEEP_LayerSet, IAmALEEPEvaluation)
    Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter)
    End Sub

    Protected Overrides Function XMLReadOverwriteMemberProperties(
        ByVal member As IAmALEEP_LayerSet,
        ByVal rowFromXML As DataRow,
        ByVal resultCollection As SMS04AddIn.ORMapping.ICollectXMLReadResults) As Boolean

        ' The base check must pass first; the overwrite is then allowed only when the existing
        ' member has no NDTs, the same rule XMLReadConsiderChildCollections applies.
        If Not MyBase.XMLReadOverwriteMemberProperties(member, rowFromXML, resultCollection) Then
            Return False
        Else
            Return member.NDTsCollection.Count = 0
        End If

    End Function

    Protected Overrides Function XMLReadConsiderChildCollections(
        ByVal member As IAmALEEP_LayerSet,
        ByVal resultCollection As SMS04AddIn.ORMapping.ICollectXMLReadResults) As Boolean

        ' Returns False and reports a skip when the member already holds NDTs; otherwise returns
        ' True so child collections are read, and reports the overwrite only when a description
        ' could be built.
        If Not MyBase.XMLReadConsiderChildCollections(member, resultCollection) Then
            Return False
        Else

            'If the existing LEEP layerset already has NDTs then don't import over it
            If member.NDTsCollection.Count > 0 Then
                Dim typeName As String = ""
                Dim description As String = ""
                LayersetPropertiesForXMLReadResult(member, typeName, description)
                resultCollection.AddResult(typeName, description, "Not imported because a matching layer model with backcalculation results exists in this database")
                Return False
            Else

                Dim typeName As String = ""
                Dim description As String = ""
                LayersetPropertiesForXMLReadResult(member, typeName, description)
                If Not String.IsNullOrEmpty(description) Then
                    resultCollection.AddResult(typeName, description, "Imported over existing layer model because existing model had no results")
                End If
                Return True
            End If
        End If


    End Function

    Protected Overrides Sub LayersetPropertiesForXMLReadResult(
    ByVal member As IAmALEEP_LayerSet,
    ByRef layersetTypeName As String,
    ByRef layersetDescription As String)

        ' The type name is fixed. The description stays empty when FDR is missing or unassigned,
        ' which suppresses the overwrite message above; for example, location "A1" and name "Base"
        ' give "Section A1 Layer Model Base".
        layersetTypeName = "LEEP Layer Model"
        If member.FDR Is Nothing OrElse member.FDR.IsUnassigned Then
            layersetDescription = ""
        Else
            layersetDescription = String.Format(
                "Section {0} Layer Model {1}",
                member.FDR.LocationName,
                member.Name)
        End If

    End Sub

    Protected Overrides Sub XMLReadOnNewItemImported(
     ByVal newItem As IAmALEEP_LayerSet,
     ByVal resultCollection As SMS04AddIn.ORMapping.ICollectXMLReadResults)

        MyBase.XMLReadOnNewItemImported(newItem, resultCollection)
        ' Reset after the base handler runs, so a freshly imported item is not left flagged as
        ' modified.
        newItem.SYS_Dirty = False
        ' Null-conditional access lets a layer set without an FDR still be reported; String.Format
        ' renders the missing location as empty text.
        resultCollection.AddResult("LEEP Layer Model", String.Format("Section {0} Layer Model {1}", newItem.FDR?.LocationName, newItem.Name), "Successfully imported")

    End Sub

    Protected Overrides Sub OnAfterChildCollectionReadFromXML(
    ByVal parent As IAmALEEP_LayerSet,
    ByVal childTypeTag As String,
    ByVal readResults As SMS04AddIn.ORMapping.ICollectXMLReadResults)

        'XmlRead sets dirty to true - reset to false
        parent.SYS_Dirty = False

    End Sub

    Private Const LEEPLayerModelNDTsTag As String = "LEEPLayerModelNDTs"

    Protected Overrides ReadOnly Property XMLChildElementTags As HashSet(Of String)
        Get
            ' Adds the NDTs tag to the set the base property returns; HashSet.Add ignores a tag
            ' that is already present.
            Dim tags As HashSet(Of String) = MyBase.XMLChildElementTags
            tags.Add(LEEPLayerModelNDTsTag)
            Return tags
        End Get
    End Property

    Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction As Dictionary(Of String, Func(Of IAmALEEP_LayerSet, SMS04AddIn.ORMapping.IReadWriteXML))
        Get
            ' Maps the NDTs tag to a selector that returns the member's NDTs collection;
            ' Dictionary.Add throws if the base dictionary already holds that key.
            Dim tagToCollection As Dictionary(Of String, Func(Of IAmALEEP_LayerSet, SMS04AddIn.ORMapping.IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
            With tagToCollection
                .Add(LEEPLayerModelNDTsTag, Function(memb As IAmALEEP_LayerSet) memb.NDTsCollection)
            End With
            Return tagToCollection
        End Get
    End Property
End Class
End Namespace
