''' <summary>
''' Converts two older evaluation tables, computed deflections and layered-elastic results, into the
''' LEEP back-calculation tables, with field mappings that convert mils to micrometres and psi to
''' megapascals. Each class's MapData first removes source rows whose test ID is absent from the
''' destination LEEP_NDT table, then hands off to the base mapping. AddMissingUIDColumns adds the
''' new columns and fills them before mapping. For deflections, the nested P209Deflections ranks
''' computed values per drop and pairs each rank with the measured reading of the same rank, ordered
''' by sensor offset. For layers, names come from the structure's layer list, and any layer number
''' left without a name is called "Unknown".
''' </summary>
Friend Class LEEP_BackCalculationDefl
    Inherits OldToNewMapping

#Region "construction"
    Public Sub New()
        MyBase.New("evaluation_BelbevioDefCompDefl", "LEEP_BackCalculationDefl", "UID_LEEPBackCalculationDefl", "UID_LEEPBackCalculationDefl", "", "", "Computed Deflections", False, "", True)
        Add(New FieldMapping("_AUniqueID", "UID_LEEPNDT", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("UID_NDTDefl", "UID_NDTDefl", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("Iteration", "Iteration", FieldMapping.UnitConversions.None))
        Add(New FieldMappingmil2MicroM("ComputedDeflection", "ComputedDeflection"))
        Add(New FieldMappingmil2MicroM("MeasuredDeflection", "MeasuredDeflection"))
        Add(New FieldMappingmil2MicroM("Difference", "Difference"))
        Add(New FieldMapping("PercentError", "PercentError", FieldMapping.UnitConversions.None))
    End Sub
#End Region

    ''' <summary>
    ''' Calls the base first, then adds columns that must not already exist, because
    ''' DataColumnCollection.Add throws DuplicateNameException on a repeated name. Rows with no
    ''' matching measured reading keep UID_NDTDefl as "" and DBNull in the other added columns.
    ''' </summary>
    Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)

        MyBase.AddMissingUIDColumns(helper)
        Dim t As DataTable = helper.srcImportData.Tables(OldTableName)
        With t.Columns
            .Add("UID_LEEPBackCalculationDefl")
            .Add("UID_NDTDefl")
            .Add("MeasuredDeflection", GetType(Double))
            .Add("Difference", GetType(Double))
            .Add("PercentError", GetType(Double))
            .Add("Iteration", GetType(Int64))
        End With

        ' Building this adds the Index and DropID columns to the same table and fills them, so it
        ' has to happen before the loop below reads "Index".
        Dim p As New P209Deflections(helper, OldTableName)

        Dim KeysUsedThisNDT As New HashSet(Of String)
        For Each dr As DataRow In t.Rows
            dr.Item("UID_NDTDefl") = ""
            Dim _AUniqueId As String = AllowNull.StringValue(dr.Item("_AUniqueID"))
            Dim ComputedDeflection As Double = AllowNull.DoubleValue(dr.Item("ComputedDeflection"))
            ' Key is the first 31 characters of the test ID followed by the computed value as
            ' culture-formatted text. For example, test "T1" with 12.5 gives "T112.5". The set
            ' covers the whole table, so a second identical row loses its last character and
            ' becomes "T112.".
            Dim newKey As String = Left(_AUniqueId & ComputedDeflection.ToString, 31)
            While KeysUsedThisNDT.Contains(newKey)
                newKey = Left(newKey, Len(newKey) - 1)
            End While
            dr.Item("UID_LEEPBackCalculationDefl") = newKey
            KeysUsedThisNDT.Add(newKey)

            ' Index is the row's rank among computed deflections of its drop, largest first, so
            ' rank 0 pairs with the first measured reading of that test.
            Dim Defl As P209Deflection = p.GetItem(_AUniqueId, AllowNull.IntegerValue(dr.Item("Index")))
            If Defl IsNot Nothing Then
                dr.Item("UID_NDTDefl") = Defl.UID_NDTDefl
                dr.Item("MeasuredDeflection") = Defl.MeasuredDeflection
                Dim diff As Double = ComputedDeflection - Defl.MeasuredDeflection
                dr.Item("Difference") = diff
                ' Only set for positive measured values. CInt rounds to the nearest integer with
                ' banker's rounding. For example, computed 10 and measured 8 give a difference of
                ' 2, and 2 / 8 * 100 = 25.
                If Defl.MeasuredDeflection > 0 Then dr.Item("PercentError") = CInt(Math.Abs(diff) / Defl.MeasuredDeflection * 100)

                ' Long literal to match the Int64 column added above.
                dr.Item("Iteration") = 1L
            End If
        Next

        KeysUsedThisNDT.Clear()

        Dim ds As DataSet = helper.Destination.OpenDataSet("SELECT * FROM LEEP_BackCalculationDefl")
        For Each drdest As DataRow In ds.Tables(0).Rows
        Next


    End Sub
    ''' <summary>
    ''' Collects test IDs from the destination, then deletes source rows for other tests. Rows are
    ''' gathered first because deleting while enumerating Rows can change the collection.
    ''' AcceptChanges then physically removes the deleted rows, so later loops never touch a row in
    ''' Deleted state, whose Item access throws.
    ''' </summary>
    Private Sub DeleteOrphans(helper As IAmAnImportContext)
        Dim AUniqueIDs As New HashSet(Of String)
        Dim ds As DataSet = helper.Destination.OpenDataSet("SELECT * FROM [LEEP_NDT]")
        For Each dr As DataRow In ds.Tables(0).Rows
            AUniqueIDs.Add(AllowNull.StringValue(dr.Item("UID_LEEPNDT")))
        Next

        Dim t As DataTable = helper.srcImportData.Tables("evaluation_BelbevioDefCompDefl")
        Dim drs As New List(Of DataRow)
        For Each dr As DataRow In t.Rows
            Dim _AUniqueID As String = AllowNull.StringValue(dr.Item("_AUniqueID"))
            If Not AUniqueIDs.Contains(_AUniqueID) Then drs.Add(dr)
        Next
        For Each dr As DataRow In drs
            dr.Delete()
        Next
        t.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Orphans are removed before base mapping so that no deflection row is written for a test that
    ''' has no LEEP_NDT parent.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        DeleteOrphans(helper)
        MyBase.MapData(helper, Progress)
    End Sub

    ''' <summary>
    ''' Measured deflections keyed by test ID, each list in the order of descending computed
    ''' deflection of that test's rows.
    ''' </summary>
    Private Class P209Deflections
        Inherits Dictionary(Of String, List(Of P209Deflection))
        Friend Sub New(helper As IAmAnImportContext, OldTableName As String)

            AddIndexToMeasuredValues(helper, OldTableName)
            Dim MeasuredDeflectionsByDropUID As Dictionary(Of String, List(Of MeasuredDeflection)) = GetMeasuredDeflectionsByDropUID(helper)

            Dim OldDt = helper.srcImportData.Tables(OldTableName)

            ' Same descending order as AddIndexToMeasuredValues, so list positions follow the
            ' Index ranks.
            For Each row As DataRowView In New DataView(OldDt, "", "ComputedDeflection DESC", DataViewRowState.CurrentRows)
                Dim _AUniqueId As String = AllowNull.StringValue(row.Item("_AuniqueID"))
                Dim dropId As String = row.Item("DropID").ToString
                Dim Index As Integer = AllowNull.IntegerValue(row.Item("Index"))
                ' DropID here holds the _BuniqueID written earlier, and it is matched against the
                ' DropID of basin_NDTDeflection. Rows of unmatched drops are left out, so GetItem
                ' later returns Nothing for a test with no entry.
                If MeasuredDeflectionsByDropUID.ContainsKey(dropId) Then
                    Dim lst As List(Of MeasuredDeflection) = MeasuredDeflectionsByDropUID.Item(dropId)
                    If Not ContainsKey(_AUniqueId) Then Add(_AUniqueId, New List(Of P209Deflection))
                    ' The List indexer throws ArgumentOutOfRangeException when a drop has fewer
                    ' measured readings than computed ones.
                    Item(_AUniqueId).Add(New P209Deflection(lst.Item(Index).DeflectionUID, lst.Item(Index).Deflection))

                End If
            Next
        End Sub
        ''' <summary>
        ''' Adds DropID and Index columns to the computed table. Index counts from 0 within each
        ''' structure||_BuniqueID group, in order of descending ComputedDeflection.
        ''' </summary>
        Public Sub AddIndexToMeasuredValues(helper As IAmAnImportContext, OldTableName As String)
            Dim d = helper.srcImportData.Tables("evaluation_BelbevioDefLayerExtensions")

            Dim AUniqueIDToDropUID As New Dictionary(Of String, String)
            Dim AUniqueIDToBUniqueID As New Dictionary(Of String, String)
            For Each dr As DataRow In d.Rows
                Dim _AUniqueID As String = AllowNull.StringValue(dr.Item("_AuniqueID"))
                Dim _BUniqueID As String = AllowNull.StringValue(dr.Item("_BuniqueID"))
                Dim dropId As String = AllowNull.StringValue(dr.Item("_StructUniqueID")) & "||" & _BUniqueID
                ' Add requires each _AuniqueID to occur once in the layer-extensions table; a
                ' repeat throws ArgumentException, whereas the drop map on the next line would
                ' just overwrite.
                AUniqueIDToBUniqueID.Add(_AUniqueID, _BUniqueID)
                AUniqueIDToDropUID(_AUniqueID) = dropId
            Next

            Dim oldTable As DataTable = helper.srcImportData.Tables(OldTableName)
            Dim dropTotals As New Dictionary(Of String, Integer)
            oldTable.Columns.Add("Index", GetType(Integer))
            oldTable.Columns.Add("DropID")
            Dim dv As New DataView(oldTable, "", "ComputedDeflection DESC", DataViewRowState.CurrentRows)
            For Each drv As DataRowView In dv
                Dim _AUniqueId As String = AllowNull.StringValue(drv.Item("_AuniqueID"))
                ' The dictionary indexer throws KeyNotFoundException if a computed row's test is
                ' missing from the layer-extensions table.
                Dim DropUID = AUniqueIDToDropUID(_AUniqueId)

                drv.Item("DropID") = AUniqueIDToBUniqueID(_AUniqueId)

                ' Starting at -1 and incrementing makes the first row of a drop 0. Computed values
                ' 12, 9 and 5 in one drop get 0, 1 and 2.
                If Not dropTotals.ContainsKey(DropUID) Then dropTotals(DropUID) = -1
                dropTotals(DropUID) += 1
                drv.Item("Index") = dropTotals(DropUID)

            Next

        End Sub

        ''' <summary>
        ''' Groups measured readings by drop, each list sorted by ascending sensor XOffset. The
        ''' largest computed deflection, rank 0, therefore meets the reading with the smallest
        ''' offset.
        ''' </summary>
        Private Function GetMeasuredDeflectionsByDropUID(helper As IAmAnImportContext) As Dictionary(Of String, List(Of MeasuredDeflection))


            Dim offsetsBySensor As Dictionary(Of String, Double) = XOffsetBySensorUID(helper)

            Dim d = helper.srcImportData.Tables("basin_NDTDeflection")
            ' Adds an XOffset column to the measured table so a DataView can sort on it. Sensors
            ' with no known offset get 0 and sort first.
            d.Columns.Add("XOffset", GetType(Double))
            For Each dr As DataRow In d.Rows
                Dim sensorUID As String = AllowNull.StringValue(dr.Item("SensorId"))
                If offsetsBySensor.ContainsKey(sensorUID) Then
                    dr.Item("XOffset") = offsetsBySensor.Item(sensorUID)
                Else
                    dr.Item("XOffset") = 0
                End If
            Next
            Dim dv As New DataView(d, "", "XOffset", DataViewRowState.CurrentRows)

            Dim DescendingXDeflectionsByDrop As New Dictionary(Of String, List(Of MeasuredDeflection))
            For Each drv As DataRowView In dv
                Dim DropUID As String = AllowNull.StringValue(drv.Item("DropID"))
                If Not DescendingXDeflectionsByDrop.ContainsKey(DropUID) Then DescendingXDeflectionsByDrop(DropUID) = New List(Of MeasuredDeflection)
                DescendingXDeflectionsByDrop(DropUID).Add(New MeasuredDeflection(AllowNull.StringValue(drv.Item("DeflectionID")), AllowNull.DoubleValue(drv.Item("DeflValue"))))

            Next

            Return DescendingXDeflectionsByDrop

        End Function

        ''' <summary>
        ''' Offset per sensor ID; a repeated SensorId keeps the last row's value.
        ''' </summary>
        Private Function XOffsetBySensorUID(helper As IAmAnImportContext) As Dictionary(Of String, Double)
            Dim t = helper.srcImportData.Tables("basin_NDTSensor")
            Dim r As New Dictionary(Of String, Double)
            For Each dr As DataRow In t.Rows
                r(AllowNull.StringValue(dr.Item("SensorId"))) = AllowNull.DoubleValue(dr.Item("XOffset"))
            Next
            Return r

        End Function
        ''' <summary>
        ''' Default two-argument property: test ID plus rank. It returns Nothing for an unknown test
        ''' and throws for a rank beyond that test's list.
        ''' </summary>
        Friend Default ReadOnly Property GetItem(_AUniqueID As String, Index As Integer) As P209Deflection
            Get
                If ContainsKey(_AUniqueID) Then Return Item(_AUniqueID)(Index) Else Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Immutable pair of a measured reading's ID and value, used only while grouping readings
        ''' by drop.
        ''' </summary>
        Friend Class MeasuredDeflection
            Public Sub New(UID As String, Value As Double)
                m_DeflectionUID = UID
                m_Deflection = Value
            End Sub
            Private m_Deflection As Double
            Public ReadOnly Property Deflection As Double
                Get
                    Return m_Deflection
                End Get
            End Property

            Private m_DeflectionUID As String
            Public ReadOnly Property DeflectionUID As String
                Get
                    Return m_DeflectionUID
                End Get
            End Property

        End Class
    End Class

    ''' <summary>
    ''' Immutable pair of the measured reading's ID and value matched to one computed deflection.
    ''' </summary>
    Private Class P209Deflection
        Public Sub New(UID As String, Deflection As Double)
            m_UID_NDTDefl = UID : m_MeasuredDeflection = Deflection
        End Sub
        Private m_UID_NDTDefl As String
        Friend ReadOnly Property UID_NDTDefl As String
            Get
                Return m_UID_NDTDefl
            End Get
        End Property
        Private m_MeasuredDeflection As Double
        Friend ReadOnly Property MeasuredDeflection As Double
            Get
                Return m_MeasuredDeflection
            End Get
        End Property

    End Class


End Class


''' <summary>
''' Maps layered-elastic results to LEEP_BackCalculationLayer. Each row is keyed by layer number and
''' test, and receives a layer name from the structure's layer definitions.
''' </summary>
Friend Class LEEP_BackCalculationLayer
    Inherits OldToNewMapping

#Region "construction"
    Public Sub New()
        MyBase.New("evaluation_BelbevioDefResults", "LEEP_BackCalculationLayer", "UID_LEEPBackCalculationLayer", "UID_LEEPBackCalculationLayer", "", "", "Layered Elastic Results", False, "", True)
        Add(New FieldMapping("UID_LEEPBackCalculationLayer", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("_AUniqueID", "UID_LEEPNDT", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("SortIndex", "LayerNumber", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("LayerName", FieldMapping.UnitConversions.None))
        ' Converts the modulus from psi to megapascals while renaming Ewd to Modulus.
        Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("Ewd", "Modulus"))
        Add(New FieldMapping("Iteration", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("Final", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("HitLimit", FieldMapping.UnitConversions.None))
    End Sub
#End Region

    Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
        MyBase.AddMissingUIDColumns(helper)
        Dim t As DataTable = helper.srcImportData.Tables(OldTableName)
        With t.Columns
            .Add("UID_LEEPBackCalculationLayer")
            .Add("LayerName")
            .Add("Iteration", GetType(Integer))
            .Add("Final", GetType(Boolean))
        End With

        ' Pool of result layer numbers per test. GetLayerNamebyBackCalculationLayerKey removes
        ' entries from these same lists, so they are consumed after the call.
        Dim AUniqueIDToSortIndices As New Dictionary(Of String, List(Of Integer))

        For Each dr As DataRow In t.Rows
            Dim SortIndex As Integer = AllowNull.IntegerValue(dr.Item("SortIndex"))
            Dim AUniqueID As String = AllowNull.StringValue(dr.Item("_AUniqueID"))
            If Not AUniqueIDToSortIndices.ContainsKey(AUniqueID) Then AUniqueIDToSortIndices.Add(AUniqueID, New List(Of Integer))
            AUniqueIDToSortIndices.Item(AUniqueID).Add(SortIndex)
        Next

        Dim layerNamebyBackCalculationLayerKey As Dictionary(Of String, String) = GetLayerNamebyBackCalculationLayerKey(helper, AUniqueIDToSortIndices)

        For Each dr As DataRow In t.Rows
            Dim SortIndex As Integer = AllowNull.IntegerValue(dr.Item("SortIndex"))
            Dim AUniqueID As String = AllowNull.StringValue(dr.Item("_AUniqueID"))
            ' For example, SortIndex 2 of test "T1" gives "2__T1", the same form the name
            ' dictionary is keyed by.
            Dim bcLayerKey As String = MakeKey(SortIndex, AUniqueID)
            dr.Item("UID_LEEPBackCalculationLayer") = bcLayerKey
            Dim LayerName As String = ""
            If layerNamebyBackCalculationLayerKey.ContainsKey(bcLayerKey) Then LayerName = layerNamebyBackCalculationLayerKey.Item(bcLayerKey)
            dr.Item("LayerName") = LayerName
            ' Every imported row is recorded as the single, final iteration.
            dr.Item("Iteration") = 1I
            dr.Item("Final") = True
        Next

    End Sub
    Private Function MakeKey(LayerNumber As Integer, _AUniqueID As String) As String
        Return LayerNumber.ToString & "__" & _AUniqueID
    End Function

    ''' <summary>
    ''' Builds names once per test. Each layer of the test's structure takes its own number if free,
    ''' otherwise the lowest-positioned number still in the pool, and leftover pool numbers get
    ''' "Unknown". For example, with pool {1,2,3} and layers 1 "AC" and 2 "Base", the result is 1
    ''' AC, 2 Base and 3 Unknown. With pool {1,2} and two layers numbered 1, "AC" and "Base", the
    ''' result is 1 AC and 2 Base.
    ''' </summary>
    Private Function GetLayerNamebyBackCalculationLayerKey(helper As IAmAnImportContext, AUniqueIDToSortIndices As Dictionary(Of String, List(Of Integer))) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Dim StructureUIDToLayerDat As New Dictionary(Of String, List(Of DataRow))
        Dim t = helper.srcImportData.Tables("evaluation_Layers")
        For Each dr As DataRow In t.Rows
            Dim _StructUniqueID As String = AllowNull.StringValue(dr.Item("_StructUniqueID"))
            If Not StructureUIDToLayerDat.ContainsKey(_StructUniqueID) Then StructureUIDToLayerDat.Add(_StructUniqueID, New List(Of DataRow))
            StructureUIDToLayerDat.Item(_StructUniqueID).Add(dr)
        Next

        Dim o = helper.srcImportData.Tables(OldTableName)
        Dim processedAUniqueIDs As New HashSet(Of String)
        For Each drOld As DataRow In o.Rows
            Dim _StructUniqueID As String = AllowNull.StringValue(drOld.Item("_StructUniqueID"))
            Dim _AUniqueID As String = AllowNull.StringValue(drOld.Item("_AUniqueID"))
            ' AndAlso short-circuits, so a test is marked processed only when its structure has
            ' layers and it has result rows.
            If StructureUIDToLayerDat.ContainsKey(_StructUniqueID) AndAlso AUniqueIDToSortIndices.ContainsKey(_AUniqueID) AndAlso processedAUniqueIDs.Add(_AUniqueID) Then
                Dim sortIndices As List(Of Integer) = AUniqueIDToSortIndices.Item(_AUniqueID)
                For Each drLayer As DataRow In StructureUIDToLayerDat.Item(_StructUniqueID)
                    Dim sortIndex = AllowNull.IntegerValue(drLayer.Item("LayerNumber"))
                    Dim layerName As String = AllowNull.StringValue(drLayer.Item("LayerDesc"))
                    If sortIndices.Contains(sortIndex) Then sortIndices.Remove(sortIndex)
                    Dim newkey As String = MakeKey(sortIndex, _AUniqueID)
                    ' A test has several result rows, but only the first row processed for a test
                    ' adds its names, because later rows of the same test are skipped.
                    If Not r.ContainsKey(newkey) Then
                        r.Add(newkey, layerName)
                    Else
                        ' First throws InvalidOperationException when the pool is already empty,
                        ' which happens when the structure has more duplicate layer numbers than
                        ' spare result numbers.
                        sortIndex = sortIndices.First
                        sortIndices.Remove(sortIndex)
                        newkey = MakeKey(sortIndex, _AUniqueID)
                        If Not r.ContainsKey(newkey) Then r.Add(newkey, layerName)
                    End If

                Next
                ' Result layers that no structure layer claimed still get a name, so every key
                ' built in AddMissingUIDColumns for this test has an entry.
                If sortIndices.Count > 0 Then
                    For Each sortIndex As Integer In sortIndices
                        Dim newkey As String = MakeKey(sortIndex, _AUniqueID)
                        If Not r.ContainsKey(newkey) Then r.Add(newkey, "Unknown")
                    Next
                End If
            End If
        Next

        Return r
    End Function

    ''' <summary>
    ''' Same orphan removal as for deflections, applied to this mapping's source table, with
    ''' deletions gathered first and committed by AcceptChanges.
    ''' </summary>
    Private Sub DeleteOrphans(helper As IAmAnImportContext)
        Dim AUniqueIDs As New HashSet(Of String)
        Dim ds As DataSet = helper.Destination.OpenDataSet("SELECT * FROM [LEEP_NDT]")
        For Each dr As DataRow In ds.Tables(0).Rows
            AUniqueIDs.Add(AllowNull.StringValue(dr.Item("UID_LEEPNDT")))
        Next

        Dim t As DataTable = helper.srcImportData.Tables(OldTableName)
        Dim drs As New List(Of DataRow)
        For Each dr As DataRow In t.Rows
            Dim _AUniqueID As String = AllowNull.StringValue(dr.Item("_AUniqueID"))
            If Not AUniqueIDs.Contains(_AUniqueID) Then drs.Add(dr)
        Next
        For Each dr As DataRow In drs
            dr.Delete()
        Next
        t.AcceptChanges()

    End Sub
    ''' <summary>
    ''' Orphans go first so that only layers of tests present in LEEP_NDT reach the base mapping.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        DeleteOrphans(helper)
        MyBase.MapData(helper, Progress)
    End Sub
End Class
