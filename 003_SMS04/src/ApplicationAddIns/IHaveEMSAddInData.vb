' Declares storage of add-in rows, each addressed by a RowUID string and holding either a DataSet
' or a plain string, with reads, updates, deletion and raw SQL queries. The generic form adds
' creation and index lookup, typed by an index class that must be, or derive from,
' AddInPersistenceIndicesBase.
Imports SMS04.DW

Namespace ApplicationAddIns

    Public Interface IHaveEMSAddInData
        ReadOnly Property IsSQLServerData() As Boolean
        Sub DeleteAddInData(ByVal RowUID As String)
        Sub UpdateAddInData(ByVal RowUID As String, ByVal DS As DataSet)
        Sub UpdateAddInData(ByVal RowUID As String, ByVal StringValue As String)

        Function GetDatasetByRowUID(ByVal RowUID As String) As DataSet
        ''' <summary>
        ''' Besides the row's DataSet, the row's four owner values come back through the ByRef
        ''' arguments.
        ''' </summary>
        Function ItemData(ByVal RowUID As String, ByRef Owner_1 As String, ByRef Owner_2 As String, ByRef Owner_3 As String, ByRef Owner_4 As String) As DataSet
        Function GetSpecialDataset(ByVal WhichOne As String, ByVal Options As IList(Of KeyValuePair(Of String, Object)), ByVal WhichType As String) As DataSet
        Function GetStringByRowUID(ByVal RowUID As String) As String
        Sub UpdateRow(ByVal RowUID As String, ByVal WhichOne As String, ByVal NewValue As String)
        Function GetData(ByVal SQL As String) As DataSet
    End Interface

    Public Interface IHaveEMSAddInData(Of IndexType As {AddInPersistenceIndicesBase})
        Inherits IHaveEMSAddInData
        ''' <summary>
        ''' These two overloads mirror the two UpdateAddInData overloads by storing either a DataSet
        ''' or a string, and both accept an optional UseThisRowUID.
        ''' </summary>
        Function CreateAddInData(ByVal Indices As IndexType, ByVal DS As DataSet, Optional ByVal UseThisRowUID As String = "") As String
        Function CreateAddInData(ByVal Indices As IndexType, ByVal StringValue As String, Optional ByVal UseThisRowUID As String = "") As String
        Function GetRowIndices(ByVal Indices As IndexType) As DataSet
    End Interface
End Namespace
