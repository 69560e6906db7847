' Maps LEEP_NDT rows to objects grouped under a layer set, and extends the base XML handling so
' that each NDT element carries three nested child collections. XMLChildElementTags adds the extra
' tags, and XMLChildElementTagToCollectionFunction maps each tag to the member's matching
' collection. Both use the same constants, which a child element needs in order to be read into
' the right collection.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pcToolsCore

Namespace ORMappingLight
Public Class LEEPNDTS
	Inherits ObjectCollectionWithOWner(Of LEEPNDT, IAmALEEP_NDT, ILayerSet)

	Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As IUpdateData)
		' Rows are grouped by the UID_LEEPNDTLayerset column, matching the ILayerSet owner type.
		MyBase.New(Owner, DataAdapter, "LEEP_NDT", _
				   "UID_LEEPNDT", _
				   NameFieldName:="", OwnerFieldName:="UID_LEEPNDTLayerset")

	End Sub

	Const BackCalculationLayersTag As String = "LEEPBackcalculationLayers"
	Const BackCaculationDeflectionsTag As String = "LEEPBackcalculationDeflections"
	Const BackCalculationRMSEsTag As String = "LEEPBackcalculationRMSEs"

	Protected Overrides ReadOnly Property XMLChildElementTags() As System.Collections.Generic.HashSet(Of String)
		Get
			Dim Result As HashSet(Of String) = MyBase.XMLChildElementTags
			' HashSet.Add ignores a tag that is already present, so this set tolerates overlap
			' with the base tags, unlike the dictionary below.
			Result.Add(BackCalculationLayersTag)
			Result.Add(BackCaculationDeflectionsTag)
			Result.Add(BackCalculationRMSEsTag)

			Return Result
		End Get
	End Property
	Protected Overrides ReadOnly Property XMLDeleteMembersNotRead As Boolean
		Get
			Return True
		End Get
	End Property

	Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction() As System.Collections.Generic.Dictionary(Of String, Func(Of IAmALEEP_NDT, SMS04AddIn.ORMapping.IReadWriteXML))
		Get
			' Dictionary.Add throws if the base result already holds one of these tags, so the
			' three tags must differ from any tag the base registers.
			Dim Result As Dictionary(Of String, Func(Of IAmALEEP_NDT, IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction

			Result.Add(BackCalculationLayersTag, Function(ByVal memb As IAmALEEP_NDT) memb.LayersCollection)
			Result.Add(BackCaculationDeflectionsTag, Function(ByVal memb As IAmALEEP_NDT) memb.BackCalculationDeflsCollection)
			Result.Add(BackCalculationRMSEsTag, Function(ByVal memb As IAmALEEP_NDT) memb.BackCalculationRMSEsCollection)

			Return Result
		End Get
	End Property

End Class
End Namespace
