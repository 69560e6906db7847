' Maps DCP reading objects to the DCPReadings table, keyed by UID_DCPReadingID and tied to their
' owning test through UID_DCPTestID.
Namespace DS
Public Class DCPReadings
    Inherits SMS04AddIn.ORMapping.ObjectCollectionWithOWner(Of DCP_Reading, IAmADCPReading, IAmADCPTest)

    Public Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter, "DCPReadings", "UID_DCPReadingID", "", "UID_DCPTestID", "", "")
    End Sub

End Class
End Namespace
