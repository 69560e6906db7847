' Base for objects backed by a single DataRow, converting rows and whole datasets to and from XML
' text that carries data but no schema. Reading parses the XML into a new DataSet with an inferred
' schema and takes its first row. Writing copies the wanted row into an empty clone of its table
' or dataset, so only that row appears in the output.
Imports System.IO
Imports System.Globalization

Public MustInherit Class SerializableDatasetData

    ''' <summary>
    ''' The row this object works with. It is held by reference, so it stays tied to the caller's
    ''' table.
    ''' </summary>
    Protected mRow As DataRow

    Public Sub New(ByVal Row As DataRow)
        mRow = Row
    End Sub

    Protected Shared Function GetDataRow(ByVal xmlValue As String) As DataRow
        ' Takes row 0 of table 0, so XML with several rows keeps only the first, and XML with no
        ' table or no row throws.
        Return GetDataset(xmlValue).Tables(0).Rows(0)
    End Function

    Public Shared Function GetDataset(ByVal xmlValue As String) As DataSet
        Dim _ds As New DataSet
        ' The text carries no schema, so ReadXml infers one, and column types may differ from
        ' those of the table that was written.
        _ds.ReadXml(New StringReader(xmlValue))
        Return _ds
    End Function

    ''' <summary>
    ''' Writes every table and row of the dataset as data-only XML, which GetDataset can read back.
    ''' </summary>
    Public Shared Function SerializeTrafficDataset(ByVal DS As DataSet) As String
        Dim sw As New StringWriter
        ' write the result
        DS.WriteXml(sw, XmlWriteMode.IgnoreSchema)
        Return sw.ToString
    End Function

    Public Shared Function Serialize(ByVal DS As DataSet, ByVal rowID As Integer) As String

        Dim sw As New StringWriter

        Dim retDS As New DataSet
        ' Clone copies the schema of every table but none of the rows, so only the selected row
        ' ends up in the output.
        retDS = DS.Clone

        ' fill the dataset with the specified row
        Dim R As DataRow = Nothing
        For Each row As DataRow In DS.Tables(0).Rows
            ' The ID is compared as invariant text, so Integer and String columns both match. With
            ' duplicate IDs the last matching row wins.
            If String.Equals(Convert.ToString(row("ID"), CultureInfo.InvariantCulture), rowID.ToString(CultureInfo.InvariantCulture)) Then
                R = row
            End If
        Next
        retDS.Tables(0).ImportRow(R)

        ' write the result
        retDS.WriteXml(sw, XmlWriteMode.IgnoreSchema)

        Return sw.ToString

    End Function

    Protected Function Serialize(ByVal Row As DataRow, ByVal rowID As Integer) As String
        ' Uses the DataSet that owns the given row, so that row must belong to a table inside a
        ' DataSet. The row only serves to find that dataset.
        Return Serialize(Row.Table.DataSet, rowID)
    End Function

    Public Function Serialize() As String
        Return SerializeRow(mRow)
    End Function


    Private Function SerializeRow(ByVal Row As DataRow) As String
        Dim _retxml As String
        ' Cloning just this table keeps its columns but leaves out other rows and any related
        ' tables.
        Dim t As DataTable = Row.Table.Clone
        t.ImportRow(Row)
        Using sw As New StringWriter
            t.WriteXml(sw, XmlWriteMode.IgnoreSchema)
            _retxml = sw.ToString
        End Using
        Return _retxml
    End Function

End Class
