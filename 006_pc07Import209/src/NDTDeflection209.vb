' Maps source deflection rows into NDTDropDeflection, linking each row to its drop and sensor and
' converting values through FieldMappingmil2MicroM. Before the base mapping runs, MapData numbers
' the sensors within each sensor set by position, ordered by Y offset and then X offset. It writes
' that number into an added DeflNumber column on every deflection whose sensor is known. The
' basin_NDTSensor table must be present in the source data.
Imports System.Collections.Generic
Friend Class NDTDeflection209
    Inherits NDT209BaseClass
    ''' <summary>
    ''' Working record for one sensor. SensorIndex stays 0 until the numbering pass in MapData fills
    ''' it.
    ''' </summary>
    Private Class Sensor
        Public XOffset As Double
        Public YOffset As Double
        Public SensorIndex As Integer
        Public SensorSetID As String
        Public Sub New(ByVal SensorSetID As String, ByVal XOffset As Double, ByVal YOffset As Double)
            Me.SensorSetID = SensorSetID
            Me.XOffset = XOffset
            Me.YOffset = YOffset
        End Sub

    End Class
    Public Sub New()
        ' Orphan removal is on, so deflections whose drop is missing from basin_NDTDrop are
        ' dropped by the base mapping.
        MyBase.New("basin_NDTDeflection", "NDTDropDeflection", "DeflectionID", "UID_DeflectionID", "basin_NDTDrop", "DropID", "NDT Deflections", True)
        Me.Add(New FieldMapping("DropID", "UID_DeflectionDropID"))
        Me.Add(New FieldMappingmil2MicroM("DeflValue", "DeflValue"))
        Me.Add(New FieldMapping("SensorID", "UID_DeflectionSensorID"))
        ' DeflNumber has no source column of its own; MapData adds and fills it before the base
        ' mapping copies it.
        Me.Add(New FieldMapping("DeflNumber"))
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of System.Tuple(Of String, Integer)) = Nothing)
        Dim tbl As DataTable = helper.srcImportData.Tables("basin_NDTSensor")
        Dim sensorsetNextIndex As New Dictionary(Of String, Integer)
        Dim dctSensorDetailsByID As New Dictionary(Of String, Sensor)

        For Each row As DataRow In tbl.Rows
            ' Each set's counter starts at 1. Setting it again for every sensor of the same set
            ' does no harm, because numbering happens in the next pass.
            sensorsetNextIndex(row("SensorSetId").ToString()) = 1
            Dim Xoffset As Double = 0.0
            Dim yoffset As Double = 0.0
            ' An offset that fails to parse stays 0.0, so that sensor sorts as if it sat at offset
            ' zero.
            Double.TryParse(row("XOffset").ToString(), Xoffset)
            Double.TryParse(row("YOffset").ToString(), yoffset)
            ' A repeated SensorID overwrites the earlier entry, so only the last row for that ID
            ' gets a number.
            dctSensorDetailsByID(row("SensorID").ToString()) = New Sensor(row("SensorSetId").ToString(), Xoffset, yoffset)
        Next

        ' The sort covers all sets together, but each set keeps its own counter. For example, set
        ' A sensors at Y 0, 12 and 24 get 1, 2 and 3, while set B sensors at Y 0 and 12 get 1 and
        ' 2.
        For Each sensor In (From s In dctSensorDetailsByID.Values Order By s.YOffset, s.XOffset)
            sensor.SensorIndex = sensorsetNextIndex(sensor.SensorSetID)
            sensorsetNextIndex(sensor.SensorSetID) += 1
        Next

        Dim tblDeflections As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        tblDeflections.Columns.Add("DeflNumber")
        For Each row As DataRow In tblDeflections.Rows
            Dim sensorID As String = row("SensorID").ToString()
            ' A deflection whose sensor is not in basin_NDTSensor keeps a null DeflNumber.
            If dctSensorDetailsByID.ContainsKey(sensorID) Then
                Dim sensor As Sensor = dctSensorDetailsByID(sensorID)
                row("DeflNumber") = sensor.SensorIndex
            End If
        Next
        MyBase.MapData(helper, Progress)
    End Sub

End Class
