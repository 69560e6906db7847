' Imports DCP layer rows into Evaluation_Layer beneath the layer sets already in the destination.
' MapData first derives columns on the source table (new layer type UID, material type name and
' UID, the CBR or k-value split, and starting depth), because the constructor's field mappings
' read those columns when MapFieldValues copies each row. It then creates a destination layer for
' each source layer whose parent layer set exists in Evaluation_LayerSet and whose own UID is not
' yet present, and writes them in one update. The helpers add their columns unconditionally, so
' MapData can run only once per loaded source table; a second call would fail on the duplicate
' column names.
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.PC2

Friend Class DCPLayers
    Inherits DCP

    ''' <summary>
    ''' Mappings given one name read a column derived in MapData. Thickness and StartingDepth go
    ''' through FieldMappingIn2MM and Modulus through the pound-force-to-megapascal mapping;
    ''' BearingCapacity and Strength have no source column.
    ''' </summary>
    Public Sub New()
        MyBase.New("dcp_Layers", "Evaluation_Layer", "_LUniqueID", "UID_Layer", "dcp_Structures", "_StructUniqueID", "DCP Layers")
        Me.Add(New FieldMapping("LayerNumber", "LayerNumber", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("UID_LayerType", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMappingIn2MM("Thickness", "Thickness"))
        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("Modulus", "Modulus"))
        Me.Add(New FieldMapping("KValue", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("CBR", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("UID_MaterialType", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("MaterialTypeNew", "MaterialType", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMapping("", "BearingCapacity", FieldMapping.UnitConversions.None))
        Me.Add(New FieldMappingIn2MM("StartingDepth"))
        Me.Add(New FieldMapping("", "Strength", FieldMapping.UnitConversions.None))
    End Sub

    Public Overrides Sub MapData(ByVal helper As IAmAnImportContext, Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)

        ' None of these four helpers reads a column another one adds, so only their completion
        ' before the mapping loop matters, not their order.
        Me.UID_LayerType(helper)
        Me.MaterialType(helper)
        Me.CBRSplit(helper)
        Me.StartingDepth(helper)
        Dim LayerSets As System.Data.DataSet = Nothing
        Dim LayerSets_Hash As HashSet(Of String) = Me.ExistingDestinationItems(helper, "Evaluation_LayerSet", "UID_LayerSet", LayerSets)
        Dim Layers As System.Data.DataSet = Nothing
        Dim Layers_Hash As HashSet(Of String) = Me.ExistingDestinationItems(helper, Me.NewTableName, Me.NewUIDFieldName, Layers)
        Dim SourceLayerData As System.Data.DataTable = helper.srcImportData.Tables(Me.OldTableName)
        Dim RowCount As Integer = 1
        Dim MaxRows As Integer = SourceLayerData.Rows.Count
        For Each Row As System.Data.DataRow In SourceLayerData.Rows
            Dim SourceParentUID As String = AllowNull.StringValue(Row.Item(Me.OldOwnerfieldName))
            Dim SourceChildUID As String = AllowNull.StringValue(Row.Item(Me.OldUIDFieldName))
            StandardConversionProgressReport(Progress, MaxRows, RowCount)
            ' A layer is created only when its parent layer set is already in the destination, so
            ' the layer sets must have been written first; a layer whose UID is already in the
            ' destination is skipped.
            If LayerSets_Hash.Contains(SourceParentUID) AndAlso Not Layers_Hash.Contains(SourceChildUID) Then
                Dim NewRecord As DataRow = Layers.Tables(0).NewRow()
                Utilities.PreventNulls(NewRecord)
                ' The destination layer keeps the source UID, and its parent link is the owner UID
                ' that was just checked against the layer set list.
                NewRecord.Item(Me.NewUIDFieldName) = SourceChildUID
                NewRecord.Item("UID_LayerLayerset") = SourceParentUID
                Me.MapFieldValues(NewRecord, Row, helper)
                Layers.Tables(0).Rows.Add(NewRecord)
            End If
        Next
        helper.Destination.UpdateDestinationData(Layers, Me.NewTableName, "")
    End Sub

    ''' <summary>
    ''' Computes each layer's depth to its top by summing the thicknesses of the layers above it in
    ''' the same structure. The view sorts by structure UID then LayerNumber, so each structure's
    ''' layers are consecutive and in layer order. Example: thicknesses 4, 6 and 8 in one structure
    ''' give starting depths 0, 4 and 10, and the first layer of the next structure starts again at
    ''' 0. Values are left in the source unit here; the StartingDepth mapping uses FieldMappingIn2MM
    ''' like Thickness.
    ''' </summary>
    Private Sub StartingDepth(ByVal helper As IAmAnImportContext)
        Dim dt As DataTable = helper.srcImportData.Tables(Me.OldTableName)
        dt.Columns.Add("StartingDepth")

        Dim sorted As DataView = New DataView(dt)
        sorted.Sort = "_StructUniqueID, LayerNumber"

        'initialize variables
        Dim firstRecord = True
        Dim layersetUID As String = ""
        Dim currentLayersetUID As String = ""
        Dim cumulativeThickness As Double = 0

        For Each rowView As DataRowView In sorted
            layersetUID = rowView.Item("_StructUniqueID").ToString
            ' The first row and each change of structure start at depth 0 and reset the running
            ' total to that layer's own thickness.
            If firstRecord Then
                rowView.Item("StartingDepth") = 0
                cumulativeThickness += AllowNull.DoubleValue(rowView.Item("Thickness"))
                firstRecord = False
                currentLayersetUID = layersetUID
            Else
                If layersetUID = currentLayersetUID Then
                    rowView.Item("StartingDepth") = cumulativeThickness
                    cumulativeThickness += AllowNull.DoubleValue(rowView.Item("Thickness"))
                Else
                    rowView.Item("StartingDepth") = 0
                    cumulativeThickness = AllowNull.DoubleValue(rowView.Item("Thickness"))
                    currentLayersetUID = layersetUID
                End If
            End If
        Next
        dt.AcceptChanges()
    End Sub
    Private Sub CBRSplit(ByVal Helper As IAmAnImportContext)
        'this will set the CBR or Kvalue depending on what the PavementTypeCode is.
        Dim SourceLayerData As System.Data.DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        ' The added columns have no type given, so they are string columns and the doubles below
        ' are stored as text for the CBR and KValue mappings to read.
        With SourceLayerData.Columns
            .Add("CBR")
            .Add("KValue")
        End With

        For Each Row As System.Data.DataRow In SourceLayerData.Rows
            Dim kValue As Double = 0
            Dim CBR As Double = 0
            Dim cbrk As Double = AllowNull.DoubleValue(Row.Item("CBRK"))
            ' Code 1 converts CBRK from PoundsPerCubicInch to KiloPascalsPerMillimeter and stores it
            ' as KValue with CBR 0. Any other code, including a blank one read through IntegerValue,
            ' stores CBRK as CBR with KValue 0.
            Select Case AllowNull.IntegerValue(Row.Item("PavementTypeCode"))
                Case 1
                    kValue = SMS04.Main.Measurements().SoilReaction.Convert(SMS04.pcSoilReactionUnits.PoundsPerCubicInch, SMS04.pcSoilReactionUnits.KiloPascalsPerMillimeter, cbrk)
                    CBR = 0
                Case Else
                    kValue = 0
                    CBR = cbrk
            End Select
            Row.Item("CBR") = CBR
            Row.Item("Kvalue") = kValue
        Next

    End Sub
    ''' <summary>
    ''' Translates each row's old LayerTypeID into the new layer type identifier read by the
    ''' UID_LayerType mapping.
    ''' </summary>
    Private Sub UID_LayerType(ByVal Helper As IAmAnImportContext)
        Dim SourceLayerData As System.Data.DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        SourceLayerData.Columns.Add("UID_LayerType")

        For Each Row As System.Data.DataRow In SourceLayerData.Rows
            Dim UID_LayerType As String = StaticLibraryTypes.LayerTypes.OldStyleDBUID2Id(AllowNull.StringValue(Row.Item("LayerTypeID")))
            Row.Item("UID_LayerType") = UID_LayerType
        Next
    End Sub

    ''' <summary>
    ''' Fills a LayerDescription column with the long description LayerDesc2LayerDescription gives
    ''' for each row's LayerDesc.
    ''' </summary>
    Private Sub LayerDescription(ByVal Helper As IAmAnImportContext)
        Dim SourceLayerData As System.Data.DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        SourceLayerData.Columns.Add("LayerDescription")

        For Each Row As System.Data.DataRow In SourceLayerData.Rows
            Dim LayerDesc As String = AllowNull.StringValue(Row.Item("LayerDesc"))
            Dim LayerDescription As String = LayerDesc2LayerDescription(LayerDesc)
            Row.Item("LayerDescription") = LayerDescription
        Next
    End Sub
    'make public to test
    Public Function LayerDesc2LayerDescription(ByVal LayerDesc As String) As String
        ' Maps abbreviated layer descriptions to full names, accepting both the Ov and OV
        ' spellings of the overlay entries; any text not listed, including an empty one, returns
        ' an empty string.
        Dim Result As String = ""
        If LayerDesc = "PCC" Then
            Result = "Portland Cement Concrete"
        ElseIf LayerDesc = "Asphalt" Then
            Result = "Asphalt Concrete"
        ElseIf LayerDesc = "AC Overlay" Then
            Result = "Asphalt Overlay"
        ElseIf LayerDesc = "PCC Unbonded Ov" Or LayerDesc = "PCC Unbonded OV" Then
            Result = "PCC Unbonded Overlay"
        ElseIf LayerDesc = "PCC Fully Bond Ov" Or LayerDesc = "PCC Fully Bond OV" Then
            Result = "PCC Fully Bonded Overlay"
        ElseIf LayerDesc = "PCC Partial Bond Ov" Or LayerDesc = "PCC Partial Bond OV" Then
            Result = "PCC Partially Bonded Overlay"
        ElseIf LayerDesc = "PCC Base Slab" Then
            Result = "PCC Base Slab"
        ElseIf LayerDesc = "Unsurfaced" Then
            Result = "Unsurfaced"
        ElseIf LayerDesc = "Aluminum Mat" Then
            Result = "Aluminum Mat"
        ElseIf LayerDesc = "Base" Then
            Result = "Base"
        ElseIf LayerDesc = "Stab Base" Then
            Result = "AC Stabilized Base"
        ElseIf LayerDesc = "HQ Stab Base" Then
            Result = "PCC Stabilized Base"
        ElseIf LayerDesc = "Subbase" Then
            Result = "Subbase"
        ElseIf LayerDesc = "Comp Subgrade" Then
            Result = "Compacted Subgrade"
        ElseIf LayerDesc = "Natural Subgrade" Then
            Result = "Natural Subgrade"
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Derives both material type columns from the row's MaterialType, MaterialTypeID and LayerDesc
    ''' texts.
    ''' </summary>
    Private Sub MaterialType(ByVal Helper As IAmAnImportContext)
        Dim SourceLayerData As System.Data.DataTable = Helper.srcImportData.Tables(Me.OldTableName)
        With SourceLayerData.Columns
            .Add("UID_MaterialType")
            .Add("MaterialTypeNew")
        End With

        For Each Row As System.Data.DataRow In SourceLayerData.Rows
            Dim NewMaterialType As String = ""
            Dim NewMaterialTypeUID As String = ""
            Dim MaterialType As String = AllowNull.StringValue(Row.Item("MaterialType"))
            Dim MaterialTypeID As String = AllowNull.StringValue(Row.Item("MaterialTypeID"))
            Dim LayerDescription As String = AllowNull.StringValue(Row.Item("LayerDesc"))
            Utilities.MaterialTypeGet(MaterialType, LayerDescription, MaterialTypeID, NewMaterialType, NewMaterialTypeUID)
            ' Whatever UID MaterialTypeGet left in NewMaterialTypeUID is replaced here, so the
            ' stored UID depends only on the material type text and layer description, while
            ' MaterialTypeNew takes the name MaterialTypeGet left in NewMaterialType.
            NewMaterialTypeUID = MaterialType2UID_MaterialType(MaterialType, LayerDescription)
            Row.Item("MaterialTypeNew") = NewMaterialType
            Row.Item("UID_MaterialType") = NewMaterialTypeUID
        Next
    End Sub

    'make public to test
    Public Function MaterialType2UID_MaterialType(ByVal MaterialType As String, ByVal LayerDescription As String) As String
        ' Id starts at the enum's default value of zero and keeps it when no branch matches: an
        ' unlisted non-empty material type, or an empty one whose layer description is not listed
        ' below. Several names share one type, for example Natural Subgrade and Comp Subgrade both
        ' give COHCUT.
        Dim Id As StaticLibraryTypes.MaterialTypes.TypeIDs

        ' Unbound
        If MaterialType = "Unbound Aggregate" Or MaterialType = "Unbound Subbase" Then
            Id = MaterialTypes.TypeIDs.BASCA
        ElseIf MaterialType = "Unbound Crushed Stone" Then
            Id = MaterialTypes.TypeIDs.UCS

            ' AC Stab
        ElseIf MaterialType = "AC Stab-All Bituminous" Then
            Id = MaterialTypes.TypeIDs.ACALLBIT
        ElseIf MaterialType = "AC Stab-GW,GP,GM,GC" Then
            Id = MaterialTypes.TypeIDs.ACG
        ElseIf MaterialType = "AC Stab-SW,SP,SM,SC" Then
            Id = MaterialTypes.TypeIDs.ACS

            ' PCC Stab
        ElseIf MaterialType = "PCC Stab-GW,GP,SW,SP" Then
            Id = MaterialTypes.TypeIDs.PCCGW
        ElseIf MaterialType = "PCC Stab-GC,GM" Then
            Id = MaterialTypes.TypeIDs.PCCGC
        ElseIf MaterialType = "PCC Stab-ML,MH,CL,CHX" Then
            Id = MaterialTypes.TypeIDs.PCCML
        ElseIf MaterialType = "PCC Stab-SC,SMX" Then
            Id = MaterialTypes.TypeIDs.PCCSC

            ' Subgrades
        ElseIf MaterialType = "Cohesive Cut" Or MaterialType = "Natural Subgrade" Or MaterialType = "Comp Subgrade" Then
            Id = MaterialTypes.TypeIDs.COHCUT
        ElseIf MaterialType = "Cohesive Fill" Then
            Id = MaterialTypes.TypeIDs.COHFILL
        ElseIf MaterialType = "Cohesionless Cut" Then
            Id = MaterialTypes.TypeIDs.COHLCUT
        ElseIf MaterialType = "Cohesionless Fill" Then
            Id = MaterialTypes.TypeIDs.COHLFILL

            ' Old pcPave types
        ElseIf MaterialType = "Light" Then
            Id = MaterialTypes.TypeIDs.LMAT
        ElseIf MaterialType = "Medium" Then
            Id = MaterialTypes.TypeIDs.MMAT
        ElseIf MaterialType = "Heavy" Then
            Id = MaterialTypes.TypeIDs.HMAT

            ' Try to guess from the Layer Description
        ElseIf MaterialType = "" Then
            If LayerDescription = "PCC" Or LayerDescription = "PCC Unbonded OV" Or LayerDescription = "PCC Fully Bond OV" Or LayerDescription = "PCC Partial Bond OV" Or LayerDescription = "PCC Base Slab" _
               Or LayerDescription = "PCC Unbonded Ov" Or LayerDescription = "PCC Fully Bond Ov" Or LayerDescription = "PCC Partial Bond Ov" Then

                Id = MaterialTypes.TypeIDs.PCC
            ElseIf LayerDescription = "Asphalt" Or LayerDescription = "AC Overlay" Then
                Id = MaterialTypes.TypeIDs.AC
            ElseIf LayerDescription = "Base" Then
                Id = MaterialTypes.TypeIDs.BASCA
            ElseIf LayerDescription = "Natural Subgrade" Then
                Id = MaterialTypes.TypeIDs.COHCUT

            End If
        End If

        ' The chosen identifier is converted to its database UID for the destination row.
        Return MaterialTypes.Id2DBUID(Id)

    End Function

End Class
