Namespace DS
    ''' <summary>
    ''' The add-in's data read from the open SQL database, through the add-in's own data portal.
    ''' </summary>
    Public Class SQLPCASEData
        Implements Import209.XMLorSQLData

        Private ReadOnly mAddIn As SMS04AddIn.ORMapping.IUpdateData

        Public Sub New(ByVal AddIn As SMS04AddIn.ORMapping.IUpdateData)
            mAddIn = AddIn
        End Sub

        Public Function OpenDataSet(ByVal SQL As String) As DataSet Implements Import209.XMLorSQLData.OpenDataSet
            Return mAddIn.OpenDataset(SQL)
        End Function
    End Class
End Namespace
