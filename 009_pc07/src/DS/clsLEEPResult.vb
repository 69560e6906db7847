' Maps rows of the Evaluation_Results table to typed LEEP result objects, and defines the
' collections that load those results and the layers under a layer set. LEEPResult exposes its
' columns through properties that satisfy both IAmALEEP_Result and IAmALEEP_or_APE_Result, so one
' object serves LEEP-only callers and shared LEEP/APE callers. Most properties read or write a
' named column through DoubleValue or StringValue. The eng and u variants address the same column
' names through the Inch2Millimeter, uInch2Millimeter or uPoundAvoirdupois2Kilogram accessors, so
' those properties share stored data. Several getters round on read while the stored value stays
' unrounded, and CopyValuesTo duplicates one result's row into another result's row.
Imports pcToolsCore
Imports pc07.DS

Namespace DS

    ''' <summary>
    ''' One evaluation result backed by its ObjectRow. The generic argument IAmALEEP_LayerSet is the
    ''' same type LEEPResults uses as its owner type.
    ''' </summary>
    Public Class LEEPResult
        Inherits ORMappingLight.CollectionMemberPCASE(Of IAmALEEP_LayerSet)
        Implements IAmALEEP_Result, IAmALEEP_or_APE_Result

        ''' <summary>
        ''' Copies this result's row into Copy's row column by column. It works on the rows
        ''' directly, not through the properties, so no getter logic runs during the copy.
        ''' </summary>
        Friend Sub CopyValuesTo(Copy As LEEPResult, Optional copyUIDalso As Boolean = False)
            Dim Origin As DataRow = Me.ObjectRow
            Dim Row As DataRow = Copy.ObjectRow
            ' The loop walks this row's table, so Copy's row must have every one of these column
            ' names. A missing column makes the DataRow indexer throw partway through, and the
            ' columns copied before it stay changed.
            For Each C As DataColumn In Me.ObjectRow.Table.Columns
                ' UID_EvaluationResults is the key column that LEEPResults registers for the
                ' table. Skipping it by default lets the copy keep its own identity. Pass
                ' copyUIDalso = True only when the target should take the same key.
                If copyUIDalso Or C.ColumnName <> "UID_EvaluationResults" Then
                    ' Raw values are copied, including DBNull and unrounded numbers, so the
                    ' rounding in getters such as ACN or PCN does not change what the copy holds.
                    ' uFrostText is a field rather than a column, so it is not carried over.
                    Row(C.ColumnName) = Origin(C.ColumnName)
                End If
            Next
        End Sub

        ''' <summary>
        ''' AC_Overlay, engAC_Overlay and uAC_Overlay all address the column AC_Overlay. This one
        ''' uses DoubleValue and returns the stored number as is; the other two go through
        ''' Inch2Millimeter and uInch2Millimeter on the same column.
        ''' </summary>
        Public Property AC_Overlay As Double Implements IAmALEEP_Result.AC_Overlay, IAmALEEP_or_APE_Result.AC_Overlay
            Get
                Return DoubleValue("AC_Overlay")
            End Get
            Set(value As Double)
                DoubleValue("AC_Overlay") = value
            End Set
        End Property

        Public Property ACN As Double Implements IAmALEEP_Result.ACN, IAmALEEP_or_APE_Result.ACN
            Get
                ' Rounds to one decimal on read only. Math.Round uses ties-to-even by default, so
                ' a stored 45.26 reads as 45.3 and 45.25 reads as 45.2. The column keeps the full
                ' value.
                Return Math.Round(DoubleValue("ACN"), 1)
            End Get
            Set(value As Double)
                DoubleValue("ACN") = value
            End Set
        End Property

        Public Property ACNPCN As Double Implements IAmALEEP_Result.ACNPCN, IAmALEEP_or_APE_Result.ACNPCN
            Get
                Return DoubleValue("ACNPCN")
            End Get
            Set(value As Double)
                DoubleValue("ACNPCN") = value
            End Set
        End Property

        ' Compared to ACNPCN, the value in column MissionACNPCN does not factor in Frost.
        ' (ACNPCN is computed for Legacy Reasons Only.)
        Public Property MissionACNPCN As Double Implements IAmALEEP_Result.MissionACNPCN, IAmALEEP_or_APE_Result.MissionACNPCN
            Get
                ' Returned unrounded. uMissionACNPCN gives the display form of the same value.
                Return DoubleValue("MissionACNPCN")
            End Get
            Set(value As Double)
                DoubleValue("MissionACNPCN") = value
            End Set
        End Property


        ''' <summary>
        ''' Stored in its own column, separate from MissionACNPCN. uMissionACNPCN_Frost passes this
        ''' value through the same UI rounding helper.
        ''' </summary>
        Public Property MissionACNPCN_Frost As Double Implements IAmALEEP_Result.MissionACNPCN_Frost, IAmALEEP_or_APE_Result.MissionACNPCN_Frost
          Get
            Return DoubleValue("MissionACNPCN_Frost")
          End Get
          Set(value As Double)
            DoubleValue("MissionACNPCN_Frost") = value
          End Set
        End Property

        Public Property AGL As Double Implements IAmALEEP_Result.AGL, IAmALEEP_or_APE_Result.AGL
            Get
                ' AGL passes straight through to AGLValue. engAGL, uAGL, Frost_AGL, engFrost_AGL,
                ' uFrost_AGL and the EvaluationLoad pair do the same with their own Value members,
                ' so any conversion for them lives in those members, not here.
                Return Me.AGLValue
            End Get
            Set(value As Double)
                Me.AGLValue = value
            End Set
        End Property

        ''' <summary>
        ''' Math.Round rounds to the nearest integer, with ties to even. A stored 99.999 reads as
        ''' 100, 99.4 reads as 99, and 98.5 reads as 98. The setter stores the value unrounded.
        ''' </summary>
        Public Property AllowablePasses As Double Implements IAmALEEP_Result.AllowablePasses, IAmALEEP_or_APE_Result.AllowablePasses
            Get
                'We might have allowable aircraft passes that are 1 off (99.999), so round up
                Return Math.Round(DoubleValue("AllowablePasses"), 0)
            End Get
            Set(value As Double)
                DoubleValue("AllowablePasses") = value
            End Set
        End Property

        ''' <summary>
        ''' Goes through Inch2Millimeter on the AC_Overlay column, the same column that AC_Overlay
        ''' reads raw.
        ''' </summary>
        Public Property engAC_Overlay As Double Implements IAmALEEP_Result.engAC_Overlay, IAmALEEP_or_APE_Result.engAC_Overlay
            Get
                Return Inch2Millimeter("AC_Overlay")
            End Get
            Set(value As Double)
                Inch2Millimeter("AC_Overlay") = value
            End Set
        End Property
        Public Property engAGL As Double Implements IAmALEEP_Result.engAGL, IAmALEEP_or_APE_Result.engAGL
            Get
                Return Me.engAGLValue
            End Get
            Set(value As Double)
                Me.engAGLValue = value
            End Set
        End Property
        Public Property engEvaluationLoad As Double Implements IAmALEEP_Result.engEvaluationLoad, IAmALEEP_or_APE_Result.engEvaluationLoad
            Get
                Return Me.engEvaluationLoadValue
            End Get
            Set(value As Double)
                Me.engEvaluationLoadValue = value
            End Set
        End Property

        Public Property engFrost_AGL As Double Implements IAmALEEP_Result.engFrost_AGL, IAmALEEP_or_APE_Result.engFrost_AGL
            Get
                Return Me.engFrost_AGLValue
            End Get
            Set(value As Double)
                Me.engFrost_AGLValue = value
            End Set
        End Property

        ''' <summary>
        ''' The three PCC overlay kinds (fully bonded, partially bonded, unbonded) each follow the
        ''' same pattern. A plain property uses DoubleValue on the column, and the eng and u
        ''' variants use Inch2Millimeter and uInch2Millimeter on that same column name.
        ''' </summary>
        Public Property engPCC_Fully_Bonded_Overlay As Double Implements IAmALEEP_Result.engPCC_Fully_Bonded_Overlay, IAmALEEP_or_APE_Result.engPCC_Fully_Bonded_Overlay
            Get
                Return Inch2Millimeter("PCC_Fully_Bonded_Overlay")
            End Get
            Set(value As Double)
                Inch2Millimeter("PCC_Fully_Bonded_Overlay") = value
            End Set
        End Property

        Public Property engPCC_Partially_Bonded_Overlay As Double Implements IAmALEEP_Result.engPCC_Partially_Bonded_Overlay, IAmALEEP_or_APE_Result.engPCC_Partially_Bonded_Overlay
            Get
                Return Inch2Millimeter("PCC_Partially_Bonded_Overlay")
            End Get
            Set(value As Double)
                Inch2Millimeter("PCC_Partially_Bonded_Overlay") = value
            End Set
        End Property

        Public Property engPCC_Unbonded_Overlay As Double Implements IAmALEEP_Result.engPCC_Unbonded_Overlay, IAmALEEP_or_APE_Result.engPCC_Unbonded_Overlay
            Get
                Return Inch2Millimeter("PCC_Unbonded_Overlay")
            End Get
            Set(value As Double)
                Inch2Millimeter("PCC_Unbonded_Overlay") = value
            End Set
        End Property

        Public Property EvaluationLoad As Double Implements IAmALEEP_Result.EvaluationLoad, IAmALEEP_or_APE_Result.EvaluationLoad
            Get
                Return Me.EvaluationLoadValue
            End Get
            Set(value As Double)
                Me.EvaluationLoadValue = value
            End Set
        End Property

        ''' <summary>
        ''' Rounds to the nearest integer on read. The stored 9.999999559752668E-02 named in the
        ''' comment below is about 0.1 and reads as 0. A stored 1.5 reads as 2, and 0.5 reads as 0
        ''' because ties go to even.
        ''' </summary>
        Public Property EvaluationPasses As Double Implements IAmALEEP_Result.EvaluationPasses, IAmALEEP_or_APE_Result.EvaluationPasses
            Get
                'We might have allowable aircraft passes that are 1 off (9.999999559752668E-02), so round down
                Return Math.Round(DoubleValue("EvaluationPasses"), 0)
            End Get
            Set(value As Double)
                DoubleValue("EvaluationPasses") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same nearest-integer rounding as EvaluationPasses, applied to the
        ''' FrostEvaluationPasses column.
        ''' </summary>
        Public Property FrostEvaluationPasses As Double Implements IAmALEEP_Result.FrostEvaluationPasses, IAmALEEP_or_APE_Result.FrostEvaluationPasses
            Get
                'We might have frost evaluation passes that are 1 off (9.999999559752668E-02), so round down
                Return Math.Round(DoubleValue("FrostEvaluationPasses"), 0)
            End Get
            Set(value As Double)
                DoubleValue("FrostEvaluationPasses") = value
            End Set
        End Property

        ''' <summary>
        ''' Held in memory on this object, not in the row, so it starts empty for each new instance
        ''' and CopyValuesTo does not copy it.
        ''' </summary>
        Private mFrostText As String = ""
        Public Property uFrostText As String Implements IAmALEEP_Result.uFrostText, IAmALEEP_or_APE_Result.uFrostText
            Get
                Return mFrostText
            End Get
            Set(value As String)
                mFrostText = value
            End Set
        End Property

        Public Property Frost_AGL As Double Implements IAmALEEP_Result.Frost_AGL, IAmALEEP_or_APE_Result.Frost_AGL
            Get
                Return Me.Frost_AGLValue
            End Get
            Set(value As Double)
                Me.Frost_AGLValue = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same rounding on read as AllowablePasses, applied to the Frost_AllowablePasses
        ''' column. Stored values stay unrounded.
        ''' </summary>
        Public Property Frost_AllowablePasses As Double Implements IAmALEEP_Result.Frost_AllowablePasses, IAmALEEP_or_APE_Result.Frost_AllowablePasses
            Get
                'We might have allowable aircraft passes that are 1 off (99.999), so round up
                Return Math.Round(DoubleValue("Frost_AllowablePasses"), 0)
            End Get
            Set(value As Double)
                DoubleValue("Frost_AllowablePasses") = value
            End Set
        End Property

        Public Property Frost_Damage As Double Implements IAmALEEP_Result.Frost_Damage, IAmALEEP_or_APE_Result.Frost_Damage
            Get
                Return DoubleValue("Frost_Damage")
            End Get
            Set(value As Double)
                DoubleValue("Frost_Damage") = value
            End Set
        End Property

        ''' <summary>
        ''' Returned exactly as stored, with no rounding.
        ''' </summary>
        Public Property LifeUsed As Double Implements IAmALEEP_Result.LifeUsed, IAmALEEP_or_APE_Result.LifeUsed
            Get
                Return DoubleValue("LifeUsed")
            End Get
            Set(value As Double)
                DoubleValue("LifeUsed") = value
            End Set
        End Property

        ''' <summary>
        ''' Not part of either interface, so only code holding a LEEPResult can reach it. It uses
        ''' the two-argument StringValue with UID_EvaluationResultsLayerset and OwnerUID, unlike the
        ''' one-argument form used for the row's own columns.
        ''' </summary>
        Public Property Owner As String
            Get
                Return StringValue("UID_EvaluationResultsLayerset", "OwnerUID")
            End Get
            Set(value As String)
                StringValue("UID_EvaluationResultsLayerset", "OwnerUID") = value
            End Set
        End Property

        Public Property PCC_Fully_Bonded_Overlay As Double Implements IAmALEEP_Result.PCC_Fully_Bonded_Overlay, IAmALEEP_or_APE_Result.PCC_Fully_Bonded_Overlay
            Get
                Return DoubleValue("PCC_Fully_Bonded_Overlay")
            End Get
            Set(value As Double)
                DoubleValue("PCC_Fully_Bonded_Overlay") = value
            End Set
        End Property

        Public Property PCC_Partially_Bonded_Overlay As Double Implements IAmALEEP_Result.PCC_Partially_Bonded_Overlay, IAmALEEP_or_APE_Result.PCC_Partially_Bonded_Overlay
            Get
                Return DoubleValue("PCC_Partially_Bonded_Overlay")
            End Get
            Set(value As Double)
                DoubleValue("PCC_Partially_Bonded_Overlay") = value
            End Set
        End Property

        Public Property PCC_Unbonded_Overlay As Double Implements IAmALEEP_Result.PCC_Unbonded_Overlay, IAmALEEP_or_APE_Result.PCC_Unbonded_Overlay
            Get
                Return DoubleValue("PCC_Unbonded_Overlay")
            End Get
            Set(value As Double)
                DoubleValue("PCC_Unbonded_Overlay") = value
            End Set
        End Property

        ''' <summary>
        ''' Rounds to a whole number on read, with ties to even: 37.5 reads as 38 and 36.5 reads as
        ''' 36. Frost_PCN is not rounded this way.
        ''' </summary>
        Public Property PCN As Double Implements IAmALEEP_Result.PCN, IAmALEEP_or_APE_Result.PCN
            Get
                Return Math.Round(DoubleValue("PCN"), 0)
            End Get
            Set(value As Double)
                DoubleValue("PCN") = value
            End Set
        End Property

        ''' <summary>
        ''' Stored in its own column. Setting PCN does not change PCNString, and setting PCNString
        ''' does not change PCN, so callers must keep the two in step.
        ''' </summary>
        Public Property PCNString As String Implements IAmALEEP_Result.PCNString, IAmALEEP_or_APE_Result.PCNString
            Get
                Return StringValue("PCNString")
            End Get
            Set(value As String)
                StringValue("PCNString") = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike AllowablePasses and EvaluationPasses, this value is returned unrounded.
        ''' </summary>
        Public Property TotalPasses As Double Implements IAmALEEP_Result.TotalPasses, IAmALEEP_or_APE_Result.TotalPasses
            Get
                Return DoubleValue("TotalPasses")
            End Get
            Set(value As Double)
                DoubleValue("TotalPasses") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses uInch2Millimeter on the AC_Overlay column, so it shares stored data with AC_Overlay
        ''' and engAC_Overlay.
        ''' </summary>
        Public Property uAC_Overlay As Double Implements IAmALEEP_Result.uAC_Overlay, IAmALEEP_or_APE_Result.uAC_Overlay
            Get
                Return uInch2Millimeter("AC_Overlay")
            End Get
            Set(value As Double)
                uInch2Millimeter("AC_Overlay") = value
            End Set
        End Property
        Public Property uAGL As Double Implements IAmALEEP_Result.uAGL, IAmALEEP_or_APE_Result.uAGL
            Get
                Return Me.uAGLValue
            End Get
            Set(value As Double)
                Me.uAGLValue = value
            End Set
        End Property
        ''' <summary>
        ''' Reads the EvaluationLoad column through uPoundAvoirdupois2Kilogram. EvaluationLoad and
        ''' engEvaluationLoad go through their Value members instead.
        ''' </summary>
        Public Property uEvaluationLoad As Double Implements IAmALEEP_Result.uEvaluationLoad, IAmALEEP_or_APE_Result.uEvaluationLoad
            Get
                Return uPoundAvoirdupois2Kilogram("EvaluationLoad")
            End Get
            Set(value As Double)
                uPoundAvoirdupois2Kilogram("EvaluationLoad") = value
            End Set
        End Property

        Public Property uFrost_AGL As Double Implements IAmALEEP_Result.uFrost_AGL, IAmALEEP_or_APE_Result.uFrost_AGL
            Get
                Return Me.uFrost_AGLValue
            End Get
            Set(value As Double)
                Me.uFrost_AGLValue = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same two-argument StringValue lookup as Owner, keyed by
        ''' UID_EvaluationResultsLayerset, here with UID_Scenario.
        ''' </summary>
        Public Property UID_Scenario As String Implements IAmALEEP_Result.UID_Scenario, IAmALEEP_or_APE_Result.UID_Scenario
            Get
                Return StringValue("UID_EvaluationResultsLayerset", "UID_Scenario")
            End Get
            Set(value As String)
                StringValue("UID_EvaluationResultsLayerset", "UID_Scenario") = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike UID_Scenario, this is a plain column of the result row.
        ''' </summary>
        Public Property UID_Vehicle As String Implements IAmALEEP_Result.UID_Vehicle, IAmALEEP_or_APE_Result.UID_Vehicle
            Get
                Return StringValue("UID_Vehicle")
            End Get
            Set(value As String)
                StringValue("UID_Vehicle") = value
            End Set
        End Property

        Public Property uPCC_Fully_Bonded_Overlay As Double Implements IAmALEEP_Result.uPCC_Fully_Bonded_Overlay, IAmALEEP_or_APE_Result.uPCC_Fully_Bonded_Overlay
            Get
                Return uInch2Millimeter("PCC_Fully_Bonded_Overlay")
            End Get
            Set(value As Double)
                uInch2Millimeter("PCC_Fully_Bonded_Overlay") = value
            End Set
        End Property

        Public Property uPCC_Partially_Bonded_Overlay As Double Implements IAmALEEP_Result.uPCC_Partially_Bonded_Overlay, IAmALEEP_or_APE_Result.uPCC_Partially_Bonded_Overlay
            Get
                Return uInch2Millimeter("PCC_Partially_Bonded_Overlay")
            End Get
            Set(value As Double)
                uInch2Millimeter("PCC_Partially_Bonded_Overlay") = value
            End Set
        End Property

        Public Property uPCC_Unbonded_Overlay As Double Implements IAmALEEP_Result.uPCC_Unbonded_Overlay, IAmALEEP_or_APE_Result.uPCC_Unbonded_Overlay
            Get
                Return uInch2Millimeter("PCC_Unbonded_Overlay")
            End Get
            Set(value As Double)
                uInch2Millimeter("PCC_Unbonded_Overlay") = value
            End Set
        End Property

        ''' <summary>
        ''' Returned unrounded, unlike ACN, which rounds to one decimal.
        ''' </summary>
        Public Property Frost_ACN As Double Implements IAmALEEP_Result.Frost_ACN, IAmALEEP_or_APE_Result.Frost_ACN
            Get
                Return DoubleValue("Frost_ACN")
            End Get
            Set(value As Double)
                DoubleValue("Frost_ACN") = value
            End Set
        End Property
        ''' <summary>
        ''' Returned unrounded, unlike PCN, which rounds to a whole number.
        ''' </summary>
        Public Property Frost_PCN As Double Implements IAmALEEP_Result.Frost_PCN, IAmALEEP_or_APE_Result.Frost_PCN
            Get
                Return DoubleValue("Frost_PCN")
            End Get
            Set(value As Double)
                DoubleValue("Frost_PCN") = value
            End Set
        End Property

        ''' <summary>
        ''' Kept separately from Frost_PCN, in the same way PCNString is kept separately from PCN.
        ''' </summary>
        Public Property Frost_PCNString As String Implements IAmALEEP_Result.Frost_PCNString, IAmALEEP_or_APE_Result.Frost_PCNString
            Get
                Return StringValue("Frost_PCNString")
            End Get
            Set(value As String)
                StringValue("Frost_PCNString") = value
            End Set
        End Property

        ''' <summary>
        ''' Returned unrounded, like TotalPasses.
        ''' </summary>
        Public Property Frost_TotalPasses As Double Implements IAmALEEP_Result.Frost_TotalPasses, IAmALEEP_or_APE_Result.Frost_TotalPasses
            Get
                Return DoubleValue("Frost_TotalPasses")
            End Get
            Set(value As Double)
                DoubleValue("Frost_TotalPasses") = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and returned as is. There are no eng or u variants of this value.
        ''' </summary>
        Public Property AnalysisLoadForPasses As Double Implements IAmALEEP_Result.AnalysisLoadForPasses, IAmALEEP_or_APE_Result.AnalysisLoadForPasses
            Get
                Return DoubleValue("AnalysisLoadForPasses")
            End Get
            Set(value As Double)
                DoubleValue("AnalysisLoadForPasses") = value
            End Set
        End Property
        ''' <summary>
        ''' Uses the same accessor (Inch2Millimeter) and the same column as engFrost_AC_Overlay, so
        ''' the two return equal values. uFrostAC_Overlay covers the same column through
        ''' uInch2Millimeter.
        ''' </summary>
        Public Property Frost_AC_Overlay As Double Implements IAmALEEP_Result.Frost_AC_Overlay, IAmALEEP_or_APE_Result.Frost_AC_Overlay
            Get
                Return Inch2Millimeter("Frost_AC_Overlay")
            End Get

            Set(value As Double)
                Inch2Millimeter("Frost_AC_Overlay") = value
            End Set
        End Property

        ''' <summary>
        ''' The frost PCC columns end in _AC, not _Overlay, so this property maps to
        ''' Frost_PCC_Unbonded_AC. It goes through Inch2Millimeter, the same accessor
        ''' engFrost_PCC_Unbonded_Overlay uses.
        ''' </summary>
        Public Property Frost_PCC_Unbonded_Overlay As Double Implements IAmALEEP_Result.Frost_PCC_Unbonded_Overlay, IAmALEEP_or_APE_Result.Frost_PCC_Unbonded_Overlay
            Get
                Return Inch2Millimeter("Frost_PCC_Unbonded_AC")
            End Get
            Set(value As Double)
                Inch2Millimeter("Frost_PCC_Unbonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Reads Frost_PCC_Partially_Bonded_AC through DoubleValue, so it returns the stored number
        ''' as is. Its eng and u variants go through Inch2Millimeter and uInch2Millimeter on that
        ''' column.
        ''' </summary>
        Public Property Frost_PCC_Partially_Bonded_Overlay As Double Implements IAmALEEP_Result.Frost_PCC_Partially_Bonded_Overlay, IAmALEEP_or_APE_Result.Frost_PCC_Partially_Bonded_Overlay
            Get
                Return DoubleValue("Frost_PCC_Partially_Bonded_AC")
            End Get
            Set(value As Double)
                DoubleValue("Frost_PCC_Partially_Bonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Like the partially bonded case, this uses DoubleValue on Frost_PCC_Fully_Bonded_AC,
        ''' while its eng and u variants use the converting accessors.
        ''' </summary>
        Public Property Frost_PCC_Fully_Bonded_Overlay As Double Implements IAmALEEP_Result.Frost_PCC_Fully_Bonded_Overlay, IAmALEEP_or_APE_Result.Frost_PCC_Fully_Bonded_Overlay
            Get
                Return DoubleValue("Frost_PCC_Fully_Bonded_AC")
            End Get
            Set(value As Double)
                DoubleValue("Frost_PCC_Fully_Bonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses uInch2Millimeter on Frost_PCC_Partially_Bonded_AC. A rename of the frost PCC
        ''' columns must keep all three accessors per kind on the same string.
        ''' </summary>
        Public Property uFrost_PCC_Partially_Bonded_Overlay As Double Implements IAmALEEP_Result.uFrost_PCC_Partially_Bonded_Overlay, IAmALEEP_or_APE_Result.uFrost_PCC_Partially_Bonded_Overlay
            Get
                Return uInch2Millimeter("Frost_PCC_Partially_Bonded_AC")
            End Get
            Set(value As Double)
                uInch2Millimeter("Frost_PCC_Partially_Bonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses uInch2Millimeter on Frost_PCC_Fully_Bonded_AC, the column
        ''' Frost_PCC_Fully_Bonded_Overlay reads raw.
        ''' </summary>
        Public Property uFrost_PCC_Fully_Bonded_Overlay As Double Implements IAmALEEP_Result.uFrost_PCC_Fully_Bonded_Overlay, IAmALEEP_or_APE_Result.uFrost_PCC_Fully_Bonded_Overlay
            Get
                Return uInch2Millimeter("Frost_PCC_Fully_Bonded_AC")
            End Get
            Set(value As Double)
                uInch2Millimeter("Frost_PCC_Fully_Bonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses Inch2Millimeter on Frost_PCC_Fully_Bonded_AC. It shares stored data with the plain
        ''' and u variants above.
        ''' </summary>
        Public Property engFrost_PCC_Fully_Bonded_Overlay As Double Implements IAmALEEP_Result.engFrost_PCC_Fully_Bonded_Overlay, IAmALEEP_or_APE_Result.engFrost_PCC_Fully_Bonded_Overlay
            Get
                Return Inch2Millimeter("Frost_PCC_Fully_Bonded_AC")
            End Get
            Set(value As Double)
                Inch2Millimeter("Frost_PCC_Fully_Bonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses uInch2Millimeter on Frost_PCC_Unbonded_AC.
        ''' </summary>
        Public Property uFrost_PCC_Unbonded_Overlay As Double Implements IAmALEEP_Result.uFrost_PCC_Unbonded_Overlay, IAmALEEP_or_APE_Result.uFrost_PCC_Unbonded_Overlay
            Get
                Return uInch2Millimeter("Frost_PCC_Unbonded_AC")
            End Get
            Set(value As Double)
                uInch2Millimeter("Frost_PCC_Unbonded_AC") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same accessor and column as Frost_PCC_Unbonded_Overlay, so the two properties
        ''' return equal values.
        ''' </summary>
        Public Property engFrost_PCC_Unbonded_Overlay As Double Implements IAmALEEP_Result.engFrost_PCC_Unbonded_Overlay, IAmALEEP_or_APE_Result.engFrost_PCC_Unbonded_Overlay
            Get
                Return Inch2Millimeter("Frost_PCC_Unbonded_AC")
            End Get
            Set(value As Double)
                Inch2Millimeter("Frost_PCC_Unbonded_AC") = value
            End Set
        End Property


        ' uACNPCN, uMissionACNPCN, and uMissionACNPCN_Frost are meant to mitigate the effect on the
        ' displayed values of ICAO rounding, i.e., of the decimal part changing lexicographically
        ' as an integer is incremented.
        Public ReadOnly Property uACNPCN As Double Implements IAmALEEP_Result.uACNPCN, IAmALEEP_or_APE_Result.uACNPCN
            Get
                ' Has no setter. It is recomputed on each read from the stored ACNPCN, so writing
                ' ACNPCN is the only way to change it.
                Return OR_APE_LEEP_Manager.RoundedBoundedACNPCNValueForUI(Me.ACNPCN)
            End Get
        End Property

        Public ReadOnly Property uMissionACNPCN As Double Implements IAmALEEP_Result.uMissionACNPCN, IAmALEEP_or_APE_Result.uMissionACNPCN
            Get
                ' Recomputed on each read from MissionACNPCN through the same helper, and it has
                ' no backing column of its own.
                Return OR_APE_LEEP_Manager.RoundedBoundedACNPCNValueForUI(Me.MissionACNPCN)
            End Get
        End Property

        Public ReadOnly Property uMissionACNPCN_Frost As Double Implements IAmALEEP_Result.uMissionACNPCN_Frost, IAmALEEP_or_APE_Result.uMissionACNPCN_Frost
            Get
                ' Recomputed on each read from MissionACNPCN_Frost. Nothing is stored for the
                ' display value.
                Return OR_APE_LEEP_Manager.RoundedBoundedACNPCNValueForUI(Me.MissionACNPCN_Frost)
            End Get
        End Property

        ''' <summary>
        ''' The name has no underscore after Frost, but the column is Frost_AC_Overlay, shared with
        ''' Frost_AC_Overlay and engFrost_AC_Overlay.
        ''' </summary>
        Public Property uFrostAC_Overlay As Double Implements IAmALEEP_Result.uFrostAC_Overlay, IAmALEEP_or_APE_Result.uFrostAC_Overlay
            Get
                Return uInch2Millimeter("Frost_AC_Overlay")
            End Get
            Set(value As Double)
                uInch2Millimeter("Frost_AC_Overlay") = value
            End Set
        End Property


        Public Property engFrost_AC_Overlay As Double Implements IAmALEEP_Result.engFrost_AC_Overlay, IAmALEEP_or_APE_Result.engFrost_AC_Overlay
            Get
                Return Inch2Millimeter("Frost_AC_Overlay")
            End Get
            Set(value As Double)
                Inch2Millimeter("Frost_AC_Overlay") = value
            End Set
        End Property

        ''' <summary>
        ''' A plain string column for the frost case, kept separately from controllingID.
        ''' </summary>
        Public Property frostControllingID As String Implements IAmALEEP_Result.frostControllingID, IAmALEEP_or_APE_Result.frostControllingID
            Get
                Return StringValue("frostControllingID")
            End Get
            Set(value As String)
                StringValue("frostControllingID") = value
            End Set
        End Property

        ''' <summary>
        ''' The non-frost counterpart of frostControllingID, stored in its own column.
        ''' </summary>
        Public Property controllingID As String Implements IAmALEEP_Result.controllingID, IAmALEEP_or_APE_Result.controllingID
            Get
                Return StringValue("controllingID")
            End Get
            Set(value As String)
                StringValue("controllingID") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses Inch2Millimeter on Frost_PCC_Partially_Bonded_AC. It completes the eng set for the
        ''' three frost PCC kinds.
        ''' </summary>
        Public Property engFrost_PCC_Partially_Bonded_Overlay As Double Implements IAmALEEP_Result.engFrost_PCC_Partially_Bonded_Overlay, IAmALEEP_or_APE_Result.engFrost_PCC_Partially_Bonded_Overlay
            Get
                Return Inch2Millimeter("Frost_PCC_Partially_Bonded_AC")
            End Get
            Set(value As Double)
                Inch2Millimeter("Frost_PCC_Partially_Bonded_AC") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Collection of LEEPLayer items exposed as IAmALEEP_Layer, with IAmALEEP_LayerSet as the owner
    ''' type argument.
    ''' </summary>
    Public Class LEEPLayers
        Inherits ORMappingLight.Layers(Of LEEPLayer, IAmALEEP_Layer, IAmALEEP_LayerSet)

        ''' <summary>
        ''' Forwards the owner and data adapter to the base Layers constructor, passing an empty
        ''' string as its third argument.
        ''' </summary>
        Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
            MyBase.New(Owner, DataAdapter, "")
        End Sub

    End Class

    ''' <summary>
    ''' The results of one LEEP layer set: Evaluation_Results rows owned through
    ''' UID_EvaluationResultsLayerset.
    ''' </summary>
    Public Class LEEPResults
        Inherits SMS04AddIn.ORMapping.ObjectCollectionWithOWner(Of LEEPResult, IAmALEEP_Result, IAmALEEP_LayerSet)

        Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
            ' The arguments name the table Evaluation_Results, the key column
            ' UID_EvaluationResults (the column CopyValuesTo skips by default) and the owner
            ' column UID_EvaluationResultsLayerset. The remaining slots are passed as empty
            ' strings.
            MyBase.New(Owner, DataAdapter, "Evaluation_Results", "UID_EvaluationResults", "", "UID_EvaluationResultsLayerset", "", "")
        End Sub

    End Class

End Namespace
