' Imports layers, season sets, seasons and seasonal values of historical designs into the
' destination database. Each class declares its column mappings, with unit conversions, in its
' constructor. Each MapData override first rewrites rows of the source table in place, adding
' columns and replacing codes and values, and then calls the base MapData, which copies the rows
' through those mappings. The preprocessing must therefore come before the base call. Seasonal
' values also adjust the destination table after the base call.
Imports pcToolsCore
Imports EngineeringModule.Constants
''' <summary>
''' Layer mapping; several target columns hold inch values converted to millimetres, and strengths
''' converted from psi to MPa.
''' </summary>
Class designs_Layers
    Inherits designs_table_baseClass
    Public Sub New()
        MyBase.New("designs_Layers", "Evaluation_Layer", "LayerId", "UID_Layer", "Design Layers")

        ' The design id lands in the layer's layer-set link column.
        Add(New FieldMapping("DesignId", "UID_LayerLayerset", FieldMapping.UnitConversions.None))
        ' The source has no UID_LayerType column until Convert_UID_LayerType adds and fills it.
        Add(New FieldMapping("UID_LayerType", FieldMapping.UnitConversions.None))
        ' The Density values read here are not the imported ones; Convert_UID_LayerType overwrites
        ' them with the destination's value for the layer type.
        Add(New FieldMappingPoundsPerCubicFoot2KilogramsPerCubicMeter("Density", "DryWeight"))
        Add(New FieldMapping("MoistureContent", "MoistureContent", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("UID_LYFrostType", "UID_LYFrostType", FieldMapping.UnitConversions.None))

        Add(New FieldMapping("MaterialTypeId", "UID_MaterialType", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("LayerNumber", "LayerNumber", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("Analyze", "Analyze", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("MinimumThickness", "MinimumThickness", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("BaseEFactor", "BaseEFactor", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("SubbaseEFactor", "SubbaseEFactor", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("FlexuralStrength", "FlexuralStrength", FieldMapping.UnitConversions.PoundForcePerSquareInch2MegaPascal))

        Add(New FieldMapping("", "CanBeDeleted", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("PercentSteel", "PercentSteel", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("DesignThickness", "Thickness", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("RequiredThickness", "RequiredThickness", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("EquivalentThickness", "EquivalentThickness", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("ReducedSubgradeStrengthThickness", "ReducedSubgradeStrengthThickness", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("LimitedSubgradePenetrationThickness", "LimitedSubgradePenetrationThickness", FieldMapping.UnitConversions.InchesToMillimeters))
        Add(New FieldMapping("Depth", FieldMapping.UnitConversions.None))

        Add(New FieldMapping("DryWeight", "DryWeight", FieldMapping.UnitConversions.PoundsPerCubicFoot2KilogramsPerCubicMeter))
        Add(New FieldMapping("CrCb", "CrCb", FieldMapping.UnitConversions.None))
        Add(New FieldMapping("LoadTransfer", "LoadTransfer", FieldMapping.UnitConversions.None))
        ' Slip exists in the source only because AddMissingUIDColumns adds it, always 0.0.
        Add(New FieldMapping("Slip", FieldMapping.UnitConversions.None))
    End Sub


    ''' <summary>
    ''' Translates each row's old LayerTypeId into the new layer type id. It then replaces the row's
    ''' MoistureContent and Density with the values the destination reports for that type, so the
    ''' type's values win over whatever the source held. Columns.Add throws on a duplicate column
    ''' name, so this can run only once per import.
    ''' </summary>
    Private Sub Convert_UID_LayerType(Helper As IAmAnImportContext)
        Dim Table As DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        Table.Columns.Add("UID_LayerType")
        For Each oldrow As DataRow In Table.Rows
            Dim uid = pcToolsCore.StaticLibraryTypes.LayerTypes.OldStyleDBUID2Id(AllowNull.StringValue(oldrow("LayerTypeId")))
            ' Both start at 0 and are written back exactly as they are after GetLayerInfo.
            Dim moisture As Double, density As Double
            Helper.Destination.GetLayerInfo(uid, moisture, density)

            oldrow("UID_LayerType") = uid
            oldrow("MoistureContent") = moisture
            oldrow("Density") = density
        Next

    End Sub

    ''' <summary>
    ''' Fills in a material only where the source says "NA", keyed on the old LayerTypeId string
    ''' rather than the converted UID. For example, NA with PCC becomes PCC and NA with DRA becomes
    ''' BASCA. NA with any other layer type stays NA.
    ''' </summary>
    Private Sub ConvertUIDMaterialType(Helper As IAmAnImportContext)
        Dim Table As DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        For Each oldrow As DataRow In Table.Rows
            If oldrow("MaterialTypeId").ToString = "NA" Then
                If oldrow("LayerTypeId").ToString = "PCC" Then
                    oldrow("MaterialTypeId") = "PCC"
                ElseIf oldrow("LayerTypeId").ToString = "DRA" Then
                    oldrow("MaterialTypeId") = "BASCA"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' After the base columns are added, gives every source row a Double Slip of 0.0, so the Slip
    ''' mapping always finds a value.
    ''' </summary>
    Friend Overrides Sub AddMissingUIDColumns(helper As IAmAnImportContext)
        MyBase.AddMissingUIDColumns(helper)
        Dim t As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        t.Columns.Add("Slip", GetType(Double))
        For Each oldrow As DataRow In t.Rows
            oldrow("Slip") = 0.0
        Next
    End Sub

    Public Overrides Sub MapFieldValues(newRow As DataRow, oldRow As DataRow, helper As IAmAnImportContext)
        MyBase.MapFieldValues(newRow, oldRow, helper)
        ' This runs after the base mapping, so it overrides the mapped Analyze value. It can only
        ' switch Analyze off, for layers of type UNKNOWN or geotextile layers, and never switches it
        ' on.
        If AllowNull.BooleanValue(newRow("Analyze")) Then
            ' Uses DBUID2Id here, because UID_LayerType already holds the converted id, not the
            ' old-style code.
            Dim LayerTypeId = StaticLibraryTypes.LayerTypes.DBUID2Id(AllowNull.StringValue(newRow("UID_LayerType")))
            If LayerTypeId = StaticLibraryTypes.LayerTypes.TypeIDs.UNKNOWN OrElse StaticLibraryTypes.LayerTypes.IsGeotextile(LayerTypeId) Then
                newRow("Analyze") = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both conversions write into the source table that the base MapData then reads, so they must
    ''' run first and in this order.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
        Convert_UID_LayerType(helper)
        ConvertUIDMaterialType(helper)
        MyBase.MapData(helper, Progress)
    End Sub

End Class

''' <summary>
''' Season set mapping; annual sets, marked by SeasonSetId "A", are flagged through SYS_IsAllYear.
''' </summary>
Class designs_SeasonSets
        Inherits designs_table_baseClass
        ''' <summary>
        ''' Shared by the field mapping and PreprocessProjectOwnerData, so the owner column prepared
        ''' before mapping is the one the mapping reads.
        ''' </summary>
        Dim NewOwnerFieldName As String = "UID_SEASNSETProject"
        Public Sub New()
            MyBase.New("designs_SeasonSets", "SeasonSets", "SeasonsetId", "UID_SEASNSETUniqueID", "Design Season Sets")
            Add(New FieldMapping(NewOwnerFieldName, FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SeasonSetName", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("VerifyId", "UID_VerifyId", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Deleteable", "Deleteable", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SYS_IsAllYear", FieldMapping.UnitConversions.None))
        End Sub
        ''' <summary>
        ''' Owner data is prepared, then the all-year flag, then the annual season-set mapping, all
        ''' before the base copy reads the rows.
        ''' </summary>
        Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
            PreprocessProjectOwnerData(helper, NewOwnerFieldName)
            PopulateAllYearColumn(helper)
            MapAnnualSeasonSetsAndSeasons(helper, "designs_SeasonSets", "SeasonSetId", "VerifyId", "A")
            MyBase.MapData(helper, Progress)
        End Sub

        ''' <summary>
        ''' Adds SYS_IsAllYear and sets it from the raw SeasonSetId. A row with "A" has its
        ''' SeasonSetId replaced by the historical design project UID and is flagged True. Any other
        ''' id, such as "B", is left as is and flagged False. Because SYS_IsAllYear is added with
        ''' Columns.Add, this too can run only once.
        ''' </summary>
        Private Sub PopulateAllYearColumn(helper As IAmAnImportContext)
            Dim t As DataTable = helper.srcImportData.Tables("designs_SeasonSets")
            t.Columns.Add("SYS_IsAllYear", GetType(Boolean))
            For Each row As DataRow In t.Rows
                Dim IsAnnual As Boolean = False
                Dim SeasonSetId = AllowNull.StringValue(row("SeasonSetId"))
                If SeasonSetId = "A" Then
                    row("SeasonSetId") = helper.HistoricalDesignProjectUID
                    IsAnnual = True
                End If
                row("SYS_IsAllYear") = IsAnnual
            Next
        End Sub
    End Class

    Class designs_Seasons
        Inherits designs_table_baseClass
        Public Sub New()
            MyBase.New("designs_Seasons", "Seasons", "SeasonId", "UID_SEASNUniqueID", "Design Seasons")
            Add(New FieldMapping("SeasonsetId", "UID_SEASNSETUniqueID", FieldMapping.UnitConversions.None))

            Add(New FieldMapping("SeasonNumber", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("StartingPoint", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("EndingPoint", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("StartingDay", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("EndingDay", FieldMapping.UnitConversions.None))
        End Sub
        Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
            ' Season ids are remapped with code "C" and their season-set ids with code "A", both
            ' before the base copy.
            MapAnnualSeasonSetsAndSeasons(helper, "designs_Seasons", "SeasonId", "", "C")
            MapAnnualSeasonSetsAndSeasons(helper, "designs_Seasons", "SeasonsetId", "", "A")
            MyBase.MapData(helper, Progress)
        End Sub
    End Class

    Class designs_SeasonalValues
        Inherits designs_table_baseClass
        Public Sub New()
            MyBase.New("designs_SeasonalValues", "SeasonalValues", "SeasonalValueId", "UID_SEASNVUniqueID", "Seasonal Values for designs")
            Add(New FieldMapping("DesignId", "", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("SeasonId", "UID_SEASNVSEANSUniqueID", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("LayerId", "UID_SEASNVLYRUniqueID", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("CBR", "CBR", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("KValue", "KValue", FieldMapping.UnitConversions.PoundsPerCubicInch2KiloPascalsPerMillimeter))
            Add(New FieldMapping("Modulus", "Modulus", FieldMapping.UnitConversions.PoundForcePerSquareInch2MegaPascal))
            Add(New FieldMapping("PoissonsRatio", FieldMapping.UnitConversions.None))
            Add(New FieldMapping("Slip", FieldMapping.UnitConversions.None))

        End Sub
        ''' <summary>
        ''' The base copy runs between the season remapping and the slip conversion, because the
        ''' slip conversion reads the destination table.
        ''' </summary>
        Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)
            MapAnnualSeasonSetsAndSeasons(helper, "designs_SeasonalValues", "SeasonId", "", "C")
            MyBase.MapData(helper, Progress)
            'convert slip
            Dim ds = helper.Destination.OpenDataSet("Select [SeasonalValues].* From [SeasonalValues]")
            Dim table = ds.Tables(0)
            For Each row As DataRow In table.Rows
                ' Example: Slip 0 gives 1.0, Slip 100000 gives 0.0, and any other value, such as
                ' 50, gives 0.95.
                If AllowNull.IntegerValue(row("Slip")) = 0 Then
                    row("Slip_Double") = 1.0
                ElseIf AllowNull.IntegerValue(row("Slip")) = 100000 Then
                    row("Slip_Double") = 0.0
                Else
                    row("Slip_Double") = 0.95
                End If
            Next
            ' Writes the changed Slip_Double values back; without this the loop's edits remain
            ' only in the in-memory data set.
            helper.Destination.UpdateDestinationData(ds, "SeasonalValues", "")
        End Sub
    End Class
