Option Strict On

''' <summary>
''' cross reference table class, base mapped data, table and field names with old&new database connectivity
''' </summary>
''' <remarks>This class should know all the Old and New fieldnames as constants and within the constructor
''' it should specify this objects and relationships in the two databases. 
'''</remarks>
Friend Class ImportDatabaseMapping_Design
    Inherits ImportDatabaseMapping_pcase

    Private mdesigns_Design As New designs_Design
    Private mdesigns_FDR As New designs_FDR
    Private mdesigns_Layers As New designs_Layers
    Private mdesigns_SeasonalValues As New designs_SeasonalValues
    Private mdesigns_Seasons As New designs_Seasons
    Private mdesigns_SeasonSets As New designs_SeasonSets
    Private mdesigns_LayerSets As New designs_LayerSets

    ''' <summary>
    ''' Season sets and seasons are listed before the designs that refer to them. FDR and layer sets
    ''' come after designs_Design, whose source table they read.
    ''' </summary>
    Public Sub New()
        MyBase.New("designs")

        Add(mdesigns_SeasonSets)

        Add(mdesigns_Seasons)
        Add(mdesigns_Design)
        Add(mdesigns_FDR)

        Add(mdesigns_LayerSets)
        Add(mdesigns_Layers)

        Add(mdesigns_SeasonalValues)
    End Sub
 
    ''' <summary>
    ''' Design tables have no inspection usage, so both names are returned empty.
    ''' </summary>
    Public Overrides Sub GetInspectionUsage(ByRef TableName As String, ByRef FieldName As String)
        TableName = ""
        FieldName = ""
    End Sub

    Public Overrides Sub ConsolidateOldTables(OldDataSet As DataSet, helper As IAmAnImportContext)

        ' With no designs, the rows of every design table are cleared so that dependent rows are
        ' not imported without their design.
        If OldDataSet.Tables("designs_Design").Rows.Count = 0 Then ' no designs on this import: empty all design tables
            For Each m As OldToNewMapping In Me
                If OldDataSet.Tables.Contains(m.OldTableName) Then
                    OldDataSet.Tables(m.OldTableName).Rows.Clear()
                End If
            Next
        End If

        Dim dtDesign As DataTable = OldDataSet.Tables("Designs_Design")
        With dtDesign.Columns
            ' These columns are filled below. Codes that are not listed leave them null. Adding
            ' them a second time would throw.
            .Add("UID_PavementUse", GetType(String))
            .Add("UID_AnalysisTypeCode", GetType(String))
            .Add("UID_TrafficArea", GetType(String))
            .Add("UID_PavementSurfaceType", GetType(String))
            .Add("UID_FDRUniqueID", GetType(String))
        End With
        Dim dictAnalysisType As New Dictionary(Of String, String)
        For Each r As DataRow In dtDesign.Rows
            ' Add throws on a repeated DesignId. The map is read later by the seasonal values
            ' step.
            dictAnalysisType.Add(r("DesignId").ToString, r("AnalysisTypeCode").ToString)
            Select Case r("DesignTypeCode").ToString
                Case "0"  ' "DesignTypeCode" "AirField"
                    r("UID_PavementUse") = "Airfield"
                Case "1"  ' "DesignTypeCode" "Roadway"
                    r("UID_PavementUse") = "Roadway/Parking"
            End Select
        Next

        For Each r As DataRow In dtDesign.Rows
            Select Case r("AnalysisTypeCode").ToString
                Case "CBR"  ' "AnalysisTypeCode" "CBR"
                    r("UID_AnalysisTypeCode") = "CBR_CalculationModel"
                Case "K"  ' "AnalysisTypeCode" "K"
                    r("UID_AnalysisTypeCode") = "K_CalculationModel"
                Case "LED"  ' "AnalysisTypeCode" "LED"
                    r("UID_AnalysisTypeCode") = "LE_CalculationModel"
            End Select
        Next

        For Each r As DataRow In dtDesign.Rows
            ' Areas 0 and 1 depend on the design type: "0" takes the airfield key and any other
            ' type takes the road key. Areas 2 and 3 always take the airfield key.
            Select Case r("TrafficArea").ToString
                Case "0"  ' 0 = "Runway Ends, Primary Taxi ways"
                    If r("DesignTypeCode").ToString = "0" Then ' Runway Ends, Primary Taxi ways,   AF	
                        r("UID_TrafficArea") = "0-A-RunwayEndsPrimaryTaxiways"
                    Else ' Special area Roads  
                        r("UID_TrafficArea") = "0 - area roads"
                    End If
                Case "1"  ' 1 = "Parking Aprons"
                    If r("DesignTypeCode").ToString = "0" Then ' "Parking Aprons"
                        r("UID_TrafficArea") = "1-B-ParkingAreasAprons"
                    Else ' Special area Parking
                        r("UID_TrafficArea") = "1 - area parking"
                    End If
                Case "2"  ' 2 = "Secondary Taxi ways, Runway Insides, Hangers"
                    r("UID_TrafficArea") = "2-C-RnyInsideScndTaxiHanger"
                Case "3"  ' 3 = "Runway Edges & Overrun"
                    r("UID_TrafficArea") = "3-D-RnwyEdgesOverruns"
            End Select
        Next

        ' fill out the FDR/Property field for new design data, based on tracking all designs onto a UID...
        For Each d As DataRow In dtDesign.Rows
            ' Registers each design with the FDR mapping, which later creates the matching FDR
            ' rows. This must run before that mapping's MapData.
            d("UID_FDRUniqueID") = mdesigns_FDR.AddFDRForDesign(d("DesignId").ToString)
        Next

        ' convert pavement type code to old val|old val and new surface code
        Dim dtLayer As DataTable = OldDataSet.Tables("Designs_Layers")
        ' Reclassifies overlays by the top layer (LayerNumber 1). ACOV over flexible (0) becomes
        ' 4, and a PCC overlay type over rigid (1) becomes 8. Equals compares boxed values
        ' including their type, so a match needs Integer numbers and String type IDs.
        For Each d As DataRow In dtDesign.Rows
            Dim dl As DataRow
            For Each dl In dtLayer.Rows
                If dl("DesignID").Equals(d("DesignID")) Then
                    If dl("LayerNumber").Equals(1) And dl("LayerTypeID").Equals("ACOV") And d("PavementTypeCode").Equals(0) Then
                        d("PavementTypeCode") = 4
                    ElseIf dl("LayerNumber").Equals(1) And dl("LayerTypeID").Equals("PCCFBOV") And d("PavementTypeCode").Equals(1) Then
                        d("PavementTypeCode") = 8
                    ElseIf dl("LayerNumber").Equals(1) And dl("LayerTypeID").Equals("PCCPBOV") And d("PavementTypeCode").Equals(1) Then
                        d("PavementTypeCode") = 8
                    ElseIf dl("LayerNumber").Equals(1) And dl("LayerTypeID").Equals("PCCUBOV") And d("PavementTypeCode").Equals(1) Then
                        d("PavementTypeCode") = 8
                    End If
                End If
                dtDesign.AcceptChanges()
            Next

            ' The new keys carry their own numbering. For example, old 0 with an ACOV top layer
            ' becomes 4, which gives "8 - AC overlay Over AC".
            Select Case d("PavementTypeCode").ToString
                Case "0"  ' Name="Flexible"
                    d("UID_PavementSurfaceType") = "0 - flexible"
                Case "1"  ' Name="Rigid"
                    d("UID_PavementSurfaceType") = "1 - rigid"
                Case "2"  ' Name="Unsurfaced"
                    d("UID_PavementSurfaceType") = "4 - unsurfaced"
                Case "3"  ' Name="Mat"
                    d("UID_PavementSurfaceType") = "5 - mat"
                Case "4"  ' Name="AC Overlay Over AC"
                    d("UID_PavementSurfaceType") = "8 - AC overlay Over AC"
                Case "5"  ' Name="PCC Overlay Over AC"
                    d("UID_PavementSurfaceType") = "7 - PCC Overlay Over AC"
                Case "6"  ' Name="Shoulders Flexible"
                    d("UID_PavementSurfaceType") = "9 - Shoulders Flexible"
                Case "7"  ' Name="Shoulders Rigid"
                    d("UID_PavementSurfaceType") = "10 - Shoulders Rigid"
                Case "8"  ' Name="PCC Overlay Over PCC"	
                    d("UID_PavementSurfaceType") = "3 - PCC overlay over PCC"
                Case "9"  ' Name="AC Overlay Over PCC"
                    d("UID_PavementSurfaceType") = "2 - AC Overlay Over PCC"
            End Select
        Next
        ' Every design gets SortIndex 1, which the layer set mapping copies.
        dtDesign.Columns.Add("SortIndex", GetType(Integer))
        For Each dr As DataRow In dtDesign.Rows
            dr("SortIndex") = 1
        Next
        dtDesign.AcceptChanges()

        Dim dtLayers As DataTable = OldDataSet.Tables("Designs_Layers")
        dtLayers.Columns.Add("UID_LYFrostType", GetType(String))
        ' Codes not listed leave UID_LYFrostType null. For example, code 1 gives "4-F1".
        For Each d As DataRow In dtLayers.Rows
            Select Case d("FrostCode").ToString
                Case "0"  ' "No Frost Susceptibility (NFS)",0
                    d("UID_LYFrostType") = "0-NFS"
                Case "1"  ' "Moderate Frost Susceptible (F1)",1
                    d("UID_LYFrostType") = "4-F1"
                Case "2"  ' "Highly Frost Susceptible (F2)",2
                    d("UID_LYFrostType") = "5-F2"
                Case "3"  ' "Gravels or Gap-graded Sands containing 10% passing the #200 Sieve (F3F4)",3
                    d("UID_LYFrostType") = "6-F3F4"
            End Select
        Next
        dtLayers.AcceptChanges()

        ' in the seasonal data table, set either cbr or kvalue.
        Dim dtSeasonalValues As DataTable = OldDataSet.Tables("Designs_SeasonalValues")
        With dtSeasonalValues.Columns
            .Add("CBR", GetType(String))
            .Add("KValue", GetType(String))
        End With

        ' Both values start at 0. Strength goes into CBR or KValue by the design's analysis type,
        ' and LED designs keep both at 0.
        For Each d As DataRow In dtSeasonalValues.Rows
            d.Item("CBR") = 0
            d.Item("KValue") = 0
            ' collect the design.analysis type dictionary for use here
            Dim AnalysisType = dictAnalysisType(d("DesignId").ToString)
            Select Case AnalysisType
                Case "CBR" ' "AnalysisTypeCode" "CBR"
                    d.Item("CBR") = d("Strength").ToString
                Case "K"  ' "AnalysisTypeCode" "K"
                    d.Item("KValue") = d("Strength").ToString
            End Select
        Next
        dtSeasonalValues.AcceptChanges()
    End Sub

    Public Overrides Sub RemoveObsoleteTables(OldDataSet As DataSet)
        MyBase.RemoveObsoleteTables(OldDataSet)
    End Sub


End Class
