' Collection of report-definition columns belonging to one owner. It hands the column schema and
' its name column to the shared base, which derives the table, key and owner column from that
' schema.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports pc07.DD

Namespace DS
  Public Class PPDReportDefinitionColumnCollection
    Inherits PPDReportDefinitionCollectionBase(Of PPDReportDefinitionColumn)

#Region "Private Shared Properties"
    Private Shared _Schema As New pc07.DD.pcSchema.PPD.PPDReportDefinitionColumnSchema
    Private Shared ReadOnly Property Schema As pcSchema.PPD.PPDReportDefinitionColumnSchema
      Get
        Return _Schema
      End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New(Owner As IHaveIdentity, DataAdapter As IUpdateData)
      MyBase.New(Owner, DataAdapter, Schema, Schema.StronglyTypedColumnCollection.NameColumn)
    End Sub
#End Region

  End Class
End Namespace
