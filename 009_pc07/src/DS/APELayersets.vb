' Manages the collection of APE layer models. It creates numbered low-volume models derived from a
' LEEP layer set, and it adjusts XML import. During import it records readable result messages per
' model and clears the dirty flag after child collections are read.
Imports pc07.ORMappingLight
Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Namespace DS
    Public Class APELayersets
        Inherits LayersetsCollectionAPELEEPShared(Of APELayerset, IAmAnAPE_LayerSet, IAmAnAPEEvaluation)

        Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As IUpdateData)
            MyBase.New(Owner, DataAdapter)
        End Sub

        ''' <summary>
        ''' Pads indices below 100 to two digits: 7 gives "LowVol-07", while 123 gives "LowVol-123".
        ''' </summary>
        Private Function lowVolLayerModelName(ByVal idx As Integer) As String
            If idx < 100 Then
                Return String.Format("LowVol-{0}", idx.ToString("D2"))
            Else
                Return String.Format("LowVol-{0}", idx.ToString("D"))
            End If
        End Function

        Friend Function CreateNewLayersetLowVolume(ByVal sourceLayerSet As IAmALEEP_LayerSet, ByVal degfPavementSurfaceTemperature As Double, ByVal degfFiveDayMeanAirTemp As Double, ByVal kipsISM As Double, ByVal yearsPavementAge As Double) As IAmAnAPE_LayerSet

            'create layer set
            Dim IDX As Integer = 1
            ' Existing names are gathered into a set, so each probe in the loop below is a fast
            ' lookup instead of a scan of Members.
            Dim layerModelNames As New HashSet(Of String)
            For Each ZZZ In Members
                layerModelNames.Add(ZZZ.Name)
            Next
            ' Picks the lowest free index starting at 1, so gaps are reused. If "LowVol-01" and
            ' "LowVol-03" exist, the new model is "LowVol-02".
            While layerModelNames.Contains(lowVolLayerModelName(IDX))
                IDX += 1
            End While
            ' The item is created in memory and added immediately, so its name is taken before the
            ' copy and calculation run.
            Dim newLayerModel As IAmAnAPE_LayerSet = AddItem(NewItemInMemoryOnly(lowVolLayerModelName(IDX), Nothing, 50, ""), True)

            'copy layersets and layers
            DirectCast(newLayerModel, APELayerset).CopyFromLEEPLayersetForLowVolume(sourceLayerSet)

            ' The low-volume CBRs are computed on the model after the LEEP data is copied in. They
            ' use the pavement surface temperature, five-day mean air temperature, load and
            ' pavement age.
            newLayerModel.CalculateCBRsLowVolume(degfPavementSurfaceTemperature, degfFiveDayMeanAirTemp,
                                                 kipsISM, yearsPavementAge)

            ' The save comes last, so the stored model already holds the copied layers and the
            ' calculated CBRs.
            newLayerModel.SaveChanges()

            Return newLayerModel

        End Function

        Protected Overrides Function XMLReadConsiderChildCollections(ByVal member As IAmAnAPE_LayerSet, ByVal resultCollection As ICollectXMLReadResults) As Boolean

            ' If the base rejects the member, False is returned at once and no import message is
            ' added.
            If Not MyBase.XMLReadConsiderChildCollections(member, resultCollection) Then
                Return False
            End If

            Dim layersetTypeName As String = ""
            Dim layersetDescription As String = ""

            LayersetPropertiesForXMLReadResult(member, layersetTypeName, layersetDescription)

            ' An empty description means the model has no assigned section. In that case no
            ' "imported over existing" entry is written.
            If Not String.IsNullOrEmpty(layersetDescription) Then
                resultCollection.AddResult(layersetTypeName, layersetDescription, "Imported over existing layer model because existing model had no results")
            End If

            Return True

        End Function

        Protected Overrides Sub LayersetPropertiesForXMLReadResult(ByVal member As IAmAnAPE_LayerSet, ByRef layersetTypeName As String, ByRef layersetDescription As String)
            layersetTypeName = "APE Layer Model"
            ' A missing or unassigned FDR yields an empty description, which suppresses the
            ' message in XMLReadConsiderChildCollections.
            If member.FDR Is Nothing OrElse member.FDR.IsUnassigned Then
                layersetDescription = ""
            Else
                layersetDescription = String.Format("Section {0} Layer Model {1}", member.FDR.LocationName, member.Name)
            End If
        End Sub

        Protected Overrides Sub XMLReadOnNewItemImported(newItem As IAmAnAPE_LayerSet, resultCollection As ICollectXMLReadResults)
            MyBase.XMLReadOnNewItemImported(newItem, resultCollection)
            ' The null-conditional means a model without an FDR still gets a message, with an
            ' empty section name, unlike the check in LayersetPropertiesForXMLReadResult.
            resultCollection.AddResult("APE Layer Model",
                                       String.Format("Section {0} Layer Model {1}", newItem.FDR?.LocationName, newItem.Name),
                                       "Successfully imported")
        End Sub

        Protected Overrides Sub OnAfterChildCollectionReadFromXML(ByVal parent As IAmAnAPE_LayerSet, ByVal childTypeTag As String, ByVal readResults As ICollectXMLReadResults)

            ' Reading child collections from XML is not treated as a user edit, so the parent is
            ' left marked as not dirty.
            parent.SYS_Dirty = False

        End Sub

    End Class
End Namespace
