' Maps source drops into NDTDrop under their stations. Each drop's load is pulled from the
' separate basin_NDTLoad table into an added LoadValue column, which
' FieldMappingPoundForce2KiloNewton then converts. MapData builds the lookup and fills the column
' before it calls the base mapping.
Imports System.Collections.Generic

Friend Class NDTDrop209
    Inherits NDT209BaseClass

    Public Sub New()
        ' Orphan removal is on, so drops whose station is missing from basin_NDTStation are not
        ' imported.
        MyBase.New("basin_NDTDrop", "NDTDrop", "DropID", "UID_DropID", "basin_NDTStation", "StationID", "NDT Drops", True)
        Me.Add(New FieldMapping("StationID", "UID_StationID"))
        Me.Add(New FieldMapping("DropNumber"))
        Me.Add(New FieldMappingPoundForce2KiloNewton("LoadValue"))
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As System.IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        Dim tbl As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        ' The column is added without a type, so it holds the load as text until the field mapping
        ' reads it.
        tbl.Columns.Add("LoadValue")

        Dim dctLoadPlateByDropId As New Dictionary(Of String, String)
        Dim dctLoadValueByDropId As New Dictionary(Of String, Double)

        Dim tblLoads As DataTable = helper.srcImportData.Tables("basin_NDTLoad")
        For Each row As DataRow In tblLoads.Rows
            Dim dropid As String = AllowNull.StringValue(row("DropID"))
            Dim LoadPlateId As String = AllowNull.StringValue(row("LoadPlateId"))
            Dim LoadValue As Double = AllowNull.DoubleValue(row("LoadValue"))
            ' A load row missing either its drop ID or its load plate ID is skipped. When one drop
            ' has several loads, the last row read wins.
            If (dropid <> "" And LoadPlateId <> "") Then
                dctLoadPlateByDropId.Item(dropid) = LoadPlateId
                dctLoadValueByDropId.Item(dropid) = LoadValue
            End If
        Next
        For Each row As DataRow In tbl.Rows
            Dim dropid As String = AllowNull.StringValue(row("DropID"))
            ' The load plate dictionary serves only as the membership test. Drops with no
            ' qualifying load keep LoadValue null.
            If dctLoadPlateByDropId.ContainsKey(dropid) Then
                row("LoadValue") = dctLoadValueByDropId(dropid)
            End If
        Next

        MyBase.MapData(helper, Progress)
    End Sub

End Class
