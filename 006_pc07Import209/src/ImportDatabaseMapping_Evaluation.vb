' Converts the tables of an old evaluation DataSet in place by adding columns and filling them
' from related tables. The constructor hands the base class the name "evaluation" and a set of
' mapping objects. GetInspectionUsage reports a table and field name through its ByRef arguments.
' ConsolidateOldTables does the data work in a fixed pattern: it loads one table into a
' string-keyed Dictionary, walks a second table, copies fields from each matched row, then calls
' AcceptChanges. Later passes read columns that earlier passes wrote, so the shared DataSet
' carries state between them and their order matters.
Imports System.Data.OleDb

Friend Class ImportDatabaseMapping_Evaluation
  Inherits ImportDatabaseMapping_pcase

  Private structures As New evaluation_Structures
  Private layers As New evaluation_layers
  Private results As New evaluation_EvaluationResults

  Public Sub New()
    ' Seven mappings are passed to Add: the three held in the fields above and four LEEP mappings
    ' created inline.
    MyBase.New("evaluation")

    Add(structures)
    Add(layers)
    Add(results)

    Add(New LEEP_NDT())
    Add(New LEEP_BackCalculationRMSE)
    Add(New LEEP_BackCalculationDefl)
    Add(New LEEP_BackCalculationLayer)
  End Sub

  Public Overrides Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
    ' This only sets the two ByRef outputs, so the caller gets "Project" and "_IUniqueID" back.
    TableName = "Project"
    FieldName = "_IUniqueID"
  End Sub

  Public Overrides Sub RemoveObsoleteTables(OldDataSet As System.Data.DataSet)
    ' This adds nothing to the base behaviour.
    MyBase.RemoveObsoleteTables(OldDataSet)
  End Sub

  ''' <summary>
  ''' The steps must run in this order. Each later lookup reads columns filled by an earlier one:
  ''' BelbevioDefLayerExtensions keys, then result _IUniqueID, then layer ReportBasinKey, then layer
  ''' _AUniqueID, then BackCalcModulus.
  ''' </summary>
  Public Overrides Sub ConsolidateOldTables(OldDataSet As DataSet, helper As IAmAnImportContext)
    '*****************************************************************************************
    '***Add StationID to BelbevioDefResults, BelbevioDefLayerExtensions and evaluation_layers ***********
    Dim oBelbevioDefTable As DataTable
    Dim oBelbevioDefLayerTable As DataTable
    Dim oBasinTable As DataTable

    ' DataTableCollection returns Nothing for a missing name, so the Columns and Rows calls below
    ' throw unless every named table exists.
    oBelbevioDefTable = OldDataSet.Tables("evaluation_BelbevioDefResults")
    oBasinTable = OldDataSet.Tables("evaluation_BasinAssignment")
    oBelbevioDefLayerTable = OldDataSet.Tables("evaluation_BelbevioDefLayerExtensions")

    ' Columns.Add throws DuplicateNameException for a column that already exists, so this method
    ' can run only once on a given DataSet. Columns added with only a name are String columns, so
    ' FlexStrength and PercentError later hold the doubles as text.
    With oBelbevioDefTable.Columns
      .Add("_StructUniqueID")
      .Add("_BUniqueID")
      .Add("FlexStrength")
      .Add("StationName")
      .Add("PercentError")
    End With

    'Collect all the BelbevioDefLayerExtensions into a dictionary keyed by _AUniqueID and DropNumber
    Dim layersByKey As New System.Collections.Generic.Dictionary(Of String, DataRow)
    Dim dropNumberList As String
    Dim dropNumber As Integer
    Dim AUniqueID As String
    ' Keys join _AUniqueID and DropNumber with "||". For example, "A1" and 3 give "A1||3". A later
    ' row with the same key replaces the earlier one.
    For Each row As DataRow In oBelbevioDefLayerTable.Rows()
      AUniqueID = AllowNull.StringValue(row("_AUniqueID"))
      dropNumber = AllowNull.IntegerValue(row("DropNumber"))
      dropNumberList = dropNumber.ToString
      layersByKey(AUniqueID & "||" & dropNumberList) = row
    Next row

    'Now find the assosiated BelbevioDefLayerExtensions row to update the new fields
    For Each row As DataRow In oBelbevioDefTable.Rows()
      Dim tempAUniqueID As String = AllowNull.StringValue(row("_AuniqueID"))
      ' A result row's SortIndex plays the part of DropNumber, so result "A1" with SortIndex 3
      ' matches extension key "A1||3".
      dropNumber = AllowNull.IntegerValue(row("SortIndex"))
      dropNumberList = dropNumber.ToString

      Dim key As String = tempAUniqueID & "||" & dropNumberList
      ' Rows with no matching extension keep the new columns unset.
      If layersByKey.ContainsKey(key) = True Then
        Dim LayerRow As DataRow = layersByKey(key)
        'Now update the fields for the row in BelbevioDefResults
        row("_StructUniqueID") = AllowNull.StringValue(LayerRow("_StructUniqueID"))
        row("_BUniqueID") = AllowNull.StringValue(LayerRow("_BUniqueID"))
        row("FlexStrength") = AllowNull.DoubleValue(LayerRow("FlexStrength"))
        row("StationName") = AllowNull.StringValue(LayerRow("StationName"))
        row("PercentError") = AllowNull.DoubleValue(LayerRow("PercentError"))
        LayerRow = Nothing
      End If
    Next

    ' AcceptChanges commits the edits, so these rows report RowState Unchanged instead of
    ' Modified.
    oBelbevioDefTable.AcceptChanges()

    'Update the _StationUniqueID and SortIndex fields in evaluation_BelbevioDefLayerExtensions table ***************
    'collect all the basin assignment data into a dictionary keyed by _StructUniqueID & _BUniqueID 
    Dim basinAssignByKey As New Dictionary(Of String, DataRow)
    Dim _IUniqueID As String
    Dim _StructureUniqueID As String
    Dim _StationUniqueID As String
    With oBelbevioDefLayerTable.Columns
      .Add("_StationUniqueID")
      ' SortIndex is typed Int32 here, unlike the untyped String columns added elsewhere.
      .Add("SortIndex", GetType(System.Int32))
    End With

    For Each row As DataRow In oBasinTable.Rows
      _StructureUniqueID = AllowNull.StringValue(row("_StructUniqueID"))
      _StationUniqueID = AllowNull.StringValue(row("_BUniqueID"))
      ' The key is the two IDs joined with no separator. Structure "S1" with station "B2" gives
      ' "S1B2".
      basinAssignByKey(_StructureUniqueID & _StationUniqueID) = row
    Next row

    'Now find the associated _StructUniqueID in Basin Assignment to insert data into _StatioUniqueID and SortIndex in BelbevioDefLayerExtensions
    For Each row As DataRow In oBelbevioDefLayerTable.Rows
      ' This reads the _StructUniqueID and _BUniqueID that the extension rows already hold and
      ' looks them up with the same unseparated key.
      Dim tempStrutureUniqueID As String = AllowNull.StringValue(row("_StructUniqueID"))
      Dim tempStationUniqueID As String = AllowNull.StringValue(row("_BUniqueID"))
      Dim tempKey As String = tempStrutureUniqueID & tempStationUniqueID
      If basinAssignByKey.ContainsKey(tempKey) = True Then
        Dim basinAssignRow As DataRow = basinAssignByKey(tempKey)
        row("_StationUniqueID") = AllowNull.StringValue(basinAssignRow("_StationUniqueID"))
        ' _StationUniqueID and SortIndex come from the basin assignment row, not from the
        ' extension row.
        row("SortIndex") = AllowNull.IntegerValue(basinAssignRow("SortIndex"))
        basinAssignRow = Nothing
      End If
    Next
    oBelbevioDefLayerTable.AcceptChanges()
    '*****************************************************************************************

    '*****************************************************************************************
    '***Update the StructUniqueID and and IUniqueID with evaluation_EvaluationResult *********
    Dim oStructureTable As DataTable
    Dim oEvaluationTable As DataTable
    Dim oProjectTable As DataTable
    Dim oTrafficGroupTable As DataTable
    Dim oEvaluationLayerTable As DataTable

    oStructureTable = OldDataSet.Tables("evaluation_Structures")
    oEvaluationTable = OldDataSet.Tables("evaluation_EvaluationResults")
    oProjectTable = OldDataSet.Tables("evaluation_Project")
    oTrafficGroupTable = OldDataSet.Tables("traffic_Groups")
    oEvaluationLayerTable = OldDataSet.Tables("evaluation_Layers")

    ' Ewd and StayInLimits are added now. StayInLimits is filled further down. BackCalcModulus is
    ' added with the other late layer columns.
    With oEvaluationLayerTable.Columns
      .Add("Ewd")
      .Add("StayInLimits")
    End With

    With oEvaluationTable.Columns
      .Add("PavementType")
      .Add("_IUniqueID")
      .Add("TrafficPatternKey")
      .Add("PatternVehicle")
      .Add("Load")
      .Add("PatternID")
      .Add("VehicleID")
    End With


    'collect all the structure data into a dictionary keyed by _StructUniqueID
    Dim structureByKey As New Dictionary(Of String, DataRow)
    Dim _StructUniqueID As String

    ' Later rows with the same _StructUniqueID replace earlier ones. This map is reused for the
    ' ReportBasinKey fallback below.
    For Each row As DataRow In oStructureTable.Rows
      _StructUniqueID = AllowNull.StringValue(row("_StructUniqueID"))
      structureByKey(_StructUniqueID) = row
    Next row

    'Now find the associated _StructUniqueID in evaluation_Structures to insert data into evaluation_EvaluationResults
    For Each row As DataRow In oEvaluationTable.Rows
      ' Results name the column _StructureUniqueID while structures use _StructUniqueID; both hold
      ' the value that joins them.
      Dim tempStructUniqueID As String = AllowNull.StringValue(row("_StructureUniqueID"))
      If structureByKey.ContainsKey(tempStructUniqueID) = True Then
        Dim structureRow As DataRow = structureByKey(tempStructUniqueID)
        row("PavementType") = AllowNull.StringValue(structureRow("PavementType"))
        ' _IUniqueID written here is the key for the project lookup that follows, so this pass
        ' must run first.
        row("_IUniqueID") = AllowNull.StringValue(structureRow("_IUniqueID"))
        structureRow = Nothing
      End If
    Next row
    oEvaluationTable.AcceptChanges()

    'collect all the pavement_inspection data into a dictionary key by date
    Dim inspectionByKey As New Dictionary(Of String, DataRow)
    Dim pavementTable As DataTable = OldDataSet.Tables("pavement_Inspections")
    Dim _date As String

    For Each row As DataRow In pavementTable.Rows
      ' Rows are keyed by the DATE value as a string, and a later row with the same date replaces
      ' an earlier one.
      _date = AllowNull.StringValue(row("DATE"))
      inspectionByKey(_date) = row
    Next row

    For Each row As DataRow In oProjectTable.Rows
    Next
    oProjectTable.AcceptChanges()

    'collect all the project information into a dictionary keyed by _IUniqueID
    Dim projectByKey As New Dictionary(Of String, DataRow)
    Dim _IUniqueID1 As String

    For Each row As DataRow In oProjectTable.Rows
      ' Later project rows with the same _IUniqueID replace earlier ones.
      _IUniqueID1 = AllowNull.StringValue(row("_IUniqueID"))
      projectByKey(_IUniqueID1) = row
    Next row

    'Now find the associated _IUniqueID in project_Projects to insert data into evaluation_EvaluationResults
    For Each row As DataRow In oEvaluationTable.Rows
      Dim tempIUniqueID As String = AllowNull.StringValue(row("_IUniqueID"))
      If projectByKey.ContainsKey(tempIUniqueID) = True Then
        Dim projectRow As DataRow = projectByKey(tempIUniqueID)
        row("TrafficPatternKey") = AllowNull.StringValue(projectRow("TrafficPatternKey"))
        Dim _TrafficPatternKey As String = AllowNull.StringValue(projectRow("TrafficPatternKey"))
        Dim _vehicleUniqueID As String = AllowNull.StringValue(row("_VehicleUniqueID"))
        ' PatternVehicle joins the project's TrafficPatternKey and the result's _VehicleUniqueID,
        ' for example "T1" and "V9" give "T1V9".
        row("PatternVehicle") = _TrafficPatternKey & _vehicleUniqueID
        projectRow = Nothing
      Else
        ' Unmatched results get empty strings instead of staying unset.
        row("TrafficPatternKey") = ""
        row("PatternVehicle") = ""
      End If
    Next row
    oEvaluationTable.AcceptChanges()

    'Update the PatternVehile field in Traffic_Groups with same data from evaluation_EvaluationResults
    oTrafficGroupTable.Columns.Add("PatternVehicle")
    For Each row1 As DataRow In oTrafficGroupTable.Rows()
      ' The same concatenation builds the traffic group's PatternVehicle, so PatternID "P1" and
      ' VehicleID "V2" give "P1V2".
      row1("PatternVehicle") = AllowNull.StringValue(row1("PatternID")) & (AllowNull.StringValue(row1("VehicleID")))
    Next row1
    oTrafficGroupTable.AcceptChanges()

    'Update the Load, PatternID, VehicleID field in Evaluation_EvaluationResults from Traffic_Group
    Dim vehicleByKey As New Dictionary(Of String, DataRow)
    Dim vehicleByIDKey As New Dictionary(Of String, DataRow)
    Dim _TrafficID As String
    Dim _vehicleID As String
    Dim trafficGroupRow As DataRow
    ' One pass fills two maps over the same rows: one keyed by TrafficID and one keyed by
    ' VehicleID. For duplicate keys, the last row wins in each map.
    For Each row2 As DataRow In oTrafficGroupTable.Rows
      _TrafficID = AllowNull.StringValue(row2("TrafficID"))
      _vehicleID = AllowNull.StringValue(row2("VehicleID"))
      vehicleByKey(_TrafficID) = row2
      vehicleByIDKey(_vehicleID) = row2
    Next row2

    For Each row As DataRow In oEvaluationTable.Rows
      Dim tempVehicleUniqueID As String = AllowNull.StringValue(row("_VehicleUniqueID"))
      ' A result's _VehicleUniqueID is tried first as a TrafficID, then as a VehicleID.
      If vehicleByKey.ContainsKey(tempVehicleUniqueID) = True Then
        trafficGroupRow = vehicleByKey(tempVehicleUniqueID)
        row("Load") = AllowNull.DoubleValue(trafficGroupRow("Load"))
        row("PatternID") = AllowNull.StringValue(trafficGroupRow("PatternID"))
        row("VehicleID") = AllowNull.StringValue(trafficGroupRow("VehicleID"))
        trafficGroupRow = Nothing
      ElseIf vehicleByIDKey.ContainsKey(tempVehicleUniqueID) = True Then
        trafficGroupRow = vehicleByIDKey(tempVehicleUniqueID)
        row("Load") = AllowNull.DoubleValue(trafficGroupRow("Load"))
        row("PatternID") = AllowNull.StringValue(trafficGroupRow("PatternID"))
        row("VehicleID") = AllowNull.StringValue(trafficGroupRow("VehicleID"))
        trafficGroupRow = Nothing
      Else
        ' With neither match, Load becomes 0.0 and the two IDs get marker text.
        row("Load") = 0.0
        row("PatternID") = "PatternID Not Found"
        row("VehicleID") = "VehicleID Not Found"
      End If
    Next row
    oEvaluationTable.AcceptChanges()
    '****************************************************************************************

    '****************************************************************************************
    '** Edit evaluation_Layers table. Add new fields and populate from other table ***********
    Dim test1ByKey As New Dictionary(Of String, DataRow)
    Dim test2ByKey As New Dictionary(Of String, DataRow)
    Dim layerExtdByKey As New Dictionary(Of String, String)

    With oEvaluationLayerTable.Columns
      .Add("ReportBasinKey")
      .Add("_AUniqueID")
      .Add("BackCalcModulus")
    End With

    Dim _ReportStructureKey As String
    Dim _ReportBasinKey As String

    ' One pass builds two maps. test2ByKey maps ReportStructureKey to the project row.
    ' layerExtdByKey maps the project's _IUniqueID straight to its ReportBasinKey string.
    For Each row As DataRow In oProjectTable.Rows()
      _ReportStructureKey = AllowNull.StringValue(row("ReportStructureKey"))
      test2ByKey(_ReportStructureKey) = row
      _ReportBasinKey = AllowNull.StringValue(row("ReportBasinKey"))
      layerExtdByKey(AllowNull.StringValue(row("_IUniqueID"))) = _ReportBasinKey
    Next

    Dim tempStructUniqueID1 As String
    For Each row As DataRow In oEvaluationLayerTable.Rows()
      tempStructUniqueID1 = AllowNull.StringValue(row("_StructUniqueID"))
      Dim sKey2 As String = tempStructUniqueID1
      ' The layer's _StructUniqueID is looked up against project ReportStructureKey values.
      If test2ByKey.ContainsKey(sKey2) = True Then
        Dim _row As DataRow = test2ByKey(sKey2)
        row("ReportBasinKey") = AllowNull.StringValue(_row("ReportBasinKey"))
        _row = Nothing
      Else
        ' project_Projects is no longer in the old MDB.  Get the ReportBasinKey from the matching _IUniqueID from evaluation_Structures
        If structureByKey.ContainsKey(tempStructUniqueID1) Then
          Dim _structRow As DataRow = structureByKey(tempStructUniqueID1)
          Dim _IUniqueID2 As String = AllowNull.StringValue(_structRow("_IUniqueID"))
          If layerExtdByKey.ContainsKey(_IUniqueID2) = True Then
            Dim _ReportBasinKey1 As String = layerExtdByKey(_IUniqueID2)
            row("ReportBasinKey") = _ReportBasinKey1
          End If
        End If
      End If
    Next
    'update the StayInLimits field in evaluation_Layers from Project_Projects
    For Each row As DataRow In oEvaluationLayerTable.Rows()
      ' This is a nested scan, not a map lookup, so the first matching structure and project win.
      ' In the Dictionary passes the last match wins. When a structure matches but no project
      ' does, StayInLimits stays unset and the structure loop still exits.
      For Each row2 As DataRow In oStructureTable.Rows()
        If row("_StructUniqueID").ToString = row2("_StructUniqueID").ToString Then
          For Each row3 As DataRow In oProjectTable.Rows()
            If row3("_IUniqueID").ToString = row2("_IUniqueID").ToString() Then
              row("StayInLimits") = AllowNull.BooleanValue(row3("StayInLimits"))
              Exit For
            End If
          Next
          Exit For
        End If
      Next
    Next

    'FIll the backCalc info in from the _AuniqueID
    Dim layerExt2ByKey As New Dictionary(Of String, DataRow)
    Dim _StructUniqueID2 As String
    Dim _BUniqueID As String
    For Each row As DataRow In oBelbevioDefLayerTable.Rows()
      _StructUniqueID2 = AllowNull.StringValue(row("_StructUniqueID"))
      _BUniqueID = AllowNull.StringValue(row("_BUniqueID"))
      ' The key joins structure and station with "_". For example, "S1" and "B2" give "S1_B2".
      layerExt2ByKey(_StructUniqueID2 & "_" & _BUniqueID) = row
    Next

    For Each row As DataRow In oEvaluationLayerTable.Rows()
      Dim _StructUniqueID3 As String = AllowNull.StringValue(row("_StructUniqueID"))
      ' The layer's ReportBasinKey, filled above, stands in for the extension's _BUniqueID, so
      ' layers without one match only extension rows whose _BUniqueID gives the same joined key.
      Dim _BUniqueID2 As String = AllowNull.StringValue(row("ReportBasinKey"))
      Dim key As String = _StructUniqueID3 & "_" & _BUniqueID2
      If layerExt2ByKey.ContainsKey(key) Then
        Dim LayerExt2Row As DataRow = layerExt2ByKey(key)
        row("_AUniqueID") = AllowNull.StringValue(LayerExt2Row("_AUniqueID"))
        LayerExt2Row = Nothing
      End If
    Next

    'Update the BackCalcModulus field from the BelbevioDefResults table
    'collect all BelbevioDefResults into dictionary keyed by _AUniqueID and SortIndex
    Dim BelbevioDefLayerExtensionByKey As New Dictionary(Of String, DataRow)
    Dim _AUniqueID As String
    'collect all the evaluation_layer keyed by _AUniqueID and createOrder
    Dim layerByKey As New Dictionary(Of String, DataRow)
    Dim keyString As String

    ' Built from BelbevioDefResults after their first update, keyed _AUniqueID||SortIndex like the
    ' first map.
    For Each row4 As DataRow In oBelbevioDefTable.Rows
      ' The map is built after the first update of BelbevioDefResults.
      _AUniqueID = AllowNull.StringValue(row4("_AUniqueID"))
      dropNumber = AllowNull.IntegerValue(row4("SortIndex"))
      dropNumberList = dropNumber.ToString
      BelbevioDefLayerExtensionByKey(_AUniqueID & "||" & dropNumberList) = row4
    Next row4

    Dim CreateOrder As Integer = 1
    Dim currStruUniqueId As String = ""
    ' Walking the sorted view lets CreateOrder count layers within each structure in LayerNumber
    ' order.
    oEvaluationLayerTable.DefaultView.Sort = "[_StructUniqueID], [LayerNumber]"
    For Each row5 As DataRowView In oEvaluationLayerTable.DefaultView
      _AUniqueID = AllowNull.StringValue(row5("_AUniqueID"))
      Dim strUniqueID As String = AllowNull.StringValue(row5("_StructUniqueID"))
      ' The count restarts at 1 for each new structure. Layers of S1 get 1, 2 and 3, and the first
      ' layer of S2 gets 1 again.
      If strUniqueID <> currStruUniqueId Then
        CreateOrder = 1
        currStruUniqueId = strUniqueID
      Else
        CreateOrder = CreateOrder + 1
      End If
      ' CreateOrder takes the place of SortIndex in the key, so the second layer of a structure
      ' with _AUniqueID "A1" looks up "A1||2".
      keyString = _AUniqueID & "||" & CreateOrder.ToString
      If BelbevioDefLayerExtensionByKey.ContainsKey(keyString) = True Then
        Dim belbevioDefLayerRow As DataRow = BelbevioDefLayerExtensionByKey(keyString)
        ' Ewd is read from the matched BelbevioDefResults row. Layers with no match get 0.0.
        row5("BackCalcModulus") = AllowNull.DoubleValue(belbevioDefLayerRow("Ewd"))
        belbevioDefLayerRow = Nothing
      Else
        row5("BackCalcModulus") = 0.0
      End If
    Next
    ' Writes through the DataRowView change the underlying rows, and AcceptChanges then commits
    ' them like the other passes.
    oEvaluationLayerTable.AcceptChanges()

  End Sub

End Class
