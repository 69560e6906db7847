' Exposes one evaluation result row as typed properties and defines two collection types that bind
' result rows and layers to a layer set. APEResult gets its DataRow (ObjectRow) from its base
' class, and most of its properties hand a column name plus their own property name to inherited
' accessors (DoubleValue, StringValue, Inch2Millimeter, uInch2Millimeter). The AGL and
' evaluation-load properties delegate to base properties instead. The plain, eng and u forms of
' each overlay thickness pass the same column name, so they are views of one stored value, and
' writing any of them changes what the others return. APEResults ties Evaluation_Results rows to
' their layer set through the UID_EvaluationResultsLayerset column, which Owner and UID_Scenario
' also use. CopyValuesTo moves every row column into another APEResult, but the in-memory frost
' text stays behind.
Imports pcToolsCore

Namespace DS
''' <summary>
''' A single result record for an APE layer set, exposed through both result interfaces. Getters
''' that round (ACN and the pass counts) round only on the way out, so the row keeps the unrounded
''' value that was set. CopyValuesTo copies those raw values.
''' </summary>
Public Class APEResult : Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of IAmAnAPE_LayerSet) : Implements IAmALEEP_or_APE_Result, pcToolsCore.IAmAnAPE_Result
    ''' <summary>
    ''' Copies this row's column values into Copy's row by column name. By default the key column
    ''' UID_EvaluationResults is left alone, so the copy keeps its own identity.
    ''' UID_EvaluationResultsLayerset is copied, so the copy ends up with the same owner and
    ''' scenario unless it is reassigned afterwards. Copy's row must contain every column of this
    ''' row's table; a missing name makes the DataRow indexer throw partway through, leaving earlier
    ''' columns already overwritten.
    ''' </summary>
    Friend Sub CopyValuesTo(ByVal Copy As APEResult, Optional ByVal copyUIDalso As Boolean = False)
        Dim v As System.Data.DataRow = Me.ObjectRow
        Dim r As System.Data.DataRow = Copy.ObjectRow
        Dim c As System.Data.DataColumn

        ' The loop walks the source table's columns, so extra columns in the target row are left
        ' untouched. Values are assigned as stored, including DBNull.
        For Each c In Me.ObjectRow.Table.Columns
            ' Or is not short-circuiting, but both sides are plain comparisons, so evaluating both
            ' is harmless. Only the exact name UID_EvaluationResults is excluded. Every other
            ' column, including the owner key, is always copied.
            If copyUIDalso Or (c.ColumnName <> "UID_EvaluationResults") Then
                r(c.ColumnName) = v(c.ColumnName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Raw overlay value from the AC_Overlay column. engAC_Overlay and uAC_Overlay read the same
    ''' column through unit accessors.
    ''' </summary>
    Public Property AC_Overlay() As Double Implements IAmALEEP_or_APE_Result.AC_Overlay
        Get
            Return Me.DoubleValue("AC_Overlay", "AC_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("AC_Overlay", "AC_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' The getter rounds to one decimal with .NET's default midpoint-to-even rule, but the setter
    ''' stores the full value. For example, storing 12.34 reads back as 12.3, and storing 12.25
    ''' reads back as 12.2, not 12.3. Frost_ACN is returned unrounded.
    ''' </summary>
    Public Property ACN() As Double Implements IAmALEEP_or_APE_Result.ACN
        Get
            Return Math.Round(Me.DoubleValue("ACN", "ACN"), 1)
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("ACN", "ACN") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored value without rounding. uACNPCN applies the UI rounding and bounding helper on top of
    ''' it.
    ''' </summary>
    Public Property ACNPCN() As Double Implements IAmAnAPE_Result.ACNPCN
        Get
            Return Me.DoubleValue("ACNPCN", "ACNPCN")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("ACNPCN", "ACNPCN") = value
        End Set
    End Property

    Public Property MissionACNPCN() As Double Implements IAmAnAPE_Result.MissionACNPCN
        Get
            Return Me.DoubleValue("MissionACNPCN", "MissionACNPCN")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("MissionACNPCN", "MissionACNPCN") = value
        End Set
    End Property

    ''' <summary>
    ''' Implemented for the shared interface. uMissionACNPCN_Frost is the only view of this value
    ''' that passes through the UI helper.
    ''' </summary>
    Public Property MissionACNPCN_Frost() As Double Implements IAmALEEP_or_APE_Result.MissionACNPCN_Frost
        Get
            Return Me.DoubleValue("MissionACNPCN_Frost", "MissionACNPCN_Frost")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("MissionACNPCN_Frost", "MissionACNPCN_Frost") = value
        End Set
    End Property

    ''' <summary>
    ''' Rounded to a whole number on read only. For example, 1500.5 becomes 1500 and 1501.5 becomes
    ''' 1502 under midpoint-to-even. Frost_AllowablePasses behaves the same way.
    ''' </summary>
    Public Property AllowablePasses() As Double Implements IAmAnAPE_Result.AllowablePasses
        Get
            Return Math.Round(Me.DoubleValue("AllowablePasses", "AllowablePasses"), 0)
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("AllowablePasses", "AllowablePasses") = value
        End Set
    End Property

    ''' <summary>
    ''' The column name is XMLtabularData, not the property name. Any code that reads the row
    ''' directly or maps columns must use that name.
    ''' </summary>
    Public Property LayerResultsXML() As String Implements IAmAnAPE_Result.LayerResultsXML
        Get
            Return Me.StringValue("XMLtabularData", "LayerResultsXML")
        End Get
        Set(ByVal value As String)
            Me.StringValue("XMLtabularData", "LayerResultsXML") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as entered with no rounding, unlike the allowable and evaluation pass counts.
    ''' </summary>
    Public Property AnalysisLoadForPasses() As Double Implements IAmAnAPE_Result.AnalysisLoadForPasses
        Get
            Return Me.DoubleValue("AnalysisLoadForPasses", "AnalysisLoadForPasses")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("AnalysisLoadForPasses", "AnalysisLoadForPasses") = value
        End Set
    End Property

    Public Property controllingID() As String Implements IAmALEEP_or_APE_Result.controllingID
        Get
            Return Me.StringValue("controllingID", "controllingID")
        End Get
        Set(ByVal value As String)
            Me.StringValue("controllingID", "controllingID") = value
        End Set
    End Property

    ''' <summary>
    ''' Shares the AC_Overlay column with AC_Overlay and uAC_Overlay. It goes through the inherited
    ''' Inch2Millimeter accessor, so whatever unit handling that accessor does applies in both
    ''' directions of this property.
    ''' </summary>
    Public Property engAC_Overlay() As Double Implements IAmALEEP_or_APE_Result.engAC_Overlay
        Get
            Return Me.Inch2Millimeter("AC_Overlay", "engAC_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("AC_Overlay", "engAC_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' Delegated to a base-class property rather than a named column. Its storage is defined there,
    ''' and CopyValuesTo carries it only if it is held in a row column.
    ''' </summary>
    Public Property AGL() As Double Implements IAmALEEP_or_APE_Result.AGL
        Get
            Return MyBase.AGLValue
        End Get
        Set(ByVal value As Double)
            MyBase.AGLValue = value
        End Set
    End Property

    ''' <summary>
    ''' Like AGL, this passes straight through to the base class. The eng, u and plain AGL forms are
    ''' separate base members.
    ''' </summary>
    Public Property engAGL() As Double Implements IAmALEEP_or_APE_Result.engAGL
        Get
            Return MyBase.engAGLValue
        End Get
        Set(ByVal value As Double)
            MyBase.engAGLValue = value
        End Set
    End Property

    Public Property uAGL() As Double Implements IAmAnAPE_Result.uAGL
        Get
            Return MyBase.uAGLValue
        End Get
        Set(ByVal value As Double)
            MyBase.uAGLValue = value
        End Set
    End Property

    Public Property engEvaluationLoad() As Double Implements IAmALEEP_or_APE_Result.engEvaluationLoad
        Get
            Return MyBase.engEvaluationLoadValue
        End Get
        Set(ByVal value As Double)
            MyBase.engEvaluationLoadValue = value
        End Set
    End Property

    Public Property engFrost_AGL() As Double Implements IAmALEEP_or_APE_Result.engFrost_AGL
        Get
            Return MyBase.engFrost_AGLValue
        End Get
        Set(ByVal value As Double)
            MyBase.engFrost_AGLValue = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the Frost_PCC_Fully_Bonded_AC column; the column name ends in AC even though the
    ''' property says Overlay. Frost_PCC_Fully_Bonded_Overlay and uFrost_PCC_Fully_Bonded_Overlay
    ''' address the same column.
    ''' </summary>
    Public Property engFrost_PCC_Fully_Bonded_Overlay() As Double Implements IAmAnAPE_Result.engFrost_PCC_Fully_Bonded_Overlay
        Get
            Return Me.Inch2Millimeter("Frost_PCC_Fully_Bonded_AC", "engFrost_PCC_Fully_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("Frost_PCC_Fully_Bonded_AC", "engFrost_PCC_Fully_Bonded_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the fully bonded case, backed by the Frost_PCC_Partially_Bonded_AC column.
    ''' </summary>
    Public Property engFrost_PCC_Partially_Bonded_Overlay() As Double Implements IAmAnAPE_Result.engFrost_PCC_Partially_Bonded_Overlay
        Get
            Return Me.Inch2Millimeter("Frost_PCC_Partially_Bonded_AC", "engFrost_PCC_Partially_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("Frost_PCC_Partially_Bonded_AC", "engFrost_PCC_Partially_Bonded_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the Frost_PCC_Unbonded_AC column, which is shared with the plain and u variants.
    ''' </summary>
    Public Property engFrost_PCC_Unbonded_Overlay() As Double Implements IAmAnAPE_Result.engFrost_PCC_Unbonded_Overlay
        Get
            Return Me.Inch2Millimeter("Frost_PCC_Unbonded_AC", "engFrost_PCC_Unbonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("Frost_PCC_Unbonded_AC", "engFrost_PCC_Unbonded_Overlay") = value
        End Set
    End Property

    Public Property engFrost_AC_Overlay() As Double Implements IAmALEEP_or_APE_Result.engFrost_AC_Overlay
        Get
            Return Me.Inch2Millimeter("Frost_AC_Overlay", "engFrost_AC_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("Frost_AC_Overlay", "engFrost_AC_Overlay") = value
        End Set
    End Property

    Public Property engPCC_Fully_Bonded_Overlay() As Double Implements IAmALEEP_or_APE_Result.engPCC_Fully_Bonded_Overlay
        Get
            Return Me.Inch2Millimeter("PCC_Fully_Bonded_Overlay", "engPCC_Fully_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("PCC_Fully_Bonded_Overlay", "engPCC_Fully_Bonded_Overlay") = value
        End Set
    End Property

    Public Property engPCC_Partially_Bonded_Overlay() As Double Implements IAmALEEP_or_APE_Result.engPCC_Partially_Bonded_Overlay
        Get
            Return Me.Inch2Millimeter("PCC_Partially_Bonded_Overlay", "engPCC_Partially_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("PCC_Partially_Bonded_Overlay", "engPCC_Partially_Bonded_Overlay") = value
        End Set
    End Property

    Public Property engPCC_Unbonded_Overlay() As Double Implements IAmALEEP_or_APE_Result.engPCC_Unbonded_Overlay
        Get
            Return Me.Inch2Millimeter("PCC_Unbonded_Overlay", "engPCC_Unbonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.Inch2Millimeter("PCC_Unbonded_Overlay", "engPCC_Unbonded_Overlay") = value
        End Set
    End Property

    Public Property EvaluationLoad() As Double Implements IAmALEEP_or_APE_Result.EvaluationLoad
        Get
            Return MyBase.EvaluationLoadValue
        End Get
        Set(ByVal value As Double)
            MyBase.EvaluationLoadValue = value
        End Set
    End Property

    ''' <summary>
    ''' Rounded to a whole number on read and stored unrounded. FrostEvaluationPasses follows the
    ''' same rule.
    ''' </summary>
    Public Property EvaluationPasses() As Double Implements IAmAnAPE_Result.EvaluationPasses
        Get
            Return Math.Round(Me.DoubleValue("EvaluationPasses", "EvaluationPasses"), 0)
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("EvaluationPasses", "EvaluationPasses") = value
        End Set
    End Property

    Public Property FrostEvaluationPasses() As Double Implements IAmAnAPE_Result.FrostEvaluationPasses
        Get
            Return Math.Round(Me.DoubleValue("FrostEvaluationPasses", "FrostEvaluationPasses"), 0)
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("FrostEvaluationPasses", "FrostEvaluationPasses") = value
        End Set
    End Property

    Public Property Frost_AC_Overlay() As Double Implements IAmALEEP_or_APE_Result.Frost_AC_Overlay
        Get
            Return Me.DoubleValue("Frost_AC_Overlay", "Frost_AC_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_AC_Overlay", "Frost_AC_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike ACN, the frost value is returned without rounding to one decimal.
    ''' </summary>
    Public Property Frost_ACN() As Double Implements IAmALEEP_or_APE_Result.Frost_ACN
        Get
            Return Me.DoubleValue("Frost_ACN", "Frost_ACN")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_ACN", "Frost_ACN") = value
        End Set
    End Property

    Public Property Frost_AGL() As Double Implements IAmALEEP_or_APE_Result.Frost_AGL
        Get
            Return MyBase.Frost_AGLValue
        End Get
        Set(ByVal value As Double)
            MyBase.Frost_AGLValue = value
        End Set
    End Property

    Public Property Frost_AllowablePasses() As Double Implements IAmAnAPE_Result.Frost_AllowablePasses
        Get
            Return Math.Round(Me.DoubleValue("Frost_AllowablePasses", "Frost_AllowablePasses"), 0)
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_AllowablePasses", "Frost_AllowablePasses") = value
        End Set
    End Property

    ''' <summary>
    ''' The property is named Overlay, but the column is Frost_PCC_Fully_Bonded_AC. The two
    ''' partially bonded and unbonded frost properties below follow the same naming split.
    ''' </summary>
    Public Property Frost_PCC_Fully_Bonded_Overlay() As Double Implements IAmAnAPE_Result.Frost_PCC_Fully_Bonded_Overlay
        Get
            Return Me.DoubleValue("Frost_PCC_Fully_Bonded_AC", "Frost_PCC_Fully_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_PCC_Fully_Bonded_AC", "Frost_PCC_Fully_Bonded_Overlay") = value
        End Set
    End Property

    Public Property Frost_PCC_Partially_Bonded_Overlay() As Double Implements IAmAnAPE_Result.Frost_PCC_Partially_Bonded_Overlay
        Get
            Return Me.DoubleValue("Frost_PCC_Partially_Bonded_AC", "Frost_PCC_Partially_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_PCC_Partially_Bonded_AC", "Frost_PCC_Partially_Bonded_Overlay") = value
        End Set
    End Property

    Public Property Frost_PCC_Unbonded_Overlay() As Double Implements IAmAnAPE_Result.Frost_PCC_Unbonded_Overlay
        Get
            Return Me.DoubleValue("Frost_PCC_Unbonded_AC", "Frost_PCC_Unbonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_PCC_Unbonded_AC", "Frost_PCC_Unbonded_Overlay") = value
        End Set
    End Property

    Public Property Frost_PCN() As Double Implements IAmALEEP_or_APE_Result.Frost_PCN
        Get
            Return Me.DoubleValue("Frost_PCN", "Frost_PCN")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_PCN", "Frost_PCN") = value
        End Set
    End Property

    ''' <summary>
    ''' Text form kept in its own column. Nothing here derives it from Frost_PCN, so the two can
    ''' disagree if only one is set.
    ''' </summary>
    Public Property Frost_PCNString() As String Implements IAmALEEP_or_APE_Result.Frost_PCNString
        Get
            Return Me.StringValue("Frost_PCNString", "Frost_PCNString")
        End Get
        Set(ByVal value As String)
            Me.StringValue("Frost_PCNString", "Frost_PCNString") = value
        End Set
    End Property

    ''' <summary>
    ''' Returned unrounded, in contrast with Frost_AllowablePasses and FrostEvaluationPasses.
    ''' </summary>
    Public Property Frost_TotalPasses() As Double Implements IAmAnAPE_Result.Frost_TotalPasses
        Get
            Return Me.DoubleValue("Frost_TotalPasses", "Frost_TotalPasses")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_TotalPasses", "Frost_TotalPasses") = value
        End Set
    End Property

    Public Property frostControllingID() As String Implements IAmALEEP_or_APE_Result.frostControllingID
        Get
            Return Me.StringValue("frostControllingID", "frostControllingID")
        End Get
        Set(ByVal value As String)
            Me.StringValue("frostControllingID", "frostControllingID") = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the UID_EvaluationResultsLayerset column, which is the owner key APEResults
    ''' filters on. UID_Scenario uses the same column, so assigning either property changes both.
    ''' This property is not part of either interface.
    ''' </summary>
    Public Property Owner() As String
        Get
            Return Me.StringValue("UID_EvaluationResultsLayerset", "OwnerUID")
        End Get
        Set(ByVal value As String)
            Me.StringValue("UID_EvaluationResultsLayerset", "OwnerUID") = value
        End Set
    End Property

    Public Property PCC_Fully_Bonded_Overlay() As Double Implements IAmALEEP_or_APE_Result.PCC_Fully_Bonded_Overlay
        Get
            Return Me.DoubleValue("PCC_Fully_Bonded_Overlay", "PCC_Fully_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("PCC_Fully_Bonded_Overlay", "PCC_Fully_Bonded_Overlay") = value
        End Set
    End Property

    Public Property PCC_Partially_Bonded_Overlay() As Double Implements IAmALEEP_or_APE_Result.PCC_Partially_Bonded_Overlay
        Get
            Return Me.DoubleValue("PCC_Partially_Bonded_Overlay", "PCC_Partially_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("PCC_Partially_Bonded_Overlay", "PCC_Partially_Bonded_Overlay") = value
        End Set
    End Property

    Public Property PCC_Unbonded_Overlay() As Double Implements IAmALEEP_or_APE_Result.PCC_Unbonded_Overlay
        Get
            Return Me.DoubleValue("PCC_Unbonded_Overlay", "PCC_Unbonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("PCC_Unbonded_Overlay", "PCC_Unbonded_Overlay") = value
        End Set
    End Property

    Public Property PCN() As Double Implements IAmAnAPE_Result.PCN
        Get
            Return Me.DoubleValue("PCN", "PCN")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("PCN", "PCN") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of PCN; setting one does not update the other.
    ''' </summary>
    Public Property PCNString() As String Implements IAmAnAPE_Result.PCNString
        Get
            Return Me.StringValue("PCNString", "PCNString")
        End Get
        Set(ByVal value As String)
            Me.StringValue("PCNString", "PCNString") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored and returned unrounded.
    ''' </summary>
    Public Property TotalPasses() As Double Implements IAmAnAPE_Result.TotalPasses
        Get
            Return Me.DoubleValue("TotalPasses", "TotalPasses")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("TotalPasses", "TotalPasses") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. It passes the stored ACNPCN through the shared RoundedBoundedACNPCNValueForUI
    ''' helper each time it is read, so changing ACNPCN changes this value.
    ''' </summary>
    Public ReadOnly Property uACNPCN() As Double Implements IAmAnAPE_Result.uACNPCN
        Get
            Return OR_APE_LEEP_Manager.RoundedBoundedACNPCNValueForUI(ACNPCN)
        End Get
    End Property

    ''' <summary>
    ''' Same helper applied to MissionACNPCN; nothing is cached.
    ''' </summary>
    Public ReadOnly Property uMissionACNPCN() As Double Implements IAmAnAPE_Result.uMissionACNPCN
        Get
            Return OR_APE_LEEP_Manager.RoundedBoundedACNPCNValueForUI(MissionACNPCN)
        End Get
    End Property

    Public ReadOnly Property uMissionACNPCN_Frost() As Double Implements IAmAnAPE_Result.uMissionACNPCN_Frost
        Get
            Return OR_APE_LEEP_Manager.RoundedBoundedACNPCNValueForUI(MissionACNPCN_Frost)
        End Get
    End Property

    ''' <summary>
    ''' Uses the uInch2Millimeter accessor on the AC_Overlay column, so assigning this property
    ''' overwrites AC_Overlay and engAC_Overlay as well.
    ''' </summary>
    Public Property uAC_Overlay() As Double Implements IAmAnAPE_Result.uAC_Overlay
        Get
            Return Me.uInch2Millimeter("AC_Overlay", "uAC_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("AC_Overlay", "uAC_Overlay") = value
        End Set
    End Property

    Public Property uEvaluationLoad() As Double Implements IAmAnAPE_Result.uEvaluationLoad
        Get
            Return MyBase.uEvaluationLoadValue
        End Get
        Set(ByVal value As Double)
            MyBase.uEvaluationLoadValue = value
        End Set
    End Property

    Public Property uFrost_AGL() As Double Implements IAmAnAPE_Result.uFrost_AGL
        Get
            Return MyBase.uFrost_AGLValue
        End Get
        Set(ByVal value As Double)
            MyBase.uFrost_AGLValue = value
        End Set
    End Property

    Public Property uFrost_PCC_Fully_Bonded_Overlay() As Double Implements IAmAnAPE_Result.uFrost_PCC_Fully_Bonded_Overlay
        Get
            Return Me.uInch2Millimeter("Frost_PCC_Fully_Bonded_AC", "uFrost_PCC_Fully_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("Frost_PCC_Fully_Bonded_AC", "uFrost_PCC_Fully_Bonded_Overlay") = value
        End Set
    End Property

    Public Property uFrost_PCC_Partially_Bonded_Overlay() As Double Implements IAmAnAPE_Result.uFrost_PCC_Partially_Bonded_Overlay
        Get
            Return Me.uInch2Millimeter("Frost_PCC_Partially_Bonded_AC", "uFrost_PCC_Partially_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("Frost_PCC_Partially_Bonded_AC", "uFrost_PCC_Partially_Bonded_Overlay") = value
        End Set
    End Property

    Public Property uFrost_PCC_Unbonded_Overlay() As Double Implements IAmAnAPE_Result.uFrost_PCC_Unbonded_Overlay
        Get
            Return Me.uInch2Millimeter("Frost_PCC_Unbonded_AC", "uFrost_PCC_Unbonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("Frost_PCC_Unbonded_AC", "uFrost_PCC_Unbonded_Overlay") = value
        End Set
    End Property

    Public Property uFrostAC_Overlay() As Double Implements IAmAnAPE_Result.uFrostAC_Overlay
        Get
            Return Me.uInch2Millimeter("Frost_AC_Overlay", "uFrostAC_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("Frost_AC_Overlay", "uFrostAC_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' Held only in the private field, not in the row. CopyValuesTo does not carry it, and a new
    ''' instance starts with an empty string.
    ''' </summary>
    Public Property uFrostText As String Implements IAmAnAPE_Result.uFrostText
        Get
            Return muFrostText
        End Get
        Set(ByVal value As String)
            muFrostText = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by UID_EvaluationResultsLayerset, the same column as Owner and the APEResults owner
    ''' key. A new scenario value therefore also moves the result to a different owner.
    ''' </summary>
    Public Property UID_Scenario() As String Implements IAmALEEP_or_APE_Result.UID_Scenario
        Get
            Return Me.StringValue("UID_EvaluationResultsLayerset", "UID_Scenario")
        End Get
        Set(ByVal value As String)
            Me.StringValue("UID_EvaluationResultsLayerset", "UID_Scenario") = value
        End Set
    End Property

    Public Property UID_Vehicle() As String Implements IAmAnAPE_Result.UID_Vehicle
        Get
            Return Me.StringValue("UID_Vehicle", "UID_Vehicle")
        End Get
        Set(ByVal value As String)
            Me.StringValue("UID_Vehicle", "UID_Vehicle") = value
        End Set
    End Property

    ''' <summary>
    ''' The u form of PCC_Fully_Bonded_Overlay, sharing its column. The partially bonded and
    ''' unbonded u properties follow the same scheme.
    ''' </summary>
    Public Property uPCC_Fully_Bonded_Overlay() As Double Implements IAmAnAPE_Result.uPCC_Fully_Bonded_Overlay
        Get
            Return Me.uInch2Millimeter("PCC_Fully_Bonded_Overlay", "uPCC_Fully_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("PCC_Fully_Bonded_Overlay", "uPCC_Fully_Bonded_Overlay") = value
        End Set
    End Property

    Public Property uPCC_Partially_Bonded_Overlay() As Double Implements IAmAnAPE_Result.uPCC_Partially_Bonded_Overlay
        Get
            Return Me.uInch2Millimeter("PCC_Partially_Bonded_Overlay", "uPCC_Partially_Bonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("PCC_Partially_Bonded_Overlay", "uPCC_Partially_Bonded_Overlay") = value
        End Set
    End Property

    Public Property uPCC_Unbonded_Overlay() As Double Implements IAmAnAPE_Result.uPCC_Unbonded_Overlay
        Get
            Return Me.uInch2Millimeter("PCC_Unbonded_Overlay", "uPCC_Unbonded_Overlay")
        End Get
        Set(ByVal value As Double)
            Me.uInch2Millimeter("PCC_Unbonded_Overlay", "uPCC_Unbonded_Overlay") = value
        End Set
    End Property

    ''' <summary>
    ''' Plain stored value with no rounding or conversion applied.
    ''' </summary>
    Public Property LifeUsed() As Double Implements IAmAnAPE_Result.LifeUsed
        Get
            Return Me.DoubleValue("LifeUsed", "LifeUsed")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("LifeUsed", "LifeUsed") = value
        End Set
    End Property

    Public Property Frost_Damage() As Double Implements IAmAnAPE_Result.Frost_Damage
        Get
            Return Me.DoubleValue("Frost_Damage", "Frost_Damage")
        End Get
        Set(ByVal value As Double)
            Me.DoubleValue("Frost_Damage", "Frost_Damage") = value
        End Set
    End Property

#Region "private"

    ''' <summary>
    ''' Initialised to an empty string, so uFrostText never returns Nothing unless Nothing is
    ''' assigned.
    ''' </summary>
    Private muFrostText As String = ""

#End Region

End Class

''' <summary>
''' Layer collection for an APE layer set, typed over APELayer and the layer and layer-set
''' interfaces.
''' </summary>
Public Class APELayers : Inherits pc07.ORMappingLight.Layers(Of APELayer, IAmAnAPE_Layer, IAmAnAPE_LayerSet)
    Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        ' The empty third argument is passed to the base constructor unchanged; its meaning comes
        ' from the Layers base class.
        MyBase.New(Owner, DataAdapter, "")
    End Sub
End Class

''' <summary>
''' The results of one APE layer set: Evaluation_Results rows owned through
''' UID_EvaluationResultsLayerset.
''' </summary>
Public Class APEResults : Inherits SMS04AddIn.ORMapping.ObjectCollectionWithOWner(Of APEResult, IAmAnAPE_Result, IAmAnAPE_LayerSet)
    ''' <summary>
    ''' Owner is the layer set whose results are collected, and DataAdapter is the update channel
    ''' handed to the base collection.
    ''' </summary>
    Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        ' Binds the collection to the Evaluation_Results table with UID_EvaluationResults as the
        ' row key and UID_EvaluationResultsLayerset as the owner column. These match the column
        ' CopyValuesTo skips and the column Owner and UID_Scenario read. The remaining empty
        ' strings are passed through unchanged.
        MyBase.New(Owner, DataAdapter, "Evaluation_Results", "UID_EvaluationResults", "", "UID_EvaluationResultsLayerset", "", "")
    End Sub
End Class

End Namespace
