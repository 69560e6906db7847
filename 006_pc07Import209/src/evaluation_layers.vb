' Prepares the evaluation layer rows of an import and maps them onto the Evaluation_Layer table
' under their layerset. MapData edits the source DataTable in place. It adds derived columns: the
' CBR/k split, bond, analysis and back-calculation modes, limit flags, frost code, and layer and
' material types. It then appends a natural-subgrade row to each structure whose highest-numbered
' layer is not a subgrade, and puts effective k values on one layer per structure. Only after all
' of this does it let the base class copy the mapped columns. Each derivation step adds its own
' columns with Columns.Add, so the steps can run only once per table, because a repeated column
' name throws.
Imports System.Collections.Generic
Imports System.Data
Imports SMS04

Class evaluation_layers
    Inherits ChildOfLayerset
    ''' <summary>
    ''' Links the source table evaluation_layers, keyed by _LUniqueID and owned through
    ''' _StructUniqueID by evaluation_Structures, to Evaluation_Layer, keyed by UID_Layer with owner
    ''' UID_LayerLayerset. The first name in each mapping below is a source column, as
    ''' MaterialTypeNew (built by MaterialType) shows; a second name, where given, is the
    ''' destination column.
    ''' </summary>
    Friend Sub New()
        MyBase.New(OldTableName:="evaluation_layers",
               NewTableName:="Evaluation_Layer",
               OldUIDFieldName:="_LUniqueID",
               NewUIDFieldName:="UID_Layer",
               OldOwnerTableName:="evaluation_Structures",
               OldOwnerfieldName:="_StructUniqueID",
               userFriendlyName:="Evaluation Layers",
               NewOwnerUIDFieldName:="UID_LayerLayerset"
               )

        Me.Add(New FieldMapping("UID_LayerType", FieldMapping.UnitConversions.None))

        ' UID_MaterialType, UID_FrostCode, MaterialTypeNew, LayerType, Analysis, BackCalc, Bond,
        ' CBR, KValue, the limit flags and the EffectiveK pair are not in the loaded table.
        ' MapData's steps add them, so those steps must finish before the base mapping runs.
        Me.Add(New FieldMapping("UID_MaterialType"))
        Me.Add(New FieldMapping("UID_FrostCode"))
        Me.Add(New FieldMapping("MaterialTypeNew", "MaterialType"))
        Me.Add(New FieldMapping("LayerType"))

        Me.Add(New FieldMapping("LayerNumber", "LayerNumber"))
        Me.Add(New FieldMapping("Density", "DryWeight"))
        Me.Add(New FieldMappingIn2MM("Thickness", "Thickness"))
        Me.Add(New FieldMapping("MoistureContent"))
        Me.Add(New FieldMapping("PoisRatio"))
        Me.Add(New FieldMapping("Bond"))
        Me.Add(New FieldMapping("Flag1", "Surface"))
        Me.Add(New FieldMapping("Flag2", "Subgrade"))
        ' The mapping types convert psi to MPa, so these strengths and moduli are still in psi in
        ' the source rows. That is why addSubgradeLayer writes 50000, 1000 and 15000, and why
        ' HitUpperLowerLimit compares raw values before any conversion.
        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("Flex", "FlexStrength"))
        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("MaxStrength", "MaxModulus"))
        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("MinStrength", "MinModulus"))
        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("Strength", "SeedModulus"))
        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("Modulus", "Modulus"))

        Me.Add(New FieldMappingPoundForcePerSquareInch2MegaPascal("BackCalcModulus", "BackCalcModulus"))
        Me.Add(New FieldMapping("LayerModulusHitLowerLimit"))
        Me.Add(New FieldMapping("LayerModulusHitUpperLimit"))

        Me.Add(New FieldMapping("Analysis"))
        Me.Add(New FieldMapping("BackCalc"))
        Me.Add(New FieldMapping("KValue"))
        Me.Add(New FieldMapping("CBR"))

        Me.Add(New FieldMapping("AllowablePasses", "LayerResultAllowablePasses"))
        Me.Add(New FieldMappingPoundAvoirdupois2Kilogram("AGL", "LayerResultAllowableLoad"))
        Me.Add(New FieldMappingIn2MM("MinimumThickness", "LayerResultMinimumThickness"))

        Me.Add(New FieldMapping("BaseEF", "BaseEquivalencyFactor"))
        Me.Add(New FieldMapping("SubbaseEF", "SubbaseEquivalencyFactor"))
        Me.Add(New FieldMapping("StayInLimits", "Limit"))

        Me.Add(New FieldMapping("EffectiveK"))
        Me.Add(New FieldMapping("FrostEffectiveK"))

    End Sub
    ''' <summary>
    ''' Reads the raw evaluation_layers table directly, so it works whether or not MapData has run.
    ''' Rows whose structure ID reads as empty are skipped, and the set holds each structure ID
    ''' once, e.g. three layers of one structure yield one entry.
    ''' </summary>
    Friend Shared Function StructureUIDsWithLayers(helper As IAmAnImportContext) As HashSet(Of String)
        Dim tblLayers As DataTable = helper.srcImportData.Tables(name:="evaluation_layers")
        Dim Answer As New HashSet(Of String)

        For Each R As DataRow In tblLayers.Rows
            Dim StructureUID As String = AllowNull.StringValue(R("_StructUniqueID"))
            If StructureUID <> "" Then
                If Not Answer.Contains(StructureUID) Then
                    Answer.Add(StructureUID)
                End If
            End If
        Next

        Return Answer
    End Function

    ''' <summary>
    ''' Builds one default natural-subgrade row for the given structure and appends it to the table.
    ''' It writes derived columns such as Analysis, BackCalc, Bond and the limit flags directly, so
    ''' it can be called only after the steps that create those columns.
    ''' </summary>
    Private Sub addSubgradeLayer(tblLayers As DataTable, structureUID As String)
        Dim R As DataRow = tblLayers.NewRow
        With R
            .Item("_StructUniqueID") = structureUID

            ' A fresh ID is needed because _LUniqueID is the old UID field the base class keys
            ' layers on.
            .Item("_LUniqueID") = Utilities.MakeUniqueID

            .Item("UID_LayerType") = pcToolsCore.StaticLibraryTypes.LayerTypes.Id2DBUID(pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.SUBG)
            .Item("UID_MaterialType") = pcToolsCore.StaticLibraryTypes.MaterialTypes.TypeIDs.COHFILL
            ' Same frost code that UID_FrostCode gives an F0 or unrecognised code.
            .Item("UID_FrostCode") = "0-NFS"

            .Item("MaterialTypeNew") = "Cohesive Fill"
            .Item("LayerType") = "Natural Subgrade"

            ' Gives every Double and Integer column zero rather than null. It has to come before
            ' the explicit values below, which would otherwise be overwritten. String and untyped
            ' columns keep what is set here or stay null.
            For Each C As DataColumn In tblLayers.Columns
                If C.DataType Is GetType(Double) Then
                    .Item(C.ColumnName) = 0.0
                ElseIf C.DataType Is GetType(Integer) Then
                    .Item(C.ColumnName) = 0
                End If
            Next

            ' 99 sorts this row after every layer numbered below 99 when layers are ordered by
            ' LayerNumber, as AddMissingSubgradeLayer and FixEffectiveK order them.
            .Item("LayerNumber") = 99
            .Item("Density") = 0
            .Item("Thickness") = 0
            .Item("PoisRatio") = 0.40
            .Item("InterfaceCondition") = 1
            .Item("Flag1") = 0
            .Item("Flag2") = 2
            .Item("Flex") = 0
            .Item("MaxStrength") = 50000
            .Item("MinStrength") = 1000
            .Item("Strength") = 15000
            .Item("Modulus") = 15000
            .Item("SetWD") = "Wesdef"
            .Item("SetWP") = "Wesdef"
            ' The derivation steps have run before this row is added, so it takes their values here.
            .Item("Analysis") = SetWP2Analysis("Wesdef")
            .Item("BackCalc") = SetWD2BackCalc("Wesdef")
            ' Matches what BondFix would derive from the InterfaceCondition of 1 set above, since
            ' a condition of 1.0 or less gives 1.0.
            .Item("Bond") = 1.0
            ' BackCalcModulus is left at zero, which equals neither MaxStrength 50000 nor
            ' MinStrength 1000. HitUpperLowerLimit would therefore also have set both flags False.
            .Item("LayerModulusHitUpperLimit") = False
            .Item("LayerModulusHitLowerLimit") = False

        End With
        tblLayers.Rows.Add(R)

    End Sub

    ''' <summary>
    ''' Walks the layers ordered by structure, then layer number, so IsSubgrade ends each
    ''' structure's run holding whether its last layer is SUBG or CSUBG. A structure whose last
    ''' layer is anything else gets a subgrade row. Structures with no layer rows never appear here
    ''' and get none.
    ''' </summary>
    Private Sub AddMissingSubgradeLayer(helper As IAmAnImportContext)
        Dim tblLayers As DataTable = helper.srcImportData.Tables(OldTableName)

        Dim DV As New DataView(tblLayers)
        ' Layers 1 PCC and 2 Base for structure A, followed by structure B, give IsSubgrade False
        ' at the switch, so A gets a subgrade row. A structure whose layer 2 is SUBG gets nothing.
        ' A subgrade that is not the last layer does not count.
        DV.Sort = "_StructUniqueID, LayerNumber"
        Dim LastStructureUID As String = ""
        Dim IsSubgrade As Boolean = False

        For Each D As DataRowView In DV
            Dim StructureUID As String = AllowNull.StringValue(D("_StructUniqueID"))
            If StructureUID <> LastStructureUID Then
                ' LastStructureUID starts empty, so the first change of structure and rows with an
                ' empty structure ID never produce a subgrade row.
                If Not IsSubgrade And LastStructureUID <> "" Then
                    addSubgradeLayer(tblLayers, LastStructureUID)
                End If
                LastStructureUID = StructureUID
                IsSubgrade = False
            End If
            Dim LayerType As String = AllowNull.StringValue(D("UID_LayerType"))
            ' The value is reset on every row, not only set once, so only the layer type of the
            ' last row in each structure decides the result.
            If LayerType = pcToolsCore.StaticLibraryTypes.LayerTypes.Id2DBUID(pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.SUBG) Or LayerType = pcToolsCore.StaticLibraryTypes.LayerTypes.Id2DBUID(pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.CSUBG) Then
                IsSubgrade = True
            Else
                IsSubgrade = False
            End If
        Next
        ' The final structure has no following change of structure to trigger the check inside the
        ' loop, so it is handled here.
        If Not IsSubgrade And LastStructureUID <> "" Then
            addSubgradeLayer(tblLayers, LastStructureUID)
        End If
        ' Marks the added rows, along with every edit made so far, as unchanged rows of the table.
        tblLayers.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Splits the single CBRK column into CBR and KValue, using the owning structure's
    ''' PavementTypeCode, which is first copied onto each layer row. If a structure ID repeats in
    ''' the structures table, the last row read supplies the code. Layers whose structure is not
    ''' found keep a null PavementTypeCode.
    ''' </summary>
    Private Sub CBRSplit(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        Dim tlbStructures As DataTable = Helper.srcImportData.Tables(name:="evaluation_Structures")
        Dim LayerInfo As New Dictionary(Of String, DataRow)
        tlbLayers.Columns.Add(columnName:="PavementTypeCode", type:=GetType(Integer))

        For Each R As DataRow In tlbStructures.Rows
            Dim StructureUID As String = AllowNull.StringValue(R.Item(columnName:="_StructUniqueID"))
            LayerInfo(StructureUID) = R
        Next
        For Each R As DataRow In tlbLayers.Rows
            Dim StructureUID As String = AllowNull.StringValue(R.Item(columnName:="_StructUniqueID"))
            If LayerInfo.ContainsKey(StructureUID) Then
                Dim layer As DataRow = LayerInfo(StructureUID)
                R("PavementTypeCode") = AllowNull.IntegerValue(layer("PavementTypeCode"))
                layer = Nothing
            End If
        Next

        With tlbLayers.Columns
            .Add(columnName:="CBR", type:=GetType(Double))
            .Add(columnName:="KValue", type:=GetType(Double))
        End With

        For Each R As DataRow In tlbLayers.Rows
            Dim CBR As Double
            Dim K As Double
            Dim cbrk As Double = AllowNull.DoubleValue(R("CBRK"))

            ' For code 1, CBRK is a k value in pounds per cubic inch: it is converted to kPa/mm
            ' and CBR is set to 0. For any other code it is a CBR, e.g. CBRK 8 gives CBR 8 and
            ' KValue 0.
            If AllowNull.IntegerValue(R("PavementTypeCode")) = 1 Then
                K = Main.Measurements.SoilReaction.Convert(FromUnits:=pcSoilReactionUnits.PoundsPerCubicInch, ToUnits:=pcSoilReactionUnits.KiloPascalsPerMillimeter, Value:=cbrk)
                CBR = 0.0
            Else
                K = 0.0
                CBR = cbrk
            End If

            R.Item(columnName:="CBR") = CBR
            R.Item(columnName:="KValue") = K
        Next
    End Sub
    ''' <summary>
    ''' Flags layers whose back-calculated modulus landed exactly on the maximum or minimum modulus,
    ''' comparing raw source values before the base mapping converts them.
    ''' </summary>
    Private Sub HitUpperLowerLimit(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        With tlbLayers.Columns
            .Add(columnName:="LayerModulusHitUpperLimit")
            .Add(columnName:="LayerModulusHitLowerLimit")
        End With
        For Each R As DataRow In tlbLayers.Rows
            Dim MaxModulus As Double = AllowNull.DoubleValue(R("MaxStrength"))
            Dim MinModulus As Double = AllowNull.DoubleValue(R("MinStrength"))
            Dim BackCalcModulus As Double = AllowNull.DoubleValue(R("BackCalcModulus"))
            Dim HitUpper As Boolean
            Dim HitLower As Boolean
            ' The upper test comes first, so when MaxStrength, MinStrength and BackCalcModulus are
            ' all equal only the upper flag is set. Matching is exact: 49999.9 against 50000 sets
            ' neither flag.
            If MaxModulus = BackCalcModulus Then
                HitUpper = True
                HitLower = False
            ElseIf MinModulus = BackCalcModulus Then
                HitUpper = False
                HitLower = True
            Else
                HitUpper = False
                HitLower = False
            End If
            R.Item(columnName:="LayerModulusHitUpperLimit") = HitUpper
            R.Item(columnName:="LayerModulusHitLowerLimit") = HitLower
        Next
    End Sub

    ''' <summary>
    ''' Reads the raw SetWP text, so it does not depend on the Analysis step. Modulus is written
    ''' back for every row, including rows where neither branch applies.
    ''' </summary>
    Private Sub AnalyisisModulusFix(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        For Each R As DataRow In tlbLayers.Rows
            Dim SetWP As String = AllowNull.StringValue(R("SetWP"))
            Dim Modulus As Double = AllowNull.DoubleValue(R("Modulus"))
            Dim BackCalcModulus As Double = AllowNull.DoubleValue(R("BackCalcModulus"))

            Dim Flex As Double = AllowNull.DoubleValue(R("Flex"))

            ' Wesdef with BackCalcModulus 30000 sets Modulus to 30000. With SetWP Flex and a
            ' positive flexural strength, Modulus is computed from Flex by the routine below.
            ' Otherwise the existing modulus stays.
            If SetWP = "Wesdef" And BackCalcModulus <> 0 Then
                Modulus = BackCalcModulus
            ElseIf SetWP = "Flex" And Flex > 0 Then
                Modulus = WelleRia.pcFORTRAN.RTNs.P7EMPCCMODULUSFROMFLEXURALSTRENGTH(Flex)
            End If
            R.Item("Modulus") = Modulus

        Next
    End Sub

    ''' <summary>
    ''' Turns the numeric InterfaceCondition into a Bond factor with three bands.
    ''' </summary>
    Private Sub BondFix(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="Bond")
        For Each R As DataRow In tlbLayers.Rows
            Dim Condition As Double = AllowNull.DoubleValue(R("InterfaceCondition"))
            ' For example, a condition of 0.5 gives 1.0, 50 gives 0.95, and 100000 or more gives
            ' 0.
            If Condition <= 1.0 Then
                R("Bond") = 1.0
            ElseIf Condition >= 100000.0 Then
                R("Bond") = 0
            Else
                R("Bond") = 0.95
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills Analysis from each row's SetWP text through SetWP2Analysis.
    ''' </summary>
    Private Sub Analysis(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="Analysis")
        For Each R As DataRow In tlbLayers.Rows
            Dim SetWP As String = AllowNull.StringValue(R.Item(columnName:="SetWP"))
            R("Analysis") = SetWP2Analysis(SetWP)
        Next
    End Sub

    ''' <summary>
    ''' Public so addSubgradeLayer can derive the same value for a row it creates. An unrecognised
    ''' or empty SetWP gives an empty string.
    ''' </summary>
    Public Function SetWP2Analysis(SetWP As String) As String
        Dim Answer As String = ""
        If SetWP = "En+1" Then
            Answer = "EN1"
        ElseIf SetWP = "Wesdef" Then
            Answer = "BackCalc"

        ElseIf SetWP = "Manual" Then
            Answer = "Manual"
        ElseIf SetWP = "Flex" Then
            Answer = "Flex"  'Why isn't WRICALS doing this strangeness?
        ElseIf SetWP = "Temp" Then
            Answer = "Temp"
        End If
        Return Answer
    End Function

    Private Sub BackCalc(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="BackCalc")
        For Each R As DataRow In tlbLayers.Rows
            Dim SetWD As String = AllowNull.StringValue(R.Item(columnName:="SetWD"))
            R("BackCalc") = SetWD2BackCalc(SetWD)
        Next
    End Sub
    ''' <summary>
    ''' Identical to SetWP2Analysis except that Temp becomes TempAvg here rather than Temp;
    ''' unrecognised input again gives an empty string.
    ''' </summary>
    Public Function SetWD2BackCalc(SetWD As String) As String
        Dim Answer As String = ""
        If SetWD = "En+1" Then
            Answer = "EN1"
        ElseIf SetWD = "Wesdef" Then
            Answer = "BackCalc"

        ElseIf SetWD = "Manual" Then
            Answer = "Manual"
        ElseIf SetWD = "Flex" Then
            Answer = "Flex"  'Why isn't WRICALS doing this strangeness?
        ElseIf SetWD = "Temp" Then
            Answer = "TempAvg"
        End If
        Return Answer
    End Function

    ''' <summary>
    ''' Replaces the old F0 to F3 frost codes with the new code values.
    ''' </summary>
    Private Sub UID_FrostCode(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="UID_FrostCode")
        For Each R As DataRow In tlbLayers.Rows
            Dim FrostCode As String = ""

            Dim sOldFrostCode As String = AllowNull.StringValue(R.Item(columnName:="FrostCode"))
            ' Any value other than F1, F2 or F3, including an empty one, falls back to 0-NFS, the
            ' same result as F0.
            If sOldFrostCode = "F0" Then
                FrostCode = "0-NFS"
            ElseIf sOldFrostCode = "F1" Then
                FrostCode = "4-F1"
            ElseIf sOldFrostCode = "F2" Then
                FrostCode = "5-F2"
            ElseIf sOldFrostCode = "F3" Then
                FrostCode = "6-F3F4"
            Else
                FrostCode = "0-NFS"
            End If
            R.Item(columnName:="UID_FrostCode") = FrostCode
        Next
    End Sub

    ''' <summary>
    ''' Converts the old layer type ID to the new form and fills MoistureContent and Density from
    ''' the destination's layer information for that type. Those source values are therefore
    ''' overwritten before Density is mapped to DryWeight.
    ''' </summary>
    Private Sub UID_LayerType(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="UID_LayerType")
        For Each R As DataRow In tlbLayers.Rows
            Dim LayerTypeID As String = pcToolsCore.StaticLibraryTypes.LayerTypes.OldStyleDBUID2Id(AllowNull.StringValue(R.Item(columnName:="LayerTypeID")))
            Dim MC As Double
            Dim Density As Double
            ' The values left in MC and Density after this call are what the row receives, so
            ' whatever the source row held for them is discarded.
            Helper.Destination.GetLayerInfo(LayerTypeID, MC, Density)
            R.Item(columnName:="UID_LayerType") = LayerTypeID
            R.Item(columnName:="MoistureContent") = MC
            R.Item(columnName:="Density") = Density
        Next
    End Sub
    ''' <summary>
    ''' Stores a full layer-type name derived from the old LayerDesc text.
    ''' </summary>
    Private Sub LayerType(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="LayerType")
        For Each R As DataRow In tlbLayers.Rows
            Dim LayerTypeName As String = ""
            Dim LayerDesc As String = AllowNull.StringValue(R.Item(columnName:="LayerDesc"))
            LayerTypeName = LayerTypeGet(LayerDesc)
            R.Item(columnName:="LayerType") = LayerTypeName
        Next
    End Sub
    ''' <summary>
    ''' Returns an empty string for any description not listed.
    ''' </summary>
    Public Function LayerTypeGet(LayerDesc As String) As String
        Dim Answer As String = ""
        If LayerDesc = "PCC" Then
            Answer = "Portland Cement Concrete"
        ElseIf LayerDesc = "Asphalt" Then
            Answer = "Asphalt Concrete"
        ElseIf LayerDesc = "AC Overlay" Then
            Answer = "Asphalt Overlay"
        ElseIf LayerDesc = "PCC Unbonded Ov" Or LayerDesc = "PCC Unbonded OV" Then
            Answer = "PCC Unbonded Overlay"
        ElseIf LayerDesc = "PCC Fully Bond Ov" Or LayerDesc = "PCC Fully Bond OV" Then
            Answer = "PCC Fully Bonded Overlay"
        ElseIf LayerDesc = "PCC Partial Bond Ov" Or LayerDesc = "PCC Partial Bond OV" Then
            Answer = "PCC Partially Bonded Overlay"
        ElseIf LayerDesc = "PCC Base Slab" Then
            Answer = "PCC Base Slab"
        ElseIf LayerDesc = "Unsurfaced" Then
            Answer = "Unsurfaced"
        ElseIf LayerDesc = "Aluminum Mat" Then
            Answer = "Aluminum Mat"
        ElseIf LayerDesc = "Base" Then
            Answer = "Base"
        ElseIf LayerDesc = "Stab Base" Then
            Answer = "AC Stabilized Base"
        ElseIf LayerDesc = "HQ Stab Base" Then
            Answer = "PCC Stabilized Base"
        ElseIf LayerDesc = "Subbase" Then
            Answer = "Subbase"
        ElseIf LayerDesc = "Comp Subgrade" Then
            Answer = "Compacted Subgrade"
        ElseIf LayerDesc = "Natural Subgrade" Then
            Answer = "Natural Subgrade"
        End If
        Return Answer
    End Function

    ''' <summary>
    ''' Utilities.MaterialTypeGet receives the old material type, layer description and material
    ''' type ID. The values it leaves in MaterialTypeNew and UID_MaterialType are then written to
    ''' the two new columns.
    ''' </summary>
    Private Sub MaterialType(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        With tlbLayers.Columns
            .Add(columnName:="MaterialTypeNew")
            .Add(columnName:="UID_MaterialType")
        End With
        For Each R As DataRow In tlbLayers.Rows
            Dim MaterialTypeNew As String = ""
            Dim UID_MaterialType As String = ""

            Dim OldMaterialType As String = AllowNull.StringValue(R.Item("MaterialType"))
            Dim LayerDesc As String = AllowNull.StringValue(R.Item(columnName:="LayerDesc"))
            Dim MaterialTypeID As String = AllowNull.StringValue(R.Item(columnName:="MaterialTypeID"))

            Utilities.MaterialTypeGet(OldMaterialType, LayerDesc, MaterialTypeID, MaterialTypeNew, UID_MaterialType)

            R.Item(columnName:="MaterialTypeNew") = MaterialTypeNew
            R.Item(columnName:="UID_MaterialType") = UID_MaterialType
        Next
    End Sub
    ''' <summary>
    ''' Reads the named column as a soil reaction in pounds per cubic inch and returns it in kPa/mm.
    ''' </summary>
    Private Function convertEffectiveKValue(dr As DataRow, fieldname As String) As Double
        Dim K As Double = Main.Measurements.SoilReaction.Convert(FromUnits:=pcSoilReactionUnits.PoundsPerCubicInch, ToUnits:=pcSoilReactionUnits.KiloPascalsPerMillimeter, Value:=AllowNull.DoubleValue(dr(fieldname)))
        Return K
    End Function
    ''' <summary>
    ''' Gives every layer zero effective k values. It then copies each structure's converted
    ''' EffectiveK and FrostEffectiveK onto one layer: the first layer, by LayerNumber, with no
    ''' positive Flex that comes after a layer with positive Flex.
    ''' </summary>
    Private Sub FixEffectiveK(Helper As IAmAnImportContext)
        Dim tlbLayers As DataTable = Helper.srcImportData.Tables(name:=OldTableName)
        tlbLayers.Columns.Add(columnName:="EffectiveK", type:=GetType(Double))
        tlbLayers.Columns.Add(columnName:="FrostEffectiveK", type:=GetType(Double))

        ' Zeroing first means that layers which receive nothing below still hold 0 rather than
        ' null.
        For Each R As DataRow In tlbLayers.Rows
            R("EffectiveK") = 0
            R("FrostEffectiveK") = 0
        Next

        Dim tlbEvaluationResults As DataTable = Helper.srcImportData.Tables("evaluation_EvaluationResults")
        Dim d As New Dictionary(Of String, Tuple(Of Double, Double))

        ' Only results with a positive EffectiveK count, and the first such row for a structure
        ' wins over later ones.
        For Each dr As DataRow In tlbEvaluationResults.Rows
            If AllowNull.DoubleValue(dr("EffectiveK")) > 0.0 Then
                ' The results table names the structure column _StructureUniqueID, unlike the
                ' layers' _StructUniqueID used in the filter below.
                Dim key As String = dr("_StructureUniqueID").ToString
                If Not d.ContainsKey(key) Then
                    d.Add(key, New Tuple(Of Double, Double)(convertEffectiveKValue(dr, "EffectiveK"), convertEffectiveKValue(dr, "FrostEffectiveK")))
                End If
            End If
        Next
        For Each key As String In d.Keys
            Using dv As New DataView(tlbLayers)
                dv.RowFilter = String.Format("{0} = '{1}'", OldOwnerfieldName, key)
                dv.Sort = "LayerNumber asc"
                Dim SubGrade As Boolean = False
                ' For example, layers 1 with Flex 700, 2 with Flex 0 and 3 with Flex 0: layer 2
                ' gets the values and the loop stops. If no layer has positive Flex, no layer gets
                ' them, and a leading Flex 0 layer is passed over.
                For Each drv As DataRowView In dv
                    If AllowNull.DoubleValue(drv("Flex")) > 0 Then
                        SubGrade = True
                    Else
                        If SubGrade Then
                            Dim t = d(key)
                            drv("EffectiveK") = t.Item1
                            drv("FrostEffectiveK") = t.Item2
                            drv.EndEdit()
                            Exit For
                        End If
                    End If
                Next
            End Using

        Next


    End Sub

    ''' <summary>
    ''' Runs the derivation steps on the source table in a fixed order before the base mapping
    ''' copies the columns.
    ''' </summary>
    Public Overrides Sub MapData(helper As IAmAnImportContext, Optional Progress As System.IProgress(Of Tuple(Of String, Integer)) = Nothing)

        ' AnalyisisModulusFix reads the raw SetWP and SetWD columns, not the Analysis and BackCalc
        ' columns added after it, so those two steps could move without changing its result.
        CBRSplit(Helper:=helper)
        AnalyisisModulusFix(Helper:=helper)
        BondFix(Helper:=helper)
        Analysis(Helper:=helper)
        BackCalc(Helper:=helper)
        HitUpperLowerLimit(Helper:=helper)

        UID_FrostCode(Helper:=helper)

        ' This step overwrites MoistureContent and Density, so any step placed before it that read
        ' those columns would see the source values.
        UID_LayerType(Helper:=helper)

        LayerType(Helper:=helper)

        MaterialType(Helper:=helper)

        ' Runs after the derivation steps because addSubgradeLayer writes UID_LayerType,
        ' UID_MaterialType, UID_FrostCode, MaterialTypeNew, LayerType, Analysis, BackCalc, Bond and
        ' the limit flags, which exist only once those steps have added them, and the subgrade test
        ' reads UID_LayerType. It runs before FixEffectiveK so the added rows are zeroed too and
        ' can receive an effective K.
        AddMissingSubgradeLayer(helper:=helper)

        FixEffectiveK(Helper:=helper)

        ' Last, so that every derived column exists and the unit conversions apply only after the
        ' raw comparisons and conversions above have used the source units.
        MyBase.MapData(helper:=helper, Progress:=Progress)
    End Sub

End Class
